' A user control that searches text, CSV, Word, RTF, PDF and Excel files under a chosen folder for
' a typed phrase and lists each hit, with its surrounding words, in a grid. InitializeTextSearch
' turns the checked lstTypes entries into extensions and gets a file list from
' ReadAllFilesFromTopfolder. SearchFileForText then reads each file, either directly or through
' Word or Excel automation, and ReadTextFromSection cuts snippets out of the text; the snippets go
' into _dtTbl, which LoadDataIntoGrid binds to the grid. Settings live under _sectionKey through
' gPrefs: ReadSettings must follow SetupInterface, because the checks it restores depend on the
' list items, and SaveSettings runs on close and before each rebuild. Results can be copied, saved
' or printed as the text that CopyDataToClipboard builds.
Option Explicit On

Imports System.Drawing
Imports System.IO
Imports System.Data
Imports System.Data.OleDb
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Information

Friend Class ctrlFileSearch
    Inherits Windows.Forms.UserControl

    Private _wordWrapOn As Boolean = False
    ''' <summary>
    ''' Row height that ResetRowHeight applies to every row; a value of zero or less, such as the -1
    ''' set by the auto menu item, switches the grid to automatic row sizing. Only miRowHt_Click
    ''' saves it as RowHeightCustom.
    ''' </summary>
    Private _defaultRowHt As Integer = 130

    ''' <summary>
    ''' Grid row last entered, or -1 before any row is entered; both row-height menu items do
    ''' nothing while it is -1.
    ''' </summary>
    Private _currentRow As Integer = -1
    Private _currentCol As Integer = -1

    ''' <summary>
    ''' ReadSettings sets _selectionBackClr to LightBlue or to the saved ARGB value before
    ''' SetupDataGrid copies it into the grid, so the initial LightGreen is replaced whenever
    ''' ReadSettings runs.
    ''' </summary>
    Private _selectionBackClr As Color = Color.LightGreen
    Private _selectionForeClr As Color = Color.Black

    ''' <summary>
    ''' Settings section used by every gPrefs read and write in this control.
    ''' </summary>
    Private _sectionKey As String = "FileTextSearch"
    Private _isClosing As Boolean = False
    ''' <summary>
    ''' Set to False while LoadDataIntoGrid rebinds the grid, and back to True once initialisation
    ''' or a load finishes.
    ''' </summary>
    Private _isLoaded As Boolean = False

    Private ReadOnly _myApp As String = My.Application.Info.AssemblyName
    Private ReadOnly _extText As String = ".txt|.csv"
    Private ReadOnly _extWord As String = ".doc|.docx|.rtf|.pdf"
    Private ReadOnly _excExcel As String = ".xls|.xlsx|.xlsm"
    ''' <summary>
    ''' Joins the three extension lists into one pipe-separated string, e.g.
    ''' ".txt|.csv|.doc|.docx|.rtf|.pdf|.xls|.xlsx|.xlsm".
    ''' </summary>
    Private ReadOnly _extAll As String = _extText & "|" & _extWord & "|" & _excExcel
    ''' <summary>
    ''' Display names for the file-type list. InitializeTextSearch reads the text inside each pair
    ''' of parentheses as extensions, and entries starting with Word, Rich Text, PDF or Excel appear
    ''' only when the matching Office application is active. The whole string is also the FileTypes
    ''' default, so on first use every entry is checked.
    ''' </summary>
    Friend _fileExtList As String = "Text (.txt)|Comma-Separated Values (.csv)|Word Documents (.doc, .docx)|" &
        "Rich Text (.rtf)|PDF (.pdf)|Excel Workbooks (.xls, .xlsx, .xlsm)"

    ''' <summary>
    ''' Results table, rebuilt by each search and set to Nothing by the Clear button.
    ''' </summary>
    Private _dtTbl As DataTable = Nothing
    ''' <summary>
    ''' _fldNames and _fldTypes are parallel pipe lists: position i of each describes the same
    ''' column given to gData.CreateEmptyTable. LoadDataIntoGrid shows only File_Path and
    ''' Text_Content, so KeyID stays hidden.
    ''' </summary>
    Private _fldNames As String = "KeyID|File_Path|Text_Content"
    Private _fldTypes As String = "VARCHAR|VARCHAR|VARCHAR"
    Private _textSearchFilter As String = ""

    ''' <summary>
    ''' Left colour of the pnlForm gradient. White means the custom colour is off, and btnColor,
    ''' SaveSettings and SetBackgroundColor all test it against that value.
    ''' </summary>
    Private _backcolorDark As Color = gPrefs.PrefsFormBackColor
    Private _backcolorLight As Color = Color.White

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The order matters: SetupInterface fills lstTypes before ReadSettings checks its items, and
    ''' ReadSettings loads the selection colour before SetupDataGrid copies it. The control is
    ''' hidden during setup, and if any step throws, the error is logged and Me.Show is never
    ''' reached.
    ''' </summary>
    Friend Sub Initializecontrol()
        Try
            Me.Hide()
            Me.DoubleBuffered = True

            ShowMessage("")

            SetupInterface()

            ReadSettings()

            SetupDataGrid()

            _isLoaded = True

            Me.Show()
        Catch ex As Exception
            gLogs.WriteErrorLog(ex.Message, ex.ToString(), False)
        End Try

    End Sub

    Friend Sub UpdateOfficeStatus()

        ' With Resume Next, a failure in one of the three steps does not stop the others from
        ' running.
        On Error Resume Next

        ' Rebuilding clears lstTypes, so the checks are saved first and read back after.
        SaveSettings()
        SetupInterface()
        ReadSettings()

    End Sub

    ''' <summary>
    ''' Rebuilds lstTypes from _fileExtList and skips the Office-based entries whose application is
    ''' not active. Because Sorted is True, items appear alphabetically rather than in _fileExtList
    ''' order; ReadSettings matches items by text, so the order does not matter there. Example: with
    ''' Word inactive and Excel active, the list is Comma-Separated Values, Excel Workbooks, Text.
    ''' </summary>
    Private Sub SetupInterface()

        Dim arrFileExt As String() = _fileExtList.Split("|"c)

        Try
            With lstTypes
                .Items.Clear()
                .Sorted = True
                .CheckOnClick = True

                For K As Integer = 0 To arrFileExt.GetUpperBound(0)
                    If arrFileExt(K).StartsWith("Word") Or
                        arrFileExt(K).StartsWith("Rich Text") Or
                        arrFileExt(K).StartsWith("PDF") Then
                        If gApp.AppWordActive Then
                            .Items.Add(arrFileExt(K))
                        End If

                    ElseIf arrFileExt(K).StartsWith("Excel") Then
                        If gApp.AppExcelActive Then
                            .Items.Add(arrFileExt(K))
                        End If
                    Else
                        .Items.Add(arrFileExt(K))
                    End If
                Next
            End With
        Catch ex As Exception
            gLogs.WriteErrorLog(ex.Message, ex.ToString(), False)
        Finally
            arrFileExt = Nothing
        End Try

    End Sub

    Friend Sub CloseControl()
        ' Settings are saved without letting any error block the closing of the control.
        On Error Resume Next

        SaveSettings()

    End Sub

    Private Sub picHelp_Click(sender As System.Object, e As System.EventArgs) Handles picHelp.Click

        On Error Resume Next

        ' The help topic is chosen by the control's Name.
        gApp.ShowHelpTopic(Me.Name)

    End Sub

    Private Sub SetupDataGrid()

        Try

            ' DoubleBuffered is a protected DataGridView property, so it is reached through
            ' reflection with NonPublic binding; this cuts flicker when many wrapped rows repaint.
            Dim myType As Type = DataGridView1.GetType()
            Dim myProp As PropertyInfo = myType.GetProperty("DoubleBuffered",
                BindingFlags.Instance Or BindingFlags.NonPublic)

            myProp.SetValue(DataGridView1, True, Nothing)

            With DataGridView1

                ' -1 sets every anchor bit (Top, Bottom, Left and Right), so the grid stretches
                ' with the control.
                .Anchor = CType(-1, AnchorStyles)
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
                ' Columns are generated from the bound DataView, which is why LoadDataIntoGrid
                ' configures them by name only after binding.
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

                .Columns.Clear()

                .DefaultCellStyle.WrapMode = DataGridViewTriState.False
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft

                .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize

                .DefaultCellStyle.Font = New Font("Arial", 9.0!, FontStyle.Regular)
                .ColumnHeadersDefaultCellStyle.Font = New Font("Arial", 9.0!, FontStyle.Regular)
                .DefaultCellStyle.ForeColor = Color.Black

                .DefaultCellStyle.BackColor = Color.White
                .DefaultCellStyle.SelectionBackColor = _selectionBackClr
                .DefaultCellStyle.SelectionForeColor = _selectionForeClr

                ' The handlers are attached with AddHandler, so running SetupDataGrid more than
                ' once would attach each handler again; Initializecontrol calls it once.
                AddHandler .DoubleClick, AddressOf DataGridViewDoubleClick
                AddHandler .MouseUp, AddressOf DataGridViewMouseUp

                .BackgroundColor = Color.Silver
                .Visible = True

            End With

        Catch ex As Exception
            gLogs.WriteErrorLog(ex.Message, ex.ToString(), False)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the file named in the File_Path cell of the current row with gUtils.LaunchFile. With
    ''' full-row selection, the current cell's row is the row the user picked; an empty path does
    ''' nothing.
    ''' </summary>
    Friend Sub DataGridViewDoubleClick(sender As Object, e As EventArgs)

        Dim rowIndex As Integer
        Dim showMsg As Boolean = False
        Dim filePath As String = "'"

        Try

            With DataGridView1

                If .CurrentCell IsNot Nothing Then

                    rowIndex = .CurrentCell.RowIndex
                    If rowIndex > -1 Then

                        filePath = .Rows(rowIndex).Cells("File_Path").Value.ToString
                        If filePath.Length > 0 Then
                            gUtils.LaunchFile(filePath, 0, 0)
                        End If
                    End If
                End If
            End With

        Catch ex As Exception
            gLogs.WriteErrorLog(ex.Message, ex.ToString(), False)
        End Try

    End Sub

    ''' <summary>
    ''' Binds _dtTbl's DefaultView with an empty RowFilter, so every row shows, then shows the
    ''' File_Path and Text_Content columns and hides the rest. When _dtTbl is Nothing, the existing
    ''' DataSource is left as it is, so callers clear it first. The Finally block always restores
    ''' the row count label and the cursor, even after an error.
    ''' </summary>
    Private Sub LoadDataIntoGrid()

        Const hiddenFields As String = "|Sender_Email_Address|Subject_Text|"
        Dim gridWd As Integer
        Dim tmpStr As String = ""

        Dim fldName As String = ""
        Dim J As Integer = 0

        Try

            ShowProgressBar(True)

            _isLoaded = False

            With DataGridView1

                ' Each visible column gets half of 95% of the grid width; e.g. a grid 800 wide
                ' gives gridWd 760 and two columns of 380.
                gridWd = CInt(.Width * 0.95)

                gUtils.ScrollGridToFirstColumn(DataGridView1)
                If _dtTbl IsNot Nothing Then
                    Dim dv As DataView = _dtTbl.DefaultView
                    dv.RowFilter = tmpStr
                    .DataSource = dv
                End If

                ' Wrapping and scroll bars are off while the column loop changes widths, so the
                ' grid does not re-measure wrapped rows on each change; both are restored
                ' afterwards.
                .DefaultCellStyle.WrapMode = DataGridViewTriState.False
                .SuspendLayout()

                .ScrollBars = ScrollBars.None

                For J = 0 To .Columns.Count - 1

                    fldName = .Columns(J).Name

                    If fldName = "File_Path" Or fldName = "Text_Content" Then

                        .Columns(fldName).Visible = True
                        .Columns(fldName).HeaderText = fldName.Replace("_", " ")
                        .Columns(fldName).SortMode = DataGridViewColumnSortMode.Automatic
                        .Columns(fldName).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
                        .Columns(fldName).CellTemplate.Style.ForeColor = Color.Black
                        .Columns(fldName).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                        .Columns(fldName).DefaultCellStyle.WrapMode = DataGridViewTriState.True
                        .Columns(fldName).Width = CInt(gridWd / 2)
                        .Columns(fldName).Visible = True
                    Else
                        .Columns(fldName).Visible = False
                    End If

                Next

                .ScrollBars = ScrollBars.Both
                .ResumeLayout()
                .Refresh()
                .DefaultCellStyle.WrapMode = DataGridViewTriState.True

                ' Zero switches to automatic row sizing, so each row grows to fit its newly
                ' wrapped text.
                ResetRowHeight(0)
            End With

        Catch ex As Exception
            gLogs.WriteErrorLog(ex.Message, ex.ToString, False)
        Finally

            _isLoaded = True

            ShowRowCount()
            ShowProgressBar(False)
        End Try

    End Sub

    ''' <summary>
    ''' A right-click opens the mnuCols menu at the pointer, but only when the grid has rows; with
    ''' an empty grid it beeps instead.
    ''' </summary>
    Friend Sub DataGridViewMouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        Try

            If e.Button = Windows.Forms.MouseButtons.Right Then

                If DataGridView1.Rows.Count > 0 Then

                    mnuCols.Show(DataGridView1, e.X, e.Y)

                Else
                    Beep()
                End If
            End If

        Catch ex As Exception
            gLogs.WriteErrorLog(ex.Message, ex.ToString(), False)
        End Try

    End Sub

    ''' <summary>
    ''' Leaves automatic sizing for a fixed height: it takes the saved RowHeightCustom, 100 when
    ''' nothing is saved, and uses the first row's current height instead when that height is
    ''' smaller. Example: saved 150, first row auto-sized to 60, so every row is set to 60. The
    ''' chosen value is stored in _defaultRowHt and then applied.
    ''' </summary>
    Private Sub DisableAutoRowHeight()

        Dim rowHeightCustom As String = ""

        On Error Resume Next

        rowHeightCustom = gPrefs.ReadSetting(_sectionKey, "RowHeightCustom", False)
        If rowHeightCustom.Length = 0 Then rowHeightCustom = "100"

        With DataGridView1

            If .DataSource IsNot Nothing Then
                If .Rows.Count > 0 Then
                    If CInt(rowHeightCustom) > .Rows(0).Height Then
                        rowHeightCustom = .Rows(0).Height.ToString
                    End If
                End If
            End If

            _defaultRowHt = CInt(rowHeightCustom)
            ResetRowHeight(_defaultRowHt)
        End With

    End Sub

    ''' <summary>
    ''' Re-applies the stored height each time the control becomes visible; a value of zero or less
    ''' auto-sizes the rows.
    ''' </summary>
    Private Sub dlgTextSearch_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged

        If Me.Visible Then
            ResetRowHeight(_defaultRowHt)
        End If

    End Sub

    Private Sub DataGridView1_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError

        On Error Resume Next

        ' Cancelling marks the error as handled, so the grid does not show its default error
        ' dialog for a cell value it cannot format.
        e.Cancel = True

    End Sub

    Private Sub DataGridView1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick

        _currentCol = e.ColumnIndex

    End Sub

    Private Sub DataGridView1_RowEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.RowEnter

        _currentRow = e.RowIndex

    End Sub

    ''' <summary>
    ''' Uses the current row's height, which the user may have dragged since rows are resizable, as
    ''' the fixed height for every row, and saves it for later sessions.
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
    ''' Acts as a toggle: from auto mode (-1) it returns to a fixed height through
    ''' DisableAutoRowHeight; otherwise it sets -1 and lets the rows auto-size.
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
    ''' A positive height is applied to every row with auto-sizing off; zero or less switches to
    ''' AllCells auto-sizing. A height taller than the space below the headers is replaced by half
    ''' that space. Example: Height 400 and headers 30 leave 370, so a request of 500 becomes 185.
    ''' </summary>
    Private Sub ResetRowHeight(rowHeight As Integer)

        Dim rowIndex As Integer

        Try

            With DataGridView1

                If rowHeight > 0 Then
                    .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None

                    If rowHeight > .Height - .ColumnHeadersHeight Then
                        rowHeight = CInt((.Height - .ColumnHeadersHeight) / 2)
                    End If

                    For rowIndex = 0 To .Rows.Count - 1
                        With .Rows(rowIndex)
                            .Height = rowHeight
                        End With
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

    Private Sub ReadSettings()

        Dim tmpStr As String = ""
        Dim fileExtList() As String = Nothing
        Dim tmpFileExt As String = ""

        Dim J As Integer = 0

        Try

            ' LightBlue is the default until a saved value replaces it.
            _selectionBackClr = Color.LightBlue
            tmpStr = gPrefs.ReadSetting(_sectionKey, "SelectionBackColor", False)
            If tmpStr.Length > 0 Then

                ' SaveSettings stores the colour as its ToArgb integer, so CInt restores it
                ' exactly.
                _selectionBackClr = Color.FromArgb(CInt(tmpStr))
            End If

            ' FileTypes holds the pipe-joined texts of the checked items. An empty setting,
            ' whether never saved or saved with nothing checked, falls back to the full
            ' _fileExtList, which checks every item.
            tmpStr = gPrefs.ReadSetting(_sectionKey, "FileTypes", False)
            If tmpStr.Length = 0 Then tmpStr = _fileExtList
            fileExtList = tmpStr.Split("|"c)

            ' Office-based names are blanked when their application is inactive, so they cannot
            ' match anything.
            For J = 0 To fileExtList.GetUpperBound(0)
                tmpFileExt = fileExtList(J)

                If tmpFileExt.StartsWith("Word") Or
                    tmpFileExt.StartsWith("Rich Text") Or
                    tmpFileExt.StartsWith("PDF") Then
                    If Not gApp.AppWordActive Then
                        fileExtList(J) = ""
                    End If
                ElseIf tmpFileExt.StartsWith("Excel") Then
                    If Not gApp.AppExcelActive Then
                        fileExtList(J) = ""
                    End If
                End If
            Next

            With lstTypes
                For J = 0 To .Items.Count - 1
                    Dim strVal As String = .Items(J).ToString
                    ' Contains is an exact text match against the saved names, so each list item
                    ' not named in the setting is unchecked.
                    .SetItemChecked(J, fileExtList.Contains(strVal))
                Next

            End With

            tmpStr = gPrefs.ReadSetting(_sectionKey, "TopFolder", False)
            ' A saved top folder is restored only if it still exists on disk.
            If tmpStr.Length > 0 Then
                If System.IO.Directory.Exists(tmpStr) Then
                    txtTopFolder.Text = tmpStr
                End If
            End If

            ' The word count defaults to 5 when the setting is missing or not numeric.
            tmpStr = gPrefs.ReadSetting(_sectionKey, "WordCount", False)
            If tmpStr.Length = 0 Then
                tmpStr = "5"
            Else
                If Not IsNumeric(tmpStr) Then tmpStr = "5"
            End If
            txtNum.Text = tmpStr

            ' Stored as "1" or "0"; subfolders are included when nothing has been saved yet.
            tmpStr = gPrefs.ReadSetting(_sectionKey, "IncludeSubFolders", False)
            If tmpStr.Length = 0 Then tmpStr = "1"
            chkSubFolders.Checked = (tmpStr = "1")

            ' "1" selects the preferences form colour for the gradient, anything else plain white;
            ' a missing value counts as "1".
            tmpStr = gPrefs.ReadSetting(_sectionKey, "BackgroundColor", False)
            If tmpStr.Length = 0 Then tmpStr = "1"
            If tmpStr = "1" Then
                _backcolorDark = gPrefs.PrefsFormBackColor
            Else
                _backcolorDark = Color.White
            End If

            pnlForm.Refresh()

        Catch ex As Exception
            gLogs.WriteErrorLog(ex.Message, ex.ToString(), False)
        Finally
            fileExtList = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Writes the same keys that ReadSettings reads, using the same encodings.
    ''' </summary>
    Private Sub SaveSettings()

        Dim allTypes As String = ""

        Try

            allTypes = _selectionBackClr.ToArgb.ToString
            gPrefs.SaveSetting(_sectionKey, "SelectionBackColor", allTypes, False)

            allTypes = ""
            With Me.lstTypes
                ' Checked items are joined with pipes and the trailing pipe is trimmed, e.g.
                ' checking PDF and Text in the sorted list stores "PDF (.pdf)|Text (.txt)".
                For K As Integer = 0 To .CheckedItems.Count - 1
                    Dim strVal As String = .CheckedItems(K).ToString
                    allTypes &= strVal & "|"
                Next
            End With

            allTypes = allTypes.TrimEnd("|"c)
            gPrefs.SaveSetting(_sectionKey, "FileTypes", allTypes, False)

            ' The word count is stored exactly as typed; ReadSettings replaces a non-numeric value
            ' with 5.
            gPrefs.SaveSetting(_sectionKey, "WordCount", txtNum.Text, False)
            gPrefs.SaveSetting(_sectionKey, "TopFolder", txtTopFolder.Text, False)

            allTypes = "0"
            If chkSubFolders.Checked Then allTypes = "1"
            gPrefs.SaveSetting(_sectionKey, "IncludeSubFolders", allTypes, False)

            allTypes = "0"
            ' "1" when the gradient currently uses the preferences colour, that is, when the
            ' custom colour is on.
            If _backcolorDark = gPrefs.PrefsFormBackColor Then allTypes = "1"
            gPrefs.SaveSetting(_sectionKey, "BackgroundColor", allTypes, False)

        Catch ex As Exception
            gLogs.WriteErrorLog(ex.Message, ex.ToString(), False)
        End Try

    End Sub

    ''' <summary>
    ''' Empty text hides the label. ConcatenateSearchCriteria reads the label text, so the message a
    ''' search leaves here becomes the header of copied and printed results.
    ''' </summary>
    Private Sub ShowMessage(messageText As String)

        On Error Resume Next

        If messageText.Length > 0 Then
            Me.lblSearchText.Text = messageText
            Me.lblSearchText.Visible = True
        Else
            Me.lblSearchText.Text = ""
            Me.lblSearchText.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Only switches between the wait cursor and the default cursor; the status message is shown
    ''' separately through gUtils.ShowProgressBar.
    ''' </summary>
    Private Sub ShowProgressBar(runIt As Boolean)

        If runIt Then
            Me.Cursor = Cursors.WaitCursor
        Else
            Me.Cursor = Cursors.Default
        End If

    End Sub

    Private Sub ShowRowCount()

        Dim tmpStr As String = ""

        On Error Resume Next

        tmpStr = DataGridView1.Rows.Count.ToString
        ' FormatNumber with zero decimals adds the culture's digit grouping, e.g. 1234 appears as
        ' "1,234" under a US culture.
        lblCount.Text = "Count = " & FormatNumber(tmpStr, 0)

    End Sub

    ''' <summary>
    ''' Setting both _dtTbl and DataSource to Nothing makes LoadDataIntoGrid skip its rebind and
    ''' leaves an empty grid, so the count shows 0.
    ''' </summary>
    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click

        ShowMessage("")

        _dtTbl = Nothing
        gUtils.ScrollGridToFirstColumn(DataGridView1)
        DataGridView1.DataSource = Nothing

        LoadDataIntoGrid()

    End Sub

    Private Sub miSelColor_Click(sender As Object, e As EventArgs) Handles miSelColor.Click

        Dim selClr As Color = _selectionBackClr

        ' The new selection colour takes effect at once and is persisted by the next SaveSettings.
        selClr = gUtils.ShowColorDialog(selClr, True)
        _selectionBackClr = selClr

        DataGridView1.DefaultCellStyle.SelectionBackColor = _selectionBackClr
        DataGridView1.Refresh()

    End Sub

    ''' <summary>
    ''' Copies the current row's file path to the clipboard and beeps to confirm; an empty path
    ''' copies nothing.
    ''' </summary>
    Private Sub miCopyPath_Click(sender As Object, e As EventArgs) Handles miCopyPath.Click

        Dim rowIndex As Integer
        Dim filePath As String = ""

        Try

            With DataGridView1

                If .CurrentCell IsNot Nothing Then

                    rowIndex = .CurrentCell.RowIndex
                    If rowIndex > -1 Then

                        filePath = .Rows(rowIndex).Cells("File_Path").Value.ToString
                        If filePath.Length > 0 Then
                            My.Computer.Clipboard.SetText(filePath)
                            Beep()
                        End If
                    End If
                End If
            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub btnStart_Click(sender As Object, e As EventArgs) Handles btnStart.Click

        InitializeTextSearch()

    End Sub

    ''' <summary>
    ''' Runs one search end to end. InputBox returns an empty string on cancel, so cancelling does
    ''' nothing. The search text is saved before the folder and type checks, so it is remembered
    ''' even if the search stops there. Every file that matches adds one row per snippet, and the
    ''' grid is reloaded even when nothing was found.
    ''' </summary>
    Friend Sub InitializeTextSearch()

        Dim bodyText As String = ""
        Dim folderPath As String = ""
        Dim arrFileExt As String() = Nothing
        Dim arrFileListCsv As New List(Of String)
        Dim arrFileList As New ArrayList
        Dim arrAllFiles As New ArrayList

        Dim numWords As Integer = 0
        Dim tmpStr As String = ""
        Dim J As Integer = 0
        Dim K As Integer = 0

        Try

            ShowMessage("New Search")
            Dim lastSearchText As String = gPrefs.ReadSetting(_sectionKey, "LastSearchTextGrid", False)
            Dim textToSearchFor As String = InputBox("Enter the text to search for (NOT Case-Sensitive):",
                "Text Search", lastSearchText)

            If textToSearchFor.Length > 0 Then

                gPrefs.SaveSetting(_sectionKey, "LastSearchTextGrid", textToSearchFor, False)

                folderPath = txtTopFolder.Text
                If folderPath.Length = 0 Then
                    gUtils.ShowMessage("Please click the 'Browse' button and choose the folder in which " &
                        "to start the search.", "No Folder Path Selected")
                    Exit Sub
                End If

                If lstTypes.CheckedItems.Count = 0 Then
                    gUtils.ShowMessage("Please select at least ONE type of file to search.",
                        "No File Info")
                    Exit Sub
                End If

                ' Extensions come from the text between the parentheses: "Word Documents (.doc,
                ' .docx)" becomes ".doc, .docx" and then ".doc" and ".docx", while "Text (.txt)"
                ' becomes ".txt". All are lower-cased to match the comparison in
                ' ReadAllFilesFromTopfolder.
                For K = 0 To lstTypes.CheckedItems.Count - 1
                    tmpStr = lstTypes.CheckedItems.Item(K).ToString
                    tmpStr = tmpStr.Substring(tmpStr.IndexOf("(") + 1)
                    tmpStr = tmpStr.TrimEnd(CChar(")"))
                    If tmpStr.Contains(",") Then

                        Dim strExtensions() As String = tmpStr.Split(CChar(","))
                        For Each fileExt As String In strExtensions
                            fileExt = fileExt.Trim
                            If Not arrFileListCsv.Contains(fileExt) Then
                                arrFileListCsv.Add(fileExt.ToLower)
                            End If
                        Next

                        strExtensions = Nothing

                    Else
                        If Not arrFileListCsv.Contains(tmpStr) Then
                            arrFileListCsv.Add(tmpStr.ToLower)
                        End If
                    End If
                Next

                ' An empty or non-numeric word count is reset to 5 on screen before use; the same
                ' count sets the words kept both before and after each hit.
                If Me.txtNum.Text.Length > 0 Then
                    If Not IsNumeric(txtNum.Text) Then
                        txtNum.Text = "5"
                    End If
                Else
                    txtNum.Text = "5"
                End If

                numWords = CInt(txtNum.Text)
                ShowProgressBar(True)

                tmpStr = "Search Text = '" & textToSearchFor & "' in " &
                    folderPath

                ShowMessage(tmpStr)

                arrAllFiles.Clear()
                arrAllFiles = ReadAllFilesFromTopfolder(folderPath, arrFileListCsv)

                Dim arrFieldNames() As String = _fldNames.Split("|"c)
                Dim arrFieldTypes() As String = _fldTypes.Split("|"c)

                ' Column names and types come from the parallel lists, e.g. KeyID as VARCHAR.
                _dtTbl = gData.CreateEmptyTable(arrFieldNames, arrFieldTypes, "Search_Results", False)
                If _dtTbl IsNot Nothing Then

                    If arrAllFiles.Count > 0 Then

                        arrAllFiles.Sort()

                        For J = 0 To arrAllFiles.Count - 1

                            gUtils.ShowProgressBar("Checking " & arrAllFiles.Item(J) & "...")

                            ' A file with no hits returns an empty list and adds no rows.
                            Dim foundText As List(Of String) = SearchFileForText(CStr(arrAllFiles.Item(J)), textToSearchFor,
                                numWords)

                            If foundText IsNot Nothing Then
                                If foundText.Count > 0 Then
                                    For K = 0 To foundText.Count - 1
                                        Dim dtRow As DataRow = _dtTbl.NewRow()

                                        ' Each snippet row gets its own generated key, so two
                                        ' identical snippets from one file can both be stored.
                                        dtRow.Item("KeyID") = gUtils.CreateUniqueID()
                                        dtRow.Item("File_Path") = arrAllFiles.Item(J)
                                        dtRow.Item("Text_Content") = foundText.Item(K)

                                        _dtTbl.Rows.Add(dtRow)
                                    Next
                                End If
                            End If
                        Next
                    End If
                End If
                gUtils.ShowProgressBar("")

                LoadDataIntoGrid()

                arrFieldNames = Nothing
                arrFieldTypes = Nothing
            End If

        Catch ex As Exception
            gLogs.WriteErrorLog("InitializeTextSearch" & vbCrLf & ex.Message, ex.ToString, True)
        Finally
            ' Runs on every exit, including the early Exit Sub paths, so no stale status message
            ' remains.
            gUtils.ShowProgressBar("")

            arrFileExt = Nothing
            arrFileListCsv = Nothing
            arrFileList = Nothing
            arrAllFiles = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Uses gUtils.ReadDirectoryAndSubFolders to fill arrFileList with folder paths, then keeps
    ''' each file directly inside those folders whose lower-cased extension is in fileExtList.
    ''' Path.GetExtension includes the dot, which is the ".txt" form InitializeTextSearch builds.
    ''' Duplicate paths are skipped and the result is sorted. An empty folder path or a failed
    ''' folder read returns an empty list, and after an error the files gathered so far are
    ''' returned.
    ''' </summary>
    Private Function ReadAllFilesFromTopfolder(folderToSearch As String, fileExtList As List(Of String)) _
        As ArrayList

        Dim fullFileArray() As String = Nothing
        Dim arrFileList As New ArrayList
        Dim arrAllFiles As New ArrayList

        Dim searchSubFolders As Boolean = chkSubFolders.Checked
        Dim tmpFilePath As String = ""

        Dim K As Integer = 0
        Dim J As Integer = 0

        Try

            If Not folderToSearch.Length > 0 Then Exit Try

            arrAllFiles.Clear()
            If Not gUtils.ReadDirectoryAndSubFolders(arrFileList, folderToSearch, searchSubFolders) _
                Then Exit Try

            For K = 0 To arrFileList.Count - 1
                If Not arrFileList.Item(K).ToString.Length > 0 Then
                    Continue For
                End If

                ShowProgressBar(True)

                ' GetFiles lists only the files directly inside this folder; subfolders are
                ' covered by their own entries in arrFileList.
                fullFileArray = Directory.GetFiles(arrFileList.Item(K).ToString)

                If fullFileArray Is Nothing Then
                    Continue For
                End If

                For J = 0 To fullFileArray.GetUpperBound(0)

                    tmpFilePath = fullFileArray(J)
                    If Not tmpFilePath.Length > 0 Then
                        Continue For
                    End If

                    If arrAllFiles.Contains(tmpFilePath) Then
                        Continue For
                    End If

                    Dim tmpFileExt As String = ""
                    tmpFileExt = Path.GetExtension(tmpFilePath)
                    If fileExtList.Contains(tmpFileExt.ToLower) Then
                        arrAllFiles.Add(tmpFilePath)
                    End If
                Next
            Next

            If arrAllFiles.Count > 0 Then
                arrAllFiles.Sort()
            End If

        Catch ex As Exception
            gLogs.WriteErrorLog("ReadAllFilesFromTopfolder" & vbCrLf & ex.Message, ex.ToString(), False)
        Finally
            fullFileArray = Nothing
            arrFileList.Clear()

            ShowProgressBar(False)
        End Try

        Return arrAllFiles

    End Function

    ''' <summary>
    ''' Dispatches on the lower-cased extension. Text and CSV files are read whole, Word, RTF and
    ''' PDF files are read through Word, and workbooks are read row by row through Excel. An unknown
    ''' extension, an empty name or any error gives an empty list rather than Nothing, so the caller
    ''' can always test Count.
    ''' </summary>
    Friend Function SearchFileForText(fileName As String, textToFind As String,
            surroundingWords As Integer) As List(Of String)

        Dim returnArr As New List(Of String)
        Dim allText As String = ""
        Dim fileExt As String = ""
        Dim J, K As Integer

        Try

            If fileName.Length > 0 Then
                ShowProgressBar(True)

                fileExt = Path.GetExtension(fileName)

                Select Case fileExt.ToLower

                    Case ".txt", ".csv"
                        allText = File.ReadAllText(fileName)
                        If allText.Length > 0 Then
                            returnArr = ReadTextFromSection(allText, textToFind, surroundingWords,
                                surroundingWords)
                        End If

                    Case ".doc", ".docx", ".rtf", ".pdf"
                        allText = ReadTextFromWordDoc(fileName)
                        If allText.Length > 0 Then
                            returnArr = ReadTextFromSection(allText, textToFind, surroundingWords,
                                surroundingWords)
                        End If

                    ' Each Excel line is "sheet|cell|cell…". The part before the first pipe is the
                    ' sheet name, which prefixes every snippet from that row, e.g. "Sheet1: total
                    ' due now". The rest keeps its pipes, and since words are split only on
                    ' spaces, "a|b" counts as one word.
                    Case ".xls", ".xlsx", ".xlsm"
                        Dim allLines As List(Of String) = Nothing
                        allLines = ReadTextFromExcel(fileName)
                        If allLines.Count > 0 Then
                            For K = 0 To allLines.Count - 1
                                If allLines.Item(K).Length > 0 Then
                                    If allLines.Item(K).Contains("|") Then
                                        Dim filePath As String = allLines.Item(K).Substring(
                                            0, allLines.Item(K).IndexOf("|"))
                                        Dim cellText As String = allLines.Item(K).Substring(
                                            allLines.Item(K).IndexOf("|") + 1)

                                        Dim altArr As List(Of String) = ReadTextFromSection(cellText,
                                            textToFind, surroundingWords, surroundingWords)
                                        If altArr IsNot Nothing Then
                                            If altArr.Count > 0 Then
                                                For J = 0 To altArr.Count - 1
                                                    returnArr.Add(filePath & ": " & altArr.Item(J))
                                                Next
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                        End If

                    Case Else
                        returnArr = New List(Of String)

                End Select
            End If

        Catch ex As Exception
            returnArr = New List(Of String)
            gLogs.WriteToLog(ex, False, "")
            ShowProgressBar(False)
        End Try

        Return returnArr

    End Function

    ''' <summary>
    ''' Splits the text into lines, then lines into space-separated words. Each word that contains
    ''' the search text, ignoring case, produces a snippet of up to wordsBefore words before it and
    ''' wordsAfter words after it, clamped to the line. Example: "a b c d e f g", a hit on "d" (K=3)
    ''' and 2 words each side give indices 1 to 5, which is "b c d e f". A repeated snippet is
    ''' dropped. A line with no spaces is added whole when it contains the text, without that
    ''' duplicate check.
    ''' </summary>
    Private Function ReadTextFromSection(sectionText As String, textToFind As String,
            Optional wordsBefore As Integer = 0, Optional wordsAfter As Integer = 0) As List(Of String)

        Dim returnArr As New List(Of String)
        Dim existingText As String = sectionText

        Dim wordArr() As String = Nothing
        Dim lineArr() As String = Nothing
        Dim tmpText As String = ""
        Dim lineDivider As String = ""

        Dim J As Integer = 0
        Dim K As Integer = 0
        Dim L As Integer = 0

        Try

            ' The divider is chosen by preference: CR+LF first, then a lone CR, then a lone LF;
            ' text with none of these is treated as a single line.
            If sectionText.Contains(vbCrLf) Then
                lineDivider = vbCrLf
            ElseIf sectionText.Contains(vbCr) Then
                lineDivider = vbCr
            ElseIf sectionText.Contains(vbLf) Then
                lineDivider = vbLf
            End If

            If lineDivider.Length > 0 Then
                lineArr = sectionText.Split(CChar(lineDivider))
            Else
                ReDim lineArr(0)
                lineArr(0) = sectionText
            End If

            For J = 0 To lineArr.GetUpperBound(0)

                If lineArr(J).Contains(" ") Then

                    wordArr = lineArr(J).Split(" "c)

                    For K = 0 To wordArr.GetUpperBound(0)
                        ' Consecutive spaces leave empty entries in the split, and those entries
                        ' are skipped.
                        If wordArr(K).Length = 0 Then Continue For

                        If wordArr(K).ToLower.Contains(textToFind.ToLower) Then
                            Dim beforeNum As Integer = K - wordsBefore
                            Dim afterNum As Integer = K + wordsAfter
                            If beforeNum < 0 Then beforeNum = 0
                            If afterNum > wordArr.GetUpperBound(0) Then afterNum = wordArr.GetUpperBound(0)

                            tmpText = ""
                            For L = beforeNum To afterNum
                                tmpText &= wordArr(L) & " "
                            Next
                            tmpText = tmpText.Trim

                            If tmpText.Length > 0 Then
                                If Not returnArr.Contains(tmpText) Then
                                    returnArr.Add(tmpText)
                                End If
                            End If
                        End If
                    Next
                Else
                    If lineArr(J).ToLower.Contains(textToFind.ToLower) Then
                        returnArr.Add(lineArr(J))
                    End If
                End If
            Next

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
            returnArr = New List(Of String)
        Finally
            wordArr = Nothing
            lineArr = Nothing
        End Try

        Return returnArr

    End Function

    ''' <summary>
    ''' Opens the document in a hidden, late-bound Word instance and returns the whole body as a
    ''' single string. Resume Next lets any failing step continue, so a file that will not open
    ''' leaves fileObj as Nothing and returns an empty string.
    ''' </summary>
    Private Function ReadTextFromWordDoc(filePath As String, Optional textToFind As String = "",
            Optional additionalCharsBefore As Integer = 0, Optional additionalCharsAfter As Integer = 0) _
            As String

        Dim allText As String = ""

        On Error Resume Next

        Dim K As Integer = 0
        Dim appWd As Object = Nothing

        appWd = CreateObject("word.application")
        appWd.Application.ScreenUpdating = False
        appWd.application.Visible = False

        Dim fileObj As Object = Nothing

        fileObj = appWd.Documents.Open(FileName:=filePath, ConfirmConversions:=False,
            ReadOnly:=False, AddToRecentFiles:=False, PasswordDocument:="",
            PasswordTemplate:="", Revert:=False, WritePasswordDocument:="",
            WritePasswordTemplate:="", Format:=0, XMLTransform:="")

        If fileObj IsNot Nothing Then

            ' Top of -3000 keeps the Word window off screen while the document is processed.
            appWd.WindowState = 0
            appWd.Top = -3000
            appWd.Application.Visible = False

            For K = 1 To fileObj.Tables.Count
                ' Tables become space-separated text so their cell contents split into words like
                ' the rest of the body; each conversion takes its table out of Tables, so Tables(1)
                ' is always the next. The document is closed below unsaved, keeping the file's tables.
                fileObj.Tables(1).ConvertToText(" ", True)
            Next K

            allText = CStr(fileObj.Content.Text)
            ' Closing with False discards changes, including the table conversions made above.
            fileObj.Close(False)
            fileObj = Nothing

            appWd.Application.ScreenUpdating = True
            appWd.Top = 0
            appWd.Quit()

            If appWd IsNot Nothing Then
                ' Releasing the COM reference and forcing a collection lets the Word process end
                ' after Quit.
                Marshal.ReleaseComObject(appWd)
                GC.Collect()
            End If
        End If

        Return allText

    End Function

    ''' <summary>
    ''' Returns one string per row of each worksheet's used range: the sheet name, then each
    ''' non-empty cell value, all joined with pipes. Example: a row on Sheet1 holding "x", an empty
    ''' cell and "y" gives "Sheet1|x|y", so empty cells leave no gap. If Excel cannot be created,
    ''' the function exits with Nothing, and SearchFileForText's error handling then yields no
    ''' matches.
    ''' </summary>
    Private Function ReadTextFromExcel(spreadsheetPath As String) As List(Of String)

        On Error Resume Next

        Dim returnArr As New List(Of String)
        Dim xlsArray(,) As Object = Nothing
        Dim objExcel As Object = Nothing

        objExcel = CreateObject("excel.application")
        If objExcel Is Nothing Then
            Exit Function
        End If

        ' Turning off alerts and link updates stops the open from waiting on prompts in the hidden
        ' instance; these settings are restored before Quit.
        objExcel.DisplayAlerts = False
        objExcel.ScreenUpdating = False
        objExcel.Visible = False
        objExcel.AskToUpdateLinks = False

        Dim wbkMon As Object
        Dim wshStn As Object
        Dim rngCol As Object
        Dim arrRow, rngRow, arrCol As Object
        Dim sheetName As String = ""

        Dim J As Integer = 0
        Dim K As Integer = 0
        Dim rowCount As Integer = 0
        Dim tmpRowStr As String = ""

        wbkMon = objExcel.Workbooks.Open(spreadsheetPath)
        For J = 1 To wbkMon.Worksheets.Count

            wshStn = wbkMon.Worksheets(J)
            If wshStn IsNot Nothing Then

                wshStn = wbkMon.Worksheets(J)
                sheetName = wshStn.Name

                wshStn.UsedRange.Cells.UnMerg()
                rngRow = wshStn.UsedRange

                rngRow.Select()
                rowCount = rngRow.Rows.Count
                K = rngRow.Columns.Count

                ReDim xlsArray(rowCount, K)
                xlsArray = rngRow.Value(10)

                If xlsArray IsNot Nothing Then

                    For L As Integer = 0 To xlsArray.GetUpperBound(0)
                        tmpRowStr = sheetName & "|"

                        For M As Integer = 0 To xlsArray.GetUpperBound(1)
                            If xlsArray(L, M) IsNot Nothing Then
                                tmpRowStr &= xlsArray(L, M).ToString & "|"
                            End If
                        Next

                        ' Removes the trailing pipe; a row with no values leaves just the sheet
                        ' name.
                        tmpRowStr = tmpRowStr.Substring(0, tmpRowStr.Length - 1)
                        returnArr.Add(tmpRowStr)
                    Next
                End If
                xlsArray = Nothing

                xlsArray = Nothing
                Marshal.ReleaseComObject(rngRow)
                Marshal.ReleaseComObject(wshStn)
                GC.Collect()    'force final cleanup of all released resources
            End If
        Next
        ' The workbook is closed without saving, then the workbook and Excel references are
        ' released so the process can end.
        wbkMon.Close(SaveChanges:=False)

        If wbkMon IsNot Nothing Then
            Marshal.ReleaseComObject(wbkMon)
            GC.Collect()    'force final cleanup of all released resources
        End If

        If objExcel IsNot Nothing Then

            objExcel.DisplayAlerts = True
            objExcel.ScreenUpdating = True
            objExcel.AskToUpdateLinks = True
            objExcel.Quit()
            Marshal.ReleaseComObject(objExcel)
            objExcel = Nothing
            GC.Collect()    'force final cleanup of all released resources
        End If

        Return returnArr

    End Function

    ''' <summary>
    ''' Builds the export text rather than touching the clipboard; copy, save and print all use it.
    ''' Each grid row gives "FILE: path", its snippet, then a blank line, 30 dashes and another
    ''' blank line. Rows with an empty path or snippet are left out. Rows come from the grid, so the
    ''' output follows its current sort order.
    ''' </summary>
    Private Function CopyDataToClipboard() As String

        Dim clipText As String = ""
        Dim divider As String = vbCrLf & vbCrLf & StrDup(30, "-") & vbCrLf & vbCrLf

        Dim filePath As String = ""
        Dim fileText As String = ""

        Dim J As Integer = 0

        Try

            With DataGridView1

                If .Rows.Count > 0 Then

                    For J = 0 To .Rows.Count - 1
                        filePath = .Rows(J).Cells("File_Path").Value.ToString
                        fileText = .Rows(J).Cells("Text_Content").Value.ToString
                        If filePath.Length > 0 And
                            fileText.Length > 0 Then
                            clipText &= "FILE: " & filePath & vbCrLf & fileText & divider
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            clipText = ""
        End Try

        Return clipText

    End Function

    ''' <summary>
    ''' The rule of "=" is as long as the label text, capped at 80, e.g. a 25-character label gets
    ''' 25 signs. The subfolder line reflects the checkbox when the text is copied, which may differ
    ''' from the state at search time.
    ''' </summary>
    Private Function ConcatenateSearchCriteria() As String

        Dim searchCriteria As String = ""

        Dim lineLength As Integer = lblSearchText.Text.Length

        Try

            If lineLength > 80 Then lineLength = 80

            searchCriteria = StrDup(lineLength, "=") & vbCrLf
            searchCriteria &= lblSearchText.Text & vbCrLf
            If chkSubFolders.Checked Then
                searchCriteria &= "Search Includes SubFolders" & vbCrLf
            Else
                searchCriteria &= "Search DOES NOT Includes SubFolders" & vbCrLf
            End If

            searchCriteria &= StrDup(lineLength, "=") & vbCrLf & vbCrLf

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return searchCriteria

    End Function

    Private Sub btnCopy_Click(sender As Object, e As EventArgs) Handles btnCopy.Click

        Dim clipText As String = CopyDataToClipboard()

        Try

            ' The criteria header is added, and anything copied, only when there are results to
            ' copy.
            If clipText.Length > 0 Then

                Dim searchCriteria As String = ConcatenateSearchCriteria()
                clipText = searchCriteria & clipText

                My.Computer.Clipboard.SetText(clipText)
                Beep()
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' The dialog starts from the saved LastFilePath. Cancelling returns an empty path, and then
    ''' nothing is written; an empty result list writes nothing as well.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click

        Dim lastFilePath As String = gPrefs.ReadSetting(_sectionKey, "LastFilePath", False)
        Dim filePath As String = gUtils.ShowSaveDialog("Save Results As...", "*.txt", lastFilePath, "", True, "")

        Dim clipText As String = ""

        Try

            If filePath.Length > 0 Then
                clipText = CopyDataToClipboard()
                If clipText.Length > 0 Then

                    ' The save dialog has asked before an existing file is replaced. Unlike copy
                    ' and print, no search-criteria header is written.
                    File.WriteAllText(filePath, clipText)
                    Beep()
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click

        Dim clipText As String = CopyDataToClipboard()
        Dim titleStr As String = "Search Results"

        Try

            If clipText.Length > 0 Then

                Dim searchCriteria As String = ConcatenateSearchCriteria()
                clipText = searchCriteria & clipText

                ' A monospaced font keeps the dash and "=" rules the same width as the text lines
                ' they frame.
                Dim printFont As Font = New Font("Courier New", 9, FontStyle.Regular)

                gPrintText.PrintText(clipText, printFont, False, "", titleStr, 0, 0)
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click

        On Error Resume Next

        ' The folder dialog opens at the current folder, and cancelling (an empty result) keeps
        ' the old path.
        Dim scriptLoc As String = gUtils.ShowOpenFolder("Select A Folder", txtTopFolder.Text)
        If scriptLoc.Length > 0 Then
            txtTopFolder.Text = scriptLoc
        End If

    End Sub

    ''' <summary>
    ''' Toggles the gradient between the preferences colour and plain white; the tooltip names what
    ''' the next click will do.
    ''' </summary>
    Private Sub btnColor_Click(sender As Object, e As EventArgs) Handles btnColor.Click

        On Error Resume Next

        If _backcolorDark = gPrefs.PrefsFormBackColor Then
            _backcolorDark = Color.White
            btnColor.ToolTipText = "Enable Custom Color"
        Else
            _backcolorDark = gPrefs.PrefsFormBackColor
            btnColor.ToolTipText = "Clear Custom Color"
        End If

        Me.pnlForm.Refresh()

    End Sub

    ''' <summary>
    ''' Fills the panel with a horizontal gradient from _backcolorDark at the left edge to white at
    ''' the right edge, a plain white panel when the custom colour is off. A new brush is made and
    ''' disposed on each paint.
    ''' </summary>
    Private Sub PaintBackground(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles pnlForm.Paint

        On Error Resume Next

        Dim g1 As Graphics = e.Graphics
        Dim b As Drawing2D.LinearGradientBrush = New Drawing2D.LinearGradientBrush(
                New Point(0, 0), New Point(pnlForm.Width, 0), _backcolorDark,
                _backcolorLight)
        g1.FillRectangle(b, pnlForm.ClientRectangle)
        b.Dispose()

    End Sub

    Private Sub Me_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        On Error Resume Next

        ' The gradient spans the panel's width, so a resize must repaint it.
        pnlForm.Refresh()

    End Sub

    ''' <summary>
    ''' Applies a new preferences colour only while the custom colour is on; a white background,
    ''' meaning custom colour off, is left alone.
    ''' </summary>
    Friend Sub SetBackgroundColor(formBackColor As Color)

        On Error Resume Next

        If _backcolorDark <> Color.White Then
            _backcolorDark = formBackColor
            pnlForm.Refresh()
        End If

    End Sub

End Class
