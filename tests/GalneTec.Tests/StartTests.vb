''' <summary>The start: fMain opens as the program's MyApplication opens it.</summary>
Public Class StartTests

    <Fact>
    Public Sub MainWindowStartsAsTrialConnectedToItsDatabaseAndReopensTheLastPanel()
        Dim title As String = ""
        Dim dbFile As String = ""
        UI.Run(Sub()
                   UI.Main().Show()
                   Application.DoEvents()
                   title = UI.Main().Text
                   dbFile = gData.CurrentDatabase
                   UI.Main().btnCalculators.PerformClick()
                   UI.Main().Close()
               End Sub)

        Assert.True(title.EndsWith("(TRIAL VERSION) - Connected To: GalneTec_Data.sdb"), title)
        Assert.True(IO.File.Exists(dbFile), dbFile)
        Assert.Contains("LastPanel=pnlCalculators", IO.File.ReadAllText(gPrefs.PrefsFilePath))
        UI.Run(Sub() UI.Main().Show())
        Assert.True(UI.Run(Function() UI.Main().pnlCalculators.Visible))
        UI.CloseMain()
    End Sub

End Class
