' Runs a polarity test from the form: it checks the header fields, works out the channel count and
' expected wiring from the selected cable, and calls doTest. It then judges each result row
' against the cable's wiring rule, recording each judgement in gSettings.fiberStatus, and exports
' the data. It also drags the form with the mouse and sends retried commands over a COM port. It
' maps one running laser index across the stacked devices in gSettings.DeviceList to a unit and a
' unit-local index. The stacked read shares litResults and litLaser between calls, and
' customConnectionList is shared between runTest and doTest.
Imports CommunicationsLib
Imports PolarityTesting.frmPolarity

Partial Public Class frmPolarity
    Inherits System.Windows.Forms.Form

#Region "Form Update and Validation & Setting Cmbs"

    ''' <summary>
    ''' Gathers the "Cust" text boxes and labels in gbHeaders into seven-slot arrays. It assumes
    ''' exactly seven of each, so every slot is filled before sorting and indexing. Slot x of both
    ''' arrays then shows or hides the pair for header x, and the label takes its text from
    ''' headerItems(x).
    ''' </summary>
    Public Sub enableHeaders()
        Dim x As Integer = 0
        Dim boxCount = 0
        Dim labelCount = 0

        Dim labels(6) As Label
        Dim tboxes(6) As TextBox

        For Each tb As Control In gbHeaders.Controls
            If tb.Name.Contains("Cust") Then
                If TypeOf tb Is TextBox Then
                    tboxes(boxCount) = CType(tb, TextBox)
                    boxCount += 1
                ElseIf TypeOf tb Is Label Then
                    labels(labelCount) = CType(tb, Label)
                    labelCount += 1
                End If
            End If
        Next

        'Sort arrays alphabetically by name
        tboxes = tboxes.OrderBy(Function(b As TextBox) b.Name).ToArray()
        ' Sorting both arrays by name is what lines up each box with its label and with header
        ' index x; without it the pairing follows the control collection's order.
        labels = labels.OrderBy(Function(l As Label) l.Name).ToArray()

        While x < 7
            If gSettings.HeaderExists(x) Then
                tboxes(x).Visible = True
                tboxes(x).Enabled = True
                labels(x).Visible = True
                labels(x).Enabled = True

                labels(x).Text = gSettings.headerItems(x)

                x += 1
            Else
                tboxes(x).Visible = False
                tboxes(x).Enabled = False
                labels(x).Visible = False
                x += 1
            End If
        End While
    End Sub

    ''' <summary>
    ''' enableHeaders runs before loadSettings, so header visibility reflects the settings held
    ''' before this reload.
    ''' </summary>
    Sub UpdateForm()
        enableHeaders()
        Globals.gSettings.loadSettings(False)

        Globals.maxLasSnglUnit = 12

    End Sub

#End Region


