Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet
Imports System.IO
Imports System.Text.RegularExpressions

''' <summary>
''' Class which uses the OpenXml library to aid read/write from/into MS Excel files
''' </summary>
''' <remarks></remarks>
Public Class Excel

    Private xlsDoc As SpreadsheetDocument
    Private xlsBookPart As WorkbookPart
    Private xlsBook As Workbook
    Private xlsSheets As Sheets
    ''' <summary>
    ''' The four lists are parallel: each position holds one sheet's Sheet, WorksheetPart, Worksheet
    ''' and SheetData, in workbook order.
    ''' </summary>
    Public xlsSheetListNew As New List(Of Sheet)
    Public xlsWorksheetPartListNew As New List(Of WorksheetPart)
    Public xlsWorksheetListNew As New List(Of Worksheet)
    Public xlsSheetDataListNew As New List(Of SheetData)
    Private xlsFS As FileStream
    Public numSheets As Integer
    ''' <summary>
    ''' 0-based; written only through the sheetIndex property.
    ''' </summary>
    Private sheetIndexValue As Integer
    Private strFileName As String
    ''' <summary>
    ''' 0 means no custom number format has been added yet; see the cellFormat setter.
    ''' </summary>
    Private nextFormatId As Integer

#Region "Cache for repeated writes"
    Private _UseCacheForWrites As Boolean
    Public Property UseCacheForWrites() As Boolean
        Get
            Return _UseCacheForWrites
        End Get
        Set(ByVal value As Boolean)
            _UseCacheForWrites = value
        End Set
    End Property
    Private lCacheRows As List(Of Row)
    Private rCacheRow As Row
    Private lCacheCells As List(Of Cell)
    Private iCachedRowIndex As Integer
    Private iHighestRowIndex As Integer
    Private iCacheSheetIndex As Integer
    ''' <summary>
    ''' This function resets/clear data from the cache variables
    ''' </summary>
    ''' <remarks></remarks>
    Sub ClearCache()
        'Cache for write
        lCacheRows = Nothing
        rCacheRow = Nothing
        lCacheCells = Nothing
        ' -1 means nothing is cached. With rCacheRow Nothing, the next cached write always
        ' rebuilds.
        iCachedRowIndex = -1
        iHighestRowIndex = -1
        iCacheSheetIndex = -1
    End Sub
