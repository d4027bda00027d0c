''' <summary>
''' Builds a seven-column DataGridView that holds each month as a block of week rows and passes it
''' to cPrintCalendar for a print preview.
''' </summary>
Friend Class gPrintCalendar
    Private Shared WithEvents dbCalendarPrt As cPrintCalendar
    'Define NewPageTag
    Private Shared _newPageTag As String = "[[NEW PAGE]]"

    'Prints a calendar using source table
    Friend Shared Sub PrintCalendar(ByRef dtTbl As DataTable, ByVal dateField As String, _
        ByVal subjectField As String, ByVal calendarTitle As String, ByVal startMonth As Integer, _
        ByVal startYear As Integer, ByVal pgOrient As String, ByVal headerBackcolor As Color, _
        ByVal otherMonthColor As Color, ByVal tableName As String)

        Dim strFldNames() As String = Nothing
        Dim strFieldName As String = ""

        Dim dataGrid As New DataGridView
        Dim prtSettings As New Printing.PrinterSettings
        Dim pageSettings As New Printing.PageSettings
        Dim dlgPrintCalendar As New dlgPrintCalendar
        Dim defaultFont As New Font("Arial", 11, FontStyle.Regular)
        Dim titleFont As New Font("Arial", 18, FontStyle.Bold)

        'Print Calendar using DataGrid
        Try
            'Fill dategrid with data
            If FillCalendarGrid(dataGrid, dtTbl, startMonth, startYear, dateField, subjectField, defaultFont) Then

                'Set orientation
                prtSettings.DefaultPageSettings.Landscape = (pgOrient = "Landscape")

                'Set customized parameters
                With pageSettings
                    ' Only the exact string "Landscape" gives landscape; any other value,
                    ' including different casing, prints portrait.
                    .Landscape = (pgOrient = "Landscape")
                    ' Margins are in hundredths of an inch, so 50 is half an inch on every side.
                    .Margins.Left = 50
                    .Margins.Right = 50
                    .Margins.Top = 50
                    .Margins.Bottom = 50
                End With


                'Temporary Code
                dbCalendarPrt = New cPrintCalendar(dataGrid)


                With dbCalendarPrt

                    'Set Report Properties
                    .ReportTitlePrePend = calendarTitle
                    .ReportTitleAppend = ""
                    .FooterText = "pageno||shortdate"
                    .GridFont = defaultFont
                    .TitleFont = titleFont
                    .OtherMonthColor = otherMonthColor
                    .ColumnHeaderColor = headerBackcolor
                    ' startMonth and startYear now hold the first month found in the data, because
                    ' FillCalendarGrid overwrote them by reference.
                    .StartMonth = startMonth
                    .StartYear = startYear

                    'Set Printer Settings, set above
                    .PrinterSettings = prtSettings
                    .DefaultPageSettings = pageSettings

                    .PrintGridLines = True
                    .CompressToPage = True
                    .RepeatColumnHeadings = True

                    .PrintPreview()

                    .Dispose()

                End With
            End If

        Catch ex As Exception
            ' Errors are logged and not rethrown, so the caller gets no sign that nothing was
            ' shown.
            gLogs.WriteErrorLog("PrintCalendar Failed" & vbCrLf & ex.Message & vbCrLf & ex.ToString, "", True)
        Finally

            strFldNames = Nothing
            dataGrid.Dispose()
            dlgPrintCalendar.Dispose()
            defaultFont.Dispose()
            titleFont.Dispose()
            dataGrid = Nothing
            prtSettings = Nothing
            pageSettings = Nothing
        End Try

    End Sub

    'Fills a datagrid in a calendar structure.
    Private Shared Function FillCalendarGrid(ByRef dataGrid As DataGridView, _
    ByRef dtTbl As DataTable, ByRef startMonth As Integer, ByRef startYear As Integer, _
    ByVal dateField As String, ByVal subjectField As String, ByVal gridFont As Font) As Boolean

        'Loop through the data to find the min and max date,
        'collect the first day of every month in that range (sorted)
        'and then fill the resulting grid.

        FillCalendarGrid = True

        ' Holds the first day of every month from the earliest to the latest entry, one Date per
        ' month.
        Dim arrDates As New ArrayList
        Dim strHeaderText As String = ""
        Dim blnNewMonth As Boolean = False
        ' The low starts above and the high below any expected date, so the first real date
        ' replaces both. With no usable dates, the year loop below never runs and no month rows
        ' are built.
        Dim dateLow As Date = DateSerial(2200, 1, 1)
        Dim dateHigh As Date = DateSerial(2000, 1, 1)
        Dim dateIterate As Date = DateSerial(2000, 1, 1)
        Dim dateCurrentRowStart As Date = DateSerial(2000, 1, 1)
        Dim prtSettings As New Printing.PrinterSettings
        ' rowNo is the index of the last row added, so starting at -1 makes the first Rows.Add map
        ' to index 0.
        Dim rowNo As Integer = -1
        Dim colWidth As Integer = 0
        Dim eventCount As Integer = 0
        Dim eventText As String = ""
        Dim oRow As New DataGridViewRow
        Dim dayNo As String = ""
        Dim rowMaxDate As Date = dateCurrentRowStart
        Dim rowNoIdx As Integer = 0
        Dim dayIdx As Integer = 0
        Dim dayCount As Integer = 0
        Dim loopYrNo As Integer = 0
        Dim loopMonthNo As Integer = 0
        Dim loopStartMonth As Integer = 0
        Dim loopEndMonth As Integer = 0

        Try
            'Loop through datasource table to get the date range
            With dtTbl
                For rowNoIdx = 0 To .Rows.Count - 1

                    'Only use rows that have values
                    If Not IsNothing(.Rows(rowNoIdx).Item(dateField)) Then
                        ' DBNull passes the IsNothing test but converts to an empty string, so
                        ' empty and null dates are both skipped here.
                        If Not (.Rows(rowNoIdx).Item(dateField).ToString.Length = 0) Then

                            'Get min and max date from the entire range of data.
                            dateIterate = CDate(.Rows(rowNoIdx).Item(dateField))

                            'If date is less than the last lowest date - set as new lowest date.
                            If dateIterate < dateLow Then
                                dateLow = dateIterate
                            End If

                            If dateIterate > dateHigh Then
                                dateHigh = dateIterate
                            End If

                        End If
                    End If
                Next
            End With

            'Set start months
            loopStartMonth = 0
            loopEndMonth = 0

            'Loop through months and years based on upper/lower bounds.
            For loopYrNo = Year(dateLow) To Year(dateHigh)
                'If year is the year of the lowest date
                If loopYrNo = Year(dateLow) Then
                    ' Only the first and last years are clipped to the data's months. For example,
                    ' March 2023 to February 2024 gives March to December and January to February,
                    ' which is 12 months.
                    loopStartMonth = Month(dateLow)
                Else
                    loopStartMonth = 1
                End If
                If loopYrNo = Year(dateHigh) Then
                    loopEndMonth = Month(dateHigh)
                Else
                    loopEndMonth = 12
                End If

                For loopMonthNo = loopStartMonth To loopEndMonth

                    'Set the date to the 1st of the month
                    dateCurrentRowStart = DateSerial(loopYrNo, loopMonthNo, 1)

                    'If date not already added to the list then add it
                    If Not arrDates.Contains(dateCurrentRowStart) Then
                        ' Keeps each month's first day in the list once.
                        arrDates.Add(dateCurrentRowStart)
                    End If
                Next
            Next

            'Set the startMonth and startYear that the calendar
            'should start with.
            startMonth = Month(dateLow)
            ' Both values reach the caller through ByRef, replacing whatever was passed in.
            startYear = Year(dateLow)

            'Set default DataGrid Properties
            With dataGrid

                'Remove rows from datagrid
                .RowCount = 1

                'Set Datagrid name to DataGridView1 for easy Identification
                'when calling the PrintRowHeading function of dbDataPrint
                .Name = "DataGridView1"
                .Font = gridFont
                .ForeColor = Color.Black
                .ColumnHeadersVisible = True

                .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

                'Show single cell borders
                .CellBorderStyle = DataGridViewCellBorderStyle.Single

                'Don't show the actual rowgrid header
                .RowHeadersVisible = False

                'Allow word wrap
                .DefaultCellStyle.WrapMode = DataGridViewTriState.True
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft

                'For Calendar - the number of columns does not change.
                'Only rows get added.Calculate cell width
                .ColumnCount = 7

                'Set total width of grid (Mono leaves PrintableArea empty: the paper height stands for it)
                colWidth = prtSettings.DefaultPageSettings.PrintableArea.Height
                If colWidth = 0 Then colWidth = prtSettings.DefaultPageSettings.PaperSize.Height
                colWidth = colWidth - _
                prtSettings.DefaultPageSettings.Margins.Top - _
                prtSettings.DefaultPageSettings.Margins.Bottom

                'Set column width (day columns = width / 7)
                colWidth = (colWidth / 7) - 2

                'Loop through and assign column width and number
                For dayIdx = 0 To .ColumnCount - 1
                    ' The width is the default printer's printable height minus the top and bottom
                    ' margins, divided by 7, less 2. For example, 1100 - 50 - 50 = 1000, 1000 / 7
                    ' = 142.86, minus 2 gives 140.86, which is stored as 141.
                    .Columns(dayIdx).Width = colWidth
                Next

            End With

            'Loop through dates in sequence.
            'Set so that new month comes down a row.

            'Establish first Sunday that exists prior to the Month Start date.
            While Not (Weekday(dateCurrentRowStart, FirstDayOfWeek.Sunday) = 1)
                ' At this point dateCurrentRowStart is the first day of the last month listed, and
                ' stepping back to a Sunday makes the headers run Sunday through Saturday.
                dateCurrentRowStart = DateAdd(DateInterval.Day, -1, dateCurrentRowStart)
            End While

            'Set initial date to dateCurrentRowStart 
            'this serves as the first date cell.
            dateIterate = dateCurrentRowStart

            'Loop through seven columns to set the day headers
            For dayIdx = 0 To 6
                ' Day names come from the current culture.
                strHeaderText = Format(dateIterate, "dddd")
                dataGrid.Columns(dayIdx).HeaderText = strHeaderText
                dataGrid.Columns(dayIdx).Name = strHeaderText
                dataGrid.Columns(dayIdx).DefaultCellStyle.Alignment = _
                DataGridViewContentAlignment.MiddleCenter

                'Add 1 day - PROCESS THROUGH WEEK..
                dateIterate = DateAdd(DateInterval.Day, 1, dateIterate)
            Next

            'Reset rowNo
            rowNo = -1

            'Sort the arrDates array
            arrDates.Sort()

            'Loop through arrDates one Date 
            For loopYrNo = 0 To arrDates.Count - 1

                'Get first date of month
                rowMaxDate = DateSerial(CDate(arrDates(loopYrNo)).Year, CDate(arrDates(loopYrNo)).Month, 1)

                'Subtract 1 day from rowMaxDate.
                rowMaxDate = DateAdd(DateInterval.Day, -1, rowMaxDate)

                'Get start of the first week of month
                dateCurrentRowStart = CDate(arrDates(loopYrNo))

                'Move to Sunday - must equal SUNDAY.
                If Weekday(dateCurrentRowStart, FirstDayOfWeek.Sunday) = 1 Then
                    ' A month that starts on a Sunday begins one week earlier, so its first row
                    ' shows the previous month's last week.
                    dateCurrentRowStart = DateAdd(DateInterval.Day, -7, dateCurrentRowStart)
                Else
                    ' Otherwise the date steps back to the Sunday on or before the 1st.
                    While Not (Weekday(dateCurrentRowStart, FirstDayOfWeek.Sunday) = 1)
                        dateCurrentRowStart = DateAdd(DateInterval.Day, -1, dateCurrentRowStart)
                    End While
                End If

                'Add first Row - Headers
                dataGrid.Rows.Add()

                'Increment row No.
                rowNo += 1

                'Get row item for the month
                oRow = dataGrid.Rows.Item(rowNo)

                ' Every month after the first marks its opening row with the page-break tag in
                ' column 0, which makes each month start on a new page.
                If loopYrNo > 0 Then
                    oRow.Cells(0).Value = _newPageTag
                    '-------------------------------------------------------------
                    'IMPORTANT - Header text appears one below actual text.
                    'Add a blank row to offset for header.
                    dataGrid.Rows.Add()

                    'Reget row item for the month
                    rowNo += 1
                    oRow = dataGrid.Rows.Item(rowNo)
                    '-------------------------------------------------------------
                End If

                'Loop through six rows (weeks)
                For rowNoIdx = 0 To 5

                    'LOOP THROUGH DAY HEADERS
                    For dayIdx = 0 To 6

                        ' The "dd" format gives two digits, and the leading zero is removed below,
                        ' so "05" becomes "5".
                        dayNo = Format(dateCurrentRowStart, "dd")

                        If dayNo.Length > 1 Then
                            If dayNo.StartsWith("0") Then
                                dayNo = dayNo.Substring(1, 1)
                            End If
                        End If

                        'Now loop through matching records and
                        'append them to the day text
                        With dtTbl


                            'Get records matching the current date.
                            Dim rows() As DataRow
                            ' Only entries whose stored date equals the cell's day exactly, at
                            ' midnight, are returned. An entry with a time portion does not match.
                            rows = dtTbl.Select(dateField & " = #" & dateCurrentRowStart.ToString("MM/dd/yyyy", Globalization.CultureInfo.InvariantCulture) & "#")

                            If Not (rows Is Nothing) Then

                                For dayCount = 0 To rows.GetUpperBound(0)

                                    If rows(dayCount).Item(dateField).ToString.Length > 0 Then

                                        'Get only full date.
                                        dateIterate = CDate(rows(dayCount).Item(dateField))


                                        'If the day is the same as the current date
                                        If dateIterate = dateCurrentRowStart Then

                                            'Get the subject text
                                            eventText = rows(dayCount).Item(subjectField).ToString

                                            ' An empty subject adds nothing, so the cell keeps
                                            ' only the day number.
                                            If eventText.Length > 0 Then
                                                'Now append the subject
                                                dayNo &= vbCrLf & eventText
                                            End If

                                        End If

                                    End If

                                Next


                            End If

                        End With

                        'Assign value to day
                        oRow.Cells(dayIdx).Value = dayNo.Replace(vbCrLf & vbCrLf, vbCrLf)

                        'Increment to next date
                        dateCurrentRowStart = DateAdd(DateInterval.Day, 1, dateCurrentRowStart)
                    Next

                    'If not on the last week row or dateCurrentRowStart is before
                    'rowMaxDate then add a new row.
                    If rowNoIdx < 5 Or dateCurrentRowStart < rowMaxDate Then
                        'Add new row - need to increase number
                        dataGrid.Rows.Add()

                        'Increment row No.
                        rowNo += 1

                        'Get row item for the month
                        oRow = dataGrid.Rows.Item(rowNo)
                    End If

                Next

            Next

            'Reset height of cell 
            with dataGrid
                ' Cells hold one line per entry, so rows must grow to show every subject.
                .AutoResizeRows()
            End with

        Catch ex As Exception
            gLogs.WriteErrorLog("FillCalendarGrid Failed" & vbCrLf & ex.Message & vbCrLf & ex.ToString, "", True)
            ' Returning False makes PrintCalendar skip the preview.
            FillCalendarGrid = False
        Finally
            arrDates.Clear()
            prtSettings = Nothing
        End Try


    End Function

End Class
