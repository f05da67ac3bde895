' Modal dialog that edits a process schedule: a server group, a priority and an iCalendar text.
' The caller sets ServerGroup, Priority, iCalendar and, optionally, FBBusiness, then calls
' ShowDialog with the designer window. The Shown handler pushes those values into the embedded
' schedule control, and the OK handler reads them back, so after the dialog closes the properties
' hold the edited values.
Imports JalneVan.Business

Public Class frmAutomationProcessSchedule

    Private m_FBBusiness As BaseBusiness = Nothing

    Public WriteOnly Property FBBusiness() As BaseBusiness
        Set(ByVal value As BaseBusiness)
            m_FBBusiness = value
        End Set
    End Property


    Private Property m_ScheduleNow() As Boolean = False
    Public ReadOnly Property ScheduleNow() As Boolean
        Get
            Return m_ScheduleNow
        End Get
    End Property

    Private Property m_ServerGroup() As Integer = 0
    Public Property ServerGroup() As Integer
        Set(ByVal value As Integer)
            m_ServerGroup = value
        End Set
        Get
            Return m_ServerGroup
        End Get
    End Property

    Private Property m_Priority() As Integer = 0
    Public Property Priority() As Integer
        Set(ByVal value As Integer)
            m_Priority = value
        End Set
        Get
            Return m_Priority
        End Get
    End Property

    Private Property m_iCalendar() As String = String.Empty
    Public Property iCalendar() As String
        Set(ByVal value As String)
            m_iCalendar = value
        End Set
        Get
            Return m_iCalendar
        End Get
    End Property

    ''' <summary>
    ''' Shows the dialog over the process designer window whose schedule it edits.
    ''' </summary>
    Public Overloads Function ShowDialog(ByVal DesignerWindow As DiagramDesigner.Window1) As DialogResult
        Return ProcessDesignerHost.ShowOver(Me, DesignerWindow)
    End Function

    Private Sub frmAutomationProcessSchedule_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim ctl As Control = Me.Controls(2)

        ' Server group choices are loaded only when a business object was supplied, but
        ' ServerGroupID is assigned either way.
        If m_FBBusiness IsNot Nothing Then
            Me.EditSchedTaskUC1.LoadServerGroupData(m_FBBusiness)
        End If
        Me.EditSchedTaskUC1.ServerGroupID = m_ServerGroup
        Me.EditSchedTaskUC1.Priority = m_Priority
        Me.EditSchedTaskUC1.ShowCal(m_iCalendar)
    End Sub


    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim ctl As Control = Me.Controls(2)

        ' Server group and priority are copied before validation, so they keep the edited values
        ' even when the dialog stays open. RefreshCal runs before Validate. On failure,
        ' DialogResult None keeps the modal dialog open and m_iCalendar keeps its earlier value.
        m_ServerGroup = CInt(EditSchedTaskUC1.cmbServerGroup.SelectedValue)
        m_Priority = CInt(EditSchedTaskUC1.cmbPriority.SelectedValue)
        EditSchedTaskUC1.RefreshCal()
        If Not EditSchedTaskUC1.Validate() Then
            Me.Cursor = Cursors.Default
            Me.DialogResult = DialogResult.None
        Else
            m_iCalendar = EditSchedTaskUC1.iCalendarText.Text
        End If
    End Sub

End Class
