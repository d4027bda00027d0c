' A dialog that collects a signing tool path, its command parameters, a certificate subject name,
' a token password and a target file, then runs the tool as a child process and shows its text
' output. OpenCodeSigner prepares and shows the form, and ReadSettings fills each field from saved
' settings, falling back to the defaults held in the fields. Clicking Sign checks that the entries
' are complete, puts the password on the clipboard and passes the rest to RunSigner. Closing the
' form saves every field, clears the clipboard and stores the window position, while Paint draws a
' horizontal gradient behind the controls.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.IO

Friend Class dlgCodeSign

    ''' <summary>
    ''' Section key for every setting read and written here; it is taken from the form's Name when
    ''' the form is built, so renaming the form moves where the settings are stored.
    ''' </summary>
    Private _locateKey As String = Me.Name
    Private _defaultSignToolPath As String = "C:\Program Files (x86)\Windows Kits\10\bin\10.0.26100.0\x86\Signtool.exe"
    ''' <summary>
    ''' Ends with "/n " because RunSigner appends the quoted company name right after these
    ''' parameters, making it the value of /n.
    ''' </summary>
    Private _defaultCmdParameters As String = "sign /tr http://timestamp.sectigo.com /td sha256 /fd sha256 /n "
    Private _defaultCompany As String = "Selvizo, LLC"
    Private _defaultTokenPwd As String = "YOUR_TOKEN_PASSWORD"
    Private _lastAppToSign As String = ""

    ''' <summary>
    ''' Set once the form starts closing; Paint and Resize then skip redrawing.
    ''' </summary>
    Private _isClosing As Boolean = False
    Private _backColorDark As Color = gPrefs.PrefsFormBackColor
    Private _backColorLight As Color = Color.White

    ''' <summary>
    ''' A non-empty applicationToSign overrides the saved last file; the form stays hidden while
    ''' handlers, settings and position are applied, and is shown only at the end.
    ''' </summary>
    Friend Sub OpenCodeSigner(Optional applicationToSign As String = "")
        Try
            Me.Hide()
            Me.DoubleBuffered = True
            Me.StartPosition = FormStartPosition.Manual
            Me.FormBorderStyle = FormBorderStyle.FixedSingle
            _backColorDark = gPrefs.PrefsFormBackColor
            _lastAppToSign = applicationToSign

            ' Me.Controls holds only the form's direct children, so text boxes nested inside
            ' containers do not get the Enter-key handler.
            For Each ctl As Object In Me.Controls
                If TypeOf ctl Is TextBox Then
                    Dim txtBox As TextBox = CType(ctl, TextBox)
                    AddHandler CType(txtBox, TextBox).KeyPress, AddressOf Control_KeyPress
                End If
            Next

            ReadSettings()
            gUtils.LocateMe(Me, False, "", False, False)
            Me.Show()

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' For each of the first four fields an empty stored value falls back to its default; the file
    ''' to sign has no default and stays empty if nothing was saved or passed in.
    ''' </summary>
    Private Sub ReadSettings()
        On Error Resume Next
        Dim result As String
        result = gPrefs.ReadSetting(_locateKey, "SignToolPath", False)
        If result.Length = 0 Then result = _defaultSignToolPath
        txtSignTool.Text = result
        result = gPrefs.ReadSetting(_locateKey, "SignToolCmdParameters", False)
        If result.Length = 0 Then result = _defaultCmdParameters
        txtCmdParameters.Text = result
        result = gPrefs.ReadSetting(_locateKey, "SignToolCompany", False)
        If result.Length = 0 Then result = _defaultCompany
        txtCompany.Text = result
        result = gPrefs.ReadSetting(_locateKey, "SignToolTokenPwd", False)
        If result.Length = 0 Then result = _defaultTokenPwd
        txtTokenPwd.Text = result
        ' The password is masked again every time the fields are loaded.
        txtTokenPwd.PasswordChar = "*"
        If _lastAppToSign.Length = 0 Then
            result = gPrefs.ReadSetting(_locateKey, "SignToolLastApp", False)
        Else
            result = _lastAppToSign
        End If
        txtFileToSign.Text = result
    End Sub

    ''' <summary>
    ''' All five boxes are stored as they stand; clearing the clipboard removes the password that
    ''' the Sign button placed there.
    ''' </summary>
    Private Sub SaveSettings()
        On Error Resume Next
        gPrefs.SaveSetting(_locateKey, "SignToolPath", txtSignTool.Text, False)
        gPrefs.SaveSetting(_locateKey, "SignToolCmdParameters", txtCmdParameters.Text, False)
        gPrefs.SaveSetting(_locateKey, "SignToolCompany", txtCompany.Text, False)
        gPrefs.SaveSetting(_locateKey, "SignToolTokenPwd", txtTokenPwd.Text, False)
        gPrefs.SaveSetting(_locateKey, "SignToolLastApp", txtFileToSign.Text, False)
        System.Windows.Forms.Clipboard.Clear()
    End Sub

    ''' <summary>
    ''' Four fields return to their defaults, but the file to sign is reloaded from the last saved
    ''' value, so a path typed since the last save is lost.
    ''' </summary>
    Private Sub btnDefaults_Click(sender As Object, e As EventArgs) Handles btnDefaults.Click
        On Error Resume Next
        txtSignTool.Text = _defaultSignToolPath
        txtCmdParameters.Text = _defaultCmdParameters
        txtCompany.Text = _defaultCompany
        txtTokenPwd.Text = _defaultTokenPwd
        txtTokenPwd.PasswordChar = "*"
        txtFileToSign.Text = gPrefs.ReadSetting(_locateKey, "SignToolLastApp", False)
    End Sub

    ''' <summary>
    ''' Enter is swallowed and focus moves forward in tab order among tab stops, wrapping past the
    ''' last control.
    ''' </summary>
    Private Sub Control_KeyPress(sender As Object, e As KeyPressEventArgs)
        On Error Resume Next
        If (e.KeyChar = Microsoft.VisualBasic.vbCrLf) Or (e.KeyChar = Microsoft.VisualBasic.vbCr) Then
            e.Handled = True
            sender.Parent.SelectNextControl(sender, True, True, False, True)
        End If
    End Sub

    ''' <summary>
    ''' Settings are not saved here; the Closing handlers below do that.
    ''' </summary>
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Setting the flag before saving stops further gradient painting during close; a second
    ''' Closing handler below stores the window position.
    ''' </summary>
    Private Sub dlgCodeSigner_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        _isClosing = True
        SaveSettings()
    End Sub

    Private Sub fMain_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        On Error Resume Next
        gUtils.LocateMeSave(Me, "")
    End Sub

    ''' <summary>
    ''' Fields are checked in the order file, tool, parameters, company, password, and only the
    ''' first empty one is reported; the password never goes on the command line, it is copied to
    ''' the clipboard instead.
    ''' </summary>
    Private Sub btnSignIt_Click(sender As Object, e As EventArgs) Handles btnSignIt.Click
        Dim applicationToSign As String = txtFileToSign.Text
        Dim signToolPath As String = txtSignTool.Text
        Dim cmdParameters As String = txtCmdParameters.Text
        Dim companyName As String = txtCompany.Text
        Dim tokenPwd As String = txtTokenPwd.Text
        Dim msg As String = ""
        Dim title As String = "Incomplete Entries"

        Try
            If applicationToSign.Length > 0 Then
                If signToolPath.Length > 0 Then
                    If cmdParameters.Length > 0 Then
                        If companyName.Length > 0 Then
                            If tokenPwd.Length > 0 Then
                                System.Windows.Forms.Clipboard.SetText(tokenPwd)
                                msg = RunSigner(signToolPath, cmdParameters, companyName, applicationToSign)
                                title = "Signer Results"
                            Else
                                msg = "Please add the Token Password (will be copied to the Clipboard)."
                            End If
                        Else
                            msg = "Please enter the Company Name as it appears on the Certificate."
                        End If
                    Else
                        msg = "Please verify the Default command-line parameters:"
                        ' An empty parameters box is refilled with the defaults so the user can
                        ' review them before trying again.
                        txtCmdParameters.Text = _defaultCmdParameters
                    End If
                Else
                    msg = "Please select the Signtool.exe path. Should be here:" & vbCrLf & vbCrLf & _defaultSignToolPath
                End If
            Else
                msg = "Please select the application .exe (or build .exe) to sign."
            End If
            ' Nothing is shown when RunSigner returns an empty string, which happens when the tool
            ' writes no output at all.
            If msg.Length > 0 Then gUtils.ShowMessage(msg, title)

        Catch ex As Exception
            gLogs.WriteErrorLog(ex.Message, ex.ToString, True)
        End Try

    End Sub
    ''' <summary>
    ''' Arguments are a leading space, the parameters, then the quoted name and path; with name Dev
    ''' Team and file C:\My App\a.exe the default parameters end in /n followed by two spaces, then
    ''' "Dev Team" "C:\My App\a.exe".
    ''' </summary>
    Private Function RunSigner(signToolPath As String, cmdParameters As String, companyName As String, applicationPath As String) As String
        Dim result As String = ""
        Dim p As Process = New Process()
        Dim output As String = ""
        Dim standardError As String = ""
        Dim errMsg As String = ""
        Try
            ' Quoting keeps names and paths that contain spaces as single arguments.
            companyName = """" & companyName & """"
            applicationPath = """" & applicationPath & """"
            p.StartInfo.FileName = signToolPath
            p.StartInfo.Arguments = " " & cmdParameters & " " & companyName & " " & applicationPath
            p.StartInfo.RedirectStandardOutput = True
            p.StartInfo.RedirectStandardError = True
            ' Output redirection needs UseShellExecute off; CreateNoWindow keeps a console from
            ' appearing.
            p.StartInfo.UseShellExecute = False
            p.StartInfo.CreateNoWindow = True
            ' The process object starts with its own StartInfo.
            p.Start()
            ' Standard error is read in the background while standard output is read here, so
            ' neither pipe can fill up and stall the tool.
            Dim errTask As System.Threading.Tasks.Task(Of String) = p.StandardError.ReadToEndAsync()
            output = p.StandardOutput.ReadToEnd
            standardError = errTask.Result
            ' Waiting comes after both streams are fully read, and the result is built from their
            ' text alone.
            p.WaitForExit()
            ' The result is standard output, then two line breaks, "Error:" and standard error if
            ' any; with only standard error it begins with the two breaks, and an exception
            ' replaces both.
            If output.Length > 0 Then
                errMsg = output
            End If
            If standardError.Length > 0 Then
                errMsg = errMsg & vbCrLf & vbCrLf & "Error: " & standardError
            End If
        Catch ex As Exception
            errMsg = ex.ToString
        Finally
            ' Runs even when Start throws, so the Process object is always released.
            p.Dispose()
        End Try
        result = errMsg
        Return result
    End Function

    Private Sub btnFileToSign_Click(sender As Object, e As EventArgs) Handles btnBrowse1.Click
        Dim result As String

        ' An empty result from the dialog leaves the current path unchanged.
        result = gUtils.ShowOpenDialog("Locate Application.exe", "*.exe", txtFileToSign.Text, False)
        If result.Length > 0 Then txtFileToSign.Text = result
    End Sub

    Private Sub btnSignTool_Click(sender As Object, e As EventArgs) Handles btnBrowse2.Click
        Dim result As String

        result = gUtils.ShowOpenDialog("Locate SignTool.exe", "*.exe", txtSignTool.Text, False)
        If result.Length > 0 Then txtSignTool.Text = result
    End Sub

    ''' <summary>
    ''' Toggles the password box between masked with "*" and shown as plain text.
    ''' </summary>
    Private Sub btnPwd_Click(sender As Object, e As EventArgs) Handles btnPwd.Click
        Try
            If txtTokenPwd.PasswordChar = "*" Then
                txtTokenPwd.PasswordChar = ""
            Else
                txtTokenPwd.PasswordChar = "*"
                txtTokenPwd.PasswordChar = txtTokenPwd.PasswordChar
            End If
        Catch ex As Exception
            gLogs.WriteErrorLog("TogglePassword Failed:" & vbCrLf & ex.Message, ex.ToString, False)
        End Try
    End Sub

    ''' <summary>
    ''' The brush runs from the preferences color at the left edge to white at the form's full width
    ''' and is disposed after each paint.
    ''' </summary>
    Private Sub PaintBackground(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        On Error Resume Next
        If Not _isClosing Then
            Dim g As Graphics = e.Graphics
            Dim b As New LinearGradientBrush(New Point(0, 0), New Point(Me.Width, 0), _backColorDark, _backColorLight)
            g.FillRectangle(b, Me.ClientRectangle)
            b.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' The gradient's end point depends on the form width, so a resize forces a full repaint to
    ''' stretch it.
    ''' </summary>
    Private Sub Me_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        On Error Resume Next
        If Not _isClosing Then Me.Refresh()
    End Sub

End Class
