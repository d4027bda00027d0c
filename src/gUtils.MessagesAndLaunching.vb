' Shared helpers of the gUtils class cover several jobs: turning an RTF file into a Word or PDF
' file through late-bound Word automation, message and question boxes, a text-editing dialog, list
' box scrolling, path and version strings, process launching, and a GUID-based password generator.
' The methods do not call one another. The only state carried from one call to the next is the
' TextEditor font and colour, which is saved through gPrefs. Failures are absorbed with On Error
' Resume Next or caught and passed to gLogs, so callers check a Boolean or an empty string instead
' of handling exceptions.
Imports System.IO
Imports System.Runtime.InteropServices
Partial Friend NotInheritable Class gUtils

    ''' <summary>
    ''' Opens the RTF in Word, applies orientation, margins and an optional title, and saves the
    ''' result under docFilePath. printSettings is "right|left|top|bottom", each value in hundredths
    ''' of an inch.
    ''' </summary>
    Friend Shared Function ConvertRTFDocToWord(ByVal rtfFilePath As String,
                                               ByVal docFilePath As String,
                                      Optional ByVal printSettings As String = "",
                                      Optional ByVal pgOrientation As Integer = 0,
                                      Optional ByVal insertTitle As String = "",
                                      Optional ByVal insertFont As Drawing.Font = Nothing) As Boolean

        ' With On Error Resume Next, a failing COM call is skipped and execution continues. The
        ' checks on objDoc, Err.Number and File.Exists further down decide the result instead of
        ' exceptions.
        On Error Resume Next
        Dim ok As Boolean = True
        Dim weOpened As Boolean = False
        Dim saved As Boolean = False
        ' GetObject without a path attaches to a Word instance that is already running. If none is
        ' running, objWord stays Nothing here and a new instance is created below.
        Dim objWord As Object = GetObject(, "word.Application") 'early binding confuses with UWPApps; will use late binding

        If objWord Is Nothing Then
            'NOTE: if Iron Editor is loading ironeditor.dll, you should make sure COM is
            '      not disabled on Solidworks as it keeps Word open and won't let New thread open RTF file.
            objWord = CreateObject("word.application")
            ' Records that this call owns the Word instance, so Word is quit at the end only in
            ' that case. A Word session the user already had open stays running.
            weOpened = True
        End If
        Dim objDoc As Object = Nothing
        If objWord IsNot Nothing Then
            objDoc = objWord.Documents.Open(FileName:=rtfFilePath, ConfirmConversions:=False, ReadOnly:=False, AddToRecentFiles:=False, _
                                            PasswordDocument:="", PasswordTemplate:="", Revert:=False, _
                                            WritePasswordDocument:="", WritePasswordTemplate:="", Format:=0, XMLTransform:="")

            If objDoc IsNot Nothing Then
                ' pgOrientation is passed straight to Word, so it must be a value that
                ' PageSetup.Orientation accepts.
                objDoc.PageSetup.Orientation = pgOrientation

                If printSettings.Length > 0 Then
                    Const pointsPerInch As Double = 72
                    Dim arrSettings() As String = printSettings.Split("|"c)
                    If arrSettings IsNot Nothing Then
                        ' Margins are applied only when exactly four fields are present. Any other
                        ' count leaves the margins as Word loaded them from the RTF.
                        If arrSettings.Length = 4 Then
                            ' Each field is in hundredths of an inch: "150" becomes 1.5 inches,
                            ' and 1.5 × 72 gives 108 points for Word.
                            Dim rightMargin As Double = CInt(arrSettings(0)) / 100
                            Dim leftMargin As Double = CInt(arrSettings(1)) / 100
                            Dim topMargin As Double = CInt(arrSettings(2)) / 100
                            Dim bottomMargin As Double = CInt(arrSettings(3)) / 100
                            With objDoc.PageSetup
                                .TopMargin = topMargin * pointsPerInch
                                .BottomMargin = bottomMargin * pointsPerInch
                                .LeftMargin = leftMargin * pointsPerInch
                                .RightMargin = rightMargin * pointsPerInch
                            End With
                        End If
                        arrSettings = Nothing
                    End If
                End If

                If insertTitle.Length > 0 Then
                    If insertFont Is Nothing Then insertFont = New Font("Arial", 12, FontStyle.Bold)
                    Dim numChars As Object = Nothing
                    Dim rng As Object = Nothing
                    ' Appends an empty paragraph. After that, the count is above one whenever the
                    ' document already held a paragraph, and the title is then written at the top
                    ' with insertFont's name, size, bold and underline (Arial 12 bold by default).
                    rng = objDoc.Paragraphs.Add
                    If objDoc.Paragraphs.Count > 1 Then
                        ' Paragraphs(1) is read again after the insertion, so the title text and
                        ' font land at the new top of the document.
                        objDoc.Paragraphs(1).Range.InsertParagraphBefore()
                        objDoc.Paragraphs(1).Range.Text = insertTitle
                        objDoc.Paragraphs(1).Range.Font.Name = insertFont.Name
                        objDoc.Paragraphs(1).Range.Font.Size = insertFont.Size
                        objDoc.Paragraphs(1).Range.Font.Bold = insertFont.Bold
                        objDoc.Paragraphs(1).Range.Font.Underline = insertFont.Underline
                    End If
                End If

                ' Clears any error left by earlier skipped steps, so Err.Number after SaveAs2
                ' reflects only the save.
                Err.Clear()
                ' Contains also matches ".docx", and this test runs before the PDF test. A path
                ' that matches neither leaves saved False, so the function returns False and the
                ' RTF is kept.
                If docFilePath.ToLower.Contains(".doc") Then
                    objDoc.SaveAs2(FileName:=docFilePath, FileFormat:=12, LockComments:=False, Password:="", AddToRecentFiles:=False, _
                              SaveNativePictureFormat:=False, SaveFormsData:=False, SaveAsAOCELetter:=False, _
                              CompatibilityMode:=15)
                    saved = (Err.Number = 0)
                ElseIf docFilePath.ToLower.EndsWith(".pdf") Then
                    objDoc.SaveAs2(FileName:=docFilePath, FileFormat:=17, LockComments:=False, Password:="", AddToRecentFiles:=False, _
                              SaveNativePictureFormat:=False, SaveFormsData:=False, SaveAsAOCELetter:=False, _
                              CompatibilityMode:=15)
                    saved = (Err.Number = 0)
                End If

                ' Closes the document after SaveAs2. The output file has already been written
                ' under its new name by then.
                objDoc.Close(SaveChanges:=0)
            End If
        End If

        ' Returns true only when the save succeeded and the target exists. The
        ' source RTF is deleted only in that case.
        ok = saved AndAlso File.Exists(docFilePath)
        If ok Then
            If File.Exists(rtfFilePath) Then
                File.Delete(rtfFilePath)
            End If
        End If

        ' ReleaseComObject drops the runtime wrapper's reference, so the Word document is not held
        ' until a garbage collection.
        If objDoc IsNot Nothing Then
            Marshal.ReleaseComObject(objDoc)
            objDoc = Nothing
        End If

        ' Quit and release happen only for an instance this call created. GC.Collect then collects
        ' any remaining runtime wrappers that still reference Word.
        If weOpened Then
            If objWord IsNot Nothing Then
                objWord.Quit()
                Marshal.ReleaseComObject(objWord)
                GC.Collect()
            End If
        End If

        Return ok

    End Function
    ''' <summary>
    ''' Builds "year _MM_dd" from today's date, with a space before the first underscore. Month 3
    ''' and day 7 give "_03_07" after the year, or "_0307" when delimitMonthDay is False. textToAdd
    ''' is added after the stamp with a space, or before it when appendText is False.
    ''' </summary>
    Friend Shared Function CreateDateStamp(Optional ByVal textToAdd As String = "",
                                           Optional ByVal appendText As Boolean = True,
                                           Optional ByVal delimitMonthDay As Boolean = True) As String
        Dim stamp As String = ""

        Try
            If delimitMonthDay Then
                stamp = CStr(DateTime.Today.Year) & " _" & _
                           DateTime.Today.Month.ToString.PadLeft(2, "0"c) & "_" & _
                           DateTime.Today.Day.ToString.PadLeft(2, "0"c)
            Else
                stamp = CStr(DateTime.Today.Year) & " _" & _
                           DateTime.Today.Month.ToString.PadLeft(2, "0"c) & _
                           DateTime.Today.Day.ToString.PadLeft(2, "0"c)
            End If

            If textToAdd.Length > 0 Then
                If appendText Then
                    stamp = stamp & " " & textToAdd
                Else
                    stamp = textToAdd & " " & stamp
                End If
            End If
        Catch ex As Exception
            stamp = ""
        End Try

        Return stamp

    End Function
    Friend Shared Sub ShowMessage(ByVal messageText As String,
                                  ByVal messageCaption As String)
        ' If the box cannot be shown, the error is ignored and the call returns silently.
        On Error Resume Next
        MessageBox.Show(messageText, messageCaption,
                        MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub
    Friend Shared Function ShowQuestion(ByVal messageText As String,
                                        ByVal messageCaption As String) As Boolean
        ' Any failure while showing the box leaves ok False, so an error counts as the answer No.
        On Error Resume Next
        Dim ok As Boolean = False

        If MessageBox.Show(messageText, messageCaption,
                           MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            ok = True
        End If

        Return ok

    End Function

    ''' <summary>
    ''' Shows dlgTextEditor on a temporary TextBox that holds a copy of the field's text, using the
    ''' last saved editor font and colour. When the dialog returns True, the text is copied back to
    ''' the field and the dialog's font and colour are saved for next time. The field's own Font and
    ''' ForeColor are never changed.
    ''' </summary>
    Friend Shared Sub ShowTextEditor(ByRef fieldTextBox As TextBox,
                                     Optional ByVal allowTextEdit As Boolean = True)

        Dim objTextbox As New TextBox
        Dim objConverter As New FontConverter
        ' An empty result means nothing has been saved yet, and the field's own font and colour
        ' are used instead.
        Dim fontStyleText As String = gPrefs.ReadSetting("TextEditor", "FontStyle", False)
        Dim fontColor As String = gPrefs.ReadSetting("TextEditor", "FontColor", False)
        Dim frmEditor As dlgTextEditor = New dlgTextEditor()

        Try
            ' The font is stored as an invariant converter string, so ConvertFromInvariantString
            ' can rebuild it under any current culture.
            If fontStyleText.Length = 0 Then fontStyleText = objConverter.ConvertToInvariantString(fieldTextBox.Font)
            ' The colour is kept as the signed ARGB integer in text form; opaque black, for
            ' example, is stored as -16777216.
            If fontColor.Length = 0 Then fontColor = fieldTextBox.ForeColor.ToArgb.ToString

            With objTextbox
                .Text = fieldTextBox.Text
                .Font = CType(objConverter.ConvertFromInvariantString(fontStyleText), Font)
                .ForeColor = Color.FromArgb(CInt(fontColor))
            End With

            If frmEditor.ShowTextEditor(objTextbox, allowTextEdit) Then

                fieldTextBox.Text = objTextbox.Text

                With fieldTextBox
                    If .Text.Length > 0 Then
                        ' Puts the caret after the last character with nothing selected.
                        .SelectionStart = .Text.Length
                        .SelectionLength = 0
                    End If
                End With

                fontStyleText = objConverter.ConvertToInvariantString(objTextbox.Font)
                fontColor = objTextbox.ForeColor.ToArgb.ToString

                gPrefs.SaveSetting("TextEditor", "FontStyle", fontStyleText, False)
                gPrefs.SaveSetting("TextEditor", "FontColor", objTextbox.ForeColor.ToArgb.ToString, False)

            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            objTextbox = Nothing
            objConverter = Nothing
            frmEditor = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Forwards the text to fMain.UpdateMessage, and any error raised there is ignored.
    ''' </summary>
    Friend Shared Sub ShowProgressBar(ByVal currentMessage As String)
        On Error Resume Next
        fMain.UpdateMessage(currentMessage)

    End Sub
    ''' <summary>
    ''' Returns True only when both the lower-cased user name and the lower-cased domain name match
    ''' one of the fixed values below. Matching only one of the two is not enough.
    ''' </summary>
    Friend Shared Function IsThisMyComputer() As Boolean
        Dim ok As Boolean = False
        Dim strUser As String = Environment.UserName.ToLower
        Dim strDomain As String = Environment.UserDomainName.ToLower

        Try
            If strUser = "devuser1" Or strUser = "devuser2" Then
                If strDomain = "devbox1" Or strDomain = "devbox2" Or strDomain = "devbox3" Or strDomain = "devbox4" Then
                    ok = True
                End If
            End If
        Catch ex As Exception
            ok = False
        End Try

        Return ok

    End Function
    ''' <summary>
    ''' Scrolls the list so the item at selectedIdx becomes the top row whenever it lies outside the
    ''' rows currently shown. The number of rows shown is estimated from the box height and the
    ''' measured height of that item's text.
    ''' </summary>
    Friend Shared Sub ListboxEnsureVisible(ByRef lstBox As ListBox,
                                           ByVal selectedIdx As Integer)
        Try
            With lstBox
                If selectedIdx < .Items.Count Then
                    Dim curText As String = .Items(selectedIdx).ToString
                    ' An item with empty text gives no line height to measure, so no scrolling is
                    ' done for it.
                    If curText.Length > 0 Then
                        Dim textSize As Size = TextRenderer.MeasureText(curText, .Font)
                        Dim lineHt As Integer = textSize.Height
                        Dim boxHt As Integer = .Height
                        ' CInt rounds the quotient. A 100-pixel box with 15-pixel lines gives
                        ' 6.67, so 7 rows. With TopIndex 10, index 17 is then outside the view and
                        ' becomes the new top row, while index 16 is left alone.
                        Dim totalLines As Integer = CInt(boxHt / lineHt)
                        Dim topIndex As Integer = .TopIndex
                        If selectedIdx >= topIndex + totalLines Or selectedIdx < topIndex Then
                            .TopIndex = selectedIdx
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            ' A negative selectedIdx makes Items throw, and the error is caught and logged here.
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Makes a directory path end with a backslash: "C:\Data" becomes "C:\Data\", and a path that
    ''' already ends with one is returned unchanged.
    ''' </summary>
    Friend Shared Function CheckSeparator(ByVal dirPath As String) As String
        On Error Resume Next

        If Not (dirPath.EndsWith("\")) Then
            dirPath += "\"
        End If
        Return dirPath

    End Function
    ''' <summary>
    ''' With useFormat, version 2.5.30 gives "Release 2.05.30", with the minor number padded to two
    ''' digits. Without it, the three numbers are joined with no separator, giving "2530". On error
    ''' the empty string is returned after logging.
    ''' </summary>
    Friend Shared Function VersionBuild(Optional ByVal useFormat As Boolean = False) As String
        Dim progBuild As String = ""
        Dim strFormat As String = "Release {0}.{1:00}.{2}"

        Try
            If useFormat = True Then
                progBuild = String.Format(strFormat, My.Application.Info.Version.Major,
                                                     My.Application.Info.Version.Minor,
                                                     My.Application.Info.Version.Build,
                                                     My.Application.Info.Version.Revision)
            Else
                progBuild = My.Application.Info.Version.Major.ToString & _
                            My.Application.Info.Version.Minor.ToString & _
                            My.Application.Info.Version.Build.ToString
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return progBuild

    End Function
    ''' <summary>
    ''' intOption 0 opens the file through the shell in a normal or maximized window, 10 opens it in
    ''' a normal window, and 1 prints it with a hidden window and then closes the printing process.
    ''' Returns False only when an exception is raised.
    ''' </summary>
    Friend Shared Function LaunchFile(ByVal filePath As String,
                                      ByVal intOption As Integer,
                                      Optional ByVal intWindowStyle As Integer = 0) As Boolean

        Dim ok As Boolean = True
        Dim proWin As New Process
        Dim started As Boolean = False

        Try
            proWin.StartInfo.FileName = filePath
            If intOption = 0 Then
                proWin.StartInfo.UseShellExecute = True
                ' A trailing backslash marks a folder, which always opens in a normal window
                ' whatever intWindowStyle says.
                If filePath.EndsWith("\") Then
                    proWin.StartInfo.WindowStyle = ProcessWindowStyle.Normal
                Else
                    ' Only window style values 0 and 3 are recognised; any other value leaves the
                    ' default window style.
                    If intWindowStyle = 0 Then
                        proWin.StartInfo.WindowStyle = ProcessWindowStyle.Normal
                    ElseIf intWindowStyle = 3 Then
                        proWin.StartInfo.WindowStyle = ProcessWindowStyle.Maximized
                    End If
                End If
                proWin.StartInfo.Verb = "Open"
            ElseIf intOption = 10 Then
                proWin.StartInfo.UseShellExecute = True
                proWin.StartInfo.WindowStyle = ProcessWindowStyle.Normal
                proWin.StartInfo.Verb = "Open"
            ElseIf intOption = 1 Then
                proWin.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                proWin.StartInfo.Verb = "Print"
            End If
            ' Start can return False when no new process is started. This is not treated as a
            ' failure, so ok stays True.
            started = proWin.Start()
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
            ok = False
        Finally
            ' For printing, the code waits for the process to become idle and then asks it to
            ' close its main window. This runs in Finally, but only when Start actually started a
            ' process.
            If intOption = 1 AndAlso started Then
                If proWin.HasExited = False Then
                    'Wait until printing has completed.
                    proWin.WaitForInputIdle()

                    'Close the process
                    proWin.CloseMainWindow()
                    proWin.Close()
                End If
            End If
            ' Dispose runs on every path, including after an exception.
            proWin.Dispose()
        End Try

        Return ok

    End Function


    ''' <summary>
    ''' Builds a string of passwordLength characters from lowercase GUID hex digits, then makes
    ''' letters alternate between lowercase and uppercase and turns repeated digits into symbols.
    ''' For example, "a1b1" becomes "a1B&lt;", because the second "1" already appears and the
    ''' character before it is not "&lt;". A length of 0 gives "". A negative length makes Substring
    ''' throw, which is logged, and "" is returned.
    ''' </summary>
    Friend Shared Function CreateRandomPassword(ByVal passwordLength As Integer,
                                       Optional ByVal showErrorMessage As Boolean = True) As String

        Dim randomPassword As String = ""
        Dim startValue As Integer = passwordLength
        Dim previousChar As String = ""
        Dim newString As String = ""
        Dim previousCase As Boolean = False
        Dim intCount As Integer = 0

        Try
            newString = Guid.NewGuid.ToString
            newString = newString.Replace("-", "")

            ' Each GUID adds 32 hex characters without its dashes, so a length of 40 needs two
            ' GUIDs before the string is cut to size.
            While newString.Length < startValue
                Dim guidString As String = Guid.NewGuid.ToString
                guidString = guidString.Replace("-", "")
                newString += guidString
            End While

            newString = newString.Substring(0, startValue)

            'Replace number with char:
            randomPassword = ""
            For intCount = 0 To newString.Length - 1
                Dim testChar As String = newString.Substring(intCount, 1)
                Select Case testChar
                    Case "0"
                        ' A digit becomes its symbol only when it already occurs in the password
                        ' built so far and the previous character is not that same symbol.
                        ' Otherwise the digit is kept, so digits can still repeat in the output.
                        If intCount > 0 And randomPassword.Contains(testChar) Then
                            If Not previousChar = ">" Then testChar = ">"
                        End If
                    Case "1"
                        If intCount > 0 And randomPassword.Contains(testChar) Then
                            If Not previousChar = "<" Then testChar = "<"
                        End If
                    Case "2"
                        If intCount > 0 And randomPassword.Contains(testChar) Then
                            If Not previousChar = "#" Then testChar = "#"
                        End If
                    Case "3"
                        If intCount > 0 And randomPassword.Contains(testChar) Then
                            If Not previousChar = "&" Then testChar = "&"
                        End If
                    Case "4"
                        If intCount > 0 And randomPassword.Contains(testChar) Then
                            If Not previousChar = "!" Then testChar = "!"
                        End If
                    Case "5"
                        If intCount > 0 And randomPassword.Contains(testChar) Then
                            If Not previousChar = "?" Then testChar = "?"
                        End If
                    Case "6"
                        If intCount > 0 And randomPassword.Contains(testChar) Then
                            If Not previousChar = "%" Then testChar = "%"
                        End If
                    Case "7"
                        If intCount > 0 And randomPassword.Contains(testChar) Then
                            If Not previousChar = "@" Then testChar = "@"
                        End If
                    Case "8"
                        If intCount > 0 And randomPassword.Contains(testChar) Then
                            If Not previousChar = "/" Then testChar = "/"
                        End If
                    Case "9"
                        If intCount > 0 And randomPassword.Contains(testChar) Then
                            ' Both "5" and "9" map to "?", so the check against the previous
                            ' character uses the same symbol for either digit.
                            If Not previousChar = "?" Then testChar = "?"
                        End If
                    ' Letters alternate case counting letters only: the first letter stays
                    ' lowercase, the second becomes uppercase, and so on. Digits and symbols do
                    ' not affect the alternation.
                    Case Else
                        If Not IsNumeric(testChar) Then
                            If previousCase = True Then
                                testChar = testChar.ToUpper()
                            End If
                            previousCase = Not (previousCase)
                        End If
                End Select
                randomPassword += testChar
                previousChar = testChar
            Next

        Catch ex As Exception
            ' On any error the result is the empty string, and the details are passed to
            ' gLogs.WriteErrorLog.
            randomPassword = ""
            gLogs.WriteErrorLog("CreateRandomPassword" & vbCrLf & ex.Message, ex.ToString, showErrorMessage)
        End Try

        Return randomPassword

    End Function

End Class
