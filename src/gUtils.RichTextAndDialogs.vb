' Provides a borderless white RichTextBox that can render a range of its characters onto a printed
' page and filter keystrokes. It also provides shared gUtils helpers that flag company-name words,
' build a multi-line address, convert a Font to and from a four-field text form, and open list,
' calculator and calendar dialogs. Printing copies a FORMATRANGE block, measured in twips, into
' unmanaged memory and hands it to the control through EM_FORMATRANGE. ConvertFontToText and
' ConvertTextToFont are paired: the style text one writes is the text the other matches. Most
' helpers catch exceptions, log them through gLogs, and return an empty string, False or Nothing.
#Region "===================================== CUSTOM C9 CONTROLS"

''' <summary>
''' Whether key presses reach the text is decided by _isEnabled, not by the inherited Enabled
''' property. The control can therefore stay Enabled, with scrolling and mouse selection, while
''' typing is blocked.
''' </summary>
Friend Class CtrlRTFI
    Inherits RichTextBox

    ''' <summary>
    ''' Starts True in the constructor, is changed only by IsEnabled, and is read by the KeyDown
    ''' handler.
    ''' </summary>
    Private _isEnabled As Boolean

#Region " Component Designer generated code "

    ''' <summary>
    ''' InitializeComponent leaves ScrollBars at None, so a scrollbar appears only after
    ''' EnabledChanged fires with Enabled True.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        _isEnabled = True
    End Sub

    Private Sub InitializeComponent()
        SuspendLayout()
        'CtrlRTFI
        BackColor = System.Drawing.Color.White
        BorderStyle = System.Windows.Forms.BorderStyle.None
        ForeColor = System.Drawing.Color.Black
        ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        ResumeLayout(False)

    End Sub

#End Region

#Region " User-Defined-Data-Type "

    ''' <summary>
    ''' These structures are copied byte for byte into unmanaged memory, so their fields must keep
    ''' the Win32 sequential order of RECT, CHARRANGE and FORMATRANGE.
    ''' </summary>
    Friend Structure RECT
        Friend Left As Integer
        Friend Top As Integer
        Friend Right As Integer
        Friend Bottom As Integer
    End Structure

    ''' <summary>
    ''' cpMin is the first character index and cpMax the end of the range; in the Win32 convention a
    ''' cpMax of -1 means through the end of the text.
    ''' </summary>
    Friend Structure CHARRANGE
        Friend cpMin As Integer
        Friend cpMax As Integer
    End Structure

    ''' <summary>
    ''' hdc receives the drawing and hdcTarget is the device used for measuring. rc is the area to
    ''' fill and rcPage is the whole page, both in twips.
    ''' </summary>
    Friend Structure FORMATRANGE
        Friend hdc As IntPtr
        Friend hdcTarget As IntPtr
        Friend rc As RECT
        Friend rcPage As RECT
        Friend chrg As CHARRANGE
    End Structure

#End Region

