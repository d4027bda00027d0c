''' <summary>
''' Prints the calendar grid of gPrintCalendar, one month a page: the title with the page's month and
''' year, the weekday header, the week rows with the days of other months shaded, and the footer. A
''' "[[NEW PAGE]]" row starts the next month and is not printed, nor is the grid's empty new row.
''' </summary>
Friend Class cPrintCalendar
    Inherits System.Drawing.Printing.PrintDocument

    Friend ReportTitlePrePend As String
    Friend ReportTitleAppend As String
    ''' <summary>left|centre|right; "pageno" and "shortdate" are replaced.</summary>
    Friend FooterText As String
    Friend GridFont As Font
    Friend TitleFont As Font
    Friend OtherMonthColor As Color
    Friend ColumnHeaderColor As Color
    Friend StartMonth As Integer
    Friend StartYear As Integer
    Friend PrintGridLines As Boolean
    Friend CompressToPage As Boolean
    Friend RepeatColumnHeadings As Boolean

    Private _grid As DataGridView
    Private _months As New List(Of List(Of DataGridViewRow))
    Private _pageIndex As Integer = 0

    Friend Sub New(ByVal grid As DataGridView)
        _grid = grid
    End Sub

    ''' <summary>
    ''' Shows the calendar in the print preview; returns when the preview is closed.
    ''' </summary>
    Friend Sub PrintPreview()
        Dim preview As New dlgPrintPreview
        Try
            preview.Document = Me
            preview.WindowState = FormWindowState.Maximized
            preview.OpenPage()
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            preview.Dispose()
        End Try
    End Sub

    Private Sub cPrintCalendar_BeginPrint(sender As Object, e As Printing.PrintEventArgs) Handles Me.BeginPrint
        ' Splits the grid's rows into months at each new-page row.
        _pageIndex = 0
        _months.Clear()
        _months.Add(New List(Of DataGridViewRow))
        For Each row As DataGridViewRow In _grid.Rows
            If row.IsNewRow Then Continue For
            If CStr(row.Cells(0).Value) = "[[NEW PAGE]]" Then
                _months.Add(New List(Of DataGridViewRow))
            Else
                _months(_months.Count - 1).Add(row)
            End If
        Next
    End Sub

    Private Sub cPrintCalendar_PrintPage(sender As Object, e As Printing.PrintPageEventArgs) Handles Me.PrintPage
        Try
            Dim g As Graphics = e.Graphics
            Dim area As Rectangle = e.MarginBounds
            Dim pageMonth As Date = DateSerial(StartYear, StartMonth + _pageIndex, 1)
            Dim weeks As List(Of DataGridViewRow) = _months(_pageIndex)
            Dim centred As New StringFormat
            centred.Alignment = StringAlignment.Center
            centred.LineAlignment = StringAlignment.Center

            ' Title
            Dim title As String = (ReportTitlePrePend & " " & Format(pageMonth, "MMMM yyyy") & " " & ReportTitleAppend).Trim
            Dim top As Single = area.Top
            g.DrawString(title, TitleFont, Brushes.Black, New RectangleF(area.Left, top, area.Width, TitleFont.GetHeight(g) * 1.5F), centred)
            top += TitleFont.GetHeight(g) * 1.5F

            ' Footer: left|centre|right
            Dim footer() As String = (FooterText & "||").Split("|"c)
            Dim footerHeight As Single = GridFont.GetHeight(g) * 1.5F
            Dim footerBox As New RectangleF(area.Left, area.Bottom - footerHeight, area.Width, footerHeight)
            For i As Integer = 0 To 2
                Dim text As String = footer(i).Replace("pageno", "Page " & (_pageIndex + 1).ToString).Replace("shortdate", Date.Today.ToShortDateString)
                Dim place As New StringFormat
                place.Alignment = CType(i, StringAlignment)
                place.LineAlignment = StringAlignment.Center
                g.DrawString(text, GridFont, Brushes.Black, footerBox, place)
            Next

            ' Column widths: the page width in seven when compressed, else the grid's own.
            Dim widths(_grid.ColumnCount - 1) As Single
            For c As Integer = 0 To _grid.ColumnCount - 1
                widths(c) = _grid.Columns(c).Width
                If CompressToPage Then widths(c) = CSng(area.Width / _grid.ColumnCount)
            Next

            ' Weekday header
            If RepeatColumnHeadings OrElse _pageIndex = 0 Then
                Dim headerHeight As Single = GridFont.GetHeight(g) * 1.5F
                Dim left As Single = area.Left
                Using headerBrush As New SolidBrush(ColumnHeaderColor)
                    For c As Integer = 0 To _grid.ColumnCount - 1
                        Dim cell As New RectangleF(left, top, widths(c), headerHeight)
                        g.FillRectangle(headerBrush, cell)
                        If PrintGridLines Then g.DrawRectangle(Pens.Black, cell.X, cell.Y, cell.Width, cell.Height)
                        g.DrawString(_grid.Columns(c).HeaderText, GridFont, Brushes.Black, cell, centred)
                        left += widths(c)
                    Next
                End Using
                top += headerHeight
            End If

            ' Week rows; the first shown day is the Sunday before the 1st (a week earlier when the 1st is
            ' a Sunday), as gPrintCalendar fills them.
            Dim day As Date = pageMonth.AddDays(-Weekday(pageMonth, FirstDayOfWeek.Sunday) + 1)
            If day = pageMonth Then day = day.AddDays(-7)
            Dim pageRowHeight As Single = (area.Bottom - footerHeight - top) / weeks.Count
            Using otherBrush As New SolidBrush(OtherMonthColor)
                For Each row As DataGridViewRow In weeks
                    Dim rowHeight As Single = row.Height
                    If CompressToPage Then rowHeight = pageRowHeight
                    Dim left As Single = area.Left
                    For c As Integer = 0 To _grid.ColumnCount - 1
                        Dim cell As New RectangleF(left, top, widths(c), rowHeight)
                        If day.Month <> pageMonth.Month Then g.FillRectangle(otherBrush, cell)
                        If PrintGridLines Then g.DrawRectangle(Pens.Black, cell.X, cell.Y, cell.Width, cell.Height)
                        cell.Inflate(-4, -2)
                        g.DrawString(CStr(row.Cells(c).Value), GridFont, Brushes.Black, cell)
                        left += widths(c)
                        day = day.AddDays(1)
                    Next
                    top += rowHeight
                Next
            End Using

            _pageIndex += 1
            e.HasMorePages = (_pageIndex < _months.Count)

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

End Class
