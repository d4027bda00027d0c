' Builds plain-text reports for a future-value calculator and a measurement converter, and runs
' the converter's setup, persistence and keyboard handling. InitializeConverters fills the type
' list, hooks key handlers, and then calls ReadConverterSettings to restore the five converter
' controls that SaveConverterSettings writes under the "Converter" section. Choosing a type
' reloads the From and To unit lists and blanks the entry fields. Closing a drop-down, leaving the
' number box or clicking Convert hands off to CalculateConversion. The Copy and Print buttons both
' use the report text from ConverterInformation.
Option Explicit On
Imports Microsoft.VisualBasic
Imports System.Math

Partial Class ctrlCalculators
    Inherits System.Windows.Forms.UserControl


#Region " Future Value Stuff "

    ''' <summary>
    ''' Builds a framed five-row report and stores it in both _textDataFuture and _textData. Every
    ''' value is right-aligned to a width taken from the future value's length plus 4. For example,
    ''' a txtFVAmount of "1234.56" (7 characters) gives a width of 11. PadLeft never truncates, so a
    ''' longer input just pushes that row wider.
    ''' </summary>
    Private Sub SaveFutureValueInfo()

        Dim std() As String
        Dim datColSize As Integer
        Dim num As Integer
        Dim szText As String
        Dim szHead As String
        Dim szShead As String

        datColSize = txtFVAmount.Text.Length + 4 'allow space between

        Try

            ' The dash rule is exactly as long as the title line, whatever the data widths are.
            szHead = StrDup("<<<   Future Value of Monthly Savings   >>>".Length, "-")

            ' Every label is padded to 22 characters, so all values begin in the same column.
            std = "        Present Value:| Annual Interest Rate:|      Number Of Years:|       Monthly Amount:|         Future Value:".Split("|"c)

            std(0) = std(0) & txtFVPresentValue.Text.PadLeft(datColSize)
            std(1) = std(1) & txtFVIntRate.Text.PadLeft(datColSize)
            std(2) = std(2) & txtFVYears.Text.PadLeft(datColSize)
            std(3) = std(3) & txtFVMonthlyAmt.Text.PadLeft(datColSize)
            std(4) = std(4) & txtFVAmount.Text.PadLeft(datColSize)

            szText = ""
            For num = 0 To std.GetUpperBound(0)
                szText = szText & std(num) & vbCrLf
            Next

            ' Layout: dash rule, title, dash rule, blank line, the rows, and two blank lines; an
            ' equals-sign rule is added next.
            szText = szHead & vbCrLf & "<<<   Future Value of Monthly Savings   >>>" & vbCrLf & szHead & vbCrLf & vbCrLf & szText & vbCrLf & vbCrLf
            szShead = szHead.Replace("-", "=")
            szText = szText & szShead & vbCrLf

            _textDataFuture = szText
            _textData = szText

        Catch ex As Exception
            ' On failure both text fields keep their previous contents.
            gUtils.ShowMessage("Unable to save Future Value information.", "Error")
        Finally
            std = Nothing
        End Try

    End Sub

