''' <summary>
''' Small OK/Cancel message box in the program's dark look. The caller puts the message in Text
''' and calls ShowDialog; OK and Cancel return DialogResult.OK and DialogResult.Cancel, which have
''' the same values as MsgBoxResult.Ok and MsgBoxResult.Cancel. One instance may be shown again
''' with a new message.
''' </summary>
Public Class msgForm

    ''' <summary>
    ''' The message label follows Text, so setting Text before ShowDialog is all a caller does.
    ''' </summary>
    Protected Overrides Sub OnTextChanged(e As EventArgs)
        MyBase.OnTextChanged(e)
        If lblMessage IsNot Nothing Then lblMessage.Text = Me.Text
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub msgForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        btnOK.Focus()
    End Sub
End Class
