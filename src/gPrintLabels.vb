Friend NotInheritable Class gPrintLabels
    Friend Shared Sub PrintLabelsFromForm(ByVal filteredTbl As DataTable, ByVal currentRow As DataRow, ByVal font As Font, ByVal fldNames As Object, ByVal fldTypes As Object, ByVal fldFormats As Object, ByVal tableName As String, ByVal defaultTemplate As String)
        Throw New NotImplementedException("PLACEHOLDER")
    End Sub
    Friend Shared Function FormatValueForReplacement(ByVal value As String, ByVal fieldType As String) As String
        Throw New NotImplementedException("PLACEHOLDER")
    End Function
End Class
