' Shows a caller-supplied list of strings in a resizable form, highlights the caller's current
' value and raises _ItemSelected with the entry the user double-clicks. ShowListBox fills and
' positions the form each time it is called; nothing is raised unless an item is selected. Closing
' the form saves its position, and the background is a horizontal gradient redrawn whenever the
' form is resized.
Option Compare Binary
Option Explicit On
Option Strict On

Imports System.ComponentModel

Friend Class dlgAdmin
    Inherits System.Windows.Forms.Form

    Private _locateKey As String = Me.Name
    Private _isClosing As Boolean = False
    Friend Event _ItemSelected(ByVal selectedItem As String)
    Private _backcolorDark As Color = gPrefs.PrefsFormBackColor
    Private _backcolorLight As Color = Color.White

    Friend Function ShowListBox(ByRef lstItms As ArrayList, ByRef currentItm As String, customCaption As String, showMessages As Boolean) As Boolean
        Dim rtnVal As Boolean = False
        Dim ctr As Integer = 0
        Try
            Me.Hide()
            Me.DoubleBuffered = True
            StartPosition = FormStartPosition.Manual
            FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            ' Re-read on every call, so the gradient uses the preference value current when the
            ' list is shown.
            _backcolorDark = gPrefs.PrefsFormBackColor

            ' An empty caption keeps the label's existing text.
            If customCaption.Length > 0 Then lblCaption.Text = customCaption
            With Me.lstOpts
                .Items.Clear()
                ' Unsorted, so entries keep the order of lstItms.
                .Sorted = False
                'Populate listbox
                If lstItms IsNot Nothing Then
                    For ctr = 0 To lstItms.Count - 1
                        .Items.Add(lstItms.Item(ctr).ToString)
                    Next
                End If
                'Highlight current value
                If currentItm.Length > 0 Then
                    ' Under Option Compare Binary the match is case-sensitive, so "Abc" does not
                    ' select "abc"; Exit For stops at the first equal entry.
                    For ctr = 0 To .Items.Count - 1
                        ' Matches the whole entry, so only an entry equal to currentItm
                        ' is highlighted; e.g. "ab" would not select "cab".
                        If .Items.Item(ctr).ToString = currentItm Then
                            .SelectedItem = .Items(ctr)
                            gUtils.ListboxEnsureVisible(Me.lstOpts, .SelectedIndex)
                            Exit For
                        End If
                    Next
                End If
            End With

            gUtils.LocateMe(Me, False, "", False, False)

            Me.Show()
            ' True only when every step above succeeded; any exception is logged and the function
            ' returns False.
            rtnVal = True
        Catch ex As Exception
            gLogs.WriteToLog(ex, showMessages, "")
        End Try

        Return rtnVal
    End Function

    Private Sub fMain_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing
        On Error Resume Next
        gUtils.LocateMeSave(Me, "")
    End Sub

    Private Sub lstOpts_DoubleClick(sender As Object, e As EventArgs) Handles lstOpts.DoubleClick
        ' The form stays open after raising the event, so several items can be picked in turn.
        If ValidateInput() Then RaiseEvent _ItemSelected(Me.lstOpts.SelectedItem.ToString)
    End Sub

    ''' <summary>
    ''' Closing here also runs fMain_Closing, which saves the form's position.
    ''' </summary>
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Function ValidateInput() As Boolean
        Dim isValid As Boolean = False
        Try
            With lstOpts
                If .SelectedIndex = -1 Then
                    gUtils.ShowMessage("Please select an item from this list.", "No Selection")
                    lstOpts.Select()
                    Exit Try
                End If
            End With

            isValid = True
        Catch ex As Exception
            isValid = False
        End Try

        Return isValid
    End Function

#Region "PaintBackground"
    Private Sub PaintBackground(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        On Error Resume Next
        Dim g As Graphics = e.Graphics
        ' Dark at the left edge fading to white at Me.Width, so the gradient depends on the form's
        ' width.
        Dim brush As System.Drawing.Drawing2D.LinearGradientBrush = New System.Drawing.Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(Me.Width, 0), _backcolorDark, _backcolorLight)
        g.FillRectangle(brush, Me.ClientRectangle)
        brush.Dispose()
    End Sub

    Private Sub Me_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        On Error Resume Next
        ' Repaints the whole form so the gradient is recomputed for the new width.
        Me.Refresh()
    End Sub
#End Region

End Class
