Friend Class dlgCalendar
    Inherits Form
    Friend Function ShowCalendar(ByVal currentDate As String, ByVal endDate As String) As String
        Throw New NotImplementedException("PLACEHOLDER")
    End Function
End Class
