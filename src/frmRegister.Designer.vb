Partial Class frmRegister
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtID As System.Windows.Forms.TextBox
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents btnRegister As System.Windows.Forms.Button
    Friend WithEvents txtKey As System.Windows.Forms.TextBox
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtID = New System.Windows.Forms.TextBox()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.mnuHelp = New System.Windows.Forms.MenuItem()
        Me.txtKey = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnRegister = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 56)
        Me.Label1.Size = New System.Drawing.Size(64, 24)
        Me.Label1.Text = "Your ID:"
        '
        'txtID
        '
        Me.txtID.Location = New System.Drawing.Point(80, 56)
        Me.txtID.ReadOnly = True
        Me.txtID.Size = New System.Drawing.Size(111, 22)
        Me.txtID.Text = ""
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.mnuHelp)
        '
        'mnuHelp
        '
        Me.mnuHelp.Text = "Help"
        '
        'txtKey
        '
        Me.txtKey.Location = New System.Drawing.Point(80, 88)
        Me.txtKey.Size = New System.Drawing.Size(111, 22)
        Me.txtKey.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(24, 88)
        Me.Label2.Size = New System.Drawing.Size(48, 24)
        Me.Label2.Text = "Key:"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(120, 144)
        Me.btnCancel.Size = New System.Drawing.Size(72, 40)
        Me.btnCancel.Text = "Cancel"
        '
        'btnRegister
        '
        Me.btnRegister.Location = New System.Drawing.Point(32, 144)
        Me.btnRegister.Size = New System.Drawing.Size(72, 40)
        Me.btnRegister.Text = "Register"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Underline)
        Me.Label3.Location = New System.Drawing.Point(40, 16)
        Me.Label3.Size = New System.Drawing.Size(168, 24)
        Me.Label3.Text = "Registration Form"
        '
        'frmRegister
        '
        Me.BackColor = System.Drawing.Color.LightGray
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnRegister)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtKey)
        Me.Controls.Add(Me.txtID)
        Me.Controls.Add(Me.Label1)
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Text = "Fetal Biometry"

    End Sub

#End Region

End Class
