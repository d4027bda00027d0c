' Maps file names and extensions to short display labels and to file-dialog filter strings, shows
' a page setup dialog, and resolves the user's desktop, documents and temp folders.
' AbbreviatedFileType and GetFilterFromExtensions both reduce an extension to bare lower-case text
' and choose a result in a Select Case. Input that matches no case falls back to a generic label,
' or is left out of the filter. Most methods log failures through gLogs.WriteToLog and return a
' fallback value instead of raising. The temp-folder methods build on GetTempDirectory, which
' joins UserFolderPath with _defaultTempFolder, while CreateTempDirectoryFolder draws names from
' CreateUniqueID until it finds one that is not already taken.
Imports System.Drawing.Printing
Imports System.IO

Partial Friend NotInheritable Class gUtils

    ''' <summary>
    ''' Returns a display label based on the extension. For example, "C:\Data\Report.DOCX" gives
    ''' ".DOCX", then "DOCX", then "docx", and so "Word Document". An empty name skips the whole If
    ''' and returns "". A name of Nothing throws on .Length, which is caught, so the result is
    ''' "System".
    ''' </summary>
    Friend Shared Function AbbreviatedFileType(ByVal fileName As String) As String
        Dim fileType As String = ""
        Dim fileExt As String = ""

        Try
            If (fileName.Length > 0) Then
                'Get the extension, then strip the extension delimiter
                fileExt = Path.GetExtension(fileName)
                ' GetExtension returns "" when the name has no dotted ending, so such names reach
                ' Case Else below.
                fileExt = fileExt.TrimStart("."c)

                Select Case fileExt.ToLower
                    'Program Files
                    Case "bat"
                        fileType = "Batch File"
                    Case "exe", "msi"
                        fileType = "Application"

                        'Video Files
                    Case "mpg", "mp4", "vid", "avi", "mov", "wmv", "flv", "mkv", "webm"
                        fileType = "Video"

                        'PDF Files
                    Case "pdf"
                        fileType = "PDF File"

                        'Word Documents
                    Case "doc", "docx"
                        fileType = "Word Document"

                        'Excel Worksheets
                    Case "xls", "xlsx"
                        fileType = "Excel Workbook"

                        'Access Databases
                    Case "mdb", "accdb"
                        fileType = "Access Database"

                        'PowerPoint
                    Case "ppt", "pptx", "pps", "ppsx", "potx", "pptm"
                        fileType = "PowerPoint"

                        'SQL CE Files
                    Case "sdf"
                        fileType = "SQL Compact Edition DB"

                        'Text Files
                    Case "txt", "tsv"
                        fileType = "Text"

                    Case "csv"
                        fileType = "Comma-Separated Values"

                        'DBF Files
                    Case "dbf"
                        fileType = "DBF Database"

                    Case "bdf"
                        fileType = "BASIC Database"

                        'XML Files
                    Case "xml"
                        fileType = "XML Document"

                        'Rich-Text files
                    Case "rtf"
                        fileType = "Rich Text File"

                        'Config Files
                    Case "ini"
                        fileType = "Config File"

                        'Backup Files
                    Case "bak"
                        fileType = "Backup"

                        'Image Files (BMPs, JPGs and Others)
                    Case "bmp", "jpg", "jpeg", "gif", "png", "tiff", "wmf", "ico", "webp"
                        fileType = "Image"

                        'Zips
                    Case "zip"
                        fileType = "Zip File"

                        'SQLite Databases
                    Case "sdb"
                        fileType = "SQLite Database"

                        'Pages
                    Case "htm", "mhtml", "html"
                        fileType = "HTML File"

                        'Links
                    Case "url", "com", "org", "gov", "us", "co", "biz", "app", "tv"
                        fileType = "Internet Link"

                        'Exceptions
                    Case "dll"
                        fileType = "System"
                    Case Else
                        If (fileName.Length > 0) Then
                            'Check for No File Extension, which probably means it's a folder or an online link
                            If (fileName.EndsWith("\")) Then
                                fileType = "Folder"
                            ElseIf (fileName.ToLower.StartsWith("http") Or fileName.ToLower.StartsWith("ftp")) Then
                                fileType = "Internet Link"
                            Else
                                fileType = "File"
                            End If
                        Else
                            'Technically, we probably shouldn't be doing anything on a file that doesn't exist at all,
                            ' but the exception catch will return a value with this.
                            fileType = "System"
                        End If
                End Select
            End If
        Catch ex As Exception
            ' Any exception, including a fileName of Nothing, turns into "System", and the error
            ' is logged.
            fileType = "System"
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return fileType
    End Function

    ''' <summary>
    ''' Builds a dialog filter from a pipe-separated extension list by joining, with _delimPipe, the
    ''' filter constant for each recognised entry. For example, "*.pdf|*.docx" becomes "pdf" and
    ''' "docx", which gives _filterPDF &amp; _delimPipe &amp; _filterWord. Unrecognised entries are
    ''' dropped, so if none match the result is "". An empty input string gives _filterAllFiles.
    ''' </summary>
    Private Shared Function GetFilterFromExtensions(ByVal fileExtensions As String) As String
        Dim sDefaultFilter As String = ""
        Dim sExtensions() As String = Nothing
        Dim sCurrentEnding As String = ""
        Dim sCurrentFilter As String = ""

        Dim iCounter As Integer = 0

        Try
            If (fileExtensions.Length > 0) Then
                sExtensions = fileExtensions.Split("|"c)

                For iCounter = 0 To sExtensions.GetUpperBound(0)
                    sCurrentFilter = ""
                    ' Every star and every dot is removed, so "*.tar.gz" becomes "targz" and
                    ' matches nothing. "jpeg" and "webp" also have no case here, even though
                    ' AbbreviatedFileType knows them.
                    sCurrentEnding = sExtensions(iCounter).Replace("*", "")
                    sCurrentEnding = sCurrentEnding.Replace(".", "")

                    Select Case sCurrentEnding.ToLower
                        'PDF Files
                        Case "pdf"
                            sCurrentFilter = _filterPDF

                            'Word Documents
                        Case "doc"
                            sCurrentFilter = _filterWord2010
                        Case "docx"
                            sCurrentFilter = _filterWord

                            'Excel Worksheets
                        Case "xls"
                            sCurrentFilter = _filterExcel2010
                        Case "xlsx"
                            sCurrentFilter = _filterExcel

                            'Access Databases
                        Case "mdb"
                            sCurrentFilter = _filterAccess
                        Case "accdb"
                            sCurrentFilter = _filterAccess7

                            'SQL CE Files
                        Case "sdf"
                            sCurrentFilter = _filterSQLCE

                            'Text Files
                        Case "txt"
                            sCurrentFilter = _filterText
                        Case "tsv"
                            sCurrentFilter = _filterTSV
                        Case "csv"
                            sCurrentFilter = _filterCSV

                            'DBF Files
                        Case "dbf"
                            sCurrentFilter = _filterDBF
                        Case "bdf"
                            sCurrentFilter = _filterBDF

                            'XML Files
                        Case "xml"
                            sCurrentFilter = _filterXML

                            'Rtf Files
                        Case "rtf"
                            sCurrentFilter = _filterRTF

                            'Ini Files
                        Case "ini"
                            sCurrentFilter = _filterINI

                            'Backup Files
                        Case "bak"
                            sCurrentFilter = _filterBAK

                            'Images
                        Case "bmp"
                            sCurrentFilter = _filterBMP
                        Case "jpg"
                            sCurrentFilter = _filterJPG
                        Case "gif"
                            sCurrentFilter = _filterGIF
                        Case "png"
                            sCurrentFilter = _filterPNG
                        Case "tiff"
                            sCurrentFilter = _filterTIFF
                        Case "wmf"
                            sCurrentFilter = _filterWMF
                        Case "ico"
                            sCurrentFilter = _filterICON

                            'Zips
                        Case "zip"
                            sCurrentFilter = _filterZIP

                            'SQLite Files
                        Case "sdb"
                            sCurrentFilter = _filterSQLite

                        ' An entry that is empty after stripping, such as "*.*" or "*", replaces
                        ' whatever has been built so far with _filterAllFiles alone and jumps
                        ' straight to the return.
                        Case ""
                            sDefaultFilter = _filterAllFiles
                            GoTo FoundMatchingExtension

                        Case Else
                            sCurrentFilter = "" 'Do Nothing, Skip to the next one....
                    End Select

                    ' The first match is stored bare and later matches are prefixed with the
                    ' delimiter, so the result never starts with a pipe.
                    If (sCurrentFilter.Length > 0) Then 'A matching filter was found, append it
                        If (sDefaultFilter.Length > 0) Then
                            sDefaultFilter += _delimPipe + sCurrentFilter
                        Else
                            sDefaultFilter = sCurrentFilter
                        End If
                    End If
                Next iCounter
            Else
                sDefaultFilter = _filterAllFiles
            End If
        Catch ex As Exception
            sDefaultFilter = _filterAllFiles
            gLogs.WriteToLog(ex, True, "")
        End Try

FoundMatchingExtension:
        Return sDefaultFilter
    End Function

    ''' <summary>
    ''' Returns the dialog's PageSettings when the user clicks OK; otherwise it returns the object
    ''' that was passed in. The dialog is given the caller's own object, not a copy. An exception is
    ''' logged and the incoming settings are returned.
    ''' </summary>
    Friend Shared Function ShowPageSetupDialog(ByVal currentSettings As PageSettings) As PageSettings
        Dim pageSettings As PageSettings = currentSettings

        Dim pageSetupDialog As New PageSetupDialog
        Try
            With pageSetupDialog
                .PageSettings = CType(pageSettings, PageSettings)
                If (.ShowDialog = Windows.Forms.DialogResult.OK) Then
                    pageSettings = pageSetupDialog.PageSettings
                End If
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            pageSetupDialog = Nothing
        End Try

        Return pageSettings
    End Function

    ''' <summary>
    ''' A plain wrapper over _userFolder. It does no checks and no normalisation on the value it
    ''' stores.
    ''' </summary>
    Friend Shared Property UserFolder() As String
        Get
            Return _userFolder
        End Get
        Set(ByVal value As String)
            _userFolder = value
        End Set
    End Property

    ''' <summary>
    ''' Builds the Desktop path under the user profile and creates the folder if it is missing. If
    ''' the check or the creation throws, it falls back to a fixed path under C:\Users for the
    ''' current user name, without checking that path. Finally makes sure the result ends with a
    ''' backslash.
    ''' </summary>
    Friend Shared Function MyDesktopFolder() As String
        Dim desktopFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\Desktop\"

        Try
            If (Not Directory.Exists(desktopFolder)) Then
                Directory.CreateDirectory(desktopFolder)
            End If
        Catch
            desktopFolder = "C:\Users\" & Environment.UserName & "\Desktop\"
        Finally
            If (Not desktopFolder.EndsWith("\")) Then
                desktopFolder &= "\"
            End If
        End Try

        Return desktopFolder
    End Function

    ''' <summary>
    ''' Follows the same pattern as MyDesktopFolder for Documents, then checks in Finally that the
    ''' chosen folder can be written to before returning it.
    ''' </summary>
    Friend Shared Function MyDocumentsFolder() As String
        Dim documentFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\Documents\"

        Try
            If (Not Directory.Exists(documentFolder)) Then
                Directory.CreateDirectory(documentFolder)
            End If
        Catch
            documentFolder = "C:\Users\" & Environment.UserName & "\Documents\"
        Finally
            If (Not documentFolder.EndsWith("\")) Then
                documentFolder &= "\"
            End If

            ' This probe runs in Finally with no Catch around it, so a folder that cannot be
            ' written raises to the caller. The probe uses a randomly named file, which is written
            ' and then deleted.
            Dim sTempFile As String = documentFolder & Path.GetRandomFileName()
            File.WriteAllText(sTempFile, "Test")
            If (File.Exists(sTempFile)) Then
                File.Delete(sTempFile)
            End If
        End Try

        Return documentFolder
    End Function


    ''' <summary>
    ''' Names a new folder after the first 10 characters of CreateUniqueID and places it under
    ''' GetTempDirectory. On a name clash it draws a fresh ID and tries again, so the folder it
    ''' returns was created by this call. The result has no trailing backslash. If CreateUniqueID
    ''' returns fewer than 10 characters, Substring throws, and that exception, like any failure in
    ''' CreateDirectory, reaches the caller because there is no Catch here.
    ''' </summary>
    Friend Shared Function CreateTempDirectoryFolder() As String
        Dim sID As String = CreateUniqueID()
        Dim sTempPath As String = GetTempDirectory() & sID.Substring(0, 10)

        ' The loop has no retry limit; it ends only when an unused name has been created.
        Do
            If Not (Directory.Exists(sTempPath)) Then
                Directory.CreateDirectory(sTempPath)
                Exit Do
            End If

            sID = CreateUniqueID()
            sTempPath = GetTempDirectory() & sID.Substring(0, 10)
        Loop

        Return sTempPath
    End Function

    ''' <summary>
    ''' Produces the same 10-character name but never touches the disk, so nothing ensures that a
    ''' folder with that name does not already exist.
    ''' </summary>
    Friend Shared Function TempFolderName() As String
        Dim sID As String = CreateUniqueID()
        Return sID.Substring(0, 10)
    End Function

    ''' <summary>
    ''' Returns the temp root with a trailing backslash, so a folder name can be appended directly,
    ''' as CreateTempDirectoryFolder does. If creating the folder throws, the backslash step is
    ''' skipped, the error is logged, and the raw path is still returned.
    ''' </summary>
    Friend Shared Function GetTempDirectory() As String
        Dim sTempPath As String = UserFolderPath() & _defaultTempFolder
        Try
            If Not (Directory.Exists(sTempPath)) Then
                Directory.CreateDirectory(sTempPath)
            End If

            If Not (sTempPath.EndsWith("\")) Then
                sTempPath &= "\"
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return sTempPath
    End Function
End Class
