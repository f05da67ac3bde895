' Resolves parent–child links in the business object model. MakeObjectItem builds a child member
' object by reflection and attaches it to its parent. MakeBaseObjectParent loads the live parent
' of a Base object and stores it in that object's m_Parent. GetBaseObjectParentIDs reports the
' parent's type and ID through ByRef arguments without loading anything, except for
' SearchPortalField. Both parent methods check the login first, then branch on the sender's
' runtime type through If/ElseIf chains that are kept by hand and do not list the same types, so a
' new type must be added to each chain. Failures inside the Try blocks come back as FBException
' with the Object_Not_Found code.
#If NOT CONFIG_JUSTUICOMPONENTS Then
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Security.Cryptography
Imports System.Security

Imports JalneVan.Core.Extensions



Namespace Business
Partial Public MustInherit Class BaseBusiness
    Implements IDisposable, JalneVan.ILog



    ''' <summary>
    ''' Creates the object for the member named MemberName on ParentObj, using the member's declared
    ''' type, and links it back to ParentObj. The type comes from a public property if one matches
    ''' the name, otherwise from a public field. The result is built with a parameterless
    ''' constructor, so the caller gets a fresh empty instance, not the member's current value.
    ''' </summary>
    Public Overridable Function MakeObjectItem(MemberName As String, ParentObj As Object) As Object
        ' Runs before the Try, so a login failure reaches the caller as it is instead of being
        ' turned into an Object_Not_Found FBException.
        CheckLoggedIn()

        Try
            Dim ObjectType As Type = Nothing
            ' GetProperties() with no binding flags sees only public properties, so a private or
            ' protected property of that name is not found here and falls through to the field
            ' lookup.
            Dim PropInfo As Reflection.PropertyInfo() = ParentObj.GetType().GetProperties()

            For Each Prop As Reflection.PropertyInfo In PropInfo
                ' The name comparison uses the VB = operator, and the first property with that
                ' name wins because of Exit For.
                If Prop.Name = MemberName Then
                    ObjectType = Prop.PropertyType

                    Exit For
                End If
            Next

            ' ObjectType is still Nothing only when no public property matched, and then a field
            ' is tried instead.
            If ObjectType Is Nothing Then
                Dim MI As Reflection.MemberInfo() = ParentObj.GetType().GetMember(MemberName)
                ' If no public member has the name, MI is empty and MI(0) throws. If the first
                ' member found is a method or event, the cast to FieldInfo throws. Both cases land
                ' in the Catch below.
                ObjectType = CType(MI(0), Reflection.FieldInfo).FieldType
            End If

            Dim oBase As Object
            ' Needs a public parameterless constructor on ObjectType. An abstract type, an
            ' interface or a type without such a constructor throws here and is reported as
            ' Object_Not_Found.
            oBase = Activator.CreateInstance(ObjectType)

            ' Base and BaseCollection each keep their own m_Parent. The parent is set before a
            ' collection is passed to WireCollection, so the collection already points at
            ' ParentObj when it is wired.
            If TypeOf oBase Is Base Then
                CType(oBase, Base).m_Parent = ParentObj
            End If

            If TypeOf oBase Is BaseCollection Then
                CType(oBase, BaseCollection).m_Parent = ParentObj
            End If

            ' A collection is wired only when ParentObj is a Base or a BaseBusiness. With any
            ' other parent it keeps m_Parent but no WireCollection call is made.
            If TypeOf oBase Is BaseCollection Then
                If TypeOf (ParentObj) Is Base Then
                    CType(ParentObj, Base).WireCollection(CType(oBase, BaseCollection))
                ElseIf TypeOf (ParentObj) Is BaseBusiness Then
                    CType(ParentObj, BaseBusiness).WireCollection(CType(oBase, BaseCollection))
                End If
            End If

            Return oBase
        Catch ex As Exception
            ' The original exception is not kept as the inner exception. Only a new message naming
            ' MemberName is passed, so a bad name and a failed constructor look the same to the
            ' caller.
            Throw New FBException(FBEnumerations.ErrorCodes.Object_Not_Found, New Exception("Could not make Member of type " & MemberName), Me)
        End Try
    End Function

    ''' <summary>
    ''' Finds and loads the object that owns Sender, stores it in Sender.m_Parent and returns it.
    ''' Each branch either loads the owner by type and ID through GetObjectItem, or uses Me for
    ''' types owned by the business object itself. The result stays Nothing when no branch matches
    ''' or a branch's condition fails. The first matching TypeOf wins, so a derived type listed
    ''' after its base type would take the base type's branch.
    ''' </summary>
    Public Overridable Function MakeBaseObjectParent(Sender As Base) As Object
        CheckLoggedIn(Sender)

        Try
            Dim oBase As Object = Nothing
            If TypeOf Sender Is Annotation Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.Document, CType(Sender, Annotation).DocumentID)
            ElseIf TypeOf Sender Is Archive Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.Project, CType(Sender, Archive).ProjectID)
            ElseIf TypeOf Sender Is Audit Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.Project, CType(Sender, Audit).ProjectID)
            ElseIf TypeOf Sender Is AutomationEvent Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.RoutedItem, CType(Sender, AutomationEvent).RoutedItemID)
            ElseIf TypeOf Sender Is Batch Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.Project, CType(Sender, Batch).ProjectID)
            ElseIf TypeOf Sender Is Box Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.Project, CType(Sender, Box).ProjectID)
            ElseIf TypeOf Sender Is CAR Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.File, CType(Sender, CAR).FileID)
            ElseIf TypeOf Sender Is ChecklistDef Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.Project, CType(Sender, ChecklistDef).ProjectID)
            ElseIf TypeOf Sender Is ChecklistItem Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.File, CType(Sender, ChecklistItem).FileID)
            ElseIf TypeOf Sender Is Checkout Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.File, CType(Sender, Checkout).FileID)
            ElseIf TypeOf Sender Is Dashboard Then
                ' Dashboard, DocLocation, Group, Project, User, Server and similar top-level types
                ' get the business object itself, with no load.
                oBase = Me
            ElseIf TypeOf Sender Is Divider Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.Project, CType(Sender, Divider).ProjectID)
            ElseIf TypeOf Sender Is DocLocation Then
                oBase = Me
            ElseIf TypeOf Sender Is Document Then
                Dim oDoc As Document = CType(Sender, Document)
                ' A document in a file is owned by that file. Without a file, indexing rights and
                ' RelProjectID decide the owner, and DocPtr is not consulted, so the loaded owner
                ' can differ from what GetBaseObjectParentIDs reports for a document with a
                ' DocPtr. Without rights, a zero FileID falls back to the business object rather
                ' than loading File 0.
                If CheckIndexingRights(oDoc) AndAlso oDoc.FileID = 0 Then
                    If oDoc.RelProjectID > 0 Then
                        oBase = GetObjectItem(FBEnumerations.ObjectType.Project, oDoc.RelProjectID)
                    Else
                        oBase = Me
                    End If

                Else
                    If oDoc.FileID > 0 Then
                        oBase = GetObjectItem(FBEnumerations.ObjectType.File, CType(Sender, Document).FileID)
                    Else
                        oBase = Me
                    End If
                End If
            ElseIf TypeOf Sender Is DocumentComment Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.Document, CType(Sender, DocumentComment).DocumentID)
            ElseIf TypeOf Sender Is DocumentRel Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.Document, CType(Sender, DocumentRel).DocumentID)
            ElseIf TypeOf Sender Is DocumentSec Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.Document, CType(Sender, DocumentSec).DocumentID)
            ElseIf TypeOf Sender Is DocumentSig Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.Document, CType(Sender, DocumentSig).DocumentID)
            ElseIf TypeOf Sender Is Eform Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.Project, CType(Sender, Eform).ProjectID)
            ElseIf TypeOf Sender Is EformGroup Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.Eform, CType(Sender, EformGroup).EformID)
            ElseIf TypeOf Sender Is FormCategory Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.Project, CType(Sender, FormCategory).ProjectID)
            ElseIf TypeOf Sender Is EformProcess Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.Project, CType(Sender, EformProcess).ProjectID)
            ElseIf TypeOf Sender Is EformProcessStep Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.EformProcess, CType(Sender, EformProcessStep).EformProcessID)
            ElseIf TypeOf Sender Is ExtendedProperty Then
                ' ExtendedProperty always yields Nothing, so the assignment below clears any
                ' parent the object had before.
                oBase = Nothing
            ElseIf TypeOf Sender Is ExtraData Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.File, CType(Sender, ExtraData).FileID)
            ElseIf TypeOf Sender Is EformData Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.Document, CType(Sender, EformData).DocumentID)
            ElseIf TypeOf Sender Is Field Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.Project, CType(Sender, Field).ProjectID)
            ElseIf TypeOf Sender Is FieldSecurity Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.Group, CType(Sender, FieldSecurity).GroupID)
            ElseIf TypeOf Sender Is File Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.Project, CType(Sender, File).ProjectID)
            ElseIf TypeOf Sender Is FileComment Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.File, CType(Sender, FileComment).FileID)
            ElseIf TypeOf Sender Is FileLabel Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.File, CType(Sender, FileLabel).FileID)
            ElseIf TypeOf Sender Is FileRelation Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.Project, CType(Sender, FileRelation).ProjectID)
            ElseIf TypeOf Sender Is FileSecurity Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.Group, CType(Sender, FileSecurity).GroupID)
            ElseIf TypeOf Sender Is FormsReportStructureItem Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.FormsReportStructure, CType(Sender, FormsReportStructureItem).FormsReportStructureID)
            ElseIf TypeOf Sender Is Group Then
                oBase = Me
            ElseIf TypeOf Sender Is Integration.Integration Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.Project, CType(Sender, Integration.Integration).ProjectID)
            ElseIf TypeOf Sender Is ProjectLabel Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.Project, CType(Sender, ProjectLabel).ProjectID)
            ElseIf TypeOf Sender Is Monitor Then
                oBase = Me
            ElseIf TypeOf Sender Is Overlay Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.Project, CType(Sender, Overlay).ProjectID)
            ElseIf TypeOf Sender Is Page Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.Document, CType(Sender, Page).DocumentID)
            ElseIf TypeOf Sender Is Plugin Then
                ' A Plugin with ProjectID 0 is attached to the business object. Any other value,
                ' for example 7, loads Project 7.
                If CType(Sender, Plugin).ProjectID = 0 Then
                    oBase = Me
                Else
                    oBase = GetObjectItem(FBEnumerations.ObjectType.Project, CType(Sender, Plugin).ProjectID)
                End If
            ElseIf TypeOf Sender Is ProcessRouteRevision Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.Route, CType(Sender, ProcessRouteRevision).RouteID)
            ElseIf TypeOf Sender Is Project Then
                oBase = Me
            ElseIf TypeOf Sender Is Policy Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.Project, CType(Sender, Policy).ProjectID)
            ElseIf TypeOf Sender Is PolicyRule Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.Policy, CType(Sender, PolicyRule).PolicyID)
            ElseIf TypeOf Sender Is Record Then
                oBase = Me
            ElseIf TypeOf Sender Is RecordNotification Then
                oBase = Me
            ElseIf TypeOf Sender Is Reason Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.Project, CType(Sender, Reason).ProjectID)
            ElseIf TypeOf Sender Is Report Then
                oBase = Me
            ElseIf TypeOf Sender Is Request Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.File, CType(Sender, Request).FileID)
            ElseIf TypeOf Sender Is Route Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.Project, CType(Sender, Route).ProjectID)
            ElseIf TypeOf Sender Is RoutedItem Then
                Dim oRoutedItem As RoutedItem = CType(Sender, RoutedItem)
                ' Only a Document routed type is handled. For any other RoutedObjectType the
                ' parent stays Nothing. GetBaseObjectParentIDs reports a RoutedItem's Route
                ' instead, so the two methods disagree for this type.
                Select Case oRoutedItem.RoutedObjectType
                    Case FBEnumerations.ObjectType.Document
                        oBase = GetObjectItem(FBEnumerations.ObjectType.Document, oRoutedItem.RoutedObjectID)
                End Select
            ElseIf TypeOf Sender Is RoutePath Then
                Dim oRoutePath As RoutePath = CType(Sender, RoutePath)
                oBase = GetObjectItem(FBEnumerations.ObjectType.Document, oRoutePath.DocumentID)
            ElseIf TypeOf Sender Is RouteStep Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.Route, CType(Sender, RouteStep).RouteID)
            ElseIf TypeOf Sender Is RouteStepTask Then
                ' This is the only branch that guards its ID. A RouteStepID of 0 or less leaves
                ' the parent Nothing, while the other branches pass a zero ID to GetObjectItem
                ' unchanged.
                If CType(Sender, RouteStepTask).RouteStepID > 0 Then
                    oBase = GetObjectItem(FBEnumerations.ObjectType.RouteStep, CType(Sender, RouteStepTask).RouteStepID)
                End If

            ElseIf TypeOf Sender Is RouteStepChecklist Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.RouteStep, CType(Sender, RouteStepChecklist).RouteStepID)
            ElseIf TypeOf Sender Is Separator Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.Project, CType(Sender, Separator).ProjectID)
            ElseIf TypeOf Sender Is Server Then
                oBase = Me
            ElseIf TypeOf Sender Is ServerGroup Then
                oBase = Me
            ElseIf TypeOf Sender Is SearchPortalField Then
                Dim FieldID As Long = CType(Sender, SearchPortalField).FieldID
                ' Two loads happen here: the field first, for its ProjectID, then the project. If
                ' the field load yields Nothing, reading ProjectID throws and the Catch wraps it.
                oBase = GetObjectItem(FBEnumerations.ObjectType.Project, CType(GetObjectItem(FBEnumerations.ObjectType.Field, FieldID), Field).ProjectID)
            ElseIf TypeOf Sender Is Stamp Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.User, CType(Sender, Stamp).UserID)
            ElseIf TypeOf Sender Is User Then
                oBase = Me
            ElseIf (TypeOf Sender Is Vendor) Then
                oBase = Me
            ElseIf TypeOf Sender Is VisualReport Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.Project, CType(Sender, VisualReport).ProjectID)
            ElseIf TypeOf Sender Is Widget Then
                oBase = Me
            ElseIf TypeOf Sender Is RouteStepFieldUpdate Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.RouteStep, CType(Sender, RouteStepFieldUpdate).RouteStepID)
            ElseIf TypeOf Sender Is Word Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.Document, CType(Sender, Word).DocumentID)
            ElseIf TypeOf Sender Is ScheduledJob Then
                oBase = Me
            ElseIf TypeOf Sender Is ScheduledJobExec Then
                oBase = Me
            ElseIf TypeOf Sender Is Template Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.Project, CType(Sender, Template).ProjectID)
            ElseIf TypeOf Sender Is UserSetting Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.User, CType(Sender, UserSetting).UserID)
            ElseIf TypeOf Sender Is UserGridSetting Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.User, CType(Sender, UserGridSetting).UserID)
            ElseIf TypeOf Sender Is SearchPortalAccessCode Then
                oBase = GetObjectItem(FBEnumerations.ObjectType.Project, CType(Sender, SearchPortalAccessCode).ProjectID)
            ElseIf TypeOf Sender Is FBRegexPattern Then
                oBase = Me
            ElseIf TypeOf Sender Is ExternalDocument Then
                Dim oExtDoc As ExternalDocument = CType(Sender, ExternalDocument)
                ' DocumentID takes precedence over FileID. For DocumentID 5 and FileID 9, Document
                ' 5 is loaded. When neither is positive the parent stays Nothing.
                If oExtDoc.DocumentID > 0 Then
                    oBase = GetObjectItem(FBEnumerations.ObjectType.Document, oExtDoc.DocumentID)
                ElseIf oExtDoc.FileID > 0 Then
                    oBase = GetObjectItem(FBEnumerations.ObjectType.File, oExtDoc.FileID)
                End If
            End If

            ' This assignment is unconditional, so a Nothing result overwrites any earlier parent
            ' instead of leaving it in place.
            Sender.m_Parent = oBase

            Return oBase
        Catch lex As Exception
            ' Unlike MakeObjectItem, the caught exception is kept as the inner exception, so a
            ' failing GetObjectItem call can still be traced.
            Throw New FBException(FBEnumerations.ErrorCodes.Object_Not_Found, lex, Me)
        End Try

    End Function

    ''' <summary>
    ''' Reports the owner of Sender as a type and an ID without loading it, for callers that only
    ''' need the reference. The outputs are set only inside a matched branch. For an unmatched type,
    ''' DocLocation, ExtendedProperty, or an ExternalDocument with no positive ID, the caller's
    ''' ParentID and ParentType keep whatever values they held on entry, so callers should
    ''' initialise them.
    ''' </summary>
    Public Overridable Sub GetBaseObjectParentIDs(ByVal Sender As Base, ByRef ParentID As Long, ByRef ParentType As FBEnumerations.ObjectType)
        CheckLoggedIn(Sender)

        Try
            Dim NewObject As Object = Nothing

            ' Business-level owners use two encodings: Dashboard, Server, ServerGroup, Widget,
            ' User, Vendor and FormsReportStructure give Business with ID 0, while Group, Monitor,
            ' Project, Report, ScheduledJob, ScheduledJobExec and project-less Plugin give Unknown
            ' with ID 1. A caller that compares the results must handle both.
            If TypeOf Sender Is Annotation Then
                ParentID = CType(Sender, Annotation).DocumentID
                ParentType = FBEnumerations.ObjectType.Document
            ElseIf TypeOf Sender Is Archive Then
                ParentType = FBEnumerations.ObjectType.Project
                ParentID = CType(Sender, Archive).ProjectID
            ElseIf TypeOf Sender Is Audit Then
                ParentType = FBEnumerations.ObjectType.Project
                ParentID = CType(Sender, Audit).ProjectID
            ElseIf TypeOf Sender Is AutomationEvent Then
                ParentType = FBEnumerations.ObjectType.RoutedItem
                ParentID = CType(Sender, AutomationEvent).RoutedItemID
            ElseIf TypeOf Sender Is Batch Then
                ParentType = FBEnumerations.ObjectType.Project
                ParentID = CType(Sender, Batch).ProjectID
            ElseIf TypeOf Sender Is Box Then
                ParentType = FBEnumerations.ObjectType.Project
                ParentID = CType(Sender, Box).ProjectID
            ElseIf TypeOf Sender Is CAR Then
                ParentType = FBEnumerations.ObjectType.File
                ParentID = CType(Sender, CAR).FileID
            ElseIf TypeOf Sender Is ChecklistDef Then
                ParentType = FBEnumerations.ObjectType.Project
                ParentID = CType(Sender, ChecklistDef).ProjectID
            ElseIf TypeOf Sender Is ChecklistItem Then
                ParentType = FBEnumerations.ObjectType.File
                ParentID = CType(Sender, ChecklistItem).FileID
            ElseIf TypeOf Sender Is Checkout Then
                ParentType = FBEnumerations.ObjectType.File
                ParentID = CType(Sender, Checkout).FileID
            ElseIf TypeOf Sender Is Divider Then
                ParentType = FBEnumerations.ObjectType.Project
                ParentID = CType(Sender, Divider).ProjectID
            ElseIf TypeOf Sender Is DocLocation Then
                ' Assigning NewObject does not touch the ByRef outputs, so for DocLocation the
                ' caller sees its own values back.
                NewObject = Me
            ElseIf TypeOf Sender Is Dashboard Then
                ParentType = FBEnumerations.ObjectType.Business
                ParentID = 0
            ElseIf TypeOf Sender Is Document Then
                Dim oDoc As Document = CType(Sender, Document)
                ' Business with ID 0 needs rights and DocPtr, FileID and RelProjectID all zero,
                ' and the Project branch differs only by a positive RelProjectID. Everything else
                ' falls to File with FileID as it stands. For example, DocPtr 4 with FileID 0
                ' reports File 0, and a missing right with FileID 0 also reports File 0, where
                ' MakeBaseObjectParent would return Me.
                If CheckIndexingRights(oDoc) AndAlso oDoc.DocPtr = 0 AndAlso oDoc.FileID = 0 AndAlso oDoc.RelProjectID = 0 Then
                    ParentType = FBEnumerations.ObjectType.Business
                    ParentID = 0
                ElseIf CheckIndexingRights(oDoc) AndAlso oDoc.DocPtr = 0 AndAlso oDoc.FileID = 0 AndAlso oDoc.RelProjectID > 0 Then
                    ParentType = FBEnumerations.ObjectType.Project
                    ParentID = oDoc.RelProjectID
                Else
                    ParentType = FBEnumerations.ObjectType.File
                    ParentID = oDoc.FileID
                End If
            ElseIf TypeOf Sender Is DocumentComment Then
                ParentType = FBEnumerations.ObjectType.Document
                ParentID = CType(Sender, DocumentComment).DocumentID
            ElseIf TypeOf Sender Is DocumentRel Then
                ParentType = FBEnumerations.ObjectType.Document
                ParentID = CType(Sender, DocumentRel).DocumentID
            ElseIf TypeOf Sender Is DocumentSec Then
                ParentType = FBEnumerations.ObjectType.Document
                ParentID = CType(Sender, DocumentSec).DocumentID
            ElseIf TypeOf Sender Is DocumentSig Then
                ParentType = FBEnumerations.ObjectType.Document
                ParentID = CType(Sender, DocumentSig).DocumentID
            ElseIf TypeOf Sender Is Eform Then
                ParentType = FBEnumerations.ObjectType.Project
                ParentID = CType(Sender, Eform).ProjectID
            ElseIf TypeOf Sender Is EformGroup Then
                ParentType = FBEnumerations.ObjectType.Eform
                ParentID = CType(Sender, EformGroup).EformID
            ElseIf TypeOf Sender Is FormCategory Then
                ParentType = FBEnumerations.ObjectType.Project
                ParentID = CType(Sender, FormCategory).ProjectID
            ElseIf TypeOf Sender Is EformProcess Then
                ParentType = FBEnumerations.ObjectType.Project
                ParentID = CType(Sender, EformProcess).ProjectID
            ElseIf TypeOf Sender Is EformProcessStep Then
                ParentType = FBEnumerations.ObjectType.EformProcess
                ParentID = CType(Sender, EformProcessStep).EformProcessID
            ElseIf TypeOf Sender Is ExtendedProperty Then
                NewObject = Nothing
            ElseIf TypeOf Sender Is ExtraData Then
                ParentType = FBEnumerations.ObjectType.File
                ParentID = CType(Sender, ExtraData).FileID
            ElseIf TypeOf Sender Is EformData Then
                ParentType = FBEnumerations.ObjectType.Document
                ParentID = CType(Sender, EformData).DocumentID
            ElseIf (TypeOf Sender Is SubDivider) Then
                ParentType = FBEnumerations.ObjectType.File
                ParentID = CType(Sender, SubDivider).FileId
            ElseIf TypeOf Sender Is Field Then
                ParentType = FBEnumerations.ObjectType.Project
                ParentID = CType(Sender, Field).ProjectID
            ElseIf TypeOf Sender Is FieldSecurity Then
                ParentType = FBEnumerations.ObjectType.Group
                ParentID = CType(Sender, FieldSecurity).GroupID
            ElseIf TypeOf Sender Is File Then
                ParentType = FBEnumerations.ObjectType.Project
                ParentID = CType(Sender, File).ProjectID
            ElseIf TypeOf Sender Is FileLabel Then
                ParentType = FBEnumerations.ObjectType.File
                ParentID = CType(Sender, FileLabel).FileID
            ElseIf TypeOf Sender Is FormsReportStructureItem Then
                ParentType = FBEnumerations.ObjectType.FormsReportStructure
                ParentID = CType(Sender, FormsReportStructureItem).FormsReportStructureID
            ElseIf TypeOf Sender Is FormsReportStructure Then
                ParentType = FBEnumerations.ObjectType.Business
                ParentID = 0
            ElseIf TypeOf Sender Is FileComment Then
                ParentType = FBEnumerations.ObjectType.File
                ParentID = CType(Sender, FileComment).FileID
            ElseIf TypeOf Sender Is FileRelation Then
                ParentType = FBEnumerations.ObjectType.Project
                ParentID = CType(Sender, FileRelation).ProjectID
            ElseIf TypeOf Sender Is FileSecurity Then
                ParentType = FBEnumerations.ObjectType.Group
                ParentID = CType(Sender, FileSecurity).GroupID
            ElseIf TypeOf Sender Is Group Then
                ' MakeBaseObjectParent uses Me for a Group, so the Unknown/1 pair here stands for
                ' the same business-level owner.
                ParentType = FBEnumerations.ObjectType.Unknown
                ParentID = 1
            ElseIf TypeOf Sender Is ProjectLabel Then
                ParentType = FBEnumerations.ObjectType.Project
                ParentID = CType(Sender, ProjectLabel).ProjectID
            ElseIf TypeOf Sender Is Monitor Then
                ParentType = FBEnumerations.ObjectType.Unknown
                ParentID = 1
            ElseIf TypeOf Sender Is Overlay Then
                ParentType = FBEnumerations.ObjectType.Project
                ParentID = CType(Sender, Overlay).ProjectID
            ElseIf TypeOf Sender Is Plugin Then
                ' Same zero test as in MakeBaseObjectParent: ProjectID 0 reports Unknown/1, and
                ' any other value reports that project.
                If CType(Sender, Plugin).ProjectID = 0 Then
                    ParentType = FBEnumerations.ObjectType.Unknown
                    ParentID = 1
                Else
                    ParentType = FBEnumerations.ObjectType.Project
                    ParentID = CType(Sender, Plugin).ProjectID
                End If
            ElseIf TypeOf Sender Is RoutedItem Then
                ' A RoutedItem reports its Route here, while MakeBaseObjectParent loads the routed
                ' Document. Callers get a different owner depending on which method they use.
                ParentType = FBEnumerations.ObjectType.Route
                ParentID = CType(Sender, RoutedItem).RouteID
            ElseIf TypeOf Sender Is Page Then
                ParentType = FBEnumerations.ObjectType.Document
                ParentID = CType(Sender, Page).DocumentID
            ElseIf TypeOf Sender Is Project Then
                ParentType = FBEnumerations.ObjectType.Unknown
                ParentID = 1
            ElseIf TypeOf Sender Is Reason Then
                ParentType = FBEnumerations.ObjectType.Project
                ParentID = CType(Sender, Reason).ProjectID
            ElseIf TypeOf Sender Is Report Then
                ParentType = FBEnumerations.ObjectType.Unknown
                ParentID = 1
            ElseIf TypeOf Sender Is Request Then
                ParentType = FBEnumerations.ObjectType.File
                ParentID = CType(Sender, Request).FileID
            ElseIf TypeOf Sender Is Route Then
                ParentType = FBEnumerations.ObjectType.Project
                ParentID = CType(Sender, Route).ProjectID
            ElseIf TypeOf Sender Is RouteStep Then
                ParentType = FBEnumerations.ObjectType.Route
                ParentID = CType(Sender, RouteStep).RouteID

            ElseIf TypeOf Sender Is RouteStepChecklist Then
                ParentType = FBEnumerations.ObjectType.RouteStep
                ParentID = CType(Sender, RouteStepChecklist).RouteStepID
            ElseIf TypeOf Sender Is RouteStepTask Then
                ParentType = FBEnumerations.ObjectType.RouteStep
                ' No positive-ID guard here, unlike MakeBaseObjectParent, so a RouteStepTask with
                ' RouteStepID 0 reports RouteStep 0.
                ParentID = CType(Sender, RouteStepTask).RouteStepID
            ElseIf TypeOf Sender Is Separator Then
                ParentType = FBEnumerations.ObjectType.Project
                ParentID = CType(Sender, Separator).ProjectID
            ElseIf TypeOf Sender Is Server Then
                ParentType = FBEnumerations.ObjectType.Business
                ParentID = 0
            ElseIf TypeOf Sender Is ServerGroup Then
                ParentType = FBEnumerations.ObjectType.Business
                ParentID = 0
            ElseIf TypeOf Sender Is Widget Then
                ParentType = FBEnumerations.ObjectType.Business
                ParentID = 0
            ElseIf TypeOf Sender Is Stamp Then
                ParentType = FBEnumerations.ObjectType.User
                ParentID = CType(Sender, Stamp).UserID
            ElseIf TypeOf Sender Is User Then
                ParentType = FBEnumerations.ObjectType.Business
                ParentID = 0
            ElseIf (TypeOf Sender Is Vendor) Then
                ParentType = FBEnumerations.ObjectType.Business
                ParentID = 0
            ElseIf TypeOf Sender Is VisualReport Then
                ParentType = FBEnumerations.ObjectType.Project
                ParentID = CType(Sender, VisualReport).ProjectID
            ElseIf TypeOf Sender Is Word Then
                ParentType = FBEnumerations.ObjectType.Document
                ParentID = CType(Sender, Word).DocumentID
            ElseIf TypeOf Sender Is RouteStepFieldUpdate Then
                ParentType = FBEnumerations.ObjectType.RouteStep
                ParentID = CType(Sender, RouteStepFieldUpdate).RouteStepID
            ElseIf TypeOf Sender Is ScheduledJob Then
                ParentType = FBEnumerations.ObjectType.Unknown
                ParentID = 1
            ElseIf TypeOf Sender Is ScheduledJobExec Then
                ParentType = FBEnumerations.ObjectType.Unknown
                ParentID = 1
            ElseIf TypeOf Sender Is SearchPortalField Then
                ' ParentType is assigned before the field load. If that load or the cast throws,
                ' the caller's ParentType has already changed while ParentID has not.
                ParentType = FBEnumerations.ObjectType.Project
                Dim FieldID As Long = CType(Sender, SearchPortalField).FieldID
                ' This is the only branch that loads an object, so this method can touch storage
                ' for this type alone.
                ParentID = CType(GetObjectItem(FBEnumerations.ObjectType.Field, FieldID), Field).ProjectID
            ElseIf TypeOf Sender Is SearchPortalAccessCode Then
                ParentType = FBEnumerations.ObjectType.Project
                ParentID = CType(Sender, SearchPortalAccessCode).ProjectID
            ElseIf TypeOf Sender Is ExternalDocument Then
                Dim oExtDoc As ExternalDocument = CType(Sender, ExternalDocument)
                ' Same precedence as in MakeBaseObjectParent: a positive DocumentID wins over
                ' FileID.
                If oExtDoc.DocumentID > 0 Then
                    ParentType = FBEnumerations.ObjectType.Document
                    ParentID = oExtDoc.DocumentID
                ElseIf oExtDoc.FileID > 0 Then
                    ParentType = FBEnumerations.ObjectType.File
                    ParentID = oExtDoc.FileID
                End If
            End If
        Catch lex As Exception
            ' The caught exception becomes the inner exception of an Object_Not_Found FBException.
            ' In practice only the SearchPortalField load or a failing property getter can reach
            ' this point.
            Throw New FBException(FBEnumerations.ErrorCodes.Object_Not_Found, lex, Me)
        End Try
    End Sub

End Class
End Namespace
#End If
