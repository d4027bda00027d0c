' Keeps a per-user plain-text log next to the preferences file and can open it in the default
' viewer. InitializeLogFile fixes the path and rotates the file once it passes the size limit.
' WriteToLog turns an exception into a message with its source, calling method and line, then
' passes it to WriteErrorLog. WriteErrorLog appends a timestamped entry and a dashed separator,
' then may show a message box. All members share the static _logFilePath, so InitializeLogFile or
' the LogFilePath setter should run before entries are written.
Imports System.IO

Friend NotInheritable Class gLogs

  ''' <summary>
  ''' 10485760 bytes is 10 × 1024 × 1024, so rotation starts once the file exceeds 10 MiB.
  ''' </summary>
  Private Const MAX_LOG_SIZE As Int32 = 10485760

  Private Shared _logFilePath As String = ""
  Private Shared _nLine As String = Environment.NewLine
  Private Shared _break As String = StrDup(50, "-"c)
  Private Shared _appNamespace As String = ""

  Friend Shared Sub InitializeLogFile()

    Try
      If _logFilePath.Length = 0 Then
        ' A preferences file in D:\Data gives a log path of D:\Data\<UserName>.txt.
        Dim folderPath As String = System.IO.Path.GetDirectoryName(gPrefs.PrefsFilePath) & "\"
        _logFilePath = folderPath & Environment.UserName & ".txt"
      End If

      If Not File.Exists(_logFilePath) Then
        ' AppendAllText creates the missing file, so this first entry also creates the log.
        WriteErrorLog("Log File Created")
      Else
        Dim fileInfo As New FileInfo(_logFilePath)
        If fileInfo.Length > MAX_LOG_SIZE Then
          ' If no archive name comes back, rotation is skipped and the log keeps growing.
          ' Otherwise the file is copied before it is deleted, so the old entries are never lost.
          Dim archiveFilePath As String = gUtils.FileNameArchive(_logFilePath)
          If archiveFilePath.Length > 0 Then
            File.Copy(_logFilePath, archiveFilePath)
            File.Delete(_logFilePath)
            WriteErrorLog("Log File Created")
          End If
        End If
      End If
    Catch ex As Exception
      WriteToLog(ex, True)
    End Try

  End Sub

  Friend Shared Property LogFilePath As String
    Get
      Return _logFilePath
    End Get
    Set(value As String)
      _logFilePath = value
    End Set
  End Property

  ''' <summary>
  ''' With no exception, only additionalInfo is logged and the message box is always shown. A
  ''' truncation error is replaced by friendly text, without source, caller or note. Any other error
  ''' produces "Source: message", a blank line, "Code Source: caller [Ln: n]", then "NOTE: info"
  ''' when one is given.
  ''' </summary>
  Friend Shared Sub WriteToLog(ByRef ex As Exception, Optional ByVal showErrorMessage As Boolean = False, Optional ByVal additionalInfo As String = "")

    On Error Resume Next

    Dim userMessage As String = ""
    Dim callingFunc As String = ""

    If ex IsNot Nothing Then
      userMessage = ex.Message
      ' Matched as lowercase text, so it does not depend on the casing of the database message.
      If userMessage.ToLower.Contains("string or binary data would be truncated") Then
        userMessage = "You are attempting to save this record where the text in one or more fields is too long." _
                    & vbNewLine & vbNewLine & "Please review your entries and adjust the text as needed."
      Else
        callingFunc = ErrorCallingFunction(ex)
        If callingFunc.Length > 0 Then userMessage &= vbNewLine & vbNewLine & "Code Source: " & callingFunc
        If additionalInfo.Length > 0 Then userMessage &= vbNewLine & "NOTE: " & additionalInfo
        ' Prefixed last so the exception source heads the whole message.
        userMessage = ex.Source & ": " & userMessage
      End If
    Else
      If additionalInfo.Length > 0 Then userMessage = additionalInfo
      showErrorMessage = True
    End If

    If userMessage.Length > 0 Then WriteErrorLog(userMessage, , showErrorMessage)

  End Sub

  ''' <summary>
  ''' Splits the stack trace on spaces and scans backwards for the last "at" token; the token after
  ''' it is the last listed frame, such as "App.Form1.Save()". That token is cut at "(" and the
  ''' _appNamespace prefix is removed.
  ''' </summary>
  Private Shared Function ErrorCallingFunction(ByRef errObj As Exception) As String

    On Error Resume Next

    Dim callingFunc As String = ""
    Dim strErrParts As String() = Nothing

    If errObj IsNot Nothing Then

      ' The following returns an array of string elements from which we can sniff the calling function data

      strErrParts = errObj.StackTrace.ToString.Split(" "c)

      If strErrParts IsNot Nothing Then

        Dim sp As Integer = 0

        For sp = strErrParts.Length - 1 To 0 Step -1
          If strErrParts(sp).ToLower = "at" Then
            callingFunc = strErrParts(sp + 1)
            If callingFunc.Contains("(") Then
              callingFunc = callingFunc.Substring(0, callingFunc.IndexOf("("))
            End If
            If callingFunc.StartsWith(_appNamespace) Then
              callingFunc = callingFunc.Replace(_appNamespace, "")
            End If
            Exit For
          End If
        Next

        ' Add Line Number

        sp = strErrParts.GetUpperBound(0) - 1
        If strErrParts(sp).EndsWith(":line") And IsNumeric(strErrParts(sp + 1)) Then
          callingFunc &= " [Ln: " & strErrParts(sp + 1) & "]"
        End If

      End If

    End If

    strErrParts = Nothing
    Return callingFunc

  End Function

  Friend Shared Sub WriteErrorLog(ByVal userMessage As String, Optional ByVal techMessage As String = "", Optional ByVal showErrorMessage As Boolean = False)

    On Error Resume Next

    Dim logPath As String = LogFilePath
    ' Uses the current culture's short date and time formats.
    Dim errDate As String = DateTime.Now.ToShortDateString & Space(1) & DateTime.Now.ToShortTimeString
    Dim errMsg As String = userMessage
    If techMessage.Length > 0 Then errMsg &= vbNewLine & techMessage

    ' Each entry ends with a newline and a 50-dash rule, which keeps entries apart in the text
    ' file.
    File.AppendAllText(_logFilePath, errDate & Space(1) & errMsg & _nLine & _break & _nLine)

    ' While debugging, every logged message pops up, even when the caller asked for no message.
    If Debugger.IsAttached Then
      showErrorMessage = True
    End If

    If showErrorMessage Then
      ' Shows only userMessage; techMessage goes to the file alone.
      gUtils.ShowMessage(userMessage, "More Information")
    End If

  End Sub

  ''' <summary>
  ''' UseShellExecute opens the log in whatever program the shell associates with .txt. Disposing
  ''' the Process in Finally releases the handle without waiting for the viewer or closing it.
  ''' </summary>
  Friend Shared Sub LogFileView()

    Dim logPath As String = LogFilePath

    Dim proc As Process = New Process

    Try

      If File.Exists(_logFilePath) Then

        With proc
          .StartInfo.FileName = logPath
          .StartInfo.UseShellExecute = True
          .StartInfo.WindowStyle = ProcessWindowStyle.Normal
          .Start()
        End With

      End If

    Catch ex As Exception
      WriteToLog(ex, True)
    Finally
      proc.Dispose()
    End Try

  End Sub

End Class