#End Region

    Public ReadOnly Property Document() As DocumentFormat.OpenXml.Packaging.SpreadsheetDocument
        Get
            Return xlsDoc
        End Get
    End Property

    ''' <summary>
    ''' Constructor for Excel class
    ''' </summary>
    ''' <remarks></remarks>
    Sub New()
        UseCacheForWrites = False
        ClearCache()
    End Sub

    ''' <summary>
    ''' Add a new worksheet into the workbook
    ''' </summary>
    ''' <param name="name">Title/Name of sheet</param>
    ''' <param name="index">Place where sheet will be inserted</param>
    ''' <remarks></remarks>
    Public Sub addSheet(ByVal name As String, ByVal index As Integer, Optional idString As String = Nothing)
        ' The name must be unique across the current sheets, otherwise InvalidOperationException
        ' is thrown. SheetId and the default relationship id both come from index: index 2 gives
        ' SheetId 3 and id "Id3".
        'First, check for sheet duplicates
        For Each sheet In xlsSheetListNew
            If sheet.Name = name Then
                Throw New System.InvalidOperationException("Duplicate sheet name")
            End If
        Next
        If idString Is Nothing Then
            idString = "Id" & CStr(index + 1)
        End If

        xlsSheetListNew.Insert(index, New Sheet())
        xlsSheetListNew(index).Name = name
        xlsSheetListNew(index).SheetId = index + 1
        xlsSheetListNew(index).Id = idString
        ' Sheets always receives the new sheet at its end, while the lists insert at index.
        ' Callers in this class pass the current count, which keeps both orders the same;
        ' removeSheet relies on that.
        xlsSheets.Append(xlsSheetListNew(index))

        xlsWorksheetPartListNew.Insert(index, xlsBookPart.AddNewPart(Of WorksheetPart)(idString))
        xlsWorksheetListNew.Insert(index, New Worksheet())
        xlsSheetDataListNew.Insert(index, New SheetData())
        xlsWorksheetListNew(index).Append(xlsSheetDataListNew(index))
        xlsWorksheetPartListNew(index).Worksheet = xlsWorksheetListNew(index)
        ' numSheets must grow here so the sheetIndex setter accepts the new sheet.
        numSheets += 1
    End Sub

    ''' <summary>
    ''' Retrieves the index of a sheet, given its name
    ''' </summary>
    ''' <param name="name">Name of sheet to be found</param>
    ''' <returns>Integer > -1 if found, -1 otherwise</returns>
    ''' <remarks></remarks>
    Public Function getSheetIndex(name As String) As Integer
        ' Returns a 0-based position; add 1 before assigning it to sheetIndex.
        For i = 0 To xlsSheetListNew.Count - 1
            If xlsSheetListNew(i).Name = name Then
                Return i
            End If
        Next
        Return -1
    End Function


    ''' <summary>
    ''' Appends the template's non-empty sheets to this workbook, except "Sequence", "Results" and
    ''' "Long Term Results", after taking over the template's shared string, styles and theme parts.
    ''' A sheet whose name already exists here makes addSheet throw and is skipped.
    ''' </summary>
    Public Sub mergeSpreadsheets(ByRef excelTemplate As Excel)
        If excelTemplate.xlsBookPart.GetPartsCountOfType(Of SharedStringTablePart)() > 0 Then
            Dim sharedStringPartNew As SharedStringTablePart = excelTemplate.xlsBookPart.GetPartsOfType(Of SharedStringTablePart).FirstOrDefault
            If xlsBookPart.GetPartsCountOfType(Of SharedStringTablePart)() > 0 Then
                xlsBookPart.DeletePart(xlsBookPart.GetPartsOfType(Of SharedStringTablePart).FirstOrDefault)
            End If
            xlsBookPart.AddPart(Of SharedStringTablePart)(sharedStringPartNew)
        End If
        ' The styles part comes from the template, so StyleIndex values copied from the template's
        ' cells below point into the same style table they came from.
        If excelTemplate.xlsBookPart.GetPartsCountOfType(Of WorkbookStylesPart)() > 0 Then
            Dim stylePartNew As WorkbookStylesPart = excelTemplate.xlsBookPart.GetPartsOfType(Of WorkbookStylesPart).FirstOrDefault
            If xlsBookPart.GetPartsCountOfType(Of WorkbookStylesPart)() > 0 Then
                xlsBookPart.DeletePart(xlsBookPart.GetPartsOfType(Of WorkbookStylesPart).FirstOrDefault)
            End If
            xlsBookPart.AddPart(Of WorkbookStylesPart)(stylePartNew)
        End If
        If excelTemplate.xlsBookPart.GetPartsCountOfType(Of ThemePart)() > 0 Then
            Dim themePartNew As ThemePart = excelTemplate.xlsBookPart.GetPartsOfType(Of ThemePart).FirstOrDefault
            If xlsBookPart.GetPartsCountOfType(Of ThemePart)() > 0 Then
                xlsBookPart.DeletePart(xlsBookPart.GetPartsOfType(Of ThemePart).FirstOrDefault)
            End If
            xlsBookPart.AddPart(Of ThemePart)(themePartNew)
        End If

        Dim nNumberOfSheets As Integer = xlsSheetListNew.Count
        For Each sheet In excelTemplate.xlsSheetListNew
            Dim wsPart As WorksheetPart = DirectCast(excelTemplate.xlsBookPart.GetPartById(sheet.Id), WorksheetPart)
            If wsPart.Worksheet.Descendants(Of Cell).Count > 0 Then 'Only proceed if the sheet is not empty
                If Not {"Sequence", "Results", "Long Term Results"}.Contains(sheet.Name) Then  'Make sure not to copy stuff which is meant to be temp.
                    Try
                        ' addSheet inserts at 0-based position nNumberOfSheets and raises
                        ' numSheets. After the increment below, nNumberOfSheets is that sheet's
                        ' 1-based index, as SetCellValue expects.
                        addSheet(sheet.Name, nNumberOfSheets)
                    Catch ex As Exception
                        Continue For
                    End Try
                    nNumberOfSheets += 1
                    'Copy sheet to new workbook
                    For Each cTempCell As Cell In wsPart.Worksheet.Descendants(Of Cell)
                        Dim sCellRef As String = cTempCell.CellReference.ToString
                        ' The column comes from the letters and the row from the digits: "AB7" gives
                        ' x = 28, y = 7.
                        Dim iX As Integer = ColumnNameToIndex(sCellRef)
                        Dim iY As Integer = GetRowIndex(sCellRef)
                        Dim CellValue As String = cTempCell.InnerText
                        Dim styleIndex As UInt32Value = cTempCell.StyleIndex

                        ' The "=" prefix makes setCellDataType store the text as a formula again.
                        If Not cTempCell.CellFormula Is Nothing Then
                            CellValue = "=" & cTempCell.CellFormula.Text
                        ElseIf Not cTempCell.DataType Is Nothing Then
                            'Add check for pulling shared strings in 
                            Select Case cTempCell.DataType.Value
                                ' The template's shared strings are resolved to their text and
                                ' written as inline strings.
                                Case CellValues.SharedString
                                    Dim stringTable As SharedStringTablePart = excelTemplate.xlsBookPart.GetPartsOfType(Of SharedStringTablePart)().FirstOrDefault()
                                    If stringTable IsNot Nothing Then
                                        CellValue = stringTable.SharedStringTable.ElementAt(Integer.Parse(CellValue)).InnerText
                                    End If
                                ' Boolean cells store "0" or "1"; anything other than "0" is read
                                ' as TRUE.
                                Case CellValues.Boolean
                                    Select Case CellValue
                                        Case "0"
                                            CellValue = "FALSE"
                                        Case Else
                                            CellValue = "TRUE"
                                    End Select

                            End Select
                        End If

                        If Not styleIndex Is Nothing Then
                            SetCellValue(nNumberOfSheets, iY, iX, CellValue, Integer.Parse(styleIndex))
                        Else
                            SetCellValue(nNumberOfSheets, iY, iX, CellValue)
                        End If
                    Next
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Copies every non-empty sheet of this workbook into the template's sheets, matching by name
    ''' and creating missing sheets at the end. With bResultsInTemplate, the template object itself
    ''' receives the data and this file is left as it was. Otherwise a copy of the template is
    ''' written under a derived name, then replaces this workbook's file, which is reopened.
    ''' </summary>
    Public Sub mergeContents(ByRef excelTemplate As Excel, Optional bResultsInTemplate As Boolean = False)
        Dim nSheetIndexNew As Integer
        Dim excelMerge As Excel
        Dim sFileToMergeIn As String = String.Empty
        If bResultsInTemplate = True Then
            excelMerge = excelTemplate
        Else
            excelMerge = New Excel()
            ' The template's name is split on every "." and a fixed marker is inserted before the
            ' last part. For example, "C:\a.b\book.xlsx" becomes "C:\a.b\book" + marker + ".xlsx".
            ' A name with no "." leaves arr with one element, and arr(arr.Length - 2) then fails.
            Dim arr As String() = excelTemplate.FileName.Split(".")
            For iNumSub As Integer = 0 To arr.Length - 3
                sFileToMergeIn += arr(iNumSub) & "."
            Next
            sFileToMergeIn += arr(arr.Length - 2) & "yzDiuMTn." & arr(arr.Length - 1)
            ' The clone is closed so its file is complete and no longer held when OpenExcelFile
            ' opens it by path. The template stays open on its own file.
            Dim xlDocNew As SpreadsheetDocument = excelTemplate.Document.Clone(sFileToMergeIn)
            xlDocNew.Close()
            xlDocNew = Nothing

            'Open the excel file object
            excelMerge.OpenExcelFile(sFileToMergeIn, True, True)
        End If
        Dim nNumberOfSheets As Integer = excelMerge.xlsSheetListNew.Count
        ' Shared string indices in these cells refer to this workbook's table, so the text is
        ' resolved here and written into the target as plain strings.
        Dim sharedStringPartNew As SharedStringTablePart = xlsBookPart.GetPartsOfType(Of SharedStringTablePart).FirstOrDefault
        For Each sheet In xlsSheetListNew
            Dim wsPart As WorksheetPart = DirectCast(xlsBookPart.GetPartById(sheet.Id), WorksheetPart)
            If wsPart.Worksheet.Descendants(Of Cell).Count > 0 Then 'Only proceed if the sheet is not empty
                Try
                    'Check if a sheet with that name exists
                    Dim bSheetFound As Boolean = False
                    For nIndex As Integer = 0 To excelMerge.xlsSheetListNew.Count - 1
                        If excelMerge.xlsSheetListNew(nIndex).Name = sheet.Name Then
                            bSheetFound = True
                            ' nSheetIndexNew is 1-based because it goes through SetCellValue,
                            ' which sets sheetIndex.
                            nSheetIndexNew = nIndex + 1
                            Exit For
                        End If
                    Next
                    If Not bSheetFound Then 'If not found, create sheet
                        excelMerge.addSheet(sheet.Name, nNumberOfSheets)
                        ' addSheet inserts at 0-based position nNumberOfSheets, so that same sheet
                        ' is nNumberOfSheets + 1 in sheetIndex terms.
                        nSheetIndexNew = nNumberOfSheets + 1
                        nNumberOfSheets += 1
                    End If
                Catch ex As Exception
                    Continue For
                End Try
                'Add data from one sheet to another
                For Each oCell As Cell In wsPart.Worksheet.Descendants(Of Cell)
                    Dim sCellRef As String = oCell.CellReference.ToString
                    ' Same parsing as in mergeSpreadsheets: column from the letters, row from the
                    ' digits.
                    Dim iX As Integer = ColumnNameToIndex(sCellRef)
                    Dim iY As Integer = GetRowIndex(sCellRef)
                    Dim CellValue As String = oCell.InnerText
                    Dim styleIndex As UInt32Value = oCell.StyleIndex

                    If Not oCell.CellFormula Is Nothing Then
                        CellValue = "=" & oCell.CellFormula.Text
                    ElseIf Not oCell.DataType Is Nothing Then
                        'Add check for pulling shared strings in 
                        Select Case oCell.DataType.Value
                            Case CellValues.SharedString
                                If sharedStringPartNew IsNot Nothing Then
                                    CellValue = sharedStringPartNew.SharedStringTable.ElementAt(Integer.Parse(CellValue)).InnerText
                                End If
                            Case CellValues.Boolean
                                Select Case CellValue
                                    Case "0"
                                        CellValue = "FALSE"
                                    Case Else
                                        CellValue = "TRUE"
                                End Select

                        End Select
                    End If

                    If Not styleIndex Is Nothing Then
                        excelMerge.SetCellValue(nSheetIndexNew, iY, iX, CellValue, Integer.Parse(styleIndex))
                    Else
                        excelMerge.SetCellValue(nSheetIndexNew, iY, iX, CellValue)
                    End If
                Next
            End If
        Next
        If bResultsInTemplate = False Then
            ' FileName must be read before terminateWorkbook, which clears it. Both workbooks are
            ' closed before the delete and copy because each holds its file open while loaded.
            Dim sFilePathNew As String = FileName
            terminateWorkbook()
            excelMerge.terminateWorkbook()
            File.Delete(sFilePathNew)
            File.Copy(sFileToMergeIn, sFilePathNew)
            File.Delete(sFileToMergeIn)
            ' Reopens with AutoSave on and without resetting calculation properties.
            OpenExcelFile(sFilePathNew, True)
        End If
    End Sub

    ''' <summary>
    ''' Sets the width of a column in the current worksheet
    ''' </summary>
    ''' <param name="columns">String representing the column range i.e. A:C</param>
    ''' <param name="width">Integer denoting the width (in pixels) to set the columns to</param>
    ''' <remarks></remarks>
    Public Sub SetColumnWidth(ByVal worksheetListIndex As Integer, ByVal columns As String, ByVal width As Integer)
        ' worksheetListIndex is a 0-based list position; the other overload uses the current
        ' sheet.
        Dim newCol As New Column()
        Dim range() As String = columns.Split(":")
        newCol.Min = ColumnNameToIndex(range(0))
        newCol.Max = ColumnNameToIndex(range(1))
        ' Width 10 gives (10 * 7 + 5) / 7 ≈ 10.71. The multiply and divide by 256 leave the value
        ' unchanged.
        newCol.Width = (width * 7 + 5) / 7.0 * 256 / 256
        newCol.CustomWidth = True
        Dim col As Columns
        If xlsWorksheetListNew(worksheetListIndex).Elements(Of Columns).Count <> 0 Then
            col = xlsWorksheetListNew(worksheetListIndex).Elements(Of Columns).First
        Else
            col = New Columns()
            ' Columns must come before SheetData in a worksheet, hence InsertBefore rather than
            ' Append.
            xlsWorksheetListNew(worksheetListIndex).InsertBefore(col, xlsWorksheetListNew(worksheetListIndex).Elements(Of SheetData).First)
        End If
        ' A Column with exactly the same Min and Max is updated in place. Any other range is
        ' appended as a new entry, even if it overlaps.
        Dim cl = From c In col.Elements(Of Column)() Where c.Min.Value = newCol.Min.Value AndAlso c.Max.Value = newCol.Max.Value
        If cl.Count <> 0 Then
            newCol = cl.First
            newCol.Width = (width * 7 + 5) / 7.0 * 256 / 256
            newCol.CustomWidth = True
        Else
            col.Append(newCol)
        End If
    End Sub

    ''' <summary>
    ''' index is a 0-based list position, unlike sheetIndex.
    ''' </summary>
    Public Function getSheet(ByVal index As Integer) As Sheet
        Return xlsSheetListNew.Item(index)
    End Function

    Public Function getWorksheet(ByVal index As Integer) As Worksheet
        Return xlsWorksheetListNew.Item(index)
    End Function

    Public Function getSheetData(ByVal index As Integer) As SheetData
        Return xlsSheetDataListNew.Item(index)
    End Function

    ''' <summary>
    ''' Sets the width of a column in the current worksheet
    ''' </summary>
    ''' <param name="columns">String representing the column range i.e. A:C</param>
    ''' <param name="width">Integer denoting the width (in pixels) to set the columns to</param>
    ''' <remarks></remarks>
    Public Sub SetColumnWidth(ByVal columns As String, ByVal width As Integer)
        Dim newCol As New Column()
        Dim range() As String = columns.Split(":")
        newCol.Min = ColumnNameToIndex(range(0))
        newCol.Max = ColumnNameToIndex(range(1))
        newCol.Width = (width * 7 + 5) / 7.0 * 256 / 256
        newCol.CustomWidth = True
        Dim col As Columns
        If xlsWorksheetListNew(sheetIndex).Elements(Of Columns).Count <> 0 Then
            col = xlsWorksheetListNew(sheetIndex).Elements(Of Columns).First
        Else
            col = New Columns()
            xlsWorksheetListNew(sheetIndex).InsertBefore(col, xlsWorksheetListNew(sheetIndex).Elements(Of SheetData).First)
        End If
        Dim cl = From c In col.Elements(Of Column)() Where c.Min.Value = newCol.Min.Value AndAlso c.Max.Value = newCol.Max.Value
        If cl.Count <> 0 Then
            newCol = cl.First
            newCol.Width = (width * 7 + 5) / 7.0 * 256 / 256
            newCol.CustomWidth = True
        Else
            col.Append(newCol)
        End If
    End Sub

    ''' <summary>
    ''' Converts string excel column name to an integer
    ''' </summary>
    ''' <param name="name">Name of column</param>
    ''' <returns>Integer position of column</returns>
    ''' <remarks></remarks>
    Public Function ColumnNameToIndex(ByVal name As String) As Integer
        ' Trailing row digits are dropped, so a full reference works: "AB12" becomes "AB", then B
        ' counts 2 and A counts 1 * 26, giving 28. Only upper-case letters give these values. An
        ' empty or all-digit name gives 0.
        name = name.TrimEnd("1234567890".ToCharArray)
        Dim sum As Integer = 0
        Dim c As Char
        For i As Integer = 1 To name.Length
            c = GetChar(StrReverse(name), i)
            sum += CInt((26 ^ (i - 1))) * (Asc(c) - Asc("A") + 1)
        Next
        Return sum
    End Function

    ''' <summary>
    ''' Converts integer to an excel column name. Indexing begins at 1
    ''' </summary>
    ''' <param name="index"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IndexToColumnName(ByVal index As Integer) As String
        Dim remainder As Integer
        Dim indexString As String = String.Empty
        ' Base 26 with no zero digit: 28 gives remainder 1 ("B"), then index 1 gives "A", so "AB".
        ' Zero or a negative index gives an empty string.
        While index > 0
            remainder = (index - 1) Mod 26
            indexString = ChrW(Asc("A") + remainder) + indexString
            index = System.Math.Floor((index - remainder) / 26)
        End While
        Return indexString
    End Function

    ''' <summary>
    ''' Retrieves the first empty row index
    ''' </summary>
    ''' <param name="sheetDataIndex">Worksheet index</param>
    ''' <returns>Number of rows in $sheetDataIndex</returns>
    ''' <remarks></remarks>
    Public Function FirstEmptyRow(ByVal sheetDataIndex As Integer) As Integer
        ' sheetDataIndex is 1-based and stays the current sheet after the call.
        sheetIndex = sheetDataIndex
        Return FirstEmptyRow()
    End Function

    ''' <summary>
    ''' Get the number of rows (Versions >=1.4.4.0)
    ''' </summary>
    ''' <param name="sheetDataIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FirstEmptyRowFast(ByVal sheetDataIndex As Integer) As Integer
        sheetIndex = sheetDataIndex
        Return FirstEmptyRowFast()
    End Function

    ''' <summary>
    ''' Get the number of rows (Versions >=1.4.4.0)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FirstEmptyRowFast() As Integer
        ' Returns the number of Row elements plus one. This equals the first empty row only when
        ' rows 1..n all exist with no gaps.
        Return xlsSheetDataListNew(sheetIndex).Elements(Of Row)().Count + 1
    End Function

    ''' <summary>
    ''' Retrieves the first empty row index
    ''' </summary>
    ''' <returns>Integer denoting the index of the first empty row</returns>
    ''' <remarks></remarks>
    Public Function FirstEmptyRow() As Integer
        ' Counts up from row 1 while a Row with that number exists and its first cell holds a
        ' CellValue, and returns the first number that fails either test. A Row with no cells
        ' makes First() throw.
        Dim rowNum As Integer = 1
        While xlsSheetDataListNew(sheetIndex).Elements(Of Row).Where(Function(r) r.RowIndex.Value = rowNum).Count <> 0
            Dim rows = xlsSheetDataListNew(sheetIndex).Elements(Of Row).Where(Function(r) r.RowIndex.Value = rowNum)
            Dim filled As Boolean = False
            For Each row As Row In rows
                Dim cell As Cell = row.Elements(Of Cell).First()
                If cell IsNot Nothing Then
                    If cell.CellValue IsNot Nothing Then
                        filled = True
                        Exit For
                    End If
                End If
            Next
            If Not filled Then
                Exit While
            End If
            rowNum += 1
        End While
        Return rowNum
    End Function

    ''' <summary>
    ''' Sets the value of a particular cell (LEGACY)
    ''' </summary>
    ''' <param name="sheetDataListIndex">Index of the worksheet to be modified</param>
    ''' <param name="x">X co-ordinate (A=1, B=2...)</param>
    ''' <param name="y">>Y co-ordinate (A1 = 1,A2 = 2 ...)</param>
    ''' <param name="value">Value to be written into the cell</param>
    ''' <remarks></remarks>
    Public Sub SetCellValue(ByVal sheetDataListIndex As Integer, ByVal y As Integer, ByVal x As Integer, ByVal value As Object, Optional ByVal styleIndex As Integer = -1)
        ' sheetDataListIndex is 1-based and stays the current sheet for later calls.
        sheetIndex = sheetDataListIndex
        SetCellValue(y, x, value, styleIndex)
    End Sub

    ''' <summary>
    ''' Sets the value of a particular cell
    ''' </summary>
    ''' <param name="y">Y co-ordinate i.e. 1 for A1, 2 for A2 ...</param>
    ''' <param name="x">X co-ordinate i.e. 1 for A1, 2 for B1, 3 for C1 ...</param>
    ''' <param name="value">Value of the cell (Could accept integer, boolean, formula...)</param>
    ''' <remarks></remarks>
    Public Sub SetCellValue(ByVal y As Integer, ByVal x As Integer, ByVal value As Object, Optional ByVal styleIndex As Integer = -1)
        ' Column x, row y: x = 28, y = 5 gives "AB5".
        Dim cellAddress As String = IndexToColumnName(x) + y.ToString()
        Dim workerCell As Cell = Nothing
        Dim workerRow As Row
        Dim bFound As Boolean = False
        ' With the cache on, writes reuse the row found last time instead of scanning SheetData.
        ' The cache holds lCacheRows (a snapshot of the sheet's rows in document order), the
        ' current row and its position in that list, that row's cells, the highest RowIndex seen
        ' and the sheet they belong to. Rows or cells added by other code, such as
        ' CreateSpreadsheetCellIfNotExist, are not in the snapshot until it is rebuilt.
        If UseCacheForWrites Then
            'Check if the current row is the cache row
            If rCacheRow IsNot Nothing AndAlso sheetIndex = iCacheSheetIndex Then
                ' The cached row is trusted only for the sheet it was built for. A write to
                ' another sheet falls through to the full rebuild below.
                If rCacheRow.RowIndex.Value = y Then
                    bFound = True
                ElseIf y > iHighestRowIndex Then
                    ' A row above the highest one seen cannot exist yet, so a new Row is appended
                    ' at the end of SheetData, which keeps rows ascending when writing downwards.
                    ' iCachedRowIndex takes the list count before the Add, which is the new row's
                    ' position.
                    iCachedRowIndex = lCacheRows.Count
                    rCacheRow = New Row()
                    rCacheRow.RowIndex = y
                    xlsSheetDataListNew(sheetIndex).Append(rCacheRow)
                    lCacheRows.Add(rCacheRow)
                    lCacheCells = rCacheRow.Elements(Of Cell).ToList()
                    iHighestRowIndex = y
                    bFound = True
                Else
                    'Check if we are going up or down
                    If rCacheRow.RowIndex.Value = y - 1 AndAlso iCachedRowIndex < lCacheRows.Count - 1 AndAlso lCacheRows(iCachedRowIndex + 1).RowIndex.Value = y Then
                        iCachedRowIndex += 1
                        rCacheRow = lCacheRows(iCachedRowIndex)
                        lCacheCells = rCacheRow.Elements(Of Cell).ToList()
                        bFound = True
                    ElseIf rCacheRow.RowIndex.Value = y + 1 AndAlso iCachedRowIndex > 0 AndAlso lCacheRows(iCachedRowIndex - 1).RowIndex.Value = y Then
                        iCachedRowIndex -= 1
                        rCacheRow = lCacheRows(iCachedRowIndex)
                        lCacheCells = rCacheRow.Elements(Of Cell).ToList()
                        bFound = True
                    End If
                End If
            End If

            ' This is the slow path. It rebuilds the snapshot by scanning every row of the sheet
            ' and recomputes the highest RowIndex from scratch. If several rows carry the same
            ' RowIndex, the last one wins.
            If Not bFound Then
                lCacheRows = xlsSheetDataListNew(sheetIndex).Elements(Of Row).ToList()
                iCacheSheetIndex = sheetIndex
                iHighestRowIndex = -1
                For i As Integer = 0 To lCacheRows.Count - 1
                    If lCacheRows(i).RowIndex.Value = y Then
                        iCachedRowIndex = i
                        rCacheRow = lCacheRows(i)
                        lCacheCells = rCacheRow.Elements(Of Cell).ToList()
                        bFound = True
                    End If
                    If lCacheRows(i).RowIndex.Value > iHighestRowIndex Then
                        iHighestRowIndex = lCacheRows(i).RowIndex.Value
                    End If
                Next
                'Create new cache row if the row doesn't exist
                If Not bFound Then
                    ' The row is appended at the end of SheetData whatever its number, so rows
                    ' stay in ascending order only if new rows are written in ascending order. The
                    ' uncached path below appends the same way.
                    iCachedRowIndex = lCacheRows.Count
                    rCacheRow = New Row()
                    rCacheRow.RowIndex = y
                    xlsSheetDataListNew(sheetIndex).Append(rCacheRow)
                    lCacheRows.Add(rCacheRow)
                    lCacheCells = rCacheRow.Elements(Of Cell).ToList()
                    If y > iHighestRowIndex Then
                        iHighestRowIndex = y
                    End If
                End If

            End If
            workerRow = rCacheRow
        Else
            ' Without the cache, every write scans all rows of the sheet and then all cells of the
            ' row.
            If xlsSheetDataListNew(sheetIndex).Elements(Of Row).Where(Function(r) r.RowIndex.Value = y).Count <> 0 Then
                workerRow = xlsSheetDataListNew(sheetIndex).Elements(Of Row).Where(Function(r) r.RowIndex.Value = y).First()
            Else
                workerRow = New Row()
                workerRow.RowIndex = y
                xlsSheetDataListNew(sheetIndex).Append(workerRow)
            End If
        End If

        If UseCacheForWrites Then
            Dim bFoundCell As Boolean = False
            For i As Integer = 0 To lCacheCells.Count - 1
                If lCacheCells.Item(i).CellReference = cellAddress Then
                    workerCell = setCellDataType(value, lCacheCells.Item(i))
                    If styleIndex > -1 Then
                        workerCell.StyleIndex = styleIndex
                    End If
                    bFoundCell = True
                    Exit For
                End If
            Next
            If Not bFoundCell Then
                workerCell = New Cell()
                workerCell.CellReference = cellAddress
                workerCell = setCellDataType(value, workerCell)
                If styleIndex > -1 Then
                    workerCell.StyleIndex = styleIndex
                End If
                ' Walks backwards to the last cell whose column lies left of the new one and
                ' inserts right after it, so cells in the row stay ordered by column.
                ' ColumnNameToIndex drops the row digits, so "AB5" gives 28.
                For i As Integer = lCacheCells.Count - 1 To 0 Step -1
                    If ColumnNameToIndex(lCacheCells.Item(i).CellReference) < ColumnNameToIndex(cellAddress) Then
                        workerRow.InsertAfter(workerCell, lCacheCells.Item(i))
                        lCacheCells.Insert(i + 1, workerCell)
                        bFoundCell = True
                        Exit For
                    End If
                Next
                If Not bFoundCell Then
                    ' No cell lies to the left, so the new cell becomes the first child of the
                    ' row; InsertAfter with a null reference inserts at the start.
                    workerRow.InsertAfter(workerCell, Nothing)
                    lCacheCells.Insert(0, workerCell)
                End If
            End If
        Else
            If Not UseCacheForWrites AndAlso workerRow.Elements(Of Cell).Where(Function(c) c.CellReference.Value = cellAddress).Count > 0 Then
                workerCell = workerRow.Elements(Of Cell).Where(Function(c) c.CellReference.Value = cellAddress).First
                workerCell = setCellDataType(value, workerCell)
                If styleIndex > -1 Then
                    workerCell.StyleIndex = styleIndex
                End If
            Else

                'Get index of first filled entry
                Dim firstFilledCell As Cell = Nothing
                For Each oCell As Cell In workerRow.Elements(Of Cell)
                    ' Finds the first cell to the right of the target. InsertBefore with Nothing
                    ' appends, so when there is none the cell goes to the end of the row. Either
                    ' way cells stay ordered by column.
                    If ColumnNameToIndex(oCell.CellReference.Value) > ColumnNameToIndex(cellAddress) Then
                        firstFilledCell = oCell
                        Exit For
                    End If
                Next

                workerCell = New Cell()
                workerCell.CellReference = cellAddress
                workerCell = setCellDataType(value, workerCell)
                If styleIndex > -1 Then
                    workerCell.StyleIndex = styleIndex
                End If
                'Insert from the correct index
                workerRow.InsertBefore(workerCell, firstFilledCell)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Sets the data type of a Cell object
    ''' </summary>
    ''' <param name="value">Object to be used as the CellValue of the cell</param>
    ''' <param name="cCell"></param>
    ''' <returns>Cell object</returns>
    ''' <remarks></remarks>
    Public Function setCellDataType(ByVal value As Object, ByVal cCell As Cell) As Cell
        ' Sets DataType and CellValue on cCell and returns the same Cell. Nothing gives an empty
        ' value and leaves the previous DataType in place. A String containing "," is never
        ' written as a number, so "1,5" is stored as text. A String starting with "=" becomes a
        ' formula (stored without the "=", as xlsx holds it) with a cached value of "0".
        If value Is Nothing Then
            cCell.CellValue = New CellValue("")
        Else
            Dim sValue As String = value.ToString
            If IsNumeric(value) AndAlso Not TypeOf value Is Boolean AndAlso Not sValue.Contains(",") Then
                cCell.DataType = CellValues.Number
                cCell.CellValue = New CellValue(sValue)
            ElseIf TypeOf value Is Boolean Then
                cCell.DataType = CellValues.Boolean
                cCell.CellValue = New CellValue(If(CBool(value), "1", "0"))
            ElseIf TypeOf value Is String Then
                cCell.DataType = CellValues.String
                If Not sValue.Count = 0 Then
                    If sValue.Chars(0) = "=" Then
                        cCell.CellFormula = New CellFormula(sValue.Substring(1))
                        cCell.CellValue = New CellValue("0")
                    Else
                        cCell.CellValue = New CellValue(sValue)
                    End If
                Else
                    cCell.CellValue = New CellValue(sValue)
                End If
            Else
                cCell.DataType = CellValues.Number
                cCell.CellValue = New CellValue(sValue)
            End If
        End If
        Return cCell
    End Function

    ''' <summary>
    ''' Retrieves the cell value of a cell given its Cell object. Used for small excel sheets
    ''' </summary>
    ''' <param name="cCell">Cell object</param>
    ''' <returns>Number or string (Value of cell)</returns>
    ''' <remarks></remarks>
    Public Function getCellValue(ByVal cCell As Cell) As String
        Dim value As String = Nothing
        Dim workbookPart = xlsDoc.WorkbookPart
        ' Formula cells return their cached CellValue, not the formula. Shared strings are looked
        ' up by index and booleans become "True" or "False". A Nothing cell returns Nothing.
        If Not cCell Is Nothing Then
            If Not cCell.CellFormula Is Nothing Then
                value = cCell.CellValue.InnerText
            Else
                value = cCell.InnerText
            End If
            If Not cCell.DataType Is Nothing Then
                'Add check for pulling shared strings in 
                Select Case cCell.DataType.Value
                    Case CellValues.SharedString
                        Dim stringTable As SharedStringTablePart = workbookPart.GetPartsOfType(Of SharedStringTablePart)().FirstOrDefault()
                        If stringTable IsNot Nothing Then
                            value = stringTable.SharedStringTable.ElementAt(Integer.Parse(value)).InnerText
                        End If
                    Case CellValues.Boolean
                        Select Case value
                            Case "0"
                                value = "False"
                            Case Else
                                value = "True"
                        End Select

                End Select
            End If
        End If
        Return value
    End Function

    ''' <summary>
    ''' Retrieves the value of a cell
    ''' </summary>
    ''' <param name="index">Worksheet index</param>
    ''' <param name="x">Y co-ordinate i.e. 1 for A1, 2 for A2 ...</param>
    ''' <param name="y">X co-ordinate i.e. 1 for A1, 2 for B1, 3 for C1 ...</param>
    ''' <returns>Value of cell</returns>
    ''' <remarks></remarks>
    Public Function getCellValue(ByVal index As Integer, ByVal x As Integer, ByVal y As Integer) As String
        ' index is 1-based and becomes the current sheet. x is the column and y the row; they are
        ' passed on as (y, x).
        sheetIndex = index
        Return getCellValue(y, x)
    End Function

    ''' <summary>
    ''' Retrieves the value of a cell
    ''' </summary>
    ''' <param name="y">Y co-ordinate i.e. 1 for A1, 2 for A2 ...</param>
    ''' <param name="x">X co-ordinate i.e. 1 for A1, 2 for B1, 3 for C1 ...</param>
    ''' <returns>Value of cell</returns>
    ''' <remarks></remarks>
    Public Function getCellValue(ByVal y As Integer, ByVal x As Integer) As String
        Dim desiredCell As Cell
        Dim sheet As Sheet = xlsSheetListNew(sheetIndex)
        Dim value As String = Nothing
        Dim workbookPart = xlsDoc.WorkbookPart
        Dim worksheetPart = DirectCast(workbookPart.GetPartById(sheet.Id), WorksheetPart)
        ' Scans every cell of the worksheet for the address, so each call is linear in the sheet's
        ' cell count.
        desiredCell = worksheetPart.Worksheet.Descendants(Of Cell).Where(Function(c) c.CellReference = (IndexToColumnName(x) & y)).FirstOrDefault()

        If Not desiredCell Is Nothing Then
            If Not desiredCell.CellFormula Is Nothing Then
                value = desiredCell.CellValue.InnerText
            Else
                value = desiredCell.InnerText
            End If
            If Not desiredCell.DataType Is Nothing Then
                'Add check for pulling shared strings in 
                Select Case desiredCell.DataType.Value
                    Case CellValues.SharedString
                        Dim stringTable As SharedStringTablePart = workbookPart.GetPartsOfType(Of SharedStringTablePart)().FirstOrDefault()
                        If stringTable IsNot Nothing Then
                            value = stringTable.SharedStringTable.ElementAt(Integer.Parse(value)).InnerText
                        End If
                    Case CellValues.Boolean
                        Select Case value
                            Case "0"
                                value = "False"
                            Case Else
                                value = "True"
                        End Select

                End Select
            End If
        End If
        Return value
    End Function

    ''' <summary>
    ''' Terminates workbooks to make way for new workbooks at the expense of destroying any instances of Workbooks currently open.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub terminateWorkbook()
        ' Errors while closing are swallowed so the state below is always reset. With AutoSave on,
        ' closing the document writes pending changes.
        Try
            xlsDoc.Close()
            If xlsFS IsNot Nothing Then
                xlsFS.Close()
            End If
        Catch ex As Exception
        End Try
        xlsDoc = Nothing
        xlsFS = Nothing
        xlsBookPart = Nothing
        xlsBook = Nothing
        xlsSheets = Nothing
        numSheets = 0
        sheetIndexValue = 0
        strFileName = Nothing
        nextFormatId = 0
        ' List entries are set to Nothing rather than removed, so the counts stay until the next
        ' Create or Open clears the lists.
        For i As Short = 0 To xlsSheetDataListNew.Count - 1
            xlsWorksheetListNew(i) = Nothing
            xlsSheetDataListNew(i) = Nothing
            xlsWorksheetPartListNew(i) = Nothing
            xlsSheetListNew(i) = Nothing
        Next
    End Sub

    ''' <summary>
    ''' Creates and prepares an output Excel file for writing
    ''' </summary>
    ''' <param name="filename">Full path and file name including extension can be provided. If only the file name is given, "My Documents" will be used as the path by default</param>
    ''' <param name="closeFile">Set to true to close the file afterwards. Generally only set as false for testing purposes.</param>
    ''' <param name="sheetNames">List of names of sheets to be used</param>
    ''' <returns>True if successful, False otherwise</returns>
    ''' <remarks></remarks>
    Public Function CreateExcelFile(ByVal filename As String, ByVal closeFile As Boolean, ByVal sheetNames As String(), _
                                    Optional bAutoSave As Boolean = True) As Boolean
        ClearCache()
        xlsDoc = SpreadsheetDocument.Create(filename, DocumentFormat.OpenXml.SpreadsheetDocumentType.Workbook, bAutoSave)
        xlsBookPart = xlsDoc.AddWorkbookPart()
        ' numSheets is set before sheetIndex = 1 because the setter checks it. An empty sheetNames
        ' array makes that assignment throw.
        numSheets = sheetNames.Length
        sheetIndex = 1
        xlsBook = New Workbook()
        strFileName = filename
        xlsSheets = New Sheets()

        xlsSheetListNew.Clear()
        xlsSheetDataListNew.Clear()
        xlsWorksheetListNew.Clear()
        xlsWorksheetPartListNew.Clear()

        For i As Short = 0 To numSheets - 1
            xlsSheetListNew.Insert(i, New Sheet())
            xlsSheetListNew(i).Name = sheetNames(i)
            xlsSheetListNew(i).SheetId = i + 1
            ' Relationship ids here run from "Id0", while SheetIds start at 1.
            Dim idString = "Id" & CStr(i)
            xlsSheetListNew(i).Id = idString
            xlsSheets.Append(xlsSheetListNew(i))

            xlsWorksheetPartListNew.Insert(i, xlsBookPart.AddNewPart(Of WorksheetPart)(idString))
            xlsWorksheetListNew.Insert(i, New Worksheet())
            xlsSheetDataListNew.Insert(i, New SheetData())
            xlsWorksheetListNew(i).Append(xlsSheetDataListNew(i))

            xlsWorksheetPartListNew(i).Worksheet = xlsWorksheetListNew(i)
        Next
        xlsBook.Append(xlsSheets)
        xlsBookPart.Workbook = xlsBook
        ' CalculationProperties is reached through xlsBook.WorkbookPart, which only resolves once
        ' the workbook has been assigned to the part on the line above.
        xlsBook.WorkbookPart.Workbook.CalculationProperties = New CalculationProperties()
        xlsBook.WorkbookPart.Workbook.CalculationProperties.CalculationMode = CalculateModeValues.Auto
        xlsBookPart.Workbook.Save()

        'Add standard formats for the cells
        Dim stylePart = xlsDoc.WorkbookPart.AddNewPart(Of WorkbookStylesPart)()
        ' The stylesheet starts empty; the format and colour members expect CellFormats and Fills
        ' to exist.
        stylePart.Stylesheet = New Stylesheet()

        stylePart.Stylesheet.Save()
        If closeFile Then
            terminateWorkbook()
        End If
        Return True
    End Function

    Public Function GetSheetList() As List(Of String)
        Dim names As New List(Of String)
        For Each sheet As Sheet In xlsSheetListNew
            names.Add(sheet.Name)
        Next
        Return names
    End Function

    ''' <summary>
    ''' Constructor for Excel class. Opens the excel file identified by filename.
    ''' </summary>
    ''' <param name="filename">Full string path for the Excel file</param>
    ''' <param name="sheetIndex">Index of sheet in excel file to assign to sheetIndex</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal filename As String, ByVal sheetIndex As Integer)
        Try
            ClearCache()
            OpenExcelFile(filename, True)
            ' sheetIndex here is 1-based. A value above the sheet count throws
            ' IndexOutOfRangeException with the file already open.
            Me.sheetIndex = sheetIndex
        Catch ex As IndexOutOfRangeException
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Constructor for Excel class. Opens the excel file identified by filename.
    ''' </summary>
    ''' <param name="filename">Full string path for the Excel file</param>
    ''' <param name="sheetName">Name of sheet in excel file to assign to sheetIndex</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal filename As String, ByVal sheetName As String)
        Dim blFound As Boolean
        Try
            ClearCache()
            OpenExcelFile(filename)
        Catch ex As IndexOutOfRangeException
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
        blFound = False
        ' When names repeat, the last matching sheet is selected. If none matches,
        ' KeyNotFoundException is thrown with the file left open.
        For i As Integer = 0 To numSheets - 1

            If xlsSheetListNew(i).Name = sheetName Then
                sheetIndex = i + 1
                blFound = True
            End If
        Next
        If Not blFound Then
            Throw New System.Collections.Generic.KeyNotFoundException()
        End If
    End Sub

    ''' <summary>
    ''' Save the contents of the Excel object into the Excel file
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SaveExcelFile()
        For Each workSheet In xlsWorksheetListNew
            workSheet.Save()
        Next
        xlsBook.Save()
    End Sub

    ''' <summary>
    ''' Opens the given Excel file
    ''' </summary>
    ''' <param name="filename">Name of the excel file</param>
    ''' <returns>True if successful, False otherwise</returns>
    ''' <remarks></remarks>
    Public Function OpenExcelFile(ByVal filename As String, Optional bAutoSave As Boolean = True, Optional bSetCalculationProperties As Boolean = False) As Boolean
        Dim OpenSettings As DocumentFormat.OpenXml.Packaging.OpenSettings = New DocumentFormat.OpenXml.Packaging.OpenSettings()
        OpenSettings.AutoSave = bAutoSave
        ClearCache()

        Try
            ' The stream stays open in xlsFS until terminateWorkbook, so other processes cannot
            ' open the file for writing while it is loaded.
            xlsFS = New FileStream(filename, FileMode.Open, FileAccess.ReadWrite)
        Catch ex As Exception
            Throw ex
        End Try

        Try
            xlsDoc = Packaging.SpreadsheetDocument.Open(xlsFS, True, OpenSettings)
            xlsBookPart = xlsDoc.WorkbookPart
            xlsBook = xlsDoc.WorkbookPart.Workbook
        Catch
            ' A file that is not a spreadsheet package is not left locked.
            xlsFS.Close()
            Throw
        End Try
        strFileName = filename
        If Not xlsBook Is Nothing Then
            ' Replaces any existing calculation properties with automatic calculation.
            If bSetCalculationProperties Then
                xlsBook.WorkbookPart.Workbook.CalculationProperties = New CalculationProperties()
                xlsBook.WorkbookPart.Workbook.CalculationProperties.CalculationMode = CalculateModeValues.Auto
            End If
        End If
        xlsSheets = xlsBook.GetFirstChild(Of Sheets)()
        Dim sid As String
        numSheets = xlsSheets.ChildElements.Count

        xlsSheetListNew.Clear()
        xlsSheetDataListNew.Clear()
        xlsWorksheetListNew.Clear()
        xlsWorksheetPartListNew.Clear()

        Dim worksheetParts As IEnumerable(Of WorksheetPart) = xlsBookPart.WorksheetParts
        ' Each Sheet is paired with its WorksheetPart through the relationship id, so the four
        ' lists end up in the workbook's sheet order.
        For i As Integer = 0 To numSheets - 1
            xlsSheetListNew.Insert(i, DirectCast(xlsSheets.ChildElements.GetItem(i), Sheet))
            For Each part As WorksheetPart In worksheetParts
                sid = xlsBookPart.GetIdOfPart(part)
                If sid = xlsSheetListNew(i).Id.Value Then
                    xlsWorksheetPartListNew.Insert(i, part)
                    xlsWorksheetListNew.Insert(i, part.Worksheet)
                    xlsSheetDataListNew.Insert(i, xlsWorksheetListNew(i).GetFirstChild(Of SheetData)())
                End If
            Next
        Next
        sheetIndex = 1

        ' False only means "Sequence" or "Results" is missing. The workbook is fully loaded and
        ' open either way.
        If getSheetIndex("Sequence") = -1 OrElse getSheetIndex("Results") = -1 Then
            Return False
        End If
        Return True
    End Function


    ''' <summary>
    ''' Returns the current number of sheets that exist
    ''' </summary>
    ''' <returns>Number of sheets</returns>
    ''' <remarks></remarks>
    Public Function getNumSheets() As Integer
        Return numSheets
    End Function

    ''' <summary>
    ''' Builds the built-in number formats as explicit elements. The two arrays are parallel and 28
    ''' long, matching the loop bound of 27. Keep them in step when editing either.
    ''' </summary>
    Public Function standardNumberingFormats() As NumberingFormats
        Dim numberingFormats As NumberingFormats

        '  Create the NumberingFormat instances for the built-in number formats
        Dim numberingFormat As NumberingFormat
        Dim builtinFormatCodes As String() = {"General", "0", "0.00", "#,##0", "#,##0.00", _
         "0%", "0.00%", "0.00E+00", "# ?/?", "# ??/??", "mm-dd-yy", _
         "d-mmm-yy", "d-mmm", "mmm-yy", "h:mm AM/PM", "h:mm:ss AM/PM", _
         "h:mm", "h:mm:ss", "m/d/yy h:mm", "#,##0 ;(#,##0)", _
         "#,##0 ;[Red](#,##0)", "#,##0.00;(#,##0.00)", _
         "#,##0.00;[Red](#,##0.00)", "mm:ss", "[h]:mm:ss", _
         "mmss.0", "##0.0E+0", "@"}
        Dim builtinFormatIds As UInteger() = {0, 1, 2, 3, 4, _
                                              9, 10, 11, 12, 13, _
                                              14, 15, 16, 17, 18, _
                                              19, 20, 21, 22, 37, _
                                              38, 39, 40, 45, 46, _
                                              47, 48, 49}
        numberingFormats = New NumberingFormats()
        For nIndex As Integer = 0 To 27
            numberingFormat = New NumberingFormat()
            numberingFormat.NumberFormatId = builtinFormatIds(nIndex)
            numberingFormat.FormatCode = builtinFormatCodes(nIndex)
            numberingFormats.Append(numberingFormat)
        Next
        Return numberingFormats
    End Function

    ''' <summary>
    ''' sheetIndex is 1-based going in and 0-based coming out. Setting 3 stores 2, and the getter
    ''' then returns 2, which is used directly as a list index. Only values above numSheets are
    ''' rejected, so 0 or a negative value passes and gives an index of -1 or lower.
    ''' </summary>
    Public Property sheetIndex() As Integer
        Get
            Return sheetIndexValue
        End Get
        Set(ByVal value As Integer)
            ' numSheets must already count a sheet before it can be selected. That is why addSheet
            ' increments it and CreateExcelFile sets it before assigning 1.
            If (value > numSheets) Then
                Throw New IndexOutOfRangeException("SheetIndex out of range")
            Else
                sheetIndexValue = value - 1
            End If
        End Set
    End Property
    Public ReadOnly Property FileName() As String
        Get
            Return strFileName
        End Get
    End Property

    ''' <summary>
    ''' In this indexer x is the row and y the column, so (3, 2) addresses B3. The cell must already
    ''' exist; otherwise FirstOrDefault gives Nothing and the StyleIndex read fails.
    ''' </summary>
    Default Public Property cellFormat(ByVal x As Integer, ByVal y As Integer) As String
        Get
            Dim celladdress As String = IndexToColumnName(y) + x.ToString()
            Dim cell As Cell
            Dim cellformats As CellFormats
            Dim sheet As Sheet = xlsSheetListNew(sheetIndex)
            Dim worksheetPart As DocumentFormat.OpenXml.Packaging.WorksheetPart
            Dim celltype As String = Nothing
            Dim styleIndex As Integer
            Dim workbookPart As WorkbookPart = xlsBook.WorkbookPart
            Dim stylesheet As Stylesheet = workbookPart.WorkbookStylesPart.Stylesheet
            cellformats = stylesheet.CellFormats
            Dim numberingformats As NumberingFormats

            ' Ensures the built-in id/code pairs are present so a built-in NumberFormatId on a
            ' CellFormat can be mapped to its code below. When fewer than 27 elements are found,
            ' all 28 pairs are appended again.
            If stylesheet.NumberingFormats Is Nothing Then
                stylesheet.NumberingFormats = standardNumberingFormats()
            Else
                If stylesheet.NumberingFormats.Descendants.Count < 27 Then
                    For Each standardFormat As NumberingFormat In standardNumberingFormats().Cast(Of NumberingFormat)()
                        stylesheet.NumberingFormats.Append(CType(standardFormat.Clone, NumberingFormat))
                    Next
                End If
            End If
            numberingformats = stylesheet.NumberingFormats
            worksheetPart = CType(workbookPart.GetPartById(sheet.Id), DocumentFormat.OpenXml.Packaging.WorksheetPart)
            cell = worksheetPart.Worksheet.Descendants(Of Cell).Where(Function(c) c.CellReference = celladdress).FirstOrDefault()

            If cell.StyleIndex Is Nothing Then
                styleIndex = 0
            Else
                styleIndex = CInt(cell.StyleIndex.Value)
            End If
            ' Style 0 is reported as "General" without a lookup.
            If styleIndex > 0 Then
                Dim cellformatstyle As CellFormat = CType(cellformats.Elements().ElementAt(styleIndex), CellFormat)
                Dim formatId As UInteger = cellformatstyle.NumberFormatId.Value
                Dim numberFormat As NumberingFormat = numberingformats.Cast(Of NumberingFormat)().Where(Function(f As NumberingFormat) f.NumberFormatId.Value = formatId).FirstOrDefault
                celltype = numberFormat.FormatCode.Value
            Else
                celltype = "General"
            End If
            Return celltype
        End Get
        Set(ByVal value As String)
            Dim workbookPart As WorkbookPart = xlsBook.WorkbookPart
            Dim stylesheet As Stylesheet = workbookPart.WorkbookStylesPart.Stylesheet

            Dim celladdress As String = IndexToColumnName(y) + x.ToString()

            Dim cellformats As CellFormats = workbookPart.WorkbookStylesPart.Stylesheet.CellFormats

            Dim numberingformats As NumberingFormats
            If stylesheet.NumberingFormats Is Nothing Then
                stylesheet.NumberingFormats = standardNumberingFormats()
            Else
                If stylesheet.NumberingFormats.Descendants.Count < 27 Then
                    For Each standardFormat As NumberingFormat In standardNumberingFormats().Cast(Of NumberingFormat)()
                        stylesheet.NumberingFormats.Append(CType(standardFormat.Clone, NumberingFormat))
                    Next
                End If
            End If
            numberingformats = stylesheet.NumberingFormats
            Dim sheet As Sheet = xlsSheetListNew(sheetIndex)
            Dim worksheetPart As WorksheetPart = CType(workbookPart.GetPartById(sheet.Id), WorksheetPart)
            Dim cell As Cell = worksheetPart.Worksheet.Descendants(Of Cell).Where(Function(c) c.CellReference = celladdress).FirstOrDefault()
            Dim styleIndex As Integer
            ' A StyleIndex equal to the CellFormats count attribute is past the last entry, so the
            ' cell is treated as using style 0.
            If cell.StyleIndex Is Nothing OrElse cell.StyleIndex.Value = cellformats.Count.Value Then
                styleIndex = 0
            Else
                styleIndex = CInt(cell.StyleIndex.Value)
            End If

            Dim numberFormat As NumberingFormat = numberingformats.Cast(Of NumberingFormat)().Where(Function(f As NumberingFormat) f.FormatCode = value).FirstOrDefault
            If numberFormat Is Nothing Then
                ' Custom number format ids start at 200 and move up past any id already in use.
                ' nextFormatId keeps its value between calls until terminateWorkbook resets it to
                ' 0.
                If nextFormatId = 0 Then
                    nextFormatId = 200
                End If
                Dim badFormatID As Boolean = True
                While badFormatID = True
                    If numberingformats.Cast(Of NumberingFormat)().Where(Function(m As NumberingFormat) m.NumberFormatId.Value = CUInt(nextFormatId)).FirstOrDefault Is Nothing Then
                        badFormatID = False
                    Else
                        nextFormatId = nextFormatId + 1
                    End If
                End While
                numberFormat = New NumberingFormat()
                numberFormat.FormatCode = value
                numberFormat.NumberFormatId = CUInt(nextFormatId)
                numberingformats.Append(numberFormat)
            End If

            Dim cellformatstyle As CellFormat = cellformats.ElementAt(styleIndex)
            ' The cell's current format is cloned with only its number format changed, so font,
            ' fill and border are kept. An identical CellFormat already present is reused: match
            ' counts the entries before it, which makes it that entry's index.
            Dim newcellformatstyle As CellFormat = CType(cellformatstyle.Clone, CellFormat)
            newcellformatstyle.NumberFormatId = numberFormat.NumberFormatId
            Dim exists As Boolean = False
            Dim match As Integer = 0
            For Each formatstyle As CellFormat In cellformats.Cast(Of CellFormat)()
                ' .Value is read on FormatId, FontId, FillId, BorderId and NumberFormatId of every
                ' CellFormat, so each entry must carry all five attributes.
                If formatstyle.FormatId.Value = newcellformatstyle.FormatId.Value And formatstyle.FontId.Value = newcellformatstyle.FontId.Value And formatstyle.FillId.Value = newcellformatstyle.FillId.Value And formatstyle.BorderId.Value = newcellformatstyle.BorderId.Value And formatstyle.NumberFormatId.Value = newcellformatstyle.NumberFormatId.Value Then
                    exists = True
                    Exit For
                Else
                    match += 1
                End If
            Next
            If Not exists Then
                ' The new entry's index is read from the count attribute, so that attribute must
                ' equal the number of CellFormat children.
                match = cellformats.Count.Value
                cellformats.Append(newcellformatstyle)
                cellformats.Count = CUInt(match + 1)
                stylesheet.CellFormats = cellformats
            End If

            If match = -1 Then
                match = 0
            End If
            cell.StyleIndex = CType(match, UInt32Value)
        End Set
    End Property

    ''' <summary>
    ''' convcolor is the same element as colour, so an indexed colour also gets an Rgb attribute
    ''' written onto the fill it came from.
    ''' </summary>
    Private Function convertRGB(colour As ForegroundColor) As ForegroundColor
        Dim convcolor As ForegroundColor = colour
        If Not colour.Indexed Is Nothing Then
            convcolor.Rgb = CType(xlsBook.WorkbookPart.WorkbookStylesPart.Stylesheet.Colors.IndexedColors.ChildElements.ElementAt(CInt(colour.Indexed.Value)), RgbColor).Rgb
            Return convcolor
        Else
            Return colour
        End If
    End Function
    ''' <summary>
    ''' As in cellFormat, x is the row and y the column. The getter returns the fill's foreground
    ''' colour as an Int32. An ARGB string such as "FFFF0000" parses to -65536 because the top bit
    ''' is set. It returns 0 when neither an indexed nor an RGB colour is set.
    ''' </summary>
    Public Property cellColour(ByVal x As Integer, ByVal y As Integer) As Integer
        Get
            Dim celladdress As String = IndexToColumnName(y) + x.ToString()
            Dim cell As Cell
            Dim cellformats As CellFormats
            Dim sheet As Sheet = xlsSheetListNew(sheetIndex)
            Dim worksheetPart As DocumentFormat.OpenXml.Packaging.WorksheetPart
            Dim styleIndex As Integer
            Dim workbookPart As WorkbookPart = xlsBook.WorkbookPart
            Dim fillID As UInt32Value
            Dim stylesheet As Stylesheet = workbookPart.WorkbookStylesPart.Stylesheet
            Dim colour As Integer = 0

            cellformats = stylesheet.CellFormats
            Dim fillstyle As Fill
            Dim foreColor As ForegroundColor
            worksheetPart = CType(workbookPart.GetPartById(sheet.Id), DocumentFormat.OpenXml.Packaging.WorksheetPart)
            cell = worksheetPart.Worksheet.Descendants(Of Cell).Where(Function(c) c.CellReference = celladdress).FirstOrDefault()
            If cell.StyleIndex Is Nothing Then
                styleIndex = 0
            Else
                styleIndex = CInt(cell.StyleIndex.Value)
            End If
            fillID = CType(cellformats.ElementAt(styleIndex), CellFormat).FillId
            fillstyle = stylesheet.Fills.Cast(Of Fill)().ElementAt(CInt(fillID.Value))
            foreColor = If(fillstyle.PatternFill.ForegroundColor, New ForegroundColor())
            If Not foreColor.Indexed Is Nothing Then
                ' Indexed colours are looked up in the stylesheet's own IndexedColors list, so
                ' that list must exist for indexed fills.
                colour = Convert.ToInt32(CType(stylesheet.Colors.IndexedColors.ChildElements.ElementAt(CInt(foreColor.Indexed.Value)), RgbColor).Rgb.Value, 16)
            ElseIf Not foreColor.Rgb Is Nothing Then
                colour = Convert.ToInt32(foreColor.Rgb, 16)
            End If
            Return colour
        End Get
        Set(ByVal value As Integer)
            Dim workbookPart As WorkbookPart = xlsBook.WorkbookPart
            Dim stylesheet As Stylesheet = workbookPart.WorkbookStylesPart.Stylesheet
            Dim celladdress As String = IndexToColumnName(y) + x.ToString()

            Dim cellformats As CellFormats = workbookPart.WorkbookStylesPart.Stylesheet.CellFormats

            Dim sheet As Sheet = xlsSheetListNew(sheetIndex)
            Dim worksheetPart As WorksheetPart = CType(workbookPart.GetPartById(sheet.Id), WorksheetPart)
            Dim cell As Cell = worksheetPart.Worksheet.Descendants(Of Cell).Where(Function(c) c.CellReference = celladdress).FirstOrDefault()
            Dim styleIndex As Integer
            If cell.StyleIndex Is Nothing Then
                styleIndex = 0
            Else
                styleIndex = CInt(cell.StyleIndex.Value)
            End If

            Dim cellformatstyle As CellFormat = cellformats.ElementAt(styleIndex)
            Dim fillID As UInt32Value = cellformatstyle.FillId
            Dim fillstyle As OpenXmlElement = stylesheet.Fills.Elements().ElementAt(CInt(fillID.Value))
            Dim newfillstyle As Fill = CType(fillstyle.Clone, Fill)

            ' The cloned fill's foreground colour is replaced whole, so an indexed or theme colour
            ' (and its tint) left on it cannot outrank the new RGB value.
            newfillstyle.PatternFill.ForegroundColor = New ForegroundColor()
            ' Hex gives upper-case digits without leading zeros. Hex(-65536) is "FFFF0000", which
            ' matches what the getter returns, while Hex(255) is just "FF".
            newfillstyle.PatternFill.ForegroundColor.Rgb = Hex(value)
            newfillstyle.PatternFill.PatternType = PatternValues.Solid
            Dim foundmultiplefill As Boolean = False
            Dim pre As Integer = 0
            ' When a fill with the same foreground colour is found, pre is its position in Fills.
            ' Fills without a foreground colour or without an RGB value (a theme colour) still
            ' count towards that position. Indexed colours are converted with convertRGB before
            ' comparing.
            For Each existingFill As Fill In stylesheet.Fills.Cast(Of Fill)()
                If Not existingFill.PatternFill.ForegroundColor Is Nothing Then
                    Dim fillcolor As ForegroundColor = convertRGB(existingFill.PatternFill.ForegroundColor)

                    If fillcolor.Rgb IsNot Nothing AndAlso fillcolor.Rgb.Value = newfillstyle.PatternFill.ForegroundColor.Rgb.Value Then
                        foundmultiplefill = True
                        Exit For
                    Else
                        pre = pre + 1
                    End If
                Else
                    pre = pre + 1
                End If
            Next
            If Not foundmultiplefill Then
                stylesheet.Fills.Append(newfillstyle)
                stylesheet.Fills.Count = CUInt(pre + 1)
            End If
            ' As in cellFormat, the cell's CellFormat is cloned with only FillId changed, and an
            ' identical existing entry is reused; match is its index.
            Dim newcellformatstyle As CellFormat = CType(cellformatstyle.Clone, CellFormat)
            newcellformatstyle.FillId = CUInt(pre)
            Dim exists As Boolean = False
            Dim match As Integer = 0
            For Each formatstyle As CellFormat In cellformats.Cast(Of CellFormat)()
                If formatstyle.FormatId.Value = newcellformatstyle.FormatId.Value And formatstyle.FontId.Value = newcellformatstyle.FontId.Value And formatstyle.FillId.Value = newcellformatstyle.FillId.Value And formatstyle.BorderId.Value = newcellformatstyle.BorderId.Value And formatstyle.NumberFormatId.Value = newcellformatstyle.NumberFormatId.Value Then
                    exists = True
                    Exit For
                Else
                    match += 1
                End If
            Next
            If Not exists Then
                match = cellformats.Count.Value
                cellformats.Append(newcellformatstyle)
                cellformats.Count = CUInt(match + 1)
                stylesheet.CellFormats = cellformats
            End If

            cell.StyleIndex = CType(match, UInt32Value)
        End Set
    End Property

    Public Property cellData(ByVal y As Integer, ByVal x As Integer) As Object
        Get
            Return getCellValue(y, x)
        End Get
        Set(ByVal value As Object)
            SetCellValue(y, x, value)
        End Set
    End Property
    Public Property cellData(ByVal y As Integer, ByVal x As String) As Object
        Get
            ' Letters become a column number in base 26 with A = 1, so "AB" gives 1 * 26 + 2 = 28.
            ' A character outside A–Z adds 0 for its place.
            x = x.ToUpper
            Dim coluno As Integer = 0
            Dim alphabet As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
            For Each lett As Char In x
                coluno = coluno * 26 + alphabet.IndexOf(lett) + 1
            Next
            Return getCellValue(y, coluno)
        End Get
        Set(ByVal value As Object)
            x = x.ToUpper
            Dim coluno As Integer = 0
            Dim alphabet As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
            For Each lett As Char In x
                coluno = coluno * 26 + alphabet.IndexOf(lett) + 1
            Next
            SetCellValue(y, coluno, value)
        End Set
    End Property
    Public Sub terminate()
        terminateWorkbook()
    End Sub

    Public Sub SaveAs(savePath As String)
        ' Writes a copy to savePath. This object keeps working on the original file, and FileName
        ' is unchanged.
        Dim xlSaveDoc As SpreadsheetDocument = CType(xlsDoc.Clone(savePath), SpreadsheetDocument)
        xlSaveDoc.Dispose()
        xlSaveDoc = Nothing
    End Sub
    ''' <summary>
    ''' sheet is 1-based and becomes the current sheet. Both corner cells are created if missing,
    ''' then "cell1:cell2" is added, for example "A1:C2".
    ''' </summary>
    Sub MergeTwoCells(ByRef sheet As Integer, cell1Name As String, cell2Name As String)
        sheetIndex = sheet
        Dim worksheet As Worksheet = xlsWorksheetListNew(sheetIndex)
        ' The corner cells are added outside the write cache, so the cache is rebuilt on the next
        ' cached write instead of adding a second row or cell for them.
        ClearCache()
        CreateSpreadsheetCellIfNotExist(worksheet, cell1Name)
        CreateSpreadsheetCellIfNotExist(worksheet, cell2Name)
        Dim mergeCell As MergeCell
        Dim mergeCells As MergeCells
        ' A worksheet holds at most one MergeCells element, so an existing one is reused.
        If worksheet.Elements(Of MergeCells).Count > 0 Then
            mergeCells = worksheet.Elements(Of MergeCells).First()
        Else
            mergeCells = New MergeCells()
            If worksheet.Elements(Of CustomSheetViews).Count > 0 Then ' CustomSheetViews must go after DataConsolidate and right before MergeCells
                worksheet.InsertAfter(mergeCells, worksheet.Elements(Of CustomSheetViews).First())
            ElseIf worksheet.Elements(Of DataConsolidate).Count > 0 Then ' DataConsilidate must go after SortState and before HylinkCollection
                worksheet.InsertAfter(mergeCells, worksheet.Elements(Of DataConsolidate).First())
            ElseIf worksheet.Elements(Of SortState).Count > 0 Then ' SortState must go after AutoFilter and before DataConsolidate
                worksheet.InsertAfter(mergeCells, worksheet.Elements(Of SortState).First())
            ElseIf worksheet.Elements(Of AutoFilter).Count > 0 Then ' AutoFilter must go after SheetCalculationProperties and before SortState
                worksheet.InsertAfter(mergeCells, worksheet.Elements(Of AutoFilter).First())
            ElseIf worksheet.Elements(Of Scenarios).Count > 0 Then ' Scenarios must go after SheetProtection and before AutoFilter
                worksheet.InsertAfter(mergeCells, worksheet.Elements(Of Scenarios).First())
            ElseIf worksheet.Elements(Of ProtectedRanges).Count > 0 Then ' ProtectedRanges must go after SheetProtection and before Scenarios
                worksheet.InsertAfter(mergeCells, worksheet.Elements(Of ProtectedRanges).First())
            ElseIf worksheet.Elements(Of SheetProtection).Count > 0 Then ' SheetProtection must go after SheetCalculationProperties and before ProtectedRanges
                worksheet.InsertAfter(mergeCells, worksheet.Elements(Of SheetProtection).First())
            ElseIf worksheet.Elements(Of SheetCalculationProperties).Count > 0 Then ' SheetCalculationProperties must go after SheetData and before SheetProtection
                worksheet.InsertAfter(mergeCells, worksheet.Elements(Of SheetCalculationProperties).First())
            Else
                worksheet.InsertAfter(mergeCells, worksheet.Elements(Of SheetData).First())
            End If
        End If

        ' Create the merged cell and append it to the MergeCells collection.
        mergeCell = New MergeCell()
        mergeCell.Reference = New StringValue(cell1Name & ":" & cell2Name)
        mergeCells.Append(mergeCell)

        worksheet.Save()
    End Sub

    ''' <summary>
    ''' Works on the worksheet directly, outside the write cache, and saves the part after each
    ''' change. New rows go to the end of SheetData and new cells to the end of their row.
    ''' </summary>
    Private Sub CreateSpreadsheetCellIfNotExist(worksheet As Worksheet, cellName As String)
        Dim columnName As String = GetColumnName(cellName)
        Dim rowIndex As UInteger = GetRowIndex(cellName)

        Dim rows As IEnumerable(Of Row) = worksheet.Descendants(Of Row)().Where(Function(r) r.RowIndex.Value = rowIndex)

        ' If the work sheet does not have a row with the index we want to insert a
        ' cell, create the row and cell and insert it into the worksheet.
        If rows.Count() = 0 Then
            ' Create row and cell.  
            Dim rowNew As New Row()
            rowNew.RowIndex = New UInt32Value(rowIndex)
            Dim cellNew As New Cell()
            cellNew.CellReference = New StringValue(cellName)

            ' Append row to sheet data and cell to row.  
            rowNew.Append(cellNew)
            worksheet.Descendants(Of SheetData).First().Append(rowNew)
            worksheet.Save()
            ' If the worksheet does not contain the row we want to put cell, create
            ' it. If the worksheet contains the row we want to put the cell, check 
            ' to see that it already contains a cell with the reference, and create 
            ' it if it does not.
        Else
            Dim row As Row = rows.First() 'Select the row out of the worksheet
            Dim cells As IEnumerable(Of Cell) = row.Elements(Of Cell)().Where(Function(c) c.CellReference.Value = cellName) 'Select the cell reference out
            ' If the row does not contain the cell we want to put cell, create it.
            If cells.Count() = 0 Then 'If the cell reference does not exist create one
                Dim cellNew As New Cell()
                cellNew.CellReference = New StringValue(cellName)

                row.Append(cellNew)

                worksheet.Save()
            End If
        End If
    End Sub

    Private Function GetColumnName(cellName As String) As String
        ' Match any string composed of alphabetical characters at the beginning of the string.
        Dim regex As New Regex("[A-Za-z]+")
        Dim match As Match = regex.Match(cellName)
        Return match.Value
    End Function

    ''' <summary>
    ''' Takes the first run of digits, so "B12" gives 12. A name with no digits fails to parse.
    ''' </summary>
    Private Function GetRowIndex(cellName As String) As UInteger
        ' Match any number at the end of the string.
        Dim regex As New Regex("\d+")
        Dim match As Match = regex.Match(cellName)
        Return UInt32.Parse(match.Value)
    End Function

    Public Sub removeTemplate()
        ' Names are collected first because removeSheet changes xlsSheetListNew, which cannot be
        ' modified inside its own For Each.
        Dim SheetstoRemove As New List(Of String)
        For Each sheet In xlsSheetListNew
            If Not {"Sequence", "Results", "Long Term Results"}.Contains(sheet.Name) Then
                SheetstoRemove.Add(sheet.Name)
            End If
        Next
        For Each sheet As String In SheetstoRemove
            removeSheet(sheet)
        Next
    End Sub

    ''' <summary>
    ''' Removes a sheet of a given name from the workbook
    ''' </summary>
    ''' <param name="idString">Name of the sheet to be removed</param>
    ''' <param name="index">Index of sheet</param>
    ''' <remarks></remarks>
    Public Sub removeSheet(Optional idString As String = Nothing, Optional index As Integer = 0)
        ' Removes by name when idString is given, and an unknown name does nothing. Otherwise it
        ' removes by 0-based index.
        Dim sheetToRemove As Sheet
        If idString IsNot Nothing Then
            sheetToRemove = xlsSheetListNew.Find(Function(s As Sheet) s.Name = idString)
            If sheetToRemove Is Nothing Then
                Exit Sub
            Else
                index = xlsSheetListNew.IndexOf(sheetToRemove)
            End If
        End If
        ' The sheets after this one move up a place, so the write cache no longer matches them.
        ClearCache()
        xlsSheetListNew.RemoveAt(index)
        xlsSheetDataListNew.RemoveAt(index)
        xlsWorksheetListNew.RemoveAt(index)
        ' The part is deleted before its own list entry is removed, since it is read from that
        ' list by the same index.
        xlsBookPart.DeletePart(xlsWorksheetPartListNew(index))
        xlsWorksheetPartListNew.RemoveAt(index)
        ' The calculation chain can list cells of the removed sheet, so it is dropped for the
        ' application to rebuild.
        If xlsBookPart.CalculationChainPart IsNot Nothing Then
            xlsBookPart.DeletePart(xlsBookPart.CalculationChainPart)
        End If
        ' Removes by position, which relies on the lists being in the same order as the Sheets
        ' element.
        xlsSheets.ElementAtOrDefault(index).Remove()
        xlsBookPart.Workbook.Save()
        numSheets -= 1
    End Sub
    Public Function getSheetNames() As List(Of String)
        Dim sheetnames As New List(Of String)
        For Each CurrentSheet As Sheet In xlsSheetListNew
            sheetnames.Add(CurrentSheet.Name)
        Next
        Return sheetnames
    End Function
End Class
