Imports DocumentFormat.OpenXml.Packaging
Imports UglyToad.PdfPig
Imports W = DocumentFormat.OpenXml.Wordprocessing

''' <summary>
''' Word (through its stand-in) and PDF: File Search inside documents, the print preview's Save As
''' Word / Save As PDF, and the PDF tab's merger.
''' </summary>
Public Class WordPdfTests

    <Fact>
    Public Sub FileSearchFindsAWordInsideADocxAnRtfAndAPdfWithTheWordsAroundIt()
        Dim folder As String = UI.NewFolder()
        ' Each of the three files holds "quokkafish" in a different format. In the RTF, the word
        ' sits in a bold group, so the result shows the text without its formatting.
        Using doc = WordprocessingDocument.Create(IO.Path.Combine(folder, "notes.docx"), DocumentFormat.OpenXml.WordprocessingDocumentType.Document)
            doc.AddMainDocumentPart().Document = New W.Document(New W.Body(New W.Paragraph(New W.Run(New W.Text("the blue quokkafish swims east")))))
        End Using
        IO.File.WriteAllText(IO.Path.Combine(folder, "memo.rtf"), "{\rtf1\ansi{\fonttbl\f0\fswiss Helvetica;}\f0\pard one red {\b quokkafish} sleeps here\par}")
        WordPdfHelpers.WritePdf(IO.Path.Combine(folder, "sheet.pdf"), "a green quokkafish eats kelp")
        Try
            Dim search = UI.OpenPanel(Of ctrlFileSearch)("btnFileSearch", "pnlFileSearch")
            UI.Run(Sub()
                       search.txtTopFolder.Text = folder
                       ' With "1", one word is kept on each side of the match. For example, "one
                       ' red quokkafish sleeps here" gives "red quokkafish sleeps".
                       search.txtNum.Text = "1"
                       For i = 0 To search.lstTypes.Items.Count - 1
                           search.lstTypes.SetItemChecked(i, True)
                       Next
                   End Sub)
            ' The search word is asked for in an input box once Start is pressed.
            UI.AnswerDialogs(UI.Type("quokkafish"))
            UI.Run(Sub() search.btnStart.PerformClick())

            ' The grid's empty new-entry row is skipped. Each row becomes its file name plus the
            ' text found around the word.
            Dim found = UI.Run(Function() search.DataGridView1.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).Select(
                Function(r) IO.Path.GetFileName(CStr(r.Cells("File_Path").Value)) & ": " & CStr(r.Cells("Text_Content").Value)).ToList())
            Assert.Equal({"memo.rtf: red quokkafish sleeps", "notes.docx: blue quokkafish swims", "sheet.pdf: green quokkafish eats"}, found)
        Finally
            UI.CloseMain()
        End Try
    End Sub

    ''' <summary>
    ''' The preview's Save As Word / Save As PDF buttons (raised to objPrintText.SaveTextToFile) call
    ''' SaveTextAsWordOrPDF with no path: the save dialog names the file, Word writes it.
    ''' </summary>
    <Fact>
    Public Sub SaveTextAsWordOrPdfWritesThePreviewTextToTheFileChosenInTheSaveDialog()
        Dim folder As String = UI.NewFolder()
        Dim docxFile As String = IO.Path.Combine(folder, "gadgets.docx")
        Dim pdfFile As String = IO.Path.Combine(folder, "gadgets.pdf")
        Dim text As String = "Total of the quarter: 512 gadgets" & vbCrLf & "   of which 12 blue"
        Dim saved As New List(Of String)
        For Each target In {docxFile, pdfFile}
            UI.AnswerDialogs(UI.PickFile(target))
            ' No path is passed, so the save dialog picks the file. The .pdf ending chooses PDF
            ' over Word, and the returned value is the path that was saved.
            saved.Add(UI.Run(Function() gUtils.SaveTextAsWordOrPDF(text, "", target.EndsWith(".pdf"), New Font("Courier New", 9), "Gadgets")))
        Next

        Assert.Equal({docxFile, pdfFile}, saved)
        Using doc = WordprocessingDocument.Open(docxFile, False)
            ' The CRLF splits the text into two paragraphs, and the second keeps its three leading
            ' spaces.
            Assert.Equal({"Total of the quarter: 512 gadgets", "   of which 12 blue"},
                         doc.MainDocumentPart.Document.Body.Elements(Of W.Paragraph)().Select(Function(p) p.InnerText).ToArray())
        End Using
        Using pdf = PdfDocument.Open(pdfFile)
            ' The page text joins the two lines with nothing between them. The three spaces come
            ' from the second line.
            Assert.Equal("Total of the quarter: 512 gadgets   of which 12 blue", pdf.GetPage(1).Text)
        End Using
    End Sub

    <Fact>
    Public Sub PdfTabMergesThreePdfsInListOrderAddsTheResultAndNeedsTwoFiles()
        Dim folder As String = UI.NewFolder()
        ' Each name ends with the folder's own name, so the names differ from run to run.
        Dim names() As String = {"kiwi", "lime", "fig"}.Select(Function(n) n & IO.Path.GetFileName(folder)).ToArray()
        For k = 0 To 2
            Dim name As String = names(k)
            ' File k gets k + 1 pages: kiwi has 1, lime 2 and fig 3, six pages in all.
            WordPdfHelpers.WritePdf(IO.Path.Combine(folder, name & ".pdf"), Enumerable.Range(1, k + 1).Select(Function(p) name & " page " & p).ToArray())
        Next
        Dim merged As String = IO.Path.Combine(folder, "merged" & IO.Path.GetFileName(folder) & ".pdf")
        Try
            Dim calcs = UI.OpenPanel(Of ctrlCalculators)("btnCalculators", "pnlCalculators")
            Dim mergeEnabled As New List(Of Boolean)
            For Each n In names
                UI.AnswerDialogs(UI.PickFile(IO.Path.Combine(folder, n & ".pdf")))
                UI.Run(Sub()
                           calcs.btnAdd.PerformClick()
                           ' Merge's Enabled state is recorded after each add. It is expected to
                           ' be False with one file and True from two files on.
                           mergeEnabled.Add(calcs.btnMerge.Enabled)
                       End Sub)
            Next
            UI.Run(Sub()
                       calcs.chkAdd.Checked = True
                       ' chkAdd puts the merged file into the list. chkOpen is cleared so the
                       ' result is not opened after the merge.
                       calcs.chkOpen.Checked = False
                   End Sub)
            ' Merging asks for a Yes and then for the output path.
            UI.AnswerDialogs(UI.Press("Yes"), UI.PickFile(merged))
            UI.Run(Sub() calcs.btnMerge.PerformClick())

            ' Both queued answers must have been used, which shows that exactly those two dialogs
            ' appeared.
            Assert.Equal(0, UI.PendingAnswers())
            Assert.Equal({False, True, True}, mergeEnabled)
            Using pdf = PdfDocument.Open(merged)
                ' The pages follow the list's order, each file's pages kept together.
                Assert.Equal({names(0) & " page 1", names(1) & " page 1", names(1) & " page 2", names(2) & " page 1", names(2) & " page 2", names(2) & " page 3"},
                             pdf.GetPages().Select(Function(p) p.Text).ToArray())
            End Using
            ' The merged file's name is the last item in the list.
            Assert.Equal(IO.Path.GetFileName(merged), UI.Run(Function() CStr(calcs.lstFiles.Items(calcs.lstFiles.Items.Count - 1))))
        Finally
            UI.CloseMain()
        End Try
    End Sub

End Class

Friend Module WordPdfHelpers

    ''' <summary>A PDF with one line of text on each page.</summary>
    Friend Sub WritePdf(path As String, ParamArray pages() As String)
        Using builder As New Writer.PdfDocumentBuilder
            ' Helvetica is one of the standard 14 PDF fonts.
            Dim font = builder.AddStandard14Font(Fonts.Standard14Fonts.Standard14Font.Helvetica)
            For Each line In pages
                ' Each string gets its own Letter page, with its line at x 72, y 700 in 12-point
                ' type.
                builder.AddPage(Content.PageSize.Letter).AddText(line, 12, New Core.PdfPoint(72, 700), font)
            Next
            IO.File.WriteAllBytes(path, builder.Build())
        End Using
    End Sub

End Module
