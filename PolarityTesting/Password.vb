''' <summary>
''' Asks for the supervisor password. The right one (Globals.superPwd) unlocks the settings groups
''' of the main window; a wrong one says so and unlocks nothing.
''' </summary>
Public Class Password

    ''' <summary>
    ''' The default instance is hidden, not disposed, after ShowDialog, so the box and the message
    ''' are cleared every time the dialog becomes visible rather than only on Load.
    ''' </summary>
    Private Sub Password_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then
            tbPassword.Clear()
            lblMessage.Text = ""
            tbPassword.Focus()
        End If
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' VB string comparison treats Nothing as "", so with no password stored an empty entry
        ' unlocks.
        If tbPassword.Text = Globals.superPwd Then
            Globals.unlocked = True
            frmPolarity.ChangeEnableStatus(True)
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Else
            lblMessage.ForeColor = Color.FromArgb(255, 110, 110)
            lblMessage.Text = "Incorrect password"
            tbPassword.Clear()
            tbPassword.Focus()
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
