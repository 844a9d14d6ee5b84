''' <summary>
''' Asks the password of the admin menu. DialogResult.OK only for the password of the setting
''' AdminPassword; a wrong one is told and closes with Cancel.
''' </summary>
Public Class InputPassword

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If txtPassword.Text = My.Settings.AdminPassword Then
            DialogResult = DialogResult.OK
        Else
            MsgBox("パスワードが違います。", MsgBoxStyle.Exclamation, "AI 発注システム")
            DialogResult = DialogResult.Cancel
        End If
    End Sub
End Class
