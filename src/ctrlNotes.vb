''' <summary>
''' Shows the rows of one database table as a panel of note cards (ctrlNote), one card per row with
''' a RecordID, arranged in columns. InitializeControl must run first: it loads the table's field
''' design, connection and saved settings, then calls InitializeFormData. InitializeFormData is the
''' single rebuild path. It clears the cards, reads the table again, sorts and filters it through a
''' DataView, and places new cards using the shared layout cursor. Search, sort and column changes,
''' height reset, delete, import and worksheet batch updates all end by calling it. Child cards call
''' back into NoteUpdateSave and NoteUpdateDelete, and _navList keeps the RecordID of every card
''' placed so that adds and imports can spot names already in use.
''' </summary>
Friend Class ctrlNotes

#Region "Class-level Variables"
    ''' <summary>
    ''' Held False while InitializeFormData rebuilds the cards, so the combo TextChanged handler
    ''' does not start a second rebuild and NoteUpdateSave ignores calls. It is set True again in
    ''' that method's Finally, even on error.
    ''' </summary>
    Private _isLoaded As Boolean = False

    ''' <summary>
    ''' Rows behind the cards. After a sort or filter this is a new table made by DataView.ToTable,
    ''' not the table as first read.
    ''' </summary>
    Private _dtTbl As DataTable = Nothing
    ''' <summary>
    ''' RecordID values of the cards placed by the last rebuild, plus names added since. It is
    ''' compared against when a new or imported note's name is chosen.
    ''' </summary>
    Private _navList As List(Of String) = Nothing

    Private _tableName As String = ""
    ''' <summary>
    ''' Pipe-delimited lists with one entry per field, in the same order as _fNames. ShowWorksheet
    ''' and ImportThisData split them and index them by the same position.
    ''' </summary>
    Private _fNames As String = ""
    Private _fLabels As String = ""
    Private _fTypes As String = ""
    Private _fVisible As String = ""
    Private _fLengths As String = ""
    Private _fFormats As String = ""
    Private _fCalcs As String = ""
    Private _fReqs As String = ""
    Private _fDefaults As String = ""
    Private _fCtrls As String = ""
    Private _fBtns As String = ""

    Private _connString As String = ""
    Private _currentDB As String = ""
    ''' <summary>
    ''' DataView RowFilter expression applied on the next rebuild. Empty means all rows;
    ''' SearchRecords sets it and btnReload clears it.
    ''' </summary>
    Private _dataFilter As String = ""

    Private _keyFld As String = "KeyID"
    Private _navFld As String = "RecordID"
    Private _activeFld As String = "IsActive"
    Private _copyFld As String = "CopyNo"
    Private _reportSort As String = "RecordID ASC"
    Private _importFile As String = ""

    Private _importSheetName As String = "ImportThis"

    ''' <summary>
    ''' Colours are kept as ARGB integers in string form, so they can be saved as settings and
    ''' passed straight to Color.FromArgb.
    ''' </summary>
    Private _defBackcolor As String = Color.LightYellow.ToArgb.ToString
    Private _defForecolor As String = Color.Black.ToArgb.ToString
    ''' <summary>
    ''' Font settings use the format name|size|style, with style as the integer FontStyle value, for
    ''' example Arial|9|0 for regular Arial 9.
    ''' </summary>
    Private _defFont As String = "Arial|9|" & CInt(FontStyle.Regular).ToString
    ''' <summary>
    ''' Default card height in pixels, kept as text because it is written as-is into the Note_Height
    ''' column.
    ''' </summary>
    Private _defNoteHeight As String = "172"
    ''' <summary>
    ''' Column count, taken from the first character of the cboColumns text, such as 3 from "3
    ''' Columns".
    ''' </summary>
    Private _defColumns As Integer = 3
    Private _sortFilter As String = "Date and Title"

    Private _curBackcolor As String = _defBackcolor
    Private _curForecolor As String = _defForecolor
    Private _curFont As New Font("Arial", 9, FontStyle.Regular)

    ''' <summary>
    ''' Layout cursor where the next card goes. Each rebuild resets it to 3,3 and NoteShowOnForm
    ''' advances it.
    ''' </summary>
    Private _nextTop As Integer = 0
    Private _nextLeft As Integer = 0
    Private _noteWidth As Integer = 220

    ''' <summary>
    ''' Declared WithEvents so the dialog's save and batch-complete events reach the handlers below.
    ''' Only one dialog is kept at a time.
    ''' </summary>
    Private WithEvents _dlgSheet As dlgWorksheet = Nothing

    Private _dashLine As String = StrDup(70, "-")

    ''' <summary>
    ''' Left colour of the pnlForm gradient. It is either the preference form colour or white;
    ''' btnColor toggles it and it is saved as 1 or 0.
    ''' </summary>
    Private _backcolorDark As Color = gPrefs.PrefsFormBackColor
    Private _backcolorLight As Color = Color.White


#End Region

#Region "Designer Methods"
    ''' <summary>
    ''' Must be called once before the control is used. The order matters: the field design and
    ''' connection are needed by ValidateTable, and the settings must fill the combos before
    ''' InitializeFormData reads their text.
    ''' </summary>
    Friend Sub InitializeControl(ByVal tableName As String)

        Dim ctrlFlds As ctrlFlds = Nothing
        Dim errMsg As String = ""
        Dim ndx As Integer = 0


        Try

            Me.Hide()
            _tableName = tableName

            ' When the default database check fails, _connString and _currentDB stay empty and
            ' every later data call receives an empty connection string.
            If (gApp.VerifyDefaultDatabase) Then
                _connString = gData.CurrentConnectionString
                _currentDB = gData.CurrentDatabase
            End If

            Me.Hide()
            Me.DoubleBuffered = True

            ' Name of the Excel import template. For example, table My_Notes gives
            ' ImportMyNotes.xlsx, which DownloadExcelTemplate uses.
            _importFile = "Import" & _tableName.Replace("_", "") & ".xlsx"

            '/// Set the Panel Double Buffered property to True /// 
            Dim methodInfo As Reflection.PropertyInfo
            Dim pType As Type = Me.pnlNotes.GetType()
            ' Control.DoubleBuffered is protected, so it is reached through reflection with the
            ' NonPublic flag to switch on double buffering for the notes panel.
            methodInfo = pType.GetProperty("DoubleBuffered", Reflection.BindingFlags.Instance Or _
                                           Reflection.BindingFlags.NonPublic)
            methodInfo.SetValue(Me.pnlNotes, True, Nothing)

            ctrlFlds = New ctrlFlds
            ctrlFlds._tblName = _tableName
            ' The design lists are copied only when ReadFormDesign succeeds; otherwise they stay
            ' empty.
            If gApp.ReadFormDesign(ctrlFlds) Then
                _fNames = ctrlFlds._fldNames
                _fLabels = ctrlFlds._fldLabels
                _fTypes = ctrlFlds._fldTypes
                _fVisible = ctrlFlds._fldVisible
                _fLengths = ctrlFlds._fldLengths
                _fFormats = ctrlFlds._fldFormats
                _fCtrls = ctrlFlds._fldControls
                _fBtns = ctrlFlds._fldButtons
                _fCalcs = ctrlFlds._fldCalcs
                _fReqs = ctrlFlds._fldRequired

                'scan for defaults 
                Dim flds() As String = ctrlFlds._fldCalcs.Split("|")
                ' Keeps every position so the defaults stay aligned with _fNames. For example,
                ' calcs "|@DEFAULT(Yes)|x" becomes "|Yes|".
                Dim ubnd As Integer = flds.GetUpperBound(0)
                ndx = 0
                Do While ndx <= ubnd
                    If (flds(ndx).ToUpper.StartsWith("@DEFAULT(")) Then
                        ' Takes the text after the first "(", then trims the trailing ")" and
                        ' spaces. For example, "@Default( No )" gives " No )", then " No ", then
                        ' "No".
                        flds(ndx) = flds(ndx).Substring(flds(ndx).IndexOf("(") + 1)
                        flds(ndx) = flds(ndx).TrimEnd(")").Trim
                    Else
                        flds(ndx) = ""
                    End If
                    ndx += 1
                Loop
                _fDefaults = String.Join("|", flds)
                flds = Nothing
            End If

            'validate the table
            If (Not gData.ValidateTable(_connString, _tableName, _fNames, _fTypes, _fLengths, True)) Then
                gUtils.ShowMessage(errMsg, "Data Error")
                Exit Sub
            End If

            ' Settings are read before the data because InitializeFormData takes the sort and
            ' column count from the combo text that ReadSettings sets.
            Call Me.ReadSettings(True)

            Me.Show()
            Call Me.InitializeFormData()
            ' Until this point _isLoaded is False, so setting the combo text in ReadSettings does
            ' not trigger extra rebuilds.
            _isLoaded = True

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            ctrlFlds.CloseControl()
            ctrlFlds.Dispose()
            ctrlFlds = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Each stored value falls back to its default when it is empty or not numeric. When
    ''' reloadCombos is False, the combo lists and the column and sort choices are left untouched.
    ''' </summary>
    Friend Sub ReadSettings(Optional ByVal reloadCombos As Boolean = True)

        Dim setting As String = ""

        Try

            setting = gPrefs.ReadSetting(_tableName, "NoteBackcolor", False)
            ' A stored value of "abc" fails IsNumeric and is replaced by the default ARGB value.
            If (setting.Length = 0) Then setting = _defBackcolor
            If (Not IsNumeric(setting)) Then setting = _defBackcolor
            _curBackcolor = setting

            setting = gPrefs.ReadSetting(_tableName, "NoteForeColor", False)
            If (setting.Length = 0) Then setting = _defForecolor
            If (Not IsNumeric(setting)) Then setting = _defForecolor
            _curForecolor = setting

            setting = gPrefs.ReadSetting(_tableName, "NoteFontInfo", False)
            If (setting.Length = 0) Then setting = _defFont
            ' The three parts become font name, Single size and FontStyle. For example,
            ' "Arial|9|1" gives Arial 9 bold, because Bold is 1.
            If (setting.Length > 0 And setting.Contains("|")) Then
                Dim p() As String

                p = setting.Split("|")
                _curFont = New Font(p(0), CSng(p(1)), CType(p(2), FontStyle))
                p = Nothing
            End If

            setting = gPrefs.ReadSetting(_tableName, "NoteColumnCount", False)
            If (setting.Length = 0) Then setting = "3 Columns"
            If (reloadCombos) Then
                With Me.cboColumns
                    .Items.Clear()
                    .Items.Add("1 Column")
                    .Items.Add("2 Columns")
                    .Items.Add("3 Columns")
                    .Items.Add("4 Columns")
                    .Items.Add("5 Columns")
                    ' Setting Text raises TextChanged. After load that triggers a rebuild through
                    ' cboSort_TextChanged; during InitializeControl the _isLoaded guard stops it.
                    .Text = setting
                End With
                ' Only the first character is read, which works because every choice is a single
                ' digit. "5 Columns" gives 5.
                _defColumns = CInt(setting.Substring(0, 1))

                setting = gPrefs.ReadSetting(_tableName, "NoteSortText", False)
                If (setting.Length = 0) Then setting = "Date and Name"

                With Me.cboSort
                    .Items.Clear()
                    .Items.Add("<No Sort>")
                    .Items.Add("Date")
                    .Items.Add("Name")
                    .Items.Add("Date and Name")
                    .Items.Add("Name and Date")
                    .Text = setting
                End With
                _sortFilter = setting
            End If

            'background
            setting = gPrefs.ReadSetting(_tableName, "BackgroundColor", False)
            ' A missing setting counts as "1", which means the preference form colour; any other
            ' value means white.
            If (setting.Length = 0) Then setting = "1"
            If (setting = "1") Then
                _backcolorDark = gPrefs.PrefsFormBackColor
            Else
                _backcolorDark = Color.White
            End If
            ' The repaint redraws the gradient in PaintBackground with the new left colour.
            Me.pnlForm.Refresh()

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Writes the same keys in the same formats that ReadSettings reads, so the values round-trip
    ''' on the next load.
    ''' </summary>
    Private Sub SaveSettings()

        Dim setting As String = ""

        Try

            gPrefs.SaveSetting(_tableName, "NoteBackcolor", _curBackcolor, False)
            gPrefs.SaveSetting(_tableName, "NoteForeColor", _curForecolor, False)
            setting = _curFont.Name & "|" & _curFont.Size.ToString & "|" & CType(_curFont.Style, Integer).ToString
            gPrefs.SaveSetting(_tableName, "NoteFontInfo", setting, False)
            gPrefs.SaveSetting(_tableName, "NoteColumnCount", Me.cboColumns.Text, False)
            gPrefs.SaveSetting(_tableName, "NoteSortText", Me.cboSort.Text, False)

            setting = "0"
            ' "1" is written only when the left colour still equals the current preference colour,
            ' matching how ReadSettings reads it back.
            If (_backcolorDark = gPrefs.PrefsFormBackColor) Then setting = "1"
            gPrefs.SaveSetting(_tableName, "BackgroundColor", setting, False)

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Sets Note_Height to the default for every row in the table with one UPDATE. The cards are
    ''' rebuilt only when the command reports at least one affected row.
    ''' </summary>
    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click

        On Error Resume Next

        Dim query As String
        Dim res As Integer

        If (Not gUtils.ShowQuestion("Do you want to reset all of these Notes to the default height?", "Reset Heights?")) Then Exit Sub
        ' For table Notes this produces UPDATE Notes SET "Note_Height" = '172', with the column
        ' name in double quotes and the value as text.
        query = "UPDATE " & _tableName & " SET " & Chr(34) & "Note_Height" & Chr(34) & " = '" & _defNoteHeight & "'"
        res = gData.ExecuteCommandQuery(_connString, _tableName, query, False)
        If (res > 0) Then
            Call Me.InitializeFormData()
        End If

    End Sub

    ''' <summary>
    ''' Clears any search filter so the rebuild shows every row again.
    ''' </summary>
    Private Sub btnReload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReload.Click

        On Error Resume Next

        _dataFilter = ""
        Call Me.InitializeFormData()

    End Sub

    ''' <summary>
    ''' Rebuilds every card from the database. It clears the panel, reads the full table, applies
    ''' sort and filter, and creates cards in row order while advancing the layout cursor. Card
    ''' edits not yet saved are lost because the table is read again.
    ''' </summary>
    Friend Sub InitializeFormData()

        Dim ndx As Integer = 0

        Try

            _isLoaded = False
            ' Layout is suspended while many cards are added and resumed in Finally, even after an
            ' error.
            Me.pnlNotes.SuspendLayout()
            Call Me.NotesClearAll()

            _navList = New List(Of String)

            _dtTbl = gData.ReadDataTable(_connString, _tableName, _fNames, _fTypes, False, "", "")
            If (_dtTbl IsNot Nothing) Then

                'sort by current selection
                Dim sort As String = ""

                ' The sort comes from the combo each time. "<No Sort>" or any unknown text leaves
                ' sort empty.
                _sortFilter = Me.cboSort.Text
                Select Case _sortFilter
                    Case "Date"
                        sort = "Note_Date ASC"
                    Case "Name"
                        sort = "Note_Name ASC"
                    Case "Date and Name"
                        sort = "Note_Date ASC, Note_Name ASC"
                    Case "Name and Date"
                        sort = "Note_Name ASC, Note_Date ASC"
                End Select
                ' This block runs when a sort is chosen or a search filter is set. With '<No Sort>'
                ' and no filter, _dtTbl keeps every row as read, in read order.
                If (sort.Length > 0 Or _dataFilter.Length > 0) Then
                    Dim obj As DataView = _dtTbl.DefaultView
                    obj.Sort = sort
                    If (_dataFilter.Length > 0) Then obj.RowFilter = _dataFilter
                    ' ToTable keeps only the rows the view passes, in sorted order, and replaces
                    ' _dtTbl with them.
                    _dtTbl = obj.ToTable()
                End If

                _nextTop = 3
                _nextLeft = 3
                If (Me.cboColumns.Text.Length > 0) Then
                    _defColumns = CInt(Me.cboColumns.Text.Substring(0, 1))
                End If
                ' For example, a 900-pixel panel with 3 columns gives 900/3-6 = 294. With 5
                ' columns it gives 174, which is raised to the 200 minimum.
                _noteWidth = CInt((Me.pnlNotes.Width / _defColumns) - 6)
                If (_noteWidth < 200) Then _noteWidth = 200

                With _dtTbl
                    For ndx = 0 To .Rows.Count - 1
                        ' Rows with a RecordID get a card and are added to _navList only if the
                        ' card was created. Rows with neither RecordID nor key are marked deleted
                        ' in the table. Rows with a key but no RecordID stay in the table without
                        ' a card.
                        Dim recordID As String = .Rows(ndx).Item(_navFld).ToString
                        If (recordID.Length > 0) Then
                            If (NoteShowOnForm(.Rows(ndx))) Then
                                _navList.Add(recordID)
                            End If
                        Else
                            If (.Rows(ndx).Item(_keyFld).ToString.Length = 0) Then
                                .Rows(ndx).Delete()
                            End If
                        End If
                    Next
                End With

            Else
                ' When nothing is read, an empty table with the same columns is used, so
                ' NoteUpdateAddNew can still call NewRow on it.
                _dtTbl = gData.CreateEmptyTable(_fNames, _fTypes, _tableName, False)
            End If


            If (_dataFilter.Length > 0) Then
                Me.lblDataFilter.Text = _dataFilter.Replace("_", " ")
            Else
                Me.lblDataFilter.Text = "No Filter Applied"
            End If

            Call Me.ShowRecordCount()

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            _isLoaded = True
            Me.pnlNotes.ResumeLayout()
        End Try

    End Sub

    ''' <summary>
    ''' Refreshes the count and buttons only after loading has finished.
    ''' </summary>
    Friend Sub UpdateOfficeStatus()

        On Error Resume Next

        If (_isLoaded) Then Call Me.ShowRecordCount()

    End Sub

    ''' <summary>
    ''' Counts the cards on the panel, not the rows in _dtTbl, so rows without a card are not
    ''' counted. Most buttons depend on having at least one card, while Import depends only on Excel
    ''' being available.
    ''' </summary>
    Private Sub ShowRecordCount()

        On Error Resume Next

        Dim recCount As Integer = 0
        Dim hasRecs As Boolean = True

        With Me.pnlNotes
            For Each ctrl As Control In .Controls
                If (TypeOf ctrl Is ctrlNote) Then
                    recCount += 1
                End If
            Next
        End With
        hasRecs = (recCount > 0)

        Me.lblCount.Text = "Count = " & FormatNumber(recCount, 0)
        Me.btnReload.Enabled = True
        Me.btnCopyAll.Enabled = hasRecs
        Me.btnPrint.Enabled = hasRecs
        Me.btnExport.Enabled = hasRecs
        Me.btnImport.Enabled = gApp.AppExcelActive
        Me.btnWorksheet.Enabled = hasRecs
        Me.btnSearch.Enabled = hasRecs

    End Sub

    ''' <summary>
    ''' Closes the worksheet dialog, saves the settings and drops the data references. Errors are
    ''' skipped, so the later steps still run if an earlier one fails.
    ''' </summary>
    Friend Sub CloseControl()

        On Error Resume Next

        If (_dlgSheet IsNot Nothing) Then
            _dlgSheet.Close()
            _dlgSheet = Nothing
        End If

        Call Me.SaveSettings()
        _navList = Nothing
        _dtTbl = Nothing

    End Sub

    Private Sub picHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picHelp.Click

        On Error Resume Next
        gApp.ShowHelpTopic(_tableName)

    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click

        Call Me.SearchRecords()

    End Sub

    ''' <summary>
    ''' Asks for search text, prefilled with the last search. RunTextSearch returns matching KeyIDs
    ''' separated by pipes, which become an IN filter applied by a rebuild.
    ''' </summary>
    Private Sub SearchRecords()

        Dim keyList As String = ""
        Dim sText As String = gPrefs.ReadSetting(_tableName, "LastTextSearch", False)
        Dim ndx As Integer = 0

        Try

            If (Not _dtTbl Is Nothing) Then
                If (_dtTbl.Rows.Count > 0) Then
                    sText = InputBox("Please enter the text to search for (NOT case-sensitive):", "Enter Text", sText)
                    ' Cancelling the InputBox returns an empty string, so nothing changes and the
                    ' search text is not saved.
                    If (sText.Length > 0) Then
                        gPrefs.SaveSetting(_tableName, "LastTextSearch", sText, False)
                        keyList = gData.RunTextSearch(_dtTbl, _tableName, _fNames, _fTypes, sText)
                        If (keyList.Length > 0) Then
                            Dim recList() As String = keyList.Split("|")
                            Dim dFilter As String = "KeyID IN ("
                            For ndx = 0 To recList.GetUpperBound(0)
                                If (recList(ndx).Length > 0) Then
                                    dFilter &= "'" & recList(ndx) & "', "
                                End If
                            Next
                            recList = Nothing

                            dFilter = dFilter.Trim
                            ' For example, "A1|B2|" builds "KeyID IN ('A1', 'B2', ". Trim and
                            ' TrimEnd(",") reduce it to "KeyID IN ('A1', 'B2'" and the closing ")"
                            ' completes it. Empty pieces are skipped.
                            dFilter = dFilter.TrimEnd(",")
                            _dataFilter = dFilter & ")"
                            Call Me.InitializeFormData()

                        Else
                            ' With no matches the cards are cleared, but _dataFilter and _dtTbl
                            ' are unchanged, so the count shows 0 and the record buttons are
                            ' disabled.
                            Call Me.NotesClearAll()
                        End If

                        ' Overwrites the filter text that InitializeFormData wrote, so the label
                        ' shows the search words instead.
                        Me.lblDataFilter.Text = "Search for '" & sText & "'"
                        Call Me.ShowRecordCount()

                    End If
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Handles both the sort and the column combos, since either choice needs a full rebuild. It
    ''' does nothing until loading has finished.
    ''' </summary>
    Private Sub cboSort_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSort.TextChanged, cboColumns.TextChanged

        On Error Resume Next

        If (Not _isLoaded) Then Exit Sub
        Call Me.InitializeFormData()

    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click

        On Error Resume Next
        Call Me.NoteUpdateAddNew()

    End Sub

    ''' <summary>
    ''' Prompts for a name and builds a row from the _dtTbl schema with the current default colours,
    ''' font and height. The row is added to the table and _navList only after it validates, saves
    ''' and gets a card. An empty name or Cancel does nothing.
    ''' </summary>
    Private Sub NoteUpdateAddNew()

        Dim newName As String = InputBox("Enter a Name For this Note", "Add Note")
        Dim recName As String = ""
        Dim copyNo As String = ""
        Dim copyNdx As Integer = 0

        Try

            If (newName.Length > 0) Then
                With _dtTbl
                    Dim dRow As DataRow = .NewRow
                    dRow.Item(_keyFld) = gUtils.CreateUniqueID
                    dRow.Item(_activeFld) = "Yes"
                    dRow.Item("Note_Name") = newName
                    dRow.Item("Note_Date") = Date.Now.ToString
                    dRow.Item("Note_Memo") = ""
                    dRow.Item("Note_Backcolor") = _curBackcolor
                    dRow.Item("Note_Forecolor") = _curForecolor
                    dRow.Item("Note_Font") = _curFont.Name & "|" & _curFont.Size.ToString & "|" & CInt(_curFont.Style).ToString
                    dRow.Item("Note_Height") = _defNoteHeight

                    recName = newName : copyNo = ""
                    Do While (_navList.Contains(recName))
                        copyNdx += 1 : recName = newName & " " & copyNdx.ToString
                        copyNo = copyNdx.ToString
                    Loop
                    dRow.Item("CopyNo") = copyNo
                    dRow.Item("RecordID") = ""

                    If (gApp.ValidateRowByTable(dRow, _tableName, _fNames, _fLabels, _fTypes, _fFormats, _fCalcs, _fReqs, True)) Then
                        ' Saved as a new record; the row is still detached from _dtTbl at this
                        ' point.
                        Dim res As Integer = gData.SaveDataRow(dRow, _connString, _tableName, _fNames, _fTypes, True, False, False)
                        If (res > 0) Then
                            ' The card goes at the current layout cursor, after the last card.
                            ' When it cannot be created, the saved row is not added to the table.
                            If (Not NoteShowOnForm(dRow)) Then
                            Else
                                _dtTbl.Rows.Add(dRow)
                                _navList.Add(recName)
                                Call Me.ShowRecordCount()
                            End If
                        End If
                    End If

                End With
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Creates one card for a row and adds it to the panel, then applies colours, font, field
    ''' values and height. It places the card at the layout cursor and moves the cursor down.
    ''' Returns True when every step succeeds; after an exception it logs and returns False.
    ''' </summary>
    Private Function NoteShowOnForm(ByRef dRow As DataRow) As Boolean

        Dim okay As Boolean = False
        ' The ARGB settings are strings and are converted implicitly to Integer for
        ' Color.FromArgb.
        Dim noteColor As Color = Color.FromArgb(_defBackcolor)
        Dim bVal As String = ""

        Dim flds() As String = _fNames.Split("|")
        Dim ndx As Integer = 0

        Try
            If (dRow Is Nothing) Then Exit Function

            Dim ctrlNote As New ctrlNote
            Me.pnlNotes.Controls.Add(ctrlNote)
            With ctrlNote
                ._isLoaded = False

                'set colors
                bVal = dRow.Item("Note_Backcolor").ToString
                ' An empty stored colour falls back to the current default colour, not the
                ' built-in one.
                If (bVal.Length = 0) Then bVal = _curBackcolor
                noteColor = Color.FromArgb(bVal)
                .BackColor = noteColor
                .Note_Date.BackColor = noteColor
                .Note_Name.BackColor = noteColor
                .Note_Memo.BackColor = noteColor

                bVal = dRow.Item("Note_Forecolor").ToString
                If (bVal.Length = 0) Then bVal = _curForecolor
                noteColor = Color.FromArgb(bVal)
                .ForeColor = noteColor
                .Note_Date.ForeColor = noteColor
                .Note_Name.ForeColor = noteColor
                .Note_Memo.ForeColor = noteColor

                bVal = dRow.Item("Note_Font").ToString
                If (bVal.Length = 0) Then bVal = _defFont
                Dim noteFont As Font = _curFont
                If (bVal.Length > 0 And bVal.Contains("|")) Then
                    Dim p() As String

                    p = bVal.Split("|")
                    ' The card's font is parsed into its own Font, so _curFont keeps the default
                    ' font that new notes get and SaveSettings writes back.
                    noteFont = New Font(p(0), CSng(p(1)), CType(p(2), FontStyle))
                    p = Nothing
                End If
                .Font = noteFont
                .Note_Name.Font = noteFont
                .Note_Memo.Font = noteFont

                'fill memo fields
                For ndx = 0 To flds.GetUpperBound(0)
                    Dim ctrls As Control
                    ' Looks up a child control by field name. The string indexer returns Nothing
                    ' when no control has that name, so fields without a matching control are
                    ' skipped.
                    ctrls = ctrlNote.pNote.Controls(flds(ndx))
                    If (ctrls IsNot Nothing) Then
                        ctrls.Text = dRow(flds(ndx).ToString)
                    End If
                Next

                'set note height
                bVal = dRow.Item("Note_Height").ToString
                If (bVal.Length = 0) Then bVal = _defNoteHeight
                ' A missing or non-numeric height, such as "abc", becomes 172.
                If (Not IsNumeric(bVal)) Then bVal = _defNoteHeight
                .Height = CInt(bVal)

                'add dynamically to the form
                If ((.Height + _nextTop) > Me.pnlNotes.Height) Then
                    If ((_nextLeft + _noteWidth + 3) < Me.pnlNotes.Width) Then
                        _nextTop = 3
                        _nextLeft = _nextLeft + _noteWidth + 3
                    End If
                End If

                .Top = _nextTop
                .Left = _nextLeft
                .Width = _noteWidth

                .Visible = True
                ._isLoaded = True
                ' Leaves a 3-pixel gap below each card.
                _nextTop += .Height + 3
                okay = True
            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            okay = False
        Finally
            flds = Nothing
        End Try

        Return okay

    End Function

    ''' <summary>
    ''' Asks each card on the panel to save itself through its own SaveThisNote.
    ''' </summary>
    Friend Sub SaveAllActiveNotes()

        Dim ndx As Integer = 0

        Try
            For ndx = 0 To Me.pnlNotes.Controls.Count - 1
                Dim ctrl As Control = Me.pnlNotes.Controls(ndx)
                If (TypeOf ctrl Is ctrlNote) Then
                    Dim ctrlNote As ctrlNote = ctrl
                    'save without refresh
                    ctrlNote.SaveThisNote()
                End If
            Next

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Finds the card's row in _dtTbl by KeyID and copies every control whose name matches a field
    ''' into that row. It then validates and saves by the same key filter, renames the card's
    ''' _navList entry if its RecordID changed, and rebuilds only when reloadNotes is True.
    ''' </summary>
    Friend Sub NoteUpdateSave(ByRef ctrlNoteChild As ctrlNote, ByVal reloadNotes As Boolean)

        Dim keyID As String = ""
        Dim recName As String = ""

        Try
            ' Calls made during a rebuild, or before any table is loaded, are ignored.
            If (Not Me._isLoaded Or Me._dtTbl Is Nothing) Then Exit Sub
            If (ctrlNoteChild Is Nothing) Then Exit Sub

            With ctrlNoteChild
                keyID = .KeyID.Text
                Dim origRecID As String = .RecordID.Text
                If (keyID.Length > 0) Then
                    ' For example, KeyID X9 gives the filter KeyID = 'X9'. The same filter picks
                    ' the database row to update when saving.
                    Dim rowFilter As String = _keyFld & " = '" & keyID & "'"
                    Dim dRow() As DataRow = _dtTbl.Select(rowFilter)
                    If (dRow IsNot Nothing) Then
                        If (dRow.Length > 0) Then
                            dRow(0).BeginEdit()

                            Dim flds() As String = _fNames.Split("|")
                            Dim ndx As Integer = flds.GetUpperBound(0)
                            For fNdx As Integer = 0 To ndx
                                Dim ctrl As Control
                                ctrl = .pNote.Controls(flds(fNdx))
                                If (ctrl IsNot Nothing) Then
                                    Dim nVal As String = ctrl.Text
                                    If (ctrl.Name = "Note_Memo") Then
                                        ' Strips CR and LF only at the ends, so
                                        ' "\r\nHello\r\nWorld\r\n" becomes "Hello\r\nWorld" with
                                        ' the inner break kept.
                                        nVal = nVal.TrimStart(vbCrLf.ToCharArray())
                                        nVal = nVal.TrimEnd(vbCrLf.ToCharArray())
                                    End If
                                    dRow(0).Item(flds(fNdx)) = nVal
                                End If
                            Next
                            dRow(0).EndEdit()

                            flds = Nothing

                            If (gApp.ValidateRowByTable(dRow(0), _tableName, _fNames, _fLabels, _fTypes, _fFormats, _fCalcs, _fReqs, True)) Then
                                Dim res As Integer = gData.SaveDataRow(dRow(0), _connString, _tableName, _fNames, _fTypes, False, rowFilter, False)
                                If (res > 0) Then
                                    recName = dRow(0).Item(_navFld).ToString
                                    ' Compares the card's RecordID captured before the edit with
                                    ' the row's value after the save. The first matching _navList
                                    ' entry is renamed in place so duplicate checks see the new
                                    ' name.
                                    If (origRecID.Length > 0 And origRecID <> recName) Then
                                        'update the record name
                                        For ndx = 0 To _navList.Count - 1
                                            If _navList.Item(ndx) = origRecID Then
                                                _navList.Item(ndx) = recName
                                                Exit For
                                            End If
                                        Next
                                    End If

                                    If (reloadNotes) Then Call Me.InitializeFormData()

                                End If
                            End If
                        End If
                    End If
                End If
            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Deletes the record in the database by KeyID. Only when that reports a deletion does it
    ''' remove the row from _dtTbl and the RecordID from _navList, then rebuild.
    ''' </summary>
    Friend Sub NoteUpdateDelete(ByRef ctrlNoteChild As ctrlNote)

        Dim keyID As String = ""
        Dim recID As String = ""

        Try

            If (ctrlNoteChild Is Nothing) Then Exit Sub
            keyID = ctrlNoteChild.KeyID.Text
            recID = ctrlNoteChild.RecordID.Text
            If (keyID.Length > 0) Then
                Dim ndx As Integer = 0

                Dim wasDeleted As Integer = gData.DeleteByQueryOrKey(_connString, _tableName, "", keyID, False)
                If (wasDeleted > 0) Then
                    ' Looks up the row by RecordID, not KeyID, taking the first match.
                    ' AcceptChanges then removes the deleted row from the table.
                    ndx = Me.FindRecordByName(recID)
                    If (ndx > -1) Then
                        _dtTbl.Rows(ndx).Delete()
                        _dtTbl.AcceptChanges()
                    End If
                    If (_navList.Contains(recID)) Then
                        _navList.Remove(recID)
                    End If
                    Call Me.InitializeFormData()
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Removes and disposes every card, first setting each card's _isLoaded to False. The outer
    ''' loop repeats the pass until the panel holds no controls.
    ''' </summary>
    Private Sub NotesClearAll()

        On Error Resume Next

        With Me.pnlNotes
            Do While (.Controls.Count > 0)
                For Each ctrl As Control In .Controls
                    If (TypeOf ctrl Is ctrlNote) Then
                        Dim ctrlNote As ctrlNote = ctrl
                        ctrlNote._isLoaded = False
                        .Controls.Remove(ctrlNote)
                        ctrlNote.Dispose()
                        ctrlNote = Nothing
                    End If
                Next
            Loop
            ' Scrolling resets to the top-left so the next layout, which starts at 3,3, lines up
            ' with the view.
            .HorizontalScroll.Value = 0
            .VerticalScroll.Value = 0
        End With

    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click

        Call Me.PrintReport()

    End Sub

    ''' <summary>
    ''' Returns the index in _dtTbl.Rows of the first row whose RecordID equals linkName. It returns
    ''' -1 when there is no table, no match, or an error.
    ''' </summary>
    Private Function FindRecordByName(ByVal linkName As String) As Integer

        Dim ndx As Integer = -1
        Dim rowNdx As Integer = 0

        Try

            If (Not _dtTbl Is Nothing) Then
                For rowNdx = 0 To _dtTbl.Rows.Count - 1
                    If (_dtTbl.Rows(rowNdx).Item(_navFld).ToString = linkName) Then
                        ndx = rowNdx
                        Exit For
                    End If
                Next
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            ndx = -1
        End Try

        Return ndx

    End Function

    ''' <summary>
    ''' Prints the same text that CopyNotesToClipboard produces, in Arial 11. Nothing prints when
    ''' CurrentInformation returns an empty string.
    ''' </summary>
    Private Sub PrintReport()

        Dim report As String = ""
        Dim title As String = _tableName.Replace("_", " ")
        Dim printFont As New Font("Arial", 11, FontStyle.Regular)

        Try
            report = Me.CurrentInformation
            If (report.Length > 0) Then
                ' Wraps the report in a banner: a 70-dash line, the title with underscores as
                ' spaces, another dash line and a blank line.
                report = _dashLine & vbCrLf & title & vbCrLf & _dashLine & vbCrLf & vbCrLf & report & vbCrLf
                Call gPrintText.PrintText(report, printFont, False, "", title, 0, 0)
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyAll.Click

        Call Me.CopyNotesToClipboard()

    End Sub

    ''' <summary>
    ''' Builds the same banner and text as PrintReport, puts it on the clipboard, and beeps to
    ''' confirm.
    ''' </summary>
    Private Sub CopyNotesToClipboard()

        Dim data As String = ""
        Dim setFont As String = ""
        Dim printFont As New Font("Arial", 11, FontStyle.Regular)
        Dim title As String = _tableName.Replace("_", " ")

        Try
            data = Me.CurrentInformation
            If (data.Length > 0) Then
                data = _dashLine & vbCrLf & title & vbCrLf & _dashLine & vbCrLf & vbCrLf & data & vbCrLf
                Call Clipboard.SetText(data)
                Beep()
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Builds plain text for every row in _dtTbl, including rows without a card. Each entry is
    ''' "Name (long date)", a dash line, then the memo. A Note_Date that CDate cannot convert
    ''' throws, and the whole result comes back empty because response is set only after the loop.
    ''' </summary>
    Private Function CurrentInformation() As String

        Dim response As String = ""
        Dim result As String = ""
        Dim record As String = ""
        Dim ndx As Integer = 0

        Try

            If (Not _dtTbl Is Nothing) Then
                With _dtTbl
                    For ndx = 0 To .Rows.Count - 1
                        Dim nDate As String = CDate(.Rows(ndx).Item("Note_Date")).ToLongDateString
                        Dim nMemo As String = .Rows(ndx).Item("Note_Memo").ToString
                        record = .Rows(ndx).Item("Note_Name").ToString & " (" & nDate & ")" & vbCrLf & _dashLine & vbCrLf
                        ' A note with a memo ends with the memo and two line breaks; an empty memo
                        ' gives one line break. One more break then separates the entries.
                        If (nMemo.Length > 0) Then
                            record &= nMemo & vbCrLf & vbCrLf
                        Else
                            record &= vbCrLf
                        End If
                        record &= vbCrLf
                        result &= record
                    Next
                End With
            End If

            response = result

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return response

    End Function

    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click

        If (gUtils.ShowQuestion("This utility will export all records to an external file. Do you want To continue?", "Start Export?")) Then Call ExportThisData()

    End Sub

    ''' <summary>
    ''' Exports _dtTbl through gExcel with the table name as title. The file is opened only when
    ''' exportFile names an existing file after ExportData returns.
    ''' </summary>
    Private Sub ExportThisData()

        Dim exportFile As String = ""
        Dim recordCount As Integer = 0
        Dim title As String = _tableName.Replace("_", " ")
        Dim errMsg As String = ""

        Try

            If (Not _dtTbl Is Nothing) Then
                recordCount = gExcel.ExportData(_dtTbl, exportFile, False, False, False, title)
                If (System.IO.File.Exists(exportFile)) Then
                    gUtils.LaunchFile(exportFile, 0, 0)
                End If

            Else
                errMsg = "There is currently no data To export."
                gUtils.ShowMessage(errMsg, "Export Data")
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click

        ' Opens the import menu at the right edge of the button.
        mnuImport.Show(Me.btnImport, Me.btnImport.Width, 0)

    End Sub

    Private Sub miImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miImport.Click

        If (gUtils.ShowQuestion("This utility will import records from an Excel spreadsheet. Do you want to continue?", "Start Import?")) Then Call Me.ImportThisData()

    End Sub

    Private Sub miDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miDownload.Click

        If (gUtils.ShowQuestion("This utility will download the Excel Import template And save it on your Desktop.  Do you want to continue?", "Start Download?")) Then Call DownloadExcelTemplate()

    End Sub

    ''' <summary>
    ''' The download address is UpdaterPath followed by the template name, saved under the same name
    ''' on the desktop. When the download fails, the message points to the help site instead.
    ''' </summary>
    Private Sub DownloadExcelTemplate()

        Dim webFile As String = gApp.UpdaterPath & _importFile
        Dim saveFile As String = gUtils.MyDesktopFolder & _importFile

        Try
            If (gUtils.DownloadFileFromWeb(webFile, saveFile)) Then
                gUtils.LaunchFile(saveFile, 0, 0)
            Else
                gUtils.ShowMessage("Unable to find the Excel template online.  Please visit our website at " & gApp.AppHelpSite & " And click the download link in the " & _tableName.Replace("_", " ") & " section.", "File Not Found")
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Picks a workbook, remembering the last path, and reads its ImportThis sheet. Columns are
    ''' matched to fields by name, with defaults and type conversion applied. Each row is validated,
    ''' rows whose RecordID is already in _navList are skipped, and the rest are saved as new
    ''' records. The cards are rebuilt only when at least one record was saved.
    ''' </summary>
    Private Sub ImportThisData()

        Dim errMsg As String = ""
        Dim importFile As String = gPrefs.ReadSetting(_tableName, "ImportWorkbook", False)
        Dim xlTbl As DataTable = Nothing
        Dim newTbl As DataTable = Nothing
        Dim result As String = ""
        Dim allFlds() As String = Nothing
        Dim allTypes() As String = Nothing
        Dim xlFlds() As String = Nothing
        Dim allDefaults() As String = Nothing
        Dim sReqd As String = ""
        Dim recCount As Integer = 0

        Dim recNo As Integer = 0
        Dim fldNo As Integer = 0
        Dim xlNo As Integer = 0

        Try

            importFile = gUtils.ShowOpenDialog("Choose Excel Workbook", "*.xlsx", importFile, False)
            If (importFile.Length > 0) Then
                gPrefs.SaveSetting(_tableName, "ImportWorkbook", importFile, False)
                xlTbl = gExcel.ReadSpreadsheet(importFile, _importSheetName, 0, False)

                If (xlTbl IsNot Nothing) Then
                    If (xlTbl.Rows.Count > 0) Then
                        ' Keeps the sheet's column headers for matching against field names.
                        ReDim xlFlds(xlTbl.Columns.Count - 1)
                        For xlNo = 0 To xlTbl.Columns.Count - 1
                            xlFlds(xlNo) = xlTbl.Columns.Item(xlNo).ColumnName
                        Next
                        allFlds = _fNames.Split("|")
                        allTypes = _fTypes.Split("|")
                        allDefaults = _fDefaults.Split("|")
                        'strip x's for the reqd fields, which can either be x or x*, so all that's left is the *
                        sReqd = _fReqs.Replace("x", "")

                        'set up a new DT to add records to
                        newTbl = gData.CreateEmptyTable(_fNames, _fTypes, _tableName, False)

                        'step thru the spreadsheet and add records to the table
                        For xlNo = 0 To xlTbl.Rows.Count - 1
                            gUtils.ShowProgressBar("Record " & (xlNo + 1).ToString & "...")
                            Dim dRow As DataRow
                            dRow = newTbl.NewRow

                            'step thru the fields and enter the value
                            For fldNo = 0 To allFlds.GetUpperBound(0)
                                Dim fldName As String = allFlds(fldNo)
                                Dim rawVal As String = ""
                                Dim defVal As String = ""

                                If (fldName = _keyFld) Then
                                    ' The key field always gets a new unique ID, and any key
                                    ' column in the sheet is ignored.
                                    dRow(allFlds(fldNo)) = gUtils.CreateUniqueID
                                Else
                                    'step thru the xl cols and find a name that matches this field
                                    For recNo = 0 To xlFlds.GetUpperBound(0)
                                        ' Matching ignores case and accepts the field name as-is,
                                        ' with underscores as spaces, or with underscores removed.
                                        ' For Note_Name that means note_name, note name or
                                        ' notename. The first matching column wins.
                                        If (xlFlds(recNo).ToLower = allFlds(fldNo).ToLower Or xlFlds(recNo).ToLower = allFlds(fldNo).ToLower.Replace("_", " ") Or xlFlds(recNo).ToLower = allFlds(fldNo).ToLower.Replace("_", "")) Then
                                            If (xlTbl.Rows.Item(xlNo).Item(xlFlds(recNo)) IsNot Nothing) Then
                                                If (Not xlTbl.Rows.Item(xlNo).Item(xlFlds(recNo)) Is System.DBNull.Value) Then
                                                    rawVal = CStr(xlTbl.Rows.Item(xlNo).Item(xlFlds(recNo)))
                                                End If
                                            End If
                                            ' The default is picked up only when the sheet has a
                                            ' matching column. A field with no column stays empty
                                            ' even if it has a default.
                                            defVal = allDefaults(fldNo).ToString
                                            Exit For
                                        End If
                                    Next
                                    ' A blank or null cell takes the field's default, when one
                                    ' exists.
                                    If (rawVal.Length = 0 And defVal.Length > 0) Then rawVal = defVal

                                    ' Invalid dates become DBNull, and non-numeric text in the
                                    ' integer, big integer and numeric fields becomes 0. Text is
                                    ' cut to 254 characters, then rewritten as a short date if it
                                    ' parses as a date.
                                    Select Case allTypes(fldNo)
                                        Case gData.FLDTYPE_DATE
                                            If (Not IsDate(rawVal)) Then
                                                dRow(allFlds(fldNo)) = System.DBNull.Value
                                            Else
                                                dRow(allFlds(fldNo)) = CDate(rawVal)
                                            End If
                                        Case gData.FLDTYPE_INT
                                            If (Not IsNumeric(rawVal)) Then rawVal = "0"
                                            dRow(allFlds(fldNo)) = CInt(rawVal)
                                        Case gData.FLDTYPE_BIGINT
                                            If (Not IsNumeric(rawVal)) Then rawVal = "0"
                                            dRow(allFlds(fldNo)) = CLng(rawVal)
                                        Case gData.FLDTYPE_NUMERIC
                                            If (Not IsNumeric(rawVal)) Then rawVal = "0"
                                            dRow(allFlds(fldNo)) = CDbl(rawVal)
                                        Case gData.FLDTYPE_VARCHAR
                                            If (rawVal.Length > 254) Then rawVal = rawVal.Substring(0, 254)
                                            If (IsDate(rawVal)) Then
                                                rawVal = CDate(rawVal).ToShortDateString
                                            End If
                                            dRow(allFlds(fldNo)) = rawVal
                                        Case Else
                                            dRow(allFlds(fldNo)) = rawVal
                                    End Select

                                End If
                                ' Checked after each field, so an empty IsActive ends as "Yes"
                                ' wherever that column sits in the field order.
                                If (dRow.Item(_activeFld).ToString.Length = 0) Then dRow(_activeFld) = "Yes"

                            Next

                            'validate this row
                            If (gApp.ValidateRowByTable(dRow, _tableName, _fNames, _fLabels, _fTypes, _fFormats, _fCalcs, sReqd, False)) Then
                                'does this row already exist in this database; if so, do not add it
                                Dim okAdd As Boolean = True
                                ' Rows saved earlier in this same import are not added to
                                ' _navList, so this check does not catch repeated names within the
                                ' sheet.
                                Dim recName As String = dRow(_navFld).ToString
                                If (_navList IsNot Nothing) Then
                                    If (_navList.Contains(recName)) Then
                                        okAdd = False
                                    End If
                                End If

                                If (okAdd) Then
                                    ' Saved as a new record; only saves that report success are
                                    ' counted.
                                    Dim saveRes As Integer = gData.SaveDataRow(dRow, _connString, _tableName, _fNames, _fTypes, True, "", False)
                                    If (saveRes > 0) Then recCount += 1
                                End If
                            End If
                        Next

                        gUtils.ShowProgressBar("")
                        result = FormatNumber(recCount, 0) & " records have been imported."
                    Else
                        result = "No Data imported; there are no data rows in this workbook."
                    End If
                End If
            End If

            'report the result
            If (result.Length > 0) Then Call gUtils.ShowMessage(result, "Import Finished")
            If (recCount > 0) Then Call Me.InitializeFormData()

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            ' The progress bar is hidden even after an error.
            gUtils.ShowProgressBar("")
            xlTbl = Nothing
            newTbl = Nothing
            allFlds = Nothing
            allTypes = Nothing
            xlFlds = Nothing
            allDefaults = Nothing
        End Try

    End Sub

    Private Sub btnWorksheet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWorksheet.Click

        Call Me.ShowWorksheet()

    End Sub

    ''' <summary>
    ''' Rebuilds the cards from the database once the worksheet dialog reports its batch update is
    ''' complete.
    ''' </summary>
    Private Sub _dlgSheet__BatchUpdateComplete() Handles _dlgSheet._BatchUpdateComplete
        Call Me.InitializeFormData()
    End Sub

    ''' <summary>
    ''' Handles the dialog's request to validate and save one row, by key, as new or existing.
    ''' saveOK is set True only when validation passes and the save reports success; otherwise the
    ''' dialog's value is left unchanged.
    ''' </summary>
    Private Sub _dlgSheet__RequestSaveRow(ByRef saveOK As Boolean, ByRef dRow As DataRow, ByVal isNewRecord As Boolean) Handles _dlgSheet._RequestSaveRow
        Try
            If (gApp.ValidateRowByTable(dRow, _tableName, _fNames, _fLabels, _fTypes, _fFormats, _fCalcs, _fReqs, False)) Then
                Dim kID As String = _keyFld & " = '" & dRow(_keyFld).ToString & "'"
                If (gData.SaveDataRow(dRow, _connString, _tableName, _fNames, _fTypes, isNewRecord, kID, False) > 0) Then saveOK = True
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the worksheet dialog on a copy of the rows. It first builds two pipe lists of fields
    ''' to hide from the marker rules below. Any dialog already open is replaced.
    ''' </summary>
    Private Sub ShowWorksheet()

        Dim flds() As String = _fNames.Split("|")
        Dim calcs() As String = _fCalcs.Split("|")
        Dim lbls() As String = _fLabels.Split("|")
        Dim hideFields As String = ""
        Dim showFields As String = ""
        Dim ndx As Integer = 0

        Try

            If (Not _dtTbl Is Nothing) Then

                ' A copy, so edits in the dialog do not change the table behind the cards.
                Dim orderedTbl As DataTable = _dtTbl.Copy

                'apply the filter if any
                If (_dataFilter.Length > 0) Then
                    Dim obj As DataView = orderedTbl.DefaultView
                    obj.RowFilter = _dataFilter
                    orderedTbl = obj.ToTable()
                End If

                If (orderedTbl.Rows.Count > 0) Then

                    'set the fields to hidden on the sheet
                    'hide from gData users: *
                    'hide from all: ^
                    'hide system fields like ID Link and Copy No
                    For ndx = 0 To flds.GetUpperBound(0)
                        Dim hideCtrl As Boolean = False
                        Dim hideView As Boolean = False
                        ' CopyNo always goes in both lists. For other fields, a label ending "^"
                        ' goes only into showFields, and one ending "*" goes into both. The
                        ' @DEFAULT branch resets both flags but runs before the label checks,
                        ' which can override it.
                        If (flds(ndx) = _copyFld) Then
                            hideCtrl = True : hideView = True
                        Else
                            If (calcs(ndx).Length > 0) Then
                                If (calcs(ndx).ToUpper.StartsWith("@DEFAULT")) Then
                                    hideCtrl = False : hideView = False
                                End If
                            End If
                            If (lbls(ndx).EndsWith("^")) Then hideCtrl = False : hideView = True
                            If (lbls(ndx).EndsWith("*")) Then hideCtrl = True : hideView = True
                        End If
                        If (hideCtrl) Then
                            hideFields &= flds(ndx) & "|"
                        End If
                        ' showFields collects the fields with hideView set and is passed as the
                        ' dialog's last argument.
                        If (hideView) Then
                            showFields &= flds(ndx) & "|"
                        End If
                    Next
                    ' A leading pipe is added, so two hidden fields read like |CopyNo|Secret| with
                    ' every name bounded by pipes.
                    If (hideFields.Length > 0) Then hideFields = "|" & hideFields

                    'close any existing instance of the spreadsheet dialog form
                    If (_dlgSheet IsNot Nothing) Then
                        _dlgSheet.Close()
                        _dlgSheet.Dispose()
                        _dlgSheet = Nothing
                    End If
                    _dlgSheet = New dlgWorksheet
                    _dlgSheet.ShowWorksheetData(orderedTbl, _tableName, hideFields, Me._dataFilter, "Edit " & _tableName.Replace("_", " ") & " Data", showFields)

                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            flds = Nothing
            calcs = Nothing
            lbls = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Toggles the gradient's left colour between the preference colour and white. The tooltip
    ''' names the next action, and SaveSettings stores the choice.
    ''' </summary>
    Private Sub btnColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnColor.Click

        On Error Resume Next

        If (_backcolorDark = gPrefs.PrefsFormBackColor) Then
            _backcolorDark = Color.White
            Me.btnColor.ToolTipText = "Enable Custom Color"
        Else
            _backcolorDark = gPrefs.PrefsFormBackColor
            Me.btnColor.ToolTipText = "Clear Custom Color"
        End If
        Me.pnlForm.Refresh()

    End Sub

    Private Sub PaintBackground(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlForm.Paint

        On Error Resume Next

        Dim obj As Graphics = e.Graphics
        ' Paints a horizontal gradient from _backcolorDark at the left to white at the right
        ' across the panel width. A new brush is made and disposed on every paint.
        Dim lG As New Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(Me.pnlForm.Width, 0), _backcolorDark, _backcolorLight)
        obj.FillRectangle(lG, Me.pnlForm.ClientRectangle)
        lG.Dispose()
        lG = Nothing

    End Sub

    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        On Error Resume Next

        ' Repaints on resize because the gradient depends on the panel width; the cards are not
        ' relaid out here.
        Me.pnlForm.Refresh()

    End Sub

    ''' <summary>
    ''' Applies a new form colour only when the custom colour is on, meaning not white, so a user
    ''' who chose white keeps it.
    ''' </summary>
    Friend Sub SetBackgroundColor(ByVal formBackColor As Color)

        On Error Resume Next

        If (_backcolorDark <> Color.White) Then
            'reset the background color on the main form
            _backcolorDark = formBackColor
            Me.pnlForm.Refresh()
        End If

    End Sub
#End Region
End Class
