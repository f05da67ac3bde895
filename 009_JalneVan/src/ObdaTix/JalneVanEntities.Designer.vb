Imports JalneVan
Imports System.Data.EntityClient
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.ComponentModel
Imports System.Xml.Serialization

#Region "EDM Relationship Metadata"

<Assembly: EdmRelationshipAttribute("ObdaTix", "FK_Annotations_Documents", "Document", System.Data.Metadata.Edm.RelationshipMultiplicity.One, GetType(ObdaTix.Document), "Annotations", System.Data.Metadata.Edm.RelationshipMultiplicity.Many, GetType(ObdaTix.Annotation))>

#End Region

Namespace Global.ObdaTix
    
    Public Class JalneVanEntities
        Inherits System.Data.Objects.ObjectContext
        
        Private _Groups As ObjectSet(Of Group)
        Private _GroupUsers As ObjectSet(Of GroupUser)
        Private _Users As ObjectSet(Of User)
        Private _DividerGroups As ObjectSet(Of DividerGroup)
        Private _DocumentRoutes As ObjectSet(Of DocumentRoute)
        Private _Documents As ObjectSet(Of Document)
        Private _FieldGroups As ObjectSet(Of FieldGroup)
        Private _Files As ObjectSet( Of  File)
        Private _IndexGroups As ObjectSet(Of IndexGroup)
        Private _Projects As ObjectSet(Of Project)
        Private _SeparatorGroups As ObjectSet(Of SeparatorGroup)
        Private _ObjectTypes As ObjectSet(Of ObjectType)
        Private _Scopes As ObjectSet(Of Scope)
        Private _SearchableDatas As ObjectSet(Of SearchableData)
        Private _Annotations As ObjectSet(Of Annotation)
        Private _EformDatas As ObjectSet(Of EformData)
        Private _EFormDetails As ObjectSet(Of EFormDetail)
        Private _ExtraDatas As ObjectSet(Of ExtraData)
        Private _FileFields As ObjectSet(Of FileField)
        Private _ScheduledJobExecs As ObjectSet(Of ScheduledJobExec)
        Private _ScheduledJobs As ObjectSet(Of ScheduledJob)
        Private _AutomationEvents As ObjectSet(Of AutomationEvent)
        Private _ServerGroups As ObjectSet(Of ServerGroup)
        Private _Servers As ObjectSet(Of Server)
        
        #Region "Constructors"
        
        Public Sub New()
            MyBase.New("name=JalneVanEntities", "JalneVanEntities")
            Me.ContextOptions.LazyLoadingEnabled = true
        End Sub
        
        Public Sub New(ByVal connectionString As String)
            MyBase.New(connectionString, "JalneVanEntities")
            Me.ContextOptions.LazyLoadingEnabled = true
        End Sub
        
        Public Sub New(ByVal connection As EntityConnection)
            MyBase.New(connection, "JalneVanEntities")
            Me.ContextOptions.LazyLoadingEnabled = true
        End Sub
        
        #End Region
        
        #Region "ObjectSet Properties"
        
        Public ReadOnly Property Groups() As ObjectSet(Of Group)
            Get
                If (Me._Groups Is Nothing) Then
                    Me._Groups = MyBase.CreateObjectSet(Of Group)("Groups")
                End If
                Return Me._Groups
            End Get
        End Property
        
        Public ReadOnly Property GroupUsers() As ObjectSet(Of GroupUser)
            Get
                If (Me._GroupUsers Is Nothing) Then
                    Me._GroupUsers = MyBase.CreateObjectSet(Of GroupUser)("GroupUsers")
                End If
                Return Me._GroupUsers
            End Get
        End Property
        
        Public ReadOnly Property Users() As ObjectSet(Of User)
            Get
                If (Me._Users Is Nothing) Then
                    Me._Users = MyBase.CreateObjectSet(Of User)("Users")
                End If
                Return Me._Users
            End Get
        End Property
        
        Public ReadOnly Property DividerGroups() As ObjectSet(Of DividerGroup)
            Get
                If (Me._DividerGroups Is Nothing) Then
                    Me._DividerGroups = MyBase.CreateObjectSet(Of DividerGroup)("DividerGroups")
                End If
                Return Me._DividerGroups
            End Get
        End Property
        
        Public ReadOnly Property DocumentRoutes() As ObjectSet(Of DocumentRoute)
            Get
                If (Me._DocumentRoutes Is Nothing) Then
                    Me._DocumentRoutes = MyBase.CreateObjectSet(Of DocumentRoute)("DocumentRoutes")
                End If
                Return Me._DocumentRoutes
            End Get
        End Property
        
        Public ReadOnly Property Documents() As ObjectSet(Of Document)
            Get
                If (Me._Documents Is Nothing) Then
                    Me._Documents = MyBase.CreateObjectSet(Of Document)("Documents")
                End If
                Return Me._Documents
            End Get
        End Property
        
        Public ReadOnly Property FieldGroups() As ObjectSet(Of FieldGroup)
            Get
                If (Me._FieldGroups Is Nothing) Then
                    Me._FieldGroups = MyBase.CreateObjectSet(Of FieldGroup)("FieldGroups")
                End If
                Return Me._FieldGroups
            End Get
        End Property
        
        Public ReadOnly Property Files() As ObjectSet(Of  File)
            Get
                If (Me._Files Is Nothing) Then
                    Me._Files = MyBase.CreateObjectSet(Of  File)("Files")
                End If
                Return Me._Files
            End Get
        End Property
        
        Public ReadOnly Property IndexGroups() As ObjectSet(Of IndexGroup)
            Get
                If (Me._IndexGroups Is Nothing) Then
                    Me._IndexGroups = MyBase.CreateObjectSet(Of IndexGroup)("IndexGroups")
                End If
                Return Me._IndexGroups
            End Get
        End Property
        
        Public ReadOnly Property Projects() As ObjectSet(Of Project)
            Get
                If (Me._Projects Is Nothing) Then
                    Me._Projects = MyBase.CreateObjectSet(Of Project)("Projects")
                End If
                Return Me._Projects
            End Get
        End Property
        
        Public ReadOnly Property SeparatorGroups() As ObjectSet(Of SeparatorGroup)
            Get
                If (Me._SeparatorGroups Is Nothing) Then
                    Me._SeparatorGroups = MyBase.CreateObjectSet(Of SeparatorGroup)("SeparatorGroups")
                End If
                Return Me._SeparatorGroups
            End Get
        End Property
        
        Public ReadOnly Property ObjectTypes() As ObjectSet(Of ObjectType)
            Get
                If (Me._ObjectTypes Is Nothing) Then
                    Me._ObjectTypes = MyBase.CreateObjectSet(Of ObjectType)("ObjectTypes")
                End If
                Return Me._ObjectTypes
            End Get
        End Property
        
        Public ReadOnly Property Scopes() As ObjectSet(Of Scope)
            Get
                If (Me._Scopes Is Nothing) Then
                    Me._Scopes = MyBase.CreateObjectSet(Of Scope)("Scopes")
                End If
                Return Me._Scopes
            End Get
        End Property
        
        Public ReadOnly Property SearchableDatas() As ObjectSet(Of SearchableData)
            Get
                If (Me._SearchableDatas Is Nothing) Then
                    Me._SearchableDatas = MyBase.CreateObjectSet(Of SearchableData)("SearchableDatas")
                End If
                Return Me._SearchableDatas
            End Get
        End Property
        
        Public ReadOnly Property Annotations() As ObjectSet(Of Annotation)
            Get
                If (Me._Annotations Is Nothing) Then
                    Me._Annotations = MyBase.CreateObjectSet(Of Annotation)("Annotations")
                End If
                Return Me._Annotations
            End Get
        End Property
        
        Public ReadOnly Property EformDatas() As ObjectSet(Of EformData)
            Get
                If (Me._EformDatas Is Nothing) Then
                    Me._EformDatas = MyBase.CreateObjectSet(Of EformData)("EformDatas")
                End If
                Return Me._EformDatas
            End Get
        End Property
        
        Public ReadOnly Property EFormDetails() As ObjectSet(Of EFormDetail)
            Get
                If (Me._EFormDetails Is Nothing) Then
                    Me._EFormDetails = MyBase.CreateObjectSet(Of EFormDetail)("EFormDetails")
                End If
                Return Me._EFormDetails
            End Get
        End Property
        
        Public ReadOnly Property ExtraDatas() As ObjectSet(Of ExtraData)
            Get
                If (Me._ExtraDatas Is Nothing) Then
                    Me._ExtraDatas = MyBase.CreateObjectSet(Of ExtraData)("ExtraDatas")
                End If
                Return Me._ExtraDatas
            End Get
        End Property
        
        Public ReadOnly Property FileFields() As ObjectSet(Of FileField)
            Get
                If (Me._FileFields Is Nothing) Then
                    Me._FileFields = MyBase.CreateObjectSet(Of FileField)("FileFields")
                End If
                Return Me._FileFields
            End Get
        End Property
        
        Public ReadOnly Property ScheduledJobExecs() As ObjectSet(Of ScheduledJobExec)
            Get
                If (Me._ScheduledJobExecs Is Nothing) Then
                    Me._ScheduledJobExecs = MyBase.CreateObjectSet(Of ScheduledJobExec)("ScheduledJobExecs")
                End If
                Return Me._ScheduledJobExecs
            End Get
        End Property
        
        Public ReadOnly Property ScheduledJobs() As ObjectSet(Of ScheduledJob)
            Get
                If (Me._ScheduledJobs Is Nothing) Then
                    Me._ScheduledJobs = MyBase.CreateObjectSet(Of ScheduledJob)("ScheduledJobs")
                End If
                Return Me._ScheduledJobs
            End Get
        End Property
        
        Public ReadOnly Property AutomationEvents() As ObjectSet(Of AutomationEvent)
            Get
                If (Me._AutomationEvents Is Nothing) Then
                    Me._AutomationEvents = MyBase.CreateObjectSet(Of AutomationEvent)("AutomationEvents")
                End If
                Return Me._AutomationEvents
            End Get
        End Property
        
        Public ReadOnly Property ServerGroups() As ObjectSet(Of ServerGroup)
            Get
                If (Me._ServerGroups Is Nothing) Then
                    Me._ServerGroups = MyBase.CreateObjectSet(Of ServerGroup)("ServerGroups")
                End If
                Return Me._ServerGroups
            End Get
        End Property
        
        Public ReadOnly Property Servers() As ObjectSet(Of Server)
            Get
                If (Me._Servers Is Nothing) Then
                    Me._Servers = MyBase.CreateObjectSet(Of Server)("Servers")
                End If
                Return Me._Servers
            End Get
        End Property
        
        #End Region
        
        #Region "AddTo Methods"
        
        Public Overloads Sub AddToGroups(ByVal group As Group)
            MyBase.AddObject("Groups", group)
        End Sub
        
        Public Overloads Sub AddToGroupUsers(ByVal groupUser As GroupUser)
            MyBase.AddObject("GroupUsers", groupUser)
        End Sub
        
        Public Overloads Sub AddToUsers(ByVal user As User)
            MyBase.AddObject("Users", user)
        End Sub
        
        Public Overloads Sub AddToDividerGroups(ByVal dividerGroup As DividerGroup)
            MyBase.AddObject("DividerGroups", dividerGroup)
        End Sub
        
        Public Overloads Sub AddToDocumentRoutes(ByVal documentRoute As DocumentRoute)
            MyBase.AddObject("DocumentRoutes", documentRoute)
        End Sub
        
        Public Overloads Sub AddToDocuments(ByVal document As Document)
            MyBase.AddObject("Documents", document)
        End Sub
        
        Public Overloads Sub AddToFieldGroups(ByVal fieldGroup As FieldGroup)
            MyBase.AddObject("FieldGroups", fieldGroup)
        End Sub
        
        Public Overloads Sub AddToFiles(ByVal file As  File)
            MyBase.AddObject("Files", file)
        End Sub
        
        Public Overloads Sub AddToIndexGroups(ByVal indexGroup As IndexGroup)
            MyBase.AddObject("IndexGroups", indexGroup)
        End Sub
        
        Public Overloads Sub AddToProjects(ByVal project As Project)
            MyBase.AddObject("Projects", project)
        End Sub
        
        Public Overloads Sub AddToSeparatorGroups(ByVal separatorGroup As SeparatorGroup)
            MyBase.AddObject("SeparatorGroups", separatorGroup)
        End Sub
        
        Public Overloads Sub AddToObjectTypes(ByVal objectType As ObjectType)
            MyBase.AddObject("ObjectTypes", objectType)
        End Sub
        
        Public Overloads Sub AddToScopes(ByVal scope As Scope)
            MyBase.AddObject("Scopes", scope)
        End Sub
        
        Public Overloads Sub AddToSearchableDatas(ByVal searchableData As SearchableData)
            MyBase.AddObject("SearchableDatas", searchableData)
        End Sub
        
        Public Overloads Sub AddToAnnotations(ByVal annotation As Annotation)
            MyBase.AddObject("Annotations", annotation)
        End Sub
        
        Public Overloads Sub AddToEformDatas(ByVal eformData As EformData)
            MyBase.AddObject("EformDatas", eformData)
        End Sub
        
        Public Overloads Sub AddToEFormDetails(ByVal eFormDetail As EFormDetail)
            MyBase.AddObject("EFormDetails", eFormDetail)
        End Sub
        
        Public Overloads Sub AddToExtraDatas(ByVal extraData As ExtraData)
            MyBase.AddObject("ExtraDatas", extraData)
        End Sub
        
        Public Overloads Sub AddToFileFields(ByVal fileField As FileField)
            MyBase.AddObject("FileFields", fileField)
        End Sub
        
        Public Overloads Sub AddToScheduledJobExecs(ByVal scheduledJobExec As ScheduledJobExec)
            MyBase.AddObject("ScheduledJobExecs", scheduledJobExec)
        End Sub
        
        Public Overloads Sub AddToScheduledJobs(ByVal scheduledJob As ScheduledJob)
            MyBase.AddObject("ScheduledJobs", scheduledJob)
        End Sub
        
        Public Overloads Sub AddToAutomationEvents(ByVal automationEvent As AutomationEvent)
            MyBase.AddObject("AutomationEvents", automationEvent)
        End Sub
        
        Public Overloads Sub AddToServerGroups(ByVal serverGroup As ServerGroup)
            MyBase.AddObject("ServerGroups", serverGroup)
        End Sub
        
        Public Overloads Sub AddToServers(ByVal server As Server)
            MyBase.AddObject("Servers", server)
        End Sub
        
        #End Region
        
        #Region "Function Imports"
        
        Public Function FindSearchString(ByVal phrase As String, ByVal useContains As Nullable(Of Boolean)) As ObjectResult(Of SearchableData)
            Dim phraseParameter As ObjectParameter
            If (Not (phrase) Is Nothing) Then
                phraseParameter = New ObjectParameter("Phrase", phrase)
            Else
                phraseParameter = New ObjectParameter("Phrase", GetType(String))
            End If
            Dim useContainsParameter As ObjectParameter
            If (useContains.HasValue) Then
                useContainsParameter = New ObjectParameter("UseContains", useContains)
            Else
                useContainsParameter = New ObjectParameter("UseContains", GetType(Boolean))
            End If
            Return MyBase.ExecuteFunction(Of SearchableData)("FindSearchString", phraseParameter, useContainsParameter)
        End Function
        
        Public Function FindSearchString(ByVal phrase As String, ByVal useContains As Nullable(Of Boolean), ByVal  mergeOption As MergeOption) As ObjectResult(Of SearchableData)
            Dim phraseParameter As ObjectParameter
            If (Not (phrase) Is Nothing) Then
                phraseParameter = New ObjectParameter("Phrase", phrase)
            Else
                phraseParameter = New ObjectParameter("Phrase", GetType(String))
            End If
            Dim useContainsParameter As ObjectParameter
            If (useContains.HasValue) Then
                useContainsParameter = New ObjectParameter("UseContains", useContains)
            Else
                useContainsParameter = New ObjectParameter("UseContains", GetType(Boolean))
            End If
            Return MyBase.ExecuteFunction(Of SearchableData)("FindSearchString", mergeOption, phraseParameter, useContainsParameter)
        End Function
        
        #End Region
        
    End Class
    
End Namespace
