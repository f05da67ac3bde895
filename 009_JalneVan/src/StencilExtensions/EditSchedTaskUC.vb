''' <summary>
''' Schedule of an automation process: the server group that runs it, its priority, and when it
''' runs (start, repeat frequency and interval), kept as iCalendar text (DTSTART and RRULE lines)
''' in iCalendarText by RefreshCal.
''' </summary>
Public Class EditSchedTaskUC
    Inherits UserControl

    Public Property RouteType As FBEnumerations.RouteType

    Friend WithEvents lblServerGroup As New System.Windows.Forms.Label With {.Text = "Server Group", .Location = New Point(3, 6), .AutoSize = True}
    Friend WithEvents cmbServerGroup As New ComboBox With {.Location = New Point(100, 3), .Width = 220, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents lblPriority As New System.Windows.Forms.Label With {.Text = "Priority", .Location = New Point(3, 33), .AutoSize = True}
    Friend WithEvents cmbPriority As New ComboBox With {.Location = New Point(100, 30), .Width = 120, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents lblStart As New System.Windows.Forms.Label With {.Text = "Start", .Location = New Point(3, 60), .AutoSize = True}
    Friend WithEvents dtStart As New DateTimePicker With {.Location = New Point(100, 57), .Width = 220, .Format = DateTimePickerFormat.Custom, .CustomFormat = "yyyy-MM-dd HH:mm"}
    Friend WithEvents lblRepeat As New System.Windows.Forms.Label With {.Text = "Repeat every", .Location = New Point(3, 87), .AutoSize = True}
    Friend WithEvents nudInterval As New NumericUpDown With {.Location = New Point(100, 84), .Width = 60, .Minimum = 1, .Maximum = 999, .Value = 1}
    Friend WithEvents cmbFrequency As New ComboBox With {.Location = New Point(166, 84), .Width = 154, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents iCalendarText As New TextBox With {.Location = New Point(3, 114), .Size = New Size(317, 40), .Multiline = True, .ReadOnly = True}

    Private Shared ReadOnly Frequencies As String() = {"MINUTELY", "HOURLY", "DAILY", "WEEKLY", "MONTHLY", "YEARLY"}

    Public Sub New()
        cmbFrequency.Items.AddRange(Frequencies)
        cmbFrequency.SelectedIndex = 2
        cmbPriority.DisplayMember = "Value"
        cmbPriority.ValueMember = "Key"
        cmbPriority.DataSource = New List(Of KeyValuePair(Of Long, String)) From {
            New KeyValuePair(Of Long, String)(1, "Normal"), New KeyValuePair(Of Long, String)(10, "High"), New KeyValuePair(Of Long, String)(100, "Critical")}
        Controls.AddRange(New Control() {lblServerGroup, cmbServerGroup, lblPriority, cmbPriority, lblStart, dtStart, lblRepeat, nudInterval, cmbFrequency, iCalendarText})
        Size = New Size(325, 160)
    End Sub

    Public Property ServerGroupID As Long
        Get
            Return CLng(If(cmbServerGroup.SelectedValue, 0L))
        End Get
        Set(value As Long)
            If cmbServerGroup.DataSource IsNot Nothing Then cmbServerGroup.SelectedValue = value
        End Set
    End Property

    Public Property Priority As Long
        Get
            Return CLng(If(cmbPriority.SelectedValue, 0L))
        End Get
        Set(value As Long)
            If value > 0 Then cmbPriority.SelectedValue = value
        End Set
    End Property

    ''' <summary>
    ''' Lists the server groups of the business in cmbServerGroup.
    ''' </summary>
    Public Sub LoadServerGroupData(ByVal Business As Business.BaseBusiness)
        If Not Business.ServerGroups.Filled Then Business.ServerGroups.Fill()
        cmbServerGroup.DisplayMember = "Name"
        cmbServerGroup.ValueMember = "ServerGroupID"
        cmbServerGroup.DataSource = Business.ServerGroups.OfType(Of ServerGroup).ToList
    End Sub

    ''' <summary>
    ''' Writes the schedule chosen on the control into iCalendarText.
    ''' </summary>
    Public Sub RefreshCal()
        iCalendarText.Text = String.Format("DTSTART:{0:yyyyMMdd'T'HHmmss}{1}RRULE:FREQ={2};INTERVAL={3}", dtStart.Value, vbCrLf, cmbFrequency.SelectedItem, CInt(nudInterval.Value))
    End Sub

    ''' <summary>
    ''' Shows a schedule kept as iCalendar text (the DTSTART and RRULE lines RefreshCal writes):
    ''' its start, frequency and interval on the control, the text in iCalendarText.
    ''' </summary>
    Public Sub ShowCal(ByVal iCalendar As String)
        iCalendarText.Text = iCalendar
        If String.IsNullOrEmpty(iCalendar) Then Exit Sub
        ' Read as the designer's host reads the schedule (CalendarRecurrence).
        Dim Recurrence As New Aspose.Email.Calendar.Recurrences.CalendarRecurrence(iCalendar)
        dtStart.Value = Recurrence.StartDate
        If Recurrence.RRules.Count = 0 Then Exit Sub
        cmbFrequency.SelectedItem = Recurrence.RRules(0).Frequency.ToString.ToUpper
        nudInterval.Value = Math.Max(nudInterval.Minimum, Math.Min(nudInterval.Maximum, Recurrence.RRules(0).Interval))
    End Sub
End Class
