' Holds the paging, sorting, key-list and caching options that the inheriting filters share, and
' derives a cache key and deep copies from the filter's own state. Derived filters add their
' criteria as further fields. CacheKey serializes the whole object through FBFunctions.Serialize
' and hashes the bytes, so any change that alters those bytes yields a different key. Clone
' instead round-trips the object through XmlSerializer on its runtime type, so only public
' read/write members survive the copy, and the derived type is rebuilt through its parameterless
' constructor.
Imports System
Imports System.Collections
Imports System.ComponentModel
Imports System.Security.Cryptography
Imports System.Xml.Serialization
Imports Core.Models.Enums
Imports JalneVan.Data

Namespace Filter

    <Serializable()> Public MustInherit Class BaseFilter
        Implements ICloneable
        Implements IBaseFilter

        ''' <summary>
        ''' Both lists start empty for each instance rather than Nothing, so callers can add to them
        ''' without a null check; the setters accept any list, Nothing included.
        ''' </summary>
        Private m_PropertyList As New ArrayList, m_MultiIDs As New ArrayList
        ''' <summary>
        ''' Zero for both is the starting paging state; no range checks are applied here, so
        ''' negative values are stored as given.
        ''' </summary>
        Private m_RangeBegin As Long = 0, m_RangeLength As Long = 0
        Private m_Sort As String = String.Empty, m_ClearOnFill As Boolean = True
        Private m_Tag As Object = Nothing
        Private m_ViewerType As FBEnumerations.ViewerContextType = FBEnumerations.ViewerContextType.None
        ''' <summary>
        ''' One SHA1 instance per filter, excluded from serialization so it never becomes part of
        ''' the bytes that CacheKey hashes; copies built by Clone get their own instance from this
        ''' initializer.
        ''' </summary>
        <NonSerialized> <XmlIgnore> Private m_HashAlgorithm As System.Security.Cryptography.HashAlgorithm = New SHA1CryptoServiceProvider
        Private m_Cache As Boolean = True

        <Description("List of property")>
        Public Property PropertyList() As ArrayList Implements IBaseFilter.PropertyList
            Get
                Return Me.m_PropertyList
            End Get
            Set(ByVal value As ArrayList)
                Me.m_PropertyList = value
            End Set
        End Property

        <Description("The collection of key values to search the files by")>
        Public Property MultiIDs() As ArrayList Implements IBaseFilter.MultiIDs
            Get
                Return Me.m_MultiIDs
            End Get
            Set(ByVal value As ArrayList)
                Me.m_MultiIDs = value
            End Set
        End Property

        <Description("The starting record position, when retrieving a specific page of results")>
        Public Property RangeBegin() As Long Implements IBaseFilter.RangeBegin
            Get
                Return Me.m_RangeBegin
            End Get
            Set(ByVal value As Long)
                Me.m_RangeBegin = value
            End Set
        End Property

        <Description("The number of records to return, for a specific page of results")>
        Public Property RangeLength() As Long Implements IBaseFilter.RangeLength
            Get
                Return Me.m_RangeLength
            End Get
            Set(ByVal value As Long)
                Me.m_RangeLength = value
            End Set
        End Property

        <Description("The default sort for the returning collection")>
        Public Property Sort() As String Implements IBaseFilter.Sort
            Get
                Return Me.m_Sort
            End Get
            Set(ByVal value As String)
                Me.m_Sort = value
            End Set
        End Property

        <Description("Indicates if this filter should be cleared after a collection fill operation")>
        Public Property ClearOnFill() As Boolean Implements IBaseFilter.ClearOnFill
            Get
                Return Me.m_ClearOnFill
            End Get
            Set(ByVal value As Boolean)
                Me.m_ClearOnFill = value
            End Set
        End Property

        <Description("Returns hash value used for business cache table")>
        Public ReadOnly Property CacheKey() As String Implements IBaseFilter.CacheKey
            Get
                Dim bytes() As Byte = FBFunctions.Serialize(Me)
                If bytes IsNot Nothing Then
                    ' SHA1 yields 20 bytes, which BitConverter.ToString renders as uppercase hex
                    ' pairs joined by hyphens: a 59-character string, 40 hex digits plus 19
                    ' hyphens.
                    Dim hash() As Byte = m_HashAlgorithm.ComputeHash(bytes)
                    Return BitConverter.ToString(hash)
                Else
                    ' Callers must allow for a Nothing key whenever serialization produced no
                    ' bytes.
                    Return Nothing
                End If
            End Get
        End Property

        <Description("Defaults to true, cached data.If false data is fetched directly from database and not cached for future queries.")>
        Public Property Cache() As Boolean Implements IBaseFilter.Cache
            Get
                Return Me.m_Cache
            End Get
            Set(ByVal value As Boolean)
                Me.m_Cache = value
            End Set
        End Property

        ''' <summary>
        ''' Equality is decided entirely by FBFunctions.Compare; a derived filter can override this
        ''' to change it.
        ''' </summary>
        Public Overridable Function Compare(ByVal Obj As Object) As Boolean
            Return FBFunctions.Compare(Me, Obj)
        End Function

        Public Overridable Function Clone() As Object Implements System.ICloneable.Clone
            ' Me.GetType gives the runtime derived type, so the copy is a FileFilter or
            ' ProjectFilter rather than the abstract base, and that type needs a public
            ' parameterless constructor for XmlSerializer.
            Dim xml As XmlSerializer = New XmlSerializer(Me.GetType)
            Dim ms As New IO.MemoryStream
            xml.Serialize(ms, Me)
            ' The stream is rewound before reading; otherwise Deserialize would start at the end
            ' of the written data and find no root element.
            ms.Position = 0
            ' Read-only members such as CacheKey are not written, and the lists are rebuilt from
            ' XML, so the clone shares no list instance with the original.
            Dim Filter As BaseFilter = DirectCast(xml.Deserialize(ms), BaseFilter)
            Return Filter
        End Function

#Region "IFilter"

        <Description("Custom storage property")>
        Public Property Tag As Object Implements IBaseFilter.Tag
            Get
                Return m_Tag
            End Get
            Set(value As Object)
                m_Tag = value
            End Set
        End Property

        ''' <summary>
        ''' ViewerContext is not read anywhere in this class; it is state set from outside, and like
        ''' the other fields it is not excluded from serialization.
        ''' </summary>
        <CLSCompliant(False)>
        <Description("Flag set by interface to indicate the filter has originated in a viewer")>
        Public Overloads Property ViewerContext() As ViewerContextType Implements IBaseFilter.ViewerContext
            Get
                Return m_ViewerType
            End Get
            Set(value As ViewerContextType)
                m_ViewerType = value
            End Set
        End Property

#End Region

    End Class

End Namespace
