Friend Class cPrintCalendar
    Inherits System.Drawing.Printing.PrintDocument
    Friend ReportTitlePrePend As String
    Friend ReportTitleAppend As String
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
    Friend Sub New(ByVal grid As DataGridView)
    End Sub
    Friend Sub PrintPreview()
        Throw New NotImplementedException("PLACEHOLDER")
    End Sub
End Class
