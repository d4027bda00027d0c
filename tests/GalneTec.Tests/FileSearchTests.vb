Imports W = DocumentFormat.OpenXml.Wordprocessing

''' <summary>Search Files (ctrlFileSearch) on text files: Start, Clear, Copy, Save, Print, the grid's menu, settings, colour.</summary>
Public Class FileSearchTests

    <Fact>
    Public Sub SearchOfThreeTextFilesFindsTheTwoWithTheWordAndTheWordsAroundIt()
        ' The word is in one.txt and sub\two.txt but not in three.txt. four.csv also holds it and
        ' must not be found, because only the text type is checked.
        Dim folder = FileSearchHelpers.ThreeFiles()
        Try
            Dim fs = FileSearchHelpers.Open()
            Dim rows = FileSearchHelpers.Search(fs, folder, "FOX", 2, True)

            Assert.Equal(2, rows.Count)
            ' With two words on each side, "The quick brown fox jumps over the lazy dog" gives
            ' "quick brown fox jumps over"; the upper-case search word still matched lower case.
            Assert.Equal("one.txt|quick brown fox jumps over", rows(0))
            ' The match keeps to its own line: "a Fox ran" has one word before and one after, and
            ' the first line, "Line one", is not taken in.
            Assert.Equal("two.txt|a Fox ran", rows(1))
            ' The count label follows the number of rows found.
            Assert.Equal("Count = 2", UI.Run(Function() fs.lblCount.Text))

            ' With subfolders off, only one.txt is found, and the lower-case word finds the same
            ' text as "FOX".
            Assert.Equal({"one.txt|quick brown fox jumps over"}, FileSearchHelpers.Search(fs, folder, "fox", 2, False))
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub SearchFindsAWordInEachOfTwoTablesOfADocxWithItsOwnText()
        Dim folder = UI.NewFolder()
        ' Each table is one row of two cells, so the search sees the first cell's text just before
        ' the second cell's.
        Dim table = Function(a As String, b As String) New W.Table(New W.TableRow(New W.TableCell(New W.Paragraph(New W.Run(New W.Text(a)))), New W.TableCell(New W.Paragraph(New W.Run(New W.Text(b))))))
        Using doc = DocumentFormat.OpenXml.Packaging.WordprocessingDocument.Create(IO.Path.Combine(folder, "seas.docx"), DocumentFormat.OpenXml.WordprocessingDocumentType.Document)
            ' An empty paragraph separates the two tables in the body.
            doc.AddMainDocumentPart().Document = New W.Document(New W.Body(table("one", "a narwhal dives deep"), New W.Paragraph(), table("two", "narwhal swims here")))
        End Using
        Try
            Dim fs = FileSearchHelpers.Open()
            ' With one word on each side, the first table yields "a narwhal dives" and the second
            ' "two narwhal swims". The word before the match comes from the neighbouring cell of
            ' the same row, and nothing crosses over from the other table.
            Assert.Equal({"seas.docx|a narwhal dives", "seas.docx|two narwhal swims"}, FileSearchHelpers.Search(fs, folder, "narwhal", 1, True, "Word Documents (.doc, .docx)"))
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub CopyAndSaveGiveTheMatchesSaveReplacesAnExistingFileAndClearEmptiesTheList()
        Dim folder = FileSearchHelpers.ThreeFiles()
        ' The results file goes in a new folder of its own, so the replace step starts from a
        ' known file.
        Dim saved = IO.Path.Combine(UI.NewFolder(), "results.txt")
        Try
            Dim fs = FileSearchHelpers.Open()
            ' With one word on each side, one.txt gives "brown fox jumps".
            FileSearchHelpers.Search(fs, folder, "fox", 1, True)

            ' The click and the clipboard read share one UI.Run, because the clipboard is used
            ' from the UI thread.
            Dim copied = UI.Run(Function()
                                    fs.btnCopy.PerformClick()
                                    Return Clipboard.GetText()
                                End Function)
            Assert.Contains("Search Text = 'fox' in " & folder, copied)
            Assert.Contains("Search Includes SubFolders", copied)
            ' In the copied report, each match is the file name, a line break, and then the words
            ' around the match.
            Assert.Contains("one.txt" & vbCrLf & "brown fox jumps", copied)
            Assert.Contains("two.txt" & vbCrLf & "a Fox ran", copied)

            ' PickFile answers the save dialog with the given path.
            UI.AnswerDialogs(UI.PickFile(saved))
            UI.Run(Sub() fs.btnSave.PerformClick())
            Dim once = IO.File.ReadAllText(saved)
            Assert.Contains("FILE: ", once)
            Assert.Contains("brown fox jumps", once)
            Assert.Contains("a Fox ran", once)
            ' Saving again to the same path goes through SaveOver and then an OK. The file
            ' afterwards equals the first save, so it was replaced rather than added to.
            UI.AnswerDialogs(MiscHelpers.SaveOver(saved), UI.Press("OK"))
            UI.Run(Sub() fs.btnSave.PerformClick())
            ' Both answers must have been used.
            Assert.Equal(0, UI.PendingAnswers())
            Assert.Equal(once, IO.File.ReadAllText(saved))

            ' Clear after picking a later row's second column, which Mono's grid scrolls to, and a search that finds nothing.
            UI.Run(Sub() fs.DataGridView1.CurrentCell = fs.DataGridView1.Rows(1).Cells("Text_Content"))
            ' A search with no match returns no rows before Clear is tried.
            Assert.Empty(FileSearchHelpers.Search(fs, folder, "unicornxyz", 1, True))
            UI.Run(Sub()
                       ' Refresh runs in the same UI.Run as Clear, so any repaint of the emptied
                       ' grid happens before the counts are read.
                       fs.btnClear.PerformClick()
                       fs.DataGridView1.Refresh()
                   End Sub)
            Assert.Equal(0, UI.Run(Function() fs.DataGridView1.Rows.Count))
            Assert.Equal("Count = 0", UI.Run(Function() fs.lblCount.Text))
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub PrintPrintsTheSearchAndItsMatches()
        Dim folder = FileSearchHelpers.ThreeFiles()
        Try
            Dim fs = FileSearchHelpers.Open()
            FileSearchHelpers.Search(fs, folder, "fox", 1, True)

            ' Printed is given the Print click, and its result is searched for the heading and
            ' both matches.
            Dim printed = MiscHelpers.Printed(Sub() fs.btnPrint.PerformClick())

            Assert.Contains("Search Text = 'fox' in " & folder, printed)
            Assert.Contains("brown fox jumps", printed)
            Assert.Contains("a Fox ran", printed)
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub GridMenuCopiesTheFilePathAndSetsRowHeightAutoHeightAndSelectionColour()
        Dim folder = FileSearchHelpers.ThreeFiles()
        Try
            Dim fs = FileSearchHelpers.Open()
            FileSearchHelpers.Search(fs, folder, "fox", 1, True)
            ' Row 1 is the two.txt match, because the search lists one.txt first.
            UI.Run(Sub() fs.DataGridView1.CurrentCell = fs.DataGridView1.Rows(1).Cells("File_Path"))

            Dim path = UI.Run(Function()
                                  fs.miCopyPath.PerformClick()
                                  Return Clipboard.GetText()
                              End Function)
            Assert.EndsWith("two.txt", path)
            ' The copied path is a real file: its second CRLF-separated line is the matched line.
            Assert.Equal("a Fox ran", IO.File.ReadAllText(path).Split({vbCrLf}, StringSplitOptions.None)(1))

            UI.Run(Sub()
                       ' Row 1 gets a height of 61. After the menu item, the setting holds 61 and
                       ' row 0 has the same height, so the height is both stored and applied to
                       ' the other rows.
                       fs.DataGridView1.Rows(1).Height = 61
                       fs.miRowHt.PerformClick()
                   End Sub)
            Assert.Equal("61", gPrefs.ReadSetting("FileTextSearch", "RowHeightCustom", False))
            Assert.Equal(61, UI.Run(Function() fs.DataGridView1.Rows(0).Height))
            ' Each press of the auto height item toggles the mode: the first press turns AllCells
            ' on, and the second returns to None.
            UI.Run(Sub() fs.miRowHtAuto.PerformClick())
            Assert.Equal(DataGridViewAutoSizeRowsMode.AllCells, UI.Run(Function() fs.DataGridView1.AutoSizeRowsMode))
            UI.Run(Sub() fs.miRowHtAuto.PerformClick())
            Assert.Equal(DataGridViewAutoSizeRowsMode.None, UI.Run(Function() fs.DataGridView1.AutoSizeRowsMode))

            UI.AnswerDialogs(Sub(f)
                                 ' The ColorDialog is read from the non-public instance field
                                 ' "owner" of the dialog form; its colour is set to orange and
                                 ' then OK is pressed.
                                 DirectCast(f.GetType().GetField("owner", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), ColorDialog).Color = Color.Orange
                                 UI.Press("OK")(f)
                             End Sub)
            UI.Run(Sub() fs.miSelColor.PerformClick())
            ' Colours are compared by ToArgb because a named colour such as Color.Orange does not
            ' equal an unnamed colour with the same ARGB value.
            Assert.Equal(Color.Orange.ToArgb, UI.Run(Function() fs.DataGridView1.DefaultCellStyle.SelectionBackColor.ToArgb))
            ' The main form is closed before the setting is read, and again in Finally.
            UI.CloseMain()
            ' The setting holds the colour as its ARGB integer written as text.
            Assert.Equal(Color.Orange.ToArgb.ToString, gPrefs.ReadSetting("FileTextSearch", "SelectionBackColor", False))
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub BrowseTypesWordsAndSubFoldersComeBackAfterARestart()
        Dim folder = UI.NewFolder()
        Try
            Dim fs = FileSearchHelpers.Open()
            ' OK answers the folder browser, and the typed folder is kept.
            UI.AnswerDialogs(UI.Press("OK"))
            UI.Run(Sub()
                       fs.txtTopFolder.Text = folder
                       fs.btnBrowse.PerformClick()
                   End Sub)
            Assert.Equal(0, UI.PendingAnswers())
            ' The browse leaves the folder with a trailing backslash.
            Assert.Equal(folder & "\", UI.Run(Function() fs.txtTopFolder.Text))
            UI.Run(Sub()
                       FileSearchHelpers.CheckOnly(fs, "Comma-Separated Values (.csv)")
                       fs.txtNum.Text = "7"
                       fs.chkSubFolders.Checked = False
                   End Sub)
            ' Closing the main form is the restart; the reopened panel must show the same folder,
            ' type, word count and subfolder choice.
            UI.CloseMain()

            fs = FileSearchHelpers.Open()
            Assert.Equal(folder & "\", UI.Run(Function() fs.txtTopFolder.Text))
            Assert.Equal({"Comma-Separated Values (.csv)"}, UI.Run(Function() fs.lstTypes.CheckedItems.Cast(Of Object).Select(Function(i) i.ToString).ToArray()))
            Assert.Equal("7", UI.Run(Function() fs.txtNum.Text))
            Assert.False(UI.Run(Function() fs.chkSubFolders.Checked))
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub ColourButtonTurnsTheCustomColourOffAndItStaysOffAfterARestart()
        Try
            Dim fs = FileSearchHelpers.Open()
            ' Each press of the colour button flips the BackgroundColor setting: from the starting
            ' state it becomes "0", and the next press after a restart makes it "1".
            UI.Run(Sub() fs.btnColor.PerformClick())
            UI.CloseMain()
            Assert.Equal("0", gPrefs.ReadSetting("FileTextSearch", "BackgroundColor", False))
            fs = FileSearchHelpers.Open()
            UI.Run(Sub() fs.btnColor.PerformClick())
            UI.CloseMain()
            Assert.Equal("1", gPrefs.ReadSetting("FileTextSearch", "BackgroundColor", False))
        Finally
            UI.CloseMain()
        End Try
    End Sub

End Class

''' <summary>Opening Search Files and running a search of text files.</summary>
Friend Module FileSearchHelpers

    ''' <summary>Opens Search Files from its side-bar button (enabled while Word or Excel is on).</summary>
    Friend Function Open() As ctrlFileSearch
        Return UI.OpenPanel(Of ctrlFileSearch)("btnFileSearch", "pnlFileSearch")
    End Function

    ''' <summary>one.txt and sub/two.txt hold "fox", three.txt does not, and four.csv (not searched) does.</summary>
    Friend Function ThreeFiles() As String
        ' A new folder for each call keeps the searches of different tests apart.
        Dim folder = UI.NewFolder()
        MiscHelpers.Write(IO.Path.Combine(folder, "one.txt"), "The quick brown fox jumps over the lazy dog")
        ' two.txt lies in a "sub" folder and holds two CRLF lines, with the match on the second
        ' line.
        MiscHelpers.Write(IO.Path.Combine(folder, "sub", "two.txt"), "Line one" & vbCrLf & "a Fox ran")
        MiscHelpers.Write(IO.Path.Combine(folder, "three.txt"), "no such animal here")
        MiscHelpers.Write(IO.Path.Combine(folder, "four.csv"), "fox,1")
        Return folder
    End Function

    ''' <summary>
    ''' This checks exactly the items whose text equals type, so a type not in the list leaves
    ''' nothing checked. Callers run it inside UI.Run because it changes the list control.
    ''' </summary>
    Friend Sub CheckOnly(fs As ctrlFileSearch, type As String)
        For i = 0 To fs.lstTypes.Items.Count - 1
            fs.lstTypes.SetItemChecked(i, fs.lstTypes.Items(i).ToString = type)
        Next
    End Sub

    ''' <summary>Searches the text files (or files of the type) of the folder; returns "file name|words around the match" per row.</summary>
    Friend Function Search(fs As ctrlFileSearch, folder As String, word As String, words As Integer, subFolders As Boolean, Optional type As String = "Text (.txt)") As List(Of String)
        ' The folder, type, word count and subfolder choice are all set in one UI.Run before Start
        ' is pressed.
        UI.Run(Sub()
                   fs.txtTopFolder.Text = folder
                   CheckOnly(fs, type)
                   fs.txtNum.Text = words.ToString
                   fs.chkSubFolders.Checked = subFolders
               End Sub)
        ' The typed answer is for the prompt that asks for the word when Start is pressed.
        UI.AnswerDialogs(UI.Type(word))
        UI.Run(Sub() fs.btnStart.PerformClick())
        ' The prompt's answer must have been used.
        Assert.Equal(0, UI.PendingAnswers())
        ' Each row becomes the file name, "|", then the text around the match. A row with an empty
        ' File_Path or Text_Content cell would throw NullReferenceException at ToString.
        Return UI.Run(Function() fs.DataGridView1.Rows.Cast(Of DataGridViewRow).Select(
                          Function(r) IO.Path.GetFileName(r.Cells("File_Path").Value.ToString) & "|" & r.Cells("Text_Content").Value.ToString).ToList())
    End Function

End Module
