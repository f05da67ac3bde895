Namespace Conditions
''' <summary>
''' This class stores two Terms to be compared.
''' </summary>
''' <remarks></remarks>
Public Class ValueCheckTermPair

    ''' <summary>
    ''' XmlSerializer needs a public parameterless constructor to rebuild pairs.
    ''' </summary>
    Public Sub New()
    End Sub

    Private m_CheckTerm As Term
    ''' <summary>
    ''' Gets and Sets the first term to be compared.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.Xml.Serialization.XmlElement(Type:=GetType(TermSerializer))> _
    Property CheckTerm() As Term
        Get
            Return m_CheckTerm
        End Get
        Set(ByVal value As Term)
            m_CheckTerm = value
        End Set
    End Property
    Private m_OutputTerm As Term
    ''' <summary>
    ''' Gets and Sets the second term to be compared.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.Xml.Serialization.XmlElement(Type:=GetType(TermSerializer))> _
    Property OutputTerm() As Term
        Get
            Return m_OutputTerm
        End Get
        Set(ByVal value As Term)
            m_OutputTerm = value
        End Set
    End Property

    Private m_Order As Integer
    ''' <summary>
    ''' Gets and Sets the order in which the pairs are run.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property Order() As Integer
        Get
            Return m_Order
        End Get
        Set(ByVal value As Integer)
            m_Order = value
        End Set
    End Property

End Class
End Namespace
