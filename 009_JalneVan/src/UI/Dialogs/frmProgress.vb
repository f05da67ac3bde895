''' <summary>
''' Modeless progress window: a status line (lblStatus, also set through Message and ShowStatus)
''' over a progress bar.
''' </summary>
Public Class frmProgress
    Inherits System.Windows.Forms.Form

    Public lblStatus As New System.Windows.Forms.Label
    Public ProgressBar1 As New ProgressBar

    Public Sub New()
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ControlBox = False
        Me.ClientSize = New Size(380, 70)
        lblStatus.SetBounds(10, 8, 360, 20)
        ProgressBar1.SetBounds(10, 34, 360, 22)
        Me.Controls.AddRange(New Control() {lblStatus, ProgressBar1})
    End Sub

    Public Property Message As String
        Get
            Return lblStatus.Text
        End Get
        Set(value As String)
            lblStatus.Text = value
            lblStatus.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Shows a status line as work goes on (handler of FBFunctions.PackagingPage).
    ''' </summary>
    Public Sub ShowStatus(ByVal Message As String)
        Me.Message = Message
        Application.DoEvents()
    End Sub

End Class
