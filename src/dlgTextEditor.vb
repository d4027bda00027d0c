''' <summary>
''' Modal editor for a longer text. It edits a copy of the caller's box, and only OK writes the
''' text, font and color back to it.
''' </summary>
Friend Class dlgTextEditor
    Inherits Form

    Private WithEvents txtEditor As New TextBox
    Private WithEvents btnFont As New Button
    Private WithEvents btnColor As New Button
    Private WithEvents btnOK As New Button
    Private WithEvents btnCancel As New Button

    Public Sub New()
        Me.Text = "Text Editor"
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.ClientSize = New Size(640, 440)

        With txtEditor
            .Name = "txtEditor"
            .Multiline = True
            .AcceptsReturn = True
            .WordWrap = True
            .ScrollBars = ScrollBars.Vertical
            ' The 8-pixel margins leave a 50-pixel strip at the bottom for the buttons, and
            ' anchoring all four sides lets the editor grow with the form while the buttons stay
            ' in their corners.
            .SetBounds(8, 8, 624, 382)
            .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        End With
        Me.Controls.Add(txtEditor)

        btnFont.Text = "Font..."
        btnColor.Text = "Color..."
        btnOK.Text = "OK"
        btnOK.DialogResult = DialogResult.OK
        btnCancel.Text = "Cancel"
        btnCancel.DialogResult = DialogResult.Cancel
        btnFont.SetBounds(8, 400, 80, 30)
        btnColor.SetBounds(94, 400, 80, 30)
        btnOK.SetBounds(466, 400, 80, 30)
        btnCancel.SetBounds(552, 400, 80, 30)
        For Each btn As Button In New Button() {btnFont, btnColor}
            btn.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
            Me.Controls.Add(btn)
        Next
        For Each btn As Button In New Button() {btnOK, btnCancel}
            btn.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
            Me.Controls.Add(btn)
        Next
        ' Escape closes with Cancel, leaving the caller's box unchanged; no AcceptButton is set,
        ' so Enter adds a new line instead of closing.
        Me.CancelButton = btnCancel
    End Sub

    ''' <summary>
    ''' Shows txt's text in its font and color, read-only when allowEdit is False. Returns True on
    ''' OK, after copying the text, font and color back into txt.
    ''' </summary>
    Friend Function ShowTextEditor(ByVal txt As TextBox, ByVal allowEdit As Boolean) As Boolean
        Dim ok As Boolean = False

        Try
            With txtEditor
                .Text = txt.Text
                .Font = txt.Font
                .ForeColor = txt.ForeColor
                .ReadOnly = Not allowEdit
                ' White is set because a read-only TextBox otherwise takes the grey control color,
                ' so the view-only case still looks like the field.
                .BackColor = Color.White
                ' The caret goes to the end with nothing selected, so typing adds to the existing
                ' text instead of replacing a selection.
                .SelectionStart = .Text.Length
                .SelectionLength = 0
            End With

            ' Only OK copies back; Cancel or closing the window leaves txt untouched and the
            ' function returns False.
            If Me.ShowDialog() = DialogResult.OK Then
                txt.Text = txtEditor.Text
                txt.Font = txtEditor.Font
                txt.ForeColor = txtEditor.ForeColor
                ' ok is set after the three copies, so an exception in them still returns False.
                ok = True
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return ok
    End Function

    Private Sub btnFont_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFont.Click
        Using dlg As New FontDialog
            dlg.Font = txtEditor.Font
            ' A cancelled font dialog keeps the current font, and a chosen font changes only the
            ' editor until OK copies it to txt.
            If dlg.ShowDialog(Me) = DialogResult.OK Then txtEditor.Font = dlg.Font
        End Using
    End Sub

    Private Sub btnColor_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnColor.Click
        Using dlg As New ColorDialog
            dlg.Color = txtEditor.ForeColor
            ' As with the font, a picked color stays in the editor until OK.
            If dlg.ShowDialog(Me) = DialogResult.OK Then txtEditor.ForeColor = dlg.Color
        End Using
    End Sub

End Class
