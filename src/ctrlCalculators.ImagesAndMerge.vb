' Backs two tools on this control: converting an image file to another format, and building an
' ordered list of PDF files to merge into one. The list is kept in two collections that must stay
' in step: _fileList holds full paths and lstFiles shows only file names, and handlers find a path
' by checking that it ends with a directory separator plus the shown name. Every change to the
' list ends with ShowMergeCount so the buttons match the list's count and selection. The
' background is a horizontal gradient whose dark end the color button switches between white and
' the preference color.
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Partial Class ctrlCalculators
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Both names are passed empty, so ConvertImageFormat asks for the source and the destination,
    ''' and passing Nothing as the format makes it choose the format from the destination's
    ''' extension.
    ''' </summary>
    Private Sub btnImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImage.Click

        Dim oldFilename As String = ""
        Dim newFilename As String = ""

        Call ConvertImageFormat(oldFilename, Nothing, newFilename)

    End Sub

    ''' <summary>
    ''' Returns True only when the destination file exists after saving. newFilename is ByRef so the
    ''' caller gets back the path chosen in the save dialog. Cancelling either dialog leaves success
    ''' False, and any exception is logged and also returns False.
    ''' </summary>
    Private Function ConvertImageFormat(ByVal fileName As String, ByVal newFormat As ImageFormat,
                                        ByRef newFilename As String, Optional defaultSaveAsTypeExt As String = "",
                                        Optional showMessage As Boolean = True) As Boolean
        Dim success As Boolean = False

        Dim ext As String = ""
        Dim fileFilters As String

        ' Pairs of description|pattern shared by the open and save dialogs. The extension switch
        ' below also knows "ico", which these filters do not offer.
        fileFilters = "Bitmap Image Files (*.bmp)|*.bmp|" &
                     "JPG Image Files (*.jpg)|*.jpg|" &
                     "GIF Image Files (*.gif)|*.gif|" &
                     "PNG Image Files (*.png)|*.png|" &
                     "TIFF Image Files (*.tiff)|*.tiff|" &
                     "WMF Image Files (*.wmf)|*.wmf"

        Try

            If fileName.Length = 0 Then
                fileName = gUtils.ShowOpenDialog("Select Image File", fileFilters, "", False)
                ' Exit Try skips straight to Return with success still False.
                If fileName.Length = 0 Then Exit Try
            End If

            If newFilename.Length = 0 Then
                newFilename = gUtils.ShowSaveDialog("Save Image File As...",
                                                    fileFilters,
                                                    Path.GetFullPath(fileName), fileName, True, defaultSaveAsTypeExt)
                If newFilename.Length = 0 Then Exit Try
            Else
                ' When the caller names the destination, any old file there is deleted first, so
                ' the File.Exists check below reflects this save and not a file left from before.
                If File.Exists(newFilename) Then
                    File.Delete(newFilename)
                End If
            End If

            ' For example "Photo.JPG" gives ".JPG", then "JPG", then "jpg", which selects Jpeg. An
            ' extension not listed, such as "jpeg", falls to Case Else and is saved as a bitmap.
            If newFormat Is Nothing Then
                ext = Path.GetExtension(newFilename)
                ext = ext.Replace(".", "")

                Select Case ext.ToLower
                    Case "bmp"
                        newFormat = ImageFormat.Bmp
                    Case "jpg"
                        newFormat = ImageFormat.Jpeg
                    Case "gif"
                        newFormat = ImageFormat.Gif
                    Case "png"
                        newFormat = ImageFormat.Png
                    Case "ico"
                        newFormat = ImageFormat.Icon
                    Case "tiff"
                        newFormat = ImageFormat.Tiff
                    Case "wmf"
                        newFormat = ImageFormat.Wmf
                    Case Else
                        newFormat = ImageFormat.Bmp
                End Select

            End If

            ' Both branches above leave newFormat set, so execution reaches the load and save
            ' whenever no exception has been thrown.
            If newFormat IsNot Nothing Then
                Dim img As System.Drawing.Image  'create an image object

                ' FromFile keeps the source file open until the image is disposed, and the Finally
                ' releases it even when Save throws.
                img = System.Drawing.Image.FromFile(fileName) 'Load the Image
                Try
                    img.Save(newFilename, newFormat) 'Save the Image
                Finally
                    img.Dispose()
                End Try
                img = Nothing

                success = File.Exists(newFilename)
            End If

            ' The message is optional so callers that convert without user interaction can turn it
            ' off with showMessage.
            If success And showMessage Then
                gUtils.ShowMessage("The image has been successfully converted.", "Image Converted")
            End If

        Catch ex As Exception
            success = False
            gLogs.WriteErrorLog("ConvertImageFormat: " & vbCrLf & ex.Message, ex.ToString, False)
        End Try

        Return success

    End Function

    ''' <summary>
    ''' Sets the count label and enables buttons from the list's state: Merge needs at least two
    ''' files, Clear, Copy and Print need at least one, and Mailbox, Remove and Save need a selected
    ''' item. For example, one unselected item shows "Count = 1" with Merge, Remove and Save
    ''' disabled but Clear enabled. On Error Resume Next stops a UI failure here from interrupting
    ''' the handler that called it.
    ''' </summary>
    Private Sub ShowMergeCount()

        On Error Resume Next

        Dim itemCount As Integer = lstFiles.Items.Count
        Dim itemSelected As Boolean = (lstFiles.SelectedIndex > -1)

        lblCount.Text = "Count = " & FormatNumber(itemCount, 0)
        btnMerge.Enabled = (itemCount > 1)

        btnClear.Enabled = (itemCount > 0)
        btnCopy.Enabled = (itemCount > 0)
        btnPrint.Enabled = (itemCount > 0)
        btnMailbox.Enabled = itemSelected
        btnRemove.Enabled = itemSelected
        btnSave.Enabled = itemSelected

    End Sub

    ''' <summary>
    ''' A full path already in _fileList is silently ignored. A file with the same name from a
    ''' different folder is refused with a message, because the other handlers look up paths by name
    ''' and could not tell the two files apart.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click

        Dim fullFileName As String = ""
        Dim fileName As String = ""

        Try
            fullFileName = gUtils.ShowOpenDialog("Select a PDF File", "*.pdf", "", False)

            If fullFileName.Length > 0 Then
                If Not _fileList.Contains(fullFileName) Then
                    fileName = Path.GetFileName(fullFileName)
                    If Not lstFiles.Items.Contains(fileName) Then
                        _fileList.Add(fullFileName)
                        lstFiles.Items.Add(fileName)
                    Else
                        gUtils.ShowMessage("This file name (" & fileName & ") is already in the list, but resides in" &
                                           " " &
                                           "a different folder/location than the other one. Please rename this " &
                                           "file" &
                                           " before adding it to the list.", "Duplicate File Name")
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            ' Runs after a cancel or an error too, so the buttons always match the list.
            Call ShowMergeCount()
        End Try

    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click

        Dim fileName As String = ""
        Dim ctr As Integer = 0

        Try

            With lstFiles
                If .SelectedIndex > -1 Then
                    fileName = .Items(.SelectedIndex).ToString
                    For ctr = 0 To _fileList.Count - 1
                        ' The separator in the test stops a shown name such as "a.pdf" from
                        ' matching a path that ends in "data.pdf". Only the first match is
                        ' removed.
                        If _fileList(ctr).EndsWith(IO.Path.DirectorySeparatorChar & fileName) Then
                            _fileList.RemoveAt(ctr)
                            Exit For
                        End If
                    Next
                    ' The shown item is removed even if no stored path matched it.
                    .Items.RemoveAt(.SelectedIndex)
                End If
            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            Call ShowMergeCount()
        End Try

    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click

        Try

            If gUtils.ShowQuestion("Are you sure you want to clear the list?", "Clear Files?") Then
                ' Both collections are cleared together so they stay in step.
                lstFiles.Items.Clear()
                _fileList.Clear()
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            Call ShowMergeCount()
        End Try

    End Sub

    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click
        MoveItemUpOrDown(True)
    End Sub

    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click
        MoveItemUpOrDown(False)
    End Sub

    ''' <summary>
    ''' Only lstFiles is reordered and _fileList keeps its order. Merging and the printed or copied
    ''' summary walk lstFiles and look up each path, so this display order decides the order of the
    ''' files. Moving up needs an index above 0. Moving down needs a selection that is not the last
    ''' item. For example, moving index 2 up swaps items 1 and 2.
    ''' </summary>
    Private Sub MoveItemUpOrDown(ByVal moveUp As Boolean)

        'Moving item up or down within the ListBox
        Dim curItem As String = ""
        Dim newItem As String = ""

        Try

            With lstFiles
                Dim idx As Integer = .SelectedIndex

                If moveUp Then
                    If idx > 0 Then 'Move up one
                        curItem = .Items(idx).ToString
                        newItem = .Items(idx - 1).ToString
                        .Items(idx) = newItem
                        .Items(idx - 1) = curItem
                        ' Reselecting the moved item at its new position lets repeated clicks keep
                        ' moving the same file.
                        .SelectedIndex = idx - 1
                    End If
                Else
                    If idx > -1 AndAlso idx < .Items.Count - 1 Then 'Move down one
                        curItem = .Items(idx).ToString
                        newItem = .Items(idx + 1).ToString
                        .Items(idx) = newItem
                        .Items(idx + 1) = curItem
                        .SelectedIndex = idx + 1
                    End If
                End If

            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click

        Dim data As String = ""

        Try

            data = CurrentInformation()

            ' CurrentInformation returns an empty string for an empty list, so nothing is copied
            ' and no message appears.
            If data.Length > 0 Then
                My.Computer.Clipboard.SetText(data)
                Beep()
                gUtils.ShowMessage("This information is on the Windows Clipboard.", "Data Copied!")
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click

        Dim data As String = ""
        Dim title As String = "PDF File Merger"

        Try

            data = CurrentInformation()

            If data.Length > 0 Then
                ' A fixed-width font keeps the dash lines the same width as the title line between
                ' them.
                Dim fnt As New Drawing.Font("Courier New", 9, FontStyle.Regular)
                gPrintText.PrintText(data, fnt, False, "", title, 0, 0)
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Builds a text summary: a 26-character title between two dash lines of the same length, then
    ''' one full path per line in list order. A shown name with no matching path adds no line. An
    ''' empty list or an error gives an empty string.
    ''' </summary>
    Private Function CurrentInformation() As String

        Dim returnVal As String = ""
        Dim data As String = ""
        Dim header As String = ""
        Dim dataFile As String = ""
        Dim dataFilePath As String = ""
        Dim ctr As Integer = 0
        Dim ctrData As Integer = 0

        Try

            With lstFiles
                If .Items.Count > 0 Then
                    header = StrDup("<<<   PDF File Merge   >>>".Length, "-")

                    For ctr = 0 To .Items.Count - 1
                        dataFile = .Items(ctr).ToString
                        For ctrData = 0 To _fileList.Count - 1
                            dataFilePath = _fileList(ctrData)
                            If dataFilePath.EndsWith(IO.Path.DirectorySeparatorChar & dataFile) Then
                                data &= dataFilePath & vbCrLf
                                Exit For
                            End If
                        Next
                    Next

                    data = header & vbCrLf &
                           "<<<   PDF File Merge   >>>" & vbCrLf &
                           header & vbCrLf & vbCrLf &
                           data & vbCrLf
                End If
            End With

            returnVal = data

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return returnVal

    End Function

    ''' <summary>
    ''' A click can change the selection, which enables or disables Mailbox, Remove and Save.
    ''' </summary>
    Private Sub lstFiles_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstFiles.MouseClick
        On Error Resume Next
        Call ShowMergeCount()
    End Sub

    Private Sub lstFiles_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstFiles.DoubleClick
        Call OpenOrSaveFile(True)
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Call OpenOrSaveFile(False)
    End Sub

    ''' <summary>
    ''' Double-clicking opens the selected file with its associated program. Save copies it to a
    ''' path chosen in a dialog. File.Copy is called without overwrite, so it throws when the target
    ''' exists, and that exception is logged by the Catch.
    ''' </summary>
    Private Sub OpenOrSaveFile(ByVal openFile As Boolean)

        Dim fullFileName As String = ""
        Dim fileName As String = ""
        Dim ctr As Integer = 0

        Try

            With lstFiles
                If .SelectedIndex > -1 Then
                    fileName = .SelectedItem.ToString
                    For ctr = 0 To _fileList.Count - 1
                        fullFileName = _fileList(ctr)
                        If fullFileName.EndsWith(IO.Path.DirectorySeparatorChar & fileName) Then

                            If openFile Then
                                'Open the file
                                gUtils.LaunchFile(fullFileName, 0, 0)
                            Else
                                'Save the file as
                                Dim newFilename As String = gUtils.ShowSaveDialog("Save File As...",
                                                                                  "*.pdf",
                                                                                  fullFileName,
                                                                                  fileName, True, "")
                                If newFilename.Length > 0 Then
                                    File.Copy(fullFileName, newFilename)
                                End If
                            End If

                            Exit For
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Passes the full path of the selected file, not its shown name, to gApp.AddFileToMailbox.
    ''' </summary>
    Private Sub btnMailbox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMailbox.Click

        Dim fullFileName As String = ""
        Dim fileName As String = ""
        Dim ctr As Integer = 0

        Try

            With lstFiles
                If .SelectedIndex > -1 Then
                    fileName = .SelectedItem.ToString
                    For ctr = 0 To _fileList.Count - 1
                        fullFileName = _fileList(ctr)
                        If fullFileName.EndsWith(IO.Path.DirectorySeparatorChar & fileName) Then
                            gApp.AddFileToMailbox(fullFileName)
                            Exit For
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    Private Sub btnMerge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMerge.Click
        Call MergeFiles()
    End Sub

    ''' <summary>
    ''' Asks for confirmation and an output path, collects full paths in the order shown in the
    ''' list, and passes them to gPDFUtils.CombineFiles. When that returns True and the output
    ''' exists, the merged file is added to the list if chkAdd is checked and its name is not
    ''' already shown. It is then opened if chkOpen is checked, or a beep is sounded instead. A
    ''' False result from CombineFiles shows nothing here.
    ''' </summary>
    Private Sub MergeFiles()

        Dim fullFileNames As ArrayList = New ArrayList
        Dim fileName As String = ""
        Dim newFilename As String = ""
        Dim ctr As Integer = 0
        Dim ctrAdd As Integer = 0

        Try

            If lstFiles.Items.Count > 0 Then
                If gUtils.ShowQuestion("Ready to merge these files?", "Merge Files?") Then
                    newFilename = gUtils.ShowSaveDialog("Save Merged File As...", "*.pdf", "", "", True, "")
                    If newFilename.Length > 0 Then
                        ' The list's display order, as set with the up and down buttons, becomes
                        ' the order in which the files are merged.
                        For ctr = 0 To lstFiles.Items.Count - 1
                            fileName = lstFiles.Items(ctr).ToString
                            For ctrAdd = 0 To _fileList.Count - 1
                                Dim filePath As String = _fileList(ctrAdd)
                                If filePath.EndsWith(IO.Path.DirectorySeparatorChar & fileName) Then
                                    fullFileNames.Add(filePath)
                                    Exit For
                                End If
                            Next
                        Next

                        If gPDFUtils.CombineFiles(fullFileNames, newFilename) Then
                            If File.Exists(newFilename) Then
                                fileName = Path.GetFileName(newFilename)
                                If Not lstFiles.Items.Contains(fileName) Then
                                    If chkAdd.Checked Then
                                        _fileList.Add(newFilename)
                                        lstFiles.Items.Add(fileName)
                                    End If
                                End If
                                If chkOpen.Checked Then
                                    gUtils.LaunchFile(newFilename, 0, 0)
                                Else
                                    Beep()
                                End If
                            Else
                                gUtils.ShowMessage("The Merge was not successfully completed.", "Unknown Error")
                            End If
                        End If

                    End If
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            ' Runs after a cancel or an error too, so the count and buttons are refreshed whatever
            ' happens.
            fullFileNames = Nothing
            Call ShowMergeCount()
        End Try

    End Sub

    ''' <summary>
    ''' Switches the dark end of the gradient between white and the preference color. Refresh
    ''' repaints the control through PaintBackground.
    ''' </summary>
    Private Sub btnColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnColor.Click

        On Error Resume Next
        If _backcolorDark = gPrefs.PrefsFormBackColor Then
            _backcolorDark = Color.White
        Else
            _backcolorDark = gPrefs.PrefsFormBackColor
        End If
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Fills the client area with a gradient running from _backcolorDark at the left edge to
    ''' _backcolorLight at Me.Width. On Error Resume Next keeps a painting failure from raising an
    ''' error while the control paints.
    ''' </summary>
    Private Sub PaintBackground(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs
                               ) Handles Me.Paint

        On Error Resume Next

        Dim g As Graphics = e.Graphics
        Dim gradientBrush As LinearGradientBrush = New LinearGradientBrush _
            (New Point(0, 0), New Point(Me.Width, 0), _backcolorDark, _backcolorLight)

        g.FillRectangle(gradientBrush, Me.ClientRectangle)
        gradientBrush.Dispose()

    End Sub

    ''' <summary>
    ''' The gradient's end point depends on Width, so the control is repainted whenever its size
    ''' changes.
    ''' </summary>
    Private Sub Me_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        On Error Resume Next
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Applies a new preference color only while the dark color is not white. For example, after
    ''' the color button has switched to white, a change in preferences leaves the control white
    ''' until the button is clicked again.
    ''' </summary>
    Friend Sub SetBackgroundColor(ByVal formBackColor As Color)

        On Error Resume Next
        If Not _backcolorDark = Color.White Then
            _backcolorDark = formBackColor
            Me.Refresh()
        End If

    End Sub

End Class
