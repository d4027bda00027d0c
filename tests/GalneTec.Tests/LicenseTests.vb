''' <summary>The trial, its expiry, Register, and the key codes Admin and Sales make (gLicense).</summary>
Public Class LicenseTests

    ''' <summary>
    ''' Key codes in the third test are generated for this name and validated against it, so both
    ''' calls must use the same value.
    ''' </summary>
    Private Const OtherApp As String = "KeyTest-App"

    <Fact>
    Public Sub RegisterRefusesAWrongOrEmptyKeyAndStaysATrial()
        Dim messages As New List(Of String)
        Try
            UI.Run(Sub() UI.Main().Show())
            ' Two inputs are tried: a key in the usual grouped shape and an empty string, and both
            ' must be refused.
            For Each userKey In {"ABCDE-FGHJK-LMNPQ-RSTUV", ""}
                ' The first answer types the key into the input box, and the second records the
                ' refusal message and dismisses it with OK.
                UI.AnswerDialogs(UI.Type(userKey), Sub(f)
                                                       messages.Add(UI.TextOf(f))
                                                       UI.Press("OK")(f)
                                                   End Sub)
                UI.Run(Sub() UI.Click(UI.Main().btnAbout))
                ' No answers left over means both dialogs appeared: the key prompt and the refusal
                ' message.
                Assert.Equal(0, UI.PendingAnswers())
                Assert.True(gLicense.IsTrialVersion)
                Assert.Equal("Register", UI.Run(Function() UI.Main().btnAbout.Text))
                Assert.Contains("(TRIAL VERSION)", UI.Run(Function() UI.Main().Text))
            Next
            Assert.All(messages, Sub(m) Assert.Contains("not valid", m))
            ' A refused key must leave no [License] section in the preferences file.
            Assert.DoesNotContain("[License]", IO.File.ReadAllText(gPrefs.PrefsFilePath))
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub ATrialOlderThan30DaysOrStartedAfterTodayStartsExpiredAndUtilitiesShowsTheExpiryMessage()
        ' Creating the preferences file makes sure Created exists, and its value is kept so the
        ' Finally block can put it back.
        UI.Run(Sub() gPrefs.InitializePrefsFile())
        Dim created As String = gPrefs.ReadSetting("UserPrefs", "Created")
        Dim expiryMessage As String = ""
        Try
            ' An offset of -31 days puts the trial start more than 30 days back, and +1 puts it
            ' after today; both must count as expired.
            For Each startDay In {-31, 1}
                expiryMessage = ""
                ' The date is written as MM/dd/yyyy plus a time, for example today minus 31 days
                ' followed by " 9:00 AM".
                gPrefs.SaveSetting("UserPrefs", "Created", Today.AddDays(startDay).ToString("MM/dd/yyyy") & " 9:00 AM")
                ' Main opens on the Utilities panel, where the expiry message must appear and no
                ' ctrlUtilities may be added.
                gPrefs.SaveSetting("1StepMain", "LastPanel", "pnlUtilities")
                UI.AnswerDialogs(Sub(f)
                                     expiryMessage = UI.TextOf(f)
                                     UI.Press("OK")(f)
                                 End Sub)
                UI.Run(Sub() UI.Main().Show())

                Assert.Contains("30-Day Trial period has expired", expiryMessage)
                Assert.True(gLicense.IsExpiredVersion)
                Assert.False(gLicense.IsTrialVersion)
                Assert.Contains("(TRIAL EXPIRED)", UI.Run(Function() UI.Main().Text))
                Assert.Empty(UI.Run(Function() UI.Main().pnlUtilities.Controls.OfType(Of ctrlUtilities)().ToList()))
                UI.Run(Sub() UI.Main().Close())
            Next
        Finally
            ' The original Created value is restored, the window is closed and RegisterLicense is
            ' called again, so the check after the block finds a trial again.
            gPrefs.SaveSetting("UserPrefs", "Created", created)
            UI.Run(Sub() UI.Main().Close())
            gLicense.RegisterLicense()
        End Try
        Assert.True(gLicense.IsTrialVersion)
    End Sub

    <Fact>
    Public Sub CreateListMakesTheCountAskedOfDistinctKeysThatValidate()
        ' This answers the prompt for how many key codes to make.
        UI.AnswerDialogs(UI.Type("3"))
        UI.Run(Sub() gLicense.GenerateKeyCodes(OtherApp, True))

        ' Older lists may be in the temp folder, so the newest KeyCodes*.txt by last write time is
        ' the one just made.
        Dim listFile = IO.Directory.GetFiles(gUtils.GetTempDirectory(), "KeyCodes*.txt").OrderBy(Function(f) IO.File.GetLastWriteTime(f)).Last()
        ' Blank lines are dropped, so only key lines are counted.
        Dim keys = IO.File.ReadAllLines(listFile).Where(Function(k) k.Length > 0).ToList()

        Assert.Equal(3, keys.Distinct().Count())
        Assert.All(keys, Sub(k) Assert.True(gLicense.ValidateKeyCode(k, OtherApp)))
        ' An empty key must fail validation even for this application name.
        Assert.False(gLicense.ValidateKeyCode("", OtherApp))
    End Sub

End Class
