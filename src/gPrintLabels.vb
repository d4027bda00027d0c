''' <summary>
''' Prints a record form's rows as labels: dlgPrintLabels gives the options, each row fills the template's
''' [Field] placeholders as the dialog's preview does, and the labels are laid out on the chosen sheet, in a
''' preview or straight to the printer.
''' </summary>
Friend NotInheritable Class gPrintLabels
    Private Shared WithEvents labelDoc As Printing.PrintDocument
    ' What the label document's print handlers read: the labels, the sheet (columns, rows, label width
    ' and height), font, colour, the first sheet's start position, and the next label and position.
    Private Shared _labels As List(Of String)
    Private Shared _sheet() As Single
    Private Shared _labelFont As Font
    Private Shared _labelColor As Color
    Private Shared _startPosition As Integer
    Private Shared _nextLabel As Integer
    Private Shared _position As Integer

    ''' <summary>
    ''' Shows the label options and prints the labels of filteredTbl (or of currentRow alone when the dialog
    ''' asks for the current record only), starting on the chosen position of the first sheet.
    ''' </summary>
    Friend Shared Sub PrintLabelsFromForm(ByVal filteredTbl As DataTable, ByVal currentRow As DataRow, ByVal font As Font, ByVal fldNames As Object, ByVal fldTypes As Object, ByVal fldFormats As Object, ByVal tableName As String, ByVal defaultTemplate As String)
        Dim dlg As New dlgPrintLabels
        Dim params() As Object = Nothing
        labelDoc = New Printing.PrintDocument

        Try
            If dlg.ShowPrintOptions(currentRow, params, tableName, CStr(fldNames), CStr(fldTypes), CStr(fldFormats), defaultTemplate) Then
                ' params: margins (Right|Left|Top|Bottom), preview, template, copies, label type, start
                ' position, font, ARGB colour, unique labels, current record only.
                Dim margins() As String = CStr(params(0)).Split("|"c)
                _labelFont = CType(params(6), Font)
                If _labelFont Is Nothing Then _labelFont = font
                _labelColor = Color.FromArgb(CInt(params(7)))
                _labels = FillLabels(filteredTbl, currentRow, CStr(fldNames), CStr(fldTypes), CStr(params(2)), CInt(params(3)), CBool(params(8)), CBool(params(9)))

                ' Columns, rows and label size (hundredths of an inch) of the sheets dlgPrintLabels offers.
                Select Case CStr(params(4)).ToLower
                    Case "return address (80)"
                        _sheet = {4, 20, 175, 50}
                    Case "return address (60)"
                        _sheet = {4, 15, 175, 66.7F}
                    Case "shipping (10)"
                        _sheet = {2, 5, 400, 200}
                    Case "shipping (6)"
                        _sheet = {2, 3, 400, 350}
                    Case "price tags"
                        _sheet = {5, 10, 125, 100}
                    Case Else
                        _sheet = {3, 10, 262.5F, 100}
                End Select

                _startPosition = CInt(params(5)) - 1
                labelDoc.DocumentName = tableName.Replace("_", " ") & " Labels"
                labelDoc.PrinterSettings = dlg.CurrentPrinterSettings
                labelDoc.DefaultPageSettings = dlg.CurrentPageSettings
                labelDoc.DefaultPageSettings.Landscape = False
                labelDoc.DefaultPageSettings.Margins = New Printing.Margins(CInt(margins(1)), CInt(margins(0)), CInt(margins(2)), CInt(margins(3)))

                If CBool(params(1)) Then
                    Dim preview As New dlgPrintPreview
                    preview.Document = labelDoc
                    preview.WindowState = FormWindowState.Maximized
                    preview.OpenPage()
                    preview.Dispose()
                Else
                    labelDoc.PrintController = New PrinterPageController
                    labelDoc.Print()
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            labelDoc.Dispose()
            dlg.Dispose()
        End Try
    End Sub

    Private Shared Sub labelDoc_BeginPrint(sender As Object, e As Printing.PrintEventArgs) Handles labelDoc.BeginPrint
        _nextLabel = 0
        _position = _startPosition
    End Sub

    Private Shared Sub labelDoc_PrintPage(sender As Object, e As Printing.PrintPageEventArgs) Handles labelDoc.PrintPage
        ' The first and last labels sit on the margin corners; the others are spread evenly between them.
        Dim cols As Integer = CInt(_sheet(0))
        Dim rows As Integer = CInt(_sheet(1))
        Dim stepX As Single = (e.MarginBounds.Width - _sheet(2)) / (cols - 1)
        Dim stepY As Single = (e.MarginBounds.Height - _sheet(3)) / (rows - 1)
        Dim format As New StringFormat
        format.LineAlignment = StringAlignment.Center

        Using ink As New SolidBrush(_labelColor)
            While _nextLabel < _labels.Count AndAlso _position < cols * rows
                Dim box As New RectangleF(e.MarginBounds.Left + (_position Mod cols) * stepX + 8,
                                          e.MarginBounds.Top + (_position \ cols) * stepY,
                                          Math.Min(_sheet(2), stepX) - 16, Math.Min(_sheet(3), stepY))
                e.Graphics.DrawString(_labels(_nextLabel), _labelFont, ink, box, format)
                _nextLabel += 1
                _position += 1
            End While
        End Using

        _position = 0
        e.HasMorePages = (_nextLabel < _labels.Count)
    End Sub

    ''' <summary>
    ''' One text per label: the template filled from each row, each repeated copies times; with
    ''' uniqueLabels a text already listed is skipped.
    ''' </summary>
    Private Shared Function FillLabels(ByVal filteredTbl As DataTable, ByVal currentRow As DataRow, ByVal fldNames As String, ByVal fldTypes As String, ByVal template As String, ByVal copies As Integer, ByVal uniqueLabels As Boolean, ByVal currentOnly As Boolean) As List(Of String)
        Dim labels As New List(Of String)
        Dim flds() As String = fldNames.Split("|"c)
        Dim typs() As String = fldTypes.Split("|"c)
        Dim rows As New List(Of DataRow)

        Try
            If currentOnly Then
                rows.Add(currentRow)
            Else
                rows.AddRange(filteredTbl.Rows.Cast(Of DataRow))
            End If

            For Each row As DataRow In rows
                Dim s As String = template
                For i As Integer = 0 To flds.GetUpperBound(0)
                    If row.Table.Columns.Contains(flds(i)) Then
                        Dim line As String = row(flds(i)).ToString
                        If line.Length > 0 Then line = FormatValueForReplacement(line, typs(i))
                        s = s.Replace("[" & flds(i) & "]", line)
                    End If
                Next
                ' As in the dialog's preview: an empty line or blank field leaves no gap.
                s = s.Replace(vbCrLf & vbCrLf, vbCrLf)
                s = s.TrimEnd(vbCrLf.ToCharArray())

                If Not (uniqueLabels AndAlso labels.Contains(s)) Then
                    For copy As Integer = 1 To copies
                        labels.Add(s)
                    Next
                End If
            Next

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return labels
    End Function

    ''' <summary>
    ''' Formats a field's value for a label by its field type: dates as short dates, whole numbers with
    ''' "n0" and decimals with "n2" (gData.TranslateSystemTypeToCustom); text is left as it is.
    ''' </summary>
    Friend Shared Function FormatValueForReplacement(ByVal value As String, ByVal fieldType As String) As String
        Dim result As String = value

        Try
            result = gUtils.FormatDisplayText(value, gData.TranslateSystemTypeToCustom(fieldType, True))

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try

        Return result
    End Function

End Class
