Imports System.IO

''' <summary>
''' User-control page of application utilities: Office integration toggles, the Property Page link
''' password, the form colour, update checks, reports and database switching. Settings are read into
''' the controls when the page initialises and written back on each checkbox change and on close.
''' </summary>
Friend Class ctrlUtilities

#Region "Declarations"
    ''' <summary>
    ''' Stays False until InitializeControl has finished, so CheckedChanged events raised while
    ''' ReadSettings fills the checkboxes do not trigger a save.
    ''' </summary>
    Private _isLoaded As Boolean = False
    ''' <summary>
    ''' Set only when a current database name exists; the password handlers mirror their changes
    ''' into the system table only while this is True.
    ''' </summary>
    Private _isConnected As Boolean = False
    Private _sectionKey As String = "AppUtilities"
    ''' <summary>
    ''' Left-hand colour of the background gradient, starting from the saved preference and replaced
    ''' by the colour handlers.
    ''' </summary>
    Private _backcolorDark As Color = gPrefs.PrefsFormBackColor
    Private _backcolorLight As Color = Color.White
#End Region

#Region "Public Procedures"
    ''' <summary>
    ''' The control is hidden while labels, settings and button states are filled, and shown again
    ''' at the end. If any step throws, the error is logged, the control stays hidden and _isLoaded
    ''' remains False.
    ''' </summary>
    Friend Sub InitializeControl()
        Try
            Me.Hide()
            Me.DoubleBuffered = True
            Dim connectString = gData.CurrentDatabase
            If connectString.Length = 0 Then
                lblDatabase.Text = "No Database"
            Else
                lblDatabase.Text = connectString
                _isConnected = True
            End If
            ReadSettings()
            Dim isTrial = gLicense.IsTrialVersion
            grpUpdates.Enabled = Not (isTrial)
            ' Passing False skips the user check, so Clear is enabled whenever a stored password
            ' exists; the call also loads the decrypted password into the masked text box.
            btnClearPwd.Enabled = EnableClearPassword(txtLinkPwd, False)
            Me.Show()
            ' Set last, after ReadSettings has changed the checkboxes, so those changes are not
            ' saved straight back.
            _isLoaded = True
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' With On Error Resume Next, a failure inside SaveSettings is ignored and closing continues.
    ''' </summary>
    Friend Sub CloseControl()
        On Error Resume Next

        SaveSettings()
    End Sub
#End Region

#Region "Private Procedures"
    Private Sub PaintBackground(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        On Error Resume Next

        Dim g = e.Graphics
        ' Gradient runs horizontally from the preference colour at x = 0 to white at the right
        ' edge, so its stretch depends on the current width.
        Using useBrush = New System.Drawing.Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(Me.Width, 0), _backcolorDark, _backcolorLight)
            g.FillRectangle(useBrush, Me.ClientRectangle)
        End Using
    End Sub
    Private Sub Me_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        On Error Resume Next
        ' A full repaint after resizing keeps the gradient matched to the new width.
        Me.Refresh()
    End Sub
    Private Sub picLogo_Click(sender As Object, e As EventArgs) Handles picLogo.Click
        On Error Resume Next
        gUtils.OpenWebSite(gApp.AppWebAddress)
    End Sub
    ''' <summary>
    ''' One handler serves all three Office checkboxes; changes made before loading completes are
    ''' not saved.
    ''' </summary>
    Private Sub chkOutlook_CheckedChanged(sender As Object, e As EventArgs) Handles chkOutlook.CheckedChanged, chkWord.CheckedChanged, chkExcel.CheckedChanged
        On Error Resume Next
        If _isLoaded Then
            SaveSettings()
        End If
    End Sub
#End Region

#Region "Utilities Settings"
    ''' <summary>
    ''' Each checkbox is enabled only when its application is detected. A missing application forces
    ''' "0", so the box is unchecked; a present one reads its key, and an empty stored value counts
    ''' as "1". For example, Excel installed with no ExcelOn key gives a checked box, while Excel
    ''' absent gives unchecked and disabled whatever is stored.
    ''' </summary>
    Private Sub ReadSettings()

        Dim haveOutlook As Boolean = gOutlook.OutlookExists
        Dim haveExcel As Boolean = gExcel.ExcelExists
        Dim haveWord As Boolean = gUtils.WordExists
        Dim keyString As String = ""

        Try
            '-- MS Office Preferences - Key = AppUtilities
            keyString = "0"
            chkOutlook.Enabled = haveOutlook
            If haveOutlook Then
                keyString = gPrefs.ReadSetting(_sectionKey, "OutlookOn", False)
                If keyString.Length = 0 Then keyString = "1"
            End If
            chkOutlook.Checked = (keyString = "1")
            keyString = "0"
            chkExcel.Enabled = haveExcel
            If haveExcel Then
                keyString = gPrefs.ReadSetting(_sectionKey, "ExcelOn", False)
                If keyString.Length = 0 Then keyString = "1"
            End If
            chkExcel.Checked = (keyString = "1")
            keyString = "0"
            chkWord.Enabled = haveWord
            If haveWord Then
                keyString = gPrefs.ReadSetting(_sectionKey, "WordOn", False)
                If keyString.Length = 0 Then keyString = "1"
            End If
            chkWord.Checked = (keyString = "1")
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try

    End Sub
    ''' <summary>
    ''' Writes "1" only when the application exists and its box is checked, so a checked box for a
    ''' missing application saves "0". The same flag drives the matching gApp activity property. The
    ''' Mailbox button follows the Outlook result.
    ''' </summary>
    Private Sub SaveSettings()

        Dim haveOutlook As Boolean = gOutlook.OutlookExists
        Dim haveExcel As Boolean = gExcel.ExcelExists
        Dim haveWord As Boolean = gUtils.WordExists
        Dim keyString As String = ""

        Try
            '-- Office Settings
            keyString = "0"
            If haveOutlook Then If chkOutlook.Checked Then keyString = "1"
            gPrefs.SaveSetting(_sectionKey, "OutlookOn", keyString, False)
            haveOutlook = (keyString = "1")
            gApp.AppOutlookActive = haveOutlook
            btnMailbox.Enabled = haveOutlook

            keyString = "0"
            If haveExcel Then If chkExcel.Checked Then keyString = "1"
            gPrefs.SaveSetting(_sectionKey, "ExcelOn", keyString, False)
            gApp.AppExcelActive = (keyString = "1")

            keyString = "0"
            If haveWord Then If chkWord.Checked Then keyString = "1"
            gPrefs.SaveSetting(_sectionKey, "WordOn", keyString, False)
            gApp.AppWordActive = (keyString = "1")

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        Finally
            ' Runs in Finally so the main form's Office state is refreshed even when saving a
            ' setting fails part-way.
            fMain.UpdateMSOfficeSettings()
        End Try
    End Sub
