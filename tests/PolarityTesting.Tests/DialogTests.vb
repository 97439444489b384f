''' <summary>
''' The supervisor password dialogs, driven through their own boxes and buttons. They create forms,
''' so DISPLAY must be set (run under xvfb-run).
''' </summary>
Public Class DialogTests

    ''' <summary>
    ''' Password unlocks through the main window's default instance, as btnSupervisor_Click uses it.
    ''' </summary>
    Private Function LockedMainWindow() As frmPolarity
        Dim main = PolarityTesting.My.MyProject.Forms.frmPolarity
        ' The default instance outlives a single test, so the unlocked flag and the group boxes
        ' are reset here; otherwise an earlier unlock would make the wrong-password checks pass or
        ' fail by chance.
        Globals.unlocked = False
        main.ChangeEnableStatus(False)
        Return main
    End Function

    Private Sub EnterPassword(text As String)
        Using dlg As New Password
            ' Shown first because PerformClick raises Click only when the button can be selected,
            ' which needs a visible form.
            dlg.Show()
            dlg.tbPassword.Text = text
            dlg.btnOK.PerformClick()
        End Using
    End Sub

    <Fact>
    Public Sub WrongPasswordLeavesSettingsLocked()
        ' Globals is shared across tests, so each test sets the password it checks against.
        Globals.superPwd = "secret"
        Dim main = LockedMainWindow()

        EnterPassword("wrong")

        Assert.False(Globals.unlocked)
        Assert.False(main.gbMisc.Enabled)
        Assert.False(main.gbCust.Enabled)
    End Sub

    <Fact>
    Public Sub RightPasswordUnlocksSettings()
        Globals.superPwd = "secret"
        Dim main = LockedMainWindow()

        EnterPassword("secret")

        Assert.True(Globals.unlocked)
        Assert.True(main.gbMisc.Enabled)
        Assert.True(main.gbCust.Enabled)
    End Sub

    <Fact>
    Public Sub MismatchedNewPasswordChangesNothing()
        ' A known starting value lets the assert tell an unchanged password from a replaced one.
        Globals.superPwd = "old"
        Using dlg As New UpdatePassword
            dlg.Show()
            dlg.tbNew.Text = "new1"
            dlg.tbConfirm.Text = "new2"
            dlg.btnOK.PerformClick()

            Assert.Equal("old", Globals.superPwd)
            ' A mismatch leaves the dialog open so the new password can be typed again.
            Assert.True(dlg.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub MatchingNewPasswordBecomesSupervisorPassword()
        Globals.superPwd = "old"
        Using dlg As New UpdatePassword
            dlg.Show()
            dlg.tbNew.Text = "new1"
            dlg.tbConfirm.Text = "new1"
            dlg.btnOK.PerformClick()

            Assert.Equal("new1", Globals.superPwd)
        End Using
    End Sub
End Class
