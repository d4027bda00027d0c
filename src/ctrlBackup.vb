' Keeps named backup and sync projects as rows of a database table and copies newer or missing
' files between pairs of folders. InitializeControl reads the field schema, checks the table,
' loads every row into _dtTbl and fills the Project_Name combo. ShowSelectedProject then turns the
' chosen row into the direction checkboxes and the lstSync lines of the form "source <<-->>
' target". Every edit sets _isChanged, which EnableSyncButtons uses to enable Save and to report
' to fMain; AddEditRow writes the screen back to the row and the database. RunSyncFolders passes
' each checked line through ValidateInput, ReadAllSubFolders and SyncFolderToFolder in one or both
' directions.
Imports System.IO
Imports GalneTec.gData
Imports GalneTec.gDialogs
Imports GalneTec.gLogs
Imports GalneTec.gPrefs
Imports GalneTec.gPrintText
Imports GalneTec.gUtils

''' <summary>
''' InitializeControl must run before the control is used, and CloseControl when it is left, so that
''' pending edits and the colour and last-project settings are written.
''' </summary>
Friend Class ctrlBackup

    ''' <summary>
    ''' Read once from the assembly information when the control is created.
    ''' </summary>
    Private _myAppName As String = My.Application.Info.AssemblyName
    ''' <summary>
    ''' Stays False until InitializeControl finishes, so EnableSyncButtons does not call fMain while
    ''' the form is still being filled.
    ''' </summary>
    Private _isLoaded As Boolean = False
    Private _isRunning As Boolean = False
    Private _isClosing As Boolean = False

    'variables for settings
    Private _section As String = "Backup-Sync"
    ''' <summary>
    ''' Separates the mapping lines stored in the Mapping_Info column. ShowSelectedProject replaces
    ''' it with a pipe before splitting, so stored mapping text is split on pipes as well.
    ''' </summary>
    Private _lineDelim As String = "###^$^###"

    'Variables for database
    Private _dtTbl As DataTable = Nothing
    ''' <summary>
    ''' Filled only when gApp.VerifyDefaultDatabase succeeds, and then used for every read, save and
    ''' delete against the table.
    ''' </summary>
    Private _connString As String = ""
    Private _tblName As String = gApp.TBL_BACKUP
    ''' <summary>
    ''' The next four strings are pipe-delimited lists copied from the schema helper in ReadSchema.
    ''' The field names are split on _delimPipe wherever a row is copied column by column.
    ''' </summary>
    Private _fldNames As String = ""
    Private _fldTypes As String = ""
    Private _fldFormats As String = ""
    Private _fldLengths As String = ""

    ''' <summary>
    ''' Also used as the split character for the Mapping_Info text after _lineDelim has been
    ''' replaced.
    ''' </summary>
    Private Const _delimPipe As String = "|"    'Default delimiter of used for string arrays
    ''' <summary>
    ''' ReadFolderNamesFromItem splits a list line on this text, with its surrounding spaces, to get
    ''' the source and target folders.
    ''' </summary>
    Private Const _syncTag As String = " <<-->> "
    ''' <summary>
    ''' Set by any change to the checkboxes or the mapping list and cleared when a project is saved
    ''' or shown. While True it keeps the combo on the current project, enables Save and disables
    ''' Copy.
    ''' </summary>
    Private _isChanged As Boolean = False
    Private _syncRan As Boolean = False
    ''' <summary>
    ''' Name of the project on screen. SelectedValueChanged puts the combo back to it, and
    ''' SaveSettings stores it when it is not empty.
    ''' </summary>
    Private _lastProject As String = ""
    ''' <summary>
    ''' Updated only by the CheckedChanged handlers. RunSyncFolders reads these flags rather than
    ''' the checkboxes themselves.
    ''' </summary>
    Private _syncSrcToTarget As Boolean = False
    Private _syncTargetToSrc As Boolean = False
    ''' <summary>
    ''' Left end of the panel gradient. It is either the preference colour or white, and it is saved
    ''' as "1" or "0" respectively.
    ''' </summary>
    Private _backcolorDark As Color = gPrefs.PrefsFormBackColor
    Private _backcolorLight As Color = Color.White

    ''' <summary>
    ''' Order matters: the schema must be read first because the table check and the data read both
    ''' need the field lists, and the projects must be loaded before ReadSettings because that
    ''' checks the saved name against the combo items.
    ''' </summary>
    Friend Sub InitializeControl()

        ' Cleared only when the default database is verified and the table validates. In any other
        ' case the message is shown and the control stays hidden.
        Dim noTableMsg As String = "Unable to create or read the data storage folder; unknown error."

        Try

            ' Kept hidden while the lists are filled and shown only at the end of a successful
            ' load.
            Me.Hide()
            Me.DoubleBuffered = True

            'Get the schema; tblFields data for the names and lengths for searchable fields and columns
            If ReadSchema() = False Then Exit Sub

            If gApp.VerifyDefaultDatabase Then

                _connString = gData.CurrentConnectionString

                If gData.ValidateTable(_connString, _tblName, _fldNames, _fldTypes, _fldLengths, True) Then noTableMsg = ""

            End If

            If noTableMsg.Length > 0 Then
                gUtils.ShowMessage(noTableMsg, "Data Error")
                Exit Sub
            End If

            ' Called with an empty message here, as it also is at the end of a sync.
            Call ShowProgress("")

            Call InitializeProjects()

            Call ReadSettings()

            Me.Show()
            _isLoaded = True

        Catch ex As Exception
            ' Any exception is logged, and the control is then left hidden with _isLoaded still
            ' False.
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Creates a temporary ctrlFlds, gives it the table name and lets gApp.ReadFormDesign fill its
    ''' field strings, which are then copied into this control. Returns False if the design read
    ''' fails or throws, and InitializeControl then stops.
    ''' </summary>
    Private Function ReadSchema() As Boolean

        Dim bResult As Boolean = False
        Dim ctrlSchema As ctrlFlds = New ctrlFlds

        Try

            If ctrlSchema IsNot Nothing Then
                'set the properties you need to have passed to the schema control;
                ctrlSchema._tblName = _tblName

                If gApp.ReadFormDesign(ctrlSchema) Then

                    _fldNames = ctrlSchema._fldNames
                    _fldTypes = ctrlSchema._fldTypes
                    _fldFormats = ctrlSchema._fldFormats
                    _fldLengths = ctrlSchema._fldLengths

                    bResult = True

                End If

            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally

            ' The Finally block closes and disposes the helper control whether or not the read
            ' worked.
            If ctrlSchema IsNot Nothing Then
                ctrlSchema.CloseControl()
                ctrlSchema.Dispose()
                ctrlSchema = Nothing
            End If

        End Try

        Return bResult

    End Function

    ''' <summary>
    ''' Rebuilds the combo from the table. A blank entry is added first, so index 0 is always the
    ''' empty choice; AddEditRow relies on this when it picks Items(1) after a delete.
    ''' </summary>
    Private Sub InitializeProjects()

        Dim aFields() As String = _fldNames.Split(_delimPipe)
        Dim idx As Integer = 0

        Try

            ' Sorted is set before the items are added, so after the blank the names appear in
            ' alphabetical order.
            With Project_Name
                .Items.Clear()
                .Sorted = True
                .Items.Add("")
            End With

            'read existing data
            _dtTbl = gData.ReadDataTable(_connString, _tblName, _fldNames, _fldTypes, False, "", "")

            ' When the read returns Nothing, an empty table with the same fields is created, so
            ' that new projects can still be added to it later.
            If _dtTbl IsNot Nothing Then

                With _dtTbl

                    For idx = 0 To .Rows.Count - 1
                        Dim sName As String = .Rows(idx)("Project_Name").ToString

                        If sName.Length > 0 Then
                            ' A name that occurs in several rows is added to the combo only once.
                            If Project_Name.Items.Contains(sName) = False Then Project_Name.Items.Add(sName)
                        End If

                    Next idx

                End With

            Else

                'create the empty DataTable
                _dtTbl = gData.CreateEmptyTable(_fldNames, _fldTypes, _tblName, False)

            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' On Error Resume Next lets the remaining steps run even when one setting cannot be read.
    ''' </summary>
    Private Sub ReadSettings()
        On Error Resume Next

        Dim sVal As String = ""

        sVal = gPrefs.ReadSetting(_section, "BackgroundColor", False)
        ' A missing value counts as "1", which selects the preference colour. A stored "0" gives
        ' white at both ends of the gradient.
        If sVal.Length = 0 Then sVal = "1"
        If sVal = "1" Then
            _backcolorDark = gPrefs.PrefsFormBackColor
        Else
            _backcolorDark = Color.White
        End If
        pnlForm.Refresh()

        sVal = gPrefs.ReadSetting(_section, "LastSyncProject", False)
        If sVal.Length > 0 Then
            ' A saved name that is no longer in the combo is replaced by "", so
            ' ShowSelectedProject then only clears the mapping list.
            If Project_Name.Items.Contains(sVal) = False Then
                'eliminate an invalid value for combo box
                sVal = ""
            End If
        End If
        _lastProject = sVal
        Project_Name.Text = _lastProject
        Call ShowSelectedProject()

    End Sub

    ''' <summary>
    ''' Called from CloseControl when the control is closing.
    ''' </summary>
    Private Sub SaveSettings()
        On Error Resume Next

        Dim sVal As String = ""

        'Prompt the user to save before closing if there are changes
        If _isChanged Then Call AddEditRow(False, True, False)

        'Save last state after showing the project
        If _lastProject.Length > 0 Then gPrefs.SaveSetting(_section, "LastSyncProject", _lastProject, False)

        sVal = "0"
        ' Stores "1" when the gradient uses the preference colour and "0" when it uses white,
        ' which matches how ReadSettings decodes it.
        If _backcolorDark = gPrefs.PrefsFormBackColor Then sVal = "1"

        Call gPrefs.SaveSetting(_section, "BackgroundColor", sVal, False)

    End Sub

    Private Sub ShowProgress(ByVal message As String)
        On Error Resume Next

        gUtils.ShowProgressBar(message)

    End Sub

    Private Sub picHelp_Click(sender As Object, e As EventArgs) Handles picHelp.Click
        On Error Resume Next

        gApp.ShowHelpTopic(Me.Name)

    End Sub

    ''' <summary>
    ''' _isClosing is set before the settings are saved.
    ''' </summary>
    Friend Sub CloseControl()
        On Error Resume Next
        _isClosing = True
        Call SaveSettings()
    End Sub

    Private Sub btnDeleteRow_Click(sender As Object, e As EventArgs) Handles btnDeleteRow.Click
        Call DeleteMappingRow()
    End Sub

    ''' <summary>
    ''' Removes the selected line from the on-screen list only. The database row keeps the old
    ''' mapping until AddEditRow saves the project.
    ''' </summary>
    Private Sub DeleteMappingRow()
        Try

            With lstSync
                If .SelectedIndex > -1 Then

                    If gUtils.ShowQuestion("Do you want to delete this mapping row?", "Delete Mapping?") Then
                        Dim idx As Integer = .SelectedIndex
                        .Items.RemoveAt(idx)
                        _isChanged = True
                    End If

                End If

            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' The three AddEditRow flags mean new record, saving and deleting; exactly one is True in each
    ''' button handler.
    ''' </summary>
    Public Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click
        Call AddEditRow(True, False, False)
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Call AddEditRow(False, True, False)
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        Call AddEditRow(False, False, True)
    End Sub

    Private Sub btnCopy_Click(sender As Object, e As EventArgs) Handles btnCopy.Click
        Call CopyRenameProject(True)
    End Sub

    Private Sub btnRename_Click(sender As Object, e As EventArgs) Handles btnRename.Click
        Call CopyRenameProject(False)
    End Sub

    ''' <summary>
    ''' Copies or renames the project named in the combo. A copy clones the stored row with a new
    ''' KeyID and inserts it; a rename edits the row in place and updates it by KeyID. On success
    ''' the combo is reloaded and the new name is selected.
    ''' </summary>
    Private Sub CopyRenameProject(ByVal copyProject As Boolean)

        Dim sCurrentName As String = Project_Name.Text
        Dim sNewName As String = ""
        Dim sRenameTitle As String = "Rename Project"
        Dim sCriteria As String = ""
        Dim newRowID As Integer = 0
        Dim newCount As Integer = 0

        Try

            If sCurrentName.Length = 0 Then Exit Sub

            If copyProject Then
                sRenameTitle = "Copy Project"
            End If

            ' InputBox returns an empty string when cancelled, so the next check also covers
            ' Cancel.
            sNewName = InputBox("Enter A New Project Name", sRenameTitle, sCurrentName)

            If sNewName.Length = 0 Then Exit Sub
            If sNewName = sCurrentName Then Exit Sub

            ' The duplicate check ignores case, so renaming "Photos" to "photos" is refused.
            If IsProjectDuplicate(sNewName, True) Then Exit Sub

            'find the current project; select the record fields and change the key name
            Dim matchID As Integer = FindRecordByName(sCurrentName)
            ' FindRecordByName needs an exact, case-sensitive match. -1 means the combo text has
            ' no row.
            If matchID = -1 Then Exit Sub

            If copyProject Then

                ' Each schema field is copied from the matched row, and then the key and identity
                ' columns are overwritten so the copy is a separate record.
                Dim rowNew As DataRow = _dtTbl.NewRow
                Dim aFldNames() As String = _fldNames.Split(_delimPipe)
                Dim jdx As Integer = 0

                For jdx = 0 To aFldNames.GetUpperBound(0)
                    rowNew(aFldNames(jdx)) = _dtTbl.Rows(matchID)(aFldNames(jdx))
                Next jdx

                ' A fresh KeyID is needed because updates and deletes locate rows by it.
                rowNew("KeyID") = gUtils.CreateUniqueID
                rowNew("Project_Name") = sNewName
                rowNew("RecordID") = sNewName
                rowNew("IsActive") = "Yes"
                rowNew("CopyNo") = ""

                ' True asks SaveDataRow to add a new record, so no criteria are passed.
                newRowID = gData.SaveDataRow(rowNew, _connString, _tblName, _fldNames, _fldTypes, True, "", False)

            Else
                'rename it
                _dtTbl.Rows(matchID).BeginEdit()
                _dtTbl.Rows(matchID)("Project_Name") = sNewName
                _dtTbl.Rows(matchID)("RecordID") = sNewName
                _dtTbl.Rows(matchID)("IsActive") = "Yes"
                _dtTbl.Rows(matchID)("CopyNo") = ""
                _dtTbl.Rows(matchID).EndEdit()

                ' The update criteria quote the KeyID value; every AddEditRow update builds them
                ' the same way.
                sCriteria = "KeyID = '" & _dtTbl.Rows(matchID)("KeyID").ToString & "'"

                newRowID = gData.SaveDataRow(_dtTbl.Rows(matchID), _connString, _tblName, _fldNames, _fldTypes, False, sCriteria, False)

            End If

            ' A positive return from SaveDataRow is treated as success. The setting is saved first
            ' so that ReadSettings selects the new name after InitializeProjects has rebuilt the
            ' combo.
            If newRowID > 0 Then
                _lastProject = sNewName
                gPrefs.SaveSetting(_section, "LastSyncProject", _lastProject, False)
                Call InitializeProjects()
                Call ReadSettings()
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Keeps asking until the name is not in the table or the user cancels. A rejected name is
    ''' offered again as the default text. Returns "" on cancel or error.
    ''' </summary>
    Private Function CreateNewProject() As String

        Dim sNewName As String = ""
        Dim sListName As String = ""

