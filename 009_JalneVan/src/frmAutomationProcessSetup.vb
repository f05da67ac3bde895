' Modal dialog that names an automation process and sets its schedule, an optional default email
' and whether scheduling is enabled. The caller assigns the public properties and, optionally,
' FBBusiness before ShowDialog. The ProcessName and EnableSchedule setters write straight into
' their controls, while server group and priority reach the embedded schedule control in the Shown
' handler. The OK handler checks the email, the name and the schedule and copies the edited values
' back into the backing fields. When a check fails, it sets DialogResult to None so the dialog
' stays open.
Imports JalneVan.FBEnumerations
Imports System.Text.RegularExpressions
Imports JalneVan.Business

Public Class frmAutomationProcessSetup

    Private m_DesignerWindow As DiagramDesigner.Window1
    Private m_FBBusiness As BaseBusiness = Nothing

    Public WriteOnly Property FBBusiness() As BaseBusiness
        Set(ByVal value As BaseBusiness)
            m_FBBusiness = value
        End Set
    End Property


    Private Property m_FirstLoad As Boolean = False
    Public Property FirstLoad As Boolean
        Set(value As Boolean)
            m_FirstLoad = value
        End Set
        Get
            Return m_FirstLoad
        End Get
    End Property

    Private Property m_ProcessName As String = String.Empty
    Public Property ProcessName As String
        Set(value As String)
            m_ProcessName = value
            ' Also writes the text box, so a name set before showing is what the user sees and
            ' edits. The getter returns the last accepted value, not the live text.
            tbName.Text = value
        End Set
        Get
            Return m_ProcessName
        End Get
    End Property

    Private Property m_RouteType As RouteType
    Public Property RouteType As RouteType
        Set(value As RouteType)
            m_RouteType = value
        End Set
        Get
            Return m_RouteType
        End Get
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

    Private Property m_Email() As String = String.Empty
    Public Property Email() As String
        Set(ByVal value As String)
            m_Email = value
        End Set
        Get
            Return m_Email
        End Get
    End Property

    Private m_EnableSchedule As Boolean
    Public Property EnableSchedule As Boolean
        Set(value As Boolean)
            m_EnableSchedule = value
            ' Keeps the check box in step with the value; OK reads the box back into
            ' m_EnableSchedule.
            chkEnableSchedule.Checked = value
        End Set

        Get
            Return m_EnableSchedule
        End Get
    End Property

    ''' <summary>
    ''' Shows the dialog over the process designer window whose schedule it edits.
    ''' </summary>
    Public Overloads Function ShowDialog(ByVal DesignerWindow As DiagramDesigner.Window1) As DialogResult
        m_DesignerWindow = DesignerWindow
        Return ProcessDesignerHost.ShowOver(Me, DesignerWindow)
    End Function

    Private Sub frmAutomationProcessName_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        tbName.Focus()
        tbName.SelectAll()
        ' The schedule control starts from the server group and priority the caller set.
        If m_FBBusiness IsNot Nothing Then EditSchedTaskUC1.LoadServerGroupData(m_FBBusiness)
        EditSchedTaskUC1.ServerGroupID = m_ServerGroup
        EditSchedTaskUC1.Priority = m_Priority

        ' The default email row shows only on a first load whose route is not
        ' WorkflowSummaryEmails. Otherwise the row is hidden and its text cleared, so OK stores an
        ' empty Email and skips the address check. The form also shrinks to a height of 530, and
        ' the check box moves up to y 439.
        If Not FirstLoad OrElse RouteType = RouteType.WorkflowSummaryEmails Then
            Me.Size = New System.Drawing.Size(Size.Width, 530)
            Me.lblDefaultEmail.Visible = False
            Me.txtDefaultEmail.Visible = False
            Me.txtDefaultEmail.Text = String.Empty
            Me.chkEnableSchedule.Location = New System.Drawing.Point(chkEnableSchedule.Location.X, 439)

        Else
        End If
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        ' A blank or whitespace-only email is accepted; only non-empty text is passed to
        ' IsValidEmail.
        If Me.txtDefaultEmail.Text.Trim.Length > 0 AndAlso Not JalneVan.Extensions.Text.IsValidEmail(Me.txtDefaultEmail.Text) Then
            Windows.Forms.MessageBox.Show("Please provide a valid email address.", "Invalid Email Address", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me.txtDefaultEmail.Focus()
            Me.DialogResult = Windows.Forms.DialogResult.None
        End If

        m_ScheduleNow = False
        If tbName.Text.Trim.Length > 0 Then
            'no weird characters
            'see: FileViewer for validation msg and expression
            Dim regex As New Regex("^[A-Za-z0-9 ][A-Za-z0-9'\\\-. \/_]*[A-Za-z0-9 ]$")
            Dim match As Match = regex.Match(tbName.Text)
            If Not match.Success Then
                MessageBox.Show("Process Name contains invalid character(s).", My.Resources.FileViewer_ValidationMsg_Caption, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                tbName.Focus()
                Me.DialogResult = Windows.Forms.DialogResult.None
            Else
                m_ProcessName = tbName.Text
            End If
        Else
            ' A blank or whitespace-only name skips the pattern and is stored as typed.
            m_ProcessName = tbName.Text
        End If
        m_Email = Me.txtDefaultEmail.Text.Trim
        m_ServerGroup = CInt(EditSchedTaskUC1.cmbServerGroup.SelectedValue)
        m_Priority = CInt(EditSchedTaskUC1.cmbPriority.SelectedValue)
        m_EnableSchedule = chkEnableSchedule.Checked
        ' Refresh comes before validation, and the calendar text is copied only when Validate
        ' succeeds, so m_iCalendar keeps its earlier value otherwise.
        EditSchedTaskUC1.RefreshCal()
        If Not EditSchedTaskUC1.Validate() Then
            Me.Cursor = Cursors.Default
            Me.DialogResult = Windows.Forms.DialogResult.None
        Else
            m_iCalendar = EditSchedTaskUC1.iCalendarText.Text
        End If
    End Sub

End Class
