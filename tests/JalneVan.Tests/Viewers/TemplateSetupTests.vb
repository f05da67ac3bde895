Imports System.Reflection
Imports System.Windows.Forms

''' <summary>The zonal OCR template setup window. Run under Mono with Xvfb.</summary>
Public Class TemplateSetupTests

    ''' <summary>
    ''' Reads a property of any visibility by reflection; VB exposes WithEvents control fields as
    ''' properties, which is how designer controls such as DocView1 are reached here.
    ''' </summary>
    Private Shared Function Member(owner As Object, name As String) As Object
        Return owner.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(owner)
    End Function

    <Fact>
    Public Sub ZoomButtonsResizeTheDocView()
        Using frm As New JalneVan.UI.Forms.frmCombineTemplateSetup()
            Dim pic = CType(Member(Member(frm, "DocView1"), "PictureBox1"), PictureBox)
            ' A known width of 400 makes the zoom-in step checkable: 400 × 1.1 = 440.
            pic.Size = New System.Drawing.Size(400, 300)
            CType(Member(frm, "DocViewToolBar_ZoomIn"), ToolStripButton).PerformClick()
            Assert.Equal(440, pic.Width)
            CType(Member(frm, "DocViewToolBar_ZoomOut"), ToolStripButton).PerformClick()
            ' Zooming out only has to bring the width back below 440; the exact size is not fixed.
            Assert.True(pic.Width < 440)
        End Using
    End Sub

End Class
