Imports DiagramDesigner
Imports DiagramDesigner.Resources

''' <summary>
''' The process designer's debug tab (see ProcessDesignerHost).
''' </summary>
Partial Public Class ProcessDesignerHost

    ''' <summary>
    ''' Joins the debug tab's requests (called as the host is made).
    ''' </summary>
    Private Sub InitializeDebug()
    End Sub

    ''' <summary>
    ''' The debug tab: the design canvas's request puts the diagram on the debugger canvas; the
    ''' debugger canvas's own request (as it loads) asks for the sample document the debug run uses
    ''' and lists it. A click on a debugged step sets its pause mark (DesignerItem.PauseButtonPressed),
    ''' which the extensions compile into a pause.
    ''' </summary>
    Private Sub Canvas_DebugRequest(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Debugger As DesignerCanvas = m_Window.debuggerCanvas
        If sender Is m_Window.designerCanvas Then
            Debugger.DebugMode = True
            Debugger.LoadDiagram(m_Window.designerCanvas.GetDiagramXml())
            Exit Sub
        End If
        Dim StartItem As StartStencil = Start(Debugger)
        Dim Pick As New frmWFDebugDocSelect(m_Window.DesignerMode) With {.Project = m_Context.Project}
        If StartItem Is Nothing OrElse Pick.ShowDialog() <> DialogResult.OK Then Exit Sub
        Dim Doc As Document = Pick.selectedDocs(0)
        StartItem.DebugDocs = Doc.DocumentID.ToString
        m_Context.Document = Doc
        m_Window.debuggerDocumentList.Items.Clear()
        m_Window.debuggerDocumentList.Items.Add(New DebuggerDocSelectHelper With {.Text = Doc.ToString, .Tag = Doc})
    End Sub

End Class
