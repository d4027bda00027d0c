Imports System.Text.RegularExpressions

''' <summary>Printing: text reports, the birthday calendar and label sheets, previewed and printed to cups-pdf.</summary>
Public Class PrintTests

    <Fact>
    Public Sub LongReportPreviewsOnTwoPagesAndPrintsItsTextToPdf()
        ' Substring(10) keeps the fast-changing end of the tick count, so each run tags its
        ' records differently.
        Dim tag As String = "PrtRpt" & DateTime.Now.Ticks.ToString.Substring(10)
        Dim form As ctrlForm = UI.OpenPanel(Of ctrlForm)("btnLabels", "pnlLabels")
        AddRecords(form, "Label_Maker", Enumerable.Range(1, 40).Select(Function(i) New Dictionary(Of String, Object) From {
            {"Label_Category", tag}, {"Label_Name", "Item" & i}, {"Line_1", tag & "-line-" & i}, {"RecordID", tag & " - Item" & i}}))
        ' The search prompt gets the tag, so the form lists only these 40 records.
        UI.AnswerDialogs(UI.Type(tag))
        UI.Run(Sub() form.btnSearch.PerformClick())

        Dim pages As Integer = 0
        ' since is taken before the report is started, so PrintedPdf ignores PDFs from earlier
        ' jobs.
        Dim since As DateTime = DateTime.Now
        UI.AnswerDialogs(Sub(f) pages = PrintFromPreview(f))
        UI.Run(Sub() form.miReport.PerformClick())
        ' The PDF is found by the tag on its first page.
        Dim pdf As String = PrintedPdf(since, tag)
        UI.CloseMain()

        Assert.True(pages >= 2, "pages: " & pages)
        ' The trailing LF stops "-line-1" from matching the start of "-line-10" to "-line-19".
        Assert.Contains(tag & "-line-1" & vbLf, PdfText(pdf, 1))
        Assert.Contains(tag, PdfText(pdf, 2))
        ' The text of all previewed pages is joined, so each of the 40 lines is looked for across
        ' the whole report.
        Dim printed As String = String.Join("", Enumerable.Range(1, pages).Select(Function(p) PdfText(pdf, p)))
        Assert.All(Enumerable.Range(1, 40), Sub(i) Assert.Contains(tag & "-line-" & i & vbLf, printed))
    End Sub

    <Fact>
    Public Sub PreviewReadsBackTheMarginsPageSettingsSaved()
        Dim margins As Printing.Margins = Nothing
        ' The saved order is right|left|top|bottom: "10|90|20|30" should read back as Right 10,
        ' Left 90, Top 20 and Bottom 30.
        gPrefs.SaveSetting("PageSettings", "PrintMargins", "10|90|20|30", False)
        UI.AnswerDialogs(Sub(f)
                             margins = CType(f, PrintPreviewDialog).Document.DefaultPageSettings.Margins
                             f.Close()
                         End Sub)
        UI.Run(Sub() gPrintText.PrintText("margins"))
        ' The setting is emptied after the preview closes, so later prints do not use these
        ' margins.
        gPrefs.SaveSetting("PageSettings", "PrintMargins", "", False)

        Assert.Equal({10, 90, 20, 30}, {margins.Right, margins.Left, margins.Top, margins.Bottom})
    End Sub

    <Fact>
    Public Sub BirthdayCalendarPreviewsOneMonthAPageWithEachBirthdayOnItsDay()
        Dim tag As String = "PrtCal" & DateTime.Now.Ticks.ToString.Substring(10)
        Dim form As ctrlForm = UI.OpenPanel(Of ctrlForm)("btnAddressBk", "pnlAddressBk")
        ' The birthdays fall on 15 March and 15 April 2031, one in each month of the chosen range.
        AddRecords(form, "Address_Book", {New Dictionary(Of String, Object) From {
            {"First_Name", tag & "Ann"}, {"Contact_Next_Birthday", New Date(2031, 3, 15)}, {"Next_Birthday_Month", "2031-03"}, {"Calendar_Text", tag & "Ann"}, {"RecordID", tag & "Ann"}},
            New Dictionary(Of String, Object) From {
            {"First_Name", tag & "Bob"}, {"Contact_Next_Birthday", New Date(2031, 4, 15)}, {"Next_Birthday_Month", "2031-04"}, {"Calendar_Text", tag & "Bob"}, {"RecordID", tag & "Bob"}}})
        gPrefs.SaveSetting("Address_Book", "CalendarPrompt", Date.Today.ToShortDateString, False)

        Dim pages As Integer = 0
        Dim since As DateTime = DateTime.Now
        ' The first answer sets the calendar range to March–April 2031 and the second prints the
        ' preview, so one page per month gives two.
        UI.AnswerDialogs(Sub(f)
                             Dim dlg As dlgPrintCalendar = CType(f, dlgPrintCalendar)
                             dlg.cboStart.Text = "2031-03"
                             dlg.cboEnd.Text = "2031-04"
                             dlg.btnOK.PerformClick()
                         End Sub,
                         Sub(f) pages = PrintFromPreview(f))
        UI.Run(Sub()
                   ' The calendar is started from the "Print Birthday Calendar" entry in the
                   ' options drop-down of the form's first ctrlFlds.
                   Dim options As ToolStripDropDownItem = UI.FindControls(Of ctrlFlds)(form).First().btnOptions
                   options.DropDownItems.Cast(Of ToolStripItem).First(Function(i) i.Text = "Print Birthday Calendar").PerformClick()
               End Sub)
        ' The PDF is found by Ann's name, which is on page 1.
        Dim pdf As String = PrintedPdf(since, tag & "Ann")
        UI.CloseMain()

        Assert.Equal(2, pages)
        Assert.Contains("Birthday Calendar March 2031", PdfText(pdf, 1))
        Assert.Contains("Birthday Calendar April 2031", PdfText(pdf, 2))
        ' Each landscape month prints whole, up to its last column.
        Assert.All({1, 2}, Sub(p) Assert.Contains("Saturday", PdfText(pdf, p)))
        For Each page In {New With {.No = 1, .Name = tag & "Ann"}, New With {.No = 2, .Name = tag & "Bob"}}
            ' Every "15" on the page is collected; the check below needs only one of them to stand
            ' right above the name.
            Dim words As List(Of RectangleF) = PdfWords(pdf, page.No, "15")
            ' Single requires the name to appear exactly once on its month's page.
            Dim name As RectangleF = PdfWords(pdf, page.No, page.Name).Single()
            ' The name is written under its day number, in the same cell.
            Assert.Contains(words, Function(d) Math.Abs(d.X - name.X) < 3 AndAlso name.Y > d.Y AndAlso name.Y - d.Y < 2 * d.Height)
        Next
    End Sub

    <Fact>
    Public Sub LabelsOfThreeRecordsPreviewOnTheMailingSheetFromTheStartPosition()
        Dim tag As String = "PrtLbl" & DateTime.Now.Ticks.ToString.Substring(10)
        Dim form As ctrlForm = UI.OpenPanel(Of ctrlForm)("btnLabels", "pnlLabels")
        AddRecords(form, "Label_Maker", Enumerable.Range(1, 3).Select(Function(i) New Dictionary(Of String, Object) From {
            {"Label_Category", tag}, {"Label_Name", "L" & i}, {"Line_1", tag & "L" & i}, {"Line_2", "Street " & i}, {"RecordID", tag & " - L" & i}}))
        UI.AnswerDialogs(UI.Type(tag))
        UI.Run(Sub() form.btnSearch.PerformClick())

        Dim pages As Integer = 0
        Dim topMargin As Integer = 0
        Dim since As DateTime = DateTime.Now
        ' The label dialog is set to the Mailing sheet with two lines per label, starting at
        ' position 5.
        UI.AnswerDialogs(Sub(f)
                             Dim dlg As dlgPrintLabels = CType(f, dlgPrintLabels)
                             dlg.btnLblClearLines.PerformClick()
                             dlg.txtLbl0.Text = "[Line_1]"
                             dlg.txtLbl1.Text = "[Line_2]"
                             dlg.cboLblType.Text = "Mailing"
                             dlg.cboLblNo.Text = "5"
                             dlg.txtLblNum.Text = "1"
                             dlg.chkCurLbl.Checked = False
                             dlg.btnLblPreview.PerformClick()
                         End Sub,
                         Sub(f)
                             ' Margins are in hundredths of an inch, and the value is read before
                             ' the preview is printed and closed.
                             topMargin = CType(f, PrintPreviewDialog).Document.DefaultPageSettings.Margins.Top
                             pages = PrintFromPreview(f)
                         End Sub)
        UI.Run(Sub() form.miLabels.PerformClick())
        Dim pdf As String = PrintedPdf(since, tag)
        UI.CloseMain()

        Assert.Equal(1, pages)
        Dim labels As RectangleF() = Enumerable.Range(1, 3).Select(Function(i) PdfWords(pdf, 1, tag & "L" & i).Single()).ToArray()
        Assert.Contains("Street 2", PdfText(pdf, 1))
        ' Positions 5, 6 and 7 of the three-column sheet: row 2 columns 2 and 3, then row 3 column 1.
        Assert.True(labels(0).Y > (topMargin + 100) * 0.72F, "not in the second row")
        ' The first two labels must stand within one point of each other vertically, that is, on
        ' the same row.
        Assert.Equal(labels(0).Y, labels(1).Y, 1)
        Assert.True(labels(1).X > labels(0).X AndAlso labels(2).X < labels(0).X AndAlso labels(2).Y > labels(0).Y)
    End Sub

    <Fact>
    Public Sub LoanSchedulePrintsInAMonospacedFontWithItsColumnsAligned()
        ' Ticks Mod 89999 plus 10000 gives 10000 to 99998, a five-digit amount that differs
        ' between runs.
        Dim amount As String = (10000 + DateTime.Now.Ticks Mod 89999).ToString
        Dim calc As ctrlCalculators = CalculatorHelpers.Open()
        Dim payment As String = UI.Run(Function()
                                           calc.txtLoanAmt.Text = amount
                                           calc.txtLoanIntRate.Text = "6"
                                           calc.txtLoanYears.Text = "1"
                                           calc.btnFinCalcLoan.PerformClick()
                                           ' The regex keeps the trailing run of digits, commas
                                           ' and dots; a text ending in "1,234.56" gives
                                           ' "1,234.56".
                                           Return Regex.Match(calc.txtLoanPayment.Text, "[\d,.]+$").Value
                                       End Function)
        Dim since As DateTime = DateTime.Now
        UI.AnswerDialogs(Sub(f) PrintFromPreview(f))
        UI.Run(Sub() calc.btnFinPrintLoan.PerformClick())
        ' FormatNumber writes the amount with two decimals and the current culture's grouping, as
        ' the printed schedule is expected to show it.
        Dim pdf As String = PrintedPdf(since, FormatNumber(amount, 2))
        UI.CloseMain()

        ' Months 1-9 are padded with one space more than 10 and 11: the payments line up only in a monospaced font.
        Dim payments As List(Of RectangleF) = PdfWords(pdf, 1, payment)
        Assert.True(payments.Count >= 11, "payments: " & payments.Count)
        ' All the payments' right edges must lie within half a point of each other.
        Assert.True(payments.Max(Function(w) w.Right) - payments.Min(Function(w) w.Right) < 0.5)
    End Sub

    <Fact>
    Public Sub LabelsPrintWithThePrinterAndPaperOfTheLabelDialog()
        ' Only ticks from the twelfth digit on are kept, so the tag stays short enough to fit the
        ' narrowest label.
        Dim tag As String = "S" & DateTime.Now.Ticks.ToString.Substring(11)
        Dim pdf As String = PrintLabels(tag, 1, Sub(dlg)
                                                    ' As Printer Setup and Page Setup leave them: two copies, Letter paper.
                                                    dlg.CurrentPrinterSettings.Copies = 2
                                                    dlg.CurrentPageSettings.PaperSize = dlg.CurrentPrinterSettings.PaperSizes.Cast(Of Printing.PaperSize).First(Function(p) p.Kind = Printing.PaperKind.Letter)
                                                End Sub)

        ' With two copies, the single label prints again on page 2.
        Assert.Contains(tag, PdfText(pdf, 2))
        ' Letter is 8.5 by 11 inches, which is 612 by 792 points at 72 points per inch, as
        ' pdftotext -bbox reports the page.
        Assert.Contains("<page width=""612.000000"" height=""792.000000"">", PdfText(pdf, 1, "-bbox"))
    End Sub

    <Fact>
    Public Sub PriceTagsStandFiveAcrossATagWidthApart()
        Dim tag As String = "T" & DateTime.Now.Ticks.ToString.Substring(11)
        Dim pdf As String = PrintLabels(tag, 5, Sub(dlg) dlg.cboLblType.Text = "Price Tags")

        ' Each "L1" to "L5" word must occur once on page 1, and its left edge is taken.
        Dim x As Single() = Enumerable.Range(1, 5).Select(Function(i) PdfWords(pdf, 1, "L" & i).Single().X).ToArray()
        ' A tag is 1.25 inches (90 points) wide.
        Assert.All(Enumerable.Range(1, 4), Sub(i) Assert.True(x(i) - x(i - 1) >= 90, "spacing: " & (x(i) - x(i - 1))))
    End Sub

End Class

''' <summary>Adds record forms' records, and reads back what cups-pdf printed.</summary>
Friend Module PrintHelpers

    ''' <summary>Saves the records (field values by name) to the form's table and reloads the form.</summary>
    Friend Sub AddRecords(form As ctrlForm, tableName As String, records As IEnumerable(Of Dictionary(Of String, Object)))
        UI.Run(Sub()
                   Dim design As ctrlFlds = UI.FindControls(Of ctrlFlds)(form).First()
                   ' The empty table takes the design's field names and types, so every key in a
                   ' record must be one of those fields, or the DataRow indexer throws.
                   Dim tbl As DataTable = gData.CreateEmptyTable(design._fldNames, design._fldTypes, tableName)
                   For Each record In records
                       Dim row As DataRow = tbl.NewRow()
                       ' Each row gets a new KeyID and is marked active before the record's own
                       ' values are applied.
                       row("KeyID") = Guid.NewGuid.ToString
                       row("IsActive") = "Yes"
                       For Each value In record
                           row(value.Key) = value.Value
                       Next
                       ' Each save must report one row written, so a failed insert stops the test
                       ' here.
                       Assert.Equal(1, gData.SaveDataRow(row, gData.CurrentConnectionString, tableName, design._fldNames, design._fldTypes, True))
                   Next
                   ' Reload makes the form read the new rows before a test searches it.
                   form.btnReload.PerformClick()
               End Sub)
    End Sub

    ''' <summary>
    ''' Answers a print preview: renders its document's pages, presses Print (to the default cups-pdf
    ''' printer), closes it and returns the page count.
    ''' </summary>
    Friend Function PrintFromPreview(f As Form) As Integer
        Dim doc As Printing.PrintDocument = CType(f, PrintPreviewDialog).Document
        Dim printer As Printing.PrintController = doc.PrintController
        Dim preview As New Printing.PreviewPrintController
        ' A PreviewPrintController renders the pages into memory so they can be counted. The
        ' original controller is put back before Print is pressed, so that button sends the job to
        ' the printer.
        doc.PrintController = preview
        doc.Print()
        doc.PrintController = printer
        ' The Print button is found by its item name in the preview's first ToolStrip.
        CType(UI.FindControls(Of ToolStrip)(f).First().Items("PrintToolStripButton"), ToolStripItem).PerformClick()
        f.Close()
        ' The page count is the number of pages the preview controller rendered.
        Return preview.GetPreviewPageInfo().Length
    End Function

    ''' <summary>
    ''' Prints count Label Maker records (Line_1 = "L" &amp; number &amp; " " &amp; tag) as labels from the first position,
    ''' with the label dialog set up by setup; returns the printed PDF. A short tag stays whole on the narrowest label.
    ''' </summary>
    Friend Function PrintLabels(tag As String, count As Integer, setup As Action(Of dlgPrintLabels)) As String
        Dim form As ctrlForm = UI.OpenPanel(Of ctrlForm)("btnLabels", "pnlLabels")
        AddRecords(form, "Label_Maker", Enumerable.Range(1, count).Select(Function(i) New Dictionary(Of String, Object) From {
            {"Label_Category", tag}, {"Label_Name", "L" & i}, {"Line_1", "L" & i & " " & tag}, {"RecordID", tag & " - L" & i}}))
        UI.AnswerDialogs(UI.Type(tag))
        UI.Run(Sub() form.btnSearch.PerformClick())

        Dim since As DateTime = DateTime.Now
        UI.AnswerDialogs(Sub(f)
                             Dim dlg As dlgPrintLabels = CType(f, dlgPrintLabels)
                             dlg.btnLblClearLines.PerformClick()
                             dlg.txtLbl0.Text = "[Line_1]"
                             dlg.cboLblNo.Text = "1"
                             dlg.txtLblNum.Text = "1"
                             dlg.chkCurLbl.Checked = False
                             setup(dlg)
                             ' setup runs after the shared settings, so it can override them, such
                             ' as the label type, before Print is pressed.
                             dlg.btnLblPrint.PerformClick()
                         End Sub)
        UI.Run(Sub() form.miLabels.PerformClick())
        Dim pdf As String = PrintedPdf(since, tag)
        UI.CloseMain()
        Return pdf
    End Function

    ''' <summary>Waits for the PDF that cups-pdf writes for a job sent after since, holding the text.</summary>
    Friend Function PrintedPdf(since As DateTime, text As String) As String
        Dim folders As String() = {"/root/PDF", "/var/spool/cups-pdf/ANONYMOUS", IO.Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")}
        ' There are up to 60 tries one second apart, about a minute in all, before the search
        ' gives up.
        For tries As Integer = 1 To 60
            Dim found As String = folders.Where(AddressOf IO.Directory.Exists).SelectMany(Function(d) IO.Directory.GetFiles(d, "*.pdf")).
                FirstOrDefault(Function(p) IO.File.GetLastWriteTime(p) >= since.AddSeconds(-1) AndAlso DateTime.Now - IO.File.GetLastWriteTime(p) > TimeSpan.FromSeconds(1) AndAlso PdfText(p, 1).Contains(text))
            If found IsNot Nothing Then Return found
            Threading.Thread.Sleep(1000)
        Next
        Throw New Exception("No PDF was printed.")
    End Function

    ''' <summary>The text of one page of a PDF (pdftotext).</summary>
    Friend Function PdfText(pdf As String, page As Integer, Optional extra As String = "-layout") As String
        ' The first and last page are the same number, and "-" sends the text to standard output.
        ' The default "-layout" keeps column positions, while "-bbox" gives one element per word.
        Dim p As Process = Process.Start(New ProcessStartInfo("pdftotext", String.Format("{0} -f {1} -l {1} ""{2}"" -", extra, page, pdf)) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' Standard output is read to its end before WaitForExit, so a full pipe cannot leave both
        ' processes waiting.
        Dim text As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return text
    End Function

    ''' <summary>Where a word stands on a page, in points from the top left.</summary>
    Friend Function PdfWords(pdf As String, page As Integer, word As String) As List(Of RectangleF)
        ' The escaped word must fill the whole word element, so "15" does not match "2015". The
        ' boxes are built from left, top, right and bottom, with y growing down the page.
        Return Regex.Matches(PdfText(pdf, page, "-bbox"), "<word xMin=""([\d.]+)"" yMin=""([\d.]+)"" xMax=""([\d.]+)"" yMax=""([\d.]+)"">" & Regex.Escape(word) & "</word>").Cast(Of Match).
            Select(Function(m) RectangleF.FromLTRB(Number(m, 1), Number(m, 2), Number(m, 3), Number(m, 4))).ToList()
    End Function

    Private Function Number(m As Match, group As Integer) As Single
        ' The invariant culture reads pdftotext's decimal point whatever the machine's culture is.
        Return Single.Parse(m.Groups(group).Value, Globalization.CultureInfo.InvariantCulture)
    End Function

End Module