#End Region

#Region "Mailbox"
    Private Sub btnMailbox_Click(sender As Object, e As EventArgs) Handles btnMailbox.Click
        gApp.ShowMailboxDialog()
    End Sub
#End Region

#Region "Links Password"
    ''' <summary>
    ''' An empty password is saved empty. Without a password, UserBios is not rewritten in the
    ''' preferences, but UserName stays "" and is still written to the database.
    ''' </summary>
    Private Sub btnSavePwd_Click(sender As Object, e As EventArgs) Handles btnSavePwd.Click
        ' link password
        On Error Resume Next

        Dim pwd = txtLinkPwd.Text.Trim
        Dim UserName As String = ""

        If pwd.Length > 0 Then
            pwd = gPrefs.EncryptText(pwd)
        End If
        gPrefs.SaveSetting("NetBIOS", "WinBios", pwd, False)
        If pwd.Length > 0 Then
            UserName = Environment.UserName
            UserName = gPrefs.EncryptText(UserName)
            gPrefs.SaveSetting("NetBIOS", "UserBios", UserName, False)
        End If

        If _isConnected Then
            Dim connString As String = gData.CurrentConnectionString
            ' Single quotes are doubled so the encrypted text forms a valid SQL string literal;
            ' the UserBios update runs only when this one returns a value above -1.
            Dim cmdString As String = "UPDATE " & gApp.TBL_SYSTEM & " SET Setting_Value = '" & pwd.Replace("'", "''") & "' WHERE Setting_Name = 'WinBios'"
            Dim result = gData.ExecuteCommandQuery(connString, gApp.TBL_SYSTEM, cmdString, False)
            If result > -1 Then
                cmdString = "UPDATE " & gApp.TBL_SYSTEM & " SET Setting_Value = '" & UserName.Replace("'", "''") & "' WHERE Setting_Name = 'UserBios'"
                result = gData.ExecuteCommandQuery(connString, gApp.TBL_SYSTEM, cmdString, False)
                If result > -1 Then
                End If
            End If
        End If
        ' Re-reads the stored value, which puts the decrypted password back into the text box with
        ' masking and refreshes the Clear button.
        btnClearPwd.Enabled = EnableClearPassword(txtLinkPwd, False)

    End Sub
    Private Sub btnClearPwd_Click(sender As Object, e As EventArgs) Handles btnClearPwd.Click
        ' link password
        On Error Resume Next

        ' With checkUser True, clearing is refused when no password is stored or when the saving
        ' user differs from the current Windows user.
        If Not EnableClearPassword(txtLinkPwd, True) Then
            gUtils.ShowMessage("You are not the person who set the Property Page password.", "Access Denied")
            Exit Sub
        End If

        Dim msgTitle As String = "Clear Password?"
        Dim msgString As String = "Do you want to clear the Property Page password?"

        If gUtils.ShowQuestion(msgString, msgTitle) Then
            ' Both keys are emptied together, locally and then in one database update, so neither
            ' the password nor its owner remains.
            gPrefs.SaveSetting("NetBIOS", "WinBios", "", False)
            gPrefs.SaveSetting("NetBIOS", "UserBios", "", False)
            If _isConnected Then
                Dim connString As String = gData.CurrentConnectionString
                Dim cmdString As String = "UPDATE " & gApp.TBL_SYSTEM & " SET Setting_Value = '' WHERE Setting_Name = 'WinBios' OR Setting_Name = 'UserBios'"
                gData.ExecuteCommandQuery(connString, gApp.TBL_SYSTEM, cmdString, False)
            End If
            txtLinkPwd.Text = ""
        End If

    End Sub
    ''' <summary>
    ''' Returns False when no password is stored, when decryption or reading throws, or, if
    ''' checkUser is set, when the stored user name differs from the current Windows user name. The
    ''' name check ignores case, so "Smith" matches "SMITH", and an empty stored user never matches.
    ''' As a side effect, any stored password is decrypted into textPassword and masked.
    ''' </summary>
    Private Function EnableClearPassword(ByRef textPassword As TextBox, checkUser As Boolean) As Boolean

        Dim allowClears As Boolean = True
        Dim UserString = ""
        Dim PwdString = ""

        Try
            PwdString = gPrefs.ReadSetting("NetBIOS", "WinBios", False)
            If PwdString.Length > 0 Then
                PwdString = gPrefs.UnencryptText(PwdString)
                textPassword.Text = PwdString
                textPassword.PasswordChar = "*"
                If checkUser Then
                    UserString = gPrefs.ReadSetting("NetBIOS", "UserBios", False)
                    If UserString.Length > 0 Then
                        UserString = gPrefs.UnencryptText(UserString)
                    End If
                    If UserString.ToLower <> Environment.UserName.ToLower Then
                        allowClears = False
                    End If
                End If
            Else
                allowClears = False
            End If
        Catch ex As Exception
            allowClears = False
        End Try

        Return allowClears
    End Function
    Private Sub btnTogglePwd_Click(sender As Object, e As EventArgs) Handles btnTogglePwd.Click
        On Error Resume Next
        With txtLinkPwd
            If .PasswordChar = "*" Then
                ' A PasswordChar of Chr(0) turns masking off, so the text shows plainly until the
                ' next click.
                .PasswordChar = Chr(0)
            Else
                .PasswordChar = "*"
            End If
        End With
    End Sub
