' Shared helpers that turn raw string values into display text and derived values.
' FormatDisplayText dispatches on a short format code and passes phone and zip values to
' FormatPhoneNumber and FormatZipCode. The tax ID, birthday, age, quarter, leap-year and
' name-cleanup helpers stand alone. Each function catches its own exceptions and returns a
' fallback, usually the input, instead of throwing; most of them log the error through gLogs. No
' state is shared between calls, and WaitASec pumps the Windows Forms message loop while it waits.
Imports System.IO.Compression

Partial Friend NotInheritable Class gUtils

    ''' <summary>
    ''' Applies a named format code to a value and returns the display string. An empty value or
    ''' empty code returns the value unchanged, and any code outside the named cases is passed
    ''' through as a .NET format string. Conversions happen only when IsDate or IsNumeric accepts
    ''' the value, so text that does not parse comes back as it was.
    ''' </summary>
    Friend Shared Function FormatDisplayText(ByVal itemValue As String, ByVal formatText As String) As String
        Dim retStr As String = itemValue
        Dim tmpStr As String = ""
        Try
            ' A missing format code is treated as empty so the Length test below does not throw;
            ' the value has no such guard, so Nothing there raises an exception that the Catch
            ' logs.
            If formatText Is Nothing Then
                formatText = ""
            End If
            If itemValue.Length > 0 And formatText.Length > 0 Then
                Select Case formatText
                    Case "date", "shortdate", "d"
                        If IsDate(itemValue) Then
                            itemValue = FormatDateTime(CDate(itemValue), DateFormat.ShortDate)
                        End If
                    Case "longdate"
                        If IsDate(itemValue) Then
                            itemValue = FormatDateTime(CDate(itemValue), DateFormat.LongDate)
                        End If
                    Case "time", "shorttime", "t", "short time"
                        If IsDate(itemValue) Then
                            ' "hh:mm tt" gives a 12-hour clock with AM/PM, so 14:05 becomes "02:05
                            ' PM" whatever the culture's short time pattern is.
                            itemValue = CDate(itemValue).ToString("hh:mm tt")
                        End If
                    Case "longtime", "long time"
                        If IsDate(itemValue) Then
                            itemValue = FormatDateTime(CDate(itemValue), DateFormat.LongTime)
                        End If
                    Case "shortdatetime", "dt"
                        If IsDate(itemValue) Then
                            ' Builds a fixed month/day/year order with 12-hour time and seconds,
                            ' rather than the culture's short date pattern used by "date".
                            itemValue = CDate(itemValue).ToString("MM/dd/yyyy") & " " & CDate(itemValue).ToString("hh:mm:ss tt")
                        End If
                    Case "longdatetime", "dtl"
                        If IsDate(itemValue) Then
                            itemValue = FormatDateTime(CDate(itemValue), DateFormat.LongDate) & " " & FormatDateTime(CDate(itemValue), DateFormat.LongTime)
                        End If
                    Case "nt"
                        If IsNumeric(itemValue) Then
                            ' CLng rounds to the nearest whole number, with halves going to the
                            ' even neighbour, so "12.5" gives "12" and "13.5" gives "14".
                            itemValue = CLng(itemValue).ToString
                        End If
                    Case "n0", "n1", "n2", "n3", "n4", "n5", "n6", "n7", "n8", "number"
                        If formatText = "number" Then
                            formatText = "n2"
                        End If
                        If IsNumeric(itemValue) Then
                            ' The code itself is the .NET numeric specifier, so "n2" on "1234.5"
                            ' yields "1,234.50" under a culture with comma grouping; "number" was
                            ' mapped to "n2" just above.
                            itemValue = String.Format("{0:" & formatText & "}", CDbl(itemValue))
                        End If
                    Case "c0", "c1", "c2", "c3", "c4", "currency"
                        If formatText = "currency" Then
                            formatText = "c2"
                        End If
                        If IsNumeric(itemValue) Then
                            ' Uses the same approach with currency specifiers; the symbol and its
                            ' placement follow the current culture.
                            itemValue = String.Format("{0:" & formatText & "}", CDbl(itemValue))
                        End If
                    Case "n" ': Just return the itemValue, which may include embedded commas or other non-numeric
                        'characters that we want to retain
                    Case "p0", "p1", "p2", "p3", "p4", "p5", "p6", "p7", "p8", "percent"
                        If formatText = "percent" Then
                            formatText = "p2"
                        End If
                        Dim decPlaces As Integer = 0
                        If itemValue.Length > 0 Then
                            ' The digit after "p" becomes the decimal count, so "p2" gives 2.
                            decPlaces = CInt(formatText.Substring(1))
                            itemValue = itemValue.Replace("%", "")
                            If IsNumeric(itemValue) Then
                                ' Values of 1 or more are read as whole percentages and scaled
                                ' down, so "45%" becomes 0.45 and then "45.00%" with p2. Values
                                ' below 1 are taken as fractions already, so "0.45" also gives
                                ' "45.00%", while "1" means 1%.
                                If CDbl(itemValue) >= 1 Then
                                    itemValue = (CDbl(itemValue) / 100).ToString
                                End If
                            End If
                        Else
                            itemValue = "0"
                        End If
                        ' FormatPercent multiplies by 100 and appends the percent sign, using the
                        ' given number of decimal places.
                        itemValue = FormatPercent(itemValue, decPlaces)
                    Case "upper"
                        itemValue = itemValue.ToUpper
                    Case "lower"
                        itemValue = itemValue.ToLower
                    Case "proper"
                        ' Proper case capitalizes the first letter of each word and lowercases the
                        ' rest, so "new YORK" becomes "New York".
                        itemValue = StrConv(itemValue, vbProperCase)
                    Case "phone"
                        itemValue = FormatPhoneNumber(itemValue)
                    Case "zip"
                        itemValue = FormatZipCode(itemValue)
                    Case "state"
                        ' A two-letter value is treated as an abbreviation and uppercased; longer
                        ' names get proper case.
                        If itemValue.Length = 2 Then
                            itemValue = itemValue.ToUpper
                        Else
                            itemValue = StrConv(itemValue, vbProperCase)
                        End If
                    Case "sys", "dup", "pwd", "email", "website", "url", "attach", "attachfile", "attachcomp", "attachimg", "nogrid", "rtf"
                        'Don't format system fields here, or duplicate info fields.
                    Case Else
                        ' The code is used as a custom format string, tried against a number
                        ' first, then a date, then plain text. For example, "0.000" on "2.5" gives
                        ' "2.500". A malformed code throws a FormatException, and the Catch turns
                        ' that into returning the value unformatted.
                        If formatText.Length > 0 And itemValue.Length > 0 Then
                            If IsNumeric(itemValue) Then
                                itemValue = String.Format("{0:" & formatText & "}", CDbl(itemValue))
                            ElseIf IsDate(itemValue) Then
                                itemValue = String.Format("{0:" & formatText & "}", CDate(itemValue))
                            Else
                                itemValue = String.Format("{0:" & formatText & "}", itemValue)
                            End If
                        End If
                End Select
                retStr = itemValue
            End If
        Catch ex As Exception
            ' Returns itemValue as it stood when the error occurred, which for most branches is
            ' still the original input.
            retStr = itemValue
            gLogs.WriteErrorLog("FormatDisplayText:" & vbCrLf & ex.Message, ex.ToString, True)
        End Try
        Return retStr
    End Function

    ''' <summary>
    ''' Strips common punctuation and spaces, then formats by length: 11 characters as a country
    ''' code plus a ten-digit number, 10 as an area code plus a number, and 7 as a local number. Any
    ''' other length, including values where letters remain, returns the input unchanged.
    ''' </summary>
    Friend Shared Function FormatPhoneNumber(ByVal itemValue As String, Optional ByVal useParentheses As Boolean = False) As String
        Dim retStr As String = itemValue
        Dim tmpStr As String = ""
        Try
            tmpStr = itemValue.Replace("-", "")
            tmpStr = tmpStr.Replace("+", "")
            tmpStr = tmpStr.Replace("(", "")
            tmpStr = tmpStr.Replace(")", "")
            tmpStr = tmpStr.Replace(".", "")
            tmpStr = tmpStr.Replace(",", "")
            tmpStr = tmpStr.Replace(" ", "")

            tmpStr = tmpStr.Trim

            If tmpStr.Length = 11 Then
                'Country Code, Area Code, Exchange, Number 
                itemValue = tmpStr
                ' Without parentheses, "12345678901" becomes "1+234-567-8901"; the country part is
                ' always a single character.
                tmpStr = itemValue.Substring(0, 1)
                tmpStr = tmpStr & "+" & itemValue.Substring(1, 3)
                If useParentheses Then
                    tmpStr = tmpStr & "(" & itemValue.Substring(4, 3) & ")"
                Else
                    tmpStr = tmpStr & "-" & itemValue.Substring(4, 3)
                End If

                tmpStr = tmpStr & "-" & itemValue.Substring(7)
                retStr = tmpStr
            ElseIf tmpStr.Length = 10 Then
                'Area Code, Exchange, Number
                itemValue = tmpStr
                ' Without parentheses, "2345678901" becomes "234-567-8901"; with them, the second
                ' group of three is wrapped.
                tmpStr = itemValue.Substring(0, 3)
                If useParentheses Then
                    tmpStr = tmpStr & "(" & itemValue.Substring(3, 3) & ") "
                Else
                    tmpStr = tmpStr & "-" & itemValue.Substring(3, 3)
                End If

                tmpStr = tmpStr & "-" & itemValue.Substring(6)
                retStr = tmpStr
            ElseIf tmpStr.Length = 7 Then
                'Exchange, Number
                itemValue = tmpStr
                If useParentheses Then
                    tmpStr = "(" & itemValue.Substring(0, 3) & ") "
                Else
                    ' Without parentheses, "5678901" becomes "567-8901".
                    tmpStr = itemValue.Substring(0, 3)
                End If

                tmpStr = tmpStr & "-" & itemValue.Substring(3)
                retStr = tmpStr
            End If
        Catch ex As Exception
            retStr = itemValue
            gLogs.WriteErrorLog("FormatPhoneNumber:" & vbCrLf & ex.Message, ex.ToString, True)
        End Try
        Return retStr
    End Function

    ''' <summary>
    ''' Removes hyphens and spaces, then returns a five-character result as is and splits longer
    ''' ones after the fifth character, so "12345 6789" gives "12345-6789". Shorter values come back
    ''' exactly as given, and the characters are not checked for digits.
    ''' </summary>
    Friend Shared Function FormatZipCode(ByVal itemValue As String) As String
        Dim retStr As String = itemValue
        Dim tmpStr As String = ""
        Try
            tmpStr = itemValue.Replace("-", "")
            tmpStr = tmpStr.Replace(" ", "")

            tmpStr = tmpStr.Trim

            If tmpStr.Length = 5 Then
                retStr = tmpStr
            ElseIf tmpStr.Length > 5 Then
                'Zip Code+
                itemValue = tmpStr
                tmpStr = itemValue.Substring(0, 5)
                tmpStr = tmpStr & "-" & itemValue.Substring(5)

                retStr = tmpStr
            End If
        Catch ex As Exception
            retStr = itemValue
            gLogs.WriteErrorLog("FormatPhoneNumber:" & vbCrLf & ex.Message, ex.ToString, True)
        End Try
        Return retStr
    End Function

    ''' <summary>
    ''' Only values that are nine characters long after removing hyphens and spaces are reformatted,
    ''' as "12-3456789" for an EIN or "123-45-6789" otherwise. Any other length is returned
    ''' unchanged.
    ''' </summary>
    Friend Shared Function FormatTaxID(ByVal itemValue As String, Optional ByVal isBusinessEIN As Boolean = False) As String
        Dim retStr As String = itemValue
        Dim tmpStr As String = ""
        Dim ssMiddle As String = ""
        Dim ssEnd As String = ""
        Try
            tmpStr = itemValue.Replace("-", "")
            tmpStr = tmpStr.Replace(" ", "")

            tmpStr = tmpStr.Trim
            'Parms: Social Security Number, Business EIN (true/false)
            If tmpStr.Length = 9 Then
                itemValue = tmpStr
                If isBusinessEIN Then
                    'Business EIN
                    tmpStr = itemValue.Substring(0, 2)
                    ssMiddle = itemValue.Substring(2)
                    retStr = tmpStr & "-" & ssMiddle
                Else
                    'Social Security Number
                    tmpStr = itemValue.Substring(0, 3)
                    ssMiddle = itemValue.Substring(3, 2)
                    ' Removing the first five characters leaves the last four. The match is found
                    ' at the start, and the four characters after it are too few to hold another
                    ' five-character match.
                    ssEnd = itemValue.Replace(tmpStr & ssMiddle, "")
                    retStr = tmpStr & "-" & ssMiddle & "-" & ssEnd
                End If
            End If
        Catch ex As Exception
            retStr = itemValue
            gLogs.WriteErrorLog("FormatTaxID:" & vbCrLf & ex.Message, ex.ToString, True)
        End Try
        Return retStr
    End Function

    ''' <summary>
    ''' Returns the next occurrence of the birthday's month and day strictly after today as a short
    ''' date string, ignoring the original year. Empty, unparseable or failing input gives an empty
    ''' string.
    ''' </summary>
    Friend Shared Function NextBirthday(ByVal origBirthday As String) As String
        Dim retVal As String = ""
        Dim thisDate As Date = Nothing
        Try
            Dim tmpDate As String = origBirthday.ToLower
            retVal = ""

            If tmpDate.Length > 0 Then
                If IsDate(tmpDate) Then
                    thisDate = DateValue(tmpDate)
                    Dim tmpMonth As Integer = thisDate.Month
                    Dim tmpDay As Integer = thisDate.Day

                    Dim tmpYear As Integer = Date.Today.Year
                    ' DateSerial rolls an out-of-range day forward, so a leap-day birthday lands
                    ' on the first of March in a non-leap year.
                    thisDate = DateSerial(tmpYear, tmpMonth, tmpDay)
                    'Loop until date falls after today.
                    Do Until thisDate > Date.Today
                        thisDate = DateAdd(DateInterval.Year, 1, thisDate)
                    Loop
                    retVal = thisDate.ToShortDateString
                End If
            End If
        Catch ex As Exception
            retVal = ""
            gLogs.WriteErrorLog("NextBirthday" & vbCrLf & ex.Message, ex.ToString, False)
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' Maps a date string to its calendar quarter, "1" through "4". Empty, unparseable or failing
    ''' input also yields "1".
    ''' </summary>
    Friend Shared Function QuarterByDate(ByVal thisDate As String) As String
        Dim retVal As String = "1"
        Try
            If thisDate.Length > 0 Then
                If IsDate(thisDate) Then
                    Select Case CDate(thisDate).Month
                        Case 1, 2, 3
                            retVal = "1"
                        Case 4, 5, 6
                            retVal = "2"
                        Case 7, 8, 9
                            retVal = "3"
                        Case Else
                            retVal = "4"
                    End Select
                End If
            End If
        Catch ex As Exception
            retVal = "1"
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' Returns completed years of age as a string. Empty or non-date input gives "0", and an
    ''' exception, such as one from a null argument, gives "".
    ''' </summary>
    Friend Shared Function CurrentAge(ByVal origBirthday As String) As String
        Dim retVal As String = ""
        Dim thisDate As Date = Nothing
        Try
            Dim tmpDate As String = origBirthday.ToLower
            retVal = "0"

            If tmpDate.Length > 0 Then
                If IsDate(tmpDate) Then
                    thisDate = DateValue(tmpDate)
                    Dim testDate As Date = Date.Today
                    ' DateDiff counts calendar-year boundaries crossed, not full years. For a
                    ' birthday in September checked in June, that is one more year than has been
                    ' completed, and the checks below take it back off. On the birthday itself, no
                    ' year is subtracted.
                    Dim yrs As Integer = CInt(DateDiff(DateInterval.Year, thisDate, testDate))
                    If (thisDate.Month > testDate.Month) Then
                        yrs = yrs - 1
                    ElseIf thisDate.Month = testDate.Month Then
                        If thisDate.Day > testDate.Day Then
                            yrs = yrs - 1
                        End If
                    End If
                    retVal = yrs.ToString
                End If
            End If
        Catch ex As Exception
            retVal = ""
            gLogs.WriteErrorLog("CurrentAge" & vbCrLf & ex.Message, ex.ToString, False)
        End Try
        Return retVal
    End Function

    Friend Shared Function IsLeapYear(ByVal yearNumber As Integer) As Boolean
        Dim retVal As Boolean = False
        Try
            ' Applies the Gregorian rule: divisible by 4 but not by 100, unless divisible by 400.
            ' So 1900 is not a leap year and 2000 is.
            If (yearNumber Mod 4 = 0 And yearNumber Mod 100 <> 0) Or (yearNumber Mod 400 = 0) Then
                retVal = True
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' Turns arbitrary text into a name usable for a table or field. Punctuation and quotes are
    ''' dropped, spaces, "@" and "&amp;" become underscores, a leading digit gets a "T" prefix, and
    ''' an empty result becomes "Field1" or "Table1". Unlisted characters such as "=" or "+" pass
    ''' through. For example, "1st Quarter-Sales (Net)" becomes "T1st_QuarterSales_Net".
    ''' </summary>
    Friend Shared Function CleanupTableName(ByVal origName As String, Optional ByVal isFieldName As Boolean = False) As String
        Dim retStr As String = origName
        'Characters we want to replace: ( ) - , . ; : ! @ $ % # ? space ' " ^ & * [ ] { } \ | < > ' ~ /
        'Characters we want to prevent as the first character in a name
        Try
            retStr = retStr.Replace("(", "")
            retStr = retStr.Replace(")", "")
            retStr = retStr.Replace("-", "")
            retStr = retStr.Replace(",", "")
            retStr = retStr.Replace(".", "")
            retStr = retStr.Replace(";", "")
            retStr = retStr.Replace(":", "")
            retStr = retStr.Replace("!", "")
            retStr = retStr.Replace("@", "_")
            retStr = retStr.Replace("$", "")
            retStr = retStr.Replace("%", "")
            retStr = retStr.Replace("#", "")
            retStr = retStr.Replace("?", "")
            retStr = retStr.Replace("&", "_")
            retStr = retStr.Replace("^", "")
            retStr = retStr.Replace("&", "")
            retStr = retStr.Replace("[", "")
            retStr = retStr.Replace("]", "")
            retStr = retStr.Replace("{", "")
            retStr = retStr.Replace("}", "")
            retStr = retStr.Replace("|", "")
            retStr = retStr.Replace("/", "")
            retStr = retStr.Replace("\", "")
            retStr = retStr.Replace("*", "")
            retStr = retStr.Replace("'", "")
            retStr = retStr.Replace(Chr(34), "")
            retStr = retStr.Replace(" ", "_")
            ' Two passes collapse runs of two to four underscores into one: "a___b" becomes "a__b"
            ' and then "a_b". Longer runs can still leave a double underscore.
            retStr = retStr.Replace("__", "_")
            retStr = retStr.Replace("__", "_")
            retStr = retStr.Replace(">", "")
            retStr = retStr.Replace("<", "")
            retStr = retStr.Replace("~", "")
            If retStr.Length > 0 Then
                ' Only the first character is checked, and "T" is prepended rather than the digit
                ' being removed.
                If IsNumeric(retStr.Substring(0, 1)) Then
                    retStr = "T" & retStr
                End If
            Else
                If isFieldName Then
                    retStr = "Field1"
                Else
                    retStr = "Table1"
                End If
            End If

        Catch ex As Exception
            ' On error, the partly cleaned string is returned as it stood.
            gLogs.WriteToLog(ex, False, "")
        End Try
        Return retStr
    End Function

    ''' <summary>
    ''' Blocks the caller for the given number of seconds while calling DoEvents, spinning rather
    ''' than sleeping. The form keeps repainting, and other event handlers, including ones that
    ''' re-enter this code, can run during the wait. Zero or negative values return almost at once.
    ''' </summary>
    Friend Shared Sub WaitASec(ByVal secondsToWait As Integer)
        On Error Resume Next
        Dim timerDate As Date = DateAdd(DateInterval.Second, secondsToWait, Date.Now)
        Do Until Date.Now > timerDate
            System.Windows.Forms.Application.DoEvents()
        Loop
    End Sub

End Class
