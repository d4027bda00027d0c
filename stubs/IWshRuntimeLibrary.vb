Namespace Global.IWshRuntimeLibrary
    Friend Class WshShell
        Friend Function CreateShortcut(ByVal path As String) As Object
            Throw New NotImplementedException("PLACEHOLDER")
        End Function
    End Class
    Friend Interface IWshShortcut
        Property TargetPath As String
        Property Arguments As String
        Property WorkingDirectory As String
        Property Description As String
        ReadOnly Property FullName As String
        Property WindowStyle As Integer
    End Interface
    Friend Interface IWshURLShortcut
        Property TargetPath As String
        ReadOnly Property FullName As String
    End Interface
End Namespace
