Friend NotInheritable Class gExcel
    ''' <summary>
    ''' True when excel.exe is found under the same folders where gUtils.WordExists looks for Word.
    ''' </summary>
    Friend Shared Function ExcelExists() As Boolean
        Dim result As Boolean = False
        Dim testPathsRaw As String = "C:\Users\" & Environment.UserName & "\AppData\Local\Microsoft\WindowsApps\|C:\Program Files\Microsoft Office\|C:\Program Files (x86)\Microsoft Office\"

        Try
            For Each testPath As String In testPathsRaw.Split("|"c)
                If IO.Directory.Exists(testPath) Then
                    If IO.Directory.GetFiles(testPath, "excel.exe", IO.SearchOption.AllDirectories).Length > 0 Then
                        result = True
                        Exit For
                    End If
                End If
            Next
        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try

        Return result
    End Function
    Friend Shared Function ExportData(ByVal tbl As DataTable, ByRef filePath As String, ByVal a As Boolean, ByVal b As Boolean, ByVal c As Boolean, ByVal sheetName As String) As Integer
        Throw New NotImplementedException("PLACEHOLDER")
    End Function
    Friend Shared Function ReadSpreadsheet(ByVal filePath As String, ByVal sheetName As String, ByVal a As Integer, ByVal b As Boolean) As DataTable
        Throw New NotImplementedException("PLACEHOLDER")
    End Function
End Class
