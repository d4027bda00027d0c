' A window that collects file paths in a list box and hands them to gOutlook as the attachments of
' one new HTML email. ShowMailbox sets the form up by restoring the saved stay-on-top flag and
' window position. Paths arrive through AddFileToList or the Add button's open dialog, and both
' skip duplicates. EnableButtons runs after every list change, so Delete needs a selection and
' Clear and Send need at least one item. On closing, any remaining files prompt an offer to send
' and clear them; then the pin state and position are saved and _isClosed is set.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.IO

Friend Class dlgMailbox
    Private _stayOnTop As Boolean = False

    ''' <summary>
    ''' Set only in the Closing handler, and Friend so other code can see that the form has been
    ''' through closing.
    ''' </summary>
    Friend _isClosed As Boolean = False
    ''' <summary>
    ''' Left-hand colour of the background gradient, read from preferences when the form is
    ''' constructed.
    ''' </summary>
    Private _backcolorDark As Color = gPrefs.PrefsFormBackColor
    Private _backcolorLight As Color = Color.White
    Friend Sub ShowMailbox()
        Try
            Me.Hide()
            Me.DoubleBuffered = True
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
            Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
            Me.lstFiles.SelectionMode = System.Windows.Forms.SelectionMode.One

            ' SaveSettings stores "1" or "0", and any value other than "1", including a missing
            ' one, leaves the window unpinned.
            Dim s As String = gPrefs.ReadSetting(Me.Name, "StayOnTop", False)
            _stayOnTop = s = "1"
            gUtils.LocateMe(Me, True, "", False, False)
            Me.BringToFront()
            ' Also writes the flag back and swaps the pin and unpin buttons, so exactly one of
            ' them is visible.
            UpdateStayOnTop(_stayOnTop)
            EnableButtons()

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub
    Private Sub EnableButtons()
        On Error Resume Next

        Dim enableMailSends As Boolean = lstFiles.Items.Count > 0

        btnClose.Enabled = True
        btnMailAdd.Enabled = True
        ' SelectedIndex is -1 when nothing is selected, which keeps Delete disabled.
        btnMailDel.Enabled = lstFiles.SelectedIndex > -1
        btnMailClear.Enabled = enableMailSends
        btnMailSend.Enabled = enableMailSends

    End Sub

    Private Sub dlgMailbox_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        On Error Resume Next

        Dim lc As Integer = lstFiles.Items.Count

        If lc > 0 Then
            ' With 1 file the prompt reads "There is still ONE file in the Mailbox... attach it?",
            ' and with 3 files it reads "There are still 3 files in the Mailbox... attach them?".
            Dim plural As String = "There is still ONE file ", answer As String = "it?"
            If lc > 1 Then
                plural = "There are still " & FormatNumber(lc, 0) & " files "
                answer = "them?"
            End If
            If gUtils.ShowQuestion(plural & "in the Mailbox... Do you want create an email and attach " & answer, "Create Outlook Message?") Then
                ' Passing True empties the list once the message has been created.
                SendFiles(True)
            End If
        End If

        ' Settings and position are saved whether or not the user chose to send, and the close is
        ' never cancelled here.
        SaveSettings()
        gUtils.LocateMeSave(Me, "")
        _isClosed = True
    End Sub
    Private Sub SaveSettings()
        On Error Resume Next

        Dim s = "0"
        If _stayOnTop Then
            s = "1"
        End If
        gPrefs.SaveSetting(Me.Name, "StayOnTop", s, False)

    End Sub
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        On Error Resume Next

        gApp.CloseMailbox()

    End Sub
    Private Sub btnPin_Click(sender As Object, e As EventArgs) Handles btnPin.Click
        UpdateStayOnTop(True)
    End Sub
    Private Sub btnUnpin_Click(sender As Object, e As EventArgs) Handles btnUnpin.Click
        UpdateStayOnTop(False)
    End Sub
    Private Sub UpdateStayOnTop(stayOnTop As Boolean)
        On Error Resume Next

        _stayOnTop = stayOnTop

        Me.TopMost = _stayOnTop
        SaveSettings()
        btnPin.Visible = Not stayOnTop
        btnUnpin.Visible = stayOnTop

    End Sub
    Friend Sub AddFileToList(filePath As String)
        On Error Resume Next

        ' Duplicates are detected by exact, case-sensitive string comparison.
        If Not lstFiles.Items.Contains(filePath) Then
            lstFiles.Items.Add(filePath)
        End If
        EnableButtons()
        Me.BringToFront()

    End Sub
    Private Sub btnMailAdd_Click(sender As Object, e As EventArgs) Handles btnMailAdd.Click

        Dim fullPath As String = ""
        Dim savePath As String = gPrefs.ReadSetting("Utilities", "MailboxPath", False)
        Dim bulkChosen As String() = Nothing
        Dim i As Integer = 0

        Try
            ' The result is one path, or several paths joined by "|"; an empty result adds
            ' nothing.
            fullPath = gUtils.ShowOpenDialog("Choose A File", "*.*", savePath, True)
            If fullPath.Length > 0 Then
                If fullPath.Contains("|") Then
                    bulkChosen = fullPath.Split("|"c)
                Else
                    ReDim bulkChosen(0)
                    bulkChosen(0) = fullPath
                End If

                ' Only the first chosen file's folder is remembered as the next starting folder.
                Dim sep As String = Path.GetDirectoryName(bulkChosen(0))
                sep = gData.CheckSeparator(sep)
                gPrefs.SaveSetting("Utilities", "MailboxPath", sep, False)

                For i = 0 To bulkChosen.GetUpperBound(0)
                    If Not lstFiles.Items.Contains(bulkChosen(i)) Then
                        lstFiles.Items.Add(bulkChosen(i))
                    End If
                Next
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            bulkChosen = Nothing
            EnableButtons()
        End Try
    End Sub

    Private Sub btnMailDel_Click(sender As Object, e As EventArgs) Handles btnMailDel.Click
        Try
            With lstFiles
                If .SelectedIndex > -1 Then
                    ' SelectionMode.One means at most one item is removed per click.
                    .Items.RemoveAt(.SelectedIndex)
                End If
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            EnableButtons()
        End Try
    End Sub
    Private Sub btnMailClear_Click(sender As Object, e As EventArgs) Handles btnMailClear.Click
        On Error Resume Next

        lstFiles.Items.Clear()
        EnableButtons()

    End Sub
    Private Sub lstFiles_Click(sender As Object, e As EventArgs) Handles lstFiles.Click
        On Error Resume Next

        EnableButtons()

    End Sub
    Private Sub btnMailSend_Click(sender As Object, e As EventArgs) Handles btnMailSend.Click
        SendFiles()
    End Sub
    Friend Sub SendFiles(Optional clearFiles As Boolean = False)
        Dim filesAttach As New ArrayList
        Dim i As Integer = 0

        Try
            With lstFiles
                If .Items.Count > 0 Then
                    For i = 0 To .Items.Count - 1
                        filesAttach.Add(.Items(i).ToString)
                    Next
                    ' All paths go into one message, and every other argument is left empty.
                    gOutlook.SendEmailMessage("", "", "", filesAttach, "", "", True, "HTML", "")
                End If
                ' An exception from SendEmailMessage jumps to Catch and skips this step, so the
                ' list survives a failed send.
                If clearFiles Then
                    .Items.Clear()
                End If
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            EnableButtons()
        End Try
    End Sub
    Private Sub PaintBackground(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Me.Paint
        On Error Resume Next

        Dim g As Graphics = e.Graphics
        ' The gradient runs horizontally across the whole form width, from the preference colour
        ' to white.
        Dim bckBrush As LinearGradientBrush = New LinearGradientBrush(New Point(0, 0), New Point((Me.Width), 0), (_backcolorDark), (_backcolorLight))
        g.FillRectangle(bckBrush, Me.ClientRectangle)
        ' A new brush is created on every paint, so it is disposed straight away.
        bckBrush.Dispose()

    End Sub

    Private Sub Me_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        On Error Resume Next
        ' Refresh repaints the whole client area so the gradient is recomputed for the new width,
        ' rather than only the newly exposed strip being painted.
        Me.Refresh()

    End Sub

End Class