#Region " Printing "


    ''' <summary>
    ''' Print bounds arrive in hundredths of an inch, so multiplying by 14.4 gives twips: a one-inch
    ''' margin of 100 becomes 1440.
    ''' </summary>
    Private Const AnInch As Double = 14.4 'MS-Windows renders at 1440 twips to the inch

    Private Const WM_USER As Integer = &H400
    Private Const EM_FORMATRANGE As Integer = WM_USER + 57

    ''' <summary>
    ''' Returns EM_FORMATRANGE's result, which is the index of the last character that fitted plus
    ''' one. A value below charTo means text remains, and passing it back as charFrom continues on
    ''' the next page.
    ''' </summary>
    Friend Function Print(ByVal charFrom As Integer, ByVal charTo As Integer, _
       ByVal e As System.Drawing.Printing.PrintPageEventArgs) As Integer

        ' Calculate the area to render and print.
        Dim fr As FORMATRANGE
        fr.chrg.cpMin = charFrom
        fr.chrg.cpMax = charTo

        Dim rectMarginBounds As RECT = New RECT()
        rectMarginBounds.Top = CInt(e.MarginBounds.Top * AnInch)
        rectMarginBounds.Bottom = CInt(e.MarginBounds.Bottom * AnInch)
        rectMarginBounds.Left = CInt(e.MarginBounds.Left * AnInch)
        rectMarginBounds.Right = CInt(e.MarginBounds.Right * AnInch)

        Dim rectPageBounds As RECT = New RECT()
        rectPageBounds.Top = CInt(e.PageBounds.Top * AnInch)
        rectPageBounds.Bottom = CInt(e.PageBounds.Bottom * AnInch)
        rectPageBounds.Left = CInt(e.PageBounds.Left * AnInch)
        rectPageBounds.Right = CInt(e.PageBounds.Right * AnInch)

        ' Get device-context handle.
        Dim hDC As IntPtr = e.Graphics.GetHdc()

        fr.hdc = hDC
        fr.hdcTarget = hDC
        fr.rc = rectMarginBounds
        fr.rcPage = rectPageBounds

        ' Fire EM_FORMATRANGE message to draw into the device context and measure
        ' The wp variable is boolean flag indicating whether EM_FORMATRANGE should
        ' actually draw text onto hDC (wp=1) or whether it should simply
        ' return the (x, y) coordinates at which the last character would be
        ' drawn were it rendered using the specified formatting range (wp=0).
        ' The lp variable is ignored when wp=0.
        Dim lresult As IntPtr = IntPtr.Zero
        Dim wp As IntPtr = IntPtr.Zero
        ' A wp of 1 makes the control draw into hDC rather than only measure.
        wp = New IntPtr(1)
        Dim lp As IntPtr = IntPtr.Zero
        Try
            ' Every field of fr must be set before this copy, because the control reads only the
            ' unmanaged copy. StructureToPtr gets False because the fresh block holds no earlier
            ' structure to release.
            lp = System.Runtime.InteropServices.Marshal.AllocCoTaskMem(System.Runtime.InteropServices.Marshal.SizeOf(fr))
            System.Runtime.InteropServices.Marshal.StructureToPtr(fr, lp, False)
            lresult = SendMessage(Me.Handle, EM_FORMATRANGE, wp, lp)
        Finally
            ' FreeCoTaskMem does nothing with a zero pointer, which is the case when the
            ' allocation itself failed.
            System.Runtime.InteropServices.Marshal.FreeCoTaskMem(lp)
            ' Free the formatting information cached by the control.
            SendMessage(Me.Handle, EM_FORMATRANGE, IntPtr.Zero, IntPtr.Zero)

            ' Release the device context handle obtained by a previous call.
            e.Graphics.ReleaseHdc(hDC)
        End Try

        ' Return last character rendered (will be plain-text char count, if the
        ' control contains only plain-text).
        Return lresult.ToInt32() 'last character position actually printed

    End Function

#End Region

#Region " Custom code "

    ''' <summary>
    ''' Sets the flag KeyDown consults; False blocks all typing but leaves the Enabled property and
    ''' its scrollbar handling untouched.
    ''' </summary>
    Friend Sub IsEnabled(ByVal enableCtrl As Boolean)
        _isEnabled = enableCtrl
    End Sub

    Private Sub ctrlRTFI_EnabledChanged(sender As Object, e As EventArgs) Handles Me.EnabledChanged

        ' Only switches the vertical scrollbar on; disabling the control later leaves the
        ' scrollbar as it is.
        If Me.Enabled Then ScrollBars = RichTextBoxScrollBars.Vertical
    End Sub

    ''' <summary>
    ''' When _isEnabled is False, every key press is suppressed. When it is True, only the
    ''' Ctrl-letter combinations below are swallowed, and Case Else explicitly clears
    ''' SuppressKeyPress.
    ''' </summary>
    Private Sub DataRichText_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        If _isEnabled Then

            Select Case e.KeyCode

                ' Ctrl followed by one of these letters is swallowed, which blocks the
                ' control's built-in formatting shortcuts. The letter alone types normally
                ' because Ctrl is not held.
                Case Keys.F, Keys.H, Keys.I, Keys.B, Keys.U, Keys.N, Keys.P
                    If e.Control Then
                        e.SuppressKeyPress = True
                    End If

                Case Else
                    e.SuppressKeyPress = False

            End Select
        Else

            e.SuppressKeyPress = True
        End If

    End Sub

