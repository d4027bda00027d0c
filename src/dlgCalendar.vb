''' <summary>
''' Modal date picker opened by double-clicking a date field. It returns the picked date as a short
''' date on OK, or the date it was given on Cancel.
''' </summary>
Friend Class dlgCalendar
    Inherits Form

    Private WithEvents calPicker As New MonthCalendar
    Private WithEvents btnOK As New Button
    Private WithEvents btnCancel As New Button

    Public Sub New()
        Me.Text = "Select A Date"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False

        With calPicker
            .Name = "calPicker"
            .MaxSelectionCount = 1
            ' Mono's MonthCalendar leaves the day grid blank at its default 8.25-point font.
            .Font = New Font(.Font.FontFamily, 8)
            .Location = New Point(8, 8)
        End With
        Me.Controls.Add(calPicker)

        btnOK.Text = "OK"
        btnOK.DialogResult = DialogResult.OK
        btnCancel.Text = "Cancel"
        btnCancel.DialogResult = DialogResult.Cancel
        Me.Controls.Add(btnOK)
        Me.Controls.Add(btnCancel)
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel

        Me.ClientSize = New Size(calPicker.Width + 16, calPicker.Height + 56)
        btnCancel.SetBounds(Me.ClientSize.Width - 80, calPicker.Bottom + 12, 72, 30)
        btnOK.SetBounds(btnCancel.Left - 78, btnCancel.Top, 72, 30)
    End Sub

    ''' <summary>
    ''' Opens on currentDate, or on today when it is not a date. A date in endDate is the latest
    ''' date that can be picked.
    ''' </summary>
    Friend Function ShowCalendar(ByVal currentDate As String, ByVal endDate As String) As String
        Dim result As String = currentDate

        Try
            If IsDate(endDate) Then calPicker.MaxDate = CDate(endDate)
            If IsDate(currentDate) Then
                calPicker.SetDate(CDate(currentDate))
            Else
                calPicker.SetDate(Date.Today)
            End If

            If Me.ShowDialog() = DialogResult.OK Then result = calPicker.SelectionStart.ToShortDateString

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return result
    End Function

    Private Sub calPicker_DateSelected(ByVal sender As Object, ByVal e As DateRangeEventArgs) Handles calPicker.DateSelected
        On Error Resume Next

        ' Clicking a day picks it, as OK does.
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
