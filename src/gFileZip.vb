Friend NotInheritable Class gFileZip
    Friend Shared Sub UncompressFile(ByVal zipPath As String, ByVal outFile As String)
        Throw New NotImplementedException("PLACEHOLDER")
    End Sub
    Friend Shared Function CompressFolder(ByVal folder As String, ByVal zipPath As String) As Boolean
        Throw New NotImplementedException("PLACEHOLDER")
    End Function
    Friend Shared Function UncompressFolder(ByVal zipPath As String, ByVal folder As String) As Boolean
        Throw New NotImplementedException("PLACEHOLDER")
    End Function
End Class
