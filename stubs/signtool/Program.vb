''' <summary>
''' STAND-IN for the Windows SDK's signtool.exe, which can't be had here (nor a signing certificate).
''' It signs nothing: for "sign ... /n <company> <file>", as dlgCodeSign.RunSigner sends it, it writes
''' one line naming the file, the company and the file's SHA-256.
''' </summary>
Module Program

    Function Main(args As String()) As Integer
        Dim company As String = ""
        For i As Integer = 0 To args.Length - 2
            If args(i).ToLower = "/n" Then company = args(i + 1)
        Next
        If args.Length < 2 OrElse args(0).ToLower <> "sign" Then
            Console.Error.WriteLine("Usage: signtool sign [options] /n <company> <file>")
            Return 1
        End If
        Dim fileToSign As String = args(args.Length - 1)
        Try
            Using sha As Security.Cryptography.SHA256 = Security.Cryptography.SHA256.Create(),
                  fs As IO.FileStream = IO.File.OpenRead(fileToSign)
                Dim hash As String = BitConverter.ToString(sha.ComputeHash(fs)).Replace("-", "")
                Console.WriteLine("Not signed (stand-in): " & fileToSign & " | Company: " & company & " | SHA-256: " & hash)
            End Using
            Return 0
        Catch ex As Exception
            Console.Error.WriteLine("SignTool Error: " & ex.Message)
            Return 1
        End Try
    End Function

End Module
