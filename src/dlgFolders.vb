''' <summary>
''' Shows a modal dialog that asks for a source path and a target path, each either a folder or a
''' file, and hands the edited values back to the caller. ShowFolders fills the two text boxes,
''' positions the form and opens it modally. The browse buttons swap in a file or folder picker,
''' depending on the flags that ShowFolders stores. OK closes the dialog only after ValidateInput
''' accepts both entries, and the caller's variables change only in that case. The form background
''' is a horizontal gradient, repainted on every paint and resize.
''' </summary>
Friend Class dlgFolders

    Private _locateKey As String = Me.Name
    Private _entry1IsFile As Boolean = False
    Private _entry2IsFile As Boolean = False

    Private _isClosing As Boolean = False
    Private _backColorDark As Color = gPrefs.PrefsFormBackColor
    Private _backColorLight As Color = System.Drawing.Color.White

    ''' <summary>
    ''' Returns True and overwrites folder1 and folder2 only when the user confirms with OK. On
    ''' Cancel, or on any exception (which is logged), it returns False and leaves the ByRef
    ''' arguments untouched.
    ''' </summary>
    Friend Function ShowFolders(ByRef folder1 As String, ByRef folder2 As String, Optional ByVal entry1IsFile As Boolean = False, Optional ByVal entry2IsFile As Boolean = False) As Boolean
        ShowFolders = False
        Try
            ' ShowDialog throws if the form is already visible, so the form is hidden before it is
            ' shown modally.
            Me.Hide()
            Me.DoubleBuffered = True
            Me.StartPosition = FormStartPosition.Manual
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle

            ' Reloaded on each call because the field initializer ran only once, when the form was
            ' constructed, and the preference may have changed since.
            _backColorDark = gPrefs.PrefsFormBackColor
            _entry1IsFile = entry1IsFile
            _entry2IsFile = entry2IsFile
            If _entry1IsFile Then Me.lblTitle1.Text = "Choose File"
            If _entry2IsFile Then Me.lblTitle2.Text = "Choose File"
            Me.txtFolder1.Text = folder1
            Me.txtFolder2.Text = folder2

            Call gUtils.LocateMe(Me, False, "", False, False)
            ' This returns OK only when btnOK_Click sets DialogResult, which happens after
            ' validation passes.
            If Me.ShowDialog() = Windows.Forms.DialogResult.OK Then
                folder1 = Me.txtFolder1.Text
                folder2 = Me.txtFolder2.Text
                ShowFolders = True
            End If

        Catch ex As Exception
            Call gLogs.WriteToLog(ex, True, "")
            ShowFolders = False
        End Try
    End Function

    Private Sub btnBrowse1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse1.Click
        On Error Resume Next
        Dim ret As String = ""
        If _entry1IsFile Then
            ret = gUtils.ShowOpenDialog("Choose SOURCE File", "*.*", Me.txtFolder1.Text, False)
        Else
            ret = gUtils.ShowOpenFolder("Choose the SOURCE Folder", Me.txtFolder1.Text)
        End If
        ' An empty result means the picker was cancelled, so the typed path is kept.
        If ret.Length > 0 Then Me.txtFolder1.Text = ret
    End Sub

    Private Sub btnBrowse2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse2.Click
        On Error Resume Next
        Dim ret As String = ""
        If _entry2IsFile Then
            ret = gUtils.ShowOpenDialog("Choose TARGET File", "*.*", Me.txtFolder2.Text, False)
        Else
            ret = gUtils.ShowOpenFolder("Choose the TARGET Folder", Me.txtFolder2.Text)
        End If
        If ret.Length > 0 Then Me.txtFolder2.Text = ret
    End Sub

    Private Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFolder1.KeyPress, txtFolder2.KeyPress
        On Error Resume Next
        ' Enter, or character code 3, moves focus to the next control instead of reaching the text
        ' box.
        If e.KeyChar = ChrW(13) Or e.KeyChar = ChrW(3) Then
            e.Handled = True
            ' Arguments: move forward, tab stops only, include nested controls, and wrap around at
            ' the end.
            sender.Parent.SelectNextControl(sender, True, True, False, True)
        End If
    End Sub

    Private Sub fMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        On Error Resume Next
        ' Saves the form's placement so that the LocateMe call in ShowFolders can restore it the
        ' next time.
        Call gUtils.LocateMeSave(Me, "")
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' On failure DialogResult stays None, so the dialog remains open for correction.
        If Me.ValidateInput Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        On Error Resume Next
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Trims both boxes in place, so the caller receives trimmed paths. The source is checked
    ''' before the target, and focus goes to the first empty box.
    ''' </summary>
    Private Function ValidateInput() As Boolean
        ValidateInput = False
        Try
            Me.txtFolder1.Text = Me.txtFolder1.Text.Trim
            If Me.txtFolder1.Text.Length = 0 Then
                If _entry1IsFile Then
                    Call gUtils.ShowMessage("Please select the Source file.", "No File")
                Else
                    Call gUtils.ShowMessage("Please select the Source Folder.", "No Folder")
                End If
                Me.txtFolder1.Select()
                Exit Function
            End If

            Me.txtFolder2.Text = Me.txtFolder2.Text.Trim
            If Me.txtFolder2.Text.Length = 0 Then
                If _entry2IsFile Then
                    Call gUtils.ShowMessage("Please select the Target file.", "No File")
                Else
                    Call gUtils.ShowMessage("Please select the Target folder.", "No Folder")
                End If
                Me.txtFolder2.Select()
                Exit Function
            End If
            ValidateInput = True

        Catch ex As Exception
            ValidateInput = False
        End Try
    End Function

#Region "  Draw Background "

    Private Sub PaintBackground(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        On Error Resume Next
        If _isClosing Then Exit Sub
        With e.Graphics
            Dim bh As Drawing2D.LinearGradientBrush
            ' Gradient runs left to right across the full form width, from the preference color to
            ' white, and the brush is disposed after each paint.
            bh = New Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(Me.Width, 0), _backColorDark, _backColorLight)
            .FillRectangle(bh, Me.ClientRectangle)
            bh.Dispose()
        End With
    End Sub

    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        On Error Resume Next
        If _isClosing Then Exit Sub
        ' A full repaint is needed so the gradient is stretched to the new width rather than
        ' leaving stale strips.
        Me.Refresh()
    End Sub

#End Region
End Class
