Namespace Viewers

    ''' <summary>
    ''' Signature panel under the document: lists the document's e-signature requests (DocuSign
    ''' envelopes and HelloSign requests) with their status, signer and dates.
    ''' </summary>
    Public Class DocuSignBottomPanel
        Inherits UI.Forms.BaseControl

        Public lvEnvelopes As New ListView

        Public Property Business As Business.BaseBusiness
        Public Property Project As Project
        Public Property Document As Document
        Public Property CurrentDocView As Interfaces.iDocView
        Public Property IsReadOnlyOrLockedDocument As Boolean

        Public Sub New()
            lvEnvelopes.Dock = DockStyle.Fill
            lvEnvelopes.View = View.Details
            lvEnvelopes.FullRowSelect = True
            lvEnvelopes.Columns.Add("Envelope", 220)
            lvEnvelopes.Columns.Add("Status", 100)
            lvEnvelopes.Columns.Add("Signer", 150)
            lvEnvelopes.Columns.Add("Signed", 130)
            Me.Controls.Add(lvEnvelopes)
        End Sub

        ''' <summary>
        ''' Lists the document's signatures that came from a signature service.
        ''' </summary>
        Public Sub Reload()
            lvEnvelopes.Items.Clear()
            If Document Is Nothing Then Exit Sub
            For Each Sig As DocumentSig In Document.DocumentSigs
                Dim Request As String = If(String.IsNullOrEmpty(Sig.DocuSignEnvelopeID), Sig.HelloSignRequestID, Sig.DocuSignEnvelopeID)
                If String.IsNullOrEmpty(Request) Then Continue For
                Dim Item As New ListViewItem(Request)
                Item.SubItems.Add(Sig.SignatureStatus.ToString)
                Item.SubItems.Add(Sig.UserName)
                Item.SubItems.Add(If(Sig.SignDate = Date.MinValue, String.Empty, Sig.SignDate.ToString))
                Item.Tag = Sig
                lvEnvelopes.Items.Add(Item)
            Next
        End Sub

    End Class

End Namespace
