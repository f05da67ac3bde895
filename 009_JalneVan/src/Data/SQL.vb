' Maps the FBOM collections and objects onto the Core.Models factories. Each override converts the
' incoming FBOM filter or object into a model, builds a list of search-criteria objects from
' whichever filter values are set, and calls a factory with MConnection. It then hands back a
' DataSet or an ID in the FBOM shape. The three GetCollection methods share a pattern:
' special-case early returns come first, then the criteria are assembled. The save and delete
' methods write through a factory first, and only then push the resulting IDs into child
' collections, binary storage and audit entries. Saving or deleting a file that has a RemoteID
' reloads that parent file and saves it again through SaveObjectItem_File, so its line-item sums
' are recomputed.
Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Runtime.Serialization
Imports System.Security
Imports System.Security.AccessControl
Imports System.Security.Principal
Imports System.Text.RegularExpressions
Imports Microsoft.VisualBasic.CompilerServices
Imports Core.DAL.Factories
Imports Core.Extensions.Models

Namespace Data
    ''' <summary>
    ''' Derives from SQL_7_5. MConnection, MLocal, MEncType, MKey, MIv and the encryption and
    ''' storage helpers used below are inherited, since this class declares no fields of its own.
    ''' </summary>
    <Serializable>
    Public Class SQL

        Inherits SQL_7_5