#End Region

#Region "Colors"
    ''' <summary>
    ''' The chosen colour is stored as a preference, used for this control's gradient and passed to
    ''' the main form. Its ARGB integer is then copied to the clipboard as text; opaque white, for
    ''' example, copies as "-1".
    ''' </summary>
    Private Sub btnColorSelect_Click(sender As Object, e As EventArgs) Handles btnColorSelect.Click
        On Error Resume Next

        Dim currentColor = gPrefs.PrefsFormBackColor
        Dim newColor = gUtils.ShowColorDialog(currentColor, True)
        gPrefs.PrefsFormBackColor = newColor
        _backcolorDark = newColor
        fMain.PrefBackColor = _backcolorDark
        Me.Refresh()
        Clipboard.SetText(_backcolorDark.ToArgb.ToString)
    End Sub
    Private Sub btnColorDef_Click(sender As Object, e As EventArgs) Handles btnColorDef.Click
        On Error Resume Next

        Dim msgTitle = "Restore Default Color?"
        Dim msgText = "Do you want to reset the background colors?"
        If gUtils.ShowQuestion(msgText, msgTitle) Then
            ' Resets only the preference and the left gradient colour; the right side is always
            ' white.
            gPrefs.PrefsFormBackColor = gApp.AppDefaultBackColor
            _backcolorDark = gApp.AppDefaultBackColor
            fMain.PrefBackColor = _backcolorDark
            Me.Refresh()
        End If

    End Sub
#End Region

#Region "Updates"
    ''' <summary>
    ''' Any error from the download, unzip or date comparison inside CheckNextVersion is caught
    ''' there; this handler logs errors from the question dialog itself.
    ''' </summary>
    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        Dim title As String = "Anything New Out There?"
        Dim msg As String = "Do you want to check for an updated version of " & gApp.AppTitle & "?"

        Try
            '-- Do a check for the next version available
            If gUtils.ShowQuestion(msg, title) Then
                CheckNextVersion()
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub
    ''' <summary>
    ''' Downloads the updater zip into the temp folder and unzips it beside itself with the
    ''' extension swapped to .exe, so "…\X.zip" becomes "…\X.exe". The unzipped file's last-write
    ''' time is compared with that of the running executable. Only a strictly newer file is offered,
    ''' and accepting stores its path in UpdaterToRun and closes the main form. An empty temp path
    ''' does nothing, with no message.
    ''' </summary>
    Private Shared Sub CheckNextVersion()

        Dim CurrentFile As String = My.Application.Info.DirectoryPath & "\" & gApp.AppTitle & ".exe"
        Dim baseURL As String = gApp.UpdaterPath
        Dim updateName As String = gApp.UpdaterZipFile
        Dim tempPath As String = gUtils.GetTempDirectory
        Dim tempFile As String = ""
        Dim remoteFile As String = ""
        Dim updatedFile As String = ""

        Try
            ' Cleared first so a declined or failed check leaves no updater set to run.
            gApp.UpdaterToRun = ""
            remoteFile = baseURL & updateName
            If tempPath.Length > 0 Then
                tempFile = tempPath & updateName
                If gUtils.DownloadFileFromWeb(baseURL & updateName, tempFile) Then
                    updatedFile = tempFile.Substring(0, tempFile.LastIndexOf("."))
                    updatedFile += ".exe"
                    gFileZip.UncompressFile(tempFile, updatedFile)
                    ' If unzipping produced no file, no message is shown.
                    If File.Exists(updatedFile) Then
                        Dim updateInfo = New FileInfo(updatedFile)
                        Dim provdate = updateInfo.LastWriteTime()
                        Dim currdate = New FileInfo(CurrentFile).LastWriteTime()
                        updateInfo = Nothing
                        If DateTime.Compare(provdate, currdate) > 0 Then
                            Dim CurrentMsg As String = "There's a newer version of " & gApp.AppTitle & " available!  Do you want to install it now?"
                            If gUtils.ShowQuestion(CurrentMsg, "Update?") Then
                                gApp.UpdaterToRun = updatedFile
                                fMain.Close()
                            End If
                        Else
                            gUtils.ShowMessage("You already have the latest version!", "No Update Needed")
                        End If
                    End If
                Else
                    gUtils.ShowMessage("There is no Update available.", "Update Not Found")
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub
#End Region

