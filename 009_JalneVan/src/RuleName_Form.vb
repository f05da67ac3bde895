''' <summary>
''' Holds a rule name for editing. Callers set RuleName before the form loads, and Load copies it
''' into TextBox1. Each time TextBox1 loses focus its text is copied back, so RuleName holds the
''' last edit after the form closes.
''' </summary>
Public Class RuleName_Form
    Dim rName As String

    Public Property RuleName() As String
        Get
            Return rName
        End Get
        Set(ByVal value As String)
            rName = value
        End Set
    End Property

    Private Sub TextBox1_LostFocus(sender As Object, e As EventArgs) Handles TextBox1.LostFocus
        rName = TextBox1.Text
    End Sub

    Private Sub RuleName_Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TextBox1.Text = rName
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

    End Sub
End Class