#Region "Methods - Constructors"
        ''' <summary>
        ''' Every public constructor ends by setting MLocal to True. This parameterless form leaves
        ''' Name and Connection for the caller to assign before any data call.
        ''' </summary>
        Public Sub New()
            MLocal = True
        End Sub

        ''' <summary>
        ''' Stores the supplied connection string through the Connection property, then marks the
        ''' instance local like the other constructors.
        ''' </summary>
        Public Sub New(connection As String)
            Me.Connection = connection
            MLocal = True
        End Sub

        Public Sub New(name As String, connection As String)
            Me.Name = name
            Me.Connection = connection
            MLocal = True
        End Sub

        ''' <summary>
        ''' Deserialization constructor with the standard SerializationInfo and StreamingContext
        ''' signature. Every value is read as a string, including the boolean and enum ones. Local
        ''' goes through CBool, so it must hold text such as True or False. Encryption_Type goes
        ''' through CInt before the cast to EncryptionType. GetString throws when a name is absent,
        ''' so these keys must match the names written when the object was serialized.
        ''' </summary>
        Private Sub New(info As SerializationInfo, context As StreamingContext)
            With info
                Name = .GetString("Name")
                Connection = .GetString("Connection")
                MLocal = CBool(.GetString("Local"))
                SessionId = .GetString("SessionID")
                LogFile = .GetString("LogFile")
                RelativeDocRoot = .GetString("RelativeDocRoot")
                MEncType = CType(CInt(.GetString("Encryption_Type")), FBEnumerations.EncryptionType)
                MKey = .GetString("Encryption_Key")
                MIv = .GetString("Encryption_IV")
            End With
        End Sub
#End Region

#Region "Methods - Overrides"

        ''' <summary>
        ''' Returns documents matching the collection's filter as a DataSet. The FBOM filter is
        ''' converted to a model filter, then checked against three special cases in order.
        ''' DocumentID -1 asks only for the current highest ID. DocumentID -100, or one fixed
        ''' combination of empty values, asks for the zero document. A positive DocumentID with any
        ''' status other than -999 is a direct lookup. Everything else becomes a list of criteria
        ''' run through DocumentFactory.GetDocuments.
        ''' </summary>
        Public Overrides Function GetCollection_Documents(documents As DocumentCollection) As DataSet
            Dim models_filter As Core.Models.Filters.DocumentFilter = DocumentConverter.Convert_FBOMFilter_To_ModelsFilter(documents.Filter)
            Dim f As New Core.DAL.Factories.DocumentFactory
            Dim dataset As DataSet

            ' DocumentID -1 returns a hand-built DataSet without touching the collection. The
            ' first table holds one row with the value from GetMaxDocumentID, and the second holds
            ' a Count of 0. For example, if GetMaxDocumentID returns 5120, the caller reads 5120
            ' from Tables(0).Rows(0)("DocumentID"). The Int64 value is converted to the Int32
            ' column by Rows.Add.
            If models_filter.DocumentID = -1 Then
                Dim models_MaxID As Int64 = f.GetMaxDocumentID(MConnection)
                Dim ds As New DataSet
                Dim dt As New DataTable
                dt.Columns.Add(New DataColumn("DocumentID", System.Type.GetType("System.Int32")))
                dt.Rows.Add(models_MaxID)
                ds.Tables.Add(dt)
                Dim dt2 As New DataTable
                dt2.Columns.Add(New DataColumn("Count", System.Type.GetType("System.Int32")))
                dt2.Rows.Add(0)
                ds.Tables.Add(dt2)
                Return ds
            End If
            '
            ' BEGIN SPECIAL CONDITIONS
            ' Document has no data!
            If (models_filter.RangeBegin = 1 And models_filter.RangeLength = 1 And models_filter.ProjectID = 0 And models_filter.Status <> CType(-999, Core.Models.Enums.DocumentStatus) And models_filter.FileID = 0 And models_filter.DocumentID = 0) Or models_filter.DocumentID = -100 Then
                Dim models_Document As Core.Models.Document = f.GetZeroDocument(MConnection)
                Dim document As Document = DocumentConverter.ConvertDocumentModelToFBOM(models_Document)
                documents.Add(document)
                Dim ds = documents.Dataset
                ' CountDataSet is applied on every return path of this method except the
                ' DocumentID -1 one, which builds its own Count table instead.
                FBFunctions.CountDataSet(ds)
                Return ds
            End If
            '
            ' BEGIN SPECIALE CONDITIONS
            ' DocumentID Search
            If models_filter.DocumentID > 0 And models_filter.Status <> CType(-999, Core.Models.Enums.DocumentStatus) Then
                Dim models_Document As Core.Models.Document = f.GetDocument(models_filter, MConnection)
                If models_Document IsNot Nothing Then
                    Dim document As Document = DocumentConverter.ConvertDocumentModelToFBOM(models_Document)
                    documents.Add(document)
                End If
                Dim ds = documents.Dataset
                FBFunctions.CountDataSet(ds)
                Return ds
            End If
            '
            ' DocumentCriterias Block
            models_filter.DocumentSearchCriterias = New List(Of Core.Models.Interfaces.IDocumentSearchCriteria)
            ' The criteria list is replaced here, and each filter value set below appends one
            ' criterion object for GetDocuments. Status -999 together with a non-empty
            ' MultiStatusIDs adds a multi-status criterion and rewrites Status to -1, so
            ' MultiFileIDCriteria below receives -1. Every other case adds a single
            ' StatusCriteria, including Status -999 with an empty MultiStatusIDs list.
            If CInt(models_filter.Status) = -999 And models_filter.MultiStatusIDs.Count > 0 Then
                models_filter.DocumentSearchCriterias.Add(New CyreRa.DocumentSearchCriteria.MultiStatusIDCriteria(models_filter.MultiStatusIDs))
                models_filter.Status = CType(-1, Core.Models.Enums.DocumentStatus)
            Else
                models_filter.DocumentSearchCriterias.Add(New CyreRa.DocumentSearchCriteria.StatusCriteria(models_filter.Status))
            End If
            ' This can only be reached with a positive DocumentID when Status is -999. Any other
            ' status with a positive ID already returned from the direct lookup above.
            If models_filter.DocumentID > 0 Then
                models_filter.DocumentSearchCriterias.Add(New CyreRa.DocumentSearchCriteria.DocumentIDCriteria(models_filter.DocumentID))
            End If
            If models_filter.FileID > 0 Then
                models_filter.DocumentSearchCriterias.Add(New CyreRa.DocumentSearchCriteria.FileIDCriteria(models_filter.FileID))
            End If
            If models_filter.NotRoutedBy > 0 Then
                models_filter.DocumentSearchCriterias.Add(New CyreRa.DocumentSearchCriteria.NotRoutedByCriteria(models_filter.NotRoutedBy))
            End If
            If models_filter.LockedBy > 0 Then
                models_filter.DocumentSearchCriterias.Add(New CyreRa.DocumentSearchCriteria.LockedByCriteria(models_filter.LockedBy))
            End If
            If models_filter.ProjectID > 0 Then
                models_filter.DocumentSearchCriterias.Add(New CyreRa.DocumentSearchCriteria.ProjectIDCriteria(models_filter.ProjectID))
            End If
            ' The list-based filters are tested only by Count, so the converter must hand over
            ' non-null MultiIDs, MultiFileIDs, MultiStatusIDs and MultiUserCreatedIDs lists.
            If models_filter.MultiIDs.Count > 0 Then
                models_filter.DocumentSearchCriterias.Add(New CyreRa.DocumentSearchCriteria.MultiIDCriteria(models_filter.MultiIDs))
            End If
            If models_filter.MultiFileIDs.Count > 0 Then
                ' The file-ID list criterion also carries the current Status. That is -1 when the
                ' multi-status branch above rewrote it, not the -999 the caller sent.
                models_filter.DocumentSearchCriterias.Add(New CyreRa.DocumentSearchCriteria.MultiFileIDCriteria(models_filter.MultiFileIDs, models_filter.Status))
            End If
            ' DocSetRole uses a not-zero test rather than greater-than, so negative role values
            ' also add a criterion.
            If models_filter.DocSetRole <> 0 Then
                models_filter.DocumentSearchCriterias.Add(New CyreRa.DocumentSearchCriteria.DocSetRoleCriteria(models_filter.DocSetRole))
            End If
            ' A DocSetGUID that is Nothing, empty or only whitespace adds no criterion.
            If models_filter.DocSetGUID IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(models_filter.DocSetGUID) Then
                models_filter.DocumentSearchCriterias.Add(New CyreRa.DocumentSearchCriteria.DocSetGUIDCriteria(models_filter.DocSetGUID))
            End If
            If models_filter.RevDocumentID > 0 Then
                models_filter.DocumentSearchCriterias.Add(New CyreRa.DocumentSearchCriteria.RevDocumentIDCriteria(models_filter.RevDocumentID))
            End If
            If models_filter.DocPtr > 0 Then
                models_filter.DocumentSearchCriterias.Add(New CyreRa.DocumentSearchCriteria.DocPtrCriteria(models_filter.DocPtr))
            End If
            If models_filter.UserFiled > 0 Then
                models_filter.DocumentSearchCriterias.Add(New CyreRa.DocumentSearchCriteria.UserFiledCriteria(models_filter.UserFiled))
            End If
            If models_filter.UserCreated > 0 Then
                models_filter.DocumentSearchCriterias.Add(New CyreRa.DocumentSearchCriteria.UserCreatedCriteria(models_filter.UserCreated))
            End If
            If models_filter.MultiUserCreatedIDs.Count > 0 Then
                models_filter.DocumentSearchCriterias.Add(New CyreRa.DocumentSearchCriteria.MultiUserCreatedIDs(models_filter.MultiUserCreatedIDs))
            End If
            If models_filter.ArchiveID > 0 Then
                models_filter.DocumentSearchCriterias.Add(New CyreRa.DocumentSearchCriteria.ArchiveIDCriteria(models_filter.ArchiveID))
            End If
            If models_filter.RelProjectID > 0 Then
                models_filter.DocumentSearchCriterias.Add(New CyreRa.DocumentSearchCriteria.RelProjectIDCriteria(models_filter.RelProjectID))
            End If
            ' A Divider or Separator of exactly ~ is treated like a blank one and adds nothing.
            ' Any other non-blank text, including text that merely contains ~, adds a criterion.
            If Not String.IsNullOrWhiteSpace(models_filter.Divider) AndAlso Not models_filter.Divider.Equals("~") Then
                models_filter.DocumentSearchCriterias.Add(New CyreRa.DocumentSearchCriteria.DividerCriteria(models_filter.Divider))
            End If
            If Not String.IsNullOrWhiteSpace(models_filter.Separator) AndAlso Not models_filter.Separator.Equals("~") Then
                models_filter.DocumentSearchCriterias.Add(New CyreRa.DocumentSearchCriteria.SeparatorCriteria(models_filter.Separator))
            End If
            If Not String.IsNullOrWhiteSpace(models_filter.DocumentName) Then
                models_filter.DocumentSearchCriterias.Add(New CyreRa.DocumentSearchCriteria.DocumentNameCriteria(models_filter.DocumentName))
            End If
            If models_filter.WithoutEFormID > 0 Then
                models_filter.DocumentSearchCriterias.Add(New CyreRa.DocumentSearchCriteria.WithoutEformIDCriteria(models_filter.WithoutEFormID))
            End If
            ' A date counts as unset when it equals Nothing, which for Date is DateTime.MinValue,
            ' or the fixed date literal used here (the same value GetCollection_Files calls
            ' DefaultDate). BatchDate needs only its own value. Each range below needs both ends
            ' set, so a set from-date with an unset to-date adds no criterion.
            If models_filter.BatchDate <> Nothing And models_filter.BatchDate <> #1/1/1990# Then
                models_filter.DocumentSearchCriterias.Add(New CyreRa.DocumentSearchCriteria.BatchDateCriteria(models_filter.BatchDate))
            End If
            If models_filter.LastViewFrom <> Nothing And models_filter.LastViewFrom <> #1/1/1990# AndAlso
               models_filter.LastViewTo <> Nothing And models_filter.LastViewTo <> #1/1/1990# Then
                ' The three range blocks share DocumentDateCriteria and differ only in the
                ' DocumentDateFilterProperty they pass: ViewDate, FileDate or CreatedDate.
                models_filter.DocumentSearchCriterias.Add(New CyreRa.DocumentSearchCriteria.DocumentDateCriteria(models_filter.LastViewFrom, models_filter.LastViewTo, CyreRa.DocumentSearchCriteria.DocumentDateFilterProperty.ViewDate))
            End If
            If models_filter.DateFiledFrom <> Nothing And models_filter.DateFiledFrom <> #1/1/1990# AndAlso
               models_filter.DateFiledTo <> Nothing And models_filter.DateFiledTo <> #1/1/1990# Then
                models_filter.DocumentSearchCriterias.Add(New CyreRa.DocumentSearchCriteria.DocumentDateCriteria(models_filter.DateFiledFrom, models_filter.DateFiledTo, CyreRa.DocumentSearchCriteria.DocumentDateFilterProperty.FileDate))
            End If
            If models_filter.DateCreatedFrom <> Nothing And models_filter.DateCreatedFrom <> #1/1/1990# AndAlso
               models_filter.DateCreatedTo <> Nothing And models_filter.DateCreatedTo <> #1/1/1990# Then
                models_filter.DocumentSearchCriterias.Add(New CyreRa.DocumentSearchCriteria.DocumentDateCriteria(models_filter.DateCreatedFrom, models_filter.DateCreatedTo, CyreRa.DocumentSearchCriteria.DocumentDateFilterProperty.CreatedDate))
            End If

            ' Execute retrieval if we have criterias
            If models_filter.DocumentSearchCriterias.Count > 0 Then
                ' After the search, CreatedByID and CreatedDate in the first table are renamed to
                ' UserCreated and DateCreated, the names of the matching FBOM Document properties.
                ' The factory's first table must contain both source columns, because
                ' Columns("name") returns Nothing for an absent column.
                dataset = f.GetDocuments(models_filter, MConnection)
                If dataset.Tables.Count > 0 Then
                    Dim table As DataTable = dataset.Tables(0)
                    table.Columns("CreatedByID").ColumnName = "UserCreated"
                    table.Columns("CreatedDate").ColumnName = "DateCreated"
                End If
            Else
                dataset = (New DocumentCollection).Dataset
            End If
            FBFunctions.CountDataSet(dataset)
            Return dataset
        End Function

        ''' <summary>
        ''' Returns fields for the collection's filter. A positive FieldID is a single lookup that
        ''' ignores every other filter value. Otherwise, status, name, project, user and ID-list
        ''' criteria are collected, and FindFields resolves them into a new filter. GetFields2 then
        ''' loads fields only when that returned filter carries MultiIDs.
        ''' </summary>
        Public Overrides Function GetCollection_Fields(fields As FieldCollection) As DataSet
            Dim filter As Core.Models.Filters.FieldFilter = FieldConverter.Convert_FBOMFilter_To_ModelsFilter(fields.Filter)
            Dim field_factory As New Core.DAL.Factories.FieldFactory

            ' Logic and Block
            filter.FieldSearchCriterias = New List(Of Core.Models.Interfaces.IFieldSearchCriteria)

            ' Single-field path: the looked-up model is converted and added to the incoming
            ' collection, whose Dataset is returned after CountDataSet.
            If filter.FieldID > 0 Then
                Dim model_Field As Core.Models.Field = field_factory.GetField(filter, MConnection)
                Dim fbom_Field As Field = FieldConverter.ConvertFieldModelToFBOM(model_Field)
                fields.Add(fbom_Field)
                Dim ds As DataSet = fields.Dataset
                FBFunctions.CountDataSet(ds)
                Return ds
            End If

            ' Only positive Status, ProjectID and UserID values add criteria; zero or negative
            ' values add none.
            If filter.Status > 0 Then
                filter.FieldSearchCriterias.Add(New CyreRa.FieldSearchCriteria.StatusCriteria(filter.Status))
            End If
            If Not String.IsNullOrWhiteSpace(filter.Name) Then
                filter.FieldSearchCriterias.Add(New CyreRa.FieldSearchCriteria.NameCriteria(filter.Name))
            End If
            If filter.ProjectID > 0 Then
                filter.FieldSearchCriterias.Add(New CyreRa.FieldSearchCriteria.ProjectIDCriteria(filter.ProjectID))
            End If
            If filter.UserID > 0 Then
                filter.FieldSearchCriterias.Add(New CyreRa.FieldSearchCriteria.UserIDCriteria(filter.UserID))
            End If
            If filter.MultiIDs IsNot Nothing And filter.MultiIDs.Count > 0 Then
                filter.FieldSearchCriterias.Add(New CyreRa.FieldSearchCriteria.MultiIDCriteria(filter.MultiIDs))
            End If

            Dim fields_result As New FieldCollection
            If filter.FieldSearchCriterias.Count > 0 Then
                ' FindFields returns a filter that replaces the local one, and only its MultiIDs
                ' list is read afterwards. When that list is empty, nothing is loaded and the
                ' empty fields_result is returned.
                filter = field_factory.FindFields(filter, MConnection)
                If filter.MultiIDs.Count > 0 Then
                    Dim models_fields As List(Of Core.Models.Field) = field_factory.GetFields2(filter, MConnection)
                    For Each models_field As Core.Models.Field In models_fields
                        Dim fbom_fields As Field = FieldConverter.ConvertFieldModelToFBOM(models_field)
                        ' ProjectLinkID is copied after conversion from the nested ProjectLink
                        ' object. Fields without a link keep whatever value the converter set.
                        If models_field.ProjectLink IsNot Nothing Then
                            fbom_fields.ProjectLinkID = models_field.ProjectLink.ProjectLinkID
                        End If
                        fields_result.Add(fbom_fields)
                    Next
                End If
            End If
            ' On this path the DataSet always comes from the new fields_result collection, not
            ' from the caller's collection as on the single-FieldID path.
            Dim ds2 As DataSet = fields_result.Dataset
            FBFunctions.CountDataSet(ds2)
            Return ds2
        End Function

        ''' <summary>
        ''' Runs a file search in five stages. First it resolves the project's field definitions
        ''' from whichever ID the filter carries. It then turns the Field1 to Field20 and line-item
        ''' values into field-value criteria, and adds criteria for file attributes, status and user
        ''' lists, keys and sorting. The search itself is GetDataset_From_FileSearchCriterias, and
        ''' the result is finally reshaped to FBOM column names plus a FullTextDocumentIDs table.
        ''' </summary>
        Public Overrides Function GetCollection_Files(files As FileCollection) As DataSet
            Dim filter As Core.Models.Filters.FileFilter = FileConverter.Convert_FBOMFilter_To_ModelsFilter(files.Filter)
            Dim file_factory As New Core.DAL.Factories.FileFactory
            Dim ff_factory As New Core.DAL.Factories.FileFieldValueFactory

            ' Update Filter with Field Criterias
            Dim fields As New List(Of Core.Models.Field)
            ' Field definitions are looked up from each positive ID in turn, and a later match
            ' replaces an earlier one. The order is ProjectID, FileID, ArchiveID, then the first
            ' MultiIDs entry. For example, ProjectID 4 with FileID 90 ends with the field list
            ' reached from file 90. Any lookup that returns no fields throws at once.
            If filter.ProjectID > 0 Then
                fields = New Core.DAL.Factories.FieldFactory().GetProjectFieldList(CType(filter.ProjectID, Int32), MConnection)
                If fields.Count = 0 Then
                    Throw New FBException(String.Format("Did not find any Fields for ProjectID[{0}]", filter.ProjectID))
                End If
            End If
            If filter.FileID > 0 Then
                fields = New Core.DAL.Factories.FieldFactory().GetProjectFieldListFromFileID(CType(filter.FileID, Int32), MConnection)
                If fields.Count = 0 Then
                    Throw New FBException(String.Format("Did not find any Fields for FileID[{0}]", filter.FileID))
                End If
            End If
            If filter.ArchiveID > 0 Then
                fields = New Core.DAL.Factories.FieldFactory().GetProjectFieldListFromArchiveID(CType(filter.ArchiveID, Int32), MConnection)
                If fields.Count = 0 Then
                    Throw New FBException(String.Format("Did not find any Fields for ArchiveID[{0}]", filter.ArchiveID))
                End If
            End If
            If filter.MultiIDs.Count > 0 Then
                fields = New Core.DAL.Factories.FieldFactory().GetProjectFieldListFromFileID(filter.MultiIDs(0), MConnection)
                If fields.Count = 0 Then
                    Throw New FBException(String.Format("Did not find any Fields for First MultiID[{0}]", filter.MultiIDs(0)))
                End If
            End If
            ' A filter with none of ProjectID, FileID, ArchiveID, MultiIDs or RemoteID set is
            ' rejected. A filter with only RemoteID passes but leaves the field list empty, so no
            ' field-value criterion or field sort can be added.
            If filter.ProjectID = 0 And filter.FileID = 0 And filter.ArchiveID = 0 And filter.MultiIDs.Count = 0 And filter.RemoteID = 0 Then
                Throw New FBException("JalneVan 8.0+ requires one of ProjectID, FileID, RemoteID, or ArchiveID to be non-zero in FileFilter.")
            End If
            ' The criteria list must exist before the field loop, because FieldFilterAssign
            ' appends to filter.FileSearchCriterias directly.
            filter.FileSearchCriterias = New List(Of Core.Models.Interfaces.IFileSearchCriteria)
            ' CODE PROTECTOR -- END

            For idx As Integer = 1 To 20
                ' Handler: SqlException: The column name or number of supplied values does not match table definition.
                ' Probably happens due to 7.5 assembly being compiled against different version of model
                Dim field As Core.Models.Field = (From x As Core.Models.Field In fields Where x.FieldNumber = idx).FirstOrDefault
                If field IsNot Nothing Then
                    FieldFilterAssign(filter, field, files.Filter.Field(idx), files.Filter.FieldTo(idx), files, False)
                End If
            Next

            ' Line-item filtering. If any LIField or LIFieldTo slot on the converted filter holds
            ' text and ProjectID is positive, the project's file relations are read.
            ' RelatedProjectID from the first relation row selects the field definitions used to
            ' turn the LI values from files.Filter into criteria. Those criteria are flagged with
            ' LineItemsMode True. Without a relation row, nothing is added.
            If filter.LIField IsNot Nothing Then
                Dim LIFilterExists As Boolean = False
                For idx As Integer = 1 To 20
                    If Not String.IsNullOrEmpty(filter.LIField(idx)) OrElse Not String.IsNullOrEmpty(filter.LIFieldTo(idx)) Then
                        LIFilterExists = True
                    End If
                Next
                If LIFilterExists And filter.ProjectID > 0 Then
                    Dim FileRelations = New FileRelationCollection()
                    FileRelations.Filter.ProjectID = filter.ProjectID
                    Dim dsFR = GetCollection_FileRelations(FileRelations)
                    ' Only the first relation row is used, so a project with several relations
                    ' filters on the line items of whichever related project comes back first.
                    If dsFR.Tables.Count > 0 AndAlso dsFR.Tables.Item(0).Rows.Count > 0 Then
                        Dim drFR As DataRow = dsFR.Tables.Item(0).Rows(0)
                        Dim RelatedProjectID As Long = CLng(drFR("RelatedProjectID"))

                        Dim fieldList = New List(Of Core.Models.Field)
                        fieldList = New Core.DAL.Factories.FieldFactory().GetProjectFieldList(CType(RelatedProjectID, Int32), MConnection)
                        For idx As Integer = 1 To 20
                            Dim field As Core.Models.Field = (From x As Core.Models.Field In fieldList Where x.FieldNumber = idx).FirstOrDefault
                            If field IsNot Nothing Then
                                FieldFilterAssign(filter, field, files.Filter.LIField(idx), files.Filter.LIFieldTo(idx), files, True)
                            End If
                        Next
                    End If
                End If
            End If


            ' Process File Attributes
            If filter.FileID > 0 Then
                filter.FileSearchCriterias.Add(New CyreRa.FileSearchCriteria.FileIDCriteria(filter.FileID))
            End If
            ' FileID -100 selects the zero file and pins status 0 with its own StatusCriteria.
            ' Because one StatusCriteria then already exists, the Status test below adds no second
            ' one.
            If filter.FileID = -100 Then ' Zero File
                filter.FileSearchCriterias.Add(New CyreRa.FileSearchCriteria.ZeroFileCriteria)
                filter.FileSearchCriterias.Add(New CyreRa.FileSearchCriteria.StatusCriteria(CType(0, Core.Models.Enums.FileStatus)))
            End If
            ' ProjectID, FileID and ArchiveID each serve twice: above they choose the field list,
            ' and here they become criteria in their own right.
            If filter.ProjectID > 0 Then
                filter.FileSearchCriterias.Add(New CyreRa.FileSearchCriteria.ProjectIDCriteria(filter.ProjectID))
            End If
            ' If the Status is not 0 or 1 or -999 then Filter Status
            If filter.Status > 0 And Not filter.FileSearchCriterias.Any(Function(fsc As Core.Models.Interfaces.IFileSearchCriteria) TypeOf fsc Is CyreRa.FileSearchCriteria.StatusCriteria) Then
                filter.FileSearchCriterias.Add(New CyreRa.FileSearchCriteria.StatusCriteria(filter.Status))
            End If
            If filter.BoxID > 0 Then
                filter.FileSearchCriterias.Add(New CyreRa.FileSearchCriteria.BoxIDCriteria(filter.BoxID))
            End If
            ' The text criteria here compare with <> "". In Visual Basic this treats Nothing the
            ' same as an empty string, so a null FileNotes, Separator, Divider, DocNotes, DocNames
            ' or Archive adds nothing.
            If filter.FileNotes <> "" Then
                filter.FileSearchCriterias.Add(New CyreRa.FileSearchCriteria.FileNotesCriteria(filter.FileNotes))
            End If
            ' RemoteID uses -999 as its cut-off. Any value above it adds a RemoteIDCriteria,
            ' including 0 and negative values such as -1.
            If filter.RemoteID > -999 Then
                filter.FileSearchCriterias.Add(New CyreRa.FileSearchCriteria.RemoteIDCriteria(filter.RemoteID))
            End If
            If filter.LockedByUserID > 0 Then
                filter.FileSearchCriterias.Add(New CyreRa.FileSearchCriteria.LockedByUserIDCriteria(filter.LockedByUserID))
            End If
            If filter.AuditID > 0 Then
                filter.FileSearchCriterias.Add(New CyreRa.FileSearchCriteria.AuditIDCriteria(filter.AuditID))
            End If
            ' Clipboard and UserID are compared with Nothing, meaning their type's default value.
            ' Both must differ from it, and only UserID is passed to the criterion.
            If filter.Clipboard <> Nothing And filter.UserID <> Nothing Then
                filter.FileSearchCriterias.Add(New CyreRa.FileSearchCriteria.ClipboardCriteria(filter.UserID))
            End If
            If filter.Separator <> "" Then
                filter.FileSearchCriterias.Add(New CyreRa.FileSearchCriteria.SeparatorCriteria(filter.Separator))
            End If
            If filter.Divider <> "" Then
                filter.FileSearchCriterias.Add(New CyreRa.FileSearchCriteria.DividerCriteria(filter.Divider))
            End If
            If filter.DocNotes <> "" Then
                filter.FileSearchCriterias.Add(New CyreRa.FileSearchCriteria.DocumentNotesCriteria(filter.DocNotes))
            End If
            If filter.DocNames <> "" Then
                filter.FileSearchCriterias.Add(New CyreRa.FileSearchCriteria.DocumentNameCriteria(filter.DocNames))
            End If
            If filter.Archive <> "" Then
                filter.FileSearchCriterias.Add(New CyreRa.FileSearchCriteria.ArchiveCriteria(filter.Archive))
            End If
            If filter.ArchiveID > 0 Then
                filter.FileSearchCriterias.Add(New CyreRa.FileSearchCriteria.ArchiveIDCriteria(filter.ArchiveID))
            End If
            ' DefaultDate is parsed from text and marks a date as not set. Document-date ranges
            ' below need both ends different from it, while file-date ranges further down accept
            ' an open end on either side.
            Dim DefaultDate As Date = System.DateTime.Parse("1990/1/1")
            If filter.DocDateChangedFrom <> DefaultDate And filter.DocDateChangedTo <> DefaultDate Then
                Dim from_ As Nullable(Of DateTime) = filter.DocDateChangedFrom
                Dim to_ As Nullable(Of DateTime) = filter.DocDateChangedTo
                filter.FileSearchCriterias.Add(New CyreRa.FileSearchCriteria.DocDateCriteria(from_, to_, CyreRa.FileSearchCriteria.DocDateFilterProperty.ModifiedDate))
            End If
            If filter.DocDateCreatedFrom <> DefaultDate And filter.DocDateCreatedTo <> DefaultDate Then
                Dim from_ As Nullable(Of DateTime) = filter.DocDateCreatedFrom
                Dim to_ As Nullable(Of DateTime) = filter.DocDateCreatedTo
                filter.FileSearchCriterias.Add(New CyreRa.FileSearchCriteria.DocDateCriteria(from_, to_, CyreRa.FileSearchCriteria.DocDateFilterProperty.CreatedDate))
            End If
            If filter.DocDateFrom <> DefaultDate And filter.DocDateTo <> DefaultDate Then
                Dim from_ As Nullable(Of DateTime) = filter.DocDateFrom
                Dim to_ As Nullable(Of DateTime) = filter.DocDateTo
                filter.FileSearchCriterias.Add(New CyreRa.FileSearchCriteria.DocDateCriteria(from_, to_, CyreRa.FileSearchCriteria.DocDateFilterProperty.DocumentDate))
            End If
            If filter.BatchFrom <> DefaultDate And filter.BatchTo <> DefaultDate Then
                Dim from_ As Nullable(Of DateTime) = filter.BatchFrom
                Dim to_ As Nullable(Of DateTime) = filter.BatchTo
                filter.FileSearchCriterias.Add(New CyreRa.FileSearchCriteria.DocDateCriteria(from_, to_, CyreRa.FileSearchCriteria.DocDateFilterProperty.BatchDate))
            End If
            ' For each file-date range, an end equal to DefaultDate stays Nothing, and the
            ' criterion is added when at least one end is left. For example, a set DateCreatedFrom
            ' with a default DateCreatedTo gives FileDateCriteria(from, Nothing, CreatedDate), an
            ' open-ended range.
            Dim from_d As Nullable(Of DateTime)
            Dim to_d As Nullable(Of DateTime)
            from_d = Nothing
            to_d = Nothing
            If filter.DateChangedFrom <> DefaultDate Then from_d = filter.DateChangedFrom
            If filter.DateChangedTo <> DefaultDate Then to_d = filter.DateChangedTo
            If from_d IsNot Nothing Or to_d IsNot Nothing Then
                filter.FileSearchCriterias.Add(New CyreRa.FileSearchCriteria.FileDateCriteria(from_d, to_d, CyreRa.FileSearchCriteria.FileDateFilterProperty.ModifiedDate))
            End If
            ' from_d and to_d are reset before each block so that an end from the previous range
            ' cannot carry into the next one.
            from_d = Nothing
            to_d = Nothing
            If filter.DateCreatedFrom <> DefaultDate Then from_d = filter.DateCreatedFrom
            If filter.DateCreatedTo <> DefaultDate Then to_d = filter.DateCreatedTo
            If from_d IsNot Nothing Or to_d IsNot Nothing Then
                filter.FileSearchCriterias.Add(New CyreRa.FileSearchCriteria.FileDateCriteria(from_d, to_d, CyreRa.FileSearchCriteria.FileDateFilterProperty.CreatedDate))
            End If
            from_d = Nothing
            to_d = Nothing
            If filter.DestructionDateFrom <> DefaultDate Then from_d = filter.DestructionDateFrom
            If filter.DestructionDateTo <> DefaultDate Then to_d = filter.DestructionDateTo
            If from_d IsNot Nothing Or to_d IsNot Nothing Then
                filter.FileSearchCriterias.Add(New CyreRa.FileSearchCriteria.FileDateCriteria(from_d, to_d, CyreRa.FileSearchCriteria.FileDateFilterProperty.DestructionDate))
            End If
            from_d = Nothing
            to_d = Nothing
            If filter.LabelPrintedFrom <> DefaultDate Then from_d = filter.LabelPrintedFrom
            If filter.LabelPrintedTo <> DefaultDate Then to_d = filter.LabelPrintedTo
            If from_d IsNot Nothing Or to_d IsNot Nothing Then
                filter.FileSearchCriterias.Add(New CyreRa.FileSearchCriteria.FileDateCriteria(from_d, to_d, CyreRa.FileSearchCriteria.FileDateFilterProperty.LabelPrintedDate))
            End If

            ' A leading ~ on FullText is stripped and passed as a flag. For example, ~contract
            ' becomes the text contract with flag 1, and contract alone gives flag 0. TrimStart
            ' removes every leading ~, so ~~contract also becomes contract with flag 1. Full-text
            ' search is only added when ProjectID is positive.
            If filter.FullText <> "" AndAlso filter.ProjectID > 0 Then
                filter.FileSearchCriterias.Add(New CyreRa.FileSearchCriteria.DocumentFullTextCriteria(filter.ProjectID, filter.FullText.TrimStart(New Char() {"~"c}), CInt(IIf(filter.FullText.StartsWith("~"), 1, 0))))
            End If
            ' The routing and e-form exclusions apply only to Live files within a project. With
            ' any other status, or without a ProjectID, NotRoutedBy and WithoutEFormID are
            ' ignored.
            If filter.NotRoutedBy > 0 AndAlso filter.ProjectID > 0 AndAlso
                filter.Status = Core.Models.Enums.FileStatus.Live Then
                filter.FileSearchCriterias.Add(New CyreRa.FileSearchCriteria.NotRoutedByCriteria(filter.ProjectID, filter.NotRoutedBy))
            End If
            If filter.WithoutEFormID > 0 AndAlso filter.ProjectID > 0 AndAlso
                filter.Status = Core.Models.Enums.FileStatus.Live Then
                filter.FileSearchCriterias.Add(New CyreRa.FileSearchCriteria.WithoutEformIDCriteria(filter.ProjectID, filter.WithoutEFormID))
            End If

            ' Handles Annotation Search
            If filter.AnnotationText.Length > 0 AndAlso filter.ProjectID > 0 Then
                ' Annotation search also needs a positive ProjectID, which is passed to the
                ' criterion together with the text.
                filter.FileSearchCriterias.Add(New CyreRa.FileSearchCriteria.AnnotationTextCriteria(filter.ProjectID, filter.AnnotationText))
            End If

            ' MultiStatusID replaces any single status. Every criterion whose type name ends in
            ' StatusCriteria is removed one at a time until none remain, and one
            ' MultiStatusIDCriteria is added in their place.
            If filter.MultiStatusID.Count > 0 Then
                Dim statusCriteria As CyreRa.FileSearchCriteria.StatusCriteria = CType(filter.FileSearchCriterias.Where(Function(x) x.GetType().ToString().EndsWith("StatusCriteria")).FirstOrDefault(), CyreRa.FileSearchCriteria.StatusCriteria)
                Do While statusCriteria IsNot Nothing
                    filter.FileSearchCriterias.Remove(statusCriteria)
                    statusCriteria = CType(filter.FileSearchCriterias.Where(Function(x) x.GetType().ToString().EndsWith("StatusCriteria")).FirstOrDefault(), CyreRa.FileSearchCriteria.StatusCriteria)
                Loop

                ' Each entry goes through CStr and Integer.Parse, so a non-numeric entry throws.
                ' Unless Status is -999, it is appended as an extra element. For example,
                ' MultiStatusID {2, 5} with Status 1 sizes the array to two and fills [2, 5].
                ' ReDim Preserve then grows it to three and stores 1, giving [2, 5, 1].
                Dim StatusIDs(filter.MultiStatusID.Count - 1) As Integer
                Dim ii As Integer = 0
                For Each StatusID In filter.MultiStatusID
                    StatusIDs(ii) = Integer.Parse(CStr(StatusID))
                    ii = ii + 1
                Next

                If CInt(filter.Status) <> -999 Then
                    ReDim Preserve StatusIDs(filter.MultiStatusID.Count)
                    StatusIDs(ii) = CType(filter.Status, Integer)
                End If
                filter.FileSearchCriterias.Add(New CyreRa.FileSearchCriteria.MultiStatusIDCriteria(StatusIDs))
            End If

            ' User lists filter only when Status is CheckedOut; with any other status MultiUserID
            ' is ignored. Entries are parsed like the status IDs, so a non-numeric one throws.
            If filter.MultiUserID.Count > 0 And filter.Status = Core.Models.Enums.FileStatus.CheckedOut Then
                Dim UserIDs(filter.MultiUserID.Count - 1) As Integer
                Dim ii As Integer = 0
                For Each UserID In filter.MultiUserID
                    UserIDs(ii) = Integer.Parse(CStr(UserID))
                    ii = ii + 1
                Next
                filter.FileSearchCriterias.Add(New CyreRa.FileSearchCriteria.MultiUserIDCriteria(UserIDs))
            End If
            '
            ' BEGIN SPECIAL CONDITIONS
            ' Does the filter contain MULTI-IDs?
            If filter.MultiIDs IsNot Nothing AndAlso filter.MultiIDs.Count > 0 Then
                filter.FileSearchCriterias.Add(New CyreRa.FileSearchCriteria.MultiIDCriteria(filter.MultiIDs))
            End If


            ' Key lists need a positive ProjectID. The keys are joined into one string separated
            ' by Environment.NewLine, so keys A and B are passed as A, a line break, then B.
            If filter.MultiKeys.Count > 0 And filter.ProjectID > 0 Then
                Dim keyArray(filter.MultiKeys.Count - 1) As String
                Dim ii As Integer = 0
                For Each key In filter.MultiKeys
                    keyArray(ii) = key.ToString()
                    ii = ii + 1
                Next

                filter.FileSearchCriterias.Add(New CyreRa.FileSearchCriteria.MultiKeyCriteria(filter.ProjectID, String.Join(System.Environment.NewLine, keyArray)))
            End If

            Dim f As Core.Models.Field
            Dim fs As CyreRa.FileSearchCriteria.FieldSortCriteria = Nothing

            Dim oDir As Core.Models.Enums.SearchDirections = Core.Models.Enums.SearchDirections.Ascending
            ' Sort text is upper-cased before matching, and direction defaults to ascending. A
            ' FIELDn sort strips FIELD, then ASC or DESC, and parses what is left as the field
            ' number. For example, Field3 desc becomes FIELD3 DESC, then 3 DESC, then Descending
            ' with number 3. Leftover text that is not a number makes Convert.ToInt32 throw. A
            ' number with no matching FieldNumber in the resolved field list adds no sort.
            If Not String.IsNullOrEmpty(filter.Sort) Then
                Dim searchString As String = filter.Sort.ToUpper
                If searchString.StartsWith("FIELD") Then
                    Dim tmpString As String = searchString
                    tmpString = tmpString.Replace("FIELD", "")
                    If tmpString.Contains("ASC") Then
                        oDir = Core.Models.Enums.SearchDirections.Ascending
                        tmpString = tmpString.Replace("ASC", "")
                    End If
                    If tmpString.Contains("DESC") Then
                        oDir = Core.Models.Enums.SearchDirections.Descending
                        tmpString = tmpString.Replace("DESC", "")
                    End If
                    Dim fieldNumber As Integer = Convert.ToInt32(tmpString.Trim())
                    For Each f In fields
                        If f.FieldNumber = fieldNumber Then
                            fs = New CyreRa.FileSearchCriteria.FieldSortCriteria(f.FieldID, oDir)
                            filter.FileSearchCriterias.Add(fs)
                        End If
                    Next
                ElseIf searchString.Contains("DATECHANGED") Then
                    If searchString.Contains("ASC") Then
                        oDir = Core.Models.Enums.SearchDirections.Ascending
                    End If
                    If searchString.Contains("DESC") Then
                        oDir = Core.Models.Enums.SearchDirections.Descending
                    End If
                    filter.FileSearchCriterias.Add(New CyreRa.FileSearchCriteria.FieldSortCriteria(-999, oDir))
                End If
            End If
            Dim ds As DataSet
            ' The search runs only when at least one criterion exists. With none, the result is an
            ' empty FileCollection's Dataset.
            If filter.FileSearchCriterias.Count > 0 Then
                ds = file_factory.GetDataset_From_FileSearchCriterias(filter, fields, MConnection)
                If ds.Tables.Count > 0 Then
                    ' The six model column names in the first table are renamed to their FBOM File
                    ' names, so all six source columns must be present. DocumentCount is added
                    ' with the constant expression 0, which makes it a computed, read-only column
                    ' reading 0 on every row.
                    Dim t As DataTable = ds.Tables(0)
                    t.Columns("CreatedDate").ColumnName = "DateCreated"
                    t.Columns("ModifiedByID").ColumnName = "ChangedBy"
                    t.Columns("ModifiedDate").ColumnName = "DateChanged"
                    t.Columns("DestructionDate").ColumnName = "Destruction"
                    t.Columns("StartedDate").ColumnName = "DateStarted"
                    t.Columns("LabelPrintedDate").ColumnName = "LabelPrinted"
                    t.Columns.Add("DocumentCount", GetType(Integer), CStr(0))

                    ' Field1 to Field20 are made to exist as string columns, so code reading any
                    ' slot works even when the project defines fewer fields.
                    For idx As Integer = 1 To 20
                        If Not t.Columns.Contains(String.Format("Field{0}", idx)) Then
                            t.Columns.Add(String.Format("Field{0}", idx), GetType(String))
                        End If
                    Next
                End If
            Else
                ds = (New FileCollection).Dataset
            End If

            ' A table named Table1 whose first column is DocumentID is taken as the full-text
            ' document ID list. It is renamed FullTextDocumentIDs and detached, so CountDataSet
            ' runs without it, and is then put back or replaced below.
            Dim FieldValuesTable As DataTable = Nothing
            For Each dt As DataTable In ds.Tables
                If dt.TableName = "Table1" Then
                    If dt.Columns.Count > 0 Then
                        If dt.Columns.Item(0).ColumnName = "DocumentID" Then
                            dt.TableName = "FullTextDocumentIDs"
                            FieldValuesTable = dt
                        End If
                    End If
                End If
            Next
            If FieldValuesTable IsNot Nothing Then
                ds.Tables.Remove(FieldValuesTable)
            End If

            FBFunctions.CountDataSet(ds)
            ' Each branch hands a FullTextDocumentIDs table to the helpers or to ds. Single-file,
            ' zero-file and multi-ID searches get a new one built with a String DocumentID column
            ' and String.Empty. Otherwise, a detached result table is re-added as it was. Failing
            ' that, a table with an Integer DocumentID column is created.
            If filter.FileID > 0 Or filter.FileID = -100 Or filter.MultiIDs.Count > 0 Then
                FBFunctions.DataSet_AddTableAndColumnRow(ds, "FullTextDocumentIDs", "DocumentID", String.Empty.GetType, String.Empty)
            ElseIf FieldValuesTable IsNot Nothing Then
                ds.Tables.Add(FieldValuesTable)
            Else
                Dim fileIDs As DataTable = FBFunctions.DataSet_AddTableAndColumn(ds, "FullTextDocumentIDs", "DocumentID", GetType(Integer))
            End If
            Return ds
        End Function

