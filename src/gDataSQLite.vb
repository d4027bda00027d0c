' Wraps System.Data.SQLite for the application: it builds connection strings for SQLite database
' files, creates those files, reads query results and schema into DataTables or two-dimensional
' arrays, evolves table schemas and writes DataRows or DataTables back through
' positional-parameter INSERT and UPDATE statements. Methods that take a connection string and run
' SQL each open their own SQLiteConnection and close and dispose it in a Finally block, so no
' connection is shared between calls; the only state shared across calls is the Shared
' declarations and SaveDataRow's static retry counter. ValidateDatabase chains CreateDatabase and
' CreateConnectionString, ValidateTable goes through TableExists, TablesReadNames and ReadSchema
' before issuing DDL through ExecuteSchemaUpdateQuery, and the save methods build their SQL with
' CreateUpdateQuery. Failures are mostly logged through gLogs and reported as "", False, Nothing
' or -1 instead of being thrown.
Imports System.Data.SqlTypes
Imports System.IO
Imports System.Data.SQLite
Imports System.Data.Common

Friend NotInheritable Class gDataSQLite

#Region " Declarations "
	Friend Const SQLite_DBTYPE As String = "SQLite"
	Private Shared PrimaryKey As String = "_PK"
	Friend Shared SQLite_DB_EXT As String = ".sdb"
	''' <summary>
	''' Default password that CreateConnectionString and ValidateDatabase substitute whenever the
	''' caller passes an empty password.
	''' </summary>
	Friend Shared SQLite_DBPassword As String = "<SQLITE_DB_PASSWORD>"
	''' <summary>
	''' Copies of gData's field type names taken when the class is first initialized; the methods
	''' below compare against gData's constants directly.
	''' </summary>
	Private Shared FLDTYPE_INT As String = gData.FLDTYPE_INT
	Private Shared FLDTYPE_BIGINT As String = gData.FLDTYPE_BIGINT
	Private Shared FLDTYPE_NUMERIC As String = gData.FLDTYPE_NUMERIC
	Private Shared FLDTYPE_DATE As String = gData.FLDTYPE_DATE
	Private Shared FLDTYPE_IMAGE As String = gData.FLDTYPE_IMAGE
	Private Shared FLDTYPE_MEMO As String = gData.FLDTYPE_MEMO
	Private Shared FLDTYPE_VARCHAR As String = gData.FLDTYPE_VARCHAR
	Private Shared FLDTYPES_ALL As String = gData.FLDTYPES_ALL

#End Region

