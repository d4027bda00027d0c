Imports System.IO

''' <summary>Runs the Admin list's entries as a double-click in dlgAdmin runs them.</summary>
Friend Module AdminHelpers

    ''' <summary>
    ''' Shared by every AdminTests instance in the run. xUnit builds a new instance for each test,
    ''' so this flag is what keeps the opening of fMain to once.
    ''' </summary>
    Private _started As Boolean = False

    ''' <summary>Runs the entry as a double-click in the Admin list runs it.</summary>
    Friend Sub RunAdmin(entry As String)
        ' UI.Run carries the call onto the UI thread. Any dialog the option shows is answered from
        ' the queue that UI.AnswerDialogs filled, so tests queue their answers before calling
        ' this.
        UI.Run(Sub() gAdmin.RunAdminOption(entry))
    End Sub

    ''' <summary>fMain opened once, so the database is connected (before answers are queued).</summary>
    Friend Sub AdminStarted()
        If _started Then Return
        OpenUtilities()
        UI.CloseMain()
        ' Set only after the opening and closing succeeded, so a failure here is retried by the
        ' next test's constructor instead of being skipped.
        _started = True
    End Sub

    ''' <summary>Answers dlgFolders: types the entries that are given and presses OK.</summary>
    Friend Function AnswerFolders(Optional entry1 As String = Nothing, Optional entry2 As String = Nothing) As Action(Of Form)
        Return Sub(f)
                   ' The cast throws if the next dialog shown is not dlgFolders, so a dialog that
                   ' comes out of the expected order fails the test.
                   Dim d = DirectCast(f, dlgFolders)
                   ' A Nothing entry leaves the box as the dialog filled it; AnswerFolders(,
                   ' target) keeps the first folder and replaces only the second.
                   If entry1 IsNot Nothing Then d.txtFolder1.Text = entry1
                   If entry2 IsNot Nothing Then d.txtFolder2.Text = entry2
                   d.btnOK.PerformClick()
               End Sub
    End Function

    ''' <summary>Answers dlgList: selects the item and presses Continue.</summary>
    Friend Function PickAdminTable(item As String) As Action(Of Form)
        Return Sub(f)
                   Dim d = DirectCast(f, dlgList)
                   ' The item must equal one of the lstOpts entries: a table name from
                   ' NewAdminTable, or "<User Named>", which leads on to a typed name.
                   d.lstOpts.SelectedItem = item
                   d.btnOK.PerformClick()
               End Sub
    End Function

    ''' <summary>A new table with one row, made through gData.</summary>
    Friend Function NewAdminTable() As String
        ' The GUID "N" format is 32 hex digits without dashes, and the first 8 give each call its
        ' own table, so tests on the same database never meet each other's tables.
        Dim name = "AdminT_" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim cn = gData.CurrentConnectionString
        gData.ExecuteCommandQuery(cn, name, "CREATE TABLE " & name & " (KeyID VARCHAR(50) PRIMARY KEY, Note_Text VARCHAR(50))", False)
        ' CreateEmptyTable is used only to get a DataRow whose columns follow the pipe-separated
        ' field and type lists, the same lists SaveDataRow is given.
        Dim row = gData.CreateEmptyTable("KeyID|Note_Text", "VARCHAR|VARCHAR", name).NewRow()
        row("KeyID") = "k1"
        row("Note_Text") = "one"
        ' Every table starts with exactly one row, KeyID k1 and Note_Text "one". The Clear test
        ' expects it gone and the Update test expects it changed to "two".
        gData.SaveDataRow(row, cn, name, "KeyID|Note_Text", "VARCHAR|VARCHAR", True, "", False)
        Return name
    End Function

    ''' <summary>The newest file of the program's temp folder whose name starts with this.</summary>
    Friend Function NewestTempFile(startsWith As String) As String
        ' Files are sorted by last write time ascending, so Last takes the newest. With no
        ' matching file, Last throws InvalidOperationException and the test fails there.
        Return New DirectoryInfo(gUtils.GetTempDirectory()).GetFiles(startsWith & "*").OrderBy(Function(f) f.LastWriteTimeUtc).Last().FullName
    End Function

    Friend Function AdminClipboard() As String
        ' The clipboard is read on the UI thread, which Windows Forms runs as the STA thread that
        ' Clipboard requires.
        Return UI.Run(Function() Windows.Forms.Clipboard.GetText())
    End Function

End Module

Public Class AdminTests

    Public Sub New()
        AdminStarted()
    End Sub

    <Fact>
    Public Sub VersionLabelKeepsAdminAndSalesHiddenOffTheDevelopersComputers()
        ' The hidden-buttons check only means something off the developers' computers, so the test
        ' first asserts it is not running on one.
        Assert.False(gUtils.IsThisMyComputer())
        UI.Run(Sub()
                   UI.Main().Show()
                   UI.Click(UI.Main().lblVersion)
               End Sub)
        ' Or evaluates both sides; the result is False only when both btnAdmin and btnSales stay
        ' hidden after the label click.
        Assert.False(UI.Run(Function() UI.Main().btnAdmin.Visible Or UI.Main().btnSales.Visible))
        UI.CloseMain()
    End Sub

    <Fact>
    Public Sub CopyApplicationCopiesTheProgramIntoTheChosenFolderThroughPowerShell()
        ' The trailing slash makes the copy command treat the target as a folder and put the file
        ' in it under its own name. The setting checked at the end keeps the slash too.
        Dim target = UI.NewFolder() & "/"
        Dim seen As New List(Of String)
        ' Answers are taken in order: dlgFolders gets only the target folder, then Note answers
        ' the closing message box with OK, and its text is read from seen.
        UI.AnswerDialogs(AnswerFolders(, target), Note(seen, "OK"))
        RunAdmin("1. Copy Application To App Folder (In VS)")

        Assert.Contains("Copy Complete", seen(0))
        ' The source is the one remembered in the settings, not chosen here; the copy must match
        ' it byte for byte.
        Dim source = gPrefs.ReadSetting("AdminOptions", "CopyAppSrcFile", False)
        Assert.Equal(File.ReadAllBytes(source), File.ReadAllBytes(target & Path.GetFileName(source)))
        Assert.Equal(target, gPrefs.ReadSetting("AdminOptions", "CopyAppTargetFolder", False))
    End Sub

    <Fact>
    Public Sub CopyOtherAppAsksForTheFileOnceAndCopiesIt()
        ' The space in the file name checks that the whole path reaches the copier through the
        ' command line.
        Dim source = Path.Combine(UI.NewFolder(), "Other App.exe")
        File.WriteAllText(source, "other app")
        Dim target = UI.NewFolder() & "/"
        Dim seen As New List(Of String)
        ' The dialogs come in this order: the open-file dialog for the program, then dlgFolders
        ' for the target, then the result box.
        UI.AnswerDialogs(UI.PickFile(source), AnswerFolders(, target), Note(seen, "OK"))
        RunAdmin("2. Copy GAMETRAX.exe To App Folder")

        Assert.Contains("Copy Complete", seen(0))
        Assert.Equal("other app", File.ReadAllText(target & "Other App.exe"))
        Assert.Equal(source, gPrefs.ReadSetting("AdminOptions", "CopyGAMETRAXFile", False))
    End Sub

    <Fact>
    Public Sub CodeSignRunsTheSignToolAtItsDefaultPathAndShowsItsLine()
        RunAdmin("3. Code-Sign Application (In VS)")
        ' RunAdmin returns with dlgCodeSign still open, so the test finds it among the open forms.
        ' Single throws if none or more than one is open.
        Dim dlg = UI.Run(Function() Application.OpenForms.OfType(Of dlgCodeSign)().Single())
        ' The default file and company are read as the dialog filled them, so the assert does not
        ' depend on their values.
        Dim fileToSign = UI.Run(Function() dlg.txtFileToSign.Text)
        Dim company = UI.Run(Function() dlg.txtCompany.Text)
        Dim seen As New List(Of String)
        Try
            UI.AnswerDialogs(Note(seen, "OK"))
            UI.Run(Sub() dlg.btnSignIt.PerformClick())
        Finally
            ' Closed in Finally so that no dlgCodeSign is left open to break a later Single.
            UI.Run(Sub() dlg.Close())
        End Try

        Assert.Contains("Signer Results", seen(0))
        Assert.Contains(fileToSign & " | Company: " & company, seen(0))
    End Sub

    <Fact>
    Public Sub BackupZipsTheTwoChosenFoldersAndRemembersThem()
        Dim code = UI.NewFolder()
        File.WriteAllText(Path.Combine(code, "code.vb"), "code")
        Dim data = UI.NewFolder()
        File.WriteAllText(Path.Combine(data, "data.txt"), "data")
        Dim work = UI.NewFolder()
        ' The backup writes to fixed drive-letter paths. Where "C:/..." is not a rooted path,
        ' Path.Combine puts these folders under work, and with the current directory set to work
        ' the backup's paths land in them.
        Directory.CreateDirectory(Path.Combine(work, "C:/!Data/zBackups"))
        Directory.CreateDirectory(Path.Combine(work, "C:/Users/MelveTor/OneDrive/!Backups"))
        Dim seen As New List(Of String)
        ' The current directory is process-wide, so it is put back in Finally even when the option
        ' fails.
        Dim before = Environment.CurrentDirectory
        Try
            Environment.CurrentDirectory = work
            UI.AnswerDialogs(AnswerFolders(code, data), Note(seen, "OK"))
            RunAdmin("4. Backup (ZiP) Code/Data Folders")
        Finally
            Environment.CurrentDirectory = before
        End Try

        Assert.Equal(code, gPrefs.ReadSetting("AdminOptions", "BackupFolder1", False))
        Assert.Equal(data, gPrefs.ReadSetting("AdminOptions", "BackupFolder2", False))
        ' Each zip holds one entry named relative to the zipped folder, so the folder's own name
        ' is not part of the entry names.
        Using zip = Compression.ZipFile.OpenRead(Path.Combine(work, "C:/!Data/!Code_v9.zip"))
            Assert.Equal("code.vb", zip.Entries.Single().FullName)
        End Using
        Using zip = Compression.ZipFile.OpenRead(Path.Combine(work, "C:/!Data/1-Step Desktop.zip"))
            Assert.Equal("data.txt", zip.Entries.Single().FullName)
        End Using
    End Sub

    <Fact>
    Public Sub CountCodeLinesCountsCodeAndCommentLinesOfSourceFiles()
        Dim folder = UI.NewFolder()
        ' One full comment line, one blank line and two code lines, the last with a trailing
        ' comment, give Code 2, Comment 1 and Total 3. Blank lines are left out, and a trailing
        ' comment does not make a comment line.
        File.WriteAllLines(Path.Combine(folder, "a.vb"), {"' comment", "Dim x = 1", "", "  x = 2 ' note"})
        File.WriteAllLines(Path.Combine(folder, "b.txt"), {"not counted"})
        ' lastpath points the option at the folder, and the first answer presses OK on the folder
        ' prompt as it stands.
        Environment.SetEnvironmentVariable("lastpath", folder)
        Dim seen As New List(Of String)
        UI.AnswerDialogs(UI.Press("OK"), Note(seen, "OK"))
        RunAdmin("Count Code Lines")

        Assert.Contains("Code Lines  2" & vbCrLf & "Comment Lines  1" & vbCrLf & "Total Lines  3", seen(0))
    End Sub

    <Fact>
    Public Sub CreateKeyIDsAsksAgainForANumberThenCopiesTheIDs()
        Dim seen As New List(Of String)
        ' "many" is not a number and brings the error box; the option then asks again, takes "3"
        ' and shows the result box.
        UI.AnswerDialogs(UI.Type("many"), Note(seen, "OK"), UI.Type("3"), Note(seen, "OK"))
        RunAdmin("Create Key IDs")

        Assert.Contains("Please enter a valid number!", seen(0))
        Assert.Contains("3 IDs Created", seen(1))
        ' Three distinct non-empty lines on the clipboard show that three different IDs were made.
        Assert.Equal(3, AdminClipboard().Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries).Distinct().Count())
    End Sub

    <Fact>
    Public Sub LicenseCreateListWritesTheListOfTheCountAsked()
        ' The list is made for gApp.AppLicenseKey: asked for none, so no key of it is made.
        UI.AnswerDialogs(UI.Type("0"))
        RunAdmin("License Code: Create List")

        Dim list = NewestTempFile("KeyCodes")
        ' A write time within the last minute shows the file came from this run, not from an older
        ' KeyCodes file.
        Assert.True(Date.Now - File.GetLastWriteTime(list) < TimeSpan.FromMinutes(1))
        Assert.Equal("", File.ReadAllText(list))
    End Sub

    <Fact>
    Public Sub LicenseValidateSaysWhetherTheKeyFitsTheApplicationName()
        ' The key is made for AdminTestApp. Each Validate run asks for a name, then a key, then
        ' shows one box; the second run gives the same key under another name.
        Dim key = gLicense.GenerateKeyCodeByName("AdminTestApp")
        Dim seen As New List(Of String)
        UI.AnswerDialogs(UI.Type("AdminTestApp"), UI.Type(key), Note(seen, "OK"),
                         UI.Type("OtherTestApp"), UI.Type(key), Note(seen, "OK"))
        RunAdmin("License Code: Validate")
        RunAdmin("License Code: Validate")

        Assert.Contains("successfully validated", seen(0))
        Assert.Contains("not VALID for OtherTestApp", seen(1))
    End Sub

    <Fact>
    Public Sub ScrambleAndUnscrambleTextGoThroughTheClipboard()
        Dim seen As New List(Of String)
        UI.AnswerDialogs(UI.Type("admin plain text"), Note(seen, "OK"))
        RunAdmin("Scramble Text")
        ' The scrambled text is taken from the clipboard and typed back into Unscramble, which
        ' puts the plain text back on the clipboard.
        Dim scrambled = AdminClipboard()
        UI.AnswerDialogs(UI.Type(scrambled), Note(seen, "OK"))
        RunAdmin("Unscramble Text")

        Assert.NotEqual("admin plain text", scrambled)
        Assert.Equal("admin plain text", AdminClipboard())
        Assert.Contains("Results:", seen(1))
    End Sub

    <Fact>
    Public Sub ZipFolderThenUnZipFolderRestoresItsFiles()
        Dim folder = UI.NewFolder()
        Directory.CreateDirectory(Path.Combine(folder, "sub"))
        File.WriteAllText(Path.Combine(folder, "sub", "z.txt"), "zipped")
        Dim zipPath = Path.Combine(UI.NewFolder(), "admin.zip")
        Environment.SetEnvironmentVariable("lastpath", folder)
        Dim seen As New List(Of String)
        ' The answers are OK on the folder prompt, then the zip path in the file dialog, then the
        ' result box.
        UI.AnswerDialogs(UI.Press("OK"), UI.PickFile(zipPath), Note(seen, "OK"))
        RunAdmin("Zip Folder")
        ' Deleting the subfolder makes the unzip prove that it restores the tree.
        Directory.Delete(Path.Combine(folder, "sub"), True)
        ' UnZip asks in the other order: the zip file first, then the folder.
        UI.AnswerDialogs(UI.PickFile(zipPath), UI.Press("OK"), Note(seen, "OK"))
        RunAdmin("UnZip Folder")

        Assert.Contains("The folder was successfully zipped.", seen(0))
        Assert.Contains("The folder was successfully unzipped.", seen(1))
        Assert.Equal("zipped", File.ReadAllText(Path.Combine(folder, "sub", "z.txt")))
    End Sub

    <Fact>
    Public Sub ExportInternetLinksFromTheAdminListWritesTheLinksFile()
        ' A unique name lets IndexOf find this row's block among any other links in the file.
        Dim name = "AdminLink " & Guid.NewGuid.ToString("N").Substring(0, 6)
        Dim flds = "KeyID|IsActive|Link_Type|Link_Name|Link_Path|Link_Login_Name|Link_Login_Password"
        Dim typs = "VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR"
        UI.Run(Sub()
                   UI.Main().Show()
                   UI.Main().btnLinks.PerformClick()
               End Sub)
        Dim row = gData.CreateEmptyTable(flds, typs, gApp.TBL_DESKTOPLINKS).NewRow()
        ' The password is stored encrypted through gPrefs.EncryptText, and the export writes it
        ' back as plain "secret", as the last assert shows.
        row.ItemArray = {gUtils.CreateUniqueID(), "Yes", "Internet Link", name, "http://localhost/admin", "me", gPrefs.EncryptText("secret")}
        Assert.True(gData.SaveDataRow(row, gData.CurrentConnectionString, gApp.TBL_DESKTOPLINKS, flds, typs, True, "", False) > 0)
        Dim listFile = Path.Combine(UI.NewFolder(), "links.txt")
        Try
            UI.Run(Sub() UI.Click(UI.Main().btnAdmin))
            Dim dlg = UI.Run(Function() Application.OpenForms.OfType(Of dlgAdmin)().Single())
            UI.AnswerDialogs(UI.PickFile(listFile))
            UI.Run(Sub()
                       ' Selecting the entry and raising OnDoubleClick runs it as a user's
                       ' double-click on the Admin list does.
                       dlg.lstOpts.SelectedItem = "Export Internet Links to Text File"
                       UI.Raise(dlg.lstOpts, "OnDoubleClick", EventArgs.Empty)
                       dlg.Close()
                   End Sub)
        Finally
            ' Main is closed even when the export fails, so later tests open it fresh.
            UI.CloseMain()
        End Try

        Dim lines = File.ReadAllLines(listFile).ToList()
        Dim at = lines.IndexOf(name)
        ' Each link is a five-line block: name, path, login name, decrypted password and a blank
        ' separator.
        Assert.Equal({name, "http://localhost/admin", "me", "secret", ""}, lines.Skip(at).Take(5))
    End Sub

    <Fact>
    Public Sub ClearTableEmptiesTheChosenTable()
        Dim table = NewAdminTable()
        Dim seen As New List(Of String)
        UI.AnswerDialogs(PickAdminTable(table), Note(seen, "OK"))
        RunAdmin("Clear Table in this Database")

        Assert.Contains("The Table '" & table & "' has been cleared.", seen(0))
        Assert.Equal(0, gData.ReadDataTable(gData.CurrentConnectionString, table, "", "").Rows.Count)
    End Sub

    <Fact>
    Public Sub DropTableDropsATableNamedByHand()
        Dim table = NewAdminTable()
        Dim seen As New List(Of String)
        ' "<User Named>" makes the option ask for a name, which is answered by typing the table's
        ' name.
        UI.AnswerDialogs(PickAdminTable("<User Named>"), UI.Type(table), Note(seen, "OK"))
        RunAdmin("Drop Table from this Database")

        Assert.Contains("The Table '" & table & "' has been dropped.", seen(0))
        Assert.DoesNotContain(table, gData.ReadTableNames(gData.CurrentConnectionString).Cast(Of String))
    End Sub

    <Fact>
    Public Sub ExecuteUpdateStatementRunsTheScriptTypedInTheEditor()
        Dim table = NewAdminTable()
        Dim seen As New List(Of String)
        UI.AnswerDialogs(UI.Type("UPDATE " & table & " SET Note_Text = 'two'"), Note(seen, "OK"))
        RunAdmin("Execute Update Statement")

        Assert.Contains("The script has been successfully executed.", seen(0))
        Assert.Equal("two", gData.ReadDataTable(gData.CurrentConnectionString, table, "", "").Rows(0)("Note_Text"))
    End Sub

    <Fact>
    Public Sub ReadAllTableNamesListsTheTablesInATextFile()
        Dim table = NewAdminTable()
        RunAdmin("Read All Table Names")

        Assert.Contains(table, File.ReadAllLines(NewestTempFile("TableNames")))
    End Sub

    <Fact>
    Public Sub ReadFieldNamesListsTheChosenTablesFields()
        Dim table = NewAdminTable()
        UI.AnswerDialogs(PickAdminTable(table))
        RunAdmin("Read Field Names from Table")

        ' The exact content is a TABLE header, a blank line, then the fields in the order the
        ' table was created.
        Assert.Equal({"TABLE: " & table, "", "KeyID", "Note_Text"}, File.ReadAllLines(NewestTempFile("FieldNames")))
    End Sub

End Class
