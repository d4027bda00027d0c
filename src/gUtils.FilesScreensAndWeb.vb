' Builds and cleans file paths, saves and restores window placement, and wraps a few web, drive
' and system-report helpers, all as shared members of gUtils. Temp paths come from
' GetTempDirectory, and CleanupTempFiles with DeleteTempFile later empties that same folder.
' LocateMe and LocateMeSave form a pair: LocateMeSave writes Top, Left, Maximize, Height and Width
' settings under a key, and LocateMe reads that key back. LocateMe uses AmIOnThePrimaryScreen and
' MoveToPrimaryScreen to pull a form back onto the primary monitor. The two report routines gather
' data, write a file, and open it with LaunchFile.
Imports System.IO

Partial Friend NotInheritable Class gUtils

#Region "File Path Stuff"
   ' ########################################################################################
   Friend Shared Function CreateTempDirTempFile(Optional fileExt As String = "",
                                                Optional fileName As String = "",
                                                Optional subFolderName As String = "") As String
      ' Returns a path that does not exist yet, made unique with a numeric suffix. For fileName
      ' "report.csv" and fileExt "csv", the result is "report.csv" in the temp folder, or
      ' "report_1.csv", "report_2.csv" and so on if those names are taken.
      Dim tmpFile As String = ""
      Dim tmpDir As String = GetTempDirectory()
      Dim rv As Integer = 0

      Try
         ' The subfolder is added before the existence check, so a missing subfolder is created
         ' along with the path.
         If subFolderName.Length > 0 Then tmpDir &= subFolderName & "\"

         If Not Directory.Exists(tmpDir) Then Directory.CreateDirectory(tmpDir)
         If fileExt.Length > 0 Then
            If Not fileExt.StartsWith(".") Then fileExt = "." & fileExt
         End If

         ' With no name given, the name is the first 8 hex characters of a new GUID. The default
         ' extension applies only in this branch, so a caller-supplied name with no extension gets
         ' none.
         If fileName.Length = 0 Then
            Dim uId As String = CreateUniqueID()
            If fileExt.Length = 0 Then fileExt = _defaultTempFileExt
            fileName = uId.Substring(0, 8)
         Else
            ' Make sure fileName doesn't include a file path
            If fileName.Contains(":\") Then fileName = Path.GetFileNameWithoutExtension(fileName)
         End If

         ' When fileExt is empty, EndsWith("") is true, so the name is used as given and the
         ' suffix logic below works with an empty extension.
         If fileName.ToLower.EndsWith(fileExt.ToLower) Then
            tmpFile = tmpDir & fileName
            ' The extension is taken from the name itself, so its original case is kept, for
            ' example ".CSV" when the name was "data.CSV".
            fileExt = fileName.Substring(fileName.Length - fileExt.Length)
            fileName = fileName.Substring(0, fileName.Length - fileExt.Length)
         Else
            tmpFile = tmpDir & fileName & fileExt
         End If

         While File.Exists(tmpFile)
            rv += 1
            tmpFile = tmpDir & fileName & "_" & rv.ToString & fileExt
         End While

      Catch ex As Exception
         ' On failure the method still returns whatever path was built so far, which may be empty.
         WriteToLog(ex, True, "")

      End Try

      Return tmpFile

   End Function

   Friend Shared Function ApplicationPath() As String
      On Error Resume Next
      ' Errors are ignored here, and the path always ends with a backslash so callers can append
      ' file names directly.
      Dim retApp As String = My.Application.Info.DirectoryPath
      If Not retApp.EndsWith("\") Then
         retApp = retApp & "\"
      End If
      Return retApp
   End Function

   Friend Shared Function DesktopFolderPath() As String
      Return System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory) & "\"
   End Function

   ''' <summary>
   ''' Tests writability by creating tmp.txt in the folder. If tmp.txt already exists, nothing is
   ''' written and the result is True. The test file is left in place afterwards.
   ''' </summary>
   Friend Shared Function PathIsWriteable(thisDirectory As String) As Boolean
      Dim retVal As Boolean = False
      Dim stdFile As String = "tmp.txt"

      Try
         If Not thisDirectory.EndsWith("\") Then
            stdFile = thisDirectory & "\" & stdFile
         Else
            stdFile = thisDirectory & stdFile
         End If

         If Not File.Exists(stdFile) Then
            ' Any failure to create the file, such as access denied or a missing folder, is caught
            ' and gives False.
            File.WriteAllText(stdFile, "-----------")
         End If

         retVal = File.Exists(stdFile)

      Catch ex As Exception
         retVal = False
      End Try

      Return retVal
   End Function

   ''' <summary>
   ''' Deletes files in the temp folder, or in otherFolder if that folder exists, and in its
   ''' subfolders. Files ending in .bmp are kept unless deleteBMPFiles is set. On Error Resume Next
   ''' lets the sweep continue past locked files and folders.
   ''' </summary>
   Friend Shared Sub CleanupTempFiles(Optional otherFolder As String = "",
                                      Optional deleteBMPFiles As Boolean = False)
      On Error Resume Next

      Dim tmpSpec As String = GetTempDirectory()
      Dim ix As Integer = 0

      If otherFolder.Length > 0 Then
         If Directory.Exists(otherFolder) Then tmpSpec = otherFolder
      End If
      Dim tmpFiles As String() = Directory.GetFiles(tmpSpec)

      If tmpFiles.Length > 0 Then
         ' Each file goes through DeleteTempFile, which also skips "~$" files and files that have
         ' a "~$" companion.
         For ix = 0 To tmpFiles.GetUpperBound(0)
            If tmpFiles(ix).Length > 0 Then
               If Not tmpFiles(ix).ToLower.EndsWith(".bmp") _
                  Or deleteBMPFiles Then
                  DeleteTempFile(tmpFiles(ix))
               End If
            End If
         Next
      End If

      ix = 0
      Dim subDirs As String() = Directory.GetDirectories(tmpSpec)
      If subDirs IsNot Nothing Then
         ' A subfolder with no subfolders of its own is emptied and then deleted if no files
         ' remain in it.
         For ix = 0 To subDirs.GetUpperBound(0)
            tmpFiles = Directory.GetFiles(subDirs(ix))
            If tmpFiles IsNot Nothing Then
               For ix2 As Integer = 0 To tmpFiles.GetUpperBound(0)
                  If Not tmpFiles(ix2).ToLower.EndsWith(".bmp") _
                     Or deleteBMPFiles Then
                     DeleteTempFile(tmpFiles(ix2))
                  End If
               Next
            End If
            Dim deleteDirFlag As Boolean = True
            Dim subSubDirs As String() = Directory.GetDirectories(subDirs(ix))
            If subSubDirs IsNot Nothing Then
               If subSubDirs.Length > 0 Then
                  ' A subfolder that has its own subfolders is cleaned recursively with
                  ' deleteBMPFiles set to False, and the subfolder itself is kept.
                  CleanupTempFiles(subDirs(ix), False)
                  deleteDirFlag = False
               End If
            End If
            If deleteDirFlag Then
               If Directory.Exists(subDirs(ix)) Then
                  Dim tmp As String() = Directory.GetFiles(subDirs(ix))
                  If tmp Is Nothing Then
                     Directory.Delete(subDirs(ix))
                  Else
                     If tmp.Length = 0 Then
                        Directory.Delete(subDirs(ix))
                     End If
                  End If
               End If
            End If
         Next
      End If

      tmpFiles = Nothing

   End Sub

   ''' <summary>
   ''' Never deletes a file whose name starts with "~$". It also skips any file that has a "~$"
   ''' sibling: for "doc.docx", the presence of "~$doc.docx" in the same folder means the file is
   ''' left alone.
   ''' </summary>
   Private Shared Sub DeleteTempFile(fileName As String)
      On Error Resume Next
      If File.Exists(fileName) Then
         Dim tmpFile As String = Path.GetFileName(fileName)
         If Not tmpFile.StartsWith("~$") Then
            tmpFile = fileName.Replace(tmpFile, "~$" & tmpFile)
            If Not File.Exists(tmpFile) Then File.Delete(fileName)
         End If
      End If

   End Sub

   ''' <summary>
   ''' Returns the first free numbered variant of a path without touching the original. "C:\a\b.txt"
   ''' gives "C:\a\b_1.txt", then "b_2.txt" and so on. A path with no extension gets only the
   ''' suffix. On error, an empty string is returned.
   ''' </summary>
   Friend Shared Function FileNameArchive(origFilePath As String) As String
      Dim archiveFileName As String = origFilePath
      Dim origFileExt As String = Path.GetExtension(origFilePath)
      Dim fileName As String = origFilePath.Substring(0,
               origFilePath.Length - origFileExt.Length)
      Dim outFileNm As String = ""
      Dim intFile As Integer = 1
      Try
         outFileNm = fileName & "_1" & origFileExt
         While File.Exists(outFileNm)
            intFile += 1
            outFileNm = fileName & "_" & intFile.ToString & origFileExt
         End While
         archiveFileName = outFileNm
      Catch ex As Exception
         WriteToLog(ex, False, "")
         archiveFileName = ""
      End Try
      Return archiveFileName
   End Function

   ''' <summary>
   ''' Empties a folder but leaves the folder itself. In the top folder, files ending in .dat or
   ''' .bmp are kept.
   ''' </summary>
   Friend Shared Sub DeleteDirectoryContents(dirPath As String)
      ' ----------------------------------------------------------------------------------
      ' 02/08/2018 Add logic to exclude *.dat and *.bmp files
      '            *.dat files are created/locked by QuickBooks
      '            The *.bmp images were a result of some diagnostics
      ' ----------------------------------------------------------------------------------
      Dim fileList As String() = Nothing
      Dim fileSpec As String = ""
      Dim dirSpec As String = ""

      Dim ix As Integer = 0

      Try
         If dirPath.Length > 0 Then
            If Directory.Exists(dirPath) Then
               fileList = Directory.GetFiles(dirPath)
               If fileList IsNot Nothing Then
                  For ix = 0 To fileList.GetUpperBound(0)
                     fileSpec = fileList(ix).ToLower
                     If fileSpec.Length > 0 Then
                        If Not fileSpec.EndsWith(".dat") Then
                           If Not fileSpec.EndsWith(".bmp") Then
                              ' The lower-cased path is used for deletion; Windows file names are
                              ' case-insensitive, so the same file is removed.
                              File.Delete(fileSpec)
                           End If
                        End If
                     End If
                  Next
               End If
               fileList = Directory.GetDirectories(dirPath)
               If fileList IsNot Nothing Then
                  For ix = 0 To fileList.GetUpperBound(0)
                     If fileList(ix) IsNot Nothing Then
                        dirSpec = fileList(ix).ToString
                        If dirSpec.Length > 0 Then
                           ' Each subfolder is first emptied by the same rules, and then
                           ' DeleteFolder removes it with whatever remains in it, ignoring errors.
                           DeleteDirectoryContents(dirSpec)
                           DeleteFolder(dirSpec)
                        End If
                     End If
                  Next
               End If
            End If
         End If

      Catch ex As Exception
         ' An error stops the remaining work in this call. Files already deleted stay deleted.
         WriteErrorLog("DeleteDirectoryContents Error (PTH: " & dirPath &
            ")" & vbNewLine & ex.Message, ex.ToString, False)

      Finally
         fileList = Nothing

      End Try

   End Sub

   Friend Shared Sub DeleteFolder(strPath As String)
      On Error Resume Next
      Dim di As New DirectoryInfo(strPath)
      ' Delete(True) removes the folder and everything under it. On Error Resume Next swallows
      ' failures such as a missing folder or locked files.
      di.Delete(True)
   End Sub

   Friend Shared Function WriteBinaryFile(fileName As String, ByRef bAry As Byte()) As Boolean
      Dim retFlag As Boolean = True
      Try
         ' The third argument False overwrites any existing file instead of appending. Failures
         ' are logged and give False.
         My.Computer.FileSystem.WriteAllBytes(fileName, bAry, False)
      Catch ex As Exception
         retFlag = False
         WriteToLog(ex, False, "")
      End Try
      Return retFlag
   End Function

   ''' <summary>
   ''' Builds a sorted report of every file under a folder the user picks, with size and timestamps
   ''' for each. The report is exported and then opened.
   ''' </summary>
   Friend Shared Sub ReadFileInfoInFolder(Optional showMessages As Boolean = True)
      Dim dirName As String = ""
      Dim userFiles As String() = Nothing
      Dim userDirs As New ArrayList
      Dim allFolders As New ArrayList
      Dim ix As Integer = 0
      Dim ix2 As Integer = 0
      Try
         If showMessages Then
            Dim queryMsg As String = "This utility reads file names and folders within a" &
               " folder you select, including" & vbNewLine & vbNewLine &
               "     -- File Size" & vbNewLine &
               "     -- Date Created" & vbNewLine &
               "     -- Date Last Modified " & vbNewLine &
               "     -- Date Last Accessed." & vbNewLine & vbNewLine &
               "Do you want to proceed?"
            If Not ShowQuestion(queryMsg,
                  "Create File Information Report?") Then Exit Sub
         End If

         dirName = ShowOpenFolder("Open Folder", "")
         If dirName.Length > 0 Then
            Dim startDirectory As String = dirName
            allFolders.Clear()
            ' userDirs gets the chosen folder and every nested folder. allFolders, despite its
            ' name, collects full file paths, with duplicates skipped.
            If ReadDirectoryAndSubFolders(userDirs, dirName, True) Then
               For ix = 0 To userDirs.Count - 1
                  If userDirs(ix).ToString.Length > 0 Then
                     userFiles = Directory.GetFiles(userDirs(ix).ToString)
                     If userFiles IsNot Nothing Then
                        For ix2 = 0 To userFiles.GetUpperBound(0)
                           If userFiles(ix2).Length > 0 Then
                              If Not allFolders.Contains(userFiles(ix2)) Then
                                 allFolders.Add(userFiles(ix2))
                              End If
                           End If
                        Next
                     End If
                  End If
               Next
               If allFolders.Count > 0 Then
                  ' ArrayList.Sort orders the full paths as strings, so files are grouped by
                  ' folder and Item_No follows that order.
                  allFolders.Sort()

                  Dim colNames As String() =
                     "Item_No|Folder_Name|File_Name|File_Size|Date_Created|Date_Last_Modified|Date_Last_Accessed".Split("|"c)
                  Dim colTypes As String() =
                     "INT|VARCHAR|VARCHAR|INT|VARCHAR|VARCHAR|VARCHAR".Split("|"c)

                  ' Column names and types are matched by position. Each name must appear in the
                  ' same slot as its type, and the row assignments below use these exact names.
                  Dim userData As DataTable =
                        CreateEmptyTable(colNames, colTypes, "FileInfo", False)

                  If userData IsNot Nothing Then
                     For ix = 0 To allFolders.Count - 1
                        Dim thisRow As DataRow = userData.NewRow()
                        thisRow("Item_No") = ix + 1
                        Dim dirNm As String = Path.GetDirectoryName(CStr(allFolders(ix)))

                        thisRow("Folder_Name") = dirNm
                        thisRow("File_Name") = Path.GetFileName(CStr(allFolders(ix)))

                        Dim fInfo As FileInfo = New FileInfo(allFolders(ix).ToString)
                        thisRow("File_Size") = fInfo.Length

                        ' Dates use the current culture's short date and time formats, joined by a
                        ' space.
                        thisRow("Date_Created") = fInfo.CreationTime.ToShortDateString & " " &
                           fInfo.CreationTime.ToShortTimeString
                        thisRow("Date_Last_Modified") = fInfo.LastWriteTime.ToShortDateString & " " &
                           fInfo.LastWriteTime.ToShortTimeString
                        thisRow("Date_Last_Accessed") = fInfo.LastAccessTime.ToShortDateString & " " &
                           fInfo.LastAccessTime.ToShortTimeString

                        userData.Rows.Add(thisRow)
                     Next

                     Dim startFile As String = ""
                     Dim rows As Integer = 0
                     ' startFile starts empty. The report is launched only when rows were exported
                     ' and a file exists at startFile after the call.
                     rows = ExportData(userData, startFile, False, False, True, "")
                     If rows > 0 And File.Exists(startFile) Then
                        WriteErrorLog(rows.ToString & " items exported" &
                           " for selected search criteria", "", False)
                        LaunchFile(startFile, 0, 0)
                     End If

                  End If
               End If
            End If
         End If

      Catch ex As Exception
         WriteErrorLog("ReadFileInfoInFolder" & vbNewLine & ex.Message,
            ex.ToString, showMessages)
      Finally
         userFiles = Nothing
         userDirs.Clear()
         allFolders.Clear()
      End Try
   End Sub

   ''' <summary>
   ''' Adds startDirectory and, if requested, every folder below it to dirList, depth-first, parents
   ''' before children. The Contains checks keep each folder once, even when dirList already holds
   ''' entries from earlier calls.
   ''' </summary>
   Friend Shared Function ReadDirectoryAndSubFolders(ByRef dirList As ArrayList,
                                                     startDirectory As String,
                                                     searchSubFolders As Boolean) As Boolean
      Dim retFlag As Boolean = True
      Dim dirName As String = ""
      Dim ix As Integer = 0
      Dim ix2 As Integer = 0
      Try
         dirName = CheckSeparator(startDirectory)
         If Directory.Exists(dirName) Then
            If Not dirList.Contains(dirName) Then
               dirList.Add(dirName)
            End If

            If searchSubFolders Then
               Dim subFolders As String() = Directory.GetDirectories(dirName)

               ' A subfolder is added before the recursive call. The child's own Contains check
               ' then stops it from adding itself again.
               For ix2 = 0 To subFolders.GetUpperBound(0)
                  dirName = CheckSeparator(subFolders(ix2))
                  If Not dirList.Contains(dirName) Then
                     dirList.Add(dirName)
                     ' The result of the recursive call is ignored. A failure deeper down is
                     ' reported by that call's own message, and this call still returns True.
                     ReadDirectoryAndSubFolders(dirList, dirName, searchSubFolders)
                  End If
               Next
            End If
         End If

      Catch ex As Exception
         retFlag = False
         WriteErrorLog("ReadDirectoryAndSubFolders Failed" & vbNewLine &
            ex.Message, ex.ToString, True)
      End Try

      Return retFlag
   End Function

#End Region

#Region "Screen related functions"

   ''' <summary>
   ''' Restores a form's size, position and maximized state from settings saved by LocateMeSave
   ''' under the form name, or under altKey when one is given. When showMe is set, the form is
   ''' hidden during the changes and shown at the end. Without saved values, the position is 10,10.
   ''' </summary>
   Friend Shared Sub LocateMe(ByRef fDlg As Form,
                              Optional showMe As Boolean = True,
                              Optional altKey As String = "",
                              Optional maximizeByDefault As Boolean = False,
                              Optional openOnPrimaryScreen As Boolean = False)
      ' ----------------------------------------------------------------------------------
      ' 01/15/2018 Change logic to apply MinimumSize to form location,
      '            when setting max height and width for a sizable dialog
      ' ----------------------------------------------------------------------------------
      Dim dName As String = fDlg.Name
      Dim iLeft As Integer = 10
      Dim iTop As Integer = 10
      Dim iHeight As Integer = fDlg.Height
      Dim iWidth As Integer = fDlg.Width
      Dim sVal As String = ""

      Try
         If altKey.Length > 0 Then dName = altKey
         If showMe Then fDlg.Hide()
         fDlg.WindowState = FormWindowState.Normal

         ' Only sizable border styles, including SizableToolWindow, have their size restored. A
         ' stored value must be a positive number, and it is raised to MinimumSize when that is
         ' set.
         If fDlg.FormBorderStyle.ToString.Contains("Sizable") Then
            sVal = ReadSetting(dName, "Height", False)
            If sVal.Length > 0 Then
               If IsNumeric(sVal) Then
                  If CInt(sVal) > 0 Then
                     iHeight = CInt(sVal)
                  End If
               End If
            End If

            sVal = ReadSetting(dName, "Width", False)
            If sVal.Length > 0 Then
               If IsNumeric(sVal) Then
                  If CInt(sVal) > 0 Then
                     iWidth = CInt(sVal)
                  End If
               End If
            End If

            If fDlg.MinimumSize.Height > 0 Then
               If iHeight < fDlg.MinimumSize.Height Then
                  iHeight = fDlg.MinimumSize.Height
               End If
            End If

            If fDlg.MinimumSize.Width > 0 Then
               If iWidth < fDlg.MinimumSize.Width Then
                  iWidth = fDlg.MinimumSize.Width
               End If
            End If

            fDlg.Size = New System.Drawing.Size(iWidth, iHeight)
         End If

         ' Top and Left accept any numeric value, including negatives, so positions on monitors
         ' left of or above the primary one are kept.
         sVal = ReadSetting(dName, "Top", False)
         If sVal.Length > 0 Then
            If IsNumeric(sVal) Then
               iTop = CInt(sVal)
            End If
         End If

         sVal = ReadSetting(dName, "Left", False)
         If sVal.Length > 0 Then
            If IsNumeric(sVal) Then
               iLeft = CInt(sVal)
            End If
         End If

         fDlg.Location = New Point(iLeft, iTop)
         If openOnPrimaryScreen Then
            ' The saved position may fall on a monitor that is no longer attached. The check tests
            ' only the top-left corner, and a form found off the primary screen is centered there.
            If Not AmIOnThePrimaryScreen(fDlg) Then
               Dim primaryRec As New Rectangle
               MoveToPrimaryScreen(primaryRec, fDlg)
            End If
         End If

         sVal = ReadSetting(dName, "Maximize", False)
         ' "1" maximizes. A missing setting maximizes only when maximizeByDefault is true, and any
         ' other stored value leaves the form normal.
         If sVal = "1" Or (sVal.Length = 0 And maximizeByDefault) Then
            fDlg.WindowState = FormWindowState.Maximized
         End If
         If showMe Then fDlg.Show()

      Catch ex As Exception
         WriteToLog(ex, False, "")
      End Try
   End Sub

   ''' <summary>
   ''' Saves what LocateMe reads back, under the same key rules. For a minimized form, RestoreBounds
   ''' supplies the position, since a minimized form's own Bounds do not give the on-screen
   ''' location.
   ''' </summary>
   Friend Shared Sub LocateMeSave(ByRef fDlg As Form, Optional altKey As String = "")
      Dim dName As String = fDlg.Name

      Try
         If altKey.Length > 0 Then dName = altKey
         Dim saveBounds As Rectangle = fDlg.Bounds
         If fDlg.WindowState = FormWindowState.Minimized Then saveBounds = fDlg.RestoreBounds
         SaveSetting(dName, "Top", saveBounds.Top.ToString, False)
         SaveSetting(dName, "Left", saveBounds.Left.ToString, False)

         If fDlg.FormBorderStyle.ToString.Contains("Sizable") Then
            Dim dMax As String = "0"
            ' Minimized is saved as maximized. Height and Width are written only in the normal
            ' state, so the last normal size survives a maximize.
            If fDlg.WindowState = FormWindowState.Maximized Or
               fDlg.WindowState = FormWindowState.Minimized Then
               dMax = "1"
            End If

            SaveSetting(dName, "Maximize", dMax, False)

            If dMax = "0" Then
               SaveSetting(dName, "Height", fDlg.Height.ToString, False)
               SaveSetting(dName, "Width", fDlg.Width.ToString, False)
            End If

         End If

      Catch ex As Exception
         WriteToLog(ex, False, "")

      End Try
   End Sub

   ''' <summary>
   ''' The caller's rectangle receives the primary screen's working area (the screen minus
   ''' taskbars). The form named "fMain" goes to that area's top-left corner, and any other form is
   ''' centered in it.
   ''' </summary>
   Friend Shared Sub MoveToPrimaryScreen(ByRef workRec As Rectangle,
                                         ByRef thisForm As Form)
      ' Purpose:  Find the primary screen then set the incoming Rectangle (workRec)
      '           to the size of the "working area" of the primary screen and
      '           position the form (thisForm) at its default location
      ' Renamed from "GetPrimary" and split function in half 9/24/2017

      Dim allScreens As Screen()
      Dim workWidth As Integer = 0
      Dim workHeight As Integer = 0

      Try
         allScreens = Screen.AllScreens
         For Each sc As Screen In allScreens
            If sc.Primary Then
               workRec = sc.WorkingArea

               If thisForm.Name = "fMain" Then
                  thisForm.Location = workRec.Location
               Else
                  ' Position non-MDI child windows in center of primary screen
                  workWidth = CInt(workRec.X + workRec.Width / 2 - thisForm.Width / 2)
                  workHeight = CInt(workRec.Y + workRec.Height / 2 - thisForm.Height / 2)
                  thisForm.Location = New System.Drawing.Point(workWidth, workHeight)
               End If

               Exit For
            End If
         Next sc

      Catch ex As Exception
         WriteToLog(ex, True, "")

      Finally
         allScreens = Nothing

      End Try
   End Sub

   ''' <summary>
   ''' Moves the form to the top-left of the first non-primary screen in Screen.AllScreens order.
   ''' With a single monitor, neither the form nor workRec changes.
   ''' </summary>
   Friend Shared Sub MoveToNonPrimaryScreen(ByRef workRec As Rectangle,
                                            ByRef thisForm As Form)
      Dim allScreens As Screen()

      Try
         allScreens = Screen.AllScreens
         For Each sc As Screen In allScreens
            If Not sc.Primary Then
               workRec = sc.WorkingArea
               thisForm.Location = workRec.Location
               Exit For
            End If
         Next sc

      Catch ex As Exception
         WriteToLog(ex, True, "")

      Finally
         allScreens = Nothing

      End Try
   End Sub

   ''' <summary>
   ''' True when the form's top-left corner lies within the primary working area, edges included. A
   ''' form that starts on the primary screen but extends onto another monitor still counts as on
   ''' it.
   ''' </summary>
   Friend Shared Function AmIOnThePrimaryScreen(ByRef thisForm As Form) As Boolean
      Dim retFlag As Boolean = False
      Dim allScreens As Screen()
      Dim workRec As New Rectangle

      Try
         allScreens = Screen.AllScreens
         For Each sc As Screen In allScreens
            If sc.Primary Then
               workRec = sc.WorkingArea
               If thisForm.Location.X >= workRec.Location.X _
                     And thisForm.Location.X <= workRec.Right _
                  And thisForm.Location.Y >= workRec.Location.Y _
                     And thisForm.Location.Y <= workRec.Bottom Then
                  retFlag = True
                  Exit For
               End If
            End If
         Next sc

      Catch ex As Exception
         WriteToLog(ex, True, "")
      Finally
         allScreens = Nothing

      End Try

      Return retFlag
   End Function

#End Region

#Region "Web and drive functions"

   ''' <summary>
   ''' An empty URL returns True without downloading. Otherwise, any old local file is deleted
   ''' first, so the File.Exists check afterwards reflects only this download. Errors give False and
   ''' are not logged.
   ''' </summary>
   Friend Shared Function DownloadFileFromWeb(webFilePath As String, localFilePath As String) As Boolean
      Dim retFlag As Boolean = True
      Try
         If webFilePath.Length > 0 Then
            If File.Exists(localFilePath) Then File.Delete(localFilePath)
            My.Computer.Network.DownloadFile(webFilePath, localFilePath)
            retFlag = File.Exists(localFilePath)
         End If

      Catch ex As Exception
         retFlag = False
      End Try

      Return retFlag
   End Function

   Friend Shared Function URLFromPath(filePath As String) As String
      Dim retUrl As String = ""
      ' CreateShortcut on WScript.Shell loads an existing shortcut file, so TargetPath gives the
      ' link's target, such as the URL of a .url file. Late binding is used because the COM object
      ' has no compiled type here.
      Dim shortcut As Object = CreateObject("WScript.Shell")
      Dim oLink As Object = Nothing
      Try
         If filePath.Length > 0 Then
            If shortcut IsNot Nothing Then
               oLink = shortcut.CreateShortcut(filePath)
               retUrl = CStr(oLink.TargetPath)
            End If
         End If
      Catch ex As Exception
         WriteToLog(ex, False, "")
      Finally
         shortcut = Nothing
         oLink = Nothing
      End Try
      Return retUrl
   End Function

   Friend Shared Sub OpenWebSite(webUrl As String)
      Try
         If webUrl.Length > 0 Then
            If Not webUrl.ToLower.StartsWith("http") Then
               If Not webUrl.ToLower.StartsWith("ftp") Then
                  webUrl = "http://" & webUrl
               End If
            End If
            ' Process.Start opens the URL with its default handler. It can return Nothing, which
            ' the null-conditional call allows for.
            Process.Start(webUrl)?.Dispose()
         End If
      Catch ex As Exception
         WriteToLog(ex, True, "")
      End Try
   End Sub

   Friend Shared Function TextIsWebsite(thisText As String) As Boolean
      Dim retFlag As Boolean = False
      Try
         thisText = thisText.ToLower
         If thisText.StartsWith("https://") Or
            thisText.StartsWith("http://") Or
            thisText.StartsWith("ftp://") Or
            thisText.Contains("www.") Then
            retFlag = True
         End If
      Catch ex As Exception
         retFlag = False
         WriteToLog(ex, True, "")
      End Try
      Return retFlag
   End Function

   Friend Shared Function CreateUniqueID() As String
      ' Gives 32 uppercase hexadecimal characters with the hyphens removed.
      Dim uidValue As String = Guid.NewGuid.ToString.ToUpper
      Return uidValue.Replace("-", "")

   End Function

   Friend Shared Function UserFolderPath() As String
      ' ----------------------------------------------------------------------------------
      ' 04/26/2018 Add logic to call function to check for removeable drive
      ' ----------------------------------------------------------------------------------
      On Error Resume Next
      Dim retPath As String = ""
      Dim appTitle As String = My.Application.Info.Title

      ' When the program runs from a removable drive, the user folder is kept next to it, so the
      ' data travels with the drive. Otherwise, it goes under the documents folder. Either path
      ' ends with a backslash.
      If IsDriveRemoveable(My.Application.Info.DirectoryPath) Then
         retPath = My.Application.Info.DirectoryPath & "\" & appTitle & "\"
      Else
         retPath = MyDocumentsFolder() & appTitle & "\"
      End If

      Return retPath
   End Function

   Friend Shared Function IsDriveRemoveable(useThisPath As String) As Boolean
      Dim IsRemovable As Boolean = False

      If useThisPath.Length = 0 Then
         useThisPath = My.Application.Info.DirectoryPath
      End If
      ' Only the first character is compared with drive letters. A UNC path starting with "\"
      ' matches no drive and gives False.
      Dim strDrive As String = useThisPath.Substring(0, 1).ToUpper

      For Each d As DriveInfo In DriveInfo.GetDrives
         Dim thisDrive As String = d.Name.ToString.ToUpper
         thisDrive = thisDrive.Substring(0, 1)
         If strDrive = thisDrive.ToUpper Then
            If d.DriveType = DriveType.Removable Then
               IsRemovable = True
            End If
            ' The search stops at the first drive whose letter matches, whatever its type.
            Exit For
         End If
      Next

      Return IsRemovable
   End Function

#End Region

#Region "Windows Computer Maintenance"
   ' ----------------------------------------------------------------------------------
   ' 10/11/2016 A few modifications
   '            - Update our text file name and path
   '            - Change logic to read application list (installed programs)
   ' ----------------------------------------------------------------------------------
   Friend Shared Sub WriteSystemInfoToFile(showMessages As Boolean, Optional readApplicationList As Boolean = True)
      Const LINE_FEED = vbCrLf
      Dim outputFile As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\SystemInfo.txt"
      Try
         If showMessages Then
            Dim queryMsg As String = "This utility will write the results of scanning your System Information to a text file on your desktop." & LINE_FEED & LINE_FEED &
               "This information can be helpful when troubleshooting an issue or resolving hardware problems." & LINE_FEED & LINE_FEED &
               "Do you want to proceed?"
            If Not ShowQuestion(queryMsg, "Create System Report?") Then Exit Sub
         End If

         ' The old report is deleted first because AppendAllText would otherwise add the new text
         ' after the old.
         If File.Exists(outputFile) Then File.Delete(outputFile)

         Dim retText As String = ReadSystemInfo(showMessages, readApplicationList)
         If retText.Length > 0 Then
            File.AppendAllText(outputFile, retText)
            ' The report is written and opened only when ReadSystemInfo returned text. An empty
            ' result leaves no file behind.
            If File.Exists(outputFile) Then LaunchFile(outputFile, 0, 0)
         End If

      Catch ex As Exception
         WriteToLog(ex, True, "")

      End Try
   End Sub

#End Region
End Class
