' Holds the saved settings for a link between two projects, together with the list entry that
' carries those settings into a Windows Forms list. DocumentConnection only stores values. Its
' properties read and write private fields without checking them, so any meaning or validation has
' to come from the callers. RelationListItem pairs a name and a description with one
' DocumentConnection and an optional tag object. It shows the description as its text, so a list
' control that displays items through ToString shows the description and not the name.
Imports System.Windows.Forms
Imports CyreRa
Imports Core.Models
Imports Core.DAL
Imports JalneVan.ProjectLink


Public Class DocumentConnection

  ''' <summary>
  ''' Every String field starts as an empty string rather than Nothing, so callers can read or
  ''' concatenate them on a new instance without a null check.
  ''' </summary>
  Private m_Groups As String = ""
  Private m_RelName As String = ""
  Private m_ThisProject As String = ""
  Private m_RelProject As String = ""
  ''' <summary>
  ''' The main, connect-search and project-number fields come in matching "This" and "Rel" sets of
  ''' three. All of them are Integer values that start at 0 until a caller assigns them.
  ''' </summary>
  Private m_ThisMainField1 As Integer = 0
  Private m_ThisMainField2 As Integer = 0
  Private m_ThisMainField3 As Integer = 0
  Private m_RelMainField1 As Integer = 0
  Private m_RelMainField2 As Integer = 0
  Private m_RelMainField3 As Integer = 0
  Private m_Separator As String = ""
  Private m_Divider As String = ""
  Private m_Direction As Integer = 0
  Private m_HideConnection As Integer = 0
  ''' <summary>
  ''' ShowCount is the only Integer field whose default is 1 instead of 0.
  ''' </summary>
  Private m_ShowCount As Integer = 1
  Private m_ThisConnectSearchField1 As Integer = 0
  Private m_ThisConnectSearchField2 As Integer = 0
  Private m_ThisConnectSearchField3 As Integer = 0
  Private m_RelConnectSearchField1 As Integer = 0
  Private m_RelConnectSearchField2 As Integer = 0
  Private m_RelConnectSearchField3 As Integer = 0
  Private m_LinkerProject As String = ""
  Private m_SecondProject As Integer = 0
  ''' <summary>
  ''' Starts as False, so an instance that is never configured reports the flag as off.
  ''' </summary>
  Private m_FastRelatedQuery As Boolean = False
  Private m_NumericBlankValue As Integer = 0
  ''' <summary>
  ''' The text literal is converted to a Date when each instance is created, so every new
  ''' DocumentConnection starts with the same date value.
  ''' </summary>
  Private m_DateBlankValue As Date = "1/1/1990"
  ''' <summary>
  ''' Like every other field, the previous size is only stored and returned here. Nothing in this
  ''' class reads it or reacts to it.
  ''' </summary>
  Private m_PreviousHeight As Integer = 0
  Private m_PreviousWidth As Integer = 0
  ''' <summary>
  ''' Each property is a plain pass-through to its backing field. A value set is returned unchanged,
  ''' and no property raises a change notification.
  ''' </summary>
  Public Property Groups As String
    Get
      Return m_Groups
    End Get
    Set(value As String)
      m_Groups = value
    End Set
  End Property
  Public Property RelName As String
    Get
      Return m_RelName
    End Get
    Set(value As String)
      m_RelName = value

    End Set
  End Property
  Public Property ThisProject As String
    Get
      Return m_ThisProject
    End Get
    Set(value As String)
      m_ThisProject = value
    End Set
  End Property
  Public Property RelProject As String
    Get
      Return m_RelProject
    End Get
    Set(value As String)
      m_RelProject = value
    End Set
  End Property
  Public Property ThisMainField1 As Integer
    Get
      Return m_ThisMainField1
    End Get
    Set(value As Integer)
      m_ThisMainField1 = value
    End Set
  End Property
  Public Property ThisMainField2 As Integer
    Get
      Return m_ThisMainField2
    End Get
    Set(value As Integer)
      m_ThisMainField2 = value
    End Set
  End Property
  Public Property ThisMainField3 As Integer
    Get
      Return m_ThisMainField3
    End Get
    Set(value As Integer)
      m_ThisMainField3 = value
    End Set
  End Property
  Public Property RelMainField1 As Integer
    Get
      Return m_RelMainField1
    End Get
    Set(value As Integer)
      m_RelMainField1 = value
    End Set
  End Property
  Public Property RelMainField2 As Integer
    Get
      Return m_RelMainField2
    End Get
    Set(value As Integer)
      m_RelMainField2 = value
    End Set
  End Property
  Public Property RelMainField3 As Integer
    Get
      Return m_RelMainField3
    End Get
    Set(value As Integer)
      m_RelMainField3 = value
    End Set
  End Property
  Public Property Separator As String
    Get
      Return m_Separator
    End Get
    Set(value As String)
      m_Separator = value
    End Set
  End Property
  Public Property Divider As String
    Get
      Return m_Divider
    End Get
    Set(value As String)
      m_Divider = value
    End Set
  End Property
  ''' <summary>
  ''' The property is typed String, but the value is stored in an Integer field. The setter converts
  ''' the text to a number and the getter converts it back. For example, setting "2" stores 2 and
  ''' reading returns "2", and a new instance returns "0". Text that cannot be read as a number
  ''' fails during the conversion, so it is never stored.
  ''' </summary>
  Public Property Direction As String
    Get
      Return m_Direction
    End Get
    Set(value As String)
      m_Direction = value
    End Set
  End Property
  Public Property HideConnection As Integer
    Get
      Return m_HideConnection
    End Get
    Set(value As Integer)
      m_HideConnection = value
    End Set
  End Property
  Public Property ShowCount As Integer
    Get
      Return m_ShowCount
    End Get
    Set(value As Integer)
      m_ShowCount = value
    End Set
  End Property
  Public Property ThisConnectSearchField1 As Integer
    Get
      Return m_ThisConnectSearchField1
    End Get
    Set(value As Integer)
      m_ThisConnectSearchField1 = value
    End Set
  End Property
  Public Property ThisConnectSearchField2 As Integer
    Get
      Return m_ThisConnectSearchField2
    End Get
    Set(value As Integer)
      m_ThisConnectSearchField2 = value
    End Set
  End Property
  Public Property ThisConnectSearchField3 As Integer
    Get
      Return m_ThisConnectSearchField3
    End Get
    Set(value As Integer)
      m_ThisConnectSearchField3 = value
    End Set
  End Property
  Public Property RelConnectSearchField1 As Integer
    Get
      Return m_RelConnectSearchField1
    End Get
    Set(value As Integer)
      m_RelConnectSearchField1 = value
    End Set
  End Property
  Public Property RelConnectSearchField2 As Integer
    Get
      Return m_RelConnectSearchField2
    End Get
    Set(value As Integer)
      m_RelConnectSearchField2 = value
    End Set
  End Property
  Public Property RelConnectSearchField3 As Integer
    Get
      Return m_RelConnectSearchField3
    End Get
    Set(value As Integer)
      m_RelConnectSearchField3 = value
    End Set
  End Property
  Public Property LinkerProject As String
    Get
      Return m_LinkerProject
    End Get
    Set(value As String)
      m_LinkerProject = value
    End Set
  End Property
  Public Property SecondProject As Integer
    Get
      Return m_SecondProject
    End Get
    Set(value As Integer)
      m_SecondProject = value
    End Set
  End Property
  Public Property FastRelatedQuery As Boolean
    Get
      Return m_FastRelatedQuery
    End Get
    Set(value As Boolean)
      m_FastRelatedQuery = value
    End Set
  End Property
  Public Property NumericBlankValue As Integer
    Get
      Return m_NumericBlankValue
    End Get
    Set(value As Integer)
      m_NumericBlankValue = value
    End Set
  End Property
  Public Property DateBlankValue As Date
    Get
      Return m_DateBlankValue
    End Get
    Set(value As Date)
      m_DateBlankValue = value
    End Set
  End Property
  Public Property PreviousWidth As Integer
    Get
      Return m_PreviousWidth
    End Get
    Set(value As Integer)
      m_PreviousWidth = value
    End Set
  End Property
  Public Property PreviousHeight As Integer
    Get
      Return m_PreviousHeight
    End Get
    Set(value As Integer)
      m_PreviousHeight = value
    End Set
  End Property
