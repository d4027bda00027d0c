' Reads the inputs of one of four payment calculators, checks and reformats them in their text
' boxes, computes a result with the Microsoft.VisualBasic.Financial functions and writes it back
' to result boxes. CalculatePayments picks the calculator from _utilType. Each calculator then
' runs its save routine, which builds a fixed-width text report from the now-formatted text boxes.
' The reports go into a per-calculator field and into the shared _textData, so _textData always
' holds the report of whichever calculator ran last. The loan path also passes through
' CalculateAmortization, which fills the payment-by-payment table that SaveAmortization lays out.
Imports System.Data.SQLite
Imports VB = Microsoft.VisualBasic

Partial Friend Class ctrlCalculators
    Inherits System.Windows.Forms.UserControl

#Region " Methods "

    ''' <summary>
    ''' Any exception escaping a calculator is logged through gLogs rather than shown, although each
    ''' calculator also catches its own errors.
    ''' </summary>
    Private Sub CalculatePayments()

        Try
            ' A _utilType value that matches none of the four cases falls through, so nothing is
            ' calculated or shown.
            Select Case _utilType
                Case "Loan"
                    CalculateLoanPayments()
                Case "Time"
                    CalculateTimeToPay()
                Case "Savings"
                    CalculateSavingsGoal()
                Case "Future"
                    CalculateFutureValue()
            End Select


        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try


    End Sub

    ''' <summary>
    ''' Checks amount, rate and years in that order. Each failure prompts, focuses the box and
    ''' returns, but fields set by earlier checks keep their new values. It then computes the
    ''' payment and builds the amortization.
    ''' </summary>
    Private Sub CalculateLoanPayments()

        Dim strLoanAmt As String

        Try
            'Check to see if loan amount is entered
            strLoanAmt = txtLoanAmt.Text.Trim
            ' The box is rewritten as currency below, so a second click must accept text like
            ' "$1,000.00"; IsNumeric and the implicit conversion both accept it.
            If Not IsNumeric(strLoanAmt) Then
                gUtils.ShowMessage("Please enter the Loan Amount.", "More Info Required")
                txtLoanAmt.Select()
                Return
            End If
            _dblLoanAmt = strLoanAmt
            ' The formatted text written here is read back by CDbl further down and by
            ' SaveAmortization's summary.
            txtLoanAmt.Text = FormatCurrency(_dblLoanAmt, 2)

            'Check to see if interest rate is entered
            strLoanAmt = txtLoanIntRate.Text.Trim
            ' Strips the percent sign that FormatPercent adds on a previous run, so the rate box
            ' can be recalculated without retyping.
            strLoanAmt = Replace(strLoanAmt, "%", "")
            If Not IsNumeric(strLoanAmt) Then
                gUtils.ShowMessage("Please enter the Annual Interest Rate.", "More Info Required")
                txtLoanIntRate.Select()
                Return
            End If
            _dblIntAmt = strLoanAmt
            ' A typed "6" becomes 0.06, which FormatPercent then shows as "6.00%".
            _dblIntAmt = (_dblIntAmt / 100) ' convert to % with 2 decimal places
            txtLoanIntRate.Text = FormatPercent(_dblIntAmt, 2)

            'Check to see if time period is entered
            strLoanAmt = txtLoanYears.Text.Trim
            If Not IsNumeric(strLoanAmt) Then
                gUtils.ShowMessage("Please enter the number of years for this loan.", "More Info Required")
                txtLoanYears.Select()
                Return
            End If
            'Test for dacimal and if so prompt the user to change it to months and use the month field for the entry.
            If CDbl(txtLoanYears.Text) <> Fix(CDbl(txtLoanYears.Text)) Then
                gUtils.ShowMessage("Please enter a full year value.", "More Info Required")
                txtLoanYears.Select()
                Return
            End If
            _intYears = txtLoanYears.Text
            ' For example, 30 years gives 360 monthly payments; this count sizes the amortization
            ' table.
            _intNumPayments = _intYears * 12 ' convert to months

            'Calculate payment
            _dblPayment = Microsoft.VisualBasic.Financial.Pmt(_dblIntAmt / 12, _intNumPayments, -_dblLoanAmt)

            'Adjust loan amount
            _dblLoanAmt = CDbl(txtLoanAmt.Text)
            _dblTotPrincipal = 0
            _dblTotInterest = 0

            'Calculate amortization
            If CalculateAmortization() Then
                'Display results
                txtLoanMonths.Text = FormatNumber(_intNumPayments, 0)
                ' Total payments is the sum of the rounded principal and interest totals built by
                ' CalculateAmortization. It is not the payment times the count, so it can differ
                ' from that by a few cents.
                txtLoanTotalPymts.Text = FormatCurrency((_dblTotPrincipal + _dblTotInterest), 2)
                txtLoanTotalInt.Text = FormatCurrency(_dblTotInterest, 2)
                txtLoanPayment.Text = FormatCurrency(_dblPayment, 2)
                ' The ending balance is shown as zero without being read from the table.
                txtLoanBalance.Text = FormatCurrency(0, 2)

                btnFinClearLoan.Enabled = True
                btnFinCopyLoan.Enabled = True
            Else
                gUtils.ShowMessage("Unable to calculate loan payments.  Please re-enter the amounts and click 'Calculate' again.", "Unknown Error")
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try


    End Sub

    ''' <summary>
    ''' Builds the schedule in an object array with one row per payment, a row 0 that holds only the
    ''' starting balance in column 4, and a final totals row. It sets _dblTotPrincipal and
    ''' _dblTotInterest for the caller, hands the array to SaveAmortization, and returns False only
    ''' when an exception occurs.
    ''' </summary>
    Private Function CalculateAmortization() As Boolean

        Dim dAry(,) As Object
        Dim dblPayment As Double
        Dim dblInterest As Double
        Dim dblBalance As Double
        Dim dblPrinTotal As Double
        Dim dblInteTotal As Double
        Dim dblPaymTotal As Double

        'set defaults
        CalculateAmortization = True
        ' The upper bound n+1 gives rows 0 to n+1; for 360 payments that is 0 to 361. Columns 5
        ' and 6 stay Nothing, and the report reads only columns 0 to 4.
        ReDim dAry(_intNumPayments + 1, 6)
        Dim lcvP As Integer

        Try
            'Loan Amount
            dAry(0, 4) = FormatNumber(_dblLoanAmt, 2)

            dblBalance = _dblLoanAmt
            _dblTotPrincipal = 0
            _dblTotInterest = 0
            ' GetUpperBound(0)-1 equals the payment count, so lcvP runs 1 to n. After the loop
            ' lcvP is n+1, the totals row used below.
            For lcvP = 1 To dAry.GetUpperBound(0) - 1
                'Principal - Truncate : Int((Amount * 100) + 0.5) / 100  cause of .X5 Rounding issue
                dblPayment = Microsoft.VisualBasic.Financial.PPmt(_dblIntAmt / 12, lcvP, _intNumPayments, -_dblLoanAmt)
                ' Rounds half-up to cents. For example, 10.006 becomes Int(1001.1)/100 = 10.01,
                ' and 10.004 becomes Int(1000.9)/100 = 10.00.
                dblPayment = VB.Int((dblPayment + 0.005) * 100) / 100

                'Interest - Truncate : Int((Amount * 100) + 0.5) / 100  cause of .X5 Rounding issue
                dblInterest = _dblPayment - dblPayment
                dblInterest = VB.Int((dblInterest + 0.005) * 100) / 100

                'Ending Balance
                'If the ending balance is more than zero then compensate for rounding and
                'minor calculation differences.
                dblBalance = dblBalance - dblPayment
                ' Only an overshoot below zero is corrected. For example, a balance of 0.30 and a
                ' principal of 0.33 give -0.03, so the principal becomes 0.30 and the balance 0. A
                ' small positive remainder after the last payment stays in the balance.
                If dblBalance < 0.0 Then
                    dblPayment = dblPayment - (dblBalance * -1)
                    dblBalance = 0.0
                End If

                'Totals
                _dblTotPrincipal = _dblTotPrincipal + dblPayment
                ' These fields feed the totals row here and the result boxes and summary in the
                ' callers.
                _dblTotInterest = _dblTotInterest + dblInterest
                ' Sums each row's actual principal plus interest, so the adjusted final principal
                ' is reflected in the totals row's payment column.
                dblPaymTotal = dblPaymTotal + dblPayment + dblInterest

                dAry(lcvP, 0) = CStr(lcvP)
                ' Every row first shows the regular payment; the last row's value is replaced
                ' after the loop.
                dAry(lcvP, 1) = FormatNumber(_dblPayment, 2)
                dAry(lcvP, 2) = FormatNumber(dblPayment, 2)
                dAry(lcvP, 3) = FormatNumber(dblInterest, 2)
                dAry(lcvP, 4) = FormatNumber(dblBalance, 2)

                'If last payment then make adjustment to Total Monthly Sum
                If lcvP = dAry.GetUpperBound(0) - 1 Then
                    ' Reads the last row's principal and interest back from their formatted
                    ' strings, so the adjustment uses the same cent values the table shows.
                    dblPrinTotal = CDbl(dAry(lcvP, 2))
                    dblInteTotal = CDbl(dAry(lcvP, 3))
                End If
            Next

            'Make adjustment to Total Payments vs Principal Total
            dAry(lcvP - 1, 1) = FormatNumber(dblPrinTotal + dblInteTotal, 2)

            'total
            dAry(lcvP, 0) = "TOTALS:"
            ' Column 4 of the totals row is left Nothing, so the balance column prints blank
            ' there.
            dAry(lcvP, 1) = FormatCurrency(dblPaymTotal, 2)
            dAry(lcvP, 2) = FormatCurrency(_dblTotPrincipal, 2)
            dAry(lcvP, 3) = FormatCurrency(_dblTotInterest, 2)

            'Save Amortization Table
            SaveAmortization(dAry)

            'Booean to tell if the report have been run
            _isCalculated = True
        Catch ex As Exception
            ' The caller treats False as the signal to show its "Unable to calculate" message; the
            ' exception is only logged.
            CalculateAmortization = False
            gLogs.WriteToLog(ex, False, "")

        Finally
            'cleanup
            Erase dAry

        End Try

    End Function

    ''' <summary>
    ''' Lays out a centered title, the loan summary and a fixed-width payment table as one text
    ''' block. It stores the result in _textDataLoans and _textData. It reads the loan text boxes
    ''' directly, so it must run after CalculateLoanPayments has reformatted them. Errors show a
    ''' message and leave both report fields as they were.
    ''' </summary>
    Private Sub SaveAmortization(ByRef dAry As Object(,))

        Dim sAry() As String
        Dim splitAry() As Integer
        Dim pos As Integer

        Try
            'Summary Page
            sAry = _
                ("         Loan Amount: |" & _
                "Annual Interest Rate: |" & _
                "     Number of Years: |" & _
                "       Term (Months): |" & _
                "      Total Payments: |" & _
                "      Total Interest: |" & _
                "     Monthly Payment: |" & _
                "      Ending Balance: ") _
                .Split(_delimPipe)

            'Save data into the array
            sAry(0) = (sAry(0) & txtLoanAmt.Text)
            sAry(1) = (sAry(1) & txtLoanIntRate.Text)
            sAry(2) = (sAry(2) & txtLoanYears.Text)
            sAry(3) = (sAry(3) & FormatNumber(_intNumPayments, 0))
            sAry(4) = (sAry(4) & FormatCurrency(_dblTotPrincipal + _dblTotInterest, 2))
            sAry(5) = (sAry(5) & FormatCurrency(_dblTotInterest, 2))
            sAry(6) = (sAry(6) & FormatCurrency(_dblPayment, 2))
            sAry(7) = (sAry(7) & FormatCurrency(0, 2))

            'Create the Table
            Dim csvText As String
            csvText = String.Join(System.Environment.NewLine, sAry)

            ' Centers the title in about 60 columns: the title has 21 characters, 30 - 10.5 =
            ' 19.5, and CInt rounds that to 20 leading spaces.
            csvText = Space(CInt(30 - (Len("Amortization Schedule") / 2))) & "Amortization Schedule" & Environment.NewLine & Environment.NewLine & csvText & Environment.NewLine

            '' Build Payment Schedule Table

            ' Column Headings
            sAry = "#|Payment|Principal|Interest|Loan Balance".Split(_delimPipe)

            ' Build an array to hold each maximum column width
            splitAry = New Integer(sAry.GetUpperBound(0)) {}

            ' Parse Dbl Array
            Dim cntLines As Integer
            Dim cntCols As Integer

            'Get cloumn lengths for the titles
            For cntCols = 0 To splitAry.GetUpperBound(0)
                If sAry(cntCols).Length > splitAry(cntCols) Then
                    splitAry(cntCols) = sAry(cntCols).Length
                End If
            Next

            'Get longest column values to determin column width
            For cntCols = 0 To VB.UBound(splitAry)
                ' UBound of the first dimension is n+1, so the scan covers row 0 and the totals
                ' row as well as the payments.
                For cntLines = 0 To VB.UBound(dAry)
                    If Not dAry(cntLines, cntCols) Is Nothing Then
                        If dAry(cntLines, cntCols).ToString.Length > splitAry(cntCols) Then
                            splitAry(cntCols) = Len(CStr(dAry(cntLines, cntCols)))
                        End If
                    End If
                Next cntLines
            Next cntCols

            'Add padding to columns
            For cntCols = 0 To splitAry.GetUpperBound(0)
                ' The extra 4 characters guarantee a gap between columns, because values are
                ' pushed against one edge of their column.
                splitAry(cntCols) = splitAry(cntCols) + 4
            Next

            Dim Dashes As String
            Dim sLine As String
            sLine = ""

            'Headings
            For cntCols = 0 To sAry.GetUpperBound(0)
                pos = splitAry(cntCols) - sAry(cntCols).Length
                ' The first column is left-aligned with trailing spaces and the rest are
                ' right-aligned. For example, "Payment" in a width of 12 gets 5 leading spaces.
                If cntCols = 0 Then
                    sLine = sLine & sAry(cntCols) & Space(pos)
                Else
                    sLine = sLine & Space(pos) & sAry(cntCols)
                End If
            Next cntCols

            'Create a dashed line to use
            Dashes = Space(sLine.Length + 1)
            Dashes = Dashes.Replace(" ", "-")

            'Table Title
            csvText = csvText & Dashes & System.Environment.NewLine
            csvText = csvText & sLine & System.Environment.NewLine
            csvText = csvText & Dashes & System.Environment.NewLine

            'Change line character for monthly lines
            Dashes = Dashes.Replace("-", "=")

            'Monthly Table
            For cntLines = 0 To dAry.GetUpperBound(0)
                sLine = ""
                For cntCols = 0 To splitAry.GetUpperBound(0)
                    ' Empty cells, such as columns 0 to 3 of row 0 or the balance of the totals
                    ' row, are filled with blanks of the full column width so later columns stay
                    ' aligned.
                    If Not dAry(cntLines, cntCols) Is Nothing Then
                        pos = splitAry(cntCols) - dAry(cntLines, cntCols).ToString.Length
                        If cntCols = 0 Then
                            sLine = sLine & dAry(cntLines, cntCols).ToString & Space(pos)
                        Else
                            sLine = sLine & Space(pos) & dAry(cntLines, cntCols).ToString
                        End If
                    Else
                        sLine = sLine & Space(splitAry(cntCols))
                    End If
                Next cntCols
                ' Every row except the last prints plainly; the totals row is printed between two
                ' equals-sign rules.
                If cntLines < dAry.GetUpperBound(0) Then
                    csvText = csvText & sLine & System.Environment.NewLine
                Else
                    csvText = csvText & Dashes & System.Environment.NewLine
                    csvText = csvText & sLine & System.Environment.NewLine
                    csvText = csvText & Dashes & System.Environment.NewLine
                End If
            Next cntLines

            'Save finished table for global report data
            _textDataLoans = csvText
            ' _textData is shared by all four calculators and holds the last report produced.
            _textData = csvText



        Catch
            gUtils.ShowMessage(ControlChars.NewLine & "Unable to save Loan Info.", "Error")
        Finally
            'cleanup
            Erase sAry
            Erase splitAry
        End Try

    End Sub

    ''' <summary>
    ''' Checks amount, rate and monthly payment, each stopping with a prompt and focus on failure.
    ''' It derives the number of months with NPer, shows months and years, and builds the report
    ''' through SaveTimeToPay.
    ''' </summary>
    Private Sub CalculateTimeToPay()


        Dim strTime As String = ""

        Try
            'Check to see if loan amount is entered
            strTime = txtTimeAmount.Text.Trim
            If strTime.Length = 0 Or Not IsNumeric(strTime) Then
                gUtils.ShowMessage("Please enter the Loan Amount.", "No Value")
                txtTimeAmount.Select()
                Return
            End If
            _timeLoanAmount = CDbl(strTime)
            txtTimeAmount.Text = FormatCurrency(_timeLoanAmount, 2)

            'Check to see if interest rate is entered
            strTime = txtTimeIntRate.Text.Trim
            strTime = Replace(strTime, "%", "")
            If strTime.Length = 0 Or Not IsNumeric(strTime) Then
                gUtils.ShowMessage("Please enter the Annual Interest Rate.", "No Value")
                txtTimeIntRate.Select()
                Exit Sub
            End If
            _timeIntRate = CDbl(strTime)
            _timeIntRate = (_timeIntRate / 100) ' convert to % with 2 decimal places
            txtTimeIntRate.Text = FormatPercent(_timeIntRate, 2)

            'Check to see if payment amount is entered
            strTime = txtTimeMonthPymt.Text.Trim
            If strTime.Length = 0 Or Not IsNumeric(strTime) Then
                gUtils.ShowMessage("Please enter the Month Payment Amount.", "No Value")
                txtTimeMonthPymt.Select()
                Exit Sub
            End If
            ' Relies on implicit conversion from the text; currency text from a previous run is
            ' accepted here as well.
            _timeMonthlyPymt = strTime
            txtTimeMonthPymt.Text = FormatCurrency(_timeMonthlyPymt, 2)


            'Calculate number of months
            _timeNumMonths = VB.Financial.NPer(_timeIntRate / 12, -_timeMonthlyPymt, _timeLoanAmount)
            If _timeNumMonths < 0 Then
                ' Forces the month count to be positive before display.
                _timeNumMonths = _timeNumMonths * -1
            End If

            'Show the months with or without decimals
            If _timeNumMonths Mod 1.0 = 0.0 Then
                'verified a whole integar value
                strTime = FormatNumber(_timeNumMonths, 0).ToString
            Else
                'if decimal then add decimal
                strTime = FormatNumber(_timeNumMonths, 1).ToString
            End If
            txtTimeMonths.Text = strTime

            'Calculate number of years
            _timeNumYears = (_timeNumMonths / 12)
            'Show the years with or without decimals
            If _timeNumYears Mod 1.0 = 0.0 Then
                'verified a whole integar value
                strTime = FormatNumber(_timeNumYears, 0).ToString
            Else
                'if decimal then add decimal
                strTime = FormatNumber(_timeNumYears, 1).ToString
            End If
            txtTimeYears.Text = strTime

            'Save to file
            SaveTimeToPay()

        Catch
            gUtils.ShowMessage(ControlChars.NewLine & "Unable to calculate number of months.  Please re-enter the amounts and click 'Calculate' again.", "Error")
        End Try

    End Sub

    ''' <summary>
    ''' Builds the time-to-pay report from the formatted result boxes. Every value is right-aligned
    ''' to the loan amount's displayed length plus 4. PadLeft never truncates, so a longer value
    ''' just pushes past that width.
    ''' </summary>
    Private Sub SaveTimeToPay()

        Dim sAry() As String
        Dim csvText As String
        Dim dashes As String
        Dim padding As Integer
        padding = txtTimeAmount.Text.Length + 4

        Try
            ' The rule has the same length as the title line it frames.
            dashes = StrDup(CStr("<<< Number Of Months To Pay Off A Loan >>>").Length, "-")

            'Summary Page
            sAry = _
                ("          Loan Amount:| " & _
                "Annual Interest Rate:|" & _
                "      Monthly Payment:|" & _
                "     Number of Months:|" & _
                "    = Number of Years:") _
                .Split("|")

            'Save data into the array
            sAry(0) = (sAry(0) & txtTimeAmount.Text.PadLeft(padding))
            sAry(1) = (sAry(1) & txtTimeIntRate.Text.PadLeft(padding))
            sAry(2) = (sAry(2) & txtTimeMonthPymt.Text.PadLeft(padding))
            sAry(3) = (sAry(3) & txtTimeMonths.Text.PadLeft(padding))
            sAry(4) = (sAry(4) & txtTimeYears.Text.PadLeft(padding))

            'Create the Table
            csvText = ""
            For intCtr As Integer = 0 To sAry.GetUpperBound(0)
                csvText = csvText & sAry(intCtr) & vbCrLf
            Next

            ' The order is rule, title, rule, a blank line, the five rows, then two blank lines;
            ' an equals-sign rule closes the report below.
            csvText = dashes + vbCrLf + "<<< Number Of Months To Pay Off A Loan >>>" + vbCrLf + dashes + vbCrLf & vbCrLf & csvText & vbCrLf & vbCrLf

            'Change line character for monthly lines
            dashes = dashes.Replace("-", "=")

            'Add ending line break
            csvText = csvText & dashes & vbCrLf

            'Save finished table for global report data
            _textDataTime = csvText
            ' Overwrites the shared report, just as the other calculators do.
            _textData = csvText


        Catch ex As Exception
            ' Unlike the calculators, this shows the raw exception text.
            gUtils.ShowMessage(ex.Message, "Error")
        Finally
            'cleanup
            Erase sAry
        End Try


    End Sub

    ''' <summary>
    ''' Checks goal, rate and years, then computes the monthly deposit needed to reach the goal. The
    ''' result is shown and the report built through SaveSavingsGoal.
    ''' </summary>
    Private Sub CalculateSavingsGoal()

        Dim strSave As String = ""

        Try
            'Check to see if loan amount is entered
            strSave = txtSaveAmount.Text.Trim
            If strSave.Length = 0 Or Not IsNumeric(strSave) Then
                gUtils.ShowMessage("Please enter the Goal Amount.", "No Value")
                txtSaveAmount.Select()
                Return
            End If
            _saveAmount = CDbl(strSave)
            txtSaveAmount.Text = FormatCurrency(_saveAmount, 2)

            'Check to see if interest rate is entered
            strSave = txtSaveIntRate.Text.Trim
            strSave = Replace(strSave, "%", "")
            If strSave.Length = 0 Or Not IsNumeric(strSave) Then
                gUtils.ShowMessage("Please enter the Annual Interest Rate.", "No Value")
                txtSaveIntRate.Select()
                Return
            End If
            _saveIntRate = CDbl(strSave)
            _saveIntRate = (_saveIntRate / 100) ' convert to % with 2 decimal places
            txtSaveIntRate.Text = FormatPercent(_saveIntRate, 2)

            'Check to see if years to save is entered
            strSave = txtSaveYears.Text.Trim
            If strSave.Length = 0 Or Not IsNumeric(strSave) Then
                gUtils.ShowMessage("Please enter the number of years to save.", "No Value")
                txtSaveYears.Select()
                Return
            End If

            ' Years may be fractional here, unlike the loan calculator; 1.5 years becomes 18
            ' monthly periods below.
            _saveNumYears = strSave
            txtSaveYears.Text = FormatNumber(_saveNumYears, 1)

            'Calculate monthly amount
            _saveMonthlyAmt = VB.Financial.Pmt(_saveIntRate / 12, _saveNumYears * 12, 0, _saveAmount, DueDate.EndOfPeriod)
            If _saveMonthlyAmt < 0 Then
                _saveMonthlyAmt = _saveMonthlyAmt * -1
            End If
            txtSaveMonthlyAmt.Text = FormatCurrency(_saveMonthlyAmt, 2).ToString

            'Save to file
            SaveSavingsGoal()

        Catch
            gUtils.ShowMessage("Unable to calculate monthly amount.  Please re-enter the amounts and click 'Calculate' again.", "Error")
        End Try


    End Sub

    ''' <summary>
    ''' Builds the savings report the same way as the time-to-pay report, from the formatted text
    ''' boxes, with values right-aligned to the goal amount's length plus 4.
    ''' </summary>
    Private Sub SaveSavingsGoal()

        Dim sAry() As String
        Dim csvText As String
        Dim dashes As String
        Dim padding As Integer
        padding = txtSaveAmount.Text.Length + 4

        Try
            dashes = StrDup(CStr("<<<   Monthly Savings To Reach A Goal   >>>").Length, "-")

            'Summary Page
            sAry = _
                ("             Goal Amount:| " & _
                "   Annual Interest Rate:|" & _
                " Number Of Years To Save:|  " & _
                " Monthly Amount Needed:") _
                .Split("|")

            'Save data into the array
            sAry(0) = (sAry(0) & txtSaveAmount.Text.PadLeft(padding))
            sAry(1) = (sAry(1) & txtSaveIntRate.Text.PadLeft(padding))
            sAry(2) = (sAry(2) & txtSaveYears.Text.PadLeft(padding))
            sAry(3) = (sAry(3) & txtSaveMonthlyAmt.Text.PadLeft(padding))

            'Create the Table
            csvText = ""
            For intCtr As Integer = 0 To sAry.GetUpperBound(0)
                csvText = csvText & sAry(intCtr) & vbCrLf
            Next

            ' Same layout as the time-to-pay report: rule, title, rule, blank line, rows and two
            ' blank lines, then an equals-sign rule.
            csvText = dashes + vbCrLf + "<<<   Monthly Savings To Reach A Goal   >>>" + vbCrLf + dashes + vbCrLf & vbCrLf & csvText & vbCrLf & vbCrLf


            'Change line character for monthly lines
            dashes = dashes.Replace("-", "=")

            'Add ending line break
            csvText = csvText & dashes & vbCrLf

            'Save finished table for global report data
            _textDataSavings = csvText
            _textData = csvText


        Catch ex As Exception
            gUtils.ShowMessage(ex.Message, "Error")
        Finally
            'cleanup
            Erase sAry
        End Try


    End Sub

    ''' <summary>
    ''' Checks present value, rate, years and monthly deposit in that order. It then computes the
    ''' balance after the given years of monthly deposits, shows it, and calls SaveFutureValueInfo.
    ''' </summary>
    Private Sub CalculateFutureValue()

        Dim strFV As String = ""

        Try
            'Check to see if loan amount is entered
            strFV = txtFVPresentValue.Text.Trim
            If strFV.Length = 0 Or Not IsNumeric(strFV) Then
                gUtils.ShowMessage("Please enter the Present Value Amount.", "No Value")
                txtFVPresentValue.Select()
                Return
            End If
            _fvPresentValue = CDbl(strFV)
            txtFVPresentValue.Text = FormatCurrency(_fvPresentValue, 2)

            'Check to see if interest rate is entered
            strFV = txtFVIntRate.Text.Trim
            strFV = Replace(strFV, "%", "")
            If strFV.Length = 0 Or Not IsNumeric(strFV) Then
                gUtils.ShowMessage("Please enter the Annual Interest Rate.", "No Value")
                txtFVIntRate.Select()
                Exit Sub
            End If
            _fvIntRate = CDbl(strFV)
            _fvIntRate = (_fvIntRate / 100) ' convert to % with 2 decimal places
            txtFVIntRate.Text = FormatPercent(_fvIntRate, 2)

            'Check to see if number of years is entered
            strFV = txtFVYears.Text.Trim
            If strFV.Length = 0 Or Not IsNumeric(strFV) Then
                gUtils.ShowMessage("Please enter the number of Years to save.", "No Value")
                txtFVYears.Select()
                Exit Sub
            End If
            _fvNumYears = strFV
            txtFVYears.Text = FormatNumber(_fvNumYears, 1)

            'Check to see if month amount to save is entered
            strFV = txtFVMonthlyAmt.Text.Trim
            If strFV.Length = 0 Or Not IsNumeric(strFV) Then
                gUtils.ShowMessage("Please enter the month amount to save.", "No Value")
                txtFVMonthlyAmt.Select()
                Exit Sub
            End If
            _fvMonthlyAmt = strFV
            txtFVMonthlyAmt.Text = FormatCurrency(_fvMonthlyAmt, 2)

            'Caculate future value
            _fvAmount = VB.Financial.FV(_fvIntRate / 12, _fvNumYears * 12, _fvMonthlyAmt, _fvPresentValue, DueDate.EndOfPeriod)
            If _fvAmount < 0 Then
                _fvAmount = _fvAmount * -1
            End If
            txtFVAmount.Text = FormatCurrency(_fvAmount, 2).ToString

            'Save data
            SaveFutureValueInfo()


        Catch
            ' Any conversion or calculation error ends here with a prompt, leaving the boxes that
            ' were already reformatted as they are.
            gUtils.ShowMessage("Unable to calculate future value.  Please re-enter the amounts and click 'Calculate' again.", "Error")
        End Try


    End Sub


#End Region

End Class
