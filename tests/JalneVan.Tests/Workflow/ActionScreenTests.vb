Imports System.Windows.Forms
Imports JalneVan
Imports JalneVan.Actions

''' <summary>
''' Rule editors: each action of a step's rules opens its screen in the editors' dialog
''' (FBFunctions.GetEditForm), passes its OK, and keeps what was set through ConfigSave, the rule's
''' XML and the next opening of the screen. Run under Mono with Xvfb and MONO_IOMAP=all.
''' </summary>
Public Class ActionScreenTests

    ''' <summary>The editors' context over a small folder archive (its one user is "archive", ID 1).</summary>
    Private Shared Function ArchiveContext() As RoutingRuleContext
        ' The "jvrules" prefix and a GUID give each context its own archive folder.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "jvrules" & Guid.NewGuid().ToString("N")) & "\"
        Directory.CreateDirectory(dir)
        System.IO.File.WriteAllText(dir & "archive.fba", "Claims" & vbCrLf & "0" & vbCrLf & "0" & vbCrLf & "RW")
        ' The business object is built over AutoData for the folder, then logged in with empty
        ' user name and password.
        Dim biz As New JalneVan.Business.Standard(JalneVan.FBFunctions.AutoData("", dir))
        biz.Login("", "")
        ' A route with steps Intake (1) and Review (2); the context's RouteStep is Review, the
        ' second step.
        Dim rte As New Route With {.Name = "Claims"}
        rte.RouteSteps.Add(New RouteStep With {.Name = "Intake", .StepNumber = 1})
        rte.RouteSteps.Add(New RouteStep With {.Name = "Review", .StepNumber = 2})
        Return New RoutingRuleContext With {.Business = biz, .Project = New Project, .Route = rte, .RouteStep = CType(rte.RouteSteps(1), RouteStep), .Dictionary = New System.Collections.Hashtable}
    End Function

    ''' <summary>Shows the screen in the editors' dialog, sets it with fill, and presses OK.</summary>
    Private Shared Sub EditAndSave(act As Action, fill As Action(Of UserControl))
        ' The screen comes from the action and is shown inside the GetEditForm dialog before fill
        ' runs; OK must set DialogResult to OK, and only then does ConfigSave copy the screen's
        ' values into the action.
        Dim uc As UserControl = act.ConfigScreen()
        Using dlg As Form = FBFunctions.GetEditForm(uc, act.ShortDescription)
            dlg.Show()
            fill(uc)
            dlg.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
            Assert.Equal(DialogResult.OK, dlg.DialogResult)
            act.ConfigSave(uc)
        End Using
    End Sub

    ''' <summary>
    ''' Searches all nested controls by name; Single throws unless exactly one control matches.
    ''' </summary>
    Private Shared Function Ctl(Of T As Control)(uc As Control, name As String) As T
        Return CType(uc.Controls.Find(name, True).Single(), T)
    End Function

    <Fact>
    Public Sub EachActionScreenKeepsWhatIsSet()
        Dim ctx As RoutingRuleContext = ArchiveContext()
        ' The schedule uses a bare line feed and must come back character for character after the
        ' XML round trip.
        Dim schedule As String = "DTSTART:20300101T080000" & vbLf & "RRULE:FREQ=DAILY;INTERVAL=1;COUNT=3"
        Dim rule As New Rule
        ' Six actions in a fixed order; the indexes 0 to 5 below rely on it.
        rule.Actions.AddRange(New Action() {New ReassignToUser, New HaltWF, New StopRules, New RejectAction, New MoveToStep, New SetAutomationEvent})
        For Each act As Action In rule.Actions
            ' All six actions share the one context, which supplies the users and route steps
            ' their screens list.
            act.Context = ctx
        Next
        EditAndSave(rule.Actions(0), Sub(uc)
                                         ' Index 0 is the archive's only user, ID 1, checked after
                                         ' the round trip.
                                         Ctl(Of ComboBox)(uc, "cboUsers").SelectedIndex = 0
                                         Ctl(Of TextBox)(uc, "txtComment").Text = "Over to you"
                                     End Sub)
        ' HaltWF and StopRules have no settings, so their screen must be NoSettingsActionUC.
        EditAndSave(rule.Actions(1), Sub(uc) Assert.Equal("NoSettingsActionUC", uc.Name))
        EditAndSave(rule.Actions(2), Sub(uc) Assert.Equal("NoSettingsActionUC", uc.Name))
        ' Both combos get index 1; after the round trip RejectAction reads step 1 and MoveToStep
        ' reads step 2.
        EditAndSave(rule.Actions(3), Sub(uc) Ctl(Of ComboBox)(uc, "cboRouteSteps").SelectedIndex = 1)
        EditAndSave(rule.Actions(4), Sub(uc) Ctl(Of ComboBox)(uc, "cboRouteSteps").SelectedIndex = 1)
        EditAndSave(rule.Actions(5), Sub(uc)
                                         Ctl(Of NumericUpDown)(uc, "nudDays").Value = 2
                                         Ctl(Of ComboBox)(uc, "cboTense").SelectedItem = Reminder.TenseTrigger.Before
                                         Ctl(Of ComboBox)(uc, "cboTrigger").SelectedItem = Reminder.DateTrigger.DueDate
                                         Ctl(Of CheckBox)(uc, "chkBusinessDays").Checked = True
                                         Ctl(Of NumericUpDown)(uc, "nudPriority").Value = 10
                                         Ctl(Of TextBox)(uc, "txtSchedule").Text = schedule
                                     End Sub)

        ' The rule is serialized to XML and read back into a new Rule, so every assertion below
        ' checks the copy.
        Dim back As Rule = CType(FBFunctions.DeserializeFromString(FBFunctions.SerializeToString(rule), GetType(Rule)), Rule)
        Dim reassign As ReassignToUser = Assert.IsType(Of ReassignToUser)(back.Actions(0))
        Assert.Equal(1L, reassign.UserID)
        Assert.Equal("Over to you", reassign.Comment)
        Assert.Equal(1, Assert.IsType(Of RejectAction)(back.Actions(3)).ToStepNumber)
        Dim move As MoveToStep = Assert.IsType(Of MoveToStep)(back.Actions(4))
        Assert.Equal(2, move.ToStepNumber)
        Dim ev As SetAutomationEvent = Assert.IsType(Of SetAutomationEvent)(back.Actions(5))
        Assert.Equal(2, ev.Days)
        Assert.Equal(Reminder.TenseTrigger.Before, ev.Tense)
        Assert.Equal(Reminder.DateTrigger.DueDate, ev.Trigger)
        Assert.True(ev.BusinessDays)
        Assert.Equal(10, ev.Priority)
        Assert.Equal(schedule, ev.ScheduleInfo)

        ' Opened again, the screens show what was kept.
        reassign.Context = ctx
        ' The copies come from deserialization, so each gets the context again before its screen
        ' is built.
        Assert.Equal("Over to you", Ctl(Of TextBox)(reassign.ConfigScreen(), "txtComment").Text)
        move.Context = ctx
        ' Step number 2 must show as "Review" in the reopened MoveToStep screen.
        Assert.Equal("Review", Ctl(Of ComboBox)(move.ConfigScreen(), "cboRouteSteps").Text)
        ev.Context = ctx
        Assert.Equal(Reminder.TenseTrigger.Before, Ctl(Of ComboBox)(ev.ConfigScreen(), "cboTense").SelectedItem)
    End Sub

    <Fact>
    Public Sub OcrStepKeepsThePerformanceChosenWithoutNotification()
        ' An OCR form for an AutoOCR route is shown, rbLow is chosen and OK pressed;
        ' PerformanceOCR must then read 1.
        Using frm As New JalneVan.StencilExtensions.OCRForm With {.RouteType = FBEnumerations.RouteType.AutoOCR}
            frm.Show()
            Ctl(Of RadioButton)(frm, "rbLow").Checked = True
            Ctl(Of Button)(frm, "btnOK").PerformClick()
            Assert.Equal(1, frm.PerformanceOCR)
        End Using
    End Sub

    ''' <summary>
    ''' A user picker filter naming only the archive's one group, whose one member is picked without
    ''' the dialog (as DocumentViewer.ShowPickList asks): the picked list keeps the business object.
    ''' </summary>
    <Fact>
    Public Sub OneGroupWithOneMemberIsPickedWithItsBusiness()
        Dim ctx As RoutingRuleContext = ArchiveContext()
        Using picker As New JalneVan.Viewers.frmUserListPicker With {.FBBusiness = ctx.Business, .RouteStepTask = New RouteStepTask}
            ' "G1" names the archive's one group; with its single member, SkipPickList must be
            ' True and the picked list must hold the same business instance.
            picker.GetListOption("G1")
            Assert.True(picker.SkipPickList)
            Assert.Same(ctx.Business, picker.PickedList.Business)
        End Using
    End Sub

    ''' <summary>The document count condition's screen, once set, is saved as complete.</summary>
    <Fact>
    Public Sub DocCountScreenSavedReportsComplete()
        Dim cond As New Conditions.DocCount With {.Context = ArchiveContext()}
        Dim uc As UserControl = cond.ConfigScreen()
        ' With a count of "2" typed in, ConfigSave must return True.
        Ctl(Of TextBox)(uc, "tbcount").Text = "2"
        Assert.True(cond.ConfigSave(uc))
    End Sub
End Class
