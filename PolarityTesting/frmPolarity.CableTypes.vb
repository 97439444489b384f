Imports CommunicationsLib
Imports System.Threading
Imports System.Timers
Imports System.Xml
Partial Public Class frmPolarity
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Tests the connected device. Uses threading for PT-5/PT-1 (when using more than one device) to connect the each device
    ''' in parallel in order to speed up the test.
    ''' </summary>
    ''' <param name="channels">number of channels to be tested</param>
    ''' <param name="expcConn">expected connection for current cable type</param>
    ''' <remarks></remarks>
    Private Sub doTest(ByVal channels As Integer, ByVal expcConn() As String)

        Dim laserCommand As String = String.Empty
        Dim detectorCommand As String = String.Empty
        Dim res As String = ""

        ' One slot per connected unit, filled by the reading threads below.
        Dim results(Gsettings.DeviceList.Count - 1) As String
        Dim readings() As String
        Dim ts(Gsettings.DeviceList.Count - 1) As Thread

        Me.mpo = False
        stackedResult = Nothing

        FindMaxLasSnglUnit()

        For Each deviceObj As Device In Gsettings.DeviceList
            'turn laser on the device off
            deviceObj.LasersOff()
        Next

        'if the configuration has more channels than the device has
        If channels > maxLasSnglUnit Then
            ' TotalChannels covers all stacked units, so the test only goes on if together they
            ' have enough channels.
            If Gsettings.TotalChannels >= channels Then

                'loop through every channel to connect and test each one individually
                For i As Integer = 1 To channels

                    Dim deviceObj As Device = DetermineDeviceForLaser(i)
                    DetermineLaserCommands(i, laserCommand, detectorCommand)
                    deviceObj.LasersOff()

                    res = res + "Laser " & i.ToString & " Input "

                    Try

                        Dim selInputUnit As Integer = CInt(DetermineIndexOfUnit(CInt(expcConn(i - 1))))
                        Dim selInputDetector As Integer = CInt(DetermineDetectorIndexOnUnit(CInt(expcConn(i - 1))))


                        For j As Integer = 0 To Gsettings.DeviceList.Count - 1
                            ' One thread per unit, each writing only its own slot j of results.
                            ' All threads are joined before results is read, so reading starts
                            ' only after every unit has answered.
                            ' Each thread gets its own copy of j; the loop variable itself moves on.
                            Dim unit As Integer = j
                            ts(j) = New Thread(Sub() RetrieveOpticalPowerForChannel(unit, i, results))
                            ts(j).Start()
                        Next

                        For j As Integer = 0 To Gsettings.DeviceList.Count - 1
                            ts(j).Join()
                        Next

                        Dim foundResult As Boolean = False

                        ConvertTempResults(results)

                        ' The first unit with a non-empty, non-negative reading gives the input
                        ' for this laser. A non-numeric reading makes CInt throw and ends the
                        ' whole test through the Catch below.
                        For k As Integer = 0 To results.Length - 1

                            If results(k) = "" Or results(k) = vbCr Then

                                'do nothing

                            Else

                                If CInt(results(k)) > -1 Then
                                    res += results(k) & vbCrLf
                                    foundResult = True
                                    Exit For
                                End If

                            End If

                        Next

                        If Not foundResult Then
                            ' "-" marks a laser whose light was not found; these marks are
                            ' stripped from res at the end.
                            res = res & "- " & vbCrLf
                        End If


                        deviceObj.LasersOff()

                    Catch ex As Exception

                        MsgBox("Invalid return value. Test not completed, please try again.")
                        txtResult.Text = ""
                        Exit Sub

                    End Try


                Next 'each channel in configuration is connected
                stackedResult = res.Split(New Char() {" "c, vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)

            Else

                MsgBox("Cable Type being tested has more fibers than are available. Please enable stacking in the 'Settings' menu and ensure the appropriate hardware is connected.")
                txtResult.Text = ""
                Exit Sub

            End If

        Else

            Try

                ' PT5 units with firmware below 2 always run their full channel count. The
                ' exception is a 12-fiber cable on a 24-channel unit, which runs 12.
                If Gsettings.DeviceList(0).FWVersion < 2 And TypeOf Gsettings.DeviceList(0) Is PT5 Then

                    If channels = 12 AndAlso Gsettings.DeviceList(0).Channels = 24 Then
                        Gsettings.DeviceList(0).Test(12)
                    Else
                        Gsettings.DeviceList(0).Test(Gsettings.DeviceList(0).Channels)
                    End If

                Else

                    Gsettings.DeviceList(0).Test(channels)

                End If

            Catch ex As Exception

                MsgBox(ex.Message)
                txtResult.Text = ""
                Exit Sub

            End Try


        End If

        Try

            readings = If(stackedResult, Gsettings.DeviceList(0).Result)

            ' And binds tighter than Or, so this reads as (firmware above 2.11 And PT5) Or PT1.
            ' Every PT1 uses this compact layout whatever its firmware, and findConnections makes
            ' the same test.
            If stackedResult Is Nothing AndAlso (Gsettings.DeviceList(0).FWVersion > 2.11 And TypeOf Gsettings.DeviceList(0) Is PT5 Or TypeOf Gsettings.DeviceList(0) Is PT1) Then

                ' In this layout entry 0 is not a channel, and entries 1 to channels hold the input
                ' seen for each output. So n channels need n + 1 entries; 12 channels
                ' need 13.
                If readings.Length - 1 < channels Then
                    MsgBox("Received less data than expected. Please check that your device is connected properly.")
                    txtResult.Text = ""
                    Exit Sub
                End If

                'fill in results in dgvResult 
                With dgvResult

                    .BringToFront()

                    .RowCount = channels
                    .ColumnCount = 2

                    .Columns(0).HeaderText = "Output"
                    .Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable

                    .Columns(1).HeaderText = "Input"
                    .Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable

                    ' Setting ColumnCount to 2 drops any earlier status column, so the image
                    ' column added here is always index 2.
                    .Columns.Add(New DataGridViewImageColumn())

                    .Columns(2).SortMode = DataGridViewColumnSortMode.NotSortable
                    .Columns(2).HeaderText = "Status"

                    For index As Integer = 0 To channels - 1
                        .Item(0, index).Value = index + 1
                        .Item(1, index).Value = readings(index + 1).Trim()
                    Next

                    .ClearSelection()

                End With

            Else

                ' The older layout holds four fields per channel, with the output at 4*i+1 and the
                ' input at 4*i+3. The last channel needs index 4*channels-1, so 12 channels need at
                ' least 48 entries, and 48 / 4 = 12.
                If readings.Length / 4 < channels Then

                    MsgBox("Received less data than expected. Please check that your device is connected properly.")
                    txtResult.Text = ""
                    Exit Sub

                End If

                'fill in results in dgvResult 
                With dgvResult

                    .BringToFront()

                    .RowCount = channels
                    .ColumnCount = 2

                    .Columns(0).HeaderText = "Output"
                    .Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable

                    .Columns(1).HeaderText = "Input"
                    .Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable

                    .Columns.Add(New DataGridViewImageColumn())

                    .Columns(2).SortMode = DataGridViewColumnSortMode.NotSortable
                    .Columns(2).HeaderText = "Status"

                    For index As Integer = 0 To channels - 1
                        .Item(0, index).Value = readings(4 * index + 1)
                        .Item(1, index).Value = readings(4 * index + 3)
                    Next

                    .ClearSelection()

                End With

            End If

            ' Set only after the grid has been filled from a complete result.
            tested = True


        Catch ex As Exception

            MsgBox(ex.Message)
            txtResult.Text = ""
            Exit Sub

        End Try

        Try

            ' tested is reset on failure so a half-read result is not treated as a completed test.
            typePol = findConnections(channels)

        Catch ex As IndexOutOfRangeException

            tested = False
            MsgBox("Error reading data from device. Please try again.")
            txtResult.Text = ""
            Exit Sub

        End Try

        res = RemoveCharAll(res, "-"c)

        ' Built-in items already start with "Cable Type ". findConnections returns "Cable Type "
        ' plus the bare name for custom types, so both forms are compared.
        If cmbCable.SelectedItem = typePol Or "Cable Type " & cmbCable.SelectedItem = typePol Then

            lblStatus.Text = "PASS"
            lblStatus.ForeColor = Color.Green
            status = "PASS"

        Else

            lblStatus.Text = "FAIL"
            lblStatus.ForeColor = Color.Red
            status = "FAIL"

        End If


    End Sub

    ''' <summary>
    ''' receives the data from the device, called for individual testing code. 
    ''' </summary>
    ''' <param name="com">COM port for the device being tested</param>
    ''' <param name="cmd">the command being sent to the device</param>
    ''' <param name="baud">the baud rate for serial transmission</param>
    ''' <returns>String received</returns>
    ''' <remarks></remarks>
    Public Function ReceiveSerialData(ByVal com As String, ByVal cmd As String, Optional ByVal baud As Integer = 57600) As String

        Dim result As String = ""
        Dim numCon As Integer = Nothing
        Dim n As ComPort = Nothing

        Dim attempts As Integer = 0

        ' With no port configured, an empty string is returned without opening anything.
        If com = "None" OrElse com = String.Empty Then Return result

        ' Up to five attempts are made for general errors. A timeout ends at once and returns
        ' result as it stands.
        While (attempts < 5)

            Try

                n = New ComPort(com, baud, "None", 8, "One")
                n.Open = True

                If cmd.Contains("CON") Then

                    Int32.TryParse(cmd.Split("N"c)(1), numCon)

                    ' The wait scales with channel count and unit count: "CON12" with two units
                    ' gives 12 * 300 * 2 = 7200 ms. If the text after N does not parse, numCon
                    ' stays 0.
                    n.ReadTimeout = numCon * 300 * Gsettings.DeviceList.Count

                    n.Write(cmd)

                    result = n.Read(False)

                ElseIf cmd = "DETECT" Then

                    n.Write(cmd)
                    ' After a DETECT write the device gets 25 ms before the buffer is read.
                    Thread.Sleep(25)
                    result = n.Read(False)

                ElseIf cmd = "B" Then

                    ' The reply used is the one from the following Read, not the value returned by
                    ' Query.
                    n.Query(cmd)

                    result = n.Read(False)
                Else

                    result = n.Query(cmd)

                End If

                Exit While

            Catch ex As TimeoutException

                Return result

            Catch ex As Exception

                attempts += 1

            Finally

                ' Finally also runs on Exit While and Return, so an opened port is flushed and
                ' closed on every path out of an attempt. n is still Nothing when the port could
                ' not be made.
                If n IsNot Nothing AndAlso n.Open Then
                    n.Flush()
                    n.Open = False
                End If

                n = Nothing

                GC.Collect()

            End Try

        End While


        Return result

    End Function

    Private Sub DataReceivedHandler(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs)

        '----- the data will be ready at this point so go read it!

        Dim sp As System.IO.Ports.SerialPort = CType(sender, System.IO.Ports.SerialPort)
        ' Incoming data is read and discarded; the event only stops the timer and clears find.
        sp.ReadExisting()

        tmr.Enabled = False

        find = False

    End Sub

    ''' <summary>
    ''' Takes the result from the serial buffer and compares the stored values to each cable type response. 
    ''' Prints the types to a text box, dgvResult. 
    ''' </summary>
    ''' <param name="prmChannels">Number of channels that are being used for testing</param>
    ''' <returns>String containing the type found</returns>
    ''' <remarks></remarks>
    Private Function findConnections(ByVal prmChannels As Integer) As String

        Dim result As String = "not found"
        Dim equalLengths As Boolean
        Dim found As Boolean = False

        Dim output(prmChannels - 1) As Integer
        Dim input(prmChannels - 1) As Integer
        Dim readings() As String

        readings = If(stackedResult, Gsettings.DeviceList(0).Result)

        If stackedResult Is Nothing AndAlso (Gsettings.DeviceList(0).FWVersion > 2.11 And TypeOf Gsettings.DeviceList(0) Is PT5 Or TypeOf Gsettings.DeviceList(0) Is PT1) Then

            equalLengths = True

            Try
                For index As Integer = 0 To prmChannels - 1

                    Dim reading As String = readings(index + 1).Trim()
                    ' Once one reading is not numeric, equalLengths stays False, and for types
                    ' A, B and C the cable is reported as type X.
                    equalLengths = If(IsNumeric(reading), equalLengths, False)

                    output(index) = (index + 1)

                    ' A non-numeric reading is stored as input 0. This is the same value a custom
                    ' pair uses for "no light expected".
                    input(index) = If(IsNumeric(reading), CInt(reading), 0)

                Next

            Catch ex As Exception
                ' Every parse failure is rethrown as IndexOutOfRangeException, the only type
                ' doTest catches around this call.
                Throw New IndexOutOfRangeException
            End Try

        Else

            equalLengths = True

            Try

                For iter As Integer = 0 To readings.Length - 1
                    ' Each record starts at an entry containing "ser". The next entry is the
                    ' 1-based output channel, which picks the array slot (channel 1 goes to index
                    ' 0), and the entry three on is the input. A channel above prmChannels or a
                    ' record cut short throws and ends up as the IndexOutOfRangeException below.
                    If readings(iter).Contains("ser") Then

                        equalLengths = If(IsNumeric(readings(iter + 3)), equalLengths, False)

                        output(CType(readings(iter + 1), Double) - 1) = readings(iter + 1)

                        input(CType(readings(iter + 1), Double) - 1) = If(IsNumeric(readings(iter + 3)), CInt(readings(iter + 3)), 0)

                    End If
                Next

            Catch ex As Exception
                Throw New IndexOutOfRangeException
            End Try

        End If

        result = "not found"

        currLength = input.Length

        ' Indexes 0 to 2 are the fixed types A, B and C; anything above comes from the XML file.
        If cmbCable.SelectedIndex > 2 Then

            Dim idx As Integer = 0
            For Each type As TestType In tests

                Dim matches As Boolean = True

                If type.Name = cmbCable.Text Then

                    'loops through the pairs and check the length and input does not conflict
                    'if the length and input conflict a false value is assigned to variable matches and the pair does
                    'not get compared

                    idx = 0
                    ' Pairs are matched by position, not by XFrom: the n-th pair is checked
                    ' against input(n-1). XTo 0 means no light is expected, so the input must also
                    ' be 0.
                    For Each pairElem As Pair In type.Pairs
                        If pairElem.XTo <> input(idx) And pairElem.XTo <> 0 Then
                            matches = False
                            result = "Cable Type X"
                        ElseIf pairElem.XTo = 0 And input(idx) <> 0 Then
                            matches = False
                            result = "Cable Type X"
                        End If

                        idx += 1
                    Next

                    If matches = True Then
                        'the pair being compared met both length and input condition
                        result = "Cable Type " & type.Name
                        Exit For
                    End If
                End If
            Next

        ElseIf equalLengths = True Then

            If Not (found) Then

                '-----Straight-Through-Check-----
                For index As Integer = 0 To prmChannels - 1

                    ' Type A is straight through: output n must arrive at input n.

                    'checks if the values of the index've been reversed or if the lengths are different.
                    If IsNumeric(input(index)) = False OrElse output(index) <> input(index) Then

                        result = "Cable Type X"
                        found = False
                        Exit For

                    Else

                        ' all checks passed, therefore cable is type A.

                        result = "Cable Type A"
                        found = True

                    End If
                Next

            End If

            If Not (found) Then

                '-----Reverse-Pairing-Check-----'
                For index As Integer = 0 To prmChannels - 1
                    ' Type B reverses the order: with 12 channels, output 1 must arrive at 12 and
                    ' output 12 at 1.
                    If IsNumeric(input(index)) = False OrElse input(index) <> CStr(prmChannels - (index)) Then

                        'if not type B:
                        result = "Cable Type X"
                        Exit For

                    Else
                        result = "Cable Type B"

                        found = True

                    End If
                Next

            End If

            If Not (found) Then

                '-----Parallel-Pair-Check------'
                For index As Integer = 0 To prmChannels - 1
                    ' Type C swaps neighbours: odd output n must arrive at n + 1 and even output n
                    ' at n - 1, so 1 goes to 2 and 2 goes to 1.
                    If IsNumeric(input(index)) = False OrElse (output(index) Mod 2 = 0 AndAlso input(index) <> output(index) - 1) OrElse (output(index) Mod 2 = 1 AndAlso input(index) <> output(index) + 1) Then

                        result = "Cable Type X"
                        Exit For

                    Else

                        result = "Cable Type C"
                        found = True

                    End If
                Next

            End If

        Else

            ' Any non-numeric reading skips the A, B and C checks, and the cable is reported as
            ' type X.
            result = "Cable Type X"

        End If

        Return result

    End Function

    Private Sub Order(ByRef toOrder As Array)
        Dim firstFour(3) As Object
        Dim nextThree(2) As Object

        ' Moves the first four elements behind the next three: a b c d e f g becomes e f g a b c
        ' d. toOrder needs at least seven elements.
        Array.Copy(toOrder, firstFour, 4)
        Array.Copy(toOrder, 4, nextThree, 0, 3)
        Array.Copy(nextThree, toOrder, 3)
        Array.Copy(firstFour, 0, toOrder, 3, 4)
    End Sub

    Public Function RemoveCharAll(ByVal inputStr As String, ByVal rmvChar As Char) As String

        ' Nothing or an empty string comes back as Nothing.
        If inputStr = vbNullString Then Return vbNullString

        While inputStr.IndexOf(rmvChar) <> -1

            ' Removes one occurrence per pass until none remain: "1-2-" becomes "12".
            inputStr = inputStr.Substring(0, inputStr.IndexOf(rmvChar)) & inputStr.Substring(inputStr.IndexOf(rmvChar) + 1)

        End While

        Return inputStr
    End Function
    Private Sub writefile(ByVal inputTxt As String)

        Dim path As String = "C:\Users\Operator\Documents\PolarityLongTerm.txt"

        ' Only appends; the file is never created here.
        If IO.File.Exists(path) Then

            Dim sw As New IO.StreamWriter(path, True)
            sw.Write(inputTxt)
            sw.Close()

        Else : MessageBox.Show("File Does Not Exist")
        End If

    End Sub
    Friend Sub readFile(ByVal location As String)

        ' Saved before Clear, which resets the selection.
        currCmbCableSelection = cmbCable.SelectedIndex
        cmbCable.Items.Clear()
        cmbCable.Items.Add("Cable Type A")
        cmbCable.Items.Add("Cable Type B")
        cmbCable.Items.Add("Cable Type C")

        tests.Clear()

        Try

            Using reader = XmlReader.Create(location)

                'repeat until the end of the XML
                Do While reader.Read()

                    'if the current node is an element, enter, else, repeat until an element is found
                    If reader.IsStartElement() Then

                        Select Case reader.Name

                            'the element is a type element, so we make a new TestType object and add it to the list
                            Case "type"
                                ' Each type element starts a new custom type, and later pair
                                ' elements go to the most recent one. A pair before any type makes
                                ' ElementAt(-1) throw, and the whole load fails.
                                tests.Add(New TestType(reader.GetAttribute("name")))

                            Case "pair"

                                'the next element under pair should be "from"
                                reader.ReadToDescendant("from")
                                ' from and to must hold integers. Any other text throws, the load
                                ' is reported as failed, and only A, B and C stay in the list.
                                Dim x As Integer = reader.ReadInnerXml()

                                'the next element after from should be "to"
                                reader.ReadToNextSibling("to")
                                Dim y As Integer = reader.ReadInnerXml()

                                'the current element is a pair, so we make a new pair and add it to the most recent test. This works under the assumption that a pair always follows a type
                                tests.ElementAt(tests.Count - 1).Pairs.Add(New Pair(x, y))

                        End Select

                    End If

                Loop

            End Using

            cmbCable.Items.Clear()
            cmbCable.Items.Add("Cable Type A")
            cmbCable.Items.Add("Cable Type B")
            cmbCable.Items.Add("Cable Type C")

            For x As Integer = 0 To tests.Count - 1
                If tests.ElementAt(x) IsNot Nothing Then

                    ' Types with more pairs than the connected units have channels stay in tests
                    ' but are not offered.
                    If tests.ElementAt(x).Pairs.Count <= Gsettings.TotalChannels Then

                        cmbCable.Items.Add(tests.ElementAt(x).Name)

                    End If
                End If
            Next


            ' The saved index is restored next, when the rebuilt list still reaches it.
            PopulateCustomConfigsDelete()

            'reset the index to current selection from before function is called

            If currCmbCableSelection < cmbCable.Items.Count Then cmbCable.SelectedIndex = currCmbCableSelection

        Catch ex As Exception

            MsgBox("The config file could not be read.")

        End Try

    End Sub
    ''' <summary>
    ''' configures the form based on cable selected
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmbCable_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCable.SelectedIndexChanged

        'clear selection and reset cell colors
        txtResult.Text = ""
        ' SelectAll is used only to walk every cell and clear it; the selection is removed again
        ' below.
        dgvResult.SelectAll()

        For Each cel As DataGridViewCell In dgvResult.SelectedCells

            cel.Style.ForeColor = Color.FromArgb(74, 74, 74)
            cel.Style.SelectionForeColor = cel.DataGridView.DefaultCellStyle.SelectionForeColor

            If TypeOf cel Is DataGridViewImageCell Then
                cel.Value = My.Resources.blank
            Else : cel.Value = ""
            End If

        Next
        dgvResult.ClearSelection()

        'determine which type of cable is displayed based on index.
        If cmbCable.SelectedIndex = 0 Then
            txtResult.Text = typeA
        ElseIf cmbCable.SelectedIndex = 1 Then
            txtResult.Text = typeB
        ElseIf cmbCable.SelectedIndex = 2 Then
            txtResult.Text = typeC
        ElseIf cmbCable.SelectedIndex > 2 Then

            Dim res As String = ""

            btnTest.Enabled = True

            res += "Cable Type " & cmbCable.SelectedItem & Environment.NewLine

            For Each type As TestType In tests

                'based on the selected index, the program chooses an element in the list "tests", which is populated
                'at runtime and populated with xml from the file
                If type.Name = cmbCable.SelectedItem Then

                    For Each pairItem As Pair In type.Pairs
                        res = res & pairItem.XFrom & " - " & pairItem.XTo & Environment.NewLine
                    Next

                End If

            Next

            txtResult.BringToFront()
            txtResult.Text = res

            If Gsettings.TotalChannels > 24 Then
                txtResult.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
            Else
                txtResult.ScrollBars = System.Windows.Forms.ScrollBars.None
            End If


        End If


        txtResult.BringToFront()
        txtResult.Refresh()

        If Gsettings.DeviceList.Count > 0 Then


            If Gsettings.DeviceList(0).Channels > 24 Then

                ' For units with more than 24 channels this replaces the scroll bar choice made
                ' above for custom types.
                txtResult.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
                txtResult.BorderStyle = BorderStyle.FixedSingle

            End If

        End If

    End Sub

End Class
