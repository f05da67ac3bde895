' Holds a zonal OCR template: document-type settings, a list of index zones that locate field
' values, and a list of dynamic matching keywords, each with an optional OCR annotation. The
' template's lookup methods scan those lists in order and return the first match, or Nothing when
' none fits. All three classes copy themselves deeply by writing to XML and reading back. That
' copy carries only what XmlSerializer writes, which is public read/write members.
Imports System.Xml.Serialization
Imports System.IO
Imports Newtonsoft.Json
Imports JalneVan.DAL


<Serializable()>
Public Class ZonalOCRTemplate
    Implements ICloneable
    Public Property IsDocumentType As Boolean
    Public Property ProjectID As Long
    Public Property MatchZoneKeyWordOnly As Boolean = True
    Public Property MatchZoneLogic As Boolean = True
    ''' <summary>
    ''' Minor is padded to two digits and MinorRevision to four, so Major 3, Minor 5 and Revision 12
    ''' give "3.05.0012".
    ''' </summary>
    Public Property Version As String = $"{My.Application.Info.Version.Major}.{My.Application.Info.Version.Minor:00}.{My.Application.Info.Version.MinorRevision:0000}"

    Public Property CreatedBy As String
    Public Property CreatedDate As DateTime
    Public Property LastModified As DateTime

    Public Property ID As Integer
    Public Property Name As String
    Public Property Page As Integer
    Public Property Location As FBEnumerations.Location = FBEnumerations.Location.Server

    Private _Type As String
    Public Property Type As String
        Get
            Return _Type
        End Get
        Set(value As String)
            _Type = value
        End Set
    End Property

    Private _HasBarCode As Boolean = False
    Public Property HasBarCode As Boolean
        Get
            Return _HasBarCode
        End Get
        Set(value As Boolean)
            _HasBarCode = value
        End Set
    End Property

    ''' <summary>
    ''' Starts empty, so the lookups can loop without a null check. Assigning Nothing through the
    ''' setter makes them throw instead.
    ''' </summary>
    Private _IndexZones As List(Of IndexZone) = New List(Of IndexZone)
    Public Property IndexZones As List(Of IndexZone)
        Get
            Return _IndexZones
        End Get
        Set(value As List(Of IndexZone))
            _IndexZones = value
        End Set
    End Property

    Private _MatchingValuesDynamic As List(Of MatchingValueDynamic) = New List(Of MatchingValueDynamic)
    Public Property MatchingValuesDynamic As List(Of MatchingValueDynamic)
        Get
            Return _MatchingValuesDynamic
        End Get
        Set(value As List(Of MatchingValueDynamic))
            _MatchingValuesDynamic = value
        End Set
    End Property

    Private _Document As Document = New Document

    Public Property Document As Document
        Get
            Return _Document
        End Get
        Set(value As Document)
            _Document = value
        End Set
    End Property

    Public Property PageRemoval As FBEnumerations.PageRemoval
    Public Property MaxPageCount As Integer
    ''' <summary>
    ''' Compares trimmed, upper-cased names, so " invoice " matches "INVOICE". Trim turns Nothing
    ''' into an empty string, so a Nothing argument matches a blank name. When names repeat, the
    ''' earliest zone in the list wins.
    ''' </summary>
    Public Function FindIndexZone(IZName As String) As IndexZone
        Dim iz As IndexZone = Nothing
        For Each i As IndexZone In Me.IndexZones
            If UCase(Trim(i.Name)) = UCase(Trim(IZName)) Then
                iz = i
                Exit For
            End If
        Next
        Return iz
    End Function

    Public Function FindMatchingValueDynamic(MDName As String) As MatchingValueDynamic
        Dim md As MatchingValueDynamic = Nothing
        For Each m As MatchingValueDynamic In Me.MatchingValuesDynamic
            If UCase(Trim(m.Name)) = UCase(Trim(MDName)) Then
                md = m
                Exit For
            End If
        Next
        Return md
    End Function

    ''' <summary>
    ''' Uses the same trimmed, case-insensitive Name comparison as FindMatchingValueDynamic. It
    ''' returns the first entry found, or Nothing.
    ''' </summary>
    Public Function FindMatchingValueDynamicByName(KVName As String) As MatchingValueDynamic
        Dim md As MatchingValueDynamic = Nothing
        For Each m As MatchingValueDynamic In Me.MatchingValuesDynamic
            If UCase(Trim(m.Name)) = UCase(Trim(KVName)) Then
                md = m
                Exit For
            End If
        Next
        Return md
    End Function

    ''' <summary>
    ''' Matches the exact field number only. If several zones share a number, the one listed first
    ''' is returned.
    ''' </summary>
    Public Function FindIndexZoneByFieldNumber(FieldNumber As Integer) As IndexZone
        Dim iz As IndexZone = Nothing
        For Each i As IndexZone In Me.IndexZones
            If i.FieldNumber = FieldNumber Then
                iz = i
                Exit For
            End If
        Next
        Return iz
    End Function

    ''' <summary>
    ''' Deserialization builds a new object with the default initializers, then overwrites them with
    ''' the serialized values. The clone therefore shares no lists or nested objects with the
    ''' original.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Dim reader As XmlSerializer = New XmlSerializer(Me.GetType)
        Dim buffer As MemoryStream = New MemoryStream
        reader.Serialize(buffer, Me)
        ' The stream is rewound after writing; otherwise Deserialize would start reading at the
        ' end and fail.
        buffer.Position = 0
        Dim oZonalOCRTemplate As ZonalOCRTemplate = reader.Deserialize(buffer)
        Return oZonalOCRTemplate
    End Function
End Class

<System.Serializable()>
Public Class IndexZone
    Implements ICloneable
    Public Property Name As String
    Public Property PageRange As String
    Public Property FieldNumber As Integer
    Public Property FieldName As String
    Public Property FieldType As String
    Public Property FieldValue As String
    Public Property ZoneType As String
    Public Property ScriptText As String
    Public Property DocumentID As Integer
    Public Property FieldMask As String

    Public Property OCRZone As Annotation
    Public Property MultipleWords As List(Of Word)
    Public Property KVWordRectangle As Rectangle
    Public Property DynamicIndexID As String

    Public Property RectangleDirection As Rectangle
    Public Property WordForBar As Word

    ''' <summary>
    ''' Stored as an Integer. CInt(True) gives -1 and CInt(False) gives 0, and reading converts any
    ''' nonzero value back to True.
    ''' </summary>
    Private _FindThisWord As Integer
    Public Property FindThisWord As Boolean
        Get
            Return _FindThisWord
        End Get
        Set(value As Boolean)
            _FindThisWord = CInt(value)
        End Set
    End Property
    Public Property WordIndexPageNumber As Integer
    Public Property SetThisWordIndex As Integer
    Public Property Duplicate As String
    Public Property KVValue As String
    Public Property DuplicateWordIndex As Integer

    ''' <summary>
    ''' Starts empty so callers can add indices without creating the list first.
    ''' </summary>
    Private _SelectedDuplicateWordIndices As List(Of Integer) = New List(Of Integer)
    Public Property SelectedDuplicateWordIndices As List(Of Integer)
        Get
            Return _SelectedDuplicateWordIndices
        End Get
        Set(value As List(Of Integer))
            _SelectedDuplicateWordIndices = value
        End Set
    End Property

    Public Property Page As Integer
    'KeywordValue
    Public Property KeyWord As String
    Public Property ValuePattern As String
    Public Property ValuePatternExp As String
    Public Property Direction As String 'down left up right
    Public Property HorizontalLookup As Integer
    Public Property VerticalLookup As Integer
    Public Property WordsOrLines As Integer '1 for words and 0 for Lines
    ''' <summary>
    ''' Uses the same XML round-trip copy as the template. Only public read/write properties are
    ''' carried over, so the private m_ fields below return to their initializers in the copy.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Dim reader As XmlSerializer = New XmlSerializer(Me.GetType)
        Dim buffer As MemoryStream = New MemoryStream
        reader.Serialize(buffer, Me)
        buffer.Position = 0
        Dim oIndexZone As IndexZone = reader.Deserialize(buffer)
        Return oIndexZone
    End Function

    ''' <summary>
    ''' Private, so neither XmlSerializer nor Clone carries it. Each copy starts at NoRemoval.
    ''' </summary>
    Private m_PageRemoval As FBEnumerations.PageRemoval = FBEnumerations.PageRemoval.NoRemoval

    Private m_MaxPageCount As Integer

End Class

<System.Serializable()>
Public Class MatchingValueDynamic
    Implements ICloneable

    Public Property Name As String
    Public Property KeyWord As String
    Public Property PageRange As String
    Public Property KeywordID As Long
    ''' <summary>
    ''' Defaults to "Keyword Only" until set. If the XML holds no value for it, the default is also
    ''' what a clone keeps.
    ''' </summary>
    Public Property ZoneType As String = "Keyword Only"
    Public Property OCRZone As Annotation
    Public Property Page As Integer
    Public Function Clone() As Object Implements ICloneable.Clone
        Dim reader As XmlSerializer = New XmlSerializer(Me.GetType)
        Dim buffer As MemoryStream = New MemoryStream
        reader.Serialize(buffer, Me)
        buffer.Position = 0
        Dim oMatchingValueDynamic As MatchingValueDynamic = reader.Deserialize(buffer)
        Return oMatchingValueDynamic
    End Function
End Class
