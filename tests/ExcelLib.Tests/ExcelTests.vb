Imports DocumentFormat.OpenXml.Spreadsheet
Imports ExcelLib

' Each test gets its own temp folder; styled.xlsx was written by LibreOffice Calc from a csv
' (shared strings, a formula with a cached value, a stylesheet with CellFormats and Fills).
Public Class ExcelTests
    Implements IDisposable

    ''' <summary>
    ''' The "N" format gives 32 hex digits without hyphens. Each xUnit instance gets its own folder,
    ''' so file names never collide between tests.
    ''' </summary>
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "xl" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' A recursive delete removes every file a test left in the folder, including copies made
        ' by SaveAs.
        Directory.Delete(dir, True)
    End Sub

    Private Function F(name As String) As String
        Return Path.Combine(dir, name)
    End Function

    Private Function Styled(name As String) As String
        ' The sample in the build output's data folder is copied first, so tests change only the
        ' copy. File.Copy throws if the target exists, so each name is used once per test.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", "styled.xlsx"), F(name))
        Return F(name)
    End Function

    Private Function Created(name As String, ParamArray sheets As String()) As Excel
        Dim x As New Excel()
        ' The sheets are created in the order given, and CreateExcelFile returns True on success.
        Assert.True(x.CreateExcelFile(F(name), False, sheets))
        Return x
    End Function

    ''' <summary>
    ''' Saves, closes and reopens the same path, so the asserts see what reached the disk rather
    ''' than in-memory state. It returns the same object so calls can chain, as in Written.
    ''' </summary>
    Private Function Reopen(x As Excel) As Excel
        Dim file As String = x.FileName
        x.SaveExcelFile()
        x.terminate()
        x.OpenExcelFile(file)
        Return x
    End Function

    ' Row r of sheet (1-based), columns 1..n.
    Private Function RowOf(x As Excel, sheet As Integer, r As Integer, n As Integer) As String()
        ' getCellValue takes sheet, column, row, all 1-based, with the column before the row.
        Return Enumerable.Range(1, n).Select(Function(c) x.getCellValue(sheet, c, r)).ToArray()
    End Function

    <Fact>
    Public Sub CreateWriteSaveAndReadBack()
        Dim x = Created("a.xlsx", "Sequence", "Results", "Data")
        ' The three-argument SetCellValue writes row, column, value on the first sheet; for
        ' example (1, 2, True) lands in B1. The four-argument form puts the 1-based sheet first.
        x.SetCellValue(1, 1, 12.5)
        x.SetCellValue(1, 2, True)
        x.SetCellValue(1, 3, False)
        x.SetCellValue(1, 4, "text")
        ' A leading "=" stores a formula, kept without the sign ("A1*2"). Nothing computes it, so
        ' it reads back as its cached value, 0.
        x.SetCellValue(1, 5, "=A1*2")
        x.SetCellValue(1, 6, "1,5")
        ' cellData takes row and column letters on the first sheet. Row 2, "ab", written here is
        ' read back as "AB", so the letters are case-insensitive.
        x.cellData(2, "ab") = 7
        x.SetCellValue(2, 3, 1, "on Results")
        Reopen(x)
        Assert.Equal({"Sequence", "Results", "Data"}, x.getSheetNames())
        ' The formula reads back as its cached value; "1,5" is kept as text.
        Assert.Equal({"12.5", "True", "False", "text", "0", "1,5"}, RowOf(x, 1, 1, 6))
        Assert.Equal("7", x.cellData(2, "AB"))
        Assert.Equal("on Results", x.getCellValue(2, 1, 3))
        ' Booleans are stored as boolean cells holding 1 / 0.
        Dim b = x.getSheetData(0).Descendants(Of Cell)().Where(Function(c) c.CellReference.Value = "B1" Or c.CellReference.Value = "C1")
        Assert.All(b, Sub(c) Assert.Equal(CellValues.Boolean, c.DataType.Value))
        Assert.Equal({"1", "0"}, b.Select(Function(c) c.CellValue.Text))
        Assert.Equal("A1*2", x.getSheetData(0).Descendants(Of CellFormula)().Single().Text)
        x.terminate()
    End Sub

    <Fact>
    Public Sub ReadsSharedStringsFormulasAndFormatsOfAnExternalFile()
        Dim x As New Excel()
        ' OpenExcelFile returns False because this file lacks the Sequence and Results sheets, not
        ' because opening failed; the reads that follow still work.
        Assert.False(x.OpenExcelFile(Styled("s.xlsx")))
        Assert.Equal({"Name", "Value", "Flag"}, RowOf(x, 1, 1, 3))
        ' An empty cell reads as Nothing, not an empty string.
        Assert.Equal({"sum", "3.5", Nothing}, RowOf(x, 1, 4, 3))
        Assert.Equal("TRUE", x.cellData(2, "C"))
        ' The default property x(row, column) gives the number format code of that cell: "@" for
        ' C2 and "General" for B2.
        Assert.Equal("@", x(2, 3))
        Assert.Equal("General", x(2, 2))
        x.terminate()
    End Sub

    <Theory>
    <InlineData(True, "Sequence", "Results")>
    <InlineData(True, "Data", "Results", "Sequence")>
    <InlineData(False, "Sequence")>
    <InlineData(False, "Results", "Long Term Results")>
    Public Sub OpenTellsWhetherSequenceAndResultsExist(expected As Boolean, ParamArray sheets As String())
        ' The file is created and closed first, so the open reads it from disk. The result is True
        ' only when both "Sequence" and "Results" exist, in any order; "Long Term Results" does
        ' not count as Results.
        Created("o.xlsx", sheets).terminate()
        Dim x As New Excel()
        Assert.Equal(expected, x.OpenExcelFile(F("o.xlsx")))
        Assert.Equal(sheets, x.getSheetNames())
        x.terminate()
    End Sub

    ''' <summary>
    ''' Each write is {sheet, row, column, value}. A sheet of 0 saves and reopens, and the cache
    ''' flag is then set again on the reopened workbook.
    ''' </summary>
    Private Function Written(name As String, cache As Boolean, writes As IEnumerable(Of Integer())) As String()
        Dim x = Created(name, "S1", "S2")
        x.UseCacheForWrites = cache
        For Each w In writes
            If w(0) = 0 Then
                Reopen(x).UseCacheForWrites = cache
            Else
                x.SetCellValue(w(0), w(1), w(2), CObj(w(3)))
            End If
        Next
        Reopen(x)
        ' The whole worksheet XML is compared, so both cache modes must produce the same element
        ' order, not just the same values.
        Dim xml = {x.getWorksheet(0).OuterXml, x.getWorksheet(1).OuterXml}
        x.terminate()
        Return xml
    End Function

    <Fact>
    Public Sub WriteCacheOnAndOffGiveTheSameFile()
        ' {sheet, row, column, value}; sheet 0 saves and reopens. Covers rewriting a cell, a row
        ' above the last one, a row between rows written out of order and cells left of others.
        Dim flat = {1, 1, 2, 1, 1, 1, 1, 2, 1, 1, 3, 3, 1, 5, 1, 4, 1, 3, 1, 5, 1, 4, 1, 6,
                    2, 2, 2, 7, 1, 1, 2, 8, 0, 0, 0, 0, 1, 4, 4, 9, 1, 2, 3, 10, 1, 2, 1, 11}
        ' Splits flat into 4-element writes with Skip and Take; 48 numbers make 12 writes.
        Dim fixedWrites = Enumerable.Range(0, flat.Length \ 4).Select(Function(i) flat.Skip(i * 4).Take(4).ToArray()).ToList()
        Assert.Equal(Written("off.xlsx", False, fixedWrites), Written("on.xlsx", True, fixedWrites))
        For seed = 1 To 40
            Dim rnd As New Random(seed)
            ' The upper bounds of Next are exclusive, giving sheets 1–2, rows 1–6 and columns 1–5.
            ' Write 15 is always a save-and-reopen, and value i makes each write distinct. ToList
            ' fixes the list, so both Written calls get the same writes.
            Dim writes = Enumerable.Range(0, 30).Select(Function(i) If(i = 15, {0, 0, 0, 0},
                {rnd.Next(1, 3), rnd.Next(1, 7), rnd.Next(1, 6), i})).ToList()
            Assert.Equal(Written("off" & seed & ".xlsx", False, writes), Written("on" & seed & ".xlsx", True, writes))
        Next
    End Sub

    <Fact>
    Public Sub FirstEmptyRowAndFirstEmptyRowFast()
        Dim x = Created("r.xlsx", "A", "B")
        ' An empty sheet gives 1 from both methods.
        Assert.Equal(1, x.FirstEmptyRow(1))
        Assert.Equal(1, x.FirstEmptyRowFast(2))
        For Each r In {1, 2, 4}
            x.SetCellValue(2, r, 1, "row " & r)
        Next
        Reopen(x)
        ' FirstEmptyRow finds the gap at row 3; FirstEmptyRowFast counts the rows present.
        Assert.Equal(3, x.FirstEmptyRow(2))
        ' Rows 1, 2 and 4 are present: three rows, so the count-based answer is 3 + 1 = 4.
        Assert.Equal(4, x.FirstEmptyRowFast(2))
        Assert.Equal(1, x.FirstEmptyRowFast(1))
        x.terminate()
    End Sub

    <Fact>
    Public Sub AddRemoveAndFindSheets()
        Dim x = Created("sh.xlsx", "Sequence", "Results", "Old")
        ' Passing getNumSheets as the position appends at the end. Extra gets 0-based index 3 and
        ' 1-based sheet number 4.
        x.addSheet("Extra", x.getNumSheets())
        x.SetCellValue(4, 1, 1, "in Extra")
        Assert.Equal(3, x.getSheetIndex("Extra"))
        Assert.Equal(-1, x.getSheetIndex("Missing"))
        ' A duplicate sheet name throws, while removing a missing name below is silently ignored.
        Assert.Throws(Of InvalidOperationException)(Sub() x.addSheet("Old", x.getNumSheets()))
        x.removeSheet("Old")
        x.removeSheet("Missing")
        Reopen(x)
        Assert.Equal({"Sequence", "Results", "Extra"}, x.getSheetNames())
        Assert.Equal(3, x.getNumSheets())
        ' getSheetIndex is 0-based, so + 1 turns it into the sheet number getCellValue takes.
        Assert.Equal("in Extra", x.getCellValue(x.getSheetIndex("Extra") + 1, 1, 1))
        ' With the write cache on, a write after a removal goes to the sheet now at that place.
        x.UseCacheForWrites = True
        x.SetCellValue(2, 1, 1, "in Results")
        ' The name is omitted and 0-based index 0 (Sequence) is removed. Sheet 2 is then Extra, so
        ' the next write lands in Extra's B1, not in Results.
        x.removeSheet(, 0)
        x.SetCellValue(2, 1, 2, "after removal")
        Reopen(x)
        Assert.Equal({"Results", "Extra"}, x.GetSheetList())
        Assert.Equal({"in Results", Nothing}, RowOf(x, 1, 1, 2))
        Assert.Equal({"in Extra", "after removal"}, RowOf(x, 2, 1, 2))
        x.terminate()
    End Sub

    <Fact>
    Public Sub RemoveTemplateKeepsSequenceResultsAndLongTermResults()
        Dim x = Created("t.xlsx", "T1", "Sequence", "Results", "T2", "Long Term Results", "T3")
        x.SetCellValue(3, 1, 1, "kept")
        x.SetCellValue(4, 1, 1, "gone")
        ' Every sheet except Sequence, Results and Long Term Results is removed, and the kept
        ' sheets stay in their order.
        x.removeTemplate()
        Reopen(x)
        Assert.Equal({"Sequence", "Results", "Long Term Results"}, x.getSheetNames())
        ' Results was sheet 3 and becomes sheet 2 once T1 is gone.
        Assert.Equal("kept", x.getCellValue(2, 1, 1))
        x.terminate()
    End Sub

    <Fact>
    Public Sub SetColumnWidth()
        Dim x = Created("w.xlsx", "A", "B")
        x.SetCellValue(1, 1, "x")
        ' Setting the same range again replaces the width rather than adding a second Column, so
        ' 20 wins. Each width is stored as the given value plus 5/7; for example 20 becomes
        ' 20.714286.
        x.SetColumnWidth("A:B", 10)
        x.SetColumnWidth("A:B", 20)
        x.SetColumnWidth("D:D", 5)
        ' With a sheet argument, 1 selects the second sheet: the C:C column shows up in
        ' getWorksheet(1) and not in the first sheet's list.
        x.SetColumnWidth(1, "C:C", 3)
        Reopen(x)
        Dim cols = x.getWorksheet(0).Elements(Of Columns)().Single().Elements(Of Column)().ToList()
        Assert.Equal({"1-2", "4-4"}, cols.Select(Function(c) c.Min.Value & "-" & c.Max.Value))
        Assert.Equal(20 + 5 / 7.0, cols(0).Width.Value, 6)
        Assert.Equal(5 + 5 / 7.0, cols(1).Width.Value, 6)
        Assert.All(cols, Sub(c) Assert.True(c.CustomWidth.Value))
        ' The Columns element comes first among the worksheet's children.
        Assert.IsType(Of Columns)(x.getWorksheet(0).FirstChild)
        Assert.Equal(3 + 5 / 7.0, x.getWorksheet(1).Descendants(Of Column)().Single().Width.Value, 6)
        x.terminate()
    End Sub

    <Fact>
    Public Sub NumberFormatOnStyledWorkbook()
        Dim x As New Excel()
        x.OpenExcelFile(Styled("f.xlsx"))
        ' B2 and B4 get the same code, so they must share one CellFormat, which is checked below
        ' through StyleIndex.
        x(2, 2) = "0.00"
        x(3, 2) = "0.000"
        x(4, 2) = "0.00"
        Assert.Equal({"0.00", "0.000", "0.00"}, {x(2, 2), x(3, 2), x(4, 2)})
        Reopen(x)
        Assert.Equal({"0.00", "0.000", "0.00", "General"}, {x(2, 2), x(3, 2), x(4, 2), x(1, 1)})
        ' Cells with the same format share one CellFormat; the count matches the entries.
        Dim cells = x.getSheetData(0).Descendants(Of Cell)().ToDictionary(Function(c) c.CellReference.Value)
        Assert.Equal(cells("B2").StyleIndex.Value, cells("B4").StyleIndex.Value)
        Dim xfs = x.Document.WorkbookPart.WorkbookStylesPart.Stylesheet.CellFormats
        ' The Count attribute must still equal the number of CellFormat elements after formats are
        ' added.
        Assert.Equal(CUInt(xfs.Elements(Of CellFormat)().Count()), xfs.Count.Value)
        x.terminate()
    End Sub

    <Fact>
    Public Sub FillColourOnStyledWorkbook()
        Dim x As New Excel()
        x.OpenExcelFile(Styled("c.xlsx"))
        ' A1 and A3 get the same colour and end up with one shared style index. A cell never
        ' coloured, such as A2, reads 0.
        x.cellColour(1, 1) = &HFFFF0000
        x.cellColour(1, 2) = &HFF00FF00
        x.cellColour(3, 1) = &HFFFF0000
        Reopen(x)
        Assert.Equal({&HFFFF0000, &HFF00FF00, &HFFFF0000, 0}, {x.cellColour(1, 1), x.cellColour(1, 2), x.cellColour(3, 1), x.cellColour(2, 1)})
        Dim cells = x.getSheetData(0).Descendants(Of Cell)().ToDictionary(Function(c) c.CellReference.Value)
        Assert.Equal(cells("A1").StyleIndex.Value, cells("A3").StyleIndex.Value)
        ' Each colour is one solid fill, so it shows in a spreadsheet application.
        Dim fills = x.Document.WorkbookPart.WorkbookStylesPart.Stylesheet.Fills.Elements(Of Fill)().ToList()
        ' Two fills existed before, plus one per distinct colour (red, green); reusing red adds
        ' none.
        Assert.Equal(4, fills.Count)
        Assert.All(fills.Skip(2), Sub(fl) Assert.Equal(PatternValues.Solid, fl.PatternFill.PatternType.Value))
        x.terminate()
    End Sub

    <Fact>
    Public Sub FillColourOverIndexedAndThemeFills()
        ' A1 gets a fill with indexed colour 1 of the workbook's palette, B1 one with theme colour 4.
        Dim x As New Excel()
        x.OpenExcelFile(Styled("i.xlsx"))
        Dim ss = x.Document.WorkbookPart.WorkbookStylesPart.Stylesheet
        ' The palette is replaced with two entries, so indexed colour 1 resolves to FF0000FF.
        ss.Colors = New Colors(New IndexedColors(New RgbColor() With {.Rgb = "FF000000"}, New RgbColor() With {.Rgb = "FF0000FF"}))
        ss.Fills.Append(New Fill(New PatternFill(New ForegroundColor() With {.Indexed = 1UI}) With {.PatternType = PatternValues.Solid}),
                        New Fill(New PatternFill(New ForegroundColor() With {.Theme = 4UI}) With {.PatternType = PatternValues.Solid}))
        ' n is the 0-based index the first appended CellFormat will get. FillId 2 and 3 are the
        ' two fills just appended after the workbook's two.
        Dim n = ss.CellFormats.Count.Value
        ss.CellFormats.Append(New CellFormat() With {.FormatId = 0UI, .FontId = 0UI, .FillId = 2UI, .BorderId = 0UI, .NumberFormatId = 0UI}, New CellFormat() With {.FormatId = 0UI, .FontId = 0UI, .FillId = 3UI, .BorderId = 0UI, .NumberFormatId = 0UI})
        ss.CellFormats.Count = n + 2UI
        Dim cells = x.getSheetData(0).Descendants(Of Cell)().ToDictionary(Function(c) c.CellReference.Value)
        cells("A1").StyleIndex = n
        cells("B1").StyleIndex = n + 1UI
        ' cellColour resolves the indexed fill through the palette, giving FF0000FF.
        Assert.Equal(&HFF0000FF, x.cellColour(1, 1))
        x.cellColour(1, 1) = &HFF00FF00
        x.cellColour(1, 2) = &HFFFF0000
        Reopen(x)
        Assert.Equal({&HFF00FF00, &HFFFF0000}, {x.cellColour(1, 1), x.cellColour(1, 2)})
        ' The new fills hold the RGB colour alone, so no palette or theme colour outranks it.
        Dim fills = x.Document.WorkbookPart.WorkbookStylesPart.Stylesheet.Fills.Elements(Of Fill)().Skip(4)
        ' Skip(4) passes the two original fills and the two added above. Listing attribute names
        ' shows the new fills carry rgb only.
        Assert.Equal({"rgb", "rgb"}, fills.Select(Function(fl) String.Join(" ", fl.PatternFill.ForegroundColor.GetAttributes().Select(Function(a) a.LocalName))))
        x.terminate()
    End Sub

    <Fact>
    Public Sub MergeTwoCells()
        Dim x = Created("m.xlsx", "A", "B", "C")
        x.SetCellValue(1, 1, "title")
        ' The sheet number is 1-based, so 2 is sheet B. Merging creates cells at both corners
        ' only: A1, C2, B4 and D4.
        x.MergeTwoCells(2, "A1", "C2")
        x.MergeTwoCells(2, "B4", "D4")
        ' Sheet C has custom views, and the write cache knows only row 1 when row 2 is merged.
        x.UseCacheForWrites = True
        x.SetCellValue(3, 1, 1, "a")
        ' With CustomSheetViews present, MergeCells must be placed after it; without it,
        ' MergeCells follows SheetData.
        x.getWorksheet(2).AppendChild(New CustomSheetViews(New CustomSheetView() With {.Guid = "{00000000-0000-0000-0000-000000000001}"}))
        x.MergeTwoCells(3, "A2", "B2")
        ' Row 2 was created by the merge outside the write cache; the check below shows rows 1 and
        ' 2 each appear once.
        x.SetCellValue(3, 2, 1, "merged")
        Reopen(x)
        Dim ws = x.getWorksheet(1)
        Assert.Equal({"A1:C2", "B4:D4"}, ws.Descendants(Of MergeCell)().Select(Function(m) m.Reference.Value))
        Assert.IsType(Of SheetData)(ws.Elements(Of MergeCells)().Single().PreviousSibling())
        Assert.Equal({"A1", "C2", "B4", "D4"}, ws.Descendants(Of Cell)().Select(Function(c) c.CellReference.Value))
        Assert.Empty(x.getWorksheet(0).Descendants(Of MergeCell)())
        Assert.IsType(Of CustomSheetViews)(x.getWorksheet(2).Elements(Of MergeCells)().Single().PreviousSibling())
        Assert.Equal({"1", "2"}, x.getSheetData(2).Elements(Of Row)().Select(Function(r) r.RowIndex.Value.ToString()))
        Assert.Equal("merged", x.getCellValue(3, 1, 2))
        x.terminate()
    End Sub

    <Fact>
    Public Sub MergeSpreadsheetsAppendsTemplateSheets()
        Dim x = Created("ms.xlsx", "Sequence", "Results")
        x.SetCellValue(1, 1, "seq")
        Dim t As New Excel()
        t.OpenExcelFile(Styled("tm.xlsx"))
        ' Placed at position 1, so it is the template's second sheet; mergeSpreadsheets skips a
        ' sheet named Results, so this text never arrives.
        t.addSheet("Results", 1)
        t.SetCellValue(2, 1, 1, "template results")
        t.SetCellValue(1, 1, 4, True)
        ' Column 27 is AA, which checks column letters past Z when cells are copied.
        t.SetCellValue(1, 2, 27, "in AA")
        ' The template's other sheets are appended after x's own.
        x.mergeSpreadsheets(t)
        t.terminate()
        Reopen(x)
        ' The template's Results sheet is skipped; shared strings arrive as text, styles are kept.
        Assert.Equal({"Sequence", "Results", "styled"}, x.getSheetNames())
        Assert.Equal({"Name", "Value", "Flag", "TRUE"}, RowOf(x, 3, 1, 4))
        Assert.Equal({"alpha", "1.5", "TRUE"}, RowOf(x, 3, 2, 3))
        Assert.Equal("in AA", x.getCellValue(3, 27, 2))
        Assert.Equal("@", x(2, 3))
        Assert.Equal("B2+B3", x.getSheetData(2).Descendants(Of CellFormula)().Single().Text)
        Assert.Null(x.getCellValue(2, 1, 1))
        Assert.Equal("seq", x.getCellValue(1, 1, 1))
        x.terminate()
    End Sub

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub MergeContentsCopiesDataIntoTemplate(resultsInTemplate As Boolean)
        ' After the merge the target holds {"styled", "Results"}, whichever file it is.
        Dim x = Created("mc.xlsx", "Results", "styled")
        x.SetCellValue(1, 1, 1, "res")
        x.SetCellValue(2, 3, 1, "new")
        x.SetCellValue(2, 3, 2, CObj(9))
        x.SetCellValue(2, 3, 4, "=B3*2")
        x.SetCellValue(2, 3, 27, "in AA")
        x.SaveExcelFile()
        Dim t As New Excel()
        t.OpenExcelFile(Styled("tc.xlsx"))
        ' When resultsInTemplate is True, x's sheets go into t and t is the target; otherwise the
        ' template goes into x. Either way, x's cells overwrite matching template cells (row 3
        ' gets "new", 9), other template cells stay (FALSE in C3), and formulas from both sides
        ' survive.
        x.mergeContents(t, resultsInTemplate)
        Dim target = If(resultsInTemplate, t, x)
        Dim other = If(resultsInTemplate, x, t)
        other.terminate()
        Reopen(target)
        Assert.Equal({"styled", "Results"}, target.getSheetNames())
        Assert.Equal({"Name", "Value", "Flag"}, RowOf(target, 1, 1, 3))
        Assert.Equal({"new", "9", "FALSE"}, RowOf(target, 1, 3, 3))
        Assert.Equal("in AA", target.getCellValue(1, 27, 3))
        Assert.Equal("res", target.getCellValue(2, 1, 1))
        Assert.Equal({"B2+B3", "B3*2"}, target.getSheetData(0).Descendants(Of CellFormula)().Select(Function(f) f.Text).OrderBy(Function(s) s))
        target.terminate()
        ' The other file is left as it was and no working copy remains.
        other.OpenExcelFile(F(If(resultsInTemplate, "mc.xlsx", "tc.xlsx")))
        Assert.Equal(If(resultsInTemplate, {"Results", "styled"}, {"styled"}), other.getSheetNames())
        other.terminate()
        ' Only mc.xlsx and tc.xlsx remain, so the merge left no extra file in the folder.
        Assert.Equal(2, Directory.GetFiles(dir).Length)
    End Sub

    <Fact>
    Public Sub SaveAsWritesACopyAndKeepsWorkingOnTheOriginal()
        Dim x = Created("orig.xlsx", "Sequence", "Results")
        x.SetCellValue(1, 1, "before")
        ' The copy gets the state so far; later writes go only to the original, and FileName still
        ' names it.
        x.SaveAs(F("copy.xlsx"))
        x.SetCellValue(2, 1, "after")
        Assert.Equal(F("orig.xlsx"), x.FileName)
        x.terminate()
        For Each name In {"copy.xlsx", "orig.xlsx"}
            Assert.True(x.OpenExcelFile(F(name)))
            Assert.Equal({"before", If(name = "copy.xlsx", Nothing, "after")}, {x.getCellValue(1, 1), x.getCellValue(2, 1)})
            x.terminate()
        Next
    End Sub

    <Fact>
    Public Sub ColumnNameAndIndexBothWays()
        Dim x As New Excel()
        ' Names count in bijective base 26 with no zero digit: 28 = 1·26 + 2 gives AB, and 702 =
        ' 26·26 + 26 gives ZZ. XFD (16384) is the last column of the xlsx format.
        Dim pairs = {(1, "A"), (2, "B"), (26, "Z"), (27, "AA"), (28, "AB"), (52, "AZ"), (53, "BA"), (702, "ZZ"), (703, "AAA"), (16384, "XFD")}
        For Each p In pairs
            Assert.Equal(p.Item2, x.IndexToColumnName(p.Item1))
            Assert.Equal(p.Item1, x.ColumnNameToIndex(p.Item2))
        Next
        ' A full reference counts only its letters; zero gives an empty name.
        Assert.Equal(28, x.ColumnNameToIndex("AB12"))
        ' An index of 0 yields an empty name rather than an error.
        Assert.Equal("", x.IndexToColumnName(0))
    End Sub
End Class
