''' <summary>
''' Estimates fetal weight and gestational age from ultrasound measurements typed on an on-screen
''' keypad, and plots the results against reference tables. Five arrays of week/length pairs are
''' filled on load and handed to five Graph objects. btnCalc_Click converts the measurement boxes to
''' centimetres, picks a formula set by which values are present, fills the result boxes, marks each
''' point on its Graph and collects any warning text. btnDraw_Click works the other way for a known
''' weight and age and marks only the weight graph. ActiveText tracks the focused box so the keypad,
''' tab and backspace buttons edit it, and the Registration object's status can disable all input.
''' </summary>
Public Class Form1

    ''' <summary>
    ''' Holds the registration status; Form1_Load sets RegStatus from the expiry check, and
    ''' mnuRegister_Click may change it through Register.
    ''' </summary>
    Dim Reg As New Registration

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' A new form is created for each ShowGraph call and disposed once its dialog closes, so
    ''' between calls this field refers to a disposed form.
    ''' </summary>
    Private frmGraph As frmGraph

    ''' <summary>
    ''' Reference tables indexed 0 to 100; each used entry pairs a Week with a length, in ascending
    ''' week order. Element 0 also carries StandardDeviation and, in all but the weight table, maxI,
    ''' the last filled index. Entries past the last filled index keep their default values.
    ''' </summary>
    Dim dataac(100) As graphStruct
    Dim datafl(100) As graphStruct
    Dim databpd(100) As graphStruct
    Dim datahc(100) As graphStruct
    Dim dataWeight(100) As graphStruct

    ''' <summary>
    ''' Built in Form1_Load after the tables are filled. btnCalc_Click and btnDraw_Click mark points
    ''' on them, and mnuClear_Click clears them.
    ''' </summary>
    Public graphWeight, graphAC, graphBPD, graphHC, graphFL As Graph

    ''' <summary>
    ''' The box that the keypad, tab and backspace buttons edit. txt_GotFocus reassigns it whenever
    ''' one of the seven input or result boxes gains focus.
    ''' </summary>
    Private ActiveText As TextBox

    ''' <summary>
    ''' Shown in the trial-expired message.
    ''' </summary>
    Private Const site As String = "www.pocketgear.com"

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' txtBPD is the first box in the tab cycle, so ActiveText starts there before any GotFocus
        ' event has fired.
        ActiveText = txtBPD
        txtBPD.Focus()

        ' The tables must be filled before the Graph objects below are built. Each Graph receives
        ' its array, and four of them also receive the maxI that these routines store in element
        ' 0.
        InDataWeight()
        IndataAC()
        IndataFL()
        IndataHC()
        IndataBPD()

        ' The weight graph gets a literal 70 where the others read maxI, and 70 is the last index
        ' InDataWeight fills. The other numeric arguments go to Graph unchanged.
        graphWeight = New Graph("Weight", 227, 268, dataWeight, 16, 40.8, 0, 4400, 70, 200, "Age (Weeks)", "g", 1, 20, Label1.Font, Me)
        graphAC = New Graph("AC", 227, 268, dataac, 16, 40.8, 50, 520, dataac(0).maxI, 25, "Age (Weeks)", "mm", 1, 20, Label1.Font, Me)
        graphFL = New Graph("FL", 227, 268, datafl, 16, 40.8, 10, 105, datafl(0).maxI, 5, "Age (Weeks)", "mm", 1, 20, Label1.Font, Me)
        graphHC = New Graph("HC", 227, 268, datahc, 16, 40.8, 80, 440, datahc(0).maxI, 20, "Age (Weeks)", "mm", 1, 20, Label1.Font, Me)
        graphBPD = New Graph("BPD", 227, 268, databpd, 16, 40.8, 20, 125, databpd(0).maxI, 5, "Age (Weeks)", "mm", 1, 20, Label1.Font, Me)
        txtBPD.Focus()

        ' The registration check runs last, after the graphs exist; an expired trial disables the
        ' inputs and the graphs menu through RegistrationEvents.
        Reg.RegStatus = Reg.CheckExpireDate()
        RegistrationEvents()
    End Sub


    ''' <summary>
    ''' Applies RegStatus to the controls. When expired, it warns and disables every entry box and
    ''' the graphs menu. When registered, it allows minimizing and re-enables the controls only if
    ''' RegisterNow is True, which is how mnuRegister_Click lifts an earlier lockout. Any other
    ''' status leaves the controls as they are.
    ''' </summary>
    Private Sub RegistrationEvents(Optional ByVal RegisterNow As Boolean = False)
        If Reg.RegStatus = Registration.RegisterResult.UnregisteredExpired Then
            MsgBox("Trial period expired." & vbCrLf & "Please Register at " & site, MsgBoxStyle.Information, "Fetal Biometry")
            txtAC.Enabled = False
            txtBPD.Enabled = False
            txtHC.Enabled = False
            txtFL.Enabled = False
            txtResultAge.Enabled = False
            txtResultWeight.Enabled = False
            Me.mnuGraphs.Enabled = False
        ElseIf Reg.RegStatus = Registration.RegisterResult.Registered Then
            Me.MinimizeBox = True
            If RegisterNow Then
                txtAC.Enabled = True
                txtBPD.Enabled = True
                txtHC.Enabled = True
                txtFL.Enabled = True
                txtResultAge.Enabled = True
                txtResultWeight.Enabled = True
                Me.mnuGraphs.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shared handler for the ten digit keys and the plus key; the button's caption is the text
    ''' inserted.
    ''' </summary>
    Private Sub NumPad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click, Button2.Click, _
   Button6.Click, Button3.Click, Button5.Click, Button4.Click, Button7.Click, Button8.Click, Button9.Click, Button0.Click, ButtonPLUS.Click
        Dim but As Button = sender
        Dim c As Short
        With ActiveText
            Try
                ' The plus key is accepted only in txtWeek and txtResultAge, the two boxes
                ' WeekstoAge reads as weeks + days. In any other box it does nothing.
                If but Is ButtonPLUS Then
                    If Not (ActiveText Is txtWeek Or ActiveText Is txtResultAge) Then
                        Exit Sub
                    End If
                End If
                ' With no selection, the caption is inserted at the caret; otherwise it replaces
                ' the selection. Either way the caret ends just after the inserted text. For
                ' example, "12" with the caret at 2 plus key "3" gives "123" with the caret at 3.
                If .SelectionLength = 0 Then
                    c = .SelectionStart
                    .Text = .Text.Insert(c, but.Text)
                    .Select(c + but.Text.Length, 0)
                Else
                    c = .SelectionStart
                    .Text = .Text.Remove(c, .SelectionLength)
                    .Text = .Text.Insert(c, but.Text)
                    .Select(c + but.Text.Length, 0)
                End If
                ' Focus goes back to the edited box so the next key press continues there; the
                ' empty Catch discards any editing error.
                .Focus()
            Catch
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Records the focused box as ActiveText and highlights the button that fits it: Draw for the
    ''' two result boxes, Calc for the measurement boxes and txtWeek. ButtonTab's colour serves as
    ''' the unhighlighted colour.
    ''' </summary>
    Private Sub txt_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFL.GotFocus, txtHC.GotFocus, txtAC.GotFocus, txtBPD.GotFocus, txtResultWeight.GotFocus, txtResultAge.GotFocus, txtWeek.GotFocus
        Dim tb As TextBox = sender
        ActiveText = tb
        If tb Is txtResultWeight Or tb Is txtResultAge Then
            btnDraw.BackColor = Color.RosyBrown
            btnCalc.BackColor = ButtonTab.BackColor
        Else
            btnDraw.BackColor = ButtonTab.BackColor
            btnCalc.BackColor = Color.RosyBrown
        End If

    End Sub

    ''' <summary>
    ''' Moves focus round a fixed cycle: BPD, HC, AC, FL, Week, result weight, result age, then back
    ''' to BPD.
    ''' </summary>
    Private Sub ButtonTab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTab.Click
        If ActiveText Is txtBPD Then
            txtHC.Focus()
        ElseIf ActiveText Is txtHC Then
            txtAC.Focus()
        ElseIf ActiveText Is txtAC Then
            txtFL.Focus()
        ElseIf ActiveText Is txtFL Then
            txtWeek.Focus()
        ElseIf ActiveText Is txtWeek Then
            txtResultWeight.Focus()
        ElseIf ActiveText Is txtResultWeight Then
            txtResultAge.Focus()
        ElseIf ActiveText Is txtResultAge Then
            txtBPD.Focus()
        End If
        ' ActiveText is not set here but by txt_GotFocus when the next box receives focus, so the
        ' select-all below applies to the box just moved to. The next keypad entry then replaces
        ' that box's contents.
        ActiveText.SelectionStart = 0
        ActiveText.SelectionLength = ActiveText.Text.Length
    End Sub

    ''' <summary>
    ''' Backspace for ActiveText. With no selection it deletes the character before the caret; with
    ''' a selection it deletes the selection and leaves the caret where the selection began. Empty
    ''' text, or a caret at position 0 with nothing selected, changes nothing.
    ''' </summary>
    Private Sub ButtonBS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBS.Click
        Dim c As Short
        With ActiveText
            Try
                If .Text.Length = 0 Then Exit Sub
                If .SelectionLength = 0 Then
                    If .SelectionStart = 0 Then
                        Exit Sub
                    Else
                        c = .SelectionStart
                        ' Example: "123" with the caret at 3 becomes "12" with the caret at 2.
                        .Text = .Text.Remove(c - 1, 1)
                        .Select(c - 1, 0)
                    End If
                Else
                    c = .SelectionStart
                    .Text = .Text.Remove(c, .SelectionLength)
                    If c > 0 Then
                        .Select(c, 0)
                    Else
                        .Select(0, 0)
                    End If
                End If
            Catch
            Finally
                ' Finally also runs on the early Exit Sub paths, so focus returns to the box in
                ' every case.
                ActiveText.Focus()
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Turns the measurement boxes into an estimated weight and age. It rejects a call where only
    ''' the result boxes are filled, then clears old results and reads the four values. It then
    ''' chooses a formula set, checks the range, writes the results, and finally marks points on
    ''' each graph and gathers warnings.
    ''' </summary>
    Private Sub btnCalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalc.Click
        Try
            ' Filling only the result boxes is the input btnDraw_Click expects, so nothing is
            ' computed here.
            If txtAC.Text = "" And txtBPD.Text = "" And txtFL.Text = "" And txtHC.Text = "" And _
               (txtResultWeight.Text <> "" Or txtResultAge.Text <> "") Then
                MsgBox("Use Calc button when the ultrasound measurements are known. Use Draw button when weight and age are known.", MsgBoxStyle.Information, "Fetal Biometry")
                Exit Sub
            End If
            ' ClearResults also stops the warning blink and empties txtWarnings, so warnings from
            ' an earlier run never mix with this one.
            ClearResults()
            Dim AC, FL, BPD, HC As Double
            If txtAC.Text <> "" Then
                ' Entries are read as millimetres and divided by 10 so the formulas work in
                ' centimetres; for example, AC typed as 300 becomes 30. An empty box gives 0,
                ' which the branch tests below treat as absent. Non-numeric text makes CDbl throw,
                ' which ends in the Catch message.
                AC = CDbl(txtAC.Text) / 10
            Else
                AC = 0
            End If
            If txtFL.Text <> "" Then
                FL = CDbl(txtFL.Text) / 10
            Else
                FL = 0
            End If
            If txtBPD.Text <> "" Then
                BPD = CDbl(txtBPD.Text) / 10
            Else
                BPD = 0
            End If
            If txtHC.Text <> "" Then
                HC = CDbl(txtHC.Text) / 10
            Else
                HC = 0
            End If

            Dim Age As Single
            Dim Weight As Single
            Dim Data As String
            ' Branches run from the most measurements to the fewest, so the first set whose values
            ' are all present wins: all four, then HC+AC+FL, BPD+AC+FL, AC+FL, HC+AC, then BPD+AC.
            ' For example, BPD, AC and FL without HC skip the first two branches and use the
            ' third. Each weight is 10 raised to a polynomial in the centimetre values, and each
            ' age is a polynomial in weeks.
            If AC > 0 And FL > 0 And BPD > 0 And HC > 0 Then
                Weight = 10 ^ (1.3596 - 0.00386 * AC * FL + 0.0064 * HC + _
                     0.00061 * BPD * AC + 0.0424 * AC + 0.174 * FL)
                Age = 10.85 + 0.06 * HC * FL + 0.67 * BPD + 0.168 * AC
                ' lblResults names the formula set used; ClearResults resets it to plain
                ' "Results".
                lblResults.Text = "Results(Hadlock)"
            ElseIf HC > 0 And AC > 0 And FL > 0 Then
                Weight = 10 ^ (1.326 - 0.00326 * AC * FL + 0.0107 * HC + _
                               0.0438 * AC + 0.158 * FL)
                Age = 10.33 + 0.031 * HC * FL + 0.361 * HC + 0.0298 * AC * FL
                lblResults.Text = "Results(Hadlock)"
            ElseIf BPD > 0 And AC > 0 And FL > 0 Then
                Weight = 10 ^ (1.335 - 0.0034 * AC * FL + 0.0316 * BPD + _
                                        0.0457 * AC + 0.1623 * FL)
                Age = 10.61 + 0.175 * BPD * FL + 0.297 * AC + 0.71 * FL
                lblResults.Text = "Results(Hadlock)"
            ElseIf AC > 0 And FL > 0 Then
                Weight = 10 ^ (1.304 + 0.05281 * AC + 0.1938 * FL - 0.004 * AC * FL)
                Age = 10.47 + 0.442 * AC + 0.314 * FL ^ 2 - 0.0121 * FL ^ 3
                lblResults.Text = "Results(Hadlock)"
            ElseIf HC > 0 And AC > 0 Then
                Weight = 10 ^ (1.182 + 0.0273 * HC + 0.07057 * AC - 0.00063 * AC ^ 2 - 0.0002184 * HC * AC)
                Age = 10.31 + 0.012 * HC ^ 2 + 0.385 * AC
                lblResults.Text = "Results(Hadlock)"
            ElseIf BPD > 0 And AC > 0 Then
                Age = 9.57 + 0.524 * AC + 0.122 * BPD ^ 2
                Weight = 10 ^ (1.258 + 0.166 * BPD + 0.046 * AC - 0.002646 * BPD * AC)
                lblResults.Text = "Results (Shepard)"
            Else
                Data = "Not enough parameters." & vbCrLf & _
                "You need to insert:" & vbCrLf & _
                "BPD , AC or" & vbCrLf & _
                "HC , AC or" & vbCrLf & _
                "AC , FL or" & vbCrLf & _
                "BPD , AC , FL or" & vbCrLf & _
                "HC , AC , FL or" & vbCrLf & _
                "HC , AC , FL , BPD"
                MsgBox(Data, MsgBoxStyle.Information, Nothing)
                Exit Sub
            End If
            ' Results above 5000 or 44 are neither written nor plotted. The message points to BPD
            ' and FL because the code treats them as two-digit millimetre values; their tables end
            ' at 102 and 80.
            If Weight > 5000 Or Age > 44 Then
                MsgBox("Data is out of calculated range." & vbCrLf & "Note: BPD and FL are usually two digits.", MsgBoxStyle.Information, Nothing)
                Exit Sub
            End If
            ' Weight is shown rounded to whole units and age as weeks + days. lastWeight and
            ' lastAge keep what this run produced, so btnDraw_Click can tell an unchanged pair
            ' from new data.
            txtResultWeight.Text = CStr(Math.Round(Weight))
            txtResultAge.Text = AgetoWeeks(Age)
            lastWeight = txtResultWeight.Text
            ' A typed known age replaces the estimated age for plotting only. txtResultAge still
            ' shows the estimate, and lastAge then holds the typed text instead.
            If txtWeek.Text <> "" Then
                Age = WeekstoAge(txtWeek.Text)
                MsgBox("Warnings and Graph`s points are related to the Known Age entered.", MsgBoxStyle.Information, "Fetal Biometry")
                lastAge = txtWeek.Text
            Else
                lastAge = txtResultAge.Text
            End If
            ' Each MarkPoint call returns text that is appended to txtWarnings. The weight point
            ' is marked on every successful run, and each measurement only when present, converted
            ' back to millimetres to match its table.
            Data = graphWeight.MarkPoint(Age, Weight)
            txtWarnings.Text &= Data

            If BPD > 0 Then
                Data = graphBPD.MarkPoint(Age, BPD * 10)
                txtWarnings.Text &= Data
            End If
            If HC > 0 Then
                Data = graphHC.MarkPoint(Age, HC * 10)
                txtWarnings.Text &= Data
            End If
            If AC > 0 Then
                Data = graphAC.MarkPoint(Age, AC * 10)
                txtWarnings.Text &= Data
            End If
            If FL > 0 Then
                Data = graphFL.MarkPoint(Age, FL * 10)
                txtWarnings.Text &= Data
            End If
            ' Any warning text starts the blinking done by Timer_Tick.
            If txtWarnings.Text <> "" Then Timer.Enabled = True
            Exit Sub
        Catch
            MsgBox("Error calculating", MsgBoxStyle.Information, "Fetal Biometry")
        Finally
            ' Runs after every exit, including the early ones, and puts the cursor back at the
            ' start of the tab cycle.
            txtBPD.Focus()
        End Try
    End Sub

    ''' <summary>
    ''' Converts fractional weeks to "weeks + days" by truncating both parts. For example, 32.5
    ''' gives "32 + 3", since 0.5 × 7 = 3.5 truncates to 3.
    ''' </summary>
    Private Function AgetoWeeks(ByVal age As Single) As String
        Return Int(age) & " + " & CStr(Int((age - Int(age)) * 7))
    End Function
    ''' <summary>
    ''' Inverse of AgetoWeeks: the part before the first "+" is whole weeks and the part after is
    ''' days divided by 7, so "32+3" gives 32 + 3/7 ≈ 32.43. Text with no "+" is converted as a
    ''' plain number, and any conversion failure returns 0.
    ''' </summary>
    Private Function WeekstoAge(ByVal weeks As String) As Single
        'Function input is xx + y 
        Dim weeknum As Single
        Try
            weeks.Replace(" ", "")
            Dim i, l As Short
            Dim c As Char
            ' Scans for the first "+"; if none is found, l stays 0 and i ends at the text length.
            For i = 0 To weeks.Length - 1
                c = weeks(i)
                If c = "+" Then
                    l = i
                    Exit For
                End If
            Next
            ' l is 0 both when there is no "+" and when "+" is the first character, and both cases
            ' take the plain-number path. In the split, i equals l because the loop exited at the
            ' plus sign.
            If l > 0 Then
                weeknum = CDbl(weeks.Substring(0, i)) + CDbl(weeks.Substring(i + 1, weeks.Length - 1 - i)) / 7
            Else
                weeknum = CSng(weeks)
            End If
        Catch
        End Try
        Return weeknum
    End Function
    ''' <summary>
    ''' Resets the result area: stops the blink and clears the warnings and the label. The result
    ''' boxes are kept when btnDraw_Click calls this, because that path reads them as its input.
    ''' </summary>
    Private Sub ClearResults(Optional ByVal fromDrawBtn As Boolean = False)
        ClearWarnings()
        If Not fromDrawBtn Then
            txtResultWeight.Text = ""
            txtResultAge.Text = ""
        End If
        txtWarnings.Text = ""
        lblResults.Text = "Results"
    End Sub

    ''' <summary>
    ''' The clicked item's Text is passed on as the graph name, so the menu caption alone decides
    ''' which graph frmGraph is given.
    ''' </summary>
    Private Sub MenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBPD.Click, mnuAC.Click, mnuHC.Click, mnuFL.Click, mnuWeight.Click
        Dim menuiten As MenuItem = sender
        ShowGraph(menuiten.Text)
    End Sub

    Private Sub ShowGraph(ByVal Gname As String)
        ' A new modal graph form is created on each menu click and disposed after it closes. Focus
        ' returns to the active input box.
        frmGraph = New frmGraph(Me, Gname)
        frmGraph.ShowDialog()
        frmGraph.Dispose()
        ActiveText.Focus()
    End Sub


    ''' <summary>
    ''' Fills the weight table with weights in steps of 50 from 150 to 3650 at rising weeks, indices
    ''' 0 to 70. Element 0 also holds StandardDeviation. Unlike the other tables, no maxI is stored
    ''' here, and Form1_Load passes 70 directly.
    ''' </summary>
    Private Sub InDataWeight()

        dataWeight(0).Week = 16 : dataWeight(0).length = 150 : dataWeight(0).StandardDeviation = 25.4
        dataWeight(1).Week = 16.4 : dataWeight(1).length = 200
        dataWeight(2).Week = 17.7 : dataWeight(2).length = 250
        dataWeight(3).Week = 18.9 : dataWeight(3).length = 300
        dataWeight(4).Week = 19.7 : dataWeight(4).length = 350
        dataWeight(5).Week = 20.5 : dataWeight(5).length = 400
        dataWeight(6).Week = 21.0 : dataWeight(6).length = 450
        dataWeight(7).Week = 21.6 : dataWeight(7).length = 500
        dataWeight(8).Week = 22.1 : dataWeight(8).length = 550
        dataWeight(9).Week = 22.6 : dataWeight(9).length = 600
        dataWeight(10).Week = 23.1 : dataWeight(10).length = 650
        dataWeight(11).Week = 23.5 : dataWeight(11).length = 700
        dataWeight(12).Week = 24.1 : dataWeight(12).length = 750
        dataWeight(13).Week = 24.7 : dataWeight(13).length = 800
        dataWeight(14).Week = 25.2 : dataWeight(14).length = 850
        dataWeight(15).Week = 25.6 : dataWeight(15).length = 900
        dataWeight(16).Week = 26 : dataWeight(16).length = 950
        dataWeight(17).Week = 26.4 : dataWeight(17).length = 1000
        dataWeight(18).Week = 26.8 : dataWeight(18).length = 1050
        dataWeight(19).Week = 27.2 : dataWeight(19).length = 1100
        dataWeight(20).Week = 27.5 : dataWeight(20).length = 1150
        dataWeight(21).Week = 27.8 : dataWeight(21).length = 1200
        dataWeight(22).Week = 28.1 : dataWeight(22).length = 1250
        dataWeight(23).Week = 28.4 : dataWeight(23).length = 1300
        dataWeight(24).Week = 28.8 : dataWeight(24).length = 1350
        dataWeight(25).Week = 29.1 : dataWeight(25).length = 1400
        dataWeight(26).Week = 29.4 : dataWeight(26).length = 1450
        dataWeight(27).Week = 29.7 : dataWeight(27).length = 1500
        dataWeight(28).Week = 29.9 : dataWeight(28).length = 1550
        dataWeight(29).Week = 30.3 : dataWeight(29).length = 1600
        dataWeight(30).Week = 30.5 : dataWeight(30).length = 1650
        dataWeight(31).Week = 30.9 : dataWeight(31).length = 1700
        dataWeight(32).Week = 31.2 : dataWeight(32).length = 1750
        dataWeight(33).Week = 31.5 : dataWeight(33).length = 1800
        dataWeight(34).Week = 31.8 : dataWeight(34).length = 1850
        dataWeight(35).Week = 32.1 : dataWeight(35).length = 1900
        dataWeight(36).Week = 32.3 : dataWeight(36).length = 1950
        dataWeight(37).Week = 32.5 : dataWeight(37).length = 2000
        dataWeight(38).Week = 32.8 : dataWeight(38).length = 2050
        dataWeight(39).Week = 33.1 : dataWeight(39).length = 2100
        dataWeight(40).Week = 33.5 : dataWeight(40).length = 2150
        dataWeight(41).Week = 33.7 : dataWeight(41).length = 2200
        dataWeight(42).Week = 33.9 : dataWeight(42).length = 2250
        dataWeight(43).Week = 34.2 : dataWeight(43).length = 2300
        dataWeight(44).Week = 34.5 : dataWeight(44).length = 2350
        dataWeight(45).Week = 34.7 : dataWeight(45).length = 2400
        dataWeight(46).Week = 34.9 : dataWeight(46).length = 2450
        dataWeight(47).Week = 35.1 : dataWeight(47).length = 2500
        dataWeight(48).Week = 35.3 : dataWeight(48).length = 2550
        dataWeight(49).Week = 35.5 : dataWeight(49).length = 2600
        dataWeight(50).Week = 35.7 : dataWeight(50).length = 2650
        dataWeight(51).Week = 35.9 : dataWeight(51).length = 2700
        dataWeight(52).Week = 36.2 : dataWeight(52).length = 2750
        dataWeight(53).Week = 36.4 : dataWeight(53).length = 2800
        dataWeight(54).Week = 36.6 : dataWeight(54).length = 2850
        dataWeight(55).Week = 36.8 : dataWeight(55).length = 2900
        dataWeight(56).Week = 37 : dataWeight(56).length = 2950
        dataWeight(57).Week = 37.2 : dataWeight(57).length = 3000
        dataWeight(58).Week = 37.4 : dataWeight(58).length = 3050
        dataWeight(59).Week = 37.6 : dataWeight(59).length = 3100
        dataWeight(60).Week = 37.8 : dataWeight(60).length = 3150
        dataWeight(61).Week = 38 : dataWeight(61).length = 3200
        dataWeight(62).Week = 38.2 : dataWeight(62).length = 3250
        dataWeight(63).Week = 38.4 : dataWeight(63).length = 3300
        dataWeight(64).Week = 38.5 : dataWeight(64).length = 3350
        dataWeight(65).Week = 38.8 : dataWeight(65).length = 3400
        dataWeight(66).Week = 39 : dataWeight(66).length = 3450
        dataWeight(67).Week = 39.3 : dataWeight(67).length = 3500
        dataWeight(68).Week = 39.7 : dataWeight(68).length = 3550
        dataWeight(69).Week = 39.9 : dataWeight(69).length = 3600
        dataWeight(70).Week = 40.3 : dataWeight(70).length = 3650

    End Sub

    ''' <summary>
    ''' AC table in steps of 5 from 50 to 400, indices 0 to 70. maxI is set to 70 in element 0 after
    ''' the entries, and Form1_Load reads it from there.
    ''' </summary>
    Private Sub IndataAC()

        dataac(0).Week = 12 : dataac(0).length = 50 : dataac(0).StandardDeviation = 16.82
        dataac(1).Week = 12.43 : dataac(1).length = 55
        dataac(2).Week = 12.86 : dataac(2).length = 60
        dataac(3).Week = 13.14 : dataac(3).length = 65
        dataac(4).Week = 13.57 : dataac(4).length = 70
        dataac(5).Week = 14 : dataac(5).length = 75
        dataac(6).Week = 14.43 : dataac(6).length = 80
        dataac(7).Week = 14.86 : dataac(7).length = 85
        dataac(8).Week = 15.14 : dataac(8).length = 90
        dataac(9).Week = 15.57 : dataac(9).length = 95
        dataac(10).Week = 16.0 : dataac(10).length = 100
        dataac(11).Week = 16.43 : dataac(11).length = 105
        dataac(12).Week = 16.86 : dataac(12).length = 110
        dataac(13).Week = 17.29 : dataac(13).length = 115
        dataac(14).Week = 17.71 : dataac(14).length = 120
        dataac(15).Week = 18.14 : dataac(15).length = 125
        dataac(16).Week = 18.57 : dataac(16).length = 130
        dataac(17).Week = 19.0 : dataac(17).length = 135
        dataac(18).Week = 19.43 : dataac(18).length = 140
        dataac(19).Week = 19.86 : dataac(19).length = 145
        dataac(20).Week = 20.29 : dataac(20).length = 150
        dataac(21).Week = 20.71 : dataac(21).length = 155
        dataac(22).Week = 21.14 : dataac(22).length = 160
        dataac(23).Week = 21.57 : dataac(23).length = 165
        dataac(24).Week = 22.0 : dataac(24).length = 170
        dataac(25).Week = 22.43 : dataac(25).length = 175
        dataac(26).Week = 22.86 : dataac(26).length = 180
        dataac(27).Week = 23.29 : dataac(27).length = 185
        dataac(28).Week = 23.71 : dataac(28).length = 190
        dataac(29).Week = 24.14 : dataac(29).length = 195
        dataac(30).Week = 24.57 : dataac(30).length = 200
        dataac(31).Week = 25.14 : dataac(31).length = 205
        dataac(32).Week = 25.57 : dataac(32).length = 210
        dataac(33).Week = 26.0 : dataac(33).length = 215
        dataac(34).Week = 26.43 : dataac(34).length = 220
        dataac(35).Week = 26.86 : dataac(35).length = 225
        dataac(36).Week = 27.43 : dataac(36).length = 230
        dataac(37).Week = 27.86 : dataac(37).length = 235
        dataac(38).Week = 28.29 : dataac(38).length = 240
        dataac(39).Week = 28.71 : dataac(39).length = 245
        dataac(40).Week = 29.29 : dataac(40).length = 250
        dataac(41).Week = 29.71 : dataac(41).length = 255
        dataac(42).Week = 30.14 : dataac(42).length = 260
        dataac(43).Week = 30.57 : dataac(43).length = 265
        dataac(44).Week = 31.14 : dataac(44).length = 270
        dataac(45).Week = 31.57 : dataac(45).length = 275
        dataac(46).Week = 32.0 : dataac(46).length = 280
        dataac(47).Week = 32.57 : dataac(47).length = 285
        dataac(48).Week = 33.0 : dataac(48).length = 290
        dataac(49).Week = 33.43 : dataac(49).length = 295
        dataac(50).Week = 34.0 : dataac(50).length = 300
        dataac(51).Week = 34.43 : dataac(51).length = 305
        dataac(52).Week = 35.0 : dataac(52).length = 310
        dataac(53).Week = 35.43 : dataac(53).length = 315
        dataac(54).Week = 35.86 : dataac(54).length = 320
        dataac(55).Week = 36.43 : dataac(55).length = 325
        dataac(56).Week = 36.86 : dataac(56).length = 330
        dataac(57).Week = 37.43 : dataac(57).length = 335
        dataac(58).Week = 37.86 : dataac(58).length = 340
        dataac(59).Week = 38.43 : dataac(59).length = 345
        dataac(60).Week = 38.86 : dataac(60).length = 350
        dataac(61).Week = 39.43 : dataac(61).length = 355
        dataac(62).Week = 39.86 : dataac(62).length = 360
        dataac(63).Week = 40.43 : dataac(63).length = 365
        dataac(64).Week = 41.0 : dataac(64).length = 370
        dataac(65).Week = 41.43 : dataac(65).length = 375
        dataac(66).Week = 42.0 : dataac(66).length = 380
        dataac(67).Week = 42.43 : dataac(67).length = 385
        dataac(68).Week = 43.0 : dataac(68).length = 390
        dataac(69).Week = 43.57 : dataac(69).length = 395
        dataac(70).Week = 44.0 : dataac(70).length = 400
        dataac(0).maxI = 70
    End Sub

    ''' <summary>
    ''' FL table in steps of 1 from 7 to 80, indices 0 to 73, with maxI 73 stored in element 0.
    ''' </summary>
    Private Sub IndataFL()

        datafl(0).Week = 12.14 : datafl(0).length = 7 : datafl(0).StandardDeviation = 15.08
        datafl(1).Week = 12.43 : datafl(1).length = 8
        datafl(2).Week = 12.71 : datafl(2).length = 9
        datafl(3).Week = 13.0 : datafl(3).length = 10
        datafl(4).Week = 13.29 : datafl(4).length = 11
        datafl(5).Week = 13.57 : datafl(5).length = 12
        datafl(6).Week = 13.86 : datafl(6).length = 13
        datafl(7).Week = 14.14 : datafl(7).length = 14
        datafl(8).Week = 14.43 : datafl(8).length = 15
        datafl(9).Week = 14.71 : datafl(9).length = 16
        datafl(10).Week = 15.0 : datafl(10).length = 17
        datafl(11).Week = 15.29 : datafl(11).length = 18
        datafl(12).Week = 15.57 : datafl(12).length = 19
        datafl(13).Week = 16.0 : datafl(13).length = 20
        datafl(14).Week = 16.29 : datafl(14).length = 21
        datafl(15).Week = 16.57 : datafl(15).length = 22
        datafl(16).Week = 16.86 : datafl(16).length = 23
        datafl(17).Week = 17.29 : datafl(17).length = 24
        datafl(18).Week = 17.57 : datafl(18).length = 25
        datafl(19).Week = 17.86 : datafl(19).length = 26
        datafl(20).Week = 18.29 : datafl(20).length = 27
        datafl(21).Week = 18.57 : datafl(21).length = 28
        datafl(22).Week = 18.86 : datafl(22).length = 29
        datafl(23).Week = 19.29 : datafl(23).length = 30
        datafl(24).Week = 19.57 : datafl(24).length = 31
        datafl(25).Week = 20.0 : datafl(25).length = 32
        datafl(26).Week = 20.29 : datafl(26).length = 33
        datafl(27).Week = 20.71 : datafl(27).length = 34
        datafl(28).Week = 21.0 : datafl(28).length = 35
        datafl(29).Week = 21.43 : datafl(29).length = 36
        datafl(30).Week = 21.71 : datafl(30).length = 37
        datafl(31).Week = 22.14 : datafl(31).length = 38
        datafl(32).Week = 22.57 : datafl(32).length = 39
        datafl(33).Week = 22.86 : datafl(33).length = 40
        datafl(34).Week = 23.29 : datafl(34).length = 41
        datafl(35).Week = 23.71 : datafl(35).length = 42
        datafl(36).Week = 24.0 : datafl(36).length = 43
        datafl(37).Week = 24.43 : datafl(37).length = 44
        datafl(38).Week = 24.86 : datafl(38).length = 45
        datafl(39).Week = 25.29 : datafl(39).length = 46
        datafl(40).Week = 25.71 : datafl(40).length = 47
        datafl(41).Week = 26.14 : datafl(41).length = 48
        datafl(42).Week = 26.43 : datafl(42).length = 49
        datafl(43).Week = 26.86 : datafl(43).length = 50
        datafl(44).Week = 27.29 : datafl(44).length = 51
        datafl(45).Week = 27.71 : datafl(45).length = 52
        datafl(46).Week = 28.14 : datafl(46).length = 53
        datafl(47).Week = 28.57 : datafl(47).length = 54
        datafl(48).Week = 29.0 : datafl(48).length = 55
        datafl(49).Week = 29.43 : datafl(49).length = 56
        datafl(50).Week = 29.86 : datafl(50).length = 57
        datafl(51).Week = 30.29 : datafl(51).length = 58
        datafl(52).Week = 30.71 : datafl(52).length = 59
        datafl(53).Week = 31.29 : datafl(53).length = 60
        datafl(54).Week = 31.71 : datafl(54).length = 61
        datafl(55).Week = 32.14 : datafl(55).length = 62
        datafl(56).Week = 32.57 : datafl(56).length = 63
        datafl(57).Week = 33.0 : datafl(57).length = 64
        datafl(58).Week = 33.57 : datafl(58).length = 65
        datafl(59).Week = 34.0 : datafl(59).length = 66
        datafl(60).Week = 34.43 : datafl(60).length = 67
        datafl(61).Week = 35.0 : datafl(61).length = 68
        datafl(62).Week = 35.43 : datafl(62).length = 69
        datafl(63).Week = 35.86 : datafl(63).length = 70
        datafl(64).Week = 36.43 : datafl(64).length = 71
        datafl(65).Week = 36.86 : datafl(65).length = 72
        datafl(66).Week = 37.43 : datafl(66).length = 73
        datafl(67).Week = 37.86 : datafl(67).length = 74
        datafl(68).Week = 38.43 : datafl(68).length = 75
        datafl(69).Week = 38.86 : datafl(69).length = 76
        datafl(70).Week = 39.43 : datafl(70).length = 77
        datafl(71).Week = 39.86 : datafl(71).length = 78
        datafl(72).Week = 40.43 : datafl(72).length = 79
        datafl(73).Week = 40.86 : datafl(73).length = 80
        datafl(0).maxI = 73

    End Sub

    ''' <summary>
    ''' HC table in steps of 5 from 80 to 360, indices 0 to 56, with maxI 56 stored in element 0.
    ''' </summary>
    Private Sub IndataHC()

        datahc(0).Week = 13.43 : datahc(0).length = 80 : datahc(0).StandardDeviation = 20.68
        datahc(1).Week = 13.71 : datahc(1).length = 85
        datahc(2).Week = 14 : datahc(2).length = 90
        datahc(3).Week = 14.29 : datahc(3).length = 95
        datahc(4).Week = 14.57 : datahc(4).length = 100
        datahc(5).Week = 15 : datahc(5).length = 105
        datahc(6).Week = 15.29 : datahc(6).length = 110
        datahc(7).Week = 15.57 : datahc(7).length = 115
        datahc(8).Week = 15.86 : datahc(8).length = 120
        datahc(9).Week = 16.29 : datahc(9).length = 125
        datahc(10).Week = 16.57 : datahc(10).length = 130
        datahc(11).Week = 17 : datahc(11).length = 135
        datahc(12).Week = 17.29 : datahc(12).length = 140
        datahc(13).Week = 17.71 : datahc(13).length = 145
        datahc(14).Week = 18.14 : datahc(14).length = 150
        datahc(15).Week = 18.43 : datahc(15).length = 155
        datahc(16).Week = 18.86 : datahc(16).length = 160
        datahc(17).Week = 19.29 : datahc(17).length = 165
        datahc(18).Week = 19.57 : datahc(18).length = 170
        datahc(19).Week = 20 : datahc(19).length = 175
        datahc(20).Week = 20.43 : datahc(20).length = 180
        datahc(21).Week = 20.86 : datahc(21).length = 185
        datahc(22).Week = 21.14 : datahc(22).length = 190
        datahc(23).Week = 21.57 : datahc(23).length = 195
        datahc(24).Week = 22 : datahc(24).length = 200
        datahc(25).Week = 22.57 : datahc(25).length = 205
        datahc(26).Week = 23 : datahc(26).length = 210
        datahc(27).Week = 23.29 : datahc(27).length = 215
        datahc(28).Week = 24 : datahc(28).length = 220
        datahc(29).Week = 24.43 : datahc(29).length = 225
        datahc(30).Week = 25 : datahc(30).length = 230
        datahc(31).Week = 25.43 : datahc(31).length = 235
        datahc(32).Week = 25.86 : datahc(32).length = 240
        datahc(33).Week = 26.43 : datahc(33).length = 245
        datahc(34).Week = 27 : datahc(34).length = 250
        datahc(35).Week = 27.57 : datahc(35).length = 255
        datahc(36).Week = 28 : datahc(36).length = 260
        datahc(37).Week = 28.71 : datahc(37).length = 265
        datahc(38).Week = 29.29 : datahc(38).length = 270
        datahc(39).Week = 29.86 : datahc(39).length = 275
        datahc(40).Week = 30.29 : datahc(40).length = 280
        datahc(41).Week = 30.86 : datahc(41).length = 285
        datahc(42).Week = 31.6 : datahc(42).length = 290
        datahc(43).Week = 32.14 : datahc(43).length = 295
        datahc(44).Week = 32.71 : datahc(44).length = 300
        datahc(45).Week = 33.57 : datahc(45).length = 305
        datahc(46).Week = 34.29 : datahc(46).length = 310
        datahc(47).Week = 35 : datahc(47).length = 315
        datahc(48).Week = 35.43 : datahc(48).length = 320
        datahc(49).Week = 36.29 : datahc(49).length = 325
        datahc(50).Week = 37 : datahc(50).length = 330
        datahc(51).Week = 37.71 : datahc(51).length = 335
        datahc(52).Week = 38.57 : datahc(52).length = 340
        datahc(53).Week = 39.14 : datahc(53).length = 345
        datahc(54).Week = 40 : datahc(54).length = 350
        datahc(55).Week = 40.71 : datahc(55).length = 355
        datahc(56).Week = 41.57 : datahc(56).length = 360
        datahc(0).maxI = 56

    End Sub

    ''' <summary>
    ''' BPD table in steps of 1 from 15 to 102, indices 0 to 87, with maxI 87 stored in element 0.
    ''' </summary>
    Private Sub IndataBPD()
        databpd(0).Week = 12.14 : databpd(0).length = 15 : databpd(0).StandardDeviation = 14.59
        databpd(1).Week = 12.29 : databpd(1).length = 16
        databpd(2).Week = 12.57 : databpd(2).length = 17
        databpd(3).Week = 12.71 : databpd(3).length = 18
        databpd(4).Week = 13.0 : databpd(4).length = 19
        databpd(5).Week = 13.14 : databpd(5).length = 20
        databpd(6).Week = 13.43 : databpd(6).length = 21
        databpd(7).Week = 13.57 : databpd(7).length = 22
        databpd(8).Week = 13.86 : databpd(8).length = 23
        databpd(9).Week = 14.0 : databpd(9).length = 24
        databpd(10).Week = 14.29 : databpd(10).length = 25
        databpd(11).Week = 14.57 : databpd(11).length = 26
        databpd(12).Week = 14.71 : databpd(12).length = 27
        databpd(13).Week = 15.0 : databpd(13).length = 28
        databpd(14).Week = 15.29 : databpd(14).length = 29
        databpd(15).Week = 15.43 : databpd(15).length = 30
        databpd(16).Week = 15.71 : databpd(16).length = 31
        databpd(17).Week = 16.0 : databpd(17).length = 32
        databpd(18).Week = 16.29 : databpd(18).length = 33
        databpd(19).Week = 16.57 : databpd(19).length = 34
        databpd(20).Week = 16.71 : databpd(20).length = 35
        databpd(21).Week = 17.0 : databpd(21).length = 36
        databpd(22).Week = 17.29 : databpd(22).length = 37
        databpd(23).Week = 17.57 : databpd(23).length = 38
        databpd(24).Week = 17.86 : databpd(24).length = 39
        databpd(25).Week = 18.14 : databpd(25).length = 40
        databpd(26).Week = 18.43 : databpd(26).length = 41
        databpd(27).Week = 18.71 : databpd(27).length = 42
        databpd(28).Week = 19.0 : databpd(28).length = 43
        databpd(29).Week = 19.29 : databpd(29).length = 44
        databpd(30).Week = 19.57 : databpd(30).length = 45
        databpd(31).Week = 19.86 : databpd(31).length = 46
        databpd(32).Week = 20.14 : databpd(32).length = 47
        databpd(33).Week = 20.57 : databpd(33).length = 48
        databpd(34).Week = 20.86 : databpd(34).length = 49
        databpd(35).Week = 21.14 : databpd(35).length = 50
        databpd(36).Week = 21.43 : databpd(36).length = 51
        databpd(37).Week = 21.71 : databpd(37).length = 52
        databpd(38).Week = 22.14 : databpd(38).length = 53
        databpd(39).Week = 22.43 : databpd(39).length = 54
        databpd(40).Week = 22.71 : databpd(40).length = 55
        databpd(41).Week = 23.14 : databpd(41).length = 56
        databpd(42).Week = 23.43 : databpd(42).length = 57
        databpd(43).Week = 23.71 : databpd(43).length = 58
        databpd(44).Week = 24.14 : databpd(44).length = 59
        databpd(45).Week = 24.43 : databpd(45).length = 60
        databpd(46).Week = 24.86 : databpd(46).length = 61
        databpd(47).Week = 25.14 : databpd(47).length = 62
        databpd(48).Week = 25.57 : databpd(48).length = 63
        databpd(49).Week = 25.86 : databpd(49).length = 64
        databpd(50).Week = 26.29 : databpd(50).length = 65
        databpd(51).Week = 26.57 : databpd(51).length = 66
        databpd(52).Week = 27.0 : databpd(52).length = 67
        databpd(53).Week = 27.43 : databpd(53).length = 68
        databpd(54).Week = 27.71 : databpd(54).length = 69
        databpd(55).Week = 28.14 : databpd(55).length = 70
        databpd(56).Week = 28.57 : databpd(56).length = 71
        databpd(57).Week = 28.86 : databpd(57).length = 72
        databpd(58).Week = 29.29 : databpd(58).length = 73
        databpd(59).Week = 29.71 : databpd(59).length = 74
        databpd(60).Week = 30.14 : databpd(60).length = 75
        databpd(61).Week = 30.43 : databpd(61).length = 76
        databpd(62).Week = 30.86 : databpd(62).length = 77
        databpd(63).Week = 31.29 : databpd(63).length = 78
        databpd(64).Week = 31.71 : databpd(64).length = 79
        databpd(65).Week = 32.14 : databpd(65).length = 80
        databpd(66).Week = 32.57 : databpd(66).length = 81
        databpd(67).Week = 33.0 : databpd(67).length = 82
        databpd(68).Week = 33.43 : databpd(68).length = 83
        databpd(69).Week = 33.86 : databpd(69).length = 84
        databpd(70).Week = 34.29 : databpd(70).length = 85
        databpd(71).Week = 34.71 : databpd(71).length = 86
        databpd(72).Week = 35.14 : databpd(72).length = 87
        databpd(73).Week = 35.57 : databpd(73).length = 88
        databpd(74).Week = 36.0 : databpd(74).length = 89
        databpd(75).Week = 36.43 : databpd(75).length = 90
        databpd(76).Week = 36.86 : databpd(76).length = 91
        databpd(77).Week = 37.43 : databpd(77).length = 92
        databpd(78).Week = 37.86 : databpd(78).length = 93
        databpd(79).Week = 38.29 : databpd(79).length = 94
        databpd(80).Week = 38.71 : databpd(80).length = 95
        databpd(81).Week = 39.14 : databpd(81).length = 96
        databpd(82).Week = 39.71 : databpd(82).length = 97
        databpd(83).Week = 40.14 : databpd(83).length = 98
        databpd(84).Week = 40.57 : databpd(84).length = 99
        databpd(85).Week = 41.14 : databpd(85).length = 100
        databpd(86).Week = 41.57 : databpd(86).length = 101
        databpd(87).Week = 42.14 : databpd(87).length = 102
        databpd(0).maxI = 87
    End Sub
    ''' <summary>
    ''' Text of the last weight and age produced by btnCalc_Click, emptied by mnuClear_Click.
    ''' btnDraw_Click compares against them so it does not mark the same point twice.
    ''' </summary>
    Dim lastAge As String
    Dim lastWeight As String

    ''' <summary>
    ''' Full reset of the results and warnings, every graph's marked points, the last-drawn pair,
    ''' and all measurement and known-age boxes. ClearResults already empties the result boxes.
    ''' </summary>
    Private Sub mnuClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClear.Click
        ClearResults()
        graphAC.ClearData()
        graphBPD.ClearData()
        graphHC.ClearData()
        graphFL.ClearData()
        graphWeight.ClearData()
        lastAge = ""
        lastWeight = ""

        txtBPD.Text = ""
        txtAC.Text = ""
        txtHC.Text = ""
        txtFL.Text = ""
        txtWeek.Text = ""
        txtBPD.Focus()

    End Sub

    ''' <summary>
    ''' Blink phase; each Timer tick swaps between red-on-white and white-on-red and flips this
    ''' flag.
    ''' </summary>
    Dim warningblink As Boolean
    Private Sub Timer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer.Tick
        If Not warningblink Then
            txtWarnings.BackColor = Color.Red
            txtWarnings.ForeColor = Color.White
        Else
            txtWarnings.BackColor = Color.White
            txtWarnings.ForeColor = Color.Red
        End If

        warningblink = Not warningblink

    End Sub
    ''' <summary>
    ''' Stops the blink and restores the resting colours, white background with red text, whatever
    ''' phase the timer was in.
    ''' </summary>
    Private Sub ClearWarnings()
        Timer.Enabled = False
        txtWarnings.BackColor = Color.White
        txtWarnings.ForeColor = Color.Red
    End Sub

    ''' <summary>
    ''' Touching the warnings box acknowledges them: blinking stops and focus goes straight back to
    ''' the box being edited, so txtWarnings never becomes ActiveText.
    ''' </summary>
    Private Sub txtWarnings_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtWarnings.GotFocus
        ClearWarnings()
        ActiveText.Focus()
    End Sub

    ''' <summary>
    ''' When not yet registered, Register runs and RegStatus is checked again. Only a change to
    ''' Registered re-enables the controls, through RegistrationEvents(True).
    ''' </summary>
    Private Sub mnuRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRegister.Click
        If Reg.RegStatus = Registration.RegisterResult.Registered Then
            MsgBox("Software registered.", MsgBoxStyle.Information, "Fetal Biometry")
        Else
            Reg.Register()
            If Reg.RegStatus = Registration.RegisterResult.Registered Then
                Call RegistrationEvents(True)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Ratios use the typed millimetre values as they are, rounded to two decimals; for example,
    ''' BPD 80 and FL 60 give 1.33. A ratio is added only when both its boxes have text, and
    ''' non-numeric text leads to the Catch message.
    ''' </summary>
    Private Sub mnuRatios_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRatios.Click
        Try
            Dim res As String = ""
            If Not (txtFL.Text = "" Or txtBPD.Text = "") Then
                res = "BPD / FL = " & CStr(Math.Round(CDbl(txtBPD.Text) / CDbl(txtFL.Text), 2))
            End If
            If Not (txtFL.Text = "" Or txtHC.Text = "") Then
                res &= vbCrLf & "HC / FL = " & CStr(Math.Round(CDbl(txtHC.Text) / CDbl(txtFL.Text), 2))
            End If
            If Not (txtAC.Text = "" Or txtBPD.Text = "") Then
                res &= vbCrLf & "BPD / AC = " & CStr(Math.Round(CDbl(txtBPD.Text) / CDbl(txtAC.Text), 2))
            End If
            If Not (txtAC.Text = "" Or txtHC.Text = "") Then
                res &= vbCrLf & "HC / AC = " & CStr(Math.Round(CDbl(txtHC.Text) / CDbl(txtAC.Text), 2))
            End If
            If res <> "" Then
                MsgBox(res, MsgBoxStyle.Information, "Fetal Biometry")
            Else
                MsgBox("Enter data first.", MsgBoxStyle.Information, "Fetal Biometry")
            End If
        Catch
            MsgBox("Invalid Parameters", MsgBoxStyle.Information, "Fetal Biometry")
        End Try
    End Sub

    ''' <summary>
    ''' Marks a known weight and age on the weight graph only, reading the result boxes as input.
    ''' The checks run in order: both boxes filled, not the same pair Calc just drew, weight within
    ''' 0 to 5000, and age within 15 to 45 weeks.
    ''' </summary>
    Private Sub btnDraw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDraw.Click
        Try
            If txtResultWeight.Text = "" Or txtResultAge.Text = "" Then
                MsgBox("Use Draw button when you know the weight and age and fill the data in the Results fields. Otherwise use the Calc button.", MsgBoxStyle.Information, "Fetal Biometry")
                Exit Sub
            End If
            If txtResultWeight.Text = lastWeight And txtResultAge.Text = lastAge Then
                MsgBox("Points were already drawn when Calc button was pressed.", MsgBoxStyle.Information, "Fetal Biometry")
                Exit Sub
            End If
            ' Warnings are cleared before validation, so a rejected entry still leaves an empty
            ' warnings box. The result boxes are kept because they are the input.
            ClearResults(True)
            Dim age, wei As Single
            wei = CSng(txtResultWeight.Text)
            If wei > 5000 Or wei < 0 Then
                MsgBox("Invalid Weight", MsgBoxStyle.Information, "Fetal Biometry")
                Exit Sub
            End If
            ' Age text goes through WeekstoAge, so "30+2" is read as about 30.29. Unparseable text
            ' yields 0 and fails the 15-week lower bound.
            age = WeekstoAge(txtResultAge.Text)
            If age > 45 Or age < 15 Then
                MsgBox("Invalid Age", MsgBoxStyle.Information, "Fetal Biometry")
                Exit Sub
            End If
            txtWarnings.Text = graphWeight.MarkPoint(age, wei)
            If txtWarnings.Text <> "" Then Timer.Enabled = True
            MsgBox("Point drawn", MsgBoxStyle.Information, "Fetal Biometry")
            txtResultWeight.Focus()
        Catch
            MsgBox("Invalid Parameters", MsgBoxStyle.Information, "Fetal Biometry")
        End Try
    End Sub


End Class
