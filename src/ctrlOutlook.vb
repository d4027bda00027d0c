' Hosts a panel that pulls email messages from Outlook into a filtered grid, lets the user search,
' open, copy, save, print or move them to the junk folder, and keeps its choices in a preferences
' section. Data flows from gOutlook into _dtTbl, then LoadDataIntoGrid applies a RowFilter built
' from the importance and date controls and binds the table's DefaultView, so every later action
' (count, copy, print, junk) sees only the filtered rows. Row height, selection color, filter
' choices and background gradient are read in ReadSettings during InitializeControl and written
' back in SaveSettings when CloseControl runs. The _isLoaded flag is cleared while the grid is
' being rebuilt and set again afterwards.
Imports System.Data.SqlClient
Imports GalneTec.clsUtilities
Imports GalneTec.clsPrintText
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Reflection
Imports System.Drawing.Printing

Friend Class ctrlOutlook
    ''' <summary>
    ''' Last table returned by gOutlook, or Nothing after ClearCurrentData; the grid is bound to its
    ''' DefaultView, so its RowFilter decides which rows are shown.
    ''' </summary>
    Private _dtTbl As DataTable = Nothing
    Private _wordWrapOn As Boolean = False
    ''' <summary>
    ''' Fixed height applied to every row; -1 means rows auto-size to their content (see
    ''' ResetRowHeight and miRowHtAuto_Click).
    ''' </summary>
    Private _defaultRowHt As Integer = 130
    ''' <summary>
    ''' Index of the row last entered in the grid, kept for the row-height menu items; -1 until a
    ''' row is entered.
    ''' </summary>
    Private _currentRow As Integer = -1
    Private _currentCol As Integer = -1
    Private _selectionBackClr As Color = Color.LightGreen
    Private _selectionForeClr As Color = Color.Black
    ''' <summary>
    ''' Preferences section under which every setting of this control is read and saved.
    ''' </summary>
    Private _sectionKey As String = "OutlookPrefs"
    Private _isClosing As Boolean = False
    Private _isLoaded As Boolean = False
    Private _includeEmailChain As Boolean = False
    Private _myApp As String = My.Application.Info.AssemblyName
    ''' <summary>
    ''' When non-empty, LoadDataIntoGrid uses this as the RowFilter in place of the importance/date
    ''' filter and then clears it, so it applies to one load only.
    ''' </summary>
    Private _textSearchFilter As String = ""
    ''' <summary>
    ''' Left (dark) end of the panel's gradient; set to White to turn the gradient off, and saved as
    ''' "1" only while it equals the preference color.
    ''' </summary>
    Private _backcolorDark As Color = gPrefs.PrefsFormBackColor
    Private _backcolorLight As Color = Color.White

    ''' <summary>
    ''' The order matters: SetupInterface fills the combo boxes before ReadSettings, because
    ''' ReadSettings only restores a saved value the list already contains, and ReadSettings runs
    ''' before SetupDataGrid so the restored selection color reaches the grid's default cell style.
    ''' </summary>
    Friend Sub InitializeControl()
        Try
            Me.Hide()
            Me.DoubleBuffered = True
            ShowMessage("")
            SetupInterface()
            ReadSettings()
            SetupDataGrid()
            ' Setting _isLoaded here lets ComboBoxPreventScroll start blocking wheel changes.
            _isLoaded = True
            Me.Show()
        Catch ex As Exception
            gLogs.WriteErrorLog(ex.Message, ex.ToString, False)
        End Try
    End Sub
    Private Sub SetupInterface()
        Try
            ' Starts with the message textbox hidden and parked beside the grid.
            ShowScrollTextbox(False)

            With cboImportance
                .Items.Clear()
                .Sorted = False
                ' The empty first entry means "no filter"; LoadDataIntoGrid skips a condition
                ' whose combo text is empty.
                .Items.Add("")
                .Items.Add("Normal")
                .Items.Add("High")
                .Items.Add("Low")
            End With
            With cboOps
                .Items.Clear()
                .Sorted = False
                ' These operators are pasted as-is into the Full_Date RowFilter expression and
                ' into the search date criterion, so each must be valid in a DataView filter.
                .Items.Add("")
                .Items.Add("=")
                .Items.Add(">")
                .Items.Add(">=")
                .Items.Add("<")
                .Items.Add("<=")
            End With
        Catch ex As Exception
            gLogs.WriteErrorLog(ex.Message, ex.ToString, False)
        End Try
    End Sub
    ''' <summary>
    ''' While a combo box is closed, marking the wheel event handled stops the wheel from silently
    ''' changing its selection (and so the filter); WinForms delivers MouseWheel as
    ''' HandledMouseEventArgs, which makes the cast valid. Open drop-downs still scroll normally.
    ''' </summary>
    Private Sub ComboBoxPreventScroll(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles cboImportance.MouseWheel, cboOps.MouseWheel
        'On Error Resume Next
        If _isLoaded Then
            Dim cb As ComboBox = CType(sender, ComboBox)
            If cb.DroppedDown = False Then CType(e, HandledMouseEventArgs).Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Called by the host when the control closes; this is the only place the settings are written.
    ''' </summary>
    Friend Sub CloseControl()
        'On Error Resume Next
        SaveSettings()
    End Sub

    Private Sub picHelp_Click(sender As System.Object, e As System.EventArgs) Handles picHelp.Click
        'On Error Resume Next
        gApp.ShowHelpTopic(Me.Name)
    End Sub

    Private Sub miScroll_Click(sender As System.Object, e As System.EventArgs) Handles miScroll.Click
        ShowScrollTextbox(True)
    End Sub

    ''' <summary>
    ''' Copies whatever is in the scroll textbox; an empty textbox leaves the clipboard unchanged
    ''' and gives no beep.
    ''' </summary>
    Private Sub miCopyText_Click(sender As Object, e As EventArgs) Handles miCopyText.Click
        'On Error Resume Next
        mnuTextBox.Close()
        Dim msg As String = txtScroll.Text
        If msg.Length > 0 Then
            Clipboard.SetText(msg)
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Toggles a full-size read-only view of one message laid over the grid. With showIt False the
    ''' textbox is hidden, emptied and shrunk to a small box just right of the grid, and the help
    ''' labels switch back. With showIt True it takes the Email_Message of the first selected row
    ''' (row 0 if nothing is selected) and resizes the textbox to cover the grid exactly; if that
    ''' text is empty it falls back to the hidden state.
    ''' </summary>
    Private Sub ShowScrollTextbox(showIt As Boolean)
        'On Error Resume Next
        Dim msg As String = ""
        With DataGridView1
            If showIt = False Then
                txtScroll.Visible = False
                txtScroll.Text = ""
                txtScroll.Top = .Top
                txtScroll.Left = .Left + .Width + 10
                txtScroll.Height = 38
                txtScroll.Width = 76
                miScroll.Visible = True
                lblHelpScroll.Visible = False
                lblHelp.Visible = True
            Else
                If .Rows.Count > 0 Then
                    Dim rowSelected As Integer = 0
                    If .SelectedRows IsNot Nothing Then
                        If .SelectedRows.Count > 0 Then rowSelected = .SelectedRows(0).Index
                    End If
                    If rowSelected > -1 Then
                        msg = .Rows(rowSelected).Cells("Email_Message").Value.ToString
                    End If
                End If
                If msg.Length > 0 Then
                    txtScroll.Text = msg
                    txtScroll.Top = .Top
                    txtScroll.Left = .Left
                    txtScroll.Height = .Height
                    txtScroll.Width = .Width
                    miScroll.Visible = False
                    lblHelpScroll.Visible = True
                    lblHelp.Visible = False
                    txtScroll.Visible = True
                Else
                    ' Recursing with False always ends in the hide branch, so this cannot loop.
                    ShowScrollTextbox(False)
                End If
            End If
        End With
    End Sub
    Private Sub txtScroll_DoubleClick(sender As Object, e As EventArgs) Handles txtScroll.DoubleClick
        'On Error Resume Next
        ShowScrollTextbox(False)
    End Sub
    Private Sub txtScroll_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles txtScroll.MouseUp
        'On Error Resume Next
        If e.Button = Windows.Forms.MouseButtons.Right Then mnuTextBox.Show(txtScroll, e.X, e.Y)
    End Sub


    ''' <summary>
    ''' The grid's DoubleBuffered property is not public, so it is set through reflection to reduce
    ''' flicker when scrolling and resizing large message cells.
    ''' </summary>
    Private Sub SetupDataGrid()
        'sets up options that should be done ONE TIME
        Try
            Dim oType As System.Type = DataGridView1.[GetType]()
            Dim pi As PropertyInfo = oType.GetProperty("DoubleBuffered", BindingFlags.Instance Or BindingFlags.NonPublic)
            pi.SetValue(DataGridView1, True, Nothing)

            With DataGridView1
                ' AnchorStyles.None is 0, so Not None sets every anchor bit and the grid stretches
                ' with all four edges of its parent.
                .Anchor = Not AnchorStyles.None
                .Visible = True
                .ReadOnly = True
                .ShowCellToolTips = False
                .EnableHeadersVisualStyles = False
                .DataBindings.DefaultDataSourceUpdateMode = DataSourceUpdateMode.Never
                .VirtualMode = True
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToOrderColumns = False
                .AllowUserToResizeColumns = True
                .AllowUserToResizeRows = True
                ' Columns are generated from the bound table; LoadDataIntoGrid then hides all of
                ' them except Email_Message, while hidden ones such as Outlook_KeyID stay readable
                ' from the cells.
                .AutoGenerateColumns = True
                .CellBorderStyle = DataGridViewCellBorderStyle.Sunken
                .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
                .ScrollBars = ScrollBars.Both
                ' Full-row selection is what ShowScrollTextbox relies on when it reads
                ' SelectedRows(0).
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .EditMode = DataGridViewEditMode.EditProgrammatically
                .MultiSelect = True
                .Enabled = True
                .ColumnHeadersVisible = True
                .RowHeadersVisible = False
                .Columns.Clear()
                .DefaultCellStyle.WrapMode = DataGridViewTriState.False
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
                .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
                .DefaultCellStyle.Font = New Font("Arial", 9, FontStyle.Regular)
                .ColumnHeadersDefaultCellStyle.Font = New Font("Arial", 9, FontStyle.Regular)
                .DefaultCellStyle.ForeColor = Color.Black
                .DefaultCellStyle.BackColor = Color.White
                ' _selectionBackClr has already been set by ReadSettings at this point.
                .DefaultCellStyle.SelectionBackColor = _selectionBackClr
                .DefaultCellStyle.SelectionForeColor = _selectionForeClr
                AddHandler DataGridView1.DoubleClick, AddressOf DataGridViewDoubleClick
                AddHandler .MouseUp, AddressOf DataGridViewMouseUp
                .BackgroundColor = Color.Silver
                .Visible = True
            End With

        Catch ex As Exception
            gLogs.WriteErrorLog(ex.Message, ex.ToString, False)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the double-clicked message in Outlook using the hidden Outlook_KeyID column of the
    ''' current row; the chkSelect state is passed along as the second argument. A row with an empty
    ''' key does nothing.
    ''' </summary>
    Friend Sub DataGridViewDoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim isToggler As Boolean = False
        Dim outlookKeyID As String = ""
        Dim selectMessageField As Boolean = chkSelect.Checked

        Try
            With DataGridView1
                If .CurrentCell IsNot Nothing Then
                    Dim rowNum As Integer = .CurrentCell.RowIndex
                    If rowNum > -1 Then
                        outlookKeyID = .Rows(rowNum).Cells("Outlook_KeyID").Value.ToString
                        If outlookKeyID.Length > 0 Then gOutlook.OpenMailItem(outlookKeyID, selectMessageField)
                    End If
                End If
            End With

        Catch ex As Exception
            gLogs.WriteErrorLog(ex.Message, ex.ToString, False)
        End Try
    End Sub
    ''' <summary>
    ''' The column/row menu only opens when the grid has rows; on an empty grid a right-click just
    ''' beeps.
    ''' </summary>
    Friend Sub DataGridViewMouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs)
        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then
                If DataGridView1.Rows.Count > 0 Then
                    mnuCols.Show(DataGridView1, e.X, e.Y)
                Else
                    Beep()
                End If
            End If
        Catch ex As Exception
            gLogs.WriteErrorLog(ex.Message, ex.ToString, False)
        End Try
    End Sub

    ''' <summary>
    ''' Switches from auto-sized rows back to a fixed height. The saved custom height (default 100)
    ''' is capped at the height the first row currently has, e.g. a saved 150 with auto-sized rows
    ''' of 90 gives 90. A non-numeric saved value would make CInt throw; this sub has no handler of
    ''' its own.
    ''' </summary>
    Private Sub DisableAutoRowHeight()
        'On Error Resume Next
        Dim ht As String = gPrefs.ReadSetting(_sectionKey, "RowHeightCustom", False)
        If ht.Length = 0 Then ht = "100"
        With DataGridView1
            If .DataSource IsNot Nothing Then
                If .Rows.Count > 0 Then
                    If CInt(ht) > .Rows(0).Height Then ht = .Rows(0).Height.ToString
                End If
            End If
        End With
        _defaultRowHt = CInt(ht)
        ResetRowHeight(_defaultRowHt)
    End Sub
    ''' <summary>
    ''' Reapplies the row height whenever the control becomes visible, since grid height may have
    ''' changed and ResetRowHeight caps heights against it.
    ''' </summary>
    Private Sub dlgOutlook_VisibleChanged(sender As System.Object, e As System.EventArgs) Handles MyBase.VisibleChanged
        If Me.Visible Then ResetRowHeight(_defaultRowHt)
    End Sub
    ''' <summary>
    ''' Cancelling suppresses the grid's default error dialog for cell values it cannot format.
    ''' </summary>
    Private Sub DataGridView1_DataError(sender As System.Object, e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError
        'On Error Resume Next
        e.Cancel = True
    End Sub
    ''' <summary>
    ''' Column and row indexes are only recorded here; the row index is what the row-height menu
    ''' items use.
    ''' </summary>
    Private Sub DataGridView1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        _currentCol = e.ColumnIndex
    End Sub
    Private Sub DataGridView1_RowEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.RowEnter
        _currentRow = e.RowIndex
    End Sub
    ''' <summary>
    ''' Takes the current row's height (rows can be resized by the user) as the new fixed height for
    ''' all rows and saves it as RowHeightCustom for DisableAutoRowHeight to read later.
    ''' </summary>
    Private Sub miRowHt_Click(sender As Object, e As EventArgs) Handles miRowHt.Click
        mnuCols.Close()
        If _currentRow > -1 Then
            _defaultRowHt = DataGridView1.Rows(_currentRow).Height
            gPrefs.SaveSetting(_sectionKey, "RowHeightCustom", _defaultRowHt.ToString, False)
            ResetRowHeight(_defaultRowHt)
        End If
    End Sub
    ''' <summary>
    ''' Toggles between auto and fixed row height; it does nothing until a row has been entered.
    ''' </summary>
    Private Sub miRowHtAuto_Click(sender As Object, e As EventArgs) Handles miRowHtAuto.Click
        mnuCols.Close()
        If _currentRow > -1 Then
            If _defaultRowHt = -1 Then
                DisableAutoRowHeight()
            Else
                _defaultRowHt = -1
                ResetRowHeight(_defaultRowHt)
            End If
        End If
    End Sub
    ''' <summary>
    ''' A positive height turns off auto-sizing and sets every row to that height; if it exceeds the
    ''' visible area below the headers it is halved to that area, e.g. grid height 400 with 30 px of
    ''' headers leaves 370, so a request of 500 becomes 185. Zero or negative (the -1 "auto" value)
    ''' switches to AllCells auto-sizing instead.
    ''' </summary>
    Private Sub ResetRowHeight(rowHeight As Integer)
        Try
            Dim idx As Integer
            With DataGridView1
                If rowHeight > 0 Then
                    .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                    If rowHeight > (.Height - .ColumnHeadersHeight) Then rowHeight = CInt((.Height - .ColumnHeadersHeight) / 2)
                    For idx = 0 To .Rows.Count - 1
                        Dim row As DataGridViewRow = .Rows(idx)
                        row.Height = rowHeight
                    Next
                Else
                    .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
                    .AutoResizeRows()
                End If
                .Refresh()
            End With
        Catch ex As Exception
            gLogs.WriteErrorLog(ex.Message, ex.ToString, False)
        End Try
    End Sub

    ''' <summary>
    ''' Restores saved choices; each empty setting keeps a default. The selection color is stored as
    ''' an ARGB integer and defaults to LightBlue, overriding the field's initial LightGreen.
    ''' SelectOpenMessage and BackgroundColor default to "1" (on), IncludeEmailChain to off. Saved
    ''' combo values are only applied if they are still in the list filled by SetupInterface.
    ''' </summary>
    Private Sub ReadSettings()
        Dim msg As String = ""
        Try
            _selectionBackClr = Color.LightBlue
            msg = gPrefs.ReadSetting(_sectionKey, "SelectionBackColor", False)
            If msg.Length > 0 Then _selectionBackClr = Color.FromArgb(CInt(msg))

            msg = gPrefs.ReadSetting(_sectionKey, "IncludeEmailChain", False)
            _includeEmailChain = (msg = "1")
            chkFullMsg.Checked = _includeEmailChain

            msg = gPrefs.ReadSetting(_sectionKey, "SelectOpenMessage", False)
            If msg.Length = 0 Then msg = "1"
            chkSelect.Checked = (msg = "1")

            With cboImportance
                msg = gPrefs.ReadSetting(_sectionKey, "Importance", False)
                If msg.Length > 0 Then
                    If .Items.Contains(msg) Then .Text = msg
                End If
            End With
            With cboOps
                msg = gPrefs.ReadSetting(_sectionKey, "Operators", False)
                If msg.Length > 0 Then
                    If .Items.Contains(msg) Then .Text = msg
                End If
            End With

            msg = gPrefs.ReadSetting(_sectionKey, "BackgroundColor", False)
            If msg.Length = 0 Then msg = "1"
            ' "1" selects the preference color for the gradient's dark end; any other value gives
            ' a plain white background.
            If msg = "1" Then _backcolorDark = gPrefs.PrefsFormBackColor Else _backcolorDark = Color.White
            pnlForm.Refresh()
        Catch ex As Exception
            gLogs.WriteErrorLog(ex.Message, ex.ToString, False)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the flag that LoadMessages and btnStart_Click pass to gOutlook in step with the
    ''' checkbox.
    ''' </summary>
    Private Sub chkFullMsg_CheckedChanged(sender As Object, e As EventArgs) Handles chkFullMsg.CheckedChanged
        _includeEmailChain = chkFullMsg.Checked
    End Sub
    ''' <summary>
    ''' Mirrors ReadSettings key for key, so the two must change together; booleans are stored as
    ''' "1"/"0" and the combo boxes as their displayed text.
    ''' </summary>
    Private Sub SaveSettings()
        Dim msg As String = ""
        Try
            msg = _selectionBackClr.ToArgb.ToString
            gPrefs.SaveSetting(_sectionKey, "SelectionBackColor", msg, False)

            msg = "0"
            If chkFullMsg.Checked Then msg = "1"
            gPrefs.SaveSetting(_sectionKey, "IncludeEmailChain", msg, False)

            msg = "0"
            If chkSelect.Checked Then msg = "1"
            gPrefs.SaveSetting(_sectionKey, "SelectOpenMessage", msg, False)

            msg = cboImportance.Text
            gPrefs.SaveSetting(_sectionKey, "Importance", msg, False)

            msg = cboOps.Text
            gPrefs.SaveSetting(_sectionKey, "Operators", msg, False)

            msg = "0"
            If _backcolorDark = gPrefs.PrefsFormBackColor Then msg = "1"
            gPrefs.SaveSetting(_sectionKey, "BackgroundColor", msg, False)
        Catch ex As Exception
            gLogs.WriteErrorLog(ex.Message, ex.ToString, False)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces _dtTbl with a fresh table from gOutlook (trash excluded, sent items included) and
    ''' shows it through the current filters. On a Nothing result the grid and label are left as
    ''' they were. The label text set here is later used as the heading by
    ''' ConcatenateSearchCriteria.
    ''' </summary>
    Private Sub LoadMessages()
        Dim workInTrash As Boolean = False
        Const workInSent As Boolean = True
        Dim useInbox As Boolean = True
        Dim pathToUse As String = ""
        Try
            ShowScrollTextbox(False)
            ShowProgressBar(True)
            _dtTbl = gOutlook.CreateDataTableFromOutlook(_includeEmailChain, workInTrash, workInSent, True)
            If _dtTbl IsNot Nothing Then
                LoadDataIntoGrid()
                ShowMessage("Messages Selected in Outlook")
            End If
        Catch ex As Exception
            gLogs.WriteErrorLog(ex.Message, ex.ToString, False)
        Finally
            ShowProgressBar(False)
        End Try
    End Sub
    Private Sub btnJunk_Click(sender As Object, e As EventArgs) Handles btnJunk.Click
        Dim msg As String = "Do you want to move these email messages to your Junk/Spam folder?"
        Dim msgCnt As Integer = 0
        Try
            ' Nothing is asked or moved when the grid is empty.
            If DataGridView1.Rows.Count = 0 Then
                gUtils.ShowMessage("There are no Messages in this list.  Click the 'Selected Messages' button or use the Search feature to select messages to be moved to the Junk (or Spam) folder.", "No Messages")
                Exit Sub
            End If
            If DataGridView1.Rows.Count = 1 Then msg = "Do you want to move this message to your Junk/Spam folder?"
            If gUtils.ShowQuestion(msg, "Move To Junk/Spam Folder?") = True Then
                ' Receives only the rows that pass the current RowFilter, the same rows
                ' counted in the grid.
                msgCnt = gOutlook.UpdateMessagesAsJunk(_dtTbl.DefaultView.ToTable())
                ' Builds the result text, e.g. 1 gives "1 message was moved." and 3 gives "3
                ' messages were moved."; only a count above zero clears the grid, since the moved
                ' messages are no longer where the table says.
                msg = FormatNumber(msgCnt, 0) & " message"
                If msgCnt > 1 Then
                    msg = msg & "s were moved."
                Else
                    msg = msg & " was moved."
                End If
                gUtils.ShowMessage(msg, "Done")
                If msgCnt > 0 Then ClearCurrentData()
            End If

        Catch ex As Exception
            gLogs.WriteErrorLog(ex.Message, ex.ToString, False)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the grid from _dtTbl. Without a pending text-search filter it joins the importance
    ''' and date conditions with AND, e.g. "High" and "&gt;=" with a valid date give "Importance_Tag
    ''' = 'High' AND Full_Date &gt;= '&lt;short date&gt;'". A date that IsDate rejects, or a date
    ''' without an operator, adds nothing. Only Email_Message stays visible, sized to 95% of the
    ''' grid width (800 px gives 760). The Finally block restores _isLoaded, the row count and the
    ''' cursor even when an error occurs.
    ''' </summary>
    Private Sub LoadDataIntoGrid()
        Dim msg As String = "|Sender_Email_Address|Subject_Text|"
        Dim filter As String = ""
        Dim filtVal As String = ""
        Dim idx As Integer = 0
        Try
            ShowProgressBar(True)
            ' Cleared while the grid is rebuilt so wheel events on the combo boxes are not blocked
            ' during the load.
            _isLoaded = False
            If _textSearchFilter.Length = 0 Then
                'build filter for prefs settings
                filtVal = cboImportance.Text
                If filtVal.Length > 0 Then
                    filter = "Importance_Tag = '" & filtVal & "'"
                End If
                filtVal = txtDate.Text
                If filtVal.Length > 0 Then
                    If IsDate(filtVal) Then
                        Dim op As String = cboOps.Text
                        If op.Length > 0 Then
                            ' The typed date is normalized to the short date format before being
                            ' put into the filter.
                            filtVal = CDate(filtVal).ToShortDateString
                            If filter.Length > 0 Then
                                filter = filter & " AND Full_Date " & op & " '" & filtVal & "'"
                            Else
                                filter = "Full_Date " & op & " '" & filtVal & "'"
                            End If
                        End If
                    End If
                End If
            Else
                'build filter for text string search
                filter = _textSearchFilter
                _textSearchFilter = "" 'reset once it is used 
            End If
            With DataGridView1
                Dim wSize As Integer = CInt(.Width * 0.95)
                gUtils.ScrollGridToFirstColumn(DataGridView1)
                ' With _dtTbl Nothing, as after ClearCurrentData, no data is bound and the grid
                ' stays empty.
                If _dtTbl IsNot Nothing Then
                    Dim dv As DataView = _dtTbl.DefaultView
                    ' Setting the filter on the shared DefaultView also changes what btnJunk_Click
                    ' sends through DefaultView.ToTable.
                    dv.RowFilter = filter
                    .DataSource = dv
                End If
                .DefaultCellStyle.WrapMode = DataGridViewTriState.False
                .SuspendLayout()
                ' Scroll bars are removed while column widths change and restored after, so the
                ' layout is computed once.
                .ScrollBars = ScrollBars.None

                'adjust column sizes here
                For idx = 0 To .Columns.Count - 1
                    Dim colName As String = .Columns(idx).Name
                    Select Case colName
                        Case "Email_Message"
                            .Columns(colName).Visible = True
                            .Columns(colName).HeaderText = colName.Replace("_", " ")
                            .Columns(colName).SortMode = DataGridViewColumnSortMode.Automatic
                            .Columns(colName).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
                            .Columns(colName).CellTemplate.Style.ForeColor = Color.Black
                            .Columns(colName).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                            .Columns(colName).Width = wSize
                            .Columns(colName).Visible = True
                        Case Else
                            .Columns(colName).Visible = False
                    End Select
                Next
                .ScrollBars = ScrollBars.Both
                .CellBorderStyle = DataGridViewCellBorderStyle.RaisedHorizontal

                .ResumeLayout()
                .Refresh()
                ' Wrapping is turned on only after layout, so auto-sized rows grow to the wrapped
                ' message text.
                .DefaultCellStyle.WrapMode = DataGridViewTriState.True
                ResetRowHeight(_defaultRowHt)
            End With
        Catch ex As Exception
            gLogs.WriteErrorLog(ex.Message, ex.ToString, False)
        Finally
            _isLoaded = True
            ShowRowCount()
            ShowProgressBar(False)
        End Try
    End Sub
    Private Sub btnSelMsgs_Click(sender As System.Object, e As System.EventArgs) Handles btnSelMsgs.Click
        LoadMessages()
    End Sub

    ''' <summary>
    ''' An empty text hides the label; ConcatenateSearchCriteria reads this label as the search
    ''' heading.
    ''' </summary>
    Private Sub ShowMessage(messageText As String)
        'On Error Resume Next
        If messageText.Length > 0 Then
            lblSearchText.Text = messageText
            lblSearchText.Visible = True
        Else
            lblSearchText.Text = ""
            lblSearchText.Visible = False
        End If
    End Sub
    Private Sub ShowProgressBar(runIt As Boolean)
        If runIt Then
            Me.Cursor = Cursors.WaitCursor
        Else
            Me.Cursor = Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' FormatNumber adds digit grouping, e.g. 1234 shows as "1,234" in a locale that groups by
    ''' thousands.
    ''' </summary>
    Private Sub ShowRowCount()
        'On Error Resume Next
        Dim cntVal As String = DataGridView1.Rows.Count.ToString
        lblCount.Text = "Messages Found = " & FormatNumber(cntVal, 0)
    End Sub

    Private Sub txtDate_DoubleClick(sender As Object, e As EventArgs) Handles txtDate.DoubleClick
        Dim dateVal As String = ""
        If dateVal.Length > 0 Then txtDate.Text = CDate(dateVal).ToShortDateString
        Me.SelectNextControl(txtDate, True, True, False, False)
    End Sub
    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        ClearCurrentData()
    End Sub
    ''' <summary>
    ''' Clears filters and drops the table, then rebuilds the grid so it shows no rows and a count
    ''' of 0; cboOps keeps its value.
    ''' </summary>
    Private Sub ClearCurrentData()
        ClearFilters()
        _dtTbl = Nothing
        gUtils.ScrollGridToFirstColumn(DataGridView1)
        DataGridView1.DataSource = Nothing
        LoadDataIntoGrid()
    End Sub
    Private Sub ClearFilters()
        'On Error Resume Next
        ShowScrollTextbox(False)
        cboImportance.Text = ""
        txtDate.Text = ""
        ShowMessage("")
    End Sub

    ''' <summary>
    ''' Choosing an importance or leaving the date box re-filters the table already loaded, without
    ''' asking Outlook again.
    ''' </summary>
    Private Sub cboImportance_DropDownClosed(sender As Object, e As EventArgs) Handles cboImportance.DropDownClosed, txtDate.LostFocus
        LoadDataIntoGrid()
    End Sub


    ''' <summary>
    ''' The chosen color applies to the grid at once and is saved only when SaveSettings runs.
    ''' </summary>
    Private Sub miSelColor_Click(sender As Object, e As EventArgs) Handles miSelColor.Click
        Dim clr As Color = _selectionBackClr
        clr = gUtils.ShowColorDialog(clr, True)
        _selectionBackClr = clr
        DataGridView1.DefaultCellStyle.SelectionBackColor = _selectionBackClr
        DataGridView1.Refresh()
    End Sub

    ''' <summary>
    ''' Copies only the current row's full message text; an empty message leaves the clipboard
    ''' untouched.
    ''' </summary>
    Private Sub miCopyMsg_Click(sender As Object, e As EventArgs) Handles miCopyMsg.Click
        Dim msg As String = ""
        Try
            With DataGridView1
                If .CurrentCell IsNot Nothing Then
                    Dim rowNum As Integer = .CurrentCell.RowIndex
                    If rowNum > -1 Then
                        msg = .Rows(rowNum).Cells("Email_Message").Value.ToString
                        If msg.Length > 0 Then
                            My.Computer.Clipboard.SetText(msg)
                            Beep()
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs a text search in Outlook, pre-filling the prompt with the last saved search. An empty
    ''' answer, including Cancel, does nothing. Importance and date are passed as criteria, with the
    ''' date sent as "operator|date" (for example "&gt;=|" followed by the date) only when both an
    ''' operator and a date are present. The label text becomes the heading used for copy and print.
    ''' </summary>
    Private Sub btnStart_Click(sender As Object, e As EventArgs) Handles btnStart.Click
        Dim searchText As String = ""
        Try
            ShowScrollTextbox(False)
            ShowMessage("New Search")
            searchText = gPrefs.ReadSetting(_sectionKey, "LastSearchTextGrid", False)
            searchText = InputBox("Enter the text to search for (NOT Case-Sensitive):", "Text Search", searchText)
            If searchText.Length > 0 Then
                Dim msg As String
                ShowProgressBar(True)
                msg = "Search Text = '" & searchText & "'"
                ShowMessage(msg)
                Dim importLvl As String = cboImportance.Text
                Dim excludeFolder As String = ""
                Dim inFolder As String = ""
                Dim dateRecd As String = txtDate.Text
                If dateRecd.Length > 0 And cboOps.Text.Length > 0 Then dateRecd = cboOps.Text & "|" & dateRecd
                _dtTbl = gOutlook.SearchOutlook(searchText, inFolder, excludeFolder, importLvl, dateRecd, True, _includeEmailChain, "", False)

                If _dtTbl IsNot Nothing Then
                    If _dtTbl.Rows.Count = 0 Then
                        ' With no rows the label switches to a not-found text; the search path
                        ' read from the application's own section is appended when set.
                        msg = "No Emails found with '" & searchText & "'"
                    End If
                    Dim pathToSearch As String = gPrefs.ReadSetting(_myApp, "OutlookSearchPath", False)
                    If pathToSearch.Length > 0 Then msg = msg & " in " & pathToSearch
                    ShowMessage(msg)
                    LoadDataIntoGrid()
                End If
                ' Saved so the next search opens with the same text.
                gPrefs.SaveSetting(_sectionKey, "LastSearchTextGrid", searchText, False)
            End If
        Catch ex As Exception
            gLogs.WriteErrorLog(ex.Message, ex.ToString, False)
            ShowProgressBar(False)
        End Try
    End Sub

    ''' <summary>
    ''' Puts the criteria heading followed by all visible messages on the clipboard; nothing is
    ''' copied when the grid holds no message text.
    ''' </summary>
    Private Sub btnCopy_Click(sender As Object, e As EventArgs) Handles btnCopy.Click
        Dim emails As String = CopyEmailsToClipboard()
        Try
            If emails.Length > 0 Then
                Dim crit As String = ConcatenateSearchCriteria()
                If crit.Length > 0 Then emails = crit & emails
                My.Computer.Clipboard.SetText(emails)
                Beep()
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Builds the heading placed above copied or printed messages: a line of "=" characters, the
    ''' search label (or "Selected Messages Only" when empty), whether the email chain is included,
    ''' the count label, another "=" line and a blank line. The line length follows the label length
    ''' clamped to 24..80, e.g. "Search Text = 'abc'" has 19 characters and gets 24.
    ''' </summary>
    Private Function ConcatenateSearchCriteria() As String
        Dim msg As String = ""
        Dim searchText As String = lblSearchText.Text
        Dim foundText As String = lblCount.Text
        Dim stars As Integer = 0
        Try
            If searchText.Length = 0 Then searchText = "Selected Messages Only"
            stars = searchText.Length
            If stars > 80 Then stars = 80
            If stars < 24 Then stars = 24
            Dim dash As String = StrDup(stars, "=") & vbNewLine
            msg = dash
            msg = msg & searchText & vbNewLine
            If chkFullMsg.Checked Then
                msg = msg & "Includes Email Chain" & vbNewLine
            Else
                msg = msg & "No Email Chain" & vbNewLine
            End If
            msg = msg & lblCount.Text & vbNewLine
            msg = msg & dash & vbNewLine
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return msg
    End Function

    ''' <summary>
    ''' Writes the visible messages to the chosen file without the criteria heading; AppendAllText
    ''' adds to an existing file rather than replacing it, and an empty grid writes nothing.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Dim pth As String = gPrefs.ReadSetting(_sectionKey, "LastFilePath", False)
        Dim f As String = gUtils.ShowSaveDialog("Save Results As...", "*.txt", pth, "", True, "")
        Dim emails As String = ""
        Try
            If f.Length > 0 Then
                emails = CopyEmailsToClipboard()
                If emails.Length > 0 Then
                    File.AppendAllText(f, emails)
                    Beep()
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        Dim emails As String = CopyEmailsToClipboard()
        Dim docTitle As String = "Outlook_Messages"
        Try
            If emails.Length > 0 Then
                Dim crit As String = ConcatenateSearchCriteria()
                If crit.Length > 0 Then emails = crit & emails
                ' A fixed-width font, so the "=" and "-" separator lines print at an even width.
                Dim f As New Drawing.Font("Courier New", 9, FontStyle.Regular)
                gPrintText.PrintText(emails, f, False, "", docTitle, 0, 0)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Returns, without touching the clipboard, the text of every visible row's Email_Message
    ''' joined with a blank-line, dashed-line, blank-line separator after each message. Trailing
    ''' line breaks are stripped first; Trim removes them together with other whitespace, so the
    ''' loop ends after one pass. Messages that end up empty are skipped. Any error yields an empty
    ''' string.
    ''' </summary>
    Private Function CopyEmailsToClipboard() As String
        Dim allEmails As String = ""
        Dim dash As String = vbNewLine & vbNewLine & StrDup(30, "-") & vbNewLine & vbNewLine
        Dim idx As Integer = 0
        Try
            ShowScrollTextbox(False)
            With DataGridView1
                If .Rows.Count > 0 Then
                    For idx = 0 To .Rows.Count - 1
                        Dim email As String = .Rows(idx).Cells("Email_Message").Value.ToString
                        If email.Length > 0 Then
                            While email.EndsWith(vbNewLine)
                                email = email.TrimEnd(vbCr)
                                email = email.Trim
                            End While
                            If email.Length > 0 Then allEmails = allEmails & email & dash
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            allEmails = ""
        End Try
        Return allEmails
    End Function

    ''' <summary>
    ''' Toggles the gradient between the preference color and plain white; the choice is saved as
    ''' BackgroundColor by SaveSettings.
    ''' </summary>
    Private Sub btnColor_Click(sender As Object, e As EventArgs) Handles btnColor.Click
        'On Error Resume Next
        If _backcolorDark = gPrefs.PrefsFormBackColor Then
            _backcolorDark = Color.White
            btnColor.ToolTipText = "Enable Custom Color"
        Else
            _backcolorDark = gPrefs.PrefsFormBackColor
            btnColor.ToolTipText = "Clear Custom Color"
        End If
        pnlForm.Refresh()
    End Sub
    Private Sub PaintBackground(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles pnlForm.Paint
        'On Error Resume Next
        Dim g As Graphics = e.Graphics
        ' The gradient runs left to right across the panel's full width from _backcolorDark to
        ' white; with _backcolorDark set to White the panel paints solid white.
        Using br As LinearGradientBrush = New LinearGradientBrush(New Point(0, 0), New Point(pnlForm.Width, 0), _backcolorDark, _backcolorLight)
            g.FillRectangle(br, pnlForm.ClientRectangle)
        End Using
    End Sub
    ''' <summary>
    ''' Repainting on resize recomputes the gradient for the new width.
    ''' </summary>
    Private Sub Me_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        'On Error Resume Next
        pnlForm.Refresh()
    End Sub
    ''' <summary>
    ''' Applies a new form color only while the gradient is on (dark end not White), so a user who
    ''' turned the color off keeps a white background.
    ''' </summary>
    Friend Sub SetBackgroundColor(formBackColor As Color)
        'On Error Resume Next
        If _backcolorDark <> Color.White Then
            _backcolorDark = formBackColor
            pnlForm.Refresh()
        End If
    End Sub

End Class
