Imports System.IO
Imports System.Data.SqlClient
Imports JalneVan.Commands.CommandType
Imports System.Net
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports System.Reflection
Imports JalneVan.AutoUpdate

Namespace Business
Partial Public MustInherit Class BaseBusiness
    Implements ILog, IDisposable

#Region "DataObject"
#End Region

    ''' <summary>
    ''' Runs a batch of commands against the data connector and then copies each command's Results
    ''' back onto its collection. With a local connector, each command is handled here according to
    ''' its type. Otherwise a Data.Web connector receives the whole batch and fills Results itself.
    ''' A connection is opened only if one was not already open, so a caller that holds an open
    ''' connection keeps it. Any failure inside the batch is wrapped as a Data_Commit_Error
    ''' FBException, and saves made by earlier commands are not undone by this method.
    ''' </summary>
    Public Function ExecuteCommands(Commands As Commands.CommandCollection) As Long
        'Note that we do not check for logged in on some actions

        If Commands Is Nothing Then Throw New ArgumentNullException("An exception has occurred.")

        ' This check runs before any connection is opened, so it comes ahead of all data work.
        CheckLoggedIn()

        ' Records whether this call opened the connection; only then does Finally close it again.
        Dim LocalOpen As Boolean = False

        If Not m_DataObject.IsOpen Then
            LocalOpen = m_DataObject.OpenConnection
        End If

        Try
            ' Local connectors are processed command by command in collection order, and each
            ' command's Results DataSet is built here.
            If m_DataObject.Local Then
                For Each C As Commands.Command In Commands
                    Select Case C.CommandType

                        Case JalneVan.Commands.CommandType.Save, JalneVan.Commands.CommandType.Delete
                            ' Both save and delete are refused up front on a read-only connector,
                            ' before any item in the command is touched.
                            If m_DataObject.IsReadOnly Then Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Data connector is read only"), Me)

                            ' Results hold one table named after the command, with one row per
                            ' item giving its GUID and database ID. The loop after the Try matches
                            ' these rows back to objects by GUID.
                            Dim DSResults As New DataSet
                            Dim DTResults As New DataTable(C.Name)
                            DTResults.Columns.Add(New DataColumn("GUID"))
                            DTResults.Columns.Add(New DataColumn("ID"))
                            For Each O As Base In C.Collection
                                If C.CommandType = JalneVan.Commands.CommandType.Delete Then
                                    ' A delete adds a row only when DeleteObjectItem reports
                                    ' success. A failed delete has no row, so its object's ID is
                                    ' not rewritten later.
                                    If DeleteObjectItem(O) Then DTResults.Rows.Add(O.m_GUID, O.m_ObjectID)
                                Else
                                    ' The value returned by SaveObjectItem is stored as the item's
                                    ' ID. This is how a newly saved object receives its ID through
                                    ' the GUID match below.
                                    DTResults.Rows.Add(O.m_GUID, SaveObjectItem(O))
                                End If
                            Next
                            DSResults.Tables.Add(DTResults)
                            C.Results = DSResults

                        Case JalneVan.Commands.CommandType.Fill

                            ' The connector builds the DataSet from the collection. After the Try,
                            ' the collection is cleared and populated from it.
                            Dim DSReturn As DataSet = GetDataset(C.Collection)
                            C.Results = DSReturn

                        Case JalneVan.Commands.CommandType.AppliedGroup
                            'Only DB supports this command right now

                            If TypeOf m_DataObject Is Interfaces.iGetAppliedGroup Then
                                ' Only connectors that implement iGetAppliedGroup handle this
                                ' command; for others Results is left as it was.
                                Dim DB As Interfaces.iGetAppliedGroup = CType(m_DataObject, Interfaces.iGetAppliedGroup)
                                Dim G As GroupCollection = CType(C.Collection, GroupCollection)
                                Dim DS As DataSet = DB.Get_AppliedGroupData(G)

                                ' The event fires before the tables are renamed, so handlers see
                                ' the connector's own table names and can change the DataSet
                                ' before it is returned.
                                RaiseEvent FBEvent_After_Get_AppliedGroupData(Me, G, DS)

                                ' Tables are picked by position. Tables 0, 3, 4, 5 and 6 are
                                ' renamed, while 1 and 2 keep their names, so the connector must
                                ' return at least seven tables in this order.
                                Dim ResultsG As DataTable = DS.Tables(0) 'Get Group index data
                                ResultsG.TableName = "Groups"
                                Dim ResultsD As DataTable = DS.Tables(3) 'Get Dividers data
                                ResultsD.TableName = "Dividers"
                                Dim ResultsS As DataTable = DS.Tables(4) 'Get Separator data
                                ResultsS.TableName = "Separators"
                                Dim ResultsFS As DataTable = DS.Tables(5) 'Get File Security data
                                ResultsFS.TableName = "FileSecurities"
                                Dim ResultsFDS As DataTable = DS.Tables(6) 'Get Field Security data
                                ResultsFDS.TableName = "FieldSecurities"
                                C.Results = DS
                            End If

                        Case JalneVan.Commands.CommandType.BatchSync
                            ' BatchSync changes the child list of one parent. Clear flags every
                            ' existing child for deletion, and Add attaches the listed children.
                            ' Remove attaches them and then flags them for deletion. The parent's
                            ' child collection is then synced and its count returned. Only File
                            ' children of User or Box parents and Document children of File or
                            ' Archive parents are handled; any other pair leaves Results
                            ' untouched.
                            Dim BS As Commands.BatchSync = CType(C.Collection, Commands.BatchSync)

                            Select Case BS.ChildType
                                Case FBEnumerations.ObjectType.File
                                    Select Case BS.ParentType
                                        Case FBEnumerations.ObjectType.User
                                            ' If the parent cannot be loaded by its ID, Results
                                            ' stays unset for this command.
                                            Dim U As User = CType(GetObjectItem(FBEnumerations.ObjectType.User, BS.ParentID), User)
                                            If U IsNot Nothing Then
                                                If BS.SyncAction = FBEnumerations.BatchSyncType.Clear Then
                                                    'Delete all children of each project passed in
                                                    For Each L As Long In BS.ChildIDs
                                                        ' Clear for a user treats ChildIDs as project IDs.
                                                        ' The clipboard is refilled once per project, and
                                                        ' every file returned is flagged for deletion. For
                                                        ' example, ChildIDs 4 and 9 give two fills, one
                                                        ' filtered on project 4 and one on project 9.
                                                        U.Clipboard.Filter.ProjectID = L
                                                        U.Clipboard.Fill()
                                                        For Each F As File In U.Clipboard
                                                            F.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Delete
                                                        Next
                                                    Next
                                                Else
                                                    'If the children are passed in then add / remove, else, do nothing
                                                    If BS.ChildIDs.Count > 0 Then
                                                        ' The listed IDs are loaded together in one fill
                                                        ' through the MultiIDs filter, and IDs that match
                                                        ' nothing simply yield no item. WireCollection is
                                                        ' called before the fill so the new collection is
                                                        ' tied to this business object.
                                                        Dim FC As New FileCollection
                                                        WireCollection(FC)

                                                        For Each L As Long In BS.ChildIDs
                                                            FC.Filter.MultiIDs.Add(L)
                                                        Next
                                                        FC.Fill()
                                                        For Each F As File In FC
                                                            ' The file is added even for Remove so the clipboard
                                                            ' holds it. It then gets the Delete flag, and Sync
                                                            ' removes it.
                                                            U.Clipboard.Add(F)
                                                            If BS.SyncAction = FBEnumerations.BatchSyncType.Remove Then F.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Delete
                                                        Next
                                                    End If
                                                End If
                                                ' Sync applies the pending adds and Delete flags. It
                                                ' also runs when ChildIDs is empty under Add or
                                                ' Remove, in which case the command just reports the
                                                ' present count.
                                                U.Clipboard.Sync()
                                                'Return the current count
                                                Dim DS As New DataSet
                                                Dim DT As New DataTable(C.Name)
                                                DT.Columns.Add(New DataColumn("Count"))
                                                ' The count is read after Sync, so it reflects the
                                                ' list after the changes.
                                                DT.Rows.Add(U.Clipboard.Count)
                                                DS.Tables.Add(DT)
                                                C.Results = DS
                                            End If

                                        Case FBEnumerations.ObjectType.Box
                                            ' This follows the same pattern as the user case, but
                                            ' Clear here ignores ChildIDs and flags every file in
                                            ' the box.
                                            Dim Box As Box = CType(GetObjectItem(FBEnumerations.ObjectType.Box, BS.ParentID), Box)
                                            If Box IsNot Nothing Then
                                                If BS.SyncAction = FBEnumerations.BatchSyncType.Clear Then
                                                    'Delete all children 
                                                    Box.Files.Fill()
                                                    For Each F As File In Box.Files
                                                        F.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Delete
                                                    Next
                                                Else
                                                    'If the children are passed in then add / remove, else, do nothing
                                                    If BS.ChildIDs.Count > 0 Then
                                                        Dim FC As New FileCollection
                                                        WireCollection(FC)

                                                        For Each L As Long In BS.ChildIDs
                                                            FC.Filter.MultiIDs.Add(L)
                                                        Next
                                                        FC.Fill()
                                                        For Each F As File In FC
                                                            ' Files fetched by ID are attached to the box. For
                                                            ' Remove they are flagged right away, so Sync drops
                                                            ' the link.
                                                            Box.Files.Add(F)
                                                            If BS.SyncAction = FBEnumerations.BatchSyncType.Remove Then F.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Delete
                                                        Next
                                                    End If
                                                End If
                                                Box.Files.Sync()
                                                'Return the current count
                                                Dim DS As New DataSet
                                                Dim DT As New DataTable(C.Name)
                                                DT.Columns.Add(New DataColumn("Count"))
                                                DT.Rows.Add(Box.Files.Count)
                                                DS.Tables.Add(DT)
                                                C.Results = DS
                                            End If
                                    End Select

                                Case FBEnumerations.ObjectType.Document
                                    Select Case BS.ParentType
                                        Case FBEnumerations.ObjectType.File
                                            ' Documents under a file follow the same Clear, Add
                                            ' and Remove rules as the file cases above.
                                            Dim F As File = CType(GetObjectItem(FBEnumerations.ObjectType.File, BS.ParentID), File)
                                            If F IsNot Nothing Then
                                                If BS.SyncAction = FBEnumerations.BatchSyncType.Clear Then
                                                    'Delete all children 
                                                    F.Documents.Fill()
                                                    For Each D As Document In F.Documents
                                                        D.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Delete
                                                    Next
                                                Else
                                                    'If the children are passed in then add / remove, else, do nothing
                                                    If BS.ChildIDs.Count > 0 Then
                                                        Dim DC As New DocumentCollection
                                                        WireCollection(DC)

                                                        For Each L As Long In BS.ChildIDs
                                                            DC.Filter.MultiIDs.Add(L)
                                                        Next
                                                        DC.Fill()
                                                        For Each D As Document In DC
                                                            F.Documents.Add(D)
                                                            If BS.SyncAction = FBEnumerations.BatchSyncType.Remove Then D.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Delete
                                                        Next
                                                    End If
                                                End If
                                                F.Documents.Sync()
                                                'Return the current count
                                                Dim DS As New DataSet
                                                Dim DT As New DataTable(C.Name)
                                                DT.Columns.Add(New DataColumn("Count"))
                                                DT.Rows.Add(F.Documents.Count)
                                                DS.Tables.Add(DT)
                                                C.Results = DS
                                            End If

                                        Case FBEnumerations.ObjectType.Archive
                                            ' Archive parents mirror the file-parent case, using
                                            ' the archive's Documents collection.
                                            Dim A As Archive = CType(GetObjectItem(FBEnumerations.ObjectType.Archive, BS.ParentID), Archive)
                                            If A IsNot Nothing Then
                                                If BS.SyncAction = FBEnumerations.BatchSyncType.Clear Then
                                                    'Delete all children 
                                                    A.Documents.Fill()
                                                    For Each D As Document In A.Documents
                                                        D.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Delete
                                                    Next
                                                Else
                                                    'If the children are passed in then add / remove, else, do nothing
                                                    If BS.ChildIDs.Count > 0 Then
                                                        Dim DC As New DocumentCollection
                                                        WireCollection(DC)

                                                        For Each L As Long In BS.ChildIDs
                                                            DC.Filter.MultiIDs.Add(L)
                                                        Next
                                                        DC.Fill()
                                                        For Each D As Document In DC
                                                            A.Documents.Add(D)
                                                            If BS.SyncAction = FBEnumerations.BatchSyncType.Remove Then D.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Delete
                                                        Next
                                                    End If
                                                End If
                                                A.Documents.Sync()
                                                'Return the current count
                                                Dim DS As New DataSet
                                                Dim DT As New DataTable(C.Name)
                                                DT.Columns.Add(New DataColumn("Count"))
                                                DT.Rows.Add(A.Documents.Count)
                                                DS.Tables.Add(DT)
                                                C.Results = DS
                                            End If
                                    End Select
                            End Select

                        Case JalneVan.Commands.CommandType.TreeRestore
                            'Not supported in the web
                            Dim P As Project = Nothing

                            Try
                                ' The command's Collection carries the XML of a serialized Project
                                ' tree. Any parse or type failure is rethrown as an FBException.
                                P = CType(TreeRestoreFromString(C.Collection), Project)
                            Catch ex As Exception
                                Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
                            End Try

                            ' The restored project must already exist. Projects is refilled and
                            ' searched by the ID carried in the XML, and the restore stops if that
                            ' project is not found.
                            Projects.Fill()
                            Dim PP As Project = Projects.FindProject(P.ProjectID)

                            If PP Is Nothing Then Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Error, could not find Project with id of " & P.ProjectID.ToString), Me)

                            Dim DS As New DataSet
                            Dim ProjectsIndex As Long = 0
                            Dim FilesIndex As Long = 0
                            ' FILES records each restored file's position and its new ID.
                            ' DOCUMENTS records each document's position within its file, the file
                            ' ID and the new document ID.
                            Dim DT As New DataTable("FILES") 'For all of the File ID's added
                            DT.Columns.Add(New DataColumn("Index"))
                            DT.Columns.Add(New DataColumn("FileID"))
                            Dim DTDocs As New DataTable("DOCUMENTS") 'For all of the Documents added
                            DTDocs.Columns.Add(New DataColumn("Index"))
                            DTDocs.Columns.Add(New DataColumn("FileID"))
                            DTDocs.Columns.Add(New DataColumn("DocumentID"))

                            For Each F As File In P.Files
                                ' Each file is moved under the existing project before it is
                                ' saved, so the save takes place under that project.
                                PP.Files.Add(F)
                                Try
                                    F.Save()
                                    ' ProjectsIndex counts files, not projects. For example, file
                                    ' A with two documents and file B with one give FILES rows (0,
                                    ' A) and (1, B), and DOCUMENTS rows (0, A, d1), (1, A, d2) and
                                    ' (0, B, d3).
                                    DT.Rows.Add(ProjectsIndex, F.ID)
                                Catch ex As Exception
                                    'We have no ID so we cannot go on, throw
                                    Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
                                End Try

                                For Each D As Document In F.Documents
                                    Try
                                        ' The file's ID exists only after F.Save above, so each
                                        ' document is pointed at that ID before its own save.
                                        D.FileID = F.ID
                                        D.Save()
                                        DTDocs.Rows.Add(FilesIndex, F.ID, D.ID)
                                    Catch ex As Exception
                                        Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
                                    End Try
                                    FilesIndex += 1
                                Next
                                ProjectsIndex += 1
                                ' Document positions restart at zero for each file.
                                FilesIndex = 0
                            Next
                            DS.Tables.Add(DT)
                            DS.Tables.Add(DTDocs)
                            C.Results = DS

                        Case JalneVan.Commands.CommandType.DocArchive
                            ' DocArchive changes only the status and archive ID of documents that
                            ' already exist, and it is refused on a read-only connector.
                            If m_DataObject.IsReadOnly Then Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Data connector is read only"), Me)

                            Dim DSResults As New DataSet
                            Dim DTResults As New DataTable(C.Name)
                            DTResults.Columns.Add(New DataColumn("GUID"))
                            DTResults.Columns.Add(New DataColumn("ID"))

                            For Each D As Document In CType(C.Collection, DocumentCollection)
                                ' The stored document is reloaded by ID, so only Status and
                                ' ArchiveID are taken from the incoming object; its other fields
                                ' are not applied.
                                Dim [DO] As Document = GetObjectItem(FBEnumerations.ObjectType.Document, D.ID)
                                If [DO] IsNot Nothing Then
                                    [DO].Status = D.Status
                                    [DO].ArchiveID = D.ArchiveID
                                    DTResults.Rows.Add(D.m_GUID, m_DataObject.SaveObjectItem_Document([DO]))
                                Else
                                    ' An ID of 0 marks a document that was not found. DocArchive
                                    ' is not matched back to objects after the Try, so callers
                                    ' read the IDs from Results.
                                    DTResults.Rows.Add(D.m_GUID, 0)
                                End If
                            Next
                            DSResults.Tables.Add(DTResults)
                            C.Results = DSResults

                    End Select
                Next
            Else
                If TypeOf m_DataObject Is Data.Web Then
                    ' For the web connector, all commands are forwarded in one call with no local
                    ' handling, and the Results come from that call.
                    CType(m_DataObject, Data.Web).ExecuteCommands(Commands)
                End If
            End If
        Catch ex As Exception
            ' Every failure is wrapped here, including the FBExceptions thrown above, so callers
            ' see a single error code for the batch.
            Throw New FBException(FBEnumerations.ErrorCodes.Data_Commit_Error, ex, Me)
        Finally
            ' Closing in Finally leaves the connection as the caller had it, even when a command
            ' throws.
            If LocalOpen Then m_DataObject.CloseConnection()
        End Try

        'If they passed an array into a collection, then the results come back and belong to each of the objects in the array
        For Each C As Commands.Command In Commands
            ' Post-processing reads each command's Results, including those filled by the web
            ' connector.
            Dim RS As DataSet = C.Results
            ' An empty DataSet leaves the command's collection unchanged.
            If RS.Tables.Count > 0 Then 'If there are no rows returned then there will be no results
                Select Case C.CommandType
                    Case JalneVan.Commands.CommandType.Fill 'Clear out existing items
                        ' Fill replaces the contents rather than merging them: the collection is
                        ' cleared and then populated from the returned DataSet.
                        C.Collection.Clear()
                        CType(C.Collection, BaseCollection).Populate(RS)

                    Case JalneVan.Commands.CommandType.Save, JalneVan.Commands.CommandType.Delete
                        For Each O As Base In C.Collection
                            ' Every result row is compared with every object, so the work grows
                            ' with items times rows. GUIDs are compared case-insensitively through
                            ' ToUpper, so "ab12" matches "AB12". Deleted items get their ID
                            ' written back as well.
                            For Each DR As DataRow In RS.Tables(0).Rows 'Have the results back, set the GUID on the Object to the ID
                                If DR.Item("GUID").ToString.ToUpper = O.m_GUID.ToUpper Then
                                    O.m_ObjectID = DR.Item("ID")
                                End If
                            Next
                        Next

                End Select
            End If
        Next
        ' Returns the number of commands in the batch, not the number that produced results.
        Return Commands.Count
    End Function

    ''' <summary>
    ''' Passes the user name and a client IP address to the connector's LoginError and returns its
    ''' answer. For non-local connectors it returns True without calling the connector.
    ''' </summary>
    Private Function LoginError(ByVal UserName As String) As Boolean

        If m_DataObject.Local Then
            Dim LocalOpen As Boolean = False

            If Not m_DataObject.IsOpen Then
                LocalOpen = m_DataObject.OpenConnection
            End If

            Try
            'If running locally use the ip of this machine
            Dim hostName As String = System.Net.Dns.GetHostName()
            ' The address stays empty if no IPv4 address is found.
            Dim temp As String = ""

            'Dynamic ip detection in web applications
            If System.Web.HttpContext.Current IsNot Nothing Then
                ' Inside a web request, the remote client address from the request is used.
                temp = System.Web.HttpContext.Current.Request.ServerVariables.Get("REMOTE_ADDR").ToString()

                ' "::1" is the IPv6 loopback, meaning the request came from this machine, so a
                ' local IPv4 address is used instead.
                If temp = "::1" Then
                    For Each ipv4 As System.Net.IPAddress In System.Net.Dns.GetHostEntry(hostName).AddressList
                        ' The loop does not stop at the first match, so the last IPv4 address in
                        ' the host's list wins.
                        If ipv4.AddressFamily = Sockets.AddressFamily.InterNetwork Then
                            temp = ipv4.ToString()
                        End If
                    Next
                End If
            Else
                ' Outside a web request, the machine's own last IPv4 address is used as the client
                ' address.
                For Each ipv4 As System.Net.IPAddress In System.Net.Dns.GetHostEntry(hostName).AddressList
                    If ipv4.AddressFamily = Sockets.AddressFamily.InterNetwork Then
                        temp = ipv4.ToString()
                    End If
                Next
            End If

            Return m_DataObject.LoginError(UserName, temp)
            Finally
                ' As in ExecuteCommands, only a connection opened here is closed.
                If LocalOpen Then m_DataObject.CloseConnection()
            End Try
        Else
            Return True
        End If

    End Function

    Public Function APILoginTries(Username As String) As Boolean

        ' Passes the connector's Connection and the user name straight to the exclusion check,
        ' with no login check and no connection open.
        Return Core.DAL.Exclusions.CheckNumberOfLoginErrors(m_DataObject.Connection, Username)

    End Function

