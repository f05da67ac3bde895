' Deletes, batch by batch, every record whose status is approved to destroy when run on a routed
' document, and stores the number deleted in a route-path context variable. An optional extended
' property on the document sets the batch size and is deleted once it has been read. Errors after
' the routed-item check are written to the event log, and the action still returns Normal.
Namespace Actions
Public Class RecordsDestructionAction
    Inherits JalneVan.Action
    
    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        Return True
    End Function

    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        Return Nothing
    End Function

    Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult

        ' This check sits before the Try, so a missing routed item reaches the caller instead of
        ' the event log.
        If Context.RoutedItem Is Nothing Then
            Throw New Exception("RecordsDestruction : No item found")
        End If

        Try

            If Context.RoutedItem.RoutedObjectType = FBEnumerations.ObjectType.Document Then
                Dim recordsDestructionCount As Integer = 0
                Dim batchProcessingCount As Integer = 0

                If Not Context.Document Is Nothing Then

                    Dim numberOfDocsToDestroy As Long = 0
                    ' check for number of records to destroy
                    Try
                        ' The filter limits the properties to the one key; "If Count" treats any
                        ' non-zero count as true, and only the first match is read.
                        Context.Document.ExtendedProperties.Filter.PropertyKey = "FB_NumberOfDocsToDestroy"
                        Context.Document.ExtendedProperties.Fill()

                        If Context.Document.ExtendedProperties.Count Then
                            Dim prop = Context.Document.ExtendedProperties(0)

                            ' store number of documents to destroy
                            If Not String.IsNullOrEmpty(prop.PropertyValue) Then
                                ' A non-numeric value throws into the empty Catch, leaving the
                                ' size at 0 and the property undeleted.
                                numberOfDocsToDestroy = Convert.ToInt64(prop.PropertyValue)
                            End If

                            ' delete property
                            If Not prop Is Nothing Then
                                ' Deleting the property means the custom batch size is used for
                                ' one run only.
                                prop.Delete()
                            End If
                        End If

                        ' clean up
                        ' memory management 
                        Context.Document.ExtendedProperties.Dispose()

                        ' clean up
                        ' memory management  - end
                        Context.Business.CacheTable_Clear(FBEnumerations.ObjectType.ExtendedPropertyCollection)
                    Catch ex As Exception

                    End Try

                    ' Each pass queries again from position 1 because the records just deleted no
                    ' longer match; the loop ends only when a query returns none. For example, 600
                    ' records at the default size take passes of 250, 250 and 100, then an empty
                    ' pass.
                    Do
                        Dim recCol As New RecordCollection
                        recCol.Filter.Cache = False
                        recCol.Filter.MultiStatusID.Add(FBEnumerations.RecordStatus.ApprovedToDestroy)
                        recCol.Filter.RangeBegin = 1

                        ' A positive property value replaces 250 as the size of each pass; it does
                        ' not cap the total deleted.
                        If numberOfDocsToDestroy > 0 Then
                            recCol.Filter.RangeLength = numberOfDocsToDestroy
                        Else
                            recCol.Filter.RangeLength = 250
                        End If

                        Context.Business.GetCollection(recCol)

                        If recCol.Count > 0 Then

                            recordsDestructionCount = recordsDestructionCount + recCol.Count

                            For Each rec As Record In recCol
                                Context.Business.DeleteObjectItem(rec)
                                rec.Dispose()

                                Context.Business.CacheTable_Clear(FBEnumerations.ObjectType.DocumentCollection)

                                batchProcessingCount = batchProcessingCount + 1
                            Next

                        Else
                            Exit Do
                        End If

                        recCol.Dispose()

                        Context.Business.CacheTable_Clear(FBEnumerations.ObjectType.RecordCollection)

                        ' After 250 or more deletions the counter resets and a forced collection
                        ' of all generations runs, waiting for finalizers.
                        If batchProcessingCount >= 250 Then
                            batchProcessingCount = 0
                            GC.Collect(0, GCCollectionMode.Forced)
                            GC.Collect(1, GCCollectionMode.Forced)
                            GC.Collect(2, GCCollectionMode.Forced)

                            GC.WaitForPendingFinalizers()
                        End If

                    Loop

                    ' The total is stored even when it is zero.
                    FBFunctions.SetContextVariable("FB_RecordsDestructionCount", recordsDestructionCount.ToString(), FBEnumerations.ObjectType.RoutePath, Context)

                End If
            End If
            Return FBEnumerations.RoutingRuleResult.Normal
        Catch ex As Exception
            EventLog.WriteEntry("Records Destruction Find Action Error", ex.Message, EventLogEntryType.Error)
        End Try

        Return FBEnumerations.RoutingRuleResult.Normal
    End Function

    Public Overrides Function Validate(ByRef message As String) As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return My.Resources.ARR_RecordDestructionAction
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return "A process that will remove items from the Records Destruction based on user defined criteria"
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return "Records Destruction"
        End Get
    End Property

End Class
End Namespace
