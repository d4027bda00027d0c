' Finds and activates top-level windows and lists the current user's desktop shortcuts. Window
' lookup runs through the Win32 FindWindow API by exact caption. FindWindowByPartialText and
' WindowBringToFront first scan running processes for a name containing the given text, then use
' that process's main window title, or its text form, as the exact caption to look up and bring to
' the foreground. ReadShortcuts uses the Windows Script Host object model to read each .lnk and
' .url file on the desktop into a new DataTable. All members are shared and keep no state between
' calls.
Imports System.Runtime.InteropServices
Imports IWshRuntimeLibrary

Friend NotInheritable Class gWindows

    '*********************************************************************
    ' PURPOSE: Special Application functions for working with windows, processes and desktop shortcuts
    '*********************************************************************

#Region "Declarations and API's"

    'window message constants
    Private Const GW_HWNDFIRST As Integer = 0                   'NOTE:  This section is needed to get apps BY NAME
    ''' <summary>
    ''' GetWindow command values from the Win32 API for walking the window list relative to a given
    ''' window.
    ''' </summary>
    Private Const GW_HWNDLAST As Integer = 1
    Private Const GW_HWNDNEXT As Integer = 2
    Private Const GW_HWNDPREV As Integer = 3
    Private Const GW_OWNER As Integer = 4
    Private Const GW_CHILD As Integer = 5
    'window message constants
    Private Const WM_GETTEXT As Integer = 13
    Private Const WM_GETTEXTLENGTH As Integer = 14

#Region "Declarations for working with a window class and the text of window titles"

    Friend Declare Auto Function SendMessage Lib "user32" (ByVal hWnd As Integer, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As String) As Integer
    Friend Declare Function GetClassName Lib "user32" Alias "GetClassNameA" (ByVal hwnd As Integer, ByVal lpClassName As String, ByVal nMaxCount As Integer) As Integer

