Imports System.IO
Imports System.Runtime.InteropServices

''' <summary>
''' STAND-IN for Microsoft Outlook's automation object ("Outlook.Application"), which can't be had
''' here. It has only the members gOutlook, gSales and dlgMailbox call late-bound, and it keeps the
''' mail in plain files under one folder, Outlook\ beside the settings (Documents\GalneTec\Outlook\):
''' each store is a folder there, each Outlook folder a subfolder, each message one .txt file of
''' "Name: value" header lines (From, To, CC, BCC, Subject, Date, Importance, Unread, one Attachment
''' line per attached file), a blank line, then the body. A message's EntryID is its file path.
''' Each "Name.rule" file in a store folder is a junk rule of that name, one sender address a line.
''' The explorer's selection is Selection.txt in the mail folder: one message path a line (full, or
''' from the mail folder). Collections count from 1, as Outlook's do.
''' </summary>
<ProgId("Outlook.Application")>
Friend Class OutlookApplication

    Private ReadOnly _session As New OutlookNameSpace
    Private ReadOnly _explorer As New OutlookExplorer

    ''' <summary>The mail folder, made when missing.</summary>
    Friend Shared Function Root() As String
        Dim dir As String = Path.GetFullPath(NativePath(gUtils.UserFolder & "Outlook"))
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    ''' <summary>Backslashes of Windows-style paths become this system's separator.</summary>
    Friend Shared Function NativePath(ByVal filePath As String) As String
        Return filePath.Replace("\"c, Path.DirectorySeparatorChar)
    End Function

    ''' <summary>The store folders, by name; the first is the default store. With none, "Personal Folders" is made.</summary>
    Friend Shared Function StoreFolders() As List(Of String)
        Dim dirs As List(Of String) = Directory.GetDirectories(Root()).OrderBy(Function(d) d, StringComparer.OrdinalIgnoreCase).ToList()
        If dirs.Count = 0 Then dirs.Add(Directory.CreateDirectory(Path.Combine(Root(), "Personal Folders")).FullName)
        Return dirs
    End Function

    Public ReadOnly Property Session As Object
        Get
            Return _session
        End Get
    End Property

    Public Function GetNamespace(ByVal type As String) As Object
        Return _session
    End Function

    Public Function ActiveExplorer() As Object
        Return _explorer
    End Function

    ''' <summary>A new, unsaved mail (the only item type asked for).</summary>
    Public Function CreateItem(ByVal itemType As Integer) As Object
        Return New OutlookMailItem("")
    End Function

End Class

''' <summary>An Outlook collection: Count, Item (the default member, from 1) and For Each.</summary>
Friend Class OutlookCollection
    Implements IEnumerable

    Protected ReadOnly _sources As IList
    Private ReadOnly _make As Func(Of Object, Object)

    Friend Sub New(ByVal sources As IList, Optional ByVal make As Func(Of Object, Object) = Nothing)
        _sources = sources
        _make = If(make, Function(o) o)
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return _sources.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal index As Integer) As Object
        Get
            Return _make(_sources(index - 1))
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return _sources.Cast(Of Object).Select(_make).GetEnumerator()
    End Function

End Class

''' <summary>The MAPI namespace: the stores, their root folders, the user and messages by EntryID.</summary>
Friend Class OutlookNameSpace

    Public Sub Logon()
    End Sub

    Public ReadOnly Property Stores As Object
        Get
            Return New OutlookCollection(OutlookApplication.StoreFolders(), Function(d) New OutlookStore(CStr(d)))
        End Get
    End Property

    Public ReadOnly Property Folders As Object
        Get
            Return New OutlookCollection(OutlookApplication.StoreFolders(), Function(d) New OutlookFolder(CStr(d)))
        End Get
    End Property

    Public ReadOnly Property CurrentUser As Object
        Get
            Return New OutlookRecipient
        End Get
    End Property

    Public Function GetItemFromID(ByVal entryID As String) As Object
        Return New OutlookMailItem(entryID)
    End Function

End Class

Friend Class OutlookRecipient
    Public ReadOnly Property Name As String = Environment.UserName
End Class

''' <summary>A store: a folder in the mail folder, named as the store.</summary>
Friend Class OutlookStore

    Friend ReadOnly Dir As String

    Friend Sub New(ByVal storeDir As String)
        Dir = storeDir
    End Sub

    Public ReadOnly Property DisplayName As String
        Get
            Return Path.GetFileName(Dir)
        End Get
    End Property

    Public Function GetRootFolder() As Object
        Return New OutlookFolder(Dir)
    End Function

    ''' <summary>Only the Junk folder is asked for; it is the subfolder "Junk Email".</summary>
    Public Function GetDefaultFolder(ByVal folderType As Integer) As Object
        If folderType <> OlDefaultFolders.olFolderJunk Then Throw New ArgumentException("Only the Junk folder is kept.")
        Return Subfolder("Junk Email")
    End Function

    ''' <summary>A folder just below the store's root, made when missing.</summary>
    Friend Function Subfolder(ByVal name As String) As OutlookFolder
        Return New OutlookFolder(Directory.CreateDirectory(Path.Combine(Dir, name)).FullName)
    End Function

    Public Function GetRules() As Object
        Return New OutlookRules(Directory.GetFiles(Dir, "*.rule").OrderBy(Function(f) f).Select(Function(f) New OutlookRule(f)).ToList())
    End Function

