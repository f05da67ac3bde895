' Builds and manages a list of field-mapping rows (FieldMapping controls stacked in pnlMapFields)
' that pair source-project fields with destination-project fields, and offers the destination
' project's processes for selection. Picking a destination project disposes the existing rows,
' fills cmbProcess with that project's Process routes and their published revisions, and binds its
' fields to the match combo and DestinationProjectFieldCollection. RepopulateFieldMappings then
' adds one row per eligible source field, so the host must set Context and
' SourceProjectFieldCollection before a destination project is chosen. DataValidate checks every
' row and gathers their error messages.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Windows.Forms

Namespace Actions
Public Class FileTransferUC
  Implements IDataValidatingUserConrol

    ''' <summary>
    ''' Supplies the business layer used to load projects and routes; the destination-project
    ''' handler dereferences it without a null check.
    ''' </summary>
    Private m_Context As RoutingRuleContext
    Private m_SourceProjectFieldCollection As FieldCollection
    Private m_DestinationProjectFieldCollection As FieldCollection

    Public Property Context As RoutingRuleContext
        Get
            Return m_Context
        End Get
        Set(value As RoutingRuleContext)
            m_Context = value
        End Set
    End Property

    Public Property ParentRouteID As Long


    Public Property SourceProjectFieldCollection As FieldCollection
        Get
            Return m_SourceProjectFieldCollection
        End Get
        Set(value As FieldCollection)
            m_SourceProjectFieldCollection = value
        End Set
    End Property

    Public Property DestinationProjectFieldCollection As FieldCollection
        Get
            Return m_DestinationProjectFieldCollection
        End Get
        Set(value As FieldCollection)
            m_DestinationProjectFieldCollection = value
        End Set
    End Property

    ''' <summary>
    ''' A row is added only while the first tab of tabCntrlFieldMapping is selected.
    ''' </summary>
    Private Sub btnAddFieldMapping_Click(sender As Object, e As EventArgs)

        If tabCntrlFieldMapping.SelectedIndex = 0 Then
            AddFieldMapping(pnlMapFields)
        End If

    End Sub

    'Called from forms that contain this code eg. DiagramActionDesigner 
    Public Sub AddFieldMapping(targetPanel As Panel, Optional ByVal sourceSelectedField As Field = Nothing, Optional ByVal destinationSelectedField As Field = Nothing)

        ' Only pnlMapFields is handled; any other panel passed in leaves the call with no effect.
        If targetPanel Is pnlMapFields Then
            Dim mapControl As FieldMapping = New FieldMapping()
            mapControl.Name = "mappedField" & (pnlMapFields.Controls.Count + 1)
            ' AutoScrollPosition.Y is zero or negative when scrolled, so adding count times height
            ' places the row below the existing ones in panel coordinates, e.g. scrolled 40 px
            ' with 3 rows of height 30 gives -40 + 90 = 50.
            Dim newY As Integer = pnlMapFields.AutoScrollPosition.Y
            newY += (pnlMapFields.Controls.Count * mapControl.Height)
            mapControl.Location = New Point(0, newY)

            ' AutoCounter and AutoText fields are left out of both lists, and each row gets its
            ' own new collection so rows do not share a selection through one bound list.
            If m_SourceProjectFieldCollection IsNot Nothing Then
                Dim filteredFields As New FieldCollection
                For Each currentField As Field In m_SourceProjectFieldCollection
                    If Not currentField.Type = FBEnumerations.FieldType.AutoCounter AndAlso
                                Not currentField.Type = FBEnumerations.FieldType.AutoText Then
                        filteredFields.Add(currentField)
                    End If
                Next

                mapControl.cmbSourceField.DisplayMember = "Name"
                mapControl.cmbSourceField.ValueMember = "Number"
                mapControl.cmbSourceField.DataSource = filteredFields
            End If

            If m_DestinationProjectFieldCollection IsNot Nothing Then
                Dim filteredFields As New FieldCollection
                'now add ignore field
                Dim ddlIgnoreField As Field = New Field()
                ddlIgnoreField.Name = "--Ignore--"
                ddlIgnoreField.Number = -1
                filteredFields.Add(ddlIgnoreField)
                For Each currentField As Field In m_DestinationProjectFieldCollection
                    If Not currentField.Type = FBEnumerations.FieldType.AutoCounter AndAlso
                                Not currentField.Type = FBEnumerations.FieldType.AutoText Then
                        filteredFields.Add(currentField)
                    End If
                Next

                mapControl.cmbDestinationField.DisplayMember = "Name"
                mapControl.cmbDestinationField.ValueMember = "Number"
                mapControl.cmbDestinationField.DataSource = filteredFields
            End If

            ' Selection is by Number through ValueMember, so it only takes effect after DataSource
            ' has been set above.
            If sourceSelectedField IsNot Nothing Then
                mapControl.cmbSourceField.SelectedValue = sourceSelectedField.Number
            End If

            If destinationSelectedField IsNot Nothing Then
                mapControl.cmbDestinationField.SelectedValue = destinationSelectedField.Number
            End If

            pnlMapFields.Controls.Add(mapControl)
        End If
    End Sub

    Private Sub cmbDestinationProject_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbDestinationProject.SelectedIndexChanged
        ' Clearing the selection resets the destination fields but leaves existing mapping rows
        ' and cmbProcess as they are.
        If cmbDestinationProject.SelectedIndex = -1 Then
            cmbDestinationMatchField.DataSource = Nothing
            Me.DestinationProjectFieldCollection = Nothing
            cmbDestinationMatchField.Items.Clear()
            Return
        End If
        ' Rows are copied to an array before clearing because Clear only detaches controls; each
        ' is then disposed without altering the collection being iterated.
        Dim oldRows(pnlMapFields.Controls.Count - 1) As Control
        pnlMapFields.Controls.CopyTo(oldRows, 0)
        pnlMapFields.Controls.Clear()
        For Each oldRow As Control In oldRows
            oldRow.Dispose()
        Next
        Dim targetProject As Project = DirectCast(m_Context.Business.GetObjectItem(FBEnumerations.ObjectType.Project, CLng(cmbDestinationProject.SelectedValue)), Project)
        ' The filter must be set before Fill so only Process routes are loaded.
        targetProject.Routes.Filter.Type = FBEnumerations.RouteType.Process 'set filter to only show Process type
        targetProject.Routes.Fill()

        cmbProcess.DataSource = Nothing

        Dim mainDict As New Dictionary(Of Integer, String)

        ' Key 0 with empty text gives a blank choice at the top; Dictionary.Add throws on a
        ' repeated key, so every route ID added must be distinct.
        mainDict.Add(0, "")
        For Each targetRoute As Route In targetProject.Routes
            mainDict.Add(CInt(targetRoute.RouteID), targetRoute.Name)
            targetRoute.Revisions.Filter.LoadDiagram = False
            targetRoute.Revisions.Fill()
            Dim unpublishedCount As Integer = 0
            For Each routeRev As ProcessRouteRevision In targetRoute.Revisions

                ' A revision pointing to a published route adds that route, prefixed "---" to show
                ' it under its parent, unless it is hidden; revisions with no published route and
                ' Published False are counted.
                If routeRev.PublishedRouteID <> 0 Then
                    Dim publishedRoute As Route = DirectCast(Context.Business.GetObjectItem(FBEnumerations.ObjectType.Route, routeRev.PublishedRouteID), Route)
                    If publishedRoute.Hidden = False Then
                        mainDict.Add(CInt(publishedRoute.RouteID), "---" & publishedRoute.Name)
                    End If
                Else
                    If (routeRev.Published = False) Then
                        unpublishedCount += 1
                    End If
                End If
            Next
            ' The parent route is dropped when every revision is unpublished without a published
            ' route, e.g. 2 such revisions out of 2; a route with no revisions also matches, since
            ' 0 equals 0.
            If (unpublishedCount = targetRoute.Revisions.Count) Then
                mainDict.Remove(CInt(targetRoute.RouteID))
            End If
        Next
        cmbProcess.DisplayMember = "Value"
        cmbProcess.ValueMember = "Key"
        Dim source As BindingSource
        ' A BindingSource over the dictionary exposes KeyValuePair items, which is why Key and
        ' Value are used as the value and display members.
        source = New BindingSource(mainDict, Nothing)
        cmbProcess.DataSource = source
        ' Fill returns the number of fields loaded; zero clears the match combo and the
        ' destination collection.
        Dim fieldCount As Long = targetProject.Fields.Fill()
        If fieldCount > 0 Then
            'fill cmbDestinationMatchField combobox
            cmbDestinationMatchField.DisplayMember = "Name"
            cmbDestinationMatchField.ValueMember = "Number"
            cmbDestinationMatchField.DataSource = targetProject.Fields
            ' The collection must be set before RepopulateFieldMappings, which reads it to pair
            ' fields.
            Me.DestinationProjectFieldCollection = targetProject.Fields

            'Re-populate the field mapping controls
            RepopulateFieldMappings()
        Else
            cmbDestinationMatchField.DataSource = Nothing
            Me.DestinationProjectFieldCollection = Nothing
            cmbDestinationMatchField.Items.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Pairs fields by equal Number through FindField and adds a row per eligible source field; it
    ''' does nothing unless both collections are set, and it does not remove existing rows, so a
    ''' repeated call duplicates them.
    ''' </summary>
    Public Sub RepopulateFieldMappings()
        If m_SourceProjectFieldCollection IsNot Nothing AndAlso m_DestinationProjectFieldCollection IsNot Nothing Then
            For Each currentSourceField As Field In m_SourceProjectFieldCollection
                If Not currentSourceField.Type = FBEnumerations.FieldType.AutoCounter AndAlso
                                Not currentSourceField.Type = FBEnumerations.FieldType.AutoText Then
                    'Try to find the same field in the DestinationField collection
                    Dim linkedDestinationField As Field = m_DestinationProjectFieldCollection.FindField(currentSourceField.Number)
                    ' A destination field with the same Number but an AutoCounter or AutoText type
                    ' is treated as absent, giving a row that defaults to Ignore.
                    If linkedDestinationField IsNot Nothing AndAlso
                                                Not linkedDestinationField.Type = FBEnumerations.FieldType.AutoCounter AndAlso
                                                Not linkedDestinationField.Type = FBEnumerations.FieldType.AutoText Then
                        'Found the field in the destination so add the field mapping
                        AddFieldMapping(pnlMapFields, currentSourceField, linkedDestinationField)
                    Else
                        'The field is in the source only so add an ignore mapping
                        AddFieldMapping(pnlMapFields, currentSourceField)
                    End If
                End If
            Next
        End If
    End Sub

    Private Sub chkCreateNewFile_CheckedChanged(sender As Object, e As EventArgs) Handles chkCreateNewFile.CheckedChanged
        'disable matching field combos if control is checked
        If TryCast(sender, CheckBox).Checked = False Then
            cmbSourceMatchingField.Enabled = True
            cmbDestinationMatchField.Enabled = True
        Else
            cmbSourceMatchingField.Enabled = False
            cmbDestinationMatchField.Enabled = False
        End If
    End Sub

    Private Sub chkStartProcess_CheckedChanged(sender As Object, e As EventArgs) Handles chkStartProcess.CheckedChanged
        'enable process selection if control is checked
        If chkStartProcess.Checked = True Then
            lblProcess.Enabled = True
            cmbProcess.Enabled = True
        Else
            lblProcess.Enabled = False
            cmbProcess.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' ErrorMessage is appended to, not reset, so text the caller passed in is kept; each failing
    ''' row adds its message and a carriage return, and every panel control is expected to be a
    ''' FieldMapping.
    ''' </summary>
    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        Dim validateOK As Boolean = True
        For X As Integer = 0 To pnlMapFields.Controls.Count - 1
            Dim mapCntrl As FieldMapping = DirectCast(pnlMapFields.Controls.Item(X), FieldMapping)
            If mapCntrl.ValidateMapping() = False Then
                ErrorMessage = ErrorMessage & mapCntrl.ErrorMessage & vbCr
                validateOK = False
            End If
        Next
        Return validateOK
    End Function
End Class
End Namespace
