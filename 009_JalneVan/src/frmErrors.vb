''' <summary>
''' Shows an error dialog that turns an FBException into a text report, with a toggle that shows or
''' hides a details panel and resizes the form between a collapsed and an expanded height. Callers
''' pass the exception to AddError, which fills the report and bolds its two headings. Loading the
''' form starts it collapsed. The copy button puts the report text on the clipboard, and links in
''' the report open through the shell.
''' </summary>
Public Class frmErrors
	''' <summary>
	''' True while the details panel is shown; btnPullDown_Click flips it after swapping the image
	''' and label.
	''' </summary>
	Private m_Expanded As Boolean = False
    ''' <summary>
    ''' AddError fills {0} context ID, {1} message, {2} version, {3} base exception, {4} stack
    ''' trace, and {5} with an empty string.
    ''' </summary>
    Private m_ErrorDefinitionFormat As String = "Problem Signature:" + ControlChars.NewLine +
                                                  "Error ID:" + ControlChars.Tab + ControlChars.Tab + "{0}" + ControlChars.NewLine +
                                                  "Message:" + ControlChars.Tab + ControlChars.Tab + "{1}" + ControlChars.NewLine +
                                                  "JalneVan Version:" + ControlChars.Tab + "{2}" + ControlChars.NewLine + ControlChars.NewLine +
                                                  "Additional Information about the problem: " + ControlChars.NewLine +
                                                  "Exception: " + ControlChars.NewLine +
                                                  "{3}" + ControlChars.NewLine + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + "{4}" + ControlChars.NewLine +
                                                  "Detail Report:" + ControlChars.Tab + "{5}"

	Private Sub btnCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        Dim s As New System.Text.StringBuilder
		s.Append(RichTextBox1.Text)
		System.Windows.Forms.Clipboard.SetData(DataFormats.StringFormat, s.ToString())
	End Sub

	Private Sub frmErrors_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		Initialize()
	End Sub

	Private Sub btnPullDown_Click(sender As Object, e As EventArgs) Handles btnPullDown.Click
		If m_Expanded Then
			btnPullDown.Image = My.Resources.PullDownDetails
			flpErrorDetails.Hide()
			lblViewErrorDetails.Text = "View Error Details"
		Else
			btnPullDown.Image = My.Resources.PullUpDetails
			flpErrorDetails.Show()
			lblViewErrorDetails.Text = "Hide Error Details"
		End If
		m_Expanded = Not m_Expanded
		' The flip has already happened, so False here means just collapsed (130) and True means
		' just expanded (353).
		If m_Expanded = False Then
			Me.Height = 130
		Else
			Me.Height = 353
		End If
		Me.Width = 444
	End Sub

	Private Sub Initialize()
        flpErrorDetails.Hide()
		btnPullDown.Image = My.Resources.PullDownDetails
		Me.Height = 130
		Me.Width = 444
	End Sub

	Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
		Me.Close()
	End Sub

	Private Sub RichTextBox1_LinkClicked(sender As Object, e As LinkClickedEventArgs) Handles RichTextBox1.LinkClicked
		Process.Start(e.LinkText)
	End Sub

	Public Sub AddError(ByVal ex As JalneVan.FBException)
        Dim vers As String
        ' Takes the version from the exception's business object when it has one, otherwise from
        ' the running assembly.
        If Not ex.FbBusiness Is Nothing Then
            vers = ex.FbBusiness.VersionNumber()
        Else
            vers = Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString
        End If
        Me.RichTextBox1.Text = String.Format(m_ErrorDefinitionFormat, ex.ContextId, ex.Message, vers, ex.GetBaseException, ex.StackTrace, String.Empty)

        ' The format string starts with this heading, so it sits at index 0.
        RichTextBox1.Select(0, "Problem Signature:".Length)
		RichTextBox1.SelectionFont = New Font(RichTextBox1.Font, FontStyle.Bold)
		' Find gives the heading's start index, and the selection spans its length so only the
		' heading turns bold.
		RichTextBox1.Select((RichTextBox1.Find("Additional Information about the problem: ")), "Additional Information about the problem: ".Length)
		RichTextBox1.SelectionFont = New Font(RichTextBox1.Font, FontStyle.Bold)

	End Sub

End Class