End Class

''' <summary>A folder of a store; its messages are the .txt files in it.</summary>
Friend Class OutlookFolder

    Friend ReadOnly Dir As String

    Friend Sub New(ByVal folderDir As String)
        Dir = folderDir
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return Path.GetFileName(Dir)
        End Get
    End Property

    ''' <summary>"\\Store\Folder\Sub", as Outlook writes it.</summary>
    Public ReadOnly Property FullFolderPath As String
        Get
            Return "\\" & Dir.Substring(OutlookApplication.Root().Length).Trim(Path.DirectorySeparatorChar).Replace(Path.DirectorySeparatorChar, "\"c)
        End Get
    End Property

    Public ReadOnly Property Folders As Object
        Get
            Return New OutlookFolders(Dir)
        End Get
    End Property

    Public ReadOnly Property Items As Object
        Get
            Return New OutlookCollection(Directory.GetFiles(Dir, "*.txt").OrderBy(Function(f) f).ToList(), Function(f) New OutlookMailItem(CStr(f)))
        End Get
    End Property

End Class

Friend Class OutlookFolders
    Inherits OutlookCollection

    Private ReadOnly _dir As String

    Friend Sub New(ByVal parentDir As String)
        MyBase.New(Directory.GetDirectories(parentDir).OrderBy(Function(d) d).ToList(), Function(d) New OutlookFolder(CStr(d)))
        _dir = parentDir
    End Sub

    Public Function Add(ByVal name As String) As Object
        Dim newDir As String = Directory.CreateDirectory(Path.Combine(_dir, name)).FullName
        _sources.Add(newDir)
        Return New OutlookFolder(newDir)
    End Function

End Class

''' <summary>A message. Unsaved (no file) until Display, Send or Move.</summary>
Friend Class OutlookMailItem

    Private _file As String = ""
    Private ReadOnly _attachmentFiles As New List(Of String)

    Public Property SenderName As String = ""
    Public Property SenderEmailAddress As String = ""
    Public ReadOnly Property SenderEmailType As String = "SMTP"
    Public Property [To] As String = ""
    Public Property CC As String = ""
    Public Property BCC As String = ""
    Public Property Subject As String = ""
    Public Property Body As String = ""
    ''' <summary>0 Low, 1 Normal, 2 High.</summary>
    Public Property Importance As Integer = 1
    Public Property ReceivedTime As Date = Date.Now
    Public Property UnRead As Boolean = False
    Public Property SentOnBehalfOfName As String = ""

    ''' <summary>Reads the message file; an empty path makes a new message.</summary>
    Friend Sub New(ByVal filePath As String)
        If filePath.Length = 0 Then Return
        _file = Path.Combine(OutlookApplication.Root(), OutlookApplication.NativePath(filePath))
        Dim lines As String() = File.ReadAllLines(_file)
        ReceivedTime = File.GetLastWriteTime(_file)
        Dim idx As Integer = 0
        While idx < lines.Length AndAlso lines(idx).Trim.Length > 0
            Dim sep As Integer = lines(idx).IndexOf(":")
            Dim value As String = If(sep < 0, "", lines(idx).Substring(sep + 1).Trim)
            Select Case If(sep < 0, "", lines(idx).Substring(0, sep).Trim.ToLower)
                Case "from"
                    SenderEmailAddress = value
                    SenderName = value
                    If value.EndsWith(">") AndAlso value.Contains("<") Then
                        SenderName = value.Substring(0, value.LastIndexOf("<")).Trim.Trim(""""c)
                        SenderEmailAddress = value.Substring(value.LastIndexOf("<") + 1).TrimEnd(">"c)
                    End If
                Case "to" : [To] = value
                Case "cc" : CC = value
                Case "bcc" : BCC = value
                Case "subject" : Subject = value
                Case "date" : ReceivedTime = Date.Parse(value)
                Case "importance" : Importance = If(value.ToLower = "low", 0, If(value.ToLower = "high", 2, 1))
                Case "unread" : UnRead = (value.ToLower = "yes")
                Case "attachment" : _attachmentFiles.Add(Path.Combine(Path.GetDirectoryName(_file), OutlookApplication.NativePath(value)))
            End Select
            idx += 1
        End While
        Body = String.Join(vbCrLf, lines.Skip(idx + 1))
    End Sub

    ''' <summary>43, olMail.</summary>
    Public ReadOnly Property [Class] As Integer
        Get
            Return OlObjectClass.olMail
        End Get
    End Property

    Public ReadOnly Property EntryID As String
        Get
            Return _file
        End Get
    End Property

    Public ReadOnly Property Parent As Object
        Get
            Return If(_file.Length = 0, Nothing, New OutlookFolder(Path.GetDirectoryName(_file)))
        End Get
    End Property

    ''' <summary>The files are plain text, so the HTML body is the body.</summary>
    Public Property HTMLBody As String
        Get
            Return Body
        End Get
        Set(value As String)
            Body = value
        End Set
    End Property

    Public ReadOnly Property Attachments As Object
        Get
            Return New OutlookAttachments(_attachmentFiles)
        End Get
    End Property

    ''' <summary>The message stands for its own window here.</summary>
    Public ReadOnly Property GetInspector As Object
        Get
            Return Me
        End Get
    End Property

    ''' <summary>A new message is saved into the default store's Drafts; the file is then opened to be seen.</summary>
    Public Sub Display()
        If _file.Length = 0 Then SaveInto(New OutlookStore(OutlookApplication.StoreFolders()(0)).Subfolder("Drafts").Dir, "")
        gUtils.LaunchFile(_file, 0)
    End Sub

    ''' <summary>Written into the default store's Sent Items, from SentOnBehalfOfName or else the store's name.</summary>
    Public Sub Send()
        Dim store As New OutlookStore(OutlookApplication.StoreFolders()(0))
        SenderEmailAddress = If(SentOnBehalfOfName.Length > 0, SentOnBehalfOfName, store.DisplayName)
        SenderName = SenderEmailAddress
        ReceivedTime = Date.Now
        SaveInto(store.Subfolder("Sent Items").Dir, "")
    End Sub

    ''' <summary>Moves the file (with its changes) into the folder and returns the moved message.</summary>
    Public Function Move(ByVal destFolder As Object) As Object
        Dim oldFile As String = _file
        SaveInto(CType(destFolder, OutlookFolder).Dir, Path.GetFileName(oldFile))
        If oldFile <> _file Then File.Delete(oldFile)
        Return New OutlookMailItem(_file)
    End Function

    ''' <summary>Writes the message as a file in the folder, under a new name when the name is empty or taken.</summary>
    Private Sub SaveInto(ByVal folderDir As String, ByVal fileName As String)
        Dim target As String = Path.Combine(folderDir, fileName)
        If fileName.Length = 0 OrElse (File.Exists(target) AndAlso target <> _file) Then
            target = Path.Combine(folderDir, Date.Now.ToString("yyyyMMdd-HHmmss-") & Guid.NewGuid.ToString("N").Substring(0, 8) & ".txt")
        End If
        Dim from As String = If(SenderName.Length = 0 Or SenderName = SenderEmailAddress, SenderEmailAddress, SenderName & " <" & SenderEmailAddress & ">")
        Dim text As New Text.StringBuilder
        text.AppendLine("From: " & from).AppendLine("To: " & [To]).AppendLine("CC: " & CC).AppendLine("BCC: " & BCC)
        text.AppendLine("Subject: " & Subject).AppendLine("Date: " & ReceivedTime.ToString("yyyy-MM-dd HH:mm:ss"))
        text.AppendLine("Importance: " & {"Low", "Normal", "High"}(Importance)).AppendLine("Unread: " & If(UnRead, "Yes", "No"))
        For Each attached As String In _attachmentFiles
            text.AppendLine("Attachment: " & attached)
        Next
        text.AppendLine().Append(Body)
        File.WriteAllText(target, text.ToString)
        _file = target
    End Sub

End Class

Friend Class OutlookAttachments
    Inherits OutlookCollection

    Friend Sub New(ByVal files As List(Of String))
        MyBase.New(files, Function(f) New OutlookAttachment(CStr(f)))
    End Sub

    ''' <summary>Attaches the file by its path.</summary>
    Public Function Add(ByVal source As String) As Object
        _sources.Add(Path.GetFullPath(OutlookApplication.NativePath(source)))
        Return Item(Count)
    End Function

End Class

Friend Class OutlookAttachment

    Private ReadOnly _source As String

    Friend Sub New(ByVal source As String)
        _source = source
    End Sub

    Public ReadOnly Property FileName As String
        Get
            Return Path.GetFileName(_source)
        End Get
    End Property

    Public Sub SaveAsFile(ByVal filePath As String)
        File.Copy(_source, filePath, True)
    End Sub

End Class

''' <summary>The explorer; its selection is read from and written to Selection.txt in the mail folder.</summary>
Friend Class OutlookExplorer

    Private _currentFolder As Object = Nothing

    Private Shared Function SelectionFile() As String
        Return Path.Combine(OutlookApplication.Root(), "Selection.txt")
    End Function

    Public ReadOnly Property Selection As Object
        Get
            Dim lines As New List(Of String)
            ' A message moved or deleted since is no longer in the selection.
            If File.Exists(SelectionFile()) Then lines = File.ReadAllLines(SelectionFile()).Where(Function(l) l.Trim.Length > 0 AndAlso
                File.Exists(Path.Combine(OutlookApplication.Root(), OutlookApplication.NativePath(l.Trim)))).ToList()
            Return New OutlookCollection(lines, Function(l) New OutlookMailItem(CStr(l).Trim))
        End Get
    End Property

    ''' <summary>The folder of the first selected message; with none selected, the folder last set, or the default store's Inbox.</summary>
    Public Property CurrentFolder As Object
        Get
            Dim sel As OutlookCollection = Selection
            If sel.Count > 0 Then Return sel(1).Parent
            Return If(_currentFolder, New OutlookStore(OutlookApplication.StoreFolders()(0)).Subfolder("Inbox"))
        End Get
        Set(value As Object)
            _currentFolder = value
        End Set
    End Property

    Public Sub ClearSelection()
        File.WriteAllText(SelectionFile(), "")
    End Sub

    Public Sub AddToSelection(ByVal item As Object)
        File.AppendAllText(SelectionFile(), item.EntryID & Environment.NewLine)
    End Sub

End Class

Friend Class OutlookRules
    Inherits OutlookCollection

    Friend Sub New(ByVal rules As IList)
        MyBase.New(rules)
    End Sub

    Public Sub Save()
        For Each rule As OutlookRule In Me
            rule.Save()
        Next
    End Sub

End Class

''' <summary>A rule kept as "Name.rule": the sender addresses it takes, one a line.</summary>
Friend Class OutlookRule

    Private ReadOnly _file As String

    Friend Sub New(ByVal ruleFile As String)
        _file = ruleFile
        Conditions.SenderAddress.Address = File.ReadAllLines(ruleFile).Select(Function(l) l.Trim).Where(Function(l) l.Length > 0).ToArray()
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return Path.GetFileNameWithoutExtension(_file)
        End Get
    End Property

    ''' <summary>0, olRuleReceive: a rule on senders' addresses acts on mail received.</summary>
    Public ReadOnly Property RuleType As Integer = 0

    Public ReadOnly Property Conditions As New OutlookRuleConditions

    Friend Sub Save()
        File.WriteAllLines(_file, If(Conditions.SenderAddress.Address, New String() {}))
    End Sub

End Class

Friend Class OutlookRuleConditions
    Public ReadOnly Property SenderAddress As New OutlookAddressCondition
End Class

Friend Class OutlookAddressCondition

    Private _addresses As New List(Of String)

    Public Property Enabled As Boolean = True

    ''' <summary>The addresses as an array of strings; Nothing when there are none, as Outlook gives.</summary>
    Public Property Address As String()
        Get
            Return If(_addresses.Count = 0, Nothing, _addresses.ToArray())
        End Get
        Set(value As String())
            _addresses = New List(Of String)(If(value, New String() {}))
        End Set
    End Property

End Class
