''' <summary>
''' Lets a caller preset ProcessName and shows it fully selected in tbName when the form appears, so
''' typing replaces it; the edited text is copied back into the property only when btnOk is clicked,
''' so any other way of closing leaves the preset value unchanged.
''' </summary>
Public Class frmAutomationProcessRename
    Private Property m_ProcessName As String = String.Empty

    Public Property ProcessName As String
        Get
            Return m_ProcessName
        End Get
        Set(value As String)
            m_ProcessName = value
        End Set
    End Property

    Private Sub frmAutomationProcessName_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        tbName.Text = m_ProcessName
        tbName.Focus()
        tbName.SelectAll()
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        m_ProcessName = tbName.Text
    End Sub
End Class
