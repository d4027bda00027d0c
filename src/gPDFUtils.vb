Friend NotInheritable Class gPDFUtils
    Friend Shared Function CombineFiles(ByVal fullFileNames As ArrayList, ByVal newFilename As String) As Boolean
        Throw New NotImplementedException("PLACEHOLDER")
    End Function
End Class
