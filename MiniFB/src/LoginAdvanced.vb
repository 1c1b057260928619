Imports System.Resources
Imports System.Security.Cryptography
Imports System.Text


Public Class LoginAdvanced

    ''' <summary>
    ''' Hashes the typed password's UTF-8 bytes with MD5 and compares the digest with the stored
    ''' advanced-password hash; a match turns on advanced mode and checks its tray menu item, while
    ''' a mismatch shows the localized wrong-password message.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        'Controlliamo Password
        Dim msgText As String
        Dim msgTitle As String
        Dim passwordText As String
        passwordText = PasswordTextBox.Text

        Dim encode As New UTF8Encoding
        Using md5 As New MD5CryptoServiceProvider
            If ArraysEqual(md5.ComputeHash(encode.GetBytes(passwordText)), MiniFBTray.pOption.advancedPassword) Then
                MiniFBTray.advanced_mode = True
                MiniFBTray.mnuContAdvanced.Checked = True
            Else
                msgText = MiniFBTray._resources.GetString("WrongPsw")
                msgTitle = "LOGIN"
                MsgBox(msgText, MsgBoxStyle.SystemModal Or MsgBoxStyle.Information, msgTitle)
            End If
        End Using


        ' The form closes after either outcome, so each opening allows a single attempt.
        Me.Close()

    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        Me.Close()
    End Sub

    Private Sub LoginAdvanced_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' Clearing this flag when the form is disposed lets the login form be opened again.
        MiniFBTray.GUILogin_open = False
    End Sub

    Private Sub LoginAdvanced_KeyPress(sender As Object, e As Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

        ' Any key press also clears the flag, even though the form stays open.
        MiniFBTray.GUILogin_open = False
    End Sub

    Private Sub LoginAdvanced_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Dim img As Image = My.Resources.logo_ico

        'MULTI-Language
        Cancel.Text = MiniFBTray._resources.GetString("Cancel")
        LogoPictureBox.Image = img
    End Sub

    ''' <summary>
    ''' Both Nothing counts as equal through the reference check; otherwise any Nothing, a length
    ''' mismatch (16 against 15 bytes) or one differing byte gives False.
    ''' </summary>
    Public Shared Function ArraysEqual(ByVal first As Byte(), ByVal second As Byte()) As Boolean

        If (first Is second) Then
            Return True
        End If

        If (first Is Nothing OrElse second Is Nothing) Then
            Return False
        End If

        If (first.Length <> second.Length) Then
            Return False
        End If

        For i As Integer = 0 To first.Length - 1
            If (first(i) <> second(i)) Then
                Return False
            End If
        Next

        Return True

    End Function

End Class
