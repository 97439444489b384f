' Lets the user define a fibre polarity mapping of any size, from each input fibre number to an
' output fibre number, and saves it as a named type in the XML config file. The values array is
' the one shared store. The fibre-count combo resizes it, and the page combo splits it into
' 48-fibre pages shown as two 24-column grids. Grid edits write back into it, while the fill,
' clear and discovery actions overwrite it and then force the page to redraw by setting the page
' index to -1 and back. Save checks every entry before it writes anything.
Option Strict On

Imports System.ComponentModel
Imports System.Xml

Public Class CustomConfigScalable
    ''' <summary>
    ''' One entry per fibre: index k holds the output text for input fibre k + 1. Its length is the
    ''' fibre count used by the grids, Save and Discover.
    ''' </summary>
    Private values As String() = New String(0) {}
    ''' <summary>
    ''' Fibres per page of cmbCurrentView; each page is split into two grids of MAX_DISPLAYED_SINGLE
    ''' columns.
    ''' </summary>
    Private Const MAX_DISPLAYED_VALUE As Integer = 48
    Private Const MAX_DISPLAYED_SINGLE As Integer = 24
    ''' <summary>
    ''' When set before the form loads, the form opens on this type's pairs and name instead of an
    ''' empty mapping.
    ''' </summary>
    Public test As TestType = Nothing

    ''' <summary>
    ''' This also runs on LostFocus, and through KeyUp on Enter, so a typed count is committed.
    ''' Text that is not a number above 0 is ignored, and a typed number is added to the list so it
    ''' can be selected.
    ''' </summary>
    Private Sub cmbNumberFibers_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbNumberFibers.SelectedIndexChanged, cmbNumberFibers.LostFocus
        If cmbNumberFibers.SelectedIndex <> -1 Then
            handleChangedNumFibers()

        ElseIf cmbNumberFibers.Text <> "" Then
            ' Only reached when the text matches no list item's selection, for example a count the
            ' user typed.
            Dim typed As String = cmbNumberFibers.Text
            Dim count As Integer = 0
            If Integer.TryParse(typed, count) AndAlso count > 0 Then
                If Not cmbNumberFibers.Items.Contains(typed) Then
                    cmbNumberFibers.Items.Add(typed)
                End If
                ' Selecting the item may itself raise SelectedIndexChanged, so
                ' handleChangedNumFibers can run twice; it only rebuilds from the same count, so
                ' the result is the same.
                cmbNumberFibers.SelectedItem = typed
                handleChangedNumFibers()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resizes values to the chosen count and rebuilds the page list. Selecting a page then
    ''' rebuilds the grids through cmbCurrentView_SelectedIndexChanged.
    ''' </summary>
    Private Sub handleChangedNumFibers()
        Dim index As Integer
        Dim newSize As Integer
        Dim currentChunk As Integer = 0

        dgvMappingFirstPart.Visible = True
        dgvMappingSecondPart.Visible = True

        newSize = CInt(cmbNumberFibers.SelectedItem)
        ' Preserve keeps the outputs already entered for fibres that still exist; growing adds
        ' Nothing entries, which Save later rejects until they are filled.
        ReDim Preserve values(newSize - 1)

        ' The old page index is read before Clear, because clearing the items resets the selection
        ' to -1.
        index = cmbCurrentView.SelectedIndex
        cmbCurrentView.Items.Clear()
        ' For 100 fibres this adds "1 - 48", "49 - 96" and "97 - 100"; for exactly 48 only "1 -
        ' 48", since 0 + 48 < 48 is false.
        While currentChunk < newSize
            If currentChunk + MAX_DISPLAYED_VALUE < newSize Then
                cmbCurrentView.Items.Add((currentChunk + 1).ToString & " - " & (currentChunk + MAX_DISPLAYED_VALUE).ToString)
            Else
                cmbCurrentView.Items.Add((currentChunk + 1).ToString & " - " & newSize.ToString)
            End If

            currentChunk = currentChunk + MAX_DISPLAYED_VALUE
        End While

        ' Stays on the same page number when the new count still has that page; otherwise it falls
        ' back to page 0. Either way the index changes from -1, so the grids are rebuilt.
        If index <> -1 AndAlso index < cmbCurrentView.Items.Count Then
            cmbCurrentView.SelectedIndex = index
        Else
            cmbCurrentView.SelectedIndex = 0
        End If
    End Sub

    Private Sub CustomConfigScalable_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' values starts with length 1, which btnDiscover_Click takes to mean that no fibre count
        ' has been chosen yet.
        ReDim values(0)
        cmbNumberFibers.SelectedIndex = -1
        cmbCurrentView.SelectedIndex = -1

        If gSettings.DeviceList.Count < 1 Then
            btnDiscover.Enabled = False
        Else
            btnDiscover.Enabled = True
        End If

        If test IsNot Nothing Then
            ' Pairs are placed by their XFrom (1-based), so the pairs are expected to number 1 to
            ' Count with no gaps.
            ReDim Preserve Me.values(test.Pairs.Count - 1)

            For Each currentPair As Pair In test.Pairs
                values(currentPair.XFrom - 1) = CStr(currentPair.XTo)
            Next

            ' FindString picks the first item whose text starts with the count. Selecting it runs
            ' handleChangedNumFibers, which keeps these values because the size is unchanged.
            cmbNumberFibers.SelectedIndex = cmbNumberFibers.FindString(CStr(test.Pairs.Count))
            txtPolarity.Text = test.Name

        Else
            ' With no type to edit, the grids stay hidden until a fibre count is chosen.
            dgvMappingFirstPart.Visible = False
            dgvMappingSecondPart.Visible = False
            dgvMappingFirstPart.TopLeftHeaderCell.Value = "Output"
            dgvMappingFirstPart.RowHeadersDefaultCellStyle = dgvMappingFirstPart.ColumnHeadersDefaultCellStyle

            dgvMappingFirstPart.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

            Dim index As Integer = 0

            If dgvMappingFirstPart.RowCount > 0 Then
                While index < dgvMappingFirstPart.Rows(0).Cells.Count
                    dgvMappingFirstPart.Rows(0).Cells(index).Value = ""
                    index = index + 1
                End While
            End If
            dgvMappingFirstPart.Update()

            dgvMappingSecondPart.TopLeftHeaderCell.Value = "Output"
            dgvMappingSecondPart.RowHeadersDefaultCellStyle = dgvMappingFirstPart.ColumnHeadersDefaultCellStyle

            dgvMappingSecondPart.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

            index = 0

            If dgvMappingSecondPart.RowCount > 0 Then
                While index < dgvMappingSecondPart.Rows(0).Cells.Count
                    dgvMappingSecondPart.Rows(0).Cells(index).Value = ""
                    index = index + 1
                End While
            End If
            dgvMappingSecondPart.Update()

            txtPolarity.Text = ""
        End If


    End Sub

    Private Sub cmbCurrentView_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbCurrentView.SelectedIndexChanged
        If cmbCurrentView.SelectedIndex = -1 Then
            Return
        End If

        Dim newCol As DataGridViewTextBoxColumn

        Dim reallyMax As Integer = values.Length

        ' For page p the first grid covers fibres 48p+1 to 48p+24 and the second 48p+25 to 48p+48.
        ' With 100 fibres, page 1 gives 49-72 and 73-96.
        Dim begin1 As Integer = MAX_DISPLAYED_VALUE * cmbCurrentView.SelectedIndex + 1
        Dim end1 As Integer = begin1 + MAX_DISPLAYED_SINGLE - 1
        Dim begin2 As Integer = end1 + 1
        Dim end2 As Integer = begin2 + MAX_DISPLAYED_SINGLE - 1

        ' Clamps to the fibre count. With 100 fibres on page 2, end1 becomes 100 and begin2 (121)
        ' becomes -1, so only the first grid shows fibres 97-100.
        If end1 > reallyMax Then
            end1 = reallyMax
        End If
        If begin2 > reallyMax Then
            begin2 = -1
        End If
        If end2 > reallyMax Then
            end2 = reallyMax
        End If

        dgvMappingFirstPart.Rows.Clear()
        dgvMappingFirstPart.Columns.Clear()
        For i As Integer = begin1 To end1
            newCol = New DataGridViewTextBoxColumn()
            newCol.SortMode = DataGridViewColumnSortMode.NotSortable
            newCol.Resizable = DataGridViewTriState.NotSet
            newCol.Width = 54
            newCol.HeaderText = i.ToString
            newCol.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            dgvMappingFirstPart.Columns.Add(newCol)
        Next

        ' When there is no second half, the second grid is hidden but not cleared, so its old
        ' columns stay behind it.
        If begin2 = -1 Then
            dgvMappingSecondPart.Visible = False
        Else
            dgvMappingSecondPart.Rows.Clear()
            dgvMappingSecondPart.Columns.Clear()
            For i As Integer = begin2 To end2
                newCol = New DataGridViewTextBoxColumn()
                newCol.SortMode = DataGridViewColumnSortMode.NotSortable
                newCol.Resizable = DataGridViewTriState.NotSet
                newCol.Width = 54
                newCol.HeaderText = i.ToString
                newCol.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                dgvMappingSecondPart.Columns.Add(newCol)
            Next
            dgvMappingSecondPart.Visible = True
        End If

        dgvMappingFirstPart.Update()
        dgvMappingSecondPart.Update()

        ' A grid with no columns gets no row, which is why the fill loops below check RowCount.
        ' The row is made from RowTemplate, tall enough for the font (Mono draws no text in a
        ' shorter row).
        If dgvMappingFirstPart.RowCount = 0 AndAlso dgvMappingFirstPart.ColumnCount > 0 Then
            dgvMappingFirstPart.Rows.Add()
            dgvMappingFirstPart.Rows(0).HeaderCell.Value = "Input"
        End If
        If dgvMappingSecondPart.RowCount = 0 AndAlso dgvMappingSecondPart.ColumnCount > 0 Then
            dgvMappingSecondPart.Rows.Add()
            dgvMappingSecondPart.Rows(0).HeaderCell.Value = "Input"
        End If

        ' Cell column c of the first grid shows values(begin1 - 1 + c). Setting each Value raises
        ' CellValueChanged, which writes the same text back into values.
        For i As Integer = begin1 To end1
            If dgvMappingFirstPart.RowCount > 0 Then
                dgvMappingFirstPart.Rows(0).Cells(i - begin1).Value = values(i - 1)

            End If
        Next
        If begin2 <> -1 Then
            For i As Integer = begin2 To end2
                If dgvMappingSecondPart.RowCount > 0 Then
                    dgvMappingSecondPart.Rows(0).Cells(i - begin2).Value = values(i - 1)

                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Maps an edited cell back to its fibre by the page offset plus the column index. For example,
    ''' page 1, second grid, column 3 gives 48 + 24 + 3 = 75, which is fibre 76.
    ''' </summary>
    Private Sub dgvMapping_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgvMappingFirstPart.CellValueChanged, dgvMappingSecondPart.CellValueChanged
        ' Nothing is written while no fibre count is selected or for header cells, whose row or
        ' column index is -1.
        If cmbNumberFibers.SelectedIndex <> -1 AndAlso e.ColumnIndex <> -1 AndAlso e.RowIndex <> -1 Then
            Dim begin As Integer
            Dim value As String
            If ReferenceEquals(sender, dgvMappingFirstPart) Then
                begin = MAX_DISPLAYED_VALUE * cmbCurrentView.SelectedIndex
                value = CStr(dgvMappingFirstPart.Rows(0).Cells(e.ColumnIndex).Value)
            Else
                begin = MAX_DISPLAYED_VALUE * cmbCurrentView.SelectedIndex + MAX_DISPLAYED_SINGLE
                value = CStr(dgvMappingSecondPart.Rows(0).Cells(e.ColumnIndex).Value)
            End If
            values(begin + e.ColumnIndex) = value
        End If

    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Dim num As Integer
        Dim parsed As Integer
        Dim outstr As String = ""

        ' An empty name passes All and parses to 0, so it is rejected here too. So is a digit
        ' string too long for Integer, since TryParse leaves pname at 0.
        If txtPolarity.Text.All(AddressOf Char.IsDigit) Then
            Dim pname As Integer
            Integer.TryParse(txtPolarity.Text, pname)
            If pname < 72 Then
                MsgBox("Polarity name must not only be a number less than 72, try appending a letter.")
                Return
            End If
        End If

        outstr = ""
        'Validate our list first
        num = values.Length - 1
        While num >= 0
            If values(num) IsNot Nothing AndAlso Integer.TryParse(values(num), parsed) AndAlso parsed >= 0 Then
                ' Walking from the last fibre down and prepending keeps the lines in ascending
                ' fibre order, for example "1 - 2", "2 - 1".
                outstr = CStr(num + 1) & " - " & values(num) & Environment.NewLine & outstr
            Else
                MsgBox("Please select a valid value for all inputs.")
                Return
            End If
            num = num - 1
        End While
        outstr = "Cable Type " & txtPolarity.Text & Environment.NewLine & outstr

        If My.Computer.FileSystem.FileExists(gSettings.ConfigFile) Then
            Try
                Dim configFile As XmlDocument = New XmlDocument()
                configFile.Load(gSettings.ConfigFile)

                Dim selectedNodes As List(Of XmlNode)
                ' The name is compared as text, not put into the query, so it may hold any character.
                selectedNodes = configFile.SelectNodes("//type").Cast(Of XmlNode)().Where(Function(n) n.Attributes("name") IsNot Nothing AndAlso n.Attributes("name").Value = txtPolarity.Text).ToList()
                If selectedNodes.Count > 0 Then
                    Dim answer As MsgBoxResult
                    answer = MsgBox("Type already exists! Overwrite?", MsgBoxStyle.YesNo)

                    If answer = MsgBoxResult.No Then
                        Return
                    ElseIf answer = MsgBoxResult.Yes Then
                        ' Only the first match is removed. The removal happens in memory and
                        ' reaches the file only if Save below is reached.
                        Dim oldnode As XmlNode = selectedNodes(0)
                        oldnode.ParentNode.RemoveChild(oldnode)
                    End If
                End If

                ' Builds <type name="..."> with one <pair><from>n</from><to>output</to></pair> per
                ' fibre, in fibre order.
                Dim newNode As XmlNode = configFile.CreateNode(XmlNodeType.Element, "type", Nothing)
                Dim newAttr As XmlAttribute = configFile.CreateAttribute("name")
                newAttr.Value = txtPolarity.Text
                newNode.Attributes.Append(newAttr)

                'Validate our list first
                For num = 0 To values.Length - 1 Step 1
                    If values(num) IsNot Nothing AndAlso Integer.TryParse(values(num), parsed) AndAlso parsed >= 0 Then
                        Dim pairnode As XmlNode = configFile.CreateNode(XmlNodeType.Element, "pair", Nothing)

                        Dim fromnode As XmlNode = configFile.CreateNode(XmlNodeType.Element, "from", Nothing)
                        fromnode.InnerText = CStr(num + 1)

                        Dim tonode As XmlNode = configFile.CreateNode(XmlNodeType.Element, "to", Nothing)
                        tonode.InnerText = values(num)

                        pairnode.AppendChild(fromnode)
                        pairnode.AppendChild(tonode)
                        newNode.AppendChild(pairnode)
                    Else
                        MsgBox("Please select a valid value for all inputs.")
                        Return
                    End If
                Next

                ' The new type goes at the end of the root element, whatever parent an overwritten
                ' type had.
                configFile.DocumentElement.AppendChild(newNode)
                configFile.Save(gSettings.ConfigFile)

                Close()
            Catch ex As Exception
                MsgBox("Unable to save file.")
            End Try
        Else
            MsgBox("Config file does not exist, please ensure the directory is correct or reload the program to regenerate this file in /Documents/Polarity")
        End If

    End Sub

    ''' <summary>
    ''' Builds the mapping as "n - output" text lines and then takes the third space-separated token
    ''' of each line as that fibre's output. A: 1-1, 2-2. B reverses, so for 4 fibres 1-4, 2-3, 3-2,
    ''' 4-1. C swaps neighbours: 1-2, 2-1, 3-4, 4-3.
    ''' </summary>
    Private Sub fillAsDefaultType(type As String, channels As String)
        Dim default_form As String = ""
        Dim result As New List(Of String)
        Dim numch As Integer = 1
        Dim page As Integer
        Dim num As Integer
        Dim index As Integer

        ' TryParse sets numch to 0 when channels is Nothing or not a number, so no lines are made
        ' and the count check below catches it.
        Integer.TryParse(channels, numch)

        For num = 1 To numch Step 1
            Select Case type
                Case "A"
                    default_form = default_form & num.ToString & " - "
                    default_form = default_form & num.ToString
                    default_form = default_form & vbCrLf
                    Continue For
                Case "B"
                    default_form = default_form & num.ToString & " - "
                    default_form = default_form & (numch + 1 - num).ToString
                    default_form = default_form & vbCrLf
                    Continue For
                Case "C"
                    default_form = default_form & num.ToString & " - "
                    If num Mod 2 = 0 Then
                        default_form = default_form & (num - 1).ToString
                    Else
                        ' With an odd count, the last fibre maps one past the end; with 5 fibres,
                        ' fibre 5 gets 6.
                        default_form = default_form & (num + 1).ToString
                    End If
                    default_form = default_form & vbCrLf
                    Continue For
                ' Any other type letter leaves default_form empty, which also ends in the message
                ' below.
                Case Else
            End Select
        Next
        ' Splitting on Cr leaves the Lf at the start of the next piece and one empty piece at the
        ' end, so numch fibres give numch + 1 entries. The Lf only touches the first token, so
        ' token 2 is still the bare number.
        result.AddRange(default_form.Split(ControlChars.Cr))

        ' Fewer than 3 entries means fewer than 2 fibres were generated.
        If result.Count < 3 Then
            Dim msg As New msgForm
            msg.TopMost = True
            msg.Text = "Please connect a device first"

            If msg.ShowDialog() = DialogResult.Cancel Then
                Close()
            End If
            Return
        End If

        ' Fills as many entries as values holds, which matches the lines made when the selected
        ' count equals the array length.
        For index = 0 To values.Count - 1 Step 1
            values(index) = result(index).Split(" "c)(2)
        Next

        ' The page index is set to -1 and back because reselecting the same index raises no event
        ' and would leave the grids showing the old values.
        page = cmbCurrentView.SelectedIndex
        cmbCurrentView.SelectedIndex = -1
        cmbCurrentView.SelectedIndex = page
    End Sub

    Private Sub btnFillA_Click(sender As Object, e As EventArgs) Handles btnFillA.Click
        fillAsDefaultType("A", CStr(cmbNumberFibers.SelectedItem))
    End Sub

    Private Sub btnFillB_Click(sender As Object, e As EventArgs) Handles btnFillB.Click
        fillAsDefaultType("B", CStr(cmbNumberFibers.SelectedItem))
    End Sub

    Private Sub btnFillC_Click(sender As Object, e As EventArgs) Handles btnFillC.Click
        fillAsDefaultType("C", CStr(cmbNumberFibers.SelectedItem))
    End Sub

    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        Dim index As Integer
        Dim page As Integer

        For index = 0 To values.Length - 1 Step 1
            ' An empty string is rejected by Save just as Nothing is, so every fibre must be
            ' filled again.
            values(index) = ""
        Next

        page = cmbCurrentView.SelectedIndex
        cmbCurrentView.SelectedIndex = -1
        cmbCurrentView.SelectedIndex = page

    End Sub

    Private Sub cmbNumberFibers_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles cmbNumberFibers.KeyUp
        ' Enter commits a typed fibre count at once, using the same path as selection and
        ' LostFocus.
        If e.KeyValue = Keys.Enter Then
            cmbNumberFibers_SelectedIndexChanged(sender, e)
        End If
    End Sub

    Private Sub btnDiscover_Click(sender As Object, e As EventArgs) Handles btnDiscover.Click
        Dim msg As New msgForm

        If gSettings.DeviceList.Count <= 0 Then
            MsgBox("Please ensure a Polarity Tester is connected first")
            Return
        End If

        ' Length 1 is the starting size set in Load, so a count must be chosen first. In this
        ' branch and the next, a Cancel or OK result from the dialog stops discovery.
        If values.Length <= 1 Then
            msg.TopMost = True
            msg.Text = "Please choose a number of fibers"

            Dim result As MsgBoxResult = CType(msg.ShowDialog(), MsgBoxResult)
            If result = MsgBoxResult.Cancel Or result = MsgBoxResult.Ok Then
                Return
            End If
        Else
            ' Compares against the first device's channel count only.
            If values.Length > gSettings.DeviceList(0).Channels Then
                msg.TopMost = True
                msg.Text = "Please select number of fibers compatible with current device"

                Dim result As MsgBoxResult = CType(msg.ShowDialog(), MsgBoxResult)
                If result = MsgBoxResult.Cancel Or result = MsgBoxResult.Ok Then
                    Return
                End If
            Else
                msg.TopMost = True
                msg.Text = "Please confirm that a device with a known correct polarity is connected"

                If msg.ShowDialog() = DialogResult.Cancel Then
                    ' User chose Cancel
                    Return
                End If
            End If
        End If


        Me.Cursor = Cursors.WaitCursor
        ' DoEvents lets the wait cursor appear before the worker starts. All controls stay
        ' disabled until RunWorkerCompleted turns them back on.
        Application.DoEvents()
        For Each C As Control In Me.Controls
            C.Enabled = False
        Next

        Dim args As New WorkerArgs()
        ' Only the fibre count is passed to the worker, so DoWork reads no form state from the
        ' background thread.
        args.Length = values.Length

        bgwDiscover.RunWorkerAsync(args)

    End Sub

    Private Sub bgwDiscover_DoWork(sender As Object, e As DoWorkEventArgs) Handles bgwDiscover.DoWork
        Dim args As WorkerArgs = DirectCast(e.Argument, WorkerArgs)
        ' Runs on the worker thread; an exception here arrives in RunWorkerCompleted as e.Error.
        e.Result = frmPolarity.Discover(args.Length)
    End Sub

    Private Sub bgwDiscover_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bgwDiscover.RunWorkerCompleted
        ' The returned array replaces values whole, so its length becomes the fibre count used by
        ' the grids and by Save. A failed discovery leaves values as they were and says why.
        If e.Error IsNot Nothing Then
            MsgBox("Discovery failed: " & e.Error.Message)
        Else
            values = DirectCast(e.Result, String())
        End If
        ' The page is set to -1 and back to redraw the grids from the new or unchanged values.
        Dim page As Integer = cmbCurrentView.SelectedIndex
        cmbCurrentView.SelectedIndex = -1
        cmbCurrentView.SelectedIndex = page
        Me.Cursor = Cursors.Default
        For Each C As Control In Me.Controls
            C.Enabled = True
        Next
    End Sub
End Class
