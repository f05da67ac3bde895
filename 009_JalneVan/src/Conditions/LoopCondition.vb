Imports DiagramDesigner

Namespace Conditions
''' <summary>
''' Steps through a comma-separated list of IDs stored on the route path as the FBLOOP_QUEUE
''' extended property, with the current position kept in FBLOOP_CURITEM. Evaluate returns True while
''' an item is pending and False once the last item has been handled.
''' </summary>
<System.CLSCompliant(False)> _
Public Class LoopCondition
    Inherits JalneVan.Condition


    Private m_LoopOption As FBEnumerations.RoutingRule_LoopOptionEnum
    Private m_CustomListTerm As JalneVan.Conditions.Term

    Private m_CustomListType As Integer = 0 'The ARR or JalneVan listType

    Public Property LoopOption As FBEnumerations.RoutingRule_LoopOptionEnum
        Get
            Return m_LoopOption
        End Get
        Set(value As FBEnumerations.RoutingRule_LoopOptionEnum)
            m_LoopOption = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElement(Type:=GetType(TermSerializer))> _
    Public Property CustomListTerm() As JalneVan.Conditions.Term
        Get
            Return m_CustomListTerm
        End Get
        Set(value As JalneVan.Conditions.Term)
            m_CustomListTerm = value
        End Set
    End Property

    Public Property CustomListType As Integer
        Get
            Return m_CustomListType
        End Get
        Set(value As Integer)
            m_CustomListType = value
        End Set
    End Property

    Public Overrides Function ConfigSave(UC As System.Windows.Forms.UserControl) As Boolean
        Me.ValidateContext(Me.ShortDescription)

        Return True
    End Function

    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl

        Me.ValidateContext(Me.ShortDescription)
        ' The form only shows the current option as read-only. Nothing is read back from it after
        ' ShowDialog returns.
        Dim frm As JalneVan.StencilExtensions.LoopForm = New JalneVan.StencilExtensions.LoopForm
        'Setup the properties we need to populate the form
        frm.txtDescription.Text = Me.ShortDescription & " (Read-Only)"
        frm.LoopOption = Me.m_LoopOption
        frm.Context = Me.Context

        'Show the form
        frm.ShowDialog()
        frm.Dispose()

        Return Nothing
    End Function

    Public Overrides Function Evaluate() As Boolean
        Me.ValidateContext(Me.ShortDescription)
        ' Queue and position are stored on the RoutePath, so both the step and the path must be
        ' present before any state is read.
        If Me.Context.RouteStep Is Nothing Then Throw New System.Exception(My.Resources.Routing_Rules_String10 & "-" & Me.ShortDescription & ": " & My.Resources.Routing_Rules_String18)
        If Me.Context.RoutePath Is Nothing Then Throw New System.Exception(My.Resources.Routing_Rules_String10 & "-" & Me.ShortDescription & ": " & My.Resources.Routing_Rules_String94)

        ' Filled first so that a queue and position saved by an earlier pass are found below.
        Me.Context.RoutePath.ExtendedProperties.Fill()

        'LoopQ holds the IDs we are going to loop through (split by a comma - like "22,23,44,25")
        Dim LoopQ As ExtendedProperty = Me.Context.RoutePath.ExtendedProperties.FindExtendedProperty("FBLOOP_QUEUE")
        'LoopCurItem holds the current position on the LoopQ
        Dim LoopCurItem As ExtendedProperty = Me.Context.RoutePath.ExtendedProperties.FindExtendedProperty("FBLOOP_CURITEM")
        Dim loopCurItemIndex As Integer

        ' The queue is built only on the first pass. Later passes reuse the stored ID list, so
        ' items added to the source after that are not picked up.
        If LoopQ Is Nothing Then
            Select Case m_LoopOption
                Case FBEnumerations.RoutingRule_LoopOptionEnum.LineItem
                    Dim prj As Project = Nothing

                    Try
                        prj = Me.Context.Project.GetRelatedProject(False)
                        If prj IsNot Nothing Then

                            'Verify that files are in the related project otherwise exit the loop
                            prj.Files.Filter.RemoteID = Me.Context.File.FileID
                            prj.Files.Fill()
                            ' With no related files, False is returned before any queue is saved,
                            ' so the loop body never runs.
                            If prj.Files.Count = 0 Then
                                Return False
                            End If


                            ' IDs keep the collection order. For example, files 22, 23 and 44 are
                            ' stored as "22,23,44".
                            Dim ids() As Long = prj.Files.OfType(Of File)().Select(Function(f) f.FileID).ToArray

                            'Put all Files related to the Current File
                            'into the LoopQueue
                            Dim strIds As String = String.Join(",", ids)

                            'Now we add the ExtendedProperty
                            Dim ep As ExtendedProperty = Me.Context.RoutePath.ExtendedProperties.AddNew

                            ep.PropertyKey = "FBLOOP_QUEUE"
                            ep.PropertyValue = strIds
                            ' The object type is copied onto FBLOOP_CURITEM when the first
                            ' position is created below.
                            ep.ReferenceObjectType = FBEnumerations.ObjectType.File

                            Me.Context.RoutePath.ExtendedProperties.Sync()

                            LoopQ = ep
                        End If

                    Catch projNotFoundEx As JalneVan.FBException
                        ' The exception is logged and not rethrown. LoopQ stays Nothing, so the
                        ' blank-queue check below throws.
                        Me.Context.Business.LogException(FBEnumerations.ErrorCodes.Project_Not_Referenced, projNotFoundEx, projNotFoundEx.StackTrace, DateTime.Now.ToString("MMddyyyyHHmmssfff"))
                    End Try

                Case FBEnumerations.RoutingRule_LoopOptionEnum.RelatedDocs

                Case FBEnumerations.RoutingRule_LoopOptionEnum.DocumentsInRoutedFile
                    Me.Context.File.Documents.Fill()

                    ' An empty file returns False without saving a queue.
                    If Me.Context.File.Documents.Count = 0 Then
                        Return False
                    End If


                    Dim ids() As Long = Me.Context.File.Documents.OfType(Of JalneVan.Document)().Select(Function(d) d.DocumentID).ToArray

                    'Put all Documents in the current File
                    'into the LoopQueue
                    Dim strIds As String = String.Join(",", ids)

                    'Now we add the ExtendedProperty
                    Dim ep As ExtendedProperty = Me.Context.RoutePath.ExtendedProperties.AddNew

                    ep.PropertyKey = "FBLOOP_QUEUE"
                    ep.PropertyValue = strIds
                    ep.ReferenceObjectType = FBEnumerations.ObjectType.Document

                    Me.Context.RoutePath.ExtendedProperties.Sync()

                    LoopQ = ep

                Case FBEnumerations.RoutingRule_LoopOptionEnum.CustomList
                    'Get the list to loop through and add it to the LoopQ
                    'Setup the term, add a context to it, and evaluate it
                    Me.m_CustomListTerm.Context = Me.Context
                    Dim customList As Object = Me.m_CustomListTerm.Evaluate(Nothing)
                    'Now we process the list we get back
                    Dim strIds As String = ""

                    'If the term is a list type we will receive a list(of object)
                    'so we need to loop through it and extract the ids as a string
                    If TypeOf customList Is List(Of Object) Then
                        Dim customListObjects As List(Of Object) = CType(customList, List(Of Object))

                        ' Only items deriving from Base contribute an ID; other items are dropped.
                        ' For example, two Base items with IDs 5 and 9 plus a string give "5,9".
                        Dim ids() As Long = customListObjects.Where(Function(o) TypeOf o Is Base).Select(Function(b) CType(b, Base).ID).ToArray

                        'Put all items of the list
                        'into the LoopQueue
                        strIds = String.Join(",", ids)

                    Else
                        ' A non-list result is stored as its text, and the split below treats it
                        ' as comma-separated IDs.
                        strIds = customList.ToString
                    End If

                    'Now we add the ExtendedProperty
                    Dim ep As ExtendedProperty = Me.Context.RoutePath.ExtendedProperties.AddNew

                    ep.PropertyKey = "FBLOOP_QUEUE"
                    ep.PropertyValue = strIds
                    ' Defaults to 0 when no list type was configured.
                    ep.ReferenceObjectType = m_CustomListType

                    Me.Context.RoutePath.ExtendedProperties.Sync()

                    LoopQ = ep

            End Select
        End If

        'Throw a more user friendly exception if we couldn't create a loop just now!!
        If LoopQ Is Nothing OrElse LoopQ.PropertyValue = "" Then Throw New System.Exception("Cannot Evaluate Loop, Queue ExtendedProperty PropertyValue left blank")

        Dim LoopIDs As New List(Of String)
        ' IDs are kept as strings and compared as text against FBLOOP_CURITEM.
        Dim Temp() As String = LoopQ.PropertyValue.Split(",".ToCharArray)

        If Temp.GetLength(0) > 0 Then LoopIDs.AddRange(Temp)

        ' An existing position means an earlier pass already returned True for at least the first
        ' item.
        If Not LoopCurItem Is Nothing Then
            'If the CurrentWorkItem equal the last item in the LoopIDs
            'then we don't loop.

            If LoopCurItem.PropertyValue = LoopIDs.Item(LoopIDs.Count - 1).ToString Then
                'We are done processing the last item in the Loop
                'So we Reset the LoopQueue and CurrentWorkItem and Return False

                'Other Loops may be active so we don't delete them but force them to update
                LoopCurItem.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Edit
                ' The values are not changed here, only flagged for update.
                If Not LoopQ Is Nothing Then LoopQ.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Edit
                Me.Context.RoutePath.ExtendedProperties.Sync()

                ' False ends the loop.
                Return False 'Done with the Loop we are going to process the next stepset
            Else
                'We need to update our CurrentItem to the next in the Queue

                Try
                    ' FindIndex returns the first match. With duplicates such as "22,23,22",
                    ' position "22" equals the last entry in the check above, so the loop ends
                    ' after one item.
                    loopCurItemIndex = LoopIDs.FindIndex(Function(s As String) s = LoopCurItem.PropertyValue)
                Catch ex As System.Exception
                    Throw New System.Exception("Cannot Evaluate Loop Iteration, Current Item not found in Queue", ex)
                End Try
                ' For example, queue "22,23,44" with position "22" gives index 0, and the position
                ' becomes "23". The last item was handled above, so a found index is never the
                ' last one.
                LoopCurItem.PropertyValue = LoopIDs.Item(loopCurItemIndex + 1)
                Me.Context.RoutePath.ExtendedProperties.Sync()

                'We need a way to cancel the next item below from being re-evaluated
                'We are going to do this by updating the tag field for the Context.RoutePath
                'So that the stepset step validation code can catch it
                'and not evaluate a second time
                Me.Context.RoutePath.Tag = "FBLOOP_CURITEM_SET"

                ' True runs the loop body for the new current item.
                Return True
            End If
        Else
            'We have not iterated over this Queue yet.
            LoopCurItem = Me.Context.RoutePath.ExtendedProperties.AddNew
            LoopCurItem.PropertyKey = "FBLOOP_CURITEM"
            ' On the first pass the position points at the first ID and True is returned, so that
            ' item is processed before any advance.
            LoopCurItem.PropertyValue = LoopIDs.Item(0)
            ' The position carries the same object type as its queue.
            LoopCurItem.ReferenceObjectType = LoopQ.ReferenceObjectType
            Me.Context.RoutePath.ExtendedProperties.Sync()

            'We need a way to cancel the next item below from being re-evaluated
            'We are going to do this by updating the tag field for the Context.RoutePath
            'So that the stepset step validation code can catch it
            'and not evaluate a second time
            Me.Context.RoutePath.Tag = "FBLOOP_CURITEM_SET"

            Return True
        End If

    End Function

    Public Overrides Function Validate(ByRef message As String) As Boolean

        Return True
    End Function

    Public Overrides ReadOnly Property Image16x16() As Bitmap
        Get
            Return My.Resources.ARR_Loop_16.ToBitmap
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return "Loop Through a collection of items."
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return "Loop"
        End Get
    End Property
End Class
End Namespace
