Imports ClosedXML.Excel

''' <summary>Excel: export and import of records and notes, Copy Data to Excel, Files Report, File Search in workbooks.</summary>
Public Class ExcelTests

    ''' <summary>
    ''' Importing the same workbook twice shows that rows already listed are skipped: the first run
    ''' reports 3 imported and the second reports 0 for the identical rows.
    ''' </summary>
    <Fact>
    Public Sub AddressBookImportAddsThePeopleOfTheImportThisSheetAndSkipsListedOnes()
        ' The tag is joined to every last name, so the rows this test makes can be told apart from
        ' rows that other tests or earlier runs left in the same data.
        Dim tag = UI.Tag()
        ' The header mixes a spaced column name with underscored ones, and the import is still
        ' expected to take all three rows.
        Dim book = ExcelHelpers.MakeWorkbook("ImportThis", {"Contact Category", "First Name", "Last_Name"},
            {"Friends", "Ann", "Imp" & tag}, {"Friends", "Ben", "Imp" & tag}, {"Work", "Cy", "Imp" & tag})
        Try
            Dim form = UI.OpenPanel(Of ctrlForm)("btnAddressBk", "pnlAddressBk")
            ' Import returns only the second non-empty line of the message shown when the import
            ' ends, so the whole sentence is compared.
            Assert.Equal("3 records have been imported.", ExcelHelpers.Import(form.miImport, book))
            ' The list is read inside UI.Run because its items belong to the UI thread; ToString
            ' gives the text each entry shows.
            Dim listed = UI.Run(Function() form.lstRecords.Items.Cast(Of Object).Select(Function(i) i.ToString).ToList())
            ' Address Book entries read as last name, comma, first name, so Ben becomes "Imp<tag>,
            ' Ben".
            Assert.Contains("Imp" & tag & ", Ben", listed)
            Assert.Equal("0 records have been imported.", ExcelHelpers.Import(form.miImport, book))
        Finally
            ' CloseMain sits in Finally, so a failed assertion still leaves the main form closed
            ' for the next test.
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub AddressBookExportWritesTheListedRecordsToAWorkbook()
        ' The import only makes sure that a record with a known name is listed before the export
        ' runs.
        Dim tag = UI.Tag()
        Dim book = ExcelHelpers.MakeWorkbook("ImportThis", {"Contact_Category", "First_Name", "Last_Name"},
            {"Friends", "Dee", "Exp" & tag})
        Try
            Dim form = UI.OpenPanel(Of ctrlForm)("btnAddressBk", "pnlAddressBk")
            ExcelHelpers.Import(form.miImport, book)
            Dim afterExport As String = Nothing
            ' Yes answers the dialog the export opens first. Any second dialog would be caught by
            ' the handler and its text stored, so afterExport staying Nothing shows that the
            ' export raised no further message.
            UI.AnswerDialogs(UI.Press("Yes"), Sub(f)
                                                  afterExport = UI.TextOf(f)
                                                  f.Close()
                                              End Sub)
            UI.Run(Sub() form.btnExport.PerformClick())
            Assert.Null(afterExport)

            ' NewestExport takes the newest matching file in the temp folder, so the workbook just
            ' written is read and not an older export.
            Dim sheet = ExcelHelpers.NewestExport("Address Book*.xlsx", "Address Book")
            ' The export keeps KeyID and IsActive ahead of the imported columns. That fixes the
            ' indexes used below: First_Name is at index 4, and the last name is expected at index
            ' 6.
            Assert.Equal({"KeyID", "IsActive", "Contact_Category", "Company_Name", "First_Name"}, sheet(0).Take(5))
            Assert.Contains(sheet, Function(r) r(4) = "Dee" AndAlso r(6) = "Exp" & tag)
            ' The sheet holds one header row plus one row per listed record: with 12 entries
            ' listed, it must have 13 used rows.
            Assert.Equal(UI.Run(Function() form.lstRecords.Items.Count) + 1, sheet.Count)
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub NotesImportAddsTheSheetsNotesAndExportWritesThem()
        Dim tag = UI.Tag()
        ' The dates are stored as plain text cells because MakeWorkbook writes every value as a
        ' string.
        Dim book = ExcelHelpers.MakeWorkbook("ImportThis", {"Note Name", "Note_Date", "Note_Memo"},
            {"Note1 " & tag, "3/4/2025", "first"}, {"Note2 " & tag, "3/5/2025", "second"})
        Try
            Dim notes = UI.OpenPanel(Of ctrlNotes)("btnNotes", "pnlNotes")
            Assert.Equal("2 records have been imported.", ExcelHelpers.Import(notes.miImport, book))
            ' Re-importing the same two notes reports 0, so notes already present are not added
            ' twice.
            Assert.Equal("0 records have been imported.", ExcelHelpers.Import(notes.miImport, book))

            ' The single Yes is for the dialog that the export button opens.
            UI.AnswerDialogs(UI.Press("Yes"))
            UI.Run(Sub() notes.btnExport.PerformClick())
            Dim sheet = ExcelHelpers.NewestExport("Desktop Notes*.xlsx", "Desktop Notes")
            Assert.Contains("Note_Memo", sheet(0))
            ' Contains on a row array matches whole cell texts, so the note name and its memo must
            ' both be cells of one row.
            Assert.Contains(sheet, Function(r) r.Contains("Note2 " & tag) AndAlso r.Contains("second"))
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub WorksheetCopyDataToExcelWritesTheGridsRows()
        Dim tag = UI.Tag()
        Dim book = ExcelHelpers.MakeWorkbook("ImportThis", {"Contact_Category", "First_Name", "Last_Name"},
            {"Friends", "Wes", "Wks" & tag})
        Try
            Dim form = UI.OpenPanel(Of ctrlForm)("btnAddressBk", "pnlAddressBk")
            ExcelHelpers.Import(form.miImport, book)
            ' The Worksheet button opens a dlgWorksheet that shows the listed records in a grid.
            UI.Run(Sub() form.btnWorksheet.PerformClick())
            UI.Run(Sub()
                       ' Last takes the worksheet form opened most recently. The copy click and
                       ' the close run in one UI.Run, so the form is used and closed on the UI
                       ' thread.
                       Dim wks = Application.OpenForms.OfType(Of dlgWorksheet).Last()
                       wks.btnCopyToExcel.PerformClick()
                       wks.Close()
                   End Sub)
            ' The grid's copy lands in a workbook whose sheet is named Sheet1, so NewestExport
            ' looks for that name.
            Dim sheet = ExcelHelpers.NewestExport("Sheet1*.xlsx", "Sheet1")
            Assert.Contains(sheet, Function(r) r.Contains("Wes") AndAlso r.Contains("Wks" & tag))
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub FilesReportListsTheFolderFilesInAWorkbook()
        ' The folder name carries the tag, so each run reports on a fresh folder that holds just
        ' these two files.
        Dim folder = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "files" & UI.Tag())
        IO.Directory.CreateDirectory(IO.Path.Combine(folder, "sub"))
        ' Five ASCII characters make a 5-byte file, which is the File_Size the report is expected
        ' to show.
        IO.File.WriteAllText(IO.Path.Combine(folder, "a.txt"), "12345")
        IO.File.WriteAllText(IO.Path.Combine(folder, "sub", "b.txt"), "x")
        ' The folder is handed over through the lastpath environment variable. The dialogs
        ' answered below are only Yes and OK, so the test never picks a folder in a dialog.
        Environment.SetEnvironmentVariable("lastpath", folder)
        Try
            Dim utils = UI.OpenPanel(Of ctrlUtilities)("btnUtilities", "pnlUtilities")
            UI.AnswerDialogs(UI.Press("Yes"), UI.Press("OK"))
            UI.Run(Sub() utils.btnReportFiles.PerformClick())

            Dim sheet = ExcelHelpers.NewestExport("Sheet1*.xlsx", "Sheet1")
            Assert.Equal("Item_No|Folder_Name|File_Name|File_Size|Date_Created|Date_Last_Modified|Date_Last_Accessed", String.Join("|", sheet(0)))
            ' There are three used rows: the header, a.txt and sub\b.txt. This shows that
            ' subfolders are walked.
            Assert.Equal(3, sheet.Count)
            ' Item_No counts from 1, and the file in the top folder comes before the one in sub.
            ' Only the first four columns are checked because the three dates vary.
            Assert.Equal({"1", folder, "a.txt", "5"}, sheet(1).Take(4))
            Assert.Equal("b.txt", sheet(2)(2))
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub FileSearchFindsAWordInAWorkbookCellAndShowsTheRowsText()
        Dim folder = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "search" & UI.Tag())
        IO.Directory.CreateDirectory(folder)
        Dim book = ExcelHelpers.MakeWorkbook("Prices", {"Fruit", "Price"}, {"Apple", "5"}, {"Quince jelly", "7"})
        ' The workbook is made in the Personal folder and moved into the search folder as
        ' fruit.xlsx, so it is the only file there.
        IO.File.Move(book, IO.Path.Combine(folder, "fruit.xlsx"))
        Try
            Dim search = UI.OpenPanel(Of ctrlFileSearch)("btnFileSearch", "pnlFileSearch")
            UI.Run(Sub()
                       search.txtTopFolder.Text = folder
                       ' Every type whose name starts with "Excel" is checked and all others are
                       ' cleared, so only workbooks are searched.
                       For i = 0 To search.lstTypes.Items.Count - 1
                           search.lstTypes.SetItemChecked(i, search.lstTypes.Items(i).ToString.StartsWith("Excel"))
                       Next
                   End Sub)
            ' The word is typed in lower case while the cell holds "Quince jelly", so the search
            ' must ignore case.
            UI.AnswerDialogs(UI.Type("quince"))
            UI.Run(Sub() search.btnStart.PerformClick())
            Dim found = UI.Run(Function() search.DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("Text_Content").Value?.ToString).ToList())
            ' A match reads as the sheet name, a colon, then the row's cells joined by "|". The
            ' Apple row gives no match, so exactly one grid row comes back.
            Assert.Equal({"Prices: Quince jelly|7"}, found)
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub ExcelSwitchedOffInUtilitiesDisablesImport()
        Dim utils = UI.OpenPanel(Of ctrlUtilities)("btnUtilities", "pnlUtilities")
        Try
            ' Excel starts switched on, and its checkbox can be changed.
            Assert.True(UI.Run(Function() utils.chkExcel.Enabled AndAlso utils.chkExcel.Checked))
            UI.Run(Sub() utils.chkExcel.Checked = False)
            Dim form = UI.OpenPanel(Of ctrlForm)("btnAddressBk", "pnlAddressBk")
            Assert.False(UI.Run(Function() form.btnImport.Enabled))
            ' Turning the box off is written to the preferences file as ExcelOn=0 by the time this
            ' line runs.
            Assert.Contains("ExcelOn=0", IO.File.ReadAllText(gPrefs.PrefsFilePath))
        Finally
            ' The box is switched back on in Finally so later tests run with Excel on; after that,
            ' AppExcelActive must read True again.
            UI.Run(Sub() utils.chkExcel.Checked = True)
            UI.CloseMain()
        End Try
        Assert.True(gApp.AppExcelActive)
    End Sub

End Class

''' <summary>Answering the Import dialogs, and making and reading workbooks.</summary>
Friend Module ExcelHelpers

    ''' <summary>Presses Import from Excel: Yes, chooses the workbook in the open dialog, returns the closing message.</summary>
    Friend Function Import(menuItem As ToolStripMenuItem, book As String) As String
        ' This is filled by the third answer, from the message shown when the import ends.
        Dim message As String = ""
        ' The three answers are given in the order the dialogs come: Yes to the question, the
        ' workbook path into the open dialog, and then the closing message is read and dismissed
        ' with OK.
        UI.AnswerDialogs(UI.Press("Yes"),
                         Sub(f)
                             ' The first editable (DropDown style) combo box of the open dialog
                             ' takes the full workbook path.
                             UI.FindControls(Of ComboBox)(f).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = book
                             UI.Press("Open")(f)
                         End Sub,
                         Sub(f)
                             message = UI.TextOf(f)
                             UI.Press("OK")(f)
                         End Sub)
        UI.Run(Sub() menuItem.PerformClick())
        ' No answer may be left over, so each of the three dialogs must have appeared.
        Assert.Equal(0, UI.PendingAnswers())
        ' The message is split on line feeds with empty parts dropped, and index 1 is the count
        ' line. A message with fewer than two non-empty lines throws IndexOutOfRangeException.
        Return message.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)(1)
    End Function

    ''' <summary>
    ''' The header goes in row 1 and the data from row 2. Every row needs at least as many entries
    ''' as the header, or indexing throws.
    ''' </summary>
    Friend Function MakeWorkbook(sheetName As String, header As String(), ParamArray rows As String()()) As String
        ' The tag makes the file name unique, so workbooks from separate tests do not overwrite
        ' each other.
        Dim file = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "book" & Tag() & ".xlsx")
        Using wb As New XLWorkbook()
            Dim ws = wb.Worksheets.Add(sheetName)
            For c = 0 To header.Length - 1
                ws.Cell(1, c + 1).Value = header(c)
                For r = 0 To rows.Length - 1
                    ' Values are set as strings, so numbers and dates land as text cells.
                    ws.Cell(r + 2, c + 1).Value = rows(r)(c)
                Next
            Next
            ' SaveAs runs inside the Using block, so the file is complete before the workbook is
            ' disposed and its path is returned.
            wb.SaveAs(file)
        End Using
        Return file
    End Function

    ''' <summary>The newest workbook of the export folder that fits the pattern, as rows of cell texts.</summary>
    Friend Function NewestExport(pattern As String, sheetName As String) As List(Of String())
        ' Files are ordered by last write time and Last takes the newest. Last throws
        ' InvalidOperationException if nothing matches the pattern.
        Dim file = IO.Directory.GetFiles(gUtils.GetTempDirectory(), pattern).OrderBy(Function(f) IO.File.GetLastWriteTime(f)).Last()
        ' The file must have been written in the last minute, so a leftover export from an earlier
        ' run cannot pass for the one just made; the file name serves as the failure message.
        Assert.True(IO.File.GetLastWriteTime(file) > Now.AddMinutes(-1), file)
        Using wb As New XLWorkbook(file)
            Dim ws = wb.Worksheet(sheetName)
            ' Every row is read out to the last used column of the sheet, with blank cells as
            ' empty strings, so column indexes line up across rows.
            Dim lastCol = ws.LastColumnUsed().ColumnNumber()
            ' RowsUsed skips fully empty rows, and GetFormattedString returns the text a cell
            ' displays.
            Return ws.RowsUsed().Select(Function(r) Enumerable.Range(1, lastCol).Select(Function(c) r.Cell(c).GetFormattedString()).ToArray()).ToList()
        End Using
    End Function

End Module