#End Region

End Class

#End Region

Partial Friend NotInheritable Class gUtils

''' <summary>
''' Tests a company name for possibly invalid text
''' </summary>
Friend Shared Function IsCompanyName(itemText As String) As Boolean

    Dim isBad As Boolean = False

    ' A Nothing argument throws on .Length, is logged, and gives False. An empty string gives
    ' False without logging.
    Try
        If itemText.Length > 0 Then
            ' Each space-separated word is uppercased and stripped of periods, and the loop stops
            ' at the first match. Example: "Acme Inc." gives "Acme" and "Inc."; the second becomes
            ' "INC" and matches. Other punctuation stays, so "Acme Inc," yields "INC," and no
            ' match.
            Dim parts As String() = itemText.Split(" "c)
            For Each part As String In parts
                Dim cloneText As String = part.ToUpper.Replace(".", "") ' The period needs to be removed from LLC and others (e.g. INC.)

                Select Case cloneText
                    Case "INC", "INCORPORATED", "CORP", "CORPORATION", "LIMITED", "LTD", "LLC", "PLP", "PLLC", "PLLP", "ORG", "NA"
                        isBad = True
                        Exit For
                    Case "SHOP", "STORE", "OUTLET"
                        isBad = True
                        Exit For
                End Select
            Next
            parts = Nothing
        End If

    Catch ex As Exception
        isBad = False
        gLogs.WriteToLog(ex, True, "")
    End Try
    Return isBad
End Function

Friend Shared Function ConcatenateAddress(ByVal streetAddress As String, ByVal cityName As String,
  ByVal stateName As String, ByVal ZipCode As String, ByVal countryName As String) As String

    Dim myAddress As String = Constants.cEmptyString

    Try
        ' A Nothing argument throws on Trim, and the catch then returns an empty string.
        streetAddress = streetAddress.Trim()
        cityName = cityName.Trim()
        stateName = stateName.Trim()
        ZipCode = ZipCode.Trim()
        countryName = countryName.Trim()

        ' The street, when present, takes its own line ahead of the city line.
        If streetAddress.Length > 0 Then
            myAddress = streetAddress & vbNewLine
        End If

        ' State and zip are appended only inside this block, so without a city they are dropped
        ' even if supplied.
        If cityName.Length > 0 Then
            myAddress &= cityName
            If stateName.Length > 0 Then
                myAddress &= Constants.cCommaSpace & stateName
            End If
            If ZipCode.Length > 0 Then
                myAddress &= Constants.cSpace & ZipCode
            End If
        End If

        ' The country is appended whenever present, after a space, on the same line as the city.
        If countryName.Length > 0 Then myAddress &= Constants.cSpace & countryName
    Catch ex As Exception
        myAddress = Constants.cEmptyString

        gLogs.WriteToLog(ex, True, "")

    End Try
    Return myAddress
End Function

''' <summary>
''' Writes family name, size, lowercase style and color as four separated fields. Enum.ToString
''' lists combined flags in value order, so Bold with Italic gives "bold, italic", the exact text
''' ConvertTextToFont matches.
''' </summary>
Friend Shared Function ConvertFontToText(ByRef theFont As Font, Optional ByVal fontColorName As String = Constants.cEmptyString) As String

    Dim theText As String = Constants.cEmptyString
    ' This line runs before the Try, so a Nothing font throws to the caller instead of being
    ' logged.
    Dim fontStyle As String = theFont.Style.ToString.ToLower

    Try
        If fontColorName.Length = 0 Then fontColorName = "Black"
        ' Size.ToString uses the current culture, as does the IsNumeric/CSng read on the way back,
        ' so the size round-trips under the same culture.
        theText = theFont.FontFamily.Name & Constants.cSemiColon &
           theFont.Size.ToString & Constants.cSemiColon &
           fontStyle & Constants.cSemiColon &
           fontColorName

    Catch ex As Exception
        gLogs.WriteToLog(ex, True, "")
    End Try
    Return theText
