''' <summary>The start: fMain opens as the program's MyApplication opens it.</summary>
Public Class StartTests

    <Fact>
    Public Sub MainWindowStartsAsTrialConnectedToItsDatabaseAndReopensTheLastPanel()
        Dim title As String = ""
        Dim dbFile As String = ""
        ' A file of the user's named Test.txt in Documents is left alone.
        Dim usersFile As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "Documents", "Test.txt")
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(usersFile))
        ' Its content "mine" is read back later, so the assertion shows that starting the program
        ' neither rewrote nor deleted it.
        IO.File.WriteAllText(usersFile, "mine")
        UI.Run(Sub()
                   UI.Main().Show()
                   Application.DoEvents()
                   title = UI.Main().Text
                   dbFile = gData.CurrentDatabase
                   ' Switching to Calculators before closing makes it the panel recorded in the
                   ' prefs file.
                   UI.Main().btnCalculators.PerformClick()
                   UI.Main().Close()
               End Sub)

        ' The title must end with the trial marker and the database file name.
        Assert.True(title.EndsWith("(TRIAL VERSION) - Connected To: GalneTec_Data.sdb"), title)
        Assert.True(IO.File.Exists(dbFile), dbFile)
        Assert.Equal("mine", IO.File.ReadAllText(usersFile))
        Assert.Contains("LastPanel=pnlCalculators", IO.File.ReadAllText(gPrefs.PrefsFilePath))
        ' Reopening must bring back the panel recorded as LastPanel.
        UI.Run(Sub() UI.Main().Show())
        Assert.True(UI.Run(Function() UI.Main().pnlCalculators.Visible))
        UI.CloseMain()
    End Sub

End Class
