Imports System.Drawing
Imports System.Windows.Forms

Namespace Conditions
''' <summary>
''' Passes a set percentage of visits to a route step. The counters are kept on the step, so every
''' document visiting it shares them.
''' </summary>
Public Class PercentFilter
  Inherits Condition

  Private m_Percent As Single

  Public Property Percent() As Single
    Get
      Return m_Percent
    End Get
    Set(ByVal Value As Single)
      m_Percent = Value
    End Set
  End Property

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

    Return True
  End Function

  Public Overrides Function ConfigScreen() As UserControl
    ' Need to impliment the following method with ALL of us.
    ' These lines should ALWAYS be at the top of your overridden methods.
    ValidateContext(Me.ShortDescription)

    'Return new ExtProp() with FBObject set to us. ExtProp is used for standard configscreens that accept just a BaseFBObject
    Dim cs As UI.Forms.UserControlInterface = New UI.Forms.ExtProp()
    cs.FBObject = Me
    Return cs
  End Function

#Region " Public Properties "

  Public Overrides ReadOnly Property Image16x16 As Bitmap
    Get
      Return My.Resources.ARR_PercentFilter
    End Get
  End Property
  Public Overrides ReadOnly Property LongDescription() As String
    Get
      Return "Control flow based on a Percentage of times visited"
    End Get
  End Property
  Public Overrides ReadOnly Property ShortDescription() As String
    Get
      Return My.Resources.Routing_Rules_String22
    End Get
  End Property

#End Region
  Public Overrides Function Evaluate() As Boolean
    ' Need to impliment the following method with ALL of us.
    ' These lines should ALWAYS be at the top of your overridden methods.
    ValidateContext(Me.ShortDescription)

    If Context.RouteStep Is Nothing Then Throw New Exception(My.Resources.Routing_Rules_String10 & "-" & Me.ShortDescription & ": " & My.Resources.Routing_Rules_String18)

    ' Return True to go Forward on the document
    ' Return False to go Aside on the document
    Dim dtchecked As ExtendedProperty = Nothing

        If context.RouteStep IsNot Nothing Then

            ' The filter is set before Fill so that only this condition's property is loaded. Only
            ' the first match is used.
            Context.RouteStep.ExtendedProperties.Filter.PropertyKey = "FBARR_PercentFilter"
            Context.RouteStep.ExtendedProperties.Fill()
            If context.RouteStep.ExtendedProperties.count > 0 Then
                dtchecked = context.RouteStep.ExtendedProperties(0)
            End If

        End If

        ' The first visit creates the counter: PropertyValue holds the total visits and KeyGroup1
        ' holds the visits that returned True.
        If dtchecked Is Nothing Then
            dtchecked = context.RouteStep.ExtendedProperties.AddNew()
            dtchecked.PropertyKey = "FBARR_PercentFilter"
            dtchecked.PropertyValue = "0"
            dtchecked.KeyGroup1 = "0"
        End If

    Dim totcnt As Long = 0
    Dim foroper As Long = 0

        ' Parse throws if a stored counter is not whole-number text.
        totcnt = Long.Parse(dtchecked.PropertyValue)
        foroper = Long.Parse(dtchecked.KeyGroup1)
    totcnt += 1
    ' The counter is incremented first, so totcnt is at least 1 here. Example with Percent 30:
    ' visit 1 gives 0/1, which is True; visit 2 gives 1/2 and visit 3 gives 1/3, both False; visit
    ' 4 gives 1/4, which is True.
    Dim runpercent As Single = foroper / totcnt

    Dim ret_val As Boolean = False
    ' Percent is on a 0 to 100 scale. At 0 the condition never passes. At 100 it always passes,
    ' because foroper is always below totcnt.
    Dim chkper As Single = Percent / 100.0F
    If runpercent < chkper Then
      foroper += 1
      ret_val = True
    End If

    dtchecked.PropertyValue = totcnt.ToString
    dtchecked.KeyGroup1 = foroper.ToString

        ' Both counters are written back on every visit, whether the result is True or False.
        context.RouteStep.ExtendedProperties.Sync()

    Return ret_val
  End Function

  Public Overrides Function Validate(ByRef message As String) As Boolean
    Return True
  End Function
End Class
End Namespace
