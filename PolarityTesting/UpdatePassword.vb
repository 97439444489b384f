''' <summary>
''' Sets a new supervisor password, typed twice. Only two equal entries change Globals.superPwd;
''' the settings Save (svSettings) then writes it to settings.xml.
''' </summary>
Public Class UpdatePassword

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If tbNew.Text = tbConfirm.Text Then
            Globals.superPwd = tbNew.Text
            Me.Close()
        Else
            lblMessage.Text = "Passwords do not match"
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
