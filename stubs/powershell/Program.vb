''' <summary>
''' STAND-IN for Windows PowerShell (powershell.exe), which can't be had here. It carries out the
''' one command gAdmin.CopyExeToAppFolder sends: Copy-Item -Path <file> -Destination <folder> -Force,
''' copying the file into the folder (or onto the file named as the destination). Anything else is
''' refused on standard error.
''' </summary>
Module Program

    Function Main(args As String()) As Integer
        Dim cmd As String = String.Join(" ", args).Replace("""", "")
        Dim m = Text.RegularExpressions.Regex.Match(cmd, "^\s*Copy-Item\s+-Path\s+(.+?)\s+-Destination\s+(.+?)\s+-Force\s*$")
        If Not m.Success Then
            Console.Error.WriteLine("The stand-in runs only: Copy-Item -Path <file> -Destination <folder> -Force")
            Return 1
        End If
        Try
            Dim source As String = m.Groups(1).Value
            Dim target As String = m.Groups(2).Value
            If target.EndsWith("\") OrElse target.EndsWith("/") OrElse IO.Directory.Exists(target) Then
                target = target.TrimEnd("\"c, "/"c) & "/" & IO.Path.GetFileName(source)
            End If
            IO.File.Copy(source, target, True)
            Return 0
        Catch ex As Exception
            Console.Error.WriteLine("Copy-Item: " & ex.Message)
            Return 1
        End Try
    End Function

End Module
