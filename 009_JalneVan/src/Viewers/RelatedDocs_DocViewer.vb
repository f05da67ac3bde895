Imports JalneVan.Business
Imports CommonFunctions = JalneVan.CommonFunctions
Imports JalneVan.Utility.Common

Namespace Viewers
''' <summary>
''' Hosts the related documents panel in the document viewer and handles the route step task that
''' moves related files from "Hold" to "Approve".
''' </summary>
Public Class RelatedDocs_DocViewer
    
#Region "Variable Declaration - Props"

    Private WithEvents m_FBBusiness As JalneVan.Business.Standard
    Private WithEvents m_FileViewer As Interfaces.Viewers.iFileViewer
    Private WithEvents m_DocumentViewer As DocumentViewer
    Private m_PanelSetUp As Boolean = False


#End Region

#Region "Properties"
    ''' <summary>
    ''' With no file viewer, the panel is built at once for the viewer's document. Otherwise it is
    ''' built later, when a tree node is selected and the project has document relationships.
    ''' </summary>
    Public Sub Init_Components(ByVal FileViewer As Interfaces.Viewers.iFileViewer, ByVal DocumentViewer As DocumentViewer)
        m_DocumentViewer = DocumentViewer
        m_FBBusiness = m_DocumentViewer.FBBusiness
        Dim FormLoad As Boolean = False

        Try
            If FileViewer IsNot Nothing Then
                m_FileViewer = FileViewer
                If m_FileViewer.DisplayContainer IsNot Nothing Then
                    AddHandler CType(m_FileViewer.DisplayContainer, TreeView).AfterSelect, AddressOf FileChanged
                End If

            Else
                FormLoad = True

            End If
        Catch ex As Exception
            ' Any failure while hooking the tree, such as a display container that is not a
            ' TreeView, falls back to building the panel now.
            FormLoad = True
        End Try

        If FormLoad Then
            If Not m_PanelSetUp Then
                If (m_DocumentViewer.Document IsNot Nothing) Then
                    With m_DocumentViewer
                        'sets the name of the panel button
                        .BottomButtons.Items("btnPanelRel").Text = My.Resources.RelatedDocs_Name
                        .BottomButtons.Items("btnPanelRel").Image = My.Resources.Relationships_16


                        'bottom panel height
                        .pnlRelatedDocuments.Height = 200

                        'create a new related documents control
                        m_WFP = New ucRelated
                        CType(m_WFP, ucRelated).DocumentViewer = m_DocumentViewer

                        'host the related documents control
                        .pnlRelatedDocuments.Controls.Clear()
                        .pnlRelatedDocuments.Controls.Add(m_WFP)

                        ' This is set before loading, so a failed load below still counts as set
                        ' up and the panel is not rebuilt.
                        m_PanelSetUp = True

                        'set the toolstrip button to unchecked so that the panel can be open / not open == do not change
                        CType(m_DocumentViewer.BottomButtons.Items("btnPanelRel"), ToolStripButton).Checked = False

                        m_WFP.Dock = DockStyle.Fill

                        Dim newfile As File      'gets the file for the document

                        newfile = m_FBBusiness.GetObjectItem(FBEnumerations.ObjectType.File, m_DocumentViewer.Document.FileID)

                        Dim newproject As Project
                        newproject = m_FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Project, newfile.ProjectID)

                        ' Load errors are swallowed. The panel stays hosted but empty.
                        Try
                            CType(m_WFP, ucRelated).loadRelated(m_FBBusiness, newproject, newfile)
                        Catch
                        End Try

                        'toggles the button to in control after datafillations
                        .DocumentRelationShips = True
                    End With
                    FormLoad = False
                End If         'if .document
            End If             'if not m_panelsetup
        End If                 'if formload
    End Sub

    ''' <summary>
    ''' This filters the project's shared extended properties to "FBDOCRELATION". If there are none,
    ''' the panel is neither built nor reloaded.
    ''' </summary>
    Private Sub FileChanged(ByVal sender As Object, ByVal e As TreeViewEventArgs)
        'Checks whether the file being loaded has any related document extended properties
        With m_FileViewer.Project
            .ExtendedProperties.Filter.PropertyKey = "FBDOCRELATION"
            .ExtendedProperties.Fill()
            If .ExtendedProperties.Count > 0 Then
                If Not m_PanelSetUp Then
                    With m_DocumentViewer

                        'sets the name of the panel button
                        .BottomButtons.Items("btnPanelRel").Text = My.Resources.RelatedDocs_Name
                        .BottomButtons.Items("btnPanelRel").Image = My.Resources.Relationships_16


                        'bottom panel height
                        .pnlRelatedDocuments.Height = 200

                        'create a new related documents control
                        m_WFP = New ucRelated
                        CType(m_WFP, ucRelated).DocumentViewer = m_DocumentViewer

                        'host the related documents control
                        .pnlRelatedDocuments.Controls.Clear()
                        .pnlRelatedDocuments.Controls.Add(m_WFP)

                        m_WFP.Dock = DockStyle.Fill

                        'toggles button to in control after datafillations
                        .DocumentRelationShips = True

                    End With

                    ' The flag is passed before it is set, so the first load never takes the
                    ' same-file shortcut.
                    Me.LoadRelatedPanel(m_PanelSetUp, e)
                    m_PanelSetUp = True

                Else
                    Me.LoadRelatedPanel(m_PanelSetUp, e)
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' A File node always reloads the panel. A Document node reloads only when its file differs
    ''' from the one shown. Other node types are ignored.
    ''' </summary>
    Private Sub LoadRelatedPanel(ByVal isPanelReady As Boolean, ByVal e As TreeViewEventArgs)
        If TypeOf e.Node.Tag Is File Then
            CType(m_WFP, ucRelated).loadRelated(m_FBBusiness, m_FileViewer.Project, e.Node.Tag)
        ElseIf TypeOf e.Node.Tag Is Document Then
            Try
                ' When the panel is not ready, the comparison is skipped, so the control's File is
                ' never read before anything was loaded.
                If isPanelReady AndAlso CType(m_WFP, ucRelated).File IsNot Nothing AndAlso CType(m_WFP, ucRelated).File.FileID = CType(e.Node.Tag, Document).FileID Then
                    Return
                End If

                Dim newFile As File
                newFile = m_FBBusiness.GetObjectItem(FBEnumerations.ObjectType.File, CType(e.Node.Tag, Document).FileID)

                CType(m_WFP, ucRelated).loadRelated(m_FBBusiness, m_FileViewer.Project, newFile)
            Catch ex As Exception
                FBFunctions.HandleError(ex.Message, ex)
            End Try
        End If
    End Sub

