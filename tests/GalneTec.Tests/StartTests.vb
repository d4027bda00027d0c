''' <summary>The start: fMain opens as the program's MyApplication opens it.</summary>
Public Class StartTests

    <Fact>
    Public Sub MainWindowStartsAsTrialConnectedToItsDatabaseAndSavesLastPanel()
        Dim title As String = ""
        Dim dbFile As String = ""
        UI.Run(Sub()
                   Dim main As fMain = Global.GalneTec.My.MyProject.Forms.fMain
                   main.Show()
                   Application.DoEvents()
                   title = main.Text
                   dbFile = gData.CurrentDatabase
                   main.Close()
               End Sub)

        Assert.True(title.EndsWith("(TRIAL VERSION) - Connected To: GalneTec_Data.sdb"), title)
        Assert.True(IO.File.Exists(dbFile), dbFile)
        Assert.Matches("LastPanel=pnl\w+", IO.File.ReadAllText(gPrefs.PrefsFilePath))
    End Sub

End Class
