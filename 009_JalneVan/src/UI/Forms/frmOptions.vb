' Lets the user choose a default separator and a default divider for unmatched documents, and
' stores each choice on the project as an extended property under a fixed key. On load, both combo
' boxes are filled from the project's lists, with the stored value added as an extra item so it
' can be shown even if it is not in the project. OK writes the combo text back, and the separator
' is saved only when the project has separators enabled. CurrentProject must be set before the
' form loads.
Namespace UI.Forms
Public Class frmOptions

    ''' <summary>
    ''' Set by the caller before showing the form. The bind methods return early if it is Nothing,
    ''' but the OK handler uses it directly.
    ''' </summary>
    Public CurrentProject As JalneVan.Project = Nothing

    ''' <summary>
    ''' Separators are bound before dividers, and both bind methods reload the extended properties
    ''' themselves.
    ''' </summary>
    Private Sub frmOptions_Load(sender As Object, e As EventArgs) Handles Me.Load
        BindDefaultSeparatorList()
        BindDefaultDividerList()
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        ' Reloads the properties so the lookup below sees stored values. An existing key is
        ' changed and saved in place, and a missing key is created and added to the collection.
        CurrentProject.ExtendedProperties.Fill()
        Dim unmatchedDefaultDividerProperty As ExtendedProperty = CurrentProject.ExtendedProperties.FindExtendedProperty("FB_DefaultDividerUnMatchedDocuments")
        If Not unmatchedDefaultDividerProperty Is Nothing Then
            unmatchedDefaultDividerProperty.PropertyValue = cmbDefaultDividers.Text
            unmatchedDefaultDividerProperty.Save()
        Else
            unmatchedDefaultDividerProperty = New ExtendedProperty()
            unmatchedDefaultDividerProperty.PropertyKey = "FB_DefaultDividerUnMatchedDocuments"
            unmatchedDefaultDividerProperty.PropertyValue = cmbDefaultDividers.Text
            CurrentProject.ExtendedProperties.Add(unmatchedDefaultDividerProperty)
        End If


        ' The separator combo is hidden and unbound when separators are off, so its text is not
        ' saved in that case.
        If CurrentProject.EnableSeparators Then
            Dim unmatchedProperty As ExtendedProperty = CurrentProject.ExtendedProperties.FindExtendedProperty("FB_DefaultSeparatorUnMatchedDocuments")
            If Not unmatchedProperty Is Nothing Then
                unmatchedProperty.PropertyValue = cmdDefaultSeparators.Text
                unmatchedProperty.Save()
            Else
                unmatchedProperty = New ExtendedProperty()
                unmatchedProperty.PropertyKey = "FB_DefaultSeparatorUnMatchedDocuments"
                unmatchedProperty.PropertyValue = cmdDefaultSeparators.Text
                CurrentProject.ExtendedProperties.Add(unmatchedProperty)
            End If
        End If

        ' Called once, after both keys have been handled.
        CurrentProject.ExtendedProperties.Sync()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' A ShowDialog caller gets Cancel, and no property is written.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub BindDefaultSeparatorList()
        If CurrentProject Is Nothing Then Return
        Dim currentDefaultSeparator As String = String.Empty

        ' Both separator controls are hidden here, so the rest of the dialog works without them.
        If Not CurrentProject.EnableSeparators Then
            lblDefaultSeparator.Visible = False
            cmdDefaultSeparators.Visible = False
        Else
            CurrentProject.Separators.Fill()
            CurrentProject.ExtendedProperties.Fill()

            'add an a value for default separator that is not part of the project
            If CurrentProject.ExtendedProperties.Count > 0 Then
                ' The lookup runs only when the reload produced at least one property.
                Dim defaultSeparator As ExtendedProperty = CurrentProject.ExtendedProperties.FindExtendedProperty("FB_DefaultSeparatorUnMatchedDocuments")
                If Not defaultSeparator Is Nothing Then
                    ' The stored name is added to the list as a new item even if it matches an
                    ' existing one. For example, a stored value of "X" adds an item named "X", so
                    ' the combo can show or select "X".
                    Dim sep As New JalneVan.Separator(defaultSeparator.PropertyValue)
                    CurrentProject.Separators.Add(sep)
                    currentDefaultSeparator = defaultSeparator.PropertyValue
                End If
            End If

            ' Both members are set to Name before DataSource, so each item's display text and its
            ' selected value are the same name.
            cmdDefaultSeparators.DisplayMember = "Name"
            cmdDefaultSeparators.ValueMember = "Name"
            cmdDefaultSeparators.DataSource = CurrentProject.Separators


            ' DropDown lets the user type any name, so the stored value is shown through Text.
            ' DropDownList only accepts listed items, so SelectedValue is matched against Name and
            ' finds the item added above.
            If CurrentProject.EnableManualSeparatorEntry Then
                cmdDefaultSeparators.DropDownStyle = ComboBoxStyle.DropDown
                If Not String.IsNullOrEmpty(currentDefaultSeparator) Then
                    cmdDefaultSeparators.Text = currentDefaultSeparator
                End If
            Else
                cmdDefaultSeparators.DropDownStyle = ComboBoxStyle.DropDownList
                If Not String.IsNullOrEmpty(currentDefaultSeparator) Then
                    cmdDefaultSeparators.SelectedValue = currentDefaultSeparator
                End If
            End If

        End If
    End Sub

    Private Sub BindDefaultDividerList()

        If CurrentProject Is Nothing Then Return
        Dim currentDefaultSeparator As String = String.Empty

        If Not CurrentProject.EnableSeparators Then
            lblDefaultSeparator.Visible = False
            cmdDefaultSeparators.Visible = False
        End If
        ' Dividers are bound whether or not separators are on, as OK always saves the divider.
        CurrentProject.Dividers.Fill()
        CurrentProject.ExtendedProperties.Fill()

        'add an a value for default divider that is not part of the project
        If CurrentProject.ExtendedProperties.Count > 0 Then
            ' Mirrors the separator lookup, but for the divider key that the OK handler saves.
            Dim defaultSeparator As ExtendedProperty = CurrentProject.ExtendedProperties.FindExtendedProperty("FB_DefaultDividerUnMatchedDocuments")
            defaultSeparator = CurrentProject.ExtendedProperties.FindExtendedProperty("FB_DefaultDividerUnMatchedDocuments")
            If Not defaultSeparator Is Nothing Then
                Dim sep As New JalneVan.Divider(defaultSeparator.PropertyValue)
                CurrentProject.Dividers.Add(sep)
                currentDefaultSeparator = defaultSeparator.PropertyValue
            End If
        End If

        cmbDefaultDividers.DisplayMember = "Name"
        cmbDefaultDividers.ValueMember = "Name"
        cmbDefaultDividers.DataSource = CurrentProject.Dividers


        ' The divider combo follows the same manual entry setting as the separator combo.
        If CurrentProject.EnableManualSeparatorEntry Then
            cmbDefaultDividers.DropDownStyle = ComboBoxStyle.DropDown
            If Not String.IsNullOrEmpty(currentDefaultSeparator) Then
                cmbDefaultDividers.Text = currentDefaultSeparator
            End If
        Else
            cmbDefaultDividers.DropDownStyle = ComboBoxStyle.DropDownList
            If Not String.IsNullOrEmpty(currentDefaultSeparator) Then
                cmbDefaultDividers.SelectedValue = currentDefaultSeparator
            End If
        End If

    End Sub

End Class
End Namespace
