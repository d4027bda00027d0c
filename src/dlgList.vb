''' <summary>
''' Shows a modal picker of strings and hands the chosen entry back through a ByRef argument.
''' ShowListBox fills lstOpts from the ArrayList, preselects the entry equal to currentItm,
''' positions the form, then blocks in ShowDialog until a button sets DialogResult. OK and
''' double-click go through ValidateInput, so an OK result comes only with a selection, which lets
''' ShowListBox read SelectedItem afterwards. The Paint and Resize handlers redraw a left-to-right
''' gradient from the preference back colour to white.
''' </summary>
Friend Class dlgList

  Private _locateKey As String = Me.Name
  Private _isClosing As Boolean = False
  Private _backcolorDark As Color = gPrefs.PrefsFormBackColor
  Private _backcolorLight As Color = Color.White

#Region " MAIN ROUTINES "

  Friend Event _ItemSelected(ByVal selectedItem As String)

  ''' <summary>
  ''' Returns True only when the dialog closes with OK, and only then is currentItm overwritten with
  ''' the chosen text. Any exception is logged, with a message box when showMessages is set, and
  ''' gives False.
  ''' </summary>
  Friend Function ShowListBox(ByRef lstItms As System.Collections.ArrayList, ByRef currentItm As String, ByVal customCaption As String, ByVal showMessages As Boolean) As Boolean

    Dim retVal As Boolean = False
    Dim idx As Integer = 0

    Try
      ' ShowDialog throws on a form that is already visible, so the form is hidden first when it
      ' is reused.
      Me.Hide()
      Me.DoubleBuffered = True
      ' Manual placement keeps the position set by LocateMe instead of letting Windows centre the
      ' form.
      Me.StartPosition = FormStartPosition.Manual
      Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
      ' Read again on each call so a back colour changed since the form was built is used in the
      ' next paint.
      _backcolorDark = gPrefs.PrefsFormBackColor

      'Apply Customizations if Applicable

      If customCaption.Length > 0 Then
        lblCaption.Text = customCaption
      End If

      ' Add Items to ListBox

      With lstOpts
        .Items.Clear()
        ' Left unsorted so the entries keep the ArrayList's order.
        .Sorted = False

        If lstItms IsNot Nothing Then
          For idx = 0 To lstItms.Count - 1
            ' Items are stored as their text, so the match below and the value returned compare
            ' strings, not the original objects.
            .Items.Add(lstItms(idx).ToString)
          Next
        End If

        ' Set Item as Selected

        If currentItm.Length > 0 Then
          For idx = 0 To .Items.Count - 1
            ' Matches the whole entry: with currentItm "Red", "Dark Red" is not chosen.
            If .Items(idx).ToString = currentItm Then
              .SelectedItem = .Items(idx)
              gUtils.ListboxEnsureVisible(lstOpts, .SelectedIndex)
              Exit For
            End If
          Next
        End If

      End With

      ' Update Position

      gUtils.LocateMe(Me, False, "", False, False)

      ' Open as Modal Dialog

      If ShowDialog() = Windows.Forms.DialogResult.OK Then
        ' Reached only after ValidateInput accepted a selection, so SelectedItem is set here.
        currentItm = lstOpts.SelectedItem.ToString
        retVal = True
      End If

    Catch ex As Exception
      gLogs.WriteToLog(ex, showMessages, "")
    End Try

    Return retVal

  End Function

  ''' <summary>
  ''' Runs on every close, whatever the result; errors are skipped so closing is never blocked.
  ''' </summary>
  Private Sub fMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
    On Error Resume Next
    gUtils.LocateMeSave(Me, "")
  End Sub

  Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

    On Error Resume Next

    Me.DialogResult = Windows.Forms.DialogResult.Cancel

  End Sub

  ''' <summary>
  ''' Handles both the OK button and a double-click on the list.
  ''' </summary>
  Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click, lstOpts.DoubleClick

    If ValidateInput() Then
      Me.DialogResult = Windows.Forms.DialogResult.OK
    End If

  End Sub

  Private Function ValidateInput() As Boolean

    Dim retVal As Boolean = False

    Try

      With lstOpts
        ' With no selection DialogResult stays unset, so the dialog stays open and focus returns
        ' to the list.
        If .SelectedIndex = -1 Then
          gUtils.ShowMessage("Please select an item from this list.", "No Selection")
          lstOpts.Select()
          Exit Try
        End If
      End With

      retVal = True

    Catch ex As Exception
      retVal = False
    End Try

    Return retVal

  End Function

#End Region

#Region " Me PAINT Screen "


  Private Sub PaintBackground(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

    On Error Resume Next

    With e.Graphics
      Dim br As New Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(Me.Width, 0), _backcolorDark, _backcolorLight)
      .FillRectangle(br, Me.ClientRectangle)
      br.Dispose()
    End With

  End Sub

  Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

    On Error Resume Next

    ' The gradient spans the full width, so the whole form is repainted; otherwise only the newly
    ' exposed strip would redraw.
    Me.Refresh()

  End Sub

#End Region

End Class
