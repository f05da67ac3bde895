' Loads the binary content of business objects through the shared data object, and provides the
' file-name lookups and activity-log helpers that go with it. GetObjectData checks the login and,
' on the local tier, the caller's permission. It may swap an eform for the one tied to the user's
' groups, then raises a before event that can cancel the read or take it over. If nothing has
' handled the read, it reads the data and audits a view, then raises an after event and returns
' the bytes. Every method that touches m_DataObject opens a connection only if none is open, and
' closes only a connection it opened itself.
Imports JalneVan.BusinessRules.Rules
Imports JalneVan.Business

Imports Aligned.OpenOffice
Imports Aligned.PDF
Imports System.IO
Imports System.Security.Cryptography
Imports Core.Models.ElasticSearch
Imports JalneVan.Business.Helper
Imports JalneVan.OCR
Imports Util = JalneVan.BaseObject.Utilities

Namespace Business

    Partial Public MustInherit Class BaseBusiness
        Implements IDisposable, ILog

#Region "Events"

#End Region

#Region "Data Access"
        ''' <summary>
        ''' This method gets the data from the data source
        ''' </summary>
        ''' <param name="Obj">Object that can be one of any class supported by the business or data (not business) layer</param>
        ''' <remarks></remarks>
        Public Overridable Function GetObjectData(Obj As Object, ByteOffset As Long, ByteCount As Long, skipLogEntry As Boolean) As Byte()
            ' Only an Eform whose Portal flag is set skips the login check. OrElse ensures the
            ' CType cast runs only when Obj really is an Eform.
            If TypeOf (Obj) IsNot Eform OrElse Not CType(Obj, Eform).Portal Then
                CheckLoggedIn()
            End If

            ' The permission check runs only when the data object is local. On any other data
            ' object the method goes on without it.
            If m_DataObject.Local Then
                If Not BusinessLevel(DirectCast(Obj, Base), FBEnumerations.ObjectAccessOperation.GetDataOp, Nothing) Then
                    Throw New FBException(FBEnumerations.ErrorCodes.Security_Insufficient_Permissions, New Exception("Could Not Get Data"), Me)
                End If
            End If

            ' Handled stays False unless the eform branch below reads the data itself. A True
            ' value makes the method skip the default read further down.
            Dim myEventArgs As New FBEventArgs.DataOpEventArgs()
            myEventArgs.Handled = False
            If TypeOf Obj Is Eform Then
                Dim objEform = DirectCast(Obj, Eform)
                ' Eforms shown as dynamic table content or on the single file indexing page skip
                ' group resolution. They are read as passed, by the default path.
                If objEform.ViewerContext <> Core.Models.Enums.ViewerContextType.DynamicTableContent AndAlso objEform.ViewerContext <> Core.Models.Enums.ViewerContextType.SingleFileIndexingPage Then
                    If Not objEform.Groups.Filled Then
                        objEform.Groups.Fill()
                    End If

                    If objEform.Groups.Count > 0 Then
                        If Not LoggedInUser.Groups.Filled Then LoggedInUser.Groups.Fill()
                        If LoggedInUser.Groups.Count > 0 Then
                            Dim userEforms As New EFormGroupCollection
                            Dim userEform = New EformGroup
                            ' This keeps each eform group whose GroupID matches one of the user's
                            ' groups. Exit For stops the inner loop after the first match, so an
                            ' eform group is added at most once. For example, eform groups with
                            ' GroupIDs 3 and 7 and user groups 7 and 9 leave only the group with
                            ' GroupID 7.
                            For Each weform As EformGroup In objEform.Groups
                                For Each userGroup As Group In LoggedInUser.Groups
                                    If userGroup.GroupID = weform.GroupID Then
                                        userEforms.Add(weform)
                                        Exit For
                                    End If
                                Next
                            Next

                            If userEforms.Count > 0 Then
                                ' After sorting by Priority, the first entry decides which eform
                                ' is loaded.
                                userEforms.Sort("Priority")
                                userEform = userEforms(0)
                                If Not myEventArgs.Handled Then
                                    Dim bOpenedConnectionWeform As Boolean = False
                                    ' Remembering whether this method opened the connection lets
                                    ' the Finally block close only that connection. A connection
                                    ' the caller already had open stays open.
                                    If Not m_DataObject.IsOpen Then
                                        bOpenedConnectionWeform = m_DataObject.OpenConnection
                                    End If
                                    Try
                                        If userEform IsNot Nothing Then
                                            ' The SyncFlag is captured before the read and written
                                            ' back afterwards, so it keeps its earlier value
                                            ' whatever the data tier does to it. In this branch,
                                            ' the substituted eform receives the SyncFlag of the
                                            ' object that was passed in.
                                            Dim syncflag As Integer = Obj.SyncFlag
                                            ' From here on Obj is the group-specific eform. The
                                            ' events and the returned bytes therefore refer to it,
                                            ' not to the caller's object.
                                            Obj = GetObjectItem(FBEnumerations.ObjectType.Eform, userEform.EformID)
                                            m_DataObject.GetBinaryData(Obj, ByteOffset, ByteCount)
                                            myEventArgs.Handled = True
                                            Obj.SyncFlag = syncflag
                                        Else
                                            Dim syncflag As Integer = Obj.SyncFlag
                                            m_DataObject.GetBinaryData(Obj, ByteOffset, ByteCount)
                                            myEventArgs.Handled = True
                                            Obj.SyncFlag = syncflag
                                        End If
                                        If TypeOf Obj Is Document Then
                                            If skipLogEntry = False Then
                                                LogActivityAudit(Obj.ID, FBEnumerations.ObjectType.Document, LoggedInUser.UserID, Now, FBEnumerations.ChangeLogType.View)
                                            End If
                                        End If
                                    Catch ex As Exception
                                        ' Any failure in this block, including one from the read
                                        ' itself, reaches the caller as a Data_Commit_Error.
                                        Throw New FBException(FBEnumerations.ErrorCodes.Data_Commit_Error, ex, Me)
                                    Finally
                                        If bOpenedConnectionWeform Then m_DataObject.CloseConnection()
                                    End Try
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            ' The arguments are filled after the eform branch. A handler therefore sees Handled as
            ' True when that branch already loaded the data, and can set Handled itself to skip
            ' the default read.
            myEventArgs.IsLocal = m_DataObject.Local
            myEventArgs.Cancel = False
            myEventArgs.ByteOffset = ByteOffset
            myEventArgs.ByteCount = ByteCount
            myEventArgs.Message = String.Empty
            RaiseEvent FBEvent_Before_Get_Data(Me, DirectCast(Obj, Base), myEventArgs)

            ' A cancelled read returns Nothing. Neither the default read nor the after event takes
            ' place.
            If myEventArgs.Cancel Then
                Return Nothing
            End If

            'Code was moved from data tier because it is JalneVan application specific code
            If Not myEventArgs.Handled Then
                Dim bOpenedConnection As Boolean = False
                If Not m_DataObject.IsOpen Then
                    bOpenedConnection = m_DataObject.OpenConnection
                End If
                Try
                    ' As in the eform branch, the SyncFlag captured here is restored after
                    ' GetBinaryData.
                    Dim syncflag As Integer = Obj.SyncFlag
                    m_DataObject.GetBinaryData(Obj, ByteOffset, ByteCount)
                    Obj.SyncFlag = syncflag

                    Dim bLogged As Boolean = False
                    Dim bLogSkipped As Boolean = False

                    ' Only the first chunk of a document counts as a view. For reads at offsets 0,
                    ' 65536 and 131072, only the read at offset 0 can be logged. Documents with no
                    ' positive DocumentID are never logged here.
                    If Not skipLogEntry Then
                        If TypeOf Obj Is Document Then
                            Dim doc As Document = CType(Obj, Document)
                            If doc.DocumentID > 0 Then
                                ' SkipLogEntry acts as a one-shot flag. When it is "True", this
                                ' read is not logged. The value is then set to "False" in memory,
                                ' so a later read of the same object is logged.
                                Dim extProp = doc.ExtendedProperties.FindExtendedProperty("SkipLogEntry")
                                If extProp IsNot Nothing Then
                                    bLogged = Not extProp.PropertyValue.Equals("True") AndAlso ByteOffset = 0
                                    extProp.PropertyValue = "False"
                                Else
                                    ' Without the property, the document must also be found for
                                    ' the view to be logged.
                                    bLogged = (ByteOffset = 0) AndAlso doc.IsDocumentFound
                                End If
                                ' Web eforms are allowed to be logged even when no binary data
                                ' came back.
                                bLogSkipped = doc.IsWebEform
                            End If
                        ElseIf TypeOf Obj Is Page Then
                            ' Page reads are logged for every offset, not just the first.
                            bLogged = True
                        End If
                    End If

                    ' A view is logged only when data was actually returned, or when the object is
                    ' a web eform. bLogged can be True only for a Document or a Page, so the
                    ' object type passed here is one of those two.
                    If bLogged AndAlso ((Obj.BinaryData IsNot Nothing AndAlso Obj.BinaryData.Length > 0) Or bLogSkipped) Then
                        LogActivityAudit(Obj.ID, If(TypeOf Obj Is Document, FBEnumerations.ObjectType.Document, FBEnumerations.ObjectType.Page), LoggedInUser.UserID, Now, FBEnumerations.ChangeLogType.View)
                    End If
                Catch ex As Exception
                    Throw New FBException(FBEnumerations.ErrorCodes.Data_Commit_Error, ex, Me)
                Finally
                    If bOpenedConnection Then m_DataObject.CloseConnection()
                End Try
            End If

            ' The after event gets fresh arguments. Its Cancel value is not checked, so a handler
            ' cannot stop the return.
            Dim myeventargsafter As New FBEventArgs.DataOpEventArgs()
            myeventargsafter.IsLocal = m_DataObject.Local
            myeventargsafter.Cancel = False
            myeventargsafter.ByteOffset = ByteOffset
            myeventargsafter.ByteCount = ByteCount
            myeventargsafter.Message = String.Empty
            RaiseEvent FBEvent_After_Get_Data(Me, DirectCast(Obj, Base), myeventargsafter)

            'Returns Binary Data after Getting
            If TypeOf Obj Is Template Then
                Return CType(Obj, Template).TemplateMap.Document.BinaryData
            Else
                Return Obj.BinaryData
            End If

        End Function

        ''' <summary>
        ''' This method logs an activity to the change log
        ''' </summary>
        ''' <param name="DocumentID">Document ID to be logged</param>
        ''' <remarks></remarks>
        Private Sub LogDocumentSave(ByVal DocumentID As Long)
            ' Every log helper in this region acts only on the local tier and swallows any
            ' exception, so a logging failure never surfaces to the caller. This helper writes an
            ' Add entry through LogActivityAudit; the others use LogObjectActivity.
            If m_DataObject.Local Then
                Try
                    LogActivityAudit(DocumentID, FBEnumerations.ObjectType.Document, m_LoggedInUser.UserID, Date.Now, FBEnumerations.ChangeLogType.Add)
                Catch ex As Exception

                End Try
            End If
        End Sub
        ''' <summary>
        ''' This function gets the document file name from the data tier.
        ''' </summary>
        ''' <param name="Document">Document object</param>
        ''' <returns>File name if the document existing in the file system</returns>
        ''' <remarks></remarks>
        Public Function GetDocumentFileName(ByVal Document As Document, ByRef AltDocLoc As String) As String
            ' The method returns an empty string when the data object is not local. AltDocLoc is
            ' passed ByRef to the data tier, which may set it for the caller.
            Dim sFile As String = String.Empty
            If m_DataObject.Local Then
                Dim bOpenedConnection As Boolean = False
                If Not m_DataObject.IsOpen Then
                    bOpenedConnection = m_DataObject.OpenConnection
                End If
                Try
                    sFile = m_DataObject.GetDocumentFileName(Document, AltDocLoc)
                Finally
                    If bOpenedConnection Then m_DataObject.CloseConnection()
                End Try
            End If
            Return sFile
        End Function
        ''' <summary>
        ''' Returns the physical path of the overlay file at the server location
        ''' </summary>
        ''' <param name="Overlay">Overlay object</param>
        ''' <returns>File name of the overlay</returns>
        ''' <remarks>Returns an empty string if called on the remote tier as the remote tier cannot access the server's file system.</remarks>
        Public Function GetOverlayFileName(ByVal Overlay As Overlay, ByRef AltDocLoc As String) As String
            ' The overlay lookup works like the document lookup. It returns an empty string off
            ' the local tier and uses the same open-only-if-needed connection handling.
            Dim sFile As String = String.Empty
            If m_DataObject.Local Then
                Dim bOpenedConnection As Boolean = False
                If Not m_DataObject.IsOpen Then
                    bOpenedConnection = m_DataObject.OpenConnection
                End If
                Try
                    sFile = m_DataObject.GetOverlayFileName(Overlay, AltDocLoc)
                Finally
                    If bOpenedConnection Then m_DataObject.CloseConnection()
                End Try
            End If
            Return sFile
        End Function
        ''' <summary>
        ''' This internal method logs to the change log a document delete
        ''' </summary>
        ''' <param name="DocumentID">Document ID that was deleted</param>
        ''' <remarks></remarks>
        Private Sub LogDocumentDelete(ByVal DocumentID As Long)
            ' Records a document Delete activity for the logged-in user at the current time.
            If m_DataObject.Local Then
                Try
                    LogObjectActivity(DocumentID, FBEnumerations.ObjectType.Document, m_LoggedInUser.UserID, Date.Now, FBEnumerations.ObjectActivityType.Delete)
                Catch ex As Exception

                End Try
            End If
        End Sub

        ''' <summary>
        ''' This internal method logs to the activity log a document view
        ''' </summary>
        ''' <param name="DocumentID">Document ID that was viewed</param>
        ''' <remarks></remarks>
        Private Sub LogDocumentView(ByVal DocumentID As Long)
            ' Records a document View through the activity log, unlike GetObjectData, which writes
            ' its views through LogActivityAudit.
            If m_DataObject.Local Then
                Try
                    LogObjectActivity(DocumentID, FBEnumerations.ObjectType.Document, m_LoggedInUser.UserID, Date.Now, FBEnumerations.ObjectActivityType.View)
                Catch ex As Exception

                End Try
            End If
        End Sub

        ''' <summary>
        ''' This function logs an activity to the activity log
        ''' </summary>
        ''' <param name="PageID">Page ID to be logged</param>
        ''' <remarks></remarks>
        Private Sub LogPageSave(PageID As Long)
            ' Records a page Save activity for the logged-in user.
            If m_DataObject.Local Then
                Try
                    LogObjectActivity(PageID, FBEnumerations.ObjectType.Page, m_LoggedInUser.UserID, Date.Now, FBEnumerations.ObjectActivityType.Save)
                Catch ex As Exception

                End Try
            End If
        End Sub

        ''' <summary>
        ''' This function logs an activity to delete a page to the activity
        ''' </summary>
        ''' <param name="PageID">Page ID that was deleted</param>
        ''' <remarks></remarks>
        Private Sub LogPageDelete(PageID As Long)
            ' Records a page Delete activity for the logged-in user.
            If m_DataObject.Local Then
                Try
                    LogObjectActivity(PageID, FBEnumerations.ObjectType.Page, m_LoggedInUser.UserID, Date.Now, FBEnumerations.ObjectActivityType.Delete)
                Catch ex As Exception

                End Try
            End If
        End Sub
        ''' <summary>
        ''' Records a page View activity, following the same local-only, exception-swallowing
        ''' pattern as the other helpers.
        ''' </summary>
        Private Sub LogPageView(PageID As Long)
            If m_DataObject.Local Then
                Try
                    LogObjectActivity(PageID, FBEnumerations.ObjectType.Page, m_LoggedInUser.UserID, Date.Now, FBEnumerations.ObjectActivityType.View)
                Catch ex As Exception

                End Try
            End If
        End Sub

#End Region

    End Class

End Namespace
