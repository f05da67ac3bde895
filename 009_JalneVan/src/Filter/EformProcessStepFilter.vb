Namespace Filter
''' <summary>
''' Serializable lets runtime serializers copy the filter's fields; binary serialization also
''' requires each base type, here BaseFilter, to be serializable.
''' </summary>
<Serializable>
Public Class EformProcessStepFilter
    Inherits JalneVan.Filter.BaseFilter
    Private m_EformProcessStepID As Long
    ''' <summary>
    ''' The parent process id starts at -999 here, whereas EformProcessFilter starts its own
    ''' EformProcessID at 0, so the same id name has a different starting value in each filter.
    ''' </summary>
    Private m_EformProcessID As Long
    Private m_Name As String

    ''' <summary>
    ''' Unset values are 0 for the step id, -999 for the parent process id, and an empty name.
    ''' </summary>
    Public Sub New()
        m_EformProcessStepID = 0
        m_EformProcessID = -999
        m_Name = String.Empty
    End Sub
    Public Property EformProcessID() As Long
        Get
            Return m_EformProcessID
        End Get
        Set(ByVal Value As Long)
            m_EformProcessID = Value
        End Set
    End Property
    ''' <summary>
    ''' No check is made on assignment, so Name may become Nothing after construction.
    ''' </summary>
    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal Value As String)
            m_Name = Value
        End Set
    End Property
    Public Property EformProcessStepID() As Long
        Get
            Return m_EformProcessStepID
        End Get
        Set(ByVal Value As Long)
            m_EformProcessStepID = Value
        End Set
    End Property
End Class

End Namespace
