''' <summary>
''' String fields with an initializer start empty. Dimension, BeginWith, EndWith and
''' CurrentSelectedPage have none and stay Nothing until set, so check those for Nothing as well as
''' for empty.
''' </summary>
Public Class KVExtraction

    Public KeyWord As String = ""

    Public ValuePattern As String = ""

    Public ValuePatternExp As String = ""

    ''' <summary>
    ''' This has no initializer, so it is Nothing until set, unlike the empty-string defaults around
    ''' it.
    ''' </summary>
    Public Dimension As String

    Public ValueType As String = ""

    ''' <summary>
    ''' No of Words to fetch. To take the value only passed no of words. If -1 has been set convert the remainig value
    ''' </summary>
    ''' <remarks></remarks>
    Public WordsToFetch As Integer = -1

    ''' <summary>
    '''  Alignment of words. It can be Horizontal or Vertical. 
    '''  If we pass  a value 1 it will search the word 1 place after the key word in the horizontal direction. For a  negative value like -1 it will search the word 1 place before the key word in the horizontal direction. For a positive value like 1 it will search the word 1 place after the key word in the vertical  direction. For a negative value like -1 it will search the word 1 place before the key word in the vertical direction. 
    '''  Horizontal Rules, respectively means move the search to the left and right if Negative or up and down if Positive.
    '''  Vertical Rules, respectively means move the search to the left and right if Negative or up and down if Positive. 
    ''' </summary>
    ''' <remarks></remarks>
    Public HorizontalLookup As Integer

    Public VerticalLookup As Integer

    Public DuplicateWordIndex As Integer

    ''' <summary>
    ''' Begin With Character, To take the value only string begins with  given characters. If begin with  set as "#" take the string begins  with "#" ignore other strings before that.
    ''' </summary>
    ''' <remarks></remarks>
    Public BeginWith As String

    Public EndWith As String

    Public CurrentSelectedPage As String

    Public FirstPage As Boolean

    Public LastPage As Boolean

    Public PageNumber As Integer

    Public StartPageRange As Integer

    Public EndPageRange As Integer

    Public WordIndexPageNumber As Integer

    Public FindThisWord As Boolean

    Public KVName As String = String.Empty

    ''' <summary>
    ''' This starts at 1, while DuplicateWordIndex and the other integer fields without an
    ''' initializer start at 0.
    ''' </summary>
    Public SetThisWordIndex As Integer = 1

    ''' <summary>
    ''' It contain the KVList iteration number by comparing page number. 
    ''' </summary>
    ''' <remarks></remarks>
    Public FieldNumber As Integer

    ''' <summary>
    ''' It contain the name of a particular kv property.
    ''' </summary>
    ''' <remarks></remarks>
    Public FieldName As String = String.Empty

    ''' <summary>
    ''' It contain the value of the particular KV property.
    ''' </summary>
    ''' <remarks></remarks>
    Public KVValue As String = String.Empty

    ''' <summary>
    ''' Rectangle is a structure, so Nothing gives an all-zero rectangle here, not a null reference;
    ''' test it with IsEmpty.
    ''' </summary>
    Public RectangleDirection As Drawing.Rectangle = Nothing

    ''' <summary>
    ''' It contain the field type of the KV .
    ''' </summary>
    ''' <remarks></remarks>
    Public FieldType As String = String.Empty

    Public PageRange As String = String.Empty
    Public MultipleValueAction As String = String.Empty
    Public WordForBar As Word = Nothing
    Public SetZone As Boolean = False

    Public WordAnnoation As Annotation
    Public AutoAnnotation As Annotation


End Class
