Partial Class Form1
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button0 As System.Windows.Forms.Button
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtBPD As System.Windows.Forms.TextBox
    Friend WithEvents txtAC As System.Windows.Forms.TextBox
    Friend WithEvents txtHC As System.Windows.Forms.TextBox
    Friend WithEvents txtFL As System.Windows.Forms.TextBox
    Friend WithEvents lblResults As System.Windows.Forms.Label
    Friend WithEvents ButtonBS As System.Windows.Forms.Button
    Friend WithEvents ButtonTab As System.Windows.Forms.Button
    Friend WithEvents ButtonPLUS As System.Windows.Forms.Button
    Friend WithEvents btnCalc As System.Windows.Forms.Button
    Friend WithEvents mnuGraphs As System.Windows.Forms.MenuItem
    Friend WithEvents btnDraw As System.Windows.Forms.Button
    Friend WithEvents mnuBPD As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAC As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHC As System.Windows.Forms.MenuItem
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents mnuFL As System.Windows.Forms.MenuItem
    Friend WithEvents mnuWeight As System.Windows.Forms.MenuItem
    Friend WithEvents txtResultWeight As System.Windows.Forms.TextBox
    Friend WithEvents txtResultAge As System.Windows.Forms.TextBox
    Friend WithEvents txtWeek As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtWarnings As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents mnuRatios As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClear As System.Windows.Forms.MenuItem
    Friend WithEvents Timer As System.Windows.Forms.Timer
    Friend WithEvents mnuRegister As System.Windows.Forms.MenuItem
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.mnuGraphs = New System.Windows.Forms.MenuItem()
        Me.mnuWeight = New System.Windows.Forms.MenuItem()
        Me.mnuBPD = New System.Windows.Forms.MenuItem()
        Me.mnuHC = New System.Windows.Forms.MenuItem()
        Me.mnuAC = New System.Windows.Forms.MenuItem()
        Me.mnuFL = New System.Windows.Forms.MenuItem()
        Me.mnuClear = New System.Windows.Forms.MenuItem()
        Me.mnuRatios = New System.Windows.Forms.MenuItem()
        Me.mnuRegister = New System.Windows.Forms.MenuItem()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button0 = New System.Windows.Forms.Button()
        Me.ButtonBS = New System.Windows.Forms.Button()
        Me.ButtonTab = New System.Windows.Forms.Button()
        Me.txtBPD = New System.Windows.Forms.TextBox()
        Me.txtAC = New System.Windows.Forms.TextBox()
        Me.txtHC = New System.Windows.Forms.TextBox()
        Me.txtFL = New System.Windows.Forms.TextBox()
        Me.txtWeek = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ButtonPLUS = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblResults = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtResultWeight = New System.Windows.Forms.TextBox()
        Me.txtResultAge = New System.Windows.Forms.TextBox()
        Me.btnCalc = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtWarnings = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Timer = New System.Windows.Forms.Timer()
        Me.btnDraw = New System.Windows.Forms.Button()
        Me.MainMenu1.MenuItems.Add(Me.mnuGraphs)
        Me.MainMenu1.MenuItems.Add(Me.mnuClear)
        Me.MainMenu1.MenuItems.Add(Me.mnuRatios)
        Me.MainMenu1.MenuItems.Add(Me.mnuRegister)
        Me.mnuGraphs.MenuItems.Add(Me.mnuWeight)
        Me.mnuGraphs.MenuItems.Add(Me.mnuBPD)
        Me.mnuGraphs.MenuItems.Add(Me.mnuHC)
        Me.mnuGraphs.MenuItems.Add(Me.mnuAC)
        Me.mnuGraphs.MenuItems.Add(Me.mnuFL)
        Me.mnuGraphs.Text = "Graphs"
        Me.mnuWeight.Text = "Weight"
        Me.mnuBPD.Text = "BPD"
        Me.mnuHC.Text = "HC"
        Me.mnuAC.Text = "AC"
        Me.mnuFL.Text = "FL"
        Me.mnuClear.Text = "Clear"
        Me.mnuRatios.Text = "Ratios"
        Me.mnuRegister.Text = "Register"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(105, 5)
        Me.Button1.Size = New System.Drawing.Size(32, 32)
        Me.Button1.Text = "1"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(137, 5)
        Me.Button2.Size = New System.Drawing.Size(32, 32)
        Me.Button2.Text = "2"
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(169, 37)
        Me.Button6.Size = New System.Drawing.Size(32, 32)
        Me.Button6.Text = "6"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(169, 5)
        Me.Button3.Size = New System.Drawing.Size(32, 32)
        Me.Button3.Text = "3"
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(137, 37)
        Me.Button5.Size = New System.Drawing.Size(32, 32)
        Me.Button5.Text = "5"
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(105, 37)
        Me.Button4.Size = New System.Drawing.Size(32, 32)
        Me.Button4.Text = "4"
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(105, 69)
        Me.Button7.Size = New System.Drawing.Size(32, 32)
        Me.Button7.Text = "7"
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(137, 69)
        Me.Button8.Size = New System.Drawing.Size(32, 32)
        Me.Button8.Text = "8"
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(169, 69)
        Me.Button9.Size = New System.Drawing.Size(32, 32)
        Me.Button9.Text = "9"
        '
        'Button0
        '
        Me.Button0.Location = New System.Drawing.Point(105, 101)
        Me.Button0.Size = New System.Drawing.Size(32, 32)
        Me.Button0.Text = "0"
        '
        'ButtonBS
        '
        Me.ButtonBS.Location = New System.Drawing.Point(169, 101)
        Me.ButtonBS.Size = New System.Drawing.Size(32, 32)
        Me.ButtonBS.Text = "<--"
        '
        'ButtonTab
        '
        Me.ButtonTab.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.ButtonTab.Location = New System.Drawing.Point(201, 5)
        Me.ButtonTab.Size = New System.Drawing.Size(34, 64)
        Me.ButtonTab.Text = "Tab"
        '
        'txtBPD
        '
        Me.txtBPD.Location = New System.Drawing.Point(60, 4)
        Me.txtBPD.Size = New System.Drawing.Size(38, 22)
        Me.txtBPD.Text = ""
        '
        'txtAC
        '
        Me.txtAC.Location = New System.Drawing.Point(60, 52)
        Me.txtAC.Size = New System.Drawing.Size(38, 22)
        Me.txtAC.Text = ""
        '
        'txtHC
        '
        Me.txtHC.Location = New System.Drawing.Point(60, 28)
        Me.txtHC.Size = New System.Drawing.Size(38, 22)
        Me.txtHC.Text = ""
        '
        'txtFL
        '
        Me.txtFL.Location = New System.Drawing.Point(60, 76)
        Me.txtFL.Size = New System.Drawing.Size(38, 22)
        Me.txtFL.Text = ""
        '
        'txtWeek
        '
        Me.txtWeek.Location = New System.Drawing.Point(60, 100)
        Me.txtWeek.Size = New System.Drawing.Size(38, 22)
        Me.txtWeek.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(2, 5)
        Me.Label1.Size = New System.Drawing.Size(64, 24)
        Me.Label1.Text = "BPD(mm)"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(2, 52)
        Me.Label2.Size = New System.Drawing.Size(56, 24)
        Me.Label2.Text = "AC(mm)"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(2, 28)
        Me.Label3.Size = New System.Drawing.Size(56, 24)
        Me.Label3.Text = "HC(mm)"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(2, 77)
        Me.Label4.Size = New System.Drawing.Size(56, 24)
        Me.Label4.Text = "FL(mm)"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(2, 96)
        Me.Label5.Size = New System.Drawing.Size(56, 32)
        Me.Label5.Text = "Known Age"
        '
        'ButtonPLUS
        '
        Me.ButtonPLUS.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.ButtonPLUS.Location = New System.Drawing.Point(137, 101)
        Me.ButtonPLUS.Size = New System.Drawing.Size(32, 32)
        Me.ButtonPLUS.Text = "+"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.Label6.Location = New System.Drawing.Point(36, 128)
        Me.Label6.Size = New System.Drawing.Size(76, 13)
        Me.Label6.Text = "Weeks + Days"
        '
        'lblResults
        '
        Me.lblResults.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline)
        Me.lblResults.Location = New System.Drawing.Point(4, 144)
        Me.lblResults.Size = New System.Drawing.Size(116, 16)
        Me.lblResults.Text = "Results"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(4, 164)
        Me.Label8.Size = New System.Drawing.Size(64, 24)
        Me.Label8.Text = "Weight(g)"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(4, 188)
        Me.Label9.Size = New System.Drawing.Size(64, 16)
        Me.Label9.Text = "Age"
        '
        'txtResultWeight
        '
        Me.txtResultWeight.Location = New System.Drawing.Point(68, 164)
        Me.txtResultWeight.Size = New System.Drawing.Size(43, 22)
        Me.txtResultWeight.Text = ""
        '
        'txtResultAge
        '
        Me.txtResultAge.Location = New System.Drawing.Point(68, 188)
        Me.txtResultAge.Size = New System.Drawing.Size(43, 22)
        Me.txtResultAge.Text = ""
        '
        'btnCalc
        '
        Me.btnCalc.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnCalc.Location = New System.Drawing.Point(201, 69)
        Me.btnCalc.Size = New System.Drawing.Size(34, 64)
        Me.btnCalc.Text = "Calc"
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline)
        Me.Label10.Location = New System.Drawing.Point(144, 144)
        Me.Label10.Size = New System.Drawing.Size(64, 16)
        Me.Label10.Text = "Warnings"
        '
        'txtWarnings
        '
        Me.txtWarnings.ForeColor = System.Drawing.Color.Red
        Me.txtWarnings.Location = New System.Drawing.Point(120, 164)
        Me.txtWarnings.Multiline = True
        Me.txtWarnings.Size = New System.Drawing.Size(116, 92)
        Me.txtWarnings.Text = ""
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.Label11.Location = New System.Drawing.Point(48, 212)
        Me.Label11.Size = New System.Drawing.Size(76, 13)
        Me.Label11.Text = "Weeks + Days"
        '
        'Timer
        '
        Me.Timer.Interval = 500
        '
        'btnDraw
        '
        Me.btnDraw.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnDraw.Location = New System.Drawing.Point(4, 228)
        Me.btnDraw.Size = New System.Drawing.Size(44, 24)
        Me.btnDraw.Text = "Draw"
        '
        'Form1
        '
        Me.BackColor = System.Drawing.Color.LightGray
        Me.Controls.Add(Me.btnDraw)
        Me.Controls.Add(Me.Button0)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtWarnings)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.btnCalc)
        Me.Controls.Add(Me.txtResultAge)
        Me.Controls.Add(Me.txtResultWeight)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.lblResults)
        Me.Controls.Add(Me.ButtonPLUS)
        Me.Controls.Add(Me.txtBPD)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtWeek)
        Me.Controls.Add(Me.txtFL)
        Me.Controls.Add(Me.txtHC)
        Me.Controls.Add(Me.txtAC)
        Me.Controls.Add(Me.ButtonTab)
        Me.Controls.Add(Me.ButtonBS)
        Me.Controls.Add(Me.Button9)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label1)
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Text = "Fetal Biometry"

    End Sub

End Class