#Region " Create Connection String "

	''' <summary>
	''' A plain file path becomes a SQLite version 3 connection string, e.g. "c:\a.sdb" with
	''' password "pw" gives "Data Source=c:\a.sdb;Version=3;Password=pw;". Input that already starts
	''' with "Data Source=" (any case) is returned unchanged and the password is not added to it.
	''' Any exception, or a failed validation when validateConnection is set, returns "".
	''' </summary>
	Friend Shared Function CreateConnectionString(ByVal databaseName As String, Optional loginPwd As String = "", Optional isNewDatabase As Boolean = False, Optional isDeletingDatabase As Boolean = False, Optional validateConnection As Boolean = False, Optional showMessage As Boolean = False) As String
		Dim s As String = ""
		Try
			' An empty password falls back to the shared default before the Password clause is
			' considered.
			If (loginPwd.Length = 0) Then loginPwd = SQLite_DBPassword
			If (databaseName.ToUpper.StartsWith("DATA SOURCE=") = False) Then
				s = "Data Source=" & databaseName & ";Version=3;"
				If (loginPwd.Length > 0) Then
					s += "Password=" & loginPwd & ";"
				End If
			Else
				s = databaseName
			End If
			' With validateConnection the result is kept only when databaseName exists as a file
			' and ValidateConnectionString accepts the built string; otherwise "" is returned.
			If s.Length > 0 And validateConnection Then
				If (IO.File.Exists(databaseName)) Then
					If (ValidateConnectionString(s) = False) Then
						s = ""
					End If
				Else
					s = ""
				End If
			End If
		Catch ex As Exception
			s = ""
		End Try
		Return s
	End Function

	''' <summary>
	''' Takes the text between the first "=" and the first ";" as the data source path, e.g. "Data
	''' Source=x.sdb;Version=3;" yields "x.sdb". Returns True only when that file exists and a
	''' SQLiteConnection object could be constructed from the string; the connection is not opened
	''' here. A string with no ";" or an empty string returns False, and exceptions are logged
	''' without a message box.
	''' </summary>
	Friend Shared Function ValidateConnectionString(ByVal connString As String) As Boolean
		Dim bReturn As Boolean = False
		Dim myConnection As SQLiteConnection = Nothing
		Try
			If connString.Length > 0 Then
				Dim sTemp As String = connString
				If sTemp.Contains(";") Then
					sTemp = sTemp.Substring(0, sTemp.IndexOf(";"))
					If sTemp.Contains("=") Then
						sTemp = sTemp.Substring(sTemp.IndexOf("=") + 1).Trim
						If IO.File.Exists(sTemp) = False Then Exit Function
					End If
				Else
					Exit Function
				End If
				'We must make sure the connString contains the data source
				If (sTemp.Length > 0) Then
					If (IO.File.Exists(sTemp)) Then
						myConnection = New System.Data.SQLite.SQLiteConnection(connString)
						bReturn = (Not myConnection Is Nothing)
					End If
				End If
			End If
		Catch ex As Exception
			gLogs.WriteToLog(ex, False, "")
		Finally
			If (Not myConnection Is Nothing) Then
				myConnection.Close()
				myConnection = Nothing
			End If
		End Try

		Return bReturn
	End Function

	''' <summary>
	''' Opens the file with the default password and reads the 'Application ID' row of
	''' System_Settings. Returns True only when the stored value equals My.Application.Info.Title;
	''' on a match appCreatorName receives that value, on a mismatch it is cleared, and when the
	''' file, table or row is missing it is left as the caller passed it.
	''' </summary>
	Friend Shared Function IsApplicationDatabase(ByRef appCreatorName As String, ByVal databaseName As String) As Boolean
		Dim bReturn As Boolean = False
		Dim sCS As String = ""
		Try
			If File.Exists(databaseName) Then
				sCS = CreateConnectionString(databaseName)
				If (sCS.Length > 0) Then
					Dim dt As DataTable = ReadDataTable(sCS, "System_Settings", "SELECT Setting_Value FROM System_Settings WHERE Setting_Name = 'Application ID'", False)
					If (Not dt Is Nothing) Then
						If (dt.Rows.Count > 0) Then
							appCreatorName = dt.Rows(0).Item("Setting_Value").ToString
							If (appCreatorName = My.Application.Info.Title) Then
								bReturn = True
							Else
								appCreatorName = ""
							End If
						End If
						dt = Nothing
					End If
				End If
			End If
		Catch ex As Exception
			bReturn = False
			gLogs.WriteToLog(ex, True, "")
		End Try
		Return bReturn
	End Function

#End Region

#Region " Read Methods "

	''' <summary>
	''' Thin wrapper over ExecuteReadDataQuery that also names the returned table; Nothing means the
	''' query failed.
	''' </summary>
	Friend Shared Function ReadDataTable(ByVal connString As String, ByVal tableName As String, ByVal dataQuery As String, Optional ByVal showMessage As Boolean = True) As DataTable
		Dim dt As DataTable = Nothing
		Try
			dt = ExecuteReadDataQuery(connString, dataQuery, showMessage)
			If Not dt Is Nothing And tableName.Length > 0 Then
				dt.TableName = tableName
			End If
		Catch ex As Exception
			dt = Nothing
			gLogs.WriteToLog(ex, showMessage, "")
		End Try
		Return dt
	End Function

	''' <summary>
	''' Fills a DataSet from the query and returns its first table. A statement that yields no
	''' result set returns the empty DataTable created here, while any failure returns Nothing after
	''' logging the query text without showing a message, so callers can tell "no rows" from
	''' "error".
	''' </summary>
	Friend Shared Function ExecuteReadDataQuery(ByVal connString As String, ByVal selectQry As String, Optional ByVal showMessage As Boolean = True) As DataTable
		Dim myDataAdapter As New SQLiteDataAdapter
		Dim ds As New DataSet
		Dim dt As New DataTable
		Dim cn As SQLiteConnection = New SQLiteConnection(connString)

		Dim iSelection As Integer = 0
		Try
			cn.Open()
			If Not cn Is Nothing Then
				myDataAdapter = New SQLiteDataAdapter(selectQry, cn)
				myDataAdapter.Fill(ds)
				If (ds.Tables.Count > 0) Then
					dt = ds.Tables(0)
				End If
			End If
		Catch ex As Exception
			gLogs.WriteToLog(ex, False, "ExecuteReadDataQuery:" & vbCrLf & "(QRY: " & selectQry & ")")
			dt = Nothing
		Finally
			' The connection is closed and disposed here whether or not Fill succeeded; the
			' returned DataTable holds its data and needs no open connection.
			If (CInt(cn.State) <> ConnectionState.Closed) Then
				cn.Close()
			End If
			cn.Dispose()
			cn = Nothing
			myDataAdapter.Dispose()
			ds.Dispose()
		End Try
		Return dt
	End Function

#End Region

#Region " Create Database "

	''' <summary>
	''' An existing file is deleted, after a Yes answer when showMessages is True, and
	''' SQLiteConnection.CreateFile then writes a new empty database file. Returns True only if the
	''' file exists afterwards; an empty name, a No answer or an exception returns False, and
	''' answering No leaves the old file untouched.
	''' </summary>
	Friend Shared Function CreateDatabase(ByVal databaseName As String, Optional showMessages As Boolean = True) As Boolean
		Dim bSuccess As Boolean = False
		Dim myConnection As SQLiteConnection = Nothing
		Dim sMsg As String = "This database, '" & databaseName & "', currently EXISTS. If you create a new one with the same name, you will lose all existing data!  Are you sure you want to overwrite this database and create a new, empty database?"
		Dim bExists As Boolean = False
		Dim i As Integer = 0
		Try
			If (databaseName.Length > 0) Then
				bExists = IO.File.Exists(databaseName)
				If (bExists = True) Then
					If (showMessages = True) Then
						If (MessageBox.Show(sMsg, "Overwrite Database?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No) Then
							Exit Function
						End If
					End If
					IO.File.Delete(databaseName)
				End If
				SQLiteConnection.CreateFile(databaseName)
				bSuccess = IO.File.Exists(databaseName)
			End If
		Catch ex As Exception
			bSuccess = False
			gLogs.WriteToLog(ex, False, "")
		End Try
		Return bSuccess
	End Function

#End Region

#Region " Create Index "

	''' <summary>
	''' Drops and recreates an index named from the table and field. Both statements run through
	''' ExecuteSchemaUpdateQuery, which opens its own connection each time; the connection opened
	''' here is only closed in Finally. Returns True only when the CREATE result, as normalized by
	''' ExecuteSchemaUpdateQuery, is 0; a failed DROP (-1) skips the CREATE and gives False.
	''' Exceptions return False without logging.
	''' </summary>
	Friend Shared Function CreateTableIndex(ByVal connectionString As String, ByVal tableName As String, ByVal fieldName As String) As Boolean
		Dim myConnection As SQLiteConnection = Nothing
		Dim bReturn As Boolean = False
		Dim sSQL As String = ""
		Dim sIndexName As String = ""
		Try
			If connectionString.Length > 0 Then
				myConnection = New SQLiteConnection(connectionString)
				myConnection.Open()
				If (Not myConnection Is Nothing) Then
					' The index name comes from the table and field, for example KeyID on T
					' gives T_KeyID_IDX.
					sIndexName = tableName & "_" & fieldName & "_IDX"
					sSQL = "DROP INDEX IF EXISTS " & sIndexName & ";"
					Dim iResult As Integer = ExecuteSchemaUpdateQuery(connectionString, sSQL, True)
					If iResult > -1 Then
						sSQL = "CREATE INDEX " & sIndexName & " ON " & tableName & " (" & fieldName & ");"
						iResult = ExecuteSchemaUpdateQuery(connectionString, sSQL, True)
					End If
					bReturn = (iResult = 0)
				End If
			End If
		Catch ex As Exception
			bReturn = False
		Finally
			If (Not myConnection Is Nothing) Then
				If myConnection.State <> ConnectionState.Closed Then
					myConnection.Close()
				End If
				myConnection.Dispose()
			End If
			myConnection = Nothing
		End Try
		Return bReturn
	End Function


#End Region

