Imports System.Xml.Serialization

Namespace Business
Partial Public MustInherit Class BaseBusiness
    Implements System.IDisposable, ILog

#Region "Get Object"
    ''' <summary>
    ''' Returns one stored item of the given kind by its numeric id, typed as Object, so callers
    ''' must cast to the item class that matches ObjectType. Each branch follows the same steps:
    ''' build that kind's collection, filter it to the id, ask for a one-row window, load it, then
    ''' wire and return the first row. A branch that finds nothing does not return. Control then
    ''' leaves the Select and reaches the Object_Not_Found throw at the end. The FBSamlConfiguration
    ''' and ExternalDocument branches are the exceptions; they return Nothing instead.
    ''' </summary>
    Public Overridable Function GetObjectItem(ObjectType As FBEnumerations.ObjectType, ObjectID As Long) As Object

        ' Runs before any collection is built or loaded, so a caller without a login never reaches
        ' a query.
        CheckLoggedIn()

        ' Set only just before the throw at the end. No branch reads it.
        Dim errorMessage As String

        ' Kinds with no Case here fall straight through to the throw. An unknown kind and a
        ' missing row therefore raise the same error code and message. A new ObjectType value
        ' needs its own Case to become fetchable.
        Select Case ObjectType
            ' Select Case compares ObjectType against each Case in turn and runs only the first
            ' match. Visual Basic Case blocks never fall into the next Case, so a branch whose If
            ' fails jumps straight past End Select to the throw. For example, ObjectType
            ' Annotation with ObjectID 42 sets AnnotationID to 42, asks for one row, and then
            ' either returns that annotation or raises Object_Not_Found. Because the method is
            ' Overridable, a derived class can replace all of this dispatch.
            Case FBEnumerations.ObjectType.Annotation
                ' col is declared with Dim inside the Case, so its scope is this Case block alone.
                ' That is why every branch can reuse the name col for a different collection class
                ' without a clash. Once the method returns, the returned item is the only thing
                ' from col that the caller can reach.
                Dim col As New AnnotationCollection

                ' Every later branch repeats this pattern with its own collection class and id
                ' filter. A change to the shared steps has to be made in each branch.
                col.Filter.AnnotationID = ObjectID
                ' RangeBegin 1 with RangeLength 1 requests a window of one row starting at
                ' position 1.
                col.Filter.RangeBegin = 1
                ' ObjectID goes into the filter unchanged, and the method has no range check of
                ' its own. An id of 0 or a negative id is handed to the filter like any other
                ' value. If no row matches it, the call ends in the same Object_Not_Found throw as
                ' any other miss.
                col.Filter.RangeLength = 1

                ' Loads the rows into col itself. The result is read back through col.Count and
                ' col(0), not from a return value.
                GetCollection(col)

                ' Tests for at least one row rather than exactly one. If the filter lets several
                ' rows through, only col(0) is used and the rest are ignored without notice.
                If col.Count >= 1 Then
                    ' Wiring happens before the return, so the caller receives the item already
                    ' attached to this session. Plugin and ProcessRouteRevision skip this step.
                    WireObject(col(0), True)
                    ' The declared result type is Object, so a caller that asked for Annotation
                    ' has to convert the result to the matching item class. Converting it to a
                    ' class that does not match the requested kind fails in the caller with an
                    ' InvalidCastException, not inside this method.
                    Return col(0)
                End If

            ' AnonVisit repeats the Annotation steps with AnonVisitID as the key. The order of the
            ' Cases has no effect on which branch runs, because each Case names a different
            ' ObjectType member and only the first match is taken.
            Case FBEnumerations.ObjectType.AnonVisit
                Dim col As New AnonVisitCollection

                ' The id filter has to be set before GetCollection, because the load happens
                ' inside that call. Nothing in this method loads a second time, so an assignment
                ' made after the call would not change the rows already in col.
                col.Filter.AnonVisitID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                ' GetCollection receives the whole collection, with its filter, and fills it in
                ' place. Each branch calls it with a different collection class, so the call has
                ' to accept every one of these collection types.
                GetCollection(col)

                ' A Count of zero is the only way this branch ends without returning. In that case
                ' control leaves the Select, and the caller gets the Object_Not_Found exception
                ' rather than Nothing.
                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If

            ' AnonVisitStatus differs from Annotation only in its collection class and in
            ' AnonVisitStatusID. A caller passing AnonVisitStatus with id 7 gets back the first
            ' loaded row for id 7, or the exception.
            Case FBEnumerations.ObjectType.AnonVisitStatus
                Dim col As New AnonVisitStatusCollection

                col.Filter.AnonVisitStatusID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    ' col(0) is read only inside the If, after the Count test has shown at least
                    ' one row. An empty collection is therefore never indexed and never passed to
                    ' WireObject.
                    WireObject(col(0), True)
                    Return col(0)
                End If

            ' AnonFormHist is keyed by AnonFormHistID. When nothing matches, it reports the miss
            ' with the same error code as a kind that has no Case at all.
            Case FBEnumerations.ObjectType.AnonFormHist
                Dim col As New AnonFormHistCollection

                col.Filter.AnonFormHistID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If

            ' AnonFormHistStatus follows AnonFormHist but with its own collection and id property.
            ' The two kinds are loaded separately, so fetching a history row does not load any
            ' status rows with it.
            Case FBEnumerations.ObjectType.AnonFormHistStatus
                Dim col As New AnonFormHistStatusCollection

                col.Filter.AnonFormHistStatusID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            ' AnonFormData is keyed by AnonFormDataID and, like the other Anon branches, is wired
            ' before it is returned.
            Case FBEnumerations.ObjectType.AnonFormData
                Dim col As New AnonFormDataCollection

                col.Filter.AnonFormDataID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            ' Only AnonResetPasswordTokenID and the one-row window are set on this filter. As far
            ' as this method is concerned, the match rests on the numeric id alone.
            Case FBEnumerations.ObjectType.AnonResetPasswordToken
                Dim col As New AnonResetPasswordTokenCollection

                col.Filter.AnonResetPasswordTokenID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            ' Archive is the first of a run of branches that use the plain sequence with nothing
            ' extra: set the id filter, set the one-row window, load, wire, return.
            Case FBEnumerations.ObjectType.Archive
                Dim col As New ArchiveCollection

                col.Filter.ArchiveID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            ' With ObjectID 1001 this branch sets AuditID to 1001 and returns the first loaded
            ' audit row, wired. If the load finds nothing, it throws.
            Case FBEnumerations.ObjectType.Audit
                Dim col As New AuditCollection

                col.Filter.AuditID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If

            ' AutomationEvent is keyed by AutomationEventID. When Count is zero this Case ends
            ' without a Return statement, so the method reaches the throw.
            Case FBEnumerations.ObjectType.AutomationEvent
                Dim col As New AutomationEventCollection

                col.Filter.AutomationEventID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If

            ' Batch is keyed by BatchID alone. No Status value is set here, unlike the Box branch
            ' that follows.
            Case FBEnumerations.ObjectType.Batch
                Dim col As New BatchCollection

                col.Filter.BatchID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If

            ' Box is the first branch that adds a Status filter. For example, ObjectType Box with
            ' id 15 ends up with BoxID 15, RangeBegin 1, RangeLength 1 and Status
            ' BoxStatus.Unknown before the load runs.
            Case FBEnumerations.ObjectType.Box
                Dim col As New BoxCollection

                col.Filter.BoxID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1
                ' Box filters also set Status to the BoxStatus Unknown member in addition to the
                ' id. Document, File and Page do the same with their own status enums, and CAR
                ' sets it next to its id.
                col.Filter.Status = FBEnumerations.BoxStatus.Unknown

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            ' CAR, Document, File, Page and RoutedItem each assign the Unknown member of their own
            ' status enum to Filter.Status. Each branch uses a different enum type, so one shared
            ' constant could not replace these assignments.
            Case FBEnumerations.ObjectType.CAR
                Dim col As New CARCollection

                col.Filter.CARID = ObjectID
                ' CARStatus.Unknown is assigned here before the range, not after it as in the Box
                ' branch. The filter properties are independent, so the order of these assignments
                ' has no effect.
                col.Filter.Status = FBEnumerations.CARStatus.Unknown
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            ' ChecklistDef is keyed by ChecklistDefID and sets no extra filter properties.
            Case FBEnumerations.ObjectType.ChecklistDef
                Dim col As New ChecklistDefCollection

                col.Filter.ChecklistDefID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If

            ' This branch loads only ChecklistItemCollection. Getting a ChecklistItem does not
            ' load its ChecklistDef; that takes a separate call with ObjectType ChecklistDef.
            Case FBEnumerations.ObjectType.ChecklistItem
                Dim col As New ChecklistItemCollection

                col.Filter.ChecklistItemID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If

            ' Checkout is keyed by CheckoutID and follows the plain sequence.
            Case FBEnumerations.ObjectType.Checkout
                Dim col As New CheckoutCollection

                col.Filter.CheckoutID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If

            ' Dashboard is keyed by DashboardID. The dashboard is returned wired, like the other
            ' plain kinds.
            Case FBEnumerations.ObjectType.Dashboard
                Dim col As New DashboardCollection

                col.Filter.DashboardID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If

            ' DataType is keyed by DataTypeID and sets no status or other extra filter.
            Case FBEnumerations.ObjectType.DataType
                Dim col As New DataTypeCollection

                col.Filter.DataTypeID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If

            ' DevKeyMonitoring uses the name as it stands for the kind, its collection and its id
            ' property, DevKeyMonitoringID.
            Case FBEnumerations.ObjectType.DevKeyMonitoring
                Dim col As New DevKeyMonitoringCollection

                col.Filter.DevKeyMonitoringID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            ' Divider and SubDivider are separate kinds, each with its own collection and id
            ' property. An id is looked up only in the collection of the kind that was passed.
            Case FBEnumerations.ObjectType.Divider
                Dim col As New DividerCollection

                col.Filter.DividerID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If

            ' The blank line after this Case changes nothing. DocLocation runs the plain sequence,
            ' keyed by DocLocationID.
            Case FBEnumerations.ObjectType.DocLocation

                Dim col As New DocLocationCollection

                col.Filter.DocLocationID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If

            ' Document sets DocumentID, then the window, then Status. All three assignments come
            ' before GetCollection, and that is the only ordering that matters for the load.
            Case FBEnumerations.ObjectType.Document
                Dim col As New DocumentCollection

                col.Filter.DocumentID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1
                ' Same status setting as Box, using DocumentStatus.Unknown. Removing it changes
                ' what GetCollection receives for this filter.
                col.Filter.Status = FBEnumerations.DocumentStatus.Unknown

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            ' DocumentComment is keyed by DocumentCommentID and sets no status. Of the
            ' Document-prefixed kinds, only Document itself applies DocumentStatus.Unknown.
            Case FBEnumerations.ObjectType.DocumentComment
                Dim col As New DocumentCommentCollection

                col.Filter.DocumentCommentID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            ' DocumentRel is keyed by DocumentRelID. A DocumentRel id is looked up only in
            ' DocumentRelCollection, never in DocumentCollection.
            Case FBEnumerations.ObjectType.DocumentRel
                Dim col As New DocumentRelCollection

                col.Filter.DocumentRelID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If

            ' DocumentSec is keyed by DocumentSecID and follows the plain sequence.
            Case FBEnumerations.ObjectType.DocumentSec
                Dim col As New DocumentSecCollection

                col.Filter.DocumentSecID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If

            ' DocumentSig is keyed by DocumentSigID and returns the first row, wired.
            Case FBEnumerations.ObjectType.DocumentSig
                Dim col As New DocumentSigCollection

                col.Filter.DocumentSigID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If

            ' Eform, EformData, EformDetail, EformProcess and EformProcessStep each use a key
            ' property formed from the kind name plus ID.
            Case FBEnumerations.ObjectType.Eform
                Dim col As New EformCollection

                col.Filter.EformID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            ' EformData is keyed by EformDataID. If the filter lets more than one row through,
            ' only the first is returned.
            Case FBEnumerations.ObjectType.EformData
                Dim col As New EformDataCollection

                col.Filter.EformDataID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If

            ' EformDetail is keyed by EformDetailID and follows the plain sequence.
            Case FBEnumerations.ObjectType.EformDetail
                Dim col As New EformDetailCollection

                col.Filter.EformDetailID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            ' The collection class is written EFormGroupCollection while the kind is EformGroup.
            ' Visual Basic identifiers are not case-sensitive, so this spelling refers to the same
            ' class however it is capitalised.
            Case FBEnumerations.ObjectType.EformGroup
                Dim col As New EFormGroupCollection

                ' The EformGroup filter is keyed by a property named GroupID, the same name the
                ' Group branch uses on GroupCollection. The two are different collection classes,
                ' so the id applies only within EFormGroupCollection.
                col.Filter.GroupID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            ' FormCategory sits between the EformGroup and EformProcess Cases. Because Case order
            ' does not decide which branch matches, it could be moved without any change in
            ' behaviour.
            Case FBEnumerations.ObjectType.FormCategory
                Dim col As New FormCategoryCollection

                col.Filter.FormCategoryID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            ' EformProcess is keyed by EformProcessID.
            Case FBEnumerations.ObjectType.EformProcess
                Dim col As New EformProcessCollection

                col.Filter.EformProcessID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            ' EformProcessStep is keyed by EformProcessStepID. Loading a step does not load the
            ' EformProcess it is named after.
            Case FBEnumerations.ObjectType.EformProcessStep
                Dim col As New EformProcessStepCollection

                col.Filter.EformProcessStepID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            ' ExtendedProperty is keyed by ExtendedPropertyID and follows the plain sequence.
            Case FBEnumerations.ObjectType.ExtendedProperty
                Dim col As New ExtendedPropertyCollection

                col.Filter.ExtendedPropertyID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            ' ExtraData is keyed by ExtraDataID and is wired before return.
            Case FBEnumerations.ObjectType.ExtraData
                Dim col As New ExtraDataCollection

                col.Filter.ExtraDataID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            ' For example, ObjectType FBRegexPattern with id 3 sets PatternID to 3 and returns the
            ' first loaded pattern, wired.
            Case FBEnumerations.ObjectType.FBRegexPattern
                Dim col As New FBRegexPatternCollection

                ' Regex patterns are keyed by PatternID, not by a property named after the
                ' collection.
                col.Filter.PatternID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If

            ' Field is keyed by FieldID and follows the plain sequence.
            Case FBEnumerations.ObjectType.Field
                Dim col As New FieldCollection

                col.Filter.FieldID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If

            ' FieldSecurity rows are fetched by their own FieldSecurityID, not by a FieldID.
            Case FBEnumerations.ObjectType.FieldSecurity
                Dim col As New FieldSecurityCollection

                col.Filter.FieldSecurityID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            ' For ObjectType File with id 88, the filter ends with Status FileStatus.Unknown,
            ' FileID 88, RangeBegin 1 and RangeLength 1 before GetCollection runs.
            Case FBEnumerations.ObjectType.File
                Dim col As New FileCollection

                ' FileStatus.Unknown is set before the id here. As in the other branches, the
                ' assignment order does not matter.
                col.Filter.Status = FBEnumerations.FileStatus.Unknown
                col.Filter.FileID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            ' FileComment is keyed by FileCommentID and sets no status, unlike the File branch
            ' above.
            Case FBEnumerations.ObjectType.FileComment
                Dim col As New FileCommentCollection

                col.Filter.FileCommentID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            ' FileLabel is keyed by FileLabelID. It is a separate kind from Label, with its own
            ' collection.
            Case FBEnumerations.ObjectType.FileLabel
                Dim col As New FileLabelCollection

                col.Filter.FileLabelID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            ' FileRelation is keyed by FileRelationID and follows the plain sequence.
            Case FBEnumerations.ObjectType.FileRelation
                Dim col As New FileRelationCollection

                col.Filter.FileRelationID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If

            ' FileCopyRelationship, FileCopyRelationshipMatch and FileCopyRelationshipMapping are
            ' three kinds with three collections. Each lookup uses only its own id property.
            Case FBEnumerations.ObjectType.FileCopyRelationship
                Dim col As New FileCopyRelationshipCollection

                col.Filter.FileCopyRelationshipID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            Case FBEnumerations.ObjectType.FileCopyRelationshipMatch
                Dim col As New FileCopyRelationshipMatchCollection

                col.Filter.FileCopyRelationshipMatchID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If

            Case FBEnumerations.ObjectType.FileCopyRelationshipMapping
                Dim col As New FileCopyRelationshipMappingCollection

                col.Filter.FileCopyRelationshipMappingID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If

            Case FBEnumerations.ObjectType.FileSecurity
                Dim col As New FileSecurityCollection

                col.Filter.FileSecurityID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If

            ' FormToken is keyed by FormTokenID and is wired before return.
            Case FBEnumerations.ObjectType.FormToken
                Dim col As New FormTokenCollection

                col.Filter.FormTokenID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            ' FormsReportStructure, FormsReportStructureItem and FormsReportStructureConfig are
            ' fetched separately, each by its own id property.
            Case FBEnumerations.ObjectType.FormsReportStructure
                Dim col As New FormsReportStructureCollection

                col.Filter.FormsReportStructureID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            Case FBEnumerations.ObjectType.FormsReportStructureItem
                Dim col As New FormsReportStructureItemCollection

                col.Filter.FormsReportStructureItemID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If

            Case FBEnumerations.ObjectType.FormsReportStructureConfig
                Dim col As New FormsReportStructureConfigCollection

                col.Filter.FormsReportStructureConfigID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            ' ObjectType Group with id 5 and ObjectType EformGroup with id 5 query different
            ' collections. They can therefore return different items, even though both assign 5 to
            ' a property named GroupID.
            Case FBEnumerations.ObjectType.Group
                Dim col As New GroupCollection

                ' The filter is keyed by GroupID on GroupCollection.
                col.Filter.GroupID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If

            Case FBEnumerations.ObjectType.Integration
                ' These three Integration collections are written with their full namespace,
                ' JalneVan.Integration, rather than by their bare names.
                Dim col As New JalneVan.Integration.IntegrationCollection

                col.Filter.IntegrationID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            ' IntegrationResource is keyed by IntegrationResourceID within the same
            ' namespace-qualified set of collections as Integration.
            Case FBEnumerations.ObjectType.IntegrationResource
                Dim col As New JalneVan.Integration.IntegrationResourceCollection

                col.Filter.IntegrationResourceID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            ' IntegrationParam is keyed by IntegrationParamID. Like the other two Integration
            ' branches, it is wired before return.
            Case FBEnumerations.ObjectType.IntegrationParam
                Dim col As New JalneVan.Integration.IntegrationParamCollection

                col.Filter.IntegrationParamID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If

            ' Label is keyed by LabelID and follows the plain sequence.
            Case FBEnumerations.ObjectType.Label
                Dim col As New LabelCollection

                col.Filter.LabelID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            ' Monitor is keyed by MonitorID and follows the plain sequence.
            Case FBEnumerations.ObjectType.Monitor
                Dim col As New MonitorCollection

                col.Filter.MonitorID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            ' Overlay sets the id and the window and then PopulateBinary. All of these are filter
            ' settings, so they must stay before the GetCollection call.
            Case FBEnumerations.ObjectType.Overlay
                Dim col As New OverlayCollection

                col.Filter.OverlayID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1
                ' Only the Overlay branch sets PopulateBinary to True before loading. Any other
                ' way of loading an Overlay that leaves this flag unset gets whatever the filter
                ' default produces.
                col.Filter.PopulateBinary = True

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If

            ' Page is keyed by PageID with the PageStatus Unknown member as its status. The status
            ' assignment sits between the id and the window, and that position has no effect.
            Case FBEnumerations.ObjectType.Page
                Dim col As New PageCollection

                col.Filter.PageID = ObjectID
                ' PageStatus.Unknown is set alongside the id, as in the Box, CAR, Document and
                ' File branches.
                col.Filter.Status = FBEnumerations.PageStatus.Unknown
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            ' Because Plugin and ProcessRouteRevision return col(0) without calling WireObject,
            ' code that receives results from this method cannot assume every item has gone
            ' through WireObject.
            Case FBEnumerations.ObjectType.Plugin
                Dim col As New PluginCollection

                col.Filter.PluginID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    ' Plugin items are returned without WireObject, unlike most kinds, so the
                    ' caller receives them unwired.
                    Return col(0)
                End If
            ' ProcessRouteRevision is keyed by ProcessRouteRevisionID. It still passes through
            ' CheckLoggedIn at the top, even though its result is not wired.
            Case FBEnumerations.ObjectType.ProcessRouteRevision
                Dim col As New ProcessRouteRevisionCollection

                col.Filter.ProcessRouteRevisionID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    ' ProcessRouteRevision items are also returned without WireObject.
                    Return col(0)
                End If
            ' Project is keyed by ProjectID and follows the plain sequence.
            Case FBEnumerations.ObjectType.Project
                Dim col As New ProjectCollection

                col.Filter.ProjectID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If

            ' Policy is keyed by PolicyID. A PolicyRule id is looked up only in
            ' PolicyRuleCollection, never here.
            Case FBEnumerations.ObjectType.Policy
                Dim col As New PolicyCollection

                col.Filter.PolicyID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If

            Case FBEnumerations.ObjectType.PolicyRule
                Dim col As New PolicyRuleCollection

                ' Policy rules are keyed by a property named RuleID.
                col.Filter.RuleID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            ' Record is keyed by RecordID and is wired before return.
            Case FBEnumerations.ObjectType.Record
                Dim col As New RecordCollection

                col.Filter.RecordID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            ' RecordNotification is keyed by RecordNotificationID. Fetching one does not load its
            ' Record.
            Case FBEnumerations.ObjectType.RecordNotification
                Dim col As New RecordNotificationCollection

                col.Filter.RecordNotificationID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If

            ' Reason is keyed by ReasonID and follows the plain sequence.
            Case FBEnumerations.ObjectType.Reason
                Dim col As New ReasonCollection

                col.Filter.ReasonID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If

            ' Report, ReportParm and ReportSort are three kinds with three collections. An id
            ' passed with ReportParm is matched only against ReportParmID.
            Case FBEnumerations.ObjectType.Report
                Dim col As New ReportCollection

                col.Filter.ReportID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If

            Case FBEnumerations.ObjectType.ReportParm
                Dim col As New ReportParmCollection

                col.Filter.ReportParmID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If

            Case FBEnumerations.ObjectType.ReportSort
                Dim col As New ReportSortCollection

                col.Filter.ReportSortID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If

            ' Request is keyed by RequestID and follows the plain sequence.
            Case FBEnumerations.ObjectType.Request
                Dim col As New RequestCollection

                col.Filter.RequestID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            ' Route is keyed by RouteID. Its steps are a separate kind, fetched through the
            ' RouteStep branch.
            Case FBEnumerations.ObjectType.Route
                Dim col As New RouteCollection

                col.Filter.RouteID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If

            Case FBEnumerations.ObjectType.RouteStep
                Dim col As New RouteStepCollection

                col.Filter.RouteStepID = ObjectID
                ' ShowHiddenSteps is set to True so that a lookup by id is not limited by the
                ' hidden-step setting. Without it the item returned could depend on that flag's
                ' default.
                col.Filter.ShowHiddenSteps = True
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If

            ' RouteStepFieldUpdate is keyed by RouteStepFieldUpdateID and sets no hidden-step
            ' flag, unlike RouteStep.
            Case FBEnumerations.ObjectType.RouteStepFieldUpdate
                Dim col As New RouteStepFieldUpdateCollection

                col.Filter.RouteStepFieldUpdateID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If

            Case FBEnumerations.ObjectType.RoutedItem
                Dim col As New RoutedItemCollection

                ' The Status assignment that follows uses the RoutedItemStatus Unknown enum
                ' member, in the same form as the Box, CAR, Document, File and Page branches.
                col.Filter.RoutedItemID = ObjectID
                ' Status is set to the literal -999 here, while the other status-filtered branches
                ' use an enum Unknown member. Keep this exact value unless the RoutedItem filter
                ' is changed with it.
                col.Filter.Status = FBEnumerations.RoutedItemStatus.Unknown
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            ' RouteStepChecklist is keyed by RouteStepChecklistID and follows the plain sequence.
            Case FBEnumerations.ObjectType.RouteStepChecklist
                Dim col As New RouteStepChecklistCollection

                col.Filter.RouteStepChecklistID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If

            ' RouteStepTask is keyed by RouteStepTaskID and is wired before return.
            Case FBEnumerations.ObjectType.RouteStepTask
                Dim col As New RouteStepTaskCollection

                col.Filter.RouteStepTaskID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            ' ScheduledJob is keyed by ScheduledJobID. Its executions are the separate
            ' ScheduledJobExec kind below.
            Case FBEnumerations.ObjectType.ScheduledJob
                Dim col As New ScheduledJobCollection

                col.Filter.ScheduledJobID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            Case FBEnumerations.ObjectType.ScheduledJobExec
                Dim col As New ScheduledJobExecCollection

                ' The key property is ScheduledJobExecsID, with an "s" that the collection name
                ' lacks.
                col.Filter.ScheduledJobExecsID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            ' SearchPortalAccessCode is keyed by SearchPortalAccessCodeID and follows the plain
            ' sequence.
            Case FBEnumerations.ObjectType.SearchPortalAccessCode
                Dim col As New SearchPortalAccessCodeCollection

                col.Filter.SearchPortalAccessCodeID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If

            ' SearchPortalField is keyed by SearchPortalFieldID and follows the plain sequence.
            Case FBEnumerations.ObjectType.SearchPortalField
                Dim col As New SearchPortalFieldCollection

                col.Filter.SearchPortalFieldID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If

            ' SecurityHeader is keyed by SecurityHeaderID and is wired before return.
            Case FBEnumerations.ObjectType.SecurityHeader
                Dim col As New SecurityHeaderCollection

                col.Filter.SecurityHeaderID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            ' Separator is keyed by SeparatorID and follows the plain sequence.
            Case FBEnumerations.ObjectType.Separator
                Dim col As New SeparatorCollection

                col.Filter.SeparatorID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            ' Server and ServerGroup are separate kinds. An id passed with Server is matched only
            ' against ServerID.
            Case FBEnumerations.ObjectType.Server
                Dim col As New ServerCollection

                col.Filter.ServerID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If

            Case FBEnumerations.ObjectType.ServerGroup
                Dim col As New ServerGroupCollection

                col.Filter.ServerGroupID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If

            ' Stamp is keyed by StampID and follows the plain sequence.
            Case FBEnumerations.ObjectType.Stamp
                Dim col As New StampCollection

                col.Filter.StampID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            Case FBEnumerations.ObjectType.SubDivider
                Dim col As New SubDividerCollection

                col.Filter.SubDividerID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If

            ' Template is keyed by TemplateID and follows the plain sequence.
            Case FBEnumerations.ObjectType.Template
                Dim col As New TemplateCollection

                col.Filter.TemplateID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If

            ' User is keyed by UserID. The CheckLoggedIn call at the top applies here too, so
            ' looking up a user also needs a login first.
            Case FBEnumerations.ObjectType.User
                Dim col As New UserCollection

                col.Filter.UserID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            ' The collection class is UserGridSettingsCollection and the key property is
            ' UserGridSettingsID, both plural. ObjectType UserGridSetting with id 9 sets
            ' UserGridSettingsID to 9 and returns only the first loaded row.
            Case FBEnumerations.ObjectType.UserGridSetting
                Dim col As New UserGridSettingsCollection

                ' No RangeBegin or RangeLength is set for UserGridSettings, so the filter's
                ' default window applies. If several rows come back, only col(0) is returned.
                col.Filter.UserGridSettingsID = ObjectID

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            ' The collection class here is plural, UserSettingsCollection, but the key property is
            ' the singular UserSettingID. Both names are used as they stand.
            Case FBEnumerations.ObjectType.UserSetting
                Dim col As New UserSettingsCollection

                ' As with UserGridSettings, no range is set here. Only the first row is used.
                col.Filter.UserSettingID = ObjectID

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            ' Vendor is keyed by VendorID and follows the plain sequence.
            Case FBEnumerations.ObjectType.Vendor
                Dim col As New VendorCollection

                col.Filter.VendorID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If

            ' VisualReport is keyed by VisualReportID and is separate from the Report kind.
            Case FBEnumerations.ObjectType.VisualReport
                Dim col As New VisualReportCollection

                col.Filter.VisualReportID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            ' Widget is keyed by WidgetID and follows the plain sequence.
            Case FBEnumerations.ObjectType.Widget
                Dim col As New WidgetCollection

                col.Filter.WidgetID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            ' Word is keyed by WordID and follows the plain sequence.
            Case FBEnumerations.ObjectType.Word
                Dim col As New WordCollection

                col.Filter.WordID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            ' RoutePath is keyed by RoutePathID. It sits among the last Cases, which has no effect
            ' on matching.
            Case FBEnumerations.ObjectType.RoutePath
                Dim col As New RoutePathCollection

                col.Filter.RoutePathID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If
            ' FBSamlConfiguration still requires the login check at the top. Its Case ends with
            ' Return Nothing, so control can never reach the throw from this branch.
            Case FBEnumerations.ObjectType.FBSamlConfiguration
                Dim col As New FBSamlConfigurationCollection

                ' ObjectID is never applied in this branch. The first configuration row is
                ' returned whatever id was passed.
                col.Filter.RangeBegin = 1
                ' Because no id filter is set, ObjectID 0 and ObjectID 12345 produce the same
                ' query and the same result.
                col.Filter.RangeLength = 1

                GetCollection(col)

                ' Up to and including the wiring, this is the same as the plain branches. Only the
                ' Return Nothing after the If differs.
                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    Return col(0)
                End If

                ' Returns Nothing instead of falling through to the throw. A missing SAML
                ' configuration is therefore not reported as Object_Not_Found, and callers must
                ' check for Nothing.
                Return Nothing
            ' ExternalDocument uses the plural ExternalDocumentsCollection with the singular
            ' ExternalDocumentID key. Like FBSamlConfiguration, it never reaches the throw.
            Case FBEnumerations.ObjectType.ExternalDocument
                Dim col As New ExternalDocumentsCollection

                col.Filter.ExternalDocumentID = ObjectID
                col.Filter.RangeBegin = 1
                col.Filter.RangeLength = 1

                GetCollection(col)

                If col.Count >= 1 Then
                    WireObject(col(0), True)
                    ' After End Select, the only statements left build the message and throw.
                    ' String.Format turns the ObjectType enum argument into its member name, so a
                    ' missed Plugin lookup formats the resource with the text Plugin, whatever
                    ' ObjectID was passed.
                    Return col(0)
                End If

                ' ExternalDocument also returns Nothing when no row matches, rather than throwing.
                Return Nothing

        End Select

        ' The message is built from the Object_Type_Not_Found resource with the kind as the format
        ' argument. The id is not part of the message.
        errorMessage = String.Format(My.Resources.Object_Type_Not_Found, ObjectType)
        ' The formatted text goes into an inner System.Exception, with Me as the third argument to
        ' FBException. The error code is Object_Not_Found for both an unknown kind and a missing
        ' row.
        Throw New FBException(FBEnumerations.ErrorCodes.Object_Not_Found, New System.Exception(errorMessage), Me)

    End Function

#End Region

End Class
End Namespace
