''' <summary>
''' The rules under the start and the header boxes: which custom cable types config.xml offers,
''' which units count as connected, and how header names and scanned codes reach the main window.
''' </summary>
Public Class SettingsRulesTests

    ''' <summary>
    ''' Wraps the given type fragments in one root element, so Config() with no arguments gives a
    ''' file with no custom cable types.
    ''' </summary>
    Private Shared Function Config(ParamArray types As String()) As String
        Return "<root>" & String.Join("", types) & "</root>"
    End Function

    ''' <summary>
    ''' Builds a type with count straight pairs, i to i, ending each from, to and pair element with
    ''' a line feed; CableType("X", 2) holds the pairs 1 to 1 and 2 to 2.
    ''' </summary>
    Private Shared Function CableType(name As String, count As Integer) As String
        Return "<type name=""" & name & """>" &
            String.Concat(Enumerable.Range(1, count).Select(Function(i) "<pair>" & vbLf & "<from>" & i & "</from>" & vbLf & "<to>" & i & "</to>" & vbLf & "</pair>" & vbLf)) & "</type>"
    End Function

    ''' <summary>
    ''' The main window with one 12-channel unit that is known but not probed.
    ''' </summary>
    Private Shared Function MainWithTwelveChannels() As frmPolarity
        NewHome(Settings(Folder & "config.xml"), Config())
        Dim main = OpenMain()
        ' The unit is added after the window has opened, so it is never probed, and its Channels
        ' value of 12 is what the cable type filter compares against.
        Globals.gSettings.DeviceList.Add(New PT1("127.0.0.1", True, 5025) With {.Channels = 12})
        Return main
    End Function

    <Fact>
    Public Sub ConfigOffersOnlyTypesThatFitTheConnectedChannels()
        Dim main = MainWithTwelveChannels()
        ' Custom24 needs 24 channels, more than the single 12-channel unit has, so only Custom12
        ' may follow the three built-in types.
        IO.File.WriteAllText(Folder & "config.xml", Config(CableType("Custom12", 12), CableType("Custom24", 24)))

        main.readFile(Folder & "config.xml")

        Assert.Equal({"Cable Type A", "Cable Type B", "Cable Type C", "Custom12"}, main.cmbCable.Items.Cast(Of String))
        ' Both custom types still end up in Globals.tests, even though the list offers only one of
        ' them.
        Assert.Equal(2, Globals.tests.Count)
    End Sub

    <Theory>
    <InlineData("<root><pair><from>1</from><to>1</to></pair><type name=""T""></type></root>")>
    <InlineData("<root><type name=""T""><pair>" & vbLf & "<from>1</from>" & vbLf & "<to>one</to>" & vbLf & "</pair></type></root>")>
    Public Sub PairBeforeAnyTypeOrTextInAPairFailsTheLoad(content As String)
        Dim main = MainWithTwelveChannels()
        IO.File.WriteAllText(Folder & "config.xml", content)

        main.readFile(Folder & "config.xml")

        Assert.Equal({"Cable Type A", "Cable Type B", "Cable Type C"}, main.cmbCable.Items.Cast(Of String))
        Assert.NotEmpty(Captions)
    End Sub

    <Fact>
    Public Sub OnlyUnitsWithAnAddressCountAsConnected()
        NewHome()
        ' With an empty device list, -1 (any unit) does not count as connected.
        Assert.False(Globals.CheckNonEmptyPort(-1))

        Dim released As New PT1("127.0.0.1", True, 5025)
        released.Release()
        Globals.gSettings.DeviceList.Add(released)
        Assert.False(Globals.CheckNonEmptyPort(-1))

        Globals.gSettings.DeviceList.Add(New PT1("127.0.0.1", True, 5025))
        ' Index 0 is the released unit and does not count, index 1 counts, -1 counts because one
        ' unit does, and index 2 lies past the end of the list.
        Assert.False(Globals.CheckNonEmptyPort(0))
        Assert.True(Globals.CheckNonEmptyPort(1))
        Assert.True(Globals.CheckNonEmptyPort(-1))
        Assert.False(Globals.CheckNonEmptyPort(2))
    End Sub

    <Fact>
    Public Sub HeaderNamesReachTheHeaderLabels()
        ' There are seven header fields, and "--" marks an unused one, whose box is hidden.
        Dim fields = {"Cable ID", "Lot", "--", "--", "--", "--", "--"}
        NewHome(Settings(Folder & "config.xml").Replace("<devices>",
            "<headerconfigs activeheader=""Line 2""><headers name=""Line 2"" barcodelength=""0"" configid="""" testtype="""">" & vbLf &
            String.Join(vbLf, fields.Select(Function(f) "<field name=""" & f & """ startindex=""0"" endindex=""0"">False</field>")) &
            vbLf & "</headers></headerconfigs>" & vbLf & "<devices>"), Config())

        Dim main = OpenMain()

        Assert.Equal("Cable ID", main.lblCust1.Text)
        Assert.Equal("Lot", main.lblCust2.Text)
        Assert.False(main.tbCust3.Visible)
    End Sub

    <Fact>
    Public Sub ScannedCodeFillsHeaderBoxesOfTheConfigurationSavedInBarcodeConfig()
        NewHome(Settings(Folder & "config.xml"), Config())
        Dim main = OpenMain()
        Dim dialog = PolarityTesting.My.MyProject.Forms.BarcodeConfig
        dialog.Show()
        dialog.btnNew.PerformClick()
        dialog.tbName.Text = "Trunk"
        dialog.tbConfigID.Text = "TR"
        dialog.tbField1.Text = "Part"
        dialog.nudStart1.Value = 2
        dialog.nudEnd1.Value = 6
        dialog.tbField2.Text = "Serial"
        dialog.nudStart2.Value = 6
        dialog.nudEnd2.Value = 9
        dialog.btnSave.PerformClick()
        dialog.Close()
        ' Closing saves settings.xml; the next start reads the configurations back.
        ClickOn(main.lblClose)
        ' Dropping the cached form and the settings makes the next window read the saved
        ' configurations from settings.xml.
        PolarityTesting.My.MyProject.Forms.frmPolarity = Nothing
        Globals.gSettings = New clsSettings
        main = OpenMain()
        Globals.gSettings.SwitchActiveHeaderConfig("Trunk")

        ' The code does not start with the config ID TR, so it matches no configuration and the
        ' active one stays Trunk.
        Scan(main, "XX1234567")
        Assert.Equal("Trunk", Globals.gSettings.ActiveHeaderConfig.name)

        ' Indexes are zero-based and the end is exclusive: characters 2 to 6 of "TR1234567" are
        ' "1234", and 6 to 9 are "567".
        Scan(main, "TR1234567")
        Assert.Equal("1234", main.tbCust1.Text)
        Assert.Equal("567", main.tbCust2.Text)
        Assert.Equal("Serial", main.lblCust2.Text)
    End Sub

    ' A configuration whose cable type the list lacks is refused: the boxes stay empty and the
    ' cable stays as it was.
    <Fact>
    Public Sub ScannedCodeOfAConfigurationWithAnUnknownCableTypeFillsNothing()
        ' The cable type "Cable Type Z" is not in the cable list, and each of the seven fields
        ' takes characters 0 to 2.
        NewHome(Settings(Folder & "config.xml").Replace("<devices>",
            "<headerconfigs activeheader=""Z""><headers name=""Z"" barcodelength=""0"" configid=""ZZ"" testtype=""Cable Type Z"">" & vbLf &
            String.Concat(Enumerable.Range(0, 7).Select(Function(i) "<field name=""F" & i & """ startindex=""0"" endindex=""2"">False</field>" & vbLf)) &
            "</headers></headerconfigs>" & vbLf & "<devices>"), Config())
        Dim main = OpenMain()

        Scan(main, "ZZ1234")

        Assert.Equal("", main.tbCust1.Text)
        Assert.Equal("Cable Type A", main.cmbCable.SelectedItem)
    End Sub

    ' The panel's boxes are filled only when it opens; a close before that keeps the saved flags.
    <Fact>
    Public Sub FlagsSurviveACloseBeforeTheSettingsPanelOpens()
        Dim flags = {"cbOverwrite_Checked", "chkEnableDetail_Checked", "chkOrganizeByConfig_Checked", "cbBeep_Checked", "cbForce1_Checked"}
        NewHome(Settings(Folder & "config.xml").Replace("<devices>", String.Concat(flags.Select(Function(f) "<" & f & ">True</" & f & ">" & vbLf)) & "<devices>"), Config())
        ' The window is closed right away, before the settings panel is ever opened.
        ClickOn(OpenMain().lblClose)
        Dim saved = XDocument.Load(Folder & "settings.xml").Root
        Assert.All(flags, Sub(f) Assert.Equal("True", saved.Element(f).Value))
    End Sub

    Private Shared Sub Scan(main As frmPolarity, code As String)
        Globals.barcode = code
        ' processScanResults is not public, so it is invoked through reflection after
        ' Globals.barcode has been set.
        GetType(frmPolarity).GetMethod("processScanResults", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(main, Nothing)
    End Sub
End Class