#Region "Moving Form"
    ''' <summary>
    ''' Stores the cursor's offset from the form's top-left so MouseMove keeps that offset while
    ''' dragging, e.g. cursor (500,300) on a form at (400,250) gives offset (100,50).
    ''' </summary>
    Private Sub frmPolarity_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        drag = True
        mousex = Cursor.Position.X - Me.Left
        mousey = Cursor.Position.Y - Me.Top
    End Sub

    Private Sub frmPolarity_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If drag = True Then
            Me.Top = Cursor.Position.Y - mousey
            Me.Left = Cursor.Position.X - mousex
        End If
    End Sub

    Private Sub frmPolarity_MouseUp(ByVal sender As [Object], ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp

        drag = False

    End Sub
#End Region

#Region "New Test"

    ''' <summary>
    ''' The button stays disabled through the run and through DoEvents, so clicks queued during the
    ''' test reach a disabled button and are dropped.
    ''' </summary>
    Private Sub btnTest_Click(sender As Object, ByVal e As System.EventArgs) Handles btnTest.Click

        btnTest.Enabled = False

        runTest()

        Application.DoEvents()
        btnTest.Enabled = True

        btnTest.Focus()

    End Sub


    ''' <summary>
    ''' Validates input, sizes and fills customConnectionList, calls doTest, reads the outcome back
    ''' from lblStatus, marks every grid row and exports when Globals.tested is set.
    ''' </summary>
    Private Sub runTest()
        Dim channels As Integer
        Dim index As Integer = 0
        Dim tboxes(6) As TextBox

        lblStatus.Text = ""
        lblStatus.Refresh()

        Globals.typePol = SystemTypes.PT1
        ' With EnforceHeader, the box of each existing header must hold text; the first empty one
        ' gets focus, a message is shown and the test never starts.
        If gSettings.EnforceHeader Then
            For Each tb As Control In gbHeaders.Controls
                If tb.Name.Contains("Cust") Then
                    If TypeOf tb Is TextBox Then
                        tboxes(index) = CType(tb, TextBox)
                        index += 1
                    End If
                End If
            Next

            'Sort array alphabetically by name
            tboxes = tboxes.OrderBy(Function(b As TextBox) b.Name).ToArray()

            For i = 0 To 6
                If gSettings.HeaderExists(i) Then

                    If String.IsNullOrEmpty(tboxes(i).Text) Then
                        tboxes(i).Focus()
                        Dim msgf As New msgForm
                        msgf.Text = "Please ensure all header fields have a value!"
                        msgf.ShowDialog()
                        btnTest.Enabled = True
                        Return
                    End If
                End If
            Next
        End If

        ' Both a COM port and a cable type are required; otherwise exactly one message is shown,
        ' with the port check first.
        If CheckNonEmptyPort(-1) And Not cmbCable.SelectedIndex = -1 Then
            Globals.connection = " Connected?"

            txtResult.Text = "Testing..."
            txtResult.BringToFront()
            txtResult.Refresh()

            ' Entries above index 2 are custom cables from Globals.tests, and their channel count
            ' is the number of pairs in the test whose name matches the selection.
            If cmbCable.SelectedIndex > 2 Then
                Dim x As Integer = 0
                Do While Not Globals.tests.ElementAt(x) Is Nothing
                    If Globals.tests.ElementAt(x).Name = cmbCable.SelectedItem Then
                        channels = Globals.tests.ElementAt(x).Pairs.Count
                        Exit Do
                    End If
                    x += 1
                Loop
            Else
                ' The three built-in cables use the first device's channel count.
                channels = Globals.gSettings.DeviceList(0).Channels
            End If

            'Create the custom connection array
            ReDim customConnectionList(channels - 1)

            ' For a custom cable, slot XFrom-1 holds XTo as text, e.g. pair 3→5 puts "5" in slot
            ' 2; XFrom must lie in 1..channels.
            If cmbCable.SelectedIndex > 2 Then

                For Each test In Globals.tests
                    If test.Name = cmbCable.SelectedItem Then
                        For Each p As Pair In test.Pairs
                            customConnectionList(p.XFrom - 1) = CStr(p.XTo)
                        Next
                    End If
                Next
            End If

            doTest(channels, customConnectionList)

            ' Only on FAIL are rows re-judged one by one, so the grid shows which fibres failed;
            ' each Judged call also records that fibre's status.
            If Me.lblStatus.Text = "FAIL" Then
                If Globals.gSettings.BeepOnFail Then
                    Beep()
                End If

                'Mark results.
                Select Case cmbCable.SelectedIndex
                    ' Serial: the detected channel in column 1 must equal the laser channel in
                    ' column 0.
                    Case 0 'Serial Test
                        For Each row As DataGridViewRow In dgvResult.Rows
                            Dim result = CType(row.Cells(2), DataGridViewImageCell)
                            If row.Cells(0).Value.ToString <> row.Cells(1).Value.ToString Then
                                result.Value = Judged(row, False)
                            Else
                                result.Value = Judged(row, True)
                            End If
                        Next
                    Case 1 'Reverse Test
                        ' Reverse: expected values count down from the channel count, so with 12
                        ' channels row 0 expects 12 and row 11 expects 1; a non-numeric reading
                        ' such as "-" fails.
                        Dim counter As Integer = gSettings.DeviceList(0).Channels
                        For Each row As DataGridViewRow In dgvResult.Rows
                            Dim result = CType(row.Cells(2), DataGridViewImageCell)
                            If Not IsNumeric(row.Cells(1).Value) OrElse row.Cells(1).Value <> CStr(counter) Then
                                result.Value = Judged(row, False)
                            Else
                                result.Value = Judged(row, True)
                            End If
                            counter -= 1
                        Next
                    ' Parallel: odd lasers pair with the next channel and even ones with the
                    ' previous, so 1↔2 and 3↔4; row value 4 expects 3.
                    Case 2 'Parallel Test
                        For Each row As DataGridViewRow In dgvResult.Rows
                            Dim result = CType(row.Cells(2), DataGridViewImageCell)
                            If Not IsNumeric(row.Cells(1).Value) OrElse
                                        (CInt(row.Cells(0).Value) Mod 2 = 0 AndAlso CInt(row.Cells(1).Value) <> CInt(row.Cells(0).Value) - 1) OrElse
                                 (CInt(row.Cells(0).Value) Mod 2 = 1 AndAlso CInt(row.Cells(1).Value) <> CInt(row.Cells(0).Value) + 1) Then

                                result.Value = Judged(row, False)
                            Else
                                result.Value = Judged(row, True)
                            End If
                        Next
                    Case Else
                        For Each row As DataGridViewRow In dgvResult.Rows
                            Dim result = CType(row.Cells(2), DataGridViewImageCell)
                            ' The tooltip shows the expected destination for the row's laser.
                            result.ToolTipText = customConnectionList(CInt(row.Cells(0).Value) - 1).ToString()

                            ' Where a destination is expected, the reading must match it; a
                            ' mismatch fails and skips the checks below, so a "-" reading never
                            ' reaches the CInt on the later branch.
                            If customConnectionList(CInt(row.Cells(0).Value) - 1) <> 0 Then
                                If Not IsNumeric(row.Cells(1).Value) OrElse
                                           CInt(row.Cells(1).Value) <> customConnectionList(CInt(row.Cells(0).Value) - 1) Then
                                    result.Value = Judged(row, False)
                                    Continue For
                                End If
                            End If

                            ' An expected value of 0 means no connection: "-" passes, any other
                            ' non-zero reading fails, and a matching non-zero reading passes.
                            If row.Cells(1).Value = "-" And customConnectionList(CInt(row.Cells(0).Value) - 1) = 0 Then
                                result.Value = Judged(row, True)
                            ElseIf customConnectionList(CInt(row.Cells(0).Value) - 1) = 0 And CInt(row.Cells(1).Value) <> 0 Then
                                result.Value = Judged(row, False)
                            Else
                                result.Value = Judged(row, True)
                            End If

                        Next
                End Select
            ElseIf Me.lblStatus.Text = "PASS" AndAlso Globals.pass = 0 Then
                ' On PASS with Globals.pass equal to 0, every row is marked as passed.
                For Each row As DataGridViewRow In dgvResult.Rows
                    Dim result = CType(row.Cells(2), DataGridViewImageCell)
                    result.Value = Judged(row, True)
                Next

            End If

        ElseIf Not CheckNonEmptyPort(-1) Then
            MsgBox("Please select a COM port")
        ElseIf cmbCable.SelectedIndex = -1 Then
            MsgBox("Please select a Cable Type")
        End If

        ' This check runs on every path that gets past header validation, including a failed port
        ' or cable check, in which case channels is still 0.
        If Globals.tested Then
            exportTestData(cmbCable.Text, channels)
        End If

    End Sub

    ''' <summary>
    ''' The row's status mark, with the same judgement kept as its fibre's status for the export.
    ''' </summary>
    Private Function Judged(row As DataGridViewRow, pass As Boolean) As Image
        ' row.Index addresses fiberStatus, so it needs at least as many slots as the grid has
        ' rows.
        gSettings.fiberStatus(row.Index) = If(pass, "PASS", "FAIL")
        Return If(pass, My.Resources.check, My.Resources.incorrect)
    End Function
#End Region

#Region "Sending Command"
    ''' <summary>
    ''' Makes up to five attempts, each opening a new 8N1 port at the given baud. A timeout or
    ''' access denial stops at once with a message and sets success False without throwing. Any
    ''' other exception retries, and five such failures throw. Finally closes the port after every
    ''' attempt, including a successful one.
    ''' </summary>
    Public Sub sendCommand(cmd As String, com As String, Optional baud As Integer = 57600)
        Dim port As CommunicationsLib.ComPort = Nothing

        Dim iAttempts As Integer = 0
        While iAttempts < 5
            Try
                port = New CommunicationsLib.ComPort(com, baud, "None", 8, "One")
                port.Open = True
                port.Write(cmd)
                success = True
                Exit While
            Catch ex As TimeoutException
                MsgBox("Device not connected")
                success = False
                Exit While
            Catch ex As UnauthorizedAccessException
                MsgBox("Device already in use")
                success = False
                Exit While
            Catch ex As Exception
                iAttempts += 1
            Finally
                If Not port Is Nothing AndAlso port.Open Then
                    port.Flush()
                    port.Open = False
                    System.Threading.Thread.Sleep(1)
                End If
            End Try
        End While

        If iAttempts = 5 Then
            Throw New Exception("Failed to send command")
        End If
    End Sub

    ''' <summary>
    ''' Sets maxLasSnglUnit to the largest channel count in DeviceList, or leaves 0 when the list is
    ''' empty.
    ''' </summary>
    Public Sub FindMaxLasSnglUnit()
        Dim iLoop As Integer

        Globals.maxLasSnglUnit = 0

        For iLoop = 0 To Globals.gSettings.DeviceList.Count - 1
            If Globals.gSettings.DeviceList(iLoop).Channels > Globals.maxLasSnglUnit Then
                Globals.maxLasSnglUnit = Globals.gSettings.DeviceList(iLoop).Channels
            End If
        Next
    End Sub
#End Region

#Region "Determine Device Info and Converted Indexes"

    ''' <summary>
    ''' Laser indices are 1-based and run through the devices in list order; each device's channels
    ''' are subtracted until the index fits. With devices of 12 and 8 channels, index 15 becomes 3
    ''' and lands on the second device. Past the total, the result is Nothing.
    ''' </summary>
    Public Function DetermineDeviceForLaser(ByVal index As Integer) As Device

        For iLoop = 0 To Globals.gSettings.DeviceList.Count - 1
            If index <= Globals.gSettings.DeviceList(iLoop).Channels Then
                DetermineDeviceForLaser = Globals.gSettings.DeviceList(iLoop)
                Exit Function
            Else
                index -= Globals.gSettings.DeviceList(iLoop).Channels
            End If
        Next

        DetermineDeviceForLaser = Nothing
    End Function

    ''' <summary>
    ''' Formats the unit-local index as two digits, so local 3 gives "LAS 03" and 15 gives "LAS 15";
    ''' the detector command is always "B". Past the total, both ByRef strings are left unchanged.
    ''' </summary>
    Public Sub DetermineLaserCommands(ByVal index As Integer, ByRef sLaserCommand As String, ByRef sDetectorCommand As String)

        For iLoop = 0 To Globals.gSettings.DeviceList.Count - 1
            If index <= Globals.gSettings.DeviceList(iLoop).Channels Then
                If index < 10 Then
                    sLaserCommand = "LAS 0" + index.ToString()
                    sDetectorCommand = "B"
                Else
                    sLaserCommand = "LAS " + index.ToString()
                    sDetectorCommand = "B"
                End If
                Exit Sub
            Else
                index -= Globals.gSettings.DeviceList(iLoop).Channels
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the unit-local index, so 15 gives 3 with devices of 12 and 8 channels, or -1 past
    ''' the total.
    ''' </summary>
    Public Function DetermineDetectorIndexOnUnit(ByVal index As Integer)

        For iLoop = 0 To Globals.gSettings.DeviceList.Count - 1
            If index <= Globals.gSettings.DeviceList(iLoop).Channels Then
                DetermineDetectorIndexOnUnit = index
                Exit Function
            Else
                index -= Globals.gSettings.DeviceList(iLoop).Channels
            End If
        Next

        DetermineDetectorIndexOnUnit = -1
    End Function

    ''' <summary>
    ''' Returns the list position of the owning unit, so 15 gives 1 in the same example, or -1 past
    ''' the total.
    ''' </summary>
    Public Function DetermineIndexOfUnit(ByVal index As Integer)

        For iLoop = 0 To Globals.gSettings.DeviceList.Count - 1
            If index <= Globals.gSettings.DeviceList(iLoop).Channels Then
                DetermineIndexOfUnit = iLoop
                Exit Function
            Else
                index -= Globals.gSettings.DeviceList(iLoop).Channels
            End If
        Next

        DetermineIndexOfUnit = -1
    End Function

    ''' <summary>
    ''' Stacked test: the unit that owns the laser lights it once, then each unit writes into its
    ''' own slot the unit-local detector that sees the light, or "" when none does.
    ''' </summary>
    Private Sub RetrieveOpticalPowerForChannel(ByVal unit As Integer, ByVal laser As Integer, ByVal results() As String)
        Dim laserCommand As String = ""
        Dim detectorCommand As String = ""
        ' The lock on the shared results array lets the first caller for a given array and laser
        ' fire the laser. Later callers see litResults and litLaser already matching and skip the
        ' write. Only a PT5 owner is written to.
        SyncLock results
            If Not (litResults Is results AndAlso litLaser = laser) Then
                Dim owner As Device = DetermineDeviceForLaser(laser)
                DetermineLaserCommands(laser, laserCommand, detectorCommand)
                If TypeOf owner Is PT5 Then CType(owner, PT5).Write(laserCommand)
                litResults = results
                litLaser = laser
            End If
        End SyncLock
        ' The read runs outside the lock, so units can read at once; each writes only its own
        ' slot.
        results(unit) = Globals.gSettings.DeviceList(unit).FindBrightestLaser(DetermineDetectorIndexOnUnit(laser))
    End Sub

    ''' <summary>
    ''' Turns each unit's local detector number into a running index by adding the channels of every
    ''' earlier unit. With 12 and 8 channels, slot 1 holding "3" becomes "15". Empty,
    ''' carriage-return and negative entries are left as they are.
    ''' </summary>
    Private Sub ConvertTempResults(ByRef strResults() As Object)
        '            This function is used to take a CP detect task and convert 
        '            those values to a meaningful result

        Dim iResult As Integer
        For iInputIndex = 0 To strResults.Length - 1
            If Not (strResults(iInputIndex) = String.Empty Or strResults(iInputIndex) = vbCr) AndAlso CInt(strResults(iInputIndex)) > -1 Then
                iResult = CInt(strResults(iInputIndex))
                For iIndex = iInputIndex - 1 To 0 Step -1
                    iResult = iResult + Globals.gSettings.DeviceList(iIndex).Channels
                Next
                strResults(iInputIndex) = iResult.ToString()
            End If
        Next

    End Sub
#End Region

End Class
