Namespace Viewers

    ''' <summary>
    ''' Signature panel under the document: lists the document's e-signature requests (DocuSign
    ''' envelopes and HelloSign requests) with their status, signer and dates.
    ''' </summary>
    Public Class DocuSignBottomPanel
        Inherits UI.Forms.BaseControl

        ''' <summary>
        ''' Each row's Tag holds its DocumentSig, and the double-click handler reads it back from
        ''' there.
        ''' </summary>
        Public lvEnvelopes As New ListView

        ''' <summary>
        ''' The double-click handler reads the DocuSign account info and the "ServerTimeZone"
        ''' setting through this, so it must be set before an envelope is double-clicked.
        ''' </summary>
        Public Property Business As Business.BaseBusiness
        Public Property Project As Project
        Public Property Document As Document
        Public Property CurrentDocView As Interfaces.iDocView
        Public Property IsReadOnlyOrLockedDocument As Boolean

        Public Sub New()
            lvEnvelopes.Dock = DockStyle.Fill
            lvEnvelopes.View = View.Details
            lvEnvelopes.FullRowSelect = True
            ' The column order matches the order in which Reload adds sub-items: request ID,
            ' status, user name, then sign date.
            lvEnvelopes.Columns.Add("Envelope", 220)
            lvEnvelopes.Columns.Add("Status", 100)
            lvEnvelopes.Columns.Add("Signer", 150)
            lvEnvelopes.Columns.Add("Signed", 130)
            Me.Controls.Add(lvEnvelopes)
            AddHandler lvEnvelopes.DoubleClick, AddressOf lvEnvelopes_DoubleClick
        End Sub

        ''' <summary>
        ''' Lists the document's signatures that came from a signature service.
        ''' </summary>
        Public Sub Reload()
            ' Clearing first makes Reload a full rebuild, so calling it again never duplicates
            ' rows; with no Document the list is left empty.
            lvEnvelopes.Items.Clear()
            If Document Is Nothing Then Exit Sub
            For Each Sig As DocumentSig In Document.DocumentSigs
                ' The DocuSign envelope ID wins when both IDs are present; the HelloSign ID is
                ' used only when the envelope ID is null or empty, and a signature with neither is
                ' skipped.
                Dim Request As String = If(String.IsNullOrEmpty(Sig.DocuSignEnvelopeID), Sig.HelloSignRequestID, Sig.DocuSignEnvelopeID)
                If String.IsNullOrEmpty(Request) Then Continue For
                Dim Item As New ListViewItem(Request)
                Item.SubItems.Add(Sig.SignatureStatus.ToString)
                Item.SubItems.Add(Sig.UserName)
                ' A SignDate of exactly 1 January 1990 shows as an empty cell; any other date
                ' shows in its default string form.
                Item.SubItems.Add(If(Sig.SignDate = New Date(1990, 1, 1), String.Empty, Sig.SignDate.ToString))
                Item.Tag = Sig
                lvEnvelopes.Items.Add(Item)
            Next
        End Sub

        ''' <summary>
        ''' A double click on a DocuSign envelope shows its audit history from the signature service
        ''' (the helper built as Conditions.ESignCheckComplete builds it).
        ''' </summary>
        Private Sub lvEnvelopes_DoubleClick(sender As Object, e As System.EventArgs)
            If lvEnvelopes.SelectedItems.Count = 0 Then Exit Sub
            Dim Sig As DocumentSig = CType(lvEnvelopes.SelectedItems(0).Tag, DocumentSig)
            ' Rows that carry only a HelloSign request ID have no envelope ID, so double-clicking
            ' them opens nothing.
            If String.IsNullOrEmpty(Sig.DocuSignEnvelopeID) Then Exit Sub
            Dim AuditEventModel As New DocuSign.AuditEventsModel
            Try
                Dim fbHelper As New DocuSign.Helpers.FBHelper
                Dim AI As DocuSign.AccountInfo = fbHelper.GetDocuSignAccountInfo(Business)
                Dim dsHelper As New DocuSign.Helpers.DocuSignHelper(AI)
                ' Built from the current culture, for example "M/d/yyyy h:mm tt" under en-US, so
                ' the audit event times follow the user's own short date and time format.
                Dim UDF As String = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern & " " & System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortTimePattern
                Dim SZT As String = Business.Settings.GetPropertyValue("ServerTimeZone")
                AuditEventModel.EnvelopeID = Sig.DocuSignEnvelopeID
                AuditEventModel.Status = Sig.SignatureStatus.ToString
                AuditEventModel.AuditEventCollection = dsHelper.GetEnvelopeAuditEvents(Sig.DocuSignEnvelopeID, UDF, SZT)
            Catch ex As Exception
                MessageBox.Show(ex.Message, My.Resources.File_Viewer_String121, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
            Using Frm As New CheckSignatureStatus
                Frm.AuditEventModel = AuditEventModel
                Frm.ShowDialog(Me)
            End Using
        End Sub

    End Class

End Namespace
