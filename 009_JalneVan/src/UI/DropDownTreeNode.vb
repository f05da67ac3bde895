' A tree node that carries its own ComboBox and Label alongside the usual TreeNode data. Each
' constructor passes its arguments to the matching TreeNode constructor and then creates a new,
' empty ComboBox and Label, so both fields start out holding a control. The ComboBox property
' applies the DropDownList style on every read and every write, so the box stays pick-from-list
' even if the style is changed through a held reference or the box is replaced.
Imports System.Windows.Forms
Imports System.Windows.Forms.Label
Imports System.Runtime.Serialization
Namespace UI
Public Class DropDownTreeNode
    Inherits TreeNode
    Private m_ComboBox As ComboBox
    Private m_Label As Label
    Public Sub New()
        MyBase.New()
        m_ComboBox = New ComboBox
        m_Label = New Label
    End Sub
    Public Sub New(ByVal text As String)
        MyBase.New(text)
        m_ComboBox = New ComboBox
        m_Label = New Label
    End Sub

    Public Sub New(ByVal text As String, ByVal children() As TreeNode)
        MyBase.New(text, children)
        m_ComboBox = New ComboBox
        m_Label = New Label
    End Sub
    Public Sub New(ByVal serializationInfo As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(serializationInfo, context)
        m_ComboBox = New ComboBox
        m_Label = New Label
    End Sub
    Public Sub New(ByVal text As String, ByVal imageIndex As Integer, ByVal selectedImageIndex As Integer)
        MyBase.New(text, imageIndex, selectedImageIndex)
        m_ComboBox = New ComboBox
        m_Label = New Label
    End Sub
    Public Sub New(ByVal text As String, ByVal imageIndex As Integer, ByVal selectedImageIndex As Integer, ByVal children() As TreeNode)
        MyBase.New(text, imageIndex, selectedImageIndex, children)
        m_ComboBox = New ComboBox
        m_Label = New Label
    End Sub

    Public Property ComboBox() As System.Windows.Forms.ComboBox
        Get
            ' Setting the style on every read undoes any style change made through a previously
            ' returned reference before the caller sees the box again.
            m_ComboBox.DropDownStyle = ComboBoxStyle.DropDownList
            Return m_ComboBox
        End Get
        Set(ByVal value As System.Windows.Forms.ComboBox)
            m_ComboBox = value
            m_ComboBox.DropDownStyle = ComboBoxStyle.DropDownList
        End Set
    End Property
    Public Property Label() As Label
        Get
            Return m_Label
        End Get
        Set(ByVal value As Label)
            ' The Label has no style rule, so a replacement is stored exactly as given.
            m_Label = value
        End Set
    End Property

End Class
End Namespace
