''' <summary>
''' STAND-IN for Microsoft Excel's automation object (ProgId "Excel.Application"), which can't be
''' had here. It has only the members ctrlFileSearch.ReadTextFromExcel calls: the display switches,
''' Workbooks.Open, Worksheets (1-based) with Name and UsedRange, the range's Rows.Count,
''' Columns.Count and Value (a 1-based two-dimensional array of the cells), Close and Quit.
''' Workbooks (.xlsx, .xlsm) are read through ClosedXML.
''' </summary>
<Runtime.InteropServices.ProgId("Excel.Application")>
Public Class ExcelApplication
    Public Property DisplayAlerts As Boolean = True
    Public Property ScreenUpdating As Boolean = True
    Public Property Visible As Boolean = False
    Public Property AskToUpdateLinks As Boolean = True
    Public ReadOnly Property Workbooks As New ExcelWorkbooks

    Public Sub Quit()
        For Each wb As ExcelWorkbook In Workbooks.Opened
            wb.Close(False)
        Next
        Workbooks.Opened.Clear()
    End Sub
End Class

Public Class ExcelWorkbooks
    Friend ReadOnly Opened As New List(Of ExcelWorkbook)

    Public Function Open(ByVal Filename As String) As ExcelWorkbook
        ' ClosedXML reads only Open XML workbooks, so a legacy .xls or a .csv fails here, which
        ' Excel would open.
        Dim wb As New ExcelWorkbook(New ClosedXML.Excel.XLWorkbook(Filename))
        Opened.Add(wb)
        Return wb
    End Function
End Class

Public Class ExcelWorkbook
    Private ReadOnly _book As ClosedXML.Excel.XLWorkbook
    Public ReadOnly Property Worksheets As New ExcelSheets

    Friend Sub New(ByVal book As ClosedXML.Excel.XLWorkbook)
        _book = book
        For Each ws As ClosedXML.Excel.IXLWorksheet In book.Worksheets
            Worksheets.Items.Add(New ExcelWorksheet(ws))
        Next
    End Sub

    Public Sub Close(Optional ByVal SaveChanges As Boolean = False)
        ' SaveChanges is ignored and nothing is ever written back, unlike Excel, which saves the
        ' workbook when it is True.
        _book.Dispose()
    End Sub
End Class

Public Class ExcelSheets
    Friend ReadOnly Items As New List(Of ExcelWorksheet)

    Public ReadOnly Property Count As Integer
        Get
            Return Items.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Integer) As ExcelWorksheet
        Get
            Return Items(Index - 1)
        End Get
    End Property
End Class

Public Class ExcelWorksheet
    Private ReadOnly _sheet As ClosedXML.Excel.IXLWorksheet

    Friend Sub New(ByVal sheet As ClosedXML.Excel.IXLWorksheet)
        _sheet = sheet
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return _sheet.Name
        End Get
    End Property

    Public ReadOnly Property UsedRange As ExcelRange
        Get
            Return New ExcelRange(If(_sheet.RangeUsed(), _sheet.Range(1, 1, 1, 1)))
        End Get
    End Property
End Class

Public Class ExcelRange
    Private ReadOnly _range As ClosedXML.Excel.IXLRange

    Friend Sub New(ByVal range As ClosedXML.Excel.IXLRange)
        _range = range
    End Sub

    Public ReadOnly Property Rows As ExcelCount
        Get
            Return New ExcelCount(_range.RowCount())
        End Get
    End Property

    Public ReadOnly Property Columns As ExcelCount
        Get
            Return New ExcelCount(_range.ColumnCount())
        End Get
    End Property

    ''' <summary>The cells' values, indexed (row, column) from 1 as Excel hands them back.</summary>
    Public ReadOnly Property Value(Optional ByVal RangeValueDataType As Object = Nothing) As Object
        Get
            Dim rowCount As Integer = _range.RowCount()
            Dim colCount As Integer = _range.ColumnCount()
            ' This always returns a two-dimensional array, even for a one-cell range, where
            ' Excel's Value gives the single cell's value.
            Dim cells As Array = Array.CreateInstance(GetType(Object), New Integer() {rowCount, colCount}, New Integer() {1, 1})
            For r As Integer = 1 To rowCount
                For c As Integer = 1 To colCount
                    Dim v As ClosedXML.Excel.XLCellValue = _range.Cell(r, c).Value
                    If v.IsNumber Then
                        cells.SetValue(v.GetNumber(), r, c)
                    ElseIf v.IsBoolean Then
                        cells.SetValue(v.GetBoolean(), r, c)
                    ElseIf v.IsDateTime Then
                        cells.SetValue(v.GetDateTime(), r, c)
                    ElseIf Not v.IsBlank Then
                        cells.SetValue(v.ToString(), r, c)
                    End If
                Next
            Next
            Return cells
        End Get
    End Property
End Class

Public Class ExcelCount
    Public ReadOnly Property Count As Integer

    Friend Sub New(ByVal n As Integer)
        Count = n
    End Sub
End Class
