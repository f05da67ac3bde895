Public Class frmReminderAdvanced

#Region "Declarations"
    Private m_Priority As Integer = 0


#End Region

#Region "Constructors"
    Public Sub New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

#End Region

#Region "Methods"

#End Region

#Region "Functions"

#End Region


#Region "Events"

#End Region

#Region "EventHandlers"

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If Not PriorityValidate() Then
            ' Button2 would close the form with OK; None keeps it open for correction.
            Me.DialogResult = Windows.Forms.DialogResult.None
            MessageBox.Show("Please enter a numeric value into the priority, or leave blank.", "Priority Entry Invalid", MessageBoxButtons.OK)
        Else
            Return
        End If
    End Sub

#End Region


#Region "Helpers"
    Private Function PriorityValidate() As Boolean
        ' Blank passes and leaves m_Priority as it was; TryParse sets it to 0 when parsing fails.
        If String.IsNullOrWhiteSpace(tbPriority.Text) = True Then
            Return True
        Else
            Return Integer.TryParse(tbPriority.Text, m_Priority)
        End If
    End Function

#End Region

End Class
