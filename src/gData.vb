' Wraps a SQLite-backed data layer: it tracks which database file is current, checks that a file
' belongs to this application, creates new databases with a system settings table, and reads,
' saves and deletes rows by building SQL text that is handed to gDataSQLite. The current database
' path and its connection string are cached in shared fields. They are rebuilt lazily from the
' saved "LastOpenDatabase" preference and cleared together whenever a different database is set.
' Table layouts travel between methods as parallel pipe-separated strings of field names, type
' names and lengths, which CreateEmptyTable turns into DataTable columns. The remaining helpers
' pull table names, field names and schemas out of query text and DataTables, and search a loaded
' table for text.
Imports GalneTec.gLogs
Imports System.IO
Imports System.Data.SQLite

Friend NotInheritable Class gData
    'vars
    Friend Const FLD_KEYID As String = "KeyID"
    Friend Const FLD_ACTIVE As String = "IsActive"
    Friend Const FLD_COPY As String = "CopyNo"
    Friend Const FLD_RECORDID As String = "RecordID"

    ''' <summary>
    ''' Custom type names, kept as Shared mutable strings. They are the vocabulary of every
    ''' pipe-separated type list in this class: AppendNewFieldToTable switches on them to pick a
    ''' .NET column type, and TranslateSystemTypeToCustom and ReadSchemaFromTable return them, so
    ''' changing one value changes what every stored type list must contain.
    ''' </summary>
    Friend Shared FLDTYPE_INT As String = "INT"
    Friend Shared FLDTYPE_BIGINT As String = "BIGINT"
    Friend Shared FLDTYPE_NUMERIC As String = "NUMERIC"
    Friend Shared FLDTYPE_DATE As String = "DATETIME"
    Friend Shared FLDTYPE_IMAGE As String = "IMAGE"
    Friend Shared FLDTYPE_MEMO As String = "TEXT"
    Friend Shared FLDTYPE_VARCHAR As String = "VARCHAR"
    ''' <summary>
    ''' The same seven type names as one pipe-separated list, ordered with BIGINT ahead of INT.
    ''' </summary>
    Friend Shared FLDTYPES_ALL As String = "BIGINT|INT|NUMERIC|VARCHAR|TEXT|DATETIME|IMAGE"
    ''' <summary>
    ''' Split on '|' by ReadFieldNamesFromFilter and compared against whole space-separated tokens,
    ''' so the two-word "NOT LIKE" entry can never equal a single token; that case is caught through
    ''' the "LIKE" token and the "NOT" before it.
    ''' </summary>
    Friend Shared CUSTOM_OPERATORS As String = "=|>|<|>=|<=|<>|LIKE|NOT LIKE"
    ''' <summary>
    ''' Pipe-separated list of the same four bookkeeping column names declared as constants above.
    ''' </summary>
    Friend Shared SYSTEM_FLDS As String = "KeyID|IsActive|CopyNo|RecordID"

    ''' <summary>
    ''' Preference section under which the last opened database path is read and written.
    ''' </summary>
    Private Shared _sectionKey As String = "DataSettings"
    ''' <summary>
    ''' Cached path and connection string of the current database; an empty string means "not
    ''' resolved yet". They are Friend, so other code can assign them directly and bypass the
    ''' CurrentDatabase setter, and RestartDataObjects clears both at once.
    ''' </summary>
    Friend Shared _currentDatabase As String = ""
    Friend Shared _currentConnString As String = ""
    ''' <summary>
    ''' Holds the current database path while a new database is being created; it seeds the save
    ''' dialog, and only when it has the SQLite extension.
    ''' </summary>
    Private Shared _lastDatabaseBeforeCreate As String = ""

    'properties

    Friend Shared Property AppLastOpenDatabase() As String
        Get
            ' A saved path whose file no longer exists is reported as empty, so callers fall back
            ' to "no database" instead of a stale path.
            Dim databaseName As String = gPrefs.ReadSetting(_sectionKey, "LastOpenDatabase", False)
            If databaseName.Length > 0 Then
                If Not File.Exists(databaseName) Then
                    databaseName = ""
                End If
            End If
            Return databaseName
        End Get
        Set(value As String)
            ' Written on every assignment, even when the value has not changed.
            gPrefs.SaveSetting(_sectionKey, "LastOpenDatabase", value, False)
        End Set
    End Property


    ''' <summary>
    ''' Returns an empty string for an empty path or when building the string throws. Everything
    ''' that gates on a non-empty connection string (TryOpenDatabase, CurrentDatabase,
    ''' AddUpdateSystemValue) relies on that empty result.
    ''' </summary>
    Friend Shared Function CreateConnectionString(thisDB As String) As String
        Dim ccString As String = ""
        Try
            If thisDB.Length > 0 Then
                ' The four Boolean arguments are passed through unchanged; DeleteTable builds its
                ' own string with a different fifth flag.
                ccString = gDataSQLite.CreateConnectionString(thisDB, "", False, False, True, False)
            End If

        Catch ex As Exception
            ccString = ""
            WriteToLog(ex, True, "")
        End Try

        Return ccString
    End Function


    ''' <summary>
    ''' Shows a save dialog for a new database or an open dialog for an existing one and returns the
    ''' chosen path, or "" if the dialog was cancelled, creation failed, the file was rejected or an
    ''' exception occurred. It only picks or creates the file; it does not assign CurrentDatabase.
    ''' </summary>
    Friend Shared Function CreateOrOpenDatabase(isNewDatabase As Boolean, dbFileType As String, Optional showMessages As Boolean = False) As String
        Dim thisDB As String = ""
        Dim filepath As String = ""
        Dim dbExt As String = gDataSQLite.SQLite_DB_EXT

        Try
            If isNewDatabase Then
                ' Reading CurrentDatabase here may load and cache the last-open path from
                ' preferences as a side effect.
                _lastDatabaseBeforeCreate = CurrentDatabase
                ' Only a path with the SQLite extension is offered as the dialog's starting file;
                ' anything else starts the dialog blank.
                If Not _lastDatabaseBeforeCreate.EndsWith(dbExt) Then
                    _lastDatabaseBeforeCreate = ""
                End If
                filepath = gUtils.ShowSaveDialog("Save Database As...", dbExt, _lastDatabaseBeforeCreate, "", True, dbExt)
            Else
                filepath = gUtils.ShowOpenDialog("OpenDatabase", dbExt, "", False)
            End If

            If filepath.Length > 0 Then
                If isNewDatabase Then
                    ' Creation means both the file and the default system table; if either step
                    ' fails, thisDB stays empty.
                    If CreateDatabase(filepath, True, showMessages) Then
                        thisDB = filepath
                    End If
                Else
                    ' This check may ask the user to confirm when the file was made by another
                    ' application, so a "No" answer also ends up here.
                    If IsApplicationDatabase(filepath) = False Then
                        If showMessages Then
                            gUtils.ShowMessage(filepath & " is NOT a database that belongs to this application.", "Not An Application Database")
                        End If
                        ' Jumps past the assignment so the rejected path is not returned.
                        GoTo ExitFunction
                    End If

                    thisDB = filepath
                End If
            End If

        Catch ex As Exception
            thisDB = ""
            WriteToLog(ex, True, "")
        End Try

ExitFunction:
        Return thisDB
    End Function


    ''' <summary>
    ''' Succeeds only when a connection string can be built and the file exists and passes
    ''' IsApplicationDatabase. Only then does it assign CurrentDatabase, which also saves the path
    ''' as the last opened database.
    ''' </summary>
    Friend Shared Function TryOpenDatabase(thisDB As String) As Boolean
        Dim tryOpen As Boolean = False
        Dim connStr As String = ""

        Try
            If thisDB.Length > 0 Then
                connStr = CreateConnectionString(thisDB)
                If connStr.Length > 0 Then
                    ' The connection string itself is only used as a gate; ValidateDatabase works
                    ' from the file path.
                    tryOpen = ValidateDatabase(thisDB)
                End If

                If tryOpen Then
                    ' Going through the property setter, not the field, persists the preference
                    ' and clears the cached connection string when the path changes.
                    CurrentDatabase = thisDB
                End If
            End If

        Catch ex As Exception
            tryOpen = False
            WriteToLog(ex, True, "")
        End Try

        Return tryOpen
    End Function


    ''' <summary>
    ''' The getter falls back to the saved preference when nothing is cached and rebuilds
    ''' _currentConnString on every read. If no connection string can be built, it clears the path,
    ''' so a read can return "" even after a path was stored.
    ''' </summary>
    Friend Shared Property CurrentDatabase() As String
        Get
            If (_currentDatabase.Length = 0) Then
                _currentDatabase = AppLastOpenDatabase
            End If
            If (_currentDatabase.Length > 0) Then
                _currentConnString = CreateConnectionString(_currentDatabase)
                If (_currentConnString.Length = 0) Then
                    _currentDatabase = ""
                End If
            End If
            Return _currentDatabase
        End Get
        Set(value As String)
            ' The preference is saved before the comparison, so assigning the same path still
            ' rewrites it.
            AppLastOpenDatabase = value

            ' Only a change of path resets the cache. RestartDataObjects blanks both fields and
            ' the new path is stored afterwards, leaving the connection string empty until
            ' CurrentConnectionString or the getter rebuilds it.
            If value <> _currentDatabase Then
                RestartDataObjects()
                _currentDatabase = value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Lazily builds and caches the connection string. Unlike the CurrentDatabase getter, a
    ''' non-empty cached string is returned as is, without checking the path again.
    ''' </summary>
    Friend Shared ReadOnly Property CurrentConnectionString() As String
        Get
            ' Also loads the path from preferences when needed, the same way as the
            ' CurrentDatabase getter.
            If (_currentConnString.Length = 0) Then
                If (_currentDatabase.Length = 0) Then
                    _currentDatabase = AppLastOpenDatabase
                End If
                If (_currentDatabase.Length > 0) Then
                    _currentConnString = CreateConnectionString(_currentDatabase)
                End If
            End If
            Return _currentConnString
        End Get
    End Property


    ''' <summary>
    ''' Clears both cache fields so the next read of CurrentDatabase or CurrentConnectionString
    ''' starts from scratch.
    ''' </summary>
    Private Shared Sub RestartDataObjects()
        Try
            _currentDatabase = ""
            _currentConnString = ""

        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub


    ''' <summary>
    ''' Returns False for a missing file, without prompting. For an existing file the result comes
    ''' from IsApplicationDatabase, which may show a question.
    ''' </summary>
    Friend Shared Function ValidateDatabase(databaseName As String) As Boolean
        Dim isValid As Boolean = False

        Try
            If File.Exists(databaseName) Then
                isValid = IsApplicationDatabase(databaseName)
            End If

        Catch ex As Exception
            ' Exceptions here are swallowed without logging and reported as not valid.
            isValid = False
        End Try

        Return isValid
    End Function

    ''' <summary>
    ''' gDataSQLite decides validity and receives createdByAppName as its first argument. When that
    ''' name comes back non-empty and differs from this application's title, the user's Yes/No
    ''' answer replaces the library's result.
    ''' </summary>
    Friend Shared Function IsApplicationDatabase(databaseName As String) As Boolean
        Dim validDB As Boolean = False
        Dim createdByAppName As String = ""

        Try
            validDB = gDataSQLite.IsApplicationDatabase(createdByAppName, databaseName)
            ' Uses And, not AndAlso, so both comparisons are always evaluated.
            If createdByAppName.Length > 0 And createdByAppName <> My.Application.Info.Title Then
                validDB = gUtils.ShowQuestion("This database was created by an application called '" & createdByAppName & "'. Do you want to open it anyway?", "Open Database?")
            End If

        Catch ex As Exception
            validDB = False
            WriteToLog(ex, True, "")
        End Try

        Return validDB
    End Function

    'segment sqlite
    Friend Shared Function CreateDatabase(databaseName As String, createDBIfNotExist As Boolean, Optional showMessages As Boolean = True) As Boolean
        ' With createDBIfNotExist True it creates the file and then seeds the system table, and
        ' both must succeed. With False it only runs the ownership check, which can prompt the
        ' user.
        Dim isValid As Boolean = False
        Dim errMsg As String = ""

        Try
            If createDBIfNotExist Then
                'create the database file
                'create the system table with all the default system settings
                'return true if database file created and  system table created with all the default settings
                isValid = gDataSQLite.CreateDatabase(databaseName, showMessages)
                If isValid Then
                    ' Seeding runs only if the file was created, so a failed file creation never
                    ' reaches the system table code.
                    isValid = CreateDefaultSystemTable(databaseName, showMessages)
                End If

            Else
                'check to see if this is a legit project database file
                isValid = IsApplicationDatabase(databaseName)
            End If

        Catch ex As Exception
            isValid = False
            WriteToLog(ex, True, "")
        End Try

        Return isValid
    End Function

    ''' <summary>
    ''' Writes the "Application ID" row holding this application's title, then hands the connection
    ''' to gApp.UpdateNewDatabase for further setup. A failure at either step shows one generic
    ''' message when showMessages is set.
    ''' </summary>
    Friend Shared Function CreateDefaultSystemTable(thisDatabase As String, showMessages As Boolean) As Boolean
        ' Starts True, so an empty database name returns success without doing anything.
        Dim isValid As Boolean = True

        Try
            If thisDatabase.Length > 0 Then
                'create the system table with all the default system settings
                Dim connStr As String = CreateConnectionString(thisDatabase)
                ' isNewRecord is True and messages are suppressed for this first system row;
                ' copyNo is empty and isActive is "Yes".
                If AddUpdateSystemValue(connStr, "Application ID", My.Application.Info.Title, True, False, "", "Yes") Then
                    ' The setup result from gApp replaces the flag, so it decides the final
                    ' outcome once the first row is saved.
                    isValid = gApp.UpdateNewDatabase(connStr, showMessages)
                Else
                    isValid = False
                End If
                If Not isValid And showMessages Then
                    gUtils.ShowMessage("Unable to create the default System Settings table. Please make sure you have the proper security access to write to this location.", "Error")
                End If

            End If

        Catch ex As Exception
            isValid = False
            WriteToLog(ex, showMessages, "")
        End Try

        Return isValid
    End Function


    ''' <summary>
    ''' Inserts or updates one row of the system table. It loads the table layout from
    ''' gApp.ReadFormDesign, makes sure the table exists with that layout, fills an empty row and
    ''' saves it. An empty connString falls back to the current database's connection string.
    ''' </summary>
    Friend Shared Function AddUpdateSystemValue(connString As String, settingName As String, settingValue As String, isNewRecord As Boolean, Optional showMessages As Boolean = True,
                                                Optional copyNo As String = "", Optional isActive As String = "Yes") As Boolean
        Dim isValid As Boolean = True
        Dim tblName As String = gApp.TBL_SYSTEM
        Dim ctlFlds As ctrlFlds = Nothing
        Dim fldNames As String = ""
        Dim fldTypes As String = ""
        Dim fldLens As String = ""

        If connString.Length = 0 Then
            ' The fallback happens before the Try, so the value read here is used for every later
            ' call.
            connString = CurrentConnectionString
        End If

        Try
            If connString.Length > 0 Then
                ctlFlds = New ctrlFlds()
                ctlFlds._tblName = tblName
                ' ReadFormDesign fills the pipe-separated name, type and length lists on ctlFlds.
                ' Those lists drive both the table check and the empty row's columns, so the
                ' layout must include Setting_Name and Setting_Value.
                If gApp.ReadFormDesign(ctlFlds) Then
                    fldNames = ctlFlds._fldNames
                    fldTypes = ctlFlds._fldTypes
                    fldLens = ctlFlds._fldLengths

                    ' Passing True lets ValidateTable create the system table when it does not
                    ' exist yet, which is how a brand-new database gets one.
                    If ValidateTable(connString, tblName, fldNames, fldTypes, fldLens, True) Then
                        ' The empty table only supplies a row with the right columns and defaults;
                        ' it is never saved as a whole.
                        Dim emptyTbl As DataTable = CreateEmptyTable(fldNames, fldTypes, tblName, False)
                        If Not emptyTbl Is Nothing Then
                            Dim dRow As DataRow = emptyTbl.NewRow
                            dRow(FLD_KEYID) = gUtils.CreateUniqueID
                            dRow(FLD_ACTIVE) = isActive
                            dRow("Setting_Name") = settingName
                            dRow("Setting_Value") = settingValue
                            dRow(FLD_COPY) = copyNo
                            ' RecordID is set to the setting name, so it carries the same text as
                            ' Setting_Name.
                            dRow(FLD_RECORDID) = settingName

                            ' The save routine's own messages are suppressed here. A returned id
                            ' below 1 (0 for no connection, -1 for an exception) marks the whole
                            ' call as failed.
                            Dim recID As Integer = SaveDataRow(dRow, connString, tblName, fldNames, fldTypes, isNewRecord, "", False)
                            If recID < 1 Then
                                isValid = False
                            End If

                            emptyTbl = Nothing
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            isValid = False
            WriteToLog(ex, showMessages, "")

        Finally
            ' The layout object is closed and disposed on every path, including after an
            ' exception.
            If Not ctlFlds Is Nothing Then
                ctlFlds.CloseControl()
                ctlFlds.Dispose()
            End If
            ctlFlds = Nothing
        End Try

        Return isValid
    End Function


    ''' <summary>
    ''' Returns the Setting_Value of the first row whose Setting_Name matches, or "" when there is
    ''' no current connection, no match, or an error. The current connection string is always used.
    ''' </summary>
    Friend Shared Function ReadSystemValue(settingName As String) As String
        Dim settingValue As String = ""
        Dim connString As String = CurrentConnectionString

        Try
            ' Single quotes are doubled before the name is embedded, so a name like O'Neil becomes
            ' 'O''Neil' inside the filter.
            Dim sysTbl As DataTable = ReadDataTable(connString, gApp.TBL_SYSTEM, "", "", False, "Setting_Name = '" & settingName.Replace("'", "''") & "'", "")
            If Not sysTbl Is Nothing Then
                If sysTbl.Rows.Count > 0 Then
                    settingValue = sysTbl.Rows(0)("Setting_Value").ToString
                End If

                sysTbl = Nothing
            End If

        Catch ex As Exception
            settingValue = ""
        End Try

        Return settingValue
    End Function


    ''' <summary>
    ''' Thin wrapper over gDataSQLite.ValidateTable. The flag telling whether the table was just
    ''' created is dropped, and any exception counts as not valid.
    ''' </summary>
    Friend Shared Function ValidateTable(connectionString As String, tableName As String, fieldNames As String, fieldTypes As String, fieldLengths As String, shouldAddTable As Boolean) As Boolean
        Dim isValid As Boolean = False
        Dim tableWasAdded As Boolean = False

        Try
            isValid = gDataSQLite.ValidateTable(tableWasAdded, connectionString, tableName, fieldNames, fieldTypes, fieldLengths, shouldAddTable, False)

        Catch ex As Exception
            isValid = False
        End Try

        Return isValid
    End Function


    ''' <summary>
    ''' Returns True only if the file existed and is gone after the delete; a path that does not
    ''' exist returns False.
    ''' </summary>
    Friend Shared Function DeleteDatabase(databasePath As String, Optional showMessages As Boolean = True) As Boolean
        Dim isDeleted As Boolean = False

        Try
            If File.Exists(databasePath) Then
                File.Delete(databasePath)
                ' Checks again after the delete instead of assuming the call succeeded.
                isDeleted = Not File.Exists(databasePath)
            End If

        Catch ex As Exception
            WriteToLog(ex, showMessages, "")
        End Try

        Return isDeleted
    End Function


    ''' <summary>
    ''' Drops a table by name. The name is concatenated into the statement unquoted, so a name
    ''' containing spaces must already carry its own brackets.
    ''' </summary>
    Friend Shared Function DeleteTable(databasePath As String, tableName As String) As Boolean
        Dim isDeleted As Boolean = False

        Try
            If File.Exists(databasePath) Then
                ' Builds its own connection string from the path rather than using the cached one,
                ' with the fifth flag False where CreateConnectionString passes True.
                Dim connStr As String = gDataSQLite.CreateConnectionString(databasePath, "", False, False, False, False)
                If connStr.Length > 0 Then
                    Dim tblQry As String = "DROP TABLE " & tableName
                    Dim results As Integer = gDataSQLite.ExecuteSchemaUpdateQuery(connStr, tblQry, False)
                    ' Any result of 0 or more counts as success; -1 is the failure value.
                    isDeleted = (results > -1)
                End If
            End If

        Catch ex As Exception
            isDeleted = False
        End Try

        Return isDeleted
    End Function


    ''' <summary>
    ''' Delegates to gDataSQLite and reports False on any exception.
    ''' </summary>
    Friend Shared Function TableExists(databaseConnStr As String, tableName As String) As Boolean
        Dim isExist As Boolean = False

        Try
            isExist = gDataSQLite.TableExists(databaseConnStr, tableName)

        Catch ex As Exception
            isExist = False
        End Try

        Return isExist
    End Function


    ''' <summary>
    ''' On an exception this returns Nothing rather than an empty list, so callers must test for
    ''' Nothing.
    ''' </summary>
    Friend Shared Function ReadTableNames(databaseConnStr As String) As ArrayList
        Dim tableNames As New ArrayList

        Try
            tableNames = gDataSQLite.TablesReadNames(databaseConnStr, False)

        Catch ex As Exception
            tableNames = Nothing
        End Try

        Return tableNames
    End Function


    ''' <summary>
    ''' Returns the two-dimensional array gDataSQLite.ReadSchema fills, typed as Object, or Nothing
    ''' when the read reports failure or throws.
    ''' </summary>
    Friend Shared Function ReadFieldNames(databaseConnStr As String, tableName As String) As Object
        Dim fldNames(,) As Object = Nothing

        Try
            If gDataSQLite.ReadSchema(fldNames, databaseConnStr, tableName, False, False) = False Then
                fldNames = Nothing
            End If

        Catch ex As Exception
            fldNames = Nothing
        End Try

        Return fldNames
    End Function


    'segment data
    Friend Shared Function ReadDataTable(connString As String, tableName As String, fieldNames As String, fieldTypes As String, Optional showMessage As Boolean = True,
                                         Optional filterText As String = "", Optional sortText As String = "") As DataTable
        ' Builds a SELECT statement and returns its result. For example, fields "A|B", filter "A =
        ' 1" and sort "B" on table T give "SELECT A, B FROM T WHERE A = 1 ORDER BY B". Empty field
        ' names select *, and an empty connection string returns Nothing.
        Dim dtTable As DataTable = Nothing
        Dim sQry As String = ""

        Try
            If connString.Length > 0 Then
                Dim fldsList As String = "*"
                ' The pipe-separated field list becomes a comma-separated column list, so the
                ' names must be valid SQL column references as written.
                If fieldNames.Length > 0 Then
                    fldsList = fieldNames.Replace("|", ", ")
                End If

                If filterText.Length = 0 Then
                    sQry = "SELECT " & fldsList & " FROM " & tableName
                    If sortText.Length > 0 Then
                        sQry &= " ORDER BY " & sortText
                    End If
                Else
                    ' A filter that itself starts with SELECT (any case) is run exactly as given,
                    ' and sortText is ignored.
                    If filterText.ToUpper.StartsWith("SELECT") Then
                        sQry = filterText
                    Else
                        sQry = "SELECT " & fldsList & " FROM " & tableName & " WHERE " & filterText
                        If sortText.Length > 0 Then
                            sQry &= " ORDER BY " & sortText
                        End If
                    End If
                End If

                dtTable = gDataSQLite.ReadDataTable(connString, tableName, sQry, showMessage)
            End If
        Catch ex As Exception
            dtTable = Nothing
        End Try

        Return dtTable
    End Function


    ''' <summary>
    ''' Returns the first matching row, or Nothing. A non-empty keyID takes precedence, and
    ''' whereclause is used only when keyID is empty.
    ''' </summary>
    Friend Shared Function ReadDataRow(connString As String, tableName As String, keyID As String, whereclause As String, Optional showMessages As Boolean = False) As DataRow
        Dim dRow As DataRow = Nothing
        Dim dTbl As DataTable = Nothing
        Dim whereStr As String = ""

        Try
            ' The key is quoted with single quotes doubled, so it is always compared as text.
            If keyID.Length > 0 Then
                whereStr = FLD_KEYID & " = '" & keyID.Replace("'", "''") & "'"
            Else
                whereStr = whereclause
            End If
            dTbl = ReadDataTable(connString, tableName, "", "", showMessages, whereStr, "")
            If Not dTbl Is Nothing Then
                If dTbl.Rows.Count > 0 Then
                    dRow = dTbl.Rows(0)
                End If
            End If

        Catch ex As Exception
            dRow = Nothing
        End Try

        Return dRow
    End Function


    ''' <summary>
    ''' Returns 0 when there is no connection string and -1 when an exception occurs; otherwise the
    ''' value from gDataSQLite.SaveDataRow is passed back. AddUpdateSystemValue treats anything
    ''' below 1 as failure.
    ''' </summary>
    Friend Shared Function SaveDataRow(ByRef dRow As DataRow, connString As String, tableName As String, fldNames As String, fldTypes As String,
                                       isNewRecord As Boolean, Optional whereClause As String = "", Optional showMessages As Boolean = True) As Integer
        Dim recID As Integer = 0

        Try
            If connString.Length > 0 Then
                recID = gDataSQLite.SaveDataRow(dRow, connString, tableName, fldNames, fldTypes, isNewRecord, whereClause, showMessages)
            End If

        Catch ex As Exception
            ' Logged without showing a message, whatever showMessages says.
            recID = -1
            WriteToLog(ex, False, "")
        End Try

        Return recID
    End Function


    ''' <summary>
    ''' Returns 0 for no connection and -1 on an exception; otherwise it returns the value from
    ''' gDataSQLite.SaveDataTable.
    ''' </summary>
    Friend Shared Function SaveDataTable(ByRef thisTbl As DataTable, connString As String, tableName As String,
                                         fldNames As String, fldTypes As String, isNewData As Boolean,
                                         Optional sqliteUpdateQry As String = "", Optional showMessages As Boolean = False) As Long
        Dim newRecIDs As Long = 0

        Try
            If connString.Length > 0 Then
                ' The optional update query moves to the third position in this call, ahead of the
                ' table name, so the argument order differs from this method's own signature.
                newRecIDs = gDataSQLite.SaveDataTable(thisTbl, connString, sqliteUpdateQry, tableName, fldNames, fldTypes, isNewData, showMessages)
            End If

        Catch ex As Exception
            newRecIDs = -1
            WriteToLog(ex, False, "")
        End Try

        Return newRecIDs
    End Function


    ''' <summary>
    ''' Deletes rows matching a WHERE clause, or the row with a given KeyID. Returns the count from
    ''' gDataSQLite, 0 when there is no connection, or -1 on an exception.
    ''' </summary>
    Friend Shared Function DeleteByQueryOrKey(connString As String, tableName As String, whereClause As String, Optional keyValue As String = "", Optional showMessage As Boolean = True) As Integer
        Dim recsDeleted As Integer = 0

        Try
            If connString.Length > 0 Then
                ' An explicit whereClause always wins; keyValue is used only when whereClause is
                ' empty, and it is quoted with single quotes doubled.
                If whereClause.Length = 0 Then
                    If keyValue.Length > 0 Then
                        whereClause = "KeyID = '" & keyValue.Replace("'", "''") & "'"
                    End If
                End If
                Dim strQry As String = "DELETE FROM " & tableName & " WHERE " & whereClause
                ' Runs through the general update path, passing False for the library's third
                ' flag.
                recsDeleted = gDataSQLite.ExecuteUpdateQuery(connString, strQry, False, showMessage)
            End If

        Catch ex As Exception
            recsDeleted = -1
            WriteToLog(ex, False, "")
        End Try

        Return recsDeleted
    End Function


    ''' <summary>
    ''' Executes dataQry exactly as given and returns the library's count, or -1 after logging an
    ''' exception.
    ''' </summary>
    Friend Shared Function ExecuteCommandQuery(connString As String, tableName As String, dataQry As String,
                                               Optional showMessage As Boolean = True) As Integer
        Dim recsUpdated As Integer = 0

        Try
            recsUpdated = gDataSQLite.ExecuteUpdateQuery(connString, dataQry, False, showMessage)

        Catch ex As Exception
            recsUpdated = -1
            WriteToLog(ex, showMessage, "")
        End Try

        Return recsUpdated
    End Function

    'segment utils
    Friend Shared Function CheckSeparator(dirPath As String) As String
        ' Appends a trailing backslash unless one is already there, e.g. "C:\Data" becomes
        ' "C:\Data\" and "C:\Data\" is left as is.
        On Error Resume Next
        If Not dirPath.EndsWith("\") Then
            dirPath &= "\"
        End If

        Return dirPath
    End Function


    ''' <summary>
    ''' Maps a provider or .NET type name, compared in upper case, to one of the custom type names
    ''' or, when returnFormatString is True, to a numeric or date format string. For example
    ''' "System.Int64" gives BIGINT or "n0", "Money" gives NUMERIC or "n2", "Time" gives DATETIME or
    ''' "t", and any unrecognised name falls through to VARCHAR, or "" as a format.
    ''' </summary>
    Friend Shared Function TranslateSystemTypeToCustom(systemFieldType As String, Optional returnFormatString As Boolean = False) As String
        Dim fldType As String = ""

        Try
            ' Upper-casing first lets inputs such as "system.int32" and "SYSTEM.INT32" match the
            ' same branch.
            Dim fType As String = systemFieldType.ToUpper
            If fType = "SYSTEM.INT16" Or fType = "SQLINT16" _
                    Or fType = "SYSTEM.INT32" Or fType = "SYSTEM.BYTE" Or fType = "TINYINT" Or fType = "SQLINT32" Or fType = "SYSTEM.INT32" _
                    Or fType = FLDTYPE_INT Then
                fldType = FLDTYPE_INT
                If returnFormatString Then
                    fldType = "n0"
                End If
            ElseIf fType = "SQLINT64" Or fType = "SYSTEM.INT64" Or fType = "BIGINT" _
                    Or fType = FLDTYPE_BIGINT Then
                fldType = FLDTYPE_BIGINT
                If returnFormatString Then
                    fldType = "n0"
                End If
            ElseIf fType = "SQLDECIMAL" Or fType = "SYSTEM.DECIMAL" Or fType = "SQLMONEY" Or fType = "SYSTEM.MONEY" Or fType = "MONEY" _
                    Or fType = FLDTYPE_NUMERIC Then
                fldType = FLDTYPE_NUMERIC
                If returnFormatString Then
                    fldType = "n2"
                End If
            ElseIf fType = "SQLDOUBLE" Or fType = "FLOAT" Or fType = "SYSTEM.DOUBLE" _
                    Or fType = FLDTYPE_NUMERIC Then
                fldType = FLDTYPE_NUMERIC
                If returnFormatString Then
                    fldType = "n2"
                End If
            ElseIf fType = "SQLDATETIME" Or fType = "TIME" Then
                ' Time-of-day types and full date types both map to DATETIME; only their format
                ' strings differ ("t" versus "d").
                fldType = FLDTYPE_DATE
                If returnFormatString Then
                    fldType = "t"
                End If
            ElseIf fType = "SYSTEM.DATETIME" _
                    Or fType = "SYSTEM.DATETIME" Or fType = "DATE" Or fType = "DATETIME" _
                    Or fType = FLDTYPE_DATE Then
                fldType = FLDTYPE_DATE
                If returnFormatString Then
                    fldType = "d"
                End If
            ElseIf fType = "SYSTEM.BINARY" Or fType = "TEXT" Or fType = FLDTYPE_MEMO Or fType = "SQLBINARY" _
                    Or fType = "BINARY" Then
                fldType = FLDTYPE_MEMO
                If returnFormatString Then
                    fldType = ""
                End If
            ElseIf fType = "SYSTEM.BYTE[]" Or fType = "IMAGE" Or fType = "VARBINARY" _
                    Or fType = FLDTYPE_IMAGE Then
                fldType = FLDTYPE_IMAGE
                If returnFormatString Then
                    fldType = ""
                End If
            Else
                'SQLCHAR, SQLGUID, CHAR, NCHAR, SQLNCHAR, NVARCHAR, SQLNVARCHAR, SQLVARCHAR, VARCHAR, STRING, GUID
                'set to a string for everything else
                fldType = FLDTYPE_VARCHAR
                If returnFormatString Then
                    fldType = ""
                End If
            End If

        Catch ex As Exception
            ' A Nothing input throws on ToUpper, and the method then returns "" and logs the type
            ' text.
            fldType = ""
            WriteToLog(ex, False, "TranslateSystemTypeToCustom: (TYP: " & systemFieldType & ")")
        End Try

        Return fldType
    End Function


    ''' <summary>
    ''' Splits the pipe-separated name and type lists and passes them to the array overload, so both
    ''' lists must have matching positions: "ID|Name" with "INT|VARCHAR" gives an Int32 ID column
    ''' and a String Name column.
    ''' </summary>
    Friend Shared Function CreateEmptyTable(ByRef fldNames As String, ByRef fldTypes As String, tableName As String, Optional isXMLTable As Boolean = False) As DataTable
        Dim tblFields() As String = fldNames.Split("|"c)
        Dim tblTypes() As String = fldTypes.Split("|"c)
        Dim emptyTable As DataTable = Nothing

        Try
            emptyTable = CreateEmptyTable(tblFields, tblTypes, tableName, isXMLTable)

        Catch ex As Exception
            WriteToLog(ex, True, "")

        Finally
            tblFields = Nothing
            tblTypes = Nothing
        End Try

        Return emptyTable
    End Function

    ''' <summary>
    ''' Returns Nothing when flds is Nothing or building the columns throws. An empty table name
    ''' becomes "Table1".
    ''' </summary>
    Friend Shared Function CreateEmptyTable(ByRef flds() As String, ByRef typs() As String, tableName As String, Optional isXMLTable As Boolean = False) As DataTable
        Dim emptyTbl As DataTable = Nothing

        Try
            ' Assigning tableName here also matters because AppendFieldsToTable does nothing for
            ' an empty table name.
            If tableName.Length = 0 Then
                tableName = "Table1"
            End If
            If Not flds Is Nothing Then
                emptyTbl = New DataTable
                emptyTbl.TableName = tableName
                AppendFieldsToTable(emptyTbl, flds, typs, tableName, "", isXMLTable)
            End If

        Catch ex As Exception
            emptyTbl = Nothing
        End Try

        Return emptyTbl
    End Function


    ''' <summary>
    ''' Adds one column per non-empty name, using the type at the same position in typs. A column
    ''' name that already exists in the table is not added again, so calling this twice with the
    ''' same lists leaves the columns unchanged.
    ''' </summary>
    Friend Shared Function AppendFieldsToTable(ByRef dtTable As DataTable, ByRef flds() As String, ByRef typs() As String, tableName As String,
                                               Optional dupTblName As String = "", Optional isXMLTable As Boolean = False) As Boolean
        Dim isSuccess As Boolean = True
        Dim tmpStr As String = ""
        Dim fldCnt As Integer = 0

        Try
            ' Uses And, not AndAlso, so all three conditions are evaluated.
            If tableName.Length > 0 And Not flds Is Nothing And Not dtTable Is Nothing Then
                Dim uBound As Integer = flds.GetUpperBound(0)
                For fldCnt = 0 To uBound
                    Dim fldName As String = flds(fldCnt)
                    If fldName.Length > 0 Then
                        ' DataTable.Columns.Contains compares names without regard to case, so
                        ' "name" counts as a duplicate of "Name".
                        Dim allowDataColumnAdd As Boolean = Not dtTable.Columns.Contains(fldName)
                        If Not allowDataColumnAdd Then
                            If dupTblName.Length > 0 Then
                                fldName = dupTblName & "." & fldName
                            End If
                        End If
                        If allowDataColumnAdd Then
                            ' typs must have at least as many entries as flds. A shorter type list
                            ' throws here, and the method then logs and returns False after adding
                            ' only the earlier columns.
                            AppendNewFieldToTable(dtTable, fldName, typs(fldCnt), isXMLTable)
                        End If
                    End If
                Next

            End If

        Catch ex As Exception
            isSuccess = False
            WriteToLog(ex, True, "")
        End Try

        Return isSuccess
    End Function


    ''' <summary>
    ''' INT, BIGINT, NUMERIC and DATETIME map to Int32, Int64, Decimal and DateTime. IMAGE maps to a
    ''' byte array, or to a string when isXMLTable is True, and every other type name, including
    ''' VARCHAR and TEXT, maps to String.
    ''' </summary>
    Friend Shared Function AppendNewFieldToTable(ByRef dtTable As DataTable, fldName As String, fldType As String, Optional isXMLTable As Boolean = False) As Boolean
        Dim isSuccess As Boolean = False
        Dim fldCnt As Integer = 0

        Try
            Dim currTypeProp As String = ""
            Dim dCol As DataColumn
            Select Case fldType
                Case FLDTYPE_INT
                    currTypeProp = "System.Int32"
                Case FLDTYPE_BIGINT
                    currTypeProp = "System.Int64"
                Case FLDTYPE_NUMERIC
                    currTypeProp = "System.Decimal"
                Case FLDTYPE_DATE
                    currTypeProp = "System.DateTime"
                Case FLDTYPE_IMAGE
                    If isXMLTable Then
                        currTypeProp = "System.String"
                    Else
                        currTypeProp = "System.Byte[]"
                    End If
                Case Else
                    currTypeProp = "System.String"
            End Select

            ' Type.GetType resolves these names because they are all core system types.
            dCol = New DataColumn(fldName, Type.GetType(currTypeProp))
            ' The defaults are chosen by custom type: 0 for numeric types, "" for text types, and
            ' DBNull for dates and images. New rows therefore start with zero and empty text
            ' rather than nulls in those columns.
            Select Case fldType
                Case FLDTYPE_INT, FLDTYPE_BIGINT, FLDTYPE_NUMERIC
                    dCol.DefaultValue = 0
                Case FLDTYPE_VARCHAR, FLDTYPE_MEMO
                    dCol.DefaultValue = ""
                Case Else
                    dCol.DefaultValue = DBNull.Value
            End Select
            dtTable.Columns.Add(dCol)
            isSuccess = True

        Catch ex As Exception
            isSuccess = False
            WriteToLog(ex, True, "")
        End Try

        Return isSuccess
    End Function


    ''' <summary>
    ''' Returns the first table name after the last "FROM" (or "JOIN" when returnChildTable is set).
    ''' For "SELECT a FROM [Employee Phonebook] WHERE x = 1" the words after FROM are "[Employee"
    ''' and "Phonebook]", which are rejoined to "[Employee Phonebook]" and returned as "Employee
    ''' Phonebook".
    ''' </summary>
    Friend Shared Function ReadTableNameFromQuery(dataQry As String, Optional returnChildTable As Boolean = False) As String
        Dim tableName As String = ""
        Dim arrStr() As String = Nothing
        Dim fType As String = ""
        Dim cnt As Integer = 0
        Dim cnt2 As Integer = 0
        Dim cnt3 As Integer = 0

        Try
            If dataQry.Length > 0 Then
                If returnChildTable Then
                    fType = "JOIN"
                Else
                    fType = "FROM"
                End If
                ' LastIndexOf is case-sensitive, so a lower-case "from" is not found, and a
                ' keyword at position 0 is also ignored.
                Dim fromIDX As Integer = dataQry.LastIndexOf(fType)
                If fromIDX > 0 Then
                    Dim tmpStr As String = dataQry.Substring(fromIDX)
                    ' Splitting on single spaces can leave empty entries where spaces repeat,
                    ' which is why the inner loop skips blanks.
                    arrStr = tmpStr.Split(CChar(" "))
                    For cnt = 0 To arrStr.GetUpperBound(0)
                        If arrStr(cnt).ToUpper().Trim() = fType Then
                            For cnt2 = cnt + 1 To arrStr.GetUpperBound(0)
                                If arrStr(cnt2).Trim().Length > 0 Then
                                    tableName = arrStr(cnt2).Trim()
                                    ' An opening bracket with no closing bracket means the name
                                    ' has spaces, so later words are appended until one ends with
                                    ' "]".
                                    If tableName.StartsWith("[") And Not tableName.EndsWith("]") Then
                                        'handle tablenames with spaces surrounded by [] such as [Employee Phonebook]
                                        'build the table name until you hit closing bracket
                                        For cnt3 = cnt2 + 1 To arrStr.GetUpperBound(0)
                                            tableName = tableName & " " & arrStr(cnt3)
                                            If tableName.EndsWith("]") Then
                                                Exit For
                                            End If
                                        Next
                                    End If
                                    If tableName.StartsWith("[") And tableName.EndsWith("]") Then
                                        'normalize the table name, remove brackets from a table name like [Employee Phonebook]
                                        tableName = tableName.Replace("[", "")
                                        tableName = tableName.Replace("]", "")
                                    End If
                                    Exit For
                                End If
                            Next
                            Exit For
                        End If
                    Next
                End If
            End If

        Catch ex As Exception
            tableName = ""
            WriteToLog(ex, True, "")

        Finally
            arrStr = Nothing
        End Try

        Return tableName
    End Function

    ''' <summary>
    ''' Returns the column names between SELECT and the last "FROM" as an array. For "SELECT TOP 5
    ''' a, t.b AS bb FROM t" it gives {"a", "b"}, or {"a", "bb", "b"} with returnASFieldNames. It
    ''' returns Nothing for an empty query and a one-element array holding "" when no FROM is found
    ''' after the start.
    ''' </summary>
    Friend Shared Function ReadFieldNamesFromQuery(dataQry As String, Optional includeTableNames As Boolean = False, Optional returnASFieldNames As Boolean = False) As String()
        Dim fldNames() As String = Nothing
        Dim arrStr() As String = Nothing
        Dim fType As String = ""

        Dim cnt As Integer = 0

        Try
            If dataQry.Length > 0 Then
                fType = "FROM"

                'do not use the brackets unless the user has them in the query
                'If the query had '[' or ']' in it already then it will have it in the query upon return

                'get an array of field names separated by commas
                'trim the start of the query up to and including the 'SELECT and trailing whitespaces
                'trim the end of the query up to and including 'FROM [TABLENAME]' and any trailing whitespace
                fldNames = New String(0) {}
                ' The single "" entry marks the array as empty; AddFieldNameToArray overwrites it
                ' with the first real name.
                fldNames(0) = ""

                Dim middleIDX As Integer = dataQry.LastIndexOf(fType)
                If middleIDX > 0 Then
                    ' Cutting at middleIDX - 1 also drops the character just before FROM, normally
                    ' its leading space.
                    Dim tmpStr As String = dataQry.Substring(0, middleIDX - 1)
                    arrStr = tmpStr.Split(CChar(","))
                    For cnt = 0 To arrStr.GetUpperBound(0)
                        Dim fldName = arrStr(cnt).ToUpper().Trim()

                        ' For "SELECT TOP 5 a" the first ten characters are removed, leaving "5
                        ' a", then everything up to the first space, leaving "a".
                        If fldName.StartsWith("SELECT TOP") Then
                            'trim any whitespaces surrounding the name of the field name which begins with 'SELECT TOP'
                            fldName = arrStr(cnt).Substring(10).Trim()
                            fldName = fldName.Substring(fldName.IndexOf(" ") + 1).Trim()
                        ElseIf fldName.StartsWith("SELECT") Then
                            'trim any whitespaces surrounding the name of the field name which begins with 'SELECT '
                            fldName = arrStr(cnt).Substring(6).Trim()
                        Else
                            fldName = arrStr(cnt)
                        End If

                        'set only the field name to the base array
                        Dim tmpIDX As Integer = 0
                        Dim uName As String = fldName.ToUpper
                        Dim asName As String = ""
                        ' Alias detection needs " AS " with spaces on both sides; the alias text
                        ' starts after the keyword and is kept only when returnASFieldNames is
                        ' True.
                        If uName.Contains(" AS ") Then
                            tmpIDX = uName.IndexOf(" AS ")
                            If returnASFieldNames Then
                                asName = fldName.Substring(tmpIDX + 3).Trim
                            End If
                            fldName = fldName.Substring(0, tmpIDX).Trim

                            Dim dotIDX As Integer = 0
                            Dim lastDotIDX As Integer = 0
                            If fldName.Contains(".") Then
                                dotIDX = fldName.IndexOf(".")
                                lastDotIDX = fldName.LastIndexOf(".")
                            End If
                            'must make sure that we aren't capturing scenarios like: COUNT(DISTINCT PP.ProcessName) AS ProjectCount
                            'because the field name could be wrapped with a function and it wouldn't contain a tablename.
                            'a tablename can only be acquired if there are two dots ['.'] in the field name until then add the entire field name with the function call
                            If dotIDX <> lastDotIDX Then
                                ' With two or more dots, as in "COUNT(DISTINCT
                                ' db.PP.ProcessName)", each dotted word is taken as a field
                                ' reference and added after stripping one unmatched parenthesis
                                ' from either end.
                                Dim parts() As String = fldName.Split(CChar(" "))
                                For Each p As String In parts
                                    If p.Contains(".") Then
                                        If includeTableNames = False Then
                                            If p.Contains(".") Then
                                                p = p.Substring(p.LastIndexOf(".") + 1)
                                            End If
                                        End If
                                        If p.StartsWith("(") And Not p.EndsWith(")") Then
                                            p = p.Substring(1, p.Length - 1)
                                        End If
                                        If Not p.StartsWith("(") And p.EndsWith(")") Then
                                            p = p.Substring(0, p.Length - 1)
                                        End If
                                        AddFieldNameToArray(fldNames, p, includeTableNames, False)
                                    End If
                                Next
                                parts = Nothing
                                ' After the dotted parts are added, the alias replaces fldName, so
                                ' the add after this block stores the alias (an empty alias is
                                ' skipped).
                                fldName = asName
                            Else
                                'do not parse the field name as it is just an alias name or a constant like 'Yes' or 0.0 or else it would have a tbl.fld with the One-Dot...
                                'but we need to add the ASName to the Array but only if the user wants to returned the ASName
                                AddFieldNameToArray(fldNames, asName, includeTableNames, False)
                            End If
                        End If

                        'now we are adding all field names to the base array
                        AddFieldNameToArray(fldNames, fldName, includeTableNames, False)
                    Next
                End If
            End If

        Catch ex As Exception
            fldNames = New String(0) {}
            fldNames(0) = ""
            WriteToLog(ex, True, "")

        Finally
            arrStr = Nothing
        End Try

        Return fldNames
    End Function

    ''' <summary>
    ''' Appends fName to the array in place, ignoring blanks. The table prefix is stripped unless
    ''' includeTableName is set, and duplicates are ignored unless allowDuplicateFields is set. An
    ''' array that is Nothing or starts with "" is treated as empty, so its first slot gets
    ''' overwritten.
    ''' </summary>
    Private Shared Sub AddFieldNameToArray(ByRef fldArray() As String, fName As String, includeTableName As Boolean, allowDuplicateFields As Boolean)
        Dim currUbound As Integer = 0

        Try
            'Note: *should* always get the field name last and if it contains a dot then strip out the table name
            'since field names cannot have dots in them...

            fName = fName.Trim()
            If fName.Length > 0 Then
                ' currUbound -1 marks the array as empty, so the next increment writes to index 0.
                If fldArray Is Nothing Then
                    fldArray = New String(0) {}
                    fldArray(0) = ""
                    currUbound = -1
                ElseIf fldArray(0) = "" Then
                    currUbound = -1
                Else
                    currUbound = fldArray.GetUpperBound(0)
                End If

                If Not fldArray Is Nothing Then
                    If Not includeTableName Then
                        If fName.Contains(".") Then
                            fName = fName.Substring(fName.LastIndexOf(".") + 1)
                        End If
                    End If

                    If Not allowDuplicateFields Then
                        ' The duplicate check is an exact, case-sensitive match against the names
                        ' already stored.
                        If fldArray.Contains(fName) Then
                            'cannot allow duplicate field names into the array
                            fName = ""
                        End If
                    End If

                    If fName.Length > 0 Then
                        currUbound += 1
                        ' The array grows by one element per stored name, keeping the existing
                        ' entries.
                        ReDim Preserve fldArray(currUbound)
                        fldArray(currUbound) = fName.Trim
                    End If
                End If
            End If

        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Lists the word just before each comparison operator in a filter. "Name NOT LIKE 'a%' AND Age
    ''' &gt;= 5" gives {"Name", "Age"}. Operators must be separated by spaces, so "Age&gt;=5" yields
    ''' nothing; repeats are kept, no match gives {""}, and an empty filter returns Nothing.
    ''' </summary>
    Friend Shared Function ReadFieldNamesFromFilter(filterText As String) As String()
        Dim fldNames() As String = Nothing
        Dim arrStr() As String = Nothing
        Dim operators() As String = CUSTOM_OPERATORS.Split(CChar("|"))
        Dim tmpFldName As String = ""
        Dim cnt As Integer = 0
        Dim uBound As Integer = 0

        Try
            If filterText.Length > 0 Then
                uBound = -1
                fldNames = New String(0) {}
                fldNames(0) = ""

                ' Splitting on single spaces makes operator matching exact and case-sensitive, so
                ' "like" in lower case is not recognised.
                arrStr = filterText.Split(CChar(" "))
                For cnt = 0 To arrStr.GetUpperBound(0)
                    Dim txt As String = arrStr(cnt)
                    If operators.Contains(txt) Then
                        'field name always comes right before an operator
                        If cnt > 0 Then
                            tmpFldName = arrStr(cnt - 1)
                            ' For "x NOT LIKE y" the word before LIKE is "NOT", so the field is
                            ' taken from two words back.
                            If txt = "LIKE" And tmpFldName = "NOT" And cnt > 1 Then
                                tmpFldName = arrStr(cnt - 2)
                            End If
                            uBound += 1
                            ReDim Preserve fldNames(uBound)
                            fldNames(uBound) = tmpFldName.Trim()
                        End If
                    End If
                Next
            End If

        Catch ex As Exception
            fldNames = New String(0) {}
            fldNames(0) = ""
            WriteToLog(ex, True, "")

        Finally
            arrStr = Nothing
            operators = Nothing
        End Try

        Return fldNames
    End Function


    ''' <summary>
    ''' Same as the overload below but discards the field lengths.
    ''' </summary>
    Friend Shared Function ReadSchemaFromTable(ByRef dtTbl As DataTable, ByRef fieldNames As String,
                                               ByRef fieldTypes As String, Optional originalDataQry As String = "",
                                               Optional includeTableNameWithFieldNames As Boolean = False) As Boolean
        Dim isSuccess As Boolean = False
        Dim fieldLens As String = ""

        Try
            isSuccess = ReadSchemaFromTable(dtTbl, fieldNames, fieldTypes, fieldLens, originalDataQry, includeTableNameWithFieldNames)

        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try

        Return isSuccess
    End Function

    ''' <summary>
    ''' Builds pipe-separated name, type and length lists from a DataTable's columns, with the same
    ''' positions in all three. When includeTableNameWithFieldNames is set and the original query is
    ''' given, it also prefixes column names with table names found in that query. Returns False
    ''' when the table has no columns or anything throws.
    ''' </summary>
    Friend Shared Function ReadSchemaFromTable(ByRef dtTbl As DataTable, ByRef fieldNames As String,
                                               ByRef fieldTypes As String, ByRef fieldLens As String,
                                               Optional originalDataQry As String = "",
                                               Optional includeTableNameWithFieldNames As Boolean = False) As Boolean
        Dim isSuccess As Boolean = True
        Dim tableNames As New ArrayList
        Dim hasMultipleTables As Boolean = originalDataQry.Contains("].[")
        Dim cnt As Integer = 0
        Dim cnt2 As Integer = 0

        Try
            Dim schemaTbl As DataTable = dtTbl
            fieldNames = ""
            fieldTypes = ""
            fieldLens = ""

            ' Table names are only looked for when the query uses bracketed "[Table]." prefixes or
            ' selects "*".
            If includeTableNameWithFieldNames And originalDataQry.Length > 0 Then
                If originalDataQry.Contains("].") Or originalDataQry.ToUpper().Contains(" * FROM") Then
                    Dim gotTable As Boolean = False
                    If originalDataQry.ToUpper().Contains(" * FROM") Then
                        ' For a "* FROM" query the single word after FROM is taken as the table
                        ' name, and it must be followed by a space.
                        Dim tableName As String = originalDataQry.Substring(originalDataQry.ToUpper().IndexOf(" FROM ")).Trim()
                        tableName = tableName.Substring("FROM".Length + 1).Trim()
                        tableName = tableName.Substring(0, tableName.IndexOf(" ")).Trim()
                        tableNames.Add(tableName)
                    Else
                        ' For bracketed queries each comma-separated part is stripped of its
                        ' SELECT prefix. Its "[Table]" portion is collected, e.g. "[Emp].Name"
                        ' adds "[Emp]", and the loop stops after the part that contains " FROM ".
                        Dim fldQry() As String = originalDataQry.Split(CChar(","))
                        For cnt = 0 To fldQry.GetUpperBound(0)
                            fldQry(cnt) = fldQry(cnt).Trim()
                            If fldQry(cnt).ToUpper().StartsWith("SELECT TOP 1") Then
                                fldQry(cnt) = fldQry(cnt).Substring("SELECT TOP 1".Length).Trim()
                            ElseIf fldQry(cnt).ToUpper().StartsWith("SELECT ") Then
                                fldQry(cnt) = fldQry(cnt).Substring("SELECT ".Length).Trim()
                            ElseIf fldQry(cnt).ToUpper().Contains(" FROM ") Then
                                fldQry(cnt) = fldQry(cnt).Substring(0, fldQry(cnt).IndexOf(" FROM ")).Trim()
                                gotTable = True
                            End If

                            If fldQry(cnt).Contains("].") Then
                                ' Keeps everything up to and including the closing bracket, then
                                ' trims anything before the opening bracket.
                                Dim tableName As String = fldQry(cnt).Substring(0, fldQry(cnt).IndexOf("].") + 1).Trim()
                                tableName = tableName.Substring(tableName.IndexOf("[")).Trim()
                                If Not tableNames.Contains(tableName) Then
                                    tableNames.Add(tableName)
                                End If
                            End If
                            If gotTable Then
                                Exit For
                            End If
                        Next
                        fldQry = Nothing
                    End If
                End If
            End If

            ' The column's .NET type name is matched by substring in lower case. "system.datetime"
            ' gives DATETIME, "system.int32" gives INT, "system.decimal" and "system.double" give
            ' NUMERIC, and "system.byte[]" gives IMAGE.
            For cnt = 0 To schemaTbl.Columns.Count - 1
                Dim fld As String = schemaTbl.Columns(cnt).ColumnName
                Dim tmpTyp As String = schemaTbl.Columns(cnt).DataType.ToString().ToLower()
                Dim tmpLen As Integer = schemaTbl.Columns(cnt).MaxLength
                Select Case True
                    Case tmpTyp.Contains("date")
                        tmpTyp = FLDTYPE_DATE
                        tmpLen = 0
                    Case tmpTyp.Contains("bigint")
                        tmpTyp = FLDTYPE_BIGINT
                        tmpLen = 0
                    ' "system.int64" matches here because it never contains "bigint", and the
                    ' inner test then records it as NUMERIC.
                    Case tmpTyp.Contains("int")
                        If tmpTyp.Contains("int64") Then
                            tmpTyp = FLDTYPE_NUMERIC
                            tmpLen = 0
                        Else
                            tmpTyp = FLDTYPE_INT
                            tmpLen = 0
                        End If
                    Case tmpTyp.Contains("double") Or tmpTyp.Contains("decimal") Or tmpTyp.Contains("money") Or tmpTyp.Contains("float")
                        tmpTyp = FLDTYPE_NUMERIC
                        tmpLen = 0
                    Case tmpTyp.Contains("byte") Or tmpTyp.Contains("binary")
                        tmpTyp = FLDTYPE_IMAGE
                        tmpLen = 0
                    ' Strings and any other type, such as Boolean or Guid, become VARCHAR with
                    ' length 255, or TEXT with length 0 when a value is longer than that.
                    Case Else
                        'everything else imported into a string
                        tmpTyp = FLDTYPE_VARCHAR
                        tmpLen = 255

                        'REF: http://www.devart.com/dotconnect/oracle/docs/DataTypeMapping.html
                        'if any data value for this column is longer than 255 chars then convert it to a memo field
                        For cnt2 = 0 To schemaTbl.Rows.Count - 1
                            ' Every row is checked until the first value over 255 characters, so a
                            ' single long value turns the whole column into TEXT.
                            Dim varcharValue As String = schemaTbl.Rows(cnt2)(cnt).ToString()
                            If varcharValue.Length > 255 Then
                                tmpTyp = FLDTYPE_MEMO
                                tmpLen = 0
                                Exit For
                            End If
                        Next
                End Select

                If includeTableNameWithFieldNames And tableNames.Count > 0 Then
                    'Force the field to YOUR TableName remember to adjust for aliases in the query string -- would be impossible to discover true name.
                    For cnt2 = 0 To tableNames.Count - 1
                        ' A column gets a prefix only when the query shows it written after that
                        ' table name and followed by a comma or space. For "*" queries the first
                        ' table always matches, so "[Emp].Name" becomes the stored name and
                        ' unmatched columns stay bare.
                        If originalDataQry.Contains(tableNames(cnt2) & "." & fld & ",") Or originalDataQry.Contains(tableNames(cnt2) & "." & fld & " ") Or originalDataQry.ToUpper.Contains(" * FROM ") Then
                            fld = tableNames(cnt2) & "." & fld
                            Exit For
                        End If
                    Next
                End If
                fieldNames &= fld & "|"
                fieldTypes &= tmpTyp & "|"
                fieldLens &= tmpLen.ToString() & "|"
            Next
            ' Only the trailing separator is trimmed from each list, so "A|B|" becomes "A|B" and
            ' the three lists keep equal counts.
            If fieldNames.Length > 0 Then
                If fieldNames.EndsWith("|") Then
                    fieldNames = fieldNames.Substring(0, fieldNames.Length - 1)
                End If

                If fieldTypes.EndsWith("|") Then
                    fieldTypes = fieldTypes.Substring(0, fieldTypes.Length - 1)
                End If

                If fieldLens.EndsWith("|") Then
                    fieldLens = fieldLens.Substring(0, fieldLens.Length - 1)
                End If

                isSuccess = True
            Else
                isSuccess = False
            End If

            schemaTbl = Nothing

        Catch ex As Exception
            isSuccess = False
            WriteToLog(ex, False, "")

        Finally
            tableNames.Clear()
        End Try

        Return isSuccess
    End Function


    ''' <summary>
    ''' Returns the KeyIDs of rows where any searched field contains the text, ignoring case, joined
    ''' with "|". For example, searching "smith" over rows A1 (Name "Jones") and B2 (Name
    ''' "Smithers") returns "B2". fldNames and fldTypes must line up by position, every name must be
    ''' a column of dtTbl, and dtTbl needs a KeyID column.
    ''' </summary>
    Friend Shared Function RunTextSearch(ByRef dtTbl As DataTable, tblName As String, fldNames As String, fldTypes As String,
                                         textToFind As String) As String
        Dim foundIDs As String = ""
        Dim tmpArr() As String = fldNames.Split("|"c)
        Dim tmpTypeArr() As String = fldTypes.Split("|"c)

        Dim recsTotal As String = ""
        Dim cntRow As Integer = 0
        Dim cntFld As Integer = 0

        Try
            If textToFind.Length = 0 Then
                ' An empty search text prompts the user; cancelling the prompt leaves it empty,
                ' and the search is then skipped and "" is returned.
                textToFind = InputBox("Please enter the text to search for (NOT case-sensitive):", "Enter Text")
            End If
            If textToFind.Length > 0 Then
                If Not dtTbl Is Nothing Then
                    If dtTbl.Rows.Count > 0 Then
                        recsTotal = dtTbl.Rows.Count.ToString
                        For cntRow = 0 To dtTbl.Rows.Count - 1
                            gUtils.ShowProgressBar("Searching Row " & (cntRow + 1).ToString & " of " & recsTotal & "...")
                            For cntFld = 0 To tmpArr.GetUpperBound(0)
                                Select Case tmpArr(cntFld)
                                    ' KeyID, IsActive and CopyNo are never searched, but RecordID
                                    ' is.
                                    Case FLD_KEYID, FLD_ACTIVE, FLD_COPY
                                        Continue For
                                    Case Else
                                End Select

                                Select Case tmpTypeArr(cntFld)
                                    Case gData.FLDTYPE_IMAGE
                                        Continue For
                                    Case Else
                                End Select

                                If Not dtTbl.Rows(cntRow).Item(tmpArr(cntFld)) Is Nothing Then
                                    If Not dtTbl.Rows(cntRow).Item(tmpArr(cntFld)) Is DBNull.Value Then
                                        Dim keyID As String = dtTbl.Rows(cntRow).Item(FLD_KEYID).ToString
                                        Dim itemToSearch = dtTbl.Rows(cntRow).Item(tmpArr(cntFld))
                                        If Not itemToSearch Is Nothing Then
                                            If itemToSearch.ToString.Length > 0 Then
                                                If itemToSearch.ToString.ToLower.Contains(textToFind.ToLower) Then
                                                    ' Each row's key is added at most once, however many
                                                    ' of its fields match.
                                                    If Not foundIDs.Contains(keyID) Then
                                                        foundIDs &= keyID & "|"
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                        Next
                    End If
                End If
            End If
            If foundIDs.Length > 0 Then
                ' Drops the separator left after the last key.
                foundIDs = foundIDs.TrimEnd(CChar("|")).Trim
            End If

        Catch ex As Exception
            foundIDs = ""
            WriteToLog(ex, True, "")

        Finally
            tmpArr = Nothing
            tmpTypeArr = Nothing
            ' The progress display is cleared on every exit, including after an exception.
            gUtils.ShowProgressBar("")
        End Try

        Return foundIDs
    End Function


End Class
