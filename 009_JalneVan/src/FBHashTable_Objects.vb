' Keeps a key/value store in an array whose slot 0 is reserved and holds no entry, so real pairs
' sit at indices 1 through UBound in the order they were added. SetValue looks a key up with
' IndexOf and either overwrites that entry or grows the array by one. GetValue and IndexOf share
' the same type-aware matching. The entries can be copied out as a Hashtable or a two-column
' DataTable, sorted with the nested structure's CompareTo, and round-tripped through XML as one
' attribute that holds the serialized array.
Imports System.Xml.Serialization
Imports System.Xml
Imports System.Xml.Schema

<Serializable>
Public Class FBHashTable_Objects
    Inherits CollectionBase
    Implements IXmlSerializable

#Region "Properties and Variables"

    ''' <summary>
    ''' Init creates index 0 as a placeholder, so UBound equals the number of stored pairs.
    ''' </summary>
    Private KeyValues() As StructKeyValue

    ''' <summary>
    ''' Scans linearly and returns the first match. Keys match as Integer with Integer, an Integer
    ''' key against a stored Long, Long with Long, and String with String ignoring case; any other
    ''' pair of types is skipped.
    ''' </summary>
    Public Function GetValue(Key As Object) As Object
        Dim StructKey As New StructKeyValue
        Dim i As Integer


        StructKey.Key = Key
        For i = 1 To UBound(KeyValues)
            If TypeOf Key Is Integer And TypeOf KeyValues(i).Key Is Integer Then
                If CType(KeyValues(i).Key, Integer) = CType(Key, Integer) Then
                    Return KeyValues(i).Value
                End If
            ElseIf TypeOf Key Is Integer And TypeOf KeyValues(i).Key Is Long Then
                If CType(KeyValues(i).Key, Long) = CType(Key, Long) Then
                    Return KeyValues(i).Value
                End If
            ElseIf TypeOf Key Is Long And TypeOf KeyValues(i).Key Is Long Then
                If CType(KeyValues(i).Key, Long) = CType(Key, Long) Then
                    Return KeyValues(i).Value
                End If
            ElseIf TypeOf Key Is String And TypeOf KeyValues(i).Key Is String Then
                ' Both sides are upper-cased through late binding, so "name" finds an entry stored
                ' as "Name".
                If KeyValues(i).Key.ToUpper = Key.ToUpper Then
                    Return KeyValues(i).Value
                End If
            End If
        Next

        ' A missing key yields an empty string rather than Nothing, so it reads the same as a
        ' stored "".
        Return ""

    End Function

    Public Sub SetValue(Key As Object, Value As Object)

        ' Matching goes through IndexOf, so keys match the same way GetValue finds them.
        Dim ndx As Integer = IndexOf(Key)
        ' IndexOf returns 0 for a miss, so any positive index is an existing entry to overwrite.
        If ndx > 0 Then
            KeyValues(ndx).Value = Value
            Exit Sub
        End If

        ' ReDim Preserve copies the array into one that is a slot longer; on an empty table UBound
        ' goes from 0 to 1, and the new pair lands at index 1.
        ReDim Preserve KeyValues(UBound(KeyValues) + 1)
        KeyValues(UBound(KeyValues)).Key = Key
        KeyValues(UBound(KeyValues)).Value = Value

    End Sub

    Default Public Property Item(Key As Object) As Object
        Get
            Return GetValue(Key)
        End Get
        Set(value As Object)
            SetValue(Key, value)
        End Set
    End Property

    ''' <summary>
    ''' String and Integer keys bind to these typed overloads, which convert the stored Object to
    ''' String; a Long key binds to the Object overload.
    ''' </summary>
    Default Public Property Item(FieldName As String) As String
        Get
            Return GetValue(FieldName)
        End Get
        Set(value As String)
            SetValue(FieldName, value)
        End Set
    End Property

    Default Public Property Item(FieldNumber As Integer) As String
        Get
            Return GetValue(FieldNumber)
        End Get
        Set(value As String)
            SetValue(FieldNumber, value)
        End Set
    End Property

    Public Function Count() As Integer
        ' The length includes slot 0, so an empty table reports 1 and three entries report 4.
        Return KeyValues.Count
    End Function

    Public Sub Clear()
        Init()
        HashTable.Clear()
        DataTable.Clear()
    End Sub

    Public Sub New()
        Init()
    End Sub

    Private Sub Init()
        ' ReDim to 0 leaves a single slot whose Key and Value are Nothing.
        ReDim KeyValues(0)
        MyBase.Clear()
    End Sub

    Public Function HashTable() As Hashtable

        Dim t As New Hashtable
        Dim i As Integer

        For i = 1 To UBound(KeyValues)
            ' Hashtable.Add throws on a Nothing key or on two keys it considers equal.
            t.Add(KeyValues(i).Key, KeyValues(i).Value)
        Next

        Return t

    End Function

    Public Function DataTable() As DataTable

        Dim t As New DataTable

        ' Columns added by name alone have the String type, so keys and values are stored as text.
        t.Columns.Add("Key")
        t.Columns.Add("Value")

        Dim i As Integer
        Dim row As DataRow

        For i = 1 To UBound(KeyValues)
            row = t.NewRow
            row.Item("Key") = KeyValues(i).Key
            row.Item("Value") = KeyValues(i).Value
            t.Rows.Add(row)
        Next

        Return t

    End Function

    Public Function IndexOf(Key As Object) As Integer
        Dim i As Integer

        ' Keys match as in GetValue, and 0 means not found because slot 0 never holds an entry.
        For i = 1 To UBound(KeyValues)
            If TypeOf Key Is Integer And TypeOf KeyValues(i).Key Is Integer Then
                If CType(KeyValues(i).Key, Integer) = CType(Key, Integer) Then
                    Return i
                End If
            ElseIf TypeOf Key Is Integer And TypeOf KeyValues(i).Key Is Long Then
                If CType(KeyValues(i).Key, Long) = CType(Key, Long) Then
                    Return i
                End If
            ElseIf TypeOf Key Is Long And TypeOf KeyValues(i).Key Is Long Then
                If CType(KeyValues(i).Key, Long) = CType(Key, Long) Then
                    Return i
                End If
            ElseIf TypeOf Key Is String And TypeOf KeyValues(i).Key Is String Then
                If KeyValues(i).Key.ToUpper = Key.ToUpper Then
                    Return i
                End If
            End If

        Next

        Return 0

    End Function

    Public Function Remove(Key As Object) As Boolean
        Dim i As Integer
        i = IndexOf(Key)
        ' With entries at 1 to 3 and the match at 2, indices 0, 1 and 3 remain, and the third
        ' entry shifts to 2. A miss gives 0, and the filter then keeps every element.
        If (i > -1) Then
            ' The found entry is dropped by position; n = 0 keeps the reserved slot.
            KeyValues = KeyValues.Where(Function(c As StructKeyValue, n As Integer) n = 0 OrElse n <> i).ToArray
        End If

    End Function

    Public Sub Sort()

        ' Sorts the whole array, slot 0 included, with StructKeyValue.CompareTo, which places
        ' Nothing keys such as the reserved slot's before all others.
        Array.Sort(KeyValues)

    End Sub

    Private Function Compare(x As String, y As String) As Integer

        If x IsNot Nothing And y Is Nothing Then Return 1
        If x Is Nothing And y IsNot Nothing Then Return -1
        If x Is Nothing And y Is Nothing Then Return 0

        If x.Equals(y) = True Then Return 0

        Return DirectCast(x, IComparable).CompareTo(y)

    End Function

