' Handles the main page of the polarity form: path boxes and dialogs that write into gSettings,
' select-all behaviour for the seven custom header boxes, labels drawn on the result grid, and
' barcode scanning. A scanner types like a keyboard. While scan mode is on, KeyPress appends each
' character to barcode, and KeyDown restarts a one-shot timer. When the timer elapses,
' HandleScanTimeElapsed passes the text either to the barcode configuration dialog or to
' processScanResults, and then clears it. processScanResults picks a header configuration by
' prefix, slices the seven custom fields out of the barcode and can start a test. The barcode,
' scanning, ScanningBarcode and alreadyFocused fields and the timer are shared across these
' handlers.
Imports System.Threading
Imports System.IO.Ports
Imports ExcelLib
Imports CommunicationsLib

Partial Public Class frmPolarity
    Inherits System.Windows.Forms.Form

#Region "Main Page"

    ''' <summary>
    ''' The text is written through the gSettings property, and if that setter throws, the box goes
    ''' back to the path that was in effect. The box and the setting therefore never disagree.
    ''' </summary>
    Private Sub tbExcelLoc_Leave(sender As Object, e As EventArgs) Handles tbExcelLoc.Leave
        Dim oldPath As String = gSettings.xFileName
        Try
            gSettings.xFileName = tbExcelLoc.Text
        Catch ex As Exception
            tbExcelLoc.Text = oldPath
        End Try
    End Sub

    ''' <summary>
    ''' The dialog is modal, so the device count is read only after the user closes it.
    ''' SetupDefaultTypes is called once for each device in the list, and the label then shows the
    ''' new count.
    ''' </summary>
    Private Sub btnConnectionConfig_Click(sender As Object, e As EventArgs) Handles btnConnectionConfig.Click
        ConnectionConfig.ShowDialog()
        ConnectionConfig.Dispose()
        If gSettings.DeviceList.Count > 0 Then
            For i As Integer = 0 To gSettings.DeviceList.Count - 1
                SetupDefaultTypes()
            Next
            lblConnectedDevices.Text = gSettings.DeviceList.Count.ToString & " connected devices"
        Else
            lblConnectedDevices.Text = "0 connected devices"
        End If

    End Sub

    Private Sub btnAddEth_Click(sender As Object, e As EventArgs) Handles btnAddEth.Click
        ' Like the connection dialog, this waits for the modal Ethernet dialog to close and then
        ' refreshes the device count label.
        ConfigEthernet.ShowDialog()
        ConfigEthernet.Dispose()
        lblConnectedDevices.Text = gSettings.DeviceList.Count.ToString & " connected devices"
    End Sub

    ''' <summary>
    ''' MouseButtons is zero only when focus arrives without a mouse button held down, as with Tab.
    ''' In that case all the text is selected at once, and alreadyFocused stops the MouseUp handler
    ''' from selecting again.
    ''' </summary>
    Private Sub tbCust_Enter(sender As Object, e As EventArgs) Handles tbCust1.Enter, tbCust2.Enter, tbCust3.Enter, tbCust4.Enter, tbCust5.Enter, tbCust6.Enter, tbCust7.Enter
        If Control.MouseButtons = 0 Then
            CType(sender, TextBox).SelectAll()
            alreadyFocused = True
        End If
    End Sub

    ''' <summary>
    ''' Clearing the flag lets the next mouse entry into any custom box select all of its text once
    ''' more.
    ''' </summary>
    Private Sub tbCust_Leave(sender As Object, e As EventArgs) Handles tbCust1.Leave, tbCust2.Leave, tbCust3.Leave, tbCust4.Leave, tbCust5.Leave, tbCust6.Leave, tbCust7.Leave
        alreadyFocused = False
    End Sub

    ''' <summary>
    ''' The description text is drawn only when the custom connection list has entries and a cable
    ''' type past the first three entries is chosen. The label for row N is entry N of
    ''' customConnectionList.
    ''' </summary>
    Private Sub dgvResult_RowPostPaint(sender As Object, e As DataGridViewRowPostPaintEventArgs) Handles dgvResult.RowPostPaint
        If customConnectionList.Length > 0 AndAlso cmbCable.SelectedIndex > 2 Then
            Dim cellBounds = CType(sender, DataGridView).GetCellDisplayRectangle(1, e.RowIndex, True)
            Dim descriptionText = customConnectionList(e.RowIndex)
            Dim rowColor As Color = Color.FromArgb(0, 100, 80)
            ' The brush and font are released after each row's paint.
            Using textBrush = New SolidBrush(rowColor), textFont As New Font("Segoe UI", 7)
                Dim textSize = e.Graphics.MeasureString(descriptionText, textFont)
                If e.RowIndex < dgvResult.RowCount Then
                    ' The text is right-aligned 20 px inside the column 1 cell, at the top of the
                    ' row. For example, a cell at X=100 that is 200 wide, with text 50 wide, draws
                    ' at 100+200-20-50 = 230.
                    e.Graphics.DrawString(descriptionText, textFont, textBrush, cellBounds.X + cellBounds.Size.Width - 20 - textSize.Width, e.RowBounds.Location.Y)
                End If
            End Using
        End If
    End Sub
    ''' <summary>
    ''' This uses the same write-or-restore pattern as the workbook path, here for the custom
    ''' configuration file.
    ''' </summary>
    Private Sub tbCustomConfigLoc_Leave(sender As Object, e As EventArgs) Handles tbCustomConfigLoc.Leave
        Dim oldPath As String = gSettings.ConfigFile
        Try
            gSettings.ConfigFile = tbCustomConfigLoc.Text
        Catch ex As Exception
            tbCustomConfigLoc.Text = oldPath
        End Try
    End Sub

    Private Sub btnBrowseConfig_Click(sender As Object, e As EventArgs) Handles btnBrowseConfig.Click
        Dim dialog As New OpenFileDialog With {
            .Title = "Custom Config File Dialog",
            .Filter = "XML Files (*.xml)|*.xml|All files (*.*)|*.*",
            .FilterIndex = 1
        }
        If dialog.ShowDialog = DialogResult.OK Then
            gSettings.ConfigFile = dialog.FileName
            ' The box shows gSettings.ConfigFile rather than the raw dialog result, so it reflects
            ' whatever the setter kept.
            tbCustomConfigLoc.Text = gSettings.ConfigFile
        End If
    End Sub

    ''' <summary>
    ''' Clicking into a box selects all of its text on the first release, unless the user dragged
    ''' out a selection of their own. After that, clicks place the caret as usual until focus
    ''' leaves.
    ''' </summary>
    Private Sub tbCust_MouseUp(sender As Object, e As MouseEventArgs) Handles tbCust1.MouseUp, tbCust2.MouseUp, tbCust3.MouseUp, tbCust4.MouseUp, tbCust5.MouseUp, tbCust6.MouseUp, tbCust7.MouseUp
        'Removes highlight on focus
        If Not alreadyFocused And CType(sender, TextBox).SelectionLength = 0 Then
            alreadyFocused = True
            CType(sender, TextBox).SelectAll()
        End If
    End Sub

    Private Sub cbForce1_CheckedChanged(sender As Object, e As EventArgs) Handles cbForce1.CheckedChanged
        gSettings.EnforceHeader = cbForce1.Checked
    End Sub

