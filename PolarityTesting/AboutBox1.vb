''' <summary>
''' Shows the program's title, version, company, copyright and description, all taken from the
''' assembly attributes through My.Application.Info.
''' </summary>
Public Class AboutBox1

    Private Sub AboutBox1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim info = My.Application.Info
        Me.Text = "About " & info.Title
        lblTitle.Text = info.Title
        lblVersion.Text = "Version " & info.Version.ToString()
        lblCompany.Text = info.CompanyName
        lblCopyright.Text = info.Copyright
        tbDescription.Text = info.Description
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub
End Class
