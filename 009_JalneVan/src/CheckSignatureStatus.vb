' Displays an envelope's audit history. The caller sets AuditEventModel before the form appears,
' and the Shown handler then fills in the status label and adds one detail item per audit event to
' the flow panel. Each item's labels come from the event fields named Action, UserName, Message
' and logTime. If the model is null, or its event list is null or empty, the form stays unchanged.
Imports JalneVan.DocuSign

Public Class CheckSignatureStatus
    ''' <summary>
    ''' This must be assigned before the form is shown, because it is read only once, when the Shown
    ''' event fires.
    ''' </summary>
    Public AuditEventModel As AuditEventsModel = Nothing
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        AddHandler Me.Shown, AddressOf FormShown
    End Sub

    Private Sub FormShown(sender As Object, e As EventArgs)
        If Not IsNothing(AuditEventModel) AndAlso Not IsNothing(AuditEventModel.AuditEventCollection.auditEvents) AndAlso AuditEventModel.AuditEventCollection.auditEvents.Count > 0 Then

            lblCurrentStatus.Text = AuditEventModel.Status

            For Each eventItem As AuditEvent In AuditEventModel.AuditEventCollection.auditEvents
                Dim envelopeDetailsItem As New EnvelopeDetailsItem
                ' First throws if an event has no field with exactly this case-sensitive name.
                envelopeDetailsItem.lblTitle.Text = eventItem.eventFields.Where(Function(x) x.name.Equals("Action")).First.value
                envelopeDetailsItem.lblBy.Text = eventItem.eventFields.Where(Function(x) x.name.Equals("UserName")).First.value
                envelopeDetailsItem.lblDetails.Text = eventItem.eventFields.Where(Function(x) x.name.Equals("Message")).First.value
                envelopeDetailsItem.lblDateTime.Text = eventItem.eventFields.Where(Function(x) x.name.Equals("logTime")).First.value
                flpEnvelopeDetails.Controls.Add(envelopeDetailsItem)
            Next

        End If
    End Sub
End Class
