' A configuration control for a global-search action. Two help buttons open a modal text window
' that explains the scope and update settings, with the "NOTE:" marker paired with a bold style.
' The Incremental radio button enables the last-updated date picker only while it is checked.
' Context must be set before either help button is clicked, because both read
' Context.Business.SystemName. DataValidate accepts any state of the controls.
Imports JalneVan.Core.DAL
Imports JalneVan.Core.Extensions
Imports System.Windows.Forms
Namespace Actions
Public Class GlobalSearchUC
    Implements IDataValidatingUserConrol

    Private m_Context As RoutingRuleContext

    Public Property Context As RoutingRuleContext
        Get
            Return m_Context
        End Get
        Set(value As RoutingRuleContext)
            m_Context = value
        End Set
    End Property
    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        Return True
    End Function

    Private Sub btnSettingsInformation_Click(sender As Object, e As EventArgs) Handles btnSettingsInformation.Click
        Dim lSelections As New List(Of String)
        lSelections.Add("NOTE:")

        Dim lFontStyle As New List(Of System.Drawing.FontStyle)
        lFontStyle.Add(System.Drawing.FontStyle.Bold)

        ' In the format string, {0} is the system name and {1} a line break, which yields the
        ' blank line before the note.
        ShowHelpTextBox(Context.Business.SystemName & " Object Indexing Information", String.Format("These are the scopes that have been selected to be available for Global Searching within the {0} Central Administration on the {0} server.  Select the scopes that will be processed by this instance of the Global Search Enterprise Service.{1}{1}NOTE: If additional scopes need to be added to the list or there are no scopes listed, within the {0} Central Administration area select the appropriate scopes on the Global Searching tab.", Context.Business.SystemName, vbNewLine), lSelections, lFontStyle)
    End Sub

    Private Sub btnUpdateInformation_Click(sender As Object, e As EventArgs) Handles btnUpdateInformation.Click
        Dim lSelections As New List(Of String)
        lSelections.Add("NOTE:")

        Dim lFontStyle As New List(Of System.Drawing.FontStyle)
        lFontStyle.Add(System.Drawing.FontStyle.Bold)

        ' This format string uses only {0}, as a line break; the system name appears only in the
        ' window title.
        ShowHelpTextBox(Context.Business.SystemName & " Object Indexing Information", String.Format("Select the type of update that should be performed. A ""Full"" update will update all selected scopes every time that the job is run including any data based off of group changes. An ""Incremental"" update will update only scopes that have been updated after the specified date and will not update data based off of group right changes.{0}{0}NOTE: Only 1000 items will be processed during a job when the Incremental type is selected.", vbNewLine), lSelections, lFontStyle)
    End Sub

    ''' <summary>
    ''' The date applies only to incremental updates, so the picker follows the checked state of
    ''' radIncremental.
    ''' </summary>
    Private Sub radIncremental_CheckedChanged(sender As Object, e As EventArgs) Handles radIncremental.CheckedChanged
        If radIncremental.Checked Then
            dtLastUpdated.Enabled = True
        Else
            dtLastUpdated.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Each marker string is paired by index with a style. Markers beyond the end of the style list
    ''' only move the caret, and each marker must occur in the text, because Find returns -1
    ''' otherwise.
    ''' </summary>
    Private Sub ShowHelpTextBox(TitleText As String, Description As String, Optional SelectionStarts As List(Of String) = Nothing, Optional SelectionFonts As List(Of System.Drawing.FontStyle) = Nothing)
        Dim lfrmText As New frmBasicTextDisplay
        lfrmText.Text = TitleText
        lfrmText.txtDescription.Text = Description

        If SelectionStarts IsNot Nothing AndAlso SelectionStarts.Count > 0 Then
            For liCount As Integer = 0 To SelectionStarts.Count - 1
                lfrmText.txtDescription.SelectionStart = lfrmText.txtDescription.Find(SelectionStarts(liCount))

                If SelectionFonts IsNot Nothing AndAlso SelectionFonts.Count > liCount Then
                    Dim newFont As New Font(lfrmText.txtDescription.Font, SelectionFonts(liCount))
                    lfrmText.txtDescription.SelectionFont = newFont
                    ' The font stays referenced by the text box while the dialog is shown, so it
                    ' is disposed only when the form itself is disposed.
                    AddHandler lfrmText.Disposed, Sub(s, ev) newFont.Dispose()
                End If
            Next
        End If

        ' ShowDialog blocks until the window closes, and a modal form is not disposed on close, so
        ' the form is disposed explicitly afterward.
        lfrmText.ShowDialog()
        lfrmText.Dispose()
    End Sub

End Class
End Namespace