End Class

''' <summary>
''' Wraps one DocumentConnection with display text so the connection can be placed in a list and
''' retrieved again from the selected item.
''' </summary>
Public Class RelationListItem
  Private m_Name As String = ""
  ''' <summary>
  ''' Each new item creates its own DocumentConnection, so DocConnection is not Nothing unless a
  ''' caller sets it to Nothing.
  ''' </summary>
  Private m_DocumentConnection As New DocumentConnection
  Private m_Description As String = ""
  Private m_Tag As Object = Nothing

  Public Property Name As String
    Get
      Return m_Name
    End Get
    Set(value As String)
      m_Name = value
    End Set
  End Property

  Public Property DocConnection As DocumentConnection
    Get
      Return m_DocumentConnection
    End Get
    Set(value As DocumentConnection)
      ' Stores the reference that is passed in, not a copy. If the same DocumentConnection is
      ' assigned to two items, a change made through either item is seen by both.
      m_DocumentConnection = value
    End Set
  End Property

  Public Property Description As String
    Get
      Return m_Description
    End Get
    Set(value As String)
      m_Description = value
    End Set
  End Property

  ''' <summary>
  ''' Returns Description, not Name. An item whose description was never set therefore displays as
  ''' an empty string, even if it has a name.
  ''' </summary>
  Public Overrides Function ToString() As String
    Return m_Description
  End Function

  ''' <summary>
  ''' Holds any caller-supplied object alongside the item. Nothing in this class reads it or changes
  ''' it.
  ''' </summary>
  Public Property Tag As Object
    Get
      Return m_Tag
    End Get
    Set(value As Object)
      m_Tag = value
    End Set
  End Property
End Class
