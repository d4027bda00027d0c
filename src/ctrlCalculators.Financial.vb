' Runs the setup, teardown and toolbar handling of a four-page financial calculator: loans, time
' to pay, savings goal and future value. InitializeControl hooks Enter-as-Tab handling on each
' page's text boxes, then restores saved field values, merge-list options and background colour
' through gPrefs. CloseControl sets _isClosing and writes everything back. Text boxes are
' reformatted when they lose focus, and leaving the last box of a page recalculates it. Every
' toolbar button stores the page key from the end of its own name in _utilType, and the shared
' copy, print, clear and calculate routines then branch on that key.
#Region "Imports"

Imports System.IO

#End Region

Partial Friend Class ctrlCalculators
    Inherits System.Windows.Forms.UserControl

#Region "Methods"

    ''' <summary>
    ''' Hides the control while it is built so it is not redrawn half-filled. _isLoaded is set only
    ''' after ReadSettings returns, so the recalculation block in ReadSettings is skipped here
    ''' unless the flag was already True.
    ''' </summary>
    Friend Sub InitializeControl()

        Dim strMethod As String = ""
        Dim intField As Integer = 0

        Try
            Me.Hide()
            Me.DoubleBuffered = True

            btnMailbox.Visible = gApp.AppOutlookActive
            ' Each loop scans only the direct children of one page panel. A text box placed inside
            ' another container within a panel would not get the Enter-as-Tab handler.
            For Each ctl As Object In tPnlLoans.Controls
                If (TypeOf ctl Is TextBox) Then
                    Dim txt As TextBox = DirectCast(ctl, TextBox)
                    AddHandler txt.KeyPress, AddressOf Control_KeyPress
                End If
            Next

            For Each ctl As Object In tPnlTime.Controls
                If (TypeOf ctl Is TextBox) Then
                    Dim txt As TextBox = DirectCast(ctl, TextBox)
                    AddHandler txt.KeyPress, AddressOf Control_KeyPress
                End If
            Next

            For Each ctl As Object In tPnlSave.Controls
                If (TypeOf ctl Is TextBox) Then
                    Dim txt As TextBox = DirectCast(ctl, TextBox)
                    AddHandler txt.KeyPress, AddressOf Control_KeyPress
                End If
            Next

            For Each ctl As Object In tPnlFuture.Controls
                If (TypeOf ctl Is TextBox) Then
                    Dim txt As TextBox = DirectCast(ctl, TextBox)
                    AddHandler txt.KeyPress, AddressOf Control_KeyPress
                End If
            Next

            ' Settings are restored before the converters are initialized, and the control is
            ' shown only after both finish.
            ReadSettings()
            InitializeConverters()

            Me.Show()
            _isLoaded = True

        Catch ex As Exception
            ' An exception before Show skips both Show and the _isLoaded flag, so the control
            ' stays hidden and is treated as not loaded.
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' _isClosing is raised first so that LostFocus events fired during teardown skip formatting
    ''' and recalculation in FormatAllText. SaveMergeSettings releases _fileList, so ReadSettings
    ''' must run again before the merge list is used.
    ''' </summary>
    Friend Sub CloseControl()

        ' On Error Resume Next

        _isClosing = True

        SaveSettings()
        SaveMergeSettings()
        SaveConverterSettings()

    End Sub

    ''' <summary>
    ''' Control by control route the Enter press to mimic a Tab key
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Control_KeyPress(sender As Object, e As KeyPressEventArgs)

        ' On Error Resume Next

        If e.KeyChar = ChrW(Keys.Return) Or e.KeyChar = ChrW(Keys.Enter) Then
            ' Marking the key as handled stops the text box from acting on the Enter character
            ' itself.
            e.Handled = True    ' this eats the keypress
            ' Moves focus forward among tab-stop controls of the same parent, wrapping from the
            ' last back to the first; sender is untyped here, so the call is resolved late at run
            ' time.
            sender.Parent.SelectNextControl(sender, True, True, False, True)
        End If

    End Sub

    ''' <summary>
    ''' The control's own Name is passed as the help topic key.
    ''' </summary>
    Private Sub picHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picHelp.Click

        ' On Error Resume Next

        gApp.ShowHelpTopic(Me.Name)

    End Sub

    ''' <summary>
    ''' _currencyFlds and _otherFlds are pipe-delimited lists of control names. Each saved value
    ''' goes back into the control of that name. Currency values are stored as plain numbers and
    ''' shown with two decimals. With a US culture, a stored "1500" appears as "$1,500.00".
    ''' </summary>
    Private Sub ReadSettings()

        Dim strSetting As String = ""
        Dim strFileName As String = ""
        Dim arrData() As String = Nothing
        Dim intField As Integer = 0

        Try
            arrData = _currencyFlds.Split(CChar("|"))
            For intField = 0 To arrData.GetUpperBound(0)
                ' The search includes nested containers. A name that matches no control, or more
                ' than one, is skipped without reading its setting.
                Dim myCtls = Me.Controls.Find(arrData(intField), True)
                If myCtls IsNot Nothing Then
                    If myCtls.Length = 1 Then
                        strSetting = gPrefs.ReadSetting(_locateKey, arrData(intField), False)
                        If strSetting.Length > 0 Then
                            ' A stored currency value that is not numeric is ignored, and the
                            ' control keeps its current text.
                            If IsNumeric(strSetting) Then
                                myCtls(0).Text = FormatCurrency(CDbl(strSetting), 2)
                            End If
                        End If
                    End If
                End If
            Next
            arrData = Nothing

            ' Values for the other fields are restored exactly as saved, with no formatting.
            arrData = _otherFlds.Split(CChar("|"))
            For intField = 0 To arrData.GetUpperBound(0)
                Dim myCtls = Me.Controls.Find(arrData(intField), True)
                If myCtls IsNot Nothing Then
                    If myCtls.Length = 1 Then
                        strSetting = gPrefs.ReadSetting(_locateKey, arrData(intField), False)
                        If strSetting.Length > 0 Then
                            myCtls(0).Text = strSetting
                        End If
                    End If
                End If
            Next
            arrData = Nothing

            ' Each calculation runs only when the text box tested just before it holds text.
            If _isLoaded Then
                If txtLoanAmt.Text.Length > 0 Then
                    CalculateLoanPayments()
                End If

                If txtSaveYears.Text.Length > 0 Then
                    SaveTimeToPay()
                End If

                If txtTimeMonthPymt.Text.Length > 0 Then
                    SaveSavingsGoal()
                End If

                If txtFVMonthlyAmt.Text.Length > 0 Then
                    SaveFutureValueInfo()
                End If

            End If

            ' Check boxes are stored as "1" or "0"; a missing or any other value leaves the box
            ' unchecked.
            strSetting = gPrefs.ReadSetting(_sectionKey, "OpenMergeFile", False)
            chkOpen.Checked = strSetting = "1"

            strSetting = gPrefs.ReadSetting(_sectionKey, "AddMergeFile", False)
            chkAdd.Checked = strSetting = "1"

            strSetting = gPrefs.ReadSetting(_sectionKey, "SaveMergeList", False)
            chkSave.Checked = strSetting = "1"

            ' Initialize the list
            _fileList = New List(Of String)

            ' The list box shows only file names, while _fileList keeps the full paths. A saved
            ' path whose file no longer exists is dropped from both. Sorting is turned off so
            ' entries keep the saved order.
            With lstFiles
                .Items.Clear()
                .Sorted = False

                If chkSave.Checked Then
                    strSetting = gPrefs.ReadSetting(_sectionKey, "LastMergeList", False)
                    If strSetting.Length > 0 Then
                        arrData = strSetting.Split("|")
                        For intField = 0 To arrData.GetUpperBound(0)
                            strSetting = arrData(intField)
                            If File.Exists(strSetting) Then
                                _fileList.Add(strSetting)
                                strFileName = Path.GetFileName(strSetting)
                                .Items.Add(strFileName)
                            End If
                        Next
                    End If
                End If

            End With

            ' The merge count is shown only after the list has been rebuilt.
            ShowMergeCount()

            ' Background color setting: 1 = dark, 0 = light
            strSetting = gPrefs.ReadSetting(_sectionKey, "BackgroundColor", False)
            ' A missing setting defaults to the dark background. "1" selects the preferences form
            ' colour, and any other value selects white.
            If strSetting.Length = 0 Then
                strSetting = "1"
            End If
            If strSetting = "1" Then
                _backcolorDark = gPrefs.PrefsFormBackColor
            Else
                _backcolorDark = Color.White
            End If

            Me.Refresh()

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Writes back the values ReadSettings restores. Each control's text is trimmed in place first.
    ''' Currency text is saved through CDbl, so "$1,500.00" is stored as "1500", which ReadSettings
    ''' accepts and formats again. An empty field writes nothing, so the value saved earlier for it
    ''' stays in the preferences.
    ''' </summary>
    Private Sub SaveSettings()

        Dim strSetting As String = ""
        Dim strValue As String = ""
        Dim arrData() As String = Nothing
        Dim intField As Integer = 0

        Try
            arrData = _currencyFlds.Split(CChar("|"))
            For intField = 0 To arrData.GetUpperBound(0)
                Dim myCtls = Me.Controls.Find(arrData(intField), True)
                If myCtls IsNot Nothing Then
                    If myCtls.Length = 1 Then
                        myCtls(0).Text = myCtls(0).Text.Trim
                        If myCtls(0).Text.Length > 0 Then
                            ' Currency text that does not parse as a number is not saved.
                            If IsNumeric(myCtls(0).Text) Then
                                gPrefs.SaveSetting(_locateKey, myCtls(0).Name, CDbl(myCtls(0).Text).ToString, False)
                            End If
                        End If
                    End If
                End If
            Next
            arrData = Nothing

            arrData = _otherFlds.Split(CChar("|"))
            For intField = 0 To arrData.GetUpperBound(0)
                Dim myCtls = Me.Controls.Find(arrData(intField), True)
                If myCtls IsNot Nothing Then
                    If myCtls.Length = 1 Then
                        myCtls(0).Text = myCtls(0).Text.Trim
                        If myCtls(0).Text.Length > 0 Then
                            gPrefs.SaveSetting(_locateKey, myCtls(0).Name, myCtls(0).Text, False)
                        End If
                    End If
                End If
            Next
            arrData = Nothing

            ' "1" is written only when the background equals the preferences form colour; white or
            ' any other colour is stored as "0". This is the inverse of the mapping in
            ' ReadSettings.
            strSetting = "0"
            If _backcolorDark = gPrefs.PrefsFormBackColor Then
                strSetting = "1"
            End If
            gPrefs.SaveSetting(_sectionKey, "BackgroundColor", strSetting, False)

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Saves the three merge options as "1" or "0". When the list is to be kept, it also saves the
    ''' full paths behind the listed names.
    ''' </summary>
    Private Sub SaveMergeSettings()

        Dim strSetting As String = ""
        Dim strPath As String = ""
        Dim strFile As String = ""
        Dim intCount As Integer = 0

        Try
            strSetting = "0"
            If chkOpen.Checked Then
                strSetting = "1"
            End If
            gPrefs.SaveSetting(_sectionKey, "OpenMergeFile", strSetting, False)

            strSetting = "0"
            If chkAdd.Checked Then
                strSetting = "1"
            End If
            gPrefs.SaveSetting(_sectionKey, "AddMergeFile", strSetting, False)

            strSetting = "0"
            If chkSave.Checked Then
                strSetting = "1"
            End If
            gPrefs.SaveSetting(_sectionKey, "SaveMergeList", strSetting, False)

            strSetting = ""
            If chkSave.Checked Then
                With lstFiles
                    ' Each listed name is matched to the first path in _fileList that ends with a
                    ' directory separator plus that name. Two files with the same name in
                    ' different folders therefore both resolve to the first matching path.
                    For intCount = 0 To .Items.Count - 1
                        strFile = .Items(intCount).ToString()

                        For index As Integer = 0 To _fileList.Count - 1
                            strPath = _fileList.Item(index)
                            If (strPath.EndsWith(IO.Path.DirectorySeparatorChar & strFile)) Then
                                strSetting &= strPath & "|"
                                Exit For
                            End If
                        Next
                    Next
                    ' Drops the trailing separator, so two files are stored as "a\x.txt|b\y.txt".
                    ' When the list is not kept, an empty string is saved and replaces any earlier
                    ' list.
                    strSetting = strSetting.TrimEnd(CChar("|"))
                End With
            End If
            gPrefs.SaveSetting(_sectionKey, "LastMergeList", strSetting, False)

            ' _fileList is cleared and set to Nothing here, so any later use of it depends on
            ' ReadSettings creating it again.
            _fileList.Clear()
            _fileList = Nothing

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Formats the calling textbox based on its name and recalculates when the last field of a page is left
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FormatAllText(sender As Object, e As System.EventArgs) Handles txtFVAmount.LostFocus, txtLoanAmt.LostFocus,
        txtFVIntRate.LostFocus, txtLoanIntRate.LostFocus, txtTimeAmount.LostFocus, txtSaveAmount.LostFocus, txtFVPresentValue.LostFocus,
        txtTimeIntRate.LostFocus, txtFVMonthlyAmt.LostFocus, txtTimeMonthPymt.LostFocus,
        txtLoanYears.LostFocus, txtTimeMonths.LostFocus, txtSaveIntRate.LostFocus, txtSaveYears.LostFocus

        ' Runs on LostFocus for the listed text boxes. Empty text is left alone.
        Dim tb As TextBox = DirectCast(sender, TextBox)
        Dim strName As String = ""
        Dim strVal As String = ""
        Dim dblValue As Double = 0

        Try
            If _isClosing Then
                'do nothing
            Else
                With tb
                    If .Text.Length > 0 Then
                        strVal = .Text
                        strName = .Name

                        ' The test is a substring search in the pipe-delimited name list. A
                        ' currency field therefore gets currency formatting even if its name also
                        ' contains Year or Month, because this branch is checked first.
                        If _currencyFlds.Contains(strName) Then
                            If IsNumeric(strVal) Then
                                strVal = FormatCurrency(CDbl(strVal), 2)
                            End If
                        ElseIf strName.Contains("Year") Then
                            If IsNumeric(strVal) Then
                                ' Year fields keep one decimal, so "3.25" becomes "3.3" under the
                                ' usual rounding.
                                strVal = FormatNumber(CDbl(strVal), 1)
                            End If
                        ElseIf strName.Contains("Month") Then
                            If IsNumeric(strVal) Then
                                ' Month fields are converted with CInt, which rounds halves to
                                ' even, so "12.5" becomes "12".
                                strVal = FormatNumber(CInt(strVal), 0)
                            End If
                        ElseIf strName.Contains("IntRate") Then
                            ' The percent sign is removed before parsing. A value of 1 or more is
                            ' read as a percentage and divided by 100, while a smaller value is
                            ' taken as a fraction. "6.5" and "0.065" both end as "6.50%".
                            ' Non-numeric text throws here and is logged by the handler below.
                            strVal = strVal.Replace("%", "")
                            If CDbl(strVal) >= 1 Then
                                strVal = (CDbl(strVal) / 100).ToString
                            End If
                            strVal = FormatPercent(CDbl(strVal), 2)
                        End If

                        .Text = strVal
                    End If
                End With

                ' Leaving the last input of a page sets the page key and recalculates that page.
                ' Leaving any other field asks the text box to select the next control.
                Select Case tb.Name

                    Case "txtLoanYears"
                        _utilType = "Loan"
                        CalculatePayments()

                    Case "txtTimeMonthPymt"
                        _utilType = "Time"
                        CalculatePayments()

                    Case "txtSaveYears"
                        _utilType = "Savings"
                        CalculatePayments()

                    Case "txtFVMonthlyAmt"
                        _utilType = "Future"
                        CalculatePayments()

                    Case Else
                        tb.SelectNextControl(Nothing, True, True, False, True)

                End Select
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