End Function

''' <summary>
''' Returns Nothing for empty text, text without the separator, or a field count other than exactly
''' four.
''' </summary>
Friend Shared Function ConvertTextToFont(fontText As String) As Font

    Dim theFont As Font = Nothing

    Dim fontName As String = Constants.cEmptyString
    Dim fontSize As Single = 10.0F
    Dim styleText As String = Constants.cEmptyString
    Dim fontColor As String = Constants.cEmptyString
    Dim styleList As String() = Nothing
    Dim fontSizeText As String = Constants.cEmptyString

    Try
        If fontText.Length > 0 Then
            If fontText.Contains(Constants.cSemiColon) Then
                ' CChar keeps only the first character of the separator constant.
                styleList = fontText.Split(CChar(Constants.cSemiColon))
                If styleList.Length = 4 Then
                    fontName = styleList(0)
                    fontSizeText = styleList(1)
                    ' A non-numeric size keeps the 10-point default. A size of zero or below makes
                    ' the Font constructor throw, which is logged and returns Nothing.
                    If IsNumeric(fontSizeText) Then
                        fontSize = CSng(fontSizeText)
                    End If

                    styleText = styleList(2)
                    fontColor = styleList(3)

                    styleText = styleText.ToLower
                    ' Cases follow Enum.ToString's value order: bold, italic, underline,
                    ' strikeout. A style in another order, such as "italic, bold", falls to Case
                    ' Else and becomes Regular.
                    Select Case styleText

                        Case "regular"
                            theFont = New Font(fontName, CSng(fontSize), FontStyle.Regular)

                        Case "underline"
                            theFont = New Font(fontName, CSng(fontSize), FontStyle.Underline)

                        Case "strikeout"
                            theFont = New Font(fontName, CSng(fontSize), FontStyle.Strikeout)

                        Case "underline, strikeout"
                            theFont = New Font(fontName, CSng(fontSize), FontStyle.Underline Or FontStyle.Strikeout)

                        Case "italic"
                            theFont = New Font(fontName, CSng(fontSize), FontStyle.Italic)

                        Case "italic, underline"
                            theFont = New Font(fontName, CSng(fontSize), FontStyle.Italic Or FontStyle.Underline)

                        Case "italic, strikeout"
                            theFont = New Font(fontName, CSng(fontSize), FontStyle.Italic Or FontStyle.Strikeout)

                        Case "italic, underline, strikeout"
                            theFont = New Font(fontName, CSng(fontSize), FontStyle.Italic Or FontStyle.Underline Or FontStyle.Strikeout)

                        Case "bold"
                            theFont = New Font(fontName, CSng(fontSize), FontStyle.Bold)

                        Case "bold, underline"
                            theFont = New Font(fontName, CSng(fontSize), FontStyle.Bold Or FontStyle.Underline)

                        Case "bold, strikeout"
                            theFont = New Font(fontName, CSng(fontSize), FontStyle.Bold Or FontStyle.Strikeout)

                        Case "bold, underline, strikeout"
                            theFont = New Font(fontName, CSng(fontSize), FontStyle.Bold Or FontStyle.Underline Or FontStyle.Strikeout)

                        Case "bold, italic"
                            theFont = New Font(fontName, CSng(fontSize), FontStyle.Bold Or FontStyle.Italic)

                        Case "bold, italic, underline"
                            theFont = New Font(fontName, CSng(fontSize), FontStyle.Bold Or FontStyle.Italic Or FontStyle.Underline)

                        Case "bold, italic, strikeout"
                            theFont = New Font(fontName, CSng(fontSize), FontStyle.Bold Or FontStyle.Italic Or FontStyle.Strikeout)

                        Case "bold, italic, underline, strikeout"
                            theFont = New Font(fontName, CSng(fontSize), FontStyle.Bold Or FontStyle.Italic Or FontStyle.Underline Or FontStyle.Strikeout)

                        Case Else
                            theFont = New Font(fontName, CSng(fontSize), FontStyle.Regular)

                    End Select
                End If
                styleList = Nothing
            End If
        End If
    Catch ex As Exception
        gLogs.WriteToLog(ex, True, "")
    End Try
    Return theFont