#Region "Reports"
    Private Sub btnReportFiles_Click(sender As Object, e As EventArgs) Handles btnReportFiles.Click
        On Error Resume Next
        gUtils.ReadFileInfoInFolder(True)
    End Sub
    Private Sub btnReportSystem_Click(sender As Object, e As EventArgs) Handles btnReportSystem.Click
        On Error Resume Next
        gUtils.WriteSystemInfoToFile(True, True)
    End Sub
#End Region

#Region "Database"
    ''' <summary>
    ''' The file dialog filters on the current database's extension. A chosen file is used only if
    ''' IsApplicationDatabase accepts it, after which the main form restarts with it.
    ''' </summary>
    Private Sub btnDBChange_Click(sender As Object, e As EventArgs) Handles btnDBChange.Click

        Dim current = gData.CurrentDatabase
        Dim newDB = ""
        Dim ext = Path.GetExtension(current)

        Try
            newDB = gUtils.ShowOpenDialog("Open Database", ext, current, False)
            If newDB.Length > 0 Then
                If gData.IsApplicationDatabase(newDB) Then
                    gData.CurrentDatabase = newDB
                    lblDatabase.Text = newDB
                    fMain.AppIsRestarting()
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub
    Private Sub btnDBNew_Click(sender As Object, e As EventArgs) Handles btnDBNew.Click
        On Error Resume Next

        '-- Default to whatever type of database is current
        Dim currType = gApp.AppDefaultDataType
        ' An empty return, for example from a cancelled dialog, leaves the current database in
        ' place.
        Dim createDB = gData.CreateOrOpenDatabase(True, currType, True)
        If createDB.Length > 0 Then
            gData.CurrentDatabase = createDB
            lblDatabase.Text = createDB
            fMain.AppIsRestarting()
        End If
    End Sub
    Private Sub btnDBCopy_Click(sender As Object, e As EventArgs) Handles btnDBCopy.Click

        Dim current = gData.CurrentDatabase
        Dim newDB = ""
        Dim msgText As String = "Do you want to copy this database to another location?"
        Dim msgTitle As String = "Copy Database?"
        Dim ext = Path.GetExtension(current)

        Try
            If gUtils.ShowQuestion(msgText, msgTitle) Then
                ' Strips the "?" so the save dialog is titled "Copy Database To...".
                msgTitle = msgTitle.Replace("?", "")
                Dim currentFileName = Path.GetFileName(current)
                newDB = gUtils.ShowSaveDialog(msgTitle + " To...", ext, current, currentFileName, True, ext)
                If newDB.Length > 0 Then
                    ' Overwrite is True, so an existing file at the target is replaced; the Exists
                    ' check decides which message is shown.
                    File.Copy(current, newDB, True)
                    If File.Exists(newDB) Then
                        msgText = "The database has been successfully copied! Click the 'Open Existing' button to open this copy."
                    Else
                        msgText = "Unknown Error! The copied Database may not have been successful."
                    End If
                    gUtils.ShowMessage(msgText, "Copy Finished")
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub
    Private Sub btnDBOpenFolder_Click(sender As Object, e As EventArgs) Handles btnDBOpenFolder.Click
        On Error Resume Next

        Dim current As String = gData.CurrentDatabase
        ' Opens the containing folder only when the current database is an existing file, so "No
        ' Database" or a missing path does nothing.
        If File.Exists(current) Then
            current = Path.GetDirectoryName(current)
            gUtils.LaunchFile(current, 0, 0)
        End If
    End Sub
#End Region


End Class
