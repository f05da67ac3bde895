' Empties recycle-bin content for the routed item. A routed file or document carries an extended
' property holding comma-separated IDs. Execute loads the matching files or documents whose status
' is Recycle_Processing and deletes them. Deletion runs bottom up: pages before their document,
' documents before their file, and the ID-list property last. The action has no configuration
' screen and always passes validation.
Namespace Actions

Public Class RecycleBinCleanerAction
    Inherits Action

    Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult

        ' This check sits outside the Try, so a missing routed item raises to the caller instead
        ' of being written to the event log.
        If Me.Context.RoutedItem Is Nothing Then
            Throw New Exception("RecycleBinCleaner : No item found")
        End If

        Try

            If Me.Context.RoutedItem.RoutedObjectType = FBEnumerations.ObjectType.File Then

                Dim fileExprop As ExtendedProperty = Nothing

                Dim fileListFileID As New JalneVan.FileCollection

                If Not Me.Context.File Is Nothing Then

                    ' Only the first property found with this key is used. If none exists,
                    ' fileExprop stays Nothing and nothing is deleted.
                    Me.Context.File.ExtendedProperties.Filter.PropertyKey = "RecycleBinCleaner_FileIDs"
                    Me.Context.File.ExtendedProperties.Fill()

                    If Me.Context.File.ExtendedProperties.Count > 0 Then
                        fileExprop = Me.Context.File.ExtendedProperties(0)
                        Me.Context.Business.WireCollection(fileListFileID)
                        ' A value such as "12,15,20" yields the three IDs 12, 15 and 20. The
                        ' status filter then limits the fill to files marked Recycle_Processing.
                        fileListFileID.Filter.MultiIDs.AddRange(fileExprop.PropertyValue.ToString().Split(CChar(",")))
                        fileListFileID.Filter.Status = FBEnumerations.FileStatus.Recycle_Processing
                        fileListFileID.Fill()

                        ' Get the list of files
                        For Each file As File In fileListFileID

                            ' Each file's documents are loaded with the Unknown status filter,
                            ' then each document's pages, so that pages are deleted before the
                            ' document that holds them.
                            file.Documents.Filter.Status = FBEnumerations.DocumentStatus.Unknown
                            file.Documents.Fill()

                            For Each doc As Document In file.Documents

                                doc.PageImages.Filter.Status = FBEnumerations.PageStatus.Unknown

                                doc.PageImages.Filter.DocumentID = doc.DocumentID

                                doc.PageImages.WireChildren()
                                doc.PageImages.Fill()

                                If doc.PageImages.Count > 0 Then
                                    For Each pageItem As Page In doc.PageImages
                                        pageItem.Delete()
                                    Next
                                End If

                                doc.Delete()
                            Next

                            ' Sync runs on the document collection after its documents are
                            ' deleted. The file itself is wired and deleted only after that.
                            file.Documents.Sync()

                            Me.Context.Business.WireObject(file)
                            file.Delete()

                        Next

                    End If

                End If

                ' The ID list is removed only after the loop has finished. An exception inside the
                ' loop jumps to the Catch and leaves the property in place.
                If Not fileExprop Is Nothing Then
                    fileExprop.Delete()
                End If

            ElseIf Me.Context.RoutedItem.RoutedObjectType = FBEnumerations.ObjectType.Document Then

                Dim docExprop As ExtendedProperty = Nothing
                Dim docList As New JalneVan.DocumentCollection

                ' Follows the file branch one level shorter. IDs come from
                ' RecycleBinCleaner_DocIDs, and only pages and documents are deleted, each page
                ' before its document.
                If Not Me.Context.Document Is Nothing Then

                    Me.Context.Document.ExtendedProperties.Filter.PropertyKey = "RecycleBinCleaner_DocIDs"
                    Me.Context.Document.ExtendedProperties.Fill()

                    If Me.Context.Document.ExtendedProperties.Count <> 0 Then

                        docExprop = Me.Context.Document.ExtendedProperties(0)
                        Me.Context.Business.WireCollection(docList)
                        ' Only documents named in the list and marked Recycle_Processing are
                        ' loaded; the property itself is deleted after the loop.
                        docList.Filter.MultiIDs.AddRange(docExprop.PropertyValue.ToString().Split(","c))
                        docList.Filter.Status = FBEnumerations.DocumentStatus.Recycle_Processing
                        docList.Fill()

                        For Each doc As JalneVan.Document In docList

                            doc.PageImages.Filter.Status = FBEnumerations.PageStatus.Unknown
                            doc.PageImages.Filter.DocumentID = doc.DocumentID
                            doc.PageImages.WireChildren()
                            doc.PageImages.Fill()

                            If doc.PageImages.Count > 0 Then
                                For Each pge As Page In doc.PageImages
                                    pge.Delete()
                                Next
                            End If

                            doc.Delete()

                        Next
                    End If
                End If

                If docExprop IsNot Nothing Then docExprop.Delete()

            End If

            Return FBEnumerations.RoutingRuleResult.Normal

        Catch ex As Exception
            ' Failures inside the Try are written to the Windows event log under the source
            ' "Recycle Action Error" rather than rethrown.
            EventLog.WriteEntry("Recycle Action Error", ex.Message, EventLogEntryType.Error)
        End Try


    End Function

    ''' <summary>
    ''' There is nothing to configure: ConfigScreen returns Nothing, and saving and validation
    ''' always succeed.
    ''' </summary>
    Public Overrides Function ConfigSave(UC As UserControl) As Boolean
        Return True
    End Function

    Public Overrides Function ConfigScreen() As UserControl
        Return Nothing
    End Function

    Public Overrides Function Validate(ByRef message As String) As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Image16x16 As Bitmap
        Get
            Return My.Resources.Resources.ARR_RecycleBinCleanerAction
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription As String
        Get
            Return "A process that will remove items from the Recycle Bin based on user defined criteria"
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription As String
        Get
            Return "Recycle Bin Cleaner"
        End Get
    End Property
End Class

End Namespace