End Function

''' <summary>
''' Splits lstItms on Constants.cPipeChar, keeping any empty items from adjacent separators, and
''' delegates to the ArrayList overload. An empty list returns empty without showing a dialog. The
''' overload takes the current item by value, so the caller's currentItm is never changed.
''' </summary>
Friend Shared Function ShowListBox(ByRef lstItms As String, ByRef currentItm As String, customCaption As String, showMessages As Boolean) As String

    Dim itemSelected As String = Constants.cEmptyString
    Dim itemList As New ArrayList
    Try

        If lstItms.Length > 0 Then
            Dim it As String() = lstItms.Split(Constants.cPipeChar)
            For Each itm As String In it
                itemList.Add(itm)
            Next
            it = Nothing
            itemSelected = ShowListBox(itemList, currentItm, customCaption, showMessages)
        End If
    Catch ex As Exception
        gLogs.WriteToLog(ex, showMessages, "")
    End Try
    Return itemSelected
End Function

''' <summary>
''' Creates and displays a listbox selection dialog
''' </summary>
''' <param name="itemList">The list of items to be selected</param>
''' <param name="selectedItem">The current item in the list which will be preselected in the list</param>
''' <param name="prompt">A custom caption</param>
''' <returns>The selected item text</returns>
Friend Shared Function ShowListBox(ByRef itemList As ArrayList, selectedItem As String, prompt As String,
Optional ByVal showMessages As Boolean = True) As String

    Dim itemSelected As String = Constants.cEmptyString

    Dim frm As New dlgList
    Try

        ' The value returned is selectedItem as it stands after dlgList.ShowListBox, and only when
        ' that call returns True; otherwise the result is empty.
        If frm.ShowListBox(itemList, selectedItem, prompt, showMessages) Then
            itemSelected = selectedItem
        End If

    Catch ex As Exception
        itemSelected = Constants.cEmptyString
        gLogs.WriteErrorLog("ShowListBox" & vbNewLine & ex.Message, ex.ToString, True)
    Finally
        frm = Nothing
    End Try

    Return itemSelected
End Function

''' <summary>
''' Returns whatever dlgCalculator.ShowCalculator gives for currentValue; an exception is logged and
''' yields an empty string.
''' </summary>
Friend Shared Function ShowStdCalculator(ByRef currentValue As String) As String

    Dim result As String = Constants.cEmptyString

    Dim frm As New dlgCalculator
    Try

        result = frm.ShowCalculator(currentValue)

    Catch ex As Exception
        result = Constants.cEmptyString
        gLogs.WriteErrorLog("ShowStdCalculator" & vbNewLine & ex.Message, ex.ToString, True)
    Finally
        frm = Nothing
    End Try

    Return result
End Function

''' <summary>
''' Passes both dates to dlgCalendar.ShowCalendar, with endDate defaulting to the empty-string
''' constant. Any exception is logged and yields an empty string.
''' </summary>
Friend Shared Function ShowCalendar(currentDate As String, Optional endDate As String = Constants.cEmptyString) As String

    Dim selectedDate As String = Constants.cEmptyString

    Dim dlg As New dlgCalendar
    Try
        selectedDate = dlg.ShowCalendar(currentDate, endDate)

    Catch ex As Exception
        selectedDate = Constants.cEmptyString
        gLogs.WriteErrorLog("ShowCalendar" & vbNewLine & ex.Message, ex.ToString, True)
    Finally
        dlg = Nothing
    End Try

    Return selectedDate
End Function

End Class
