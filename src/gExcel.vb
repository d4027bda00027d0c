Friend NotInheritable Class gExcel
    ''' <summary>
    ''' True when excel.exe is found under the same folders where gUtils.WordExists looks for Word.
    ''' </summary>
    Friend Shared Function ExcelExists() As Boolean
        Return gUtils.OfficeProgramExists("excel.exe")
    End Function
    ''' <summary>
    ''' Writes the table to a workbook (.xlsx): a header row of column names, then one row per data
    ''' row, on the sheet sheetName ("Sheet1" when empty). When filePath is "" the workbook is saved
    ''' as a new file in the temp folder and filePath is set to it. useTemplate and openWhenDone are
    ''' not read: every caller passes False and opens the file itself. showMessages shows errors as
    ''' well as logging them.
    ''' Returns the number of data rows written, 0 on error.
    ''' </summary>
    Friend Shared Function ExportData(ByVal tbl As DataTable, ByRef filePath As String, ByVal useTemplate As Boolean, ByVal openWhenDone As Boolean, ByVal showMessages As Boolean, ByVal sheetName As String) As Integer
        Dim rowCount As Integer = 0
        If sheetName.Length = 0 Then sheetName = "Sheet1"

        Try
            Using wb As New ClosedXML.Excel.XLWorkbook()
                Dim ws As ClosedXML.Excel.IXLWorksheet = wb.Worksheets.Add(sheetName)
                For col As Integer = 0 To tbl.Columns.Count - 1
                    ws.Cell(1, col + 1).Value = tbl.Columns(col).ColumnName
                Next
                ws.Cell(2, 1).InsertData(tbl)

                If filePath.Length = 0 Then filePath = gUtils.CreateTempDirTempFile(".xlsx", sheetName, "")
                wb.SaveAs(filePath)
                rowCount = tbl.Rows.Count
            End Using
        Catch ex As Exception
            WriteToLog(ex, showMessages, "")
        End Try

        Return rowCount
    End Function

    ''' <summary>
    ''' Reads the sheet sheetName of a workbook (.xlsx, .xlsm) into a table: the row headerRow
    ''' (0 = the first row) gives the column names, each used row below it a DataRow. Returns
    ''' Nothing on error; showMessages shows the error as well as logging it.
    ''' </summary>
    Friend Shared Function ReadSpreadsheet(ByVal filePath As String, ByVal sheetName As String, ByVal headerRow As Integer, ByVal showMessages As Boolean) As DataTable
        Dim tbl As DataTable = Nothing

        Try
            Using wb As New ClosedXML.Excel.XLWorkbook(filePath)
                Dim ws As ClosedXML.Excel.IXLWorksheet = wb.Worksheet(sheetName)
                Dim lastCol As Integer = ws.LastColumnUsed().ColumnNumber()
                Dim lastRow As Integer = ws.LastRowUsed().RowNumber()
                tbl = New DataTable(sheetName)

                For col As Integer = 1 To lastCol
                    tbl.Columns.Add(ws.Cell(headerRow + 1, col).GetFormattedString(), GetType(Object))
                Next
                For rowNo As Integer = headerRow + 2 To lastRow
                    Dim dRow As DataRow = tbl.NewRow()
                    For col As Integer = 1 To lastCol
                        Dim cellVal As ClosedXML.Excel.XLCellValue = ws.Cell(rowNo, col).Value
                        If Not cellVal.IsBlank Then dRow(col - 1) = cellVal.ToString()
                    Next
                    tbl.Rows.Add(dRow)
                Next
            End Using
        Catch ex As Exception
            tbl = Nothing
            WriteToLog(ex, showMessages, "")
        End Try

        Return tbl
    End Function
End Class