#End Region

#Region "Events"

    ''' <summary>
    ''' Only the task whose name matches the release-holds resource is acted on. Every other task is
    ''' left untouched.
    ''' </summary>
    Private Sub m_DocumentViewer_FB_DocView_RouteStepTask_Click(ByVal RouteStepTask As RouteStepTask, ByVal Button As System.Windows.Forms.Button, ByRef e As FBEventArgs.RouteStepTaskEventArgs) Handles m_DocumentViewer.FB_DocView_RouteStepTask_Click
        If RouteStepTask.Name = My.Resources.RelatedDocs_ReleaseHolds_Name Then
            ' Get the Document.  If the document is not created then all we can do is display an error and exit.
            Dim doc As Document = Nothing
            Try
                'Get the document from the viewer.
                doc = Me.m_DocumentViewer.Document
            Catch ex As Exception
                FBFunctions.HandleError(My.Resources.RelatedDocs_ReleaseHolds_Error_DocumentNotCreated & ex.ToString, ex)
                Return
            End Try

            'Grab the file and the project here so we have to work with it
            Dim FV_file As File = Nothing
            Try
                FV_file = Me.m_DocumentViewer.File
            Catch ex As Exception
                FBFunctions.HandleError(My.Resources.RelatedDocs_ReleaseHolds_Error_FileNotCreated & ex.ToString, ex)
                Return
            End Try

            Dim FV_prj As Project = Nothing
            Try
                FV_prj = Me.m_DocumentViewer.Project
            Catch ex As Exception
                FBFunctions.HandleError(My.Resources.RelatedDocs_ReleaseHolds_Error_ProjectNotCreated & ex.ToString, ex)
                Return
            End Try

            ' The getters can return Nothing without throwing, so all three are checked before any
            ' relationship is read.
            If doc Is Nothing OrElse FV_prj Is Nothing OrElse FV_file Is Nothing Then
                FBFunctions.HandleError(My.Resources.RelatedDocs_ReleaseHolds_Error_DocFileProjectNothing)
                Return
            End If

            '---get Document Relationships that point to this Project---
            Dim DCs As New Collection
            Try
                'first, get relationships                    
                FV_prj.ExtendedProperties.Filter.PropertyKey = "FBDOCRELATION"
                FV_prj.ExtendedProperties.Fill()

                ' If it's there, retrieve it ... 
                Dim RSs As ExtendedPropertyCollection = Nothing
                ' The loop below looks up continuation chunks in RSs, so it must hold the same
                ' filled properties.
                CommonFunctions.cloneEPs(RSs, FV_prj.ExtendedProperties)

                For Each ep As ExtendedProperty In FV_prj.ExtendedProperties
                    'if the related item is a file, just ignore it until we can figure out how to restrict the file relationship 
                    'to only hold this file
                    If Not String.IsNullOrEmpty(ep.KeyGroup3) Then
                        Continue For
                    End If

                    Try
                        Dim ExtendedValue As String = ep.PropertyValue
                        Dim ConnectDoc As New DocumentConnection
                        ' Values longer than 999 characters are treated as split. Every
                        ' "SECONDARY" entry with the same KeyGroup1 and KeyGroup2 is appended in
                        ' collection order. For example, a 1000-character primary and a
                        ' 400-character chunk give 1400 characters to deserialize.
                        If ep.PropertyValue.Length > 999 Then
                            For Each replicateEP As ExtendedProperty In RSs
                                If replicateEP.KeyGroup2 = ep.KeyGroup2 AndAlso replicateEP.KeyGroup1 = ep.KeyGroup1 AndAlso replicateEP.KeyGroup3 = "SECONDARY" Then
                                    ExtendedValue = ExtendedValue & replicateEP.PropertyValue
                                End If
                            Next
                        End If
                        ConnectDoc = FBFunctions.DeserializeFromString(ExtendedValue, ConnectDoc.GetType())
                        DCs.Add(ConnectDoc)
                    Catch ex As Exception
                        'in here, we DON'T exit -- that's because
                        'one bad document relationship shouldn't invalidate the whole set of related
                        'documents
                    End Try

                Next
            Catch ex As Exception
                ' A failure here returns before any hold is changed.
                FBFunctions.HandleError(My.Resources.RelatedDocs_ReleaseHolds_Error_RelationshipFilling & ex.ToString)
                Return
            End Try

            Try
                For Each docConnect As DocumentConnection In DCs
                    Dim RelatedDocIdxVals As New ArrayList
                    Dim RelatedDocProv As Project = Nothing
                    Me.m_FBBusiness.Projects.Filter.Name = docConnect.RelProject
                    Me.m_FBBusiness.Projects.Fill()
                    ' The first project matching the relationship's project name is used.
                    RelatedDocProv = Me.m_FBBusiness.Projects(0)
                    RelatedDocProv.Fields.Fill()
                    'We want one slot for every index value possible.  The for construct below
                    ' will initialize all possible index values, and then the for RelatedDocFld.
                    ' below... will fill in each slot for which an index value actually exists.
                    For x As Integer = 0 To 20
                        RelatedDocIdxVals.Add(Nothing)
                    Next
                    For Each RelatedDocFld As Field In RelatedDocProv.Fields
                        ' Field numbers must be 0 to 20, because the list has 21 slots. A larger
                        ' number throws, which ends all remaining updates.
                        RelatedDocIdxVals(RelatedDocFld.Number) = RelatedDocFld
                    Next
                    Dim RelDocFC As FileCollection = CommonFunctions.findRelatedFC(Me.m_FBBusiness, FV_file, RelatedDocProv, docConnect, RelatedDocIdxVals)
                    For Each RelDoc As File In RelDocFC
                        Dim holdIdx As Integer = CommonFunctions.determineHold(RelatedDocProv)
                        If holdIdx > 0 Then 'If holdIdx = 0 this project does not include "Hold" in either "Abort" index-values or "Complete" index-values.
                            ' The comparison ignores case, so "hold" and "HOLD" both match.
                            If RelDoc.Field(holdIdx).ToUpper = "HOLD" Then
                                RelDoc.Field(holdIdx) = "Approve"
                                ' Each file is saved on its own. If a later step fails, files
                                ' saved earlier stay approved.
                                RelDoc.Save()
                            End If
                        End If
                    Next
                Next
            Catch ex As Exception
                FBFunctions.HandleError(My.Resources.RelatedDocs_ReleaseHolds_Error_HoldStatus & ex.ToString)
                Return
            End Try
            MessageBox.Show(My.Resources.RelatedDocs_ReleaseHolds_Message_HoldsClear, My.Resources.RelatedDocs_ReleaseHolds_Message_HoldsTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' This is set only after every relationship has been processed. Every error path
            ' returns with e unchanged.
            e.Cancel = True
        End If
    End Sub

#End Region

#Region "Panel Management"
    ''' <summary>
    ''' The field is typed as UserControl and cast to ucRelated where used. It stays Nothing until a
    ''' panel is built.
    ''' </summary>
    Private WithEvents m_WFP As UserControl = Nothing

#End Region

End Class
End Namespace
