''' <summary>
''' Shows the program's title, version, company, copyright and description, all taken from the
''' assembly attributes through My.Application.Info.
''' </summary>
Public Class AboutBox1

    Private Sub AboutBox1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim info = My.Application.Info
        ' An empty AssemblyTitle falls back to the file name, as Windows does for the window title.
        Dim title As String = If(String.IsNullOrEmpty(info.Title), info.AssemblyName, info.Title)

        Me.Text = "About " & title
        lblTitle.Text = title
        lblVersion.Text = "Version " & info.Version.ToString()
        lblCompany.Text = info.CompanyName
        lblCopyright.Text = info.Copyright
        tbDescription.Text = info.Description
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub
End Class
