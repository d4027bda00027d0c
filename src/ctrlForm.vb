' Drives a record-editing screen for one database table whose field layout comes from a stored
' form design. The design arrives as pipe-delimited field strings through ctrlFlds. The code
' validates the table, reads every row into an in-memory DataTable and lists each row's navigation
' value in lstRecords; selecting an item shows that row in the embedded ctrlFlds control. Add,
' edit, copy, save, delete, filter, timer and button events from that control come back into
' AddEditRecord and the helpers here. _dataFilter is shared state: a DataView RowFilter expression
' reused by printing, export, worksheet and batch edit, and saved per table with the last record
' and background choice. InitializeControl must run first, and CloseControl saves settings and
' disposes the child control.
Imports System.IO
Imports System.Data
Imports System.Drawing.Drawing2D

Friend Class ctrlForm

    ''' <summary>
    ''' Becomes True only at the end of a successful InitializeControl. Handlers for chkActive and
    ''' field changes check it, and code that sets chkActive itself briefly sets it to False so that
    ''' ApplyFilter is not triggered.
    ''' </summary>
    Private _isLoaded As Boolean = False

    ''' <summary>
    ''' Declared WithEvents so the many request events raised by the field control (reload, save,
    ''' timer, buttons, colors) are handled by the Handles clauses in this class.
    ''' </summary>
    Private WithEvents _cFlds As ctrlFlds = Nothing
    ''' <summary>
    ''' Holds every row of the table, because InitializeFormData always reads it with an empty
    ''' filter. Filtering happens in memory, through its DefaultView, DataTable.Select, or filtered
    ''' copies made with ToTable.
    ''' </summary>
    Private _dtTbl As DataTable = Nothing
    ''' <summary>
    ''' Mirrors the navigation values added to lstRecords. Import uses it to skip duplicates, and
    ''' the copy action uses it to find a free numbered name.
    ''' </summary>
    Private _navList As List(Of String) = Nothing
    ''' <summary>
    ''' Template file name built in InitializeControl from the table name with underscores removed,
    ''' and used only by DownloadExcelTemplate.
    ''' </summary>
    Private _importFile As String = ""
    ''' <summary>
    ''' The worksheet that ImportThisData reads from the chosen workbook.
    ''' </summary>
    Private _importSheetName As String = "ImportThis"

    Private _tableName As String = ""

    ''' <summary>
    ''' This and the following _f* fields are parallel pipe-delimited lists: position i in each one
    ''' describes the same field. Every method splits them on "|" and indexes them together.
    ''' </summary>
    Private _fNames As String = ""
    Private _fLabels As String = ""
    Private _fTypes As String = ""
    Private _fVisible As String = ""
    Private _fLengths As String = ""
    Private _fFormats As String = ""
    ''' <summary>
    ''' Built by LoadDefaultValues, one entry per field in _fNames order, with an empty entry where
    ''' the field has no default.
    ''' </summary>
    Private _fDefaults As String = ""
    ''' <summary>
    ''' Control kinds per field, such as "cbo-state" or "cbo-field". FillLists and
    ''' CustomButtonClicked act only on entries that start with "cbo-".
    ''' </summary>
    Private _fCtrls As String = ""
    Private _fBtns As String = ""
    Private _fCalcs As String = ""
    Private _fReqs As String = ""

    ''' <summary>
    ''' Stays empty unless gApp.VerifyDefaultDatabase succeeds during InitializeControl. It is
    ''' passed to every read and save here except ResaveAllRecords, which fetches the current
    ''' connection string itself.
    ''' </summary>
    Private _connString As String = ""
    Private _currentDB As String = ""

    ''' <summary>
    ''' A DataView RowFilter expression such as "State = 'OH' AND IsActive = 'Yes'". Text-search
    ''' results are stored as "KeyID IN (...)" lists, which Reload drops and ReadSettings discards
    ''' at startup.
    ''' </summary>
    Friend _dataFilter As String = ""
    ''' <summary>
    ''' These column names are fixed. The code assumes every managed table has a key, a navigation
    ''' (display) column, an active flag and a copy-number column.
    ''' </summary>
    Private _keyFld As String = "KeyID"
    Private _navFld As String = "RecordID"
    Private _activeFld As String = "IsActive"
    Private _copyFld As String = "CopyNo"
    ''' <summary>
    ''' Sort order passed to the generic text formatter when no table-specific report format is
    ''' returned.
    ''' </summary>
    Private _reportSort As String = "RecordID ASC"

    ''' <summary>
    ''' Set when the user confirms a batch edit. It changes what AddEditRecord does for "new" and
    ''' "save", and is cleared by BatchEditRecords or by a cancel.
    ''' </summary>
    Private _isBatchEditing As Boolean = False
    Private WithEvents _dlgSheet As dlgWorksheet = Nothing

    ''' <summary>
    ''' One timer serves two modes: the visible stopwatch started by the field control, and a hidden
    ''' 30-second clipboard timer. _isTempTimer tells the Tick handler which mode is running.
    ''' </summary>
    Private WithEvents _myTimer As Timer = Nothing
    Private _timerIsRunning As Boolean = False
    ''' <summary>
    ''' Kept as text and parsed again with CDate when the stopwatch ends.
    ''' </summary>
    Private _timerDate As String = ""
    Private _startTime As Date = Nothing
    Private _endTime As Date = Nothing
    ''' <summary>
    ''' Tick counter that drives the blinking of lblTime in ShowElapsedTime.
    ''' </summary>
    Private _timerCtr As Integer = 0
    Private _isTempTimer As Boolean = False
    Private _tempSeconds As Long = 0

    ''' <summary>
    ''' Copied from the last DataButtonClicked event. It decides between insert and update when the
    ''' record is saved.
    ''' </summary>
    Private _isNewRecord As Boolean = False

    ''' <summary>
    ''' Either the preferred form color or White. SaveSettings stores which of the two it is as "1"
    ''' or "0", and PaintBackground blends it toward _backcolorLight.
    ''' </summary>
    Private _backcolorDark As Color = gPrefs.PrefsFormBackColor
    Private _backcolorLight As Color = Color.White

    ''' <summary>
    ''' Sequence: read the form design into the parallel field strings, validate the table, place
    ''' and build the field control, restore saved settings, load the data and then show the
    ''' control. Any exception is logged and leaves the control hidden.
    ''' </summary>
    Friend Sub InitializeControl(ByVal tableName As String)
        Dim msg As String = ""
        Dim x As Integer = 0

        Try
            Me.Hide()

            _tableName = tableName

            ' When the default database can't be verified, the connection fields stay empty and
            ' the later reads and saves are called with an empty connection string.
            If (gApp.VerifyDefaultDatabase = True) Then
                _connString = gData.CurrentConnectionString
                _currentDB = gData.CurrentDatabase
            End If

            lblHelp.Text = gApp.RecordsListHelpText(_tableName)

            pnlTimer.Visible = False

            Me.Hide()
            Me.DoubleBuffered = True

            ' The child control has to exist before ReadFormDesign, because that call fills its
            ' _fld* members. Those values are copied into this class so the rest of the code works
            ' from local strings.
            _cFlds = New ctrlFlds
            _cFlds._tblName = _tableName

            lblTitle.Text = _tableName.Replace("_", " ")

            ' Read the [tblForms] fields into local variables first...
            If (gApp.ReadFormDesign(_cFlds) = True) Then
                _fNames = _cFlds._fldNames
                _fLabels = _cFlds._fldLabels
                _fTypes = _cFlds._fldTypes
                _fVisible = _cFlds._fldVisible
                _fLengths = _cFlds._fldLengths
                _fFormats = _cFlds._fldFormats
                _fCtrls = _cFlds._fldControls
                _fBtns = _cFlds._fldButtons
                _fCalcs = _cFlds._fldCalcs
                _fReqs = _cFlds._fldRequired

                ' Defaults depend on _fNames and _fCalcs, so they can only be built once the
                ' design has been read.
                LoadDefaultValues()
            End If

            ' On failure the half-built child control is closed and disposed and the method
            ' returns before Me.Show. The control stays hidden and _isLoaded stays False.
            If (gData.ValidateTable(_connString, _tableName, _fNames, _fTypes, _fLengths, True) = False) Then
                msg = "Unable to validate the " & _tableName.Replace("_", " ") & " table."
                gUtils.ShowMessage(msg, "Data Error")
                _cFlds.CloseControl()
                _cFlds.Dispose()
                _cFlds = Nothing
                Exit Sub
            End If

            ' For example, a table named "Client_Notes" gives "ImportClientNotes.xlsx".
            _importFile = "Import" & _tableName.Replace("_", "") & ".xlsx"

            Me.pnlFields.Controls.Add(_cFlds)
            With _cFlds
                .Top = 3
                .Left = 3
                .Width = pnlFields.Width - 12
                .Height = pnlFields.Height - 6
                ' AnchorStyles.None is zero, so Not gives every bit set. The field control is
                ' therefore anchored to all four sides and grows with pnlFields.
                .Anchor = Not AnchorStyles.None

                ' CreateForm runs after the control is added and sized, so the fields it builds
                ' are laid out inside the final panel size.
                .CreateForm()
                .Visible = True
            End With

            ' ReadSettings must come before InitializeFormData, so the saved filter and color are
            ' in place before the list is built. InitializeFormData then repeats the LastRecord
            ' selection once the list has items.
            ReadSettings()
            InitializeFormData(True)

            ' Applied after ReadSettings because ReadSettings may have switched _backcolorDark to
            ' White.
            _cFlds.SetBackColor(_backcolorDark)
            Me.Show()
            ' _isLoaded is set before UpdateOfficeStatus so that UpdateOfficeStatus also refreshes
            ' the record count and the button states.
            _isLoaded = True
            UpdateOfficeStatus()
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub LoadDefaultValues()
        Dim fName() As String = _fNames.Split("|")
        Dim fCalc() As String = _fCalcs.Split("|")
        Dim fDefaults() As String = Nothing

        Try
            ' Cleared first so that an exception before the Join leaves _fDefaults empty rather
            ' than holding values from an earlier design.
            _fDefaults = ""
            ' Sized to the field count so every field gets a slot, even an empty one, and the
            ' joined string stays parallel to _fNames.
            ReDim fDefaults(fName.GetUpperBound(0))

            For i As Integer = 0 To fName.GetUpperBound(0)
                fDefaults(i) = gPrefs.ReadSetting(_tableName, fName(i) & "-DEF", False)
                If (fDefaults(i).Length = 0) Then
                    If (fCalc(i).ToUpper.StartsWith("@DEFAULT(")) Then
                        fDefaults(i) = fCalc(i).Substring(fCalc(i).IndexOf("(") + 1)
                        fDefaults(i) = fDefaults(i).TrimEnd(")").Trim
                    End If
                End If
            Next
            _fDefaults = String.Join("|", fDefaults)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            fDefaults = Nothing
            fName = Nothing
            fCalc = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Requests are ignored while the current background is White, which is the plain setting
    ''' chosen through the toggle. Otherwise the new color is stored, pushed to the field control
    ''' and repainted. On Error Resume Next keeps a failing step from stopping the rest.
    ''' </summary>
    Friend Sub SetBackgroundColor(formBackColor As System.Drawing.Color)
        On Error Resume Next

        If (_backcolorDark = Color.White) Then Exit Sub

        _backcolorDark = formBackColor

        If (_cFlds IsNot Nothing) Then _cFlds.SetBackColor(formBackColor)

        Me.Refresh()
    End Sub

    '   Fills the combo filter on the Control box...
    Private Sub LoadFilterFields()
        ' The list starts with a blank entry, and Sorted keeps that blank at the top because the
        ' empty string sorts first. ApplyFilter treats the blank entry as clearing the filter.
        Dim fName() As String = _fNames.Split("|")
        Dim fFormat() As String = _fFormats.Split("|")
        Dim fType() As String = _fTypes.Split("|")
        Dim fLabel() As String = _fLabels.Split("|")
        Dim fVisible() As String = _fVisible.Split("|")
        Dim s As String = ""
        Dim x As Integer = 0

        Try
            With cboFilter
                .Items.Clear()
                .Sorted = True
                .Items.Add("")

                For x = 0 To fName.GetUpperBound(0)
                    Select Case (fName(x))
                        ' Add the IsActive field separately in the Form Control.
                        Case _activeFld
                            ' The active flag is added under its raw column name and skips the
                            ' type, visibility and format checks. ApplyFilter compares the chosen
                            ' text with _activeFld to detect it.
                            .Items.Add(fName(x))
                        Case Else
                            Select Case (fType(x))
                                Case gData.FLDTYPE_MEMO, gData.FLDTYPE_IMAGE
                                    ' Do NOT include these field types in the Filter list.
                                Case Else
                                    ' A field is offered when it has a visibility entry or its
                                    ' label ends in "*". Those "*" fields are hidden in the
                                    ' worksheet but can still be filtered.
                                    If (fVisible(x).Length > 0) Or (fLabel(x).EndsWith("*")) Then
                                        Select Case (fFormat(x))
                                            Case "url", "email", "phone", "pwd"
                                                ' Do NOT include these in the filter dropdown.
                                            Case Else
                                                ' Underscores are shown as spaces. ApplyFilter turns
                                                ' spaces back into underscores to find the column,
                                                ' so field names must not contain real spaces.
                                                .Items.Add(fName(x).Replace("_", " "))
                                        End Select
                                    End If
                            End Select
                    End Select
                Next

                If (.Items.Contains(s)) Then
                    .Text = s
                End If
            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            fName = Nothing
            fType = Nothing
            fFormat = Nothing
            fVisible = Nothing
            fLabel = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' gApp decides how to open the link. When it reports success, the clipboard timer starts and
    ''' replaces the clipboard text with "NA" after 30 seconds.
    ''' </summary>
    Private Sub _cFlds__RequestOpenLink() Handles _cFlds._RequestOpenLink
        If (gApp.RequestOpenLink(_cFlds) = True) Then
            StartClipboardTimer()
        End If
    End Sub

    ''' <summary>
    ''' The requested expression is ANDed onto the current _dataFilter, and the list is reloaded
    ''' without rebuilding the filter dropdown.
    ''' </summary>
    Private Sub _cFlds__RequestReloadData(ByVal filterText As String) Handles _cFlds._RequestReloadData
        Dim filter As String = ""

        If (filterText.Length > 0) Then
            filter = filterText.Trim

            ' OR expressions are wrapped in parentheses and padded so they stay grouped when
            ' ANDed. For example, existing "IsActive = 'Yes'" plus "A = 1 OR A = 2" becomes
            ' "IsActive = 'Yes' AND  (A = 1 OR A = 2) ". Other text is appended as received,
            ' without trimming.
            If (filter.ToUpper.Contains(" OR ")) Then
                If (filter.StartsWith("(") = False) Then filter = "(" & filter
                If (filter.EndsWith(")") = False) Then filter &= ")"

                filterText = " " & filter & " "
            End If

            If (_dataFilter.Length = 0) Then
                _dataFilter = filterText
            Else
                _dataFilter &= " AND " & filterText
            End If
        End If

        Me.InitializeFormData(False)
    End Sub

    Private Sub _cFlds__RequestResaveAllRecords(ByVal filterText As String) Handles _cFlds._RequestResaveAllRecords
        ResaveAllRecords(filterText)
    End Sub

    ''' <summary>
    ''' Rows are read fresh from the database rather than from _dtTbl. Each row is passed through
    ''' gApp.ValidateRow and written back by its KeyID. The list is reloaded only when at least one
    ''' save reported affected rows.
    ''' </summary>
    Private Sub ResaveAllRecords(ByVal filterText As String)
        Dim currentDB As String = gData.CurrentConnectionString
        Dim dTbl As DataTable = Nothing
        Dim kID As String = ""
        Dim tstCount As String = ""
        Dim saveCtr As Integer = 0
        Dim idx As Integer = 0

        Try
            ' An empty request falls back to the current list filter, so the re-save covers the
            ' same records the list shows.
            If (filterText.Length = 0) Then filterText = _dataFilter

            dTbl = gData.ReadDataTable(currentDB, _tableName, _fNames, _fTypes, False, filterText, "")
            If (dTbl IsNot Nothing) Then
                With dTbl
                    If (.Rows.Count > 0) Then
                        tstCount = .Rows.Count.ToString
                        For idx = 0 To .Rows.Count - 1
                            gUtils.ShowProgressBar("Updating " & (idx + 1).ToString & "of " & tstCount & "...")
                            If (gApp.ValidateRow(.Rows(idx), _tableName, _fNames, _fLabels, _fTypes, _fFormats, _fCalcs, _fReqs, False) = True) Then
                                ' Each row is updated by its own key, so only that record is
                                ' rewritten even when other rows share its navigation value.
                                kID = ("KeyID = '" & .Rows(idx)(_keyFld).ToString & "'")
                                If (gData.SaveDataRow(.Rows(idx), currentDB, _tableName, _fNames, _fTypes, False, kID, False) > 0) Then
                                    saveCtr += 1
                                End If
                            End If
                        Next
                    End If
                End With

                ' The progress display is cleared here and again in Finally, so it disappears even
                ' after an exception.
                gUtils.ShowProgressBar("")

                If (saveCtr > 0) Then
                    InitializeFormData(False)
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            dTbl = Nothing
            gUtils.ShowProgressBar("")
        End Try
    End Sub

    ''' <summary>
    ''' A scratch row is created from _dtTbl's schema, filled from the form, passed through
    ''' validation and shown again. It is never added to _dtTbl or saved, so only what the form
    ''' displays changes.
    ''' </summary>
    Private Sub _cFlds__RequestRecalculateData() Handles _cFlds._RequestRecalculateData
        Dim dRow As DataRow = Nothing

        Try
            If (_dtTbl IsNot Nothing) Then
                ' Create a dRow to pass to the ValidateRow function.
                dRow = _dtTbl.NewRow

                If (_cFlds.ReadDataRow(dRow) = True) Then
                    If (gApp.ValidateRow(dRow, _tableName, _fNames, _fLabels, _fTypes, _fFormats, _fCalcs, _fReqs, False) = True) Then
                        ' Force the form to display values...
                        _cFlds.ShowDataRow(dRow)
                    End If
                End If

                dRow = Nothing
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds lstRecords and _navList from a fresh full read of the table, then applies
    ''' _dataFilter in memory. It refills the combo lists, reselects the last record, updates the
    ''' filter label and counts, and takes the field control out of edit mode.
    ''' </summary>
    Friend Sub InitializeFormData(ByVal reloadFilterFields As Boolean, Optional ByVal dataFilter As String = "")
        Dim idx As Integer = 0

        Try
            With lstRecords
                .Items.Clear()
                .Sorted = True
            End With

            ' A non-empty argument replaces the stored filter. An empty one keeps the current
            ' _dataFilter.
            If (dataFilter.Length > 0) Then _dataFilter = dataFilter

            btnImport.Enabled = gApp.AppExcelActive

            If (reloadFilterFields = True) Then LoadFilterFields()

            _navList = New List(Of String)

            ' The read never passes a filter, so _dtTbl always holds all rows. FillLists,
            ' ApplyFilter and BatchEditRecords depend on this.
            _dtTbl = gData.ReadDataTable(_connString, _tableName, _fNames, _fTypes, False, "", "")

            If (_dtTbl IsNot Nothing) Then
                If (_dataFilter.Length > 0) Then
                    ' Always check to see if the Filter field in the Dropdown contains an
                    ' entry.  If so it should be keyed to that drop-down item and should 
                    ' always have a value!
                    If (cboFilter.Text.Length = 0) Then
                        ' With a blank combo, the combo text is taken from the filter's first
                        ' field. For example, "Client_Name = 'Lee' AND IsActive = 'Yes'" is cut
                        ' before the first "=" to "Client_Name", shown as "Client Name". "IN"
                        ' lists are skipped because they need not contain "=".
                        If (_dataFilter.Contains(" IN (") Or _dataFilter.Contains(" IN(")) Then
                            cboFilter.Text = ""
                        Else
                            Dim s As String = _dataFilter.Substring(0, _dataFilter.IndexOf("=")).Trim

                            If s = _activeFld Then
                                s = "Is Active"
                            Else
                                s = s.Replace("_", " ")
                            End If

                            cboFilter.Text = s
                        End If
                    End If

                    ' Setting the RowFilter on _dtTbl.DefaultView leaves that view filtered until
                    ' FillLists clears it. ToTable copies only the matching rows, so the Delete
                    ' below affects only that copy.
                    Dim dView As DataView = _dtTbl.DefaultView
                    Dim filterTable As DataTable = Nothing
                    dView.RowFilter = _dataFilter
                    filterTable = dView.ToTable()

                    With filterTable
                        ' Loop backwards through the filtered table; this will set the LAST matching record 
                        ' to the TOP of the list - and the FIRST matching record to the bottom of the list!
                        For idx = .Rows.Count - 1 To 0 Step -1
                            Dim tempNav As String = .Rows(idx).Item(_navFld).ToString
                            Dim tempKey As String = .Rows(idx).Item(_keyFld).ToString

                            ' Rows with an empty navigation value are never listed. If their key
                            ' is also empty they are deleted from the filtered copy, and walking
                            ' backwards keeps the remaining indexes valid.
                            If (tempNav.Length > 0) Then
                                lstRecords.Items.Add(tempNav)
                                _navList.Add(tempNav)
                            Else
                                If (filterTable.Rows(idx).Item(_keyFld).ToString.Length = 0) Then
                                    filterTable.Rows(idx).Delete()
                                End If
                            End If
                        Next
                    End With
                Else
                    ' Same walk as above, but without a filter the deletion is applied to _dtTbl
                    ' itself.
                    With _dtTbl
                        For idx = .Rows.Count - 1 To 0 Step -1
                            Dim tempNav As String = .Rows(idx).Item(_navFld).ToString
                            Dim tempKey As String = .Rows(idx).Item(_keyFld).ToString

                            If (tempNav.Length > 0) Then
                                lstRecords.Items.Add(tempNav)
                                _navList.Add(tempNav)
                            Else
                                If (_dtTbl.Rows(idx).Item(_keyFld).ToString.Length = 0) Then
                                    _dtTbl.Rows(idx).Delete()
                                End If
                            End If
                        Next
                    End With
                End If
            Else
                ' When the read returns nothing, an empty table with the design's columns lets the
                ' later NewRow, Select and Rows calls keep working.
                _dtTbl = gData.CreateEmptyTable(_fNames, _fTypes, _tableName, False)
            End If

            ' FillLists runs only after _dtTbl is loaded, because the "cbo-field" combos take
            ' their values from it.
            FillLists()

            With lstRecords
                If (.Items.Count > 0) Then
                    ' Setting SelectedItem raises SelectedValueChanged, which leads to
                    ' ShowSelectedRecord. That displays the row and saves LastRecord again. The
                    ' saved record is used only when it is still in the list; otherwise the first
                    ' item is selected.
                    Dim lastItem As String = gPrefs.ReadSetting(_tableName, "LastRecord", False)
                    If (lastItem.Length > 0) Then
                        If (.Items.Contains(lastItem) = False) Then
                            lastItem = .Items.Item(0).ToString
                        End If
                    Else
                        lastItem = .Items.Item(0).ToString
                    End If
                    .SelectedItem = lastItem
                Else
                    ' With an empty list the form is cleared, so no earlier record stays visible.
                    _cFlds.ShowDataRow(Nothing)
                End If
            End With

            If (_dataFilter.Length > 0) Then
                lblDataFilter.Text = _dataFilter.Replace("_", " ")
            Else
                lblDataFilter.Text = "No Filter Applied"
            End If

            ' True here means the form is out of edit mode. The list-based buttons are then
            ' enabled whenever the list has items.
            ShowRecordCount(True)

            _cFlds._pageMode = gApp.PGModeNone
            _cFlds.EnableButtons()
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' btnImport.Tag carries "on" or "off" to ShowRecordCount. Import stays available when the
    ''' table supports link import or when spreadsheet support is active, and turns "off" only when
    ''' neither holds.
    ''' </summary>
    Friend Sub UpdateOfficeStatus()
        On Error Resume Next

        btnImport.Tag = "on"

        Dim t As Boolean = gApp.TableIsLink(_tableName)
        miImportLinks.Visible = t

        Dim x As Boolean = gApp.AppExcelActive

        miImport.Visible = x
        miDownload.Visible = x
        sepDownload.Visible = x

        If ((t = False) And (x = False)) Then btnImport.Tag = "off"

        ' The record-count refresh waits until loading has finished. It treats the form as closed
        ' only while the field control's page mode is none.
        If (_isLoaded = True) Then
            Dim m As Boolean = (_cFlds._pageMode = gApp.PGModeNone)

            Me.ShowRecordCount(m)
        End If
    End Sub

    ''' <summary>
    ''' editModeClosed gates all the controls. The list-based buttons also need at least one item.
    ''' With 0 items Copy, Print, Export, Worksheet, Batch and Search are disabled, while Reload
    ''' follows editModeClosed alone.
    ''' </summary>
    Private Sub ShowRecordCount(ByVal editModeClosed As Boolean)
        On Error Resume Next

        Dim i As Integer = lstRecords.Items.Count
        Dim t As Boolean = (i > 0) And (editModeClosed = True)

        ' FormatNumber with 0 decimals shows the count as a whole number with digit grouping.
        lblCount.Text = "Count = " & FormatNumber(i, 0)

        btnReload.Enabled = editModeClosed

        btnCopyAll.Enabled = t
        btnPrint.Enabled = t
        btnExport.Enabled = t
        btnWorksheet.Enabled = t
        btnBatch.Enabled = t
        btnSearch.Enabled = t

        chkActive.Enabled = editModeClosed

        Dim s As String = "off"

        ' A missing Tag counts as "off", so Import stays disabled until UpdateOfficeStatus has
        ' run.
        If Not (btnImport.Tag Is Nothing) Then s = btnImport.Tag.ToString

        btnImport.Enabled = (editModeClosed = True) And (s = "on")
    End Sub

    ''' <summary>
    ''' Restores the per-table filter, the active-only checkbox, the background choice and the last
    ''' record. A missing BackgroundColor setting counts as "1", the preferred color.
    ''' </summary>
    Private Sub ReadSettings()
        Dim tempStr As String = ""

        Try
            _dataFilter = gPrefs.ReadSetting(_tableName, "ActiveFilter", False)
            ' Saved text-search key lists are discarded, so a search result never comes back after
            ' a restart.
            If (_dataFilter.StartsWith("KeyID IN")) Then _dataFilter = ""

            tempStr = gPrefs.ReadSetting(_tableName, "CheckActive", False)
            chkActive.Checked = (tempStr = "1")

            tempStr = gPrefs.ReadSetting(_tableName, "BackgroundColor", False)
            If (tempStr.Length = 0) Then tempStr = "1"

            If (tempStr = "1") Then
                _backcolorDark = gPrefs.PrefsFormBackColor
            Else
                _backcolorDark = Color.White
            End If

            With lstRecords
                tempStr = gPrefs.ReadSetting(_tableName, "LastRecord", False)
                ' The record is selected only when it is already in the list. InitializeFormData
                ' applies the same setting again after filling the list.
                If (tempStr.Length > 0) Then
                    If (.Items.Contains(tempStr)) Then
                        .SelectedItem = tempStr
                        .TopIndex = .SelectedIndex
                    End If
                End If
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Saves what ReadSettings restores: the selected navigation value, the current filter, "1"/"0"
    ''' for the checkbox, and "1"/"0" for the background.
    ''' </summary>
    Private Sub SaveSettings()
        Dim tempStr As String = ""

        Try
            With lstRecords
                If (.SelectedIndex > -1) Then
                    tempStr = .SelectedItem.ToString
                    gPrefs.SaveSetting(_tableName, "LastRecord", tempStr, False)
                End If
            End With

            gPrefs.SaveSetting(_tableName, "ActiveFilter", _dataFilter, False)

            tempStr = "0"
            If (chkActive.Checked = True) Then tempStr = "1"
            gPrefs.SaveSetting(_tableName, "CheckActive", tempStr, False)

            tempStr = "0"
            ' "1" is stored only when the dark color equals the current preference. A later change
            ' of the preference color is then picked up on the next load.
            If (_backcolorDark = gPrefs.PrefsFormBackColor) Then tempStr = "1"
            gPrefs.SaveSetting(_tableName, "BackgroundColor", tempStr, False)

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Closes the worksheet dialog, stops the timer, saves the settings, then closes and disposes
    ''' the field control and drops the cached data. On Error Resume Next lets each step run even if
    ''' an earlier one fails.
    ''' </summary>
    Friend Sub CloseControl()
        On Error Resume Next

        If (_dlgSheet IsNot Nothing) Then
            _dlgSheet.Close()
            _dlgSheet = Nothing
        End If

        If (_timerIsRunning = True) Then
            _myTimer.Enabled = False
            _timerIsRunning = False
            pnlTimer.Visible = False
        End If

        ' Settings are saved before the data is released, because SaveSettings reads lstRecords,
        ' chkActive and _dataFilter.
        SaveSettings()

        If (_cFlds IsNot Nothing) Then
            _cFlds.CloseControl()
            _cFlds.Dispose()
            _cFlds = Nothing
        End If

        _navList = Nothing
        _dtTbl = Nothing
    End Sub

    Private Sub picHelp_Click(sender As Object, e As EventArgs) Handles picHelp.Click
        On Error Resume Next

        gApp.ShowHelpTopic(_tableName)
    End Sub

    ''' <summary>
    ''' The timer is created only once, disabled and with a 100 ms interval. Later calls only reset
    ''' the running flag, and each caller enables the timer when it is ready.
    ''' </summary>
    Private Sub InitializeTimer()
        Try
            If (_myTimer Is Nothing) Then
                _myTimer = New Timer
                With _myTimer
                    .Interval = 100
                    .Enabled = False
                End With
            End If

            _timerIsRunning = False

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Starts the visible stopwatch mode. The start and end times are both set to now, so the first
    ''' display reads 00:00:00.
    ''' </summary>
    Private Sub _cFlds__TimerStart(ByVal currentDate As String) Handles _cFlds._TimerStart

        On Error Resume Next

        InitializeTimer()

        _timerDate = currentDate
        _startTime = DateTime.Now
        _endTime = DateTime.Now

        _myTimer.Enabled = True
        _timerIsRunning = True
        _isTempTimer = False

        pnlTimer.Visible = True

        ShowElapsedTime()

    End Sub

    ''' <summary>
    ''' Stops the stopwatch and returns its results through the ByRef arguments. The Date fields are
    ''' turned into text by assigning them to the String parameters. CDate runs before the Try, so
    ''' date text that can't be parsed is not caught here.
    ''' </summary>
    Private Sub _cFlds__TimerEnd(ByRef taskDate As String, ByRef startTime As String, ByRef endTime As String, ByRef dateText As String, ByRef timeText As String) Handles _cFlds._TimerEnd
        Dim dDate As Date = CDate(_timerDate)

        Try
            _endTime = DateTime.Now

            _myTimer.Enabled = False
            _timerIsRunning = False

            ' The display is refreshed first so that lblTime already holds the final elapsed time
            ' when it is copied into timeText.
            ShowElapsedTime()

            taskDate = _timerDate
            startTime = _startTime
            endTime = _endTime
            timeText = lblTime.Text

            ' Builds a year-month-day text with zero padding. For example, month 3 and day 5
            ' become "03" and "05".
            dateText = dDate.Year.ToString & "-" _
                        & dDate.Month.ToString.PadLeft(2, "0") & "-" _
                        & dDate.Day.ToString.PadLeft(2, "0")

            _myTimer.Enabled = False
            _timerIsRunning = False
            pnlTimer.Visible = False

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' In clipboard mode, once _tempSeconds has passed, this stops the timer and overwrites the
    ''' clipboard with "NA". DateDiff in seconds counts whole second boundaries between start and
    ''' now.
    ''' </summary>
    Private Sub CheckClipboardTimer()
        Dim elapsedTime As Long = 0

        Try
            If (_isTempTimer = True) Then
                elapsedTime = DateDiff(DateInterval.Second, _startTime, DateTime.Now)

                If (elapsedTime >= _tempSeconds) Then
                    _myTimer.Enabled = False
                    _timerIsRunning = False
                    _isTempTimer = False

                    Clipboard.SetText("NA")
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    Private Sub _cFlds__RequestStartClipboardTimer() Handles _cFlds._RequestStartClipboardTimer
        StartClipboardTimer()
    End Sub

    ''' <summary>
    ''' Runs the shared timer in hidden clipboard mode for 30 seconds. pnlTimer stays hidden, and
    ''' Tick calls CheckClipboardTimer instead of updating the display.
    ''' </summary>
    Private Sub StartClipboardTimer()
        InitializeTimer()

        ' Date.Today is assigned to a String field here, so it is stored as its converted text.
        _timerDate = Date.Today
        _startTime = DateTime.Now
        _endTime = DateTime.Now

        _timerIsRunning = True
        _isTempTimer = True

        _tempSeconds = 30

        _myTimer.Enabled = True

        pnlTimer.Visible = False
    End Sub

    ''' <summary>
    ''' Fires every 100 ms. Clipboard mode only checks for expiry, while stopwatch mode moves the
    ''' end time forward and redraws.
    ''' </summary>
    Private Sub _myTimer_Tick(sender As Object, e As EventArgs) Handles _myTimer.Tick
        On Error Resume Next

        If (_isTempTimer = True) Then
            CheckClipboardTimer()
        Else
            _endTime = DateTime.Now
            ShowElapsedTime()
        End If
    End Sub

    ''' <summary>
    ''' Splits the elapsed seconds into hours, minutes and seconds by repeated subtraction. For
    ''' example, 3725 s gives 1 hour with 125 left, then 2 minutes with 5 left, shown as "01:02:05".
    ''' PadLeft never truncates, so 100 or more hours shows three digits.
    ''' </summary>
    Private Sub ShowElapsedTime()
        On Error Resume Next

        Dim elapsedTime As Long = DateDiff(DateInterval.Second, _startTime, _endTime)
        Dim x As Integer = 0
        Dim hr As Integer = 0
        Dim mn As Integer = 0
        Dim sc As Integer = 0
        Dim ts As String = ""

        ' The field control is told about every stopwatch tick, as well as the calls at start and
        ' end.
        _cFlds.TimerTicked()

        While (elapsedTime >= 3600)
            elapsedTime -= 3600
            hr += 1
        End While

        While (elapsedTime >= 60)
            elapsedTime -= 60
            mn += 1
        End While

        sc = elapsedTime

        ts = hr.ToString.PadLeft(2, "0") & ":" _
            & mn.ToString.PadLeft(2, "0") & ":" _
            & sc.ToString.PadLeft(2, "0")

        lblTime.Text = ts
        ' The counter runs 1 to 10 and then wraps: 11 is reset to 0. Mod 20 is therefore 0 only on
        ' that wrap, so the colors swap about every 11 ticks, roughly 1.1 seconds.
        _timerCtr += 1

        If (_timerCtr > 10) Then _timerCtr = 0

        If (_timerIsRunning = True) Then
            If (_timerCtr Mod 20 = 0) Then
                If (lblTime.BackColor = Color.White) Then
                    lblTime.BackColor = Color.Red
                    lblTime.ForeColor = Color.White
                Else
                    lblTime.BackColor = Color.White
                    lblTime.ForeColor = Color.Red
                End If
            End If

        Else
            ' A stopped timer always ends in the same state, white background with red text,
            ' whatever phase the blink was in.
            lblTime.BackColor = Color.White
            lblTime.ForeColor = Color.Red
        End If
    End Sub

    ''' <summary>
    ''' After the worksheet dialog applies its edits, the list is rebuilt from the database so it
    ''' shows the saved values.
    ''' </summary>
    Private Sub _dlgSheet__BatchUpdateComplete() Handles _dlgSheet._BatchUpdateComplete
        InitializeFormData(False)
    End Sub

    Private Sub _dlgSheet__RequestSaveRow(ByRef saveOK As Boolean, ByRef dRow As DataRow, ByVal isNewRecord As Boolean) Handles _dlgSheet._RequestSaveRow
        ' This Sub should only be reached from the Worksheet routine!
        Try
            ' The worksheet row goes through the same table validation and key-based save as a
            ' form save. saveOK is only ever set to True here, so a failure leaves the caller's
            ' value unchanged.
            If (gApp.ValidateRowByTable(dRow, _tableName, _fNames, _fLabels, _fTypes, _fFormats, _fCalcs, _fReqs, False) = True) Then
                Dim kID As String = ("KeyID = '" & dRow("KeyID").ToString() & "'")
                Dim wasSaved As Integer = gData.SaveDataRow(dRow, _connString, _tableName, _fNames, _fTypes, isNewRecord, kID, False)
                If (wasSaved > 0) Then saveOK = True
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' A text-search key list is dropped before reloading, so Reload brings back the normal
    ''' filtered list instead of the search result.
    ''' </summary>
    Private Sub btnReload_Click(sender As Object, e As EventArgs) Handles btnReload.Click
        On Error Resume Next

        If (_dataFilter.Contains("KeyID IN")) Then _dataFilter = ""
        InitializeFormData(False)
    End Sub

    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        ' The print menu opens at the button's right edge.
        mnuPrint.Show(btnPrint, btnPrint.Width, 0)
    End Sub

    Private Sub miReport_Click(sender As Object, e As EventArgs) Handles miReport.Click
        mnuPrint.Close()
        ' The report uses the current list filter, so it covers the same records the list shows.
        PrintReport(_dataFilter)
    End Sub

    Private Sub miLabels_Click(sender As Object, e As EventArgs) Handles miLabels.Click
        mnuPrint.Close()
        PrintLabels()
    End Sub

    Private Sub btnCopyAll_Click(sender As Object, e As EventArgs) Handles btnCopyAll.Click
        ' No filter is passed, so the copied text covers every row of _dtTbl, not only the records
        ' in the list.
        CopyReportToClipboard()
    End Sub

    ''' <summary>
    ''' Label printing needs a current row: the selected item, or the first item when nothing is
    ''' selected, found by its navigation value in _dtTbl. A filtered copy is then passed with the
    ''' navigation column in brackets, for example "[RecordID]". If the current row can't be found,
    ''' nothing is printed.
    ''' </summary>
    Private Sub PrintLabels()
        Dim currentRow As DataRow = Nothing
        Dim currentIdx As Integer = 0
        Dim currentRecord As String = ""

        Try
            With lstRecords
                If (.Items.Count > 0) Then
                    If (.SelectedIndex > -1) Then
                        currentRecord = .SelectedItem.ToString
                    ElseIf (.Items.Count > 0) Then
                        currentRecord = .Items(0).ToString
                    End If

                    If (currentRecord.Length > 0) Then
                        currentIdx = FindRecordByName(currentRecord)
                        If (currentIdx > -1) Then currentRow = _dtTbl.Rows(currentIdx)
                    End If

                    If (currentRow IsNot Nothing) Then
                        ' The copy keeps _dtTbl and its DefaultView untouched while the filter is
                        ' applied for printing.
                        Dim dTbl As DataTable = _dtTbl.Copy
                        If (_dataFilter.Length > 0) Then
                            ' Run the _dataFilter on dtTbl...
                            Dim dView As DataView = dTbl.DefaultView
                            dView.RowFilter = _dataFilter
                            dTbl = dView.ToTable
                        End If

                        gPrintLabels.PrintLabelsFromForm(dTbl, currentRow, lstRecords.Font, _fNames, _fTypes, _fFormats, _tableName, "[" & _navFld & "]")
                        dTbl = Nothing
                    End If
                Else
                    gUtils.ShowMessage("There are NO records to print.", "No Items in List")
                    Exit Sub
                End If
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            currentRow = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Scans _dtTbl in row order and returns the index of the first row whose navigation value
    ''' matches, or -1 when there is no match or an error occurs.
    ''' </summary>
    Private Function FindRecordByName(ByVal linkName As String) As Integer
        Dim x As Integer = -1
        Dim z As Integer = 0

        Try
            If (_dtTbl IsNot Nothing) Then
                For z = 0 To _dtTbl.Rows.Count - 1
                    If (_dtTbl.Rows(z)(_navFld).ToString = linkName) Then
                        x = z
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            x = -1
        End Try

        Return x
    End Function

    ''' <summary>
    ''' The report is printed in 9-point Courier New, a fixed-width font, so the columns of the
    ''' generated text stay aligned. Nothing is printed when the report text is empty.
    ''' </summary>
    Private Sub PrintReport(Optional ByVal filterText As String = "")
        Dim currentInfo As String = ""
        Dim s As String = _tableName.Replace("_", " ")

        Try
            currentInfo = CurrentInformation(filterText)

            If (currentInfo.Length > 0) Then
                gPrintText.PrintText(currentInfo, New Font("Courier New", 9, FontStyle.Regular), False, "", s, 0, 0)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub CopyReportToClipboard(Optional ByVal filterText As String = "")
        Dim currentInfo As String = ""
        Dim tempStr As String = ""

        Try
            currentInfo = CurrentInformation(filterText)

            ' Beep is the only confirmation that the report reached the clipboard. With empty text
            ' the clipboard is left alone.
            If (currentInfo.Length > 0) Then
                Clipboard.SetText(currentInfo)
                Beep()
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds the report text from a copy of _dtTbl, filtered when filterText is given. A
    ''' table-specific formatter is tried first; the generic text conversion is used when it returns
    ''' "". The result gets a header framed by dashed lines.
    ''' </summary>
    Private Function CurrentInformation(Optional ByVal filterText As String = "") As String
        Dim x As String = ""
        Dim dFormats As String = ""
        Dim dStr As String = ""
        Dim hdrStr As String = _tableName.Replace("_", " ")

        Try
            If (_dtTbl IsNot Nothing) Then
                Dim dTbl As DataTable = _dtTbl.Copy

                ' Run the _dataFilter on dtTbl...
                If (filterText.Length > 0) Then
                    Dim dView As DataView = dTbl.DefaultView
                    dView.RowFilter = filterText
                    dTbl = dView.ToTable
                End If

                dStr = gApp.FormatReportData(dTbl, _tableName, _fNames, _fTypes, _fFormats)

                If (dStr.Length = 0) Then
                    dStr = gUtils.ConvertDataToText(dTbl, _fNames, _fTypes, _fFormats, 9, 0, "", True, 0, True, _reportSort)
                End If

                If (dStr.Length > 0) Then
                    ' Format the table name...
                    Dim topLine As String = StrDup(hdrStr.Length + 5, "-")
                    ' The dash line is five longer than the title. For example, "Client Notes" (12
                    ' characters) gets 17 dashes above and below.
                    dStr = topLine & vbCrLf _
                        & hdrStr & vbCrLf _
                        & topLine & vbCrLf _
                        & vbCrLf _
                        & dStr & vbCrLf
                End If

            End If

            x = dStr

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return x
    End Function

    Private Sub btnWorksheet_Click(sender As Object, e As EventArgs) Handles btnWorksheet.Click
        ShowWorksheet()
    End Sub

    ''' <summary>
    ''' Opens the worksheet dialog on the filtered rows, after deciding for each column whether it
    ''' is hidden and whether it is read-only. The label and format tests run in order, so "*"
    ''' labels end hidden and read-only even when an earlier rule applied. Nothing opens when the
    ''' filter leaves no rows.
    ''' </summary>
    Private Sub ShowWorksheet()
        Dim fName() As String = _fNames.Split("|")
        Dim fCalc() As String = _fCalcs.Split("|")
        Dim fLabel() As String = _fLabels.Split("|")
        Dim fFormat() As String = _fFormats.Split("|")
        Dim colHide As String = ""
        Dim colComplete As String = ""
        Dim x As Integer = 0

        Try
            If (_dtTbl IsNot Nothing) Then
                Dim dTbl As DataTable = _dtTbl.Copy

                ' Run the _dataFilter on dtTbl...
                If (_dataFilter.Length > 0) Then
                    Dim dView As DataView = dTbl.DefaultView
                    dView.RowFilter = _dataFilter
                    dTbl = dView.ToTable
                End If

                If (dTbl.Rows.Count > 0) Then
                    For x = 0 To fName.GetUpperBound(0)
                        Dim isHidden As Boolean = False
                        Dim isReadOnly As Boolean = False

                        ' The copy number is always hidden and locked, and the active flag is
                        ' always editable. These two columns skip the label and calculation rules
                        ' below.
                        If (fName(x) = _copyFld) Then
                            isHidden = True
                            isReadOnly = True
                        ElseIf (fName(x) = _activeFld) Then
                            isHidden = False
                            isReadOnly = False
                        Else
                            ' Fields with an "@DEFAULT" calculation stay editable, while any other
                            ' calculated field is locked.
                            If (fCalc(x).Length > 0) Then
                                If (fCalc(x).ToUpper.StartsWith("@DEFAULT")) Then
                                    isHidden = False
                                    isReadOnly = False
                                Else
                                    isHidden = False
                                    isReadOnly = True
                                End If
                            End If

                            If (fLabel(x).EndsWith("^") Or fFormat(x) = "sys") Then
                                isHidden = False
                                isReadOnly = True
                            End If

                            If (fLabel(x).EndsWith("*")) Then
                                isHidden = True
                                isReadOnly = True
                            End If
                        End If

                        If (isHidden = True) Then colHide &= fName(x) & "|"
                        If (isReadOnly = True) Then colComplete &= fName(x) & "|"
                    Next

                    ' Only the hidden list gets a leading pipe, so each hidden name is enclosed by
                    ' pipes, as in "|CopyNo|Notes|". The read-only list keeps just its trailing
                    ' pipes.
                    If (colHide.Length > 0) Then colHide = "|" & colHide

                    ' Any earlier worksheet dialog is closed and disposed before a new one is
                    ' made. Only one is ever wired to the handlers here.
                    If (_dlgSheet IsNot Nothing) Then
                        Me._dlgSheet.Close()
                        Me._dlgSheet.Dispose()
                        Me._dlgSheet = Nothing
                    End If

                    Me._dlgSheet = New dlgWorksheet
                    Me._dlgSheet.ShowWorksheetData(dTbl, _tableName, colHide, _dataFilter, "Edit " & _tableName.Replace("_", " ") & " Data", colComplete)
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            fName = Nothing
            fLabel = Nothing
            fCalc = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' After confirmation, batch mode starts and the new-record form opens. In batch mode
    ''' AddEditRecord gives that row the key "BATCH" and no defaults, and its save is routed to
    ''' BatchEditRecords.
    ''' </summary>
    Private Sub btnBatch_Click(sender As Object, e As EventArgs) Handles btnBatch.Click
        Dim s As String = "This will update all records displayed in the List with all values you enter in the form. Do you want to continue?"

        If (gUtils.ShowQuestion(s, "Begin Batch Editing?") = True) Then
            _isBatchEditing = True

            ' Load the new combo values into the comboboxes...
            If (_fCtrls.Contains("cbo-field") = True) Then FillLists()

            ' Show the form...
            _cFlds.AddNewRecord()
        End If
    End Sub

    ''' <summary>
    ''' Copies the values entered on the batch form onto every _dtTbl row matching _dataFilter, or
    ''' onto all rows when the filter is empty. Each changed row is then validated and saved by key.
    ''' The key is never copied, and the active flag is always copied, even when blank. A blank form
    ''' field leaves the target values as they are.
    ''' </summary>
    Private Sub BatchEditRecords(ByRef dRow As DataRow)
        Dim sFilter As String = _dataFilter
        Dim aFields() As String = _fNames.Split("|")
        Dim aType() As String = _fTypes.Split("|")
        Dim updCtr As Integer = 0
        Dim idx As Integer = 0
        Dim idx1 As Integer = 0

        Try
            If (_dtTbl IsNot Nothing) Then
                Dim rList() As DataRow = _dtTbl.Select(sFilter)

                If (rList.Length > 0) Then
                    Dim ttlStr As String = rList.Length.ToString

                    For idx = 0 To rList.GetUpperBound(0)
                        gUtils.ShowProgressBar("Updating row " & (idx + 1).ToString & " of " & ttlStr & "...")

                        ' Rows are edited in place in _dtTbl, so the cached values change even
                        ' when the database save for that row fails.
                        rList(idx).BeginEdit()

                        For idx1 = 0 To aFields.GetUpperBound(0)
                            Select Case (aFields(idx1))
                                Case "KeyID"
                                    'Skip this field.
                                Case "IsActive"
                                    rList(idx)(aFields(idx1)) = dRow(aFields(idx1)).ToString
                                Case Else
                                    Dim testVal As Object = dRow(aFields(idx1))
                                    ' Blank form fields arrive as DBNull rather than Nothing.
                                    ' ToString turns them into "" and IsNumeric rejects them, so
                                    ' they are skipped by the checks below.
                                    If (testVal IsNot Nothing) Then
                                        Select Case (aType(idx1))
                                            Case gData.FLDTYPE_INT, gData.FLDTYPE_BIGINT, gData.FLDTYPE_NUMERIC
                                                If (IsNumeric(testVal) = True) Then
                                                    ' Numbers are copied only when they are greater than
                                                    ' zero, so a batch edit can't set a numeric field to
                                                    ' 0 or to a negative value.
                                                    If (CDbl(testVal) > 0) Then
                                                        rList(idx)(aFields(idx1)) = dRow(aFields(idx1))
                                                    End If
                                                End If
                                            Case gData.FLDTYPE_DATE
                                                If (testVal.ToString.Length > 0) Then
                                                    If (IsDate(testVal) = True) Then rList(idx)(aFields(idx1)) = dRow(aFields(idx1))
                                                End If
                                            Case gData.FLDTYPE_IMAGE
                                                ' Currently do not allow batch editing of the Image field.
                                            Case Else
                                                If (testVal.ToString.Length > 0) Then
                                                    rList(idx)(aFields(idx1)) = dRow(aFields(idx1))
                                                End If
                                        End Select
                                    End If
                            End Select
                        Next

                        rList(idx).EndEdit()

                        If (gApp.ValidateRowByTable(rList(idx), _tableName, _fNames, _fLabels, _fTypes, _fFormats, _fCalcs, _fReqs, False) = True) Then
                            Dim kID As String = "KeyID = '" & rList(idx)("KeyID").ToString() & "'"
                            Dim wasSaved As Integer = gData.SaveDataRow(rList(idx), _connString, _tableName, _fNames, _fTypes, False, kID, False)
                            If (wasSaved > 0) Then updCtr += 1
                        End If
                    Next

                    gUtils.ShowProgressBar("")

                    Dim msg As String = "No records were updated."
                    If (updCtr > 0) Then msg = FormatNumber(updCtr, 0) & " record(s) updated!"
                    gUtils.ShowMessage(msg, "Batch Edit Complete!")
                    ' After any update the filter is cleared and the list reloaded from the
                    ' database, so the list then shows all records.
                    If (updCtr > 0) Then
                        _dataFilter = ""
                        InitializeFormData(False)
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            aFields = Nothing
            aType = Nothing
            ' Batch mode ends here whatever happened, including after an exception.
            _isBatchEditing = False
        End Try
    End Sub

    Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
        On Error Resume Next

        Dim s As String = "This utility will export all records in the list to an external file. Do you want to continue?"

        If (gUtils.ShowQuestion(s, "Start Export?") = True) Then ExportThisData()

    End Sub

    ''' <summary>
    ''' Exports a filtered copy of _dtTbl to a spreadsheet file through gExcel, and opens the file
    ''' only if it exists afterwards. The message is shown only when no table is loaded.
    ''' </summary>
    Private Sub ExportThisData()
        Dim outFile As String = ""
        Dim resultNo As Integer = 0
        Dim worksheetName As String = _tableName.Replace("_", " ")
        Dim msg As String = ""

        Try
            If (_dtTbl IsNot Nothing) Then
                Dim dTbl As DataTable = _dtTbl.Copy
                If (_dataFilter.Length > 0) Then
                    Dim dView As DataView = dTbl.DefaultView
                    dView.RowFilter = _dataFilter
                    dTbl = dView.ToTable
                End If

                resultNo = gExcel.ExportData(dTbl, outFile, False, False, False, worksheetName)
                dTbl = Nothing

                If (IO.File.Exists(outFile) = True) Then gUtils.LaunchFile(outFile, 0, 0)
            Else
                msg = "There is currently no data to export."
            End If

            If (msg.Length > 0) Then gUtils.ShowMessage(msg, "Export Data")

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub btnImport_Click(sender As Object, e As EventArgs) Handles btnImport.Click
        ' The import menu opens at the button's right edge. UpdateOfficeStatus has already set
        ' which of its items are visible.
        mnuImport.Show(btnImport, btnImport.Width, 0)
    End Sub

    Private Sub miImport_Click(sender As Object, e As EventArgs) Handles miImport.Click
        Dim s As String = "This utility will import records from an Excel spreadsheet. Do you want to continue?"

        If (gUtils.ShowQuestion(s, "Start Import?") = True) Then ImportThisData()
    End Sub

    Private Sub miImportLinks_Click(sender As Object, e As EventArgs) Handles miImportLinks.Click
        On Error Resume Next
        ' gApp receives the cached table and navigation list. The list is reloaded only when gApp
        ' reports that the import succeeded.
        If (gApp.ImportLinksFromDesktop(_dtTbl, _navList, _tableName, _fNames, _fTypes) = True) Then
            InitializeFormData(False)
        End If
    End Sub

    Private Sub miDownload_Click(sender As Object, e As EventArgs) Handles miDownload.Click
        Dim s As String = "This utility will download the Excel Import template And save it on your Desktop.  Do you want to continue?"

        If (gUtils.ShowQuestion(s, "Start Download?") = True) Then DownloadExcelTemplate()
    End Sub

    ''' <summary>
    ''' The template is downloaded from the updater path to the desktop under the same file name and
    ''' then opened. When the download fails, a message points to the help site instead.
    ''' </summary>
    Private Sub DownloadExcelTemplate()
        Dim webFile As String = gApp.UpdaterPath & _importFile
        Dim outFile As String = gUtils.MyDesktopFolder() & _importFile
        Dim msg As String = ""

        Try
            If (gUtils.DownloadFileFromWeb(webFile, outFile) = True) Then
                gUtils.LaunchFile(outFile, 0, 0)
            Else
                msg = "Unable to find the Excel template online.  " &
                    "Please visit our website at " & gApp.AppHelpSite &
                    " And click the download link in the " & _tableName.Replace("_", " ") & " section."
                gUtils.ShowMessage(msg, "File Not Found")
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Imports rows from the "ImportThis" sheet of a chosen workbook. Each row becomes a new table
    ''' row with a fresh key, columns matched to fields by name and values converted by field type.
    ''' Rows are saved only when they pass validation and their navigation value is not already
    ''' listed. The last workbook path is remembered per table.
    ''' </summary>
    Private Sub ImportThisData()
        Dim inFile As String = ""
        Dim lastBook As String = gPrefs.ReadSetting(_tableName, "ImportWorkbook", False)

        Dim dTbl As DataTable = Nothing
        Dim tTbl As DataTable = Nothing
        Dim msg As String = ""

        Dim fName() As String = Nothing
        Dim fType() As String = Nothing
        Dim colName() As String = Nothing
        Dim fDefault() As String = Nothing

        Dim reqFields As String = ""

        Dim impCtr As Integer = 0
        Dim colCtr As Integer = 0
        Dim idx As Integer = 0
        Dim idx2 As Integer = 0

        Try
            inFile = gUtils.ShowOpenDialog("Choose Excel Workbook", "*.xlsx", lastBook, False)

            If (inFile.Length > 0) Then
                gPrefs.SaveSetting(_tableName, "ImportWorkbook", inFile, False)

                dTbl = gExcel.ReadSpreadsheet(inFile, _importSheetName, 0, False)

                If (dTbl IsNot Nothing) Then
                    If (dTbl.Rows.Count > 0) Then
                        ReDim colName(dTbl.Columns.Count - 1)

                        For colCtr = 0 To dTbl.Columns.Count - 1
                            colName(colCtr) = dTbl.Columns(colCtr).ColumnName
                        Next

                        fName = _fNames.Split("|")
                        fType = _fTypes.Split("|")
                        fDefault = _fDefaults.Split("|")

                        ' Every lowercase "x" is removed from the required-field string before it
                        ' is passed to validation for the imported rows.
                        reqFields = _fReqs.Replace("x", "")

                        ' This empty table only supplies the typed schema for NewRow. Imported
                        ' rows are saved directly and never added to it.
                        tTbl = gData.CreateEmptyTable(_fNames, _fTypes, _tableName, False)

                        For idx = 0 To dTbl.Rows.Count - 1
                            gUtils.ShowProgressBar("Record " & (idx + 1).ToString & "...")

                            Dim dRow As DataRow = tTbl.NewRow
                            Dim fVal As String = ""
                            Dim colDefault As String = ""

                            For idx2 = 0 To fName.GetUpperBound(0)
                                Select Case (fName(idx2))
                                    Case _keyFld
                                        ' The key never comes from the workbook; every imported
                                        ' row gets a newly generated ID.
                                        dRow(fName(idx2)) = gUtils.CreateUniqueID
                                    Case Else
                                        fVal = ""
                                        colDefault = ""

                                        For colCtr = 0 To colName.GetUpperBound(0)
                                            ' Names are compared without regard to case in three
                                            ' forms: as is, with underscores as spaces, and with
                                            ' underscores removed. For example, field
                                            ' "Client_Name" matches the columns "client_name",
                                            ' "Client Name" and "CLIENTNAME".
                                            If (colName(colCtr).ToLower = fName(idx2).ToLower) Or
                                               (colName(colCtr).ToLower = fName(idx2).ToLower.Replace("_", " ")) Or
                                               (colName(colCtr).ToLower = fName(idx2).ToLower.Replace("_", "")) Then
                                                If (dTbl.Rows(idx)(colName(colCtr)) IsNot Nothing) Then
                                                    If (dTbl.Rows(idx)(colName(colCtr)) IsNot DBNull.Value) Then
                                                        fVal = CStr(dTbl.Rows(idx)(colName(colCtr)))
                                                    End If
                                                End If

                                                ' The default is picked up only when a matching
                                                ' column exists. A field with no column in the sheet
                                                ' stays empty, and a blank cell in a matching column
                                                ' gets the default.
                                                colDefault = fDefault(idx2)
                                                Exit For
                                            End If
                                        Next

                                        '   If no column data was found, load the default...
                                        If (fVal.Length = 0 And colDefault.Length > 0) Then
                                            fVal = colDefault
                                        End If

                                        Select Case (fType(idx2))
                                            Case gData.FLDTYPE_DATE
                                                ' Dates that can't be parsed become DBNull, and
                                                ' non-numeric numbers become 0. CInt and CLng round
                                                ' fractions to the nearest even value, for example
                                                ' "2.5" to 2 and "3.5" to 4.
                                                If (IsDate(fVal) = False) Then
                                                    dRow(fName(idx2)) = DBNull.Value
                                                Else
                                                    dRow(fName(idx2)) = CDate(fVal)
                                                End If
                                            Case gData.FLDTYPE_INT
                                                If (IsNumeric(fVal) = False) Then fVal = "0"
                                                dRow(fName(idx2)) = CInt(fVal)
                                            Case gData.FLDTYPE_BIGINT
                                                If (IsNumeric(fVal) = False) Then fVal = "0"
                                                dRow(fName(idx2)) = CLng(fVal)
                                            Case gData.FLDTYPE_NUMERIC
                                                If (IsNumeric(fVal) = False) Then fVal = "0"
                                                dRow(fName(idx2)) = CDbl(fVal)
                                            Case gData.FLDTYPE_VARCHAR
                                                ' Text is cut to 254 characters. Text that parses as
                                                ' a date is rewritten in the short date format of
                                                ' the current culture.
                                                If fVal.Length > 254 Then fVal = Mid(fVal, 1, 254)
                                                If (IsDate(fVal)) Then fVal = CDate(fVal).ToShortDateString

                                                dRow(fName(idx2)) = fVal
                                            Case Else
                                                dRow(fName(idx2)) = fVal
                                        End Select
                                End Select

                                ' This runs after every field, so a blank active flag becomes
                                ' "Yes". A later active-flag column value still replaces it.
                                If (dRow(_activeFld).ToString.Length = 0) Then dRow(_activeFld) = "Yes"
                            Next

                            If (gApp.ValidateRowByTable(dRow, _tableName, _fNames, _fLabels, _fTypes, _fFormats, _fCalcs, reqFields, False) = True) Then
                                Dim addNew As Boolean = True
                                Dim chkName As String = dRow(_navFld).ToString

                                ' A row is skipped when its navigation value is already in the
                                ' list or in _navList. Rows imported in this run are added to
                                ' neither, so repeated names inside one workbook are each saved.
                                If (lstRecords.Items.Contains(chkName)) Then
                                    addNew = False
                                ElseIf (_navList IsNot Nothing) Then
                                    If (_navList.Contains(chkName)) Then addNew = False
                                End If

                                If (addNew = True) Then
                                    ' Returning zero updates means the insert failed...
                                    ' Returning >0 updates means the save worked.
                                    Dim wasSaved As Integer = gData.SaveDataRow(dRow, _connString, _tableName, _fNames, _fTypes, True, "", False)
                                    If (wasSaved > 0) Then impCtr += 1
                                End If
                            End If
                        Next
                        gUtils.ShowProgressBar("")
                        msg = FormatNumber(impCtr, 0) & " records have been imported."
                    Else
                        msg = "No Data imported; there are no data rows in this workbook."
                    End If
                End If
            End If

            If (msg.Length > 0) Then gUtils.ShowMessage(msg, "Import Finished")

            ' The list is rebuilt only when at least one row was saved. Rows that failed
            ' validation or duplicated a name don't count.
            If (impCtr > 0) Then InitializeFormData(False)

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            gUtils.ShowProgressBar("")
            dTbl = Nothing
            tTbl = Nothing
            fName = Nothing
            fType = Nothing
            colName = Nothing
            fDefault = Nothing
        End Try
    End Sub

    Private Sub lblHowTo1_Click(sender As Object, e As EventArgs) Handles lblHowTo1.Click
        On Error Resume Next

        ' The instructions are copied to the clipboard before the note about the clipboard is
        ' added, so the clipboard holds only the steps.
        Dim s As String = "Searching The Navigator" & vbCrLf & vbCrLf _
                    & "1. Enter text* in the 'Navigator Search' field." & vbCrLf _
                    & "2. Hit 'ENTER' to find first match." & vbCrLf _
                    & "3. Hit 'ENTER' again to move to next match." & vbCrLf _
                    & "4. Hit 'TAB', then 'ENTER' to clear search field." & vbCrLf & vbCrLf _
                    & "*NOT case-sensitive."

        Clipboard.SetText(s)

        s &= vbCrLf & vbCrLf & "This information is on the Windows Clipboard."

        gUtils.ShowMessage(s, "Searching the Navigator")
    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        SearchRecords()
    End Sub

    ''' <summary>
    ''' Runs a text search over the cached rows. The matching keys come back as a pipe-delimited
    ''' string and are turned into a "KeyID IN (...)" filter, and the list is reloaded with it. The
    ''' last search text is remembered per table and offered again.
    ''' </summary>
    Private Sub SearchRecords()
        Dim aList As String = ""
        Dim sTxt As String = gPrefs.ReadSetting(_tableName, "LastTextSearch", False)
        Dim x As Integer = 0

        Try
            If (_dtTbl IsNot Nothing) Then
                If (_dtTbl.Rows.Count > 0) Then

                    sTxt = InputBox("Please enter the text to search for (NOT case-sensitive):", "Enter Text", sTxt)

                    If (sTxt.Length > 0) Then
                        gPrefs.SaveSetting(_tableName, "LastTextSearch", sTxt, False)
                        aList = gData.RunTextSearch(_dtTbl, _tableName, _fNames, _fTypes, sTxt)

                        If (aList.Length > 0) Then
                            Dim idList() As String = aList.Split("|")
                            Dim tempFilter As String = "KeyID IN ("

                            For x = 0 To idList.GetUpperBound(0)
                                ' Empty entries are skipped. For example, "a|b|" produces "KeyID
                                ' IN ('a', 'b', " before the trailing space and comma are trimmed
                                ' and ")" is appended.
                                If (idList(x).Length > 0) Then tempFilter &= "'" & idList(x) & "', "
                            Next

                            idList = Nothing

                            tempFilter = tempFilter.Trim
                            tempFilter = tempFilter.TrimEnd(",")
                            tempFilter &= ")"

                            _dataFilter = tempFilter
                        Else
                            ' With no match the list comes up empty unless a record has the key
                            ' "x"; as a key list it is dropped by Reload and at the next start.
                            _dataFilter = "KeyID IN ('x')"
                        End If

                        ' The checkbox is cleared with _isLoaded off, so CheckedChanged does not
                        ' run ApplyFilter, which would rewrite the search filter.
                        _isLoaded = False
                        chkActive.Checked = False
                        _isLoaded = True

                        InitializeFormData(False)

                        ' Set after the reload so it replaces the filter text that
                        ' InitializeFormData just wrote with the search phrase.
                        lblDataFilter.Text = "Search for '" & sTxt & "'"

                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub lstRecords_SelectedValueChanged(sender As Object, e As EventArgs) Handles lstRecords.SelectedValueChanged
        On Error Resume Next
        ' Every selection change, including ones made in code, shows the record and saves it as
        ' LastRecord.
        RecordSelected()
    End Sub

    Private Sub RecordSelected()
        On Error Resume Next
        With lstRecords
            If (.SelectedIndex > -1) Then ShowSelectedRecord(.Items(.SelectedIndex).ToString, "")
        End With
    End Sub

    ''' <summary>
    ''' A key lookup wins over a navigation lookup. Quotes in navigation values are doubled for
    ''' Select, so O'Neil becomes 'O''Neil'. The form changes only when exactly one row matches.
    ''' LastRecord is saved whenever a navigation value is given, even when no row matched.
    ''' </summary>
    Private Sub ShowSelectedRecord(ByVal navFldValue As String, ByVal recordKeyID As String)
        Dim sFilter As String = ""

        Try
            If (recordKeyID.Length > 0) Then
                sFilter = _keyFld & " = '" & recordKeyID & "'"
            Else
                If (navFldValue.Length > 0) Then
                    sFilter = _navFld & " = '" & navFldValue.Replace("'", "''") & "'"
                End If
            End If

            If (sFilter.Length > 0) Then
                Dim rList() As DataRow = _dtTbl.Select(sFilter)
                If (rList IsNot Nothing) Then
                    If (rList.Length = 1) Then
                        _cFlds._pageMode = gApp.PGModeNone
                        _cFlds.ShowDataRow(rList(0))
                    End If
                    rList = Nothing
                End If
            End If

            If (navFldValue.Length > 0) Then gPrefs.SaveSetting(_tableName, "LastRecord", navFldValue, False)

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Button names starting with "option-" go straight to gApp. Other buttons go to
    ''' CustomButtonClicked, which also calls gApp in its Finally, so gApp sees every click.
    ''' </summary>
    Private Sub AdditionalButtonClick(ByVal fldName As String, ByVal btnText As String) Handles _cFlds._ButtonClicked
        If (fldName.ToLower.StartsWith("option-") = True) Then
            gApp.CustomButtonClicked(_cFlds, fldName, btnText, _dataFilter)
        Else
            CustomButtonClicked(fldName, btnText)
        End If
    End Sub

    ''' <summary>
    ''' For a "cbo-" field of a known kind, this asks for a new value and adds it to that combo's
    ''' items and text if it isn't there yet. Other kinds, such as "cbo-month", get no prompt. gApp
    ''' is then told about the click in every case.
    ''' </summary>
    Private Sub CustomButtonClicked(ByVal fldName As String, ByVal btnText As String)
        Dim fNames() As String = _fNames.Split("|")
        Dim fCtrls() As String = _fCtrls.Split("|")
        Dim sTempMsg As String = ""
        Dim sNewTxt As String = ""
        Dim tempCtrl As Control = Nothing
        Dim I As Integer = 0

        Try
            For I = 0 To fCtrls.GetUpperBound(0)
                If (fNames(I) = fldName) Then
                    If (fCtrls(I).StartsWith("cbo-")) Then

                        tempCtrl = _cFlds.FindMyControl(fNames(I))
                        If (tempCtrl IsNot Nothing) Then

                            With CType(tempCtrl, ComboBox)

                                Select Case (fCtrls(I).Replace("cbo-", ""))
                                    Case "state"
                                        sTempMsg = "Add another State to this list."
                                    Case "year"
                                        sTempMsg = "Add another year to this list."
                                    Case "topnumber"
                                        sTempMsg = "Add another 'Top Number' value to this list."
                                    Case "itemno"
                                        sTempMsg = "Add another Item Number to this list."
                                    Case "field"
                                        sTempMsg = "Add another " & fNames(I).Replace("_", " ") & " value to this list."
                                End Select

                                If (sTempMsg.Length > 0) Then

                                    sNewTxt = InputBox(sTempMsg, "Add A Value", "")

                                    If (sNewTxt.Length > 0) Then
                                        If (.Items.Contains(sNewTxt) = False) Then
                                            .Items.Add(sNewTxt)
                                            .Text = sNewTxt
                                        End If
                                    End If
                                End If

                            End With

                        End If
                    End If

                    Exit For
                End If
            Next

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            fNames = Nothing
            fCtrls = Nothing
            gApp.CustomButtonClicked(_cFlds, fldName, btnText, _dataFilter)
        End Try

    End Sub

    Private Sub _cFlds__DefaultValueUpdated(ByVal fldName As String, ByVal fldValue As String) Handles _cFlds._DefaultValueUpdated
        gPrefs.SaveSetting(_tableName, fldName & "-DEF", fldValue, False)
        LoadDefaultValues()
    End Sub

    Private Sub _cFlds__DataButtonClicked(ByVal requestedAction As String, ByVal recordKeyID As String, ByVal isNewRecord As Boolean) Handles _cFlds._DataButtonClicked
        Me.AddEditRecord(requestedAction, recordKeyID, isNewRecord)
    End Sub

    Private Sub lstRecords_DoubleClick(sender As Object, e As EventArgs) Handles lstRecords.DoubleClick
        On Error Resume Next

        With lstRecords
            If (.SelectedIndex > -1) Then
                _cFlds.EditSelectedRecord(True)
            End If

        End With
    End Sub

    ''' <summary>
    ''' Handles the field control's action words "new", "edit", "copy", "save", "cancel", "delete"
    ''' and "print"; any other word exits. Finally always runs, including after Exit Sub. It
    ''' re-enables or disables the list and filter according to newBorders, which only "new" and
    ''' "edit" set to False while the form is being edited.
    ''' </summary>
    Private Sub AddEditRecord(ByVal requestedAction As String, ByVal recordKeyID As String, ByVal isNewRecord As Boolean)
        Dim tempIdx As Integer = -1
        Dim fName() As String = _fNames.Split("|")
        Dim fDefaults() As String = _fDefaults.Split("|")

        Dim dRow As DataRow = Nothing
        Dim newBorders As Boolean = True
        Dim tempStr As String = ""
        Dim actionIdx As Integer = 0

        Try
            ' Stored for use after this call, for example by a later save, and used below to pick
            ' an insert or an update.
            _isNewRecord = isNewRecord

            If (lstRecords.SelectedIndex > -1) Then
                ' tempStr holds the selected navigation value. The delete branch uses it to remove
                ' the entry from the list and from _navList.
                tempStr = lstRecords.Items(lstRecords.SelectedIndex).ToString
            End If

            Select Case (requestedAction)
                Case "new"
                    ' --- NEW RECORD ---
                    ' Set Borders and display new form boxes...
                    dRow = _dtTbl.NewRow

                    If (_isBatchEditing = False) Then
                        ' A normal new record gets a fresh key and the saved defaults. The row
                        ' comes from NewRow and is not added to _dtTbl until a save succeeds.
                        dRow(_keyFld) = gUtils.CreateUniqueID

                        For actionIdx = 0 To fDefaults.GetUpperBound(0)
                            If (fDefaults(actionIdx).Length > 0) Then dRow(fName(actionIdx)) = fDefaults(actionIdx)
                        Next
                    Else
                        dRow(_keyFld) = "BATCH"
                    End If

                    _cFlds.ShowDataRow(dRow)

                    newBorders = False

                    fMain.OpenFormRequest(_tableName, False)

                Case "edit"
                    newBorders = False
                    fMain.OpenFormRequest(_tableName, False)

                Case "copy"
                    ' --- BEGIN COPY OF CURRENT RECORD ---
                    ' Appends a copy number to the name until the name is unique.
                    dRow = _dtTbl.NewRow

                    ' The copy starts from the values currently on the form, not from the cached
                    ' row, so unsaved edits are copied too.
                    If (_cFlds.ReadDataRow(dRow) = True) Then
                        tempStr = dRow(_navFld).ToString

                        If (gUtils.ShowQuestion("Do you want to copy " & tempStr & "?", "Copy?") = True) Then
                            ' Create a copy of the currently shown record...
                            Dim dr As DataRow
                            Dim rStr As String
                            Dim j As Integer = 0

                            dr = _dtTbl.NewRow

                            ' Copy the values.
                            For j = 0 To fName.GetUpperBound(0)
                                dr(fName(j)) = dRow(fName(j))
                            Next

                            dr(_keyFld) = gUtils.CreateUniqueID

                            ' Preset the copy number to avoid recalc issues!
                            rStr = tempStr
                            j = 0
                            ' Appends numbers until the name is free. If "Smith" and "Smith 1"
                            ' exist, j ends at 2, giving "Smith 2" with CopyNo "2". A name that is
                            ' not in use keeps j = 0 and CopyNo "0".
                            While (_navList.Contains(rStr))
                                j += 1
                                rStr = tempStr & " " & j.ToString
                            End While

                            dr(_copyFld) = j.ToString
                            dr(_navFld) = rStr

                            ' The copy is inserted in the database right away. The cache, _navList
                            ' and the list are updated only when the insert reports affected rows.
                            Dim impCtr1 As Integer = gData.SaveDataRow(dr, _connString, _tableName, _fNames, _fTypes, True, "", False)

                            If (impCtr1 > 0) Then
                                _dtTbl.Rows.Add(dr)
                                _navList.Add(rStr)
                                lstRecords.Items.Add(rStr)
                                ' Switching Sorted off and on forces the list to sort again after
                                ' the Add.
                                lstRecords.Sorted = False
                                lstRecords.Sorted = True

                                lstRecords.SelectedItem = rStr

                                gUtils.ListboxEnsureVisible(lstRecords, lstRecords.SelectedIndex)

                                _cFlds.ShowDataRow(dr)
                            End If
                        End If
                    End If

                Case "save"
                    ' --- SAVE THE CURRENT RECORD ---
                    dRow = _dtTbl.NewRow

                    If (_cFlds.ReadDataRow(dRow) = True) Then
                        If (_isBatchEditing = False) Then
                            ' Saving an existing record clears its copy number. A new record keeps
                            ' the number the copy step gave it.
                            If (_isNewRecord = False) Then
                                dRow.BeginEdit()
                                dRow(_copyFld) = ""
                                dRow.EndEdit()
                            End If

                            recordKeyID = dRow(_keyFld).ToString
                            Dim chkName As String = dRow(_navFld).ToString

                            Dim kID As String = ""
                            ' An empty key filter together with _isNewRecord makes SaveDataRow
                            ' insert; otherwise it updates the row with this key.
                            If (isNewRecord = False) Then kID = _keyFld & " = '" & recordKeyID & "'"

                            If (gApp.ValidateRowByTable(dRow, _tableName, _fNames, _fLabels, _fTypes, _fFormats, _fCalcs, _fReqs, True) = True) Then
                                Dim wasSaved As Integer = gData.SaveDataRow(dRow, _connString, _tableName, _fNames, _fTypes, _isNewRecord, kID, False)
                                If (wasSaved > 0) Then
                                    Dim lastItem As String = dRow(_navFld).ToString
                                    If (_isNewRecord = True) Then
                                        ' For a new record a fresh row is built from the values,
                                        ' because dRow came from NewRow and was never part of the
                                        ' table.
                                        _dtTbl.Rows.Add(dRow.ItemArray)
                                        lstRecords.Items.Add(lastItem)
                                        _navList.Add(lastItem)
                                    Else
                                        Dim impCtr1 As Integer = 0

                                        Dim rList() As DataRow = _dtTbl.Select(_keyFld & " = '" & recordKeyID & "'")
                                        If (rList IsNot Nothing) Then
                                            ' The cached row is overwritten field by field. If the
                                            ' key does not match exactly one cached row, the form
                                            ' row is added instead.
                                            If (rList.Length = 1) Then
                                                rList(0).BeginEdit()

                                                For impCtr1 = 0 To fName.GetUpperBound(0)
                                                    rList(0)(fName(impCtr1)) = dRow(fName(impCtr1))
                                                Next
                                                rList(0).EndEdit()
                                            Else
                                                _dtTbl.Rows.Add(dRow)
                                            End If
                                        End If

                                        ' chkName is read before validation and lastItem after the
                                        ' save. They differ only when the navigation value changed
                                        ' between the two reads, and then the matching entries in
                                        ' _navList and the list are renamed.
                                        If ((chkName.Length > 0) And (chkName <> lastItem)) Then
                                            For impCtr1 = 0 To (_navList.Count - 1)
                                                If (_navList.Item(impCtr1) = chkName) Then
                                                    _navList.Item(impCtr1) = lastItem
                                                    Exit For
                                                End If
                                            Next

                                            With lstRecords
                                                For impCtr1 = 0 To (.Items.Count - 1)
                                                    If (.Items(impCtr1).ToString = chkName) Then
                                                        .Items(impCtr1) = lastItem
                                                        Exit For
                                                    End If
                                                Next
                                            End With
                                        End If
                                    End If

                                    ' Re-sorting and reselecting raises SelectedValueChanged, and
                                    ' the saved row is then shown again from the form values.
                                    lstRecords.Sorted = False
                                    lstRecords.Sorted = True
                                    lstRecords.SelectedItem = lastItem
                                    actionIdx = lstRecords.SelectedIndex
                                    If (actionIdx > -1) Then
                                        gUtils.ListboxEnsureVisible(lstRecords, lstRecords.SelectedIndex)
                                    End If

                                    _cFlds.ShowDataRow(dRow)

                                    fMain.OpenFormRequest(_tableName, True)
                                End If
                            End If
                        Else
                            ' In batch mode the form row is not saved itself; its values are
                            ' applied to every filtered record.
                            BatchEditRecords(dRow)
                            fMain.OpenFormRequest(_tableName, True)
                        End If
                    End If

                Case "cancel"
                    ' --- CANCEL THE CURRENT RECORD ---
                    _isBatchEditing = False

                    ' Cancel throws away the unsaved form values by showing the selected row again
                    ' from _dtTbl, or clears the form when nothing is selected.
                    Dim selItem As String = ""

                    If (lstRecords.SelectedIndex > -1) Then
                        selItem = lstRecords.SelectedItem.ToString

                        Dim rList() As DataRow = _dtTbl.Select(_navFld & " = '" & selItem.Replace("'", "''") & "'")
                        If (rList IsNot Nothing) Then
                            If (rList.Length = 1) Then _cFlds.ShowDataRow(rList(0))
                            rList = Nothing
                        End If
                    Else
                        _cFlds.ShowDataRow(Nothing)
                    End If

                    fMain.OpenFormRequest(_tableName, True)

                Case "delete"
                    ' --- DELETE THE CURRENT RECORD ---
                    If (lstRecords.SelectedIndex > -1) Then

                        ' The record is deleted in the database by key, and only after
                        ' confirmation. The list, _dtTbl and _navList are changed only when the
                        ' delete reports affected rows.
                        Dim currentItem As String = lstRecords.SelectedItem.ToString

                        Dim rList() As DataRow = _dtTbl.Select(_navFld & " = '" & currentItem.Replace("'", "''") & "'")

                        If (rList IsNot Nothing) Then
                            If (rList.Length = 1) Then
                                recordKeyID = rList(0)(_keyFld).ToString
                                If (recordKeyID.Length > 0 And currentItem.Length > 0) Then
                                    If ((gUtils.ShowQuestion("Are you sure you want to delete " & currentItem & "?", "Delete?") = True)) Then
                                        Dim Z As Integer = gData.DeleteByQueryOrKey(_connString, _tableName, "", recordKeyID, False)

                                        If (Z > 0) Then
                                            Dim idx As Integer = 0

                                            With lstRecords
                                                idx = .SelectedIndex
                                                .Items.Remove(tempStr)
                                            End With

                                            rList(0).Delete()
                                            ' AcceptChanges removes the deleted row from
                                            ' _dtTbl.Rows, so later index lookups such as
                                            ' FindRecordByName don't see it.
                                            _dtTbl.AcceptChanges()

                                            If (_navList.Contains(tempStr)) Then
                                                _navList.Remove(tempStr)
                                            End If

                                            currentItem = ""

                                            ' After a delete the item above is selected and shown.
                                            ' When the first item was deleted, the form is cleared
                                            ' instead.
                                            If (idx > 0) Then
                                                idx -= 1
                                                lstRecords.SelectedIndex = idx
                                                currentItem = lstRecords.SelectedItem.ToString

                                                rList = _dtTbl.Select(_navFld & " = '" & currentItem.Replace("'", "''") & "'")
                                                If (rList IsNot Nothing) Then
                                                    If (rList.Length = 1) Then _cFlds.ShowDataRow(rList(0))
                                                    rList = Nothing
                                                End If
                                            Else
                                                _cFlds.ShowDataRow(Nothing)
                                            End If

                                            lblCount.Text = "Count = " & lstRecords.Items.Count.ToString
                                        End If
                                    End If
                                End If
                            End If

                            rList = Nothing
                        End If
                    End If

                Case "print"
                    ' --- PRINT THE CURRENT RECORD ---
                    If (lstRecords.SelectedIndex > -1) Then
                        Dim selItem As String = lstRecords.SelectedItem.ToString

                        Dim rList() As DataRow = _dtTbl.Select(_navFld & " = '" & selItem.Replace("'", "''") & "'")
                        If (rList IsNot Nothing) Then
                            If (rList.Length = 1) Then
                                recordKeyID = rList(0)(_keyFld).ToString
                                If (recordKeyID.Length > 0) Then
                                    ' Prints a one-record report by filtering on that record's
                                    ' key.
                                    Dim prtFilter As String = (_keyFld & " = '" & recordKeyID & "'")
                                    PrintReport(prtFilter)
                                End If
                            End If
                            rList = Nothing
                        End If
                    End If

                Case Else
                    Exit Sub
            End Select

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            fName = Nothing
            fDefaults = Nothing

            ' newBorders is False only after "new" or "edit", which locks the list and filter
            ' while editing. The other actions restore them.
            lstRecords.Enabled = newBorders
            cboFilter.Enabled = newBorders

            Me.ShowRecordCount(newBorders)

        End Try
    End Sub

    Private Sub _cFlds__FieldValueChanged(ByVal fldName As String, fldValue As String) Handles _cFlds._FieldValueChanged
        On Error Resume Next
        ' Changes are passed to gApp only after loading has finished, so values set while the form
        ' is being built don't trigger its field logic.
        If (_isLoaded = True) Then
            gApp.FieldValuechanged(Me._cFlds, fldName, fldValue)
        End If
    End Sub

    Private Sub _cFlds__FillListData() Handles _cFlds._FillListData
        FillLists()
    End Sub

    ''' <summary>
    ''' Refills every "cbo-" combo on the field control from a source chosen by the kind after
    ''' "cbo-". Each list gets a blank first entry and no repeated entries. addData sets Sorted, so
    ''' "month" and "daily" keep the order of their generator. gApp.FillListBoxes runs afterwards in
    ''' every case.
    ''' </summary>
    Private Sub FillLists()
        Dim fNames() As String = _fNames.Split("|")
        Dim fCtrls() As String = _fCtrls.Split("|")
        Dim fltList As ArrayList = New ArrayList
        Dim tempCtrl As Control = Nothing
        Dim addData As Boolean = True
        Dim currText As String = ""
        Dim idx As Integer = 0
        Dim idx1 As Integer = 0

        Try
            For idx = 0 To fCtrls.GetUpperBound(0)
                If (fCtrls(idx).StartsWith("cbo-") = True) Then
                    tempCtrl = _cFlds.FindMyControl(fNames(idx))

                    If (tempCtrl IsNot Nothing) Then
                        With CType(tempCtrl, ComboBox)
                            addData = True

                            Select Case (fCtrls(idx).Replace("cbo-", ""))
                                Case "state"
                                    fltList = gUtils.GenerateStateList(False)
                                    addData = True
                                Case "year"
                                    fltList = gUtils.GenerateYearList(10)
                                    addData = True
                                ' "qtr" and "quarter" reuse the ten-year list.
                                Case "qtr", "quarter"
                                    fltList = gUtils.GenerateYearList(10)
                                Case "month"
                                    fltList = gUtils.GenerateMonthList()
                                    addData = False
                                Case "day"
                                    fltList = gUtils.GenerateDayList(False)
                                Case "daily"
                                    fltList = gUtils.GenerateDayList(True)
                                    addData = False
                                Case "topnumber"
                                    fltList = gUtils.GenerateTopNumberComboList()
                                Case "itemno"
                                    fltList = gUtils.GenerateItemNoList(1, 100)
                                Case "field"
                                    If (_dtTbl IsNot Nothing) Then
                                        ' The view filter set by InitializeFormData is cleared
                                        ' first, so the distinct values come from all rows and not
                                        ' only the listed ones. ToTable(True, column) returns one
                                        ' row per distinct value.
                                        _dtTbl.DefaultView.RowFilter = ""
                                        Dim tempTable As DataTable = _dtTbl.DefaultView.ToTable(True, fNames(idx))

                                        If (tempTable IsNot Nothing) Then
                                            fltList = New ArrayList

                                            For idx1 = 0 To tempTable.Rows.Count - 1
                                                fltList.Add(tempTable.Rows(idx1)(fNames(idx)).ToString)
                                            Next

                                            addData = True
                                        End If
                                    End If
                            End Select

                            .Items.Clear()
                            .Sorted = addData

                            .Items.Add("")

                            If (fltList IsNot Nothing) Then
                                For idx1 = 0 To fltList.Count - 1
                                    If (.Items.Contains(fltList(idx1).ToString) = False) Then
                                        .Items.Add(fltList(idx1).ToString)
                                    End If
                                Next
                            End If

                        End With
                    End If
                End If
            Next

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            fNames = Nothing
            fCtrls = Nothing
            fltList = Nothing
            gApp.FillListBoxes(_cFlds)
        End Try
    End Sub

    Private Sub cboFilter_DropDownClosed(sender As Object, e As EventArgs) Handles cboFilter.DropDownClosed
        ApplyFilter()
    End Sub

    Private Sub chkActive_CheckedChanged(sender As Object, e As EventArgs) Handles chkActive.CheckedChanged
        On Error Resume Next

        If (_isLoaded = True) Then ApplyFilter()
    End Sub

    ''' <summary>
    ''' Turns the combo choice into a filter clause. A blank choice clears the filter. Otherwise the
    ''' user picks one value from the field's distinct, formatted, non-empty values, with the last
    ''' choice as default. The clause is ORed with an existing clause on the same field, or ANDed
    ''' with a clause on another field. The active-only clause is added last when the checkbox is
    ''' set.
    ''' </summary>
    Private Sub ApplyFilter()
        Dim keyText As String = cboFilter.Text
        Dim comboList As ArrayList = New ArrayList
        Dim fNames() As String = _fNames.Split("|")
        Dim fTypes() As String = _fTypes.Split("|")
        Dim fFormats() As String = _fFormats.Split("|")

        Dim fldName As String = ""
        Dim fldFormat As String = ""
        Dim fldType As String = ""
        Dim tempLabel As String = ""
        Dim tempDefault As String = ""
        Dim actionIdx As Integer = 0

        Try
            '0 -- Set activeFld first...
            If (keyText.Length > 0) Then
                '   Toggle the FilterActive setting AND activeFld.
                If (keyText = _activeFld) Then
                    ' Choosing the active flag in the combo clears the checkbox quietly and drops
                    ' any filter that mentions it, so the explicit pick replaces the checkbox
                    ' clause.
                    _isLoaded = False
                    chkActive.Checked = False
                    If (_dataFilter.Contains(_activeFld)) Then _dataFilter = ""
                    _isLoaded = True
                End If

                tempLabel = ("Filter Records by " & keyText)

                ' Reverses the space-for-underscore display used in LoadFilterFields to find the
                ' column, for example "Client Name" to "Client_Name".
                fldName = keyText.Replace(" ", "_")

                For actionIdx = 0 To fNames.GetUpperBound(0)
                    If (fNames(actionIdx) = fldName) Then
                        fldFormat = fFormats(actionIdx)
                        fldType = fTypes(actionIdx)

                        Exit For
                    End If
                Next

                '   Load only values which are not empty into the ComboList arrayList...
                For Each dr As DataRow In _dtTbl.Rows
                    ' Values are collected from all of _dtTbl, not only the listed rows, and
                    ' compared after display formatting, so two raw values that format the same
                    ' appear once.
                    Dim cval As String = dr(fldName).ToString

                    If (cval.Length > 0) Then
                        If (fldFormat.Length > 0) Then cval = gUtils.FormatDisplayText(cval, fldFormat)
                        ' Then, remove all multiple instances - so this list includes only unique values:
                        If (comboList.Contains(cval) = False) Then comboList.Add(cval)
                    End If
                Next

                ' The last value chosen for this field is stored under "Filter" plus the field
                ' text without spaces, for example "FilterClientName".
                tempDefault = gPrefs.ReadSetting(_tableName, "Filter" & keyText.Replace(" ", ""), False)

                comboList.Sort()

                Dim tempStr As String = gUtils.ShowListBox(comboList, tempDefault, "Select a value from the list:", True)

                If (tempStr.Length > 0) Then
                    gPrefs.SaveSetting(_tableName, "Filter" & keyText.Replace(" ", ""), tempStr, False)

                    Select Case (fldType)
                        Case gData.FLDTYPE_DATE
                            ' Although the Calendar value is an actual date, apostrophes are used to 
                            ' delineate the date for the application...
                            tempStr = "'" & tempStr & "'"
                        Case gData.FLDTYPE_VARCHAR
                            ' If any apostrophes have been embedded within the value - escape them with an additional apostrophe!
                            tempStr = tempStr.Replace("'", "''")
                            tempStr = "'" & tempStr & "'"
                        Case gData.FLDTYPE_NUMERIC, gData.FLDTYPE_BIGINT, gData.FLDTYPE_INT
                    End Select

                    ' Numbers stay unquoted. For example, choosing 'PA' for State when the filter
                    ' is "State = 'OH'" gives "State = 'OH' OR State = 'PA'". Choosing the same
                    ' clause again adds nothing.
                    Dim existFilter As String = (fldName & " = " & tempStr)

                    If (_dataFilter.Length > 0) Then
                        If (_dataFilter.Contains(existFilter) = False) Then

                            If (_dataFilter.Contains(fldName & " = ")) Then
                                _dataFilter &= " OR " & existFilter
                            Else
                                _dataFilter &= " AND " & existFilter
                            End If
                        End If
                    Else
                        _dataFilter = existFilter
                    End If
                Else
                    ' When the pick list is cancelled, the combo shows the current filter text and
                    ' the method returns without reloading.
                    fldName = _dataFilter.Replace("_", " ")
                    cboFilter.Text = fldName

                    Exit Sub
                End If
            Else
                _dataFilter = ""
            End If

            ' With the checkbox set, "IsActive = 'Yes'" is added unless the filter already
            ' mentions the active flag.
            If (chkActive.Checked = True) Then
                If (_dataFilter.Contains(_activeFld) = False) Then
                    If (_dataFilter.Length = 0) Then
                        _dataFilter = ("IsActive = 'Yes'")
                    Else
                        _dataFilter &= " AND IsActive = 'Yes'"
                    End If
                End If
            End If

            InitializeFormData(False)

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            comboList = Nothing
            fNames = Nothing
            fTypes = Nothing
            fFormats = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user type into txtSearch while the list has focus. Other keys are appended as ChrW
    ''' of their key code, so the A key adds "A"; SearchNavigator lowercases both sides. Backspace
    ''' removes one character, navigation and modifier keys are ignored, and Enter starts the
    ''' search.
    ''' </summary>
    Private Sub lstRecords_KeyDown(sender As Object, e As KeyEventArgs) Handles lstRecords.KeyDown
        Try
            If (e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Return) Then
                ' Suppressing the key keeps Enter from reaching the list box.
                e.SuppressKeyPress = True
                If (txtSearch.Text.Length > 0) Then SearchNavigator(txtSearch.Text)
            Else
                Select Case (e.KeyCode)
                    Case Keys.Back
                        If (txtSearch.Text.Length > 1) Then
                            txtSearch.Text = txtSearch.Text.Substring(0, txtSearch.Text.Length - 1)
                        Else
                            txtSearch.Text = ""
                        End If
                    Case Keys.Tab, Keys.Home, Keys.Left, Keys.Up, Keys.Right, Keys.Down, Keys.End
                    Case Keys.Shift, Keys.ShiftKey, Keys.LShiftKey, Keys.RShiftKey
                    Case Keys.Control, Keys.ControlKey
                    Case Keys.Alt, Keys.Menu
                    Case Keys.Delete
                    Case Else
                        txtSearch.Text &= ChrW(e.KeyCode)
                End Select
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub txtSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSearch.KeyDown
        If (e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Return) Then
            e.SuppressKeyPress = True
            If (txtSearch.Text.Length > 0) Then SearchNavigator(txtSearch.Text)
        End If
    End Sub

    Private Sub btnSearchClear_Click(sender As Object, e As EventArgs) Handles btnSearchClear.Click
        On Error Resume Next
        txtSearch.Text = ""
        txtSearch.Select()
    End Sub

    ''' <summary>
    ''' Case-insensitive substring search that wraps around. It checks the items after the selected
    ''' one, then wraps from the top to just before it. With 5 items and item 3 selected, it tries
    ''' 4, then 0, 1 and 2. The selected item itself is never checked, so pressing Enter again moves
    ''' to the next match.
    ''' </summary>
    Private Sub SearchNavigator(ByVal searchText As String)
        Dim lastIdx As Integer = 0
        Dim newIdx As Integer = 0
        Dim idx As Integer = 0

        Try
            With lstRecords
                searchText = searchText.ToLower

                If (.SelectedIndex > -1) Then lastIdx = .SelectedIndex

                newIdx = -1

                '   Search from the LAST record to the end of the navigator...
                For idx = lastIdx + 1 To .Items.Count - 1
                    If (.Items(idx).ToString.ToLower.Contains(searchText) = True) Then
                        newIdx = idx
                        Exit For
                    End If
                Next

                If ((newIdx = -1) And (lastIdx < .Items.Count)) Then
                    '   If no match is found, search from the start of the navigator to the LAST record...
                    For idx = 0 To (lastIdx - 1)
                        If (.Items(idx).ToString.ToLower.Contains(searchText) = True) Then
                            newIdx = idx
                            Exit For
                        End If
                    Next
                End If

                If (newIdx > -1) Then
                    .SelectedIndex = newIdx
                    RecordSelected()
                End If
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub _cFlds__ToggleColor() Handles _cFlds._ToggleColor
        '   Toggles the background color between the preferred form color and WHITE.
        On Error Resume Next
        If (_backcolorDark = gPrefs.PrefsFormBackColor) Then
            _backcolorDark = Color.White
        Else
            _backcolorDark = gPrefs.PrefsFormBackColor
        End If

        ' The panel is repainted so PaintBackground redraws the gradient with the new color.
        ' SaveSettings later stores the choice as "1" or "0".
        pnlFields.Refresh()

        _cFlds.SetBackColor(_backcolorDark)
    End Sub

    ''' <summary>
    ''' Fills the whole panel with a horizontal gradient from the dark color at the left edge to
    ''' white at the right edge. The brush is disposed after each paint.
    ''' </summary>
    Private Sub PaintBackground(sender As Object, e As PaintEventArgs) Handles pnlFields.Paint
        On Error Resume Next

        Dim G As Graphics = e.Graphics
        Dim lineBrush As New LinearGradientBrush(New Point(0, 0), New Point(pnlFields.Width, 0), _backcolorDark, _backcolorLight)
        G.FillRectangle(lineBrush, pnlFields.ClientRectangle)
        lineBrush.Dispose()
    End Sub

    Private Sub Me_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        On Error Resume Next

        ' The gradient spans the panel width, so it is redrawn on every resize.
        pnlFields.Refresh()
    End Sub

End Class
