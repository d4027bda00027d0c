Imports System.IO

''' <summary>
''' The Outlook jobs on the Outlook stand-in's mail folder: each test makes two stores of its own
''' (unique names) with a few messages, then works through the panels as the side bar opens them.
''' </summary>
Public Class OutlookTests
    Implements IDisposable

    ''' <summary>Empties the Search Outlook filters (the close keeps them in the settings) and closes fMain.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' The boxes are emptied inside UI.Run and before UI.CloseMain, so the close stores empty
        ' filters rather than whatever the last test typed. txtDate is left as it is here;
        ' OpenOutlookPanel empties it when the next test opens the panel.
        UI.Run(Sub()
                   For Each outlookPanel In UI.FindControls(Of ctrlOutlook)(UI.Main())
                       outlookPanel.cboImportance.Text = ""
                       outlookPanel.cboOps.Text = ""
                   Next
               End Sub)
        UI.CloseMain()
    End Sub

    <Fact>
    Public Sub SelectedMessagesLoadsTheMessagesSelectedInOutlook()
        ' Each call makes stores with a fresh six-character suffix, so no test sees another test's
        ' messages in the shared mail folder.
        Dim mail = OutlookHelpers.MakeMail()
        ' Both paths lie in the work store: the invoice in Inbox and the reminder in
        ' Inbox\Projects.
        OutlookHelpers.SelectMessages(mail("invoice"), mail("reminder"))
        ' The panel is opened, clicked and read in one UI.Run call, and the grid's rows are copied
        ' into a list before the lambda returns.
        Dim rows = UI.Run(Function()
                              Dim panel = OutlookHelpers.OpenOutlookPanel()
                              panel.btnSelMsgs.PerformClick()
                              Return OutlookHelpers.Shown(panel)
                          End Function)

        ' The subjects are compared without sorting, so the rows must come in the order the paths
        ' were written to Selection.txt, with the invoice first.
        Assert.Equal({"Invoice 42", "Reminder"}, rows.Select(Function(r) r("Subject_Text").ToString))
        ' Email_Account holds the store's name, which MakeMail set to the work address.
        Assert.All(rows, Sub(r) Assert.Equal(mail("work"), r("Email_Account").ToString))
    End Sub

    <Fact>
    Public Sub SearchFindsTheTextInTheChosenStoreFolderAndItsSubfoldersAndDoubleClickOpensOne()
        Dim mail = OutlookHelpers.MakeMail()
        ' The answers are used in order: "INVOICE" goes to the search prompt, then the picker
        ' takes the row whose trimmed text is the work address. The upper-case text still matches
        ' "invoice 42" in the invoice's body and "invoice" in the reminder's body. Lunch has no
        ' match, and the home store's order is outside the chosen store.
        UI.AnswerDialogs(UI.Type("INVOICE"), OutlookHelpers.Pick(mail("work")))
        Dim rows = UI.Run(Function()
                              Dim panel = OutlookHelpers.OpenOutlookPanel()
                              panel.btnStart.PerformClick()
                              ' CurrentCell chooses row 0 before the double-click handler is
                              ' called directly with the grid as its sender.
                              panel.DataGridView1.CurrentCell = panel.DataGridView1.Rows(0).Cells("Email_Message")
                              panel.DataGridViewDoubleClick(panel.DataGridView1, EventArgs.Empty)
                              Return OutlookHelpers.Shown(panel)
                          End Function)

        ' Zero left means both queued answers were used, so the prompt and the picker each
        ' appeared once.
        Assert.Equal(0, UI.PendingAnswers())
        ' The subjects are sorted because this test does not fix the order of the search results.
        Assert.Equal({"Invoice 42", "Reminder"}, rows.Select(Function(r) r("Subject_Text").ToString).OrderBy(Function(s) s))
        ' Opened with "Select Message in Outlook When Opened" on: the explorer now selects it.
        Assert.Equal({rows(0)("Outlook_KeyID").ToString}, File.ReadAllLines(Path.Combine(OutlookHelpers.MailRoot(), "Selection.txt")))
    End Sub

    <Fact>
    Public Sub ClearAfterPickingTheSecondRowEmptiesTheList()
        Dim mail = OutlookHelpers.MakeMail()
        ' The three searches each take a typed text and a picker answer. The last text,
        ' "unicornxyz", is in none of the messages.
        UI.AnswerDialogs(UI.Type("invoice"), OutlookHelpers.Pick(mail("work")), UI.Type("invoice"), OutlookHelpers.Pick(mail("work")), UI.Type("unicornxyz"), OutlookHelpers.Pick(mail("work")))
        Dim count = UI.Run(Function()
                               Dim panel = OutlookHelpers.OpenOutlookPanel()
                               panel.btnStart.PerformClick()
                               ' The second of the two results is made current just before Clear,
                               ' so the clear runs with a selection past row 0.
                               panel.DataGridView1.CurrentCell = panel.DataGridView1.Rows(1).Cells("Email_Message")
                               panel.btnClear.PerformClick()
                               ' Control.Refresh repaints the grid at once, so the emptied list is
                               ' drawn while still inside UI.Run.
                               panel.DataGridView1.Refresh()
                               ' The same after a later search that finds nothing.
                               panel.btnStart.PerformClick()
                               ' Row 1 is current again when the next search runs and replaces the
                               ' list with an empty one.
                               panel.DataGridView1.CurrentCell = panel.DataGridView1.Rows(1).Cells("Email_Message")
                               panel.btnStart.PerformClick()
                               panel.DataGridView1.Refresh()
                               panel.btnClear.PerformClick()
                               panel.DataGridView1.Refresh()
                               ' The count label is read only after the final Clear, which follows
                               ' the empty search.
                               Return panel.lblCount.Text
                           End Function)

        Assert.Equal(0, UI.PendingAnswers())
        ' The exact text is checked, so any change to the label's wording fails here.
        Assert.Equal("Messages Found = 0", count)
    End Sub

    <Fact>
    Public Sub ImportanceAndDateBoxesNarrowTheSearch()
        Dim mail = OutlookHelpers.MakeMail()
        ' There are two searches, and each needs the prompt text and the picker answer.
        UI.AnswerDialogs(UI.Type("invoice"), OutlookHelpers.Pick(mail("work")), UI.Type("invoice"), OutlookHelpers.Pick(mail("work")))
        Dim found = UI.Run(Function()
                               Dim panel = OutlookHelpers.OpenOutlookPanel()
                               ' Of the two work-store matches, Invoice 42 is High and Reminder is
                               ' Low, so only Invoice 42 should remain.
                               panel.cboImportance.Text = "High"
                               panel.btnStart.PerformClick()
                               Dim high = OutlookHelpers.Shown(panel)
                               ' The importance filter is cleared so that the second search
                               ' filters on the date alone. Messages after 5 Mar 2024 drop Invoice
                               ' 42 (1 Mar) and keep Reminder (10 Mar).
                               panel.cboImportance.Text = ""
                               panel.cboOps.Text = ">"
                               ' ToShortDateString writes the date in the current culture's short
                               ' format.
                               panel.txtDate.Text = New Date(2024, 3, 5).ToShortDateString
                               panel.btnStart.PerformClick()
                               ' Both result lists are captured inside the lambda, because the
                               ' second search replaces the grid's data source.
                               Return {high, OutlookHelpers.Shown(panel)}
                           End Function)

        Assert.Equal({"Invoice 42"}, found(0).Select(Function(r) r("Subject_Text").ToString))
        Assert.Equal({"Reminder"}, found(1).Select(Function(r) r("Subject_Text").ToString))
    End Sub

    <Fact>
    Public Sub SearchTakesADateWithoutOperatorAsNoCriterion()
        Dim mail = OutlookHelpers.MakeMail()
        ' SearchOutlook is called directly, so no prompt or picker appears. The folder is named as
        ' the store address followed by " : Inbox". The two matches are dated 1 and 10 March, so a
        ' date of 5 March applied either way would leave at most one row.
        Dim plain = UI.Run(Function() gOutlook.SearchOutlook("invoice", "", "", "", New Date(2024, 3, 5).ToShortDateString, False, False, mail("work") & " : Inbox"))

        Assert.Equal(2, plain.Rows.Count)
    End Sub

    <Fact>
    Public Sub JunkMovesTheListedMessageToTheJunkFolderAndItsSenderIntoTheRule()
        Dim mail = OutlookHelpers.MakeMail()
        OutlookHelpers.SelectMessages(mail("invoice"), mail("reminder"))
        ' "Yes" answers the Junk confirmation and "OK" closes the message that follows it.
        UI.AnswerDialogs(UI.Press("Yes"), UI.Press("OK"))
        UI.Run(Sub()
                   Dim panel = OutlookHelpers.OpenOutlookPanel()
                   panel.btnSelMsgs.PerformClick()
                   ' The importance filter hides the reminder, which then stays where it is.
                   panel.cboImportance.Text = "High"
                   ' Setting Text does not raise the drop-down's close, so that handler is raised
                   ' by hand for the High filter to take effect before Junk.
                   UI.Raise(panel.cboImportance, "OnDropDownClosed", EventArgs.Empty)
                   panel.btnJunk.PerformClick()
               End Sub)

        ' The work store's folder sits directly under the mail root and is named after its
        ' address.
        Dim store As String = Path.Combine(OutlookHelpers.MailRoot(), mail("work"))
        Assert.Equal(0, UI.PendingAnswers())
        Assert.False(File.Exists(mail("invoice")))
        ' The reminder is still in Inbox\Projects because the filter hid it, so Junk did not touch
        ' it.
        Assert.True(File.Exists(mail("reminder")))
        ' The moved message keeps its file name in the store's "Junk Email" folder and gains an
        ' "Unread: No" line.
        Assert.Contains("Unread: No", File.ReadAllText(Path.Combine(store, "Junk Email", "invoice.txt")))
        ' The rule keeps its earlier line, and the sender is added as the bare address taken from
        ' "Bob Baker <…>".
        Assert.Equal({"old@junk.example", mail("sender")}, File.ReadAllLines(Path.Combine(store, "Junk E-Mail.rule")))
    End Sub

    <Fact>
    Public Sub JunkMovesASearchResultToItsStoresJunkFolderAndItsSenderIntoTheRule()
        Dim mail = OutlookHelpers.MakeMail()
        ' "noon" occurs only in Lunch's body ("Lunch at noon?"), so exactly one message is listed
        ' for Junk.
        UI.AnswerDialogs(UI.Type("noon"), OutlookHelpers.Pick(mail("work")), UI.Press("Yes"), UI.Press("OK"))
        UI.Run(Sub()
                   Dim panel = OutlookHelpers.OpenOutlookPanel()
                   panel.btnStart.PerformClick()
                   panel.btnJunk.PerformClick()
               End Sub)

        Dim store As String = Path.Combine(OutlookHelpers.MailRoot(), mail("work"))
        Assert.Equal(0, UI.PendingAnswers())
        Assert.True(File.Exists(Path.Combine(store, "Junk Email", "lunch.txt")))
        Assert.Equal({"old@junk.example", "carol@test.example"}, File.ReadAllLines(Path.Combine(store, "Junk E-Mail.rule")))

        ' A search of the Junk folder itself: the message already there is skipped.
        File.WriteAllText(Path.Combine(store, "Junk E-Mail.rule"), "old@junk.example" & vbLf)
        ' Pick cannot find this row because it compares the whole trimmed text. The folder row
        ' begins with five spaces and "--- Junk Email " and ends with the store address, so it is
        ' matched by its prefix and suffix.
        Dim pickJunk As Action(Of Form) = Sub(f)
                                              Dim picker = DirectCast(f, dlgList)
                                              picker.lstOpts.SelectedItem = picker.lstOpts.Items.Cast(Of String).First(Function(i) i.StartsWith("     --- Junk Email ") AndAlso i.EndsWith(mail("work")))
                                              picker.btnOK.PerformClick()
                                          End Sub
        ' This captures the closing message's text before OK is pressed, so that the moved count
        ' can be checked.
        Dim done As String = ""
        ' The same search now finds the lunch message already inside Junk Email.
        UI.AnswerDialogs(UI.Type("noon"), pickJunk, UI.Press("Yes"), Sub(f)
                                                                          done = UI.TextOf(f)
                                                                          UI.Press("OK")(f)
                                                                      End Sub)
        UI.Run(Sub()
                   Dim panel = OutlookHelpers.OpenOutlookPanel()
                   panel.btnStart.PerformClick()
                   panel.btnJunk.PerformClick()
               End Sub)

        Assert.Equal(0, UI.PendingAnswers())
        Assert.Contains("0 message was moved.", done)
        ' The rule was reset to its one old line above, and the skipped message does not add carol
        ' again.
        Assert.Equal({"old@junk.example"}, File.ReadAllLines(Path.Combine(store, "Junk E-Mail.rule")))
    End Sub

    <Fact>
    Public Sub MailboxEmailMakesOneMailWithBothFilesAttached()
        ' Path.GetTempFileName creates each empty file, so both attachments exist.
        Dim files = {Path.GetTempFileName(), Path.GetTempFileName()}
        ' The single queued answer is "No", for the one question the mailbox flow asks.
        UI.AnswerDialogs(UI.Press("No"))
        UI.Run(Sub()
                   Dim utilities = UI.OpenPanel(Of ctrlUtilities)("btnUtilities", "pnlUtilities")
                   utilities.btnMailbox.PerformClick()
                   gApp.AddFileToMailbox(files(0))
                   gApp.AddFileToMailbox(files(1))
                   ' The first open dlgMailbox is used. Send is pressed only when it is enabled;
                   ' otherwise no draft is made and the assertions below fail.
                   Dim send = Application.OpenForms.OfType(Of dlgMailbox).First().btnMailSend
                   If send.Enabled Then send.PerformClick()
                   gApp.CloseMailbox()
               End Sub)

        ' Drafts are found by the first attachment's line. Single then requires exactly one such
        ' draft, and the next check requires it to hold the second file as well.
        Dim drafts = OutlookHelpers.DraftsHolding("Attachment: " & files(0))
        Assert.Equal(0, UI.PendingAnswers())
        Assert.Single(drafts)
        Assert.Contains("Attachment: " & files(1), File.ReadAllText(drafts(0)))
    End Sub

    <Fact>
    Public Sub AddressBookEmailDoubleClickMakesADraftToThatAddress()
        ' The random part keeps the address unique, so DraftsHolding matches only the draft made
        ' here.
        Dim address As String = "frank" & Guid.NewGuid.ToString("N").Substring(0, 6) & "@friends.example"
        UI.Run(Sub()
                   Dim form = UI.OpenPanel(Of ctrlFlds)("btnAddressBk", "pnlAddressBk")
                   Dim email = UI.FindControls(Of TextBox)(form).First(Function(t) t.Name = "Main_Email_Address")
                   ' The field's text is put back after the double-click, so the record form does
                   ' not keep the test address.
                   Dim before As String = email.Text
                   email.Text = address
                   ' The protected OnDoubleClick is raised through UI.Raise, because setting Text
                   ' alone triggers no double-click.
                   UI.Raise(email, "OnDoubleClick", EventArgs.Empty)
                   email.Text = before
               End Sub)

        Assert.Single(OutlookHelpers.DraftsHolding("To: " & address))
    End Sub

End Class

''' <summary>Mail for the Outlook stand-in, and the panels that use it, opened as the side bar opens them.</summary>
Friend Module OutlookHelpers

    ''' <summary>
    ''' Two new stores: "work…" with Inbox (Invoice 42 from "sender", High, 1 Mar 2024, one attachment;
    ''' Lunch, Normal, 5 Mar), Inbox\Projects (Reminder, Low, 10 Mar, "invoice" in its body) and a
    ''' junk rule holding old@junk.example; "home…" with Inbox (Your order, "invoice" in its body).
    ''' </summary>
    Friend Function MakeMail() As Dictionary(Of String, String)
        ' Format "N" writes the GUID as 32 hex digits without hyphens; the first six digits become
        ' the suffix shared by all addresses.
        Dim id As String = Guid.NewGuid.ToString("N").Substring(0, 6)
        ' The message paths are added to the dictionary later under "invoice", "lunch" and
        ' "reminder". The home store's message path is not kept.
        Dim mail As New Dictionary(Of String, String) From {{"work", "work" & id & "@test.example"}, {"home", "home" & id & "@test.example"}, {"sender", "bob" & id & "@spam.example"}}
        Dim work As String = Path.Combine(MailRoot(), mail("work"))
        ' The attachment is a real empty temp file, and only its path is written into the message.
        Dim attached As String = Path.GetTempFileName()
        mail("invoice") = WriteMessage(Path.Combine(work, "Inbox"), "invoice", "Bob Baker <" & mail("sender") & ">", "Invoice 42", "2024-03-01 09:30", "High", "Please pay invoice 42.", attached)
        mail("lunch") = WriteMessage(Path.Combine(work, "Inbox"), "lunch", "Carol <carol@test.example>", "Lunch", "2024-03-05 12:00", "Normal", "Lunch at noon?")
        mail("reminder") = WriteMessage(Path.Combine(work, "Inbox", "Projects"), "reminder", "dan@test.example", "Reminder", "2024-03-10 08:00", "Low", "The invoice for the project is due.")
        WriteMessage(Path.Combine(MailRoot(), mail("home"), "Inbox"), "shop", "shop@test.example", "Your order", "2024-02-20 18:45", "Normal", "Your invoice is attached.")
        ' The rule file starts with one line ending in LF; the Junk tests compare its lines after
        ' a sender is added.
        File.WriteAllText(Path.Combine(work, "Junk E-Mail.rule"), "old@junk.example" & vbLf)
        Return mail
    End Function

    ''' <summary>The stand-in's mail folder, beside the settings, which the main window sets up.</summary>
    Friend Function MailRoot() As String
        ' The main window is shown first, inside UI.Run, so the folder is set up before its path
        ' is read.
        Return UI.Run(Function()
                          UI.Main().Show()
                          Return OutlookApplication.Root()
                      End Function)
    End Function

    Private Function WriteMessage(folder As String, name As String, from As String, subject As String, received As String, importance As String, body As String, Optional attached As String = "") As String
        ' CreateDirectory also makes missing parents, such as Inbox and then Projects, and returns
        ' the folder's full path.
        Dim file As String = Path.Combine(Directory.CreateDirectory(folder).FullName, name & ".txt")
        ' Header lines are separated by LF, and the Attachment line appears only when a path is
        ' given; a blank line then separates the headers from the body. For example, lunch becomes
        ' "From: Carol <…>", "Subject: Lunch", "Date: 2024-03-05 12:00", "Importance: Normal", a
        ' blank line, then "Lunch at noon?".
        IO.File.WriteAllText(file, "From: " & from & vbLf & "Subject: " & subject & vbLf & "Date: " & received & vbLf & "Importance: " & importance & vbLf &
                                   If(attached.Length > 0, "Attachment: " & attached & vbLf, "") & vbLf & body)
        Return file
    End Function

    ''' <summary>Selects the messages in the explorer, as the user does by writing Selection.txt.</summary>
    Friend Sub SelectMessages(ParamArray messages As String())
        ' WriteAllLines replaces any earlier selection and writes one path per line.
        File.WriteAllLines(Path.Combine(MailRoot(), "Selection.txt"), messages)
    End Sub

    ''' <summary>The drafts (of any store) whose file holds the text.</summary>
    Friend Function DraftsHolding(text As String) As List(Of String)
        ' The search covers every store below the root. A file counts as a draft only when its own
        ' parent folder is named "Drafts", and the text test is a case-sensitive Contains.
        Return Directory.GetFiles(MailRoot(), "*.txt", SearchOption.AllDirectories).
            Where(Function(f) Path.GetFileName(Path.GetDirectoryName(f)) = "Drafts" AndAlso File.ReadAllText(f).Contains(text)).ToList()
    End Function

    ''' <summary>Answers the folder picker: chooses the row with this text and presses Continue.</summary>
    Friend Function Pick(row As String) As Action(Of Form)
        ' First throws when no row matches, which fails the test at the picker. Trim drops the
        ' row's indentation before the comparison.
        Return Sub(f)
                   Dim picker = DirectCast(f, dlgList)
                   picker.lstOpts.SelectedItem = picker.lstOpts.Items.Cast(Of String).First(Function(i) i.Trim = row)
                   picker.btnOK.PerformClick()
               End Sub
    End Function

    ''' <summary>The Search Outlook panel, its filter boxes emptied (they are kept in the settings).</summary>
    Friend Function OpenOutlookPanel() As ctrlOutlook
        Dim panel = UI.OpenPanel(Of ctrlOutlook)("btnOutlookSearch", "pnlOutlookSearch")
        panel.cboImportance.Text = ""
        panel.cboOps.Text = ""
        ' The date box is emptied here as well, so a date left by an earlier test cannot narrow a
        ' search.
        panel.txtDate.Text = ""
        Return panel
    End Function

    ''' <summary>The rows the grid shows.</summary>
    Friend Function Shown(panel As ctrlOutlook) As List(Of DataRowView)
        ' The grid's source must be a DataView, and the list follows that view's current filter
        ' and sort order.
        Return DirectCast(panel.DataGridView1.DataSource, DataView).Cast(Of DataRowView).ToList()
    End Function

End Module
