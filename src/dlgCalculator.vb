Friend Class dlgCalculator
    Inherits Form
    Friend Function ShowCalculator(ByVal currentValue As String) As String
        Throw New NotImplementedException("PLACEHOLDER")
    End Function
End Class
