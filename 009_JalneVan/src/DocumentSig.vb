' Models one signature on a document: who signed or deleted it and when, how it was captured, two
' external request IDs, and a type and signature status. For signatures of the JalneVan type, the
' image bytes live in BinaryData. PopulateDocumentSig reads them from the data layer, LoadFromDisk
' and SaveToDisk move them to and from a file, and GetBITMAP and SetBITMAP convert them to and
' from a Bitmap. The disk methods first look for the owning business object, and when AD is
' enabled there they do the file access under the process identity.
Imports System.Drawing
Imports System.IO
Imports System.Security.Permissions
Imports JalneVan.FBIO
Imports JalneVan.Business

''' <summary>
''' A signature on a document. Only signatures of Type JalneVan hold their bytes in BinaryData. For
''' other types, the load, save and bitmap methods return without touching it.
''' </summary>
<Serializable()> _
Public Class DocumentSig
    Inherits Base

#Region " Public Properties "

    Private m_DocumentID As Long = 0
    ''' <summary>
    ''' Status defaults to Deleted and both dates default to 1990/01/01 until they are loaded or
    ''' set.
    ''' </summary>
    Private m_Status As FBEnumerations.DocumentSigStatus = FBEnumerations.DocumentSigStatus.Deleted
    Private m_UserID As Long = 0
    Private m_UserName As String = String.Empty
    Private m_DelUserID As Long = 0
    Private m_DelDate As Date = CType("1990/01/01", Date)
    Private m_DelUserName As String = String.Empty
    Private m_SignDate As Date = CType("1990/01/01", Date)
    Private m_Comments As String = String.Empty
    Private m_SigPad As FBEnumerations.DocumentSigPad = FBEnumerations.DocumentSigPad.NoSigPad
    ''' <summary>
    ''' Stays Nothing until bytes are read, loaded from disk or set from a bitmap; GetBITMAP and
    ''' SaveToDisk both rely on it being filled.
    ''' </summary>
    Private m_BinaryData() As Byte
    Private m_DocuSignEnvelopeID As String = String.Empty
    Private m_HelloSignRequestID As String = String.Empty
    ''' <summary>
    ''' JalneVan is the default type, so a new signature takes part in the byte handling unless its
    ''' Type is changed.
    ''' </summary>
    Private m_Type As FBEnumerations.DocumentSigType = FBEnumerations.DocumentSigType.JalneVan
    Private m_SignatureStatus As FBEnumerations.DocumentSigSignatureStatus = FBEnumerations.DocumentSigSignatureStatus.Unknown

    Public Property DocumentSigID() As Long
        Get
            ' Shares m_ObjectID with Base rather than having its own field.
            DocumentSigID = m_ObjectID
        End Get
        Set(ByVal Value As Long)

            ' As in every setter here, only NoChange becomes Edit and other sync states are kept.
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit

            m_ObjectID = Value
        End Set
    End Property

    Public Property DocumentID() As Long
        Get
            DocumentID = m_DocumentID
        End Get
        Set(ByVal Value As Long)

            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit

            m_DocumentID = Value
        End Set
    End Property

    Public Property Status() As FBEnumerations.DocumentSigStatus
        Get
            Status = m_Status
        End Get
        Set(ByVal Value As FBEnumerations.DocumentSigStatus)

            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit

            m_Status = Value
        End Set
    End Property

    Public Property UserID() As Long
        Get
            UserID = m_UserID
        End Get
        Set(ByVal Value As Long)

            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit

            m_UserID = Value
        End Set
    End Property

    Public Property UserName() As String
        Get
            UserName = m_UserName
        End Get
        Set(ByVal Value As String)

            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit

            m_UserName = Value
        End Set
    End Property


    Public Property DelUserID() As Long
        Get
            DelUserID = m_DelUserID
        End Get
        Set(ByVal Value As Long)

            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit

            m_DelUserID = Value
        End Set
    End Property

    Public Property DelUserName() As String
        Get
            DelUserName = m_DelUserName
        End Get
        Set(ByVal Value As String)

            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit

            m_DelUserName = Value
        End Set
    End Property

    Public Property DelDate() As Date
        Get
            DelDate = m_DelDate
        End Get
        Set(ByVal Value As Date)

            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit

            m_DelDate = Value
        End Set
    End Property

    Public Property SignDate() As Date
        Get
            SignDate = m_SignDate
        End Get
        Set(ByVal Value As Date)

            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit

            m_SignDate = Value
        End Set
    End Property

    Public Property Comments() As String
        Get
            Comments = m_Comments
        End Get
        Set(ByVal Value As String)

            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit

            m_Comments = Value
        End Set
    End Property

    Public Property SigPad() As FBEnumerations.DocumentSigPad
        Get
            SigPad = m_SigPad
        End Get
        Set(ByVal Value As FBEnumerations.DocumentSigPad)

            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit

            m_SigPad = Value
        End Set
    End Property

    Public Property BinaryData() As Byte()
        Get
            BinaryData = m_BinaryData
        End Get
        Set(ByVal value As Byte())

            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit

            m_BinaryData = value
        End Set
    End Property

    Public Property DocuSignEnvelopeID() As String
        Get
            Return m_DocuSignEnvelopeID
        End Get
        Set(value As String)

            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_DocuSignEnvelopeID = value

        End Set
    End Property

    Public Property HelloSignRequestID() As String
        Get
            Return m_HelloSignRequestID
        End Get
        Set(value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_HelloSignRequestID = value
        End Set
    End Property

    Public Property Type() As FBEnumerations.DocumentSigType
        Get
            Return m_Type
        End Get
        Set(value As FBEnumerations.DocumentSigType)

            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit

            m_Type = value
        End Set
    End Property

    Public Property SignatureStatus() As FBEnumerations.DocumentSigSignatureStatus
        Get
            Return m_SignatureStatus
        End Get
        Set(value As FBEnumerations.DocumentSigSignatureStatus)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_SignatureStatus = value
        End Set
    End Property

#End Region

#Region " Internal Methods "

    Friend Overrides Sub WireCollections()

        MyBase.WireCollections()

    End Sub

#End Region

#Region " Public Methods "

    Public Sub New()
        MyBase.New()
        ' The object type is set before WireCollections, which only calls the base version because
        ' a signature owns no collections.
        m_ObjectType = FBEnumerations.ObjectType.DocumentSig
        WireCollections()
    End Sub

    Public Overrides Function ToString() As String
        Return m_SignDate.ToString 'We are actually displaying the Signature Date in the Query Tree
    End Function

#End Region

#Region " Signature Methods "

    ''' <summary>
    ''' Populates the signature object with information from the database.
    ''' </summary>
    ''' <returns>true/false</returns>
    ''' <remarks></remarks>
    Public Function PopulateDocumentSig() As Boolean

        If Me.Type <> FBEnumerations.DocumentSigType.JalneVan Then
            Return False
        End If

        ' Zeros the old array in place before replacing it, so any other reference still held to
        ' that array sees zeros rather than the previous signature.
        If Not BinaryData Is Nothing Then Array.Clear(BinaryData, 0, BinaryData.Length)

        ' The field is written directly, so unlike LoadFromDisk and SetBITMAP this load leaves the
        ' sync flag untouched. A read failure comes out as a DocumentSig_Load_Error FBException,
        ' so for JalneVan signatures the method never returns False.
        Try

            ' --- Read data ---
            m_BinaryData = GetByteData(Me, 0, Nothing)
            Return True

        Catch ex As Exception

            Throw New FBException(FBEnumerations.ErrorCodes.DocumentSig_Load_Error, ex, Nothing)
        End Try

    End Function

    ''' <summary>
    ''' Saves the document signature to the disk.
    ''' </summary>
    ''' <param name="outPath">path to save</param>
    ''' <returns>true/false</returns>
    ''' <remarks></remarks>
    Public Function SaveToDisk(ByVal outPath As String) As Boolean
        Dim disk As JalneVan.FBIO.Disk
        Dim bdata As Byte()
        Dim parent As BaseBusiness = Nothing


        ' Non-JalneVan signatures return False here without checking BinaryData or touching the
        ' disk.
        If Me.Type <> FBEnumerations.DocumentSigType.JalneVan Then
            Return False
        End If

        ' Missing data raises an error rather than returning False. A caller can then tell it
        ' apart from a non-JalneVan signature.
        If Me.BinaryData Is Nothing Then
            ' This throw sits before the Try, so the catch below does not wrap it a second time.
            Throw New FBException(FBEnumerations.ErrorCodes.DocumentSig_Save_Error, _
                New Exception("Error saving document signature."), Nothing)
        End If

        Try

            bdata = Me.BinaryData

            ' --- Write block ---
            disk = New JalneVan.FBIO.Disk

            Try
                ' The lookup may fail: any error from FindParent or the cast is swallowed and
                ' parent stays Nothing, which leads to the plain write in the final Else.
                parent = DirectCast(FBFunctions.FindParent(Me, FBEnumerations.ObjectType.Business), BaseBusiness)
            Catch ex As Exception
            End Try

            If Not IsNothing(parent) Then

                If parent.IsADEnabled Then
                    ' Impersonate with a zero token reverts to the process identity until the
                    ' Using block disposes the context, which restores the caller's identity. The
                    ' write therefore runs under the process account.
                    Using identity As System.Security.Principal.WindowsImpersonationContext = System.Security.Principal.WindowsIdentity.Impersonate(IntPtr.Zero)

                        ' --- (Over)write the file ---
                        disk.PutData(outPath, bdata, 0)

                    End Using
                Else
                    ' --- (Over)write the file ---
                    disk.PutData(outPath, bdata, 0)

                End If
            Else
                ' --- (Over)write the file ---
                disk.PutData(outPath, bdata, 0)

            End If

            Return True

        Catch ex As Exception
            ' Any failure inside the Try becomes a DocumentSig_Save_Error that carries the parent,
            ' which may be Nothing.
            Throw New FBException(FBEnumerations.ErrorCodes.DocumentSig_Save_Error, ex, parent)
        End Try

    End Function

    ''' <summary>
    ''' Loads the specified signature from the disk into the object's binarydata property.
    ''' </summary>
    ''' <param name="inPath">Full path to the file</param>
    ''' <returns>True/False</returns>
    ''' <remarks></remarks>
    Public Function LoadFromDisk(ByVal inPath As String) As Boolean
        Dim parent As BaseBusiness = Nothing

        If Me.Type <> FBEnumerations.DocumentSigType.JalneVan Then
            Return False
        End If

        ' A missing file or a blank path raises DocumentSig_Does_Not_Exist before any read. This
        ' check is outside the Try, so the error is not rewrapped as a load error.
        If Not My.Computer.FileSystem.FileExists(inPath) Or inPath.Trim = String.Empty Then
            Throw New FBException(FBEnumerations.ErrorCodes.DocumentSig_Does_Not_Exist, _
                New Exception("This document signature does not exist"), Nothing)
        End If

        Try

            ' --- Read data ---
            Dim disk As New JalneVan.FBIO.Disk

            Try
                ' As in SaveToDisk, a failed parent lookup is swallowed and falls through to the
                ' plain read.
                parent = DirectCast(FBFunctions.FindParent(Me, FBEnumerations.ObjectType.Business), BaseBusiness)
            Catch ex As Exception
            End Try

            If Not IsNothing(parent) Then

                If parent.IsADEnabled Then
                    Using identity As System.Security.Principal.WindowsImpersonationContext = System.Security.Principal.WindowsIdentity.Impersonate(IntPtr.Zero)

                        ' Assigning the property rather than the field marks the signature Edit,
                        ' so data loaded from a file counts as a change.
                        Me.BinaryData = disk.GetData(inPath, 0, Nothing)

                    End Using
                Else
                    Me.BinaryData = disk.GetData(inPath, 0, Nothing)

                End If
            Else
                Me.BinaryData = disk.GetData(inPath, 0, Nothing)

            End If
            Return True

        Catch ex As Exception
            Throw New FBException(FBEnumerations.ErrorCodes.DocumentSig_Load_Error, ex, parent)
        End Try

    End Function

#End Region

#Region " Object Methods "

    Public Overrides Function Delete() As Boolean

        Dim blnReturn As Boolean = MyBase.Delete()

        ' Status becomes Deleted only when the base Delete reports success. The field is written
        ' directly, so this step leaves the sync flag as the base Delete left it.
        If blnReturn Then m_Status = FBEnumerations.DocumentSigStatus.Deleted

        Return blnReturn

    End Function

    ''' <summary>
    ''' Empty because a signature has no children.
    ''' </summary>
    Public Overrides Sub UpdateChildIDs()

    End Sub

#End Region

#Region "BITMAP"

    Public Function GetBITMAP() As Bitmap

        If Me.Type <> FBEnumerations.DocumentSigType.JalneVan Then
            Return Nothing
        End If

        ' BinaryData must hold image bytes in a format Bitmap can read.
        Dim sigArray As Byte() = BinaryData
        Dim ms As New MemoryStream(sigArray.Length)
        ms.Write(sigArray, 0, sigArray.Length)
        ' Write leaves the position at the end, so rewinding lets Bitmap read from the first byte.
        ' The stream stays open, because GDI+ needs it for as long as the Bitmap is used.
        ms.Position = 0
        Return New Bitmap(ms)

    End Function

    Public Sub SetBITMAP(ByVal InBitMap As Bitmap)
        Dim ms As MemoryStream

        If Me.Type <> FBEnumerations.DocumentSigType.JalneVan Then
            Return
        End If

        ' A Nothing bitmap leaves BinaryData and the sync flag unchanged.
        If Not InBitMap Is Nothing Then
            'Convert the stream to an array of bytes
            ms = New MemoryStream
            ' The stored bytes are BMP whatever the source format. Assigning through the property
            ' marks the signature Edit.
            InBitMap.Save(ms, System.Drawing.Imaging.ImageFormat.Bmp)
            BinaryData = ms.ToArray
        End If
    End Sub
#End Region

#Region " IDisposable "

    Private disposedValue As Boolean = False        ' To detect redundant calls
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Only an explicit Dispose drops the byte array and disposes the base; the
                ' finalizer path, with disposing False, only sets disposedValue.
                m_BinaryData = Nothing
                MyBase.Dispose()
            End If
        End If
        ' Set on every call, so a second Dispose does nothing.
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Overloads Sub Dispose()
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overrides Sub Finalize()
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(False)
        MyBase.Finalize()
    End Sub
#End Region

End Class
