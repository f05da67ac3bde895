Imports System.Drawing
Imports System.Windows.Forms

Namespace Conditions
''' <summary>
''' Condition that is true for a routed item moving Forward and false for one moving Backward.
''' </summary>
Public Class MultiVoteEvaluator
  Inherits Condition

  ''' <summary>
  ''' Save the Configuration screen data
  ''' </summary>
  ''' <param name="UC">User Control of type ExtProp that has been processed</param>
  ''' <returns>True is successful</returns>
  ''' <remarks>Save the user's input from ConfigScreen</remarks>
  Public Overrides Function ConfigSave(ByVal UC As UserControl) As Boolean
    ' Need to impliment the following method with ALL of us.
    ' These lines should ALWAYS be at the top of your overridden methods.
    ValidateContext(Me.ShortDescription)

    ' Nothing is read back from the screen here. Saving always reports success once the context
    ' check passes.
    Return True
  End Function

  Public Overrides Function ConfigScreen() As UserControl
    ' Need to impliment the following method with ALL of us.
    ' These lines should ALWAYS be at the top of your overridden methods.
    ValidateContext(Me.ShortDescription)

    'Return new ExtProp() with FBObject set to us. ExtProp is used for standard configscreens that accept just a BaseFBObject
    Dim cs As UI.Forms.UserControlInterface = New UI.Forms.ExtProp()
    ' ExtProp is the generic property screen, bound to this object.
    cs.FBObject = Me
    Return cs
  End Function

#Region " Public Properties "

  Public Overrides ReadOnly Property Image16x16 As Bitmap
    Get
      Return My.Resources.ARR_ValueCheck
    End Get
  End Property
  Public Overrides ReadOnly Property LongDescription() As String
    Get
      Return "Multi-Vote utility condition used to allow checking if a Multi-vote operation is to go Forward or Backward.  In Workflow Process there is no direction so it needs this to be handled correctly"
    End Get
  End Property
  Public Overrides ReadOnly Property ShortDescription() As String
    Get
      Return My.Resources.Routing_Rules_String23
    End Get
  End Property

#End Region

  Public Overrides Function Evaluate() As Boolean
        ' Need to impliment the following method with ALL of us.
        ' These lines should ALWAYS be at the top of your overridden methods.
        ValidateContext(Me.ShortDescription)

        ' The direction comes from the routed item, so evaluating without one is an error rather
        ' than a default.
        If Context.RoutedItem Is Nothing Then Throw New Exception(My.Resources.Routing_Rules_String10 & "-" & Me.ShortDescription & ": " & My.Resources.Routing_Rules_String19)

        ' Starts at True, so any direction other than Forward or Backward also returns True.
        Dim True_False As Boolean = True

        If Context.RoutedItem.Direction = FBEnumerations.RoutedItemDirection.Forward Then
            True_False = True
        ElseIf Context.RoutedItem.Direction = FBEnumerations.RoutedItemDirection.Backward Then
            True_False = False
        End If

        Return True_False

    End Function

  Public Overrides Function Validate(ByRef message As String) As Boolean
    Return True
  End Function
End Class
End Namespace
