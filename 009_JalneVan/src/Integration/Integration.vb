Imports JalneVan.Interfaces
Imports System.ComponentModel
Imports System.Xml.Serialization
Namespace Integration
    <Serializable()> _
   Public Class IntegrationCollection
        Inherits BaseCollection
        Implements IGetDataSetWrapper


        Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

        Private m_Filter As New JalneVan.Filter.IntegrationFilter

        Public Shadows Property Filter() As JalneVan.Filter.IntegrationFilter
            Get
                Return m_Filter
            End Get
            Set(ByVal Value As JalneVan.Filter.IntegrationFilter)
                m_Filter = Value
            End Set
        End Property

        Public Overrides Sub Add(ByVal NewItem As Object)
            Me.Add(NewItem, True)
        End Sub

        ''' <summary>
        ''' Add
        ''' </summary>
        Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
            Dim Cancel As Boolean = False

            ' Only Integration instances are accepted. ItemAdded is raised before the item joins
            ' the list, and a handler that sets the ByRef Cancel flag vetoes the add, leaving the
            ' list unchanged. Rewire decides whether the item is passed to WireChild first.
            If TypeOf NewItem Is Integration Then

                RaiseEvent ItemAdded(NewItem, Cancel)
                If Not Cancel Then
                    If Rewire Then
                        WireChild(NewItem)
                    End If
                    List.Add(NewItem)
                End If
            Else
                ' Any other type is rejected with an exception, even though the parameter is
                ' declared As Object.
                Throw New FBException(FBEnumerations.ErrorCodes.Error_None, _
                        New Exception("Collection does not support this object type"), Nothing)
            End If
        End Sub

        ''' <summary>
        ''' Creates a new Integration and adds it to the collection
        ''' This is the recommended call to add a new Integration to 
        ''' a collection
        ''' </summary>
        Public Function AddNew() As Integration
            ' Unlike Add, this always wires the new item. A cancelled add returns Nothing instead
            ' of the item, so callers should check the result before using it.
            Dim Cancel As Boolean = False
            Dim NewItem As New Integration

            RaiseEvent ItemAdded(NewItem, Cancel)

            If Not Cancel Then
                WireChild(NewItem)
                list.Add(NewItem)
                Return NewItem
            Else
                Return Nothing
            End If
        End Function
        ''' <summary>
        ''' Item
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As Integration
            Get
                ' Only an index past the end returns Nothing. For example, with 3 items, index 3
                ' gives Nothing while index 2 returns the last item.
                If index > list.Count - 1 Then
                    Return Nothing
                Else
                    Return CType(list(index), Integration)
                End If
            End Get
        End Property

        Public Sub GetDataSetWrapper() Implements Interfaces.IGetDataSetWrapper.GetDataSetWrapper
            GetDataset()
        End Sub

        ''' <summary>
        ''' Build a dataset from the objects in this collection
        ''' </summary>
        Protected Overrides Sub GetDataset()

            ' The tables are added to m_DataSet below in the order Integrations, TotalCount,
            ' IntegrationRes, IntegrationParams. Populate reads them by position (0, 2 and 3), so
            ' changing this order breaks loading.
            Dim dt As New DataTable("Integrations")
            Dim dtTotalCount As New DataTable("TotalCount")
            Dim dtResources As New DataTable("IntegrationRes")
            Dim dtParams As New DataTable("IntegrationParams")
            Dim dr As DataRow
            Dim ObjLock As New Object
            ' These locals are used only for their GetType calls, which give column types of
            ' Int64, Int32 and String.
            Dim lngType As Long
            Dim intType As Integer
            Dim strType As String = String.Empty

            dt.Columns.Add(New DataColumn("ProjectID", lngType.GetType))
            dt.Columns.Add(New DataColumn("IntegrationID", lngType.GetType))
            dt.Columns.Add(New DataColumn("Name", strType.GetType))
            dt.Columns.Add(New DataColumn("Type", GetType(FBEnumerations.IntegrationType)))
            dt.Columns.Add(New DataColumn("MiscSetting1", strType.GetType))
            dt.Columns.Add(New DataColumn("MiscSetting2", strType.GetType))
            dt.Columns.Add(New DataColumn("MiscSetting3", strType.GetType))
            dt.Columns.Add(New DataColumn("MiscSetting4", strType.GetType))
            dt.Columns.Add(New DataColumn("MiscSetting5", strType.GetType))

            dtResources.Columns.Add(New DataColumn("IntegrationID", lngType.GetType))
            dtResources.Columns.Add(New DataColumn("IntegrationResourceID", lngType.GetType))
            dtResources.Columns.Add(New DataColumn("Name", strType.GetType))
            dtResources.Columns.Add(New DataColumn("MiscSetting1", strType.GetType))
            dtResources.Columns.Add(New DataColumn("MiscSetting2", strType.GetType))
            dtResources.Columns.Add(New DataColumn("MiscSetting3", strType.GetType))
            dtResources.Columns.Add(New DataColumn("MiscSetting4", strType.GetType))
            dtResources.Columns.Add(New DataColumn("MiscSetting5", strType.GetType))
            dtResources.Columns.Add(New DataColumn("RequestData", strType.GetType))
            dtResources.Columns.Add(New DataColumn("ResponseData", strType.GetType))

            dtParams.Columns.Add(New DataColumn("IntegrationResourceID", lngType.GetType))
            dtParams.Columns.Add(New DataColumn("IntegrationParamID", lngType.GetType))
            dtParams.Columns.Add(New DataColumn("Name", strType.GetType))
            dtParams.Columns.Add(New DataColumn("Value", strType.GetType))
            dtParams.Columns.Add(New DataColumn("Type", GetType(FBEnumerations.IntegrationParamType)))
            dtParams.Columns.Add(New DataColumn("ParentIntegrationParamID", lngType.GetType))

            Dim objInt As Integration
            Dim objIntRes As IntegrationResource
            Dim objParam As IntegrationParam

            ' The data is flattened into three related tables. Each resource row keeps its
            ' IntegrationID, and each param row keeps its IntegrationResourceID, so the hierarchy
            ' can be rebuilt by filtering on those keys.
            For Each objInt In Me
                dr = dt.NewRow
                dr("ProjectID") = objInt.ProjectID
                dr("IntegrationID") = objInt.IntegrationID
                dr("Name") = objInt.Name
                dr("Type") = objInt.Type
                dr("MiscSetting1") = objInt.MiscSetting1
                dr("MiscSetting2") = objInt.MiscSetting2
                dr("MiscSetting3") = objInt.MiscSetting3
                dr("MiscSetting4") = objInt.MiscSetting4
                dr("MiscSetting5") = objInt.MiscSetting5

                dt.Rows.Add(dr)

                For Each objIntRes In objInt.Resources
                    Dim drRes As DataRow = dtResources.NewRow

                    drRes("IntegrationID") = objIntRes.IntegrationID
                    drRes("IntegrationResourceID") = objIntRes.IntegrationResourceID
                    drRes("Name") = objIntRes.Name
                    drRes("MiscSetting1") = objIntRes.MiscSetting1
                    drRes("MiscSetting2") = objIntRes.MiscSetting2
                    drRes("MiscSetting3") = objIntRes.MiscSetting3
                    drRes("MiscSetting4") = objIntRes.MiscSetting4
                    drRes("MiscSetting5") = objIntRes.MiscSetting5
                    drRes("RequestData") = objIntRes.RequestData
                    drRes("ResponseData") = objIntRes.ResponseData

                    dtResources.Rows.Add(drRes)

                    For Each objParam In objIntRes.Params
                        Dim drParams As DataRow = dtParams.NewRow

                        drParams("IntegrationResourceID") = objParam.IntegrationResourceID
                        drParams("IntegrationParamID") = objParam.IntegrationParamID
                        drParams("Name") = objParam.Name
                        drParams("Value") = objParam.Value
                        drParams("Type") = objParam.Type
                        drParams("ParentIntegrationParamID") = objParam.ParentIntegrationParamID

                        dtParams.Rows.Add(drParams)
                    Next
                Next
            Next

            ' AcceptChanges marks every built row as unchanged, so the dataset starts without
            ' pending inserts.
            dt.AcceptChanges()
            dtResources.AcceptChanges()
            dtParams.AcceptChanges()

            ' TotalCount holds a single row with the number of integration rows. For example, 4
            ' integrations give TotalCount = 4, whatever the number of resources or params.
            dtTotalCount.Columns.Add(New DataColumn("TotalCount", intType.GetType))
            dr = dtTotalCount.NewRow
            dr("TotalCount") = dt.Rows.Count
            dtTotalCount.Rows.Add(dr)
            dtTotalCount.AcceptChanges()

            ' The old tables are cleared first, so repeated calls replace the dataset's contents
            ' instead of stacking duplicate tables. The dirty flag is then reset to record that
            ' the dataset matches the collection.
            m_DataSet.Tables.Clear()
            m_DataSet.Tables.Add(dt)
            m_DataSet.Tables.Add(dtTotalCount)
            m_DataSet.Tables.Add(dtResources)
            m_DataSet.Tables.Add(dtParams)

            m_DataSetDirty = False

        End Sub

        Public Overrides Function Populate(ByVal ds As System.Data.DataSet) As Long

            Dim row As DataRow

            ' A missing dataset returns -1, which callers can tell apart from a valid load of 0
            ' rows.
            If ds Is Nothing Then
                Return -1
            End If

            Dim lngRows As Long = 0

            ' Each row in table 0 becomes one Integration. The returned count covers only these
            ' rows, not the resources or params loaded under them.
            For Each row In ds.Tables(0).Rows
                lngRows += 1
                ' Add raises ItemAdded and wires the new item. The object is then fetched back as
                ' the last element, on the assumption that the add was not cancelled.
                Me.Add(New Integration)

                Dim obj As Integration = Me.Item(Me.Count - 1)
                With obj
                    ' Each column is copied only when IsValidColumn accepts it, so any field it
                    ' rejects keeps the Integration's default value.
                    If FBFunctions.IsValidColumn(row, "ProjectID") Then
                        .ProjectID = row("ProjectID")
                    End If
                    If FBFunctions.IsValidColumn(row, "IntegrationID") Then
                        .IntegrationID = row("IntegrationID")
                    End If
                    If FBFunctions.IsValidColumn(row, "Name") Then
                        .Name = row("Name")
                    End If
                    If FBFunctions.IsValidColumn(row, "Type") Then
                        .Type = row("Type")
                    End If
                    If FBFunctions.IsValidColumn(row, "MiscSetting1") Then
                        ' The MiscSetting columns are decrypted on load, which reverses the
                        ' encryption that Integration.Save applies. A value that cannot be
                        ' decrypted becomes an empty string.
                        .MiscSetting1 = DecryptString(row("MiscSetting1"))
                    End If
                    If FBFunctions.IsValidColumn(row, "MiscSetting2") Then
                        .MiscSetting2 = DecryptString(row("MiscSetting2"))
                    End If
                    If FBFunctions.IsValidColumn(row, "MiscSetting3") Then
                        .MiscSetting3 = DecryptString(row("MiscSetting3"))
                    End If
                    If FBFunctions.IsValidColumn(row, "MiscSetting4") Then
                        .MiscSetting4 = DecryptString(row("MiscSetting4"))
                    End If
                    If FBFunctions.IsValidColumn(row, "MiscSetting5") Then
                        .MiscSetting5 = DecryptString(row("MiscSetting5"))
                    End If
                    ' The property setters above can move the flag from NoChange to Edit. It is
                    ' set last so that a freshly loaded object is not counted as edited.
                    .SyncFlag = Core.Models.Enums.ObjectSyncFlag.Clean

                    ' Table 2 holds the resources. The filter keeps only this integration's rows.
                    ' For example, IntegrationID 42 gives the filter "IntegrationID = 42".
                    Dim tblResources As DataTable = ds.Tables(2)
                    Dim dvResources As DataView = tblResources.AsDataView
                    dvResources.RowFilter = String.Format("IntegrationID = {0}", .IntegrationID)
                    For Each drvResource As DataRowView In dvResources
                        ' Resources.AddNew fires the resource collection's ItemAdded, which
                        ' Integration.Items_ItemAdded handles by stamping the parent's ID. That ID
                        ' is set above, before this loop runs.
                        Dim objResource As IntegrationResource = obj.Resources.AddNew()
                        With objResource
                            If FBFunctions.IsValidColumn(drvResource, "IntegrationID") Then
                                .IntegrationID = drvResource("IntegrationID")
                            End If
                            If FBFunctions.IsValidColumn(drvResource, "IntegrationResourceID") Then
                                .IntegrationResourceID = drvResource("IntegrationResourceID")
                            End If
                            If FBFunctions.IsValidColumn(drvResource, "Name") Then
                                .Name = drvResource("Name")
                            End If
                            If FBFunctions.IsValidColumn(drvResource, "MiscSetting1") Then
                                .MiscSetting1 = DecryptString(drvResource("MiscSetting1"))
                            End If
                            If FBFunctions.IsValidColumn(drvResource, "MiscSetting2") Then
                                .MiscSetting2 = DecryptString(drvResource("MiscSetting2"))
                            End If
                            If FBFunctions.IsValidColumn(drvResource, "MiscSetting3") Then
                                .MiscSetting3 = DecryptString(drvResource("MiscSetting3"))
                            End If
                            If FBFunctions.IsValidColumn(drvResource, "MiscSetting4") Then
                                .MiscSetting4 = DecryptString(drvResource("MiscSetting4"))
                            End If
                            If FBFunctions.IsValidColumn(drvResource, "MiscSetting5") Then
                                .MiscSetting5 = DecryptString(drvResource("MiscSetting5"))
                            End If
                            If FBFunctions.IsValidColumn(drvResource, "RequestData") Then
                                .RequestData = drvResource("RequestData")
                            End If
                            If FBFunctions.IsValidColumn(drvResource, "ResponseData") Then
                                .ResponseData = drvResource("ResponseData")
                            End If

                            ' Table 3 holds the params, filtered by this resource's ID after that
                            ' ID has been read from the row. Only param Value is decrypted, while
                            ' RequestData and ResponseData are copied as stored.
                            Dim tblParams As DataTable = ds.Tables(3)
                            Dim dvParams As DataView = tblParams.AsDataView
                            dvParams.RowFilter = String.Format("IntegrationResourceID = {0}", .IntegrationResourceID)
                            For Each drvWebServiceParam As DataRowView In dvParams
                                Dim objParam As IntegrationParam = objResource.Params.AddNew()
                                With objParam
                                    If FBFunctions.IsValidColumn(drvWebServiceParam, "IntegrationResourceID") Then
                                        .IntegrationResourceID = drvWebServiceParam("IntegrationResourceID")
                                    End If
                                    If FBFunctions.IsValidColumn(drvWebServiceParam, "IntegrationParamID") Then
                                        .IntegrationParamID = drvWebServiceParam("IntegrationParamID")
                                    End If
                                    If FBFunctions.IsValidColumn(drvWebServiceParam, "Name") Then
                                        .Name = drvWebServiceParam("Name")
                                    End If
                                    If FBFunctions.IsValidColumn(drvWebServiceParam, "Value") Then
                                        .Value = DecryptString(drvWebServiceParam("Value"))
                                    End If
                                    If FBFunctions.IsValidColumn(drvWebServiceParam, "Type") Then
                                        .Type = drvWebServiceParam("Type")
                                    End If
                                    If FBFunctions.IsValidColumn(drvWebServiceParam, "ParentIntegrationParamID") Then
                                        .ParentIntegrationParamID = drvWebServiceParam("ParentIntegrationParamID")
                                    End If
                                End With
                            Next
                        End With
                    Next
                End With
            Next row

            ' The base Populate runs only after all items and their children exist, and gets the
            ' same dataset.
            MyBase.Populate(ds)

            Return lngRows
        End Function

        Private Sub FindChildParams()

        End Sub

        ''' <summary>
        ''' Every failure, including Nothing or text that is not Base64 and a decryption error, is
        ''' caught and turns into an empty string, so Populate never stops on a bad setting. The IV
        ''' and key must match the pair EncryptValue uses, or decryption fails or gives different
        ''' text.
        ''' </summary>
        Private Function DecryptString(ByVal input As String) As String
            Dim crypto As New JalneVan.Encryption.TripleDES()
            crypto.IV() = "<TRIPLEDES_IV>"
            crypto.Key() = "<TRIPLEDES_KEY>"
            Dim retstr As String
            Try
                retstr = crypto.DecryptString(Convert.FromBase64String(input))
            Catch ex As Exception
                Return ""
            End Try
            Return retstr

        End Function

        ''' <summary>
        ''' This is a linear scan that returns the first match, or Nothing.
        ''' </summary>
        Public Function FindIntegration(ByVal IntegrationID As Long) As Integration
            ' Loop through the collection
            Dim objIntegration As Integration

            For Each objIntegration In Me
                If objIntegration.IntegrationID = IntegrationID Then
                    Return objIntegration
                End If
            Next

            Return Nothing
        End Function

        Public Function FindIntegration(ByVal IntegrationName As String) As Integration
            ' Loop through the collection
            Dim objIntegration As Integration

            For Each objIntegration In Me
                ' The match ignores case and surrounding spaces. For example, " docusign " matches
                ' an Integration named "DOCUSIGN". Save relies on this to enforce name uniqueness.
                If UCase(Trim(objIntegration.Name)) = UCase(Trim(IntegrationName)) Then
                    Return objIntegration
                End If
            Next

            Return Nothing
        End Function

        ''' <summary>
        ''' This returns the first integration of the given type. Save uses it to allow only one
        ''' DocuSign integration.
        ''' </summary>
        Public Function FindIntegration(ByVal IntegrationType As FBEnumerations.IntegrationType) As Integration
            ' Loop through the collection
            Dim objIntegration As Integration

            For Each objIntegration In Me
                If objIntegration.Type = IntegrationType Then
                    Return objIntegration
                End If
            Next

            Return Nothing
        End Function

        Public Overloads Sub Sort()
            ' The parameterless Sort orders by the Name property through the base Sort.
            Me.Sort("Name")
        End Sub

        Public Overrides Function Fill() As Long
            ' Get the current parent object ID
            Dim tObject As Object = MyBase.FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)

            If TypeOf tObject Is Project Then
                Dim tProject As Project
                tProject = CType(tObject, Project)
                m_Filter.ProjectID = tProject.m_ObjectID
            ElseIf TypeOf tObject Is JalneVan.Business.BaseBusiness Then
                m_Filter.ProjectID = 0
            End If

            Dim lngRows As Long = MyBase.Fill()
            ' With ClearOnFill set, a fresh filter replaces the used one, so criteria from this
            ' fill do not carry into the next.
            If Me.Filter.ClearOnFill Then
                Me.Filter = New JalneVan.Filter.IntegrationFilter()
            End If
            Return lngRows

        End Function

        Public Sub New()
            ' These base fields record the collection's own type and its child type. They also set
            ' the base data and transactional flags.
            m_ObjectType = FBEnumerations.ObjectType.IntegrationCollection
            m_ChildObjectType = FBEnumerations.ObjectType.Integration
            m_IsData = True
            m_IsTransactional = False
        End Sub

    End Class

    <Serializable()> _
    Public Class Integration
        Inherits Base


        ''' <summary>
        ''' The default values make a new integration a WebService type with empty strings. The
        ''' empty strings still go through EncryptValue on Save.
        ''' </summary>
        Private m_ProjectID As Long = 0
        Private m_Type As FBEnumerations.IntegrationType = FBEnumerations.IntegrationType.WebService
        Private m_Name As String = String.Empty
        Private m_MiscSetting1 As String = String.Empty
        Private m_MiscSetting2 As String = String.Empty
        Private m_MiscSetting3 As String = String.Empty
        Private m_MiscSetting4 As String = String.Empty
        Private m_MiscSetting5 As String = String.Empty

        ''' <summary>
        ''' Save and EncryptValue use this IV and key pair. IntegrationCollection.DecryptString must
        ''' use the same pair to read the stored values back.
        ''' </summary>
        Private m_TripleDES_IV As String = "<TRIPLEDES_IV>"
        Private m_TripleDES_Key As String = "<TRIPLEDES_KEY>"

        ''' <summary>
        ''' Resources is excluded from both binary and XML serialization, so it is not carried with
        ''' a serialized Integration.
        ''' </summary>
        <NonSerialized(), XmlIgnore()> Private m_Resources As New IntegrationResourceCollection


        Public Property ProjectID() As Long
            Get
                Return Me.m_ProjectID
            End Get
            Set(ByVal Value As Long)
                ' Only the NoChange state moves to Edit when a property is set. Other states, such
                ' as a new object's, are kept, so editing an unsaved object does not turn it into
                ' an update.
                If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                    Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
                End If
                Me.m_ProjectID = Value
            End Set
        End Property

        Public Property IntegrationID() As Long
            Get
                ' The ID is stored in the base's m_ObjectID rather than in a field of its own.
                Return Me.m_ObjectID
            End Get
            Set(ByVal Value As Long)
                If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                    Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
                End If
                Me.m_ObjectID = Value
            End Set
        End Property

        Public Property Type() As FBEnumerations.IntegrationType
            Get
                Return Me.m_Type
            End Get
            Set(ByVal Value As FBEnumerations.IntegrationType)
                If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                    Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
                End If
                Me.m_Type = Value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return Me.m_Name
            End Get
            Set(ByVal Value As String)
                If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                    Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
                End If
                Me.m_Name = Value
            End Set
        End Property

        Public Property MiscSetting1() As String
            Get
                Return Me.m_MiscSetting1
            End Get
            Set(ByVal Value As String)
                If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                    Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
                End If
                Me.m_MiscSetting1 = Value
            End Set
        End Property

        Public Property MiscSetting2() As String
            Get
                Return Me.m_MiscSetting2
            End Get
            Set(ByVal Value As String)
                If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                    Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
                End If
                Me.m_MiscSetting2 = Value
            End Set
        End Property

        Public Property MiscSetting3() As String
            Get
                Return Me.m_MiscSetting3
            End Get
            Set(ByVal Value As String)
                If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                    Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
                End If
                Me.m_MiscSetting3 = Value
            End Set
        End Property

        Public Property MiscSetting4() As String
            Get
                Return Me.m_MiscSetting4
            End Get
            Set(ByVal Value As String)
                If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                    Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
                End If
                Me.m_MiscSetting4 = Value
            End Set
        End Property

        Public Property MiscSetting5() As String
            Get
                Return Me.m_MiscSetting5
            End Get
            Set(ByVal Value As String)
                If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                    Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
                End If
                Me.m_MiscSetting5 = Value
            End Set
        End Property


        <XmlIgnore()> Public Property Resources() As IntegrationResourceCollection
            Get
                Return Me.m_Resources
            End Get
            Set(ByVal Value As IntegrationResourceCollection)
                Me.m_Resources = Value
            End Set
        End Property


        ''' <summary>
        ''' WireCollections
        ''' </summary>
        Friend Overrides Sub WireCollections()

            ' The handlers are removed before they are added, so calling WireCollections again,
            ' for example after Resources is replaced, does not attach them twice. Items_ItemAdded
            ' then fires only once per resource.
            WireCollection(Me.Resources)
            RemoveHandler Me.Resources.ItemAdded, New IntegrationResourceCollection.ItemAddedEventHandler(AddressOf Items_ItemAdded)
            RemoveHandler Me.Resources.BatchCommand, New BaseCollection.BatchCommandEventHandler(AddressOf BatchCommand)
            AddHandler Me.Resources.ItemAdded, New IntegrationResourceCollection.ItemAddedEventHandler(AddressOf Items_ItemAdded)
            AddHandler Me.Resources.BatchCommand, New BaseCollection.BatchCommandEventHandler(AddressOf BatchCommand)
            MyBase.WireCollections()
        End Sub

        ''' <summary>
        ''' Constructor
        ''' </summary>
        Public Sub New()
            Me.m_ObjectType = FBEnumerations.ObjectType.Integration
            ' Wiring runs in the constructor, so resources added to a new Integration get its ID
            ' at once.
            WireCollections()
        End Sub

        ''' <summary>
        ''' ToString
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Me.m_Name
        End Function

        ''' <summary>
        ''' UpdateChildIDs
        ''' </summary>
        Public Overrides Sub UpdateChildIDs()

            ' This pushes the current ID down to every resource whose IntegrationID differs, for
            ' instance after the integration gets its ID. Resources that already match are left
            ' alone, so their sync flags are not changed.
            Dim objResource As IntegrationResource
            For Each objResource In Me.Resources
                If objResource.IntegrationID <> Me.ID Then
                    objResource.IntegrationID = Me.ID
                End If
            Next
        End Sub

        Public Overrides Function Save() As Long
            ' A business ancestor is required. Without one, the save throws before any lookup or
            ' encryption happens.
            Dim fb As JalneVan.Business.BaseBusiness = FindParent(FBEnumerations.ObjectType.Business)
            If fb Is Nothing Then
                Throw New FBException(FBEnumerations.ErrorCodes.Business_Object_Not_In_Parent_Tree, New Exception("Business Object not found in parent tree"), fb)
            End If
            Dim objProject As Project
            ' If looking for a Project ancestor throws, the business object is asked to create one
            ' through MakeBaseObjectParent. If the result is still Nothing, the save is rejected.
            Try
                objProject = FindParent(FBEnumerations.ObjectType.Project)
            Catch ex As Exception
                objProject = fb.MakeBaseObjectParent(Me)
            End Try
            If objProject Is Nothing Then
                Throw New FBException(FBEnumerations.ErrorCodes.Project_Object_Not_In_Parent_Tree, New Exception("Integration is not associated with a Project object"), fb)
            End If
            ' A fresh collection of the project's integrations is filled from the store, so the
            ' uniqueness checks below compare against the saved data rather than the in-memory
            ' siblings.
            Dim objIntegrationCollection As IntegrationCollection = fb.MakeObjectItem("Integrations", objProject)
            objIntegrationCollection.Fill()
            Dim objIntegration As Integration = objIntegrationCollection.FindIntegration(Me.Name)
            ' The save goes ahead only if no integration has this name, ignoring case and spaces,
            ' or if the match is this same record by IntegrationID. A different record with the
            ' same name gets Integration_Name_Already_Exists.
            If (objIntegration Is Nothing) OrElse (objIntegration.IntegrationID = Me.IntegrationID) Then

                If (Me.Type = FBEnumerations.IntegrationType.DocuSign) Then
                    ' Only one DocuSign integration is allowed per project. For example, saving a
                    ' new DocuSign integration with ID 0 while ID 7 is already DocuSign throws
                    ' Integration_Type_Already_Exists. Re-saving ID 7 itself passes.
                    If (objIntegrationCollection.FindIntegration(FBEnumerations.IntegrationType.DocuSign) IsNot Nothing) AndAlso (objIntegrationCollection.FindIntegration(FBEnumerations.IntegrationType.DocuSign).IntegrationID <> Me.IntegrationID) Then
                        Throw New FBException(FBEnumerations.ErrorCodes.Integration_Type_Already_Exists, New Exception("Integration of type " + FBEnumerations.IntegrationType.DocuSign.ToString + " already exists."), fb)
                    End If
                End If

                ' The plaintext values are kept so the object can hold readable settings again
                ' after the save.
                Dim plain1 As String = Me.m_MiscSetting1
                Dim plain2 As String = Me.m_MiscSetting2
                Dim plain3 As String = Me.m_MiscSetting3
                Dim plain4 As String = Me.m_MiscSetting4
                Dim plain5 As String = Me.m_MiscSetting5

                ' These go through the setters, so a NoChange object becomes Edit and the
                ' encrypted values are what the base Save persists.
                Me.MiscSetting1 = EncryptValue(Me.MiscSetting1)
                Me.MiscSetting2 = EncryptValue(Me.MiscSetting2)
                Me.MiscSetting3 = EncryptValue(Me.MiscSetting3)
                Me.MiscSetting4 = EncryptValue(Me.MiscSetting4)
                Me.MiscSetting5 = EncryptValue(Me.MiscSetting5)

                ' Finally restores the plaintext whether the base save succeeds or throws. It
                ' writes the fields directly, so the sync flag is not changed again.
                Try
                    Return MyBase.Save()
                Finally
                    Me.m_MiscSetting1 = plain1
                    Me.m_MiscSetting2 = plain2
                    Me.m_MiscSetting3 = plain3
                    Me.m_MiscSetting4 = plain4
                    Me.m_MiscSetting5 = plain5
                End Try
            Else
                Throw New FBException(FBEnumerations.ErrorCodes.Integration_Name_Already_Exists, New Exception("Integration " + Me.Name + " already exists."), fb)
            End If
        End Function


        Private Function EncryptValue(input As String) As String
            ' A Nothing input is encrypted as an empty string, so every setting is stored as
            ' encrypted text.
            If IsNothing(input) Then
                input = ""
            End If
            Dim crypto As New JalneVan.Encryption.TripleDES()
            crypto.IV() = Me.m_TripleDES_IV
            crypto.Key() = Me.m_TripleDES_Key
            ' The encrypted bytes are Base64-encoded so they fit string columns. DecryptString
            ' reverses this with Convert.FromBase64String before decrypting.
            Return Convert.ToBase64String(crypto.EncryptString(input))
        End Function

        ''' <summary>
        ''' TypeDescription
        ''' </summary>
        Public Function TypeDescription() As String
            ' The text comes from the enum value's description through the shared helper, not from
            ' the enum name.
            Return FBFunctions.GetEnumDescription(Me.m_Type)
        End Function

        Private Sub Items_ItemAdded(ByVal NewObject As Base, ByRef Cancel As Boolean)
            ' Every item added to Resources is stamped with this integration's current ID,
            ' including resources made by Populate. Cancel is never set, so this handler never
            ' vetoes an add.
            Dim objResource As IntegrationResource = NewObject
            objResource.IntegrationID = Me.m_ObjectID
        End Sub


    End Class

End Namespace
