Friend Class frmPassword
    'implement form translation
    Private Sub frmPassword_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        oLang.LoadLanguage(Me)
    End Sub

    'handle pressing enter
    Private Sub txtPassword_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPassword.KeyUp
        ' Enter acts as the OK button.
        If (e.KeyCode = Keys.Enter) Then btnOK_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Hides rather than disposes, so the caller can still read the entered password.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        'hide this form by ending the dialog (Hide alone leaves the other windows disabled under Mono)
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
