''' <summary>
''' The rules, branches and error paths that the tasks in JobTests rest on.
''' </summary>
Public Class CalcRules
    Inherits FormTest

    ' Expected values worked out by hand from the formulas in Form1.vb, the boxes in mm. AC and FL
    ' alone are in JobTests.
    <Theory>
    <InlineData("80", "290", "280", "60", "1839", "31 + 2", "Results(Hadlock)")>
    <InlineData("", "290", "280", "60", "1832", "31 + 1", "Results(Hadlock)")>
    <InlineData("80", "", "280", "60", "1862", "31 + 4", "Results(Hadlock)")>
    <InlineData("", "290", "280", "", "1898", "31 + 1", "Results(Hadlock)")>
    <InlineData("80", "", "280", "", "1911", "32 + 0", "Results (Shepard)")>
    Public Sub TheFirstFormulaSetThatTheValuesFillIsUsed(bpd As String, hc As String, ac As String, fl As String, weight As String, age As String, results As String)
        ' Each row fills the four boxes and expects weight, age and the results label. Only BPD
        ' with AC is labelled Shepard.
        Start()
        Form.txtBPD.Text = bpd
        Form.txtHC.Text = hc
        Form.txtAC.Text = ac
        Form.txtFL.Text = fl
        Assert.Empty(Click(Form.btnCalc))
        Assert.Equal({weight, age, results}, {Form.txtResultWeight.Text, Form.txtResultAge.Text, Form.lblResults.Text})
    End Sub

    <Theory>
    <InlineData("", "60", "Not enough parameters.")>
    <InlineData("400", "90", "Data is out of calculated range.")>
    Public Sub NoResultsWithoutAFormulaOrOutOfRange(ac As String, fl As String, message As String)
        ' The result weight is prefilled so that the test shows Calc emptying results when it
        ' fails. FL alone fills no formula set, and AC 400 with FL 90 is out of range.
        Start()
        Form.txtResultWeight.Text = "1500"
        Form.txtAC.Text = ac
        Form.txtFL.Text = fl
        Dim messages = Click(Form.btnCalc)
        ' The message goes on after its first line, so only the start is compared.
        Assert.StartsWith(message & vbCrLf, messages.Single())
        Assert.Equal("", Form.txtResultWeight.Text & Form.txtResultAge.Text & Form.txtWarnings.Text)
    End Sub

    <Fact>
    Public Sub ResultsAloneAreLeftForDraw()
        Start()
        Form.txtResultWeight.Text = "1500"
        ' With only a result filled, Calc points to Draw and leaves 1500 untouched.
        Assert.StartsWith("Use Calc button when the ultrasound measurements are known.", Click(Form.btnCalc).Single())
        Assert.Equal("1500", Form.txtResultWeight.Text)
    End Sub

    <Theory>
    <InlineData("20", "Weight exceeds 2 SD." & vbCrLf & "AC exceeds 2 SD." & vbCrLf & "FL exceeds 2 SD." & vbCrLf, "Age: 20 + 0")>
    <InlineData("42", "Warnings are checked between 16 weeks to 40 weeks.", "Age: 42 + 0")>
    Public Sub AKnownAgeMovesTheMarksAndTheWarnings(week As String, warnings As String, graphAge As String)
        Start()
        Form.txtAC.Text = "300"
        Form.txtFL.Text = "70"
        Form.txtWeek.Text = week
        ' A known week changes the warnings and the graph ages, but not the computed age of 34 +
        ' 6.
        Assert.Equal({"Warnings and Graph`s points are related to the Known Age entered."}, Click(Form.btnCalc))
        Assert.Equal("34 + 6", Form.txtResultAge.Text)
        ' At 20 weeks a 34 + 6 sized fetus is outside 2 SD. At 42 weeks only a note appears,
        ' because warnings stop at 40.
        Assert.Equal(warnings, Form.txtWarnings.Text)
        Assert.Equal(graphAge, GraphTexts(Form.mnuAC)(1))
        ' The timer runs in both rows, so even the out-of-span note blinks.
        Assert.True(Form.Timer.Enabled)
    End Sub

End Class

Public Class DrawRules
    Inherits FormTest

    ' The weight curve is 1562.5 g at 30 weeks, and its 2 SD band 25.4 % either side. A point inside
    ' it is in JobTests.
    <Theory>
    <InlineData("2000", "30", "Weight exceeds 2 SD." & vbCrLf)>
    <InlineData("1100", "30", "Weight exceeds 2 SD." & vbCrLf)>
    <InlineData("2000", "42", "Warnings are checked between 16 weeks to 40 weeks.")>
    Public Sub TwoSDWarningAboveAndBelowTheCurveAndOutsideItsSpan(weight As String, age As String, warning As String)
        ' At 30 weeks the band is 1562.5 ± 396.9 g, which is 1165.6 to 1959.4 g. So 2000 lies
        ' above it and 1100 below.
        Start()
        Form.txtResultWeight.Text = weight
        Form.txtResultAge.Text = age
        Assert.Equal({"Point drawn"}, Click(Form.btnDraw))
        Assert.Equal(warning, Form.txtWarnings.Text)
        ' The timer runs exactly when some warning text was written.
        Assert.Equal(warning <> "", Form.Timer.Enabled)
    End Sub

    <Theory>
    <InlineData("1500", "", "Use Draw button when you know the weight and age")>
    <InlineData("5001", "30", "Invalid Weight")>
    <InlineData("1500", "14+6", "Invalid Age")>
    <InlineData("15OO", "30", "Invalid Parameters")>
    Public Sub NothingIsDrawnFromMissingOrInvalidResults(weight As String, age As String, message As String)
        ' Rows: a missing age, a weight of 5001, an age of 14 + 6, and "15OO" written with
        ' letters, which is not a number.
        Start()
        Form.txtResultWeight.Text = weight
        Form.txtResultAge.Text = age
        Assert.StartsWith(message, Click(Form.btnDraw).Single())
        ' No row puts a point on the weight graph.
        Assert.Equal("", GraphTexts(Form.mnuWeight)(1))
    End Sub

    <Fact>
    Public Sub ThePairThatCalcDrewIsDrawnAgainOnlyAfterClear()
        Start()
        Form.txtAC.Text = "300"
        Form.txtFL.Text = "70"
        Click(Form.btnCalc)
        ' Calc has already marked this pair, so Draw refuses to mark it twice.
        Assert.Equal({"Points were already drawn when Calc button was pressed."}, Click(Form.btnDraw))
        ' Clear removes that mark, so the same pair typed by hand draws again.
        Click(Form.mnuClear)
        Form.txtResultWeight.Text = "2540"
        Form.txtResultAge.Text = "34 + 6"
        Assert.Equal({"Point drawn"}, Click(Form.btnDraw))
        Assert.Equal("Age: 34 + 6", GraphTexts(Form.mnuWeight)(1))
    End Sub

End Class

Public Class KeypadRules
    Inherits FormTest

    <Fact>
    Public Sub DigitAndBackspaceReplaceOnlyTheSelectionThenWorkAtTheCaret()
        Start()
        Form.txtBPD.Focus()
        Form.txtBPD.Text = "3434"
        ' Selecting "34" and pressing backspace removes only the selection, leaving the caret at
        ' 0. A second backspace at 0 deletes nothing.
        Form.txtBPD.Select(0, 2)
        Form.ButtonBS.PerformClick()
        Assert.Equal("34", Form.txtBPD.Text)
        Assert.Equal(0, Form.txtBPD.SelectionStart)
        Form.ButtonBS.PerformClick()
        Assert.Equal("34", Form.txtBPD.Text)
        ' The first 9 replaces the selected "4" to give "39"; the second goes in at the caret to
        ' give "399".
        Form.txtBPD.Select(1, 1)
        Form.Button9.PerformClick()
        Form.Button9.PerformClick()
        Assert.Equal("399", Form.txtBPD.Text)
    End Sub

    <Fact>
    Public Sub TabGoesRoundTheBoxesSelectingTheirText()
        Start()
        ' The order ends with BPD again to show that Tab wraps round. Positions 5 and 6 are the
        ' result boxes, where Draw is marked instead of Calc.
        Dim order = {Form.txtBPD, Form.txtHC, Form.txtAC, Form.txtFL, Form.txtWeek, Form.txtResultWeight, Form.txtResultAge, Form.txtBPD}
        For Each box In order
            box.Text = "12"
        Next
        order(0).Focus()
        For i = 1 To order.Length - 1
            Form.ButtonTab.PerformClick()
            Assert.True(order(i).Focused)
            Assert.Equal("12", order(i).SelectedText)
            Assert.Equal(If(i = 5 OrElse i = 6, Color.RosyBrown, Form.ButtonTab.BackColor), Form.btnDraw.BackColor)
            Assert.Equal(If(i = 5 OrElse i = 6, Form.ButtonTab.BackColor, Color.RosyBrown), Form.btnCalc.BackColor)
        Next
    End Sub

End Class

Public Class MenuRules
    Inherits FormTest

    <Fact>
    Public Sub HeadRatiosNeedTheHeadCircumference()
        Start()
        Form.txtHC.Text = "290"
        Form.txtFL.Text = "60"
        Form.txtAC.Text = "280"
        ' 290 / 60 = 4.833 gives 4.83 and 290 / 280 = 1.036 gives 1.04. The text begins with a
        ' line break because no BPD ratio precedes it.
        Assert.Equal({vbCrLf & "HC / FL = 4.83" & vbCrLf & "HC / AC = 1.04"}, Click(Form.mnuRatios))
    End Sub

End Class

Public Class TrialRules
    Inherits FormTest

    <Fact>
    Public Sub AStartWithinTheTrialLeavesTheBoxesEnabled()
        ' Thirteen days back is within the trial, so Load leaves the file unchanged and the boxes
        ' enabled.
        Dim ini = {"1", DateTime.Now.AddDays(-13).ToString(US)}
        Assert.Empty(Start(ini))
        Assert.Equal(ini, File.ReadAllLines("Fetal.ini"))
        Assert.True(Form.txtBPD.Enabled AndAlso Form.txtResultAge.Enabled AndAlso Form.mnuGraphs.Enabled)
    End Sub

    ' Code 3 holds a key, and 12345 is no key for any device ID.
    <Theory>
    <InlineData("2", "")>
    <InlineData("3", "12345")>
    Public Sub AnExpiredOrWronglyRegisteredFileStartsExpired(code As String, line As String)
        ' Code 2 is already expired, and code 3 counts as expired when its key fails.
        Assert.StartsWith("Trial period expired.", Start(code, line).Single())
        Assert.False(Form.txtAC.Enabled OrElse Form.txtResultWeight.Enabled OrElse Form.mnuGraphs.Enabled)
        Assert.True(Form.txtWeek.Enabled)
    End Sub

    <Fact>
    Public Sub AnUnreadableFileIsReported()
        ' A lone "x" line cannot be read. Load reports this but leaves the boxes enabled.
        Assert.Equal({"Can`t read configuration file." & vbNewLine & "Please contact software vendor."}, Start("x"))
        Assert.True(Form.txtAC.Enabled)
    End Sub

End Class
