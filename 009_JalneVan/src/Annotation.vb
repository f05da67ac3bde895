' Models one markup on a document page: a rectangle, highlight, redaction, text, stamp, freehand
' or sticky shape with a position, colours, opacity, font and a byte payload whose meaning depends
' on the type. Every setter that changes saved data moves the inherited sync flag from NoChange to
' Edit, and Save fills in the audit fields before handing off to the base class. The drawing
' helpers turn type and opacity into GDI+ brushes, pens and image attributes. Freehand strokes
' travel as text in BinaryData, and stamp or text images live in a private Bitmap whose aspect
' ratio sets the stamp height. The SetPosition helpers align the annotation against a document
' image.
Imports System.Drawing.Imaging
Imports JalneVan.FBEnumerations

''' -----------------------------------------------------------------------------
''' Class:  Annotation
''' 
''' -----------------------------------------------------------------------------

<Serializable()>
Public Class Annotation
    Inherits Base

#Region " Private Members "
    ''' <summary>
    ''' Identifies the owning document. The annotation's own ID is not stored here but in the
    ''' inherited m_ObjectID.
    ''' </summary>
    Private m_DocumentID As Int64 = 0
    Private m_UserID As Int64 = 0
    ''' <summary>
    ''' Field initialisers bypass the Type setter, so the colour side effects of that setter never
    ''' apply to these defaults.
    ''' </summary>
    Private m_Type As AnnoType = AnnoType.Rectangle
    Private m_Number As Int64 = 0
    ''' <summary>
    ''' Page defaults to 1. Nothing in this class validates the range.
    ''' </summary>
    Private m_Page As Int64 = 1
    ''' <summary>
    ''' A zero width or height here makes SetTextImage substitute a 200x200 box before it renders.
    ''' </summary>
    Private m_Position As Rectangle = New Rectangle(0, 0, 0, 0)
    Private m_Color As AnnoColor = AnnoColor.Black
    ''' <summary>
    ''' Read only by GetBrush, and only for Sticky annotations. Every other type fills with m_Color.
    ''' </summary>
    Private m_FillColor As AnnoColor = AnnoColor.None
    ''' <summary>
    ''' Stored and saved but not read by the drawing helpers below. GetPen uses width 3 for Freehand
    ''' and the Pen default for everything else.
    ''' </summary>
    Private m_LineWidth As Int64 = 0
    Private m_Text As String = String.Empty
    ''' <summary>
    ''' Default font, used when a caller never supplies one. Only the text constructor replaces it.
    ''' </summary>
    Private m_Font As FBFontType = New FBFontType("Courier New", 20, AnnoFontStyle.Regular)


    ' This will be used to store the image bitmap as a byte array.
    Private m_BitMap As Bitmap
    ''' <summary>
    ''' The payload depends on the type. It holds BMP bytes after SetBITMAP, the raw file bytes
    ''' after LoadStampFromDisk, or "x,y|x,y|" point text after SetGraphicsPath.
    ''' </summary>
    Private m_BinaryData() As Byte
    ''' <summary>
    ''' Percentage from 0 to 100. The property clamps it, but the constructors store it as given.
    ''' </summary>
    Private m_Opacity As Integer = 100

    ''' <summary>
    ''' Placeholder value until Save overwrites it with the current time.
    ''' </summary>
    Private m_LastUpdated As Date = "1/1/1990"
    Private m_LastUpdatedBy As Int64 = 0
    ''' <summary>
    ''' Filled in by Save only when the annotation has no ID yet.
    ''' </summary>
    Private m_CreatedBy As Int64 = 0
#End Region

#Region " Public Properties "
    '//-------------------------------------------------------------------------
    '// Public Property:  Annotation ID
    '//-------------------------------------------------------------------------
    Public Property AnnotationID() As Int64
        Get
            ' The ID is the inherited object ID, so base-class code and this property always
            ' agree.
            Return m_ObjectID
        End Get
        Set(ByVal Value As Int64)
            m_ObjectID = Value
            ' Only NoChange is promoted to Edit. Any other sync state is kept, so editing an
            ' object in another state does not reclassify it. The same pattern repeats in the
            ' setters below.
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
        End Set
    End Property


    '//-------------------------------------------------------------------------
    '// Public Property:  Document ID
    '//-------------------------------------------------------------------------
    Public Property DocumentID() As Int64
        Get
            Return m_DocumentID
        End Get
        Set(ByVal Value As Int64)
            m_DocumentID = Value
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
        End Set
    End Property

    '//-------------------------------------------------------------------------
    '// Public Property:  User ID
    '//-------------------------------------------------------------------------
    Public Property UserID() As Int64
        Get
            Return m_UserID
        End Get
        Set(ByVal Value As Int64)
            m_UserID = Value
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
        End Set
    End Property

    '//-------------------------------------------------------------------------
    '// Public Property:  Annotation Type
    '//-------------------------------------------------------------------------
    Public Property Type() As AnnoType
        Get
            Return m_Type
        End Get
        Set(ByVal Value As AnnoType)
            m_Type = Value

            ' Assigning a type can overwrite the colour. Redaction forces LightGray and Highlight
            ' forces Yellow, so a caller who wants another colour must set Color after Type.
            If m_Type = AnnoType.Redaction Then
                m_Color = AnnoColor.LightGray
            ElseIf m_Type = AnnoType.Highlight Then
                m_Color = AnnoColor.Yellow
            ElseIf m_Type = AnnoType.Stamp Then
                ' m_Type is already assigned above, which SetDimensions requires because it checks
                ' for Stamp. It only resizes when a stamp bitmap has been loaded.
                Me.SetDimensions()
            Else
                'Dont do anything to the m_Color
            End If

            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
        End Set
    End Property

    '//-------------------------------------------------------------------------
    '// Public Property:  Number
    '//-------------------------------------------------------------------------
    Public Property Number() As Int64
        Get
            Return m_Number
        End Get
        Set(ByVal Value As Int64)
            m_Number = Value
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
        End Set
    End Property

    '//-------------------------------------------------------------------------
    '// Public Property: Page
    '//-------------------------------------------------------------------------
    Public Property Page() As Int64
        Get
            Return m_Page
        End Get
        Set(ByVal Value As Int64)
            m_Page = Value
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
        End Set
    End Property

    '//-------------------------------------------------------------------------
    '// Public Property: Binary Data
    '//-------------------------------------------------------------------------
    Public Property BinaryData() As Byte()
        Get
            ' The same array is handed out. Callers that modify it change the annotation without
            ' touching the sync flag.
            Return m_BinaryData
        End Get
        Set(ByVal value() As Byte)
            m_BinaryData = value
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
        End Set
    End Property


    Public Property Color() As AnnoColor
        Get
            Return m_Color
        End Get
        Set(ByVal Value As AnnoColor)
            m_Color = Value
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
        End Set
    End Property
    Public Property FillColor() As AnnoColor
        Get
            Return m_FillColor
        End Get
        Set(ByVal Value As AnnoColor)
            m_FillColor = Value
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
        End Set
    End Property
    '//-------------------------------------------------------------------------
    '// Public Property:  LineWidth
    '//-------------------------------------------------------------------------
    Public Property LineWidth() As Int64
        Get
            Return m_LineWidth
        End Get
        Set(ByVal Value As Int64)
            m_LineWidth = Value
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
        End Set
    End Property

    '//-------------------------------------------------------------------------
    '// Public Property:  Text
    '//-------------------------------------------------------------------------
    Public Property Text() As String
        Get
            Return m_Text
        End Get
        Set(ByVal Value As String)
            m_Text = Value
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
        End Set
    End Property

    '//-------------------------------------------------------------------------
    '// Public Property:  Font Type
    '//-------------------------------------------------------------------------
    Public Property Font() As FBFontType
        Get
            Return m_Font
        End Get
        Set(ByVal Value As FBFontType)
            m_Font = Value
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
        End Set
    End Property

    '//-------------------------------------------------------------------------
    '// Public Property:  Position Rectangle
    'This is the location on the image where the annotation is placed
    '//-------------------------------------------------------------------------
    Public Property Position() As Rectangle
        Get
            Return m_Position
        End Get
        Set(ByVal Value As Rectangle)
            m_Position = Value
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other setters, this one does not mark the object as edited, so an opacity-only
    ''' change leaves the sync flag at NoChange.
    ''' </summary>
    Public Property Opacity() As Integer
        Get
            Return m_Opacity
        End Get
        Set(ByVal value As Integer)
            ' Out-of-range input is clamped rather than rejected: -5 becomes 0 and 150 becomes
            ' 100.
            If value < 0 Then value = 0
            If value > 100 Then value = 100
            m_Opacity = value
        End Set
    End Property

    Public Property LastUpdated() As Date
        Get
            Return m_LastUpdated
        End Get
        Set(ByVal Value As Date)
            ' Save writes the backing field directly, so only external assignments reach this flag
            ' update.
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_LastUpdated = Value
        End Set
    End Property
    Public Property LastUpdatedBy() As Int64
        Get
            Return m_LastUpdatedBy
        End Get
        Set(ByVal Value As Int64)
            If m_SyncFlag = ObjectSyncFlag.NoChange Then
                m_SyncFlag = ObjectSyncFlag.Edit
            End If
            m_LastUpdatedBy = Value
        End Set
    End Property

    Public Property CreatedBy() As Int64
        Get
            Return m_CreatedBy
        End Get
        Set(ByVal Value As Int64)

            ' This setter does not touch the sync flag. Save also sets the field itself on first
            ' save.
            m_CreatedBy = Value
        End Set
    End Property


    ''' <summary>
    ''' Rebuilds a Bitmap from BinaryData. A Nothing payload makes the Length access throw a
    ''' NullReferenceException.
    ''' </summary>
    Public Function GetBITMAP() As Bitmap

        ' Create a MemoryStream
        Dim TempStream As System.IO.MemoryStream = New System.IO.MemoryStream(BinaryData.Length)
        TempStream.Write(BinaryData, 0, BinaryData.Length)
        ' The stream must be rewound after writing, or the Bitmap constructor would start reading
        ' at the end. The stream stays open because a GDI+ Bitmap built from a stream reads from
        ' it for its lifetime.
        TempStream.Position = 0

        ' Create a Bitmap object from the MemoryStream
        Return New Bitmap(TempStream)
    End Function

    ''' <summary>
    ''' Stores any image as BMP bytes through the BinaryData property, which flags an edit. It does
    ''' not update m_BitMap, so SetDimensions will not see this image.
    ''' </summary>
    Public Sub SetBITMAP(ByVal bitmap As Bitmap)

        ' Create a MemoryStream
        Dim TempStream As System.IO.MemoryStream = New System.IO.MemoryStream()
        ' BMP is written regardless of the source format, so GetBITMAP always decodes BMP data
        ' afterwards.
        bitmap.Save(TempStream, System.Drawing.Imaging.ImageFormat.Bmp)

        Me.BinaryData = TempStream.ToArray
    End Sub


    ''' <summary>
    ''' Renders Text into m_BitMap in the annotation colour and enlarges Position to fit the text.
    ''' It returns True whenever it finishes; failures surface as exceptions.
    ''' </summary>
    Public Function SetTextImage() As Boolean

#Region " Set Text and Position "
        ' Make the size of the font equal to the size of the text.  So the bitmap
        ' will be the length of the text.
        Dim intFontSize As Int32 = CType(Me.Font.Size, System.Int32)
        ' CType from Single to Int32 rounds the font size to a whole point, so 10.5 becomes 10
        ' under banker's rounding.
        Dim objTextFont As Font = New Drawing.Font(Me.Font.Name, intFontSize, CType(Me.Font.Style, Drawing.FontStyle), System.Drawing.GraphicsUnit.Point)

        ' `Or` evaluates both tests, and either zero side triggers the default box, because a
        ' Bitmap cannot have a zero dimension.
        If Me.m_Position.Height = 0 Or Me.m_Position.Width = 0 Then
            Me.m_Position = New Rectangle(0, 0, 200, 200)
        End If

        ' Grab the position of the rectangle used to create the annotation.  This is used to create
        ' an image (bitmap) of the text that is the length of the rectangle drawn.
        Dim objRectangle As Rectangle = Me.m_Position

        ' First we create an image (bitmap) and setup a graphics object
        Dim objTempBitmap As New Bitmap(objRectangle.Width, objRectangle.Height)
        ' The temporary bitmap exists only to give MeasureString a Graphics to measure against. It
        ' is disposed at the end.
        Dim objTempGraphics As Graphics = Graphics.FromImage(objTempBitmap)
        objTempGraphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        ' Next we draw a string on the image we created.  This images will be used as the final bitmap, at the right
        ' size.  However, we want to first get the size of the string so we can create a bitmap of the size of
        ' the text.  This will be a overly large image with lots of whitespace.  We will draw our text on then
        ' crop out the whitespace.
        Dim sizeText As SizeF = objTempGraphics.MeasureString(Me.Text, objTextFont)

        ' Now we have the size of the string, create the target bitmap at the right size.  Sometimes, 
        ' the annotation text bisects (chops off) when it falls off the edge of the bitmap.  Adding 10 (2 pixels
        ' for white space to the left and 8 as an arbitrary number) to the size of the annotation text image 
        Me.m_BitMap = New Bitmap(CInt(sizeText.Width) + 10, CInt(sizeText.Height))

        ' The measuring Graphics is released before the variable is reused for the real bitmap.
        ' The second Graphics is disposed at the end of the method.
        objTempGraphics.Dispose()
        ' Set up the image and graphics again.
        objTempGraphics = Graphics.FromImage(Me.m_BitMap)
        ' The bitmap is a transparent background.  We will draw the text on this image and overlay
        ' the annotations over the actual document image.
        Dim objBackcolorBrush As SolidBrush = New SolidBrush(System.Drawing.Color.Transparent)
        ' The background brush is created but never used to fill, so the new bitmap keeps its
        ' default transparent pixels behind the text.
        Dim objFontColorBrush As SolidBrush = New SolidBrush(FBFunctions.GetColor(Me.m_Color))

        ' You may think this is outrageous, but it works well.  I'll spair further details.
        Me.m_Position = New Rectangle(objRectangle.X, objRectangle.Y, CType(sizeText.Width * 3, Int32), CInt(sizeText.Height * 3))
        ' Worked example: if the text measures 120x30, m_BitMap is 130x30 and Position becomes
        ' 360x90 at the original X and Y. Position is written through the field, so the sync flag
        ' is not changed here.
        objTempGraphics.DrawString(Me.Text, objTextFont, objFontColorBrush, CType(0, Single), CType(0, Single), System.Drawing.StringFormat.GenericDefault)


#End Region

        ' Only the temporary objects are disposed below. m_BitMap is kept as the rendered text
        ' image.
        SetTextImage = True

        objTempBitmap.Dispose()
        objFontColorBrush.Dispose()
        objBackcolorBrush.Dispose()
        objTextFont.Dispose()
        objTempGraphics.Dispose()


    End Function

    ''' <summary>
    ''' Adds nothing beyond the base wiring. It stays overridable for the constructors, which call
    ''' it.
    ''' </summary>
    Friend Overrides Sub WireCollections()
        MyBase.WireCollections()

    End Sub
#End Region

#Region " Constructors "
    '//-------------------------------------------------------------------------
    '// Public Method:  Constructor
    '//-------------------------------------------------------------------------
    Public Sub New()
        ' The object type is set before WireCollections so the base wiring runs with the
        ' annotation type already known.
        Me.m_ObjectType = FBEnumerations.ObjectType.Annotation
        WireCollections()


    End Sub
    '//-------------------------------------------------------------------------
    '// Public Method:  Constructor
    '//-------------------------------------------------------------------------
    Public Sub New(ByVal annotationType As AnnoType, ByVal color As AnnoColor, ByVal opacity As Integer)
        Me.m_ObjectType = FBEnumerations.ObjectType.Annotation
        WireCollections()
        ' Fields are set directly, so the Type setter's colour overrides do not apply: a Redaction
        ' built here with Blue stays Blue. Opacity is not clamped.
        Me.m_Type = annotationType
        Me.m_Color = color
        Me.m_Opacity = opacity
    End Sub
    ''' <summary>
    ''' Builds a Text annotation. Font size arrives as an Integer and is stored as Single in
    ''' FBFontType.
    ''' </summary>
    Public Sub New(ByVal color As AnnoColor, ByVal opacity As Integer, ByVal text As String, ByVal fontName As String, ByVal fontSize As Integer, ByVal fontStyle As AnnoFontStyle)
        Me.m_ObjectType = FBEnumerations.ObjectType.Annotation
        WireCollections()
        Me.m_Type = AnnoType.Text
        Me.m_Color = color
        Me.m_Opacity = opacity
        Me.m_Text = text
        ' Font colour comes from the color parameter via m_Color. This FBFontType keeps its Color
        ' field at the default value.
        Me.m_Font = New FBFontType(fontName, fontSize, fontStyle)

    End Sub
#End Region

#Region " Structures "
    'FBFontType is a structure for Annotation Font Type
    Structure FBFontType
#Region " Declarations "
        ''' <summary>
        ''' A plain value type. Copying the Font property copies these fields, so changing a field
        ''' on the copy does not change the annotation.
        ''' </summary>
        Public Name As String
        Public Size As Single
        Public Style As AnnoFontStyle
        ''' <summary>
        ''' Set only by the four-argument constructor. The drawing code in this class uses m_Color,
        ''' not this field.
        ''' </summary>
        Public Color As System.Drawing.Color
#End Region

#Region " Typical Sub New Constructors "

        'This subs allows you to set the properties as
        'FBFontType = New FBFontType("My Font", _
        '                                20, _
        '                                AnnoFontStyle.Bold, _
        '                               System.Drawing.Color.FromArgb(255, 255, 0, 0))

#End Region

#Region " Subs and Function Definitions "
        '//-------------------------------------------------------------------------
        '// Subroutine:  Constructor
        '//-------------------------------------------------------------------------
        Sub New(ByVal nameValue As String, ByVal sizeValue As Single, ByVal styleValue As AnnoFontStyle)
            Me.Name = nameValue
            Me.Size = sizeValue
            Me.Style = styleValue
        End Sub

        '//-------------------------------------------------------------------------
        '// Subroutine:  Constructor
        '//-------------------------------------------------------------------------
        Sub New(ByVal nameValue As String, ByVal sizeValue As Integer, ByVal styleValue As AnnoFontStyle, ByVal colorValue As System.Drawing.Color)
            Me.Name = nameValue
            ' The Integer size widens to Single, so both constructors store the same kind of size.
            Me.Size = sizeValue
            Me.Style = styleValue
            Me.Color = colorValue
        End Sub


#End Region

    End Structure

#End Region

#Region " Private Methods "
    ''' <summary>
    ''' Keeps the stamp's aspect ratio by deriving height from the current width. Example: width 300
    ''' with a 200x100 stamp bitmap gives height 300*(100/200) = 150.
    ''' </summary>
    Private Sub SetDimensions()
        ' `And` evaluates both sides, but the second test is only a Nothing check, so nothing here
        ' dereferences a missing bitmap.
        If m_Type = AnnoType.Stamp And m_BitMap IsNot Nothing Then
            m_Position = New Rectangle(m_Position.X, m_Position.Y, m_Position.Width, CInt(m_Position.Width * (CDbl(m_BitMap.Height) / CDbl(m_BitMap.Width))))
        End If
    End Sub
#End Region

#Region " Public Methods "
    '//------------------------------------------------------------------------
    '//  Public Function:  LoadStampFromDisk()
    '//------------------------------------------------------------------------
    Public Function LoadStampFromDisk(ByVal inPath As String) As Boolean

        ' Is the file there?
        If Not My.Computer.FileSystem.FileExists(inPath) Then
            ' This check sits outside the Try, so a missing file throws Document_Does_Not_Exist
            ' rather than being wrapped as a load error.
            Throw New FBException(ErrorCodes.Document_Does_Not_Exist, New Exception("This document does not exist"), Nothing)
        End If

        Dim FBBus As Business.BaseBusiness = Nothing
        Try
            Dim CurrentDisk As New JalneVan.FBIO.Disk
            Try
                ' A failed parent lookup is swallowed on purpose, leaving FBBus as Nothing, which
                ' selects the plain read below.
                FBBus = CType(FBFunctions.FindParent(Me, FBEnumerations.ObjectType.Business), Business.BaseBusiness)
            Catch ex As Exception
            End Try

            If Not IsNothing(FBBus) AndAlso FBBus.IsADEnabled Then
                ' WindowsIdentity.Impersonate(IntPtr.Zero) reverts to the process identity for the
                ' duration of the Using block, so the read does not run as an impersonated caller.
                ' Leaving the block restores the previous identity.
                Using ImpersonateUser = System.Security.Principal.WindowsIdentity.Impersonate(IntPtr.Zero)
                    Me.BinaryData = CurrentDisk.GetData(inPath, 0, 0)
                End Using
            Else
                Me.BinaryData = CurrentDisk.GetData(inPath, 0, 0)
            End If

            ' The file is opened a second time as a Bitmap for the dimensions. GDI+ keeps the file
            ' locked while this Bitmap lives.
            m_BitMap = New Bitmap(inPath)
            ' This only resizes if Type is already Stamp. If Type is set to Stamp later, the Type
            ' setter runs SetDimensions with this bitmap instead.
            SetDimensions()

            Return True

        Catch ex As Exception
            ' Any failure after the existence check is rethrown as Document_Load_Error with the
            ' business object, which may be Nothing.
            Throw New FBException(ErrorCodes.Document_Load_Error, ex, FBBus)

        End Try


    End Function

    '//------------------------------------------------------------------------
    '//  Public Function:  GetBrush()
    '//------------------------------------------------------------------------
    Public Function GetBrush() As Brush
        ' This is the brush that paints the background for an annotation. Depends what
        ' kind of annotation it is.
        Dim alpha As Integer = 255

        ' Redactions stay fully opaque whatever Opacity says. Every other type scales alpha by
        ' Opacity, e.g. opacity 50 gives Ceiling(255*50/100) = Ceiling(127.5) = 128.
        If m_Type <> AnnoType.Redaction Then
            'Reduce the opacity. Math.Ceiling is what the Annotation ActiveX did with a decimal value.
            alpha = CInt(Math.Ceiling((alpha * Me.Opacity) / 100))
        End If

        Dim color As System.Drawing.Color

        ' Sticky notes fill with FillColor. Every other type fills with the outline colour
        ' m_Color.
        If m_Type = AnnoType.Sticky Then
            color = FBFunctions.GetColor(m_FillColor)
        Else
            color = FBFunctions.GetColor(m_Color)
        End If

        Return New SolidBrush(System.Drawing.Color.FromArgb(alpha, color))
    End Function

    '//------------------------------------------------------------------------
    '//  Public Function:  GetPen()
    '//------------------------------------------------------------------------
    Public Function GetPen() As Pen

        ' This Pen draws the outline for an annotation
        Dim alpha As Integer
        ' Highlights start from alpha 90 and everything else from 255, before the opacity scaling.
        alpha = CInt(IIf(m_Type <> AnnoType.Highlight, 255, 90))
        ' Redactions keep full alpha. For others, "/" is floating division, so a highlight at
        ' opacity 50 gives 90*0.5 = 45, and a rectangle at 50 gives CInt(127.5) = 128.
        If m_Type <> AnnoType.Redaction Then
            'Reduce the opacity.
            alpha = CInt(alpha * CDec(Me.Opacity / 100))
        End If

        Dim color As System.Drawing.Color = FBFunctions.GetColor(m_Color)

        ' Only freehand strokes get a width of 3. Every other type uses the Pen default width.
        If m_Type = AnnoType.Freehand Then
            Return New Pen(System.Drawing.Color.FromArgb(alpha, color), 3)
        Else
            Return New Pen(System.Drawing.Color.FromArgb(alpha, color))
        End If
    End Function

    '//------------------------------------------------------------------------
    '//  Public Function:  GetImageAttributes()
    '//------------------------------------------------------------------------
    Public Function GetImageAttributes() As ImageAttributes

        ' Opacity becomes an alpha multiplier, so 40 gives 0.4.
        Dim alpha As Single = 1
        alpha *= Convert.ToSingle(CDec(Me.Opacity / 100))

        Dim ColorMatrix As Single()() = New Single()() _
            { _
                New Single() {1, 0, 0, 0, 0}, _
                New Single() {0, 1, 0, 0, 0}, _
                New Single() {0, 0, 1, 0, 0}, _
                New Single() {0, 0, 0, alpha, 0}, _
                New Single() {0, 0, 0, 0, 0, 1} _
            }

        Dim ImageColormatrix As New ColorMatrix(ColorMatrix)

        Dim ImageAttributes As New ImageAttributes

        ' ColorAdjustType.Bitmap limits the adjustment to bitmap drawing, so stamp and text images
        ' drawn with these attributes are faded by Opacity.
        ImageAttributes.SetColorMatrix(ImageColormatrix, ColorMatrixFlag.[Default], ColorAdjustType.Bitmap)
        Return ImageAttributes

    End Function

    ''' <summary>
    ''' Rebuilds a freehand stroke from the "x,y|x,y|" text written by SetGraphicsPath. Non-freehand
    ''' types get Nothing, and a freehand annotation with no payload gets an empty path.
    ''' </summary>
    Public Function GetGraphicsPath() As Drawing2D.GraphicsPath

        If Me.m_Type <> AnnoType.Freehand Then
            Return Nothing
        End If

        Dim graphicsPath As New Drawing2D.GraphicsPath

        If Me.BinaryData IsNot Nothing Then

            graphicsPath.StartFigure()

            ' ASCII decoding reads the same bytes SetGraphicsPath wrote as UTF-8, because digits,
            ' '-', ',' and '|' encode identically in both.
            Dim sData As String = System.Text.Encoding.ASCII.GetString(Me.BinaryData)
            Dim arryPoints() As String = sData.Split(New Char() {"|"c})

            ' Each pass joins a point to the next one. For "10,20|30,40|" the split gives three
            ' items with an empty last one, so i=0 adds the line (10,20)-(30,40) and i=1 is
            ' skipped.
            For iIndex As Int64 = 0 To UBound(arryPoints) - 1
                If Trim(arryPoints(iIndex)) <> String.Empty And Trim(arryPoints(iIndex + 1)) <> String.Empty Then
                    Dim arrThisPoint() As String = arryPoints(iIndex).Split(New Char() {","c})
                    Dim arrNextPoint() As String = arryPoints(iIndex + 1).Split(New Char() {","c})
                    ' A malformed or non-numeric entry is skipped together with the segments on
                    ' either side of it, rather than failing the whole path.
                    If arrThisPoint.Length = 2 And arrNextPoint.Length = 2 Then
                        If IsNumeric(arrThisPoint(0)) And IsNumeric(arrThisPoint(1)) And IsNumeric(arrNextPoint(0)) And IsNumeric(arrNextPoint(1)) Then
                            graphicsPath.AddLine(CInt(arrThisPoint(0)), CInt(arrThisPoint(1)), CInt(arrNextPoint(0)), CInt(arrNextPoint(1)))
                        End If
                    End If
                End If
            Next
        End If

        Return graphicsPath

    End Function
    ''' <summary>
    ''' Serialises a path as whole-pixel "x,y|" pairs, each followed by '|'. Passing Nothing clears
    ''' BinaryData, which later yields an empty path.
    ''' </summary>
    Public Sub SetGraphicsPath(ByVal graphicsPath As Drawing2D.GraphicsPath)

        If graphicsPath IsNot Nothing Then
            Dim sPoints As String = String.Empty

            ' Flatten turns curves into straight segments, and it modifies the caller's path. Only
            ' straight-line points can be stored, because GetGraphicsPath rebuilds the stroke with
            ' lines.
            graphicsPath.Flatten()
            For Each point As PointF In graphicsPath.PathPoints
                ' Coordinates are rounded with CInt and written with the invariant culture, so no
                ' locale separators can collide with ',' or '|'. For example, 10.6 becomes "11".
                sPoints = sPoints & CInt(point.X).ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & CInt(point.Y).ToString(System.Globalization.CultureInfo.InvariantCulture) & "|"
            Next
            Me.BinaryData = System.Text.Encoding.UTF8.GetBytes(sPoints)
        Else
            Me.BinaryData = Nothing
        End If
    End Sub

#End Region

#Region " Abstract Methods "

    '//------------------------------------------------------------------------
    '//  Public Function:  Save()
    '//------------------------------------------------------------------------
    Public Overrides Function Save() As Int64

        ' Saving needs a Business object in the parent tree, both to reach the logged-in user and
        ' to report errors.
        Dim FBBus As Business.BaseBusiness = CType(Me.FindParent(FBEnumerations.ObjectType.Business), Business.BaseBusiness)

        If FBBus Is Nothing Then
            Throw New FBException(ErrorCodes.Business_Object_Not_In_Parent_Tree, New Exception("Annotation is not associated with a Business object"), FBBus)
        End If

        ' The fields are written directly, bypassing the setters, so these audit stamps do not by
        ' themselves flag the object as edited.
        Me.m_LastUpdated = Now()
        Me.m_LastUpdatedBy = FBBus.LoggedInUser.UserID

        ' An ID of 0 marks an annotation never assigned an ID, so CreatedBy is set only then and
        ' kept on later saves.
        If Me.AnnotationID = 0 Then
            Me.m_CreatedBy = FBBus.LoggedInUser.UserID
        End If
        Return MyBase.Save()


    End Function

    '//------------------------------------------------------------------------
    '//  Public Function:  UpdateChildIDs()
    '//------------------------------------------------------------------------
    Public Overrides Sub UpdateChildIDs()

    End Sub

#End Region


    ''' <summary>
    ''' The Document overload only takes the page image from Document.GetBITMAP and delegates. The
    ''' same shape repeats for each SetPosition pair below.
    ''' </summary>
    Public Sub SetPosition_CenterHorizontal(ByVal Document As Document)
        SetPosition_CenterHorizontal(Document.GetBITMAP)
    End Sub
    Public Sub SetPosition_CenterHorizontal(ByVal documentImage As Bitmap)
        ' With no image there is nothing to align against, so Position is left unchanged.
        If documentImage Is Nothing Then Exit Sub

        ' Width and height are kept. Only X changes, and the Position setter at the end flags the
        ' edit.
        Dim newPosition = New Rectangle(Me.Position.X, Me.Position.Y, Me.Position.Width, Me.Position.Height)
        ' Text annotations are centred on their measured text size rather than their stored
        ' rectangle, which may not match the rendered text.
        If Me.Type = AnnoType.Text Then
            Dim FontStyle = CType(Me.Font.Style, FontStyle) 'Regular, Bold, Italic, Strikeout, Underline
            Dim stampFont As New Drawing.Font(Me.Font.Name, Me.Font.Size, FontStyle)

            'Determine the size of the text annotation
            Dim tempBitMap As Bitmap = New Bitmap(documentImage.Width, documentImage.Height)
            Dim tempGraphic As Graphics = Graphics.FromImage(tempBitMap)
            Dim sizeText As SizeF = tempGraphic.MeasureString(Me.Text, stampFont)

            ' Example: a 1000-pixel-wide image and 201-pixel-wide text give CInt(799/2) =
            ' CInt(399.5) = 400 under banker's rounding.
            newPosition.X = CInt((documentImage.Width - sizeText.Width) / 2)
            tempGraphic.Dispose()
            tempBitMap.Dispose()
            stampFont.Dispose()
        Else
            ' Other types centre their stored rectangle. An annotation wider than the image gets a
            ' negative X, because nothing clamps it.
            newPosition.X = CInt((documentImage.Width - Me.Position.Width) / 2)
        End If
        Me.Position = newPosition
    End Sub

    Public Sub SetPosition_CenterVertical(ByVal document As Document)
        SetPosition_CenterVertical(document.GetBITMAP)
    End Sub
    Public Sub SetPosition_CenterVertical(ByVal documentImage As Bitmap)
        If documentImage Is Nothing Then Exit Sub

        ' Only Y changes. The width and height of Position are kept.
        Dim newPosition = New Rectangle(Me.Position.X, Me.Position.Y, Me.Position.Width, Me.Position.Height)
        If Me.Type = AnnoType.Text Then
            Dim FontStyle = CType(Me.Font.Style, FontStyle) 'Regular, Bold, Italic, Strikeout, Underline
            Dim stampFont As New Drawing.Font(Me.Font.Name, Me.Font.Size, FontStyle)

            'Determine the size of the text annotation
            Dim tempBitMap As Bitmap = New Bitmap(documentImage.Width, documentImage.Height)
            Dim tempGraphic As Graphics = Graphics.FromImage(tempBitMap)
            Dim sizeText As SizeF = tempGraphic.MeasureString(Me.Text, stampFont)

            ' Example: a 1400-pixel-tall image and 40-pixel-tall text give Y = 680.
            newPosition.Y = CInt((documentImage.Height - sizeText.Height) / 2)
            tempGraphic.Dispose()
            tempBitMap.Dispose()
            stampFont.Dispose()
        Else
            newPosition.Y = CInt((documentImage.Height - Me.Position.Height) / 2)
        End If
        Me.Position = newPosition
    End Sub

    Public Sub SetPosition_CenterHorizontalVertical(ByVal document As Document)
        SetPosition_CenterHorizontalVertical(document.GetBITMAP)
    End Sub
    Public Sub SetPosition_CenterHorizontalVertical(ByVal documentImage As Bitmap)
        If documentImage Is Nothing Then Exit Sub

        ' Combines both centring rules, so the result matches calling the horizontal and vertical
        ' methods one after the other.
        Dim newPosition = New Rectangle(Me.Position.X, Me.Position.Y, Me.Position.Width, Me.Position.Height)
        If Me.Type = AnnoType.Text Then
            Dim FontStyle = CType(Me.Font.Style, FontStyle) 'Regular, Bold, Italic, Strikeout, Underline
            Dim stampFont As New Drawing.Font(Me.Font.Name, Me.Font.Size, FontStyle)

            'Determine the size of the text annotation
            Dim tempBitMap As Bitmap = New Bitmap(documentImage.Width, documentImage.Height)
            Dim tempGraphic As Graphics = Graphics.FromImage(tempBitMap)
            Dim sizeText As SizeF = tempGraphic.MeasureString(Me.Text, stampFont)

            newPosition.X = CInt((documentImage.Width - sizeText.Width) / 2)
            newPosition.Y = CInt((documentImage.Height - sizeText.Height) / 2)
            tempGraphic.Dispose()
            tempBitMap.Dispose()
            stampFont.Dispose()
        Else
            newPosition.X = CInt((documentImage.Width - Me.Position.Width) / 2)
            newPosition.Y = CInt((documentImage.Height - Me.Position.Height) / 2)
        End If
        Me.Position = newPosition
    End Sub

    Public Sub SetPosition_Right(ByVal document As Document)
        SetPosition_Right(document.GetBITMAP)
    End Sub
    Public Sub SetPosition_Right(ByVal documentImage As Bitmap)
        If documentImage Is Nothing Then Exit Sub

        Dim newPosition = New Rectangle(Me.Position.X, Me.Position.Y, Me.Position.Width, Me.Position.Height)
        If Me.Type = AnnoType.Text Then
            Dim FontStyle = CType(Me.Font.Style, FontStyle) 'Regular, Bold, Italic, Strikeout, Underline
            Dim stampFont As New Drawing.Font(Me.Font.Name, Me.Font.Size, FontStyle)

            'Determine the size of the text annotation
            Dim tempBitMap As Bitmap = New Bitmap(documentImage.Width, documentImage.Height)
            Dim tempGraphic As Graphics = Graphics.FromImage(tempBitMap)
            Dim sizeText As SizeF = tempGraphic.MeasureString(Me.Text, stampFont)

            ' The text's right edge lands on the image's right edge. A 1000-pixel image and
            ' 200-pixel text give X = 800.
            newPosition.X = CInt(documentImage.Width - sizeText.Width)
            tempGraphic.Dispose()
            tempBitMap.Dispose()
            stampFont.Dispose()
        Else
            ' Non-text annotations use their stored width, so a 150-wide rectangle on a 1000-pixel
            ' image gets X = 850.
            newPosition.X = documentImage.Width - Me.Position.Width
        End If
        Me.Position = newPosition
    End Sub

    Public Sub SetPosition_Bottom(ByVal document As Document)
        SetPosition_Bottom(document.GetBITMAP)
    End Sub
    Public Sub SetPosition_Bottom(ByVal documentImage As Bitmap)
        If documentImage Is Nothing Then Exit Sub

        Dim newPosition = New Rectangle(Me.Position.X, Me.Position.Y, Me.Position.Width, Me.Position.Height)
        If Me.Type = AnnoType.Text Then
            Dim FontStyle = CType(Me.Font.Style, FontStyle) 'Regular, Bold, Italic, Strikeout, Underline
            Dim stampFont As New Drawing.Font(Me.Font.Name, Me.Font.Size, FontStyle)

            'Determine the size of the text annotation
            Dim tempBitMap As Bitmap = New Bitmap(documentImage.Width, documentImage.Height)
            Dim tempGraphic As Graphics = Graphics.FromImage(tempBitMap)
            Dim sizeText As SizeF = tempGraphic.MeasureString(Me.Text, stampFont)

            ' The text's bottom edge lands on the image's bottom edge. The measured height
            ' includes the font's line spacing.
            newPosition.Y = CInt(documentImage.Height - sizeText.Height)
            tempGraphic.Dispose()
            tempBitMap.Dispose()
            stampFont.Dispose()
        Else
            ' With a 1400-pixel image and a 100-high rectangle, Y becomes 1300. A rectangle taller
            ' than the image gets a negative Y.
            newPosition.Y = documentImage.Height - Me.Position.Height
        End If
        Me.Position = newPosition
    End Sub

    Public Sub SetPosition_BottomRight(ByVal document As Document)
        SetPosition_BottomRight(document.GetBITMAP)
    End Sub
    Public Sub SetPosition_BottomRight(ByVal documentImage As Bitmap)
        If documentImage Is Nothing Then Exit Sub

        Dim newPosition = New Rectangle(Me.Position.X, Me.Position.Y, Me.Position.Width, Me.Position.Height)
        If Me.Type = AnnoType.Text Then
            Dim FontStyle = CType(Me.Font.Style, FontStyle) 'Regular, Bold, Italic, Strikeout, Underline
            Dim stampFont As New Drawing.Font(Me.Font.Name, Me.Font.Size, FontStyle)

            'Determine the size of the text annotation
            Dim tempBitMap As Bitmap = New Bitmap(documentImage.Width, documentImage.Height)
            Dim tempGraphic As Graphics = Graphics.FromImage(tempBitMap)
            Dim sizeText As SizeF = tempGraphic.MeasureString(Me.Text, stampFont)

            ' Both edges are aligned together. Text measuring 200x40 on a 1000x1400 image lands at
            ' (800, 1360).
            newPosition.X = CInt(documentImage.Width - sizeText.Width)
            newPosition.Y = CInt(documentImage.Height - sizeText.Height)
            tempGraphic.Dispose()
            tempBitMap.Dispose()
            stampFont.Dispose()
        Else
            newPosition.X = documentImage.Width - Me.Position.Width
            newPosition.Y = documentImage.Height - Me.Position.Height
        End If
        Me.Position = newPosition
    End Sub

End Class
