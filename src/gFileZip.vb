Imports System.IO
Imports System.IO.Compression

''' <summary>
''' Zips and unzips files and folders with System.IO.Compression.
''' </summary>
Friend NotInheritable Class gFileZip

    ''' <summary>
    ''' Writes the first file in the zip to exactly outFile, replacing an older one. The file keeps
    ''' the entry's date, which the updater compares with the running program's date.
    ''' </summary>
    Friend Shared Sub UncompressFile(ByVal zipPath As String, ByVal outFile As String)
        Try
            Using archive As ZipArchive = ZipFile.OpenRead(zipPath)
                For Each entry As ZipArchiveEntry In archive.Entries
                    If entry.Name.Length > 0 Then
                        entry.ExtractToFile(outFile, True)
                        Exit For
                    End If
                Next
            End Using
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Zips the folder with its subfolders into one zip, replacing an existing zip. A file that
    ''' cannot be read, such as one in use, is logged and left out.
    ''' </summary>
    Friend Shared Function CompressFolder(ByVal folder As String, ByVal zipPath As String) As Boolean
        Dim result As Boolean = False

        Try
            If File.Exists(zipPath) Then File.Delete(zipPath)
            Dim root As String = Path.GetFullPath(folder).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
            Using archive As ZipArchive = ZipFile.Open(zipPath, ZipArchiveMode.Create)
                For Each filePath As String In Directory.GetFiles(root, "*", SearchOption.AllDirectories)
                    Try
                        archive.CreateEntryFromFile(filePath, filePath.Substring(root.Length).Replace(Path.DirectorySeparatorChar, "/"c))
                    Catch ex As IOException
                        gLogs.WriteToLog(ex, False, filePath)
                    End Try
                Next
            End Using
            result = True
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Unzips every entry into the folder, keeping the entries' subfolders and replacing files
    ''' already there.
    ''' </summary>
    Friend Shared Function UncompressFolder(ByVal zipPath As String, ByVal folder As String) As Boolean
        Dim result As Boolean = False

        Try
            Using archive As ZipArchive = ZipFile.OpenRead(zipPath)
                For Each entry As ZipArchiveEntry In archive.Entries
                    Dim target As String = Path.Combine(folder, entry.FullName)
                    Directory.CreateDirectory(Path.GetDirectoryName(target))
                    If entry.Name.Length > 0 Then entry.ExtractToFile(target, True)
                Next
            End Using
            result = True
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try

        Return result
    End Function

End Class