#End Region
        ''' <summary>
        ''' Appends one field-value criterion for one field slot when either the from or the to
        ''' value is non-blank. The criterion type is chosen by field.Type, and LineItemsMode is
        ''' passed through unchanged. The character-like types use only the from value, so a to
        ''' value alone still yields a StringCriteria carrying the blank from value. Field types not
        ''' listed in the Select add nothing.
        ''' </summary>
        Private Sub FieldFilterAssign(filter As Core.Models.Filters.FileFilter, field As Core.Models.Field, FieldFilterValue As String, FieldToFilterValue As String, files As FileCollection, LineItemsMode As Boolean)
            If Not String.IsNullOrWhiteSpace(FieldFilterValue) Or Not String.IsNullOrWhiteSpace(FieldToFilterValue) Then
                Select Case field.Type
                    Case Core.Models.Enums.FieldType.Character, CType(6, Core.Models.Enums.FieldType), CType(7, Core.Models.Enums.FieldType), CType(9, Core.Models.Enums.FieldType), CType(10, Core.Models.Enums.FieldType)
                        filter.FileSearchCriterias.Add(New CyreRa.FieldValueCriteria.StringCriteria(field.FieldID, FieldFilterValue, LineItemsMode))
                    Case Core.Models.Enums.FieldType.Date_
                        Dim d As Date
                        Dim fromD As Nullable(Of Date) = Nothing
                        If Not String.IsNullOrEmpty(FieldFilterValue) Then
                            ' Date, Numeric and Currency parse each end separately and leave an
                            ' end Nothing when it is blank or does not parse. For example, Numeric
                            ' from 10 and to abc gives NumericCriteria(id, 10, Nothing, mode), and
                            ' 10.5 fails Integer.TryParse. Date.TryParse and Decimal.TryParse
                            ' follow the current culture.
                            If Date.TryParse(FieldFilterValue, d) Then
                                fromD = d
                            End If
                        End If
                        Dim toD As Nullable(Of Date) = Nothing
                        If Not String.IsNullOrEmpty(FieldToFilterValue) Then
                            If Date.TryParse(FieldToFilterValue, d) Then
                                toD = d
                            End If
                        End If
                        filter.FileSearchCriterias.Add(New CyreRa.FieldValueCriteria.DateCriteria(field.FieldID, fromD, toD, LineItemsMode))
                    Case Core.Models.Enums.FieldType.Numeric
                        Dim d As Integer
                        Dim fromD As Nullable(Of Integer) = Nothing
                        If Not String.IsNullOrEmpty(FieldFilterValue) Then
                            If Integer.TryParse(FieldFilterValue, d) Then
                                fromD = d
                            End If
                        End If
                        Dim toD As Nullable(Of Integer) = Nothing
                        If Not String.IsNullOrEmpty(FieldToFilterValue) Then
                            If Integer.TryParse(FieldToFilterValue, d) Then
                                toD = d
                            End If
                        End If
                        filter.FileSearchCriterias.Add(New CyreRa.FieldValueCriteria.NumericCriteria(field.FieldID, fromD, toD, LineItemsMode))
                    Case Core.Models.Enums.FieldType.Currency
                        Dim d As Decimal
                        Dim fromD As Nullable(Of Decimal) = Nothing
                        If Not String.IsNullOrEmpty(FieldFilterValue) Then
                            If Decimal.TryParse(FieldFilterValue, d) Then
                                fromD = d
                            End If
                        End If
                        Dim toD As Nullable(Of Decimal) = Nothing
                        If Not String.IsNullOrEmpty(FieldToFilterValue) Then
                            If Decimal.TryParse(FieldToFilterValue, d) Then
                                toD = d
                            End If
                        End If
                        filter.FileSearchCriterias.Add(New CyreRa.FieldValueCriteria.DecimalCriteria(field.FieldID, fromD, toD, LineItemsMode))
                End Select
            End If
        End Sub

#Region "Methods - iPersistence"
        ''' <summary>
        ''' Saves one FBOM document through DocumentFactory and returns its DocumentID. The steps
        ''' run in this order: convert and default the model, write it, copy the ID back, and stamp
        ''' child collections with the document's OriginID. Only then is the binary content written,
        ''' optionally encrypted, after which a new document held as Deleted is switched back to
        ''' Active.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Document(document As Document) As Int64
            ' BEGIN SPECIAL CONDITIONSSB
            ' Confirm Document is being saved
            ' Code Protector for documents saved without ID or Status.
            ' This will happen when documents are stored in memory table by
            ' certain bulk processes. (Eg. AutoI Sequential Save Method)
            Dim UserSetAsDeleted As Boolean = False
            ' A new Active document with binary content to store is first saved with status
            ' Deleted and remembered in UserSetAsDeleted. It becomes Active again only after the
            ' binary write succeeds, so if that write throws, the record stays Deleted.
            If document.DocumentID = 0 AndAlso document.Status = FBEnumerations.DocumentStatus.Active AndAlso document.BinaryData IsNot Nothing AndAlso document.AllowSaveBinaryData = True Then
                UserSetAsDeleted = True
                document.Status = FBEnumerations.DocumentStatus.Deleted
            End If

            ' Legacy Support. Convert all properties from 7.5 model to 8.  
            Dim factory As New Core.DAL.Factories.DocumentFactory
            Dim models_Document As Core.Models.Document = DocumentConverter.ConvertFBOMToDocumentModel(document)

            ' CreatedByID needs to be set if it hasn't been.
            ' Added for Workflow Custom Actions. New Documents are often created, but the CreatedByID hasn't been set.
            If models_Document.CreatedByID = 0 Then
                ' A CreatedByID of 0 is filled in. For a new document it comes from LoggedInUser
                ' of the Business ancestor, which must exist because the lookup result is used
                ' without a check. For an existing document it comes from document.UserCreated
                ' when that is non-zero.
                If models_Document.DocumentID = 0 Then
                    ' This is a new document. The CreatedByID needs to be the LoggedInUserID. 
                    Dim module_Business As Business.BaseBusiness = CType(document.FindParent(FBEnumerations.ObjectType.Business), Business.BaseBusiness)
                    models_Document.CreatedByID = module_Business.LoggedInUser.ID

                Else
                    If document.UserCreated <> 0 Then models_Document.CreatedByID = document.UserCreated
                End If
            End If

            ' FullTextOnly writes only the contents through UpdateContents and returns the
            ' existing DocumentID. It writes no binary data and touches no children, and a status
            ' switched to Deleted above is restored first.
            If document.SaveStyle = FBEnumerations.DocumentSaveStyle.FullTextOnly Then
                factory.UpdateContents(models_Document, MConnection)
                If UserSetAsDeleted Then document.Status = FBEnumerations.DocumentStatus.Active
                Return document.DocumentID
            End If
            '
            ' Check for 0-Byte documents (Form Channel Security Signatures)
            If document.BinaryData IsNot Nothing Then
                ' The stored size follows the in-memory binary length, 0 for an empty array. When
                ' BinaryData is Nothing, the converted model keeps the size the converter gave it.
                If document.BinaryData.Length > 0 Then
                    models_Document.DocumentSizeInBytes = document.BinaryData.Length
                Else
                    models_Document.DocumentSizeInBytes = 0
                End If
            End If

            ' A DocumentDate equal to the fixed default date is replaced by DateCreated in the
            ' model only; the FBOM document keeps its own DocumentDate.
            If document.DocumentDate = #1/1/1990# Then
                models_Document.DocumentDate = document.DateCreated
            End If

            ' Commit Document to Data-tier
            factory.SaveDocument(models_Document, MConnection)
            ' For a new row the ID is read back from the model after SaveDocument, so the FBOM
            ' document and the caller both see it.
            document.DocumentID = models_Document.DocumentID

            ' BEGIN SPECIAL CONDITIONS FOR CHILD COLLECTIONS
            ' Unfortunatly, some child collections require the foriegn key (DocumentID) in
            ' order for population.. so we will loop back through and do some massaging
            ' Perhaps this can be done within the Populate() Method?
            Using Cmd As New SqlCommand
                ' Each child collection receives document.OriginID as its key, not DocumentID.
                ' Extended properties receive it as OwnerID.
                For Each subject_Annotation As Annotation In document.Annotations
                    subject_Annotation.DocumentID = document.OriginID
                Next
                '
                For Each subject_DocumentComment As DocumentComment In document.Comments
                    subject_DocumentComment.DocumentID = document.OriginID
                Next
                '
                For Each subject_DocumentRel As DocumentRel In document.DocumentRels
                    subject_DocumentRel.DocumentID = document.OriginID
                Next
                '
                For Each subject_DocumentSec As DocumentSec In document.DocumentSecs
                    subject_DocumentSec.DocumentID = document.OriginID
                Next
                '
                For Each subject_DocumentSig As DocumentSig In document.DocumentSigs
                    subject_DocumentSig.DocumentID = document.OriginID
                Next
                '
                For Each subject_EformData As EformData In document.EformData
                    subject_EformData.DocumentID = document.OriginID
                Next
                '
                For Each subject_EformDetails As EformDetail In document.EformDetails
                    subject_EformDetails.DocumentID = document.OriginID
                Next
                '
                For Each subject_ExtendedProperty As ExtendedProperty In document.ExtendedProperties
                    subject_ExtendedProperty.OwnerID = document.OriginID
                Next
            End Using
            ' Finished: Commit Document to Data Tier.

            ' Save Binary Data
            If document.AllowSaveBinaryData AndAlso document.BinaryData IsNot Nothing Then
                ' Binary content is written only when AllowSaveBinaryData is set and data exists.
                ' Encrypted documents need the Business ancestor, whose Settings are filled on
                ' demand. The EncryptionType, EncryptionKey and EncryptionIV settings are loaded
                ' onto this instance before EncryptData runs, and AddEncHeader is applied to the
                ' encrypted bytes. Encrypted content is saved with -1 as the third argument, plain
                ' content with 0.
                Dim parent_Business As Business.BaseBusiness = CType(document.FindParent(FBEnumerations.ObjectType.Business), Business.BaseBusiness)
                If document.Encrypted Then
                    Dim BinaryStream() As Byte = document.BinaryData
                    If document.Encrypted Then
                        If parent_Business Is Nothing Then
                            Throw New FBException("Cannot find Business object for encryption.")
                        End If
                        If Not parent_Business.Settings.Filled Then
                            parent_Business.Settings.Fill()
                        End If
                        EncryptionType = CType(parent_Business.Settings.GetPropertyValue("EncryptionType"), FBEnumerations.EncryptionType)
                        EncryptionKey = parent_Business.Settings.GetPropertyValue("EncryptionKey")
                        EncryptionIv = parent_Business.Settings.GetPropertyValue("EncryptionIV")
                        BinaryStream = EncryptData(BinaryStream)
                        BinaryStream = FBFunctions.AddEncHeader(BinaryStream)
                    End If
                    ' When IsADEnabled is set, WindowsIdentity.Impersonate(IntPtr.Zero) runs the
                    ' write under the process identity. Disposing the context at End Using
                    ' restores the caller's identity.
                    If parent_Business.IsADEnabled Then
                        Using context As WindowsImpersonationContext = WindowsIdentity.Impersonate(IntPtr.Zero)
                            Me.SaveBinaryData(document, BinaryStream, -1)
                        End Using
                    Else
                        Me.SaveBinaryData(document, BinaryStream, -1)
                    End If
                Else
                    ' The unencrypted path checks for a missing Business before reading
                    ' IsADEnabled. When none is found, it writes without changing identity.
                    If parent_Business IsNot Nothing AndAlso parent_Business.IsADEnabled Then
                        Using context As WindowsImpersonationContext = WindowsIdentity.Impersonate(IntPtr.Zero)
                            Me.SaveBinaryData(document, document.BinaryData, 0)
                        End Using
                    Else
                        Me.SaveBinaryData(document, document.BinaryData, 0)
                    End If
                End If
                ' Second save of a document held as Deleted: the model is set Active and saved
                ' again, then the FBOM status follows. A failure is rethrown as
                ' Document_Commit_Error with the original exception inside.
                If UserSetAsDeleted Then
                    Try
                        models_Document.Status = Core.Models.Enums.DocumentStatus.Active
                        factory.SaveDocument(models_Document, MConnection)
                        document.Status = FBEnumerations.DocumentStatus.Active
                    Catch exception As Exception
                        Throw New FBException(FBEnumerations.ErrorCodes.Document_Commit_Error, exception)
                    End Try
                End If
            End If

            ' Returns the model's ID, which equals document.DocumentID after the earlier copy.
            Return models_Document.DocumentID
        End Function

        ''' <summary>
        ''' Saves a field and writes the assigned FieldID back to the FBOM field. The project's
        ''' field list is read before the save. When it is empty, KeyField is forced to True, so the
        ''' first field saved for a project becomes its key field. In every other case KeyField
        ''' keeps the value the converter gave it.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Field(field As Field) As Int64
            Dim factory As New Core.DAL.Factories.FieldFactory
            Dim model_Field As Core.Models.Field = FieldConverter.ConvertFBOMToFieldModel(field)
            Dim fields As List(Of Core.Models.Field) = New Core.DAL.Factories.FieldFactory().GetProjectFieldList(CType(field.ProjectID, Int32), MConnection)
            If fields.Count < 1 Then
                model_Field.KeyField = True
            End If
            '
            factory.SaveField(model_Field, MConnection)
            field.FieldID = model_Field.FieldID
            Return model_Field.FieldID
        End Function

        ''' <summary>
        ''' Saves a file and its field values, recomputing line-item sums, then stamps child
        ''' collections with the FileID and writes audit entries. Auditing depends on the
        ''' ActivityAuditLevel setting. The old file and both project names are read before the save
        ''' so they can be compared afterwards. When the file has a RemoteID, that parent file is
        ''' reloaded and saved again through this same method.
        ''' </summary>
        Public Overrides Function SaveObjectItem_File(file As File) As Int64
            Dim file_Factory As New Core.DAL.Factories.FileFactory
            Dim ff_Factory As New Core.DAL.Factories.FileFieldValueFactory
            Dim SettingFactory As New Core.DAL.Factories.SettingFactory
            Dim ProjectFactory As New Core.DAL.Factories.ProjectFactory
            Dim SettingsModel As Core.Models.Setting = SettingFactory.GetSetting("ActivityAuditLevel", MConnection)
            Dim CreateAuditEntry As Boolean = False
            If SettingsModel IsNot Nothing Then
                ' The check is a substring test on the setting's text, so a value of 2 or 3 turns
                ' auditing on.
                If "2,3".Contains(SettingsModel.PropertyValue) Then
                    CreateAuditEntry = True
                End If
            End If

            Dim oldFileModel As Core.Models.File = Nothing
            Dim oldProjectString As String = String.Empty
            Dim newProjectString As String = String.Empty
            Dim NewFile As Boolean = (file.FileID = 0)

            ' Old state is captured before any write. For an existing file, the old and new
            ' projects are formatted as Name (ID); for example, a project named Invoices with ID 7
            ' gives Invoices (7).
            If CreateAuditEntry Then
                If file.FileID > 0 Then
                    oldFileModel = file_Factory.GetFile(New Core.Models.Filters.FileFilter() With {.FileID = file.FileID}, MConnection)
                End If
                If Not NewFile Then
                    Dim ProjectModel = ProjectFactory.GetProject_By_ProjectID(oldFileModel.ProjectId, MConnection)
                    oldProjectString = String.Format("{0} ({1})", ProjectModel.Name, oldFileModel.ProjectId)
                    Dim newProjectModel = ProjectFactory.GetProject_By_ProjectID(file.ProjectID, MConnection)
                    newProjectString = String.Format("{0} ({1})", newProjectModel.Name, file.ProjectID)
                End If
            End If

            ' Legacy Support. Convert all properties from 7.5 model to 8.  
            Dim models_File As Core.Models.File = FileConverter.ConvertFBOMToFileModel(file)

            ' -- Obtain the current Project Design
            Dim fields_list As List(Of Core.Models.Field) = New Core.DAL.Factories.FieldFactory().GetProjectFieldList(CType(file.ProjectID, Int32), MConnection)

            '-- Line Item Code to recalculate the File
            'This code will change WHEN WORKFLOW is moved to INCLUDE-based Design. Entire block will get moved and converted into a LineItem Function
            Dim lis_fields As List(Of Core.Models.Field) = (From f As Core.Models.Field In fields_list
                                                            Where f.IsCalculation AndAlso f.CalculationFormula.Contains("$$LISUM$$")).ToList

            '  ------------------------------------------------------------------------
            Dim li_fl As List(Of Core.Models.File) = New List(Of Core.Models.File)
            ' lis_summarizefield stays 0, and li_fl stays empty, when the file is new or the
            ' project has no calculated field whose formula contains $$LISUM$$.
            Dim lis_summarizefield As Integer = 0
            ' Only the first $$LISUM$$ field is used. Its LineItemSumField is looked up to find
            ' the FieldNumber being summed. The line items are the Live files whose RemoteID
            ' equals this FileID, and each has its stored values mapped into its Field array.
            If file.FileID > 0 AndAlso lis_fields.Count > 0 Then
                'Get the field we are summarizing based on the license summarize field
                Dim field_factory As New Core.DAL.Factories.FieldFactory
                Dim field_filter As New Core.Models.Filters.FieldFilter
                field_filter.FieldID = lis_fields(0).LineItemSumField
                Dim lisf_data As Core.Models.Field = field_factory.GetField(field_filter, MConnection)
                lis_summarizefield = lisf_data.FieldNumber

                'Get Files in this file (file.FileID is the RemoteID
                Dim li_file_filter As Core.Models.Filters.FileFilter = New Core.Models.Filters.FileFilter
                li_file_filter.FileSearchCriterias = New List(Of Core.Models.Interfaces.IFileSearchCriteria)
                li_file_filter.FileSearchCriterias.Add(New CyreRa.FileSearchCriteria.RemoteIDCriteria(file.FileID))
                li_file_filter.FileSearchCriterias.Add(New CyreRa.FileSearchCriteria.StatusCriteria(Core.Models.Enums.FileStatus.Live))

                ' FindFields resolves the two criteria into the filter that GetFiles then reads,
                ' so the two calls must run in this order.
                li_file_filter = file_Factory.FindFiles(li_file_filter, fields_list, MConnection)

                li_fl = file_Factory.GetFiles(li_file_filter, MConnection)

                Dim LineItemFieldList As List(Of Core.Models.Field) = New List(Of Core.Models.Field)
                ' The line items' field definitions come from the project that owns the summed
                ' field, which can differ from this file's project.
                LineItemFieldList = New Core.DAL.Factories.FieldFactory().GetProjectFieldList(CType(lisf_data.ProjectID, Int32), MConnection)

                For Each lifile As Core.Models.File In li_fl
                    Dim filefieldvalues = ff_Factory.GetFileFieldValues(lifile.FileID, MConnection)
                    Call FieldConverter.ConvertFileFieldValueListToFieldArray(lifile, LineItemFieldList, filefieldvalues)
                Next
            End If


            ' Convert Field Array to FileFieldValue List(Of T)
            If file.FileID <> 0 Then
                ' An existing file's stored field values are loaded first, so the conversion works
                ' on them together with the Field array, the loaded line items and the summed
                ' field number. For a new file, nothing is loaded here.
                models_File.FileFieldValues = ff_Factory.GetFileFieldValues(file.FileID, MConnection)
            End If
            FieldConverter.ConvertFieldArrayToFileFieldValueList(models_File, fields_list, li_fl, lis_summarizefield)
            ' Finished!

            file.FileID = file_Factory.SaveFile(models_File, MConnection).FileID

            ' Update cached value on File Field.
            ' Call Save() on each record in the collection
            If file.RemoteID > 0 Then
                'Call the FileFactory to get this file (filter.RemoteID = file.RemoteID)
                Dim FileFilter = New Core.Models.Filters.FileFilter()
                ' The parent is reloaded by FileID equal to RemoteID after this file has been
                ' saved. Its values are mapped into its Field array using its own project's
                ' fields, then it is converted to FBOM and passed back into SaveObjectItem_File.
                ' That call reloads the parent's Live line items, this one included, for its
                ' $$LISUM$$ fields.
                FileFilter.FileID = file.RemoteID
                Dim RemoteFile = file_Factory.GetFile(FileFilter, MConnection)
                '-- Obtain the current Project Design
                Dim RemoteFile_flds As List(Of Core.Models.Field) = New List(Of Core.Models.Field)
                RemoteFile_flds = New Core.DAL.Factories.FieldFactory().GetProjectFieldList(CType(RemoteFile.ProjectId, Int32), MConnection)
                '-- Get the FileFieldValues
                Dim RemoteFile_ffvs As List(Of Core.Models.FileFieldValueBase) = ff_Factory.GetFileFieldValues(RemoteFile.FileID, MConnection)
                '-- Now call ConvertFileFieldValueListToFieldArray to map the field values into $$LISUM$$ field
                Call FieldConverter.ConvertFileFieldValueListToFieldArray(RemoteFile, RemoteFile_flds, RemoteFile_ffvs)
                ' WARNING, infinite loop, if remote file is a lineitem as well...
                Dim r_fbom As File = FileConverter.ConvertFileModelToFBOM(RemoteFile)
                RemoteFile.FileID = SaveObjectItem_File(r_fbom)
            End If

            ' Child collections are keyed to FileID only after SaveFile, so the children of a new
            ' file receive the newly assigned ID. Extended properties take it as OwnerID.
            For Each subject_CAR As CAR In file.CARs
                subject_CAR.FileID = file.FileID
            Next
            For Each subject_ChecklistItem As ChecklistItem In file.Checklist
                subject_ChecklistItem.FileID = file.FileID
            Next
            For Each subject_Checkout As Checkout In file.Checkouts
                subject_Checkout.FileID = file.FileID
            Next
            For Each subject_Document As Document In file.Documents
                subject_Document.FileID = file.FileID
            Next
            For Each subject_ExtendedProperty As ExtendedProperty In file.ExtendedProperties
                subject_ExtendedProperty.OwnerID = file.FileID
            Next
            For Each subject_ExtraData As ExtraData In file.ExtraData
                subject_ExtraData.FileID = file.FileID
            Next
            For Each subject_FileLabel As FileLabel In file.FileLabels
                subject_FileLabel.FileID = file.FileID
            Next

            Dim ComparisonString As String = String.Empty

            ' For an existing file whose ProjectID changed, one Move entry is logged with the old
            ' and new project strings, and no per-field entries. Otherwise, every Field1 to
            ' Field20 slot that differs logs Add for a new file or Edit for an existing one. For
            ' example, Field3 going from A to B logs Edit for slot 3 with A and B.
            If CreateAuditEntry Then
                If Not NewFile AndAlso file.ProjectID <> oldFileModel.ProjectId Then
                    LogObjectChange(file.FileID, FBEnumerations.ObjectType.FileTransfer, file.ChangedBy, FBEnumerations.ChangeLogType.Move, 0, oldProjectString, newProjectString)
                Else
                    For idx As Integer = 1 To 20
                        ' A new file has no old model, so the old value is empty. Slots left blank
                        ' log nothing, because Visual Basic compares Nothing and an empty string
                        ' as equal.
                        Dim oldVal As String = If(IsNothing(oldFileModel), String.Empty, oldFileModel.Field(idx))
                        Dim newVal As String = file.Field(idx)

                        If oldVal <> newVal Then
                            Dim ChangeLogType As FBEnumerations.ChangeLogType = If(NewFile, FBEnumerations.ChangeLogType.Add, FBEnumerations.ChangeLogType.Edit)
                            LogObjectChange(file.FileID, FBEnumerations.ObjectType.File, file.ChangedBy, ChangeLogType, idx, oldVal, newVal)
                        End If
                    Next
                End If
            End If
            Return file.FileID
        End Function

        ''' <summary>
        ''' Deletes a document row through DocumentFactory, using its ID, status and UserFiled. For
        ''' an active document (status 0) it also removes the stored content, the pages and the
        ''' revisions' stored files, unless the DocDelete setting is 2. Revisions are gathered
        ''' before the row is deleted, through GetCollection_Documents with DocumentRevID set to
        ''' this document and status Revision. Returns True whenever no exception is raised.
        ''' </summary>
        Public Overrides Function DeleteObjectItem_Document(document As Document) As Boolean
            Dim module_Business As Business.BaseBusiness = CType(document.FindParent(FBEnumerations.ObjectType.Business), Business.BaseBusiness)
            '
            ' BEGIN SPECIAL CONDITIONS:
            ' RE: S3 - If User is deleting an active document (not revision) then
            ' we will need to grab the ParentDocumentID records so we can remove all 
            ' of those files as well.
            Using documents As New DocumentCollection
                ' Revisions are collected only for a status 0 document attached to a file (FileID
                ' > 0). DocDelete is read through CDbl, so it must be numeric text.
                If CInt(document.Status) = 0 AndAlso document.FileID > 0 Then
                    If CDbl(module_Business.Settings.GetPropertyValue("DocDelete")) <> 2 Then
                        documents.Filter.DocumentRevID = document.DocumentID
                        documents.Filter.Status = FBEnumerations.DocumentStatus.Revision
                        Dim ds = GetCollection_Documents(documents)
                        documents.Populate(ds)
                    End If
                End If
                '

                Dim filter As Core.Models.Filters.DocumentFilter = New Core.Models.Filters.DocumentFilter() With {.DocumentID = document.DocumentID, .Status = document.Status, .UserFiled = document.UserFiled}
                Dim fact As New Core.DAL.Factories.DocumentFactory
                Dim rowsAffected As Int64 = fact.DeleteDocument(filter, MConnection)

                ' A document whose status is Deleted has its extended properties flagged Deleted
                ' before SyncCollection_ExtendedProperties, so the sync receives them as
                ' deletions.
                If document.Status = FBEnumerations.DocumentStatus.Deleted Then
                    ' Workspace delete SyncExtendedProperty message
                    For Each EP As ExtendedProperty In document.ExtendedProperties
                        EP.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Deleted
                    Next
                    SyncCollection_ExtendedProperties(document.ExtendedProperties)
                End If

                ' Physical removal happens only for status 0 with DocDelete not 2.
                ' GetDocumentFileName returns the main path and fills additionalFilePath. A path
                ' starting with S3:, in any letter case, goes through the S3 helpers; any other
                ' path goes through System.IO, where failures are rethrown as
                ' Document_Delete_Custom_Error. Files that do not exist are skipped either way.
                If CInt(document.Status) = 0 AndAlso CDbl(module_Business.Settings.GetPropertyValue("DocDelete")) <> 2 Then
                    Dim additionalFilePath As String = String.Empty
                    Dim DocumentPath As String = GetDocumentFileName(document, additionalFilePath)
                    If Not DocumentPath.ToUpper.StartsWith("S3:") Then
                        Try
                            If System.IO.File.Exists(DocumentPath) Then
                                System.IO.File.Delete(DocumentPath)
                            End If
                            If System.IO.File.Exists(additionalFilePath) Then
                                System.IO.File.Delete(additionalFilePath)
                            End If
                        Catch exception As Exception
                            Throw New FBException(FBEnumerations.ErrorCodes.Document_Delete_Custom_Error, exception)
                        End Try
                    Else
                        If AWS_S3.Functions.S3Exists(DocumentPath) Then AWS_S3.Functions.S3DeleteItem(DocumentPath)
                        If AWS_S3.Functions.S3Exists(additionalFilePath) Then AWS_S3.Functions.S3DeleteItem(additionalFilePath)
                    End If

                    ' BEGIN SPECIAL CONDITIONS
                    ' Retrieve the Images in the Document
                    ' So that we can redact them from the FTP folder
                    Using Pages As New PageCollection
                        ' Pages are read by DocumentID, and each one is passed to
                        ' DeleteObjectItem_Page after the document's own files are gone.
                        Pages.Filter.DocumentID = document.DocumentID
                        Pages.Populate(GetCollection_Pages(Pages))
                        For Each Page As Page In Pages
                            DeleteObjectItem_Page(Page)
                        Next
                    End Using

                    ' If any Revisions exist with the Document
                    If documents IsNot Nothing Then
                        ' Each collected revision's main and additional files are removed with the
                        ' same storage choice as the document. Here, S3 calls sit inside the Try
                        ' too, so any failure becomes DocumentRevision_Delete_Custom_Error.
                        For Each revision As Document In documents
                            Dim adrevisionfile As String = String.Empty
                            Dim revisionfilepath As String = GetDocumentFileName(revision, adrevisionfile)
                            Try
                                If Not DocumentPath.ToUpper.StartsWith("S3:") Then
                                    If System.IO.File.Exists(revisionfilepath) Then
                                        System.IO.File.Delete(revisionfilepath)
                                    End If
                                    If System.IO.File.Exists(adrevisionfile) Then
                                        System.IO.File.Delete(adrevisionfile)
                                    End If
                                Else
                                    If AWS_S3.Functions.S3Exists(revisionfilepath) Then AWS_S3.Functions.S3DeleteItem(revisionfilepath)
                                    If AWS_S3.Functions.S3Exists(adrevisionfile) Then AWS_S3.Functions.S3DeleteItem(adrevisionfile)
                                End If
                            Catch exception As Exception
                                Throw New FBException(FBEnumerations.ErrorCodes.DocumentRevision_Delete_Custom_Error, exception)
                            End Try
                        Next
                    End If
                End If

                Return True
            End Using
        End Function

        ''' <summary>
        ''' Before deleting a field, removes it from the project's advanced-search entries. The
        ''' project comes from the Business ancestor. Any failure, here or in the delete itself, is
        ''' rethrown as Field_Delete_Custom_Error, and if this first step fails, the field is not
        ''' deleted.
        ''' </summary>
        Public Overrides Function DeleteObjectItem_Field(field As Field) As Boolean
            Try
                Dim module_Business = CType(field.FindParent(FBEnumerations.ObjectType.Business), Business.BaseBusiness)
                ' The filter is set before Fill, so only this project's FBWeb_V6AdvancedSearch
                ' properties that reference fields are loaded. Those whose value equals the field
                ' name are flagged Deleted.
                Dim ProjectObject As Project = DirectCast(module_Business.GetObjectItem(FBEnumerations.ObjectType.Project, field.ProjectID), Project)
                ProjectObject.ExtendedProperties.Filter.ObjectID = ProjectObject.ProjectID
                ProjectObject.ExtendedProperties.Filter.PropertyKey = "FBWeb_V6AdvancedSearch"
                ProjectObject.ExtendedProperties.Filter.ReferenceObjectType = FBEnumerations.ObjectType.Field
                ProjectObject.ExtendedProperties.Fill()
                For Each EP As ExtendedProperty In ProjectObject.ExtendedProperties
                    If EP.PropertyValue = field.Name Then
                        EP.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Deleted
                    End If
                Next
                ' Sync sends the Deleted flags; entries for other fields are left as loaded.
                ProjectObject.ExtendedProperties.Sync()
            Catch exception As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.Field_Delete_Custom_Error, exception, Nothing)
            End Try
            ' End of Special Condition Code

            Dim factory As New Core.DAL.Factories.FieldFactory
            ' The field is converted to its model only after the extended properties are synced,
            ' then deleted with DeleteField.
            Dim model_field As Core.Models.Field = FieldConverter.ConvertFBOMToFieldModel(field)
            Try
                factory.DeleteField(model_field, MConnection)
                Return True
            Catch exception As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.Field_Delete_Custom_Error, exception, Nothing)
            End Try
        End Function

        ''' <summary>
        ''' Deletes a file through FileFactory, using the file's ID, its status and ChangedBy as
        ''' UserID. For a Deleted status, the extended property values are blanked and synced, while
        ''' their sync flags are left as they are. A file with a RemoteID then has its parent
        ''' reloaded and re-saved through SaveObjectItem_File, so the parent's $$LISUM$$ fields are
        ''' rebuilt from its current Live line items.
        ''' </summary>
        Public Overrides Function DeleteObjectItem_File(file As File) As Boolean
            Dim filter As Core.Models.Filters.FileFilter = New Core.Models.Filters.FileFilter() With {.FileID = file.FileID, .Status = file.Status, .UserID = file.ChangedBy}
            Dim fact As New Core.DAL.Factories.FileFactory
            Dim ff_fact As New Core.DAL.Factories.FileFieldValueFactory
            Dim rowsAffected As Int64 = fact.DeleteFile(filter, MConnection)

            If file.Status = FBEnumerations.FileStatus.Deleted Then
                ' Workspace delete SyncExtendedProperty message
                For Each EP As ExtendedProperty In file.ExtendedProperties
                    EP.PropertyValue = String.Empty
                Next
                SyncCollection_ExtendedProperties(file.ExtendedProperties)
            End If

            ' Update cached value on File Field.
            ' Call Save() on each record in the collection
            If file.RemoteID > 0 Then
                'Call the FileFactory to get this file (filter.RemoteID = file.RemoteID)
                Dim FileFilter = New Core.Models.Filters.FileFilter()
                ' The parent refresh follows the same steps as in SaveObjectItem_File: load by
                ' RemoteID, map its values with its own project's fields, convert to FBOM, and
                ' save.
                FileFilter.FileID = file.RemoteID
                Dim RemoteFile = fact.GetFile(FileFilter, MConnection)
                '-- Obtain the current Project Design
                Dim RemoteFile_flds As List(Of Core.Models.Field) = New List(Of Core.Models.Field)
                RemoteFile_flds = New Core.DAL.Factories.FieldFactory().GetProjectFieldList(CType(RemoteFile.ProjectId, Int32), MConnection)
                '-- Get the FileFieldValues
                Dim RemoteFile_ffvs As List(Of Core.Models.FileFieldValueBase) = ff_fact.GetFileFieldValues(RemoteFile.FileID, MConnection)
                '-- Now call ConvertFileFieldValueListToFieldArray to map the field values into $$LISUM$$ field
                Call FieldConverter.ConvertFileFieldValueListToFieldArray(RemoteFile, RemoteFile_flds, RemoteFile_ffvs)
                ' WARNING, infinite loop, if remote file is a lineitem as well...
                Dim r_fbom As File = FileConverter.ConvertFileModelToFBOM(RemoteFile)
                RemoteFile.FileID = SaveObjectItem_File(r_fbom)
            End If

            Return True
        End Function

        ''' <summary>
        ''' Delegates to FileFieldValueFactory.GetSumRelatedFileField with this instance's
        ''' MConnection and returns its string result unchanged.
        ''' </summary>
        Public Overrides Function GetSumRelatedFileField(ByVal fileID As Int64, ByVal fieldID As Int64) As String
            Dim ffv_factory As New Core.DAL.Factories.FileFieldValueFactory
            Return ffv_factory.GetSumRelatedFileField(fileID, fieldID, MConnection)
        End Function

#End Region

    End Class
End Namespace
