''' <summary>
''' The way to OptionForm (package loaded) and frmUpdateGenerate (none): the password's MD5 over
''' UTF-8 must equal the Password value that MiniFB's GetDataFromReg keeps in the registry.
''' </summary>
Public Class frmLogin

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        Dim stored As Byte() = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\MiniFB_ctrl", "Password", Nothing)
        Dim md5 As New System.Security.Cryptography.MD5CryptoServiceProvider
        Dim typed As Byte() = md5.ComputeHash(System.Text.Encoding.UTF8.GetBytes(PasswordTextBox.Text))
        PasswordTextBox.Text = ""
        If stored Is Nothing OrElse Not typed.SequenceEqual(stored) Then
            MsgBox("Wrong password", MsgBoxStyle.Information, "LOGIN")
            Exit Sub
        End If
        Me.Close()
        If Form1.parameters.config.name <> "" Then
            OptionForm.Show()
        Else
            frmUpdateGenerate.Show()
        End If
    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        Me.Close()
    End Sub
End Class
