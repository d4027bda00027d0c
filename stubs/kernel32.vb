''' <summary>
''' STAND-IN for the two kernel32 calls gPrefs makes, GetPrivateProfileStringA and
''' WritePrivateProfileStringA, which do not exist outside Windows. It reads and writes the same INI
''' file ([Section] lines and Key=Value lines; names match without regard to case).
''' </summary>
Friend Module kernel32

    ''' <summary>
    ''' Copies the value of the key (or lpDefault when it is missing) into lpReturnedString, cut to
    ''' nSize - 1 characters, and returns the number of characters copied.
    ''' </summary>
    Friend Function GetPrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByRef lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
        Dim value As String = If(lpDefault, "")
        Dim lines As List(Of String) = ReadIniLines(lpFileName)
        Dim keyIndex As Integer = FindKey(lines, lpApplicationName, lpKeyName)
        If keyIndex >= 0 Then
            Dim line As String = lines(keyIndex)
            value = line.Substring(line.IndexOf("="c) + 1).Trim()
        End If
        If value.Length > nSize - 1 Then value = value.Substring(0, Math.Max(nSize - 1, 0))
        lpReturnedString = value & Mid(lpReturnedString, value.Length + 1)
        Return value.Length
    End Function

    ''' <summary>
    ''' Sets Key=Value in the section, adding the section or the key when missing. A Nothing value
    ''' removes the key, a Nothing key removes the whole section. Returns 1, or 0 when the file
    ''' can't be written.
    ''' </summary>
    Friend Function WritePrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
        Try
            Dim lines As List(Of String) = ReadIniLines(lpFileName)
            Dim sectionIndex As Integer = FindSection(lines, lpApplicationName)
            If lpKeyName Is Nothing Then
                If sectionIndex >= 0 Then
                    Dim lastLine As Integer = SectionEnd(lines, sectionIndex)
                    lines.RemoveRange(sectionIndex, lastLine - sectionIndex)
                End If
            Else
                Dim keyIndex As Integer = FindKey(lines, lpApplicationName, lpKeyName)
                If lpString Is Nothing Then
                    If keyIndex >= 0 Then lines.RemoveAt(keyIndex)
                ElseIf keyIndex >= 0 Then
                    lines(keyIndex) = lpKeyName & "=" & lpString
                Else
                    If sectionIndex < 0 Then
                        lines.Add("[" & lpApplicationName & "]")
                        sectionIndex = lines.Count - 1
                    End If
                    lines.Insert(SectionEnd(lines, sectionIndex), lpKeyName & "=" & lpString)
                End If
            End If
            IO.File.WriteAllLines(lpFileName, lines)
            Return 1
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Private Function ReadIniLines(ByVal fileName As String) As List(Of String)
        If IO.File.Exists(fileName) Then Return New List(Of String)(IO.File.ReadAllLines(fileName))
        Return New List(Of String)
    End Function

    Private Function FindSection(ByVal lines As List(Of String), ByVal section As String) As Integer
        For i As Integer = 0 To lines.Count - 1
            If String.Equals(lines(i).Trim(), "[" & section & "]", StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return -1
    End Function

    ''' <summary>The index after the last line of the section that starts at sectionIndex.</summary>
    Private Function SectionEnd(ByVal lines As List(Of String), ByVal sectionIndex As Integer) As Integer
        Dim i As Integer = sectionIndex + 1
        While i < lines.Count AndAlso Not lines(i).TrimStart().StartsWith("[")
            i += 1
        End While
        While i > sectionIndex + 1 AndAlso lines(i - 1).Trim().Length = 0
            i -= 1
        End While
        Return i
    End Function

    Private Function FindKey(ByVal lines As List(Of String), ByVal section As String, ByVal key As String) As Integer
        Dim sectionIndex As Integer = FindSection(lines, section)
        If sectionIndex < 0 OrElse key Is Nothing Then Return -1
        For i As Integer = sectionIndex + 1 To SectionEnd(lines, sectionIndex) - 1
            Dim line As String = lines(i)
            Dim eq As Integer = line.IndexOf("="c)
            If eq > 0 AndAlso String.Equals(line.Substring(0, eq).Trim(), key, StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return -1
    End Function

End Module
