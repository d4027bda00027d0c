''' <summary>
''' Calculators &amp; Converters (ctrlCalculators): the measurement converter, Loan, Time to Pay, Savings
''' Goal, Future Value, the image converter, the PDF list and colour.
''' </summary>
Public Class CalculatorTests

    <Fact>
    Public Sub ConverterGivesMilesInKilometersAndFahrenheitInCentigradeAndTheLastComesBackAfterARestart()
        ' CloseMain runs in the Finally block, so a failed assert still closes the main form
        ' before the next test.
        Try
            Dim calc = CalculatorHelpers.Open()
            Assert.Equal("3.218688", CalculatorHelpers.Convert(calc, "Length", "Mile(s)", "Kilometer(s)", "2"))
            Assert.Equal("100", CalculatorHelpers.Convert(calc, "Temperature", "Degrees Fahrenheit", "Degrees Centigrade", "212"))
            UI.CloseMain()

            ' The panel is reopened after a full close, and all five fields must come back holding
            ' the last conversion.
            calc = CalculatorHelpers.Open()
            Assert.Equal("Temperature|Degrees Fahrenheit|Degrees Centigrade|212|100",
                         UI.Run(Function() String.Join("|", calc.cboType.Text, calc.cboFrom.Text, calc.cboTo.Text, calc.txtNumber.Text, calc.txtResults.Text)))
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub ALetterAsTheAmountToConvertGivesItsMessageOnceAndNoResult()
        Try
            Dim calc = CalculatorHelpers.Open()
            CalculatorHelpers.Convert(calc, "Length", "Feet", "Inches", "1")
            Dim messages As New List(Of String)
            Dim answer As Action(Of Form) = Sub(f)
                                                messages.Add(UI.TextOf(f))
                                                UI.Press("OK")(f)
                                            End Sub
            UI.AnswerDialogs(answer, answer)
            UI.Run(Sub()
                       calc.txtNumber.Text = "x"
                       calc.btnMeasureConvert.PerformClick()
                       ' DoEvents gives any second dialog a chance to open before the checks run.
                       Application.DoEvents()
                   End Sub)

            Assert.Equal(1, UI.PendingAnswers())
            ' Single also fails if more than one message was recorded.
            Assert.Contains("Please enter a valid number to convert.", messages.Single())
            Assert.Equal("12", UI.Run(Function() calc.txtResults.Text))
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub ConverterCopyPrintAndClear()
        Try
            Dim calc = CalculatorHelpers.Open()
            CalculatorHelpers.Convert(calc, "Length", "Mile(s)", "Kilometer(s)", "2")

            Dim message = MiscHelpers.Message(Sub() calc.btnMeasureCopy.PerformClick())
            Assert.Contains("This information is on the Windows Clipboard.", message)
            Dim copied = UI.Run(Function() Clipboard.GetText())
            Assert.Contains("Convert From:  Mile(s)", copied)
            Assert.Contains("RESULTS:  3.218688", copied)
            Assert.Contains("RESULTS:  3.218688", MiscHelpers.Printed(Sub() calc.btnMeasurePrint.PerformClick()))

            UI.Run(Sub() calc.btnMeasureClear.PerformClick())
            ' Clear empties the type, the amount and the result.
            Assert.Equal("||", UI.Run(Function() String.Join("|", calc.cboType.Text, calc.txtNumber.Text, calc.txtResults.Text)))
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub LoanOf100000At6PercentOver30YearsPays599Point55AMonthCopyPrintAndClear()
        Try
            Dim calc = CalculatorHelpers.Open()
            UI.Run(Sub()
                       calc.txtLoanAmt.Text = "100000"
                       calc.txtLoanIntRate.Text = "6"
                       calc.txtLoanYears.Text = "30"
                       calc.btnFinCalcLoan.PerformClick()
                   End Sub)

            ' At 6% a year the monthly rate is 0.005 over 360 months: 100,000 x 0.005 / (1 -
            ' 1.005^-360) = 599.55. EndsWith allows a currency sign in front.
            Assert.EndsWith("599.55", UI.Run(Function() calc.txtLoanPayment.Text))
            Assert.Equal("360", UI.Run(Function() calc.txtLoanMonths.Text))
            Assert.EndsWith("100,000.00", UI.Run(Function() calc.txtLoanAmt.Text))
            ' After the calculation the rate is reformatted as a percentage with two decimals.
            ' Spaces are removed before the compare.
            Assert.Equal("6.00%", UI.Run(Function() calc.txtLoanIntRate.Text).Replace(" ", ""))

            Assert.Contains("Amortization information", MiscHelpers.Message(Sub() calc.btnFinCopyLoan.PerformClick()))
            Dim schedule = UI.Run(Function() Clipboard.GetText())
            Assert.Contains("Term (Months): 360", schedule)
            Assert.Matches("Monthly Payment: \S*599\.55", schedule)
            ' The schedule's last line starts with month 360 and a payment of 599.55. The "\n"
            ' makes sure 360 begins the line.
            Assert.Matches("\n360 +599\.55 ", schedule)
            Assert.Contains("Amortization Schedule", MiscHelpers.Printed(Sub() calc.btnFinPrintLoan.PerformClick()))

            UI.Run(Sub() calc.btnFinClearLoan.PerformClick())
            Assert.Equal("", UI.Run(Function() calc.txtLoanPayment.Text & calc.txtLoanAmt.Text))
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub ALoanOverAFractionalNumberOfYearsAsksForFullYears()
        Try
            Dim calc = CalculatorHelpers.Open()
            ' The clear, the entries and the click all run inside one Message call, so the
            ' captured text is the message from the calculation.
            Dim message = MiscHelpers.Message(Sub()
                                                  calc.btnFinClearLoan.PerformClick()
                                                  calc.txtLoanAmt.Text = "100000"
                                                  calc.txtLoanIntRate.Text = "6"
                                                  calc.txtLoanYears.Text = "2.5"
                                                  calc.btnFinCalcLoan.PerformClick()
                                              End Sub)

            Assert.Contains("Please enter a full year value.", message)
            Assert.Equal("", UI.Run(Function() calc.txtLoanPayment.Text))
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub TimeToPaySavingsGoalAndFutureValueAreCalculatedAndComeBackAfterARestart()
        Try
            Dim calc = CalculatorHelpers.Open()
            UI.Run(Sub()
                       calc.txtTimeAmount.Text = "10000"
                       calc.txtTimeIntRate.Text = "6"
                       ' Time to pay: n = -ln(1 - 0.005 x 10,000 / 200) / ln(1.005) = -ln(0.75) /
                       ' 0.0049875 ≈ 57.68 months, shown as 57.7. Dividing by 12 gives 4.8 years.
                       calc.txtTimeMonthPymt.Text = "200"
                       calc.btnFinCalcTime.PerformClick()
                       calc.txtSaveAmount.Text = "10000"
                       calc.txtSaveIntRate.Text = "5"
                       ' Savings goal: with r = 0.05 / 12 and 36 months, (1 + r)^36 ≈ 1.16147, so
                       ' 10,000 x r / 0.16147 = 258.04 a month.
                       calc.txtSaveYears.Text = "3"
                       calc.btnFinCalcSavings.PerformClick()
                       calc.txtFVPresentValue.Text = "1000"
                       calc.txtFVIntRate.Text = "5"
                       calc.txtFVYears.Text = "2"
                       ' Future value: (1 + r)^24 ≈ 1.104941 with r = 0.05 / 12, so 1,000 x
                       ' 1.104941 + 100 x 0.104941 / r = 1,104.94 + 2,518.59 = 3,623.53.
                       calc.txtFVMonthlyAmt.Text = "100"
                       calc.btnFinCalcFuture.PerformClick()
                   End Sub)

            Dim results = Function() UI.Run(Function() {calc.txtTimeMonths.Text, calc.txtTimeYears.Text, calc.txtSaveMonthlyAmt.Text, calc.txtFVAmount.Text})
            Assert.Equal("57.7", results()(0))
            Assert.Equal("4.8", results()(1))
            Assert.EndsWith("258.04", results()(2))
            Assert.EndsWith("3,623.53", results()(3))
            Assert.Contains("Number of Months:", MiscHelpers.Printed(Sub() calc.btnFinPrintTime.PerformClick()))
            Assert.Contains("Monthly Savings information", MiscHelpers.Message(Sub() calc.btnFinCopySavings.PerformClick()))
            Assert.Matches("Monthly Amount Needed: +\S*258\.04", UI.Run(Function() Clipboard.GetText()))
            Assert.Contains("Future Value information", MiscHelpers.Message(Sub() calc.btnFinCopyFuture.PerformClick()))
            Assert.Matches("Future Value: +\S*3,623\.53", UI.Run(Function() Clipboard.GetText()))
            UI.CloseMain()

            calc = CalculatorHelpers.Open()
            Assert.Equal({"57.7", "4.8"}, results().Take(2))
            Assert.EndsWith("258.04", results()(2))
            Assert.EndsWith("3,623.53", results()(3))
            ' After the restart the rate reads as "5.00%" and the years as "2.0", not the "5" and
            ' "2" that were typed.
            Assert.Equal("5.00%|2.0", UI.Run(Function() calc.txtFVIntRate.Text.Replace(" ", "") & "|" & calc.txtFVYears.Text))
            ' Clearing Time to Pay empties both its amount and its months.
            UI.Run(Sub() calc.btnFinClearTime.PerformClick())
            Assert.Equal("", UI.Run(Function() calc.txtTimeAmount.Text & calc.txtTimeMonths.Text))
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub ImageConverterSavesTheImageInTheFormatOfTheNameItIsGiven()
        Dim folder = UI.NewFolder()
        Dim source = IO.Path.Combine(folder, "source.png")
        ' An 8 x 8 PNG with one red pixel is the source for every conversion.
        Using bmp As New Bitmap(8, 8)
            bmp.SetPixel(1, 1, Color.Red)
            bmp.Save(source, Imaging.ImageFormat.Png)
        End Using
        Try
            Dim calc = CalculatorHelpers.Open()
            For Each fmt In {Imaging.ImageFormat.Bmp, Imaging.ImageFormat.Jpeg, Imaging.ImageFormat.Gif, Imaging.ImageFormat.Png, Imaging.ImageFormat.Tiff}
                ' ImageFormat.Jpeg's name would give ".jpeg", so it is mapped to "jpg". The other
                ' formats use their names in lower case: bmp, gif, png and tiff.
                Dim target = IO.Path.Combine(folder, "out." & If(fmt Is Imaging.ImageFormat.Jpeg, "jpg", fmt.ToString.ToLower))
                Dim message As String = ""
                ' The three answers are used in order: the open dialog picks the source, the save
                ' dialog picks the target, and the final message is read and closed with OK.
                UI.AnswerDialogs(UI.PickFile(source), UI.PickFile(target), Sub(f)
                                                                                                   message = UI.TextOf(f)
                                                                                                   UI.Press("OK")(f)
                                                                                               End Sub)
                UI.Run(Sub() calc.btnImage.PerformClick())
                ' No answers left over means all three dialogs opened on this pass.
                Assert.Equal(0, UI.PendingAnswers())
                Assert.Contains("The image has been successfully converted.", message)
                Using img = Image.FromFile(target)
                    ' The saved file's format is judged by the decoder's RawFormat, not by its
                    ' extension. Using releases the file again.
                    Assert.Equal(fmt.Guid, img.RawFormat.Guid)
                End Using
            Next
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub PdfListAddsMovesSavesACopyRemovesClearsAndComesBackAfterARestart()
        Dim folder = UI.NewFolder()
        Dim pdfs = {"a.pdf", "b.pdf", "c.pdf"}.Select(Function(n) IO.Path.Combine(folder, n)).ToArray()
        For Each p In pdfs
            MiscHelpers.Write(p, "%PDF-1.4 " & p)
        Next
        Dim copy = IO.Path.Combine(UI.NewFolder(), "copy.pdf")
        Try
            Dim calc = CalculatorHelpers.Open()
            UI.Run(Sub() calc.chkSave.Checked = True)
            Dim items = Function() UI.Run(Function() String.Join("|", calc.lstFiles.Items.Cast(Of Object)))
            For Each p In pdfs
                UI.AnswerDialogs(UI.PickFile(p))
                UI.Run(Sub() calc.btnAdd.PerformClick())
            Next
            Assert.Equal("a.pdf|b.pdf|c.pdf", items())
            Assert.Equal("Count = 3", UI.Run(Function() calc.lblCount.Text))

            ' Starting from a|b|c with a selected, Down gives b|a|c, a second Down gives b|c|a,
            ' and Up gives b|a|c.
            UI.Run(Sub()
                       calc.lstFiles.SelectedIndex = 0
                       calc.btnDown.PerformClick()
                       calc.btnDown.PerformClick()
                       calc.btnUp.PerformClick()
                       UI.Raise(calc.lstFiles, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                   End Sub)
            Assert.Equal("b.pdf|a.pdf|c.pdf", items())

            UI.AnswerDialogs(UI.PickFile(copy))
            UI.Run(Sub() calc.btnSave.PerformClick())
            Assert.Equal(0, UI.PendingAnswers())
            ' The saved copy has a.pdf's contents, not those of b.pdf, which is first in the list.
            Assert.Equal(IO.File.ReadAllText(pdfs(0)), IO.File.ReadAllText(copy))

            Assert.Contains("Windows Clipboard", MiscHelpers.Message(Sub() calc.btnCopy.PerformClick()))
            ' The clipboard holds full paths in list order, one per line separated by CRLF. The
            ' list box itself shows only file names.
            Assert.Contains(String.Join(vbCrLf, pdfs(1), pdfs(0), pdfs(2)), UI.Run(Function() Clipboard.GetText()))
            Assert.Contains(pdfs(2), MiscHelpers.Printed(Sub() calc.btnPrint.PerformClick()))

            ' Index 0 is now b.pdf, so removing it leaves a|c.
            UI.Run(Sub()
                       calc.lstFiles.SelectedIndex = 0
                       UI.Raise(calc.lstFiles, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                       calc.btnRemove.PerformClick()
                   End Sub)
            Assert.Equal("a.pdf|c.pdf", items())
            UI.CloseMain()

            calc = CalculatorHelpers.Open()
            ' The two remaining files are listed again after the restart.
            Assert.Equal("a.pdf|c.pdf", items())
            UI.AnswerDialogs(UI.Press("Yes"))
            UI.Run(Sub() calc.btnClear.PerformClick())
            Assert.Equal("", items())
            Assert.Equal(0, UI.PendingAnswers())
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub ColourButtonTurnsTheCustomColourOffAndItStaysOffAfterARestart()
        Try
            Dim calc = CalculatorHelpers.Open()
            ' Each click flips the PDFMerger BackgroundColor setting: the first click stores "0"
            ' and the second "1". Each value is read after the main form has closed.
            UI.Run(Sub() UI.Click(calc.btnColor))
            UI.CloseMain()
            Assert.Equal("0", gPrefs.ReadSetting("PDFMerger", "BackgroundColor", False))
            calc = CalculatorHelpers.Open()
            UI.Run(Sub() UI.Click(calc.btnColor))
            UI.CloseMain()
            Assert.Equal("1", gPrefs.ReadSetting("PDFMerger", "BackgroundColor", False))
        Finally
            UI.CloseMain()
        End Try
    End Sub

End Class

Friend Module CalculatorHelpers

    Friend Function Open() As ctrlCalculators
        ' The panel is opened through the main form's btnCalculators button and located as
        ' pnlCalculators.
        Return UI.OpenPanel(Of ctrlCalculators)("btnCalculators", "pnlCalculators")
    End Function

    ''' <summary>Chooses the type, from and to units and the number, presses Convert; returns the result.</summary>
    Friend Function Convert(calc As ctrlCalculators, type As String, from As String, [to] As String, number As String) As String
        ' The result is read right after the click in the same UI.Run. A conversion that is
        ' rejected with a message therefore returns whatever the box already held.
        Return UI.Run(Function()
                          calc.cboType.Text = type
                          calc.cboFrom.Text = from
                          calc.cboTo.Text = [to]
                          calc.txtNumber.Text = number
                          calc.btnMeasureConvert.PerformClick()
                          Return calc.txtResults.Text
                      End Function)
    End Function

End Module
