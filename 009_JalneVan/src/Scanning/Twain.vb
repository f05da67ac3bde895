Imports System.Drawing
Imports System.Linq
Imports FB = JalneVan.BusinessLogic
Imports JalneVan.Interfaces

Namespace Scanning
    Public Class TWAIN : Implements iScanning

        Private m_TWAIN As DynamicsTwainWrapper
        Private m_FileName As String = ""
        ''' <summary>
        ''' Event when a scan batch is completed
        ''' </summary>
        Public Event BatchComplete() Implements iScanning.BatchComplete
        ''' <summary>
        ''' Fired when a page is successfully scanned
        ''' </summary>
        ''' <param name="ScannedPage">A bitmap containing the page that was scanned.</param>
        Public Event PageScanned(ByVal ScannedPage As Bitmap) Implements iScanning.PageScanned
        ''' <summary>
        ''' Fired When ther was an ERROR during scanning.
        ''' </summary>
        ''' <param name="ErrorString">The error that occured.</param>
        Public Event ScanError(ByVal ErrorString As String) Implements iScanning.ScanError

        ''' <summary>
        ''' Initializes the scanning module with a handle to TWAIN
        ''' </summary>
        ''' <param name="Handle">The windows handle of the current window.
        ''' </param>
        Public Sub Init(ByVal Handle As IntPtr) Implements iScanning.Init
            ' Calling Init again while TWAIN is loaded keeps the current wrapper, so its handlers
            ' are never attached twice.
            If m_TWAIN Is Nothing Then
                m_TWAIN = New DynamicsTwainWrapper
                AddHandler m_TWAIN.PageScanned, AddressOf PageScanned_DynamicSupport
                AddHandler m_TWAIN.BatchComplete, AddressOf BatchComplete_Int
                AddHandler m_TWAIN.ScanError, AddressOf ScanError_Int
            ElseIf m_TWAIN.IsTwainLoaded = False Then
                ' A wrapper whose TWAIN is not loaded is replaced by a new one, and the handlers
                ' are attached to the new instance.
                m_TWAIN = New DynamicsTwainWrapper
                RemoveHandler m_TWAIN.PageScanned, AddressOf PageScanned_DynamicSupport
                RemoveHandler m_TWAIN.BatchComplete, AddressOf BatchComplete_Int
                RemoveHandler m_TWAIN.ScanError, AddressOf ScanError_Int

                AddHandler m_TWAIN.PageScanned, AddressOf PageScanned_DynamicSupport
                AddHandler m_TWAIN.BatchComplete, AddressOf BatchComplete_Int
                AddHandler m_TWAIN.ScanError, AddressOf ScanError_Int
            End If
        End Sub

        ''' <summary>
        ''' Initiates the scanning with the scanner dialog; each page fires PageScanned
        ''' and the end of the batch fires BatchComplete.
        ''' </summary>
        Public Function ScanPages() As Boolean Implements iScanning.ScanPages
            Return ScanPages(True)
        End Function

        ''' <summary>
        ''' Initiates the scanning; each page fires PageScanned
        ''' and the end of the batch fires BatchComplete.
        ''' </summary>
        ''' <remarks>
        ''' Set the parameter to suppress or show the dialog box
        ''' </remarks>
        Public Function ScanPages(ByVal WithDialog As Boolean) As Boolean Implements iScanning.ScanPages
            Return ScanPages(WithDialog, -1)
        End Function

        Public Function ScanPages(ByVal WithDialog As Boolean, ByVal PageCount As Integer) As Boolean Implements iScanning.ScanPages
            ' Scanning before Init returns False and raises no event.
            If m_TWAIN Is Nothing Then
                Return False
            Else
                ' CShort throws an OverflowException when PageCount is outside -32768 to 32767.
                ' The shorter overloads always pass -1.
                Return Me.m_TWAIN.ScanPages(WithDialog, CShort(PageCount))
            End If
        End Function

        ''' <summary>
        ''' Opens the scanner selection dialog box.
        ''' </summary>
        Public Sub SelectScanner() Implements iScanning.SelectScanner
            'Opens the scanning data source manager.
            If m_TWAIN Is Nothing Then
                ' Before Init there is no wrapper, so no selection dialog is shown.
                Return
            End If
            m_TWAIN.SelectScanner()
        End Sub

        ''' <summary>
        ''' This is a no-op for TWAIN. Callers get no error and no event.
        ''' </summary>
        Public Sub ScannerSettings() Implements iScanning.ScannerSettings
            'TWAIN doesn't support this at the moment.
        End Sub

        ''' <summary>
        ''' Raises BatchComplete when the wrapper finishes a batch.
        ''' </summary>
        ''' <param name="sender">Passed from the sub.</param>
        Private Sub BatchComplete_Int(ByVal sender As Object)
            ' The sender from the wrapper is dropped. Listeners only learn that a batch ended.
            RaiseEvent BatchComplete()
        End Sub

        ''' <summary>
        ''' Raises ScanError.
        ''' </summary>
        ''' <param name="ErrorString">The error string</param>
        Private Sub ScanError_Int(ByVal ErrorString As String)
            RaiseEvent ScanError(ErrorString)
        End Sub

        Private Sub PageScanned_DynamicSupport(ByVal sender As Object, e As PageScannedEventArgs)
            'Stores the image for the currently scanned page.  TWAIN compatible.
            Dim Bitmap As Bitmap = e.ScannedImage
            RaiseEvent PageScanned(Bitmap)
            ' RaiseEvent runs every handler before this line, and the bitmap is disposed straight
            ' after. A handler that needs the page later must copy it, because a stored reference
            ' points to a disposed image.
            Bitmap.Dispose()

        End Sub

    End Class
End Namespace