#Region "Tree Restore"
    ''' <summary>
    ''' Loads a serialized object tree from a file and rebuilds it; TreeRestoreFromString does the
    ''' same from an XML string. Both return the root as Base, and callers cast it to the type they
    ''' expect.
    ''' </summary>
    Public Function TreeRestore(ByVal FileName As String) As Base
        Dim ObjectToRestore As Base = Nothing

        Dim XMLDoc As New Xml.XmlDocument
        ' With no resolver set, the load does not fetch external DTDs or entities.
        XMLDoc.XmlResolver = Nothing
        XMLDoc.Load(FileName)
        ' The document is passed on as OuterXml and parsed again in TreeRestore_Int, which holds
        ' all of the rebuild logic.
        TreeRestore_Int(XMLDoc.OuterXml, ObjectToRestore)
        Return ObjectToRestore
    End Function

    Public Function TreeRestoreFromString(ByVal XML As String) As Base
        Dim ObjectToRestore As Base = Nothing
        TreeRestore_Int(XML, ObjectToRestore)
        Return ObjectToRestore
    End Function

    ''' <summary>
    ''' Rebuilds one object from XML, recurses into its child collections and returns the result
    ''' through the ByRef Obj. XMLDoc.LastChild is taken as the element to restore: its name picks
    ''' the type, and its child elements fill the collections.
    ''' </summary>
    Private Sub TreeRestore_Int(ByVal xml As String, ByRef Obj As Base)
        Dim XMLDoc As New Xml.XmlDocument
        XMLDoc.XmlResolver = Nothing
        XMLDoc.LoadXml(xml)

        Dim HasSchema As Boolean = False

        'Find Schema
        For Each A As Xml.XmlAttribute In XMLDoc.LastChild.Attributes
            If A.Name = "xmlns:xsd" Then HasSchema = True
        Next
        'Force Add
        If HasSchema = False Then
            Dim X As Xml.XmlAttribute = XMLDoc.CreateAttribute("xmlns:xsd")
            X.Value = "http://www.w3.org/2001/XMLSchema"
            XMLDoc.LastChild.Attributes.Append(X)
        End If

        ' The element name maps straight to a type in this assembly's JalneVan namespace, so an
        ' element named Project becomes JalneVan.Project. CreateInstance needs that type to have a
        ' public parameterless constructor.
        Dim NewType As System.Type = System.Reflection.Assembly.GetExecutingAssembly().GetType("JalneVan." & XMLDoc.LastChild.Name)
        Dim NewObject As Base = DirectCast(System.Activator.CreateInstance(NewType), Base)

        ' The instance created above only supplies the type; it is replaced by the deserialized
        ' object.
        NewObject = CType(FBFunctions.DeserializeFromString(XMLDoc.LastChild.OuterXml, NewObject.GetType), Base)

        Dim Properties As System.Reflection.PropertyInfo() = NewObject.GetType().GetProperties()
        For Each P As PropertyInfo In Properties
            ' Only properties whose type directly inherits BaseCollection are treated as child
            ' lists; types further down the hierarchy are skipped.
            If P.PropertyType.BaseType Is GetType(BaseCollection) Then
                Dim TempCollection As BaseCollection = CType(P.GetValue(NewObject, Nothing), BaseCollection)

                Dim PropName As String = P.Name
                'Clear out the extended properties, they will be populated on save
                If PropName = "ExtendedProperties" Then TempCollection.Items.Clear()

                For i As Integer = 0 To XMLDoc.LastChild.ChildNodes.Count - 1
                    ' Collection elements match property names case-insensitively and must contain
                    ' children, so an empty element adds nothing.
                    If XMLDoc.LastChild.ChildNodes(i).Name.ToUpper = P.Name.ToUpper And XMLDoc.LastChild.ChildNodes(i).ChildNodes.Count > 0 Then
                        'Add all of the sub items
                        For Each N As Xml.XmlNode In XMLDoc.LastChild.ChildNodes(i).ChildNodes
                            Dim FBObjectType As System.Type = System.Reflection.Assembly.GetExecutingAssembly().GetType("JalneVan." & N.Name)
                            ' Each child element is restored recursively. The new instance passed
                            ' in is overwritten through the ByRef argument, so only its existence
                            ' matters here.
                            Dim SubObject As Base = DirectCast(System.Activator.CreateInstance(FBObjectType), Base)
                            TreeRestore_Int(N.OuterXml, SubObject)
                            TempCollection.Add(SubObject)
                        Next

                    End If
                Next
            End If
        Next
        ' Obj is assigned last, so it receives the object only after all of its child collections
        ' are restored.
        Obj = NewObject

    End Sub

    ''' <summary>
    ''' For a Data.Web connector, compares the server's version with VersionNumber(). When they
    ''' differ in either direction, it downloads the server's DLL into TempFileName and returns
    ''' True. Any other connector, or matching versions, returns False.
    ''' </summary>
    Public Function VerifyServerDLLVersion(TempFileName As String) As Boolean
        If TypeOf m_DataObject Is Data.Web Then
            ' Any earlier file at this path is removed first, so a False result after a web check
            ' leaves no file there.
            If System.IO.File.Exists(TempFileName) Then System.IO.File.Delete(TempFileName)
            Dim API As New FBIO.Web
            Dim bData() As Byte

            'Use the new handlers first
            Try
                ' Connection is used as the base URL, and the handler path is appended directly.
                ' Any error from the .ashx handler falls back to the .aspx page, and a failure
                ' there propagates.
                bData = API.GetData(m_DataObject.Connection & "Process/GetVersion.ashx", 0, 0)
            Catch
                bData = API.GetData(m_DataObject.Connection & "Process/GetVersion.aspx", 0, 0)
            End Try

            ' The response bytes are turned into a string and parsed as a Version, so a reply that
            ' is not a version string throws here.
            Dim ServerDLLVersion As New Version(FBFunctions.ByteToString(bData))
            Dim LocalDLLVersion As New Version(VersionNumber())
            If ServerDLLVersion <> LocalDLLVersion Then 'download it
                'Use the new handlers first
                Try
                    bData = API.GetData(m_DataObject.Connection & "Process/GetDLL.ashx", 0, 0)
                Catch
                    bData = API.GetData(m_DataObject.Connection & "Process/GetDLL.aspx", 0, 0)
                End Try

                ' WriteAllBytes creates or overwrites the temp file with the downloaded bytes.
                System.IO.File.WriteAllBytes(TempFileName, bData)
                Return True
            End If
        End If

        Return False
    End Function

    Public Function VerifyServerDLLVersion(Application As String, CommandLine As String) As Boolean
        ' Forwards to the four-argument overload, passing Nothing for the last two arguments.
        Return VerifyServerDLLVersion(Application, CommandLine, Nothing, Nothing)
    End Function

#End Region

End Class

End Namespace
