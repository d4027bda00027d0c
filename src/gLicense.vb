Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' The licence state: a 30-day trial counted from the day the settings file was made ([UserPrefs]
''' Created), ended by a valid key code stored scrambled under [License]. Key codes are made for an
''' application name and can only be checked against that same name.
''' </summary>
Friend NotInheritable Class gLicense

    Friend Shared _licenseRequired As Boolean = True

    Private Const TRIAL_DAYS As Integer = 30
    Private Const _sectionKey As String = "License"
    Private Const _keyCodeSetting As String = "KeyCode"
    Private Const _keyChars As String = "ABCDEFGHJKLMNPQRSTUVWXYZ23456789"

    Private Shared _isTrial As Boolean = True
    Private Shared _isExpired As Boolean = False

    ''' <summary>
    ''' True while no valid key is stored and the trial period has not ended.
    ''' </summary>
    Friend Shared ReadOnly Property IsTrialVersion As Boolean
        Get
            Return _licenseRequired AndAlso _isTrial
        End Get
    End Property

    ''' <summary>
    ''' True when no valid key is stored and the trial period is over.
    ''' </summary>
    Friend Shared ReadOnly Property IsExpiredVersion As Boolean
        Get
            Return _licenseRequired AndAlso _isExpired
        End Get
    End Property

    ''' <summary>
    ''' Works out the state from what is stored. Once the main window is showing (the user clicked
    ''' Register) it also asks for a key, stores it only when it is valid for gApp.AppLicenseKey,
    ''' and says whether it was accepted.
    ''' </summary>
    Friend Shared Sub RegisterLicense()
        Try
            ReadLicenseState()

            Dim mainForm As Form = Application.OpenForms.OfType(Of fMain)().FirstOrDefault()
            If _licenseRequired AndAlso mainForm IsNot Nothing AndAlso mainForm.Visible Then
                Dim userKey As String = InputBox("Enter your License Key Code:", "Register " & gApp.AppTitle).Trim
                If ValidateKeyCode(userKey, gApp.AppLicenseKey) Then
                    gPrefs.SaveSetting(_sectionKey, _keyCodeSetting, userKey, True)
                    gApp.LicenseResultsMessage = "Thank you! Your License Key Code has been accepted."
                Else
                    gApp.LicenseResultsMessage = "This License Key Code is not valid for " & gApp.AppTitle & "."
                End If
                ReadLicenseState()
                gUtils.ShowMessage(gApp.LicenseResultsMessage, "Register")
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    Private Shared Sub ReadLicenseState()
        Dim storedKey As String = gPrefs.ReadSetting(_sectionKey, _keyCodeSetting, True)

        If ValidateKeyCode(storedKey, gApp.AppLicenseKey) Then
            _isTrial = False
            _isExpired = False
        Else
            ' A missing or unreadable Created date, or one after today, counts as an ended trial.
            Dim created As Date
            Dim daysUsed As Integer = TRIAL_DAYS + 1
            If Date.TryParse(gPrefs.ReadSetting("UserPrefs", "Created", False), created) Then
                daysUsed = (Date.Today - created.Date).Days
            End If
            _isTrial = (daysUsed >= 0 AndAlso daysUsed <= TRIAL_DAYS)
            _isExpired = Not _isTrial
        End If
    End Sub

    ''' <summary>
    ''' A new key for keyName on each call: a random part and a check part worked out from it and
    ''' the name, as XXXXX-XXXXX-XXXXX-XXXXX.
    ''' </summary>
    Friend Shared Function GenerateKeyCodeByName(ByVal keyName As String) As String
        Dim randomPart As New StringBuilder
        Dim bytes(9) As Byte

        Using rng As RandomNumberGenerator = RandomNumberGenerator.Create()
            rng.GetBytes(bytes)
        End Using
        For Each b As Byte In bytes
            randomPart.Append(_keyChars(b Mod _keyChars.Length))
        Next

        Dim keyText As String = randomPart.ToString & CheckPart(randomPart.ToString, keyName)
        Return keyText.Substring(0, 5) & "-" & keyText.Substring(5, 5) & "-" &
               keyText.Substring(10, 5) & "-" & keyText.Substring(15, 5)
    End Function

    ''' <summary>
    ''' Makes a list of keys for appName and, when showList, opens it as a text file.
    ''' </summary>
    Friend Shared Sub GenerateKeyCodes(ByVal appName As String, ByVal showList As Boolean)
        Try
            Dim ans As String = InputBox("Enter the number of Key Codes to create for " & appName & ":", "Create Key Codes", "25")
            If ans.Length > 0 AndAlso IsNumeric(ans) Then
                Dim keyList As New StringBuilder
                For ctr As Integer = 1 To CInt(ans)
                    keyList.AppendLine(GenerateKeyCodeByName(appName))
                Next

                Dim tmp As String = gUtils.CreateTempDirTempFile(".txt", "KeyCodes.txt", "")
                IO.File.WriteAllText(tmp, keyList.ToString)
                If showList AndAlso IO.File.Exists(tmp) Then
                    gUtils.LaunchFile(tmp, 0, 0)
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' True when keyCode was made for appName by GenerateKeyCodeByName or GenerateKeyCodes.
    ''' </summary>
    Friend Shared Function ValidateKeyCode(ByVal keyCode As String, ByVal appName As String) As Boolean
        If String.IsNullOrEmpty(keyCode) OrElse String.IsNullOrEmpty(appName) Then Return False
        Dim keyText As String = keyCode.Replace("-", "").Trim.ToUpper

        If keyText.Length <> 20 Then Return False
        Return keyText.Substring(10) = CheckPart(keyText.Substring(0, 10), appName)
    End Function

    Private Shared Function CheckPart(ByVal randomPart As String, ByVal keyName As String) As String
        Dim checkText As New StringBuilder

        Using sha As SHA256 = SHA256.Create()
            Dim hash() As Byte = sha.ComputeHash(Encoding.UTF8.GetBytes(randomPart & "|" & UCase(keyName)))
            For i As Integer = 0 To 9
                checkText.Append(_keyChars(hash(i) Mod _keyChars.Length))
            Next
        End Using
        Return checkText.ToString
    End Function

End Class
