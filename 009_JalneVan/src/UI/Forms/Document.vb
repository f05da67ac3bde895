' Editing control for a single document record: the user picks a separator and a divider from
' project lists, and extended or upload layouts add name, date and notes panels. InitData builds
' the working separator and divider lists from the project, narrowing them to the logged-in user's
' group access when the project enables that security. It then narrows separators again by a
' relation value read from the document's file. Picking a separator rebuilds the divider list for
' it, and InitData runs that handler once itself so the first display is already filtered.
' FBObjectUpdate writes the chosen divider text back to the document.
Option Strict On
Imports JalneVan.Business

Namespace UI.Forms
Public Class Document
    Inherits JalneVan.UI.Forms.BaseControl

    Private m_Project As JalneVan.Project

    ''' <summary>
    ''' The document being edited, taken from m_FBObject in InitData or created there; the handlers
    ''' below read its Separator and Divider to keep the current values in the lists.
    ''' </summary>
    Private MyControl As JalneVan.Document

    Private timerForm As Timer

    ''' <summary>
    ''' Working lists. They become the project's own collections when the user is admin or security
    ''' is off; otherwise these instances collect only the allowed items.
    ''' </summary>
    Private m_Dividers As New DividerCollection
    Private m_Separators As New SeparatorCollection

    Public Property ShowDivider() As Boolean
        Get
            Try
                Return pnlDivider.Visible
            Catch ex As Exception
                Return False
            End Try

        End Get

        Set(value As Boolean)
            Try
                pnlDivider.Visible = value
            Catch ex As Exception

            End Try

        End Set
    End Property

    ''' <summary>
    ''' Setting this toggles only the extended panel; the name, date and notes panels are made
    ''' visible whether the value is true or false.
    ''' </summary>
    Public Property ExtendedMode() As Boolean
        Get
            Try
                Return pnlExtended.Visible
            Catch ex As Exception
                Return False
            End Try
        End Get

        Set(value As Boolean)
            Try
                pnlExtended.Visible = value
                pnlDocName.Visible = True
                pnlDocDate.Visible = True
                pnlDocNotes.Visible = True
            Catch ex As Exception

            End Try

        End Set
    End Property

    ''' <summary>
    ''' The getter reads the same panel as ExtendedMode, so it returns true after either property
    ''' was set true; the setter leaves only the date panel visible.
    ''' </summary>
    Public Property UploadMode() As Boolean
        Get
            Try
                Return pnlExtended.Visible
            Catch ex As Exception
                Return False
            End Try
        End Get

        Set(value As Boolean)
            Try
                pnlExtended.Visible = value
                pnlDocName.Visible = False
                pnlDocDate.Visible = True
                pnlDocNotes.Visible = False
            Catch ex As Exception

            End Try

        End Set
    End Property

    Public Property Project() As JalneVan.Project
        Get
            Try
                Return m_Project
            Catch ex As Exception
                Return Nothing
            End Try

        End Get

        Set(value As JalneVan.Project)
            Try
                m_Project = value
            Catch ex As Exception

            End Try

        End Set
    End Property

    ''' <summary>
    ''' Resolves the edited document, builds the filtered separator and divider lists, binds them to
    ''' the combos and sets whether the combos accept typed entries.
    ''' </summary>
    Protected Overrides Sub InitData()
        Try
            If (m_FBObject Is Nothing) Then
                MyControl = New JalneVan.Document
            Else
                MyControl = CType(m_FBObject, JalneVan.Document)
            End If

            m_FBObject = MyControl
            m_CaptionTitle = My.Resources.Document_String1
        Catch ex As Exception

        End Try

        ' Access rules come from the business object found up the project's parent chain; an admin
        ' user gets every separator and divider unfiltered.
        FBBusiness = CType(m_Project.FindParent(FBEnumerations.ObjectType.Business), Business.BaseBusiness)

        If FBBusiness.LoggedInUser.Admin = True Then
            m_Project.Dividers.Fill()
            m_Dividers = m_Project.Dividers
            m_Project.Separators.Fill()
            m_Separators = m_Project.Separators
        Else
            m_Project.Separators.Fill()

            If m_Project.EnableSeparatorSecurity = False Then
                m_Separators = m_Project.Separators
            Else
                ' Allowed separators are the group's entries for this project with FullAccess.
                ' They are matched back by SeparatorID while walking the project collection, so
                ' the project's order is kept.
                Dim UserSecuredSeps = (From s As JalneVan.Separator In Me.m_Project.GetAppliedGroup(FBBusiness.LoggedInUser.UserID).Separators.Cast(Of JalneVan.Separator)
                                       Where s.ProjectID = Me.Project.ProjectID AndAlso s.Access = FBEnumerations.AccessRights.FullAccess).ToList()
                For Each sep As JalneVan.Separator In m_Project.Separators
                    If UserSecuredSeps.Any(Function(s) s.SeparatorID = sep.SeparatorID) Then
                        m_Separators.Add(sep)
                    End If
                Next
          
            End If

            m_Project.Dividers.Fill()

            If m_Project.EnableDividerSecurity = False Then
                m_Dividers = m_Project.Dividers
            Else
                ' Same rule as for separators, matched by DividerID.
                Dim UserSecuredDivs = (From s As JalneVan.Divider In Me.m_Project.GetAppliedGroup(FBBusiness.LoggedInUser.UserID).Dividers.Cast(Of JalneVan.Divider)
                                       Where s.ProjectID = Me.Project.ProjectID AndAlso s.Access = FBEnumerations.AccessRights.FullAccess).ToList()
                For Each projectDiv As JalneVan.Divider In m_Project.Dividers
                    If UserSecuredDivs.Any(Function(s) s.DividerID = projectDiv.DividerID) Then
                        m_Dividers.Add(projectDiv)
                    End If
                Next
             
            End If
        End If

        If Not String.IsNullOrEmpty(m_Project.DividerLabel) Then
            Me.Label2.Text = m_Project.DividerLabel
        Else
            Me.Label2.Text = My.Resources.Divider_String2
        End If

        ' Makes sure the document's current divider is in the list, adding a new entry named after
        ' it when missing, so an existing value can still be shown.
        Dim Div As JalneVan.Divider = m_Dividers.FindDivider(Me.MyControl.Separator, Me.MyControl.Divider)

        If Div Is Nothing Then
            Div = m_Dividers.AddNew()
            Div.Name = Me.MyControl.Divider
        End If

        Try
            If m_Project Is Nothing Then Exit Sub
        Catch ex As Exception
            Exit Sub
        End Try

        If Not m_Project.EnableSeparators Then

            Me.pnlSeparator.Visible = False

            Try
                Me.Dividers.FBCollection = m_Dividers
            Catch ex As Exception

            End Try
            Me.Dividers.Text = MyControl.Divider

        Else
            ' "~" marks that no relation value was found, which turns off the separator filtering
            ' below.
            Dim SepRelationValue As String = "~"

            If Not String.IsNullOrEmpty(m_Project.SeparatorLabel) Then
                Me.Label1.Text = m_Project.SeparatorLabel
            Else
                Me.Label1.Text = My.Resources.Separator_String2
            End If

            Dim CurrentFile As File = Nothing

            ' The owning file is looked for first among the document's parents, then loaded by
            ' FileID when that is nonzero.
            Try
                CurrentFile = CType(MyControl.FindParent(FBEnumerations.ObjectType.File), File)
            Catch ex As Exception

            End Try

            If CurrentFile Is Nothing Then
                If Me.MyControl.FileID <> 0 Then

                    Try
                        CurrentFile = CType(MyControl.GetObject(FBEnumerations.ObjectType.File, MyControl.FileID), File)
                    Catch ex As Exception

                    End Try

                End If
            End If

            If Not CurrentFile Is Nothing Then
                If Not m_Project.Fields.Filled Then m_Project.Fields.Fill()
                ' Only the first project field flagged SepRelation is used; its value in the
                ' current file becomes the filter key.
                For Each projectField As Field In m_Project.Fields
                    If projectField.SepRelation = True Then
                        SepRelationValue = CurrentFile.Field(projectField.Number)
                        Exit For

                    End If

                Next

            End If

            Dim FilteredSeps As New SeparatorCollection

            For Each itemSep As JalneVan.Separator In m_Separators

                If SepRelationValue = "~" Then
                    FilteredSeps.Add(itemSep, False)
                Else
                    ' A separator passes if it has no relation, or its relation matches the key
                    ' after trimming and ignoring case. For example, with key "north", separators
                    ' with relations "NORTH ", "" and "South" keep the first two.
                    If itemSep.SepRelation.Trim().ToUpper = String.Empty OrElse itemSep.SepRelation.Trim().ToUpper = SepRelationValue.Trim().ToUpper Then
                        FilteredSeps.Add(itemSep, False)
                    End If
                End If

            Next

            Try
                Me.Separators.FBCollection = FilteredSeps
            Catch ex As Exception

            End Try

        End If

        ' A separator can be typed in only when separators are enabled and manual entry is
        ' allowed; otherwise it must be picked from the list.
        If m_Project.EnableSeparators And m_Project.EnableManualSeparatorEntry Then
            Separators.DropDownStyle = ComboBoxStyle.DropDown
        Else
            Separators.DropDownStyle = ComboBoxStyle.DropDownList
        End If

        If m_Project.EnableManualDividerEntry Then
            Dividers.DropDownStyle = ComboBoxStyle.DropDown
        Else
            Dividers.DropDownStyle = ComboBoxStyle.DropDownList
        End If

        ' Called directly so the divider combo is filtered for the initial separator before the
        ' user changes anything.
        Separators_SelectedIndexChanged(Me.Separators, New EventArgs)

    End Sub

    Protected Overrides Sub GetProperties()
        Try
            MyBase.GetProperties()

        Catch ex As Exception
            FBFunctions.HandleError("Error in Get Properties for Document", ex)

        End Try

    End Sub

    ''' <summary>
    ''' Copies the divider text, typed or picked, into the document after the base update. The base
    ''' result is not used, so OK or Cancel depends only on whether an exception occurred.
    ''' </summary>
    Public Overrides Function FBObjectUpdate() As System.Windows.Forms.DialogResult
        Try
            MyBase.FBObjectUpdate()

            MyControl.Divider = Me.Dividers.Text

        Catch ex As Exception
            FBFunctions.HandleError("Error in Document control update", ex)
            Return DialogResult.Cancel

        End Try

        Return DialogResult.OK
    End Function

    ''' <summary>
    ''' After the separator combo fills, adds the document's separator (upper-cased) when it is
    ''' missing from the collection, then sets the display and value members from the shared
    ''' resource string.
    ''' </summary>
    Private Sub Separators_FBAfterFill(ByRef FBBaseCol As BaseCollection) Handles Separators.FBAfterFill

        Try

            Dim itemSeparator As JalneVan.Separator
            Dim collection As SeparatorCollection

            collection = CType(FBBaseCol, SeparatorCollection)

            itemSeparator = collection.FindSeparator(Me.MyControl.Separator.ToUpper)

            If itemSeparator Is Nothing Then
                itemSeparator = New JalneVan.Separator
                itemSeparator.Name = Me.MyControl.Separator.ToUpper
                collection.Add(itemSeparator)
            End If

            If Not Me.Separators.FBCollection Is Nothing Then
                Me.Separators.FBDisplay = My.Resources.Document_String2
                Me.Separators.FBValue = My.Resources.Document_String2
            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Passes focus to the first visible input, checked in the order separator, divider, extended
    ''' date picker.
    ''' </summary>
    Private Sub FlowLayoutPanel1_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FlowLayoutPanel1.GotFocus
        Try


            If Me.pnlSeparator.Visible = True Then
                Me.Separators.Focus()
            ElseIf Me.pnlDivider.Visible = True Then
                Me.Dividers.Focus()
            ElseIf Me.pnlExtended.Visible = True Then
                Me.FbDateTimePicker1.Focus()

            End If


        Catch ex As Exception

        End Try
    End Sub

    Private Sub Document_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.ActiveControl = Me.txtName
        Me.lblDocDate.Text = My.Resources.OriginalDate
        txtName.Select(txtName.TextLength, txtName.TextLength)
        ' A DateFiled equal to the fixed placeholder date is treated as unset, and the picker
        ' keeps its default value.
        If Me.MyControl.DateFiled.Date <> CDate("1990/01/01") Then
            Me.FbDateTimePicker1.Value = MyControl.DocumentDate
        End If

        ' Focus set during Load may not hold, so a 100 ms timer moves it once after Load has
        ' returned.
        timerForm = New Timer
        timerForm.Interval = 100
        AddHandler timerForm.Tick, AddressOf timerForm_tick
        timerForm.Start()

    End Sub

    ''' <summary>
    ''' Same focus order as the panel handler, but it also requires separators to be enabled and
    ''' gives the extended case to txtName.
    ''' </summary>
    Private Sub timerForm_tick(sender As Object, e As EventArgs)
        Try

            If Me.pnlSeparator.Visible = True AndAlso m_Project.EnableSeparators Then
                Me.Separators.Focus()
            ElseIf Me.pnlDivider.Visible = True Then
                Me.Dividers.Focus()
            ElseIf Me.pnlExtended.Visible = True Then
                Me.txtName.Focus()

            End If

        Catch ex As Exception

        End Try
        ' Stopped outside the Try, so the tick runs once even when focusing throws.
        timerForm.Stop()
    End Sub


    ''' <summary>
    ''' Rebuilds the divider list for the selected separator, keeping dividers with no separator or
    ''' a matching one (trimmed, ignoring case) and skipping names already added. For example, with
    ''' separator "Tax", dividers tied to "", "TAX" and "Legal" keep the first two.
    ''' </summary>
    Private Sub Separators_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles Separators.SelectedIndexChanged

        Dim divcol As New DividerCollection

        For Each itemdiv As JalneVan.Divider In m_Dividers

            If itemdiv.Separator.Trim() = String.Empty OrElse
                 (itemdiv.Separator.Trim().ToUpper() = Me.Separators.Text.Trim().ToUpper()) Then

                If divcol IsNot Nothing AndAlso divcol.FindDivider(itemdiv.Name) Is Nothing Then
                    divcol.Add(itemdiv)
                End If

            End If

        Next

        Dim CurrentDiv As JalneVan.Divider = divcol.FindDivider(MyControl.Divider)

        ' As in InitData, the document's divider is added when the chosen separator's list lacks
        ' it.
        If CurrentDiv Is Nothing Then
            CurrentDiv = divcol.AddNew()
            CurrentDiv.Name = MyControl.Divider
        End If
        Try
            Me.Dividers.FBCollection = divcol
            Me.Dividers.FBBind()
        Catch ex As Exception

        End Try
        ' FindStringExact returns -1 when the text is not listed, which clears the selection.
        Me.Dividers.SelectedIndex = Me.Dividers.FindStringExact(MyControl.Divider)

    End Sub

    ''' <summary>
    ''' Mirrors Separators_FBAfterFill for the divider combo, adding the document's divider
    ''' upper-cased when it is missing.
    ''' </summary>
    Private Sub Dividers_FBAfterFill(ByRef FBBaseCol As BaseCollection) Handles Dividers.FBAfterFill

        Try

            Dim itemDivider As JalneVan.Divider
            Dim collection As DividerCollection

            collection = CType(FBBaseCol, DividerCollection)

            itemDivider = collection.FindDivider(MyControl.Divider.ToUpper)

            If itemDivider Is Nothing Then
                itemDivider = New JalneVan.Divider

                itemDivider.Name = MyControl.Divider.ToUpper

                collection.Add(itemDivider)
            End If

            If Not Me.Dividers.FBCollection Is Nothing Then
                Me.Dividers.FBDisplay = My.Resources.Document_String2
                Me.Dividers.FBValue = My.Resources.Document_String2
            End If

        Catch ex As Exception
        End Try
    End Sub

   
    ''' <summary>
    ''' Only writes an empty line to debug output; choosing a divider has no other effect until
    ''' FBObjectUpdate reads the combo text.
    ''' </summary>
    Private Sub Dividers_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Dividers.SelectedIndexChanged
        Debug.Print(String.Empty)
    End Sub
End Class
End Namespace