#Region "Dataset, Copy, Print, Clear, and Calculate"

    ''' <summary>
    ''' Buttons to copy the existing data in a control to the clipboard
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CopyButtonClicked(sender As Object, e As System.EventArgs) _
        Handles btnFinCopyLoan.Click, btnFinCopyTime.Click, btnFinCopySavings.Click,
                 btnFinCopyFuture.Click

        ' The page key is the part of the button name after the prefix, so "btnFinCopyLoan" gives
        ' "Loan". A renamed button must keep a suffix that matches the Case labels in the shared
        ' routines.
        Dim btn As ToolStripButton = DirectCast(sender, ToolStripButton)
        Dim strName As String = btn.Name

        _utilType = strName.Replace("btnFinCopy", "")
        CopyResultsToClipboard()

    End Sub

    ''' <summary>
    ''' Puts the calculated text of the current calculator on the clipboard
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CopyResultsToClipboard()

        ' Uses the cached result text of the current page. When the cache is empty it calls
        ' CalculatePayments first, which relies on that call filling the cache for the same
        ' _utilType.
        Dim strData As String = ""

        Try
            Select Case _utilType

                Case "Loan"
                    If _textDataLoans.Length = 0 Then
                        CalculatePayments()
                    End If
                    strData = _textDataLoans

                Case "Time"
                    If _textDataTime.Length = 0 Then
                        CalculatePayments()
                    End If
                    strData = _textDataTime

                Case "Savings"
                    If _textDataSavings.Length = 0 Then
                        CalculatePayments()
                    End If
                    strData = _textDataSavings

                Case "Future"
                    If _textDataFuture.Length = 0 Then
                        CalculatePayments()
                    End If
                    strData = _textDataFuture

            End Select

            ' If the text is still empty after calculating, nothing is copied and no message is
            ' shown.
            If strData.Length > 0 Then
                My.Computer.Clipboard.SetText(strData)

                Dim strMsg As String = ""
                Select Case _utilType

                    Case "Loan"
                        strMsg = "The Amortization information is on the Windows Clipboard. "

                    Case "Time"
                        strMsg = "The Time To Pay information is on the Windows Clipboard. "

                    Case "Savings"
                        strMsg = "The Monthly Savings information is on the Windows Clipboard. "

                    Case "Future"
                        strMsg = "The Future Value information is on the Windows Clipboard. "

                    Case Else

                End Select

                If strMsg.Length > 0 Then
                    strMsg &= vbCrLf & vbCrLf & "Open another application, such as Word or NotePad and Paste (Ctrl+V) the data into an open document or file."
                    gUtils.ShowMessage(strMsg, "FYI")
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Buttons for printing a specific type of information for the user
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PrintButtonClicked(sender As Object, e As System.EventArgs) _
        Handles btnFinPrintLoan.Click, btnFinPrintTime.Click, btnFinPrintSavings.Click,
                 btnFinPrintFuture.Click

        ' The page key comes from the button name suffix, the same way as for the copy buttons.
        Dim btn As ToolStripButton = DirectCast(sender, ToolStripButton)
        Dim strName As String = btn.Name

        _utilType = strName.Replace("btnFinPrint", "")
        PrintFinancialData()

    End Sub

    ''' <summary>
    ''' Prints the calculated text of the current calculator
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PrintFinancialData()

        ' Calculates on demand like the copy routine and adds a title for the page being printed.
        Dim strData As String = ""
        Dim strHeader As String = ""
        Dim strTitle As String = ""

        Try
            Select Case _utilType

                Case "Loan"
                    If _textDataLoans.Length = 0 Then
                        CalculatePayments()
                    End If
                    strData = _textDataLoans
                    strTitle = "Loan Amortization"

                Case "Time"
                    If _textDataTime.Length = 0 Then
                        CalculatePayments()
                    End If
                    strData = _textDataTime
                    strTitle = "Time To Pay Loan"

                Case "Savings"
                    If _textDataSavings.Length = 0 Then
                        CalculatePayments()
                    End If
                    strData = _textDataSavings
                    strTitle = "Savings Goal"

                Case "Future"
                    If _textDataFuture.Length = 0 Then
                        CalculatePayments()
                    End If
                    strData = _textDataFuture
                    strTitle = "Future Value"

            End Select

            If strData.Length > 0 Then
                ' A fixed-width font keeps the columns of the result text aligned on paper.
                Dim fntPrint As New Font("Courier New", 9, FontStyle.Regular)
                gPrintText.PrintText(strData, fntPrint, False, "", strTitle, 0, 0)
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Buttons to clear the existing data in a control
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ClearButtonClicked(sender As Object, e As System.EventArgs) _
        Handles btnFinClearLoan.Click, btnFinClearTime.Click, btnFinClearSavings.Click,
                 btnFinClearFuture.Click

        ' The page key comes from the button name suffix, the same way as for the copy buttons.
        Dim btn As ToolStripButton = DirectCast(sender, ToolStripButton)
        Dim strName As String = btn.Name

        _utilType = strName.Replace("btnFinClear", "")
        ClearFields()

    End Sub

    ''' <summary>
    ''' Clears the text boxes and the calculated text of the current calculator
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ClearFields()

        ' Clears every control whose name starts with "txt" directly inside the page's panel, then
        ' empties that page's cached result text. The next copy or print therefore recalculates.
        Try
            Select Case _utilType

                Case "Loan"
                    For Each ctl As Control In tPnlLoans.Controls
                        If ctl.Name.StartsWith("txt") Then
                            ctl.Text = ""
                        End If
                    Next
                    _textDataLoans = ""

                Case "Time"
                    For Each ctl As Control In tPnlTime.Controls
                        If ctl.Name.StartsWith("txt") Then
                            ctl.Text = ""
                        End If
                    Next
                    _textDataTime = ""

                Case "Savings"
                    For Each ctl As Control In tPnlSave.Controls
                        If ctl.Name.StartsWith("txt") Then
                            ctl.Text = ""
                        End If
                    Next
                    _textDataSavings = ""

                Case "Future"
                    For Each ctl As Control In tPnlFuture.Controls
                        If ctl.Name.StartsWith("txt") Then
                            ctl.Text = ""
                        End If
                    Next
                    _textDataFuture = ""

                ' "All" calls this method once for each page key. _utilType is overwritten each
                ' time and is left as "Future" afterwards.
                Case "All"
                    Dim arrTypes() As String = "Loan|Time|Savings|Future".Split(CChar("|"))
                    For Each strType As String In arrTypes
                        _utilType = strType
                        ClearFields()
                    Next
                    arrTypes = Nothing

                Case Else

            End Select

            ' _isCalculated is reset for every key, including one that matches no page.
            _isCalculated = False

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Buttons to initiate a specific calculation based on the controls in the tablelayout panel
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CalculateButtonClicked(sender As Object, e As System.EventArgs) _
        Handles btnFinCalcLoan.Click, btnFinCalcTime.Click, btnFinCalcSavings.Click,
                 btnFinCalcFuture.Click

        ' The page key comes from the button name suffix, and CalculatePayments then works on that
        ' page.
        Dim btn As ToolStripButton = DirectCast(sender, ToolStripButton)
        Dim strName As String = btn.Name

        _utilType = strName.Replace("btnFinCalc", "")
        CalculatePayments()

    End Sub

#End Region

#End Region

End Class