#End Region

#Region "Serialization"

    Public Function GetSchema() As XmlSchema Implements IXmlSerializable.GetSchema
        Return Nothing
    End Function

    Public Sub WriteXml(Writer As XmlWriter) Implements IXmlSerializable.WriteXml
        ' The whole array, slot 0 included, goes into one attribute as the string
        ' FBFunctions.SerializeToString produces.
        Writer.WriteAttributeString("KeyValues", FBFunctions.SerializeToString(KeyValues))
    End Sub

    Public Sub ReadXml(Reader As XmlReader) Implements IXmlSerializable.ReadXml

        Dim s As String = ""
        s = Reader.GetAttribute("KeyValues")
        ' A missing attribute returns Nothing, which VB string comparison treats as equal to "",
        ' so in either case the current entries stay.
        If s <> "" Then
            ' The current array's runtime type tells the deserializer to rebuild a StructKeyValue
            ' array.
            Dim t = KeyValues.GetType
            KeyValues = CType(FBFunctions.DeserializeFromString(s, t), StructKeyValue())
        End If
        ' Advances the reader past this element so the caller continues after it.
        Reader.Read()

    End Sub

#End Region

#Region "StructKeyValue"

    <Serializable>
    Public Structure StructKeyValue
        Implements IComparable

        Dim Key As Object
        Dim Value As Object

        Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            Dim other As StructKeyValue = CType(obj, StructKeyValue)

            Dim pKey = Me.Key
            Dim pKey2 = other.Key

            If pKey IsNot Nothing And pKey2 Is Nothing Then Return 1
            If pKey Is Nothing And pKey2 IsNot Nothing Then Return -1
            If pKey Is Nothing And pKey2 Is Nothing Then Return 0

            ' Keys of different types, Integer against Long included, are never equal and sort
            ' by type name.
            If ((TypeOf pKey Is Integer) And (TypeOf pKey2 Is Integer)) = False And
                ((TypeOf pKey Is Long) And (TypeOf pKey2 Is Long)) = False And
                ((TypeOf pKey Is String) And (TypeOf pKey2 Is String)) = False Then
                Dim c As Integer = String.CompareOrdinal(pKey.GetType().FullName, pKey2.GetType().FullName)
                ' When both type names are equal but the type is not one of the three handled, as
                ' with two Double keys, the result is -1 instead of 0.
                Return If(c <> 0, c, -1)
            End If

            ' This CompareTo is late-bound. String keys compare by the current culture and with
            ' case, unlike lookup, so "a" and "A" are ordered apart.
            Return pKey.CompareTo(pKey2)

        End Function

    End Structure

#End Region

End Class
