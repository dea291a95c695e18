Partial Class frmGraph
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The graph belongs to Form1 and opens again in the next window, so it is not disposed here.
        Me.Controls.Remove(graph)
        MyBase.Dispose(disposing)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(107, 4)
        Me.Label1.Size = New System.Drawing.Size(95, 20)
        Me.Label1.Text = "Label1"
        '
        'frmGraph
        '
        Me.BackColor = System.Drawing.Color.LightGray
        Me.ClientSize = New System.Drawing.Size(240, 288)
        Me.Controls.Add(Me.Label1)
        Me.MinimizeBox = False
        Me.Text = "Fetal Biometry"

    End Sub

#End Region

End Class
