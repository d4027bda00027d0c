' A modal dialog that gathers calendar print settings: a title, a start and end month, the page
' orientation and two colors. ShowCalendarPrintOptions loads the controls from its ByRef
' arguments, shows the form, and copies the control values back into those arguments only when the
' user confirms. The OK handler sets DialogResult only after ValidateInput passes, so the form
' stays open until the range is valid or the user cancels. The form paints a horizontal gradient
' from the preference back color to white and repaints it whenever it is resized.
Imports System.Drawing.Drawing2D
Friend Class dlgPrintCalendar

    Private _keyFld As String = "KeyID"
    Private _tableName As String = ""
    Private _isClosing As Boolean = False
    ''' <summary>
    ''' This value is read once when the form is constructed and read again on each
    ''' ShowCalendarPrintOptions call, so a changed preference color reaches the gradient.
    ''' </summary>
    Private _backcolorDark As System.Drawing.Color = gPrefs.PrefsFormBackColor
    Private _backcolorLight As Color = Color.White

    ''' <summary>
    ''' This returns True only after OK, and only then are the ByRef arguments overwritten. On
    ''' Cancel, or on an exception (which is logged), the caller's values are left unchanged and
    ''' False is returned.
    ''' </summary>
    Friend Function ShowCalendarPrintOptions(ByRef mainTitle As String, _
                                             ByRef startMonth As String, _
                                             ByRef endMonth As String, _
                                             ByRef pgOrientation As String, _
                                             ByRef hdrColor As Color, _
                                             ByRef otherColor As Color, _
                                             tableName As String, _
                                             monthList As List(Of String)) As Boolean
        ' returns FALSE if Cancelled
        Dim result As Boolean = False
        Try
            _isClosing = False
            _tableName = tableName
            _backcolorDark = gPrefs.PrefsFormBackColor
            Me.DoubleBuffered = True

            Me.txtTitle.Text = mainTitle
            Me.lblHdrColor.BackColor = hdrColor
            Me.lblOtherColor.BackColor = otherColor
            '
            With Me.cboStart
                .Items.Clear()
                ' A blank entry is added first so that "no selection" is possible. Because Sorted
                ' is True, the blank sorts to the top of the list.
                .Items.Add("")
                .Sorted = True
                For i As Integer = 0 To monthList.Count - 1
                    .Items.Add(monthList(i))
                Next
                ' A month is preselected only if it matches an existing list entry. Otherwise the
                ' combo starts blank, and ValidateInput will then require a choice.
                If .Items.Contains(startMonth) Then
                    .Text = startMonth
                End If
            End With
            '
            With Me.cboEnd
                .Items.Clear()
                .Items.Add("")
                .Sorted = True
                For i As Integer = 0 To monthList.Count - 1
                    .Items.Add(monthList(i))
                Next
                If .Items.Contains(endMonth) Then
                    .Text = endMonth
                End If
            End With
            '
            With Me.cboPgOrient
                .Items.Clear()
                .Items.Add("Landscape")
                .Items.Add("Portrait")
                .Sorted = True
                ' The orientation is assigned without checking it against the two list entries.
                .Text = pgOrientation
            End With
            gUtils.LocateMe(Me, False, "", False, False)

            If Me.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                '
                mainTitle = Me.txtTitle.Text
                startMonth = Me.cboStart.Text
                endMonth = Me.cboEnd.Text
                pgOrientation = Me.cboPgOrient.Text
                hdrColor = Me.lblHdrColor.BackColor
                otherColor = Me.lblOtherColor.BackColor
                '
                result = True
            End If

            ' This runs after the dialog closes, whether the user chose OK or Cancel.
            gUtils.LocateMeSave(Me, "")

        Catch ex As Exception
            gLogs.WriteErrorLog("ShowCalendarPrintOptions" & vbCrLf & ex.Message & vbCrLf & ex.ToString, CStr(True), False)
        End Try
        '
        Return result
    End Function

    Private Sub lblHdrColor_DoubleClick(sender As Object, e As System.EventArgs) Handles lblHdrColor.DoubleClick
        On Error Resume Next

        ' The current color is passed in as the starting value. If the call raises an error, On
        ' Error Resume Next leaves the label's color unchanged.
        Me.lblHdrColor.BackColor = gUtils.ShowColorDialog(Me.lblHdrColor.BackColor)
        '
    End Sub

    Private Sub lblOtherColor_DoubleClick(sender As Object, e As System.EventArgs) Handles lblOtherColor.DoubleClick
        On Error Resume Next

        Me.lblOtherColor.BackColor = gUtils.ShowColorDialog(Me.lblOtherColor.BackColor)

    End Sub

    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        ' When validation fails, DialogResult is not set, so ShowDialog does not return and the
        ' user can correct the input.
        If ValidateInput() Then Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click_1(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        On Error Resume Next
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

    End Sub


    ''' <summary>
    ''' The checks run in a fixed order. A missing title only prompts and can be accepted with Yes,
    ''' while a missing start or end month always blocks.
    ''' </summary>
    Private Function ValidateInput() As Boolean
        ' returns FALSE if User needs to continue;
        ' returns TRUE if settings are OK
        Dim result As Boolean = False
        '
        Dim tstr As String = ""
        Dim tTitle As String = ""
        Dim tStart As String = ""
        Dim tEnd As String = ""
        Dim t1 As Integer = 0
        Dim t2 As Integer = 0
        Dim m1 As Integer = 0
        Dim m2 As Integer = 0

        Try
            tTitle = Me.txtTitle.Text.Trim
            If tTitle.Length = 0 Then
                If Not (gUtils.ShowQuestion("Are you printing this Calendar WITHOUT a title? If so, click 'Yes' to continue with no title or click 'No' to enter a Title.", "No Title?")) Then
                    GoTo exitFunction
                End If
            End If
            '
            tStart = Me.cboStart.Text
            If tStart.Length = 0 Then
                gUtils.ShowMessage("Please select the Start Month & Year", "No Start Period")
                GoTo exitFunction
            End If
            tEnd = Me.cboEnd.Text
            If tEnd.Length = 0 Then
                gUtils.ShowMessage("Please select the Ending Month & Year", "No Ending Period")
                GoTo exitFunction
            End If
            '
            tstr = tStart.Substring(0, tStart.IndexOf("-"))
            t1 = CInt(tstr)
            tstr = tStart.Substring(tStart.IndexOf("-") + 1)
            m1 = CInt(tstr)
            '
            tstr = tEnd.Substring(0, tEnd.IndexOf("-"))
            t2 = CInt(tstr)
            tstr = tEnd.Substring(tEnd.IndexOf("-") + 1)
            m2 = CInt(tstr)
            '
            If t1 > t2 Then
                gUtils.ShowMessage("The 'Start Month' YEAR must be BEFORE the 'End Month' YEAR", "Invalid Range")
                GoTo exitFunction
                '
            ElseIf t1 = t2 Then
                If m1 > m2 Then
                    gUtils.ShowMessage("The 'Start Month' must be BEFORE the 'End Month'", "Invalid Range")
                    GoTo exitFunction
                End If
                '
            Else
                ' fine
            End If
            '
            result = True
            '
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            result = False
        End Try
' Each GoTo jumps past result = True, so every early exit returns False.
exitFunction:
        '
        Return result
    End Function


    Private Sub PaintBackground(sender As System.Object, e As PaintEventArgs) Handles Me.Paint
        On Error Resume Next

        Dim mgraphics As Graphics = e.Graphics
        ' The gradient runs across the full form width, dark at the left and white at the right.
        Dim linearBrush As New LinearGradientBrush(New Point(0, 0), _
                                                    New Point(Me.Width, 0), _
                                                    _backcolorDark, _
                                                    _backcolorLight)

        mgraphics.FillRectangle(linearBrush, Me.ClientRectangle)
        ' The brush is released on every paint, because this handler runs each time the form
        ' repaints.
        linearBrush.Dispose()

    End Sub

    Private Sub Me_Resize(sender As System.Object, e As System.EventArgs) Handles Me.Resize
        On Error Resume Next
        ' Refresh forces the whole form to repaint, so the gradient is recomputed for the new
        ' width instead of leaving stale strips from the old size.
        Me.Refresh()
    End Sub
End Class
