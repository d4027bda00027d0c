''' <summary>
''' Keeps the user's preferences in a per-user INI file and reads and writes single keys in it
''' through the Win32 profile-string APIs. InitializePrefsFile must run first: it picks the folder
''' (Documents, or the root of a removable drive the app runs from), migrates an older versioned
''' folder, sets the log path and fixes the shared _prefsFilePath that every read and write goes
''' through. The color and Outlook properties are thin wrappers over ReadSetting and SaveSetting in
''' the UserPrefs section. Values can optionally pass through a reversible digit-code scrambling on
''' the way in and out. ResetWindowsToPrimaryScreen edits the same file directly as text to rewrite
''' saved window positions.
''' </summary>
Friend NotInheritable Class gPrefs

    '----------------------------------------------------------------------------------------
    ' PURPOSE:  Manages interactions between the application and its preferences (config) file
    '----------------------------------------------------------------------------------------

    '   Prefs File Location (Where on your computer  config file should be)
    ' My Documents\AppName\UserName.ini

#Region " Declarations / API's "

    ''' <summary>
    ''' Writes or replaces a whole INI section in one call; like the read below it uses the ANSI
    ''' entry point, so text goes through the system code page.
    ''' </summary>
    Friend Declare Function WritePrivateProfileSection Lib "kernel32" Alias "WritePrivateProfileSectionA" (ByVal lpAppName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
    Friend Declare Function GetPrivateProfileSection Lib "kernel32" Alias "GetPrivateProfileSectionA" (ByVal lpAppName As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

#End Region

    ''' <summary>
    ''' Size in characters of the buffer ReadConfigFile hands to the profile API; a stored value
    ''' longer than this comes back cut to fit.
    ''' </summary>
    Private Const MAX_NSIZE As Integer = 32767
    Private Const EQDELIM As String = "="

    ''' <summary>
    ''' Section used by every built-in preference below; callers of ReadSetting and SaveSetting may
    ''' pass any other section name.
    ''' </summary>
    Private Shared _sectionKey As String = "UserPrefs"            'Main Section Key in config file

    ''' <summary>
    ''' Empty until InitializePrefsFile or the PrefsFilePath setter runs; while empty, ReadSetting
    ''' returns "" and SaveSetting writes nothing and returns False.
    ''' </summary>
    Private Shared _prefsFilePath As String = ""
    ''' <summary>
    ''' Here it names the prefs folder only when the app runs from a removable drive.
    ''' </summary>
    Private Shared _myAppName As String = My.Application.Info.AssemblyName

    '************************************************************************************************
    ' PURPOSE: Initializes the location of the preference file (in the Documents folder for each user)
    '************************************************************************************************
    Friend Shared Sub InitializePrefsFile()
        Dim username As String = Environment.UserName
        Dim myAppPath As String = My.Application.Info.DirectoryPath
        Dim prefsDir As String = gUtils.MyDocumentsFolder()
        Try
            _prefsFilePath = ""
            prefsDir &= gApp.AppTitle & "\"

            'See if app is on Flashdrive
            If gUtils.IsDriveRemoveable(myAppPath) Then
                ' Keeps the drive root, e.g. an app in E:\Tools\App gives "E:\", so prefs live at
                ' E:\<assembly name>\ and travel with the drive instead of the host's Documents
                ' folder.
                Dim leftPath As String = myAppPath.Substring(0, 3)
                prefsDir = leftPath & _myAppName & "\"
            End If

            ' The folder must exist before the log and INI paths below are used; CreateDirectory
            ' also makes any missing parent folders.
            If IO.Directory.Exists(prefsDir) = False Then IO.Directory.CreateDirectory(prefsDir)
            gUtils.UserFolder = prefsDir

            ' Log and prefs share the folder and are both named after the Windows user, giving
            ' <user>.txt and <user>.ini.
            gLogs.LogFilePath = prefsDir & username & ".txt"

            'Main Config/Prefs file for app
            _prefsFilePath = prefsDir & username & ".ini"

            'If we need to update the folder name, check to see if Prefs file exists for OLD VERSION
            If IO.File.Exists(_prefsFilePath) = False Then
                ' The migration source is a folder named after the title plus the major version,
                ' e.g. major 4 gives "<title> v4\", looked up under Documents only.
                Dim oldAppFolder As String = gApp.AppTitle & " v" & My.Application.Info.Version.Major.ToString & "\"
                'If NOT my current app version, check for older version prefs file
                If _prefsFilePath.ToLower.Contains(oldAppFolder.ToLower) = False Then
                    Dim oldAppPath As String = gUtils.MyDocumentsFolder() & oldAppFolder

                    If IO.Directory.Exists(oldAppPath) Then
                        'See if prefs file exists in there
                        Dim prefsDirOLD As String = oldAppPath & username & ".ini"
                        If IO.File.Exists(prefsDirOLD) Then
                            'Make EXACT copy of the Prefs file AND any text files from the old directory to the new one
                            If prefsDirOLD.ToLower <> _prefsFilePath.ToLower Then
                                ' Overwrite is allowed, though this branch only runs when the new
                                ' INI did not exist.
                                IO.File.Copy(prefsDirOLD, _prefsFilePath, True)
                                'Check for other TXT files in the directory (copy those over as well)
                                Dim allTextFiles() As String
                                ' Only *.txt files at the top level of the old folder are carried
                                ' over, which includes the old log file <user>.txt.
                                allTextFiles = IO.Directory.GetFiles(oldAppPath, "*.txt")
                                If allTextFiles IsNot Nothing Then
                                    For Each sFileName As String In allTextFiles
                                        prefsDirOLD = IO.Path.GetFileName(sFileName)
                                        IO.File.Copy(sFileName, prefsDir & prefsDirOLD, True)
                                    Next
                                    allTextFiles = Nothing
                                End If

                                'All done copying... now delete the old directory/files
                                If IO.File.Exists(_prefsFilePath) Then
                                    gUtils.DeleteDirectoryContents(oldAppPath)
                                    gUtils.DeleteFolder(oldAppPath)
                                End If

                            End If

                        End If
                    End If
                End If
            End If


            'If no config file exists, create one (will add to it when needed)
            If IO.File.Exists(_prefsFilePath) = False Then SaveSetting(_sectionKey, "Created", DateTime.Today.ToShortDateString & " " & DateTime.Now.ToShortTimeString)

        Catch ex As Exception
            ' Failures are logged and swallowed; _prefsFilePath may then be empty or already set,
            ' depending on where the steps stopped.
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Lets callers point reads and writes at another file; the setter also creates the parent
    ''' folder so the first SaveSetting can create the file.
    ''' </summary>
    Public Shared Property PrefsFilePath() As String
        Get
            Return _prefsFilePath
        End Get
        Set(ByVal value As String)
            _prefsFilePath = value
            If _prefsFilePath.Length > 0 Then
                Dim strFolder As String = IO.Path.GetDirectoryName(_prefsFilePath)
                strFolder = gUtils.CheckSeparator(strFolder)
                If System.IO.Directory.Exists(strFolder) = False Then System.IO.Directory.CreateDirectory(strFolder)
            End If
        End Set
    End Property

#Region "Common App Preferences: BackColor, GridSelColor, MSOutlookSupported..."

    ''' <summary>
    ''' Colors are stored as the signed ARGB integer, e.g. opaque white is saved as -1. A missing
    ''' key yields the app default, and a stored value that is not numeric is ignored in favor of
    ''' that default.
    ''' </summary>
    Public Shared Property PrefsFormBackColor() As Color
        Get
            Dim clrBG As Color = gApp.AppDefaultBackColor
            Dim strBG As String = ReadSetting(_sectionKey, "BackColor")
            If strBG.Length = 0 Then strBG = gApp.AppDefaultBackColor.ToArgb.ToString
            If IsNumeric(strBG) Then clrBG = Color.FromArgb(CInt(strBG))
            Return clrBG
        End Get
        Set(ByVal value As Color)
            SaveSetting(_sectionKey, "BackColor", value.ToArgb.ToString())
        End Set
    End Property

    ''' <summary>
    ''' Same storage and fallback rules as PrefsFormBackColor, under the GridSelColor key.
    ''' </summary>
    Public Shared Property PrefsGridSelColor() As Color
        Get
            Dim clrGridSel As Color = gApp.AppDefaultGridSelColor
            Dim strSel As String = ReadSetting(_sectionKey, "GridSelColor")
            If strSel.Length = 0 Then strSel = gApp.AppDefaultGridSelColor.ToArgb.ToString
            If IsNumeric(strSel) Then clrGridSel = Color.FromArgb(CInt(strSel))
            Return clrGridSel
        End Get
        Set(ByVal value As Color)
            SaveSetting(_sectionKey, "GridSelColor", value.ToArgb.ToString())
        End Set
    End Property

    ''' <summary>
    ''' Stored as "1" or "0"; only an exact "1" reads as True, so a missing key or any other text
    ''' means False.
    ''' </summary>
    Friend Shared Property MSOutlookSupported() As Boolean
        Get
            Dim val As String = ReadSetting(_sectionKey, "MSOutlookSupported")
            Return val = "1"
        End Get
        Set(ByVal value As Boolean)
            Dim sVal As String = "0"
            If value Then sVal = "1"
            SaveSetting(_sectionKey, "MSOutlookSupported", sVal)
        End Set
    End Property


#End Region

    ''' <summary>
    ''' Detaches the class from any prefs file: later ReadSetting calls return "" and SaveSetting
    ''' returns False until a path is set again.
    ''' </summary>
    Friend Shared Sub ClearPrefsFilePath()
        On Error Resume Next
        _prefsFilePath = ""
    End Sub

    '************************************************************************************************
    ' PURPOSE: Moves all beans (windows) to the Primary screen for the current to where they were last
    '************************************************************************************************
    Friend Shared Function ResetWindowsToPrimaryScreen() As Boolean
        ' Returns True only when the user agrees and the INI is rewritten; a missing file, a No
        ' answer or any exception gives False, and exceptions here are not logged.
        Dim ok As Boolean = False
        Dim prefsLines() As String = Nothing
        ' Other windows are placed just right of the main form, e.g. a main form 800 pixels wide
        ' puts every other saved Left at 815.
        Dim iMainFormWidth_AndOffset As Integer = My.Forms.fMain.Width + 15
        Dim doMain As Boolean = False
        Dim i As Integer = 0
        Try
            If IO.File.Exists(_prefsFilePath) Then
                If gUtils.ShowQuestion("Do you want to move all beans (forms) to the Primary screen?" & vbCrLf & vbCrLf & _
                    "NOTE:  This will close all open beans EXCEPT the Main Menu and Preferences.", "Reset Locations?") = True Then

                    ' The main form is moved on screen now; the other windows are only
                    ' repositioned through the values written to the file below.
                    If gUtils.AmIOnThePrimaryScreen(My.Forms.fMain) = False Then
                        Dim newBounds As New Rectangle
                        gUtils.MoveToPrimaryScreen(newBounds, My.Forms.fMain)
                    End If

                    'Close any open beans
                    For i = My.Application.OpenForms.Count - 1 To 0 Step -1
                        Select Case My.Application.OpenForms(i).Name
                            Case "fMain", "dlgPrefs"
                            Case Else
                                My.Application.OpenForms(i).Close()
                        End Select
                    Next

                    'Read prefs file
                    prefsLines = IO.File.ReadAllLines(_prefsFilePath)
                    If prefsLines IsNot Nothing Then
                        Dim maxLen As Integer = prefsLines.GetUpperBound(0)
                        For i = 0 To maxLen
                            Dim lineText As String = prefsLines(i)
                            ' Flags the main form's section so that the next Left= line seen,
                            ' normally its own, gets the fixed left edge of 10 instead of the
                            ' offset.
                            If lineText = "[fMain]" Then doMain = True
                            If lineText.StartsWith("Top=") Then
                                lineText = "Top=5"
                            ElseIf lineText.StartsWith("Left=") Then
                                If doMain Then
                                    lineText = "Left=10"
                                    doMain = False
                                Else
                                    lineText = "Left=" & iMainFormWidth_AndOffset.ToString
                                End If
                            End If
                            prefsLines(i) = lineText
                        Next
                        ' Overwrites the whole file with the edited lines; all other lines are
                        ' kept unchanged and in order.
                        IO.File.WriteAllLines(_prefsFilePath, prefsLines)
                        ok = True
                    End If


                End If
            End If
        Catch ex As Exception
            ok = False
        Finally
            prefsLines = Nothing
        End Try

        Return ok
    End Function

    '************************************************************************************************
    ' PURPOSE: Gets the center point of the Primary screen to use to center the new bean (window)
    '************************************************************************************************
    Friend Shared Function PrimaryScreenCenter(ByRef leftPos As Integer, ByRef topPos As Integer) As Boolean
        ' Returns half the primary screen's working-area width and height, e.g. 1920×1040 gives
        ' 960 and 520, and CInt rounds halves to even, so 1025 gives 512. The ByRef outputs stay
        ' unchanged and False is returned if no screen reports itself as primary.
        Dim ok As Boolean = False
        Dim screenCollection() As Screen
        Dim bounds As Rectangle
        bounds = New Rectangle
        Try
            screenCollection = Screen.AllScreens
            For Each oneScreen As Screen In screenCollection
                If oneScreen.Primary Then
                    bounds = oneScreen.WorkingArea
                    leftPos = CInt(bounds.Width / 2)
                    topPos = CInt(bounds.Height / 2)
                    ok = True
                    Exit For
                End If
            Next
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            ok = False
        Finally
            screenCollection = Nothing
            bounds = Nothing
        End Try

        Return ok
    End Function

    '-------------------------------------------------------------------------------- 
    ' PURPOSE:  To read a key value from the general config file. If value is NOT there,
    ' assume first run of the application and return empty string so we can add it
    Friend Shared Function ReadSetting(ByVal section As String, ByVal keyValue As String, Optional ByVal decryptValue As Boolean = False) As String
        ' Returns "" when no file path is set, the key is missing or an error occurs; decryption
        ' runs only on a non-empty value and only when asked.
        Dim item As String = ""
        Try
            If _prefsFilePath.Length > 0 Then
                item = ReadConfigFile(_prefsFilePath, section, keyValue)
            End If

            If item.Length > 0 And decryptValue = True Then
                item = UnencryptText(item)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try

        Return item
    End Function
    Private Shared Function ReadConfigFile(ByVal configFilePath As String, ByVal section As String, ByVal keyValue As String) As String
        ' The buffer is prefilled with MAX_NSIZE spaces and the API returns how many characters it
        ' copied, so the Substring keeps only the value, e.g. a stored "15" gives charCount 2 and
        ' "15".
        Dim readData As String = Space(MAX_NSIZE)
        Try
            Dim charCount As Integer
            ' A missing key or section yields this empty default, which callers treat as never
            ' saved.
            Dim defaultValue As String = ""
            'Gets the value for a setting from the local config file
            charCount = GetPrivateProfileString(section, keyValue, defaultValue, _
                                                  readData, readData.Length, configFilePath)
            readData = readData.Substring(0, charCount)
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
            readData = ""
        End Try
        Return readData
    End Function

    Friend Shared Function SaveSetting(ByVal section As String, ByVal keyValue As String, ByVal valueToSave As String, Optional ByVal encryptValue As Boolean = False) As Boolean
        ' Returns False without writing when no prefs path is set; when asked, the value is
        ' scrambled before it is written.
        Dim ok As Boolean = False
        Try
            If _prefsFilePath.Length > 0 Then
                If encryptValue Then valueToSave = EncryptText(valueToSave)
                ok = WriteConfigFile(_prefsFilePath, section, keyValue, valueToSave)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
        Return ok
    End Function
    Private Shared Function WriteConfigFile(ByVal configFilePath As String, ByVal section As String, ByVal keyValue As String, ByVal valueToSave As String) As Boolean
        ' Starts True and turns False only when the API reports failure by returning 0 or an
        ' exception occurs; an API failure also shows a message box to the user.
        Dim ok As Boolean = True
        Try

            'Save a value in the local config file ... Sets the value for a setting
            Dim success As Integer = WritePrivateProfileString(section, keyValue, valueToSave, configFilePath)

            If success = 0 Then
                gUtils.ShowMessage("An error occurred trying to write to the configuration file called '" & configFilePath & "'.", "Error")
                ok = False
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
            ok = False
        End Try
        Return ok
    End Function

    Friend Shared Sub DeleteSetting(ByVal section As String, ByVal keyValue As String)
        Try
            If _prefsFilePath.Length > 0 Then
                ' Passing Nothing as the value makes the profile API remove the key from the
                ' section instead of writing an empty value.
                SaveSetting(section, keyValue, Nothing)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

#Region " Public Encryption Functions "

    ''' <summary>
    ''' Values that already pass IsEncrypted are returned unchanged, so calling this twice does not
    ''' scramble twice; on an error the input comes back as is.
    ''' </summary>
    Friend Shared Function EncryptText(ByVal originalValue As String) As String
        Dim encValue As String = originalValue
        Try
            If IsEncrypted(encValue) = False Then encValue = ScrambleText(encValue)
        Catch ex As Exception
            encValue = originalValue
            gLogs.WriteErrorLog("EncryptText:" & vbCrLf & ex.Message & vbCrLf & ex.ToString, "", False)
        End Try
        Return encValue
    End Function
    ''' <summary>
    ''' Only values that look scrambled are decoded; plain text, including an empty string, is
    ''' returned unchanged.
    ''' </summary>
    Friend Shared Function UnencryptText(ByVal originalValue As String) As String
        Dim decValue As String = originalValue
        Try
            If decValue.Length > 0 Then
                If IsEncrypted(decValue) Then decValue = UnscrambleText(decValue)
            End If
        Catch ex As Exception
            decValue = originalValue
            gLogs.WriteErrorLog("UnencryptText:" & vbCrLf & ex.Message & vbCrLf & ex.ToString, "", False)
        End Try

        Return decValue
    End Function

#End Region

#Region " Private Encryption/Decryption(scrambling) FUNCTIONS "

    ''' <summary>
    ''' Treats text as scrambled when its length is a multiple of 3 and each 3-character chunk is
    ''' numeric, e.g. "660560" gives chunks 660 and 560, so True. An empty string also returns True
    ''' because the loop never runs, and a plain digit string such as "123" counts as scrambled too.
    ''' </summary>
    Friend Shared Function IsEncrypted(ByVal valueText As String) As Boolean
        Dim sOneCode As String = ""
        Dim ok As Boolean = True
        Dim cnt As Integer = 0
        Dim lth As Integer = valueText.Length

        Try
            If lth Mod 3 = 0 Then
                'All ASCII charcodes are 3 digits. If there are spaces or no value at all, return empty string
                'because we are not going to encrypt blank text.
                For cnt = 1 To valueText.Length Step 3
                    sOneCode = Mid(valueText, cnt, 3)
                    If Not IsNumeric(sOneCode) Then
                        ok = False
                        Exit For
                    End If
                Next cnt
            Else
                ok = False
            End If
        Catch ex As Exception
            ok = False
            gLogs.WriteErrorLog("IsEncrypted:" & vbCrLf & ex.Message & vbCrLf & ex.ToString, "", False)
        End Try

        Return ok
    End Function

    ''' <summary>
    ''' Turns each character into its Asc code padded to three digits, joins them and reverses the
    ''' whole string, e.g. "AB" gives 65 and 66, then "065066", then "660560".
    ''' </summary>
    Private Shared Function ScrambleText(ByVal valueText As String) As String
        Dim scrambledText As String = ""
        Dim originalText As String = valueText
        Dim sOneChar As String = ""
        Dim sCharCode As String = ""
        Dim nCharCode As Integer = 0
        Dim i As Integer = 0

        Try
            'create the scrambled text
            For i = 1 To valueText.Length
                sOneChar = Mid(valueText, i, 1)
                nCharCode = Asc(CChar(sOneChar))
                'All ASCII charcodes are 3 digits
                sCharCode = nCharCode.ToString
                ' Two padding steps bring 1- and 2-digit codes to three digits, e.g. 9 becomes
                ' "09" and then "009"; codes that already have three digits are untouched.
                If sCharCode.Length = 1 Then sCharCode = "0" & sCharCode
                If sCharCode.Length = 2 Then sCharCode = "0" & sCharCode
                scrambledText = scrambledText & sCharCode
            Next
            ' The whole digit string is reversed, not each code, and this is what UnscrambleText
            ' undoes first.
            scrambledText = StrReverse(scrambledText)
        Catch ex As Exception
            scrambledText = originalText
            gLogs.WriteErrorLog("ScrambleText:" & vbCrLf & ex.Message & vbCrLf & ex.ToString, "", False)
        End Try

        Return scrambledText
    End Function
    Private Shared Function UnscrambleText(ByVal valueText As String) As String
        Dim unscrambledText As String = ""
        Dim originalText As String = valueText
        Dim sOneChar As String = ""
        Dim sCharCode As String = ""
        Dim nCharCode As Integer = 0
        Dim i As Integer = 0

        Try
            ' Input shorter than 3 characters yields an empty result, not the input.
            If valueText.Length > 2 Then
                valueText = StrReverse(valueText)
                'create the original text
                For i = 1 To valueText.Length Step 3
                    sCharCode = Mid(valueText, i, 3)
                    nCharCode = CInt(sCharCode)
                    ' Codes of 256 or more are dropped silently, so only the single-byte range
                    ' round-trips.
                    If nCharCode < 256 Then
                        sOneChar = CStr(Chr(nCharCode))
                        unscrambledText = unscrambledText & sOneChar
                    End If
                Next
            End If
        Catch ex As Exception
            ' A chunk that CInt cannot convert lands here, and the input is returned unchanged
            ' rather than a partial result.
            unscrambledText = originalText
            gLogs.WriteErrorLog("UnscrambleText:" & vbCrLf & ex.Message & vbCrLf & ex.ToString, "", False)
        End Try

        Return unscrambledText
    End Function


#End Region


End Class
