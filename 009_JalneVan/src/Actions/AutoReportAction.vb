' Configures and runs a scheduled report step. ConfigScreen builds an AutoReportUC from the stored
' fields, and ConfigSave copies the user's choices back, so the next ConfigScreen call reads what
' ConfigSave stored. When a report is already saved, ConfigScreen starts a one-second timer whose
' single tick selects and locks the report combo boxes and then initialises the report or loads
' its filters. Execute counts each run and publishes the count as route-path context variables,
' and it emails an error notice only if that publishing throws.
Imports JalneVan.Conditions

Namespace Actions
Public Class AutoReportAction
    Inherits Action

    ''' <summary>
    ''' Holds the screen most recently built by ConfigScreen, and tmr_tick writes to it when it
    ''' fires.
    ''' </summary>
    Private config As AutoReportUC

    Private m_Title As String
    Private m_ReportID As Integer
    Private m_ReportCategoryID As Integer
    Private m_Report As Report
    Private m_SendErrorNotification As Boolean = False
    Private m_EmailAddress As String = String.Empty
    Private m_NumReportsSent As Integer
    Private m_SvrGroupID As Integer
    Private m_Priority As Integer

    Public Overrides ReadOnly Property Image16x16 As System.Drawing.Bitmap
        Get
            Return My.Resources.ARR_AutoReport
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription As String
        Get
            Return My.Resources.BPA_AutoReport_Description
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription As String
        Get
            Return "Auto Report"
        End Get
    End Property

    Public Property Title() As String
        Get
            Return m_Title
        End Get
        Set(ByVal value As String)
            m_Title = value
        End Set
    End Property

    Public Property ReportID() As Integer
        Get
            Return m_ReportID
        End Get
        Set(ByVal value As Integer)
            m_ReportID = value
        End Set
    End Property

    Public Property ReportCategoryID() As Integer
        Get
            Return m_ReportCategoryID
        End Get
        Set(ByVal value As Integer)
            m_ReportCategoryID = value
        End Set
    End Property

    Public Property FBReport() As Report
        Get
            Return m_Report
        End Get
        Set(ByVal value As Report)
            m_Report = value
        End Set
    End Property

    Public Property SendErrorNotification() As Boolean
        Get
            Return m_SendErrorNotification
        End Get
        Set(ByVal value As Boolean)
            m_SendErrorNotification = value
        End Set
    End Property

    Public Property EmailAddress() As String
        Get
            Return m_EmailAddress
        End Get
        Set(ByVal value As String)
            m_EmailAddress = value
        End Set
    End Property

    Public Property Priority() As Integer
        Get
            Return m_Priority
        End Get
        Set(ByVal value As Integer)
            m_Priority = value
        End Set
    End Property

    ''' <summary>
    ''' The getter reports 1 when nothing is stored: a stored 0 reads as 1, and a stored 5 reads as
    ''' 5. The setter narrows to Integer with CInt, which throws OverflowException outside the Int32
    ''' range.
    ''' </summary>
    Public Property ServerGroupID As Long
        Get
            If m_SvrGroupID = 0 Then Return 1 Else Return m_SvrGroupID
        End Get
        Set(value As Long)
            m_SvrGroupID = CInt(value)
        End Set
    End Property

    Public Property NumReportsSent As Integer
        Get
            Return m_NumReportsSent
        End Get
        Set(value As Integer)
            m_NumReportsSent = value
        End Set
    End Property

    ''' <summary>
    ''' With no report and zero IDs, ConfigScreen takes its new-report branch until ConfigSave
    ''' stores a report.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        m_Report = Nothing
        m_ReportCategoryID = 0
        m_ReportID = 0
    End Sub

    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        Dim configUC As AutoReportUC = DirectCast(UC, AutoReportUC)

        ' Both combo boxes need a selection here, because each value is read through its string
        ' form and converted to Int32.
        m_ReportID = Convert.ToInt32(configUC.cmbReport.SelectedValue.ToString())
        m_ReportCategoryID = Convert.ToInt32(configUC.cmbReportType.SelectedValue.ToString())

        Try
            ' If the box is ticked but the address fails IsValidEmail, neither the flag nor the
            ' address changes, so the earlier values stay in force.
            If configUC.ckbSendNotification.Checked Then
                If JalneVan.Extensions.Text.IsValidEmail(configUC.txtEmailAddress.Text) Then
                    m_SendErrorNotification = configUC.ckbSendNotification.Checked
                    m_EmailAddress = configUC.txtEmailAddress.Text
                End If
            Else
                m_SendErrorNotification = False
            End If

            ' The stored report comes from whichever report object ConfigScreen created, so later
            ' ConfigScreen calls branch on its StandardReportType.
            m_Report = configUC.ReportInstance.FBReport

        Catch ex As Exception
            Throw ex
        End Try

        ' The method returns True whenever it finishes; any failure surfaces only as an exception.
        Return True
    End Function

    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        config = New AutoReportUC
        ' The context is set first because the new-report branch reads the route ID from
        ' config.Context.
        config.Context = Context
        ValidateContext(Me.ShortDescription)

        config.txtEmailAddress.Text = m_EmailAddress
        ' Without a saved address, notification is shown switched off when the screen is
        ' reopened; otherwise the stored flag is kept.
        If String.IsNullOrEmpty(m_EmailAddress) Then m_SendErrorNotification = False
        config.txtEmailAddress.Enabled = m_SendErrorNotification
        config.ckbSendNotification.Checked = m_SendErrorNotification

        ' With no saved report, a generic report is created, the category and report lists are
        ' filled, and criteria controls are built, with the combo boxes left enabled for a first
        ' choice.
        If m_Report Is Nothing Then
            config.ReportInstance = New GenericReport
            config.ReportInstance.RouteID = CInt(config.Context.Route.RouteID)
            config.ReportInstance.FBBusiness = Context.Business
            config.ReportInstance.GetGeneralCriteria()
            config.LoadReportCategories()
            config.LoadReportList()
            config.ReportInstance.GetReportCriteria()
            config.ReportInstance.LoadControls(config.FlowLayoutPanel1)
        Else
            ' A saved custom static report only gets its report, business and container here, and
            ' its Init call is left to the timer tick.
            If m_Report.StandardReportType = FBEnumerations.ReportStandard.Static_CustomReport Then
                config.ReportInstance = New CustomStaticReport
                config.ReportInstance.FBReport = m_Report
                config.ReportInstance.FBBusiness = Context.Business
                config.ReportInstance.SetContainer = config.FlowLayoutPanel1
            Else
                config.ReportInstance = New GenericReport
                config.ReportInstance.RouteID = CInt(config.Context.Route.RouteID)
                config.ReportInstance.FBReport = m_Report
                config.ReportInstance.FBBusiness = Context.Business
                config.ReportInstance.SetContainer = config.FlowLayoutPanel1
                config.ReportInstance.GetGeneralCriteria()
                config.ReportInstance.LoadControls(config.FlowLayoutPanel1)
            End If

            ' The timer defers selecting and locking the combo boxes by about one second, and no
            ' timer is started for a new report.
            Dim tmr As New System.Windows.Forms.Timer
            tmr.Interval = 1000
            AddHandler tmr.Tick, AddressOf tmr_tick
            tmr.Start()
        End If

        Return config
    End Function

    Private Sub tmr_tick(sender As Object, e As System.EventArgs)
        Dim tmr As System.Windows.Forms.Timer = DirectCast(sender, System.Windows.Forms.Timer)
        ' The timer is stopped straight away, so the handler runs once per ConfigScreen call.
        tmr.Stop()

        ' Both combo boxes are selected by string value and then disabled, so a saved report's
        ' category and identity can't be changed on this screen.
        config.cmbReportType.SelectedValue = m_ReportCategoryID.ToString()
        config.cmbReport.SelectedValue = m_Report.ReportID.ToString()
        config.cmbReportType.Enabled = False
        config.cmbReport.Enabled = False

        ' Init runs only when the saved report is custom static and the instance really is a
        ' CustomStaticReport; any other report type loads its filters instead.
        If config.ReportInstance.FBReport.StandardReportType = FBEnumerations.ReportStandard.Static_CustomReport Then
            If TypeOf config.ReportInstance Is CustomStaticReport Then config.ReportInstance.Init()
        Else
            config.ReportInstance.LoadFilters(config.FlowLayoutPanel1)
        End If
    End Sub

    Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult
        Try
            ' The count is kept in the field, so it rises by one on every Execute of this
            ' instance. FB_ItemsCount is always written as "0".
            m_NumReportsSent += 1
            FBFunctions.SetContextVariable("FB_ItemsProcessed", m_NumReportsSent.ToString(), FBEnumerations.ObjectType.RoutePath, Context)
            FBFunctions.SetContextVariable("FB_ItemsCount", "0", FBEnumerations.ObjectType.RoutePath, Context)
        Catch ex As Exception
            ' A notice is sent only when notification is enabled and an address is present. The
            ' exception message goes inside a VBScript string literal, so its quotes are doubled;
            ' for example, a message reading bad "x" becomes bad ""x"".
            If m_SendErrorNotification AndAlso Not String.IsNullOrEmpty(EmailAddress) Then
            Dim ToEmail As LiteralTerm = New LiteralTerm() With {.LiteralValue = EmailAddress, .EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String}
            Dim Subject As LiteralTerm = New LiteralTerm() With {.LiteralValue = "Scheduled Reports Step Error Notification", .EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String}
            Dim Body As VBScriptTerm = New VBScriptTerm With {.EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String, _
                                                                 .VBScriptText = """{Route.DisplayName} Error:  " & ex.Message.Replace("""", """""") & """", .Context = Context}

            Dim mail As SendEmail = New SendEmail With {.Order = 2, .ToEmail = ToEmail, .Subject = Subject, .Body = Body, .Context = Me.Context}
            mail.Execute()
            End If
        End Try

        ' Normal is returned even when the catch block ran, so an error here doesn't change the
        ' routing result.
        Return FBEnumerations.RoutingRuleResult.Normal
    End Function

    Public Overrides Function Validate(ByRef message As String) As Boolean

    End Function

End Class
End Namespace
