Class ctrlNote
    Friend _isLoaded As Boolean = False
    Private _isChanged As Boolean = False
    Private _reloadNotes As Boolean = False
    Private _defaultIsColor As Boolean = False

    Private _blnSizing As Boolean = False
    Private _ctrlHt As Integer = 0
    Private _mouseX As Integer
    Private _mouseY As Integer

    ''' <summary>
    ''' Left click edits the font, right click opens the shared defaults menu. Note_Name carries the
    ''' dialog's font and colour, which are then copied to the other fields.
    ''' </summary>
    Private Sub btnFont_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btnFont.MouseDown
        On Error Resume Next

        _isLoaded = True
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Dim strFontInfo As String = ""

            If gUtils.ShowFontDialog(Note_Name) Then
                Me.Font = Note_Name.Font
                Note_Memo.Font = Note_Name.Font
                Note_Memo.ForeColor = Note_Name.ForeColor
                Note_Date.ForeColor = Note_Name.ForeColor

                Note_Forecolor.Text = Note_Name.ForeColor.ToArgb.ToString

                ' Stored as name|size|style, e.g. "Arial|8.25|1" for bold Arial 8.25.
                strFontInfo = Note_Name.Font.Name & "|" & _
                    Note_Name.Font.Size.ToString & "|" & _
                    CInt(Note_Name.Font.Style).ToString
                Note_Font.Text = strFontInfo

                _isChanged = True : _reloadNotes = False
                Call SaveChanges()
            End If

        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            ' Set before showing the shared menu so miDefault_Click knows which button opened it.
            _defaultIsColor = False
            Me.mnuDefs.Show(btnFont, 0, Me.btnFont.Height)

        End If
    End Sub

    Private Sub btnColor_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btnColor.MouseDown
        On Error Resume Next

        _isLoaded = True
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Dim oBackColor As Color = Me.BackColor
            oBackColor = gUtils.ShowColorDialog(oBackColor, True)
            ' An unchanged colour skips the save.
            If oBackColor <> Me.BackColor Then
                Me.BackColor = oBackColor
                Note_Name.BackColor = oBackColor
                Note_Date.BackColor = oBackColor
                Note_Memo.BackColor = oBackColor

                ' Colours are kept as signed ARGB integers, e.g. White is "-1".
                Note_Backcolor.Text = oBackColor.ToArgb.ToString

                _isChanged = True : _reloadNotes = False
                Call SaveChanges()
            End If

        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            _defaultIsColor = True
            Me.mnuDefs.Show(btnColor, 0, Me.btnColor.Height)

        End If
    End Sub

    ''' <summary>
    ''' Saves this note's font and text colour, or its background, as the defaults for notes.
    ''' </summary>
    Private Sub miDefault_Click(sender As System.Object, e As System.EventArgs) Handles miDefault.Click
        On Error Resume Next

        Dim strValue As String = ""

        _isLoaded = True
        If _defaultIsColor Then
            strValue = Note_Name.BackColor.ToArgb.ToString
            Call gPrefs.SaveSetting(gApp.TBL_NOTES, "NoteBackcolor", strValue, False)

        Else

            strValue = Note_Name.Font.Name & "|" & _
                Note_Name.Font.Size.ToString & "|" & _
                CInt(Note_Name.Font.Style).ToString
            Call gPrefs.SaveSetting(gApp.TBL_NOTES, "NoteFontInfo", strValue, False)

            strValue = Note_Name.ForeColor.ToArgb.ToString
            Call gPrefs.SaveSetting(gApp.TBL_NOTES, "NoteForeColor", strValue, False)

        End If

        ' The owning ctrlNotes sits three parents up. Its settings are reloaded so the new
        ' defaults take effect.
        If Me.Parent?.Parent.Parent IsNot Nothing Then
            Dim ctrlNotes As ctrlNotes = DirectCast(Me.Parent.Parent.Parent, ctrlNotes)
            If ctrlNotes IsNot Nothing Then
                ctrlNotes.ReadSettings(False)
            End If
        End If

    End Sub

    Private Sub btnDelete_Click(sender As Object, e As System.EventArgs) Handles btnDelete.Click
        On Error Resume Next

        _isLoaded = True
        If gUtils.ShowQuestion("Do you want to delete this Note?", "Delete?") Then
            If Me.Parent?.Parent.Parent IsNot Nothing Then
                Dim ctrlNotes As ctrlNotes = DirectCast(Me.Parent.Parent.Parent, ctrlNotes)
                If ctrlNotes IsNot Nothing Then
                    Call ctrlNotes.NoteUpdateDelete(Me)
                End If
            End If
        End If

    End Sub

    Private Sub Note_Name_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Note_Date.KeyUp, Note_Name.KeyUp, Note_Memo.KeyUp
        On Error Resume Next

        _isLoaded = True : _reloadNotes = False : _isChanged = True
        ' Every key marks the note as changed, but only these keys save at once. Other typing is
        ' saved on lost focus or mouse leave.
        If e.KeyCode = Keys.Return Or e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Tab Or e.KeyCode = Keys.Back Or e.KeyCode = Keys.Delete Then
            Call SaveChanges()
        End If

    End Sub

    Private Sub TextLostFocus(sender As System.Object, e As System.EventArgs) Handles MyBase.LostFocus, Note_Date.LostFocus, Note_Name.LostFocus, Note_Memo.LostFocus
        On Error Resume Next

        ' Saves here only once a user action has set _isLoaded, so focus changes before that do
        ' not save.
        If _isLoaded Then
            _reloadNotes = False : _isChanged = True
            Call SaveChanges()
        End If

    End Sub

    Private Sub ctrlNote_MouseLeave(sender As Object, e As System.EventArgs) Handles MyClass.MouseLeave,
                                        Note_Name.MouseLeave, Note_Date.MouseLeave, Note_Memo.MouseLeave

        On Error Resume Next

        ' Saves on every mouse leave, whether or not _isLoaded is set.
        _reloadNotes = False : _isChanged = True
        Call SaveChanges()

    End Sub

    Friend Sub SaveThisNote()
        On Error Resume Next

        _isLoaded = True : _isChanged = True : _reloadNotes = False
        Call SaveChanges()

    End Sub

    Private Sub SaveChanges()
        On Error Resume Next

        ' _isChanged stays set when there is no parent, so the next trigger tries again.
        If _isChanged Then
            If Me.Parent?.Parent.Parent IsNot Nothing Then
                Dim ctrlNotes As ctrlNotes = DirectCast(Me.Parent.Parent.Parent, ctrlNotes)
                Call ctrlNotes.NoteUpdateSave(Me, _reloadNotes)
                _isChanged = False
            End If
        End If

    End Sub

    Private Sub Me_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btnSize.MouseDown
        Call FormMouseDown(sender, e)
    End Sub

    Private Sub Me_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btnSize.MouseUp
        Call FormMouseUp(sender, e)
    End Sub

    Private Sub Me_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btnSize.MouseMove
        Call FormMouseMove(sender, e)
    End Sub

    Friend Sub FormMouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        On Error Resume Next

        _isLoaded = True
        If e.Button = Windows.Forms.MouseButtons.Left Then
            _blnSizing = True
            _ctrlHt = Me.Height : _mouseX = e.X : _mouseY = e.Y

        End If

    End Sub

    Friend Sub FormMouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        On Error Resume Next

        If _blnSizing Then
            If e.Button = Windows.Forms.MouseButtons.Left Then
                ' Only a finished resize asks the list to reload notes. Every other save passes
                ' False.
                _isChanged = True : _reloadNotes = True
                Call SaveChanges()
                _blnSizing = False

            End If
        End If

    End Sub

    Friend Sub FormMouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        On Error Resume Next

        If _blnSizing Then
            Me.SuspendLayout()
            ' New height is the start height plus the vertical drag, e.g. 172 + (60 - 10) = 222.
            ' MinimumSize keeps it at 172 or more.
            Dim currHt As Integer = _ctrlHt + (e.Y - _mouseY)
            ' Note_Height holds the height so the list can save it.
            Me.Height = currHt : Note_Height.Text = Me.Height.ToString
            Me.ResumeLayout()

        End If

    End Sub

End Class
