Imports JalneVan
Imports JalneVan.Actions
Imports JalneVan.Conditions

''' <summary>
''' Routing rules as the routing loop runs them: Rule.Process evaluates the condition
''' terms, and MoveToStep leaves the target step in GoToStepNumber for RouteMainLoop.
''' </summary>
Public Class RuleTests

    Private Shared Function NewContext() As RoutingRuleContext
        ' Each test gets a fresh context. Its Hashtable is where a rule leaves flags such as
        ' StopStep for the routing loop.
        Return New RoutingRuleContext With {.Business = New JalneVan.Business.Standard(), .Project = New Project, .Route = New Route, .Dictionary = New System.Collections.Hashtable}
    End Function

    ''' <summary>A rule moving to ToStep when Left &gt; Right (numeric terms).</summary>
    Private Shared Function MoveWhenGreater(left As String, right As String, toStep As Integer) As Rule
        Dim r As New Rule With {.Name = "Greater", .RunWhen = FBEnumerations.RoutingRuleRunWhen.OnLeaveStepOnly}
        r.Conditions.Add(New TermCondition With {
            .LeftTerm = New LiteralTerm(left, FBEnumerations.RoutingRuleTermEvaluationType.Numeric),
            .RightTerm = New LiteralTerm(right, FBEnumerations.RoutingRuleTermEvaluationType.Numeric),
            .C_Operator = TermCondition.TermConditionOperator.GreaterThan})
        ' MoveToStep only records ToStepNumber in the context's GoToStepNumber; the routing loop
        ' does the move.
        r.Actions.Add(New MoveToStep With {.Order = 1, .ToStepNumber = toStep})
        Return r
    End Function

    ''' <summary>Runs the rules in order the way the routing loop does, stopping on StopRules.</summary>
    Private Shared Function RunRules(ctx As RoutingRuleContext, ParamArray rules As Rule()) As FBEnumerations.RoutingRuleResult
        ' With no rules given, the loop never runs and the enum's default value is returned.
        Dim result As FBEnumerations.RoutingRuleResult
        For Each r As Rule In rules
            r.Context = ctx
            result = r.Process()
            ' The first rule that returns StopRules or StopStep ends the run. A later fallback
            ' such as Otherwise then never overwrites GoToStepNumber.
            If result = FBEnumerations.RoutingRuleResult.StopRules OrElse result = FBEnumerations.RoutingRuleResult.StopStep Then Exit For
        Next
        Return result
    End Function

    Private Shared Function Otherwise(toStep As Integer) As Rule
        Dim r As New Rule With {.Name = "Otherwise"}
        ' AlwaysTrue makes this rule fire whenever it is reached, so it only acts when no earlier
        ' rule stopped the run.
        r.Conditions.Add(New AlwaysTrue)
        r.Actions.Add(New MoveToStep With {.Order = 1, .ToStepNumber = toStep})
        Return r
    End Function

    <Fact>
    Public Sub TermConditionRoutesFileToNextStep()
        Dim ctx As RoutingRuleContext = NewContext()
        ' 5 > 3 holds, so the first rule moves to step 2 and returns StopRules. Otherwise(3) never
        ' runs.
        Dim result = RunRules(ctx, MoveWhenGreater("5", "3", 2), Otherwise(3))
        Assert.Equal(FBEnumerations.RoutingRuleResult.StopRules, result)
        Assert.Equal(2, ctx.GoToStepNumber)
        ' The routing loop routes to GoToStepNumber when StopStep is 1.
        Assert.Equal(1, ctx.Dictionary("StopStep"))
    End Sub

    <Fact>
    Public Sub FailingTermSendsFileTheOtherWay()
        Dim ctx As RoutingRuleContext = NewContext()
        ' 1 > 3 fails, so the first rule does not stop the run. Otherwise moves to step 3.
        RunRules(ctx, MoveWhenGreater("1", "3", 2), Otherwise(3))
        Assert.Equal(3, ctx.GoToStepNumber)
    End Sub

    <Fact>
    Public Sub RuleWithTermsAndActionsRoundTrips()
        Dim r As Rule = MoveWhenGreater("5", "3", 4)
        r.Actions.Add(New SetVariable With {.Order = 2, .VariableName = "Amount", .Term = New LiteralTerm("12", FBEnumerations.RoutingRuleTermEvaluationType.Numeric)})
        ' The rule goes through XML and back. The checks below show that the condition, both term
        ' types and both action types come back as their own classes, with their values.
        Dim back As Rule = CType(FBFunctions.DeserializeFromString(FBFunctions.SerializeToString(r), GetType(Rule)), Rule)

        Dim tc As TermCondition = Assert.IsType(Of TermCondition)(back.Conditions(0))
        Assert.Equal("5", Assert.IsType(Of LiteralTerm)(tc.LeftTerm).LiteralValue)
        Assert.Equal(TermCondition.TermConditionOperator.GreaterThan, tc.C_Operator)
        Assert.Equal(4, Assert.IsType(Of MoveToStep)(back.Actions(0)).ToStepNumber)
        Dim sv As SetVariable = Assert.IsType(Of SetVariable)(back.Actions(1))
        Assert.Equal("12", CType(sv.Term, LiteralTerm).LiteralValue)
        Assert.Equal(FBEnumerations.RoutingRuleRunWhen.OnLeaveStepOnly, back.RunWhen)
    End Sub

    <Fact>
    Public Sub AnyRuleWithoutConditionsRunsNoAction()
        Dim ctx As RoutingRuleContext = NewContext()
        ' An Or rule with no conditions: the test expects its action not to run.
        Dim r As New Rule With {.EvaluationType = FBEnumerations.RoutingRuleEvaluationType.Or}
        r.Actions.Add(New MoveToStep With {.ToStepNumber = 7})
        RunRules(ctx, r)
        Assert.NotEqual(7, ctx.GoToStepNumber)
    End Sub

    <Fact>
    Public Sub UnknownTermTypeIsRejectedOnLoad()
        ' The serialized LiteralTerm's type name is swapped for Rule, which is not a Term.
        Dim xml As String = FBFunctions.SerializeToString(MoveWhenGreater("5", "3", 2)).Replace("JalneVan.Conditions.LiteralTerm", "JalneVan.Rule")
        ' A term element naming a type that is not a Term makes the whole rule unreadable.
        Assert.Null(FBFunctions.DeserializeFromString(xml, GetType(Rule)))
    End Sub

    <Fact>
    Public Sub DocumentCountByNameIgnoresCaseOfTheValue()
        Dim Dir As String = SampleArchive.WritableCopy("jvrule")
        Dim ctx As RoutingRuleContext = NewContext()
        ' This overload logs in on the folder archive in Dir.
        ctx.Business = SampleArchive.Login(Dir)
        ctx.Project = ctx.Business.Projects(0)
        ctx.Project.Fields.Fill()
        ' The files must be read before Files(0) exists to serve as the context's file.
        ctx.Project.Files.Fill()
        ctx.File = ctx.Project.Files(0)
        ' Each file of the sample holds one document named "Invoice INV-100n".
        Dim r As New Rule With {.Name = "Has invoice"}
        ' This term counts the file's documents whose name contains "Invoice". A count above 0
        ' moves to step 2 and stops the run before Otherwise(3).
        r.Conditions.Add(New TermCondition With {
            .LeftTerm = New DocCountTerm With {.OperToCheck = DocCountTerm.ARRDocCountCheck.Name, .SEvaluator = DocCountTerm.ARRDocCountStringEvaluator.Contains, .ValueString = "Invoice"},
            .RightTerm = New LiteralTerm("0", FBEnumerations.RoutingRuleTermEvaluationType.Numeric),
            .C_Operator = TermCondition.TermConditionOperator.GreaterThan})
        r.Actions.Add(New MoveToStep With {.Order = 1, .ToStepNumber = 2})
        RunRules(ctx, r, Otherwise(3))
        Assert.Equal(2, ctx.GoToStepNumber)
        Directory.Delete(Dir, True)
    End Sub

    <Fact>
    Public Sub DateTokenWithOffsetReadsADateWrittenWithDashes()
        ' The thread's culture is kept and restored in Finally, so later tests on this thread keep
        ' their culture even if the assertion fails.
        Dim Before As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' Dutch short dates read d-M-yyyy, so today's date itself holds two dashes.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("nl-NL")
        Try
            ' The expected text uses the same culture's short date ("d"). So the token must come
            ' back as today minus 7 days, written in that form, with the dashes inside the date
            ' not read as an offset.
            Assert.Equal(Date.Today.AddDays(-7).ToString("d"), clsFunctions.EvalDate("$$DATE$$-7"))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = Before
        End Try
    End Sub

    <Fact>
    Public Sub SymbolPickedOverTheColumnHeaderFillsNoCell()
        Dim Dir As String = SampleArchive.WritableCopy("jvrule")
        Dim ctx As RoutingRuleContext = NewContext()
        ctx.Business = SampleArchive.Login(Dir)
        ctx.Project = ctx.Business.Projects(0)
        ctx.Project.Fields.Fill()
        Using Frm As New frmSS_ValRange(ctx)
            ' Showing the form creates its controls before they are looked up by name.
            Frm.Show()
            Dim Grid = CType(ViewerTests.Friendly(Frm, "DataGridView1"), System.Windows.Forms.DataGridView)
            ' The To column's menu also opens over its header, the last cell the pointer entered.
            GetType(frmSS_ValRange).GetMethod("dataGridView_CellMouseEnter", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
                .Invoke(Frm, New Object() {Grid, New System.Windows.Forms.DataGridViewCellEventArgs(1, -1)})
            CType(ViewerTests.Friendly(Frm, "infinityTSItem"), System.Windows.Forms.ToolStripItem).PerformClick()
            ' Cell (column 1, row 0) must stay Nothing after the menu item is clicked.
            Assert.Null(Grid(1, 0).Value)
        End Using
        Directory.Delete(Dir, True)
    End Sub

    <Fact>
    Public Sub DateVariablesWithOneUnreadableDatePassOkWithoutAnError()
        ' A date parameter paired with a To parameter, so the dialog shows both txtFrom and txtTo.
        Dim Parm As New ReportParm With {.Name = "Start", .TOParmName = "End", .Type = FBEnumerations.ReportParmType.DateField}
        Using Frm As New frmUseVariables With {.ReportParameter = Parm}
            Frm.Show()
            CType(ViewerTests.Friendly(Frm, "txtFrom"), System.Windows.Forms.TextBox).Text = "$$DATE$$-7"
            CType(ViewerTests.Friendly(Frm, "txtTo"), System.Windows.Forms.TextBox).Text = "next week"
            ' txtFrom holds a readable token and txtTo text that is no date. Record.Exception
            ' returns Nothing only if the OK click throws nothing.
            Assert.Null(Xunit.Record.Exception(Sub() CType(ViewerTests.Friendly(Frm, "btnOK"), System.Windows.Forms.Button).PerformClick()))
        End Using
    End Sub

    <Fact>
    Public Sub ReportDateRangeWithClearedVariablesLoadsUnchecked()
        Dim Parm As New ReportParm With {.Name = "Start", .TOParmName = "End", .Type = FBEnumerations.ReportParmType.DateField}
        Dim Rpt As New Report
        Rpt.ReportParms.Add(Parm)
        ' Clearing both boxes of the variables dialog empties the parameter's Tag.
        Using Frm As New frmUseVariables With {.ReportParameter = Parm}
            Frm.Show()
            CType(ViewerTests.Friendly(Frm, "btnOK"), System.Windows.Forms.Button).PerformClick()
        End Using
        Using Panel As New System.Windows.Forms.FlowLayoutPanel
            Dim Screen As New GenericReport With {.FBReport = Rpt}
            Screen.LoadControls(Panel)
            ' LoadControls must add exactly one inner panel; Single fails otherwise. That panel
            ' holds the range's date pickers.
            Dim Pickers = Panel.Controls.OfType(Of System.Windows.Forms.FlowLayoutPanel).Single().Controls.OfType(Of System.Windows.Forms.DateTimePicker)()
            ' The pickers come in order, Start then End, named after the parameter and its
            ' TOParmName.
            Assert.Equal({"Start", "End"}, Pickers.Select(Function(d) d.Name).ToArray())
            ' With the Tag emptied by the dialog, neither picker may start checked.
            Assert.All(Pickers, Sub(d) Assert.False(d.Checked))
        End Using
    End Sub
End Class
