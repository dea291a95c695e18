''' <summary>
''' Registers the program by showing the device ID from the given Registration object and checking
''' the typed key against the key derived from that ID; a match saves the key and marks the object
''' registered.
''' </summary>
Public Class frmRegister
    Dim Reg As Registration
    Public Sub New(ByVal ClassRegistration As Registration)
        Reg = ClassRegistration

        InitializeComponent()
        ' The ID is filled after InitializeComponent, since txtID exists only then.
        txtID.Text = Reg.FindDeviceId().ToString()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        txtKey.Text = ""
        Me.Close()
    End Sub

    Private Sub btnRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegister.Click
        Try
            ' Non-numeric or oversized text makes CInt or CLng throw, which the Catch reports as a
            ' failure, not a wrong key.
            If Reg.KeyFromID(CInt(txtID.Text)) = CLng(txtKey.Text) Then
                Reg.WriteRegistration(CLng(txtKey.Text))
                MsgBox("Registration Succeed!", MsgBoxStyle.Information, "Fetal Biometry")
                ' The status is kept on the passed-in Registration object, not on this form.
                Reg.RegStatus = Registration.RegisterResult.Registered
                Me.Close()

            Else
                MsgBox("Wrong key.", MsgBoxStyle.Information, "Fetal Biometry")
            End If
        Catch ex As Exception
            MsgBox("Registration Failed.", MsgBoxStyle.Exclamation, "Fetal Biometry")
        End Try


    End Sub

    Private Sub mnuHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelp.Click
        Dim MsgStr As String = "After purhcasing the software (www.pocketgear.com), you`ll recieve an E-mail." & vbCrLf
        MsgStr &= "Send the number written in the ""Your ID"" field to the E-mail." & vbCrLf
        MsgStr &= "Enter the key you recieved in the ""Key"" field."
        MsgBox(MsgStr, MsgBoxStyle.Information, "Registration Help")
    End Sub
End Class
