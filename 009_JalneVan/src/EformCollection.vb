' A typed collection of Eform objects that checks each added item, lets subscribers veto it and
' wires it into the collection's parent/child structure. Populate turns the first table of a
' DataSet into Eform items, and Fill derives filter keys from the parent object before the base
' class runs the query. The Filter property holds that filter between a caller setting it and Fill
' using it. The lookup and revision helpers are plain linear scans over the items already loaded.
<Serializable()> Partial Public Class EformCollection
    Inherits BaseCollection

    ''' <summary>
    ''' Cancel is passed ByRef, so any handler that sets it to True stops the item from being wired
    ''' and added.
    ''' </summary>
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

    Private m_Filter As New Filter.EformFilter
    Public Shadows Property Filter() As Filter.EformFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal value As Filter.EformFilter)
            m_Filter = value
        End Set
    End Property


    Public Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub

    ''' <summary>
    ''' Rewire False adds the item without calling WireChild. Any object that is not an Eform raises
    ''' an FBException and is never added.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim Cancel As Boolean = False

        If TypeOf (NewItem) Is Eform Then
            RaiseEvent ItemAdded(DirectCast(NewItem, Base), Cancel)
            If Not (Cancel) Then
                If (Rewire = True) Then
                    WireChild(DirectCast(NewItem, Base))
                End If
                List.Add(NewItem)
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing when an ItemAdded handler cancels, so callers must check the result before
    ''' using it.
    ''' </summary>
    Public Function AddNew() As Eform
        Dim Cancel As Boolean = False
        Dim NewItem As New Eform
        RaiseEvent ItemAdded(NewItem, Cancel)
        If Not (Cancel) Then
            WireChild(NewItem)
            List.Add(NewItem)
            Return (NewItem)
        End If
        Return Nothing
    End Function

    Default Public ReadOnly Property Item(ByVal index As Integer) As Eform
        Get
            ' An index at or past Count returns Nothing instead of throwing.
            If index <= List.Count - 1 Then
                Return DirectCast(List(index), Eform)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns -1 for a Nothing DataSet, otherwise the number of rows read. Only the first table is
    ''' used, and only columns that IsValidColumn accepts are copied, so absent columns keep the
    ''' Eform defaults.
    ''' </summary>
    Public Overrides Function Populate(ByVal ds As DataSet) As Long
        Dim r As DataRow
        Dim MyRowCount As Long

        If ds Is Nothing Then
            Return -1
        End If
        MyRowCount = 0

        For Each r In ds.Tables(0).Rows
            MyRowCount += 1
            ' Each row goes through Add, so ItemAdded fires once per row. The With block then
            ' fills whatever item is last in the list.
            Add(New Eform)
            With Item(Me.Count - 1)
                If IsValidColumn(r, "ProjectID") Then .ProjectID = CLng(r("ProjectID"))
                If IsValidColumn(r, "EformID") Then .EformID = CLng(r("EformID"))
                If IsValidColumn(r, "Name") Then .Name = CStr(r("Name"))
                If IsValidColumn(r, "Divider") Then .Divider = CStr(r("Divider"))
                If IsValidColumn(r, "Extension") Then .Extension = CStr(r("Extension"))
                If IsValidColumn(r, "ExtraData") Then .ExtraData = CStr(r("ExtraData"))
                If IsValidColumn(r, "DateChanged") Then .DateChanged = CDate(r("DateChanged"))
                If IsValidColumn(r, "Separator") Then .Separator = CStr(r("Separator"))
                If IsValidColumn(r, "DetailEFormID") Then .DetailEFormID = CLng(r("DetailEFormID"))
                If IsValidColumn(r, "DetailEFormName") Then .DetailEFormName = CStr(r("DetailEFormName"))
                If IsValidColumn(r, "Hidden") Then .Hidden = CBool(r("Hidden"))
                If IsValidColumn(r, "InFormsMenu") Then .InFormsMenu = CBool(r("InFormsMenu"))
                If IsValidColumn(r, "ShareData") Then .ShareData = CBool(r("ShareData"))
                If IsValidColumn(r, "UsageType") Then .UsageType = CType(r("UsageType"), FBEnumerations.EformUsageType)
                If IsValidColumn(r, "WebLayout") Then .WebLayout = CType(r("WebLayout"), FBEnumerations.EformWebLayout)
                If IsValidColumn(r, "Portal") Then .Portal = CBool(r("Portal"))
                If IsValidColumn(r, "Type") Then .Type = CType(r("Type"), FBEnumerations.EformType)
                If IsValidColumn(r, "SecurityMode") Then .SecurityMode = CType(r("Securitymode"), FBEnumerations.PortalSecurityMode)
                If IsValidColumn(r, "RelSubmissionFormID") Then .RelSubmissionFormID = CInt(r("RelSubmissionFormID"))
                If IsValidColumn(r, "UseEformName") Then .UseEformName = CBool(r("UseEformName"))
                If IsValidColumn(r, "CreateFileOnly") Then .CreateFileOnly = CBool(r("CreateFileOnly"))
                If IsValidColumn(r, "OverwriteIndex") Then .OverwriteIndex = CBool(r("OverwriteIndex"))
                If IsValidColumn(r, "Status") Then .Status = CType(r("Status"), FBEnumerations.EformStatus)
                If IsValidColumn(r, "IsJalneVanUser") Then .IsJalneVanUser = CBool(r("IsJalneVanUser"))
                If IsValidColumn(r, "SuccessPageFormID") Then .SuccessPageFormID = CInt(r("SuccessPageFormID"))
                If IsValidColumn(r, "MajorVersion") Then .MajorVersion = CInt(r("MajorVersion"))
                If IsValidColumn(r, "MinorVersion") Then .MinorVersion = CInt(r("MinorVersion"))
                If IsValidColumn(r, "Published") Then .Published = CInt(r("Published"))
                If IsValidColumn(r, "Notes") Then .Notes = CStr(r("Notes"))
                If IsValidColumn(r, "RevisionParentID") Then .RevisionParentID = CInt(r("RevisionParentID"))
                If IsValidColumn(r, "CurrentDocs") Then .CurrentDocs = CInt(r("CurrentDocs"))
                ' This depends on Type having been set by the earlier line, so those two lines
                ' must stay in this order. For example, a row with OfflineEnabled True but a
                ' non-Web Type gives False.
                If IsValidColumn(r, "OfflineEnabled") Then .OfflineEnabled = CBool(r("OfflineEnabled")) AndAlso .Type = FBEnumerations.EformType.Web
                ' Marks each loaded item as unchanged.
                .SyncFlag = FBEnumerations.ObjectSyncFlag.None
            End With
        Next

        ' The base Populate runs only after every row has been added.
        MyBase.Populate(ds)
        Return (MyRowCount)

    End Function

    Public Function FindEform(ByVal Name As String) As Eform
        Dim mobjChild As Base
        For Each mobjChild In Me
            ' Matching ignores case and leading or trailing spaces, so " invoice " finds
            ' "Invoice". The first match wins.
            If (DirectCast(mobjChild, Eform).Name.ToUpper.Trim = Name.ToUpper.Trim) Then
                Return (DirectCast(mobjChild, Eform))
            End If
        Next
        Return Nothing
    End Function

    Public Function FindEform(ByVal EFormID As Long) As Eform
        Dim mobjChild As Base
        For Each mobjChild In Me
            If (DirectCast(mobjChild, Eform).EformID = EFormID) Then
                Return (DirectCast(mobjChild, Eform))
            End If
        Next
        Return Nothing
    End Function


    Public Overloads Sub Sort()
        ' With no argument, the collection is sorted by the Name property.
        Sort("Name")
    End Sub

    Public Overrides Function Fill() As Long
        Dim mobjParent As Object
        Dim p As Project
        Dim es As EformProcessStep
        'this code gets the projectid according to the associated parent object - this code can be removed if the n-tier code supports
        'automatic filtering according to the parent objectid
        mobjParent = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        ' Only one filter key is set, chosen by the parent's type: a Project sets ProjectID, an
        ' EformProcessStep sets EformID, and a FormCategory sets FormCategoryID and restricts the
        ' query to portal forms. Any other parent leaves the filter as the caller set it.
        If TypeOf mobjParent Is Project Then
            p = DirectCast(mobjParent, Project)
            m_Filter.ProjectID = p.m_ObjectID
        ElseIf TypeOf mobjParent Is EformProcessStep Then
            es = DirectCast(mobjParent, EformProcessStep)
            m_Filter.EformID = es.EformID
        ElseIf TypeOf mobjParent Is FormCategory Then
            Dim fc = DirectCast(mobjParent, FormCategory)
            m_Filter.FormCategoryID = fc.FormCategoryID
            m_Filter.Portal = FBEnumerations.TriState.True
        End If
        'pass all of the filter keys back in order to do the fill operation
        Dim lRows = MyBase.Fill()
        ' When ClearOnFill is True, the filter is replaced after the query so that keys from this
        ' fill do not carry over into the next one.
        If Filter.ClearOnFill = True Then Filter = New Filter.EformFilter
        Return lRows
    End Function
    ''' <summary>
    ''' Builds a new List holding the same Eform references, in index order.
    ''' </summary>
    Public Function ToList() As List(Of Eform)
        Dim list As New List(Of Eform)
        Dim i As Integer
        For i = 0 To Count - 1
            list.Add(Item(i))
        Next
        Return list
    End Function

    Public Sub New()
        ' These type codes identify the collection and its children to the base class.
        m_ObjectType = FBEnumerations.ObjectType.EformCollection
        m_ChildObjectType = FBEnumerations.ObjectType.Eform
    End Sub

    ''' <summary>
    ''' Only published forms are considered, and the highest major version wins, with the minor
    ''' version breaking ties. For example, published 1.2 and 2.0 plus an unpublished 3.0 gives 2.0.
    ''' Comparisons are strict and start at 0.0, so a published 0.0 is never chosen, the first of
    ''' two equal versions is kept, and Nothing is returned when no form is published.
    ''' </summary>
    Public Function GetLatestPublishedRevision() As Eform
        Dim frm, retForm As Eform
        Dim major, minor As Integer
        retForm = Nothing
        major = 0 : minor = 0
        For Each frm In Me
            If frm.Published <> 0 Then
                If frm.MajorVersion > major Then
                    major = frm.MajorVersion : minor = frm.MinorVersion : retForm = frm
                ElseIf frm.MajorVersion = major Then
                    If frm.MinorVersion > minor Then
                        major = frm.MajorVersion : minor = frm.MinorVersion : retForm = frm
                    End If
                End If
            End If
        Next
        Return (retForm)
    End Function


End Class
