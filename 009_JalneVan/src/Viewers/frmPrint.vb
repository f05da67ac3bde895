Imports System.Drawing.Printing
Imports System.Drawing.Imaging

Namespace Viewers

    ''' <summary>
    ''' Print host: prints the pages of Documents (each frame of each document image) on one print
    ''' job, and opens plugin web pages.
    ''' </summary>
    Public Class frmPrint
        Inherits System.Windows.Forms.Form

        Public Property Documents As DocumentCollection
        Public Property ShowPrintDialog As Boolean = True
        Public Property PrintAnnotations As Boolean = True
        Public Property PrintJobName As String = String.Empty
        Public Property PrinterName As String = String.Empty
        Public Property PrintController As PrintController = Nothing

        Private m_Pages As New List(Of System.Drawing.Image)
        Private m_PageIndex As Integer = 0

        ''' <summary>
        ''' Prints every page; False when there is nothing to print, the dialog is cancelled or the
        ''' printer fails.
        ''' </summary>
        Public Function PrintDocuments() As Boolean
            m_Pages.Clear()
            If Documents IsNot Nothing Then
                For Each Doc As Document In Documents
                    Dim Img As System.Drawing.Image = Doc.GetImage(PrintAnnotations)
                    If Img Is Nothing Then Continue For
                    Dim Frames As Integer = 1
                    Try
                        Frames = Img.GetFrameCount(FrameDimension.Page)
                    Catch ex As Exception
                    End Try
                    For i As Integer = 0 To Frames - 1
                        If Frames > 1 Then Img.SelectActiveFrame(FrameDimension.Page, i)
                        m_Pages.Add(New Bitmap(Img))
                    Next
                    Img.Dispose()
                Next
            End If
            If m_Pages.Count = 0 Then Return False

            Using PD As New PrintDocument
                PD.DocumentName = PrintJobName
                If Not String.IsNullOrEmpty(PrinterName) Then PD.PrinterSettings.PrinterName = PrinterName
                If PrintController IsNot Nothing Then PD.PrintController = PrintController
                AddHandler PD.PrintPage, AddressOf PrintPage
                If ShowPrintDialog Then
                    Using Dlg As New PrintDialog
                        Dlg.Document = PD
                        Dlg.AllowSomePages = False
                        If Dlg.ShowDialog(Me) <> DialogResult.OK Then Return False
                    End Using
                End If
                m_PageIndex = 0
                Try
                    PD.Print()
                Catch ex As Exception
                    MessageBox.Show(ex.Message, PrintJobName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                Finally
                    For Each P As System.Drawing.Image In m_Pages
                        P.Dispose()
                    Next
                    m_Pages.Clear()
                End Try
            End Using
            Return True
        End Function

        ''' <summary>
        ''' Draws the current page scaled into the margins, keeping its proportions.
        ''' </summary>
        Private Sub PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
            Dim Img As System.Drawing.Image = m_Pages(m_PageIndex)
            Dim Bounds As Rectangle = e.MarginBounds
            Dim Scale As Double = Math.Min(Bounds.Width / Img.Width, Bounds.Height / Img.Height)
            Dim W As Integer = CInt(Img.Width * Scale)
            Dim H As Integer = CInt(Img.Height * Scale)
            e.Graphics.DrawImage(Img, Bounds.Left + (Bounds.Width - W) \ 2, Bounds.Top + (Bounds.Height - H) \ 2, W, H)
            m_PageIndex += 1
            e.HasMorePages = m_PageIndex < m_Pages.Count
        End Sub

        ''' <summary>
        ''' Opens a web page (a plugin page of the site) in the browser. Features are the window
        ''' options the page asks for; the browser decides the window itself.
        ''' </summary>
        Public Sub CallWebPage(ByVal URL As String, ByVal Features As String)
            Process.Start(URL)
        End Sub

    End Class

End Namespace
