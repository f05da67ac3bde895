Imports System.Drawing
Imports System.Windows.Forms

Namespace Conditions
''' <summary>
''' Condition that runs a nested Rule and is true when that rule's result is Normal.
''' </summary>
Public Class SubRule
  Inherits Condition

  Private m_SubRule As Rule

  Public Property ARR() As Rule
    Get
      Return m_SubRule
    End Get
    Set(ByVal Value As Rule)
      m_SubRule = Value
    End Set
  End Property

  ''' <summary>
  ''' Save the Configuration screen data
  ''' </summary>
  ''' <param name="UC">User Control of type SubRuleUC that has been processed</param>
  ''' <returns>True is successful</returns>
  ''' <remarks>Save the user's input from ConfigScreen</remarks>
  Public Overrides Function ConfigSave(ByVal UC As UserControl) As Boolean
    ' Need to impliment the following method with ALL of us.
    ' These lines should ALWAYS be at the top of your overridden methods.
    ValidateContext(Me.ShortDescription)

    Dim SubRuleUC As SubRuleUC = CType(UC, SubRuleUC)
    If m_SubRule Is Nothing Then
      ' The nested rule is created on the first save. Later saves overwrite its name and type in
      ' place.
      m_SubRule = New Rule
    End If

    m_SubRule.Name = SubRuleUC.txtRuleName.Text
    ' This match is case-sensitive. An item that is not exactly "And" or "Or" leaves the existing
    ' EvaluationType unchanged.
    If SubRuleUC.cbEvaluationType.SelectedItem.ToString = "And" Then
      m_SubRule.EvaluationType = FBEnumerations.RoutingRuleEvaluationType.And
    ElseIf SubRuleUC.cbEvaluationType.SelectedItem.ToString = "Or" Then
      m_SubRule.EvaluationType = FBEnumerations.RoutingRuleEvaluationType.Or
    End If

    Return True
  End Function

  Public Overrides Function ConfigScreen() As UserControl
    ' Need to impliment the following method with ALL of us.
    ' These lines should ALWAYS be at the top of your overridden methods.
    ValidateContext(Me.ShortDescription)

    Dim SubRuleUC As New SubRuleUC
    If m_SubRule IsNot Nothing Then
      SubRuleUC.txtRuleName.Text = m_SubRule.Name
      ' Index 0 must stay And and index 1 must stay Or, in step with the item order in the
      ' designer and with ConfigSave. Setting the index also fires SelectedIndexChanged, which
      ' fills in the explanation label.
      If m_SubRule.EvaluationType = FBEnumerations.RoutingRuleEvaluationType.And Then
        SubRuleUC.cbEvaluationType.SelectedIndex = 0
      ElseIf m_SubRule.EvaluationType = FBEnumerations.RoutingRuleEvaluationType.Or Then
        SubRuleUC.cbEvaluationType.SelectedIndex = 1
      End If
    End If

    Return SubRuleUC
  End Function

#Region " Public Properties "

  Public Overrides ReadOnly Property Image16x16 As Bitmap
    Get
      Return My.Resources.ARR_SubRule
    End Get
  End Property
  Public Overrides ReadOnly Property LongDescription() As String
    Get
      Return "Run a Sub-Rule and return its result.  Use this Condition to create complex logical structures for advanced setups."
    End Get
  End Property
  Public Overrides ReadOnly Property ShortDescription() As String
    Get
      Return My.Resources.Routing_Rules_String21
    End Get
  End Property

#End Region
  Public Overrides Function Evaluate() As Boolean
    ' Need to impliment the following method with ALL of us.
    ' These lines should ALWAYS be at the top of your overridden methods.
    ValidateContext(Me.ShortDescription)

    ' Return True to go Forward on the document
    ' Return False to go Aside on the document
    If m_SubRule IsNot Nothing AndAlso m_SubRule.Process() = FBEnumerations.RoutingRuleResult.Normal Then
      ' Any other result leaves the function without a Return, so it yields False, the Boolean
      ' default.
      Return True
    Else
    End If

  End Function


  Public Overrides Function Validate(ByRef message As String) As Boolean
    Return True
  End Function

  Public Overrides Function ToString() As String
    ' Until the first save there is no nested rule, so the text shows it as unnamed.
    If m_SubRule Is Nothing Then
      Return "Sub-Rule: Unnamed"
    Else
      Return "Sub-Rule: " & m_SubRule.Name
    End If
  End Function

End Class
End Namespace
