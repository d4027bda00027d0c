Imports System.IO
Imports System.Runtime.InteropServices

''' <summary>
''' Shared wrapper around Outlook COM automation. Each public entry point calls
''' InitializeOutTalker(False, True), which may launch Outlook, then takes the running instance from
''' GetObject. It releases the instance in Finally only when this class created it, so an Outlook
''' the user already has open is left running. Folder targets use the form "Store : Folder\Sub",
''' which SelectFolderName builds and SearchOutlook and MoveItemsToFolder parse.
''' </summary>
Friend NotInheritable Class gOutlook
    ''' <summary>
    ''' Lowercase names wrapped and delimited by "|". ReadFolderNames tests each lowercased folder
    ''' name against this whole string with Contains.
    ''' </summary>
    Private Shared _skipFolders As String = "|calendar|tasks|yammer root|files|externalcontacts|contacts|sync issues|rss feeds|quick step settings" &
                                  "|conversation action settings|conversation history|journal|notes|[gmail]|sync issues (this computer only)" &
                                  "|search folders|local failures (this computer only)|social activity notifications|"
    ''' <summary>
    ''' Column names, positionally paired with OutlookTblTypes; both strings must keep the same
    ''' count (12) and order. AddMailItemRowData writes these columns by name, and SearchOutlook
    ''' searches five of them.
    ''' </summary>
    Friend Shared OutlookTblFields As String = "KeyID|Email_Account|Folder_Name|Outlook_KeyID|Full_Date|Sender_Name|Sender_Email_Address|Subject_Text|Importance_Tag|Received_Date|Email_Message|Attach_Count"
    Friend Shared OutlookTblTypes As String = "VARCHAR|VARCHAR|VARCHAR|VARCHAR|DATETIME|VARCHAR|VARCHAR|VARCHAR|VARCHAR|DATETIME|TEXT|INT"
    ''' <summary>
    ''' Marks folder rows in the picker list. SelectFolderName tells folder rows from store rows by
    ''' this prefix, and saved selections contain it, so changing it stops old saved selections from
    ''' matching.
    ''' </summary>
    Private Shared _folderIndent As String = "     --- "
    ''' <summary>
    ''' Cached path to outlook.exe. Empty means not found yet; once set, the directory search is
    ''' skipped for the rest of the process.
    ''' </summary>
    Private Shared _outlookExePath As String = ""

    '****************************************************************************************************
    '   Function:       OutlookExists
    '   Description:    This function checks for the existence of MS Outlook in the system 
    '                   and returns value corresponding to the existence flag.
    '   Parameters:     None
    '   Returns:        <Boolean> - Outlook exists (True) or not (False)
    '****************************************************************************************************
    Friend Shared Function OutlookExists() As Boolean
        Dim outlookFlag As Boolean

        outlookFlag = False
        Try
            ' The check runs with no message box and with openOutlookIfNotOpen left False, so it
            ' never launches Outlook.
            outlookFlag = InitializeOutTalker(False)
        Catch ex As Exception
            outlookFlag = _outlookExePath.Length > 0
        End Try

        Return outlookFlag

    End Function 'OutlookExists

    '****************************************************************************************************
    '   Function:       InitializeOutTalker
    '   Description:    Function allows to Open Outlook application or to receive 
    '                   an error message if Outlook app is not available on this system
    '   Parameters:     showErrorMsg           - Boolean, TRUE if messages should be shown to the user
    '                   openOutlookIfNotOpen   - Boolean, TRUE if Outlook should be launched when not open
    '   Returns:        Boolean, TRUE if Outlook app opened, FALSE otherwise
    '****************************************************************************************************
    Friend Shared Function InitializeOutTalker(Optional ByVal showErrorMsg As Boolean = True,
                                               Optional ByVal openOutlookIfNotOpen As Boolean = False) As Boolean
        Dim outlookFlagsOK As Boolean = True
        Dim keyIdx As Integer = 0
        Try
            ' If not already set, see if Outlook exists in Windows Apps or typical Program Files root with a loop...
            If _outlookExePath.Length = 0 Then
                ' Three roots separated by "|": the per-user WindowsApps folder, built from the
                ' current Windows user name, and both Program Files Office roots.
                Dim appFolders As String = "C:\Users\" & Environment.UserName & "\AppData\Local\Microsoft\WindowsApps\|" &
                                           "C:\Program Files\Microsoft Office\|C:\Program Files (x86)\Microsoft Office\"
                ' The loop does not stop at the first hit; each root that yields outlook.exe
                ' overwrites the path, so the last root containing it wins.
                For Each appFolder In appFolders.Split("|")
                    If Directory.Exists(appFolder) Then
                        ' Searches every subfolder, which can take a while under Program Files. A
                        ' subfolder that cannot be read makes GetFiles throw, and the Catch then
                        ' returns False for this call.
                        Dim outlookFiles As String() = Directory.GetFiles(appFolder, "outlook.exe", SearchOption.AllDirectories)
                        If outlookFiles IsNot Nothing Then
                            If outlookFiles.Length > 0 Then _outlookExePath = outlookFiles(0)
                            outlookFiles = Nothing
                        End If
                    End If
                Next appFolder
            End If
            If _outlookExePath.Length = 0 Then
                outlookFlagsOK = False
                If showErrorMsg Then _
                    MessageBox.Show("Outlook is required, but not found, on this system; all integrated Outlook features will be disabled.",
                                    "Outlook Not Found", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                ' If the calling process specifically requested to open Outlook when it's not already open, do that now...
                If openOutlookIfNotOpen Then
                    Dim oWin = gWindows.FindWindowByPartialText("outlook")
                    If oWin = False Then
                        ' A failed launch only shows a message; the function still returns True
                        ' because the executable was found.
                        If Not gUtils.LaunchFile(_outlookExePath, 0, 0) Then
                            If showErrorMsg Then _
                            MessageBox.Show("Outlook must be open to send Email Messages; please open Outlook on your desktop to ensure the email(s) will be sent.",
                                    "Outlook Not Open", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            ' Any exception means False, and the full exception text is logged.
            outlookFlagsOK = False
            gLogs.WriteErrorLog("InitializeOutTalker:" + vbNewLine + ex.Message + vbNewLine + ex.ToString, showErrorMsg, False)
        End Try

        Return outlookFlagsOK

    End Function 'InitializeOutTalker

    ''' <summary>
    ''' The running Outlook; when none is running (error 429), a new instance, and
    ''' createdNewOutlookApp is set so the caller releases it. Nothing if neither can be had.
    ''' </summary>
    Private Shared Function GetOutlookApp(ByRef createdNewOutlookApp As Boolean) As Object
        Dim crtApp As Object = Nothing
        Try
            crtApp = GetObject(, "Outlook.Application")
        Catch ex As Exception
            If Err.Number = 429 Then
                crtApp = CreateObject("Outlook.application")
                createdNewOutlookApp = True
            End If
        End Try
        Return crtApp
    End Function

    '****************************************************************************************************
    '   Function:       CreateDataTableFromOutlook
    '   Description:    This function is used to read and gather values from Outlook messages, 
    '                   and create a rows with values provided on each column.
    '   Parameters:     ~
    '           showMessages       - Boolean, TRUE if need to show an error message if nothing is selected
    '           includeEmailChain  - Boolean, TRUE if the complete chain of messages should be included
    '   Returns:        DataTable, containing information from Outlook
    '****************************************************************************************************
    Friend Shared Function CreateDataTableFromOutlook(Optional ByVal includeEmailChain As Boolean = False,
                                                      Optional ByVal includeParagraphSpacing As Boolean = True,
                                                      Optional ByVal saveAttachmentsToTempFolder As Boolean = False,
                                                      Optional ByVal showMessages As Boolean = True) As DataTable
        Dim resultTbl As DataTable = Nothing
        Dim mailItem As Object = Nothing
        Dim senderName As String = ""
        Dim crLf As String = Environment.NewLine
        Dim currentUserName As String = ""
        Dim keyIdx As Integer = 0
        Dim createdNewOutlookApp As Boolean = False
        Dim fldNames As String = OutlookTblFields
        Dim fldTypes As String = OutlookTblTypes

        ' In Outlook Object Model: The Selection Class Provides a collection-wide view of the selected items in 
        ' the active Microsoft Outlook window (the window with which the user is working). 
        ' The Selection object is obtained from the Selection property of the active Explorer object. 
        ' When multiple items are selected, use the Item property to get the collection.
        ' --- Selection Collection
        Dim mailItemAccount As String = ""
        Dim mailItemFolder As String = ""

        Dim crtApp As Object = Nothing  ' Creatable App from GetObject() or CreateObject
        Dim explorer As Object = Nothing    ' MS Office Outlook Explorer Object
        Dim selection As Object = Nothing   ' MS Office Outlook Selection Collection Object
        Dim curFolder As Object = Nothing   ' MS Office Current Outlook Object

        If InitializeOutTalker(False, True) = False Then Return Nothing

        ' Outlook may not already be open, so get an instance and track that here...
        crtApp = GetOutlookApp(createdNewOutlookApp)
        If crtApp Is Nothing Then Return Nothing

        Try
            gUtils.ShowProgressBar("Please wait... reading selected Outlook messages...")
            resultTbl = gData.CreateEmptyTable(fldNames, fldTypes, "Outlook_Messages", False)
            currentUserName = ServerCurrentUser(crtApp)

            If crtApp.ActiveExplorer IsNot Nothing Then
                explorer = crtApp.ActiveExplorer
                If explorer.Selection IsNot Nothing Then
                    ' FullFolderPath starts with "\\". For "\\Account\Inbox\Projects" the trimming
                    ' leaves "Account". UpdateMessagesAsJunk matches this value against store
                    ' display names.
                    mailItemAccount = explorer.CurrentFolder.FullFolderPath  ' May have to clean leading "\" off this
                    If mailItemAccount.StartsWith("\") Then mailItemAccount = mailItemAccount.TrimStart("\")
                    If mailItemAccount.Contains("\") Then mailItemAccount = mailItemAccount.Substring(0, mailItemAccount.IndexOf("\"))
                    selection = explorer.Selection
                    If selection.Count > 0 Then
                        Dim messCount As String = selection.Count.ToString
                        For keyIdx = 1 To selection.Count
                            ' Only add message objects, and only actual emails to the resulting table
                            If selection.Item(keyIdx).Class = OlObjectClass.olMail Then
                                gUtils.ShowProgressBar("Reading Message " & keyIdx.ToString & " of " & messCount & "...")
                                With selection
                                    mailItem = .Item(keyIdx)
                                End With
                                ' Folder_Name holds the parent folder's plain name;
                                ' UpdateMessagesAsJunk compares it with the Junk folder's name.
                                mailItemFolder = mailItem.Parent.Name.ToString

                                Dim xRow As DataRow = resultTbl.NewRow()
                                ' Body text is cleaned here because no text filter follows, unlike
                                ' the search path.
                                If AddMailItemRowData(mailItem, xRow, currentUserName,
                                                      True, includeEmailChain,
                                                      includeParagraphSpacing, mailItemAccount, mailItemFolder,
                                                      saveAttachmentsToTempFolder) Then
                                    ' A row is added only when AddMailItemRowData succeeded; a
                                    ' failed message is logged and left out.
                                    resultTbl.Rows.Add(xRow)
                                End If
                            End If
                        Next keyIdx
                    Else
                        ' showMessages affects only this prompt. AddMailItemRowData still shows
                        ' its own error messages.
                        If showMessages Then gUtils.ShowMessage("Please select as least ONE message in an Outlook view.", "No Selected Messages")
                    End If
                End If
            End If

        Catch ex As Exception
            ' Any exception discards the rows read so far and returns Nothing.
            resultTbl = Nothing

        Finally
            curFolder = Nothing
            explorer = Nothing
            selection = Nothing
            mailItem = Nothing

            ' If Outlook was created here, release and remove it here.
            If createdNewOutlookApp Then
                Marshal.ReleaseComObject(crtApp)
                crtApp = Nothing
            End If
            gUtils.ShowProgressBar("")
        End Try

        Return resultTbl

    End Function 'CreateDataTableFromOutlook

    '****************************************************************************************************
    '   Function:       ServerCurrentUser
    '   Description:    This function gets current user values from Outlook and returns
    '                   the user name
    '   Parameters:     olApp   - MS Outlook application object
    '   Returns:        String value, corresponding to the user name
    '****************************************************************************************************
    Private Shared Function ServerCurrentUser(ByRef olApp As Object) As String
        On Error Resume Next
        ' Errors are skipped here; an empty Outlook user name falls back to the Windows user name.
        ServerCurrentUser = olApp.Session.CurrentUser.Name
        If ServerCurrentUser.Length = 0 Then
            ServerCurrentUser = Environment.UserName
        End If
    End Function 'ServerCurrentUser

    '****************************************************************************************************
    '   Function:       SearchOutlook
    '   Description:    Function provides a 'find by' capabilities for Outlook app searches
    '   Parameters:     ~
    '           textToFind      - String, content for the search; topmost given parameter
    '           senderName      - String, if provided the sender name for the email address
    '           emailIsRead     - String, if provided this flag identifies that message is 'Read'
    '           emailImportance - String, if provided this flag identifies the message importance
    '           dateReceived    - String, if provided, the date for the received search [date operator|date shortstring]
    '           showMessages    - Boolean, TRUE means if need to show an error message if nothing is selected
    '           includeEmailChain  - Boolean, TRUE if the complete chain of messages should be included
    '           folderToSearch  - String, the folder name to search, if provided
    '   Returns:        DataTable, containing information from Outlook
    '****************************************************************************************************
    Friend Shared Function SearchOutlook(ByVal textToFind As String, Optional ByVal senderName As String = "",
                                         Optional ByVal emailIsRead As String = "",
                                         Optional ByVal emailImportance As String = "",
                                         Optional ByVal dateReceived As String = "",
                                         Optional ByVal showMessages As Boolean = True,
                                         Optional ByVal includeEmailChain As Boolean = False,
                                         Optional ByVal folderToSearch As String = "",
                                         Optional ByVal includeParagraphSpacing As Boolean = False) As DataTable

        Dim mailFolder As Object = Nothing
        Dim resultTbl As DataTable = Nothing
        Dim senderEmailAddress As String = ""
        Dim crLf As String = Environment.NewLine
        Dim currentUserName As String = ""
        Dim fldNames As String = OutlookTblFields
        Dim fldTypes As String = OutlookTblTypes
        Dim searchNameSpace As Object = Nothing
        Dim searchFields() As String = "Sender_Name|Sender_Email_Address|Subject_Text|Received_Date|Email_Message".Split("|")
        Dim foldersToSearch As New ArrayList
        Dim folderToBeSearched As Object = Nothing
        Dim createdNewOutlookApp As Boolean = False

        Dim crtApp As Object = Nothing  ' Creatable App from GetObject() or CreateObject

        If InitializeOutTalker(False, True) = False Then Return Nothing

        ' Outlook may not already be open, so get an instance and track that here...
        crtApp = GetOutlookApp(createdNewOutlookApp)
        If crtApp Is Nothing Then Return Nothing

        Dim topFolderName As String = ""
        Dim subFolderName As String = ""
        Dim folderWasFound As Boolean = False
        Dim folderPath As String = ""
        Dim foldersInPath() As String = Nothing
        Dim keyIdx As Integer = 0, subIdx As Integer = 0, adjIdx As Integer = 0, tinyIdx As Integer = 0, totIdx As Integer = 0

        Try
            ' Check if a folder name was passed in. If not, ask user to select one.
            If folderToSearch.Length = 0 Then
                ' A cancelled picker returns an empty name, and Exit Try leaves resultTbl as
                ' Nothing.
                folderToSearch = SelectFolderName()
                If folderToSearch.Length = 0 Then Exit Try
            End If

            ' If there are any geo-brackets around the parts, parse out values...
            If folderToSearch.Length > 0 Then
                ' "Store : Folder\Sub" splits at the first ":". "Personal : Inbox\Projects" gives
                ' topFolderName "Personal" and folderToSearch "Inbox\Projects". Without a ":" no
                ' folder is looked up and Nothing is returned.
                If folderToSearch.Contains(":") Then
                    topFolderName = folderToSearch.Substring(0, folderToSearch.IndexOf(":")).Trim
                    folderToSearch = folderToSearch.Substring(folderToSearch.IndexOf(":") + 1).Trim
                End If
            End If

            ' Now process if we have the right number of (delimited) elements and setup the folder path
            If topFolderName.Length > 0 And folderToSearch.Length > 0 Then
                ' Find the folder object to be searched.
                If folderToSearch.Contains("\") Then
                    ' "Inbox\Projects\Archive" gives foldersInPath ("Inbox", "Projects",
                    ' "Archive") and subFolderName "Archive".
                    foldersInPath = folderToSearch.Split("\")       ' Split it so we may get the first simple name, or nothing if no "\'s"
                    totIdx = foldersInPath.GetUpperBound(0)         ' Get the highest zero-based value of the split values
                    subFolderName = foldersInPath(totIdx)           ' That's the last item, so get it
                Else
                    ReDim foldersInPath(0)
                    foldersInPath(0) = folderToSearch
                    subFolderName = folderToSearch
                End If

                searchNameSpace = crtApp.GetNamespace("MAPI")
                searchNameSpace.Logon()
                ' Only the first store whose display name matches exactly is walked.
                For Each store In searchNameSpace.Stores         ' Gets all Stores in Folders List
                    If store.displayName = topFolderName Then        ' Found an item that may be an Outlook folder
                        Dim rootFolder = store.GetRootFolder()
                        If rootFolder IsNot Nothing Then
                            Dim allFolders = rootFolder.Folders
                            If allFolders IsNot Nothing Then
                                ' The first two path parts are matched by exact name. At the third
                                ' and fourth levels only the final path name is compared, and
                                ' nothing deeper than four levels below the root is reached.
                                For adjIdx = 1 To allFolders.Count
                                    If allFolders(adjIdx).Name = foldersInPath(0) Then
                                        If foldersInPath(0) = subFolderName Then
                                            folderToBeSearched = allFolders(adjIdx)
                                            Exit For
                                        End If
                                        Dim subFolders = allFolders(adjIdx).Folders
                                        If subFolders IsNot Nothing Then
                                            For subIdx = 1 To subFolders.Count
                                                If subFolders(subIdx).Name = foldersInPath(1) Then
                                                    If foldersInPath(1) = subFolderName Then
                                                        folderToBeSearched = subFolders(subIdx)
                                                        Exit For
                                                    End If
                                                    Dim sub2Folders = subFolders(subIdx).Folders
                                                    If sub2Folders IsNot Nothing Then
                                                        For tinyIdx = 1 To sub2Folders.Count
                                                            If sub2Folders(tinyIdx).Name = subFolderName Then
                                                                folderToBeSearched = sub2Folders(tinyIdx)
                                                                Exit For
                                                            End If
                                                            Dim sub3Folders = sub2Folders(tinyIdx).Folders
                                                            If sub3Folders IsNot Nothing Then
                                                                For keyIdx = 1 To sub3Folders.Count
                                                                    If sub3Folders(keyIdx).Name = subFolderName Then
                                                                        folderToBeSearched = sub3Folders(keyIdx)
                                                                        Exit For
                                                                    End If
                                                                Next keyIdx
                                                            End If
                                                            sub3Folders = Nothing
                                                        Next tinyIdx
                                                        sub2Folders = Nothing
                                                    End If
                                                End If
                                                If folderToBeSearched IsNot Nothing Then Exit For
                                            Next subIdx
                                            subFolders = Nothing
                                        End If
                                        ' The top-level scan stops at the first name match,
                                        ' whether or not the target folder was found under it.
                                        Exit For
                                    End If
                                    If folderToBeSearched IsNot Nothing Then Exit For
                                Next adjIdx
                                allFolders = Nothing
                            End If
                            rootFolder = Nothing
                        End If
                        Exit For
                    End If
                Next store
            End If
            ' When no folder matched, no table is created and Nothing is returned without a
            ' message.
            If folderToBeSearched IsNot Nothing Then

                currentUserName = crtApp.Session.CurrentUser.Name
                If currentUserName.Length = 0 Then currentUserName = Environment.UserName
                Dim dateToFind As Date = Nothing
                Dim dateCriterion As String = ""
                If dateReceived.Length > 0 Then
                    ' Only "operator|date" sets a criterion, and its date part is the one tested.
                    If dateReceived.Contains("|") AndAlso IsDate(dateReceived.Substring(dateReceived.IndexOf("|") + 1)) Then
                        dateCriterion = dateReceived.Substring(0, dateReceived.IndexOf("|"))
                        dateReceived = dateReceived.Substring(dateReceived.IndexOf("|") + 1)
                        If dateCriterion.Length > 0 Then
                            If IsDate(dateReceived) Then
                                dateToFind = dateReceived
                            End If
                        End If
                    End If
                End If

                resultTbl = gData.CreateEmptyTable(fldNames, fldTypes, "Outlook_Messages", False)
                ' Lowercased once here; SearchFolderForItems compares it against lowercased column
                ' values.
                textToFind = textToFind.ToLower
                gUtils.ShowProgressBar("Checking items in " & folderToBeSearched.Name & "...")
                ' The chosen folder and up to four levels of subfolders below it are searched into
                ' the same table; deeper folders are not visited.
                SearchFolderForItems(folderToBeSearched, resultTbl, searchFields, textToFind, dateCriterion, currentUserName, senderName,
                                     emailIsRead, emailImportance, dateToFind, includeEmailChain, includeParagraphSpacing)
                If folderToBeSearched.Folders.Count > 0 Then
                    For adjIdx = 1 To folderToBeSearched.Folders.Count
                        Dim subFolder As Object = folderToBeSearched.Folders(adjIdx)
                        If subFolder IsNot Nothing Then
                            gUtils.ShowProgressBar("Checking items in " & subFolder.Name & "...")
                            SearchFolderForItems(subFolder, resultTbl, searchFields, textToFind, dateCriterion, currentUserName, senderName,
                                                 emailIsRead, emailImportance, dateToFind, includeEmailChain, includeParagraphSpacing)
                            If subFolder.Folders.Count > 0 Then
                                For subIdx = 1 To subFolder.Folders.Count
                                    Dim sub2Folder As Object = subFolder.Folders(subIdx)
                                    If sub2Folder IsNot Nothing Then
                                        gUtils.ShowProgressBar("Checking items in " & sub2Folder.Name & "...")
                                        SearchFolderForItems(sub2Folder, resultTbl, searchFields, textToFind, dateCriterion, currentUserName, senderName,
                                                             emailIsRead, emailImportance, dateToFind, includeEmailChain, includeParagraphSpacing)
                                        If sub2Folder.Folders.Count > 0 Then
                                            For tinyIdx = 1 To sub2Folder.Folders.Count
                                                Dim sub3Folder As Object = sub2Folder.Folders(tinyIdx)
                                                If sub3Folder IsNot Nothing Then
                                                    gUtils.ShowProgressBar("Checking items in " & sub3Folder.Name & "...")
                                                    SearchFolderForItems(sub3Folder, resultTbl, searchFields, textToFind,
                                                                         dateCriterion, currentUserName, senderName, emailIsRead, emailImportance, dateToFind, includeEmailChain,
                                                                         includeParagraphSpacing)
                                                    If sub3Folder.Folders.Count > 0 Then
                                                        For keyIdx = 1 To sub3Folder.Folders.Count
                                                            Dim sub4Folder As Object = sub3Folder.Folders(keyIdx)
                                                            If sub4Folder IsNot Nothing Then
                                                                gUtils.ShowProgressBar("Checking items in " & sub4Folder.Name & "...")
                                                                SearchFolderForItems(sub4Folder, resultTbl, searchFields, textToFind,
                                                                                     dateCriterion, currentUserName, senderName, emailIsRead, emailImportance, dateToFind, includeEmailChain,
                                                                                     includeParagraphSpacing)
                                                                sub4Folder = Nothing
                                                            End If
                                                        Next keyIdx
                                                    End If
                                                    sub3Folder = Nothing
                                                End If
                                            Next tinyIdx
                                        End If
                                        sub2Folder = Nothing
                                    End If
                                Next subIdx
                            End If
                            subFolder = Nothing
                        End If
                    Next adjIdx
                End If
            End If

        Catch ex As Exception
            ' Rows added before the error stay in resultTbl and are returned.
            gLogs.WriteToLog(ex, showMessages, "")

        Finally
            gUtils.ShowProgressBar("")

            foldersToSearch = Nothing
            searchFields = Nothing
            foldersInPath = Nothing

            ' If Outlook was created here, release and remove it here.
            If createdNewOutlookApp Then
                Marshal.ReleaseComObject(crtApp)
                crtApp = Nothing
            End If
        End Try

        Return resultTbl

    End Function

    '****************************************************************************************************
    '   Function:       SearchFolderForItems
    '   Description:    Function provides a 'find by' capabilities for Outlook app folder item searches
    '   Parameters:     ~
    '           mailFolder          - <Object> folder that needs to be searched
    '           resultsTbl          - <DataTable> resulting messages from folder will be merged into this table
    '           searchFlds          - <String()> the fields that the search text may be found in
    '           textToFind          - String, content for the search; topmost given parameter
    '           opText              - String, the date comparison operator, if any
    '           senderName          - String, if provided the sender name for the email address
    '           emailIsRead         - String, if provided this flag identifies that message is 'Read'
    '           emailImportance     - String, if provided this flag identifies the message importance
    '           dateReceived        - String, if provided, the received search date criterion
    '           includeEmailChain   - <Boolean> TRUE if the complete chain of messages should be included
    '   Returns:                    none
    '****************************************************************************************************
    Private Shared Sub SearchFolderForItems(ByRef mailFolder As Object, ByRef resultsTbl As DataTable, ByRef searchFlds() As String,
                                            ByVal textToFind As String, ByVal opText As String, ByVal currentUserName As String,
                                            Optional ByVal senderName As String = "",
                                            Optional ByVal emailIsRead As String = "", Optional ByVal emailImportance As String = "",
                                            Optional ByVal dateReceived As String = "",
                                            Optional ByVal includeEmailChain As Boolean = False, Optional ByVal includeParagraphSpacing As Boolean = False)
        Dim mailItem As Object = Nothing
        Dim crLf As String = Environment.NewLine
        Dim mailItemAccount As String = ""
        Dim mailItemAccountName As String = ""
        Dim foundThisItem As Boolean = False
        Dim keyIdx As Integer = 0

        Try
            If mailFolder IsNot Nothing Then          ' Already verified as SearchFolder above. Continue with Items.
                If mailFolder.Items.Count > 0 Then       ' If item has "Items", then loop backwards through the counted items inside of it
                    ' Outlook Items are indexed from 1, so the loop runs from Count down to 1.
                    For keyIdx = mailFolder.Items.Count To 1 Step -1
                        mailItem = mailFolder.Items(keyIdx)

                        If mailItem.Class() = OlObjectClass.olMail Then    ' If current mail item is actually a mail type, continue...
                            foundThisItem = True
                            If senderName.Length > 0 Then
                                ' Compared case-insensitively, and against the display name rather
                                ' than the address.
                                If mailItem.SenderName.tolower <> senderName.ToLower Then foundThisItem = False
                            End If
                            If foundThisItem And opText.Length > 0 Then
                                ' If date was provided, use parameter + date value for the search
                                Dim msgRecdDate As Date = mailItem.ReceivedTime.ToString
                                msgRecdDate = msgRecdDate.ToShortDateString
                                ' An operator other than these five leaves the item matched.
                                Select Case opText
                                    Case "="
                                        If msgRecdDate <> dateReceived Then foundThisItem = False
                                    Case ">"
                                        If msgRecdDate <= dateReceived Then foundThisItem = False
                                    Case ">="
                                        If msgRecdDate < dateReceived Then foundThisItem = False
                                    Case "<"
                                        If msgRecdDate >= dateReceived Then foundThisItem = False
                                    Case "<="
                                        If msgRecdDate > dateReceived Then foundThisItem = False
                                End Select
                            End If
                            If foundThisItem And emailImportance.Length > 0 Then
                                ' Uses the same mapping as AddMailItemRowData: 0 Low, 2 High,
                                ' anything else Normal. emailImportance must be one of those three
                                ' words with matching case.
                                Dim msgImportance As String = mailItem.Importance.ToString
                                ' olImportanceLow    0  Low importance.
                                ' olImportanceNormal 1  Normal importance.
                                ' olImportanceHigh    2  High importance.
                                Select Case msgImportance
                                    Case "0"
                                        msgImportance = "Low"
                                    Case "2"
                                        msgImportance = "High"
                                    Case Else
                                        msgImportance = "Normal"
                                End Select

                                If Not msgImportance = emailImportance Then foundThisItem = False
                            End If
                            If foundThisItem And emailIsRead.Length > 0 Then
                                ' If IsRead is provided, check only it 
                                Dim msgReadStatus = "Yes"
                                ' emailIsRead must be exactly "Yes" or "No".
                                If mailItem.Unread = True Then msgReadStatus = "No"
                                If Not msgReadStatus = emailIsRead Then foundThisItem = False
                            End If

                            If foundThisItem Then
                                Dim dRow As DataRow = resultsTbl.NewRow
                                ' Email_Account is the store's name, as for Selected Messages;
                                ' Folder_Name gets a "Folder: " prefix.
                                mailItemAccount = CStr(mailFolder.FullFolderPath).TrimStart("\").Split("\")(0)
                                mailItemAccountName = mailFolder.name
                                ' Cleanup is deferred until after the text test, so the search
                                ' runs on the raw body plus the header block AddMailItemRowData
                                ' builds. A term found only in those header lines still matches.
                                If AddMailItemRowData(mailItem, dRow, currentUserName,
                                                      False, includeEmailChain,
                                                      includeParagraphSpacing, mailItemAccount,
                                                      "Folder: " & mailItemAccountName) Then
                                    Dim foundText As Boolean = False
                                    ' An empty search text matches every item that passed the
                                    ' other filters.
                                    If textToFind.Length = 0 Then
                                        foundText = True
                                    Else
                                        For Each fld As String In searchFlds
                                            Dim testFldVal As String = dRow(fld).ToString.ToLower
                                            If testFldVal = textToFind Or testFldVal.Contains(textToFind) Then
                                                foundText = True
                                                Exit For
                                            End If
                                        Next
                                    End If

                                    If foundText Then
                                        Dim msgSenderName As String = mailItem.SenderName
                                        Dim messBody As String = dRow("Email_Message").ToString
                                        dRow("Email_Message") = CleanupBodyText(messBody, msgSenderName, includeEmailChain, False)
                                        resultsTbl.Rows.Add(dRow)
                                    End If
                                End If
                            End If
                        End If
                    Next keyIdx
                End If
            End If

        Catch ex As Exception
            ' An error stops this folder only. Rows already added stay, and the caller goes on to
            ' the next folder.
            gLogs.WriteToLog(ex, False, "")

        End Try

    End Sub

    '****************************************************************************************************
    '   Function:       MoveItemsToFolder
    '   Description:    This function uses the list of item identifier keys to move into the named folder.
    '   Parameters:     outlookKeyList  - <List(Of String)> the key ID's of the Outlook message; REF parameter 
    '                                   accepts updated key's as items are moved into the target folder
    '                   targetFolder    - <String> the folder name to which the item should be moved
    '                   updateKeyValue  - <Boolean> TRUE if the key list should receive the new key ID's
    '   Returns:        Integer (number of items moved): -1 if error, 0 if no folder found otherwise > 0
    '****************************************************************************************************
    Friend Shared Function MoveItemsToFolder(ByRef outlookKeyList As List(Of String), ByVal targetFolder As String,
                                             Optional ByVal updateKeyValue As Boolean = True) As Integer

        Dim itemsMoved As Integer = 0
        Dim createdNewOutlookApp As Boolean = False
        Dim crtApp As Object = Nothing

        ' -1 means Outlook was not found; 0 means no instance was obtained, the path had no "Store
        ' :" part, or no folder matched.
        If InitializeOutTalker(False, True) = False Then Return -1

        ' Outlook may not already be open, so get an instance and track that here...
        crtApp = GetOutlookApp(createdNewOutlookApp)
        If crtApp Is Nothing Then Return 0

        Dim outlookNameSpace As Object = Nothing
        Dim msgItem As Object = Nothing
        Dim targetFolderObj As Object = Nothing
        Dim topFolderName As String = ""
        Dim subFolderName As String = ""
        Dim folderWasFound As Boolean = False
        Dim folderPath As String = ""
        Dim clientMail As String = ""
        Dim foldersInPath() As String = Nothing
        Dim keyIdx As Integer = 0, subKeyIdx As Integer = 0
        Dim adjIdx As Integer = 0
        Dim subIdx As Integer = 0
        Dim tinyIdx As Integer = 0
        Dim checkIdx As Integer = 0

        Try

            ' If there are any geo-brackets around the parts, parse out values...
            If targetFolder.Length > 0 Then
                ' Same "Store : Folder\Sub" form and the same four-level lookup as SearchOutlook.
                If targetFolder.Contains(":") Then
                    topFolderName = targetFolder.Substring(0, targetFolder.IndexOf(":")).Trim
                    targetFolder = targetFolder.Substring(targetFolder.IndexOf(":") + 1).Trim
                End If
            End If

            outlookNameSpace = crtApp.GetNamespace("MAPI")
            outlookNameSpace.Logon()

            ' Now process if we have the right number of (delimited) elements and setup the folder path
            If topFolderName.Length > 0 And targetFolder.Length > 0 Then
                ' Find the target folder object.
                If targetFolder.Contains("\") Then
                    foldersInPath = targetFolder.Split("\")       ' Split it so we may get the first simple name, or nothing if no "\'s"
                    keyIdx = foldersInPath.GetUpperBound(0)       ' Get the highest zero-based value of the split values
                    subFolderName = foldersInPath(keyIdx)         ' That's the last item, so get it
                Else
                    ReDim foldersInPath(0)
                    foldersInPath(0) = targetFolder
                    subFolderName = targetFolder
                End If

                For Each store In outlookNameSpace.Stores       ' Gets all Stores in Folders List
                    If store.displayName = topFolderName Then        ' Found an item that may be an Outlook folder
                        Dim rootFolder = store.GetRootFolder()
                        If rootFolder IsNot Nothing Then
                            Dim allFolders = rootFolder.Folders
                            If allFolders IsNot Nothing Then
                                For adjIdx = 1 To allFolders.Count
                                    If allFolders(adjIdx).Name = foldersInPath(0) Then
                                        If foldersInPath(0) = subFolderName Then
                                            targetFolderObj = allFolders(adjIdx)
                                            Exit For
                                        End If
                                        Dim subFolders = allFolders(adjIdx).Folders
                                        If subFolders IsNot Nothing Then
                                            For subIdx = 1 To subFolders.Count
                                                If subFolders(subIdx).Name = foldersInPath(1) Then
                                                    If foldersInPath(1) = subFolderName Then
                                                        targetFolderObj = subFolders(subIdx)
                                                        Exit For
                                                    End If
                                                    Dim sub2Folders = subFolders(subIdx).Folders
                                                    If sub2Folders IsNot Nothing Then
                                                        For tinyIdx = 1 To sub2Folders.Count
                                                            If sub2Folders(tinyIdx).Name = subFolderName Then
                                                                targetFolderObj = sub2Folders(tinyIdx)
                                                                Exit For
                                                            End If
                                                            Dim sub3Folders = sub2Folders(tinyIdx).Folders
                                                            If sub3Folders IsNot Nothing Then
                                                                For checkIdx = 1 To sub3Folders.Count
                                                                    If sub3Folders(checkIdx).Name = subFolderName Then
                                                                        targetFolderObj = sub3Folders(checkIdx)
                                                                        Exit For
                                                                    End If
                                                                Next checkIdx
                                                            End If
                                                            sub3Folders = Nothing
                                                        Next tinyIdx
                                                        sub2Folders = Nothing
                                                    End If
                                                End If
                                                If targetFolderObj IsNot Nothing Then Exit For
                                            Next subIdx
                                            subFolders = Nothing
                                        End If
                                        Exit For
                                    End If
                                    If targetFolderObj IsNot Nothing Then Exit For
                                Next adjIdx
                                allFolders = Nothing
                            End If
                            rootFolder = Nothing
                        End If
                        Exit For
                    End If
                Next store
            End If

            ' Now that folders are set, process each incoming ID value and move this into the folder, one by one. No saves needed.
            ' Each message is marked as read before it is moved.
            If targetFolderObj IsNot Nothing Then
                For subKeyIdx = 0 To outlookKeyList.Count - 1
                    Dim oID As String = outlookKeyList(subKeyIdx)
                    ' Empty keys are skipped and left in the list unchanged.
                    If oID.Length > 0 Then
                        msgItem = outlookNameSpace.GetItemFromID(oID)
                        If msgItem IsNot Nothing Then
                            ' Each message is marked read before it is moved.
                            msgItem.UnRead = False
                            If updateKeyValue Then
                                ' Move returns the item in its new folder. Its EntryID replaces
                                ' the old key, which may no longer resolve after the move.
                                outlookKeyList(subKeyIdx) =
                                    msgItem.move(targetFolderObj).EntryID.ToString
                            Else
                                msgItem.Move(targetFolderObj)
                            End If
                            itemsMoved += 1
                        End If
                    End If
                Next subKeyIdx
            End If

        Catch ex As Exception
            gLogs.WriteErrorLog(ex.Message, ex.ToString, False)
            ' Any error returns -1, even when some items were already moved and their keys in the
            ' list already replaced.
            itemsMoved = -1

        Finally
            outlookNameSpace = Nothing
            msgItem = Nothing
            targetFolderObj = Nothing

            ' If Outlook was created here, release and remove it here.
            If createdNewOutlookApp Then
                Marshal.ReleaseComObject(crtApp)
                crtApp = Nothing
            End If
            gUtils.ShowProgressBar("")
        End Try

        Return itemsMoved

    End Function

    '****************************************************************************************************
    '   Function:       AddMailItemRowData
    '   Description:    This function is used to add an Outlook Message to the list of a DataTable;  
    '                   when creating a table from Outlook, add this message to the table.
    '   Parameters:     ~
    '           mItem           - MailItem from Outlook app
    '           nRow            - DataRow to which the message info should be added
    '           currentUserName - Current username 
    '           cleanMessageText- Boolean flag to indicate if Message need to be cleaned up
    '           includeEmailChain - Boolean flag to indicate if Message chain need to be included
    '           includeParagraphSpacing - Boolean flag to indicate if single CrLf vs double is used
    '           mailItemAccount - Email account for this message
    '           mailItemFolder  - Folder name for this item
    '   Returns:        Boolean, TRUE if completed without error; FALSE otherwise
    '****************************************************************************************************
    Private Shared Function AddMailItemRowData(ByRef mItem As Object, ByRef nRow As DataRow, ByVal currentUserName As String,
                                               Optional ByVal cleanMessageText As Boolean = True,
                                               Optional ByVal includeEmailChain As Boolean = False,
                                               Optional ByVal includeParagraphSpacing As Boolean = True,
                                               Optional ByVal mailItemAccount As String = "",
                                               Optional ByVal mailItemFolder As String = "",
                                               Optional ByVal saveAttachmentsToTempFolder As Boolean = False) As Boolean

        Dim addedOK As Boolean = False
        Dim outlookKeyID As String = ""
        Dim msgImportance As String = ""
        Dim msgReadStatus As String = ""
        Dim mailItemSubject As String = ""
        Dim mailItemRecdDateTime As String = ""
        Dim mailItemRecdDate As String = ""
        Dim mailItemText As String = ""
        Dim mailAttachments As Integer = 0
        Dim folderGUID As String = ""

        Try
            ' Name and disposition information
            If saveAttachmentsToTempFolder Then
                folderGUID = gUtils.CreateUniqueID()
                folderGUID = folderGUID.Substring(0, 8)
                folderGUID = gUtils.GetTempDirectory() & folderGUID & "\"
                If Not IO.Directory.Exists(folderGUID) Then IO.Directory.CreateDirectory(folderGUID)
            End If
            Dim mailItemSenderName As String = mItem.SenderName
            Dim mailItemTo As String = mItem.To
            Dim mailItemSenderEmailAddress As String = mItem.SenderEmailAddress
            ' Senders of type "EX" carry an Exchange address in SenderEmailAddress; the primary
            ' SMTP address replaces it when it can be found. The junk rule compares against this
            ' column.
            Dim exchangeEmailAddress As String = gOutlook.ExchangeEmailAddress(mItem)
            If exchangeEmailAddress.Length > 0 Then mailItemSenderEmailAddress = exchangeEmailAddress
            ' olImportanceLow    0  Low importance.
            ' olImportanceNormal 1  Normal importance.
            ' olImportanceHigh    2  High importance.
            msgImportance = mItem.Importance.ToString
            ' Same mapping as in SearchFolderForItems; keep the words in step, because searches
            ' compare against them.
            Select Case msgImportance
                Case "0"
                    msgImportance = "Low"
                Case "2"
                    msgImportance = "High"
                Case Else
                    msgImportance = "Normal"
            End Select

            ' Capture EntryID property is actually the key to the message
            outlookKeyID = mItem.EntryID.ToString

            ' Gather subject, received date, text, and number of attachments.
            ' MailItem.Subject
            mailItemSubject = mItem.Subject.ToString
            ' Formatted with the current culture and parsed back below with the same culture. A
            ' message received at 14:30 gets Full_Date at midnight of that day, while
            ' Received_Date keeps 14:30.
            mailItemRecdDateTime = mItem.ReceivedTime.ToString
            mailItemRecdDate = CDate(mailItemRecdDateTime).ToShortDateString
            msgReadStatus = "Yes"
            If mItem.Unread = True Then msgReadStatus = "No"

            mailItemText = mItem.Body
            If cleanMessageText Then
                mailItemText = CleanupBodyText(mailItemText, mailItemSenderName, includeEmailChain, includeParagraphSpacing)
            End If
            mailAttachments = mItem.Attachments.Count
            Dim bodyBufr As String = ""
            ' The header block comes out as "MESSAGE FROM <name> (<address>)", "RECEIVED <time>.",
            ' "SENT TO: <list>", a blank line, then "SUBJECT:", "IMPORTANCE:", "MESSAGE FOLDER:"
            ' and "ATTACHMENTS:", with the body after one more blank line.
            If mailItemSenderName.Length > 0 Then
                bodyBufr = "MESSAGE FROM " & mailItemSenderName
                If mailItemSenderEmailAddress.Length > 0 Then bodyBufr &= " (" & mailItemSenderEmailAddress & ")"
                If mailItemRecdDateTime.Length > 0 Then
                    bodyBufr &= vbCrLf & "RECEIVED " & mailItemRecdDateTime & "."
                End If
            Else
                If Not mailItemRecdDateTime.Length = 0 Then
                    bodyBufr = "MESSAGE RECEIVED " & mailItemRecdDateTime
                    If mailItemSenderEmailAddress.Length > 0 Then
                        bodyBufr &= " FROM " & mailItemSenderEmailAddress & "."
                    Else
                        bodyBufr &= "."
                    End If
                End If
            End If
            If mailItemTo.Length > 0 Then
                bodyBufr &= vbCrLf & "SENT TO: " & mailItemTo
            End If
            bodyBufr &= vbCrLf & vbCrLf & "SUBJECT: " & mailItemSubject
            ' msgImportance is never empty after the Select, so the importance line is always
            ' written.
            If msgImportance.Length > 0 Then
                bodyBufr &= vbCrLf & "IMPORTANCE: " & msgImportance.ToUpper
            End If
            If mailItemFolder.Length > 0 Then
                bodyBufr &= vbCrLf & "MESSAGE FOLDER: " & mailItemFolder
            End If
            ' Whole number with digit grouping, for example 1,250.
            bodyBufr &= vbCrLf & "ATTACHMENTS: " & FormatNumber(mailAttachments, 0)
            If mailItemText.Length > 0 Then
                bodyBufr &= vbCrLf & vbCrLf & mailItemText
            End If
            mailItemText = bodyBufr
            ' A fresh KeyID is made on every read, so the same message read twice gets two KeyIDs;
            ' Outlook_KeyID stays the same.
            nRow("KeyID") = gUtils.CreateUniqueID()
            nRow("Email_Account") = mailItemAccount
            nRow("Folder_Name") = mailItemFolder
            nRow("Outlook_KeyID") = outlookKeyID
            nRow("Full_Date") = CDate(mailItemRecdDate)
            nRow("Sender_Name") = mailItemSenderName
            nRow("Sender_Email_Address") = mailItemSenderEmailAddress
            nRow("Subject_Text") = mailItemSubject
            nRow("Importance_Tag") = msgImportance
            nRow("Received_Date") = mailItemRecdDateTime
            nRow("Email_Message") = mailItemText
            nRow("Attach_Count") = mailAttachments
            addedOK = True

        Catch ex As Exception
            ' Shows a message for each failing item. The caller then drops the row, which may be
            ' partly filled.
            gLogs.WriteToLog(ex, True, "")

        End Try

        Return addedOK

    End Function 'AddMailItemRowData

    '****************************************************************************************************
    '   Function:       ExchangeEmailAddress
    '   Description:    This function gets the Exchange server email address
    '   Parameters:     mItem      - a MailItem object
    '   Returns:        String, with the Exchange Email Address
    '****************************************************************************************************
    Private Shared Function ExchangeEmailAddress(ByRef mItem As Object) As String
        Dim retVal As String = ""
        Try
            ' Returns an empty string for senders that are not of Exchange type, and when the
            ' lookup finds no Exchange user or throws.
            If mItem.SenderEmailType IsNot Nothing Then
                If mItem.SenderEmailType = "EX" Then
                    Dim findEmail = mItem.Sender
                    If findEmail IsNot Nothing Then
                        If findEmail.GetExchangeUser IsNot Nothing Then
                            retVal = findEmail.GetExchangeUser.PrimarySmtpAddress
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            retVal = ""
        End Try

        Return retVal

    End Function 'ExchangeEmailAddress

    '****************************************************************************************************
    '   Function:       CleanupBodyText
    '   Description:    This function clean up a given Email message body text by filtering-out:
    '                   URLs, Emojis and extra crLf's
    '   Parameters:     ~
    '           origText        - the Body Text of Outlook messages
    '           senderName      - Name of the Outlook message sender
    '           includeEmailChain- Boolean TRUE if entire message text should be included
    '           includeParagraphSpacing - Boolean TRUE if single CrLf vblf should be used
    '   Returns:        String, with Cleaned up text as applicable
    '****************************************************************************************************
    Private Shared Function CleanupBodyText(ByVal origText As String, ByVal senderName As String,
                                            Optional ByVal includeEmailChain As Boolean = False,
                                            Optional ByVal includeParagraphSpacing As Boolean = True) As String

        Dim newText As String = ""
        Dim mainText() As String = Nothing
        ' Placeholder line break. It is put in wherever a break must outlast the CrLf collapsing
        ' at the end, and it is swapped for a CrLf after that collapsing, so this exact text must
        ' never occur in a real message body.
        Dim sndrTxt As String = "##!!$$!!##"
        Dim writeInsertedLine As Boolean = False
        Dim keyIdx As Integer = -1
        Dim subIdx As Integer = 0, adjIdx As Integer = 0

        Try
            ' Text that is empty or only whitespace returns an empty string. A Nothing body throws
            ' on Trim, and the Catch then returns Nothing.
            origText = origText.Trim
            If origText.Length > 0 Then
                ReDim mainText(0)
                mainText(0) = ""
                newText = origText

                ' Get all the crLf types down to one: crLf in .NET, vblf from Outlook object -- all into crLf
                newText = newText.Replace(vbCrLf, vbCrLf)
                newText = newText.Replace(vbLf, vbCrLf)
                ' Tabs become single spaces.
                newText = newText.Replace(Chr(9), " ")

                Dim paragraphs() As String = newText.Split(vbCrLf)
                If paragraphs IsNot Nothing Then
                    Dim lastCounted As Integer = paragraphs.GetUpperBound(0)
                    For subIdx = 0 To lastCounted
                        ' Look at EACH paragraph, and remove extraneous characters
                        paragraphs(subIdx) = paragraphs(subIdx).Trim
                        paragraphs(subIdx) = paragraphs(subIdx).Replace("vblf &", "").Trim
                        If paragraphs(subIdx).Length > 0 Then
                            ' Remove extraneous vertical- and dots- lines
                            Dim paratest As String = paragraphs(subIdx)
                            ' Only a line made entirely of dashes is blanked. Dashes mixed with
                            ' any other character, spaces included, keep the line.
                            If paratest.Contains("-") Then
                                paratest = paratest.Replace("-", "")
                                If paratest.Length = 0 Then paragraphs(subIdx) = ""
                            End If
                            ' Remove blank AND underline-with-image references if they appear together, as they always seem to
                            paratest = paragraphs(subIdx)
                            ' A line made only of underscores, with at least six in a row, is
                            ' blanked. The next line is blanked too when it holds an http or https
                            ' link.
                            If paratest.Contains("______") Then
                                paratest = paratest.Replace("_", "")
                                If paratest.Length = 0 Then
                                    paragraphs(subIdx) = ""
                                    If subIdx < paragraphs.GetUpperBound(0) Then
                                        If paragraphs(subIdx + 1).ToLower.Contains("http://") Or
                                            paragraphs(subIdx + 1).ToLower.Contains("https://") Then
                                            paragraphs(subIdx + 1) = ""
                                        End If
                                    End If
                                End If
                            End If
                            ' Remove extraneous Hotmail and MS Live info
                            If paragraphs(subIdx).Contains("Hotmail ") Or
                                paragraphs(subIdx).ToLower.Contains("microsoft live") Then
                                paragraphs(subIdx) = ""
                            End If

                            ' Turn each "From:" marker into CR-LF-prefixed text, NO MATTER WHERE IT APPEARS
                            If paragraphs(subIdx).ToLower.StartsWith("from:") Then
                                paragraphs(subIdx) = vbCrLf & vbCrLf & paragraphs(subIdx)
                            End If
                            ' Turn each "subject;" marker into CR-LF-postfixed text, NO MATTER WHERE IT APPEARS
                            If paragraphs(subIdx).ToLower.StartsWith("subject;") Then
                                paragraphs(subIdx) = paragraphs(subIdx) & vbCrLf & vbCrLf
                            End If

                            ' If the current row is marked as the end of a forwarded message, clear it AND all subsequent rows.
                            If paragraphs(subIdx).ToLower.Contains("- end of forwarded message") Then
                                paragraphs(subIdx) = ""
                                For adjIdx = subIdx + 1 To paragraphs.GetUpperBound(0)
                                    paragraphs(adjIdx) = ""
                                Next
                            End If

                            ' Remove any HotLINKing text embedded in the strings...
                            If paragraphs(subIdx).ToLower.Contains("<http") Then
                                paratest = paragraphs(subIdx).ToLower.Trim
                                Dim fixedStart As String = ""
                                Dim fixedEnd As String = ""
                                If Not paratest.StartsWith("<http") Then
                                    fixedStart = paragraphs(subIdx).Substring(0, paratest.IndexOf("<http")).Trim
                                End If
                                If Not paratest.EndsWith(">") Then
                                    fixedEnd = paragraphs(subIdx).Substring(paratest.LastIndexOf(">") + 1).Trim
                                End If
                                paratest = fixedStart & " " & fixedEnd
                                paragraphs(subIdx) = paratest.Trim
                            End If
                            ' A line wholly wrapped in angle brackets is dropped.
                            If paragraphs(subIdx).StartsWith("<") And paragraphs(subIdx).EndsWith(">") Then
                                paragraphs(subIdx) = ""
                            End If
                        End If

                        paragraphs(subIdx) = paragraphs(subIdx).Trim
                        If paragraphs(subIdx).Length > 0 Then
                            ' If the line starts with the sender name, assume it's a standard header row, and then...
                            ' ...only mark the first row as a header AND ignore following content.
                            If (paragraphs(subIdx).ToLower.Contains("<http://>") And paragraphs(subIdx).Contains(senderName)) Or
                                paragraphs(subIdx).StartsWith(senderName) Or
                                paragraphs(subIdx).StartsWith("<http://>") Then
                                ' Means we found a header string [Sender Name <Sender Email> Date, Time <time zone>]
                                ' Get rid of the unwanted <http://> part and add the CrLf to the end.
                                paragraphs(subIdx) = paragraphs(subIdx).Replace("<http://>", "").Trim
                                Dim insertNewLine As String = paragraphs(subIdx) & vbCrLf
                                If mainText(keyIdx).Length > 0 And
                                    mainText(keyIdx) <> vbCrLf And
                                    Not mainText(keyIdx).EndsWith(vbCrLf & vbCrLf) Then
                                    ' When the previous kept entry does not already end a
                                    ' paragraph, sndrTxt adds a break ahead of this header line.
                                    insertNewLine = sndrTxt & insertNewLine
                                End If
                                keyIdx += 1
                                ReDim Preserve mainText(keyIdx)
                                mainText(keyIdx) = insertNewLine
                                ' There are two situations in/with which we can be dealing:
                                ' (1) Multiple email messages in a chain in the BODY text:
                                '     [A] The first message is the one that's stirring up trouble...
                                '         ...until we get to the second message, and those lines should be unwanted
                                ' (2) We ONLY want the latest message in the chain, NOT those of the messages thereafter
                                '     BUT, we want ORIGINAL messages from our end in the chain, so there can be multiple...
                                '     ...instances after a few messages with the data we want somewhere in the middle/end
                                If Not includeEmailChain Then
                                    Exit For
                                Else
                                    ' With the chain, the lines that follow a header line are
                                    ' skipped until a line starting with "From:" turns writing
                                    ' back on.
                                    writeInsertedLine = True
                                    keyIdx += 1
                                    ReDim Preserve mainText(keyIdx)
                                    mainText(keyIdx) = sndrTxt
                                End If
                            Else
                                ' A "From:" line ends the lines following an inserted header, so write the rows again from here.
                                If paragraphs(subIdx).ToLower.StartsWith("from:") Then writeInsertedLine = False
                                If Not writeInsertedLine Then
                                    keyIdx += 1
                                    ReDim Preserve mainText(keyIdx)
                                    ' Always ADD this back with a CrLf...
                                    ' and reverse the CrLf's so we can strip out XTRA ONES later
                                    If includeParagraphSpacing Then
                                        ' Each kept line carries its own CrLf and String.Join adds
                                        ' another, so paragraphs come out separated by one blank
                                        ' line.
                                        mainText(keyIdx) = paragraphs(subIdx) & vbCrLf
                                    Else
                                        mainText(keyIdx) = paragraphs(subIdx)
                                        If paragraphs(subIdx).ToLower.StartsWith("subject:") Then
                                            ' Without spacing, subject lines are wrapped in
                                            ' sndrTxt so they still stand on their own line after
                                            ' every double CrLf is reduced to one.
                                            mainText(keyIdx) = sndrTxt & mainText(keyIdx) & sndrTxt
                                        End If
                                    End If
                                End If
                            End If
                        Else
                            If keyIdx > 0 And Not writeInsertedLine Then
                                If Not mainText(keyIdx - 1).Length = 0 And
                                    Not mainText(keyIdx - 1) = vbCrLf And
                                    Not mainText(keyIdx - 1).EndsWith(vbCrLf & vbCrLf) And
                                    Not mainText(keyIdx - 1).EndsWith(sndrTxt) Then
                                    mainText(keyIdx - 1) &= vbCrLf  ' Add CrLf where it didn't exist
                                End If
                            End If
                        End If
                    Next subIdx
                End If
                ' Kept lines are joined with CrLf; any trailing CrLf a line already carries adds
                ' to it.
                newText = String.Join(vbCrLf, mainText)
                ' Clean triple-CrLf's now into ONE, at most...
                newText = newText.Replace(vbCrLf & vbCrLf & vbCrLf, vbCrLf & vbCrLf)

                ' Collapsing runs before sndrTxt is turned back into CrLf, so the breaks carried
                ' by the marker survive it. Without paragraph spacing every double CrLf becomes
                ' one, which is why subject lines are wrapped in the marker above.
                If Not includeParagraphSpacing Then
                    ' Remove ALL double-CrLf's now into ONE, at most...
                    newText = newText.Replace(vbCrLf & vbCrLf & vbCrLf, vbCrLf & vbCrLf)
                    newText = newText.Replace(vbCrLf & vbCrLf, vbCrLf)
                End If

                ' Remove all instances where the tempMarker still appears
                newText = newText.Replace(sndrTxt, vbCrLf)

                paragraphs = Nothing
                mainText = Nothing
            End If

        Catch ex As Exception
            ' Any failure returns the trimmed original text rather than a partial cleanup.
            newText = origText

        End Try

        Return newText

    End Function 'CleanupBodyText

    '****************************************************************************************************
    '   Function:       OpenMailItem
    '   Description:    This function is used to find and open a single outlook message; if specifically requested
    '                   then also select the opened message in the active Outlook view.
    '   Parameters:     outlookKeyID           - String value identifying a selected mail item
    '                   showSelectedMessage    - <Boolean> indicating if message should also be selected in folder
    '   Returns:        Boolean, TRUE if completed without error; FALSE otherwise
    '****************************************************************************************************
    Friend Shared Function OpenMailItem(ByVal outlookKeyID As String, Optional ByVal showSelectedMessage As Boolean = False) As Boolean
        Dim completed As Boolean = False

        If InitializeOutTalker(False, True) = False Then Return False

        ' Outlook may not already be open, so get an instance and track that here...
        Dim createdNewOutlookApp As Boolean = False
        Dim crtApp As Object = GetOutlookApp(createdNewOutlookApp)  ' Creatable App from GetObject() or CreateObject
        If crtApp Is Nothing Then Return False

        Dim outlookNameSpace As Object = Nothing
        Dim mailItem As Object = Nothing

        Try
            outlookNameSpace = crtApp.GetNamespace("MAPI")
            outlookNameSpace.Logon()

            ' An empty key returns False without touching Outlook items.
            If outlookKeyID.Length > 0 Then
                mailItem = outlookNameSpace.GetItemFromID(outlookKeyID)
                If mailItem IsNot Nothing Then
                    ' Display the message and, if requested, also select it in the active Explorer.
                    mailItem.Display()
                    If showSelectedMessage Then
                        Dim explorer As Object = Nothing
                        If crtApp.ActiveExplorer IsNot Nothing Then
                            explorer = crtApp.ActiveExplorer
                            explorer.ClearSelection()
                            ' The explorer is switched to the item's folder first, because
                            ' AddToSelection accepts only items in the current folder.
                            explorer.CurrentFolder = mailItem.Parent
                            explorer.AddToSelection(mailItem)
                        End If
                    End If
                    ' True once the message is displayed, even when no active explorer was there
                    ' to select it in.
                    completed = True
                End If
            End If

        Catch ex As Exception
            gLogs.WriteErrorLog(ex.Message, ex.ToString, False)

        Finally
            ' Be sure to release each Object value into NOTHING
            outlookNameSpace = Nothing
            mailItem = Nothing

            ' If Outlook was created here, release and remove it here.
            If createdNewOutlookApp Then
                Marshal.ReleaseComObject(crtApp)
                crtApp = Nothing
            End If
            gUtils.ShowProgressBar("")
        End Try

        Return completed

    End Function

    '****************************************************************************************************
    '   Function:       SelectFolderName
    '   Description:    Function creates a popup list of MS Outlook Inbox/Subfolders and
    '                   returns the selected folder name Top, colon, Subfolder(s) structuring.
    '   Parameters:     lastSel    <String> - last selected folder
    '   Returns:        String, containing a Top-colon-subfolder notation for folder to be searched.
    '****************************************************************************************************
    Friend Shared Function SelectFolderName(Optional ByVal lastSel As String = "") As String
        Dim selection As String = ""
        Dim mailName As String = My.Application.Info.AssemblyName
        Dim folderNames As New ArrayList
        Dim accountNames As New List(Of String)
        Dim crtApp As Object = Nothing  ' Creatable App from GetObject() or CreateObject
        Dim keyIdx As Integer = 0
        Dim folderName As String = ""
        Dim subIdx As Integer = 0
        Dim tinyIdx As Integer = 0

        If InitializeOutTalker(False, True) = False Then Return ""

        ' Outlook may not already be open, so get an instance and track that here...
        Dim createdNewOutlookApp As Boolean = False
        crtApp = GetOutlookApp(createdNewOutlookApp)
        If crtApp Is Nothing Then Return ""

        Try
            gUtils.ShowProgressBar("Reading Outlook Folders...")
            folderNames = ReadFolderNames()
            gUtils.ShowProgressBar("")
            If folderNames.Count > 0 Then
                ' The saved setting holds the raw list entry, indent and padding included, so
                ' ShowListBox can preselect it next time.
                If lastSel.Length = 0 Then lastSel = gPrefs.ReadSetting("OutlookBeans", "OutlookFolder", False)
                lastSel = gUtils.ShowListBox(folderNames, lastSel, "Select the Top Folder to Begin Search", True)

                If lastSel.Length > 0 Then
                    gPrefs.SaveSetting("OutlookBeans", "OutlookFolder", lastSel, False)
                    Dim folderPickList As String = ""
                    Dim topFolderName As String = ""
                    ' Folder rows are "_folderIndent + path + 200 spaces + store name"; store rows
                    ' are the bare store name. "     --- Inbox\Projects" followed by the padding
                    ' and "Personal" gives folderPickList "Inbox\Projects" and topFolderName
                    ' "Personal", so the result is "Personal : Inbox\Projects".
                    If lastSel.StartsWith(_folderIndent) Then
                        folderPickList = lastSel.Replace(_folderIndent, "")
                        ' The path ends at the first run of five spaces, so a folder name that
                        ' itself holds five spaces in a row would be cut short here.
                        folderPickList = folderPickList.Substring(0, folderPickList.IndexOf("     ")).Trim
                        lastSel = lastSel.Trim
                        ' Trim strips the leading indent spaces, and the first five-space run left
                        ' is then the padding before the store name.
                        topFolderName = lastSel.Substring(lastSel.IndexOf("     ")).Trim
                    Else  ' Means the "Inbox" folder was selected
                        ' Choosing a store row searches that store's top-level folder named
                        ' "Inbox".
                        topFolderName = lastSel
                        folderPickList = "Inbox"
                    End If

                    ' Callers split at the first ":" and trim both sides, so a store name
                    ' containing ":" would not parse back.
                    selection = topFolderName & " : " & folderPickList
                    gPrefs.SaveSetting(mailName, "OutlookSearchPath", selection, False)
                End If
            End If

        Catch ex As Exception
            gLogs.WriteErrorLog(ex.Message, ex.ToString, False)
            selection = ""

        Finally
            gUtils.ShowProgressBar("")
            If createdNewOutlookApp Then
                Marshal.ReleaseComObject(crtApp)
                crtApp = Nothing
            End If
        End Try

        Return selection

    End Function

    '***************************************************************************************
    '   Function:       ReadFolderNames
    '   Description:    This function reads MS Outlook Folders and returns
    '                   a list of folder names, with an appropriate structure.
    '   Parameters:     None
    '   Returns:        ArrayList, containing the store names and indented folder paths.
    '***************************************************************************************
    Friend Shared Function ReadFolderNames() As ArrayList
        Dim fileNames As New ArrayList
        Dim crtApp As Object = Nothing  ' Creatable App from GetObject() or CreateObject

        Dim keyIdx As Integer = 0
        Dim folderName As String = ""
        Dim subIdx As Integer = 0
        Dim tinyIdx As Integer = 0

        ' Every failure path returns an empty list, never Nothing; SelectFolderName relies on
        ' Count.
        If InitializeOutTalker(False, True) = False Then Return fileNames

        ' Outlook may not already be open, so get an instance and track that here...
        Dim createdNewOutlookApp As Boolean = False
        crtApp = GetOutlookApp(createdNewOutlookApp)
        If crtApp Is Nothing Then Return fileNames    ' Not found if program outlook.exe not running

        ' Get the Mail folder already opened/open namespace
        Dim namespc As Object = crtApp.GetNamespace("MAPI")
        Try
            ' Use this code to list available subfolders of top-level Outlook folders...
            Dim outerList = namespc.Stores    ' Gets all Stores in Folders List
            For Each store In outerList
                Dim rootFolder = store.GetRootFolder()
                If rootFolder IsNot Nothing Then
                    Dim folderStoreName As String = store.displayName
                    ' Each store name is listed first, followed by its folders down to four levels
                    ' below the root; the search and move lookups walk the same four levels.
                    fileNames.Add(folderStoreName)
                    keyIdx = 0
                    Dim midFolders = rootFolder.Folders
                    If midFolders IsNot Nothing Then
                        If midFolders.Count > 0 Then
                            Dim folderCount As Integer = midFolders.Count
                            keyIdx = 1
                            While keyIdx <= folderCount
                                folderName = midFolders(keyIdx).name
                                If folderName IsNot Nothing Then
                                    ' Names are lowercased and looked for anywhere inside
                                    ' _skipFolders. A skipped folder is not descended into, so its
                                    ' subfolders are left out too. Names starting with "{" are
                                    ' skipped the same way.
                                    If Not _skipFolders.Contains(folderName.ToLower) And Not folderName.StartsWith("{") Then
                                        fileNames.Add(_folderIndent & folderName &
                                                                 Space(200) & folderStoreName)
                                        Dim subFolders = midFolders(keyIdx).folders
                                        If subFolders IsNot Nothing Then
                                            If subFolders.Count > 0 Then
                                                Dim subFolderCount As Integer = subFolders.Count
                                                subIdx = 1
                                                While subIdx <= subFolderCount
                                                    Dim subFolderName As String = subFolders(subIdx).Name
                                                    If subFolderName IsNot Nothing Then
                                                        If Not _skipFolders.Contains(subFolderName.ToLower) And Not subFolderName.StartsWith("{") Then
                                                            fileNames.Add(_folderIndent & folderName & "\" & subFolderName &
                                                                          Space(200) & folderStoreName)
                                                            Dim sub2Folders = subFolders(subIdx).Folders
                                                            If sub2Folders IsNot Nothing Then
                                                                If sub2Folders.Count > 0 Then
                                                                    Dim sub2FolderCount As Integer = sub2Folders.Count
                                                                    tinyIdx = 1
                                                                    While tinyIdx <= sub2FolderCount
                                                                        Dim tinyFolderName As String = sub2Folders(tinyIdx).Name
                                                                        If tinyFolderName IsNot Nothing Then
                                                                            If Not _skipFolders.Contains(tinyFolderName.ToLower) And Not tinyFolderName.StartsWith("{") Then
                                                                                fileNames.Add(_folderIndent & folderName & "\" & subFolderName & "\" & tinyFolderName &
                                                                                              Space(200) & folderStoreName)
                                                                                Dim sub3Folders = sub2Folders(tinyIdx).Folders
                                                                                If sub3Folders IsNot Nothing Then
                                                                                    If sub3Folders.Count > 0 Then
                                                                                        Dim sub3FolderCount As Integer = sub3Folders.Count
                                                                                        Dim ditzyIdx As Integer = 1
                                                                                        While ditzyIdx <= sub3FolderCount
                                                                                            Dim ditzyFolderName As String = sub3Folders(ditzyIdx).Name
                                                                                            If ditzyFolderName IsNot Nothing Then
                                                                                                If Not _skipFolders.Contains(ditzyFolderName.ToLower) And Not ditzyFolderName.StartsWith("{") Then
                                                                                                    fileNames.Add(_folderIndent & folderName & "\" & subFolderName & "\" & tinyFolderName & "\" & ditzyFolderName &
                                                                                                                  Space(200) & folderStoreName)
                                                                                                End If
                                                                                            End If
                                                                                            ditzyIdx += 1
                                                                                        End While
                                                                                    End If
                                                                                End If
                                                                                sub3Folders = Nothing
                                                                            End If
                                                                        End If
                                                                        tinyIdx += 1
                                                                    End While
                                                                End If
                                                            End If
                                                            sub2Folders = Nothing
                                                        End If
                                                    End If
                                                    subIdx += 1
                                                End While
                                            End If
                                        End If
                                        subFolders = Nothing
                                    End If
                                End If
                                keyIdx += 1
                            End While
                        End If
                    End If
                    midFolders = Nothing
                    rootFolder = Nothing
                End If
            Next store

        Catch ex As Exception
            ' Any error discards everything gathered so far and returns an empty list.
            fileNames = New ArrayList

        Finally
            Marshal.ReleaseComObject(namespc)
            If createdNewOutlookApp Then
                Marshal.ReleaseComObject(crtApp)
                crtApp = Nothing
            End If
        End Try

        ' Everything is closed, so just return the built-in-place FileList collection
        Return fileNames

    End Function 'ReadFolderNames

    '****************************************************************************************************
    '   Function:       SelectedMessageID
    '   Description:    This function reads the currently active Selected Outlook Message and pulls its ID.
    '   Parameters:     returnStatusMsgs    <Boolean> indicating if statuses in string should be returned
    '   Returns:        String, containing the ID for the currently highlighted message
    '                   If ID not found, value will contain "<No Messages Selected>" or "<Outlook Is Not Open>"
    '****************************************************************************************************
    Friend Shared Function SelectedMessageID(Optional ByVal returnStatusMsgs As Boolean = False) As String
        ' Errors from here on are skipped and execution continues with the next statement.
        On Error Resume Next
        SelectedMessageID = ""
        Dim failureReason As String = ""

        ' The early exits return an empty string even when returnStatusMsgs is True.
        If InitializeOutTalker(False, True) = False Then Return ""

        Dim createdNewOutlookApp As Boolean = False
        Dim crtApp As Object = GetOutlookApp(createdNewOutlookApp)
        If crtApp Is Nothing Then Return ""

        ' Get the instance of the currently running application
        Dim explorer, selection, currItem As Object

        If crtApp.ActiveExplorer IsNot Nothing Then
            explorer = crtApp.ActiveExplorer
            selection = explorer.Selection
            If selection.Count > 0 Then
                ' Only the first selected item is used, and its type is not checked, so the ID can
                ' belong to an item other than a mail.
                currItem = selection.Item(1)
                If currItem IsNot Nothing Then
                    SelectedMessageID = currItem.EntryID.ToString
                End If
            Else
                failureReason = "<No Messages Selected>"
            End If
        Else
            failureReason = "<Outlook Is Not Open>"
        End If

        ' Either empty or something went wrong - we should not proceed here...
        If SelectedMessageID.Length = 0 Then
            If returnStatusMsgs Then
                SelectedMessageID = failureReason
            End If
        End If

        selection = Nothing
        currItem = Nothing
        If createdNewOutlookApp Then
            Marshal.ReleaseComObject(crtApp)
            crtApp = Nothing
        End If

    End Function

    ''' <summary>
    ''' Creates a mail item, fills To, CC, BCC, subject, body and attachments, then either displays
    ''' it for the user or sends it at once. bodyFormat must be exactly "HTML" to write HTMLBody;
    ''' any other value writes the plain-text body. mailBody goes ahead of whatever body the new
    ''' item already holds.
    ''' </summary>
    Friend Shared Function SendEmailMessage(ByVal mailToList As String, ByVal mailSubject As String,
                          ByVal mailBody As String, ByVal fileAttachmentList As ArrayList,
                          Optional ByVal ccEmailList As String = "", Optional ByVal bccEmailList As String = "",
                          Optional ByVal displayMessage As Boolean = True,
                          Optional ByVal bodyFormat As String = "HTML",
                          Optional ByVal sendFromEmail As String = "") As Boolean
        ' Errors are skipped, so the result is True only when no step, from making the message to
        ' displaying or sending it, raised one.
        On Error Resume Next
        ' Get an instance of MS Outlook, possibly already open,
        ' and either Display (view) or Send the message from here.
        If InitializeOutTalker(False, True) = False Then Return False
        SendEmailMessage = True

        Dim keyIdx As Integer = 0
        ' Outlook may not already be open, so get an instance and track that here...
        Dim createdNewOutlookApp As Boolean = False
        Dim crtApp As Object = GetOutlookApp(createdNewOutlookApp)
        If crtApp Is Nothing Then Return False

        'Here we  use the OutlookApp object to call the CreateItem method in order to create a mail message.
        Dim mailMessage As Object = crtApp.CreateItem(OlItemType.olMailItem)

        ' Left unset when empty, so the item's default sender is kept.
        If sendFromEmail.Length > 0 Then mailMessage.SentOnBehalfOfName = sendFromEmail

        'Using the mailMessage object we  assign valued to the properties of recipient To,CC and BCC, Subject.
        mailMessage.To = mailToList
        mailMessage.CC = ccEmailList
        mailMessage.BCC = bccEmailList
        mailMessage.Subject = mailSubject

        'In case of body tags in message text in HTML I  can use the following code; other-
        'wise text will just be entered into the Message Body else clause.
        If bodyFormat = "HTML" Then
            ' Reading the inspector before HTMLBody lets Outlook place the default signature into
            ' the body, which then stays after mailBody.
            crtApp = mailMessage.GetInspector
            mailMessage.HTMLBody = mailBody & mailMessage.HTMLBody
        Else
            'Alternatively we  may also write the body text in simple Text format
            mailMessage.Body = mailBody & mailMessage.Body
        End If
        'Attachment are added using the following code.

        If fileAttachmentList IsNot Nothing Then
            If fileAttachmentList.Count > 0 Then
                For keyIdx = 0 To fileAttachmentList.Count - 1
                    ' Entries are trimmed, and blank ones are skipped.
                    Dim oneFile As String = fileAttachmentList(keyIdx).ToString.Trim
                    If oneFile.Length > 0 Then
                        mailMessage.Attachments.Add(oneFile)
                    End If
                Next keyIdx
            End If
        End If

        'Finally I can send the EMail item using the send method.It can also be displayed
        'first on the screen,by using the display method and send by the user again on the
        'screen using the screen send button ( using the display metod instead of the Send 
        'Method ensures that the message is not sent automatically).
        If displayMessage Then
            ' Display leaves sending to the user; Send below sends without showing the message.
            mailMessage.Display()
        Else
            mailMessage.Send()
        End If
        SendEmailMessage = (Err.Number = 0)

        'Release and remove Outlook if it was created by this call
        If createdNewOutlookApp Then
            Marshal.ReleaseComObject(crtApp)
            crtApp = Nothing
        End If

    End Function

    '****************************************************************************************************
    '   Function:       VerifyFolderExists
    '   Description:    Method ensures that a specific sub-folder exists for Outlook message transfers.
    '                   At present, this is implemented only at the top level of the inbox, until a certain
    '                   mail account, and IF the user selects an Outlook rules-related inbox.
    '   Parameters:     inboxName    <String> name of folder
    '   Returns:        Boolean. True if sub-folder is already there or was successfully created,
    '                   False if not already there and couldn't be created with automation calls
    '****************************************************************************************************
    Friend Shared Function VerifyFolderExists(ByRef inboxName As String) As Boolean
        Dim goodToGo As Boolean = True
        Dim result As String = ""
        Dim resultMsg As String = ""
        Dim supplemental As String = ""

        Try
            ' "Inbox" in any case needs nothing: True is returned and no message is shown.
            If inboxName.tolower <> "inbox" Then
                ' Go ahead and verify if not left as default Inbox and add a CustomFolder by that name 
                Dim retVal = CreateInboxFolder(inboxName)
                ' The Rule hint is added only for the created and already-exists results.
                If retVal = 0 Or retVal = 1 Then supplemental = "If you have not already done so, please set up a 'Rule' in Outlook to automatically place all email messages into this folder."
                Select Case retVal
                    Case 1
                        resultMsg = "The folder, '" & inboxName & "', was successfully created. "
                    Case 0
                        resultMsg = "The folder, '" & inboxName & "', already exists. "
                    Case Else
                        resultMsg = "The folder, '" & inboxName & "', could not be verified; " &
                                    "please look in Outlook and create the folder manually if it's not already there."
                        goodToGo = False
                End Select

                If goodToGo Then
                    If supplemental.Length > 0 Then resultMsg &= vbCrLf & vbCrLf & supplemental
                End If
                gUtils.ShowMessage(resultMsg, "Setup Inbox")
            End If

        Catch ex As Exception
            goodToGo = False
            gLogs.WriteToLog(ex, False, "")

        End Try

        Return goodToGo

    End Function

    '****************************************************************************************************
    '   Function:       CreateInboxFolder
    '   Description:    Method ensures that a specific sub-folder exists for Outlook message transfers.
    '                   At present, this is implemented only at the top level of the first Outlook folder set.
    '   Parameters:     inboxFolder    <String> name of folder
    '   Returns:        Integer. 1 if folder created ok, 0 if folder exists, < 0 if an error occurred.
    '****************************************************************************************************
    Friend Shared Function CreateInboxFolder(ByVal inboxFolder As String) As Integer
        On Error Resume Next
        ' Get an instance of MS Outlook, possibly already open,
        ' and find or create the folder from here.
        CreateInboxFolder = -1
        If InitializeOutTalker(False, True) = False Then Return -1

        Dim keyIdx As Integer = 0
        ' Outlook may not already be open, so get an instance and track that here...
        Dim createdNewOutlookApp As Boolean = False
        Dim crtApp As Object = GetOutlookApp(createdNewOutlookApp)
        If crtApp Is Nothing Then Return -1

        Dim outlookNamespace As Object = Nothing
        Dim customFolders As Object = Nothing
        Dim checkFolder As Boolean = False
        Dim msgFolderName As String = ""

        outlookNamespace = crtApp.Session.Folders
        If outlookNamespace IsNot Nothing Then
            Dim storeCount As Integer = outlookNamespace.Count
            ' Only the first entry of Session.Folders is checked. The folder is looked for and
            ' created directly under that store's root, beside Inbox rather than inside it.
            For ctr = 1 To storeCount
                customFolders = outlookNamespace(ctr).Folders
                Dim customCount As Integer = customFolders.Count
                For keyIdx = 1 To customCount
                    msgFolderName = customFolders(keyIdx).Name.tolower
                    ' Names are compared case-insensitively.
                    If msgFolderName.ToLower = inboxFolder.ToLower Then
                        checkFolder = True
                        CreateInboxFolder = 0
                        Exit For
                    End If
                Next

                If checkFolder = False Then
                    customFolders.Add(inboxFolder)
                    CreateInboxFolder = 1
                End If
                Exit For
            Next ctr
        End If

        outlookNamespace = Nothing
        customFolders = Nothing
        'Release and remove Outlook if it was created by this call
        If createdNewOutlookApp Then
            Marshal.ReleaseComObject(crtApp)
            crtApp = Nothing
        End If

    End Function

    '****************************************************************************************************
    '   Function:       UpdateMessagesAsJunk
    '   Description:    For each message in the table, this function adds the sender's email address to the
    '           store's "Junk E-Mail" or "Spam" rule (if one exists and the address isn't listed yet),
    '           marks the message as read and moves it into that store's Junk folder, unless the message
    '           is already there. When no table is given, the messages selected in Outlook are used.
    '   Parameters:     thisTbl <DataTable> (REF) list of mail messages
    '   Returns:        Integer; number of messages moved. -1 is returned if an error occurred.
    '****************************************************************************************************
    Friend Shared Function UpdateMessagesAsJunk(ByRef thisTbl As DataTable) As Integer
        Dim updatedMessages As Integer = 0
        Dim createdNewOutlookApp As Boolean = False
        Dim crtApp As Object = Nothing

        If InitializeOutTalker(False, True) = False Then Return -1

        ' Outlook may not already be open, so get an instance and track that here...
        crtApp = GetOutlookApp(createdNewOutlookApp)
        If crtApp Is Nothing Then Return -1

        Dim selectedFolderToMoveInto As String = ""
        Dim accountForFolderToMove As String = ""
        Dim outlookKeyID As String = ""
        Dim outlookFromAddr As String = ""
        Dim foundInboxFolder As Object = Nothing
        Dim rowIdx As Integer = 0
        Dim folderIdx As Integer = 0
        Dim subIdx As Integer = 0
        ' The namespace is fetched before the Try, so an error here reaches the caller as an
        ' exception instead of -1.
        Dim outlookNameSpace As Object = crtApp.GetNamespace("MAPI")
        outlookNameSpace.Logon()
        Dim msgAccountJunkFolder As Object = Nothing
        Dim msgAccount As Object = Nothing
        Dim rulesForFolder As Object = Nothing
        Dim foundSpamOrJunkRule As Object = Nothing
        Dim rule As Object = Nothing
        Dim junkRuleEmailsFrom As Object = Nothing
        Dim uri As Object = Nothing
        Dim senderFoundAlready As Boolean = False

        Try
            ' With no table, the current Outlook selection is read with the chain kept and
            ' paragraph spacing off. thisTbl is ByRef, so the caller gets that table back.
            If thisTbl Is Nothing Then thisTbl = CreateDataTableFromOutlook(True, False, True, True)
            If thisTbl IsNot Nothing Then
                If thisTbl.Rows.Count > 0 Then
                    For rowIdx = 0 To thisTbl.Rows.Count - 1
                        selectedFolderToMoveInto = thisTbl.Rows(rowIdx)("Folder_Name").ToString
                        ' Search rows carry a "Folder: " prefix before the folder's name.
                        If selectedFolderToMoveInto.StartsWith("Folder: ") Then selectedFolderToMoveInto = selectedFolderToMoveInto.Substring(8)
                        accountForFolderToMove = thisTbl.Rows(rowIdx)("Email_Account").ToString
                        outlookKeyID = thisTbl.Rows(rowIdx)("Outlook_KeyID").ToString
                        outlookFromAddr = thisTbl.Rows(rowIdx)("Sender_Email_Address").ToString

                        ' Rows need both an Outlook key and an account.
                        If outlookKeyID.Length > 0 And accountForFolderToMove.Length > 0 Then
                            ' Get the current email object
                            foundInboxFolder = outlookNameSpace.GetItemFromID(outlookKeyID)
                            If foundInboxFolder IsNot Nothing Then

                                ' Run through the stores, looking for the one whose Junk folder receives the message.
                                For Each msgAccount In outlookNameSpace.Stores
                                    ' Email_Account must equal the store's display name exactly;
                                    ' CreateDataTableFromOutlook fills it that way.
                                    If msgAccount.displayName = accountForFolderToMove Then
                                        msgAccountJunkFolder = msgAccount.GetDefaultFolder(OlDefaultFolders.olFolderJunk)
                                        If msgAccountJunkFolder IsNot Nothing Then
                                            ' A message already in a folder with the Junk folder's
                                            ' name is skipped entirely: no rule change, no move,
                                            ' not counted.
                                            If msgAccountJunkFolder.Name <> selectedFolderToMoveInto Then
                                                rulesForFolder = msgAccount.GetRules()
                                                foundSpamOrJunkRule = Nothing
                                                For subIdx = 1 To rulesForFolder.Count
                                                    rule = rulesForFolder.Item(subIdx)
                                                    ' The first receive rule (type 0, olRuleReceive) named
                                                    ' exactly "Junk E-Mail" or "Spam" is used.
                                                    If rule.RuleType = 0 AndAlso (rule.Name = "Junk E-Mail" Or rule.name = "Spam") Then
                                                        foundSpamOrJunkRule = rule
                                                        Exit For
                                                    End If
                                                Next

                                                ' If there are identified, specific rules for Spam or Junk Emails, add the current Sender
                                                ' email to these rules, but make sure that the email address isn't already in the list
                                                ' before adding the extra email address.
                                                If foundSpamOrJunkRule IsNot Nothing Then
                                                    ' Rule is to move from a given email address to a given folder or address.
                                                    ' Set conditions and actions...
                                                    junkRuleEmailsFrom = foundSpamOrJunkRule.Conditions.SenderAddress
                                                    uri = junkRuleEmailsFrom.Address
                                                    senderFoundAlready = False
                                                    ' When the rule holds no addresses, nothing is
                                                    ' added, but the message is still moved below.
                                                    If uri IsNot Nothing Then
                                                        For Each s As String In uri
                                                            ' Addresses are compared case-insensitively. A
                                                            ' sender already listed leaves the rules unsaved.
                                                            If String.Compare(s, outlookFromAddr, True) = 0 Then
                                                                senderFoundAlready = True
                                                                Exit For
                                                            End If
                                                        Next s

                                                        ' Add the new email address and save the updated rules
                                                        If senderFoundAlready = False Then
                                                            uri = CType(uri, IEnumerable).Cast(Of String).Concat({outlookFromAddr}).ToArray()
                                                            junkRuleEmailsFrom.Enabled = True
                                                            foundSpamOrJunkRule.Conditions.SenderAddress.Address = uri
                                                            rulesForFolder.Save()
                                                        End If
                                                    End If
                                                End If
                                                ' Mark the message as read and move it into the junk folder.
                                                foundInboxFolder.UnRead = False
                                                foundInboxFolder.Move(msgAccountJunkFolder)
                                                updatedMessages += 1
                                            End If
                                        End If
                                        ' Only the first store with a matching name is used.
                                        Exit For
                                    End If
                                Next msgAccount
                            End If
                        End If
                    Next rowIdx
                End If
            End If

        Catch ex As Exception
            ' Any error returns -1 and loses the count of messages moved before it.
            updatedMessages = -1

        Finally
            ' If Outlook was created here, release and remove it here.
            If createdNewOutlookApp Then
                Marshal.ReleaseComObject(crtApp)
                crtApp = Nothing
            End If
            ' The namespace is always released; of the Junk folders, only the last one fetched is
            ' released.
            Marshal.ReleaseComObject(outlookNameSpace)
            If msgAccountJunkFolder IsNot Nothing Then Marshal.ReleaseComObject(msgAccountJunkFolder)

        End Try

        Return updatedMessages

    End Function

End Class ' End the gOutlook Class
