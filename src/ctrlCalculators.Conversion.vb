Partial Class ctrlCalculators
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Runs on every way the user can finish an entry: leaving the number box, closing any of the
    ''' three lists, or clicking the convert button. It reads all current texts each time, so the
    ''' same inputs always give the same output however it was triggered.
    ''' </summary>
    Private Sub CalculateConversion()
        ' Holds the kind in lowercase. Only the outer Select Case reads it, so the text shown in
        ' the kind list decides which block runs. A list item "Length" becomes "length" and
        ' matches, but " length" with a leading space does not, because this value is never
        ' trimmed.
        Dim sType As String = ""
        ' Only the parsing branch below fills this. Every path that leaves before that branch also
        ' skips the Select blocks and the write to the result box, so the starting 0 is never
        ' converted or shown.
        Dim nNumber As Double = 0
        ' Starts at 0 and only a matched Case assigns it. Length and area end every level with
        ' Case Else = -1. The other kinds have no Case Else for the from-unit, and the kind itself
        ' has none, so an unmatched kind, or an unmatched from-unit in those kinds, leaves 0 in
        ' the result box.
        Dim nResult As Double = 0
        ' Holds the trimmed from-unit with its case unchanged. Each kind block calls ToLower on it
        ' again, so "METER(S)" and "Meter(s)" both reach Case "meter(s)". Only one block runs per
        ' call, so the lowering happens once.
        Dim sFrom As String = ""
        ' Follows the same trimming rule as sFrom. Each inner Select lowercases it again, and only
        ' the inner Select of the matched from-unit evaluates it.
        Dim STo As String = ""
        Dim sResults As String = ""

        ' The Try spans the whole body. An exception from reading a control, from Parse, or from
        ' gUtils.ShowMessage therefore ends in the single catch at the end, and the result box is
        ' not touched.
        Try
            ' Lowercased but not trimmed, unlike the unit texts. Every Case label below is
            ' lowercase and must match the list text exactly after lowercasing.
            sType = cboType.Text.ToLower
            ' The fields are checked in the order type, from-unit, to-unit, number. The first
            ' empty one gets focus and nothing is computed, which leads the user through them in
            ' that order.
            If Len(sType) = 0 Then
                ' Select moves the input focus to the kind list. So even when this runs because
                ' the number box lost focus, the first empty field in the order type, from-unit,
                ' to-unit gets focus. With every field empty, leaving the number box sends the
                ' user to the kind list, not to the from-unit list.
                cboType.Select()
                ' Exit Try jumps past End Try, which here is the end of the method, so it acts
                ' like the Return further down. Code added after End Try would run on these exits
                ' but not on that Return.
                Exit Try
            End If

            ' Units are matched by their displayed text, trimmed here and lowercased at each
            ' Select. A list item such as Meter(s) matches only while its spelling and "(s)"
            ' suffix agree with the Case labels; any other text falls to -1 or 0.
            sFrom = cboFrom.Text.Trim
            ' The test comes after Trim, so a from-unit made only of spaces counts as empty and
            ' gets focus. The kind text is lowercased but not trimmed, so spaces alone in the kind
            ' list pass its Len check and then match no Case, which shows 0.
            If sFrom.Length = 0 Then
                ' Reached only once the kind is non-empty. Focus moves to the from-unit list, and
                ' the previous result stays on screen.
                cboFrom.Select()
                Exit Try
            End If

            ' Trimmed before the empty test, like sFrom, so leading or trailing spaces in the list
            ' text never stop a match.
            STo = cboTo.Text.Trim
            ' Checked only after the kind and from-unit are known to be non-empty, which keeps the
            ' order in which focus is handed out.
            If STo.Length = 0 Then
                ' Focus goes to the to-unit list. The number box has not been read yet, so an
                ' invalid number gets no prompt until this list is filled.
                cboTo.Select()
                Exit Try
            End If

            ' The number is checked only after all three lists are filled, so closing a list while
            ' the number box is empty moves focus to the box.
            If txtNumber.Text.Trim.Length > 0 Then
                ' Checking with TryParse first lets ordinary typing mistakes get a prompt, where
                ' Parse alone would throw into the catch and only be logged.
                If Not Double.TryParse(txtNumber.Text, nNumber) Then
                    ' Because the handler also fires when the number box loses focus, this message
                    ' appears each time the user leaves the box while the text is still not
                    ' numeric.
                    gUtils.ShowMessage("Please enter a valid number to convert.", "More Info Required")
                    ' Returns focus to the number box so the text can be corrected at once.
                    txtNumber.Select()
                    ' On failure TryParse leaves nNumber at 0. That value is never used, because
                    ' this exit skips every conversion block. With its default number style, text
                    ' with surrounding spaces such as " 12 " still parses as 12.
                    Exit Try
                Else
                    ' Parses with the current culture, so the decimal separator is the user's own.
                    ' If Parse still throws, the catch logs it and no result is written.
                    nNumber = Double.Parse(txtNumber.Text)
                End If
            Else
                ' The emptiness test trims the text, so a box holding only spaces counts as empty.
                ' It takes this silent path and never reaches TryParse.
                txtNumber.Select()
                ' An empty number box returns with no message. Only text that is present but not
                ' numeric gets the prompt.
                Return
            End If

            ' Each result needs three texts that match: the kind picks a block, the from-unit
            ' picks a row inside it, and the to-unit picks a factor or formula. The blocks cover
            ' length, area, weight, volume, speed, power and temperature. Any other kind text
            ' skips them all.
            Select Case sType
                ' Length has eleven from-units, each with the same eleven targets, making 121
                ' pairs. The metric labels carry an "(s)" suffix, while "feet" and "inches" are
                ' plain words. A new unit must be added as a new row and also as a new Case inside
                ' every existing row.
                Case "length"
                    ' Each length factor is the from-unit in meters divided by the to-unit in
                    ' meters, with 1 yard = 0.9144 m, 1 foot = 0.3048 m, 1 inch = 0.0254 m and 1
                    ' mile = 1609.344 m. Example: 2 miles = 2 * 1.609344 = 3.218688 kilometers.
                    Select Case sFrom.ToLower
                        ' Each meter factor is 1 divided by the target's size in meters: 1 /
                        ' 0.9144 = 1.0936132983 yards, 1 / 0.3048 = 3.280839895 feet, and 1 /
                        ' 0.0254 = 39.37007874 inches. Example: 5 meters to feet gives 5 *
                        ' 3.280839895 = 16.404199475.
                        Case "meter(s)"
                            Select Case STo.ToLower
                                Case "kilometer(s)"
                                    ' A kilometer is 1000 meters, so the factor is 1 / 1000.
                                    ' Example: 2500 meters gives 2.5 kilometers.
                                    nResult = nNumber * 0.001
                                Case "meter(s)"
                                    ' Same-unit pairs copy the input, so no rounding is added.
                                    nResult = nNumber
                                Case "decimeter(s)"
                                    ' The metric targets step by powers of ten: 10 for decimeters,
                                    ' 100 for centimeters, 1000 for millimeters, then another 1000
                                    ' each for micrometers and nanometers. Example: 0.5 meters
                                    ' gives 5 decimeters and 500 millimeters.
                                    nResult = nNumber * 10.0#
                                Case "centimeter(s)"
                                    nResult = nNumber * 100.0#
                                Case "millimeter(s)"
                                    nResult = nNumber * 1000.0#
                                Case "micrometer(s)"
                                    ' 1e+6 is one million written as a Double exponent literal.
                                    ' Example: 3 meters gives 3000000 micrometers.
                                    nResult = nNumber * 1e+6
                                Case "nanometer(s)"
                                    nResult = nNumber * 1e+9
                                Case "mile(s)"
                                    ' Factors that are not exact are rounded to about ten
                                    ' significant digits, so converting a value there and back
                                    ' need not return the input exactly.
                                    nResult = nNumber * 0.0006213712
                                ' 1.0936132983 is 1 / 0.9144 to ten decimals. Example: 100 meters
                                ' gives 109.36132983 yards.
                                Case "yard(s)"
                                    nResult = nNumber * 1.0936132983
                                Case "feet"
                                    nResult = nNumber * 3.280839895
                                Case "inches"
                                    nResult = nNumber * 39.37007874
                                Case Else
                                    nResult = -1
                            End Select
                        ' The kilometer row is the meter row multiplied by 1000. For example,
                        ' 0.6213711922 miles is 1000 / 1609.344, and 3280.839895 feet is 1000 /
                        ' 0.3048. Example: 10 kilometers gives 6.213711922 miles.
                        Case "kilometer(s)"
                            Select Case STo.ToLower
                                Case "kilometer(s)"
                                    nResult = nNumber
                                Case "meter(s)"
                                    nResult = nNumber * 1000.0#
                                Case "decimeter(s)"
                                    nResult = nNumber * 10000.0#
                                Case "centimeter(s)"
                                    nResult = nNumber * 100000.0#
                                Case "millimeter(s)"
                                    nResult = nNumber * 1000000.0#
                                Case "micrometer(s)"
                                    nResult = nNumber * 1e+9
                                Case "nanometer(s)"
                                    nResult = nNumber * 1e+12
                                Case "mile(s)"
                                    nResult = nNumber * 0.6213711922
                                Case "yard(s)"
                                    nResult = nNumber * 1093.6132983
                                Case "feet"
                                    nResult = nNumber * 3280.839895
                                Case "inches"
                                    nResult = nNumber * 39370.07874
                                Case Else
                                    nResult = -1
                            End Select
                        ' The decimeter row is the meter row divided by 10, because a decimeter is
                        ' 0.1 meters. Example: 25 decimeters to inches gives 25 * 3.937007874 =
                        ' 98.42519685.
                        Case "decimeter(s)"
                            Select Case STo.ToLower
                                Case "kilometer(s)"
                                    nResult = nNumber * 0.0001
                                Case "meter(s)"
                                    nResult = nNumber * 0.1
                                Case "decimeter(s)"
                                    nResult = nNumber
                                Case "centimeter(s)"
                                    nResult = nNumber * 10.0#
                                Case "millimeter(s)"
                                    nResult = nNumber * 100.0#
                                Case "micrometer(s)"
                                    nResult = nNumber * 100000.0#
                                Case "nanometer(s)"
                                    nResult = nNumber * 1e+8
                                Case "mile(s)"
                                    nResult = nNumber * 0.0000621371
                                Case "yard(s)"
                                    nResult = nNumber * 0.1093613298
                                Case "feet"
                                    nResult = nNumber * 0.3280839895
                                Case "inches"
                                    nResult = nNumber * 3.937007874
                                Case Else
                                    nResult = -1
                            End Select
                        ' The centimeter row is the meter row divided by 100. Example: 30
                        ' centimeters to inches gives 30 * 0.3937007874 = 11.811023622.
                        Case "centimeter(s)"
                            Select Case STo.ToLower
                                Case "kilometer(s)"
                                    nResult = nNumber * 0.00001
                                Case "meter(s)"
                                    nResult = nNumber * 0.01
                                Case "decimeter(s)"
                                    nResult = nNumber * 0.1
                                Case "centimeter(s)"
                                    nResult = nNumber
                                Case "millimeter(s)"
                                    nResult = nNumber * 10.0#
                                Case "micrometer(s)"
                                    nResult = nNumber * 10000.0#
                                Case "nanometer(s)"
                                    nResult = nNumber * 1e+7
                                Case "mile(s)"
                                    nResult = nNumber * 0.0000062137
                                Case "yard(s)"
                                    nResult = nNumber * 0.010936133
                                Case "feet"
                                    nResult = nNumber * 0.032808399
                                Case "inches"
                                    nResult = nNumber * 0.3937007874
                                Case Else
                                    nResult = -1
                            End Select
                        ' The millimeter row is the meter row divided by 1000. Its imperial
                        ' factors are rounded to about eight significant digits.
                        Case "millimeter(s)"
                            Select Case STo.ToLower
                                Case "kilometer(s)"
                                    nResult = nNumber * 0.000001
                                Case "meter(s)"
                                    nResult = nNumber * 0.001
                                Case "decimeter(s)"
                                    nResult = nNumber * 0.01
                                Case "centimeter(s)"
                                    nResult = nNumber * 0.1
                                Case "millimeter(s)"
                                    nResult = nNumber
                                Case "micrometer(s)"
                                    nResult = nNumber * 1000.0#
                                Case "nanometer(s)"
                                    nResult = nNumber * 1e+6
                                Case "mile(s)"
                                    nResult = nNumber * 0.0000006213711922
                                Case "yard(s)"
                                    nResult = nNumber * 0.0010936133
                                Case "feet"
                                    nResult = nNumber * 0.0032808399
                                Case "inches"
                                    ' 0.0393700787 is 1 / 25.4 rounded, so 254 millimeters gives
                                    ' 254 * 0.0393700787 = 9.9999999898 inches rather than 10.
                                    nResult = nNumber * 0.0393700787
                                Case Else
                                    nResult = -1
                            End Select
                        ' The micrometer row is the meter row divided by one million. Its yard,
                        ' foot and inch factors keep five significant digits. Example: 1000000
                        ' micrometers to inches gives 39.3701, where 1 meter gives 39.37007874.
                        Case "micrometer(s)"
                            Select Case STo.ToLower
                                Case "kilometer(s)"
                                    nResult = nNumber * 0.000000001
                                Case "meter(s)"
                                    nResult = nNumber * 0.000001
                                Case "decimeter(s)"
                                    nResult = nNumber * 0.00001
                                Case "centimeter(s)"
                                    nResult = nNumber * 0.0001
                                Case "millimeter(s)"
                                    nResult = nNumber * 0.001
                                Case "micrometer(s)"
                                    nResult = nNumber
                                Case "nanometer(s)"
                                    nResult = nNumber * 1000.0#
                                Case "mile(s)"
                                    nResult = nNumber * 0.0000000006213711922
                                Case "yard(s)"
                                    nResult = nNumber * 0.0000010936
                                Case "feet"
                                    nResult = nNumber * 0.0000032808
                                Case "inches"
                                    nResult = nNumber * 0.0000393701
                                Case Else
                                    nResult = -1
                            End Select
                        ' The nanometer factors are written in exponent form because they are so
                        ' small. ToString shows small results the same way: 500 nanometers to
                        ' meters is 500 * 1e-9, which shows as 5E-07.
                        Case "nanometer(s)"
                            Select Case STo.ToLower
                                Case "kilometer(s)"
                                    nResult = nNumber * 1e-12
                                Case "meter(s)"
                                    nResult = nNumber * 1e-9
                                Case "decimeter(s)"
                                    nResult = nNumber * 1e-8
                                Case "centimeter(s)"
                                    nResult = nNumber * 1e-7
                                Case "millimeter(s)"
                                    nResult = nNumber * 1e-6
                                Case "micrometer(s)"
                                    nResult = nNumber * 0.001
                                Case "nanometer(s)"
                                    nResult = nNumber
                                Case "mile(s)"
                                    ' 6.213711922e-13 is the meter-to-mile factor 0.0006213711922
                                    ' divided by 10^9, as each factor in this row is the meter
                                    ' factor scaled down by one billion.
                                    nResult = nNumber * 6.213711922e-13
                                Case "yard(s)"
                                    nResult = nNumber * 1.093613298e-9
                                Case "feet"
                                    nResult = nNumber * 3.280839895e-9
                                Case "inches"
                                    nResult = nNumber * 3.937007874e-8
                                Case Else
                                    nResult = -1
                            End Select
                        ' Mile rows are exact products of 1609.344 m: 1760 yards, 5280 feet, and
                        ' 63360 = 5280 * 12 inches.
                        Case "mile(s)"
                            Select Case STo.ToLower
                                Case "kilometer(s)"
                                    ' 1.609344 is exact, so mile results to the metric units carry
                                    ' no rounding from the factor. Example: 3 miles gives 4.828032
                                    ' kilometers.
                                    nResult = nNumber * 1.609344
                                Case "meter(s)"
                                    nResult = nNumber * 1609.344
                                Case "decimeter(s)"
                                    nResult = nNumber * 16093.44
                                Case "centimeter(s)"
                                    nResult = nNumber * 160934.4
                                Case "millimeter(s)"
                                    nResult = nNumber * 1609344.0#
                                Case "micrometer(s)"
                                    ' 1609344000 is 1609.344 meters times 10^6 micrometers per
                                    ' meter. The nanometer factor below adds three more zeros.
                                    nResult = nNumber * 1609344000.0#
                                Case "nanometer(s)"
                                    nResult = nNumber * 1609344000000.0#
                                Case "mile(s)"
                                    nResult = nNumber
                                Case "yard(s)"
                                    nResult = nNumber * 1760.0#
                                Case "feet"
                                    nResult = nNumber * 5280.0#
                                Case "inches"
                                    nResult = nNumber * 63360.0#
                                Case Else
                                    nResult = -1
                            End Select
                        ' 0.9144 m per yard; 914400 micrometers = 0.9144 * 10^6, and 36 inches = 3
                        ' * 12.
                        Case "yard(s)"
                            Select Case STo.ToLower
                                Case "kilometer(s)"
                                    nResult = nNumber * 0.0009144
                                Case "meter(s)"
                                    nResult = nNumber * 0.9144
                                Case "decimeter(s)"
                                    nResult = nNumber * 9.144
                                Case "centimeter(s)"
                                    nResult = nNumber * 91.44
                                Case "millimeter(s)"
                                    nResult = nNumber * 914.4
                                Case "micrometer(s)"
                                    nResult = nNumber * 914400
                                Case "nanometer(s)"
                                    nResult = nNumber * 914400000
                                Case "mile(s)"
                                    ' 0.0005681818 is 1 / 1760 rounded. Example: 1760 yards gives
                                    ' 1760 * 0.0005681818 = 0.999999968 miles rather than 1.
                                    nResult = nNumber * 0.0005681818
                                Case "yard(s)"
                                    nResult = nNumber
                                Case "feet"
                                    nResult = nNumber * 3.0#
                                Case "inches"
                                    nResult = nNumber * 36.0#
                                Case Else
                                    nResult = -1
                            End Select
                        ' A foot is exactly 0.3048 meters, so every metric factor in this row is
                        ' exact. Example: 10 feet gives 3.048 meters and 3048 millimeters.
                        Case "feet"
                            Select Case STo.ToLower
                                Case "kilometer(s)"
                                    nResult = nNumber * 0.0003048
                                Case "meter(s)"
                                    nResult = nNumber * 0.3048
                                Case "decimeter(s)"
                                    nResult = nNumber * 3.048
                                Case "centimeter(s)"
                                    nResult = nNumber * 30.48
                                Case "millimeter(s)"
                                    nResult = nNumber * 304.8
                                Case "micrometer(s)"
                                    nResult = nNumber * 304800.0#
                                Case "nanometer(s)"
                                    nResult = nNumber * 304800000.0#
                                Case "mile(s)"
                                    ' 0.0001893939 is 1 / 5280 rounded. Example: 5280 feet gives
                                    ' 5280 * 0.0001893939 = 0.999999792 miles.
                                    nResult = nNumber * 0.0001893939
                                Case "yard(s)"
                                    ' 0.3333333333 is one third cut to ten decimals, so 3 feet
                                    ' gives 0.9999999999 yards, not 1.
                                    nResult = nNumber * 0.3333333333
                                Case "feet"
                                    nResult = nNumber
                                Case "inches"
                                    nResult = nNumber * 12.0#
                                Case Else
                                    nResult = -1
                            End Select
                        ' 2.54 cm per inch, so 25400 micrometers = 0.0254 * 10^6.
                        Case "inches"
                            Select Case STo.ToLower
                                Case "kilometer(s)"
                                    nResult = nNumber * 0.0000254
                                Case "meter(s)"
                                    nResult = nNumber * 0.0254
                                Case "decimeter(s)"
                                    nResult = nNumber * 0.254
                                Case "centimeter(s)"
                                    nResult = nNumber * 2.54
                                Case "millimeter(s)"
                                    nResult = nNumber * 25.4
                                Case "micrometer(s)"
                                    nResult = nNumber * 25400.0#
                                Case "nanometer(s)"
                                    nResult = nNumber * 25400000.0#
                                Case "mile(s)"
                                    nResult = nNumber * 0.0000157828
                                Case "yard(s)"
                                    ' 0.0277777778 is 1 / 36 rounded up. Example: 36 inches gives
                                    ' 36 * 0.0277777778 = 1.0000000008 yards.
                                    nResult = nNumber * 0.0277777778
                                Case "feet"
                                    ' 0.0833333333 is one twelfth cut to ten decimals, so 12
                                    ' inches gives 0.9999999996 feet.
                                    nResult = nNumber * 0.0833333333
                                Case "inches"
                                    nResult = nNumber
                                Case Else
                                    nResult = -1
                            End Select
                        ' For length, an unknown from-unit also shows -1, matching the inner Case
                        ' Else for an unknown to-unit.
                        Case Else
                            nResult = -1
                    End Select
                ' Area has eight units, each with the same eight targets, making 64 pairs. The
                ' labels are plain plurals without the "(s)" suffix used by length and weight, so
                ' a list item such as "Acre(s)" would match nothing here.
                Case "area"
                    ' Area factors are squares of the length factors: 1 square yard = 0.9144² =
                    ' 0.83612736 m², and 1 square foot = 0.3048² = 0.09290304 m². One hectare is
                    ' 10000 m², and 1 km² is 100 hectares.
                    Select Case sFrom.ToLower
                        ' A hectare is 10000 square meters. The imperial factors divide that by
                        ' the square-meter size of the target: 10000 / 0.83612736 = 11959.900463
                        ' square yards, and 10000 / 0.09290304 = 107639.10417 square feet.
                        ' Example: 2 hectares gives 4.9421076294 acres.
                        Case "hectares"
                            Select Case STo.ToLower
                                Case "hectares"
                                    nResult = nNumber
                                Case "acres"
                                    nResult = nNumber * 2.4710538147
                                Case "square rods"
                                    nResult = nNumber * 395.36861035
                                ' 0.0038610216 is 1 / 258.99881103, the number of hectares in a
                                ' square mile.
                                Case "square miles"
                                    nResult = nNumber * 0.0038610216
                                Case "square yards"
                                    nResult = nNumber * 11959.900463
                                Case "square feet"
                                    nResult = nNumber * 107639.10417
                                Case "square meters"
                                    nResult = nNumber * 10000.0#
                                Case "square kilometers"
                                    nResult = nNumber * 0.01
                                Case Else
                                    nResult = -1
                            End Select
                        ' An acre is 43560 square feet = 4840 square yards = 160 square rods, and
                        ' 640 acres make a square mile, so 0.0015625 = 1 / 640.
                        Case "acres"
                            Select Case STo.ToLower
                                Case "hectares"
                                    ' 4046.8564224 square meters is 43560 * 0.09290304 exactly,
                                    ' and dividing it by 10000 gives 0.4046856422 hectares.
                                    ' Example: 5 acres gives 5 * 4046.8564224 = 20234.282112
                                    ' square meters.
                                    nResult = nNumber * 0.4046856422
                                Case "acres"
                                    nResult = nNumber
                                Case "square rods"
                                    nResult = nNumber * 160.0#
                                Case "square miles"
                                    nResult = nNumber * 0.0015625
                                Case "square yards"
                                    nResult = nNumber * 4840.0#
                                Case "square feet"
                                    nResult = nNumber * 43560.0#
                                Case "square meters"
                                    nResult = nNumber * 4046.8564224
                                Case "square kilometers"
                                    nResult = nNumber * 0.0040468564
                                Case Else
                                    nResult = -1
                            End Select
                        ' A square rod is 16.5 feet squared, which is 272.25 ft² or 30.25 yd²;
                        ' 0.00625 acres = 1 / 160.
                        Case "square rods"
                            Select Case STo.ToLower
                                Case "hectares"
                                    nResult = nNumber * 0.0025292853
                                Case "acres"
                                    nResult = nNumber * 0.00625
                                Case "square rods"
                                    nResult = nNumber
                                Case "square miles"
                                    nResult = nNumber * 0.0000097656
                                Case "square yards"
                                    nResult = nNumber * 30.25
                                Case "square feet"
                                    nResult = nNumber * 272.25
                                Case "square meters"
                                    ' 25.29285264 is 272.25 square feet * 0.09290304 square meters
                                    ' per square foot. The hectare and square-kilometer factors in
                                    ' this row are that value divided by 10^4 and 10^6, then
                                    ' rounded.
                                    nResult = nNumber * 25.29285264
                                Case "square kilometers"
                                    nResult = nNumber * 0.0000252929
                                Case Else
                                    nResult = -1
                            End Select
                        ' 102400 square rods = 640 * 160, and 27878400 square feet = 5280².
                        Case "square miles"
                            Select Case STo.ToLower
                                Case "hectares"
                                    ' 2589988.1103 square meters is 27878400 square feet *
                                    ' 0.09290304, rounded to four decimals. The hectare and
                                    ' square-kilometer factors divide it by 10^4 and 10^6.
                                    ' Example: 0.5 square miles gives 1294994.05515 square meters.
                                    nResult = nNumber * 258.99881103
                                Case "acres"
                                    nResult = nNumber * 640.0#
                                Case "square rods"
                                    nResult = nNumber * 102400.0#
                                Case "square miles"
                                    nResult = nNumber
                                Case "square yards"
                                    nResult = nNumber * 3097600.0#
                                Case "square feet"
                                    nResult = nNumber * 27878400.0#
                                Case "square meters"
                                    nResult = nNumber * 2589988.1103
                                Case "square kilometers"
                                    nResult = nNumber * 2.5899881103
                                Case Else
                                    nResult = -1
                            End Select
                        ' A square yard is 9 square feet, so 0.83612736 = 9 * 0.09290304.
                        ' 0.0002066116 is 1 / 4840 and 0.0330578512 is 1 / 30.25, both rounded.
                        ' Example: 100 square yards gives 83.612736 square meters.
                        Case "square yards"
                            Select Case STo.ToLower
                                Case "hectares"
                                    nResult = nNumber * 0.0000836127
                                Case "acres"
                                    nResult = nNumber * 0.0002066116
                                Case "square rods"
                                    nResult = nNumber * 0.0330578512
                                Case "square miles"
                                    nResult = nNumber * 0.0000003228305785
                                Case "square yards"
                                    nResult = nNumber
                                Case "square feet"
                                    nResult = nNumber * 9.0#
                                Case "square meters"
                                    nResult = nNumber * 0.83612736
                                Case "square kilometers"
                                    nResult = nNumber * 0.0000008361273599
                                Case Else
                                    nResult = -1
                            End Select
                        ' 0.1111111111 is one ninth cut to ten decimals, so 9 square feet gives
                        ' 0.9999999999 square yards.
                        Case "square feet"
                            Select Case STo.ToLower
                                Case "hectares"
                                    nResult = nNumber * 0.0000092903
                                Case "acres"
                                    ' 0.0000229568 is 1 / 43560 rounded. Example: 43560 square
                                    ' feet gives 43560 * 0.0000229568 = 0.999998208 acres, not
                                    ' exactly 1.
                                    nResult = nNumber * 0.0000229568
                                Case "square rods"
                                    nResult = nNumber * 0.0036730946
                                Case "square miles"
                                    nResult = nNumber * 0.00000003587006427
                                Case "square yards"
                                    nResult = nNumber * 0.1111111111
                                Case "square feet"
                                    nResult = nNumber
                                Case "square meters"
                                    nResult = nNumber * 0.09290304
                                Case "square kilometers"
                                    nResult = nNumber * 0.00000009290303999
                                Case Else
                                    nResult = -1
                            End Select
                        ' Each factor is the inverse of the target's size in square meters: 1 /
                        ' 4046.8564224 = 0.0002471054 acres, and 1 / 0.09290304 = 10.763910417
                        ' square feet. Example: 50 square meters gives 538.19552085 square feet.
                        Case "square meters"
                            Select Case STo.ToLower
                                Case "hectares"
                                    nResult = nNumber * 0.0001
                                Case "acres"
                                    nResult = nNumber * 0.0002471054
                                Case "square rods"
                                    nResult = nNumber * 0.039536861
                                Case "square miles"
                                    nResult = nNumber * 0.0000003861021585
                                Case "square yards"
                                    nResult = nNumber * 1.1959900463
                                Case "square feet"
                                    nResult = nNumber * 10.763910417
                                Case "square meters"
                                    nResult = nNumber
                                Case "square kilometers"
                                    nResult = nNumber * 0.000001
                                Case Else
                                    nResult = -1
                            End Select
                        ' The square-kilometer row is the square-meter row multiplied by one
                        ' million. It also equals the hectare row multiplied by 100. Example: 3
                        ' square kilometers gives 3 * 247.10538147 = 741.31614441 acres.
                        Case "square kilometers"
                            Select Case STo.ToLower
                                Case "hectares"
                                    nResult = nNumber * 100
                                Case "acres"
                                    nResult = nNumber * 247.10538147
                                Case "square rods"
                                    nResult = nNumber * 39536.861035
                                Case "square miles"
                                    nResult = nNumber * 0.3861021585
                                Case "square yards"
                                    nResult = nNumber * 1195990.0463
                                Case "square feet"
                                    nResult = nNumber * 10763910.417
                                Case "square meters"
                                    nResult = nNumber * 1000000.0#
                                Case "square kilometers"
                                    nResult = nNumber
                                Case Else
                                    nResult = -1
                            End Select
                        Case Else
                            nResult = -1
                    End Select
                Case "weight"
                    ' Weight factors rest on 1 pound = 0.45359237 kg. Example: 10 pounds =
                    ' 4.5359237 kg.
                    Select Case sFrom.ToLower
                        ' 2.2046226218 is 1 / 0.45359237. The ounce factor is 16 times that, and
                        ' the short and long ton factors divide it by 2000 and 2240. Example: 50
                        ' kilograms gives 110.23113109 pounds.
                        Case "kilogram(s)"
                            Select Case STo.ToLower
                                Case "kilogram(s)"
                                    nResult = nNumber
                                Case "gram(s)"
                                    nResult = nNumber * 1000.0#
                                Case "milligram(s)"
                                    nResult = nNumber * 1000000.0#
                                Case "metric tonne(s)"
                                    ' A metric tonne is 1000 kilograms, so the factor is exact.
                                    ' Example: 2500 kilograms gives 2.5 tonnes.
                                    nResult = nNumber * 0.001
                                Case "short ton(s)"
                                    nResult = nNumber * 0.0011023113
                                Case "long ton(s)"
                                    nResult = nNumber * 0.0009842065
                                Case "pound(s)"
                                    nResult = nNumber * 2.2046226218
                                Case "ounce(s)"
                                    nResult = nNumber * 35.27396195
                                Case Else
                                    nResult = -1
                            End Select
                        ' The gram row is the kilogram row divided by 1000. Example: 500 grams
                        ' gives 500 * 0.0352739619 = 17.63698095 ounces.
                        Case "gram(s)"
                            Select Case STo.ToLower
                                Case "kilogram(s)"
                                    nResult = nNumber * 0.001
                                Case "gram(s)"
                                    nResult = nNumber
                                Case "milligram(s)"
                                    nResult = nNumber * 1000.0#
                                Case "metric tonne(s)"
                                    nResult = nNumber * 0.000001
                                Case "short ton(s)"
                                    ' 0.0000011023 keeps five significant digits. Example: 1000000
                                    ' grams gives 1.1023 short tons, where 1000 kilograms gives
                                    ' 1.1023113.
                                    nResult = nNumber * 0.0000011023
                                Case "long ton(s)"
                                    nResult = nNumber * 0.0000009842065276
                                Case "pound(s)"
                                    nResult = nNumber * 0.0022046226
                                Case "ounce(s)"
                                    nResult = nNumber * 0.0352739619
                                Case Else
                                    nResult = -1
                            End Select
                        ' The milligram row is the kilogram row divided by one million. Its ton
                        ' factors are written with their leading zeros, as in 0.00000000110231131
                        ' for short tons.
                        Case "milligram(s)"
                            Select Case STo.ToLower
                                Case "kilogram(s)"
                                    nResult = nNumber * 0.000001
                                Case "gram(s)"
                                    nResult = nNumber * 0.001
                                Case "milligram(s)"
                                    nResult = nNumber
                                Case "metric tonne(s)"
                                    nResult = nNumber * 0.000000001
                                Case "short ton(s)"
                                    nResult = nNumber * 0.00000000110231131
                                Case "long ton(s)"
                                    nResult = nNumber * 0.0000000009842065276
                                Case "pound(s)"
                                    nResult = nNumber * 0.0000022046
                                Case "ounce(s)"
                                    nResult = nNumber * 0.000035274
                                Case Else
                                    nResult = -1
                            End Select
                        ' The tonne row is the kilogram row multiplied by 1000. Example: 2 metric
                        ' tonnes gives 2 * 2204.6226218 = 4409.2452436 pounds.
                        Case "metric tonne(s)"
                            Select Case STo.ToLower
                                Case "kilogram(s)"
                                    nResult = nNumber * 1000.0#
                                Case "gram(s)"
                                    nResult = nNumber * 1000000.0#
                                Case "milligram(s)"
                                    nResult = nNumber * 1000000000.0#
                                Case "metric tonne(s)"
                                    nResult = nNumber
                                Case "short ton(s)"
                                    nResult = nNumber * 1.1023113109
                                Case "long ton(s)"
                                    nResult = nNumber * 0.9842065276
                                Case "pound(s)"
                                    nResult = nNumber * 2204.6226218
                                Case "ounce(s)"
                                    nResult = nNumber * 35273.96195
                                Case Else
                                    nResult = -1
                            End Select
                        ' A short ton is 2000 pounds, so 907.18474 kg = 2000 * 0.45359237, and
                        ' 32000 ounces = 2000 * 16.
                        Case "short ton(s)"
                            Select Case STo.ToLower
                                Case "kilogram(s)"
                                    nResult = nNumber * 907.18474
                                Case "gram(s)"
                                    nResult = nNumber * 907184.74
                                Case "milligram(s)"
                                    nResult = nNumber * 907184740.0#
                                Case "metric tonne(s)"
                                    nResult = nNumber * 0.90718474
                                Case "short ton(s)"
                                    nResult = nNumber
                                Case "long ton(s)"
                                    nResult = nNumber * 0.8928571429
                                Case "pound(s)"
                                    nResult = nNumber * 2000.0#
                                Case "ounce(s)"
                                    nResult = nNumber * 32000.0#
                                Case Else
                                    nResult = -1
                            End Select
                        ' A long ton is 2240 pounds: 1016.0469088 kg = 2240 * 0.45359237, and 1.12
                        ' short tons = 2240 / 2000. The reverse factor 0.8928571429 is 2000 / 2240
                        ' rounded.
                        Case "long ton(s)"
                            Select Case STo.ToLower
                                Case "kilogram(s)"
                                    nResult = nNumber * 1016.0469088
                                Case "gram(s)"
                                    nResult = nNumber * 1016046.9088
                                Case "milligram(s)"
                                    nResult = nNumber * 1016046908.8
                                Case "metric tonne(s)"
                                    nResult = nNumber * 1.0160469088
                                Case "short ton(s)"
                                    nResult = nNumber * 1.12
                                Case "long ton(s)"
                                    nResult = nNumber
                                Case "pound(s)"
                                    nResult = nNumber * 2240.0#
                                Case "ounce(s)"
                                    ' 35840 is 2240 pounds * 16 ounces, and that product is exact.
                                    nResult = nNumber * 35840.0#
                                Case Else
                                    nResult = -1
                            End Select
                        ' Every factor in this row is exact except the metric-tonne and long-ton
                        ' ones. 0.0005 is 1 / 2000, so 4000 pounds gives exactly 2 short tons.
                        Case "pound(s)"
                            Select Case STo.ToLower
                                Case "kilogram(s)"
                                    nResult = nNumber * 0.45359237
                                Case "gram(s)"
                                    nResult = nNumber * 453.59237
                                Case "milligram(s)"
                                    nResult = nNumber * 453592.37
                                Case "metric tonne(s)"
                                    nResult = nNumber * 0.0004535924
                                Case "short ton(s)"
                                    nResult = nNumber * 0.0005
                                Case "long ton(s)"
                                    ' 0.0004464286 is 1 / 2240 rounded. Example: 2240 pounds gives
                                    ' 2240 * 0.0004464286 = 1.000000064 long tons.
                                    nResult = nNumber * 0.0004464286
                                Case "pound(s)"
                                    nResult = nNumber
                                Case "ounce(s)"
                                    nResult = nNumber * 16.0#
                                Case Else
                                    nResult = -1
                            End Select
                        ' An ounce is one sixteenth of a pound: 28.349523125 g = 453.59237 / 16,
                        ' and 0.0625 = 1 / 16.
                        Case "ounce(s)"
                            Select Case STo.ToLower
                                Case "kilogram(s)"
                                    nResult = nNumber * 0.0283495231
                                Case "gram(s)"
                                    nResult = nNumber * 28.349523125
                                Case "milligram(s)"
                                    nResult = nNumber * 28349.523125
                                Case "metric tonne(s)"
                                    nResult = nNumber * 0.0000283495
                                Case "short ton(s)"
                                    ' 0.00003125 is 1 / 32000 exactly, because a short ton is 2000
                                    ' * 16 ounces. Example: 64000 ounces gives 2 short tons.
                                    nResult = nNumber * 0.00003125
                                Case "long ton(s)"
                                    nResult = nNumber * 0.0000279018
                                Case "pound(s)"
                                    nResult = nNumber * 0.0625
                                Case "ounce(s)"
                                    nResult = nNumber
                                Case Else
                                    nResult = -1
                            End Select
                    End Select
                ' Volume has eleven labels for nine units, since liter and cubic decimeter, and
                ' milliliter and cubic centimeter, are the same size. Every inner Select lists
                ' both names of each pair in one Case.
                Case "volume"
                    Select Case sFrom.ToLower
                        ' Two labels for one unit share a Case, here and in every inner Select. A
                        ' new alias must be added to the outer list and to every inner list, or
                        ' pairs that use it fall through to -1.
                        Case "liter(s)", "cubic decimeter(s)"
                            ' Each liter factor is 1000 divided by the target's size in
                            ' milliliters: 1000 / 946.352946 = 1.0566882094 quarts, 1000 /
                            ' 3785.411784 = 0.2641720524 gallons, and 1000 / 16.387064 =
                            ' 61.023744095 cubic inches. Example: 2 liters gives 8.4535056754
                            ' cups.
                            Select Case STo.ToLower
                                Case "liter(s)", "cubic decimeter(s)"
                                    nResult = nNumber
                                ' One liter is 1000 milliliters, which is also 1000 cubic
                                ' centimeters, so both labels share the factor.
                                Case "milliliter(s)", "cubic centimeter(s)"
                                    nResult = nNumber * 1000.0#
                                Case "quart(s)"
                                    nResult = nNumber * 1.0566882094
                                Case "pint(s)"
                                    nResult = nNumber * 2.1133764189
                                Case "gallon(s)"
                                    nResult = nNumber * 0.2641720524
                                Case "cup(s)"
                                    nResult = nNumber * 4.2267528377
                                Case "cubic feet"
                                    nResult = nNumber * 0.0353146667
                                Case "fluid ounce(s)"
                                    nResult = nNumber * 33.814022702
                                Case "cubic inch(es)"
                                    nResult = nNumber * 61.023744095
                                Case Else
                                    nResult = -1
                            End Select
                        ' The milliliter row is the liter row divided by 1000, rounded to ten
                        ' decimals. Example: 250 milliliters gives 250 * 0.0042267528 = 1.0566882
                        ' cups.
                        Case "milliliter(s)", "cubic centimeter(s)"
                            Select Case STo.ToLower
                                Case "liter(s)", "cubic decimeter(s)"
                                    nResult = nNumber * 0.001
                                Case "milliliter(s)", "cubic centimeter(s)"
                                    nResult = nNumber
                                Case "quart(s)"
                                    nResult = nNumber * 0.0010566882
                                Case "pint(s)"
                                    nResult = nNumber * 0.0021133764
                                Case "gallon(s)"
                                    nResult = nNumber * 0.0002641721
                                Case "cup(s)"
                                    nResult = nNumber * 0.0042267528
                                Case "cubic feet"
                                    nResult = nNumber * 0.0000353147
                                Case "fluid ounce(s)"
                                    nResult = nNumber * 0.0338140227
                                Case "cubic inch(es)"
                                    nResult = nNumber * 0.0610237441
                                Case Else
                                    nResult = -1
                            End Select

                        ' A quart is a quarter gallon: 946.352946 milliliters = 3785.411784 / 4.
                        ' 0.0334201389 is 57.75 / 1728 cubic feet. Example: 3 quarts gives
                        ' 2.839058838 liters.
                        Case "quart(s)"
                            Select Case STo.ToLower
                                Case "liter(s)", "cubic decimeter(s)"
                                    nResult = nNumber * 0.946352946
                                Case "milliliter(s)", "cubic centimeter(s)"
                                    nResult = nNumber * 946.352946
                                Case "quart(s)"
                                    nResult = nNumber
                                Case "pint(s)"
                                    nResult = nNumber * 2.0#
                                Case "gallon(s)"
                                    nResult = nNumber * 0.25
                                Case "cup(s)"
                                    nResult = nNumber * 4.0#
                                Case "cubic feet"
                                    nResult = nNumber * 0.0334201389
                                Case "fluid ounce(s)"
                                    nResult = nNumber * 32.0#
                                ' 57.75 = 231 / 4 cubic inches per quart.
                                Case "cubic inch(es)"
                                    nResult = nNumber * 57.75
                                Case Else
                                    nResult = -1
                            End Select
                        ' A pint is half a quart: 473.176473 milliliters, 28.875 = 231 / 8 cubic
                        ' inches, and 0.0167100694 = 28.875 / 1728 cubic feet.
                        Case "pint(s)"
                            Select Case STo.ToLower
                                Case "liter(s)", "cubic decimeter(s)"
                                    nResult = nNumber * 0.473176473
                                Case "milliliter(s)", "cubic centimeter(s)"
                                    nResult = nNumber * 473.176473
                                Case "quart(s)"
                                    nResult = nNumber * 0.5
                                Case "pint(s)"
                                    nResult = nNumber
                                Case "gallon(s)"
                                    nResult = nNumber * 0.125
                                Case "cup(s)"
                                    nResult = nNumber * 2.0#
                                Case "cubic feet"
                                    nResult = nNumber * 0.0167100694
                                Case "fluid ounce(s)"
                                    nResult = nNumber * 16.0#
                                Case "cubic inch(es)"
                                    nResult = nNumber * 28.875
                                Case Else
                                    nResult = -1
                            End Select
                        ' The gallon rows use 231 cubic inches per gallon: 231 * 16.387064 cm³ =
                        ' 3785.411784 mL. Quarts, pints, cups and fluid ounces are the gallon
                        ' divided by 4, 8, 16 and 128.
                        Case "gallon(s)"
                            Select Case STo.ToLower
                                Case "liter(s)", "cubic decimeter(s)"
                                    nResult = nNumber * 3.785411784
                                Case "milliliter(s)", "cubic centimeter(s)"
                                    nResult = nNumber * 3785.411784
                                Case "quart(s)"
                                    nResult = nNumber * 4.0#
                                Case "pint(s)"
                                    nResult = nNumber * 8.0#
                                Case "gallon(s)"
                                    nResult = nNumber
                                Case "cup(s)"
                                    nResult = nNumber * 16.0#
                                Case "cubic feet"
                                    ' 0.1336805556 is 231 / 1728, the gallon's cubic inches over a
                                    ' cubic foot's. Example: 10 gallons gives 1.336805556 cubic
                                    ' feet.
                                    nResult = nNumber * 0.1336805556
                                Case "fluid ounce(s)"
                                    nResult = nNumber * 128.0#
                                Case "cubic inch(es)"
                                    nResult = nNumber * 231.0#
                                Case Else
                                    nResult = -1
                            End Select
                        ' A cup is a sixteenth of a gallon: 236.5882365 milliliters, 14.4375 = 231
                        ' / 16 cubic inches, and 0.0083550347 = 14.4375 / 1728 cubic feet.
                        ' Example: 4 cups gives exactly 1 quart.
                        Case "cup(s)"
                            Select Case STo.ToLower
                                Case "liter(s)", "cubic decimeter(s)"
                                    nResult = nNumber * 0.2365882365
                                Case "milliliter(s)", "cubic centimeter(s)"
                                    nResult = nNumber * 236.5882365
                                Case "quart(s)"
                                    nResult = nNumber * 0.25
                                Case "pint(s)"
                                    nResult = nNumber * 0.5
                                Case "gallon(s)"
                                    nResult = nNumber * 0.0625
                                Case "cup(s)"
                                    nResult = nNumber
                                Case "cubic feet"
                                    nResult = nNumber * 0.0083550347
                                Case "fluid ounce(s)"
                                    nResult = nNumber * 8.0#
                                Case "cubic inch(es)"
                                    nResult = nNumber * 14.4375
                                Case Else
                                    nResult = -1
                            End Select
                        ' 1728 = 12³ cubic inches per cubic foot, and 7.4805194805 = 1728 / 231
                        ' gallons.
                        Case "cubic feet"
                            Select Case STo.ToLower
                                Case "liter(s)", "cubic decimeter(s)"
                                    ' 28.316846592 liters is 1728 * 0.016387064. 29.922077922
                                    ' quarts is 1728 / 57.75 and 119.68831169 cups is 1728 /
                                    ' 14.4375, so these rows agree with the cubic-inch row.
                                    nResult = nNumber * 28.316846592
                                Case "milliliter(s)", "cubic centimeter(s)"
                                    nResult = nNumber * 28316.846592
                                Case "quart(s)"
                                    nResult = nNumber * 29.922077922
                                Case "pint(s)"
                                    nResult = nNumber * 59.844155844
                                Case "gallon(s)"
                                    nResult = nNumber * 7.4805194805
                                Case "cup(s)"
                                    nResult = nNumber * 119.68831169
                                Case "cubic feet"
                                    nResult = nNumber
                                Case "fluid ounce(s)"
                                    nResult = nNumber * 957.50649351
                                Case "cubic inch(es)"
                                    nResult = nNumber * 1728.0#
                                Case Else
                                    nResult = -1
                            End Select
                        ' A fluid ounce is 1 / 128 gallon, so the quart, pint, gallon and cup
                        ' factors 1 / 32, 1 / 16, 1 / 128 and 1 / 8 are exact. 29.573529562 is
                        ' 3785.411784 / 128 cut to nine decimals. Example: 16 fluid ounces gives
                        ' 473.176472992 milliliters.
                        Case "fluid ounce(s)"
                            Select Case STo.ToLower
                                Case "liter(s)", "cubic decimeter(s)"
                                    nResult = nNumber * 0.0295735296
                                Case "milliliter(s)", "cubic centimeter(s)"
                                    nResult = nNumber * 29.573529562
                                Case "quart(s)"
                                    nResult = nNumber * 0.03125
                                Case "pint(s)"
                                    nResult = nNumber * 0.0625
                                Case "gallon(s)"
                                    nResult = nNumber * 0.0078125
                                Case "cup(s)"
                                    nResult = nNumber * 0.125
                                Case "cubic feet"
                                    nResult = nNumber * 0.0010443793
                                Case "fluid ounce(s)"
                                    nResult = nNumber
                                ' 1.8046875 = 231 / 128 cubic inches per fluid ounce.
                                Case "cubic inch(es)"
                                    nResult = nNumber * 1.8046875
                                Case Else
                                    nResult = -1
                            End Select
                        ' 0.0173160173 is 1 / 57.75, 0.0043290043 is 1 / 231 and 0.0005787037 is 1
                        ' / 1728, all rounded. Example: 231 cubic inches gives 231 * 0.0043290043
                        ' = 0.9999999933 gallons.
                        Case "cubic inch(es)"
                            Select Case STo.ToLower
                                Case "liter(s)", "cubic decimeter(s)"
                                    nResult = nNumber * 0.016387064
                                ' 16.387064 = 2.54³ cubic centimeters per cubic inch.
                                Case "milliliter(s)", "cubic centimeter(s)"
                                    nResult = nNumber * 16.387064
                                Case "quart(s)"
                                    nResult = nNumber * 0.0173160173
                                Case "pint(s)"
                                    nResult = nNumber * 0.0346320346
                                Case "gallon(s)"
                                    nResult = nNumber * 0.0043290043
                                Case "cup(s)"
                                    nResult = nNumber * 0.0692640693
                                Case "cubic feet"
                                    nResult = nNumber * 0.0005787037
                                Case "fluid ounce(s)"
                                    nResult = nNumber * 0.5541125541
                                Case "cubic inch(es)"
                                    nResult = nNumber
                                Case Else
                                    nResult = -1
                            End Select
                    End Select
                Case "speed"
                    ' Speed factors reuse the length factors divided by time: 1 m/s = 3.6 km/h =
                    ' 3600 m/h. Example: 100 km/h * 0.2777777778 = 27.77777778 m/s.
                    Select Case sFrom.ToLower
                        ' Speed has six units with six targets each, making 36 pairs. 0.5399568035
                        ' is 1 / 1.852 knots, and 0.2777777778 is 1 / 3.6 rounded up. Example: 90
                        ' kilometers/hour gives 90 * 0.2777777778 = 25.000000002 meters/second.
                        Case "kilometers/hour"
                            Select Case STo.ToLower
                                Case "kilometers/hour"
                                    nResult = nNumber
                                Case "miles/hour"
                                    nResult = nNumber * 0.6213711922
                                Case "meters/hour"
                                    nResult = nNumber * 1000.0#
                                Case "meters/second"
                                    nResult = nNumber * 0.2777777778
                                Case "feet/hour"
                                    nResult = nNumber * 3280.839895
                                Case "knots"
                                    nResult = nNumber * 0.5399568035
                                Case Else
                                    nResult = -1
                            End Select
                        ' 1.609344 kilometers per mile is exact. 0.8689762419 is 1.609344 / 1.852
                        ' knots. Example: 60 miles/hour gives 96.56064 kilometers/hour.
                        Case "miles/hour"
                            Select Case STo.ToLower
                                Case "kilometers/hour"
                                    nResult = nNumber * 1.609344
                                Case "miles/hour"
                                    nResult = nNumber
                                Case "meters/hour"
                                    nResult = nNumber * 1609.344
                                ' 0.44704 = 1609.344 / 3600 meters per second per mile per hour.
                                Case "meters/second"
                                    nResult = nNumber * 0.44704
                                Case "feet/hour"
                                    nResult = nNumber * 5280.0#
                                Case "knots"
                                    nResult = nNumber * 0.8689762419
                                Case Else
                                    nResult = -1
                            End Select
                        ' The meters/hour row is the kilometers/hour row divided by 1000.
                        ' 0.0002777778 is 1 / 3600 rounded, so 3600 meters/hour gives 1.00000008
                        ' meters/second.
                        Case "meters/hour"
                            Select Case STo.ToLower
                                Case "kilometers/hour"
                                    nResult = nNumber * 0.001
                                Case "miles/hour"
                                    nResult = nNumber * 0.0006213712
                                Case "meters/hour"
                                    nResult = nNumber
                                Case "meters/second"
                                    nResult = nNumber * 0.0002777778
                                Case "feet/hour"
                                    nResult = nNumber * 3.280839895
                                Case "knots"
                                    nResult = nNumber * 0.0005399568
                                Case Else
                                    nResult = -1
                            End Select
                        ' 3.6 and 3600 are exact. 1.9438444924 is 3600 / 1852 knots. Example: 10
                        ' meters/second gives 36 kilometers/hour and 19.438444924 knots.
                        Case "meters/second"
                            Select Case STo.ToLower
                                Case "kilometers/hour"
                                    nResult = nNumber * 3.6
                                Case "miles/hour"
                                    nResult = nNumber * 2.2369362921
                                Case "meters/hour"
                                    nResult = nNumber * 3600.0#
                                Case "meters/second"
                                    nResult = nNumber
                                ' 11811.023622 = 3600 / 0.3048 feet per hour per meter per second.
                                Case "feet/hour"
                                    nResult = nNumber * 11811.023622
                                Case "knots"
                                    nResult = nNumber * 1.9438444924
                                Case Else
                                    nResult = -1
                            End Select
                        ' A foot per hour is 0.3048 meters per hour. That gives 0.0000846667 =
                        ' 0.3048 / 3600 meters/second and 0.0001645788 = 0.3048 / 1852 knots, both
                        ' rounded.
                        Case "feet/hour"
                            Select Case STo.ToLower
                                Case "kilometers/hour"
                                    nResult = nNumber * 0.0003048
                                Case "miles/hour"
                                    nResult = nNumber * 0.0001893939
                                Case "meters/hour"
                                    nResult = nNumber * 0.3048
                                Case "meters/second"
                                    nResult = nNumber * 0.0000846667
                                Case "feet/hour"
                                    nResult = nNumber
                                Case "knots"
                                    nResult = nNumber * 0.0001645788
                                Case Else
                                    nResult = -1
                            End Select
                        ' A knot is 1852 meters per hour. So 1 knot is 1.852 km/h, 0.5144444444 =
                        ' 1852 / 3600 m/s, and 1.150779448 = 1852 / 1609.344 mph.
                        Case "knots"
                            Select Case STo.ToLower
                                Case "kilometers/hour"
                                    nResult = nNumber * 1.852
                                Case "miles/hour"
                                    nResult = nNumber * 1.150779448
                                Case "meters/hour"
                                    nResult = nNumber * 1852.0#
                                Case "meters/second"
                                    nResult = nNumber * 0.5144444444
                                Case "feet/hour"
                                    ' 6076.1154856 is 1852 / 0.3048, the feet in 1852 meters.
                                    nResult = nNumber * 6076.1154856
                                Case "knots"
                                    nResult = nNumber
                                Case Else
                                    nResult = -1
                            End Select
                    End Select
                ' Power covers only horsepower, watts (or joules/second) and kilowatts. Any other
                ' from-unit leaves the result at 0, as described at nResult.
                Case "power"
                    ' Watts and joules/second share Cases as aliases. Horsepower is taken as
                    ' 745.69987158 W, so 2 hp gives 1491.39974316 W, and kilowatts are watts /
                    ' 1000.
                    Select Case sFrom.ToLower
                        Case "horsepower"
                            Select Case STo.ToLower
                                Case "horsepower"
                                    nResult = nNumber
                                Case "kilowatts"
                                    ' 0.7456998716 is the 745.69987158 watt figure divided by
                                    ' 1000, rounded to ten decimals.
                                    nResult = nNumber * 0.7456998716
                                Case "watts", "joules/second"
                                    nResult = nNumber * 745.69987158
                                Case Else
                                    nResult = -1
                            End Select
                        Case "watts", "joules/second"
                            Select Case STo.ToLower
                                Case "horsepower"
                                    ' 0.0013410221 is 1 / 745.69987158 rounded. Example: 1000
                                    ' watts gives 1.3410221 horsepower.
                                    nResult = nNumber * 0.0013410221
                                Case "watts", "joules/second"
                                    nResult = nNumber
                                Case "kilowatts"
                                    nResult = nNumber * 0.001
                                Case Else
                                    nResult = -1
                            End Select
                        Case "kilowatts"
                            Select Case STo.ToLower
                                Case "horsepower"
                                    ' 1.3410220896 horsepower per kilowatt is 1000 / 745.69987158,
                                    ' carried to ten decimals, where the watt row uses the shorter
                                    ' 0.0013410221.
                                    nResult = nNumber * 1.3410220896
                                Case "watts", "joules/second"
                                    nResult = nNumber * 1000
                                Case "kilowatts"
                                    nResult = nNumber
                                Case Else
                                    nResult = -1
                            End Select
                    End Select
                Case "temperature"
                    ' Temperature scales have offsets, so each pair uses a formula instead of one
                    ' factor, and the offset must be removed before scaling. Example: 212 °F gives
                    ' (212 - 32) / 1.8 = 100 °C, and 100 + 273.15 = 373.15 K.
                    Select Case sFrom.ToLower
                        ' Temperature has three scales with three targets each, making nine pairs.
                        ' The labels are "degrees centigrade", "degrees fahrenheit" and "kelvins",
                        ' and only these exact lowercase forms match. The formulas accept any
                        ' value, including negatives: -40 °C gives -40 * 1.8 + 32 = -40 °F.
                        Case "degrees centigrade"
                            Select Case STo.ToLower
                                Case "degrees centigrade"
                                    nResult = nNumber
                                Case "degrees fahrenheit"
                                    ' Multiplication binds before the + 32: 100 °C * 1.8 = 180,
                                    ' plus 32 = 212 °F.
                                    nResult = nNumber * 1.8 + 32
                                Case "kelvins"
                                    ' Kelvins are centigrade shifted by 273.15 with no scaling, so
                                    ' 0 °C gives 273.15 K and -273.15 °C gives 0 K.
                                    nResult = nNumber + 273.15
                                Case Else
                                    nResult = -1
                            End Select
                        Case "degrees fahrenheit"
                            Select Case STo.ToLower
                                Case "degrees centigrade"
                                    ' The parentheses make the subtraction happen before the
                                    ' division. Example: 50 °F gives (50 - 32) / 1.8 = 10 °C.
                                    ' Without them it would give 50 - 32 / 1.8, about 32.22.
                                    nResult = (nNumber - 32) / 1.8
                                Case "degrees fahrenheit"
                                    nResult = nNumber
                                Case "kelvins"
                                    ' Goes through centigrade and then shifts. Example: 32 °F
                                    ' gives (32 - 32) / 1.8 + 273.15 = 273.15 K.
                                    nResult = (nNumber - 32) / 1.8 + 273.15
                                Case Else
                                    nResult = -1
                            End Select
                        Case "kelvins"
                            Select Case STo.ToLower
                                Case "degrees centigrade"
                                    ' Only the offset is removed, with no scaling. Example: 0 K
                                    ' gives -273.15 °C and 373.15 K gives 100 °C.
                                    nResult = nNumber - 273.15
                                Case "degrees fahrenheit"
                                    ' Goes through centigrade first: 300 K - 273.15 = 26.85, then
                                    ' 26.85 * 1.8 + 32 = 80.33 °F.
                                    nResult = (nNumber - 273.15) * 1.8 + 32
                                Case "kelvins"
                                    nResult = nNumber
                                Case Else
                                    nResult = -1
                            End Select
                    End Select
            End Select

            ' Only a full pass reaches this line. The early exits above leave the earlier result
            ' on screen while a field is empty or invalid. Double arithmetic does not throw on
            ' overflow, so a huge input gives an infinity value here instead of reaching the
            ' catch. ToString uses the current culture and general format, so tiny results switch
            ' to exponent form: 1 nanometer to kilometers shows as 1E-12.
            txtResults.Text = nResult.ToString
        Catch ex As Exception
            ' Any exception raised above is logged here and not rethrown. The result box keeps its
            ' previous text and the user sees no message.
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

End Class
