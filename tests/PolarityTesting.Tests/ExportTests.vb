''' <summary>
''' Each test run through the main window is written to the results workbook
''' (settings.xml xFileName, here results.xlsx in the test's home), read back with ExcelLib.
''' </summary>
Public Class ExportTests
    Private Const Book As String = "<xFileName>results.xlsx</xFileName>" & vbLf

    Private Shared Function Row(file As String, r As Integer, columns As Integer) As String()
        Dim x As New ExcelLib.Excel()
        x.OpenExcelFile(file)
        Try
            Return Enumerable.Range(1, columns).Select(Function(c) If(x.getCellValue(r, c), "")).ToArray()
        Finally
            x.terminate()
        End Try
    End Function

    <Fact>
    Public Sub EachTestIsARowOfTheResultsFile()
        Using sim As New Sim("--unit", Pt5("2.20"), "--cable", "A")
            Dim main = Start(extra:=Book)
            main.tbCust1.Text = "PN100"
            RunTest(main, "Cable Type A")
            sim.Cable("B")
            RunTest(main, "Cable Type A")
            Assert.Equal({"Time Recorded", "Part Number", "Serial Number", "Operator", "", "", "", "", "Status", "Detected Type", "Test Type"}, Row("results.xlsx", 1, 11))
            Assert.Equal({"PN100", "", "", "", "", "", "", "PASS", "Cable Type A", "Cable Type A"}, Row("results.xlsx", 2, 11).Skip(1))
            Assert.Equal({"FAIL", "Cable Type B", "Cable Type A"}, Row("results.xlsx", 3, 11).Skip(8))
            Assert.True(Date.TryParse(Row("results.xlsx", 3, 1)(0), Nothing))
        End Using
    End Sub

    ' A results file whose extension is in upper case takes the rows as one in lower case does.
    <Fact>
    Public Sub UpperCaseExtensionTakesTheRows()
        Using New Sim("--unit", Pt5("2.20"), "--cable", "A")
            Dim main = Start(extra:=Book)
            RunTest(main, "Cable Type A")
            IO.File.Move("results.xlsx", "results.XLSX")
            gSettings.xFileName = "results.XLSX"
            RunTest(main, "Cable Type A")
            Assert.Equal({"PASS", "Cable Type A"}, Row("results.XLSX", 3, 10).Skip(8))
        End Using
    End Sub

    ' The detailed file is named by fibre count or by cable type and holds each fibre's status,
    ' output and input in three blocks of 12 columns from L on.
    <Theory>
    <InlineData(False, "results-12.xlsx")>
    <InlineData(True, "results-Cable Type B.xlsx")>
    Public Sub DetailedFilePerFibreCountOrConfig(byConfig As Boolean, file As String)
        Using New Sim("--unit", Pt5("2.20"), "--cable", "B")
            Dim main = Start(extra:=Book & "<chkEnableDetail_Checked>True</chkEnableDetail_Checked>" & vbLf &
                             "<chkOrganizeByConfig_Checked>" & byConfig & "</chkOrganizeByConfig_Checked>" & vbLf)
            RunTest(main, "Cable Type B")
            Assert.Equal({"Result", "Detected Type", "Test Type", "Fiber Status"}, Row(file, 1, 12).Skip(8))
            Assert.Equal({"Output", "Input"}, {Row(file, 1, 24)(23), Row(file, 1, 36)(35)})
            Dim data = Row(file, 2, 47)
            Assert.Equal({"PASS", "Cable Type B", "Cable Type B"}, data.Skip(8).Take(3))
            Assert.Equal(Enumerable.Repeat("PASS", 12).Concat(Enumerable.Range(1, 12).Select(Function(i) i.ToString())).
                         Concat(Enumerable.Range(1, 12).Select(Function(i) (13 - i).ToString())), data.Skip(11))
            Assert.False(IO.File.Exists("results.xlsx"))
        End Using
    End Sub

    ' Each fibre's status is the grid's mark for its row: a miswired cable with a dark fibre fails
    ' exactly those fibres, then cable B tested as type A fails all, with nothing left over.
    <Fact>
    Public Sub DetailedFiberStatusIsTheGridsMark()
        Using sim As New Sim("--unit", Pt5("2.20"), "--cable", "map=1:1,2:2,3:4,4:3,6:6,7:7,8:8,9:9,10:10,11:11,12:12")
            Dim main = Start(extra:=Book & "<chkEnableDetail_Checked>True</chkEnableDetail_Checked>" & vbLf)
            RunTest(main, "Cable Type A")
            sim.Cable("B")
            RunTest(main, "Cable Type A")
            Assert.Equal("vvxxxvvvvvvv".Select(Function(c) If(c = "v"c, "PASS", "FAIL")), Row("results-12.xlsx", 2, 23).Skip(11))
            Assert.Equal(Enumerable.Repeat("FAIL", 12), Row("results-12.xlsx", 3, 23).Skip(11))
        End Using
    End Sub

    ' A header field with auto-increment records its value and moves on by one; a value that does
    ' not end in a digit first gets "-1".
    <Theory>
    <InlineData("SN7", "SN7", "SN8", "SN9")>
    <InlineData("LOT", "LOT-1", "LOT-2", "LOT-3")>
    Public Sub AutoIncrementOfHeaderField(first As String, row2 As String, row3 As String, after As String)
        Using New Sim("--unit", Pt5("2.20"), "--cable", "A")
            Dim main = Start(extra:=Book)
            main.cbAuto1.Checked = True
            main.tbCust1.Text = first
            RunTest(main, "Cable Type A")
            RunTest(main, "Cable Type A")
            Assert.Equal({row2, row3}, {Row("results.xlsx", 2, 2)(1), Row("results.xlsx", 3, 2)(1)})
            Assert.Equal(after, main.tbCust1.Text)
        End Using
    End Sub

    ' A scanner types an upper-case code (Shift down before each capital); after 75 ms of
    ' quiet the configuration named by the code fills the labels and boxes, and one test runs.
    ' Picking the other configuration in the settings panel shows its own auto-increment ticks.
    <Fact>
    Public Sub ScannedUpperCaseCodeRunsOneTest()
        Dim headers = Function(name As String, seventh As String) "<headers name=""" & name & """ barcodelength=""0"" configid=""" & name & """>" & vbLf &
            String.Join(vbLf, {"Line", "Part", "--", "--", "--", "--", seventh}.Select(Function(f, i) "<field name=""" & f & """ startindex=""" & 2 * i & """ endindex=""" & 2 * i + 2 & """>" & (i = 6) & "</field>")) & vbLf & "</headers>" & vbLf
        Using New Sim("--unit", Pt5("2.20"), "--cable", "A")
            Dim main = Start(extra:=Book & "<headerconfigs activeheader=""BE"">" & vbLf & headers("AL", "--") & headers("BE", "Batch") & "</headerconfigs>" & vbLf)
            main.cmbCable.SelectedItem = "Cable Type A"
            main.chbScanAutoRun.Checked = True
            main.btnScanMode.PerformClick()
            Dim key = GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Dim press = GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            For Each c In "ALXY12SN0042OPJD"
                If Char.IsUpper(c) Then key.Invoke(main, {New KeyEventArgs(Keys.ShiftKey Or Keys.Shift)})
                key.Invoke(main, {New KeyEventArgs(CType(AscW(Char.ToUpper(c)), Keys) Or If(Char.IsUpper(c), Keys.Shift, Keys.None))})
                press.Invoke(main, {New KeyPressEventArgs(c)})
            Next
            Dim until = Now.AddSeconds(3)
            Do While Now < until
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            Loop
            Assert.Equal({"AL", "XY", "12", "SN", "00", "42", "OP"}, {main.tbCust1, main.tbCust2, main.tbCust3, main.tbCust4, main.tbCust5, main.tbCust6, main.tbCust7}.Select(Function(t) t.Text))
            Assert.Equal({"Line", "Part", "--", "--", "--", "--", "--"}, {main.lblCust1, main.lblCust2, main.lblCust3, main.lblCust4, main.lblCust5, main.lblCust6, main.lblCust7}.Select(Function(l) l.Text))
            Assert.Equal({"AL", "XY"}, Row("results.xlsx", 2, 3).Skip(1))
            Assert.Equal("", Row("results.xlsx", 3, 1)(0))
            ClickOn(main.lblSettings)
            main.cmbHeaderConfig.SelectedItem = "BE"
            Assert.True(main.cbAuto7.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub FullResultsFileGoesOnInNumberedFile()
        Using New Sim("--unit", Pt5("2.20"), "--cable", "A")
            Dim main = Start(extra:=Book)
            Dim full As New ExcelLib.Excel()
            full.CreateExcelFile("results.xlsx", False, {"Polarity"})
            full.getSheetData(0).Append(Enumerable.Range(1, 5000).Select(Function(r) New DocumentFormat.OpenXml.Spreadsheet.Row() With {.RowIndex = CUInt(r)}))
            full.SaveExcelFile()
            full.terminate()
            RunTest(main, "Cable Type A")
            Assert.Equal({"PASS", "Cable Type A"}, Row("results-1.xlsx", 2, 10).Skip(8))
        End Using
    End Sub
End Class
