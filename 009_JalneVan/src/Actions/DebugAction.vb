' Hands a paused process step to a debugger through FB_ProcessDebugEvent. Execute raises the event
' with this action and the configured DebugEvent. A handler chooses the routing result by setting
' the ByRef argument, and Execute returns that value. The action has no configuration screen and
' always passes validation. PausedPanelText holds the text for the debugger's pause display.
Imports DiagramDesigner.Resources
Imports JalneVan.Business
Imports System.ComponentModel

Namespace Actions
Public Class DebugAction
    Inherits Action

    Public Enum DebugEventEnum
        Pause = 0
        [Continue]
        [End]
    End Enum

    ''' <summary>
    ''' Handlers get ReturnResult by reference, and whatever they leave there becomes the rule's
    ''' result.
    ''' </summary>
    Public Event FB_ProcessDebugEvent(ByVal Action As Action, ByVal DebugEv As DebugEventEnum, ByRef ReturnResult As FBEnumerations.RoutingRuleResult)

    ''' <summary>
    ''' Starts as Pause, and Execute passes the value unchanged to each handler.
    ''' </summary>
    Dim m_DebugEvent As DebugEventEnum = DebugEventEnum.Pause
    Public Property DebugEvent() As DebugEventEnum
        Get
            Return m_DebugEvent
        End Get
        Set(ByVal Value As DebugEventEnum)
            m_DebugEvent = Value
        End Set
    End Property

    Private m_PausedPanelText As String = "Process paused. Click on View Properties to check the values you configured. The Users assigned to this step are in the list on the right. Select a User and click one of the buttons to advance the Process."
    Public Property PausedPanelText() As String
        Get
            Return m_PausedPanelText
        End Get
        Set(ByVal Value As String)
            m_PausedPanelText = Value
        End Set
    End Property

    Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult
        ValidateContext(Me.ShortDescription)
        Dim Result As FBEnumerations.RoutingRuleResult
        ' RaiseEvent runs the handlers in turn before Result is read. With no handler attached,
        ' Result keeps the default value of the enum.
        RaiseEvent FB_ProcessDebugEvent(Me, m_DebugEvent, Result)
        Return Result
    End Function

    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        ValidateContext(Me.ShortDescription)
        Return True
    End Function

    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        ValidateContext(Me.ShortDescription)
        ' Returning Nothing signals that this action has no configuration control.
        Return Nothing
    End Function

    Public Overrides Function Validate(ByRef message As String) As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return My.Resources.ARR_VBScript_Condition
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return "Used only internally for Process Debugger"
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return "Process Debug Pause Action"
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return String.Format("{0}", ShortDescription)
    End Function

End Class
End Namespace
