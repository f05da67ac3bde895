Namespace Viewers

    Partial Public Class DocumentViewer

        ''' <summary>
        ''' Stores the current document and its annotations (the toolbar Save, and a document edited
        ''' outside the viewer).
        ''' </summary>
        Private Sub SaveDocument()
            If m_Document Is Nothing Then Exit Sub
            ' A cancelled lock check ends the save silently, without showing its tag.
            If LockEventRaiser(m_Document).Cancel Then Exit Sub
            Me.UseWaitCursor = True
            Try
                ' The document is saved before its annotations sync, so a failing save skips the
                ' sync and shows its message in the status bar.
                m_Document.Save()
                m_Document.Annotations.Sync()
            Catch ex As Exception
                ShowStatus(ex.Message, True)
            Finally
                ' Finally resets the cursor whether or not the save fails.
                Me.UseWaitCursor = False
            End Try
        End Sub

        ''' <summary>
        ''' E-mails the current document, zipped or not.
        ''' </summary>
        Private Sub EmailDocument(ByVal ZipContents As Boolean)
            If m_Document Is Nothing Then
                ' Unlike SaveDocument, a missing document is reported rather than ignored.
                MessageBox.Show(My.Resources.Document_Viewer_String96, My.Resources.Document_Viewer_String10, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            RaiseEvent FB_EmailDocument_Before(m_Document)
            Dim Docs As New DocumentCollection
            Docs.Add(m_Document, False)
            Dim Files As New FileCollection
            ' With no current file, an empty file collection is passed along with the document.
            If m_File IsNot Nothing Then Files.Add(m_File, False)
            EMailDocuments(m_Project, Files, Docs, String.Empty, String.Empty, ZipContents, ShowAnnotations, False)
            RaiseEvent FB_EmailDocument_After(m_Document)
        End Sub

    End Class

End Namespace
