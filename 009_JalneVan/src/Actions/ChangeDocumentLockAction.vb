' Routing-rule action that sets or clears the lock on a routed document. When the routed item is a
' document, Execute sets LockedBy to the routed item's user for Lock, or to 0 otherwise, and saves
' with the OverrideLock save style. It offers no configuration screen, and Validate returns True
' for every configuration.
Imports JalneVan.Actions
Namespace Actions
Public Class ChangeDocumentLockAction
    Inherits Action

    ''' <summary>
    ''' Lock is the default when LockType is never set.
    ''' </summary>
    Private m_LockType As LockTypeEnum = LockTypeEnum.Lock

    Public Enum LockTypeEnum
      Lock = 0
      Unlock = 1
    End Enum

    Public Property LockType() As LockTypeEnum
        Get
            Return m_LockType
        End Get
        Set(ByVal value As LockTypeEnum)
            m_LockType = value
        End Set
    End Property

  Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
    ValidateContext(ShortDescription)

    Return True
  End Function

  Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
    ValidateContext(ShortDescription)

    ' No screen is offered; the lock type can be changed only through LockType.
    Return Nothing
  End Function

  Public Overrides Function Execute() As JalneVan.FBEnumerations.RoutingRuleResult
    ValidateContext(ShortDescription)

    If Context.RoutedItem.RoutedObjectType = FBEnumerations.ObjectType.Document Then
      Dim d As Document = Context.Business.GetObjectItem(FBEnumerations.ObjectType.Document, Context.RoutedItem.RoutedObjectID)
      ' Lock with a user ID of 0 falls into the unlock branch; e.g. LockType Lock and UserID 0
      ' saves the document with LockedBy 0.
      If m_LockType = LockTypeEnum.Lock AndAlso Context.RoutedItem.UserID <> 0 Then
        d.LockedBy = Context.RoutedItem.UserID
        d.Save(False, FBEnumerations.DocumentSaveStyle.OverrideLock)
      Else
        d.LockedBy = 0
        d.Save(False, FBEnumerations.DocumentSaveStyle.OverrideLock)
      End If
    End If

    ' Items that are not documents are left unchanged and get the same Normal result.
    Return FBEnumerations.RoutingRuleResult.Normal

  End Function

  Public Overrides Function Validate(ByRef message As String) As Boolean
    Return True
  End Function

  Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
    Get
      Return My.Resources.ARR_ADSynch_16
    End Get
  End Property

  Public Overrides ReadOnly Property LongDescription() As String
    Get
      Return "This action will lock or unlock the document for the assigned user."
    End Get
  End Property

  Public Overrides ReadOnly Property ShortDescription() As String
    Get
      Return My.Resources.Routing_Rules_String99
    End Get
  End Property

  Public Overrides Function ToString() As String
    Return String.Format("{0}", ShortDescription)
  End Function
End Class
End Namespace