#End Region

    ''' <summary>
    ''' Passing a null class name makes FindWindow match top-level windows on their exact title
    ''' alone; it returns a zero handle when none match.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="FindWindow", SetLastError:=True, CharSet:=CharSet.Auto)> _
    Private Shared Function FindWindowByCaption(ByVal zero As IntPtr, _
     ByVal lpWindowName As String) As IntPtr
    End Function

    ''' <summary>
    ''' Handles are declared as Integer here, so IntPtr results are narrowed with CInt before they
    ''' are passed in.
    ''' </summary>
    Friend Declare Function GetForegroundWindow Lib "user32" () As Integer
    Friend Declare Function SetForegroundWindow Lib "user32" (ByVal hWnd As Integer) As Integer
    Private Declare Function GetWindow Lib "user32" (ByVal hWnd As Integer, ByVal wCmd As Integer) As Integer
    Private Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hWnd As Integer, ByVal wMsg As String, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

#End Region

    Friend Shared Function FindWindow(ByVal windowText As String) As Boolean
        ' True means a window with exactly this title exists; the result of SetForegroundWindow is
        ' not checked, so True does not promise the window came to the front.
        Dim ok As Boolean = False
        Dim hWndMain As Integer = 0

        Try
            hWndMain = CInt(FindWindowByCaption(Nothing, windowText))
            If hWndMain > 0 Then
                ok = True
                SetForegroundWindow(hWndMain)
            End If
        Catch ex As Exception
            ok = False
            gLogs.WriteToLog(ex, False, "")
        End Try


        Return ok
    End Function

    Friend Shared Function FindWindowHandle(ByVal windowText As String) As Integer
        ' Returns 0 when no window has this exact title or the lookup throws.
        Dim hWndMain As Integer = 0

        Try
            hWndMain = CInt(FindWindowByCaption(Nothing, windowText))
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try

        Return hWndMain
    End Function
    Friend Shared Function FindWindowByPartialText(ByVal captionText As String) As Boolean
        ' Matching is case-insensitive: a process qualifies when its name contains the text and
        ' its main window title also contains it. That full title is then looked up and activated,
        ' and the loop stops there whatever FindWindow returns. An empty captionText matches the
        ' first process with a non-empty name.
        Dim ok As Boolean = False
        Dim candidateText As String = ""
        Dim arrProcess() As Process
        Dim p As Process

        Try
            arrProcess = Process.GetProcesses
            For Each p In arrProcess
                candidateText = p.ProcessName
                If candidateText.Length > 0 Then
                    If candidateText.ToLower.Contains(captionText.ToLower) Then
                        candidateText = p.MainWindowTitle
                        If candidateText.ToLower.Contains(captionText.ToLower) Then
                            ok = FindWindow(candidateText)
                            Exit For
                        End If

                    End If
                End If

                'Check again on the process text
                If ok = False Then
                    candidateText = p.ToString
                    If candidateText.Length > 0 Then
                        If candidateText.ToLower.Contains(captionText.ToLower) Then
                            ok = FindWindow(candidateText)
                            If ok Then Exit For
                        End If

                    End If
                End If
            Next
        Catch ex As Exception
            gLogs.WriteErrorLog("FindWindowByPartialText:" & vbCrLf & "(TEXT: " & captionText & ")" & vbCrLf & ex.Message, ex.ToString, False)
            ok = False
        Finally
            arrProcess = Nothing
        End Try

        Return ok
    End Function

    Friend Shared Sub WindowBringToFront(ByVal captionText As String)
        ' Stops at the first process whose name contains the text, case-insensitive, whether or
        ' not a window with its main title is found; nothing is reported back to the caller.
        Dim candidateText As String = ""
        Dim arrProcess() As Process
        Dim p As Process
        Dim hWnd As Integer = 0

        Try
            arrProcess = Process.GetProcesses
            For Each p In arrProcess
                candidateText = p.ProcessName
                If candidateText.Length > 0 Then
                    If candidateText.ToLower.Contains(captionText.ToLower) Then
                        candidateText = p.MainWindowTitle
                        hWnd = CInt(FindWindowByCaption(IntPtr.Zero, candidateText))
                        If hWnd <> 0 Then
                            SetForegroundWindow(hWnd)
                        End If
                        Exit For
                    End If
                End If
            Next
        Catch ex As Exception
            gLogs.WriteErrorLog("WindowBringToFront:" & vbCrLf & "(TEXT: " & captionText & ")" & vbCrLf & ex.Message, ex.ToString, False)
        Finally
            arrProcess = Nothing
        End Try

    End Sub

    Friend Shared Function ReadShortcuts(ByRef dtTbl As DataTable) As Boolean
        ' Returns True only when at least one shortcut row was added; dtTbl is replaced by a new
        ' table whenever the desktop folder exists, even if that table ends up empty.
        Dim ok As Boolean = False
        Dim sColNames As String = "KeyID|ShortcutPath|TargetPath|Arguments|WorkingDirectory|Description|FullName|WindowStyle"
        Dim sColTypes As String = "VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR"
        Dim sDeskPath As String = ""
        Dim i As Integer = 0

        Try
            ' This is the current user's own desktop, and only files directly in it are read, not
            ' its subfolders.
            sDeskPath = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            sDeskPath = CheckSeparator(sDeskPath)
            If IO.Directory.Exists(sDeskPath) Then
                dtTbl = gData.CreateEmptyTable(sColNames, sColTypes, "Shortcuts", False)
                If dtTbl IsNot Nothing Then
                    Dim shell As New WshShell()

                    Dim arrFiles() As String = IO.Directory.GetFiles(sDeskPath)
                    If arrFiles IsNot Nothing Then
                        For i = 0 To arrFiles.GetUpperBound(0)
                            Dim s As String = arrFiles(i)
                            If s.ToLower.EndsWith(".lnk") Then                          'Links / Application shortcuts
                                ' CreateShortcut on an existing .lnk path loads that shortcut's
                                ' properties rather than making a new one; WindowStyle is the
                                ' numeric show state, stored as text.
                                Dim oneShortcut As IWshShortcut = CType(shell.CreateShortcut(s), IWshShortcut)
                                If oneShortcut IsNot Nothing Then
                                    Dim dRow As DataRow = dtTbl.NewRow
                                    dRow.Item("KeyID") = gUtils.CreateUniqueID
                                    dRow.Item("ShortcutPath") = s
                                    dRow.Item("TargetPath") = oneShortcut.TargetPath
                                    dRow.Item("Arguments") = oneShortcut.Arguments
                                    dRow.Item("WorkingDirectory") = oneShortcut.WorkingDirectory
                                    dRow.Item("Description") = oneShortcut.Description
                                    dRow.Item("FullName") = oneShortcut.FullName
                                    dRow.Item("WindowStyle") = oneShortcut.WindowStyle.ToString
                                    dtTbl.Rows.Add(dRow)
                                    ok = True
                                End If
                            ElseIf s.ToLower.EndsWith(".url") Then
                                ' Internet shortcuts carry only a target URL, so the columns they
                                ' lack are filled with empty strings to keep every row complete.
                                Dim oneShortcut As IWshURLShortcut = CType(shell.CreateShortcut(s), IWshURLShortcut)
                                If oneShortcut IsNot Nothing Then
                                    Dim dRow As DataRow = dtTbl.NewRow
                                    dRow.Item("KeyID") = gUtils.CreateUniqueID
                                    dRow.Item("ShortcutPath") = s
                                    dRow.Item("TargetPath") = oneShortcut.TargetPath
                                    dRow.Item("Arguments") = ""
                                    dRow.Item("WorkingDirectory") = ""
                                    dRow.Item("Description") = ""
                                    dRow.Item("FullName") = oneShortcut.FullName
                                    dRow.Item("WindowStyle") = ""
                                    dtTbl.Rows.Add(dRow)
                                    ok = True
                                End If
                            End If
                        Next i
                        arrFiles = Nothing
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return ok
    End Function

#Region "Common Window functions"

    ''' <summary>
    ''' Appends a backslash only when it is missing, e.g. "C:\Users\x\Desktop" becomes
    ''' "C:\Users\x\Desktop\"; a path that already ends in one is returned unchanged.
    ''' </summary>
    Friend Shared Function CheckSeparator(ByVal dirPath As String) As String
        On Error Resume Next
        If dirPath.EndsWith("\") = False Then
            dirPath = dirPath & "\"
        End If
        Return dirPath
    End Function

#End Region

    Friend Shared Function IsApplicationOpen(ByVal appText As String) As Boolean
        Dim ok As Boolean = False

        Try

        Catch ex As Exception
            ok = False

        End Try

        Return ok
    End Function
End Class
