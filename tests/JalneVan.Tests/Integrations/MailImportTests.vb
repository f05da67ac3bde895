Imports System.Reflection

''' <summary>
''' Mail import (J28): a message file with two attachments, read through the Aspose.Email stand-in,
''' goes through ExchangeMailboxImport.IndexMail (the step the IMAP and POP3 paths call per message)
''' over a read-write folder archive. Run under Mono with MONO_IOMAP=all; no server is used.
''' </summary>
Public Class MailImportTests

    ''' <summary>
    ''' Records the documents the import saves. A folder archive's licence summary is empty, so the
    ''' licence check refuses every new document there; the recorder stands before that check.
    ''' </summary>
    Private Class RecordingBusiness
        Inherits JalneVan.Business.Standard
        Public ReadOnly Saved As New List(Of JalneVan.Document)
        Public Sub New(d As JalneVan.Data.BaseData)
            MyBase.New(d)
        End Sub
        Public Overrides Function SaveObjectItem(Sender As Object) As Long
            If Not TypeOf Sender Is JalneVan.Document Then Return MyBase.SaveObjectItem(Sender)
            Saved.Add(CType(Sender, JalneVan.Document))
            Return Saved.Count
        End Function
    End Class

    <Fact>
    Public Sub AttachmentsOnlyGivesADocumentPerAttachmentOtherwiseTheWholeMessage()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "jvmail" & Guid.NewGuid().ToString("N")) & "\"
        Directory.CreateDirectory(dir)
        System.IO.File.WriteAllText(dir & "archive.fba", "Mail" & vbCrLf & "0" & vbCrLf & "0" & vbCrLf & "RW")
        Dim mime As New MimeKit.MimeMessage()
        mime.From.Add(New MimeKit.MailboxAddress("Ann", "ann@example.com"))
        mime.To.Add(New MimeKit.MailboxAddress("Claims", "claims@example.com"))
        mime.Subject = "Claim 7"
        Dim body As New MimeKit.BodyBuilder With {.TextBody = "Two papers attached."}
        body.Attachments.Add("one.txt", Text.Encoding.ASCII.GetBytes("first"))
        body.Attachments.Add("two.txt", Text.Encoding.ASCII.GetBytes("second"))
        mime.Body = body.ToMessageBody()
        mime.WriteTo(dir & "m.eml")

        Dim indexMail As MethodInfo = GetType(JalneVan.Actions.ExchangeMailboxImport).GetMethod("IndexMail", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim saved As New Dictionary(Of Boolean, List(Of JalneVan.Document))
        For Each attachmentsOnly As Boolean In {True, False}
            Dim data As JalneVan.Data.BaseData = JalneVan.FBFunctions.AutoData("", dir)
            Dim biz As New RecordingBusiness(data)
            data.OpenConnection()
            biz.Login("", "")
            Dim act As New JalneVan.Actions.ExchangeMailboxImport With {
                .Context = New JalneVan.RoutingRuleContext With {.Business = biz}, .RelatedProjectID = 1, .AttachmentsOnly = attachmentsOnly}
            Dim count = indexMail.Invoke(act, New Object() {Aspose.Email.MailMessage.Load(dir & "m.eml"), JalneVan.FBEnumerations.DocSetRole.None, 0})
            Assert.Equal(biz.Saved.Count, CInt(count))
            saved(attachmentsOnly) = biz.Saved
        Next

        Assert.Equal({"TXT:first", "TXT:second"}, saved(True).Select(Function(d) d.Extension.ToUpper() & ":" & Text.Encoding.ASCII.GetString(d.BinaryData)))
        Dim whole As JalneVan.Document = Assert.Single(saved(False))
        Assert.Equal("EML", whole.Extension)
        Assert.Equal("Two papers attached.", whole.FullText.Trim())
        Assert.Equal(2, Aspose.Email.MailMessage.Load(New MemoryStream(whole.BinaryData)).Attachments.Count)
        Assert.All(saved(True).Concat(saved(False)), Sub(d) Assert.Equal(1L, d.RelProjectID))
    End Sub

End Class