#End Region

    Private Sub frmPolarity_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' While the VFL sequence is active, Space only moves to the next channel. Barcode timing
        ' is skipped for that key.
        If vflActive And e.KeyCode = Keys.Space Then
            NextChannelInSequence()
            e.Handled = True
            Exit Sub
        End If

        ' The timer is restarted for every key pressed on the main panel, even when scan mode is
        ' off. In that case barcode stays empty, so a timer tick does nothing.
        If currPanel = "pnlMain" Then
            'BARCODE SCAN RESULT HANDLING (INDEPENDENT OF KEY PRESS EVENT FOR CPU SPEED VARIATIONS)
            If scanTimer Is Nothing Then
                ' Each keystroke restarts one one-shot 75 ms timer. A scan counts as finished only
                ' after 75 ms with no key, so it does not depend on how fast the scanner types.
                ' The timer is made once: a Shift key's KeyDown and its letter's both come before
                ' the first KeyPress, so barcode cannot tell the first key of a scan.
                scanTimer = New Timer(AddressOf HandleScanTimeElapsed, vbNull, 75, Timeout.Infinite)
            Else
                scanTimer.Change(75, Timeout.Infinite)
            End If

            'Flag to suppress key actions
            If Not String.IsNullOrEmpty(barcode) AndAlso barcode.Length > 0 Then
                ' barcode holds text only after at least one KeyPress has been captured. From the
                ' second key of a scan onward, this flag turns on the filtering of stray control
                ' keys below.
                ScanningBarcode = True
            End If

            If ScanningBarcode Then
                'If key is a sticky key, don't let it fire
                If e.KeyCode = Keys.Cancel OrElse e.KeyCode = Keys.XButton2 Then 'Cancel = Pause/Break button key code, XButton2 = N/A
                    e.SuppressKeyPress = True  'Prevents beeping and windows raw keydata input from "firing"
                    e.Handled = True  'Should stop all keypress events from firing
                End If

            End If
        End If
    End Sub

    Private Sub frmPolarity_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        ' Characters are collected only in scan mode. The collected text is read and cleared on
        ' the screen's thread by HandleScanTimeElapsed.
        If scanning Then
            barcode = barcode & e.KeyChar
        End If
    End Sub

    Private Sub HandleScanTimeElapsed(ByVal state As Object)
        ' The timer calls this on a thread-pool thread, which hands the call to the screen's
        ' thread, so reading and clearing the barcode cannot interleave with KeyPress adding to
        ' it. A single character is dropped as a stray keystroke.
        If InvokeRequired Then
            Me.Invoke(New TimerCallback(AddressOf HandleScanTimeElapsed), state)
            Return
        End If
        If Not barcode Is Nothing AndAlso barcode.Length > 1 Then
            ' codeConfig sends the scan to the barcode configuration dialog instead of parsing it
            ' into header fields.
            If codeConfig Then
                processScanResultsConfig()
            Else
                processScanResults()
            End If
        End If
        ' The buffer and the flag are reset whether or not anything was processed, so each scan
        ' starts from an empty string.
        barcode = String.Empty
        ScanningBarcode = False 'Clear flag suppress key actions
    End Sub

    Private Sub btnScanMode_Click(sender As Object, e As EventArgs) Handles btnScanMode.Click
        scanToggle()
    End Sub

    Private Sub scanToggle()
        ' Focus moves to the main panel so that scanner keystrokes reach the form's key handlers
        ' and not a header text box.
        pnlMain.Focus()
        If scanning Then
            scanning = False

            btnScanMode.Text = "Scan Mode"
            ' While scanning, every text box in gbHeaders is disabled, so scanner output cannot
            ' type into them. Leaving scan mode turns them back on.
            For Each ctl In gbHeaders.Controls
                If TypeOf ctl Is TextBox Then
                    CType(ctl, TextBox).Enabled = True
                    'look through all controls and enable them, they are disabled in scanning mode
                End If
            Next
            cmbCable.Enabled = True
        Else
            scanning = True

            btnScanMode.Text = "Stop Scanning"
            For Each ctl In gbHeaders.Controls
                If TypeOf ctl Is TextBox Then
                    CType(ctl, TextBox).Enabled = False
                    'look through all controls and disable textbox objects
                End If
            Next
            ' The cable combo is locked only when the active header configuration names a test
            ' type, because processScanResults then sets the cable from that type.
            If Not gSettings.ActiveHeaderConfig.testType Is Nothing Then
                cmbCable.Enabled = False
            End If
        End If


    End Sub

    Private Sub chbScanAutoRun_CheckedChanged(sender As Object, e As EventArgs) Handles chbScanAutoRun.CheckedChanged
        ' Focus returns to the main panel after the box is ticked, as in scanToggle, so that later
        ' scanner keystrokes reach the form's key handlers.
        pnlMain.Focus()
    End Sub

    Private Sub processScanResultsConfig()
        ' The raw scanned text is shown unparsed in the configuration dialog.
        BarcodeConfig.tbScanResult.Text = barcode
    End Sub

    'Currently the whole keypress gets saved which includes random keystrokes.
    Private Sub processScanResults()
        Dim possibleHeader As HeaderConfiguration
        ' The loop has no Exit For, so each configuration whose configID prefixes the barcode is
        ' applied in turn, and the last match in list order stays active. If nothing matches, the
        ' active configuration is left as it was and its field positions are still used below.
        For Each possibleHeader In gSettings.listHeaderConfigs
            If Not possibleHeader.configID Is Nothing Then
                If Not barcode.StartsWith(possibleHeader.configID) Then
                    Continue For
                Else
                    gSettings.SwitchActiveHeaderConfig(possibleHeader.name)

                    Dim currLabel As Label
                    ' Labels are matched on the first digit found in their name, checked from 1 to
                    ' 7, and given that field's name. Each matching configuration must therefore
                    ' have at least seven fields.
                    For Each cntrl As Object In gbHeaders.Controls
                        If TypeOf cntrl Is Label Then
                            currLabel = cntrl
                            If currLabel.Name.Contains("1") Then
                                currLabel.Text = possibleHeader.FieldList(0).name
                            ElseIf currLabel.Name.Contains("2") Then
                                currLabel.Text = possibleHeader.FieldList(1).name
                            ElseIf currLabel.Name.Contains("3") Then
                                currLabel.Text = possibleHeader.FieldList(2).name
                            ElseIf currLabel.Name.Contains("4") Then
                                currLabel.Text = possibleHeader.FieldList(3).name
                            ElseIf currLabel.Name.Contains("5") Then
                                currLabel.Text = possibleHeader.FieldList(4).name
                            ElseIf currLabel.Name.Contains("6") Then
                                currLabel.Text = possibleHeader.FieldList(5).name
                            ElseIf currLabel.Name.Contains("7") Then
                                currLabel.Text = possibleHeader.FieldList(6).name
                            End If
                        End If
                    Next
                    tb1.Text = possibleHeader.FieldList(0).name
                    tb2.Text = possibleHeader.FieldList(1).name
                    tb3.Text = possibleHeader.FieldList(2).name
                    tb4.Text = possibleHeader.FieldList(3).name
                    tb5.Text = possibleHeader.FieldList(4).name
                    tb6.Text = possibleHeader.FieldList(5).name
                    tb7.Text = possibleHeader.FieldList(6).name
                    enableHeaders()
                    gbCust.Refresh()
                End If
            End If
        Next
        If Not gSettings.ActiveHeaderConfig.testType Is Nothing Then
            Try
                ' Items(-1) throws for a test type that the list does not hold.
                cmbCable.SelectedItem = cmbCable.Items(cmbCable.Items.IndexOf(gSettings.ActiveHeaderConfig.testType))
            Catch ex As Exception
                MsgBox("Cable type " & gSettings.ActiveHeaderConfig.testType & " cannot be used with this device. Please modify the header configuration.")
                ' On a mismatch the user is warned, and the scan fills no fields and does not
                ' auto-run.
                Exit Sub
            End Try

        End If


        Dim field As CustomField
        For i = 0 To 6
            field = gSettings.ActiveHeaderConfig(i)
            Dim fieldValue
            Try
                ' endIndex is exclusive. For barcode "AB12345XYZ" with startIndex 2 and endIndex
                ' 7, the field is "12345". A range outside the barcode, or a missing field, gives
                ' an empty string instead of an error.
                fieldValue = barcode.Substring(field.startIndex, field.endIndex - field.startIndex)
            Catch
                fieldValue = ""
            End Try
            ' Field i goes to the box named tbCust(i+1), which is searched for directly in
            ' gbHeaders only.
            CType(gbHeaders.Controls.Find("tbCust" & i + 1, False)(0), TextBox).Text = fieldValue
        Next

        ' The test starts straight away only when auto-run is ticked and the cable type was
        ' accepted above.
        If chbScanAutoRun.Checked Then
            runTest()
        End If
        barcode = "" 'clears barcode after process
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Owned components are released only on an explicit dispose. The Finally makes sure the
        ' base form is disposed even if that throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
