' Holds Template objects. Additions go through the ItemAdded event, whose handlers can cancel
' them. Fill limits the query to the parent Project when there is one, then loads through the base
' class. Populate builds one Template per row of the first table and resets each one to NoChange.
' The FindTemplate overloads search the loaded items in list order, and Template.Save uses them to
' enforce unique names.
Imports JalneVan.Filter

<Serializable()> _
Public Class TemplateCollection
    Inherits JalneVan.BaseCollection
    ' Constructor
    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.TemplateCollection
        m_ChildObjectType = FBEnumerations.ObjectType.Template
        m_IsData = False
        m_IsTransactional = False
    End Sub

    Public Overrides Sub Add(ByVal NewItem As Object)
        ' The single-argument Add always wires the new child.
        Me.Add(NewItem, True)
    End Sub

    ' Add with the rewire option
    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)

        Dim cancel As Boolean = False

        ' Any object that is not a Template is rejected with an exception.
        If TypeOf NewItem Is Template Then

            ' Cancel is passed ByRef, so a handler that sets it stops the item from being wired or
            ' added.
            RaiseEvent ItemAdded(NewItem, cancel)

            If cancel = False Then
                If Rewire Then WireChild(NewItem)
                List.Add(NewItem)
            End If

        Else
            Throw New Exception("Collection does not support this object type")
        End If
    End Sub

    Public Event ItemAdded(ByVal NewItem As JalneVan.Base, ByRef Cancel As Boolean)

    ''' <summary>
    ''' The filter persists between Fill calls unless ClearOnFill resets it.
    ''' </summary>
    Private m_Filter As New TemplateFilter
    Public Property Filter() As JalneVan.Filter.TemplateFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As JalneVan.Filter.TemplateFilter)
            m_Filter = Value
        End Set
    End Property

    Default Public ReadOnly Property Item(ByVal index As Integer) As JalneVan.Template
        Get
            ' An index past the end returns Nothing instead of throwing.
            If index <= [List].Count - 1 Then
                Return CType([List].Item(index), JalneVan.Template)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Function AddNew() As JalneVan.Template
        Dim cancel As Boolean = False
        Dim objTemplate As New Template
        ' The new template is always wired to the collection unless a handler cancels it, in which
        ' case Nothing is returned.
        RaiseEvent ItemAdded(objTemplate, cancel)
        If Not cancel Then
            WireChild(objTemplate)
            [List].Add(objTemplate)
            Return objTemplate
        Else
            Return Nothing
        End If
    End Function

    Public Overrides Function Fill() As Long
        Dim obj As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)

        ' When the parent is a Project, its ID replaces whatever ProjectID the caller put in the
        ' filter.
        If TypeOf obj Is Project Then
            Dim objProject As Project = obj
            m_Filter.ProjectID = objProject.m_ObjectID
        End If

        Dim res As Long = MyBase.Fill()

        If Filter.ClearOnFill Then
            ' A fresh filter is installed after loading, so the next Fill starts unfiltered.
            Me.Filter = New TemplateFilter
        End If

        Return res
    End Function

    Public Overrides Function Populate(ByVal ds As System.Data.DataSet) As Long
        If ds Is Nothing Then
            ' A missing DataSet returns -1, which callers can tell apart from an empty result of
            ' 0.
            Return -1
        Else
            Dim count As Long = 0
            For Each dr As DataRow In ds.Tables(0).Rows
                ' Counts every row in table 0, including rows whose add was cancelled by a
                ' handler.
                count += 1
                Dim objTemplate As New Template
                Me.Add(objTemplate)
                ' The fields are set on the new template itself, so a cancelled add never
                ' touches a template already in the list.
                With objTemplate
                    If FBFunctions.IsValidColumn(dr, "ProjectID") Then .ProjectID = CLng(dr("ProjectID"))
                    If FBFunctions.IsValidColumn(dr, "TemplateID") Then .TemplateID = CLng(dr("TemplateID"))
                    If FBFunctions.IsValidColumn(dr, "TemplateName") Then .TemplateName = CStr(dr("TemplateName"))
                    If FBFunctions.IsValidColumn(dr, "Status") Then .Status = CInt(dr("Status"))
                    If FBFunctions.IsValidColumn(dr, "Extension") Then .Extension = CStr(dr("Extension"))
                    ' The raw XML is stored unparsed; PopulateTemplate parses it on demand.
                    If FBFunctions.IsValidColumn(dr, "TemplateMap") Then .m_TemplateMapXML = CStr(dr("TemplateMap"))
                    If FBFunctions.IsValidColumn(dr, "UserCreated") Then .UserCreated = CLng(dr("UserCreated"))
                    If FBFunctions.IsValidColumn(dr, "UserModified") Then .LastModifiedUser = CLng(dr("UserModified"))
                    If FBFunctions.IsValidColumn(dr, "DateCreated") Then .DateCreated = CDate(dr("DateCreated"))
                    If FBFunctions.IsValidColumn(dr, "DateModified") Then .LastModifiedDate = CDate(dr("DateModified"))
                    If FBFunctions.IsValidColumn(dr, "UserNameCreated") Then .UserNameCreated = CStr(dr("UserNameCreated"))
                    If FBFunctions.IsValidColumn(dr, "UserNameModified") Then .UserNameLastModified = CStr(dr("UserNameModified"))
                    If FBFunctions.IsValidColumn(dr, "IsDocumentType") Then .IsDocumentType = CBool(dr("IsDocumentType"))
                    ' The property setters above have flagged the object as Edit, so it is reset
                    ' here so that freshly loaded rows are not treated as changed.
                    .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange
                End With
            Next
            ' The base Populate runs only after every row has been turned into a template.
            MyBase.Populate(ds)

            Return count
        End If
    End Function

    Public Overloads Function FindTemplate(ByVal TemplateID As Long) As Template
        Dim Template As Template
        For Each Template In Me
            ' Returns the first template with this ID, or Nothing.
            If Template.TemplateID = TemplateID Then Return Template
        Next
        Return Nothing
    End Function

    Public Overloads Function FindTemplate(ByVal Name As String) As Template
        Dim Template As Template
        For Each Template In Me
            ' Returns the first name match, compared trimmed and case-insensitively.
            If UCase(Trim(Template.TemplateName)) = UCase(Trim(Name)) Then Return Template
        Next
        Return Nothing
    End Function

    Public Overloads Function FindTemplate(ByVal Name As String, ByVal ProjectID As Long) As Template
        Dim Template As Template
        For Each Template In Me
            If UCase(Trim(Template.TemplateName)) = UCase(Trim(Name)) Then
                ' Both the name and the project must match; a same-named template in another
                ' project is skipped.
                If Template.ProjectID = ProjectID Then Return Template
            End If
        Next
        Return Nothing
    End Function

    Public Overloads Sub Sort()
        'For sorting when added
        Sort("Name")
    End Sub
End Class
