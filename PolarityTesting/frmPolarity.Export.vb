' Appends one test result as a new row of an Excel workbook through ExcelLib, and also handles the
' form's custom window chrome and panel switching. exportTestData picks a numbered file, creates
' it with a header row or opens it and checks its headers, then writes the header textboxes,
' result fields and, in detail mode, per-channel columns. It keeps gSettings.xFileNum between
' calls and clears tested when it finishes. The paint, resize, minimize, maximize and close
' handlers share reSizing, and showPanel keeps vflActive, svSet and currPanel consistent as panels
' are swapped.
Imports System.IO
Imports System.Threading
Imports ExcelLib

Partial Public Class frmPolarity
    Inherits Form

    ''' <summary>
    ''' Writes one row for the current test. In detail mode (gSettings.eDetail) the file name
    ''' carries name or currLength, and the row also holds chan per-channel columns. Otherwise it
    ''' goes to a plain numbered file with summary columns only.
    ''' </summary>
    Private Sub exportTestData(name As String, chan As Integer)

        'this subroutine writes the test results on a new line in the excel file. the excel file specifics can be changed in the settings tab.

        Dim s As Excel = New Excel
        Dim m As Excel = New Excel
        Dim sheetNames() As String = {"Polarity", "Sheet 2"}
        Dim emptySpot As Integer
        Dim counter = 0 'counter
        Dim str As String ' a string used for a number of reasons, mostly partial excel cell text
        Dim no As String ' a string used for partial macro text generation
        Dim n As Char ' a character used as temporary variable
        ' Appended to both the full text and its trailing digit run, so that Replace below can
        ' only match the digits at the very end of the text.
        Dim sentinel As String = "RANDOMSTRINGOFCHARACTERS"
        Dim tB As TextBox ' a boxtext used to set and grab data from the header
        Dim tBsep(6) As TextBox
        Dim labs(6) As Label
        ' Starts as Yes, so that when a test was recorded the export goes ahead without asking.
        Dim clickedYES As String = vbYes
        Dim contRes As Boolean = False
        Dim detailName As String
        Dim keepGoing As Boolean = False
        ' tested is cleared at the end of a completed export, so exporting twice without a new
        ' measurement triggers this prompt.
        If Not tested Then
            clickedYES = MsgBox("No data recorded. Continue anyway?", MsgBoxStyle.YesNo)
        End If
        If clickedYES = vbYes Then

            If gSettings.xFileName = "" Then
                MsgBox("Error: No file path specified. Please go to 'SETTINGS' and choose a save file.")
                Exit Sub
            End If

            Try
                ' A path without ".xlsx" (in any case) is rejected: the numbered names below are made
                ' by replacing it. A missing path containing ".xlsx" is created in the loop below.
                If gSettings.xFileName.IndexOf(".xlsx", StringComparison.OrdinalIgnoreCase) < 0 Then
                    MsgBox("Error: File path invalid. Please go to the settings tab and choose a valid filename.")
                    Exit Sub
                End If
            Catch ex As Exception
                MsgBox("Error: File path invalid. Please go to the settings tab and choose a valid filename.")
                Exit Sub
            End Try

            ' Gathers the header labels of gbHeaders; labs has seven slots, so after the header
            ' loops below counter ends at 7.
            Dim h = 0
            For Each ctl In gbHeaders.Controls
                If TypeOf ctl Is Label Then
                    labs(h) = TryCast(ctl, Label)
                    h += 1
                End If
            Next

            ' Sorting by Name fixes the column order (label 0 in column B, label 1 in C, and so
            ' on) whatever order the controls were added in.
            labs = labs.OrderBy(Function(l) l.Name).ToArray

            ' detailName goes into the file name, so each configuration or each length gets its
            ' own set of workbooks.
            If gSettings.eDetail Then
                If gSettings.eOrganizeByConfig Then
                    detailName = name
                Else
                    detailName = currLength.ToString
                End If
incrementer:
                ' Advances xFileNum while the next numbered file exists, so writing resumes in the
                ' newest of a consecutive run. With xFileName "log.xlsx" and detailName "MPO",
                ' number 0 is "log-MPO.xlsx" and number 2 is "log-MPO-2.xlsx".
                If My.Computer.FileSystem.FileExists(Replace(gSettings.xFileName, ".xlsx", "-" & detailName & "-" & (gSettings.xFileNum + 1).ToString & ".xlsx", Compare:=CompareMethod.Text)) Then
                    gSettings.xFileNum += 1
                    GoTo incrementer
                End If
                ' Each pass tries the file for the current xFileNum. A missing file is created
                ' with headers; an existing file with more than 5000 used rows moves to the next
                ' number and tries again. The loop ends once a file is ready to receive the row.
                Do Until keepGoing
                    If gSettings.xFileNum > 0 Then
                        str = Replace(gSettings.xFileName, ".xlsx", "-" & detailName & "-" & gSettings.xFileNum.ToString & ".xlsx", Compare:=CompareMethod.Text)
                    Else
                        str = Replace(gSettings.xFileName, ".xlsx", "-" & detailName & ".xlsx", Compare:=CompareMethod.Text)
                    End If
                    If Not My.Computer.FileSystem.FileExists(str) Then
                        m.CreateExcelFile(str, False, sheetNames, True)
                        emptySpot = m.FirstEmptyRowFast
                        ' Reset to 0 after creating a file; the scan at the next export climbs
                        ' back up through the consecutively numbered files that exist.
                        gSettings.xFileNum = 0
                        m.SetCellValue(emptySpot, 1, "Time Recorded")
                        ' With the seven labels the headers land as A time, B to H labels, I
                        ' Result, J Detected Type, K Test Type, L Fiber Status, matching the
                        ' widths set below.
                        For counter = 0 To labs.Length - 1
                            If labs(counter).Text <> "" Then
                                m.SetCellValue(emptySpot, counter + 2, labs(counter).Text)
                            Else
                                m.SetCellValue(emptySpot, counter + 2, "")
                            End If
                        Next
                        m.SetCellValue(emptySpot, counter + 2, "Result")
                        m.SetCellValue(emptySpot, counter + 3, "Detected Type")
                        m.SetCellValue(emptySpot, counter + 4, "Test Type")
                        m.SetCellValue(emptySpot, counter + 5, "Fiber Status")
                        ' Only the first cell of each block is titled. With 12 grid rows, Fiber
                        ' Status spans L to W (12 to 23), Output starts at column 24 and Input at
                        ' column 36.
                        m.SetCellValue(emptySpot, counter + 5 + dgvResult.RowCount, "Output")
                        m.SetCellValue(emptySpot, counter + 5 + (2 * dgvResult.RowCount), "Input")
                        m.SetColumnWidth("A:A", 20)
                        m.SetColumnWidth("B:B", 8)
                        m.SetColumnWidth("C:C", 11)
                        m.SetColumnWidth("D:D", 13)

                        m.SetColumnWidth("I:I", 7)
                        m.SetColumnWidth("J:J", 14)
                        m.SetColumnWidth("K:K", 12)
                        'display fiber
                        m.SetColumnWidth("L:" & m.IndexToColumnName(12 + dgvResult.RowCount - 1), 5)
                        'input and output
                        m.SetColumnWidth(m.IndexToColumnName(12 + dgvResult.RowCount) & ":" & m.IndexToColumnName(12 + (3 * dgvResult.RowCount)), 3)

                        keepGoing = True
                    Else
                        Try
                            m.OpenExcelFile(str)
                            emptySpot = m.FirstEmptyRowFast
                            ' Files past 5000 rows are closed unchanged, and the next pass of the
                            ' loop tries the following number.
                            If emptySpot > 5000 Then
                                gSettings.xFileNum += 1
                                m.terminate()
                            Else
                                ' An empty L1 means the sheet has no detail headers yet, so row 1
                                ' is filled in the same way as for a new file.
                                If m.getCellValue(1, m.ColumnNameToIndex("L")) = Nothing Then
                                    emptySpot = 1
                                    m.SetCellValue(emptySpot, 1, "Time Recorded")
                                    For counter = 0 To labs.Length - 1
                                        If labs(counter).Text <> "" Then
                                            m.SetCellValue(emptySpot, counter + 2, labs(counter).Text)
                                        Else
                                            m.SetCellValue(emptySpot, counter + 2, "")
                                        End If
                                    Next
                                    m.SetCellValue(emptySpot, counter + 2, "Result")
                                    m.SetCellValue(emptySpot, counter + 3, "Detected Type")
                                    m.SetCellValue(emptySpot, counter + 4, "Test Type")
                                    m.SetCellValue(emptySpot, counter + 5, "Fiber Status")
                                    m.SetCellValue(emptySpot, counter + 5 + dgvResult.RowCount, "Output")
                                    m.SetCellValue(emptySpot, counter + 5 + (2 * dgvResult.RowCount), "Input")
                                    m.SetColumnWidth("A:A", 20)
                                    m.SetColumnWidth("B:B", 8)
                                    m.SetColumnWidth("C:C", 11)
                                    m.SetColumnWidth("D:D", 13)
                                    m.SetColumnWidth("I:I", 7)
                                    m.SetColumnWidth("J:J", 14)
                                    m.SetColumnWidth("K:K", 12)

                                    'display fiber
                                    m.SetColumnWidth("L:" & m.IndexToColumnName(12 + dgvResult.RowCount - 1), 5)
                                    'input and output
                                    m.SetColumnWidth(m.IndexToColumnName(12 + dgvResult.RowCount) & ":" & m.IndexToColumnName(12 + (3 * dgvResult.RowCount)), 3)
                                End If
                                keepGoing = True
                            End If
                        Catch ex As IOException
                            MsgBox("Error writing to the Excel file. If the file is open in another window, close it before trying again.")
                            Exit Sub
                        End Try
                    End If
                Loop
                ' Read again so that the row index is taken from whichever file the loop ended on.
                emptySpot = m.FirstEmptyRowFast
                ' save information

                'get a value in excel form of the current data
                If clickedYES = vbYes Then
                    counter = 0

                    ' Collects the header textboxes in the same way the labels were collected, so
                    ' box h lines up with label h and column h + 2.
                    For Each c As Control In gbHeaders.Controls
                        If TypeOf c Is TextBox Then
                            tBsep(counter) = CType(c, TextBox)
                            counter = counter + 1
                        End If
                    Next
                    'further sort textboxes, so that box h goes with AutoIncrement(h) in both passes
                    tBsep = tBsep.OrderBy(Function(b) b.Name).ToArray
                    ' First pass: an auto-increment box whose text does not end in a digit gets
                    ' "-1" appended. This happens only once the sheet already has a row below the
                    ' headers (emptySpot > 1). For example, "Cable" becomes "Cable-1", which is
                    ' then written, and the box shows "Cable-2" afterwards.
                    For h = 0 To tBsep.Length - 1
                        tB = tBsep(h)
                        If tB.Enabled Then
                            str = tB.Text
                            If gSettings.AutoIncrement(h) AndAlso emptySpot > 1 AndAlso str <> "" AndAlso Not Char.IsNumber(str(str.Length - 1)) Then
                                no = str & "-1"

                                tB.Text = no
                            End If
                        End If

                    Next

                    ' Column A holds the local time as text from Date.Now.ToString.
                    m.SetCellValue(emptySpot, 1, Date.Now.ToString)
                    counter = 2
                    ' counter moves on even for disabled boxes, so each box keeps its own column
                    ' and a disabled one leaves its cell empty.
                    For h = 0 To tBsep.Length - 1
                        tB = tBsep(h)
                        If tB.Enabled Then
                            str = tB.Text

                            ' str still holds the value before the increment, so the row records
                            ' the current value while the box is advanced for the next test.
                            If gSettings.AutoIncrement(h) AndAlso emptySpot > 1 AndAlso str <> "" AndAlso Char.IsNumber(str(str.Length - 1)) Then
                                no = ""
                                ' Walks back from the last character and collects the trailing run
                                ' of digits, stopping at the first non-digit.
                                For j = str.Length - 1 To 0 Step -1
                                    n = str(j)
                                    If Char.IsNumber(n) = False Then
                                        Exit For
                                    End If
                                    no = no.Insert(0, n)
                                Next

                                ' Example: "AB12-12" plus the sentinel with "12" plus the sentinel
                                ' replaced by 13 gives "AB12-13", leaving the earlier "12" alone.
                                ' Leading zeros are lost ("A09" becomes "A10", "A007" becomes
                                ' "A8"), and CLng throws if the run exceeds the range of Long.
                                no = Replace(str & sentinel, no & sentinel, CLng(no) + 1)

                                tB.Text = no
                            End If
                            m.SetCellValue(emptySpot, counter, str)
                        End If
                        counter += 1
                    Next
                    ' address right sided columns
                    counter = labs.Length + 2

                    ' second loop, you should label the data itself.

                    If status IsNot Nothing Then
                        ' status goes in column labs.Length + 2 (column I, under "Result"); a
                        ' missing value is written as "N/A".
                        m.SetCellValue(emptySpot, counter, status)
                        counter += 1
                    Else
                        m.SetCellValue(emptySpot, counter, "N/A")
                        counter += 1
                    End If
                    If typePol IsNot Nothing Then
                        m.SetCellValue(emptySpot, counter, typePol)
                        counter += 1
                    Else
                        m.SetCellValue(emptySpot, counter, "N/A")
                        counter += 1
                    End If
                    ' The selected cable type fills the "Test Type" column.
                    m.SetCellValue(emptySpot, counter, CStr(cmbCable.SelectedItem))
                    counter += 1

                    ' for loop that goes based on amount of available channels.
                    With dgvResult
                        ' For each of the chan channels, the fiber status goes in the Fiber Status
                        ' block, the channel number (i + 1) in the Output block, and grid column 1
                        ' of row i in the Input block. Each block starts RowCount columns after
                        ' the previous one, matching the header offsets.
                        For i = 0 To chan - 1
                            m.SetCellValue(emptySpot, counter + i, gSettings.fiberStatus(i))
                            'finish creation of headers
                            m.SetCellValue(emptySpot, counter + i + .RowCount, i + 1)
                            'make data columns
                            m.SetCellValue(emptySpot, counter + i + (2 * .RowCount), .Item(1, i).Value)
                        Next
                    End With
                End If
                ' Saving and terminating run even when no row was written, so the headers of a
                ' newly created file are kept.
                m.SaveExcelFile()
                m.terminate()
            Else
' Plain mode uses the base name for number 0 and "-N" before ".xlsx" otherwise; for example,
' "log.xlsx" and then "log-2.xlsx". The scan stops at the first missing number.
incrementor:
                If My.Computer.FileSystem.FileExists(Replace(gSettings.xFileName, ".xlsx", "-" & (gSettings.xFileNum + 1).ToString & ".xlsx", Compare:=CompareMethod.Text)) Then
                    gSettings.xFileNum += 1
                    GoTo incrementor
                End If
                Do Until keepGoing
                    Dim outputString As String = ""
                    If gSettings.xFileNum > 0 Then
                        outputString = Replace(gSettings.xFileName, ".xlsx", "-" & gSettings.xFileNum.ToString & ".xlsx", Compare:=CompareMethod.Text)
                    Else
                        outputString = gSettings.xFileName
                    End If
                    If Not My.Computer.FileSystem.FileExists(outputString) Then
                        ' Plain files have no per-channel columns, and their result column is
                        ' titled "Status" instead of "Result".
                        s.CreateExcelFile(outputString, False, sheetNames, True)

                        emptySpot = s.FirstEmptyRowFast
                        gSettings.xFileNum = 0
                        s.SetCellValue(emptySpot, 1, "Time Recorded")
                        'all the headers

                        For counter = 0 To labs.Length - 1

                            If labs(counter).Text <> "" Then
                                s.SetCellValue(emptySpot, counter + 2, labs(counter).Text)
                            Else
                                s.SetCellValue(emptySpot, counter + 2, "")
                            End If
                        Next
                        s.SetCellValue(emptySpot, counter + 2, "Status")
                        s.SetCellValue(emptySpot, counter + 3, "Detected Type")
                        s.SetCellValue(emptySpot, counter + 4, "Test Type")
                        s.SetColumnWidth("A:A", 20)
                        s.SetColumnWidth("B:B", 8)
                        s.SetColumnWidth("C:C", 11)
                        s.SetColumnWidth("D:D", 13)

                        s.SetColumnWidth("I:I", 7)
                        s.SetColumnWidth("J:J", 14)
                        s.SetColumnWidth("K:K", 12)
                        keepGoing = True
                    Else
                        Try
                            s.OpenExcelFile(outputString)
                            emptySpot = s.FirstEmptyRowFast
                            ' Rolls over to the next numbered file at more than 5000 used rows, as
                            ' in the detail branch.
                            If emptySpot > 5000 Then
                                gSettings.xFileNum += 1
                                s.terminate()
                            Else
                                ' Compares row 1 with the current labels and asks the user only at
                                ' the first mismatch; contRes records that a mismatch was found.
                                For counter = 0 To labs.Length - 1
                                    If s.getCellValue(1, counter + 2) <> labs(counter).Text Then
                                        clickedYES = MsgBox("Warning: The excel file and test settings have different headers. Continue anyway?", MsgBoxStyle.YesNo)
                                        contRes = True
                                        Exit For
                                    End If
                                Next
                                If contRes = False Then
                                    ' Checked only when every label matched, so the user is asked
                                    ' at most once.
                                    If s.getCellValue(1, labs.Length + 2) <> "Status" Then
                                        clickedYES = MsgBox("Warning: The excel file and test settings have different headers. Continue anyway?", MsgBoxStyle.YesNo)
                                        contRes = True
                                    End If
                                End If
                                ' Answering No leaves the headers as they are and, further down,
                                ' skips writing the row; the file is still saved and closed.
                                If clickedYES = vbYes Then
                                    ' Row 1 is rewritten only when there was a mismatch and the
                                    ' OverwriteHeaders setting is on.
                                    If contRes AndAlso gSettings.OverwriteHeaders Then
                                        For counter = 0 To labs.Length - 1
                                            s.SetCellValue(1, counter + 2, "")
                                            s.SetCellValue(1, counter + 2, labs(counter).Text)
                                        Next
                                        s.SetCellValue(1, labs.Length + 2, "Status")
                                        s.SetCellValue(1, labs.Length + 3, "Detected Type")
                                        s.SetCellValue(1, labs.Length + 4, "Test Type")
                                    End If
                                End If
                                keepGoing = True
                            End If
                        Catch ex As Exception
                            MsgBox("Error writing to the Excel file. If the file is open in another window, close it before trying again.")
                            Exit Sub
                        End Try
                    End If
                Loop
                ' Taken again after the header checks, using the file the loop settled on.
                emptySpot = s.FirstEmptyRowFast
                If clickedYES = vbYes Then
                    ' save information
                    'get the headers
                    counter = 0

                    For Each c As Control In gbHeaders.Controls
                        If TypeOf c Is TextBox Then
                            tBsep(counter) = CType(c, TextBox)
                            counter = counter + 1
                        End If
                    Next
                    'further sort textboxes, so that box h goes with AutoIncrement(h) in both passes
                    tBsep = tBsep.OrderBy(Function(b) b.Name).ToArray
                    For h = 0 To tBsep.Length - 1
                        tB = tBsep(h)
                        If tB.Enabled Then
                            str = tB.Text
                            If gSettings.AutoIncrement(h) AndAlso emptySpot > 1 AndAlso str <> "" AndAlso Not Char.IsNumber(str(str.Length - 1)) Then
                                no = str & "-1"

                                tB.Text = no
                            End If
                        End If
                    Next


                    'get a value in excel form of the current data

                    s.SetCellValue(emptySpot, 1, Date.Now.ToString)
                    counter = 2
                    For h = 0 To tBsep.Length - 1
                        tB = tBsep(h)
                        If tB.Enabled Then
                            str = tB.Text

                            ' Same trailing-number increment as the detail branch: the row gets
                            ' the current text, and the box keeps the next value.
                            If gSettings.AutoIncrement(h) AndAlso emptySpot > 1 AndAlso str <> "" AndAlso Char.IsNumber(str(str.Length - 1)) Then
                                no = ""
                                For j = str.Length - 1 To 0 Step -1
                                    n = str(j)
                                    If Char.IsNumber(n) = False Then
                                        Exit For
                                    End If
                                    no = no.Insert(0, n)
                                Next

                                no = Replace(str & sentinel, no & sentinel, CLng(no) + 1)
                                tB.Text = no
                            End If
                            s.SetCellValue(emptySpot, counter, str)
                        End If
                        counter = counter + 1
                    Next
                    ' address right sided columns


                    ' second loop, you should label the data itself.
                    counter = labs.Length + 2
                    If status IsNot Nothing Then
                        s.SetCellValue(emptySpot, counter, status)
                        counter = counter + 1
                    Else
                        s.SetCellValue(emptySpot, counter, "N/A")
                        counter = counter + 1
                    End If
                    If typePol IsNot Nothing Then
                        s.SetCellValue(emptySpot, counter, typePol)
                        counter = counter + 1
                    Else
                        s.SetCellValue(emptySpot, counter, "N/A")
                        counter = counter + 1
                    End If
                    ' Plain rows stop after the Test Type column.
                    s.SetCellValue(emptySpot, counter, CStr(cmbCable.SelectedItem))
                End If
                s.SaveExcelFile()
                s.terminate()
            End If
        End If
        ' Runs only when no early Exit Sub was taken, and also when the user declined the first
        ' prompt.
        tested = False
    End Sub

    Private Sub pnlType_Paint(sender As Object, e As PaintEventArgs)

        Dim G As Graphics = e.Graphics
        Dim fA As FontAdjustment = New FontAdjustment()
        Dim r As Rectangle = New Rectangle(1, 1, 293, 50)
        Dim sf As StringFormat = New StringFormat()
        sf.LineAlignment = StringAlignment.Center
        sf.Alignment = StringAlignment.Center
        Dim type As String = typePol

        ' A missing value or "not found" gives an empty string; any other value loses its first 11
        ' characters, so Remove throws on anything shorter.
        If type Is Nothing Or type = "not found" Then
            type = ""
        Else
            type = type.Remove(0, 11)
        End If
        G.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
    End Sub

    ''' <summary>
    ''' The gradient is skipped while reSizing is set (after minimizing), and reSizing is cleared
    ''' again by the Resize handler.
    ''' </summary>
    Private Sub frmPolarity_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        If Not reSizing Then
            Using brush As New System.Drawing.Drawing2D.LinearGradientBrush(ClientRectangle, secondaryBGColor, Color.Black, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
                e.Graphics.FillRectangle(brush, ClientRectangle)
            End Using
        End If
        ' ResizeRedraw makes every resize repaint the whole client area, so the diagonal gradient
        ' is redrawn to the new size.
        ResizeRedraw = True
    End Sub

    Private Sub lblClose_Click(sender As Object, e As EventArgs) Handles lblClose.Click
        ' The laser is switched off only when CheckNonEmptyPort(0) is true, and errors from lasOff
        ' are ignored so that settings are still saved and the form still closes.
        If CheckNonEmptyPort(0) Then
            Try
                lasOff()
            Catch ex As Exception

            End Try
        End If
        svSettings()
        Close()
    End Sub

    Private Sub lblMin_Click(sender As Object, e As EventArgs) Handles lblMin.Click
        WindowState = FormWindowState.Minimized
        ' Suppresses the gradient paint until the next Resize event clears the flag.
        reSizing = True
    End Sub

    Private Sub lblMax_Click(sender As Object, e As EventArgs) Handles lblMax.Click
        ' Toggles between maximized and normal, and keeps the caption label text in step with the
        ' new state.
        If WindowState = FormWindowState.Maximized Then
            WindowState = FormWindowState.Normal
            lblMax.Text = "1"
        Else
            WindowState = FormWindowState.Maximized
            lblMax.Text = "2"
        End If
    End Sub
    Private Sub frmPolarity_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        reSizing = False
        Invalidate()
    End Sub
    Private Sub lblAbout_Click(sender As Object, e As EventArgs) Handles lblAbout.Click
        AboutBox1.Show()
    End Sub
    ''' <summary>
    ''' Leaving the VFL panel calls endVFL and stops Timer1. Leaving the settings panel saves
    ''' settings and applies any pending enableHeaders. The other panels are then hidden, and the
    ''' target is shown only if it is not already current.
    ''' </summary>
    Private Sub showPanel(pnl As Panel)
        If pnl.Name = "pnlVFL" Then
            vflActive = True
        Else
            If vflActive Then
                endVFL()
                vflActive = False
                Timer1.Stop()
            End If
        End If
        If pnl.Name = "pnlSettings" Then
            svSet = True
        Else
            If svSet Then
                svSettings()
                svSet = False
                If doEnableHeaders Then
                    enableHeaders()
                    doEnableHeaders = False
                End If
            End If
        End If
        If pnl.Name <> "pnlMain" Then
            pnlMain.Hide()
        End If
        If pnl.Name <> "pnlVFL" Then
            pnlVFL.Hide()
        End If
        If pnl.Name <> "pnlSettings" Then
            pnlSettings.Hide()
        End If
        ' currPanel stops the same panel from being brought to front and shown again on repeated
        ' clicks.
        If currPanel <> pnl.Name Then
            pnl.BringToFront()
            pnl.Show()
            currPanel = pnl.Name
        End If
    End Sub


    Private Sub lblMeasure_Click(sender As Object, e As EventArgs) Handles lblMeasure.Click
        ' Switching to the measurement panel is refused while btnFlashClck is set.
        If btnFlashClck Then
            MsgBox("Please disable Flashing Mode before attempting measurements")
        Else
            showPanel(pnlMain)
        End If
    End Sub
End Class
