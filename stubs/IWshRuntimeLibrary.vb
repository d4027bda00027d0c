''' <summary>
''' STAND-IN for Windows Script Host's IWshRuntimeLibrary (WshShell.CreateShortcut), which is a COM
''' library of Windows only. CreateShortcut reads the shortcut file itself: a .url file gives an
''' IWshURLShortcut whose TargetPath is its URL= line; any other file (.lnk) gives an IWshShortcut
''' read from the shell-link binary format (local target path, description, working folder,
''' arguments and show command). A file that is missing or unreadable gives empty values.
''' </summary>
Namespace Global.IWshRuntimeLibrary
    Friend Class WshShell
        Friend Function CreateShortcut(ByVal path As String) As Object
            If path.ToLower.EndsWith(".url") Then
                Dim url As New WshURLShortcut(path)
                If IO.File.Exists(path) Then
                    For Each line As String In IO.File.ReadAllLines(path)
                        If line.Trim.ToUpper.StartsWith("URL=") Then url.TargetPath = line.Trim.Substring(4) : Exit For
                    Next
                End If
                Return url
            End If
            Dim lnk As New WshShortcut(path)
            If IO.File.Exists(path) Then lnk.ReadLinkFile(IO.File.ReadAllBytes(path))
            Return lnk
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

    Friend Class WshURLShortcut : Implements IWshURLShortcut
        Friend Property TargetPath As String = "" Implements IWshURLShortcut.TargetPath
        Friend ReadOnly Property FullName As String Implements IWshURLShortcut.FullName
        Friend Sub New(ByVal path As String)
            FullName = path
        End Sub
    End Class

    Friend Class WshShortcut : Implements IWshShortcut
        Friend Property TargetPath As String = "" Implements IWshShortcut.TargetPath
        Friend Property Arguments As String = "" Implements IWshShortcut.Arguments
        Friend Property WorkingDirectory As String = "" Implements IWshShortcut.WorkingDirectory
        Friend Property Description As String = "" Implements IWshShortcut.Description
        Friend Property WindowStyle As Integer = 1 Implements IWshShortcut.WindowStyle
        Friend ReadOnly Property FullName As String Implements IWshShortcut.FullName
        Friend Sub New(ByVal path As String)
            FullName = path
        End Sub

        ''' <summary>
        ''' Reads a shell link ([MS-SHLLINK]): the 76-byte header (flags at 20, show command at 60),
        ''' the optional ID list, the LinkInfo (local base path + common path suffix) and the string
        ''' data (name, relative path, working folder, arguments), Unicode when flag 0x80 is set.
        ''' </summary>
        Friend Sub ReadLinkFile(ByVal data As Byte())
            If data.Length < 76 OrElse BitConverter.ToInt32(data, 0) <> 76 Then Exit Sub
            Dim flags As Integer = BitConverter.ToInt32(data, 20)
            WindowStyle = BitConverter.ToInt32(data, 60)
            Dim pos As Integer = 76
            If (flags And &H1) <> 0 Then pos += 2 + BitConverter.ToUInt16(data, pos)
            If (flags And &H2) <> 0 Then
                Dim infoFlags As Integer = BitConverter.ToInt32(data, pos + 8)
                If (infoFlags And &H1) <> 0 Then
                    TargetPath = AnsiZ(data, pos + BitConverter.ToInt32(data, pos + 16)) &
                                 AnsiZ(data, pos + BitConverter.ToInt32(data, pos + 24))
                End If
                pos += BitConverter.ToInt32(data, pos)
            End If
            Dim unicode As Boolean = (flags And &H80) <> 0
            Dim texts(4) As String
            For i As Integer = 0 To 4
                texts(i) = ""
                If (flags And (&H4 << i)) <> 0 Then
                    Dim count As Integer = BitConverter.ToUInt16(data, pos)
                    Dim size As Integer = If(unicode, count * 2, count)
                    texts(i) = If(unicode, Text.Encoding.Unicode, Text.Encoding.Default).GetString(data, pos + 2, size)
                    pos += 2 + size
                End If
            Next
            Description = texts(0)
            WorkingDirectory = texts(2)
            Arguments = texts(3)
        End Sub

        Private Shared Function AnsiZ(ByVal data As Byte(), ByVal start As Integer) As String
            Dim finish As Integer = Array.IndexOf(data, CByte(0), start)
            Return Text.Encoding.Default.GetString(data, start, finish - start)
        End Function
    End Class
End Namespace
