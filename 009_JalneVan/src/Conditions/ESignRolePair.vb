' Holds one pairing of a Term with a DocuSign template signer role, as a plain data holder with no
' logic.
Imports System.Xml.Serialization

Namespace Conditions

    Public Class ESignRolePair

        Private _emailTerm As Term
        ''' <summary>
        ''' The XmlElement attribute makes XML serialization handle this property through
        ''' TermSerializer.
        ''' </summary>
        <XmlElement(Type:=GetType(TermSerializer))>
        Public Property EmailTerm() As Term
            Get
                Return _emailTerm
            End Get
            Set(ByVal value As Term)
                _emailTerm = value
            End Set
        End Property

        Private _role As DocuSign.TemplateSigner
        Public Property Role() As DocuSign.TemplateSigner
            Get
                Return _role
            End Get
            Set(ByVal value As DocuSign.TemplateSigner)
                _role = value
            End Set
        End Property

    End Class
End Namespace
