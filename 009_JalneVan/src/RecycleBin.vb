' Keeps deleted documents and files as one collection, loading them from the rows of a DataSet and
' turning them back into a single flat table. Populate reads each row whose DeletedItemType is
' "document" or "file", builds a Document or File from the row's columns, and stores that row's
' project and deletion details in a hash table in a side list at the same position. GetDataset
' walks the items and that side list in step, so the two lists must stay equal in length and
' order. The Fill overloads put the parent user's ID, admin flag and an optional project ID on the
' filter before the base class fetches the data.
Imports System.Collections.Generic
Imports JalneVan.FBEnumerations
Imports JalneVan.Filter
Imports System.DateTime

''' <summary>
''' Represents a collection of deleted files and documents
''' </summary>
<Serializable()>
Public Class RecycleBin : Inherits BaseCollection
    ''' <summary>
    ''' Typed filter for this collection. The Fill overloads write the user, admin and project
    ''' criteria into it, and Populate reads its MultiIDs count.
    ''' </summary>
    Protected m_Filter As New RecycleBinFilter
    ''' <summary>
    ''' Holds one hash table per item, at that item's index. Each holds the row's DeletedItemType,
    ''' ProjectID, ProjectName, FileInformation and ChangedByName as strings, and documents also get
    ''' Separator, Divider, Description and SubDivider. Populate clears and rebuilds it, and
    ''' GetDataset reads it.
    ''' </summary>
    Protected m_ItemInfo As New List(Of Core.Models.Shared.FBHashTable)

    ''' <summary>
    ''' Declared Shadows, so this typed property is only seen through a RecycleBin reference. The
    ''' setter swaps the whole filter object, as Fill does when ClearOnFill is set.
    ''' </summary>
    Public Shadows Property Filter() As RecycleBinFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As RecycleBinFilter)
            m_Filter = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the live side list rather than a copy, so changes made through it affect what
    ''' GetDataset writes. Entry i describes Item(i).
    ''' </summary>
    Public ReadOnly Property ItemInformation() As List(Of Core.Models.Shared.FBHashTable)
        Get
            Return m_ItemInfo
        End Get
    End Property

    ''' <summary>
    ''' The single-argument form always rewires the new child through WireChild.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub
    ''' <summary>
    ''' Adds a Document or File to the collection.
    ''' </summary>
    ''' <param name="NewItem">Either a valid Document or File object</param>
    ''' <param name="Rewire">To achieve performance gains, web clients actually add to the collection
    ''' then block from updating the parent/child relationship here as the returned object is meant to 
    ''' be discarded.</param>
    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim Allow As Boolean = False
        ' Only File and Document instances are accepted. Anything else, including Nothing, throws
        ' an FBException wrapping an exception with the message "Collection does not support this
        ' object type".
        If TypeOf NewItem Is File Or TypeOf NewItem Is Document Then
            If Not Allow Then
                ' Passing Rewire False skips WireChild and leaves the item in the list without
                ' being wired. Populate calls the one-argument Add, so its items are always wired.
                If Rewire Then
                    ' Do not completely Rewire if using business object instantiation
                    WireChild(NewItem)
                End If
                ' Nothing is added to m_ItemInfo here. Callers adding items this way must also add
                ' a matching entry to ItemInformation, because GetDataset reads m_ItemInfo(x) for
                ' each item and List(Of T) throws ArgumentOutOfRangeException when x is past its
                ' end.
                List.Add(NewItem)
            End If
        Else
            Throw New FBException(ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If

    End Sub

    ''' <summary>
    ''' An index past the end returns Nothing instead of throwing. For example, with 3 items Item(3)
    ''' gives Nothing because 3 &gt; 2. Populate relies on Item(Count - 1) to fetch the item it just
    ''' added.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As Base
        Get
            If index > List.Count - 1 Then
                Return Nothing
            Else
                Return CType(List.Item(index), Base)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds the cached DataSet as one table named RecycleBin, with one row per item in item
    ''' order, then hands off to the base class.
    ''' </summary>
    Protected Overrides Sub GetDataset()
        Dim tbl As New DataTable("RecycleBin")
        ' These four locals only supply column types: Long for IDs, Integer for flags and counts,
        ' DateTime for dates and String for text.
        Dim ls As Long = 0
        Dim li As Integer = 0
        ' MinValue resolves to DateTime.MinValue through the Imports System.DateTime at the top.
        Dim ld As DateTime = MinValue
        Dim ll As String = String.Empty

        ' The first group of columns is filled for both kinds of item. The document fields follow,
        ' then from BoxID on come the file fields, with ChangedByName shared again at the end.
        tbl.Columns.Add(New DataColumn("ProjectID", ls.GetType))
        tbl.Columns.Add(New DataColumn("FileID", ls.GetType))
        tbl.Columns.Add(New DataColumn("DocumentID", ls.GetType))
        tbl.Columns.Add(New DataColumn("DeletedItemType", ll.GetType))

        tbl.Columns.Add(New DataColumn("FileInformation", ll.GetType))
        tbl.Columns.Add(New DataColumn("ProjectName", ll.GetType))
        tbl.Columns.Add(New DataColumn("DateDeleted", ld.GetType))
        tbl.Columns.Add(New DataColumn("DeletedBy", ll.GetType))

        tbl.Columns.Add(New DataColumn("RelProjectID", ls.GetType))
        tbl.Columns.Add(New DataColumn("Status", li.GetType))
        tbl.Columns.Add(New DataColumn("ArchiveID", ls.GetType))
        tbl.Columns.Add(New DataColumn("Separator", ll.GetType))
        tbl.Columns.Add(New DataColumn("DividerName", ll.GetType))
        tbl.Columns.Add(New DataColumn("DateCreate", ld.GetType))
        tbl.Columns.Add(New DataColumn("UserCreated", ls.GetType))
        tbl.Columns.Add(New DataColumn("DateFiled", ld.GetType))
        tbl.Columns.Add(New DataColumn("UserFiled", ls.GetType))
        tbl.Columns.Add(New DataColumn("CategoryID", ls.GetType))
        tbl.Columns.Add(New DataColumn("Description", ll.GetType))
        tbl.Columns.Add(New DataColumn("Extension", ll.GetType))
        tbl.Columns.Add(New DataColumn("SortOrder", li.GetType))
        tbl.Columns.Add(New DataColumn("Contents", ll.GetType))
        tbl.Columns.Add(New DataColumn("FileSize", li.GetType))
        tbl.Columns.Add(New DataColumn("LastView", ld.GetType))
        tbl.Columns.Add(New DataColumn("Locked", li.GetType))
        tbl.Columns.Add(New DataColumn("AnnoSize", li.GetType))
        tbl.Columns.Add(New DataColumn("Notes", ll.GetType))
        tbl.Columns.Add(New DataColumn("EFormID", li.GetType))
        tbl.Columns.Add(New DataColumn("EFormDue", ld.GetType))
        tbl.Columns.Add(New DataColumn("EFormComplete", ld.GetType))
        tbl.Columns.Add(New DataColumn("ProcessStepID", li.GetType))
        tbl.Columns.Add(New DataColumn("Encrypted", li.GetType))
        tbl.Columns.Add(New DataColumn("Secured", li.GetType))
        tbl.Columns.Add(New DataColumn("DocText", ll.GetType))
        tbl.Columns.Add(New DataColumn("Pages", li.GetType))
        tbl.Columns.Add(New DataColumn("RemoteID", ls.GetType))
        tbl.Columns.Add(New DataColumn("BoxID", ls.GetType))
        tbl.Columns.Add(New DataColumn("ChangedBy", ls.GetType))
        tbl.Columns.Add(New DataColumn("DateChanged", ld.GetType))
        tbl.Columns.Add(New DataColumn("DateStarted", ld.GetType))
        tbl.Columns.Add(New DataColumn("Destruction", ld.GetType))
        tbl.Columns.Add(New DataColumn("FilePtr", ls.GetType))
        tbl.Columns.Add(New DataColumn("LabelPrinted", ld.GetType))
        tbl.Columns.Add(New DataColumn("FileNotes", ll.GetType))
        tbl.Columns.Add(New DataColumn("FileRemoteID", ls.GetType))
        tbl.Columns.Add(New DataColumn("FileStatus", li.GetType))
        tbl.Columns.Add(New DataColumn("ChangedByName", ll.GetType))

        ' x tracks the item's position so that m_ItemInfo(x) gives the side entry for the same
        ' item. It advances for every item, whatever its type.
        Dim x As Integer = 0
        For Each o As Object In Items
            ' NewRow gives a row whose columns start as DBNull. A document row therefore leaves
            ' the file columns empty, and a file row leaves the document columns empty.
            Dim itemRow As DataRow = tbl.NewRow
            If TypeOf o Is Document Then
                Dim Doc As Document = o
                itemRow("DocumentID") = Doc.DocumentID
                ' ProjectID comes from the side entry as a string, which Populate stored with
                ' CStr, or as an empty string for DBNull. It is converted into the Long column on
                ' assignment, and an empty string there fails that conversion.
                itemRow("ProjectID") = m_ItemInfo(x)("ProjectID")
                itemRow("ProjectName") = m_ItemInfo(x)("ProjectName")
                itemRow("FileInformation") = m_ItemInfo(x)("FileInformation")
                itemRow("DeletedItemType") = m_ItemInfo(x)("DeletedItemType")
                ' DateDeleted is written from DateFiled, which Populate filled from the incoming
                ' DateDeleted column, so the deletion date survives a load and rebuild. DeletedBy
                ' likewise comes from UserFiled.
                itemRow("DateDeleted") = Doc.DateFiled
                itemRow("DocumentID") = Doc.DocumentID
                itemRow("DeletedBy") = Doc.UserFiled
                itemRow("FileID") = Doc.FileID
                itemRow("RelProjectID") = Doc.RelProjectID
                itemRow("Status") = Doc.Status
                itemRow("ArchiveID") = Doc.ArchiveID
                itemRow("Separator") = Doc.Separator
                itemRow("DividerName") = Doc.Divider
                itemRow("DateCreate") = Doc.DateCreated
                itemRow("UserCreated") = Doc.UserCreated
                itemRow("DateFiled") = Doc.DateFiled
                itemRow("UserFiled") = Doc.UserFiled
                itemRow("Description") = Doc.Description
                itemRow("Extension") = Doc.Extension
                itemRow("SortOrder") = Doc.SortOrder
                itemRow("Contents") = Doc.FullText
                itemRow("FileSize") = Doc.DocumentSize
                itemRow("LastView") = Doc.LastView
                itemRow("Locked") = Doc.LockedBy
                itemRow("Notes") = Doc.Notes
                itemRow("EFormID") = Doc.EformID
                itemRow("EFormDue") = Doc.EFormDue
                itemRow("EFormComplete") = Doc.EFormComplete
                itemRow("ProcessStepID") = Doc.ProcessStepID
                itemRow("Encrypted") = Doc.Encrypted
                itemRow("Secured") = Doc.Secured
                ' DocText carries the document's Name, while Contents carries FullText.
                itemRow("DocText") = Doc.Name
                itemRow("Pages") = Doc.Pages
                itemRow("RemoteID") = Doc.RemoteID
                itemRow("ChangedByName") = m_ItemInfo(x)("ChangedByName")
            ElseIf TypeOf o Is File Then
                Dim fil As File = o
                itemRow("DocumentID") = 0  ' This is needed for Archived Retrieval which needs the field to populate fields which allow sheet printing.
                itemRow("ProjectID") = m_ItemInfo(x)("ProjectID")
                itemRow("ProjectName") = m_ItemInfo(x)("ProjectName")
                itemRow("FileInformation") = m_ItemInfo(x)("FileInformation")
                itemRow("DeletedItemType") = m_ItemInfo(x)("DeletedItemType")
                itemRow("BoxID") = fil.BoxID
                itemRow("FileID") = fil.FileID
                itemRow("ChangedBy") = fil.ChangedBy
                itemRow("DateChanged") = fil.DateChanged
                itemRow("DateStarted") = fil.DateStarted
                itemRow("Destruction") = fil.Destruction
                itemRow("FilePtr") = fil.FilePtr
                itemRow("LabelPrinted") = fil.LabelPrinted
                itemRow("FileNotes") = fil.Notes
                itemRow("FileRemoteID") = fil.RemoteID
                ' The file's status goes into FileStatus, leaving the Status column to documents.
                itemRow("FileStatus") = fil.Status
                itemRow("ChangedByName") = m_ItemInfo(x)("ChangedByName")
            End If

            tbl.Rows.Add(itemRow)
            x += 1
        Next

        ' AcceptChanges marks every new row Unchanged, so the table carries no pending additions
        ' when handed on.
        tbl.AcceptChanges()
        ' Clearing first leaves only the rebuilt table in the shared DataSet. Adding a second
        ' table named RecycleBin without clearing would throw, because a DataSet refuses duplicate
        ' table names.
        MyBase.m_DataSet.Tables.Clear()
        MyBase.m_DataSet.Tables.Add(tbl)
        ' The dirty flag is cleared only after the new table is in place. The base GetDataset then
        ' runs with the rebuilt table already in m_DataSet.
        MyBase.m_DataSetDirty = False
        MyBase.GetDataset()
    End Sub

    ''' <summary>
    ''' Loads items from every table and row of ds and returns -1 for a Nothing dataset. Otherwise
    ''' it returns the number of document rows read, since file rows are added but not counted. For
    ''' example, 2 document rows and 3 file rows give 5 items and a return of 2.
    ''' </summary>
    Public Overrides Function Populate(ByVal ds As System.Data.DataSet) As Long
        If ds Is Nothing Then Return -1
        Dim cnt As Long = 0
        ' Computed once before the loop. When the filter holds any MultiIDs, every loaded File
        ' gets CustomSort = 1.
        Dim multi As Boolean = Filter.MultiIDs.Count > 0
        Dim tbl As DataTable
        ' The side list is emptied before loading, so it holds entries only for the rows read in
        ' this pass.
        m_ItemInfo.Clear()

        For Each tbl In ds.Tables
            Dim ritbl As DataRow
            For Each ritbl In tbl.Rows
                ' A table without a DeletedItemType column is skipped, and so is a row whose value
                ' is neither "document" nor "file" in any letter case; these add nothing to either
                ' list. ToUpper lets "Document" and "DOCUMENT" both match. A DBNull value reads as
                ' an empty string through ToString and matches neither.
                If tbl.Columns.Contains("DeletedItemType") AndAlso ritbl("DeletedItemType").ToString.ToUpper = "DOCUMENT" Then
                    cnt += 1
                    Dim o As New Core.Models.Shared.FBHashTable

                    If Not IsDBNull(ritbl("DeletedItemType")) Then
                        o("DeletedItemType") = CStr(ritbl("DeletedItemType"))
                    Else
                        o("DeletedItemType") = String.Empty
                    End If

                    ' Each column is read by name through the DataRow indexer, so the table must
                    ' have ProjectID, ProjectName, FileInformation, ChangedByName, Separator,
                    ' Divider, Description and SubDivider columns or ArgumentException is thrown.
                    ' DBNull values become empty strings.
                    If Not IsDBNull(ritbl("ProjectID")) Then
                        o("ProjectID") = CStr(ritbl("ProjectID"))
                    Else
                        o("ProjectID") = String.Empty
                    End If
                    If Not IsDBNull(ritbl("ProjectName")) Then
                        o("ProjectName") = CStr(ritbl("ProjectName"))
                    Else
                        o("ProjectName") = String.Empty
                    End If

                    If Not IsDBNull(ritbl("FileInformation")) Then
                        o("FileInformation") = CStr(ritbl("FileInformation"))
                    Else
                        o("FileInformation") = String.Empty
                    End If

                    If Not IsDBNull(ritbl("ChangedByName")) Then
                        o("ChangedByName") = CStr(ritbl("ChangedByName"))
                    Else
                        o("ChangedByName") = String.Empty
                    End If

                    If Not IsDBNull(ritbl("Separator")) Then
                        o("Separator") = CStr(ritbl("Separator"))
                    Else
                        o("Separator") = String.Empty
                    End If

                    If Not IsDBNull(ritbl("Divider")) Then
                        o("Divider") = CStr(ritbl("Divider"))
                    Else
                        o("Divider") = String.Empty
                    End If

                    If Not IsDBNull(ritbl("Description")) Then
                        o("Description") = CStr(ritbl("Description"))
                    Else
                        o("Description") = String.Empty
                    End If

                    If Not IsDBNull(ritbl("SubDivider")) Then
                        o("SubDivider") = CStr(ritbl("SubDivider"))
                    Else
                        o("SubDivider") = String.Empty
                    End If

                    ' The hash is added before the Document so both lists grow together and keep
                    ' the same index.
                    m_ItemInfo.Add(o)

                    ' The one-argument Add passes Rewire True, so the new Document is wired as a
                    ' child before its fields are set.
                    Add(New Document)
                    ' We know these are docs at this point.
                    Dim doc As Document = Item(Count - 1)
                    With doc
                        ' Each property is set only when FBFunctions.IsValidColumn passes for that
                        ' column name; otherwise the Document keeps the value it had when created.
                        If FBFunctions.IsValidColumn(ritbl, "AnnotationSize") Then .AnnotationSize = CLng(ritbl("AnnotationSize"))
                        If FBFunctions.IsValidColumn(ritbl, "Archive") Then .Archive = CStr(ritbl("Archive"))
                        If FBFunctions.IsValidColumn(ritbl, "ArchiveID") Then .ArchiveID = CLng(ritbl("ArchiveID"))
                        If FBFunctions.IsValidColumn(ritbl, "BatchDate") Then .BatchDate = CDate(ritbl("BatchDate"))
                        ' Cleaned and Encrypted treat either a numeric 1 or a Boolean True as
                        ' true; any other value gives False.
                        If FBFunctions.IsValidColumn(ritbl, "Cleaned") Then .Cleaned = CBool(IIf(ritbl("Cleaned") = 1 Or ritbl("Cleaned") = True, True, False))
                        If FBFunctions.IsValidColumn(ritbl, "DateCreated") Then .DateCreated = CDate(ritbl("DateCreated"))
                        ' The deletion date is stored in DateFiled, which GetDataset writes to
                        ' both DateDeleted and DateFiled.
                        If FBFunctions.IsValidColumn(ritbl, "DateDeleted") Then .DateFiled = CDate(ritbl("DateDeleted"))
                        If FBFunctions.IsValidColumn(ritbl, "Description") Then .Description = CStr(ritbl("Description"))
                        If FBFunctions.IsValidColumn(ritbl, "DocPtr") Then .DocPtr = CLng(ritbl("DocPtr"))
                        If FBFunctions.IsValidColumn(ritbl, "DocumentDate") Then .DocumentDate = CDate(ritbl("DocumentDate"))
                        If FBFunctions.IsValidColumn(ritbl, "DocumentID") Then .DocumentID = CLng(ritbl("DocumentID"))
                        If FBFunctions.IsValidColumn(ritbl, "DocumentSize") Then .DocumentSize = CLng(ritbl("DocumentSize"))
                        If FBFunctions.IsValidColumn(ritbl, "EFormComplete") Then .EFormComplete = CDate(ritbl("EFormComplete"))
                        If FBFunctions.IsValidColumn(ritbl, "EFormDue") Then .EFormDue = CDate(ritbl("EFormDue"))
                        If FBFunctions.IsValidColumn(ritbl, "EformID") Then .EformID = CLng(ritbl("EformID"))
                        If FBFunctions.IsValidColumn(ritbl, "Encrypted") Then .Encrypted = CBool(IIf(ritbl("Encrypted") = 1 Or ritbl("Encrypted") = True, True, False))
                        If FBFunctions.IsValidColumn(ritbl, "Extension") Then .Extension = CStr(ritbl("Extension"))
                        If FBFunctions.IsValidColumn(ritbl, "FileID") Then .FileID = CLng(ritbl("FileID"))
                        If FBFunctions.IsValidColumn(ritbl, "FullText") Then .FullText = CStr(ritbl("FullText"))
                        If FBFunctions.IsValidColumn(ritbl, "LastView") Then .LastView = CDate(ritbl("LastView"))
                        If FBFunctions.IsValidColumn(ritbl, "LockedBy") Then .LockedBy = CLng(ritbl("LockedBy"))
                        If FBFunctions.IsValidColumn(ritbl, "Name") Then .Name = CStr(ritbl("Name"))
                        If FBFunctions.IsValidColumn(ritbl, "Notes") Then .Notes = CStr(ritbl("Notes"))
                        If FBFunctions.IsValidColumn(ritbl, "Pages") Then .Pages = CLng(ritbl("Pages"))
                        If FBFunctions.IsValidColumn(ritbl, "ProcessStepID") Then .ProcessStepID = CLng(ritbl("ProcessStepID"))
                        If FBFunctions.IsValidColumn(ritbl, "RelProjectID") Then .RelProjectID = CLng(ritbl("RelProjectID"))
                        If FBFunctions.IsValidColumn(ritbl, "RemoteID") Then .RemoteID = CLng(ritbl("RemoteID"))
                        If FBFunctions.IsValidColumn(ritbl, "RevDocumentID") Then .RevDocumentID = CLng(ritbl("RevDocumentID"))
                        If FBFunctions.IsValidColumn(ritbl, "Secured") Then .Secured = CBool(ritbl("Secured"))
                        If FBFunctions.IsValidColumn(ritbl, "Separator") Then .Separator = CStr(ritbl("Separator"))
                        If FBFunctions.IsValidColumn(ritbl, "Divider") Then .Divider = CStr(ritbl("Divider"))
                        If FBFunctions.IsValidColumn(ritbl, "SortOrder") Then .SortOrder = CLng(ritbl("SortOrder"))
                        If FBFunctions.IsValidColumn(ritbl, "Status") Then .Status = CInt(ritbl("Status"))
                        If FBFunctions.IsValidColumn(ritbl, "UserCreated") Then .UserCreated = CLng(ritbl("UserCreated"))
                        If FBFunctions.IsValidColumn(ritbl, "UserFiled") Then .UserFiled = CLng(ritbl("ChangedByName"))
                        If FBFunctions.IsValidColumn(ritbl, "UserNameCreated") Then .UserNameCreated = CStr(ritbl("UserNameCreated"))
                        If FBFunctions.IsValidColumn(ritbl, "UserNameFiled") Then .UserNameFiled = CStr(ritbl("UserNameFiled"))
                        ' SyncFlag is assigned after every field load, so the Document ends marked
                        ' Clean whatever the setters above did.
                        .SyncFlag = CInt(FBEnumerations.ObjectSyncFlag.Clean)
                    End With
                ElseIf tbl.Columns.Contains("DeletedItemType") AndAlso ritbl("DeletedItemType").ToString.ToUpper = "FILE" Then
                    Dim o As New Core.Models.Shared.FBHashTable

                    If Not IsDBNull(ritbl("DeletedItemType")) Then
                        o("DeletedItemType") = CStr(ritbl("DeletedItemType"))
                    Else
                        o("DeletedItemType") = String.Empty
                    End If

                    ' Like the document branch, this reads ProjectID, ProjectName, FileInformation
                    ' and ChangedByName by name, so those columns must exist in the table.
                    If Not IsDBNull(ritbl("ProjectID")) Then
                        o("ProjectID") = CStr(ritbl("ProjectID"))
                    Else
                        o("ProjectID") = String.Empty
                    End If

                    If Not IsDBNull(ritbl("ProjectName")) Then
                        o("ProjectName") = CStr(ritbl("ProjectName"))
                    Else
                        o("ProjectName") = String.Empty
                    End If

                    If Not IsDBNull(ritbl("FileInformation")) Then
                        o("FileInformation") = CStr(ritbl("FileInformation"))
                    Else
                        o("FileInformation") = String.Empty
                    End If

                    If Not IsDBNull(ritbl("ChangedByName")) Then
                        o("ChangedByName") = CStr(ritbl("ChangedByName"))
                    Else
                        o("ChangedByName") = String.Empty
                    End If

                    m_ItemInfo.Add(o)

                    ' As with documents, the hash is stored first and the File added second, so
                    ' index Count - 1 matches in both lists.
                    Add(New File)
                    ' We know these are files at this point.
                    Dim fil As File = Item(Count - 1)
                    With fil
                        If FBFunctions.IsValidColumn(ritbl, "BoxID") Then .BoxID = CLng(ritbl("BoxID"))
                        If FBFunctions.IsValidColumn(ritbl, "ChangedBy") Then .ChangedBy = CLng(ritbl("ChangedByName"))
                        If FBFunctions.IsValidColumn(ritbl, "DateDeleted") Then .DateChanged = CDate(ritbl("DateDeleted")) 'Deleted file is Changed file
                        If FBFunctions.IsValidColumn(ritbl, "DateStarted") Then .DateStarted = CDate(ritbl("DateStarted"))
                        If FBFunctions.IsValidColumn(ritbl, "Destruction") Then .Destruction = CDate(ritbl("Destruction"))
                        If FBFunctions.IsValidColumn(ritbl, "FileID") Then .FileID = CLng(ritbl("FileID"))
                        If FBFunctions.IsValidColumn(ritbl, "FilePtr") Then .FilePtr = CLng(ritbl("FilePtr"))
                        If FBFunctions.IsValidColumn(ritbl, "LabelPrinted") Then .LabelPrinted = CDate(ritbl("LabelPrinted"))
                        If FBFunctions.IsValidColumn(ritbl, "FileNotes") Then .Notes = CStr(ritbl("FileNotes"))
                        ' ProjectID is loaded onto the File itself here, whereas documents keep it
                        ' only in the side entry.
                        If FBFunctions.IsValidColumn(ritbl, "ProjectID") Then .ProjectID = CLng(ritbl("ProjectID"))
                        If FBFunctions.IsValidColumn(ritbl, "RemoteID") Then .RemoteID = CLng(ritbl("RemoteID"))
                        ' The File's Status comes from the FileStatus column, not the shared
                        ' Status column.
                        If FBFunctions.IsValidColumn(ritbl, "FileStatus") Then .Status = CInt(ritbl("FileStatus"))
                        If multi Then fil.CustomSort = 1 ' Set to double check that no creds are checked later. Avoids select/deselect overhead and a function later.
                        ' As for documents, SyncFlag is set last so the File ends marked Clean.
                        .SyncFlag = CInt(FBEnumerations.ObjectSyncFlag.Clean)
                    End With
                End If
            Next
        Next

        ' The base Populate runs after all items are built and receives the same dataset.
        MyBase.Populate(ds)
        Return cnt
    End Function

    ''' <summary>
    ''' Reads the nearest parent of any base or business type. When that parent is a User, its ID
    ''' and Admin flag go onto the filter before the base Fill runs.
    ''' </summary>
    Public Overrides Function Fill() As Long
        ' Create a filter and reduce the return set by only a single user.  
        ' Only do this if the the current user is not an administrator.
        Dim hp As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        ' With no User parent, the filter keeps whatever UserID and Admin were already set on it.
        If TypeOf hp Is User Then
            Dim hu As User = hp
            Filter.UserID = hu.m_ObjectID
            Filter.Admin = hu.Admin
        End If
        Dim retcnt As Long = 0
        ' The count is captured from the base Fill before the filter may be reset.
        retcnt = MyBase.Fill

        ' With ClearOnFill set, the filter is replaced by a new default one after each fill.
        ' Criteria such as the ProjectID set by Fill(Project) then do not carry into the next
        ' call.
        If Filter.ClearOnFill Then Filter = New RecycleBinFilter
        Return retcnt
    End Function
    ''' <summary>
    ''' Works only under a User parent: it asks the project for the group applied to that user and
    ''' passes both on. Any other parent returns 0 without filling.
    ''' </summary>
    Public Overloads Function Fill(ByVal Project As Project) As Long
        Dim u As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)

        If TypeOf u Is User Then
            Dim hu As User = u
            Dim ag As Group = Project.GetAppliedGroup(hu)
            Filter.UserID = hu.m_ObjectID
            Filter.Admin = hu.Admin
            Return Fill(Project, ag)
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Sets the project ID, and sets Admin True for a project-admin group; a group without
    ''' ProjectAdmin leaves Admin as it was. Fill() then runs and writes the parent User's ID and
    ''' Admin flag onto the filter again when the parent is a User.
    ''' </summary>
    Public Overloads Function Fill(ByVal Project As Project, ByVal AppliedGroup As Group) As Long
        Filter.ProjectID = Project.ID
        If AppliedGroup.ProjectAdmin Then Filter.Admin = True
        Return Fill()

    End Function

    ''' <summary>
    ''' Tells the base class that this collection's object type is RecycleBin with children of any
    ''' base type, and sets its data and transactional flags to True and False.
    ''' </summary>
    Public Sub New()
        MyBase.m_ObjectType = FBEnumerations.ObjectType.RecycleBin
        MyBase.m_ChildObjectType = FBEnumerations.ObjectType.AnyBase
        MyBase.m_IsData = True
        MyBase.m_IsTransactional = False
    End Sub

#Region " IDisposable Support "
    ''' <summary>
    ''' Guards against running cleanup twice. It is set after the first call whether or not
    ''' disposing was True.
    ''' </summary>
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' When disposing is False, as on the finalizer path, only the flag is set and the DataSet
        ' is left alone.
        If Not Me.disposedValue Then
            If disposing Then
                ' The shared DataSet is disposed and its reference dropped, then the base class's
                ' own Dispose runs.
                MyBase.m_DataSet.Dispose()
                MyBase.m_DataSet = Nothing
                MyBase.Dispose()
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Overloads Sub Dispose()
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        ' SuppressFinalize stops Finalize from running later, since the cleanup has already been
        ' done.
        GC.SuppressFinalize(Me)
    End Sub
#End Region
#End Region

    ''' <summary>
    ''' On the finalizer path this calls Dispose(False), which skips the managed cleanup, then runs
    ''' the base finalizer.
    ''' </summary>
    Protected Overrides Sub Finalize()
        Dispose(False)
        MyBase.Finalize()
    End Sub

End Class