checkName:
        sListName = InputBox("Enter A Unique Project Name", "Add A New Project", sNewName)
        Dim idx As Integer = 0

        Try
            If sListName.Length > 0 Then
                If IsProjectDuplicate(sListName, True) Then
                    sNewName = sListName
                    GoTo checkName
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            sListName = ""
        End Try

        Return sListName

    End Function

    ''' <summary>
    ''' Compares lower-cased names, so "Work" and "WORK" count as the same project. The message is
    ''' shown for the first match only, and then the loop stops.
    ''' </summary>
    Private Function IsProjectDuplicate(ByVal projectName As String, ByVal showMessage As Boolean) As Boolean

        Dim bResult As Boolean = False
        Dim sName As String = ""

        Try

            If _dtTbl IsNot Nothing Then

                For idx As Integer = 0 To _dtTbl.Rows.Count - 1

                    sName = _dtTbl.Rows(idx)("Project_Name").ToString.ToLower

                    If sName = projectName.ToLower Then
                        If showMessage Then gUtils.ShowMessage(projectName & " is already in the list... please enter a unique name for a this project.", "Duplicate!")
                        bResult = True
                        Exit For
                    End If

                Next

            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return bResult

    End Function

    ''' <summary>
    ''' Handles the New, Save and Delete buttons, and the save done on close. The row is taken
    ''' either from a new name or from the combo text; it is then deleted, or filled from the
    ''' checkboxes and the mapping list and written with SaveDataRow.
    ''' </summary>
    Private Sub AddEditRow(ByVal isNewRecord As Boolean, ByVal isSaving As Boolean, ByVal isDeleting As Boolean)

        Dim sProject As String = ""
        Dim sText As String = ""
        Dim iMatchID As Integer = -1
        Dim rowProject As DataRow = Nothing
        Dim sCriteria As String = ""
        Dim idx As Integer = 0

        Try

            If _dtTbl Is Nothing Then Exit Sub

            ' If this is a new project
            If isNewRecord Then

                ' For a new project the row comes from NewRow and is not added to _dtTbl until the
                ' database save succeeds.
                sProject = CreateNewProject()
                If sProject.Length = 0 Then Exit Sub

                rowProject = _dtTbl.NewRow
                rowProject("KeyID") = gUtils.CreateUniqueID()
                rowProject("Project_Name") = sProject
                ' The list is cleared, so a new project starts with no mappings.
                lstSync.Items.Clear()

            Else

                With Project_Name
                    If .Text.Length > 0 Then

                        sProject = .Text
                        ' An edit or delete only continues when the combo text matches a stored
                        ' row.
                        iMatchID = FindRecordByName(sProject)

                        If iMatchID > -1 Then
                            rowProject = _dtTbl.Rows(iMatchID)
                        End If

                    End If
                End With

            End If

            If rowProject Is Nothing Then Exit Sub

            ' Delete path: the stored row is removed by its KeyID, and the method always exits
            ' afterwards without saving anything.
            If isDeleting Then

                'Set criteria for database record
                sCriteria = _dtTbl.Rows(iMatchID)("KeyID").ToString
                If sCriteria.Length > 0 Then

                    If gUtils.ShowQuestion("Are you sure you want to delete this record?", "Delete?") = False Then Exit Sub

                    'Delete this single row from the database
                    Dim rowsDeleted As Integer = gData.DeleteByQueryOrKey(_connString, _tblName, "", sCriteria, False)

                    ' The combo, the list and the table are changed only when the database reports
                    ' at least one deleted row.
                    If rowsDeleted > 0 Then

                        Project_Name.Items.Remove(sProject)
                        lstSync.Items.Clear()
                        _dtTbl.Rows(iMatchID).Delete()
                        ' AcceptChanges removes the deleted row from Rows, so later row indexes
                        ' from FindRecordByName stay valid.
                        _dtTbl.AcceptChanges()

                        'A user could delete all the records; and the lastProject name would be invalid
                        'It should be the first project in the list
                        If Project_Name.Items.Count > 1 Then
                            sProject = Project_Name.Items(1).ToString
                            _isChanged = False
                            _lastProject = sProject
                            Project_Name.Text = sProject
                            Call ShowSelectedProject()
                        End If

                    End If

                End If

                Exit Sub

            End If

            'Add or update the record in the DataTable
            If isNewRecord = False Then rowProject.BeginEdit()
            ' Every save marks the record active, clears CopyNo and sets RecordID to the project
            ' name.
            rowProject("IsActive") = "Yes"
            rowProject("CopyNo") = ""
            rowProject("RecordID") = sProject

            'Set values that weren't previously saved with DB currently
            sText = "No"
            ' Checkbox states are stored as the strings "Yes" and "No", which ShowSelectedProject
            ' reads back.
            If Source_to_Target.Checked Then sText = "Yes"
            rowProject("Source_to_Target") = sText

            'Set values that weren't previously saved with DB currently
            sText = "No"
            If Target_to_Source.Checked Then sText = "Yes"
            rowProject("Target_to_Source") = sText

            'Set values that weren't previously saved with DB currently
            sText = "No"
            If Copy_New_Files.Checked Then sText = "Yes"
            rowProject("Copy_New_Files") = sText

            'Set values that weren't previously saved with DB currently
            sText = ""

            ' Each list line is stored in its padded form, with "X=" in front when it is checked,
            ' and the lines are joined with _lineDelim. For example, two lines with only the
            ' second checked give "A <<-->> B###^$^###X=C <<-->> D".
            With lstSync
                If .Items.Count > 0 Then

                    For idx = 0 To .Items.Count - 1
                        Dim sVal As String = .Items(idx).ToString
                        If .CheckedItems.Contains(sVal) Then sVal = "X=" & sVal
                        If sText.Length > 0 Then
                            sText = sText & _lineDelim & sVal
                        Else
                            sText = sVal
                        End If
                    Next idx
                End If
            End With
            rowProject("Mapping_Info") = sText

            'If editing a prev rec, set the criteria to find it in the table and update
            If isNewRecord = False Then rowProject.EndEdit()
            ' A new record is saved with empty criteria and an insert flag. An existing one is
            ' matched by its KeyID.
            If isNewRecord = False Then sCriteria = "KeyID = '" & rowProject("KeyID").ToString & "'"
            Dim newRowID As Integer = gData.SaveDataRow(rowProject, _connString, _tblName, _fldNames, _fldTypes, isNewRecord, sCriteria, False)

            If newRowID > 0 Then

                sProject = rowProject("Project_Name").ToString
                ' The KeyID box shows the key of the row just saved.
                KeyID.Text = rowProject("KeyID").ToString

                If isNewRecord Then

                    ' The new row and its name join the table and the combo only after a positive
                    ' result from the database.
                    _dtTbl.Rows.Add(rowProject)
                    Project_Name.Items.Add(sProject)

                Else

                    'Since we are editing the existing DataTable, update records from the new data row
                    Dim aFldNames() As String = _fldNames.Split(_delimPipe)
                    Dim jdx As Integer = 0
                    _dtTbl.Rows(iMatchID).BeginEdit()
                    For jdx = 0 To aFldNames.GetUpperBound(0)
                        _dtTbl.Rows(iMatchID)(aFldNames(jdx)) = rowProject(aFldNames(jdx))
                    Next jdx
                    _dtTbl.Rows(iMatchID).EndEdit()
                    aFldNames = Nothing

                End If
            End If

            'reset 
            _isChanged = False

            'Save last state after showing the project
            _lastProject = sProject
            Project_Name.Text = sProject

            Call EnableSyncButtons()

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Returns the index in _dtTbl of the first row whose Project_Name equals the given text
    ''' exactly, case included. Returns -1 when there is no match, no table or an error.
    ''' </summary>
    Private Function FindRecordByName(ByVal projectName As String) As Integer

        Dim idx As Integer = -1
        'Match the name found in the combo box to the record in the data table
        Dim jdx As Integer = 0

        Try

            If _dtTbl IsNot Nothing Then

                For jdx = 0 To _dtTbl.Rows.Count - 1
                    If _dtTbl.Rows(jdx)("Project_Name").ToString = projectName Then
                        idx = jdx
                        Exit For
                    End If
                Next

            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            idx = -1
        End Try

        Return idx

    End Function

    ''' <summary>
    ''' A project is loaded when the drop-down closes, but only when nothing is unsaved. Otherwise
    ''' the SelectedValueChanged handler has already put back the previous name.
    ''' </summary>
    Private Sub Project_Name_DropDownClosed(sender As Object, e As EventArgs) Handles Project_Name.DropDownClosed
        If _isChanged Then Exit Sub
        Call ShowSelectedProject()
    End Sub

    Private Sub Project_Name_SelectedValueChanged(sender As Object, e As EventArgs) Handles Project_Name.SelectedValueChanged
        'This event is fired when the user clicks on the arrow down, changes the value and clicks on the same value again;

        Try

            ' Putting the text back raises this event again, but then the text equals
            ' _lastProject, so the message is not shown twice.
            If _isChanged = True And Project_Name.Text <> _lastProject Then
                Project_Name.Text = _lastProject
                gUtils.ShowMessage("Please save the changes you have made to this Project.", "Changes Not Saved")
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Loads the combo's project into the screen: KeyID, the three checkboxes and the mapping list.
    ''' When the combo is empty, only the list is cleared.
    ''' </summary>
    Private Sub ShowSelectedProject()

        Dim rowProject As DataRow = Nothing
        Dim sProject As String = ""
        Dim sText As String = ""
        Dim iMatchID As Integer = 0
        Dim aSync() As String = Nothing
        Dim idx As Integer = 0

        Try

            With Project_Name
                If .Text.Length > 0 Then

                    'Go to the FindRecordByName function to locate the correct dataTable row
                    sProject = .Text
                    iMatchID = FindRecordByName(sProject)

                    If iMatchID > -1 Then

                        rowProject = _dtTbl.Rows(iMatchID)
                        KeyID.Text = rowProject("KeyID").ToString

                        'Set values that weren't previously saved with DB currently
                        sText = rowProject("Source_to_Target").ToString
                        ' Setting Checked raises the CheckedChanged handlers, which set _isChanged
                        ' and the direction flags. That is why _isChanged is cleared at the end of
                        ' this method.
                        Source_to_Target.Checked = (sText = "Yes")

                        'Set values that weren't previously saved with DB currently
                        sText = rowProject("Target_to_Source").ToString
                        Target_to_Source.Checked = (sText = "Yes")

                        'Set values that weren't previously saved with DB currently
                        sText = rowProject("Copy_New_Files").ToString
                        Copy_New_Files.Checked = (sText = "Yes")

                        'Parse all the linked sync lines
                        sText = rowProject("Mapping_Info").ToString

                        With lstSync
                            .Items.Clear()
                            .Sorted = False
                            .CheckOnClick = True
                            If sText.Length > 0 Then
                                ' The text is split the same way AddEditRow joined it. A leading
                                ' "X=" marks a checked line, and a line already in the list is
                                ' skipped.
                                sText = sText.Replace(_lineDelim, _delimPipe)
                                aSync = sText.Split(_delimPipe)
                                For idx = 0 To aSync.GetUpperBound(0)
                                    Dim sVal As String = aSync(idx).Trim
                                    Dim isChecked As Boolean = False
                                    If sVal.StartsWith("X=") Then
                                        isChecked = True
                                        sVal = sVal.Replace("X=", "")
                                    End If
                                    If .Items.Contains(sVal) = False Then
                                        .Items.Add(sVal, isChecked)
                                    End If
                                Next idx
                                aSync = Nothing
                            End If
                            'pad and separate the columns
                            SyncListSeparateColumns()
                            btnStart.Enabled = (.CheckedItems.Count > 0)
                        End With

                        'reset 
                        _lastProject = sProject

                    End If
                Else
                    'Clear the listbox if there is no project name
                    lstSync.Items.Clear()
                End If
            End With

            ' Cleared after all the controls are filled, because filling them raised change
            ' events.
            _isChanged = False
            Call EnableSyncButtons()

        Catch ex As Exception
            ' Errors while showing a project are logged with False, unlike the True passed
            ' elsewhere in this control.
            gLogs.WriteToLog(ex, False, "")
        End Try

    End Sub

    'Set form checkboxes
    Private Sub chkSource_CheckedChanged(sender As Object, e As EventArgs) Handles Source_to_Target.CheckedChanged
        ' The flag mirrors the checkbox for RunSyncFolders, and the change marks the project as
        ' unsaved.
        _syncSrcToTarget = Source_to_Target.Checked
        _isChanged = True
        EnableSyncButtons()
    End Sub

    'Set form checkboxes
    Private Sub chkTarget_CheckedChanged(sender As Object, e As EventArgs) Handles Target_to_Source.CheckedChanged
        _syncTargetToSrc = Target_to_Source.Checked
        _isChanged = True
        EnableSyncButtons()
    End Sub

    ''' <summary>
    ''' Any mouse release in the list, including a click that only selects a line or toggles its
    ''' check, marks the project unsaved and refreshes the row-dependent buttons.
    ''' </summary>
    Private Sub lstSync_MouseUp(sender As Object, e As MouseEventArgs) Handles lstSync.MouseUp
        On Error Resume Next
        _isChanged = True
        Call EnableSyncButtons()
    End Sub

    Private Sub btnAllSync_Click(sender As Object, e As EventArgs) Handles btnAllSync.Click
        On Error Resume Next
        Call SelectItems(True)
        _isChanged = True
        Call EnableSyncButtons()
    End Sub

    Private Sub btnNoneSync_Click(sender As Object, e As EventArgs) Handles btnNoneSync.Click
        On Error Resume Next
        Call SelectItems(False)
        _isChanged = True
        Call EnableSyncButtons()
    End Sub

    ''' <summary>
    ''' Sets the check state of every line; this leaves an empty list unchanged.
    ''' </summary>
    Private Sub SelectItems(ByVal selectAll As Boolean)
        On Error Resume Next

        Dim idx As Integer = 0
        With lstSync
            For idx = 0 To .Items.Count - 1
                .SetItemChecked(idx, selectAll)
            Next idx
        End With

    End Sub

    ''' <summary>
    ''' Splits a list line into its source and target folders and gives each one a trailing
    ''' backslash. For "C:\A   &lt;&lt;--&gt;&gt;    D:\B" the text left of the tag, trimmed, gives
    ''' "C:\A\". The target is read from one character past the end of the tag and trimmed, giving
    ''' "D:\B\".
    ''' </summary>
    Private Sub ReadFolderNamesFromItem(ByRef folder1 As String, ByRef folder2 As String, ByVal listItem As String)
        On Error Resume Next
        'Strip off the folder paths and return them

        If listItem.Length = 0 Then Exit Sub

        If listItem.Contains(_syncTag) Then
            folder1 = listItem.Substring(0, listItem.IndexOf(_syncTag)).Trim
            folder2 = listItem.Substring(listItem.IndexOf(_syncTag) + _syncTag.Length + 1).Trim
        Else
            ' A line without the tag is taken entirely as the source folder, with an empty target.
            folder1 = listItem
            folder2 = ""
        End If

        If folder1.Length > 0 Then
            If folder1.EndsWith("\") = False Then folder1 = folder1 & "\"
        End If

        If folder2.Length > 0 Then
            If folder2.EndsWith("\") = False Then folder2 = folder2 & "\"
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the list so that every source folder is padded to the same width. For example,
    ''' sources "C:\A\" and "C:\Data\" give maxLen 8 + 2 = 10, and each line becomes the source
    ''' padded to 10 characters, then " &lt;&lt;--&gt;&gt;    ", then the target.
    ''' </summary>
    Private Sub SyncListSeparateColumns()
        On Error Resume Next

        'need to find the largest Source folder name
        Dim maxLen As Integer = 0
        Dim aSource As ArrayList = New ArrayList   'list containing each item
        Dim aTarget As ArrayList = New ArrayList   'list containing the rest of the line
        Dim aCheck As ArrayList = New ArrayList    'list containing checked items status

        Dim idx As Integer = 0
        With lstSync
            For idx = 0 To .Items.Count - 1
                Dim sLine As String = .Items(idx).ToString
                Dim sSource As String = ""
                Dim sTarget As String = ""
                ReadFolderNamesFromItem(sSource, sTarget, sLine)
                If sSource.Length > maxLen Then maxLen = sSource.Length
                aSource.Add(sSource)
                aTarget.Add(sTarget)
                ' Check states are collected before Items.Clear, which discards them, and are
                ' passed back in when the lines are re-added.
                If .CheckedItems.Contains(sLine) Then
                    aCheck.Add(True)
                Else
                    aCheck.Add(False)
                End If
            Next idx

            ' When every source is empty, maxLen stays 0 and the list is left as it was.
            If maxLen > 0 Then

                'pad the first column with blank spaces
                maxLen = maxLen + 2
                .Items.Clear()
                For idx = 0 To aSource.Count - 1
                    .Items.Add(aSource(idx).ToString.PadRight(maxLen, " ") & " <<-->>    " & aTarget(idx).ToString, aCheck(idx))
                Next idx

            End If
        End With

        aSource.Clear()
        aTarget.Clear()

    End Sub

    ''' <summary>
    ''' Sets the buttons from the list contents, the selection and _isChanged, and then reports the
    ''' unsaved state to fMain.
    ''' </summary>
    Private Sub EnableSyncButtons()
        On Error Resume Next

        Dim hasFolders As Boolean = (lstSync.Items.Count > 0)

        'Top buttons
        btnRemove.Enabled = hasFolders
        btnUp.Enabled = hasFolders
        btnDown.Enabled = hasFolders
        btnStart.Enabled = hasFolders

        btnSave.Enabled = _isChanged
        btnDelete.Enabled = hasFolders
        ' Copy and Rename work on the stored row, so Copy is available only when there are no
        ' unsaved edits.
        btnCopy.Enabled = Not _isChanged
        btnAllSync.Enabled = hasFolders
        btnNoneSync.Enabled = hasFolders

        ' Up, Down and Delete Row need a selected line, so these settings replace the values set
        ' from hasFolders above.
        Dim rowSelected As Boolean = hasFolders And lstSync.SelectedIndex > -1
        btnDeleteRow.Enabled = rowSelected
        btnUp.Enabled = rowSelected
        btnDown.Enabled = rowSelected

        ' fMain is told about the unsaved state only after loading has finished.
        If _isLoaded Then

            fMain.OpenFormRequest(_tblName, Not _isChanged)

        End If

    End Sub

    ''' <summary>
    ''' Opens the folder dialog for the double-clicked line, which is then replaced in place.
    ''' </summary>
    Private Sub lstSync_DoubleClick(sender As Object, e As EventArgs) Handles lstSync.DoubleClick
        On Error Resume Next

        With lstSync
            If .SelectedIndex > -1 Then
                Dim currentIdx As Integer = .SelectedIndex
                Dim sItemText As String = .Items(currentIdx).ToString
                Call AddEditLinks(sItemText, currentIdx)
            End If
        End With

    End Sub

    Private Sub btnAddLink_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        Call AddEditLinks("", -1)
    End Sub

    ''' <summary>
    ''' Edits the line at currentIdx, or adds a new line when the index is -1, using the folders
    ''' returned by dlgFolders.ShowFolders. Nothing changes unless the dialog returns True.
    ''' </summary>
    Private Sub AddEditLinks(ByVal currentItem As String, ByVal currentIdx As Integer)
        On Error Resume Next

        Dim sFolder1 As String = ""
        Dim sFolder2 As String = ""

        ' An existing line is split first, so the dialog opens with its current folders.
        If currentItem.Length > 0 Then Call ReadFolderNamesFromItem(sFolder1, sFolder2, currentItem)

        If dlgFolders.ShowFolders(sFolder1, sFolder2, False, False) Then

            With lstSync

                Dim sItemText As String = sFolder1 & "  <<-->>  " & sFolder2
                If currentIdx > -1 Then
                    .Items(currentIdx) = sItemText
                Else
                    ' A newly added mapping starts out checked, so it takes part in the next sync.
                    .Items.Add(sItemText, True)
                End If

                'pad and separate the columns
                Call SyncListSeparateColumns()
                btnStart.Enabled = (.CheckedItems.Count > 0)

            End With

            _isChanged = True
            Call EnableSyncButtons()

        End If

    End Sub

    ''' <summary>
    ''' Removes the selected line after a Yes/No confirmation. As with Delete Row, the database
    ''' changes only when the project is saved.
    ''' </summary>
    Private Sub btnRemove_Click(sender As Object, e As EventArgs) Handles btnRemove.Click

        With lstSync
            If .SelectedIndex > -1 Then
                If MsgBox("Do you want to remove the selected linked folders from the list?", MsgBoxStyle.YesNo, "Remove Folder Links?") = MsgBoxResult.Yes Then
                    .Items.RemoveAt(.SelectedIndex)
                    _isChanged = True
                End If
            End If
            btnStart.Enabled = (.CheckedItems.Count > 0)

        End With

    End Sub

    Private Sub btnStart_Click(sender As Object, e As EventArgs) Handles btnStart.Click
        Call RunSyncFolders()
    End Sub

    ''' <summary>
    ''' Courier New is monospaced, so the padded columns from SyncListSeparateColumns stay aligned
    ''' on the printout.
    ''' </summary>
    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click

        Dim sList As String = ""
        Dim sProjectTitle As String = "Backup and Sync"

        Try

            'Compile a list to send it to the printer (or screen view)
            sList = CurrentInformation()

            If sList.Length > 0 Then
                Dim fnt As Font = New Font("Courier New", 9, FontStyle.Regular)
                gPrintText.PrintText(sList, fnt, False, "", sProjectTitle, 0, 0)
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Builds a banner framed by dash lines as long as its title, followed by one line for each
    ''' mapping. Returns "" for an empty list, so nothing is printed.
    ''' </summary>
    Private Function CurrentInformation() As String

        Dim sInfo As String = ""
        Dim sSource As String = ""
        Dim sTitle As String = ""
        Dim sValue As String = ""
        Dim idx As Integer = 0

        Try

            'List all the synchronized folders
            With lstSync
                If .Items.Count > 0 Then
                    sTitle = StrDup("<<<   File Backup & Sync   >>>".Length, "-")
                    For idx = 0 To .Items.Count - 1
                        sValue = .Items(idx).ToString
                        sSource = sSource & sValue & vbNewLine
                    Next idx
                    sSource = sTitle & vbNewLine & "<<<   File Backup & Sync   >>>" & vbNewLine & sTitle & vbNewLine & vbNewLine & sSource & vbNewLine
                End If
            End With

            sInfo = sSource

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return sInfo

    End Function

    ''' <summary>
    ''' Runs every checked mapping in the chosen directions and then shows the totals. Source to
    ''' target adds to the target counters; target to source calls the same method with the roots
    ''' swapped and adds to the source counters.
    ''' </summary>
    Private Sub RunSyncFolders()

        Dim srcList As ArrayList = New ArrayList
        Dim targList As ArrayList = New ArrayList

        Dim totNewCopyTarget As Integer = 0     'Total new target files
        Dim totReplaceTarget As Integer = 0     'Total updated target files
        Dim totNewCopySource As Integer = 0     'Total new source files
        Dim totReplaceSrc As Integer = 0        'Total updated source files
        Dim idx As Integer = 0

        Me.Cursor = Cursors.WaitCursor

        Try

            ' Nothing is copied unless every checked folder exists and at least one direction is
            ' chosen.
            If ValidateInput() Then

                With lstSync

                    For idx = 0 To .CheckedItems.Count - 1

                        ' The folder lists are cleared for each mapping because ReadAllSubFolders
                        ' skips folders that are already in the list.
                        srcList.Clear()
                        targList.Clear()

                        Dim sListRow As String = .CheckedItems(idx).ToString
                        Dim srcFolder As String = ""
                        Dim targFolder As String = ""

                        ReadFolderNamesFromItem(srcFolder, targFolder, sListRow)

                        ' A line without both folders is skipped here, although ValidateInput has
                        ' already rejected such lines.
                        If srcFolder.Length > 0 And targFolder.Length > 0 Then
                            If _syncSrcToTarget Then
                                'Get all files in both folders
                                'Send the target files to the targList
                                Dim iCopied As Integer = 0
                                Dim iNew As Integer = 0
                                ' The counters are added to the totals only when the pass reports
                                ' success, so the counts from a failed pass are dropped.
                                If SyncFolderToFolder(srcList, iCopied, iNew, srcFolder, targFolder) Then
                                    totReplaceTarget = totReplaceTarget + iCopied
                                    totNewCopyTarget = totNewCopyTarget + iNew
                                End If
                            End If

                            If _syncTargetToSrc Then
                                'Get all files in both folders
                                'Sent the source files to the srcList
                                Dim iCopied As Integer = 0
                                Dim iNew As Integer = 0
                                If SyncFolderToFolder(targList, iCopied, iNew, targFolder, srcFolder) Then
                                    totReplaceSrc = totReplaceSrc + iCopied
                                    totNewCopySource = totNewCopySource + iNew
                                End If
                            End If
                        End If

                    Next idx

                End With

                Dim r As String = Environment.NewLine
                ' For example, one new file copied to the target and two newer files copied back
                ' gives New Target Files = 1 and Updated Source Files = 2.
                Dim msg As String = "New Source Files = " & totNewCopySource.ToString & r & "Updated Source Files = " & totReplaceSrc.ToString & r & "New Target Files = " & totNewCopyTarget.ToString & r & "Updated Target Files = " & totReplaceTarget.ToString

                Call ShowProgress("")
                gUtils.ShowMessage(msg, "Synchronization Complete!")

            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            ' The cursor and the progress display are reset even when a sync throws.
            Me.Cursor = Cursors.Default
            Call ShowProgress("")
            srcList = Nothing
            targList = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Lists every folder under srcRoot, maps each one to targRoot by text replacement and creates
    ''' any missing target folder. A missing file is copied only when Copy_New_Files is checked, and
    ''' an existing file only when the source has a later write time. Returns False if an exception
    ''' stops the pass.
    ''' </summary>
    Private Function SyncFolderToFolder(ByRef srcList As ArrayList, ByRef updateTargFile As Integer, ByRef newTargFile As Integer, ByVal srcRoot As String, ByVal targRoot As String) As Boolean

        Dim bResult As Boolean = True
        ' The checkbox is read once, so it applies to the whole pass.
        Dim bAlways As Boolean = Copy_New_Files.Checked
        Dim backupName As String = My.Application.Info.AssemblyName.ToLower
        Dim idx As Integer = 0

        Try

            'Get all files in both folders
            If ReadAllSubFolders(srcList, srcRoot, srcRoot) Then

                For idx = 0 To srcList.Count - 1

                    Call ShowProgress("Checking " & srcRoot & " Files..." & (idx + 1).ToString & "...")

                    'Get the file names in this folder (returns the full path)
                    Dim aFiles() As String = IO.Directory.GetFiles(srcList(idx).ToString)

                    If aFiles IsNot Nothing Then

                        'Read files and replace the srcRoot folder with the targRoot path for each
                        Dim targName As String = srcList(idx).replace(srcRoot, targRoot)

                        If IO.Directory.Exists(targName) = False Then IO.Directory.CreateDirectory(targName)

                        'Compare each file with the file in the target to update nt update the file
                        For jdx As Integer = 0 To aFiles.GetUpperBound(0)

                            'Do not copy or move the executable file or vsIDX files.
                            If aFiles(jdx).Length > 0 Then

                                ' The running executable of this program is never copied, even
                                ' when it lies inside a synced folder.
                                If aFiles(jdx).ToLower <> (My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & ".exe").ToLower Then

                                    Dim ext As String = Path.GetExtension(aFiles(jdx))

                                    If ext.ToLower <> ".vsidx" Then

                                        'Copy if new always or source changed and I don't keep track of the back-up status for each file in the user's folders
                                        Dim targFile As String = aFiles(jdx).Replace(srcRoot, targRoot)
                                        ' For example, a source file with no target copy is
                                        ' copied, and newTargFile goes up by one, only when the
                                        ' "copy new files" box is checked.
                                        If IO.File.Exists(targFile) = False And bAlways = True Then

                                            Dim endTime As DateTime = DateAdd(DateInterval.Minute, 1, Date.Now)

                                            ' Copy is repeated until the target file exists or one
                                            ' minute has passed. An exception from Copy leaves the
                                            ' loop and ends the whole pass through the outer
                                            ' Catch.
                                            Do
                                                IO.File.Copy(aFiles(jdx), targFile)
                                            Loop Until IO.File.Exists(targFile) Or Date.Now > endTime

                                            newTargFile = newTargFile + 1

                                        ElseIf IO.File.Exists(targFile) Then

                                            Dim checkSrcTime As DateTime = IO.File.GetLastWriteTime(aFiles(jdx))
                                            Dim checkTargTime As DateTime = IO.File.GetLastWriteTime(targFile)

                                            ' For example, a source written at 10:05 and a target
                                            ' written at 10:00 is copied with overwrite, and
                                            ' updateTargFile goes up by one. Equal times are left
                                            ' alone.
                                            If checkSrcTime > checkTargTime Then

                                                Dim endTime As DateTime = DateAdd(DateInterval.Minute, 1, Date.Now)
                                                Do
                                                    IO.File.Copy(aFiles(jdx), targFile, True)
                                                Loop Until IO.File.Exists(targFile) Or Date.Now > endTime

                                                updateTargFile = updateTargFile + 1

                                            End If
                                        End If
                                    End If
                                End If
                            End If

                        Next jdx

                        aFiles = Nothing

                    End If

                Next idx

            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            bResult = False
        End Try

        Return bResult

    End Function

    ''' <summary>
    ''' Fills dirList depth-first with startDirectory and every folder below it, each with a
    ''' trailing backslash and each listed once. Unreadable folders are skipped. The result reflects
    ''' only exceptions at this level, because the results of the recursive calls are ignored.
    ''' </summary>
    Private Function ReadAllSubFolders(ByRef dirList As ArrayList, ByVal startDirectory As String, ByVal parentDirectory As String) As Boolean

        Dim bResult As Boolean = True
        Dim iCopied As Integer = 0
        Dim idx As Integer = 0
        ' A Static value keeps the label of the top folder across the recursive calls for the
        ' progress text. It is reset when a call's parent is not under the stored name.
        Static dirName As String

        Try

            If dirName Is Nothing Then
                dirName = parentDirectory
            Else
                If parentDirectory.StartsWith(dirName) = False Then dirName = parentDirectory
            End If

            Dim sName As String = CheckSeparator(startDirectory)

            ' Folders that throw when listed are left out entirely instead of ending the scan.
            If DirectoryIsCorrupt(sName) = False Then
                If IO.Directory.Exists(sName) Then

                    If dirList.Contains(sName) = False Then
                        dirList.Add(sName)
                    End If

                    Dim aDir() As String = IO.Directory.GetDirectories(sName)
                    For idx = 0 To aDir.GetUpperBound(0)
                        Call ShowProgress(dirName & ": Reading Folders..." & (idx + 1).ToString & "...")
                        'Add the directory to the list of files, then read for subdirs
                        If dirList.Contains(aDir(idx).ToString) = False Then
                            aDir(idx) = CheckSeparator(aDir(idx))
                            dirList.Add(aDir(idx).ToString)
                            'Check all files in each subdirectory
                            Call ReadAllSubFolders(dirList, aDir(idx).ToString, dirName)
                        End If
                    Next idx

                End If
            End If

        Catch ex As Exception
            bResult = False
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return bResult

    End Function

    ''' <summary>
    ''' Probes a folder by listing its subfolders. Any exception, such as refused access, marks it
    ''' corrupt. A folder that does not exist is not counted as corrupt.
    ''' </summary>
    Private Function DirectoryIsCorrupt(ByVal dirPath As String) As Boolean
        Dim bCorrupt As Boolean = False

        Try

            If IO.Directory.Exists(dirPath) Then

                Dim foldersToCheck() As String = IO.Directory.GetDirectories(dirPath)
                foldersToCheck = Nothing

            End If

        Catch ex As Exception
            bCorrupt = True
        End Try

        Return bCorrupt

    End Function

    ''' <summary>
    ''' Adds a trailing backslash if there is none, so that entries in dirList compare and
    ''' concatenate consistently.
    ''' </summary>
    Private Function CheckSeparator(ByVal dirPath As String) As String

        If dirPath.EndsWith("\") = False Then dirPath = dirPath & "\"
        Return dirPath

    End Function

    ''' <summary>
    ''' Checks each checked line in order and stops at the first line whose source or target is
    ''' empty or does not exist, showing one message for it. It then requires at least one direction
    ''' checkbox, reading the boxes themselves rather than the flags.
    ''' </summary>
    Private Function ValidateInput() As Boolean

        Dim bResult As Boolean = False
        Dim sMsg As String = ""
        Dim folderCount As Integer = 0

        Try

            With lstSync

                For folderCount = 0 To .CheckedItems.Count - 1

                    Dim sItem As String = .CheckedItems(folderCount).ToString
                    If sItem.Length > 0 Then

                        Dim srcFolder As String = ""
                        Dim targFolder As String = ""
                        ReadFolderNamesFromItem(srcFolder, targFolder, sItem)

                        If srcFolder.Length > 0 Then
                            If IO.Directory.Exists(srcFolder) = False Then sMsg = "The directory, '" & srcFolder & "', is not a valid path."
                        Else
                            sMsg = "Please select a directory."
                        End If

                        If sMsg.Length > 0 Then
                            gUtils.ShowMessage(sMsg, "Invalid Entries")
                            bResult = False
                            Exit Function
                        End If

                        If targFolder.Length > 0 Then
                            If IO.Directory.Exists(targFolder) = False Then sMsg = "The directory, '" & targFolder & "', is not a valid path."
                        Else
                            sMsg = "Please select a directory."
                        End If

                        If sMsg.Length > 0 Then
                            gUtils.ShowMessage(sMsg, "Invalid Entries")
                            bResult = False
                            Exit Function
                        End If

                    End If

                Next folderCount

            End With

            ' When no direction is checked the method exits with bResult still False.
            If Source_to_Target.Checked = False And Target_to_Source.Checked = False Then
                sMsg = "Please choose either or both Sync directions."
                gUtils.ShowMessage(sMsg, "No Direction Selected")
                Exit Function
            End If

            bResult = True

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            bResult = False
        End Try

        Return bResult

    End Function

    Private Sub btnUp_Click(sender As Object, e As EventArgs) Handles btnUp.Click
        Call MoveItemUpOrDown(True)
    End Sub

    Private Sub btnDown_Click(sender As Object, e As EventArgs) Handles btnDown.Click
        Call MoveItemUpOrDown(False)
    End Sub

    ''' <summary>
    ''' Swaps the selected line with its neighbour, moving the check states along with the text, and
    ''' keeps the moved line selected. Nothing happens at the top when moving up or at the bottom
    ''' when moving down.
    ''' </summary>
    Private Sub MoveItemUpOrDown(ByVal moveUp As Boolean)

        Dim sCurr As String = ""
        Dim sNext As String = ""

        Try

            With lstSync

                Dim idx As Integer = .SelectedIndex

                If moveUp Then
                    If idx > 0 Then
                        sCurr = .Items(idx).ToString
                        sNext = .Items(idx - 1).ToString
                        Dim bCurr As Boolean = .GetItemChecked(idx)
                        Dim bNext As Boolean = .GetItemChecked(idx - 1)
                        ' Assigning Items by index does not carry the check state across, so both
                        ' states are read first and set again after the swap.
                        .Items(idx) = sNext
                        .Items(idx - 1) = sCurr
                        .SetItemChecked(idx, bNext)
                        .SetItemChecked(idx - 1, bCurr)
                        .SelectedIndex = idx - 1
                        _isChanged = True
                    End If
                Else
                    If idx < .Items.Count - 1 Then
                        sCurr = .Items(idx).ToString
                        sNext = .Items(idx + 1).ToString
                        Dim bCurr As Boolean = .GetItemChecked(idx)
                        Dim bNext As Boolean = .GetItemChecked(idx + 1)
                        .Items(idx) = sNext
                        .Items(idx + 1) = sCurr
                        .SetItemChecked(idx, bNext)
                        .SetItemChecked(idx + 1, bCurr)
                        .SelectedIndex = idx + 1
                        _isChanged = True
                    End If
                End If
                Call EnableSyncButtons()

            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Switches the gradient between the preference colour and white. The choice is saved by
    ''' SaveSettings when the control closes.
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
        pnlForm.Refresh()

    End Sub

    ''' <summary>
    ''' Paints a horizontal gradient from _backcolorDark at the left edge to white at the right edge
    ''' across the panel. The brush is disposed after each paint.
    ''' </summary>
    Private Sub PaintBackground(sender As Object, e As PaintEventArgs) Handles pnlForm.Paint
        On Error Resume Next

        Dim gr As Graphics = e.Graphics
        Dim lgBrush As Drawing2D.LinearGradientBrush = New Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(pnlForm.Width, 0), _backcolorDark, _backcolorLight)
        gr.FillRectangle(lgBrush, pnlForm.ClientRectangle)
        lgBrush.Dispose()

    End Sub

    Private Sub Me_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        On Error Resume Next
        ' Repainting on resize stretches the gradient to the new panel width.
        pnlForm.Refresh()
    End Sub

    ''' <summary>
    ''' Applies a new preference colour only while the custom colour is on, so a white background
    ''' stays white.
    ''' </summary>
    Friend Sub SetBackgroundColor(ByVal formBackColor As Color)
        On Error Resume Next

        If _backcolorDark <> Color.White Then
            _backcolorDark = formBackColor
            pnlForm.Refresh()
        End If

    End Sub

End Class
