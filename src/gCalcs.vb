Imports System.Globalization
Imports System.IO

''' <summary>
''' Works out the calculated fields of the record forms (the _fldCalcs entries of the form designs)
''' for gApp.CalculateFormula: first the [Field] references are replaced with the row's values,
''' then the formula text is evaluated.
''' </summary>
Friend NotInheritable Class gCalcs

    ' Stand in for a field value's own "!" and "=", so they are not taken for the formula's separators.
    Private Const VALUEBANG As Char = ChrW(&HE000)
    Private Const VALUEEQUAL As Char = ChrW(&HE001)

    ''' <summary>
    ''' Replaces every [Field] of the list with that field's value in the row (DBNull gives "").
    ''' With formatValues each value is first shown by its field format (gUtils.FormatDisplayText),
    ''' e.g. a "d" date as a short date and an "n2" number rounded to two places. Without
    ''' groupDigits the thousands separators are taken out of number values again, so they can be
    ''' worked out by @NUMBER. A value that itself holds references, such as the Fee_Formula text
    ''' "(([Total_Order] * 0.0349) + 0.49)", has them replaced in a second pass. A value's "!" and
    ''' "=" are handed over stood in for; EvaluateFieldFormula gives them back. Any error gives "".
    ''' </summary>
    Friend Shared Function ReplaceFieldNamesWithValues(ByRef dRow As DataRow, ByRef flds As String(), ByRef fmts As String(), ByVal formula As String, ByVal formatValues As Boolean, ByVal groupDigits As Boolean) As String

        Dim sRes As String = formula
        Dim iPass As Integer = 0
        Dim iIndx As Integer = 0

        Try
            For iPass = 1 To 2
                For iIndx = 0 To flds.GetUpperBound(0)
                    Dim sTag As String = "[" & flds(iIndx) & "]"
                    If sRes.Contains(sTag) Then
                        Dim objVal As Object = dRow(flds(iIndx))
                        Dim sVal As String = objVal.ToString()
                        If formatValues Then
                            sVal = gUtils.FormatDisplayText(sVal, fmts(iIndx))
                        End If
                        If Not groupDigits AndAlso Not TypeOf objVal Is String AndAlso IsNumeric(objVal) Then
                            sVal = sVal.Replace(CultureInfo.CurrentCulture.NumberFormat.NumberGroupSeparator, "")
                        End If
                        sRes = sRes.Replace(sTag, sVal.Replace("!"c, VALUEBANG).Replace("="c, VALUEEQUAL))
                    End If
                Next
                If Not sRes.Contains("[") Then Exit For
            Next

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, formula)
            sRes = ""
        End Try

        Return sRes

    End Function

    ''' <summary>
    ''' Evaluates a formula whose references are already replaced. Text without a function is
    ''' returned trimmed. The functions the designs use:
    ''' @IF(a = b ! then ! else), where '' is empty text and a bare word is itself;
    ''' @FULLADDRESS(street;city;state;zip;country); @CURRENTAGE(date); @NEXTBIRTHDAY(date);
    ''' @QUARTER(date) ("1" to "4"); @YEAR(date); @YEAR-MONTH(date) ("yyyy-MM");
    ''' @ITEMEXISTS(path, type) ("Yes" when the file or folder exists or the type is an Internet
    ''' Link, else "No"; the path may hold commas); @NUMBER(expr; op expr ...), where each ";"
    ''' applies the next operation to the result so far. A date that does not parse gives "".
    ''' A formula that fails is logged with the record key and leaves the field at currentValue.
    ''' The result is converted by the field's type in ValidateRow, so fieldType is not read here.
    ''' The "!" and "=" of field values are given back in the dates, the path and the result.
    ''' </summary>
    Friend Shared Function EvaluateFieldFormula(ByVal formula As String, ByVal currentValue As String, ByVal recordKeyID As String, ByVal fieldType As String) As String

        Dim sRes As String = ""

        Try
            formula = formula.Trim()
            sRes = formula

            If formula.StartsWith("@") AndAlso formula.Contains("(") AndAlso formula.EndsWith(")") Then
                Dim iOpen As Integer = formula.IndexOf("(")
                Dim sName As String = formula.Substring(0, iOpen).Trim().ToUpper()
                Dim sArgs As String = formula.Substring(iOpen + 1, formula.Length - iOpen - 2)
                Dim sDate As String = ValueText(sArgs.Trim())

                Select Case sName

                    Case "@IF"
                        Dim arrParts As String() = sArgs.Split(New Char() {"!"c}, 3)
                        Dim iEqual As Integer = arrParts(0).LastIndexOf("=")
                        If FormulaText(arrParts(0).Substring(0, iEqual)) = FormulaText(arrParts(0).Substring(iEqual + 1)) Then
                            sRes = FormulaText(arrParts(1))
                        Else
                            sRes = FormulaText(arrParts(2))
                        End If

                    Case "@FULLADDRESS"
                        Dim arrParts As String() = sArgs.Split(";"c)
                        sRes = gUtils.ConcatenateAddress(arrParts(0), arrParts(1), arrParts(2), arrParts(3), arrParts(4))

                    Case "@CURRENTAGE"
                        sRes = gUtils.CurrentAge(sDate)

                    Case "@NEXTBIRTHDAY"
                        sRes = gUtils.NextBirthday(sDate)

                    Case "@QUARTER"
                        sRes = gUtils.QuarterByDate(sDate)

                    Case "@YEAR"
                        sRes = ""
                        If IsDate(sDate) Then sRes = CDate(sDate).Year.ToString()

                    Case "@YEAR-MONTH"
                        sRes = ""
                        If IsDate(sDate) Then sRes = CDate(sDate).ToString("yyyy-MM")

                    Case "@ITEMEXISTS"
                        Dim iComma As Integer = sArgs.LastIndexOf(",")
                        Dim sPath As String = ValueText(sArgs.Substring(0, iComma).Trim())
                        Dim sType As String = sArgs.Substring(iComma + 1).Trim()
                        sRes = "No"
                        If sType = "Internet Link" OrElse File.Exists(sPath) OrElse Directory.Exists(sPath) Then
                            sRes = "Yes"
                        End If

                    Case "@NUMBER"
                        Dim arrSteps As String() = sArgs.Split(";"c)
                        Dim sExpr As String = arrSteps(0)
                        For iStep As Integer = 1 To arrSteps.GetUpperBound(0)
                            sExpr = "(" & sExpr & ")" & arrSteps(iStep)
                        Next
                        Using dtCalc As New DataTable
                            sRes = CDbl(dtCalc.Compute(sExpr, "")).ToString()
                        End Using

                End Select
            End If
            sRes = ValueText(sRes)

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "Record " & recordKeyID & ": " & formula)
            sRes = currentValue
        End Try

        Return sRes

    End Function

    ''' <summary>
    ''' A part of an @IF, trimmed; '' is empty text. The branch that is the missing-item prefix keeps its
    ''' closing space, which the trim would take, because the link name follows it in RecordID.
    ''' </summary>
    Private Shared Function FormulaText(ByVal s As String) As String
        s = s.Trim()
        If s = "''" Then s = ""
        If s = gApp.NOTFOUNDTEXT.Trim() Then s = gApp.NOTFOUNDTEXT
        Return s
    End Function

    ''' <summary>Gives a field value's stood-in "!" and "=" back.</summary>
    Private Shared Function ValueText(ByVal s As String) As String
        Return s.Replace(VALUEBANG, "!"c).Replace(VALUEEQUAL, "="c)
    End Function

End Class
