''' <summary>
''' Shows a list of administrative utilities in a dialog and runs whichever one is chosen: copying
''' and code-signing the built executable, zipping and backing up folders, counting code lines,
''' generating IDs and license codes, scrambling text, and reading or changing tables in the current
''' database. ShowAdminList builds the menu from the pipe-delimited AdminUtilities string. The
''' dialog's _ItemSelected event passes the chosen text to RunAdminOption, which matches it by exact
''' string and calls a private routine. Remembered paths are read from the preferences store under
''' the _locateKey section before a dialog opens, and written back afterwards so the next run starts
''' from them. Nearly every routine catches and logs its own exceptions instead of passing them to
''' the caller.
''' </summary>
Friend NotInheritable Class gAdmin

  ''' <summary>
  ''' Preferences section under which this class reads and saves every remembered path: zip file and
  ''' folder, copy source and target, and the two backup folders.
  ''' </summary>
  Private Shared _locateKey As String = "AdminOptions"
  'This is the key within the Prefs file for finding app locations

  Private Shared AdminUtilities As String = "1. Copy Application To App Folder (In VS)|2. Copy GAMETRAX.exe To App Folder|3. Code-Sign Application (In VS)|4. Backup (ZiP) Code/Data Folders|Count Code Lines|Create Key IDs|License Code: Create List|License Code: Validate|Scramble Text|Unscramble Text|Zip Folder|UnZip Folder|Export Internet Links to Text File|Drop Table from this Database|Clear Table in this Database|Execute Update Statement|Read All Table Names|Read Field Names from Table"

  ''' <summary>
  ''' Declared WithEvents so the Handles clause on _dlgAdmin__ItemSelected binds to whichever
  ''' instance is currently assigned here.
  ''' </summary>
  Private Shared WithEvents _dlgAdmin As dlgAdmin = Nothing

  Friend Shared Sub ShowAdminList()

    Dim dataLst As New ArrayList
    ' Each "|"-separated segment becomes one menu entry, and its text must match a Case label in
    ' RunAdminOption exactly; otherwise selecting it falls into Case Else and nothing happens.
    Dim adminArray() As String = AdminUtilities.Split("|")
    Dim ctr As Integer = 0

    Try
      ' Any dialog that is already open is closed and released first, so reopening the menu
      ' replaces the window instead of stacking a second one with its own event hookup.
      If _dlgAdmin IsNot Nothing Then
        _dlgAdmin.Close()
        _dlgAdmin = Nothing
      End If

      _dlgAdmin = New dlgAdmin

      For ctr = 0 To adminArray.GetUpperBound(0)
        dataLst.Add(adminArray(ctr))
      Next

      ' The chosen entry is handled in _dlgAdmin__ItemSelected, which the dialog's _ItemSelected
      ' event triggers.
      _dlgAdmin.ShowListBox(dataLst, "", "Select An Admin Option", True)

    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    Finally
      adminArray = Nothing
      dataLst = Nothing
    End Try

  End Sub

  Private Shared Sub _dlgAdmin__ItemSelected(selectedItem As String) Handles _dlgAdmin._ItemSelected
    ' On Error Resume Next keeps any error that escapes RunAdminOption from propagating back into
    ' the dialog that raised the event.
    On Error Resume Next
    RunAdminOption(selectedItem)

  End Sub

  ''' <summary>
  ''' Matches the selected text exactly, including case and the numbered prefixes, so it can also be
  ''' called directly with a menu string without showing the dialog.
  ''' </summary>
  Friend Shared Sub RunAdminOption(selectedItem As String)

    Try
      Select Case selectedItem
        Case "1. Copy Application To App Folder (In VS)"
          CopyApplicationEXE()

        Case "2. Copy GAMETRAX.exe To App Folder"
          CopyApplicationEXE(True)

        Case "3. Code-Sign Application (In VS)"
          ' The path is built from the running application's folder and assembly name; for
          ' example, folder C:\Apps with assembly Tool gives C:\Apps\Tool.exe.
          dlgCodeSign.OpenCodeSigner(My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & ".exe")

        Case "4. Backup (ZiP) Code/Data Folders"
          BackupCopyFolders()

        Case "Count Code Lines"
          CountCodeLines()

        Case "Create Key IDs"
          CreateKeyIDs()

        Case "Drop Table from this Database"
          ' Dropping and clearing share one routine, and its flag chooses between DROP TABLE and
          ' DELETE FROM.
          DropTableFromDB(False)

        Case "Clear Table in this Database"
          DropTableFromDB(True)

        Case "Execute Update Statement"
          ExecuteCommandQuery()

        Case "License Code: Create List"
          Call gLicense.GenerateKeyCodes(gApp.AppLicenseKey, True)

        Case "License Code: Validate"
          ' InputBox returns an empty string on Cancel, so cancelling either prompt ends the
          ' option with no message. The title defaults to gApp.AppLicenseKey, the same value
          ' "Create List" passes, so keys from that list check against the default.
          Dim appName As String = InputBox("Enter Application Title:", "Application Name", gApp.AppLicenseKey)
          If appName.Length > 0 Then
            Dim userKey As String = InputBox("Enter License Key Code:", "Enter Value")
            If userKey.Length > 0 Then
              Dim msg = "This keycode has been successfully validated."
              If Not gLicense.ValidateKeyCode(userKey, appName) Then
                msg = "This keycode is not VALID for " & appName & "."
              End If
              gUtils.ShowMessage(msg, "Key Code Results")
            End If
          End If

        Case "Scramble Text"
          'Scramble String
          Dim strToScramble As String = InputBox("Enter the text to SCRAMBLE", "Enter Text")
          ' Empty input, including Cancel, is skipped before any call to EncryptText.
          If strToScramble.Length > 0 Then
            Dim newString = gPrefs.EncryptText(strToScramble)
            Dim msg As String = "Unable to scramble " & strToScramble & "."
            Dim title As String = "Unknown Error"
            ' An empty result from EncryptText counts as failure; only a non-empty result replaces
            ' the clipboard contents.
            If newString.Length > 0 Then
              title = "Results:"
              msg = strToScramble & " = " & vbNewLine & newString & vbNewLine & vbNewLine & "This is on the Clipboard"
              Clipboard.SetText(newString)
            End If
            gUtils.ShowMessage(msg, title)
          End If

        Case "Unscramble Text"
          'UnScramble String
          Dim strToUnScramble As String = InputBox("Enter the text to UN-SCRAMBLE", "Enter Text")
          If strToUnScramble.Length > 0 Then
            ' Reverses "Scramble Text", so pasting the clipboard result from that option should
            ' give back the original text.
            Dim newString = gPrefs.UnencryptText(strToUnScramble)
            Dim msg As String = "Unable to unscramble " & strToUnScramble & "."
            Dim title As String = "Unknown Error"
            If newString.Length > 0 Then
              title = "Results:"
              msg = strToUnScramble & " = " & vbNewLine & newString & vbNewLine & vbNewLine & "This is on the Clipboard"
              Clipboard.SetText(newString)
            End If
            gUtils.ShowMessage(msg, title)
          End If

        Case "Zip Folder"
          ZipUnzipFolder(True)

        Case "UnZip Folder"
          ZipUnzipFolder(False)

        Case "Export Internet Links to Text File"
          gApp.ExportInternetLinks()

        Case "Read All Table Names"
          ReadTableNames()

        Case "Read Field Names from Table"
          ReadFieldNames()

        Case Else
          'Do nothing
      End Select

    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    End Try

  End Sub

  ''' <summary>
  ''' With clearDataOnly True it runs DELETE FROM, which removes the rows but keeps the table; with
  ''' False it runs DROP TABLE. Only drop mode offers "&lt;User Named&gt;" so the user can type a
  ''' table that is not in the list.
  ''' </summary>
  Private Shared Sub DropTableFromDB(ByVal clearDataOnly As Boolean)
    'Drops a selected table from the current database
    Dim cnString As String = gData.CurrentConnectionString
    Dim tblName As String = ""
    Dim tableList As ArrayList = Nothing
    Dim msg As String = "Choose Table to Drop"
    Dim sqlStr As String

    Try
      If clearDataOnly = True Then
        msg = msg.Replace("Drop", "Clear")
      End If
      tableList = gData.ReadTableNames(cnString)
      If tableList IsNot Nothing Then
        If clearDataOnly = False Then
          ' The extra entry is added before sorting, so it appears among the table names in sorted
          ' order rather than at the end.
          tableList.Add("<User Named>")
          tableList.Sort()
        End If

        tblName = gUtils.ShowListBox(tableList, "", msg, True)
        If tblName.Length > 0 Then
          If tblName = "<User Named>" Then
            tblName = InputBox("Enter the table name: ", "Enter Table")
          End If
          If tblName.Length > 0 Then
            ' The name is wrapped in double quotes and any embedded quotes are doubled; for
            ' example, My"Tbl becomes "My""Tbl", so names with spaces or reserved words still form
            ' one identifier.
            Dim quotedName As String = """" & tblName.Replace("""", """""") & """"
            sqlStr = "DROP TABLE " & quotedName
            If clearDataOnly = True Then
              sqlStr = "DELETE FROM " & quotedName
            End If
            ' Any return value above -1 counts as success, and only then is a message shown; a -1
            ' result ends silently here.
            Dim recs As Integer = gData.ExecuteCommandQuery(cnString, tblName, sqlStr, True)
            If recs > -1 Then
              ' The message is written for dropping and then edited to say "cleared" in clear
              ' mode, which matches how the prompt text was edited above.
              msg = "The Table '" & tblName & "' has been dropped."
              If clearDataOnly = True Then
                msg = msg.Replace("dropped", "cleared")
              End If
              gUtils.ShowMessage(msg, "Update Successful!")
            End If
          End If
        End If
      End If

    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    Finally
      tableList = Nothing
    End Try

  End Sub

  ''' <summary>
  ''' Writes each table name on its own line to a temporary text file, then opens that file for
  ''' viewing.
  ''' </summary>
  Private Shared Sub ReadTableNames()

    Dim cnString As String = gData.CurrentConnectionString
    Dim tblName As String = ""
    Dim tableList As ArrayList = Nothing

    Try
      tableList = gData.ReadTableNames(cnString)
      If tableList IsNot Nothing Then
        Dim tmp As String = gUtils.CreateTempDirTempFile(".txt", "TableNames.txt", "")

        For Each tbl As String In tableList
          ' AppendAllText creates the file on its first write. With an empty list nothing is
          ' appended, so the launch below depends on whether CreateTempDirTempFile already created
          ' the file.
          IO.File.AppendAllText(tmp, tbl & ControlChars.CrLf)
        Next

        If IO.File.Exists(tmp) = True Then
          gUtils.LaunchFile(tmp, 0, 0)
        End If
      End If

    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    Finally
      tableList = Nothing
    End Try

  End Sub

  ''' <summary>
  ''' Lets the user pick a table, then writes its field names to a temporary text file under a
  ''' "TABLE:" header and opens the file.
  ''' </summary>
  Private Shared Sub ReadFieldNames()

    Dim cnString As String = gData.CurrentConnectionString
    Dim tblName As String = ""
    Dim tableList As ArrayList = Nothing
    Dim names As String = ""
    Dim ctr As Integer = 0

    Try
      tableList = gData.ReadTableNames(cnString)
      If tableList IsNot Nothing Then
        If tableList IsNot Nothing Then
          tblName = gUtils.ShowListBox(tableList, "", "Choose Table to Read", True)
          If tblName.Length > 0 Then
            ' The result is treated as a two-dimensional array whose column 1 holds each field
            ' name, one field per row.
            Dim fields As Object(,) = CType(gData.ReadFieldNames(cnString, tblName), Object(,))
            If fields IsNot Nothing Then
              For ctr = 0 To fields.GetUpperBound(0)
                ' With fields ID and Name, names becomes "ID" CrLf "Name" CrLf, and the header
                ' added below puts the table name and a blank line in front.
                names &= fields(ctr, 1).ToString & ControlChars.CrLf
              Next

              fields = Nothing

              names = "TABLE: " & tblName & ControlChars.CrLf & ControlChars.CrLf & names
              Dim tmp As String = gUtils.CreateTempDirTempFile(".txt", "FieldNames.txt", "")
              IO.File.AppendAllText(tmp, names)
              If IO.File.Exists(tmp) = True Then
                gUtils.LaunchFile(tmp, 0, 0)
              End If
            End If
          End If
          tableList = Nothing
        End If
      End If

    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    Finally
      tableList = Nothing
    End Try

  End Sub

  ''' <summary>
  ''' A plain TextBox serves as the editing surface inside dlgTextEditor. The text runs only when
  ''' the editor returns True, and it is sent as one command with an empty table name.
  ''' </summary>
  Private Shared Sub ExecuteCommandQuery()
    'Runs an update command on the current database.
    Dim cnString As String = gData.CurrentConnectionString
    Dim txtEditor As New TextBox
    Dim cmd As String = ""

    Try
      With txtEditor
        .Font = New System.Drawing.Font("Courier New", 9, System.Drawing.FontStyle.Regular)
        .ForeColor = System.Drawing.Color.MediumBlue
        .BackColor = System.Drawing.Color.White
      End With
      If dlgTextEditor.ShowTextEditor(txtEditor, True) = True Then
        cmd = txtEditor.Text
        Dim recs As Integer = gData.ExecuteCommandQuery(cnString, "", cmd, True)
        If recs > -1 Then
          gUtils.ShowMessage("The script has been successfully executed.", "Query Successful")
        End If
      End If

    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    Finally
      txtEditor = Nothing
    End Try

  End Sub

  ''' <summary>
  ''' Asks how many IDs to create, with 50 as the default, and copies the IDs to the clipboard one
  ''' per line. Non-numeric input shows a warning and asks again by calling this routine
  ''' recursively; Cancel or empty input ends it.
  ''' </summary>
  Private Shared Sub CreateKeyIDs()

    Dim ans As String = InputBox("Enter the number of Keys to create:", "Create Unique IDs", "50")
    Try
      If ans.Length > 0 Then
        If IsNumeric(ans) = True Then
          Dim tot As Integer = Integer.Parse(ans)
          Dim ctr As Integer = 0
          Dim newID As String
          Dim newIDs As String = ""
          ' Counting from 0 to tot - 1 gives exactly tot calls; for example, 50 gives calls 0
          ' through 49. Any empty ID is skipped, so the list can have fewer lines than requested.
          For ctr = 0 To (tot - 1)
            newID = gUtils.CreateUniqueID()
            If newID.Length > 0 Then
              newIDs &= newID & Environment.NewLine
            End If
          Next
          My.Computer.Clipboard.SetText(newIDs)
          gUtils.ShowMessage("The IDs have been copied to the clipboard.", ans & " IDs Created")
        Else
          gUtils.ShowMessage("Please enter a valid number!", "Not A Number")
          CreateKeyIDs()
        End If
      End If

    Catch ex As Exception
      gLogs.WriteErrorLog("CreateKeyIDs:" & Environment.NewLine & ex.Message, ex.ToString, True)
    End Try

  End Sub

  ''' <summary>
  ''' zipIt chooses the direction. Zipping asks for the source folder and then the destination file;
  ''' unzipping asks for the zip file and then the target folder. Both start from the last saved
  ''' file and folder.
  ''' </summary>
  Private Shared Sub ZipUnzipFolder(zipIt As Boolean)
    'Zips the selected folder
    Dim folder As String = ""
    Dim zipfile As String = ""
    Dim lastFolder As String = gPrefs.ReadSetting(_locateKey, "LastZipFolder", False)
    Dim lastFile As String = gPrefs.ReadSetting(_locateKey, "LastZipFile", False)
    Dim msg As String = ""

    Try
      If zipIt = True Then
        folder = gUtils.ShowOpenFolder("Choose the folder to Zip.", lastFolder)
        If folder.Length > 0 Then
          zipfile = gUtils.ShowSaveDialog("Choose where to save the Zip file.", ".zip", "",
                                          lastFile, True, "")
          If zipfile.Length > 0 Then
            ' msg is set only once both dialogs have been answered, so a cancelled dialog leaves
            ' it empty, and then nothing is saved or shown below.
            msg = "Please check the folder; an error may have occurred."
            If gFileZip.CompressFolder(folder, zipfile) = True Then
              msg = "The folder was successfully zipped."
            End If
          End If
        End If

      Else
        zipfile = gUtils.ShowOpenDialog("Choose the file to unzip.", ".zip", lastFile, False)
        If zipfile.Length > 0 Then
          folder = gUtils.ShowOpenFolder("Choose where to UnZip the File.", lastFolder)
          If folder.Length > 0 Then
            msg = "Please check the folder; an error may have occurred."
            If gFileZip.UncompressFolder(zipfile, folder) = True Then
              msg = "The folder was successfully unzipped."
            End If
          End If
        End If
      End If

      ' Once an operation has been attempted, the paths are saved whether it succeeded or not, so
      ' the next run starts from the same place.
      If msg.Length > 0 Then
        gPrefs.SaveSetting(_locateKey, "LastZipFile", zipfile, False)
        gPrefs.SaveSetting(_locateKey, "LastZipFolder", folder, False)

        gUtils.ShowMessage(msg, "Done")
      End If

    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    End Try

  End Sub

  ''' <summary>
  ''' Gets the source executable from preferences, or else from a file dialog or the running
  ''' application's own path, and gets the target folder from preferences or a built-in default. The
  ''' paths are saved only after the copy is confirmed.
  ''' </summary>
  Private Shared Sub CopyApplicationEXE(Optional copyGameTraxApp As Boolean = False)
    'Run this when testing which copies the latest version to the CopyAppTargetFolder folder.
    Dim srcPath As String = ""
    Dim targFolder As String = ""
    Dim msg As String = ""

    Try
      'Get the GAMETRAX.exe file location---------------------------------
      If copyGameTraxApp = True Then
        srcPath = gPrefs.ReadSetting(_locateKey, "CopyGAMETRAXFile", False)
        If srcPath.Length = 0 Then
          ' This dialog opens only when no path is stored. If it is cancelled, an empty source
          ' path is passed on.
          srcPath = gUtils.ShowOpenDialog("Choose GameTrax Application", "*.exe", "", False)
        End If

      Else
        'Get this app's exe file location----------------------------------
        srcPath = gPrefs.ReadSetting(_locateKey, "CopyAppSrcFile", False)
        If srcPath.Length = 0 Then
          srcPath = My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & ".exe"
        End If
      End If

      targFolder = gPrefs.ReadSetting(_locateKey, "CopyAppTargetFolder", False)
      If targFolder.Length = 0 Then
        targFolder = "C:\!Data\All_Apps\"
      End If

      ' The failure text is set first and replaced only on success, so a message always appears.
      msg = "Copy Failed:" & ControlChars.CrLf & ControlChars.CrLf & targFolder
      ' Both arguments are passed ByRef, so any paths changed in the folders dialog come back
      ' here, and those edited values are the ones saved.
      If CopyExeToAppFolder(srcPath, targFolder) = True Then
        ' The folder and file name are joined directly, so the target is expected to end in a
        ' backslash; for example, C:\Out\ plus App.exe.
        msg = "Copy Complete:" & ControlChars.CrLf & ControlChars.CrLf & targFolder & IO.Path.GetFileName(srcPath)
        If copyGameTraxApp = True Then
          gPrefs.SaveSetting(_locateKey, "CopyGAMETRAXFile", srcPath, False)
        Else
          gPrefs.SaveSetting(_locateKey, "CopyAppSrcFile", srcPath, False)
        End If
        gPrefs.SaveSetting(_locateKey, "CopyAppTargetFolder", targFolder, False)
      End If

      If msg.Length > 0 Then
        gUtils.ShowMessage(msg, "Copy Results:")
      End If

    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    End Try

  End Sub

  ''' <summary>
  ''' After the user confirms the paths in dlgFolders, runs PowerShell Copy-Item with -Force to
  ''' overwrite. It returns True only when PowerShell wrote nothing to standard error and the file
  ''' exists at targPath followed by the source file name.
  ''' </summary>
  Private Shared Function CopyExeToAppFolder(ByRef srcPath As String, ByRef targPath As String) As Boolean
    'Copies the latest EXE to the All_Apps folder.
    Dim retVal As Boolean = False
    Dim proc As New Process
    Dim sO As String = ""
    Dim sE As String = ""
    Dim cmd As String = ""
    Dim msg As String = ""

    Try
      If dlgFolders.ShowFolders(srcPath, targPath, True, False) = True Then
        ' The quotes keep paths that contain spaces together as single arguments to PowerShell.
        srcPath = """" & srcPath & """"
        targPath = """" & targPath & """"
        cmd = String.Format("""Copy-Item -Path """ & srcPath & """ -Destination """ &
                            targPath & """ -Force""")
        ' Redirecting the output streams requires UseShellExecute to be False, and CreateNoWindow
        ' hides the console window.
        proc.StartInfo.FileName = "powershell.exe"
        proc.StartInfo.Arguments = cmd
        proc.StartInfo.RedirectStandardOutput = True
        proc.StartInfo.RedirectStandardError = True
        proc.StartInfo.UseShellExecute = False
        proc.StartInfo.CreateNoWindow = True
        proc.Start()
        ' Standard error is read in the background while standard output is read here, so
        ' neither pipe can fill up and stall PowerShell.
        Dim errTask As System.Threading.Tasks.Task(Of String) = proc.StandardError.ReadToEndAsync()
        sO = proc.StandardOutput.ReadToEnd
        sE = errTask.Result
        proc.WaitForExit()
        ' Standard output is kept in msg, but only error text is shown to the user.
        If sO.Length > 0 Then
          msg = sO
        End If
        If sE.Length > 0 Then
          msg = "Error: " & sE
          gUtils.ShowMessage(msg, "Copy Ended")
        Else
          ' The quotes added above are removed so the file check works and the caller gets plain
          ' paths back through ByRef.
          srcPath = srcPath.Replace("""", "")
          Dim fn As String = IO.Path.GetFileName(srcPath)
          targPath = targPath.Replace("""", "")
          ' targPath and the file name are joined with no separator, so this check succeeds only
          ' when the target folder ends in a backslash.
          If IO.File.Exists(targPath & fn) = True Then
            retVal = True
          End If
        End If
      End If

    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    Finally
      proc.Dispose()
    End Try

    Return retVal

  End Function

  ''' <summary>
  ''' ReadDirectoryAndSubFolders fills dirList with the chosen folder and its subfolders. GetFiles
  ''' lists only the files directly inside each directory, and CountFileLines adds to the two
  ''' counters through ByRef, so the totals build up across all directories.
  ''' </summary>
  Private Shared Sub CountCodeLines()

    Dim srcFolder As String = gUtils.ShowOpenFolder("Open Folder", "")
    Dim files() As String = Nothing
    Dim dirList As New ArrayList
    Dim totLines As Integer = 0
    Dim codeLines As Integer = 0
    Dim cmtLines As Integer = 0
    Dim ctr As Integer = 0
    Dim x As Integer = 0

    Try
      If srcFolder.Length > 0 Then
        If gUtils.ReadDirectoryAndSubFolders(dirList, srcFolder, True) = True Then
          For ctr = 0 To (dirList.Count - 1)
            If dirList(ctr).ToString.Length > 0 Then
              files = IO.Directory.GetFiles(dirList(ctr).ToString)
              CountFileLines(files, codeLines, cmtLines)

            End If
          Next
        End If
        ' Blank lines are never counted, so the total is only code lines plus comment lines.
        totLines = codeLines + cmtLines

        Dim msg As String = "Total Lines of Code" &
                            ControlChars.CrLf & "The results are " &
                            ControlChars.CrLf &
                            "Code Lines  " & FormatNumber(codeLines, 0) &
                            ControlChars.CrLf &
                            "Comment Lines  " & FormatNumber(cmtLines, 0) &
                            ControlChars.CrLf &
                            "Total Lines  " & FormatNumber(totLines, 0)
        ' The results are placed on the clipboard without the trailing note that the message box
        ' adds.
        Clipboard.SetText(msg)
        gUtils.ShowMessage(msg & ControlChars.CrLf &
                           ControlChars.CrLf &
                           "This information Is on the Clipboard.", "Results")
      End If

    Catch ex As Exception
      gLogs.WriteErrorLog("CountCodeLines" & ControlChars.CrLf & ex.Message, ex.ToString, True)
    Finally
      files = Nothing
    End Try

  End Sub

  ''' <summary>
  ''' Each line is trimmed first. An empty line is skipped, a line starting with an apostrophe
  ''' counts as a comment, and anything else counts as code. For example, "  ' note" is a comment,
  ''' while "x = 1 ' note" is code.
  ''' </summary>
  Private Shared Sub CountFileLines(ByRef files() As String,
                                    ByRef codeCtr As Integer, ByRef cmtCtr As Integer)
    '************************************************************************************
    'Counts the lines of code, comments and whitespace for a file.
    'This does not distinguish among code, comments and the XML comments in the header
    'of each function. They are all considered code in this sub.
    '************************************************************************************
    Dim cde() As String = Nothing
    Dim textLine As String = ""
    Dim linect As Integer = 0
    Dim x As Integer = 0
    Dim y As Integer = 0

    Try
      If files IsNot Nothing Then
        For x = 0 To files.GetUpperBound(0)
          Dim ext As String = IO.Path.GetExtension(files(x))
          ' The extension is lowercased before matching, so ".VB" is counted the same as ".vb".
          Select Case ext.ToLower
            Case ".resx", ".vb", ".bas", ".frm", ".frx", ".cls"
              cde = IO.File.ReadAllLines(files(x))

              If cde IsNot Nothing Then
                For y = 0 To cde.GetUpperBound(0)
                  cde(y) = cde(y).Trim
                  If cde(y).Length > 0 Then
                    If cde(y).Substring(0, 1) = "'" Then
                      cmtCtr = cmtCtr + 1
                    Else
                      codeCtr = codeCtr + 1
                    End If
                    linect = cmtCtr + codeCtr
                  End If
                Next
              End If

            Case Else
              'Don't count any other file-type.
          End Select
        Next
      End If

    Catch ex As Exception
      gLogs.WriteErrorLog("CountFileLines:" & ControlChars.CrLf & ex.Message, ex.ToString, True)
    Finally
      files = Nothing
      cde = Nothing
    End Try

  End Sub

  ''' <summary>
  ''' Zips two folders to fixed zip paths and copies both zips to a backup folder. It then moves
  ''' each zip into the zBackups folder under a name with a date and a letter suffix. The two source
  ''' folders come from preferences, falling back to built-in defaults, are shown in dlgFolders for
  ''' confirmation, and are saved once confirmed.
  ''' </summary>
  Private Shared Sub BackupCopyFolders()
    'Backs up and copies two code folders to the Backup Folder
    Dim alphas() As String = "a|b|c|d|e|f|g|h|i|j|k|l|m|n|o|p|q|r|s|t|u|v|w|x|y|z".Split("|")
    Dim backupFolder As String
    Dim zBackupFolder As String
    Dim f1 As String = "C:\!Data\!Code_v9\"
    Dim f2 As String = "C:\Users\MelveTor\Documents\1-Step Desktop\"
    Dim zip1 As String = "C:\!Data\!Code_v9.zip"
    Dim zip2 As String = "C:\!Data\1-Step Desktop.zip"
    ' The month and day are padded to two digits and followed by the four-digit year; for example,
    ' month 3 and day 5 give "_0305" and then the year.
    Dim dateStr As String = "_" & Date.Today.Month.ToString.PadLeft(2, "0") &
                            Date.Today.Day.ToString.PadLeft(2, "0") & Date.Today.Year.ToString
    Dim msg As String = ""
    Dim alphaAdd As String
    Dim topRange As Integer = 0
    Dim ctr As Integer = 0

    Try
      backupFolder = gPrefs.ReadSetting(_locateKey, "BackupFolder1", False)
      If backupFolder.Length > 0 Then
        f1 = backupFolder
      End If
      backupFolder = gPrefs.ReadSetting(_locateKey, "BackupFolder2", False)
      If backupFolder.Length > 0 Then
        f2 = backupFolder
      End If

      If dlgFolders.ShowFolders(f1, f2, False, False) = False Then
        'The user did not choose folders to copy.
        Exit Sub
      End If
      gPrefs.SaveSetting(_locateKey, "BackupFolder1", f1, False)
      gPrefs.SaveSetting(_locateKey, "BackupFolder2", f2, False)

      'If the zip file exists, delete it.
      If IO.File.Exists(zip1) = True Then
        ' Any old zips are deleted so the compression below always starts from an empty file.
        IO.File.Delete(zip1)
      End If
      If IO.File.Exists(zip2) = True Then
        IO.File.Delete(zip2)
      End If

      'Zip the two code folders.
      If gFileZip.CompressFolder(f1, zip1) = False Then
        msg = "Zipping " & f1 & " to " & zip1 & " may have failed."
      Else
        If gFileZip.CompressFolder(f2, zip2) = False Then
          msg = "Zipping " & f2 & " to " & zip2 & " may have failed."
        End If
      End If

      If msg.Length > 0 Then
        gUtils.ShowMessage(msg, "Error")
        Exit Sub
      End If

      'Backup the Zip files to OneDrive
      backupFolder = "C:\Users\MelveTor\OneDrive\!Backups\"
      If IO.File.Exists(zip1) = True Then
        ' Overwrite is True, so the backup copies replace the ones from the previous run.
        IO.File.Copy(zip1, backupFolder & IO.Path.GetFileName(zip1), True)
      End If
      If IO.File.Exists(zip2) = True Then
        IO.File.Copy(zip2, backupFolder & IO.Path.GetFileName(zip2), True)
      End If

      'Copy the Zip files to the zBackup folder (for live runtime).
      zBackupFolder = "C:\!Data\zBackups\"
      Dim zipFileName As String = IO.Path.GetFileNameWithoutExtension(zip1)
      alphaAdd = "a"  'Alpha on the end of the zip filename (ctr equals alphas index).
      ' The suffix starts at "a" and moves to the next letter while that name already exists; for
      ' example, if the "a" and "b" files exist for today, the new file gets "c".
      Dim newName As String = zBackupFolder & zipFileName & dateStr & alphaAdd
      Do While IO.File.Exists(newName & ".zip")
        topRange = alphas.GetUpperBound(0)
        For ctr = 0 To topRange
          If alphas(ctr) = alphaAdd Then
            'Add the next alpha to the file to be moved.
            alphaAdd = alphas(ctr + 1)
            newName = zBackupFolder & zipFileName & dateStr & alphaAdd
            Exit For
          End If
        Next
      Loop
      newName = newName & ".zip"
      ' Move takes the zip out of its original location, so next time the delete step finds
      ' nothing there to remove.
      IO.File.Move(zip1, newName)
      If IO.File.Exists(newName) = False Then
        msg = newName & " did NOT get copied to the zBackup folder."
      End If

      zipFileName = IO.Path.GetFileNameWithoutExtension(zip2)
      alphaAdd = "a"   'Alpha on the end of the zip filename (ctr equals alphas index).
      ' The second zip gets its own letter search, because its base name differs from the first
      ' zip's.
      newName = zBackupFolder & zipFileName & dateStr & alphaAdd
      Do While IO.File.Exists(newName & ".zip")
        topRange = alphas.GetUpperBound(0)
        For ctr = 0 To topRange
          If alphas(ctr) = alphaAdd Then
            'Add the next alpha to the file to be moved.
            alphaAdd = alphas(ctr + 1)
            newName = zBackupFolder & zipFileName & dateStr & alphaAdd
            Exit For
          End If
        Next
      Loop
      newName = newName & ".zip"
      IO.File.Move(zip2, newName)
      If IO.File.Exists(newName) = False Then
        If msg.Length > 0 Then
          msg = msg & ControlChars.CrLf & newName & " did NOT get copied to the zBackup folder."
        Else
          msg = newName & " did NOT get copied to the zBackup folder."
        End If
      End If

      ' The completion text is used only when neither move reported a problem.
      If msg.Length = 0 Then
        msg = "Backup & Copy Code Folders Complete!"
      End If
      gUtils.ShowMessage(msg, "BackupCopy Utility Ended")

    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    Finally
      alphas = Nothing
    End Try

  End Sub

End Class
