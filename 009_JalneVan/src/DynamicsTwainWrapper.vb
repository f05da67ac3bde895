' Wraps a TWAIN scanner library so callers can choose a scanner, start an acquisition and receive
' each page as a bitmap through events. One TwainManager and one ImageCore are created in the
' constructor and shared by every method. SelectScanner stores the chosen source index, and
' ScanPages reuses it on later calls. ScanPages passes this object to AcquireImage as the
' callback, so pages arrive through OnPostTransfer. Failures are reported through the ScanError
' event instead of being thrown to the caller.
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports Dynamsoft.TWAIN
Imports Dynamsoft.Core
Imports Dynamsoft.TWAIN.Interface
Public Class DynamicsTwainWrapper
    Implements IAcquireCallback

    ''' <summary>
    ''' Shared TWAIN session used for source listing, selection, opening, closing and acquisition.
    ''' </summary>
    Dim tw As TwainManager
    Private m_ImageCore As ImageCore
    Public Event PageScanned As PageScannedEventHandler
    Public Event BatchComplete As BatchCompleteEventHandler
    Public Event ScanError As ErrorEventHandler
    ''' <summary>
    ''' Prefix added to every ScanError message.
    ''' </summary>
    Private appTitle As String = "DotNet Twain"

    ''' <summary>
    ''' Index of the chosen source; -1 means none has been chosen yet, which makes ScanPages call
    ''' SelectScanner first.
    ''' </summary>
    Private iSelectIndex As Integer = -1
    ''' <summary>
    ''' Always returns True; no check is made against the library.
    ''' </summary>
    Public ReadOnly Property IsTwainLoaded() As Boolean
        Get
            Return True

        End Get
    End Property


    Public Sub New(ByVal handle As IntPtr)

        If tw Is Nothing Then
            tw = New TwainManager("YOUR-DYNAMSOFT-LICENSE-KEY")
            m_ImageCore = New ImageCore()
        End If
    End Sub

    Public Sub New()

        If tw Is Nothing Then
            tw = New TwainManager("YOUR-DYNAMSOFT-LICENSE-KEY")
            m_ImageCore = New ImageCore()
        End If
    End Sub

    ''' <summary>
    ''' Lists every source name by index, shows them through SourceListWrapper and selects the
    ''' returned index in the TWAIN manager. A result of -1 leaves no source selected and is also
    ''' stored, so the next ScanPages call asks again.
    ''' </summary>
    Public Sub SelectScanner()
        Try

            Dim strScanners As Generic.List(Of String) = New Generic.List(Of String)()

            For i As Integer = 0 To tw.SourceCount - 1
                strScanners.Add(tw.SourceNameItems(CShort(i)))

            Next

            Dim srcList As SourceListWrapper = New SourceListWrapper(strScanners)
            iSelectIndex = srcList.SelectSource()




            If iSelectIndex = -1 Then
                Return
            End If
            tw.SelectSourceByIndex(CShort(iSelectIndex))
        Catch ex As Exception
            RaiseEvent ScanError(appTitle & ":  Error in Scanner Selection -  " & ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Closes any open source, applies the UI flag, selects or reuses a source, opens it and
    ''' requests PageCount transfers before starting acquisition. Only a False result from
    ''' AcquireImage returns False; after an exception is reported through ScanError the method
    ''' still returns True.
    ''' </summary>
    Public Function ScanPages(ByVal ShowGUI As Boolean, ByVal PageCount As Short) As Boolean
        Try
            'Select the scanner
            'First close any sources currently open
            tw.CloseSource()
            tw.IfShowUI = ShowGUI
            ' Open the design selection windows

            If (iSelectIndex = -1) Then
                SelectScanner()
            Else
                tw.SelectSourceByIndex(CShort(iSelectIndex))
            End If

            'intialize the datasource
            tw.OpenSource()
            'set the number of pages to be acquired for scanning.
            tw.XferCount = PageCount
            'Start Scan pages - Threaded
            If tw.AcquireImage(Me) = False Then
                ' Close source.
                tw.CloseSource()
                Return False
            End If


        Catch ex As Exception
            RaiseEvent ScanError(appTitle & ":  Error in scan pages -  " & ex.Message)

        End Try
        Return True
    End Function

    ''' <summary>
    ''' Same sequence as the other overload, but with the source UI turned off and without assigning
    ''' XferCount.
    ''' </summary>
    Public Function ScanPages() As Boolean
        'By default Xfercount is set to 1

        Try
            'Select the scanner
            'First close any sources currently open
            tw.CloseSource()
            ' no GUI
            tw.IfShowUI = False
            ' Open the design selection windows

            If (iSelectIndex = -1) Then
                SelectScanner()
            Else
                tw.SelectSourceByIndex(CShort(iSelectIndex))
            End If

            'intialize the datasource
            tw.OpenSource()
            'Start Scan pages - Threaded
            If tw.AcquireImage(Me) = False Then
                ' Close source.
                tw.CloseSource()
                Return False
            End If


        Catch ex As Exception
            RaiseEvent ScanError(appTitle & ":  Error in scan pages -  " & ex.Message)
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Called for each transferred page. The handler receives the bitmap at the buffer's current
    ''' index after loading, not the bitmap passed in, and that bitmap is disposed once the event
    ''' returns.
    ''' </summary>
    Public Function OnPostTransfer(ByVal bit As Drawing.Bitmap, ByVal info As String) As Boolean Implements IAcquireCallback.OnPostTransfer
        'Dynamic gives the bitmap object
        Dim raisedImage As Drawing.Bitmap = Nothing
        Try
            m_ImageCore.IO.LoadImage(bit)

            'create a new image based on the number of pages.
            Dim args As PageScannedEventArgs = New PageScannedEventArgs()
            args.ScannedImage = m_ImageCore.ImageBuffer.GetBitmap(m_ImageCore.ImageBuffer.CurrentImageIndexInBuffer)
            ' Kept outside the Try so the Catch can tell whether a bitmap was already obtained and
            ' must be disposed.
            raisedImage = args.ScannedImage
            RaiseEvent PageScanned(Me, args)
            'Dispose bitmap to unlock the files on image. 
            args.ScannedImage.Dispose()
        Catch ex As Exception
            ' If a bitmap was obtained, the failure happened in the handler or during disposal, so
            ' it is disposed and reported. If not, the buffer read is tried once more before the
            ' error is reported.
            If raisedImage IsNot Nothing Then
                raisedImage.Dispose()
                RaiseEvent ScanError(appTitle & ":  Error in Transfer Image -  " & ex.Message)
            Else
            Try
                Dim args As PageScannedEventArgs = New PageScannedEventArgs()
                args.ScannedImage = m_ImageCore.ImageBuffer.GetBitmap(m_ImageCore.ImageBuffer.CurrentImageIndexInBuffer)
                RaiseEvent PageScanned(Me, args)
                args.ScannedImage.Dispose()
            Catch exp As Exception
                RaiseEvent ScanError(appTitle & ":  Error in Transfer Image -  " & exp.Message)
            End Try
            End If
        End Try
        ' Always True, whether or not the page reached a handler.
        Return True
    End Function

    Public Sub OnPreAllTransfers() Implements IAcquireCallback.OnPreAllTransfers

    End Sub

    Public Sub OnTransferError() Implements IAcquireCallback.OnTransferError

    End Sub

    Public Function OnPreTransfer() As Boolean Implements IAcquireCallback.OnPreTransfer
        Return True
    End Function

    Public Sub OnPostAllTransfers() Implements IAcquireCallback.OnPostAllTransfers

    End Sub

    Public Sub OnSourceUIClose() Implements IAcquireCallback.OnSourceUIClose

    End Sub

    Public Sub OnTransferCancelled() Implements IAcquireCallback.OnTransferCancelled

    End Sub

    Public ReadOnly Property IfGetImageInfo() As Boolean Implements IAcquireCallback.IfGetImageInfo
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property IfGetExtImageInfo() As Boolean Implements IAcquireCallback.IfGetExtImageInfo
        Get
            Return True
        End Get
    End Property

End Class
''' <summary>
''' Carries one scanned page to PageScanned handlers.
''' </summary>
Public Class PageScannedEventArgs
    Inherits EventArgs
    ''' <summary>
    ''' Disposed right after the event returns, so handlers must copy it if they need it later.
    ''' </summary>
    Public ScannedImage As Bitmap

    Public Sub New()
    End Sub

End Class
