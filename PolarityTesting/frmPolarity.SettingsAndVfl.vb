' Runs the form's settings panel and its VFL panel. When the settings panel opens, values are
' copied from Globals.gSettings into the controls, and each control's change handler writes
' straight back into gSettings. svSettings then writes gSettings to XML at settingsLoc, reloads it
' and re-reads the custom config file. The VFL side builds one button per channel and maps each
' channel number to a device in DeviceList and a detector index on that device. It sends Vfl or
' Fvfl to that device and pulses the chosen button with Timer1, while Timer2 and the arrow keys
' step through channels in order.
Imports CommunicationsLib
Imports System.Threading
Imports System.Xml

Partial Public Class frmPolarity
    Inherits Form


    Private Sub lblSettings_Click(sender As Object, e As EventArgs) Handles lblSettings.Click
        ' Opening settings is refused while flashing mode is on, and an active scan is toggled off
        ' first so it does not run against the reloaded settings.
        If btnFlashClck Then MsgBox("Please disable Flashing Mode before attempting " &
                                    "measurements") : Return
        If scanning Then scanToggle()
        ' All panel filling happens only while svSet is False; otherwise the click does nothing
        ' beyond the checks above.
        If Not svSet Then
            Me.Cursor = Cursors.WaitCursor
            ' The active header config name is captured before loadSettings replaces the settings,
            ' then pushed back into the combo box so the same config stays selected.
            Dim selected = Globals.gSettings.ActiveHeaderConfig.name
            Globals.gSettings.loadSettings(False)
            lblConnectedDevices.Text = Globals.gSettings.DeviceList.Count.ToString &
                                        " Connected Devices"

            ' With no workbook path stored, a default .xlsx under the current user's Documents
            ' folder is used, built from Globals.user.
            If Globals.gSettings.xFileName = String.Empty Then _
                Globals.gSettings.xFileName = "C:\Users\" & Globals.user & "\Documents\CybevelPolarityResults.xlsx"
            tbExcelLoc.Text = Globals.gSettings.xFileName
            tbCustomConfigLoc.Text = Globals.gSettings.ConfigFile
            ' Filling the boxes here runs their TextChanged and CheckedChanged handlers, which
            ' write the same values back into gSettings.
            ShowHeaderFields()
            cbOverwrite.Checked = Globals.gSettings.OverwriteHeaders
            chkEnableDetail.Checked = Globals.gSettings.eDetail
            chkOrganizeByConfig.Checked = Globals.gSettings.eOrganizeByConfig
            cbBeep.Checked = Globals.gSettings.BeepOnFail
            cbForce1.Checked = Globals.gSettings.EnforceHeader
            cmbHeaderConfig.DataSource = Globals.gSettings.listHeaderConfigNames
            ' Setting SelectedItem after DataSource raises SelectedIndexChanged, which switches
            ' the active header config to this name and refills the header fields.
            cmbHeaderConfig.SelectedItem = selected

            PopulateCustomConfigsDelete()
            btnConnectionConfig.Enabled = True
            btnConnectionConfig.BackColor = Color.Transparent

            ' The custom config, Ethernet and delete controls are only enabled when
            ' Globals.unlocked is set; otherwise they keep their designer state.
            If Globals.unlocked Then
                btnCustomConfig.Enabled = True
                btnCustomConfig.BackColor = Color.Transparent
                btnAddEth.Enabled = True
                btnAddEth.BackColor = Color.Transparent

                cmbDelete.Enabled = True
                btnDel.Enabled = True
                cmbDelete.BackColor = Color.White
                btnDel.BackColor = Color.Transparent
            End If

            showPanel(Me.pnlSettings)
            Me.Cursor = Cursors.Arrow
        End If
    End Sub

    ''' <summary>
    ''' Probes one serial port for an instrument: it opens the port, sends IDN? and returns True
    ''' only when the reply contains the text PT5.
    ''' </summary>
    Private Function TryAddress(port As String) As Boolean
        Dim res = False
        Dim p As ComPort = Nothing

        Try
            ' The port is opened at 57600 baud, 8 data bits, no parity and one stop bit, and a 500
            ' ms read timeout keeps a silent port from hanging the probe.
            p = New ComPort(port, 57600, "None", 8, "One")
            p.ReadTimeout = 500
            p.Open = True
            If p.Query("IDN?").Contains("PT5") Then res = True
        Catch ex As Exception
            ' Any failure to open or query counts as no instrument; the Finally block still runs
            ' after this Return and closes a port that did open.
            Return False
        Finally
            If p.Open Then
                p.Flush()
                p.Open = False
            End If

        End Try

        Return res


    End Function


    ''' <summary>
    ''' Writes every setting from gSettings to settingsLoc as indented XML, then reloads from that
    ''' file, so the in-memory settings afterwards are whatever was written.
    ''' </summary>
    Private Sub svSettings()

        Dim Settings As New XmlWriterSettings()
        Settings.Indent = True

        Try

            Using sw As XmlWriter = XmlWriter.Create(settingsLoc, Settings)

                sw.WriteStartDocument()
                sw.WriteStartElement("root")

                ' The settings, not the boxes: the boxes are filled only when the panel opens, and
                ' a close before that would otherwise save them unticked.
                sw.WriteElementString("cbOverwrite_Checked", Globals.gSettings.OverwriteHeaders)
                sw.WriteElementString("chkEnableDetail_Checked", Globals.gSettings.eDetail)
                sw.WriteElementString("chkOrganizeByConfig_Checked", Globals.gSettings.eOrganizeByConfig)
                sw.WriteElementString("cbBeep_Checked", Globals.gSettings.BeepOnFail)
                sw.WriteElementString("cbForce1_Checked", Globals.gSettings.EnforceHeader)

                sw.WriteStartElement("headerconfigs")
                ' Each config is read by making it active, so the name active on entry is saved
                ' here, stored as an attribute and restored once the loop ends.
                Dim cfgname = Globals.gSettings.ActiveHeaderConfig.name
                sw.WriteAttributeString("activeheader", cfgname)
                For Each cfg In Globals.gSettings.listHeaderConfigNames()
                    Globals.gSettings.SwitchActiveHeaderConfig(cfg)
                    Dim hf = Globals.gSettings.ActiveHeaderConfig

                    sw.WriteStartElement("headers")
                    sw.WriteAttributeString("name", hf.name)
                    sw.WriteAttributeString("barcodelength", hf.barcodeLength)
                    ' A configuration without a code ID or test type keeps the attribute out, so that it
                    ' reads back as Nothing and does not match every scanned code.
                    If hf.configID IsNot Nothing Then sw.WriteAttributeString("configid", hf.configID)
                    If hf.testType IsNot Nothing Then sw.WriteAttributeString("testtype", hf.testType)
                    ' Each header config always writes seven field elements, indexes 0 to 6, each
                    ' carrying name, start and end index attributes and its auto-increment flag as
                    ' text.
                    For ix = 0 To 6
                        sw.WriteStartElement("field")
                        sw.WriteAttributeString("name", hf(ix).name)
                        sw.WriteAttributeString("startindex", hf(ix).startIndex)
                        sw.WriteAttributeString("endindex", hf(ix).endIndex)
                        sw.WriteString(hf(ix).autoInc.ToString)
                        sw.WriteEndElement()
                    Next
                    sw.WriteEndElement()
                    hf = Nothing
                Next
                sw.WriteEndElement()
                ' Restoring by name puts back the config that was active before the loop; without
                ' it the last config in the list would stay active.
                Globals.gSettings.SwitchActiveHeaderConfig(cfgname)

                sw.WriteStartElement("devices")
                For i = 0 To Globals.gSettings.DeviceList.Count - 1
                    ' Empty slots in DeviceList are skipped, so only real devices get a device
                    ' element holding their port address.
                    If Globals.gSettings.DeviceList(i) Is Nothing Then Continue For
                    sw.WriteElementString("device", Globals.gSettings.DeviceList(i).Port.Address)
                Next
                sw.WriteEndElement()
                sw.WriteElementString("xFileName", Globals.gSettings.xFileName)
                sw.WriteElementString("xFileNum", Globals.gSettings.xFileNum)
                sw.WriteElementString("superPwd", Globals.superPwd)
                sw.WriteElementString("ConfigFile", Globals.gSettings.ConfigFile)
                sw.WriteEndElement()
                sw.WriteEndDocument()

            End Using

        Catch ex As Exception
            MsgBox("Save failed: " & ex.Message)
        End Try


        ' The reload and config re-read run even after a failed save, so gSettings then reflects
        ' whatever file is on disk.
        Globals.gSettings.loadSettings(False)
        Me.Refresh()

        If My.Computer.FileSystem.FileExists(Globals.gSettings.ConfigFile) Then
            readFile(Globals.gSettings.ConfigFile)
        End If


    End Sub


    Private Sub btnSave_Click(sender As Object, e As EventArgs)
        svSettings()
        ' The main panel is shown only after svSettings has finished its reload and config
        ' re-read.
        showPanel(Me.pnlMain)
    End Sub

    Private Sub btnDel_Click(sender As Object, e As EventArgs) Handles btnDel.Click
        Dim nodeList As XmlNodeList

        If My.Computer.FileSystem.FileExists(Globals.gSettings.ConfigFile) Then

            ' With nothing chosen the user is told, but the selection reset, file re-read and list
            ' refresh below still run.
            If cmbDelete.SelectedIndex <> -1 Then

                Dim xml As New XmlDocument()

                xml.Load(Globals.gSettings.ConfigFile)
                ' Every type element with this name attribute is removed, and the file is saved
                ' after each removal. The name is compared here, not put into the query, so a
                ' quote in it cannot break the query.
                nodeList = xml.SelectNodes("//type")

                ' Copying the nodes into a list first means removing one from the document does
                ' not disturb the loop.
                For Each testNode As XmlNode In nodeList.Cast(Of XmlNode).ToList()
                    If testNode IsNot Nothing AndAlso testNode.Attributes("name")?.Value = CStr(cmbDelete.SelectedItem) Then
                        testNode.ParentNode.RemoveChild(testNode)
                        xml.Save(Globals.gSettings.ConfigFile)
                    End If
                Next

            Else
                MsgBox("Please enter a config to be deleted")
            End If
            cmbDelete.SelectedIndex = -1
            ' Re-reading the config file refreshes tests, which PopulateCustomConfigsDelete then
            ' uses to rebuild the drop-down.
            readFile(Globals.gSettings.ConfigFile)

            PopulateCustomConfigsDelete()
        Else
            MsgBox("No custom configurations exist")
        End If
    End Sub


    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click

        Dim SaveFileDialog1 As New SaveFileDialog

        SaveFileDialog1.Title = "Save File Dialog"
        SaveFileDialog1.Filter = "Excel Files (*.xlsx)|*.xlsx|All files (*.*)|*.*"
        SaveFileDialog1.FilterIndex = 1

        ' Only an OK result changes xFileName; the new path reaches the settings file only when
        ' svSettings runs later.
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Globals.gSettings.xFileName = SaveFileDialog1.FileName
            tbExcelLoc.Text = Globals.gSettings.xFileName
        End If


    End Sub

    ''' <summary>
    ''' Rebuilds the delete and edit drop-down from tests, one name per non-Nothing entry, in the
    ''' order tests holds them.
    ''' </summary>
    Private Sub PopulateCustomConfigsDelete()
        cmbDelete.Items.Clear()

        If tests Is Nothing Then Return

        For i = 0 To tests.Count - 1
            If tests.ElementAt(i) Is Nothing Then Continue For
            cmbDelete.Items.Add(tests.ElementAt(i).Name)
        Next

    End Sub


    Private Sub btnCustomConfig_Click(sender As Object, e As EventArgs) Handles btnCustomConfig.Click
        ' Clearing test before showing the dialog opens it for a new configuration; the config
        ' file is re-read afterwards if it exists.
        CustomConfigScalable.test = Nothing
        CustomConfigScalable.ShowDialog()
        If My.Computer.FileSystem.FileExists(Globals.gSettings.ConfigFile) Then
            readFile(Globals.gSettings.ConfigFile)
        End If
    End Sub


    ''' <summary>
    ''' Shown modally, so this handler returns only after the password dialog closes.
    ''' </summary>
    Private Sub btnSupervisor_Click(sender As Object, e As EventArgs) Handles btnSupervisor.Click
        Password.ShowDialog()
    End Sub


    Private Sub lblVFL_Click(sender As Object, e As EventArgs) Handles lblVFL.Click
        ' A second click while VFL is already active is ignored, so the channel buttons are not
        ' rebuilt under a running sequence.
        If vflActive = True Then Return

        If CheckAllConnections() Then
            'run this if all instruments can be accessed through serial
            flpVFL.Controls.Clear()
            ' One button per channel, numbered from 1 to TotalChannels. Its name is "ch" plus the
            ' number, for example "ch12", and both ch_MouseDown and the sequence steps rely on
            ' that pattern.
            For channel = 1 To Globals.gSettings.TotalChannels
                Dim b As New Button()
                b.Name = "ch" & channel.ToString
                b.Text = channel.ToString
                b.UseVisualStyleBackColor = True
                b.ForeColor = Color.WhiteSmoke
                b.Size = New Size(73, 58)
                b.BackColor = Color.Transparent
                b.FlatStyle = FlatStyle.Flat
                b.FlatAppearance.BorderSize = 0
                b.FlatAppearance.MouseOverBackColor = Color.LightSlateGray
                AddHandler b.MouseDown, AddressOf ch_MouseDown
                flpVFL.Controls.Add(b)
            Next
            showPanel(Me.pnlVFL)
        Else
            MsgBox("Connection to instrument failed. Please verify that the serial port is correct and try again.")
        End If


    End Sub


    ''' <summary>
    ''' Highlights btn and starts the Timer1 pulse, but only when success is True; every other
    ''' button in the panel is reset to transparent first.
    ''' </summary>
    Private Sub updateColor() 'blink function starter
        'make all the buttons background color nothing
        If success = False Then Return

        For Each c As Control In flpVFL.Controls
            If TypeOf c Is Button And Not c.Equals(btn) Then
                Dim b As Button = DirectCast(c, Button)
                b.BackColor = Color.Transparent
                b.UseVisualStyleBackColor = True
            End If
        Next
        btn.BackColor = Color.SteelBlue
        ' The pulse always starts at green 120 and rising, so each new selection begins at the
        ' same point of the cycle.
        green = 120
        up = True
        Timer1.Start()


    End Sub

    ''' <summary>
    ''' Stops a running sequence and switches all lasers off, but only after every connection checks
    ''' out; otherwise only the message is shown.
    ''' </summary>
    Private Sub endVFL()
        If CheckAllConnections() Then
            If btnSeqClck = True Then
                Timer2.Stop()
                btnSequence.BackColor = Color.Transparent
                btnSeqClck = False
            End If
            lasOff()
        Else
            MsgBox("Connection to instrument failed. Please verify that the serial port is correct and try again.")
        End If
    End Sub


    ''' <summary>
    ''' Pulses btn between shades of red and orange. Green rises by 2 from 120 to 180, falls by 5 to
    ''' 130, and then cycles between 130 and 180.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick

        red = 255
        blue = 0

        If up Then
            green += 2
            ' The turn points use equality, so every step must land exactly on 180 and 130. With
            ' +2 and -5, 120 reaches 180 after 30 steps and 180 reaches 130 after 10 steps.
            If green = 180 Then
                up = False
            End If
        Else
            green -= 5
            If green = 130 Then
                up = True
            End If
        End If
        btn.BackColor = Color.FromArgb(red, green, blue)


    End Sub

    ''' <summary>
    ''' Moves to the next channel and wraps past the end; with 24 channels, 24 becomes 25 and then
    ''' 1. The laser is switched on before the button is highlighted.
    ''' </summary>
    Private Sub NextChannelInSequence()
        selectedLaser += 1
        If selectedLaser > Globals.gSettings.TotalChannels Then
            selectedLaser = 1
        End If
        ' A global channel number is split into the DeviceList index of its unit and the detector
        ' index on that unit, and the second is passed to Vfl.
        Dim unitIndex As Integer = DetermineIndexOfUnit(selectedLaser)
        Dim detectorIndex As Integer = DetermineDetectorIndexOnUnit(selectedLaser)
        Globals.gSettings.DeviceList(unitIndex).Vfl(detectorIndex)
        ' The button is found by its "ch" name, so it must match the names built in lblVFL_Click.
        btn = CType(flpVFL.Controls.Item("ch" & selectedLaser.ToString), Button)
        updateColor()
    End Sub

    Private Sub PreviouschannelInSequence()
        ' Mirror of NextChannelInSequence: channel 1 steps to 0, which wraps to TotalChannels.
        selectedLaser -= 1
        If selectedLaser < 1 Then
            selectedLaser = Globals.gSettings.TotalChannels
        End If
        Dim unitIndex As Integer = DetermineIndexOfUnit(selectedLaser)
        Dim detectorIndex As Integer = DetermineDetectorIndexOnUnit(selectedLaser)
        Globals.gSettings.DeviceList(unitIndex).Vfl(detectorIndex)
        btn = CType(flpVFL.Controls.Item("ch" & selectedLaser.ToString), Button)
        updateColor()
    End Sub

    ''' <summary>
    ''' Each tick advances one channel; btnSequence_Click sets the interval to 500 ms.
    ''' </summary>
    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick
        NextChannelInSequence()
    End Sub


    Private Sub btnTurnOff_Click(sender As Object, e As EventArgs) Handles btnTurnOff.Click
        endVFL()
    End Sub

    ''' <summary>
    ''' Stops the pulse, clears every channel button, switches off lasers on each device with a
    ''' non-empty port and sets selectedLaser back to 1.
    ''' </summary>
    Private Sub lasOff()
        'turn off all buttons and stop blink function
        Timer1.Stop()
        For Each c As Object In flpVFL.Controls
            If TypeOf c Is Button Then
                Dim b As Button = DirectCast(c, Button)
                b.BackColor = Color.Transparent
                b.UseVisualStyleBackColor = True
            End If
        Next

        For i = 0 To Globals.gSettings.DeviceList.Count - 1
            If Not CheckNonEmptyPort(i) Then Continue For
            Globals.gSettings.DeviceList(i).LasersOff()
        Next
        selectedLaser = 1

    End Sub

    Private Sub btnSequence_Click(sender As Object, e As EventArgs) Handles btnSequence.Click
        ' Setting selectedLaser to 0 makes the first Timer2 tick land on channel 1.
        selectedLaser = 0
        Timer1.Stop()
        If btn IsNot Nothing Then
            btn.BackColor = Color.Transparent
        End If
        If CheckAllConnections() Then
            ' The toggle happens only after the connection check passes, so a failed check leaves
            ' the sequence state as it was.
            btnSeqClck = Not btnSeqClck ' Toggle btnSeqClck
            'Sequentially VFL
            If btnSeqClck = True Then
                Timer2.Interval = 500
                Timer2.Start()
                btnSequence.BackColor = Color.FromArgb(74, 74, 74)
            Else
                Timer2.Stop()
                ' Turning the sequence off goes through endVFL, which repeats the connection check
                ' and then calls lasOff.
                endVFL()
                btnSequence.BackColor = Color.Transparent
            End If
        Else
            MsgBox("Connection to instrument failed. Please verify that the serial port is correct and try again.")
        End If
    End Sub

    ''' <summary>
    ''' Returns False when any device with a port fails to initialise or when no device has a
    ''' non-empty Name afterwards, including when DeviceList is empty.
    ''' </summary>
    Public Function CheckAllConnections()
        Dim res = True

        ' The loop runs backwards because checkConnection can remove the device at i, and going
        ' down keeps the lower indexes still to be visited valid.
        For i = Globals.gSettings.DeviceList.Count - 1 To 0 Step -1
            If Not CheckNonEmptyPort(i) Then
                Continue For
            End If
            If Not checkConnection(Globals.gSettings.DeviceList(i)) Then res = False

        Next

        If Globals.gSettings.DeviceList.FirstOrDefault(Function(s) s.Name <> String.Empty) Is Nothing Then
            res = False
        End If
        Return res
    End Function

    ''' <summary>
    ''' Exceptions from Initialize are swallowed, and success is judged by the device's Name: an
    ''' empty Name removes the device from DeviceList and returns False.
    ''' </summary>
    Public Function checkConnection(dev As Device) As Boolean
        Try
            dev.Initialize()
        Catch ex As Exception
        End Try
        If dev.Name = String.Empty Then
            Globals.gSettings.DeviceList.Remove(dev)
            Return False
        Else
            Return True
        End If

    End Function

    Private Function findUnit(ch As Integer) As Device
        Dim unitIndex As Integer = DetermineIndexOfUnit(ch)
        Return Globals.gSettings.DeviceList(unitIndex)
    End Function

    ''' <summary>
    ''' Builds the flashing command text for a channel, padding the detector index to two digits:
    ''' detector 7 gives "FVFL 07" and detector 12 gives "FVFL 12".
    ''' </summary>
    Private Function findFlashingCmd(ch As Integer) As String
        Dim res = ""
        Dim detectorIndex As Integer = DetermineDetectorIndexOnUnit(ch)
        If detectorIndex < 10 Then
            res = "FVFL 0" & detectorIndex.ToString
        Else
            res = "FVFL " & detectorIndex.ToString
        End If
        Return res
    End Function

    ''' <summary>
    ''' Same padding as findFlashingCmd for the steady command: detector 3 gives "VFL 03".
    ''' </summary>
    Private Function findCmd(ch As Integer) As String
        Dim res = ""
        Dim detectorIndex As Integer = DetermineDetectorIndexOnUnit(ch)
        If detectorIndex < 10 Then
            res = "VFL 0" & detectorIndex.ToString
        Else
            res = "VFL " & detectorIndex.ToString
        End If
        Return res
    End Function

    ''' <summary>
    ''' Handles a click on a channel button. A right click starts flashing on that channel, and any
    ''' other button turns on a steady VFL.
    ''' </summary>
    Private Sub ch_MouseDown(sender As Object, e As MouseEventArgs)

        ' Lasers on every PT5 device with a port are switched off first, with a 5 ms pause after
        ' each, so only the clicked channel ends up lit.
        For i = 0 To Globals.gSettings.DeviceList.Count - 1
            If Not Globals.CheckNonEmptyPort(i) Then Continue For
            If TypeOf Globals.gSettings.DeviceList(i) Is PT5 Then
                Globals.gSettings.DeviceList(i).LasersOff()
                Thread.Sleep(5)
            End If
        Next

        ' The channel number is taken from the button's name after the two-character "ch" prefix,
        ' for example "ch12" gives 12.
        Dim channel As Integer = CInt(DirectCast(sender, Button).Name.Substring(2))
        If e.Button = MouseButtons.Right Then
            selectedLaser = channel

            ' The firmware version is read from the first device only. At 2.3 or above a single
            ' Fvfl call is sent; below that, Vfl comes first and Fvfl follows after 2 ms.
            If Globals.gSettings.DeviceList.Item(0).FWVersion >= 2.3 Then
                findUnit(channel).Fvfl(DetermineDetectorIndexOnUnit(channel))
            Else
                findUnit(channel).Vfl(DetermineDetectorIndexOnUnit(channel))
                Thread.Sleep(2)
                findUnit(channel).Fvfl(DetermineDetectorIndexOnUnit(channel))
            End If


        Else
            selectedLaser = channel

            findUnit(channel).Vfl(DetermineDetectorIndexOnUnit(channel))
        End If


        ' The clicked button becomes btn so updateColor pulses it and resets the rest.
        btn = CType(sender, Button)
        updateColor()
    End Sub

    ''' <summary>
    ''' Returns one reading per channel from 1 to count, each from FindBrightestLaser on that
    ''' channel's unit and detector, as strings in channel order.
    ''' </summary>
    Public Function Discover(count As Integer)

        Dim res(count - 1) As String

        ' Lasers are switched off on the unit of channel 1 only, before and after the loop, with a
        ' 500 ms wait before the first reading.
        findUnit(1).LasersOff()
        Thread.Sleep(500)
        For i = 0 To count - 1

            ' For PT5 units the channel's VFL is turned on and given 10 ms before its reading is
            ' taken.
            If TypeOf (findUnit(i + 1)) Is PT5 Then
                findUnit(i + 1).Vfl(DetermineDetectorIndexOnUnit(i + 1))
                Thread.Sleep(10)
            End If
            res(i) = findUnit(i + 1).FindBrightestLaser(DetermineDetectorIndexOnUnit(i + 1))

            ' An empty or Nothing reading is stored as "0", so every element of the result holds a
            ' value.
            If String.IsNullOrEmpty(res(i)) Then res(i) = "0" 'fix for "NDThr not found"

            Thread.Sleep(15)

        Next
        findUnit(1).LasersOff()

        Return res


    End Function


    ''' <summary>
    ''' Each header text box writes its text into headerItems at one less than its number (tb7 goes
    ''' to index 6) and sets doEnableHeaders.
    ''' </summary>
    Private Sub tb7_TextChanged(sender As Object, e As EventArgs) Handles tb7.TextChanged
        doEnableHeaders = True


        Globals.gSettings.headerItems(6) = Me.tb7.Text
    End Sub

    Private Sub tb6_TextChanged(sender As Object, e As EventArgs) Handles tb6.TextChanged
        doEnableHeaders = True

        Globals.gSettings.headerItems(5) = Me.tb6.Text
    End Sub

    Private Sub tb5_TextChanged(sender As Object, e As EventArgs) Handles tb5.TextChanged
        doEnableHeaders = True


        Globals.gSettings.headerItems(4) = Me.tb5.Text
    End Sub

    Private Sub tb4_TextChanged(sender As Object, e As EventArgs) Handles tb4.TextChanged
        doEnableHeaders = True

        Globals.gSettings.headerItems(3) = Me.tb4.Text
    End Sub

    ''' <summary>
    ''' Saves without changing panels, and goes through the same reload and config re-read as every
    ''' svSettings call.
    ''' </summary>
    Private Sub btnSave_Click_1(sender As Object, e As EventArgs) Handles btnSave.Click
        svSettings()

    End Sub

    Private Sub tb1_TextChanged(sender As Object, e As EventArgs) Handles tb1.TextChanged
        doEnableHeaders = True

        Globals.gSettings.headerItems(0) = Me.tb1.Text
    End Sub

    Private Sub tb2_TextChanged(sender As Object, e As EventArgs) Handles tb2.TextChanged
        doEnableHeaders = True

        Globals.gSettings.headerItems(1) = Me.tb2.Text
    End Sub

    Private Sub tb3_TextChanged(sender As Object, e As EventArgs) Handles tb3.TextChanged
        doEnableHeaders = True


        Globals.gSettings.headerItems(2) = Me.tb3.Text
    End Sub


    ''' <summary>
    ''' Organising by config is only available while detail is on. Unticking detail also unticks
    ''' organise, which raises its own handler and sets eOrganizeByConfig to False.
    ''' </summary>
    Private Sub chkEnableDetail_CheckedChanged(sender As Object, e As EventArgs) Handles chkEnableDetail.CheckedChanged
        Globals.gSettings.eDetail = Me.chkEnableDetail.Checked

        ' With detail on, exactly one of the two notes is shown, chosen by the organise-by-config
        ' tick.
        If Me.chkEnableDetail.Checked = True Then

            If Me.chkEnableDetail.Enabled = True Then
                Me.chkOrganizeByConfig.Enabled = True
            End If

            If Me.chkOrganizeByConfig.Checked = True Then  'Changes display of note under the chkEnableDetail checkbox
                Me.detailedConfigSaveFileNote.Visible = True
                Me.detailedSaveFileNote.Visible = False

            Else
                Me.detailedSaveFileNote.Visible = True
                Me.detailedConfigSaveFileNote.Visible = False
            End If

        Else
            Me.chkOrganizeByConfig.Enabled = False
            Me.chkOrganizeByConfig.Checked = False
            Me.detailedSaveFileNote.Visible = False
            Me.detailedConfigSaveFileNote.Visible = False

        End If
    End Sub


    ''' <summary>
    ''' Stores the tick in gSettings and picks the note to show. Both notes stay hidden unless
    ''' detail is ticked.
    ''' </summary>
    Private Sub chkOrganizeByConfig_CheckedChanged(sender As Object, e As EventArgs) Handles chkOrganizeByConfig.CheckedChanged
        Globals.gSettings.eOrganizeByConfig = Me.chkOrganizeByConfig.Checked

        If Me.chkEnableDetail.Checked = True Then

            If Me.chkOrganizeByConfig.Checked = True Then  'Changes display of note under the chkEnableDetail checkbox
                Me.detailedConfigSaveFileNote.Visible = True
                Me.detailedSaveFileNote.Visible = False
            Else
                Me.detailedSaveFileNote.Visible = True
                Me.detailedConfigSaveFileNote.Visible = False

            End If

        Else
            Me.detailedSaveFileNote.Visible = False
            Me.detailedConfigSaveFileNote.Visible = False

        End If
    End Sub

    Private Sub btnUpdatePwd_Click(sender As Object, e As EventArgs) Handles btnUpdatePwd.Click
        UpdatePassword.Show()

    End Sub

    ''' <summary>
    ''' Each of these ticks writes straight into gSettings, and the value reaches disk when
    ''' svSettings next runs.
    ''' </summary>
    Private Sub cbOverwrite_CheckedChanged(sender As Object, e As EventArgs) Handles cbOverwrite.CheckedChanged
        Globals.gSettings.OverwriteHeaders = cbOverwrite.Checked
    End Sub

    Private Sub cbBeep_CheckedChanged(sender As Object, e As EventArgs) Handles cbBeep.CheckedChanged
        Globals.gSettings.BeepOnFail = cbBeep.Checked
    End Sub

    ''' <summary>
    ''' The selected index is used as an index into tests. It lines up with tests because
    ''' PopulateCustomConfigsDelete adds names in the order tests holds them.
    ''' </summary>
    Private Sub btnEdit_Click(sender As Object, e As EventArgs) Handles btnEdit.Click
        If cmbDelete.SelectedIndex <> -1 Then

            CustomConfigScalable.test = tests.ElementAt(cmbDelete.SelectedIndex)
            CustomConfigScalable.ShowDialog()

            If My.Computer.FileSystem.FileExists(Globals.gSettings.ConfigFile) Then
                readFile(Globals.gSettings.ConfigFile)
            End If
        End If
    End Sub

    Private Sub btnBarcodeConfig_Click(sender As Object, e As EventArgs) Handles btnBarcodeConfig.Click
        BarcodeConfig.Show()
    End Sub

    Private Sub cmbHeaderConfig_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbHeaderConfig.SelectedIndexChanged
        'when dd boxes are opened, connect textboxes

        Dim cfgname = CStr(cmbHeaderConfig.SelectedItem)
        ' Text boxes and auto-increment ticks are refilled from the newly active config. Each
        ' assignment also runs the TextChanged and CheckedChanged handlers.
        Globals.gSettings.SwitchActiveHeaderConfig(cfgname)
        ShowHeaderFields()
        gbCust.Refresh()

    End Sub

    ''' <summary>
    ''' The active configuration's field names and auto-increment ticks into tb1-tb7 and
    ''' cbAuto1-cbAuto7.
    ''' </summary>
    Private Sub ShowHeaderFields()
        ' Each assignment fires the matching tbN_TextChanged or cbAutoN_CheckedChanged handler, so
        ' the values are written back and doEnableHeaders is set.
        tb1.Text = Globals.gSettings.headerItems(0)
        tb2.Text = Globals.gSettings.headerItems(1)
        tb3.Text = Globals.gSettings.headerItems(2)
        tb4.Text = Globals.gSettings.headerItems(3)
        tb5.Text = Globals.gSettings.headerItems(4)
        tb6.Text = Globals.gSettings.headerItems(5)
        tb7.Text = Globals.gSettings.headerItems(6)
        cbAuto1.Checked = Globals.gSettings.AutoIncrement(0)
        cbAuto2.Checked = Globals.gSettings.AutoIncrement(1)
        cbAuto3.Checked = Globals.gSettings.AutoIncrement(2)
        cbAuto4.Checked = Globals.gSettings.AutoIncrement(3)
        cbAuto5.Checked = Globals.gSettings.AutoIncrement(4)
        cbAuto6.Checked = Globals.gSettings.AutoIncrement(5)
        cbAuto7.Checked = Globals.gSettings.AutoIncrement(6)
    End Sub

    ''' <summary>
    ''' Each auto-increment box writes into AutoIncrement at one less than its number, the same
    ''' mapping as the text boxes.
    ''' </summary>
    Private Sub cbAuto1_CheckedChanged(sender As Object, e As EventArgs) Handles cbAuto1.CheckedChanged
        Globals.gSettings.AutoIncrement(0) = cbAuto1.Checked
    End Sub

    Private Sub cbAuto2_CheckedChanged(sender As Object, e As EventArgs) Handles cbAuto2.CheckedChanged
        Globals.gSettings.AutoIncrement(1) = cbAuto2.Checked
    End Sub

    Private Sub cbAuto3_CheckedChanged(sender As Object, e As EventArgs) Handles cbAuto3.CheckedChanged
        Globals.gSettings.AutoIncrement(2) = cbAuto3.Checked
    End Sub

    Private Sub cbAuto4_CheckedChanged(sender As Object, e As EventArgs) Handles cbAuto4.CheckedChanged
        Globals.gSettings.AutoIncrement(3) = cbAuto4.Checked
    End Sub

    Private Sub cbAuto5_CheckedChanged(sender As Object, e As EventArgs) Handles cbAuto5.CheckedChanged
        Globals.gSettings.AutoIncrement(4) = cbAuto5.Checked
    End Sub

    Private Sub cbAuto6_CheckedChanged(sender As Object, e As EventArgs) Handles cbAuto6.CheckedChanged
        Globals.gSettings.AutoIncrement(5) = cbAuto6.Checked
    End Sub

    Private Sub cbAuto7_CheckedChanged(sender As Object, e As EventArgs) Handles cbAuto7.CheckedChanged
        Globals.gSettings.AutoIncrement(6) = cbAuto7.Checked
    End Sub

    ''' <summary>
    ''' While VFL is active, the Left and Right keys step to the previous or next channel. Returning
    ''' True consumes the key so the focused control does not also react.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean

        Select Case keyData
            Case Keys.Left
                If vflActive Then
                    PreviouschannelInSequence()
                    Return True
                End If
            Case Keys.Right
                If vflActive Then
                    NextChannelInSequence()
                    Return True
                End If
        End Select

        ' Other keys, and arrows while VFL is inactive, get the form's default handling.
        Return MyBase.ProcessCmdKey(msg, keyData)

    End Function


End Class
