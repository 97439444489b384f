''' <summary>
''' Connection setup, the Ethernet dialog, the VFL panel, custom cable types and closing the window,
''' run through the main window and its dialogs against units played by DeviceSim. The dialogs are
''' modal, so each one is worked from a timer once it shows.
''' </summary>
Public Class DeviceJobTests
    Implements IDisposable

    Private Const Usb As String = "USB0::0x1234::0xD008::SN0002::INSTR"

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("VISA_RESOURCES", Nothing)
        Globals.unlocked = False
    End Sub

    ''' <summary>
    ''' The main window on a fresh home whose settings.xml lists these device addresses.
    ''' </summary>
    Private Shared Function Window(ParamArray devices As String()) As frmPolarity
        NewHome(Settings(Folder & "config.xml", String.Concat(devices.Select(Function(d) vbLf & "<device>" & d & "</device>")) & vbLf), "<root></root>")
        Return OpenMain()
    End Function

    Private Shared Sub UsbAt(port As Integer)
        Environment.SetEnvironmentVariable("VISA_RESOURCES", Usb & "=127.0.0.1:" & port)
    End Sub

    ''' <summary>
    ''' Runs open (which shows a modal T) and, once T shows, works it with steps; T is closed if the
    ''' steps leave it open, and a failure in them is thrown here.
    ''' </summary>
    Private Shared Sub WhileShown(Of T As Form)(open As Action, steps As Action(Of T))
        Dim failure As Exception = Nothing
        Dim tick As New Timer With {.Interval = 100}
        AddHandler tick.Tick, Sub()
                                  Dim dlg = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible)
                                  If dlg Is Nothing Then Return
                                  tick.Stop()
                                  Try
                                      steps(dlg)
                                  Catch ex As Exception
                                      failure = ex
                                  End Try
                                  If dlg.Visible Then dlg.Close()
                              End Sub
        tick.Start()
        open()
        tick.Dispose()
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    Private Shared Sub WaitUntil(done As Func(Of Boolean), Optional seconds As Integer = 10)
        Dim until = Now.AddSeconds(seconds)
        Do Until done() OrElse Now > until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>
    ''' The units' lasers reach the expected state (commands to a unit arrive a little later).
    ''' </summary>
    Private Shared Sub Lasers(sim As Sim, ParamArray expected As String())
        Dim seen As String() = Nothing
        WaitUntil(Function()
                      seen = sim.State()
                      Return seen.SequenceEqual(expected)
                  End Function, 3)
        Assert.Equal(expected, seen)
    End Sub

    Private Shared Sub Press(target As Control, button As MouseButtons)
        GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, {New MouseEventArgs(button, 1, 0, 0, 0)})
    End Sub

    ' Three units found; two reorders and two removals in one visit. After each step every row's
    ' number names the place of its own unit in DeviceList, and OK keeps the unit left.
    <Fact>
    Public Sub ConnectionSetupFindsUnitsReordersAndRemovesThem()
        Using sim As New Sim("--unit", "pt5:12:2.20:tcp=127.0.0.1:6222:pty=/dev/ttyS_COM22", "--unit", "pt5:12:2.20:tcp=127.0.0.1:6225:pty=/dev/ttyS_COM25", "--unit", "pt1:12:1.3.8:tcp=127.0.0.1:6223")
            UsbAt(6223)
            Dim main = Window()
            ClickOn(main.lblSettings)
            Dim left As String = Nothing

            WhileShown(Of ConnectionConfig)(Sub() main.btnConnectionConfig.PerformClick(),
                Sub(dlg)
                    Dim names = {dlg.lblDevice1, dlg.lblDevice2, dlg.lblDevice3, dlg.lblDevice4, dlg.lblDevice5, dlg.lblDevice6}.Select(Function(l) l.Text).ToList()
                    Dim numbers = {dlg.cmbDevice1, dlg.cmbDevice2, dlg.cmbDevice3, dlg.cmbDevice4, dlg.cmbDevice5, dlg.cmbDevice6}
                    Dim removers = {dlg.Label1, dlg.Label2, dlg.Label3, dlg.Label4, dlg.Label5, dlg.Label6}
                    Assert.Equal({"PT1-12 on USB", "PT5-12 on /dev/ttyS_COM22", "PT5-12 on /dev/ttyS_COM25"}, names.Take(3).OrderBy(Function(n) n))
                    Dim agree = Sub()
                                    Dim rows = Enumerable.Range(0, 6).Where(Function(i) numbers(i).Visible).OrderBy(Function(i) CInt(numbers(i).Text)).ToList()
                                    Assert.Equal(rows.Select(Function(i) names(i)), Globals.gSettings.DeviceList.Select(Function(d) d.Name))
                                    Assert.Equal(Enumerable.Range(1, rows.Count).Select(Function(n) n.ToString), rows.Select(Function(i) numbers(i).Text))
                                    Assert.All(rows, Sub(i) Assert.Equal(rows.Count, numbers(i).Items.Count))
                                End Sub
                    numbers(0).SelectedItem = "3"
                    agree()
                    numbers(1).SelectedItem = "1"
                    agree()
                    ClickOn(removers(0))
                    agree()
                    ClickOn(removers(Enumerable.Range(1, 2).First(Function(i) numbers(i).Text = "1")))
                    agree()
                    left = Globals.gSettings.DeviceList.Single().Name
                    dlg.btnOK.PerformClick()
                End Sub)

            Assert.Equal({left}, Globals.gSettings.DeviceList.Select(Function(d) d.Name))
            Assert.Equal("1 connected devices", main.lblConnectedDevices.Text)
        End Using
    End Sub

    <Fact>
    Public Sub EthernetUnitIsAddedByAddressAndPortAndAWrongOneFailsToConnect()
        Using sim As New Sim("--unit", "pt1:12:1.3.8:tcp=127.0.0.1:6224", "--unit", "pt1:12:2:tcp=127.0.0.1:6230")
            Dim main = Window()
            ClickOn(main.lblSettings)

            WhileShown(Of ConfigEthernet)(Sub() main.btnAddEth.PerformClick(),
                Sub(dlg)
                    ' An address that is no IP address, one where nothing answers, and a unit whose
                    ' firmware version ("2") the program cannot read.
                    For Each target In {"300.000.000.001:6224", "127.000.000.001:6299", "127.000.000.001:6230"}
                        dlg.mtbIP.Text = target.Split(":"c)(0)
                        dlg.mtbPort.Text = target.Split(":"c)(1)
                        dlg.btnTest.PerformClick()
                        Assert.Equal({"Failed to connect", "Cancel"}, {dlg.lblEthTest.Text, dlg.btnAddDevice.Text})
                    Next
                    dlg.mtbPort.Text = "6224"
                    dlg.btnTest.PerformClick()
                    Assert.Equal({"Connected", "Add Device"}, {dlg.lblEthTest.Text, dlg.btnAddDevice.Text})
                    dlg.btnAddDevice.PerformClick()
                End Sub)

            Assert.Equal({"PT1-12 on 127.0.0.1"}, Globals.gSettings.DeviceList.Select(Function(d) d.Name))
            Assert.Equal("1 connected devices", main.lblConnectedDevices.Text)
        End Using
    End Sub

    <Fact>
    Public Sub VflPanelLightsFlashesStepsAndTurnsOffChannels()
        Using sim As New Sim("--unit", "pt5:12:2.20:tcp=127.0.0.1:6225:pty=/dev/ttyS_COM23", "--unit", "pt1:12:1.3.8:tcp=127.0.0.1:6226")
            UsbAt(6226)
            Dim main = Window("/dev/ttyS_COM23", Usb)
            ClickOn(main.lblVFL)
            Dim channel = Function(n As Integer) main.flpVFL.Controls("ch" & n)
            Assert.Equal(24, main.flpVFL.Controls.Count)

            Press(channel(5), MouseButtons.Left)
            Lasers(sim, "laser 5", "laser 0")
            ' Channel 17 is the PT1's fifth; the PT5 goes off first.
            Press(channel(17), MouseButtons.Right)
            Lasers(sim, "laser 0", "laser 5 flashing")

            main.btnSequence.PerformClick()
            Lasers(sim, "laser 2", "laser 5 flashing")
            main.btnTurnOff.PerformClick()
            Assert.False(main.Timer2.Enabled)
            Lasers(sim, "laser 0", "laser 0")

            ' Turn Off went back to channel 1: Left wraps to 24, Right to 1, Space steps to 2.
            Dim key = GetType(frmPolarity).GetMethod("ProcessCmdKey", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            key.Invoke(main, {New Message(), Keys.Left})
            Lasers(sim, "laser 0", "laser 12")
            key.Invoke(main, {New Message(), Keys.Right})
            Lasers(sim, "laser 1", "laser 12")
            GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(main, {New KeyEventArgs(Keys.Space)})
            Lasers(sim, "laser 2", "laser 12")
        End Using
    End Sub

    <Fact>
    Public Sub CustomTypeIsDiscoveredFromTheCableSavedAndDeleted()
        ' Pairs swapped here and there, fibre 12 dark.
        Dim inputs = {"3", "1", "2", "5", "4", "6", "8", "7", "9", "12", "10", "0"}
        Dim map = "map=" & String.Join(",", inputs.Select(Function(v, i) (i + 1) & ":" & v))
        Using sim As New Sim("--unit", "pt5:12:2.70:tcp=127.0.0.1:6227:pty=/dev/ttyS_COM24", "--cable", map)
            Dim main = Window("/dev/ttyS_COM24")
            Globals.unlocked = True
            main.ChangeEnableStatus(True)
            ClickOn(main.lblSettings)

            WhileShown(Of CustomConfigScalable)(Sub() main.btnCustomConfig.PerformClick(),
                Sub(dlg)
                    dlg.cmbNumberFibers.SelectedItem = "12"
                    WhileShown(Of msgForm)(Sub() dlg.btnDiscover.PerformClick(), Sub(confirm) confirm.btnOK.PerformClick())
                    WaitUntil(Function() dlg.btnSave.Enabled, 20)
                    Assert.Equal(inputs, dlg.dgvMappingFirstPart.Rows(0).Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)))
                    dlg.txtPolarity.Text = "Found12"
                    dlg.btnSave.PerformClick()
                End Sub)

            Dim found = XDocument.Load(Folder & "config.xml").Root.Elements("type").Single(Function(t) t.@name = "Found12")
            Assert.Equal(inputs.Select(Function(v, i) (i + 1) & ">" & v), found.Elements("pair").Select(Function(p) p.<from>.Value & ">" & p.<to>.Value))

            main.cmbDelete.SelectedItem = "Found12"
            main.btnDel.PerformClick()
            Assert.DoesNotContain("Found12", XDocument.Load(Folder & "config.xml").Root.Elements("type").Select(Function(t) t.@name))
            Assert.DoesNotContain("Found12", main.cmbDelete.Items.Cast(Of String))
        End Using
    End Sub

    ' Discover over two stacked units lights each fibre on its own unit: fibres 13-24 are the
    ' second unit's 1-12.
    <Fact>
    Public Sub DiscoverOverStackedUnitsLightsEachUnitsOwnFibres()
        Using New Sim("--unit", "pt5:12:2.70:tcp=127.0.0.1:6232:pty=/dev/ttyS_COM28", "--unit", "pt5:12:2.70:tcp=127.0.0.1:6233:pty=/dev/ttyS_COM29", "--cable", "A")
            Dim main = Window("/dev/ttyS_COM28", "/dev/ttyS_COM29")
            Assert.Equal(Enumerable.Range(1, 12).Concat(Enumerable.Range(1, 12)).Select(Function(i) i.ToString()), CType(main.Discover(24), String()))
        End Using
    End Sub

    ' A PT5 below firmware 2.6 stops answering during Discover: the reading's own serial port is
    ' closed again, and the dialog comes back with the wait cursor gone and its controls enabled.
    <Fact>
    Public Sub DiscoverFromAUnitThatStopsAnsweringGivesTheDialogBack()
        Using sim As New Sim("--unit", "pt5:12:2.20:tcp=127.0.0.1:6231:pty=/dev/ttyS_COM26")
            Dim main = Window("/dev/ttyS_COM26")
            Globals.unlocked = True
            main.ChangeEnableStatus(True)
            ClickOn(main.lblSettings)
            ' How many files this process holds open on the unit's pty.
            Dim ports = Function() CInt(Process.Start(New ProcessStartInfo("bash", "-c 'ls -l /proc/$PPID/fd | grep -c ""$(readlink -f /dev/ttyS_COM26)$""'") With {
                                        .UseShellExecute = False, .RedirectStandardOutput = True}).StandardOutput.ReadToEnd())

            WhileShown(Of CustomConfigScalable)(Sub() main.btnCustomConfig.PerformClick(),
                Sub(dlg)
                    dlg.cmbNumberFibers.SelectedItem = "12"
                    sim.Freeze(True)
                    Try
                        WhileShown(Of msgForm)(Sub() dlg.btnDiscover.PerformClick(), Sub(confirm) confirm.btnOK.PerformClick())
                        WaitUntil(Function() dlg.btnSave.Enabled)
                    Finally
                        sim.Freeze(False)
                    End Try
                    Assert.True(dlg.btnSave.Enabled AndAlso dlg.Cursor Is Cursors.Default)
                    Assert.Equal(1, ports())
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub ClosingTurnsLasersOffAndSavesTheDevices()
        Using sim As New Sim("--unit", "pt5:12:2.20:tcp=127.0.0.1:6228:pty=/dev/ttyS_COM25", "--unit", "pt1:12:1.3.8:tcp=127.0.0.1:6229")
            UsbAt(6229)
            Dim main = Window("/dev/ttyS_COM25", Usb)
            Globals.gSettings.DeviceList(0).Vfl(4)
            Globals.gSettings.DeviceList(1).Vfl(7)
            Lasers(sim, "laser 4", "laser 7")
            IO.File.Delete(Folder & "settings.xml")

            ClickOn(main.lblClose)

            Lasers(sim, "laser 0", "laser 0")
            Assert.Equal({"/dev/ttyS_COM25", Usb}, XDocument.Load(Folder & "settings.xml").Root.<devices>.<device>.Select(Function(d) d.Value))
        End Using
    End Sub
End Class
