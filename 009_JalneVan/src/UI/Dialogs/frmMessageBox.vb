''' <summary>
''' Message box with a "don't ask again" check box (chkRemember, read back through DontAsk).
''' </summary>
Public Class frmMessageBox
    Inherits System.Windows.Forms.Form

    Private lblMessage As New System.Windows.Forms.Label
    ''' <summary>
    ''' Public so callers can reach the check box itself; DontAsk only wraps its Checked state.
    ''' </summary>
    Public chkRemember As New CheckBox
    Private btn1 As New Button
    Private btn2 As New Button

    Public Sub New()
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.ClientSize = New Size(400, 170)
        lblMessage.SetBounds(12, 12, 376, 100)
        chkRemember.SetBounds(12, 136, 220, 22)
        chkRemember.Text = "Don't ask me again"
        btn1.SetBounds(232, 134, 75, 25)
        btn2.SetBounds(313, 134, 75, 25)
        Me.Controls.AddRange(New Control() {lblMessage, chkRemember, btn1, btn2})
        ' Set last, once both buttons exist, so a new box starts in the single-OK layout; without
        ' this the buttons would show no text and return DialogResult.None.
        DisplayStyle = MessageBoxButtons.OK
    End Sub

    Public Property Caption As String
        Get
            Return Me.Text
        End Get
        Set(value As String)
            Me.Text = value
        End Set
    End Property

    Public Property Message As String
        Get
            Return lblMessage.Text
        End Get
        Set(value As String)
            lblMessage.Text = value
        End Set
    End Property

    Public Property DontAsk As Boolean
        Get
            Return chkRemember.Checked
        End Get
        Set(value As Boolean)
            chkRemember.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the value last given, even one that falls to the single-OK case below.
    ''' </summary>
    Private m_DisplayStyle As MessageBoxButtons
    ''' <summary>
    ''' OK, OKCancel or YesNo: the buttons shown and the results they give.
    ''' </summary>
    Public Property DisplayStyle As MessageBoxButtons
        Get
            Return m_DisplayStyle
        End Get
        Set(value As MessageBoxButtons)
            m_DisplayStyle = value
            ' Only YesNo and OKCancel get two buttons; any other value (YesNoCancel, for one)
            ' shows just OK, yet DisplayStyle still returns the value given.
            Select Case value
                Case MessageBoxButtons.YesNo
                    SetButtons("Yes", DialogResult.Yes, "No", DialogResult.No)
                Case MessageBoxButtons.OKCancel
                    SetButtons("OK", DialogResult.OK, "Cancel", DialogResult.Cancel)
                Case Else
                    ' Passing Nothing hides btn1, so the lone OK sits on btn2, the right-hand
                    ' slot.
                    SetButtons(Nothing, DialogResult.None, "OK", DialogResult.OK)
            End Select
        End Set
    End Property

    ''' <summary>
    ''' btn1 is shown only when Text1 is not Nothing; btn2 is never hidden here, so there is one
    ''' button or two, right-aligned.
    ''' </summary>
    Private Sub SetButtons(Text1 As String, Result1 As DialogResult, Text2 As String, Result2 As DialogResult)
        btn1.Visible = Text1 IsNot Nothing
        btn1.Text = Text1
        btn1.DialogResult = Result1
        btn2.Text = Text2
        btn2.DialogResult = Result2
        ' Enter presses btn1 when it shows (OK or Yes), else btn2. Esc presses btn2 in every
        ' style: in OK-only mode both keys give OK, and in YesNo Esc gives No.
        Me.AcceptButton = If(btn1.Visible, btn1, btn2)
        Me.CancelButton = btn2
    End Sub

End Class
