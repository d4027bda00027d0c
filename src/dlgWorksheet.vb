''' <summary>
''' Shows a private copy of a DataTable in a read-only, full-row-select grid where the user can
''' stack filters, size columns, toggle word wrap and pick a selection color, batch-edit, delete or
''' resave selected rows, and export the visible columns to a spreadsheet. ShowWorksheetData is the
''' entry point: it stores the field lists and filter, copies the table into _dtTbl, reads per-table
''' settings, builds the grid and calls LoadDataTable, which binds _dtTbl's default view with
''' _userFilter as its RowFilter. The filter menu items add a clause to _userFilter and reload
''' through LoadDataTable. Batch edits and resaves work from KeyID values taken from the selected
''' rows and raise _RequestSaveRow for each row so the owner can store it, while deletes call
''' DeleteByQueryOrKey; after any success the table is read again with _currentFilter, reloaded, and
''' _BatchUpdateComplete is raised. _isLoaded keeps column resizes made during loading from being
''' saved as user widths.
''' </summary>
Friend Class dlgWorksheet

  Private _wordWrapOn As Boolean = False
  Private _currentFilter As String = ""
  Private _userFilter As String = ""
  ''' <summary>
  ''' Row and column last clicked or entered in the grid; -1 means none, and RunCustomFilter does
  ''' nothing unless both are above -1.
  ''' </summary>
  Private _currentRow As Integer = -1
  Private _currentCol As Integer = -1
  ''' <summary>
  ''' Name of the grid column whose cell value SelectedRowIDs collects; the lookups in BatchEditData
  ''' and ResaveSelectedRows write the literal KeyID in their filters.
  ''' </summary>
  Private _keyField As String = "KeyID"
  ''' <summary>
  ''' ReadSettings sets this to LightBlue, or to a saved color, before SetupDataGrid applies it, so
  ''' this initial value never reaches the grid through ShowWorksheetData.
  ''' </summary>
  Private _selectionBackClr As Color = Color.LightGreen
  Private _selectionForeClr As Color = Color.Black
  ''' <summary>
  ''' Raised after a batch edit or resave has stored at least one row and the table has been read
  ''' again and reloaded.
  ''' </summary>
  Friend Event _BatchUpdateComplete()
  ''' <summary>
  ''' The handler sets saveOK to True when it stored dRow; every raise here passes isNewRecord as
  ''' False.
  ''' </summary>
  Friend Event _RequestSaveRow(ByRef saveOK As Boolean, ByRef dRow As DataRow, ByVal isNewRecord As Boolean)

  Private _sectionKey As String = "Worksheet"
  ''' <summary>
  ''' Pipe-joined field names; ListHoldsField matches a name only as a whole word, so hiding Name
  ''' does not hide First_Name.
  ''' </summary>
  Private _hiddenFields As String = ""
  ''' <summary>
  ''' Pipe-joined names of columns that BatchEditData leaves out of its column choice list.
  ''' </summary>
  Private _excludeFields As String = ""
  Private _isClosing As Boolean = False
  Private _isLoaded As Boolean = False
  Private _myApp As String = My.Application.Info.AssemblyName
  ''' <summary>
  ''' Private copy of the caller's table; every load, filter and edit works on this copy, and batch
  ''' operations replace it with a fresh read.
  ''' </summary>
  Private _dtTbl As DataTable = Nothing
  Private _tableName As String = ""
  ''' <summary>
  ''' Saved widths in the form Name#Width joined by pipes, for example City#120|State#40; read by
  ''' ReadSettings, applied by LoadDataTable, rewritten by SaveColumnWidths.
  ''' </summary>
  Private _colWidths As String = ""

  ''' <summary>
  ''' Sets up and shows the form for one table. ReadSettings must run before SetupDataGrid, which
  ''' applies the selection color, and before LoadDataTable, which applies the saved widths. Errors
  ''' are logged and not rethrown, which can leave the form hidden.
  ''' </summary>
  Friend Sub ShowWorksheetData(ByRef thisTbl As DataTable, tableName As String,
                              hiddenFields As String, currentFilter As String,
                                Optional formCaption As String = "",
                               Optional excludeFields As String = "")

    Dim isExcelOK As Boolean = AppExcelActive
    Try
      _hiddenFields = hiddenFields
      _excludeFields = excludeFields
      _currentFilter = currentFilter
      _tableName = tableName

      ' The form stays hidden while the grid is built and bound, and is shown only after
      ' LoadDataTable and LocateMe have run.
      Me.Hide()
      Me.DoubleBuffered = True
      Me.StartPosition = FormStartPosition.Manual
      Me.FormBorderStyle = FormBorderStyle.Sizable
      Me.ShowInTaskbar = True

      ' With no caption given, a table named Open_Orders is titled Open Orders Worksheet.
      If formCaption.Length = 0 Then formCaption = tableName.Replace("_", " ") & " Worksheet"
      Me.Text = formCaption

      ' The Excel button and its separator are shown only when AppExcelActive was true on entry.
      btnCopyToExcel.Visible = isExcelOK
      sepExcel.Visible = isExcelOK

      ' Copy gives the form its own table with the same structure and data, so the RowFilter and
      ' edits made here do not change thisTbl.
      _dtTbl = thisTbl.Copy

      SetupInterface()
      ReadSettings()
      ' Under Mono a grid bound before its window exists is bound again when the form is shown,
      ' which drops the columns and rows; making its window first keeps them.
      Dim gridHandle As IntPtr = DataGridView1.Handle
      SetupDataGrid()
      LoadDataTable()
      LocateMe(Me, False, "", False, False)

      ' LoadDataTable has already set this; setting it again keeps width saving on even when
      ' LoadDataTable failed and left it False.
      _isLoaded = True

      Me.Show()
      Me.BringToFront()
      ' Only with a single monitor: if the restored location left the form off the primary screen,
      ' it is moved back onto it.
      If Screen.AllScreens.Count = 1 Then
        If Not AmIOnThePrimaryScreen(Me) Then
          Dim screenRect As Rectangle = Nothing
          MoveToPrimaryScreen(screenRect, Me)
        End If
      End If
    Catch ex As Exception
      WriteErrorLog(ex.Message, ex.ToString, False)
    End Try

  End Sub

  Private Sub SetupInterface()

    Dim iftPtr As Integer = 0

    Try

    Catch ex As Exception
      WriteErrorLog(ex.Message, ex.ToString, False)
    End Try

  End Sub

  ''' <summary>
  ''' Closing the form raises Closing, which stores the settings and the window location.
  ''' </summary>
  Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnOK.Click
    On Error Resume Next
    Me.Close()
  End Sub

  Private Sub dlgWorksheet_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
    ' Under On Error Resume Next a failure in SaveSettings does not stop LocateMeSave from
    ' running.
    On Error Resume Next
    SaveSettings()
    LocateMeSave(Me, "")
  End Sub

  ''' <summary>
  ''' Sets the grid's look and behavior once per load; columns are not made here but by the binding
  ''' in LoadDataTable.
  ''' </summary>
  Private Sub SetupDataGrid()
    'this module will set up the columns in the browse grid

    Try

      'Double buffering can make DGV slow in remote desktop
      Dim dgvType As Type = DataGridView1.[GetType]()
      ' DoubleBuffered is a protected property of DataGridView, so it is reached through
      ' reflection with NonPublic instance binding and set to True.
      Dim pi As System.Reflection.PropertyInfo = dgvType.GetProperty(
          "DoubleBuffered",
          Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
      pi.SetValue(DataGridView1, True, Nothing)

      With DataGridView1
        ' Not None sets every anchor bit, so the grid stretches with all four edges of the form.
        .Anchor = Not AnchorStyles.None
        .Visible = True
        .[ReadOnly] = True
        .ShowCellToolTips = False
        .EnableHeadersVisualStyles = False
        .DataBindings.DefaultDataSourceUpdateMode = DataSourceUpdateMode.Never
        .VirtualMode = True
        .AllowUserToAddRows = False
        .AllowUserToDeleteRows = False
        .AllowUserToOrderColumns = False
        .AllowUserToResizeColumns = True
        .AllowUserToResizeRows = True
        .AutoGenerateColumns = True
        .CellBorderStyle = DataGridViewCellBorderStyle.Raised
        .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        .ScrollBars = ScrollBars.Both
        .SelectionMode = DataGridViewSelectionMode.FullRowSelect
        .EditMode = DataGridViewEditMode.EditProgrammatically
        .MultiSelect = True

        .Enabled = True
        .ColumnHeadersVisible = True
        .RowHeadersVisible = False
        ' Clearing the columns lets the binding in LoadDataTable generate one column per DataTable
        ' column, named after it.
        .Columns.Clear()
        ' The grid starts with wrap on; the first LoadDataTable compares this with _wordWrapOn,
        ' which is False, so wrap is switched off and saved as 0.
        .DefaultCellStyle.WrapMode = DataGridViewTriState.[True]
        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
        .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.[True]
        .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        .DefaultCellStyle.Font = New Font("Arial", 9, FontStyle.Regular)
        .ColumnHeadersDefaultCellStyle.Font = New Font("Arial", 9, FontStyle.Regular)
        .DefaultCellStyle.ForeColor = Color.Black
        .DefaultCellStyle.BackColor = Color.White
        .DefaultCellStyle.SelectionBackColor = _selectionBackClr
        .DefaultCellStyle.SelectionForeColor = _selectionForeClr

        ' These handlers are added in code rather than through Handles, so each further call of
        ' SetupDataGrid would add another copy of them.
        AddHandler .DoubleClick, AddressOf DataGridViewDoubleClick
        AddHandler .MouseUp, AddressOf DataGridViewMouseUp
        .BackgroundColor = Color.Silver
        .Visible = True
      End With

    Catch ex As Exception
      WriteErrorLog(ex.Message, ex.ToString, False)
    End Try

  End Sub

  Friend Sub DataGridViewDoubleClick(sender As Object, e As EventArgs)
    'the user double-clicked a cell

    Dim buildPath As Boolean = False
    Dim delimiter As String = "'"

    Try
      With DataGridView1
        If .CurrentCell IsNot Nothing Then
          Dim rowPtr As Integer = .CurrentCell.RowIndex
          If rowPtr > -1 Then
          End If
        End If
      End With

    Catch ex As Exception
      WriteErrorLog(ex.Message, ex.ToString, False)
    End Try

  End Sub

  ''' <summary>
  ''' Binds _dtTbl's default view with _userFilter, then formats the columns generated by the
  ''' binding: hides key, image and hidden-list columns, sets headers and alignment, auto-sizes the
  ''' widths, then overrides them with the saved widths. Returns True unless an exception was
  ''' raised. Both the first load and every filter change go through here.
  ''' </summary>
  Friend Function LoadDataTable() As Boolean

    Dim success As Boolean = False
    Dim warr() As String = Nothing
    ' Wrap is turned off while the columns are auto-sized and restored from this afterwards.
    Dim wasWrapped As Boolean = _wordWrapOn
    Dim iftPtr As Integer = 0
    Dim wStr As String = ""
    Dim tmpStr As String = ""
    Dim colCustomType As String = ""

    Try
      Me.Cursor = Cursors.WaitCursor
      ' While _isLoaded is False, ColumnWidthChanged does not save, so the auto-sizing and saved
      ' widths applied below are not written back as user changes.
      _isLoaded = False

      ToggleGridWordWrap(False)

      'set the column widths
      If _colWidths.Length > 0 Then warr = _colWidths.Split("|"c)


      Dim dgv As DataGridView = DataGridView1
      dgv.SuspendLayout()

      If (_dtTbl IsNot Nothing) Then

        Dim dv As DataView = _dtTbl.DefaultView
        ' An empty _userFilter gives an empty RowFilter, which shows every row of the copy.
        dv.RowFilter = _userFilter

        'set it up
        If _userFilter.Length > 0 Then
          lblFilter.Text = "FILTER: " & _userFilter.Replace("_", " ")
          lblFilter.ForeColor = Color.Red
        Else
          lblFilter.Text = "No Filter"
          lblFilter.ForeColor = Color.Black
        End If

        Dim fldStr As String = ""
        Dim hdrStr As String = ""

        ' Binding with AutoGenerateColumns on creates a column for each DataTable column with the
        ' same name, which the loop below looks up with dgv.Columns(fldStr).
        dgv.AutoGenerateColumns = True
        dgv.DataSource = dv

        'columns should have been automatically created
        dgv.AutoGenerateColumns = False

        ' The formatting and saved widths are applied only when the grid has more than one column;
        ' a one-column table keeps the default layout.
        If (dgv.Columns.Count > 1) Then
          'there should be a column by now
          For iftPtr = 0 To _dtTbl.Columns.Count - 1
            fldStr = _dtTbl.Columns(iftPtr).ColumnName
            hdrStr = fldStr.Replace("_", " ")

            'force the hidden columns, they need to be in resultsets
            If fldStr = "KeyID" OrElse fldStr = "RecordID" Then
              dgv.Columns(fldStr).Visible = False
            ElseIf ListHoldsField(_hiddenFields, fldStr) Then
              'hide the excluded fields (see parameter)
              dgv.Columns(fldStr).Visible = False
            Else
              dgv.Columns(fldStr).Visible = True
            End If

            'set the header text:
            dgv.Columns(fldStr).HeaderText = hdrStr
            dgv.Columns(fldStr).SortMode = DataGridViewColumnSortMode.Automatic
            dgv.Columns(fldStr).CellTemplate.Style.ForeColor = Color.Black

            'set alignment based on column data type:
            colCustomType = _dtTbl.Columns(iftPtr).DataType.ToString
            colCustomType = TranslateSystemTypeToCustom(colCustomType, False)

            ' Number types align right in cells and header, image columns are hidden after the
            ' visibility choice above, and all other types align left.
            Select Case colCustomType
              Case FLDTYPE_INT, FLDTYPE_BIGINT, FLDTYPE_NUMERIC
                dgv.Columns(fldStr).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                dgv.Columns(fldStr).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
              Case FLDTYPE_IMAGE
                dgv.Columns(fldStr).Visible = False
              Case Else
                dgv.Columns(fldStr).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                dgv.Columns(fldStr).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
            End Select

          Next

          dgv.ScrollBars = ScrollBars.Both
          dgv.ResumeLayout()

          dgv.CellBorderStyle = DataGridViewCellBorderStyle.Single
          dgv.AllowUserToResizeColumns = True
          ' Columns are sized once to the displayed cells, header excluded, then the mode goes
          ' back to None so the user can resize them freely.
          dgv.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCellsExceptHeader

          dgv.AutoResizeColumns()
          dgv.Refresh()

          ToggleGridWordWrap(wasWrapped)

          dgv.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None

          'set the column widths for visible columns
          If warr IsNot Nothing Then
            ' Each entry is split at its first #: City#120 gives column City and width 120.
            ' Entries with no #, a column the grid lacks, or a non-numeric width are skipped.
            For iftPtr = 0 To warr.GetUpperBound(0)
              If warr(iftPtr).Contains("#") Then
                tmpStr = warr(iftPtr).Substring(0, warr(iftPtr).IndexOf("#"))
                wStr = warr(iftPtr).Substring(warr(iftPtr).IndexOf("#") + 1).Trim
                If dgv.Columns.Contains(tmpStr) Then
                  If IsNumeric(wStr) Then dgv.Columns(tmpStr).Width = CInt(wStr)
                End If
              End If
            Next

          End If

        End If

      Else
        ' A missing table unbinds the grid and shows the count as 0.
        ClearData()
      End If

      dgv.ResumeLayout()
      dgv.Refresh()
      ShowRecordCount()
      ' Width saving turns back on only after a load without an exception; a failed load leaves it
      ' off until a later load succeeds.
      _isLoaded = True

      success = True

    Catch ex As Exception
      success = False
      ' Errors are logged and the method returns False.
      WriteToLog(ex, True, "")
    Finally
      Me.Cursor = Cursors.Default
    End Try

    Return success

  End Function

  Private Sub ClearData()
    Try
      DataGridView1.DataSource = Nothing
      ShowRecordCount()
    Catch ex As Exception
      WriteToLog(ex, True, "")
    End Try

  End Sub

  Private Sub ShowRecordCount()

    Try
      ' Rows.Count is the number of rows passing the RowFilter; with AllowUserToAddRows off there
      ' is no extra new-row line in the count.
      lblCount.Text = "Count = " & DataGridView1.Rows.Count.ToString

    Catch ex As Exception
      WriteToLog(ex, True, "")
    End Try

  End Sub

  Private Sub btnWordWrap_Click(sender As Object, e As EventArgs) Handles btnWordWrap.Click
    'toggle the text wrapping:
    ToggleWordWrap()
  End Sub

  ''' <summary>
  ''' Flips wrap from the grid's current wrap mode rather than from _wordWrapOn.
  ''' </summary>
  Private Sub ToggleWordWrap()
    Dim wrapOn As Boolean = True

    Try
      With DataGridView1.DefaultCellStyle
        If .WrapMode = DataGridViewTriState.[True] Then wrapOn = False
      End With
      ToggleGridWordWrap(wrapOn)

    Catch ex As Exception
      WriteToLog(ex, True, "")
    End Try

  End Sub

  ''' <summary>
  ''' Only acts when the requested state differs from the grid's wrap mode, and then records it in
  ''' _wordWrapOn and the WordWrap setting under the Worksheet section. Turning wrap on makes every
  ''' row size itself to its cells; turning it off stops auto-sizing and resizes the rows once to a
  ''' single line.
  ''' </summary>
  Private Sub ToggleGridWordWrap(enableWordWrap As Boolean)
    'the user (or app) would like to toggle WordWrap for the DataGridView

    Dim wordWrapMsg As String = "Word Wrap is OFF"

    Try
      If (DataGridView1 IsNot Nothing) Then
        With DataGridView1
          If enableWordWrap And Not (.DefaultCellStyle.WrapMode = DataGridViewTriState.True) Then
            'this will resize the rows:
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            .DefaultCellStyle.WrapMode = DataGridViewTriState.[True]
            SaveSetting(_sectionKey, "WordWrap", "1", False)
            _wordWrapOn = True
          Else
            If Not (.DefaultCellStyle.WrapMode = DataGridViewTriState.[False]) Then
              .DefaultCellStyle.WrapMode = DataGridViewTriState.[False]
              .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
              .AutoResizeRows()
              SaveSetting(_sectionKey, "WordWrap", "0", False)
              _wordWrapOn = False
            End If
          End If
        End With
      End If

    Catch ex As Exception
      WriteToLog(ex, True, "")
    End Try

  End Sub

  Friend Sub DataGridViewMouseUp(sender As Object, e As Windows.Forms.MouseEventArgs)
    'show the column popup menu if the user right-clicks on the grid

    Try
      If e.Button = MouseButtons.Right Then
        If (DataGridView1.Rows.Count > 0) Then
          ' The column menu appears only when the grid has rows; on an empty grid the right-click
          ' only beeps.
          mnuCols.Show(DataGridView1, e.X, e.Y)
        Else
          Beep()
        End If
      End If
    Catch ex As Exception
      WriteErrorLog(ex.Message, ex.ToString, False)
    End Try

  End Sub

  Private Sub DataGridView1_DataError(sender As Object,
          e As DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError
    'ignore grid errors
    On Error Resume Next
    ' Handling DataError keeps the grid from showing its default error dialog for a cell value it
    ' cannot display.
    e.Cancel = True
  End Sub

  ''' <summary>
  ''' Handling down, up and click records the cell before the MouseUp handler shows the menu. A
  ''' header click gives RowIndex -1, which RunCustomFilter refuses. For date and number columns the
  ''' contains items are hidden, since those types are filtered by value.
  ''' </summary>
  Private Sub DataGridView1_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) _
         Handles DataGridView1.CellMouseClick, DataGridView1.CellMouseDown, DataGridView1.CellMouseUp
    'set the cell
    _currentCol = e.ColumnIndex
    _currentRow = e.RowIndex

    If _currentCol > -1 Then
      Dim cValueType As String = DataGridView1.Columns(_currentCol).ValueType.ToString
      cValueType = TranslateSystemTypeToCustom(cValueType, False)
      Select Case cValueType
        Case FLDTYPE_DATE, FLDTYPE_INT, FLDTYPE_BIGINT, FLDTYPE_NUMERIC
          miFilterContains.Visible = False
          miFilterNotContain.Visible = False
        Case Else
          miFilterContains.Visible = True
          miFilterNotContain.Visible = True
      End Select
    End If

  End Sub

  Private Sub DataGridView1_ColumnHeaderMouseClick(sender As Object,
            e As DataGridViewCellMouseEventArgs) Handles DataGridView1.ColumnHeaderMouseClick
    ' Header clicks also sort the column, since LoadDataTable sets SortMode to Automatic.
    _currentCol = e.ColumnIndex
  End Sub

  Private Sub DataGridView1_RowEnter(sender As Object, e As DataGridViewCellEventArgs) Handles _
                          DataGridView1.RowEnter
    ' Keeps _currentRow in step when the row changes by keyboard, not only by mouse.
    _currentRow = e.RowIndex
  End Sub

  Private Sub miFilterContains_Click(sender As Object, e As EventArgs) Handles miFilterContains.Click
    'run a filter based on what the user clicked on
    On Error Resume Next
    If _currentCol > -1 Then RunCustomFilter("CONTAINS")
  End Sub

  Private Sub miFilterNotContain_Click(sender As Object, e As EventArgs) Handles miFilterNotContain.Click
    'run a filter based on what the user clicked on
    On Error Resume Next
    If _currentCol > -1 Then RunCustomFilter("DOES NOT CONTAIN")
  End Sub

  ''' <summary>
  ''' The column check is left to RunCustomFilter, which tests both row and column.
  ''' </summary>
  Private Sub miFilterValue_Click(sender As Object, e As EventArgs) Handles miFilterValue.Click
    'run a filter based on what the user clicked on
    RunCustomFilter("=")
  End Sub

  ''' <summary>
  ''' Builds one RowFilter clause from the clicked cell and the operator, ANDs it onto _userFilter,
  ''' and reloads. A text cell O'Brien in City with = gives City = 'O''Brien'; the quote is doubled
  ''' for the filter syntax. Number values are written with the invariant culture, so 12.5 stays
  ''' 12.5 under a comma locale. Dates use the cell text in quotes.
  ''' </summary>
  Private Sub RunCustomFilter(calcOperator As String)
    'run a filter based on what the user clicked on
    Try
      If (_currentRow > -1 And _currentCol > -1 And calcOperator.Length > 0) Then
        Dim dgv As DataGridView = DataGridView1
        Dim clause As String = ""
        Dim colName As String = dgv.Columns(_currentCol).Name
        Dim colValue As String = dgv.Rows(_currentRow).Cells(_currentCol).Value.ToString
        Dim friendlyFieldName As String = colName.Replace("_", " ")
        Dim [cType] As String = dgv.Columns(_currentCol).ValueType.ToString
        [cType] = TranslateSystemTypeToCustom([cType], False)

        Select Case [cType]
          Case FLDTYPE_INT, FLDTYPE_BIGINT, FLDTYPE_NUMERIC
            ' An empty number cell, such as a null, builds no clause and no message.
            If colValue.Length > 0 Then
              If IsNumeric(colValue) Then
                clause = colName & " " & calcOperator & " " & Convert.ToString(dgv.Rows(_currentRow).Cells(_currentCol).Value, System.Globalization.CultureInfo.InvariantCulture)
              Else
                MessageBox.Show(colValue & " is not a number value.", "Invalid Number")
              End If
            End If
          Case FLDTYPE_DATE
            If IsDate(colValue) Then
              clause = colName & " " & calcOperator & " '" & colValue & "'"
            Else
              MessageBox.Show(colValue & " is not a Date value.", "Invalid Date")
            End If
          Case Else
            'set the calcOperator based on the input from the popup menus
            'if the user clicked one of the like menu items, they need to chose a filter value,
            'otherwise we'll use the current value from the cell

            Select Case calcOperator
              ' The contains operators ignore the clicked value and ask for the text; InputBox
              ' returns an empty string on Cancel, which builds no clause.
              Case "CONTAINS"
                colValue = InputBox("Filter by " & friendlyFieldName & " - Enter a text value", "Filter WHERE Value " & calcOperator & "...")
                If colValue.Length > 0 Then
                  clause = colName & " LIKE '%" & colValue.Replace("'", "''") & "%'"
                End If

              Case "DOES NOT CONTAIN"
                colValue = InputBox("Filter by " & friendlyFieldName & " - Enter a text value", "Filter WHERE Value " & calcOperator & "...")
                If colValue.Length > 0 Then
                  clause = colName & " NOT LIKE '%" & colValue.Replace("'", "''") & "%'"
                End If

              ' The plain = case compares the cell text as a quoted literal.
              Case Else
                clause = colName & " " & calcOperator & " '" & colValue.Replace("'", "''") & "'"
            End Select
        End Select

        If clause.Length > 0 Then
          ' A clause already present in the filter text is not added again. After State = 'NY',
          ' clicking Albany in City gives State = 'NY' AND City = 'Albany'.
          If _userFilter.Length > 0 Then
            If Not _userFilter.Contains(clause) Then _userFilter &= " AND " & clause
          Else
            _userFilter = clause
          End If
          LoadDataTable()
        End If

      End If
    Catch ex As Exception
      WriteToLog(ex, True, "")
    End Try

  End Sub

  Private Sub miFiltersClear_Click(sender As Object, e As EventArgs) Handles miFiltersClear.Click
    'clear the user filters
    On Error Resume Next

    ' Dropping the user filter and reloading shows every row of _dtTbl again.
    _userFilter = ""
    LoadDataTable()

  End Sub

  ''' <summary>
  ''' Reads the per-table settings, stored under the table name as the section; the WordWrap setting
  ''' saved elsewhere is not read here.
  ''' </summary>
  Private Sub ReadSettings()
    Dim s As String = ""

    Try

      _selectionBackClr = Color.LightBlue

      s = ReadSetting(_tableName, "WSSelectionBackColor", False)
      ' The color is stored as its ARGB integer text; -16777216 restores opaque black.
      If s.Length > 0 Then _selectionBackClr = Color.FromArgb(CInt(s))

      _colWidths = ReadSetting(_tableName, "WSColumnWidths", False)

    Catch ex As Exception
      WriteErrorLog(ex.Message, ex.ToString, False)
    End Try

  End Sub

  ''' <summary>
  ''' Called from Closing; stores the selection color, then the current widths.
  ''' </summary>
  Private Sub SaveSettings()
    Dim s As String = ""
    Dim iFTptr As Integer = 0

    Try

      s = _selectionBackClr.ToArgb.ToString
      SaveSetting(_tableName, "WSSelectionBackColor", s, False)

      'colWidths get saved as the form is being edited, not just on exit

      SaveColumnWidths()

    Catch ex As Exception
      WriteErrorLog(ex.Message, ex.ToString, False)
    End Try
  End Sub

  Private Sub DataGridView1_ColumnWidthChanged(sender As Object, e As DataGridViewColumnEventArgs) Handles DataGridView1.ColumnWidthChanged
    On Error Resume Next
    ' Every user resize after loading saves all widths right away, so widths survive even if the
    ' form is not closed normally.
    If _isLoaded Then SaveColumnWidths()
  End Sub

  ''' <summary>
  ''' Rebuilds _colWidths from the visible columns in grid order and saves it: visible City 120,
  ''' hidden KeyID and visible State 40 give City#120|State#40. Hidden columns are left out, so
  ''' their widths come from auto-sizing on the next load.
  ''' </summary>
  Private Sub SaveColumnWidths()
    Try

      _colWidths = ""
      With DataGridView1
        For iftPtr As Integer = 0 To .Columns.Count - 1
          If .Columns(iftPtr).Visible Then
            _colWidths &= .Columns(iftPtr).Name & "#" & .Columns(iftPtr).Width & "|"
          End If
        Next
        _colWidths = _colWidths.TrimEnd("|"c)
      End With
      SaveSetting(_tableName, "WSColumnWidths", _colWidths, False)

    Catch ex As Exception
      WriteErrorLog(ex.Message, ex.ToString, False)
    End Try

  End Sub

  Private Sub miEditRows_Click(sender As Object, e As EventArgs) Handles miEditRows.Click
    'batch-edit data in the selected records
    BatchEditData(False)
  End Sub

  Private Sub miDeleteRows_Click(sender As Object, e As EventArgs) Handles miDeleteRows.Click
    'batch-delete selected records
    BatchEditData(True)
  End Sub

  ''' <summary>
  ''' With deleteSelectedRows True, deletes each selected key through DeleteByQueryOrKey after a
  ''' confirmation. Otherwise asks for a column and a value, writes it into each selected row of
  ''' _dtTbl, and raises _RequestSaveRow so the owner stores it. In both cases rowsEdited counts
  ''' successes, and any success triggers a fresh read and reload.
  ''' </summary>
  Private Sub BatchEditData(deleteSelectedRows As Boolean)
    'batch-delete or edit data in the selected records
    Dim cs As String = CurrentConnectionString
    Dim tmpStr As String = ""
    Dim selRowCount As Integer = 0
    Dim selKeyList As List(Of String) = Nothing
    Dim dtChoices As ArrayList = Nothing
    Dim colList As New ArrayList
    Dim colName As String = ""
    Dim colValue As String = ""
    Dim filterStr As String = ""
    Dim rowsEdited As Integer = 0
    Dim iftPtr As Integer = 0

    Try
      Dim dgv As DataGridView = DataGridView1
      If (dgv.SelectedRows.Count = 0) Then
        tmpStr = "Please select one or more rows to edit.  You can drag your mouse across contiguous rows, or use 'Ctrl-Click' to select rows that are not together."
      Else
        selRowCount = dgv.SelectedRows.Count
      End If
      'msg if no selection:
      If deleteSelectedRows Then tmpStr = tmpStr.Replace("edit", "delete")

      If selRowCount > 0 Then
        'the first thing we need to do is create our list of selected record IDs
        'so all future updates are based on the KeyID, not its location in the grid:
        selKeyList = SelectedRowIDs()

        If deleteSelectedRows Then
          'delete the selected KeyIDs:
          If ShowQuestion("Are you sure you want to delete these " & selKeyList.Count.ToString & " records?", "Continue?") Then
            For iftPtr = 0 To selKeyList.Count - 1
              'make sure we have a key:
              If selKeyList(iftPtr).Length > 0 Then
                Dim deleteCount As Integer = DeleteByQueryOrKey(cs, _tableName, "", selKeyList(iftPtr), False)
                If deleteCount > 0 Then rowsEdited += 1
              End If
            Next
          End If
        Else
          Dim colCustomType As String
          Dim dt As DataTable
          'let the user choose what column they would like to update
          For iftPtr = 0 To dgv.Columns.Count - 1
            If dgv.Columns(iftPtr).Visible Then
              'get the name of each column, and ignore the fields we're asked to leave alone:

              colName = dgv.Columns(iftPtr).Name
              ' The exclude list is matched by whole name, the same way as the hidden list.
              If Not ListHoldsField(_excludeFields, colName) Then colList.Add(colName.Replace("_", " "))
            End If
          Next

          'default the listbox to the current column in the grid:
          If _currentCol >= 0 Then colName = dgv.Columns(_currentCol).Name.Replace("_", " ")
          ' ShowListBox starts on the current grid column when one is set; an empty result means
          ' the user made no choice and the method ends.
          colName = ShowListBox(colList, colName, "Choose Column to Update", True)
          If colName.Length = 0 Then Exit Sub

          'set back to underscores:
          colName = colName.Replace(" ", "_")
          colCustomType = _dtTbl.Columns(colName).DataType.ToString
          colCustomType = TranslateSystemTypeToCustom(colCustomType, False)

          'let the user choose or add a new value for the column:
          'create a column list of all used values for this column:
          _dtTbl.DefaultView.RowFilter = ""
          dt = _dtTbl.DefaultView.ToTable(True, colName)
          _dtTbl.DefaultView.RowFilter = _userFilter

          If dt IsNot Nothing Then
            dtChoices = New ArrayList
            For rowPtr As Integer = 0 To dt.Rows.Count - 1
              colValue = dt.Rows(rowPtr)(colName).ToString.Trim
              ' Blank values are left out of the list, and values are trimmed before being added.
              If colValue.Length > 0 Then dtChoices.Add(colValue)
            Next
            dt = Nothing
          End If

          'sort the choices
          dtChoices.Sort()
          ' The marker item goes in after sorting so it always stays first.
          dtChoices.Insert(0, "<Add New Value>")
          tmpStr = ShowListBox(dtChoices, "", "Choose the new value for " & colName.Replace("_", " ") & ".", True)

          If tmpStr.Length > 0 Then
            'add a new value now if prompted to
            If tmpStr = "<Add New Value>" Then tmpStr = InputBox("Enter the new Value", "New Value")
            If tmpStr.Length > 0 Then
              'loop through the selected rows and update each one:
              Dim sqlCmd As String = ""
              Dim whereFilter As String = ""
              If selKeyList IsNot Nothing Then
                For iftPtr = 0 To selKeyList.Count - 1
                  Dim whereValue As String = selKeyList(iftPtr)

                  If whereValue.Length > 0 Then
                    whereFilter = "KeyID = '" & whereValue & "'"
                    'update the record using a standard datatable update
                    Dim datRows() As DataRow = _dtTbl.Select(whereFilter)

                    If datRows IsNot Nothing Then
                      'there is only one row selected since it's a filter on the KeyID
                      If datRows.Length > 0 Then
                        'enter the new value into a dataTable row
                        Dim oldValue As Object = datRows(0)(colName)
                        datRows(0).BeginEdit()
                        Dim saveOK As Boolean
                        ' Typed text is converted to the column's type: non-numeric text becomes 0
                        ' for number types, so abc into an integer column stores 0, and text that
                        ' is not a date stores a null.
                        Select Case colCustomType
                          Case FLDTYPE_INT
                            If Not IsNumeric(tmpStr) Then tmpStr = "0"
                            datRows(0)(colName) = CInt(tmpStr)
                          Case FLDTYPE_BIGINT
                            If Not IsNumeric(tmpStr) Then tmpStr = "0"
                            datRows(0)(colName) = CLng(tmpStr)
                          Case FLDTYPE_NUMERIC
                            If Not IsNumeric(tmpStr) Then tmpStr = "0"
                            datRows(0)(colName) = CDbl(tmpStr)
                          Case FLDTYPE_DATE
                            If Not IsDate(tmpStr) Then
                              datRows(0)(colName) = DBNull.Value
                            Else
                              datRows(0)(colName) = CDate(tmpStr)
                            End If
                          Case Else
                            datRows(0)(colName) = tmpStr
                        End Select
                        datRows(0).EndEdit()
                        saveOK = False
                        ' saveOK is reset to False before each raise, so a row counts only when a
                        ' handler sets it True.
                        RaiseEvent _RequestSaveRow(saveOK, datRows(0), False)
                        If saveOK Then rowsEdited += 1
                        If Not saveOK Then datRows(0)(colName) = oldValue
                      End If
                    End If
                  End If
                Next
              End If
            End If
          End If
        End If

        ' _dtTbl is replaced by a new read using _currentFilter; _userFilter is left as it is and
        ' applied again by LoadDataTable.
        If rowsEdited > 0 Then
          'refresh the table data, the filter should still be the same
          _dtTbl = ReadDataTable(cs, _tableName, "*", "", False, _currentFilter, "")

          If _dtTbl IsNot Nothing Then
            LoadDataTable()
            RaiseEvent _BatchUpdateComplete()
          End If
        End If

      Else
        ' Reached only when no rows were selected.
        ShowMessage(tmpStr, "Need More Information")
        Exit Sub
      End If
    Catch ex As Exception
      WriteToLog(ex, True, "")

    Finally
      dtChoices = Nothing
      colList = Nothing
      selKeyList = Nothing
    End Try

  End Sub

  ''' <summary>
  ''' True when the pipe-joined field list holds fldName as a whole name, not as part of a longer one.
  ''' </summary>
  Private Shared Function ListHoldsField(fieldList As String, fldName As String) As Boolean
    ' The lookarounds stop a match inside a longer word: in Last_Name|Name, the field First is not
    ' found, and Name is found only as the standalone entry, since underscore counts as a word
    ' character.
    Return System.Text.RegularExpressions.Regex.IsMatch(fieldList, "(?<!\w)" & System.Text.RegularExpressions.Regex.Escape(fldName) & "(?!\w)")
  End Function

  ''' <summary>
  ''' Reads the key cell of each selected row and drops empty keys. An exception part-way, such as a
  ''' missing key column, is logged and the keys gathered so far are returned.
  ''' </summary>
  Private Function SelectedRowIDs() As List(Of String)
    Dim rowIDs As New List(Of String)
    Dim iftPtr As Integer = 0

    Try
      With DataGridView1
        If .SelectedRows.Count > 0 Then
          For iftPtr = 0 To .SelectedRows.Count - 1
            Dim selectedKeyID As String = .SelectedRows(iftPtr).Cells(_keyField).Value.ToString
            If selectedKeyID.Length > 0 Then rowIDs.Add(selectedKeyID)
          Next
        End If
      End With

    Catch ex As Exception
      WriteToLog(ex, True, "")
    End Try

    Return rowIDs

  End Function

  Private Sub miResave_Click(sender As Object, e As EventArgs) Handles miResave.Click
    'resave the selected records:
    ResaveSelectedRows()
  End Sub

  ''' <summary>
  ''' Raises _RequestSaveRow for each selected row without changing it, so the owner can store and
  ''' recalculate it. The flag passed as showedError is the event's saveOK argument, and rowsEdited
  ''' counts the rows for which a handler set it True. Any success triggers the same read, reload
  ''' and completion event as BatchEditData.
  ''' </summary>
  Private Sub ResaveSelectedRows()
    'resave the selected records:
    Dim cs As String = CurrentConnectionString
    Dim tmpStr As String = ""
    Dim selRowCount As Integer = 0
    Dim selKeyList As List(Of String) = Nothing
    Dim dtChoices As ArrayList = Nothing
    Dim filterStr As String = ""
    Dim rowsEdited As Integer = 0
    Dim iftPtr As Integer = 0

    Try
      Dim dgv As DataGridView = DataGridView1
      If (dgv.SelectedRows.Count = 0) Then
        tmpStr = "Please select one or more rows to edit.  You can drag your mouse across contiguous rows, or use 'Ctrl-Click' to select rows that are not together."
      Else
        selRowCount = dgv.SelectedRows.Count
      End If

      If selRowCount > 0 Then
        'the first thing we need to do is create our list of selected record IDs
        'so all future updates are based on the KeyID, not its location in the grid:
        selKeyList = SelectedRowIDs()
        Dim warnStr As String = "This utility will resave and recalculate any formulas in these " &
          selKeyList.Count.ToString & " records?"

        If ShowQuestion(warnStr, "Continue?") Then
          For iftPtr = 0 To selKeyList.Count - 1
            If selKeyList(iftPtr).Length > 0 Then
              Dim showedError As Boolean = False
              filterStr = "KeyID = '" & selKeyList(iftPtr) & "'"
              ' The KeyID filter selects the row in _dtTbl that matches the key taken from the
              ' grid.
              Dim dRows() As DataRow = _dtTbl.Select(filterStr)

              'resave the record:
              RaiseEvent _RequestSaveRow(showedError, dRows(0), False)
              If showedError Then rowsEdited += 1
            End If
          Next
        End If

        If rowsEdited > 0 Then
          'refresh the table data, the filter should still be the same
          _dtTbl = ReadDataTable(cs, _tableName, "*", "", False, _currentFilter, "")

          If _dtTbl IsNot Nothing Then
            LoadDataTable()
            RaiseEvent _BatchUpdateComplete()
          End If
        End If

      Else
        ShowMessage(tmpStr, "Need More Information")
        Exit Sub
      End If
    Catch ex As Exception
      WriteToLog(ex, True, "")

    Finally
      dtChoices = Nothing
      selKeyList = Nothing
    End Try

  End Sub

  Private Sub ShowProgressBar(runIt As Boolean)

    If runIt Then
      Me.Cursor = Cursors.WaitCursor
    Else
      Me.Cursor = Cursors.Default
    End If

  End Sub

  Private Sub ShowRowCount()
    On Error Resume Next
    Dim totRows As String = DataGridView1.Rows.Count.ToString
    ' FormatNumber with no decimals adds the culture's digit grouping, so 1234 shows as 1,234
    ' under en-US.
    lblCount.Text = "Count = " & FormatNumber(totRows, 0)

  End Sub

  Private Sub miSelColor_Click(sender As Object, e As EventArgs) Handles miSelColor.Click
    'choose the current selection back color (default is light blue):
    Dim clr As Color = _selectionBackClr
    ' The chosen color is applied right away and stored when the form closes.
    clr = ShowColorDialog(clr, True)
    _selectionBackClr = clr
    DataGridView1.DefaultCellStyle.SelectionBackColor = _selectionBackClr
    DataGridView1.Refresh()

  End Sub

  Private Sub btnCopyToExcel_Click(sender As Object, e As EventArgs) Handles btnCopyToExcel.Click
    CopyDataGridToExcel()
  End Sub

  ''' <summary>
  ''' Exports what the grid shows: ToTable copies the rows that pass the view's filter in its sort
  ''' order, columns are reordered to their display order, hidden columns such as KeyID are removed,
  ''' and the file is opened when the export reports rows and names an existing file.
  ''' </summary>
  Private Sub CopyDataGridToExcel()
    'copy datagrid data to excel sheet
    Dim workTbl As DataTable = Nothing
    Dim dataView As DataView = Nothing
    Dim lastFilePath As String = ""
    Dim iftPtr As Integer = 0

    Try
      With DataGridView1
        ' When ClearData has left no data source, this conversion fails and the exception is
        ' logged.
        dataView = CType(.DataSource, DataView)
        workTbl = dataView.ToTable
        'set the datatable columns ordinal according to any column index the user may have changed:
        Dim cname As String
        For iftPtr = 0 To .Columns.Count - 1
          cname = .Columns(iftPtr).Name
          ' Columns are placed by their DisplayIndex; with AllowUserToOrderColumns off this is
          ' normally their grid order.
          workTbl.Columns(cname).SetOrdinal(.Columns(iftPtr).DisplayIndex)
        Next
        'now remove any invisible columns:
        For iftPtr = 0 To .Columns.Count - 1
          If Not .Columns(iftPtr).Visible Then
            Dim hiddenName As String = .Columns(iftPtr).Name
            workTbl.Columns.Remove(hiddenName)
          End If
        Next
        'now export it to the excel wb or template:
        iftPtr = ExportData(workTbl, lastFilePath, False, False, False, "")
        ' The exported file is opened only when ExportData returns more than zero and lastFilePath
        ' names a file that exists.
        If iftPtr > 0 Then
          If lastFilePath.Length > 0 Then
            If IO.File.Exists(lastFilePath) Then LaunchFile(lastFilePath, 0, 0)
          End If
        End If
      End With

    Catch ex As Exception
      WriteToLog(ex, True, "")
    End Try

  End Sub

End Class
