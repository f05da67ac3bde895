Imports System.Xml.Serialization

Namespace Conditions

    ''' <summary>
    ''' A HelloSign signer role with the term that gives the signer's e-mail address (or user).
    ''' </summary>
    Public Class ESignHelloSignRolePair

        Private _emailTerm As Term
        <XmlElement(Type:=GetType(TermSerializer))>
        Public Property EmailTerm() As Term
            Get
                Return _emailTerm
            End Get
            Set(ByVal value As Term)
                _emailTerm = value
            End Set
        End Property

        Private _helloSignRole As HelloSign.SignerRole
        Public Property HelloSignRole() As HelloSign.SignerRole
            Get
                Return _helloSignRole
            End Get
            Set(ByVal value As HelloSign.SignerRole)
                _helloSignRole = value
            End Set
        End Property

    End Class
End Namespace