#Region " Validate Database "

	''' <summary>
	''' Returns a validated connection string for the file, or "" when it is missing and may not be
	''' created, when creation fails or when validation fails. CreateDatabase is only reached for an
	''' absent file, so its overwrite prompt never appears from here.
	''' </summary>
	Friend Shared Function ValidateDatabase(ByVal databaseName As String, ByVal createDBIfNotExist As Boolean, ByVal databasePwd As String) As String
		Dim cnstr As String = ""
		Try
			If (databasePwd.Length = 0) Then
				databasePwd = SQLite_DBPassword
			End If
			If createDBIfNotExist Then
				If (Not IO.File.Exists(databaseName)) Then
					'The database might not be created yet.
					If (Not gDataSQLite.CreateDatabase(databaseName)) Then Exit Function
				End If
			End If
			If (IO.File.Exists(databaseName)) Then
				cnstr = gDataSQLite.CreateConnectionString(databaseName, databasePwd, createDBIfNotExist, False, True)
			End If
		Catch ex As Exception
			cnstr = ""
			gLogs.WriteToLog(ex, False, "")
		End Try
		Return cnstr
	End Function

#End Region

#Region " Validate Table "

	''' <summary>
	''' fieldNames, fieldTypes and fieldLengths are parallel pipe-separated lists, and the first
	''' field is used as the primary key when the table is created. A missing table is created when
	''' shouldAddTable is True; for an existing table each listed field not yet in the schema is
	''' added with ALTER TABLE and back-filled. fldsUpdated is only ever set to True, never reset.
	''' Exit Function returns the function's default False, so an empty connection string or a
	''' failed ReadSchema reports False.
	''' </summary>
	Friend Shared Function ValidateTable(ByRef fldsUpdated As Boolean, ByVal connectionString As String, ByVal tableName As String, ByVal fieldNames As String, ByVal fieldTypes As String, ByVal fieldLengths As String, ByVal shouldAddTable As Boolean, Optional removeUnusedFields As Boolean = True) As Boolean
		Dim bReturn As Boolean = True
		Dim bTableRebuilt As Boolean = True
		Dim sSQL As String = ""
		Dim sFldSQL As String = ""
		Dim sKeyName As String = ""
		Dim sKeyTypeLen As String = ""
		Dim fldNames() As String = fieldNames.Split("|")
		Dim fldTypes() As String = fieldTypes.Split("|")
		Dim fieldLens() As String = Nothing
		Dim bTableAdded As Boolean = False
		Dim i As Integer = 0
		Dim cmdText As String = ""
		Dim queryResult As Integer = 0
		Dim keyCt As Integer = 0
		Dim ct2 As Integer = 0
		Try
			If connectionString Is Nothing Then Exit Function
			If connectionString.Length = 0 Then Exit Function
			' Lengths are normalized to "0".."255": missing or empty entries become "0" and larger
			' ones are capped, e.g. "10||300" gives 10, 0, 255. With no lengths given, the array
			' is sized to the field count and every entry becomes "0". A non-numeric length makes
			' CInt throw, which ends in the Catch and returns False.
			If fieldLengths.Length > 0 Then fieldLens = fieldLengths.Split("|") Else ReDim fieldLens(fldNames.GetUpperBound(0))
			For CT = 0 To fieldLens.GetUpperBound(0)
				If (fieldLens(CT) Is Nothing) Then
					fieldLens(CT) = "0"
				ElseIf (fieldLens(CT).Length = 0) Then
					fieldLens(CT) = "0"
				End If
				If (CInt(fieldLens(CT)) <= 0) Then fieldLens(CT) = "0"
				If (CInt(fieldLens(CT)) > 255) Then fieldLens(CT) = "255"
			Next

			' bTableRebuilt holds whether the table already exists.
			bTableRebuilt = gDataSQLite.TableExists(connectionString, tableName)

			If shouldAddTable Then
				'Table does not exist.  Let's create the schema after the specific fieldNames
				If Not bTableRebuilt Then
					sKeyName = fldNames(0)
					If sKeyName.Length > 0 Then
						' The key column always gets a "(length)" suffix whatever its type, e.g.
						' KeyID with SQL type VARCHAR and length 36 produces "KeyID VARCHAR (36)
						' PRIMARY KEY, ".
						sKeyTypeLen = fldTypes(0) & " (" & fieldLens(0) & ") "
						sSQL = "CREATE TABLE " & tableName & " (" & sKeyName & " " & sKeyTypeLen & " PRIMARY KEY, "
						sFldSQL = ""
						'Don't loop thru the first one as it is the PK (or was)
						For i = 1 To fldNames.GetUpperBound(0)
							' Fields whose type FieldCommandTextForSQLite cannot map (empty text)
							' are left out of the CREATE TABLE.
							cmdText = gDataSQLite.FieldCommandTextForSQLite(fldTypes(i), fieldLens(i))
							If (cmdText.Length > 0) Then
								sFldSQL += fldNames(i) & " " & cmdText & ", "
							End If
						Next
						' Trimming removes the trailing ", " left by the loop before the statement
						' is closed.
						sFldSQL = sFldSQL.Trim
						sFldSQL = sFldSQL.TrimEnd(",")
						sSQL += sFldSQL & ");"
						'Add the new table
						queryResult = gDataSQLite.ExecuteSchemaUpdateQuery(connectionString, sSQL, True)
						bReturn = (queryResult = 0)
						' From here the column-add pass is skipped and the return value reflects
						' only the CREATE result; removeUnusedFields is cleared so the schema is
						' not re-read for the new table.
						bTableAdded = True
						fldsUpdated = True
						removeUnusedFields = False
					End If
				End If
			End If

			Dim fieldsRS(,) As Object = Nothing
			' As removeUnusedFields is cleared whenever the table was created above, the schema is
			' read exactly when the table was not created here.
			If (bTableAdded = False) Or (removeUnusedFields = True) Then
				If gDataSQLite.ReadSchema(fieldsRS, connectionString, tableName) = False Then
					Exit Function
				End If
			End If
			If bTableAdded = False Then
				If (fieldsRS IsNot Nothing) Then
					'Table exists.  Need to see if an incoming field names should be added
					For i = 0 To fldNames.GetUpperBound(0)
						If fldNames(i).Length > 0 Then
							Dim bFound As Boolean = False
							For ct2 = 0 To fieldsRS.GetUpperBound(0)
								' Column 1 of ReadSchema's array is the field name; the match
								' ignores case.
								If fieldsRS(ct2, 1).ToString.ToLower() = fldNames(i).ToLower() Then
									bFound = True
									Exit For
								End If
							Next
							'At this point, if bFound is False, the column must be added.
							If Not (bFound) Then
								fldsUpdated = True
								cmdText = gDataSQLite.FieldCommandTextForSQLite(fldTypes(i), fieldLens(i))
								sSQL = "ALTER TABLE " & tableName & " ADD " & fldNames(i) & " " & cmdText & ";"
								'SQLite does not allow for drop column, so don't include it here.
								queryResult = gDataSQLite.ExecuteSchemaUpdateQuery(connectionString, sSQL, True)
								Dim bFldAdded As Boolean = (queryResult = 0)
								If Not bFldAdded Then bReturn = False
								If (bFldAdded) Then
									If (bTableAdded = False) Then
										'We added a new field to an existing table and have to update all records for that field.
										For jCT As Integer = 0 To 15
											gUtils.ShowProgressBar("Please wait... updating new field..." & jCT.ToString & "+")
											Dim x As String = jCT.ToString
											Select Case jCT
												Case 10
													x = "A"
												Case 11
													x = "B"
												Case 12
													x = "C"
												Case 13
													x = "D"
												Case 14
													x = "E"
												Case 15
													x = "F"
											End Select
											' Back-fill values by type: numeric-like types get 0,
											' date and image types get no UPDATE and stay NULL,
											' and any other type gets an empty string, or 'No'
											' when its declared length is 4.
											Dim newfldVal As String = "''"
											Select Case fldTypes(i)
												Case "TINYINT", gData.FLDTYPE_BIGINT, gData.FLDTYPE_INT, gData.FLDTYPE_NUMERIC, "FLOAT", "MONEY"
													newfldVal = "0"
												Case gData.FLDTYPE_DATE, gData.FLDTYPE_IMAGE, "LONGVARBINARY", "VARBINARY(MAX)"
													newfldVal = ""
												Case Else
													If (CInt(fieldLens(i)) = 4) Then
														newfldVal = "'No'"
													End If
											End Select
											If newfldVal.Length > 0 Then
												sSQL = "UPDATE " & tableName & " SET " & fldNames(i) & " = " & newfldVal & " WHERE KeyID LIKE '" & x & "%'"
												queryResult = gDataSQLite.ExecuteUpdateQuery(connectionString, sSQL, False, False)
											End If
										Next
									End If
									' Clears the progress text once the back-fill for this field
									' finishes.
									gUtils.ShowProgressBar("")
								End If
							End If
						End If
					Next
				End If
			End If
			fieldsRS = Nothing
		Catch ex As Exception
			bReturn = False
			gLogs.WriteToLog(ex, True, "")
		Finally
			fldNames = Nothing
			fldTypes = Nothing
			fieldLens = Nothing
		End Try
		Return bReturn
	End Function

#Region " Validate Table Sub-Routines "

	''' <summary>
	''' Maps a gData type constant to the column definition used in CREATE and ALTER: NUMERIC
	''' becomes "(18, 6)" precision, VARCHAR gets the length (e.g. "50" gives the type followed by
	''' "(50)"), BIGINT, INT, DATE, MEMO and IMAGE pass through unchanged, and any other type is
	''' used only if it contains "(MAX)", which is stripped. Every other type yields "".
	''' </summary>
	Friend Shared Function FieldCommandTextForSQLite(ByVal fieldType As String, ByVal fieldLength As String) As String
		Dim cmdText As String = ""
		Try
			Select Case fieldType
				Case gData.FLDTYPE_BIGINT, gData.FLDTYPE_INT, gData.FLDTYPE_DATE, gData.FLDTYPE_MEMO
					cmdText = fieldType
				Case gData.FLDTYPE_NUMERIC
					cmdText = fieldType & "(18, 6)"
				Case gData.FLDTYPE_IMAGE
					cmdText = fieldType
				Case gData.FLDTYPE_DATE
					cmdText = fieldType
				Case gData.FLDTYPE_VARCHAR
					cmdText = fieldType & "(" & fieldLength & ")"
				Case Else
					If fieldType.Contains("(MAX)") Then
						cmdText = fieldType.Replace("(MAX)", "")
					End If
			End Select
		Catch ex As Exception
			gLogs.WriteToLog(ex, False, "")
			cmdText = ""
		End Try
		Return cmdText.Trim
	End Function

#End Region

#End Region

#Region " Table Does Exist "

	''' <summary>
	''' Uses ArrayList.Contains, so the name must match exactly including case; views count as
	''' tables. If the name list comes back as Nothing, the resulting exception is logged and False
	''' is returned.
	''' </summary>
	Friend Shared Function TableExists(ByVal connString As String, ByVal tableName As String) As Boolean
		Dim bExists As Boolean = False
		Dim myTables As ArrayList = Nothing
		Try
			myTables = gDataSQLite.TablesReadNames(connString)
			bExists = myTables.Contains(tableName)
		Catch ex As Exception
			gLogs.WriteToLog(ex, False, "")
			bExists = False
		Finally
			myTables = Nothing
		End Try
		Return bExists
	End Function

#End Region

#Region " Table Read Names "

	''' <summary>
	''' Returns the distinct, non-empty table and view names in ReadSchema's order. A failed
	''' ReadSchema gives an empty list and an exception gives Nothing; an empty database gives an
	''' empty list because the names array has no rows.
	''' </summary>
	Friend Shared Function TablesReadNames(ByVal connString As String, Optional cleanupTableNames As Boolean = True) As ArrayList
		Dim myTables As New ArrayList
		Dim fieldsRS(,) As Object = Nothing
		Dim i As Integer = 0
		Try
			If gDataSQLite.ReadSchema(fieldsRS, connString, "", False, True) Then
				For i = 0 To fieldsRS.GetUpperBound(0)
					Dim s As String = fieldsRS(i, 0).ToString
					If s.Length > 0 Then
						If Not myTables.Contains(s) Then myTables.Add(s)
					End If
				Next
			End If
		Catch ex As Exception
			gLogs.WriteToLog(ex, False, "")
			myTables = Nothing
		Finally
			fieldsRS = Nothing
		End Try
		Return myTables
	End Function

#End Region

#Region " Read Schema "

	''' <summary>
	''' Reads sqlite_master for tables and views. With tableNamesOnly, resultsAry becomes an n-by-1
	''' array of names. Otherwise it parses each CREATE statement's column list into rows of [table,
	''' field, translated type, length, display format, "x" when the column is flagged PRIMARY]. A
	''' non-empty tableName restricts parsing to the first case-insensitive match. True means the
	''' master query ran, even when nothing matched, in which case the array has no rows.
	''' </summary>
	Friend Shared Function ReadSchema(ByRef resultsAry(,) As Object, ByVal connString As String, ByVal tableName As String, Optional showMessages As Boolean = False, Optional tableNamesOnly As Boolean = False) As Boolean
		Dim bReturn As Boolean = False
		Dim myDataAdapter As New SQLiteDataAdapter
		Dim ds As New DataSet
		Dim dt As New DataTable
		Dim lstTblNames As New List(Of String)
		Dim lstFldNames As New List(Of String)
		Dim lstFldTypes As New List(Of String)
		Dim lstFldLengths As New List(Of Integer)
		Dim lstFldFormats As New List(Of String)
		Dim lstFldSqlpk As New List(Of String)
		Dim myConnection As SQLiteConnection = New SQLiteConnection(connString)
		' ORDER BY 1 sorts on the type column, so tables come before views.
		Dim q As String = "SELECT * FROM sqlite_master WHERE Type IN ('table','view') ORDER BY 1"
		Dim singleTable As Boolean = (tableName.Length > 0)
		Dim n As Integer = 0
		Dim cPtr As Integer = 0
		Try
			myConnection.Open()
			If (Not myConnection Is Nothing) Then
				myDataAdapter = New SQLiteDataAdapter(q, myConnection)
				myDataAdapter.Fill(ds)
				If (ds.Tables.Count > 0) Then
					dt = ds.Tables(0)
				End If
			End If
			If (Not dt Is Nothing) Then
				If (tableNamesOnly = True) Then
					ReDim resultsAry(dt.Rows.Count - 1, 0)
					For n = 0 To dt.Rows.Count - 1
						resultsAry(n, 0) = dt.Rows(n)("name").ToString
					Next
				Else
					'Use this to read schema for each table in the database
					For n = 0 To dt.Rows.Count - 1
						Dim s As String = dt.Rows(n)("name").ToString
						Dim addThis As Boolean = True
						If (singleTable = True) Then If (s.ToUpper <> tableName.ToUpper) Then addThis = False
						If (addThis = True) Then
							Dim sSQL As String = dt.Rows(n)("sql").ToString
							If (sSQL.Length > 0) Then
								' The column list is taken between the first "(" and the last ")",
								' then split on commas; e.g. "CREATE TABLE T (KeyID VARCHAR (36)
								' PRIMARY KEY, Amt NUMERIC(18,6))" gives "KeyID VARCHAR (36)
								' PRIMARY KEY", "Amt NUMERIC(18" and "6)".
								sSQL = sSQL.Substring(sSQL.IndexOf("(") + 1)
								sSQL = sSQL.Substring(0, sSQL.LastIndexOf(")"))
								Dim fldsAry() As String = sSQL.Split(",")
								For fld = 0 To fldsAry.GetUpperBound(0)
									fldsAry(fld) = fldsAry(fld).Trim
									If fldsAry(fld).Length > 0 Then
										'NUMERIC tests
										If fldsAry(fld).Contains("NUMERIC") And Not fldsAry(fld).Contains(")") Then
											If fld < fldsAry.GetUpperBound(0) Then
												fldsAry(fld) = fldsAry(fld).Trim & "," & fldsAry(fld + 1).Trim
												fldsAry(fld + 1) = ""
											End If
										End If
										Dim y() As String = fldsAry(fld).Split(" ")
										lstTblNames.Add(s)
										lstFldNames.Add(y(0))
										Dim len As String = "0"
										Dim typ As String = gData.FLDTYPE_VARCHAR
										Dim fmt As String = ""
										Dim pk As String = ""
										If y.Length > 1 Then
											'If the field TYPE is something like NVARCHAR(20), then we have to strip the type and the length
											If y(1).Contains("(") And y(1).Contains(")") Then
												len = y(1)
												len = len.Substring(len.IndexOf("(") + 1)
												len = len.Replace(")", "")
												If len.Length > 0 Then
													If len.Contains(",") Then
														len = "0"
														fmt = "n2"
													End If
													If IsNumeric(len) = False Then len = "0"
												End If
												typ = y(1).Substring(0, y(1).LastIndexOf("("))
											Else
												typ = y(1)
												' A separate third token such as "(36)" becomes the
												' length; a non-numeric third token such as
												' "PRIMARY" becomes 0.
												If y.Length > 2 Then
													'We won't know if this is the length or PK
													len = y(2)
													len = len.Replace("(", "")
													len = len.Replace(")", "")
													If len.Length > 0 Then
														If IsNumeric(len) = False Then len = "0"
													End If
												End If
											End If
											'SQLite is not really typed, so the number could be used for ANY or ALL fields.
											If y.Length > 3 Then 'Has a PK defined
												Dim iIndex As Integer = 0
												For iIndex = 3 To y.GetUpperBound(0)
													If y(iIndex).ToUpper = "PRIMARY" Then
														pk = "x"
														Exit For
													End If
												Next
											End If
										End If
										y = Nothing
										lstFldFormats.Add(fmt)
										lstFldLengths.Add(CInt(len))
										lstFldTypes.Add(typ)
										lstFldSqlpk.Add(pk)
									End If
								Next
								fldsAry = Nothing
							End If
							If (singleTable = True) Then
								Exit For
							End If
						End If
					Next
					' One row per parsed field across all kept tables, six columns: table, field,
					' type, length, format and primary key flag.
					ReDim resultsAry(lstTblNames.Count - 1, 5)
					For n = 0 To lstTblNames.Count - 1
						Dim tblName As String = lstTblNames(n)
						Dim fldName As String = lstFldNames(n)
						Dim fldType As String = lstFldTypes(n)
						Dim fldLen As String = lstFldLengths(n).ToString
						Dim fldFmt As String = lstFldFormats(n)
						Dim fldPrec As String = ""
						Dim fldPK As String = lstFldSqlpk(n)
						If fldLen = "" Then fldLen = "0"
						resultsAry(n, 0) = tblName
						resultsAry(n, 1) = fldName
						' The type is translated before the format is chosen, so the Select below
						' compares translated type names.
						fldType = gData.TranslateSystemTypeToCustom(fldType, False)
						resultsAry(n, 2) = fldType
						resultsAry(n, 3) = fldLen
						'Here's the problem - SQLite does not return types or constraints from the db.
						'MSSQL returns fldFmt data along with available lengths and such. 
						'We need to translate the SQLite types into current system generics that we can use to 
						'help with data entry for SQLite so that it works the same as MSSQL.
						'TYPES: BIT, NUMERIC(15,3), DATE, NVARCHAR(2000), BIGINT, INT, VARBINARY(MAX)
						Dim newFmt As String = fldFmt
						' Display formats: numeric keeps a parsed "n2" or falls back to "n0",
						' integers get "n0", dates "d", images "attach", and other types keep
						' whatever format was parsed, normally empty.
						Select Case fldType
							Case gData.FLDTYPE_NUMERIC
								'Thi is only supported by MSSQL for the moment.
								If fldPrec.Length > 0 Then
									newFmt = "n" & fldPrec
								ElseIf fldFmt.Length > 0 Then
									newFmt = fldFmt
								Else
									newFmt = "n0"
								End If
							Case gData.FLDTYPE_INT, gData.FLDTYPE_BIGINT
								newFmt = "n0"
							Case gData.FLDTYPE_DATE
								newFmt = "d"
							Case gData.FLDTYPE_IMAGE
								newFmt = "attach"
							Case Else
								'do nothing
						End Select
						resultsAry(n, 4) = newFmt
						resultsAry(n, 5) = fldPK
					Next
				End If
				bReturn = True
			End If
		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
			bReturn = False
		Finally
			If (CInt(myConnection.State) <> ConnectionState.Closed) Then myConnection.Close()
			myConnection.Dispose()
			myDataAdapter.Dispose()
			ds.Dispose()
			dt.Dispose()
			lstTblNames.Clear()
			lstFldNames.Clear()
			lstFldTypes.Clear()
			lstFldLengths.Clear()
			lstFldFormats.Clear()
			lstFldSqlpk.Clear()
		End Try
		Return bReturn
	End Function


#End Region

#Region " Save DataRow "

	''' <summary>
	''' Builds an INSERT or UPDATE with "?" placeholders through CreateUpdateQuery and adds one
	''' parameter per named field in list order, which is the order the placeholders are filled.
	''' Returns the number of rows affected, or -1 once the retries are used up.
	''' </summary>
	Friend Shared Function SaveDataRow(ByRef dRow As DataRow, ByVal connString As String, ByVal tableName As String, ByVal fldNames As String, ByVal fldTypes As String, ByVal isNewData As Boolean, Optional whereClause As String = "", Optional showMessages As Boolean = True) As Integer
		' Static in a Shared method, so one counter is shared by every call. On failure the method
		' logs and calls itself: counts 0 and 1 each retry, and at count 2 it returns -1 and
		' resets, giving three attempts in total. A successful retry also resets the counter to 0.
		Static retryCount As Integer
		Dim myConnection As SQLiteConnection = New SQLiteConnection(connString)
		Dim fld() As String = fldNames.Split("|")
		Dim fldtyp() As String = fldTypes.Split("|")
		Dim fldsql As String = ""
		Dim recsAffected As Integer = 0
		Dim i As Integer = 0
		Try
			myConnection.Open()
			If Not myConnection Is Nothing Then
				fldsql = gDataSQLite.CreateUpdateQuery(tableName, fldNames, isNewData, whereClause)
				Dim myCommand As New SQLiteCommand(fldsql, myConnection)
				Dim nResult As Integer
				myCommand.CommandType = CommandType.Text
				For i = 0 To fld.GetUpperBound(0)
					If fld(i).Length > 0 Then
						' Fields missing from the row get defaults: numeric types 0, dates DBNull,
						' everything else "" (an absent image column also gets ""). Text and memo
						' values that are DBNull are sent as "".
						Select Case fldtyp(i)
							Case gData.FLDTYPE_IMAGE
								'We might be having an issue with the null / no file thing for a preview image....
								If dRow.Table.Columns.Contains(fld(i)) Then
									myCommand.Parameters.AddWithValue(fld(i), dRow(fld(i)))
								Else
									myCommand.Parameters.AddWithValue(fld(i), "")
								End If
							Case Else
								If dRow.Table.Columns.Contains(fld(i)) Then
									Select Case fldtyp(i)
										Case gData.FLDTYPE_VARCHAR, gData.FLDTYPE_MEMO
											Dim s As String = ""
											If (Not dRow(fld(i)) Is Nothing) Then
												If (Not dRow(fld(i)) Is DBNull.Value) Then
													s = dRow(fld(i)).ToString
												End If
											End If
											myCommand.Parameters.AddWithValue(fld(i), s)
										Case Else
											myCommand.Parameters.AddWithValue(fld(i), dRow(fld(i)))
									End Select
								Else
									Select Case fldtyp(i)
										Case gData.FLDTYPE_BIGINT, gData.FLDTYPE_INT, gData.FLDTYPE_NUMERIC
											myCommand.Parameters.AddWithValue(fld(i), 0)
										Case gData.FLDTYPE_DATE
											myCommand.Parameters.AddWithValue(fld(i), DBNull.Value)
										Case Else
											myCommand.Parameters.AddWithValue(fld(i), "")
									End Select
								End If
						End Select
					Else
						' An empty field name sounds a beep instead of adding a parameter.
						Beep()
					End If
				Next
				nResult = myCommand.ExecuteNonQuery
				' A negative result is not added to the count.
				If (nResult >= 0) Then recsAffected += nResult
				myCommand.Dispose()
			End If
		Catch ex As Exception
			If Not (retryCount > 1) Then
				gLogs.WriteToLog(ex, False, "")
				retryCount += 1
				recsAffected = gDataSQLite.SaveDataRow(dRow, connString, tableName, fldNames, fldTypes, isNewData, whereClause, showMessages)
				If (recsAffected > -1) Then retryCount = 0
			Else
				recsAffected = -1
				retryCount = 0
				gLogs.WriteToLog(ex, showMessages, "")
			End If
		Finally
			fld = Nothing
			fldtyp = Nothing
			If (CInt(myConnection.State) <> ConnectionState.Closed) Then myConnection.Close()
			myConnection.Dispose()
		End Try
		Return recsAffected
	End Function

#End Region

#Region " Save DataTable "

	''' <summary>
	''' Runs one command per row on a single connection with no transaction and returns how many
	''' rows changed at least one record. The caller's DataTable is modified: columns not in
	''' fldNames are removed. Rows that fail are logged individually and the loop carries on, while
	''' an exception outside the per-row execution ends the loop and returns the count so far.
	''' </summary>
	Friend Shared Function SaveDataTable(ByRef thisTbl As DataTable, ByVal connString As String, ByVal tableName As String, ByVal fldNames As String, ByVal fldTypes As String, ByVal isNewData As Boolean, Optional whereClause As String = "", Optional showProgressBar As Boolean = True) As Integer
		Dim myConnection As SQLiteConnection = New SQLiteConnection(connString)
		Dim fld() As String = fldNames.Split("|")
		Dim fldtyp() As String = fldTypes.Split("|")
		Dim fldsql As String = ""
		Dim recsAffected As Integer = 0
		Dim foundAColumnError As Boolean = False
		Dim keyStr As String = ""
		Dim intCT As Integer = 0
		Dim strCT As String = "0"
		Dim i As Integer = 0
		Try
			myConnection.Open()
			If (Not myConnection Is Nothing) Then
				If (Not thisTbl Is Nothing) Then
					'Ensure insert / update will not fail due to user changes in field configuration on client
					keyStr = fld(0)
					' Field names absent from the table are blanked instead of removed, keeping
					' fld and fldtyp aligned by index.
					For i = 0 To fld.GetUpperBound(0)
						If (thisTbl.Columns.Contains(fld(i)) = False) Then
							fld(i) = ""
							fldtyp(i) = ""
						End If
					Next
					' Walks backwards so RemoveAt does not shift the indices still to be visited.
					For i = thisTbl.Columns.Count - 1 To 0 Step -1
						If (fld.Contains(thisTbl.Columns(i).ColumnName) = False) Then
							thisTbl.Columns.RemoveAt(i)
						End If
					Next
					' The SQL is built only from the non-empty names, so its placeholders match
					' the parameters added below, which also skip blanks.
					fldsql = gDataSQLite.CreateUpdateQuery(tableName, String.Join("|", fld.Where(Function(f) f.Length > 0).ToArray()), isNewData, whereClause)

					strCT = thisTbl.Rows.Count.ToString
					For Each tblRow As DataRow In thisTbl.Rows
						If showProgressBar Then
							intCT += 1
							gUtils.ShowProgressBar(tableName & ": " & intCT.ToString & " of " & strCT & "...")
						End If
						Dim myCommand As New SQLiteCommand(fldsql, myConnection)
						myCommand.CommandType = CommandType.Text

						For i = 0 To fld.GetUpperBound(0)
							If fld(i).Length > 0 Then
								Select Case fldtyp(i)
									Case gData.FLDTYPE_IMAGE
										myCommand.Parameters.AddWithValue(fld(i), tblRow(fld(i)))
									Case Else
										If (tblRow.Table.Columns.Contains(fld(i))) Then
											myCommand.Parameters.AddWithValue(fld(i), tblRow(fld(i)))
										Else
											Select Case fldtyp(i)
												Case gData.FLDTYPE_VARCHAR, gData.FLDTYPE_MEMO
													Dim s As String = ""
													If (Not tblRow(fld(i)) Is Nothing) Then
														If (Not tblRow(fld(i)) Is DBNull.Value) Then
															s = tblRow(fld(i)).ToString
														End If
													End If
													myCommand.Parameters.AddWithValue(fld(i), s)
												Case gData.FLDTYPE_BIGINT, gData.FLDTYPE_INT, gData.FLDTYPE_NUMERIC
													myCommand.Parameters.AddWithValue(fld(i), 0)
												Case gData.FLDTYPE_DATE
													myCommand.Parameters.AddWithValue(fld(i), DBNull.Value)
												Case Else
													myCommand.Parameters.AddWithValue(fld(i), "")
											End Select
										End If
								End Select
							End If
						Next
						' ExecuteCommandText returns "" only when at least one record was
						' affected.
						Dim sStatus As String = gDataSQLite.ExecuteCommandText(myCommand)
						If sStatus.Length = 0 Then
							recsAffected += 1
						Else
							' IDX is the progress counter, which only advances when
							' showProgressBar is True.
							Dim sMessage As String = "IDX: " & intCT.ToString & "; KEY: " & tblRow(keyStr).ToString & "; TABLE: " & tableName & vbCrLf
							sStatus = sMessage & sStatus
							gLogs.WriteErrorLog(sStatus, "SaveDataTable Failed.", False)
						End If
						myCommand.Dispose()
					Next
				End If
			End If
		Catch ex As Exception
			gLogs.WriteToLog(ex, False, "")
		Finally
			If showProgressBar Then
				gUtils.ShowProgressBar("")
			End If
			fld = Nothing
			fldtyp = Nothing
			If (CInt(myConnection.State) <> ConnectionState.Closed) Then myConnection.Close()
			myConnection.Dispose()
		End Try
		Return recsAffected
	End Function

#End Region

#Region " Utilities "

	''' <summary>
	''' For fields "A|B" on table T, an insert gives "INSERT INTO T (A, B) VALUES (?, ?);" and an
	''' update gives "UPDATE T SET A = ?, B = ?" plus " WHERE " and the clause when one is given.
	''' With no where clause the UPDATE applies to every row. The update form has no trailing
	''' semicolon.
	''' </summary>
	Friend Shared Function CreateUpdateQuery(ByVal tableName As String, ByVal fldNames As String, ByVal isNewRecord As Boolean, Optional whereClause As String = "") As String
		Dim fldFields As String = fldNames.Replace("|", ", ")
		Dim fld() As String = fldNames.Split("|")
		Dim uSQL As String = ""
		Dim i As Integer = 0
		Try
			If isNewRecord Then
				uSQL = "INSERT INTO " & tableName & " (" & fldFields & ") VALUES ("
				For i = 0 To fld.GetUpperBound(0)
					uSQL += "?, "
				Next
				uSQL = uSQL.Trim
				uSQL = uSQL.TrimEnd(",")
				uSQL += ");"
			Else
				uSQL = "UPDATE " & tableName & " SET "
				For i = 0 To fld.GetUpperBound(0)
					uSQL += fld(i) & " = ?, "
				Next
				uSQL = uSQL.Trim
				uSQL = uSQL.TrimEnd(",")
				If whereClause.Length > 0 Then
					uSQL += " WHERE " & whereClause
				End If
			End If
		Catch ex As Exception
			uSQL = ""
			gLogs.WriteToLog(ex, False, "")
		Finally
			fld = Nothing
		End Try
		Return uSQL
	End Function

	''' <summary>
	''' Returns "" when the command affected at least one record, otherwise a message holding the
	''' count or the exception text with the command text; it catches exceptions instead of
	''' throwing.
	''' </summary>
	Private Shared Function ExecuteCommandText(ByRef myCommand As SQLiteCommand) As String
		Dim myReturn As String = ""
		Dim IntResult As Integer = 0
		Try
			IntResult = myCommand.ExecuteNonQuery
			If IntResult < 1 Then
				myReturn = "ExecuteCommandText Returned " & IntResult.ToString & ": " & myCommand.CommandText
			End If
		Catch ex As Exception
			myReturn = "ExecuteCommandText Failed: " & myCommand.CommandText & ".  " & ex.Message & " / " & ex.ToString
		End Try
		Return myReturn
	End Function

	''' <summary>
	''' Returns the provider's affected-record count or -1 on an exception. A -1 from the provider
	''' with a "Version=3" connection string is mapped to 0, so callers such as ValidateTable and
	''' CreateTableIndex read 0 as success.
	''' </summary>
	Friend Shared Function ExecuteSchemaUpdateQuery(ByVal connString As String, ByVal updateQry As String, Optional ByVal showMessage As Boolean = True) As Integer
		Dim bReturn As Integer = 0
		Dim myConnection As SQLiteConnection = New SQLiteConnection(connString)
		Dim myCommand As New SQLiteCommand(updateQry, myConnection)
		Try
			myConnection.Open()
			If Not myConnection Is Nothing Then
				bReturn = myCommand.ExecuteNonQuery
				If bReturn = -1 And connString.ToUpper.Contains("VERSION=3") Then bReturn = 0
			End If
		Catch ex As Exception
			bReturn = -1
			gLogs.WriteToLog(ex, showMessage, "ExecuteSchemaUpdateQuery: " & vbCrLf & "(QRY: " & updateQry & ")")
		Finally
			If myConnection.State = ConnectionState.Open Then
				myConnection.Close()
			End If
			myConnection.Dispose()
			myCommand.Dispose()
		End Try
		Return bReturn
	End Function

	''' <summary>
	''' Runs one statement inside a transaction. testQueryOnly rolls it back so the count shows what
	''' would have changed, but a count of 9000 or more is committed anyway. A -1 for statements
	''' starting with ALTER TABLE or DROP TABLE is reported as 1, and any exception returns -1 after
	''' logging the query.
	''' </summary>
	Friend Shared Function ExecuteUpdateQuery(ByVal connString As String, ByVal updateQry As String, Optional testQueryOnly As Boolean = False, Optional ByVal showMessage As Boolean = True) As Integer
		Dim bReturn As Integer = 0
		Dim myConnection As SQLiteConnection = New SQLiteConnection(connString)
		Dim myCommand As SQLiteCommand = Nothing
		Try
			myConnection.Open()
			If Not myConnection Is Nothing Then
				myCommand = New SQLiteCommand(updateQry, myConnection)

				'Set Start the Transaction
				Dim myTrans As SQLiteTransaction
				myTrans = myConnection.BeginTransaction
				myCommand.Transaction = myTrans
				bReturn = myCommand.ExecuteNonQuery
				If bReturn >= 9000 Then testQueryOnly = False
				If testQueryOnly Then
					myTrans.Rollback()
				Else
					myTrans.Commit()
				End If

				If bReturn = -1 Then
					If updateQry.ToUpper.StartsWith("ALTER TABLE") Or updateQry.ToUpper.StartsWith("DROP TABLE") Then
						bReturn = 1
					End If
				End If
			End If
		Catch ex As Exception
			gLogs.WriteToLog(ex, showMessage, "ExecuteUpdateQuery:" & vbCrLf & "(QRY: " & updateQry & ")")
			bReturn = -1
		Finally
			If myConnection.State = ConnectionState.Open Then
				myConnection.Close()
			End If
			myConnection.Dispose()
			If myCommand IsNot Nothing Then myCommand.Dispose()
		End Try
		Return bReturn
	End Function

	''' <summary>
	''' Runs each non-empty query in its own transaction on one shared connection and returns the
	''' sum of the non-negative counts. An exception stops the remaining queries and returns -1,
	''' while queries already committed stay committed. Nothing or empty entries are skipped but
	''' still counted in the progress numbering.
	''' </summary>
	Friend Shared Function ExecuteUpdateQueryArray(ByVal connString As String, ByRef queryAry() As String, Optional testQueryOnly As Boolean = False, Optional ByVal showMessage As Boolean = True) As Integer
		Dim bReturn As Integer = 0
		Dim myConnection As SQLiteConnection = New SQLiteConnection(connString)
		Dim resultVal As Integer = 0
		Dim i As Integer = 0
		Try
			myConnection.Open()
			If Not myConnection Is Nothing Then
				Dim sCount As String = queryAry.Length.ToString
				For i = 0 To queryAry.GetUpperBound(0)
					gUtils.ShowProgressBar("Running Query #" & (i + 1).ToString & " of " & sCount & "...")
					If Not queryAry(i) Is Nothing Then
						Dim q As String = queryAry(i)
						If q.Length > 0 Then
							Dim myCommand As New SQLiteCommand(q, myConnection)
							'Set Start the Transaction
							Dim myTrans As SQLiteTransaction
							myTrans = myConnection.BeginTransaction
							myCommand.Transaction = myTrans
							resultVal = myCommand.ExecuteNonQuery
							Dim queryTestOnly As Boolean = testQueryOnly
							' Same rule as ExecuteUpdateQuery: a test run whose count reaches 9000
							' is committed instead of rolled back.
							If resultVal >= 9000 Then queryTestOnly = False
							If queryTestOnly Then
								myTrans.Rollback()
							Else
								myTrans.Commit()
							End If

							If resultVal > -1 Then bReturn += resultVal
							myTrans.Dispose()
							myCommand.Dispose()
						End If
					End If
				Next
			End If
		Catch ex As Exception
			gLogs.WriteToLog(ex, showMessage, "")
			bReturn = -1
		Finally
			gUtils.ShowProgressBar("")
			If myConnection.State = ConnectionState.Open Then
				myConnection.Close()
			End If
			myConnection.Dispose()
		End Try
		Return bReturn
	End Function

#End Region

End Class
