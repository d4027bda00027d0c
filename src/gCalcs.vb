Friend NotInheritable Class gCalcs
    Friend Shared Function ReplaceFieldNamesWithValues(ByRef dRow As DataRow, ByRef flds As String(), ByRef fmts As String(), ByVal formula As String, ByVal a As Boolean, ByVal b As Boolean) As String
        Throw New NotImplementedException("PLACEHOLDER")
    End Function
    Friend Shared Function EvaluateFieldFormula(ByVal formula As String, ByVal currentValue As String, ByVal recordKeyID As String, ByVal fieldType As String) As String
        Throw New NotImplementedException("PLACEHOLDER")
    End Function
End Class
