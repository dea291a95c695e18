''' <summary>
''' One test for each task that the program does for its user, through Form1 as the program starts it.
''' </summary>
Public Class JobTests
    Inherits FormTest

    <Fact>
    Public Sub StartOpensTheMainWindowAndWritesTheTrialFile()
        ' Start without lines writes no Fetal.ini, so Form1 loads as on a first run, and the empty
        ' list shows that Load opened no message box.
        Assert.Empty(Start())
        Assert.Equal({"Graphs", "Clear", "Ratios", "Register"}, Form.MainMenu1.MenuItems.Cast(Of MenuItem).Select(Function(m) m.Text))
        Assert.Equal({"Weight", "BPD", "HC", "AC", "FL"}, Form.mnuGraphs.MenuItems.Cast(Of MenuItem).Select(Function(m) m.Text))
        For Each box In {Form.txtBPD, Form.txtHC, Form.txtAC, Form.txtFL, Form.txtWeek, Form.txtResultWeight, Form.txtResultAge, Form.txtWarnings}
            Assert.True(box.Visible AndAlso box.Enabled)
        Next
        ' The texts are sorted ordinally, so "+" (code 43) comes before the digits (48 to 57),
        ' "<--" (60) comes next, and the capitalised words come last; the expected array is
        ' written in that order.
        Assert.Equal({"+", "0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "<--", "Calc", "Draw", "Tab"},
                     Form.Controls.OfType(Of Button).Select(Function(b) b.Text).OrderBy(Function(t) t, StringComparer.Ordinal))
        Assert.DoesNotContain(Nothing, {Form.graphWeight, Form.graphBPD, Form.graphHC, Form.graphAC, Form.graphFL})
        ' The first line holds the code "1" and the second the first-start time, parsed in en-US
        ' to match how Form1 writes it; the range allows a minute for a slow start.
        Dim ini = File.ReadAllLines("Fetal.ini")
        Assert.Equal("1", ini(0))
        Assert.InRange(DateTime.Parse(ini(1), US), DateTime.Now.AddMinutes(-1), DateTime.Now)
    End Sub

    <Fact>
    Public Sub KeypadTypesInTheLastFocusedBoxAndTabMovesOn()
        Start()
        ' Focus on a measurement box marks Calc in RosyBrown; focus on a result box marks Draw
        ' instead, as checked again at the end.
        Form.txtAC.Focus()
        Assert.Equal(Color.RosyBrown, Form.btnCalc.BackColor)
        ' The keypad inserts at the caret. Pressing 3 and 0 gives "30", moving the caret to 1 puts
        ' 5 between them for "350", and "+" adds nothing in a measurement box.
        Form.Button3.PerformClick()
        Form.Button0.PerformClick()
        Form.txtAC.SelectionStart = 1
        Form.Button5.PerformClick()
        Form.ButtonPLUS.PerformClick()
        Assert.Equal("350", Form.txtAC.Text)
        ' The caret sits after the inserted 5, so backspace removes the 5 and leaves "30".
        Form.ButtonBS.PerformClick()
        Assert.Equal("30", Form.txtAC.Text)
        Form.ButtonTab.PerformClick()
        Assert.True(Form.txtFL.Focused)
        ' In the age result box "+" is typed like a digit, so 8 and + give "8+".
        Form.txtResultAge.Focus()
        Form.Button8.PerformClick()
        Form.ButtonPLUS.PerformClick()
        Assert.Equal("8+", Form.txtResultAge.Text)
        Assert.Equal(Color.RosyBrown, Form.btnDraw.BackColor)
    End Sub

    <Fact>
    Public Sub CalcEstimatesWeightAndAgeAndMarksTheGraphs()
        Start()
        ' AC and FL alone select the Hadlock set, giving 2540 g and 34 + 6 with no warning at that
        ' age.
        Form.txtAC.Text = "300"
        Form.txtFL.Text = "70"
        Assert.Empty(Click(Form.btnCalc))
        Assert.Equal("2540", Form.txtResultWeight.Text)
        Assert.Equal("34 + 6", Form.txtResultAge.Text)
        Assert.Equal("Results(Hadlock)", Form.lblResults.Text)
        Assert.Equal("", Form.txtWarnings.Text)
        ' Index 2 of GraphTexts is the value label. BPD's graph shows none because its box was
        ' left empty.
        Assert.Equal("Weight: 2540 g", GraphTexts(Form.mnuWeight)(2))
        Assert.Equal("Length: 300 mm", GraphTexts(Form.mnuAC)(2))
        Assert.Equal("Length: 70 mm", GraphTexts(Form.mnuFL)(2))
        Assert.Equal("", GraphTexts(Form.mnuBPD)(2))
    End Sub

    <Fact>
    Public Sub ClickingTheWarningsStopsTheBlinking()
        Start()
        Form.txtHC.Text = "200"
        Form.txtAC.Text = "350"
        Assert.Empty(Click(Form.btnCalc))
        ' Each warning line ends with vbCrLf, including the last.
        Assert.Equal("Weight exceeds 2 SD." & vbCrLf & "HC exceeds 2 SD." & vbCrLf & "AC exceeds 2 SD." & vbCrLf, Form.txtWarnings.Text)
        ' The form's Timer blinks the warnings box. Messages are pumped for up to three seconds
        ' until the red phase, which has white text.
        Dim until = DateTime.Now.AddSeconds(3)
        While Form.txtWarnings.BackColor <> Color.Red AndAlso DateTime.Now < until
            Application.DoEvents()
        End While
        Assert.Equal(Color.White, Form.txtWarnings.ForeColor)
        ' Focusing the warnings box stops the timer, restores red text on white and sends focus
        ' back to BPD.
        Form.txtWarnings.Focus()
        Assert.False(Form.Timer.Enabled)
        Assert.Equal(Color.White, Form.txtWarnings.BackColor)
        Assert.Equal(Color.Red, Form.txtWarnings.ForeColor)
        Assert.True(Form.txtBPD.Focused)
    End Sub

    <Fact>
    Public Sub DrawMarksAKnownWeightAndAgeOnTheWeightGraph()
        Start()
        Form.txtResultWeight.Text = "1500"
        Form.txtResultAge.Text = "30+2"
        ' Draw confirms with a message box, which Modal reads and closes.
        Assert.Equal({"Point drawn"}, Click(Form.btnDraw))
        Assert.Equal("", Form.txtWarnings.Text)
        ' "30+2" is shown spaced as "30 + 2". Draw marks only the weight graph, so AC shows no
        ' point.
        Assert.Equal({"Weight", "Age: 30 + 2", "Weight: 1500 g"}, GraphTexts(Form.mnuWeight))
        Assert.Equal({"AC", "", ""}, GraphTexts(Form.mnuAC))
    End Sub

    <Fact>
    Public Sub GraphsMenuShowsTheCurveAndTheLastPoint()
        Start()
        ' BPD 80 with AC 280 puts the BPD point at 32 + 0.
        Form.txtBPD.Text = "80"
        Form.txtAC.Text = "280"
        Click(Form.btnCalc)
        Dim curve, point As Integer
        Click(Form.mnuBPD, Sub(f)
                                  Dim graph = f.Controls.OfType(Of Graph).Single()
                                  Assert.Equal("BPD", CType(f, frmGraph).Label1.Text)
                                  Assert.Equal("Age: 32 + 0", graph.lblAge.Text)
                                  Assert.Equal("Length: 80 mm", graph.lblValue.Text)
                                  ' The graph is rendered to a bitmap and its pixels are counted
                                  ' by exact ARGB: DimGray for the curve's band, Brown for the
                                  ' point.
                                  Using shot As New Bitmap(graph.Width, graph.Height)
                                      graph.DrawToBitmap(shot, New Rectangle(0, 0, graph.Width, graph.Height))
                                      For x = 0 To shot.Width - 1
                                          For y = 0 To shot.Height - 1
                                              Dim c = shot.GetPixel(x, y).ToArgb()
                                              If c = Color.DimGray.ToArgb() Then curve += 1
                                              If c = Color.Brown.ToArgb() Then point += 1
                                          Next
                                      Next
                                  End Using
                              End Sub)
        Assert.True(curve > 100, "2 SD band drawn")
        Assert.True(point > 20, "point marked")
    End Sub

    <Fact>
    Public Sub ClearEmptiesTheBoxesResultsWarningsAndMarks()
        Start()
        Form.txtAC.Text = "300"
        Form.txtFL.Text = "70"
        ' A known week of 20 yields warnings, so Clear is seen emptying a filled warnings box and
        ' stopping its timer.
        Form.txtWeek.Text = "20"
        Click(Form.btnCalc)
        Assert.NotEqual("", Form.txtWarnings.Text)
        Assert.Empty(Click(Form.mnuClear))
        For Each box In {Form.txtBPD, Form.txtHC, Form.txtAC, Form.txtFL, Form.txtWeek, Form.txtResultWeight, Form.txtResultAge, Form.txtWarnings}
            Assert.Equal("", box.Text)
        Next
        Assert.False(Form.Timer.Enabled)
        ' Index 1 is the age label, and it is empty on every graph once Clear has removed the
        ' marks.
        For Each item In Form.mnuGraphs.MenuItems.Cast(Of MenuItem)()
            Assert.Equal("", GraphTexts(item)(1))
        Next
    End Sub

    <Fact>
    Public Sub RatiosShowsEachRatioWhoseBoxesAreFilled()
        Start()
        ' Ratios refuses while every box is empty.
        Assert.Equal({"Enter data first."}, Click(Form.mnuRatios))
        Form.txtBPD.Text = "80"
        Form.txtFL.Text = "60"
        Form.txtAC.Text = "300"
        ' 80 / 60 = 1.333 rounds to 1.33 and 80 / 300 = 0.267 to 0.27. HC is empty, so no HC ratio
        ' appears.
        Assert.Equal({"BPD / FL = 1.33" & vbCrLf & "BPD / AC = 0.27"}, Click(Form.mnuRatios))
        ' Text that is not a number makes every ratio invalid.
        Form.txtBPD.Text = "80mm"
        Assert.Equal({"Invalid Parameters"}, Click(Form.mnuRatios))
    End Sub

    <Fact>
    Public Sub RegisterShowsTheDeviceIdAndRefusesWrongKeys()
        Start()
        Dim closed As Boolean
        ' 12345 is no key for any ID: the ID is a multiple of 13 and 26 gives 8896, 39 gives 19907.
        Dim messages = Click(Form.mnuRegister, Sub(f)
                                                 Dim dlg = CType(f, frmRegister)
                                                 ' The dialog shows the same ID that a fresh
                                                 ' Registration finds.
                                                 Assert.Equal(New Registration().FindDeviceId().ToString(), dlg.txtID.Text)
                                                 Assert.NotEqual("13", dlg.txtID.Text)
                                                 ' Each button click inside the dialog opens a
                                                 ' message box. Modal's timer closes these from the
                                                 ' dialog's own loop and records them in order: the
                                                 ' wrong key, the empty key, then the help text.
                                                 dlg.txtKey.Text = "12345"
                                                 dlg.btnRegister.PerformClick()
                                                 dlg.txtKey.Text = ""
                                                 dlg.btnRegister.PerformClick()
                                                 dlg.mnuHelp.PerformClick()
                                                 ' The handler is added before Cancel so that the
                                                 ' dialog's closing is recorded.
                                                 AddHandler dlg.FormClosed, Sub() closed = True
                                                 dlg.btnCancel.PerformClick()
                                             End Sub)
        Assert.Equal({"Wrong key.", "Registration Failed."}, messages.Take(2))
        Assert.Contains("Send the number written in the ""Your ID"" field", messages(2))
        Assert.True(closed)
        ' No key was accepted, so the file still holds the trial code.
        Assert.Equal("1", File.ReadAllLines("Fetal.ini")(0))
    End Sub

    <Fact>
    Public Sub TrialExpiresFourteenDaysAfterTheFirstStart()
        ' A first start 15 days back is past the 14-day trial, so Load reports expiry and rewrites
        ' the code as "2".
        Dim messages = Start("1", DateTime.Now.AddDays(-15).ToString(US))
        Assert.Equal({"Trial period expired." & vbCrLf & "Please Register at www.pocketgear.com"}, messages)
        Assert.Equal("2", File.ReadAllLines("Fetal.ini")(0))
        ' Expiry disables the measurement and result boxes and the Graphs menu, while the week box
        ' and the other menus stay usable.
        For Each box In {Form.txtBPD, Form.txtHC, Form.txtAC, Form.txtFL, Form.txtResultWeight, Form.txtResultAge}
            Assert.False(box.Enabled)
        Next
        Assert.False(Form.mnuGraphs.Enabled)
        Assert.True(Form.txtWeek.Enabled AndAlso Form.mnuClear.Enabled AndAlso Form.mnuRatios.Enabled AndAlso Form.mnuRegister.Enabled)
    End Sub

End Class
