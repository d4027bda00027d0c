Imports System.IO
Imports System.IO.Compression

''' <summary>Opens fMain on its Reports &amp; Utilities panel, as a user sees it first.</summary>
Friend Module UtilitiesHelpers

    ''' <summary>Shows fMain, presses the side bar's Reports &amp; Utilities and returns its control.</summary>
    Friend Function OpenUtilities() As ctrlUtilities
        ' OpenPanel shows fMain, presses btnUtilities, lets the click finish with DoEvents, and
        ' then takes the last ctrlUtilities found under pnlUtilities.
        Return UI.OpenPanel(Of ctrlUtilities)("btnUtilities", "pnlUtilities")
    End Function

    ''' <summary>Records a dialog's texts (with a message box's message), then presses the button.</summary>
    Friend Function Note(seen As List(Of String), buttonText As String) As Action(Of Form)
        ' The text is read before the press because pressing the button closes the dialog.
        Return Sub(f)
                   seen.Add(UI.TextOf(f))
                   UI.Press(buttonText)(f)
               End Sub
    End Function

End Module

''' <summary>
''' Every test closes fMain with CloseMain in its Finally block, so a failed assertion does not
''' leave a main window open for the next test.
''' </summary>
Public Class UtilitiesTests

#Region "gFileZip"
    <Fact>
    Public Sub UncompressFileWritesTheEntryToOutFileReplacingAnOlderOneAndKeepsItsDate()
        Dim folder = UI.NewFolder()
        Dim zipPath = Path.Combine(folder, "Installer.zip")
        Dim outFile = Path.Combine(folder, "Installer.exe")
        Dim entryDate = New DateTime(2031, 5, 6, 7, 8, 10)
        Using archive = ZipFile.Open(zipPath, ZipArchiveMode.Create)
            ' The entry's name differs from outFile's name, so the test shows that the content
            ' lands in outFile and not in a file named after the entry.
            Dim entry = archive.CreateEntry("Setup.exe")
            ' The seconds value is even because zip entry times are stored to two seconds. An odd
            ' value would come back rounded and fail the date check.
            entry.LastWriteTime = entryDate
            Using w As New StreamWriter(entry.Open())
                w.Write("new installer")
            End Using
        End Using
        ' The old text is 38 characters and the new one is 13. If outFile were only written over
        ' and not cut to length, the read would return 38 characters, not "new installer".
        File.WriteAllText(outFile, "old installer, longer than the new one")

        gFileZip.UncompressFile(zipPath, outFile)

        Assert.Equal("new installer", File.ReadAllText(outFile))
        Assert.Equal(entryDate, File.GetLastWriteTime(outFile))
    End Sub
#End Region

#Region "Reports"
    <Fact>
    Public Sub SystemReportWritesSystemInfoOnTheDesktop()
        ' The report is looked for on the current user's Desktop. CreateDirectory does nothing
        ' when the Desktop folder exists and makes it when the test machine has none.
        Dim report = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), "SystemInfo.txt")
        Directory.CreateDirectory(Path.GetDirectoryName(report))
        Dim panel = OpenUtilities()
        Try
            ' The answer is queued before the click. The click waits inside the modal dialog until
            ' the timer presses Yes.
            UI.AnswerDialogs(UI.Press("Yes"))
            UI.Run(Sub() panel.btnReportSystem.PerformClick())
        Finally
            UI.CloseMain()
        End Try

        ' The file is read after CloseMain, so the check does not depend on the window still being
        ' open.
        Dim text = File.ReadAllText(report)
        Assert.StartsWith("System Information", text)
        Assert.Contains("User Name:", text)
    End Sub
#End Region

#Region "Mailbox"
    <Fact>
    Public Sub OpenMailboxShowsTheMailbox()
        Dim panel = OpenUtilities()
        Try
            UI.Run(Sub() panel.btnMailbox.PerformClick())
            ' Both the mailbox field and its Visible flag are read on the UI thread, where the
            ' dialog lives.
            Assert.True(UI.Run(Function() gApp._dlgMail IsNot Nothing AndAlso gApp._dlgMail.Visible))
        Finally
            ' CloseMailbox runs in Finally, so the mailbox dialog does not stay open into later
            ' tests.
            UI.Run(Sub() gApp.CloseMailbox())
            UI.CloseMain()
        End Try
    End Sub
#End Region

#Region "Desktop Links password"
    <Fact>
    Public Sub LinksPasswordSavesScrambledShowsHidesAndClears()
        ' A fresh password on each run keeps a value left by an earlier run from passing the
        ' checks.
        Dim pwd = "pw" & Guid.NewGuid.ToString("N").Substring(0, 6)
        Dim panel = OpenUtilities()
        Try
            UI.Run(Sub()
                       panel.txtLinkPwd.Text = pwd
                       panel.btnSavePwd.PerformClick()
                   End Sub)
            Dim stored = gPrefs.ReadSetting("NetBIOS", "WinBios", False)
            ' The stored setting must differ from the typed text, yet UnencryptText must give the
            ' typed text back.
            Assert.NotEqual(pwd, stored)
            Assert.Equal(pwd, gPrefs.UnencryptText(stored))
            Assert.True(UI.Run(Function() panel.btnClearPwd.Enabled))

            UI.Run(Sub() panel.btnTogglePwd.PerformClick())
            ' A PasswordChar of Chr(0) means the box shows the plain text. A second press brings
            ' back the "*" mask.
            Assert.Equal(Chr(0), UI.Run(Function() panel.txtLinkPwd.PasswordChar))
            UI.Run(Sub() panel.btnTogglePwd.PerformClick())
            Assert.Equal("*"c, UI.Run(Function() panel.txtLinkPwd.PasswordChar))

            ' Clearing asks for confirmation first, and Yes lets it go ahead.
            UI.AnswerDialogs(UI.Press("Yes"))
            UI.Run(Sub() panel.btnClearPwd.PerformClick())
            ' Both the stored setting and the text box end up empty.
            Assert.Equal("", gPrefs.ReadSetting("NetBIOS", "WinBios", False))
            Assert.Equal("", UI.Run(Function() panel.txtLinkPwd.Text))
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub LinksPasswordIsClearedOnlyByTheUserWhoSetIt()
        Dim panel = OpenUtilities()
        Dim seen As New List(Of String)
        Try
            UI.Run(Sub()
                       panel.txtLinkPwd.Text = "secret"
                       panel.btnSavePwd.PerformClick()
                   End Sub)
            ' UserBios is replaced after the save with another name, so the clear meets a password
            ' recorded under a different user.
            gPrefs.SaveSetting("NetBIOS", "UserBios", gPrefs.EncryptText("someoneelse"), False)
            UI.AnswerDialogs(Note(seen, "OK"))
            UI.Run(Sub() panel.btnClearPwd.PerformClick())
            Assert.Contains("Access Denied", seen(0))
            ' The refused clear leaves the saved password as it was.
            Assert.Equal("secret", gPrefs.UnencryptText(gPrefs.ReadSetting("NetBIOS", "WinBios", False)))
        Finally
            ' Both settings are emptied, so later tests that open Desktop Links find no password.
            gPrefs.SaveSetting("NetBIOS", "WinBios", "", False)
            gPrefs.SaveSetting("NetBIOS", "UserBios", "", False)
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub DesktopLinksAsksForTheSavedPasswordAndRefusesAWrongOne()
        Dim panel = OpenUtilities()
        Dim seen As New List(Of String)
        Try
            UI.Run(Sub()
                       panel.txtLinkPwd.Text = "links-pass"
                       panel.btnSavePwd.PerformClick()
                   End Sub)

            ' Two answers are used in order. The input box gets the wrong password, then the
            ' refusal message is recorded and closed.
            UI.AnswerDialogs(UI.Type("wrong-pass"), Note(seen, "OK"))
            UI.Run(Sub() UI.Main().btnLinks.PerformClick())
            Assert.Contains("wrong-pass is not the Desktop Links password.", seen(0))
            ' After a refusal, the links panel stays hidden.
            Assert.False(UI.Run(Function() UI.Main().pnlLinks.Visible))

            ' Only one answer is queued. If the right password brought up any further dialog, it
            ' would go unanswered and Run would wait until its timeout.
            UI.AnswerDialogs(UI.Type("links-pass"))
            UI.Run(Sub() UI.Main().btnLinks.PerformClick())
            Assert.True(UI.Run(Function() UI.Main().pnlLinks.Visible))
        Finally
            gPrefs.SaveSetting("NetBIOS", "WinBios", "", False)
            gPrefs.SaveSetting("NetBIOS", "UserBios", "", False)
            UI.CloseMain()
        End Try
    End Sub
#End Region

#Region "Colour"
    <Fact>
    Public Sub ColourSelectRecoloursTheSideBarAndRestoreDefaultResetsIt()
        ' Alpha is 255 so that the ToArgb comparisons match the opaque colour the program stores.
        Dim chosen = Color.FromArgb(255, 12, 134, 56)
        Dim panel = OpenUtilities()
        Try
            UI.AnswerDialogs(Sub(f)
                                 ' The colour dialog is answered by setting the BackColor of its
                                 ' last Panel before OK. The checks below pass only if the dialog
                                 ' returns that panel's colour.
                                 UI.FindControls(Of Panel)(f).Last().BackColor = chosen
                                 UI.Press("OK")(f)
                             End Sub)
            UI.Run(Sub() panel.btnColorSelect.PerformClick())
            Assert.Equal(chosen.ToArgb, gPrefs.PrefsFormBackColor.ToArgb)
            Assert.Equal(chosen.ToArgb, UI.Run(Function() UI.Main().btnUtilities.BackColor.ToArgb))
            ' The colour's ToArgb integer is also put on the clipboard as text. For example, (255,
            ' 12, 134, 56) is 0xFF0C8638, which gives "-15956424".
            Assert.Equal(chosen.ToArgb.ToString, UI.Run(Function() Clipboard.GetText()))

            ' Restore Default asks first, and Yes resets both the preference and the side bar to
            ' AppDefaultBackColor.
            UI.AnswerDialogs(UI.Press("Yes"))
            UI.Run(Sub() panel.btnColorDef.PerformClick())
            Assert.Equal(gApp.AppDefaultBackColor.ToArgb, gPrefs.PrefsFormBackColor.ToArgb)
            Assert.Equal(gApp.AppDefaultBackColor.ToArgb, UI.Run(Function() UI.Main().btnUtilities.BackColor.ToArgb))
        Finally
            UI.CloseMain()
        End Try
    End Sub
#End Region

#Region "Database"
    <Fact>
    Public Sub DatabaseCreateNewOpenExistingCopyAndOpenFolder()
        Dim folder = UI.NewFolder()
        Dim newDB = Path.Combine(folder, "UtilSecond.sdb")
        Dim copyDB = Path.Combine(folder, "UtilCopy.sdb")
        Dim panel = OpenUtilities()
        ' The database in use is kept so that it can be reopened at the end and put back in
        ' Finally.
        Dim firstDB = gData.CurrentDatabase
        Dim seen As New List(Of String)
        Try
            ' Creating a database opens a file dialog, which is answered with the new file's path.
            UI.AnswerDialogs(UI.PickFile(newDB))
            UI.Run(Sub() panel.btnDBNew.PerformClick())
            Assert.True(File.Exists(newDB))
            ' The main window's title ends with "Connected To: " followed by the database's file
            ' name.
            Assert.EndsWith("Connected To: UtilSecond.sdb", UI.Run(Function() UI.Main().Text))
            ' The panel is looked up again after the switch, because the reference held before may
            ' no longer be the one shown.
            panel = UI.Run(Function() UI.Main().pnlUtilities.Controls.OfType(Of ctrlUtilities)().First())
            Assert.Equal(newDB, UI.Run(Function() panel.lblDatabase.Text))

            ' Three dialogs come in order: a Yes, the save dialog naming the copy, and a success
            ' message that is recorded.
            UI.AnswerDialogs(UI.Press("Yes"), UI.PickFile(copyDB), Note(seen, "OK"))
            UI.Run(Sub() panel.btnDBCopy.PerformClick())
            ' The copy must match its source byte for byte.
            Assert.Equal(File.ReadAllBytes(newDB), File.ReadAllBytes(copyDB))
            Assert.Contains("successfully copied", seen(0))
            ' A database file with no extension, in a folder with no dot in its path, is copied too.
            Dim plainDB = Path.Combine(folder, "UtilPlain")
            File.Copy(newDB, plainDB)
            ' CurrentDatabase is set directly so that the copy button works on the extensionless
            ' file. It is set back to newDB straight after.
            gData.CurrentDatabase = plainDB
            UI.AnswerDialogs(UI.Press("Yes"), UI.PickFile(plainDB & "Copy"), Note(seen, "OK"))
            UI.Run(Sub() panel.btnDBCopy.PerformClick())
            Assert.Equal(File.ReadAllBytes(newDB), File.ReadAllBytes(plainDB & "Copy"))
            gData.CurrentDatabase = newDB

            ' Under test the folder cannot be opened in a viewer: the attempt is logged.
            Dim launches = Function() File.ReadAllText(gLogs.LogFilePath).Split({"gUtils.LaunchFile"}, StringSplitOptions.None).Length
            ' The log is split on "gUtils.LaunchFile", so the count is the number of occurrences
            ' plus one. Two occurrences give 3, and before + 1 means exactly one new attempt was
            ' logged.
            Dim before = launches()
            UI.Run(Sub() panel.btnDBOpenFolder.PerformClick())
            Assert.Equal(before + 1, launches())

            ' Changing back to the first database checks the open-existing path and leaves the
            ' program where it started.
            UI.AnswerDialogs(UI.PickFile(firstDB))
            UI.Run(Sub() panel.btnDBChange.PerformClick())
            Assert.EndsWith("Connected To: " & Path.GetFileName(firstDB), UI.Run(Function() UI.Main().Text))
            Assert.Equal(firstDB, gData.CurrentDatabase)
        Finally
            ' CurrentDatabase is reset even when an assertion above fails.
            gData.CurrentDatabase = firstDB
            UI.CloseMain()
        End Try
    End Sub
#End Region

#Region "Office switches and Update"
    <Fact>
    Public Sub OfficeSwitchesAreSavedAndOffWhenTheProgramIsNotFound()
        ' The switches look for the Office programs under relative "C:\..." folders: a working
        ' folder of this test's own holds Outlook and Word but no Excel.
        Dim work = UI.NewFolder()
        ' Only outlook.exe and winword.exe are made, so Excel counts as not found.
        Directory.CreateDirectory(Path.Combine(work, "stage", "root"))
        File.WriteAllText(Path.Combine(work, "stage", "root", "outlook.exe"), "")
        File.WriteAllText(Path.Combine(work, "stage", "root", "winword.exe"), "")
        Dim outlookPath = GetType(gOutlook).GetField("_outlookExePath", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        ' The cached Outlook path is saved here and put back in Finally, so a path found in this
        ' test's folder does not carry into other tests.
        Dim cachedOutlook = outlookPath.GetValue(Nothing)
        Dim oldDir = Environment.CurrentDirectory
        ' With the working folder set to work, the relative "C:\..." folder is looked up inside
        ' it.
        Environment.CurrentDirectory = work
        ' A folder named with backslashes, as the program's path is read on Linux.
        Directory.Move(Path.Combine(work, "stage"), "C:\Program Files\Microsoft Office\")
        ' The three switches' current settings are kept so that Finally can write them back.
        Dim saved = {"OutlookOn", "ExcelOn", "WordOn"}.Select(Function(k) gPrefs.ReadSetting("AppUtilities", k, False)).ToArray()
        ' ExcelOn starts at "1", so the "0" checked below shows that the missing program turned
        ' the saved switch off.
        gPrefs.SaveSetting("AppUtilities", "ExcelOn", "1", False)
        Try
            Dim panel = OpenUtilities()
            UI.Run(Sub()
                       Assert.False(panel.chkExcel.Enabled)
                       Assert.False(panel.chkExcel.Checked)
                       Assert.True(panel.chkWord.Enabled)
                       Assert.True(panel.chkOutlook.Enabled)

                       ' Each switch writes "0" or "1" to its setting at once. Outlook's switch
                       ' also enables or disables the main window's Outlook search button.
                       panel.chkOutlook.Checked = False
                       Assert.Equal("0", gPrefs.ReadSetting("AppUtilities", "OutlookOn", False))
                       Assert.False(UI.Main().btnOutlookSearch.Enabled)
                       panel.chkOutlook.Checked = True
                       Assert.Equal("1", gPrefs.ReadSetting("AppUtilities", "OutlookOn", False))
                       Assert.True(UI.Main().btnOutlookSearch.Enabled)

                       panel.chkWord.Checked = False
                       Assert.Equal("0", gPrefs.ReadSetting("AppUtilities", "WordOn", False))
                       Assert.False(gApp.AppWordActive)
                       panel.chkWord.Checked = True
                       Assert.True(gApp.AppWordActive)
                       Assert.Equal("0", gPrefs.ReadSetting("AppUtilities", "ExcelOn", False))
                   End Sub)
        Finally
            ' fMain is closed before the working folder and the settings are restored.
            UI.CloseMain()
            Environment.CurrentDirectory = oldDir
            outlookPath.SetValue(Nothing, cachedOutlook)
            gPrefs.SaveSetting("AppUtilities", "OutlookOn", saved(0), False)
            gPrefs.SaveSetting("AppUtilities", "ExcelOn", saved(1), False)
            gPrefs.SaveSetting("AppUtilities", "WordOn", saved(2), False)
        End Try
    End Sub

    <Fact>
    Public Sub UpdateIsDisabledInATrial()
        Dim panel = OpenUtilities()
        Try
            ' This assertion checks the premise first. In a licensed run, the button's state would
            ' prove nothing about trials.
            Assert.True(gLicense.IsTrialVersion)
            Assert.False(UI.Run(Function() panel.btnUpdate.Enabled))
        Finally
            UI.CloseMain()
        End Try
    End Sub
#End Region

End Class