#End Region
#Region " Converter Stuff "

    Private Sub InitializeConverters()

        Dim type As String = ""
        Dim cont As System.Windows.Forms.Control
        Dim cbo As ComboBox
        Dim std() As String
        Dim num As Integer

        Try

            ' A saved type option replaces _lastType only when it is non-empty.
            type = gPrefs.ReadSetting("Converter", "ConverterTypeOption", False)
            If type.Length > 0 Then _lastType = type

            cbo = cboType
            With cbo
                .Items.Clear()
                ' The blank entry lets the type be cleared; with Sorted on, it sorts ahead of the
                ' real names.
                .Items.Add("")
                .Sorted = True
                ' CChar takes only the first character of _delimPipe as the separator.
                std = CONVERSION_TYPES.Split(CChar(_delimPipe))
                For num = 0 To std.GetUpperBound(0)
                    .Items.Add(std(num))
                Next
            End With
            std = Nothing
            cbo = Nothing

            ' Every TextBox and ComboBox in the panel gets Control_KeyPress. The three combos also
            ' have cboType_KeyPress through Handles, so both handlers run for them. Calling this
            ' method again would attach the handler a second time.
            For Each cont In tPnlConvert.Controls
                If TypeOf cont Is TextBox Then
                    With CType(cont, TextBox)
                        AddHandler .KeyPress, AddressOf Control_KeyPress
                    End With
                ElseIf TypeOf cont Is ComboBox Then
                    With CType(cont, ComboBox)
                        AddHandler .KeyPress, AddressOf Control_KeyPress
                    End With
                End If
            Next

            ' This must run after the type list is filled, because restored values are accepted
            ' only when they match an existing item.
            ReadConverterSettings()

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    Private Sub ReadConverterSettings()

        Dim setting As String = ""

        Try
            With cboType
                ' Each control's setting key is its Name, which matches the keys
                ' SaveConverterSettings writes.
                setting = gPrefs.ReadSetting("Converter", .Name, False)
                If setting.Length > 0 Then
                    ' Type is restored first. Assigning matching text selects the item and raises
                    ' SelectedIndexChanged, which fills From and To and blanks the number fields.
                    ' Only after that can the values below pass their checks, and restoring them
                    ' later also overrides that blanking.
                    If .Items.Contains(setting) Then
                        .Text = setting
                    End If
                End If
            End With
            With cboFrom
                setting = gPrefs.ReadSetting("Converter", .Name, False)
                If setting.Length > 0 Then
                    If .Items.Contains(setting) Then
                        .Text = setting
                    End If
                End If
            End With
            With cboTo
                setting = gPrefs.ReadSetting("Converter", .Name, False)
                If setting.Length > 0 Then
                    If .Items.Contains(setting) Then
                        .Text = setting
                    End If
                End If
            End With
            With txtNumber
                setting = gPrefs.ReadSetting("Converter", .Name, False)
                If setting.Length > 0 Then
                    ' Stored text that is not numeric is ignored, leaving the box as it was.
                    If IsNumeric(setting) Then .Text = setting
                End If
            End With
            With txtResults
                setting = gPrefs.ReadSetting("Converter", .Name, False)
                If setting.Length > 0 Then
                    If IsNumeric(setting) Then .Text = setting
                End If
            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Raw text is saved as-is, so empty fields are stored as empty and ignored on the next read.
    ''' </summary>
    Private Sub SaveConverterSettings()

        Try
            With cboType
                gPrefs.SaveSetting("Converter", .Name, .Text, False)
            End With
            With cboFrom
                gPrefs.SaveSetting("Converter", .Name, .Text, False)
            End With
            With cboTo
                gPrefs.SaveSetting("Converter", .Name, .Text, False)
            End With
            With txtNumber
                gPrefs.SaveSetting("Converter", .Name, .Text, False)
            End With
            With txtResults
                gPrefs.SaveSetting("Converter", .Name, .Text, False)
            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    Private Sub btnMeasureCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMeasureCopy.Click

        Dim data As String = ""

        Try

            data = ConverterInformation()
            ' ConverterInformation returns an empty string when it fails, so nothing is copied and
            ' no message is shown.
            If data.Length > 0 Then
                My.Computer.Clipboard.SetText(data)
                Beep()
                gUtils.ShowMessage("This information is on the " & "Windows Clipboard.", "Data Copied!")
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    Private Sub btnMeasurePrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMeasurePrint.Click

        Dim data As String = ""
        Dim title As String = "Measurement Converter"

        Try

            data = ConverterInformation()

            If data.Length > 0 Then

                ' A fixed-width font keeps the padded labels and values aligned on paper.
                Dim fontPrint As New Font("Courier New", 9, FontStyle.Regular)
                gPrintText.PrintText(data, fontPrint, False, "", title, 0, 0)

            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Labels are 23 characters wide. The rule widens to the longest row plus 3 only when that
    ''' exceeds the 34-character title. For example, a 15-character result makes a 38-character row,
    ''' so the rule becomes 41 dashes. A 4-character result gives 27 + 3 = 30, so the rule stays at
    ''' 34.
    ''' </summary>
    Private Function ConverterInformation() As String

        Dim std() As String = Nothing
        Dim data As String = ""
        Dim lines As String = ""
        Dim head As String = ""
        Dim num As Integer
        Dim size As Integer = 0

        Try

            head = StrDup("<<<   Measurement Conversion   >>>".Length, "-")
            std = "    Measurement Type:  |        Convert From:  |          Convert To:  | Current Measurement:  |             RESULTS:  ".Split("|"c)
            std(0) = std(0) & cboType.Text
            std(1) = std(1) & cboFrom.Text
            std(2) = std(2) & cboTo.Text
            std(3) = std(3) & txtNumber.Text
            std(4) = std(4) & txtResults.Text

            lines = ""
            For num = 0 To std.GetUpperBound(0)
                lines = lines & std(num) & vbCrLf
                If std(num).Length > size Then size = std(num).Length
            Next
            size = size + 3
            If size > head.Length Then head = StrDup(size, "-")

            data = head & vbCrLf & "<<<   Measurement Conversion   >>>" & vbCrLf & head & vbCrLf & vbCrLf & lines & vbCrLf
            head = head.Replace("-", "=")
            data = data & head & vbCrLf

        Catch ex As Exception
            ' An exception before the frame is built leaves data empty, which the callers treat as
            ' "nothing to output".
            gLogs.WriteToLog(ex, True, "")
        Finally
            std = Nothing
        End Try

        Return data

    End Function

    ''' <summary>
    ''' This event overload only delegates, so other code can clear the fields without event
    ''' arguments.
    ''' </summary>
    Private Sub ClearMeasurementFields(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMeasureClear.Click
        ClearMeasurementFields()
    End Sub

    Private Sub ClearMeasurementFields()

        Try

            Dim cont As Control

            For Each cont In tPnlConvert.Controls
                ' Clearing is chosen by name prefix, not by type. Combo items stay; only the shown
                ' text is blanked.
                If (cont.Name.StartsWith("txt") Or cont.Name.StartsWith("cbo")) Then
                    cont.Text = ""
                End If
            Next

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Cycling type-ahead on one character: the search starts after the current item, then wraps
    ''' back to the start. With items Apple, Banana, Berry and Banana selected, "b" goes to Berry,
    ''' and a second "b" wraps to Banana. With no selection (index -1) the first loop scans
    ''' everything and the wrap loop does nothing.
    ''' </summary>
    Private Sub cboType_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboType.KeyPress, cboFrom.KeyPress, cboTo.KeyPress

        Dim cbo As ComboBox = CType(sender, ComboBox)
        Dim index As Integer = cbo.SelectedIndex
        Dim key As Int32 = Asc(e.KeyChar)
        Dim text As String = e.KeyChar.ToString.ToLower
        Dim found As Boolean = False
        Dim num As Integer = 0

        Try

            'this substitution is for the edit, delete and backspace keys.
            Select Case True
                ' Control characters such as backspace, and characters above 127, skip the search
                ' and keep their default behaviour.
                Case key < 32 Or key > 127
                    Exit Sub
            End Select

            ' Marked handled before searching, so the typed character never enters the box even
            ' when no item matches.
            e.Handled = True

            With cbo

                'handle typeahead for all but the typed letter
                'in cases where there are multiple 
                For num = index + 1 To .Items.Count - 1
                    If .Items(num).ToString.ToLower.StartsWith(text) Then
                        ' Setting the text selects that item, so the next key press searches on
                        ' from it. On cboType this also fires the type-change reload.
                        .Text = .Items(num).ToString
                        found = True
                        Exit For
                    End If
                Next
                If Not found Then
                    For num = 0 To index
                        If .Items(num).ToString.ToLower.StartsWith(text) Then
                            .Text = .Items(num).ToString
                            found = True
                            Exit For
                        End If
                    Next
                End If
                If found Then .SelectAll()

            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Reloads From and To for the chosen type; "weight" uses MASS_VALUES. A blank type changes
    ''' nothing. An unknown type keeps the old lists but still blanks the fields.
    ''' </summary>
    Private Sub UpdateMeasurementValues(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboType.SelectedIndexChanged

        Dim type As String = cboType.Text
        Dim std() As String = Nothing
        Dim values As String = ""

        Try

            If type.Length > 0 Then

                Select Case type.ToLower
                    Case "length"
                        values = LENGTH_VALUES
                    Case "area"
                        values = AREA_VALUES
                    Case "weight"
                        values = MASS_VALUES
                    Case "volume"
                        values = VOLUME_VALUES
                    Case "speed"
                        values = SPEED_VALUES
                    Case "power"
                        values = POWER_VALUES
                    Case "temperature"
                        values = TEMPERATURE_VALUES
                    Case Else
                        values = ""
                End Select

                If values.Length > 0 Then

                    std = Split(values, CChar(_delimPipe))

                    Dim num As Integer = 0

                    ' Both lists get identical contents in the same order.
                    cboFrom.Items.Clear()
                    cboTo.Items.Clear()

                    For num = 0 To std.GetUpperBound(0)
                        cboFrom.Items.Add(std(num))
                        cboTo.Items.Add(std(num))
                    Next

                End If

                ' Blanked so units and numbers from the previous type cannot feed the next
                ' conversion.
                cboFrom.Text = ""
                cboTo.Text = ""
                txtNumber.Text = ""
                txtResults.Text = ""

            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            std = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Five different user actions all route to the parameterless CalculateConversion, including
    ''' closing the type drop-down.
    ''' </summary>
    Private Sub CalculateConversion(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboType.DropDownClosed, cboFrom.DropDownClosed, txtNumber.LostFocus, cboTo.DropDownClosed, btnMeasureConvert.Click
        CalculateConversion()
    End Sub

#End Region

End Class
