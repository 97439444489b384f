''' <summary>
''' A fresh user's Polarity folder for each test: the program builds its paths as
''' "C:\Users\<user>\Documents\Polarity\...", which under Mono are plain file names in the working
''' folder, so each test gets its own working folder. Message boxes that the program shows are
''' answered with Cancel and their captions recorded.
''' </summary>
Friend Module Home
    Friend ReadOnly Folder As String = "C:\Users\" & Environment.UserName & "\Documents\Polarity\"
    Friend Captions As New List(Of String)
    Private WithEvents answerer As Timer

    Friend Sub NewHome(Optional settingsXml As String = Nothing, Optional configXml As String = Nothing)
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "polarity-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(dir)
        Environment.CurrentDirectory = dir
        If settingsXml IsNot Nothing Then IO.File.WriteAllText(Folder & "settings.xml", settingsXml)
        If configXml IsNot Nothing Then IO.File.WriteAllText(Folder & "config.xml", configXml)
        PolarityTesting.My.MyProject.Forms.frmPolarity = Nothing
        Globals.gSettings = New clsSettings
        Captions.Clear()
        If answerer Is Nothing Then answerer = New Timer With {.Interval = 50, .Enabled = True}
    End Sub

    ''' <summary>
    ''' The main window as the program starts it: its default instance, shown, so frmPolarity_Load runs.
    ''' </summary>
    Friend Function OpenMain() As frmPolarity
        Dim main As frmPolarity = PolarityTesting.My.MyProject.Forms.frmPolarity
        main.Show()
        Return main
    End Function

    Friend Function Settings(configFile As String, Optional devices As String = "") As String
        Return "<?xml version=""1.0"" encoding=""utf-8""?>" & vbLf & "<root>" & vbLf &
            "  <devices>" & devices & "</devices>" & vbLf &
            "  <ConfigFile>" & configFile & "</ConfigFile>" & vbLf & "</root>"
    End Function

    ''' <summary>
    ''' A click as the user makes it on a control that has no PerformClick, such as a label.
    ''' </summary>
    Friend Sub ClickOn(target As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, {EventArgs.Empty})
    End Sub

    Private Sub answerer_Tick(sender As Object, e As EventArgs) Handles answerer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().Name = "MessageBoxForm" Then
                Captions.Add(f.Text)
                f.DialogResult = DialogResult.Cancel
            End If
        Next
    End Sub
End Module
