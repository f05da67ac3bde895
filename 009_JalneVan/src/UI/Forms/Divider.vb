' Edits a project's divider: InitData picks the object to edit or a new one, and FBObjectUpdate
' runs a chain of checks before the base class writes the values back. The checks look up the
' project's dividers by name, then load every divider of the project to test default and date
' uniqueness. The load and name-change handlers keep the Required checkbox in step with the
' reserved "$$DATE$$" name. MyControl is set only in InitData and is read by the checks and the
' checkbox logic, so those depend on InitData having run first.
Imports JalneVan.UI.Controls

Namespace UI.Forms
Partial Public Class Divider

    Inherits BaseControl

    ''' <summary>
    ''' The divider being edited, which is either the object passed in or a fresh divider.
    ''' </summary>
    Private MyControl As JalneVan.Divider


    Public Sub New()
        InitializeComponent()
    End Sub


    ''' <summary>
    ''' Validates and sets the values back on the control.
    ''' </summary>
    ''' <returns>The Detail.DialogResult</returns>
    ''' <remarks></remarks>
    Public Overrides Function FBObjectUpdate() As System.Windows.Forms.DialogResult

        If DividerName.Text.Trim.Length = 0 Then
            Me.HandleError(DividerName, My.Resources.Resources.Divider_String1)
            DividerName.Focus()
            Return DialogResult.Cancel
        Else
            ' Clears any earlier error so a corrected name no longer shows the marker.
            ErrorProvider1.SetError(DividerName, String.Empty)
        End If

        'Validate the divider being added does not exsist
        Dim Proj As JalneVan.Project = m_FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Project, MyControl.ProjectID)
        ' Only the first match is compared. For example, if we are editing divider 7 and the name
        ' matches divider 7, it passes; if it matches divider 3, the name is taken and the update
        ' is refused.
        Proj.Dividers.Filter.Name = DividerName.Text
        Proj.Dividers.Fill()
        If Proj.Dividers.TotalCount > 0 Then
            'Obviously the control exists. If the controlid matches the selected index value, we are just being lazy.
            If Proj.Dividers(0).DividerID <> MyControl.DividerID Then
                Me.HandleError(DividerName, My.Resources.Resources.Divider_String3)
                Return DialogResult.Cancel
            End If
        End If

        ' This is a separate, unfiltered-by-name collection of all the project's dividers, wired
        ' to the business layer before its filter is set and filled.
        Dim list As DividerCollection
        list = New DividerCollection
        FBBusiness.WireCollection(list)
        list.Filter.ProjectID = MyControl.ProjectID
        list.Fill()

        Dim defaultDivider As JalneVan.Divider = list.FindDefaultDivider
        If defaultDivider IsNot Nothing Then
            ' A project keeps one default. Ticking default on a divider that is not the current
            ' default is refused, while if no default exists any divider may take it.
            If MyControl.DividerID <> defaultDivider.DividerID AndAlso FBChkDefault.Checked Then
                Me.HandleError(FBChkDefault, My.Resources.Resources.Divider_Default_ValidationMsg)
                Return DialogResult.Cancel
            End If
        End If

        Dim dateDivider As JalneVan.Divider = list.FindDateDivider
        If dateDivider IsNot Nothing Then
            ' The name is compared upper-cased, so "$$date$$" also counts, and a second date
            ' divider in the same project is refused.
            If DividerName.Text.ToUpper.Equals("$$DATE$$") Then
                If MyControl.DividerID <> dateDivider.DividerID Then
                    Me.HandleError(DividerName, My.Resources.Resources.Divider_Date_DuplicationMsg)
                    Return DialogResult.Cancel
                End If
            End If
        End If

        ' Any exception from the base save is reported with a generic message and turned into
        ' Cancel.
        Try
            MyBase.FBObjectUpdate()
        Catch ex As Exception
            FBFunctions.HandleError(My.Resources.Resources.Divider_String2)
            Return DialogResult.Cancel
        End Try
        Return DialogResult.OK
    End Function


    ''' <summary>
    ''' Sets the cursor on the control.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Divider_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.ActiveControl = Order
        ' Puts the caret at the end of the Order text.
        Order.Select(Order.TextLength, Order.TextLength)
        SetRequiredOptions()
    End Sub


    ''' <summary>
    ''' Sets the Required and Required checkbox
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DividerName_TextChanged(sender As System.Object, e As System.EventArgs) Handles DividerName.TextChanged
        SetRequiredOptions()
    End Sub

    ''' <summary>
    ''' A date divider can never be required. Otherwise the checkbox is reset to the stored Required
    ''' value, so renaming away from "$$DATE$$" and back discards any manual tick.
    ''' </summary>
    Private Sub SetRequiredOptions()
        If DividerName.Text.ToUpper.Equals("$$DATE$$") Then
            Required.Checked = False
            Required.Enabled = False
        Else
            Required.Checked = MyControl.Required
            Required.Enabled = True
        End If
    End Sub


    ''' <summary>
    ''' Initializes the local control values; the controls value of m_FBObject
    '''   will be set against the local values of 
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub InitData()
        If m_FBObject Is Nothing Then
            MyControl = New JalneVan.Divider
        Else
            MyControl = m_FBObject
        End If

        m_CaptionTitle = My.Resources.Resources.Divider_String2

    End Sub

    ''' <summary>
    ''' Adds nothing to the base behaviour.
    ''' </summary>
    Protected Overrides Sub GetProperties()
        MyBase.GetProperties()
    End Sub


    ''' <summary>
    ''' Master Sheet tab
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub EnableMasterSheet_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles EnableMasterSheet.CheckedChanged
        ' Only empty boxes are filled, so user edits survive re-checking. The header opens a table
        ' that the footer closes, and each entry is a set of rows holding DATE, USER and TEXT
        ' placeholders.
        If (EnableMasterSheet.Checked) Then
            If (MasterSheetHeader.Text = String.Empty) Then
                MasterSheetHeader.Text = "<html><head><title>Master Sheet</title></head><body bgcolor=ffffff><center><font face=""Verdana"" size=5><b><u>Master Sheet</u></b></font><br><br><table width=100% cellpadding=0 cellspacing=0 border=0>"
            End If
            If (MasterSheetEntry.Text = String.Empty) Then
                MasterSheetEntry.Text = "<tr><td width=150><b><!--DATE--></b></td><td><b><!--USER--></b></td></tr><tr><td colspan=2><!--TEXT--></td></tr><tr><td colspan=2><hr></td></tr>"
            End If
            If (MasterSheetFooter.Text = String.Empty) Then
                MasterSheetFooter.Text = "</table></center></body></html>"
            End If
        End If
    End Sub


    ''' <summary>
    ''' Sets the appropriate control to have focus
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        Dim currentTab As TabPage = (CType(sender, TabControl)).SelectedTab
        If (currentTab IsNot Nothing And currentTab.Name = "TabPage1") Then
            Order.Focus()
        End If
        If (currentTab IsNot Nothing And currentTab.Name = "TabPage2") Then
            EnableMasterSheet.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Inserts an empty row at position 0 so the separator list offers a blank choice first.
    ''' </summary>
    Private Sub Separators_FBBeforeBind(items As DataSet) Handles Separators.FBBeforeBind
        Dim r As DataRow = items.Tables(0).NewRow
        r(Separators.FBDisplay) = String.Empty
        r(Separators.FBValue) = String.Empty
        items.Tables(0).Rows.InsertAt(r, 0)
    End Sub
End Class
End Namespace
