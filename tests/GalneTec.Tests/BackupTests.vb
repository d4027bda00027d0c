''' <summary>Backup &amp; Sync (ctrlBackup, dlgFolders): projects, folder lines, the backup itself, Print List, colour.</summary>
Public Class BackupTests

    <Fact>
    Public Sub BackupBothWaysCopiesOnlyNewAndNewerFilesOfTheTreeAndCountsThem()
        Dim root = UI.NewFolder()
        Dim src = IO.Path.Combine(root, "src"), dst = IO.Path.Combine(root, "dst")
        Dim old = Now.AddDays(-2), mid = Now.AddDays(-1)
        ' The tree covers each case once: a and sub/b exist only in src, c is newer in src, d is
        ' newer in dst, e exists only in dst, and f is in both with the same time.
        MiscHelpers.Write(IO.Path.Combine(src, "a.txt"), "a", old)
        MiscHelpers.Write(IO.Path.Combine(src, "sub", "b.txt"), "b", old)
        MiscHelpers.Write(IO.Path.Combine(src, "c.txt"), "c new", mid)
        MiscHelpers.Write(IO.Path.Combine(dst, "c.txt"), "c old", old)
        MiscHelpers.Write(IO.Path.Combine(src, "d.txt"), "d old", old)
        MiscHelpers.Write(IO.Path.Combine(dst, "d.txt"), "d new", mid)
        MiscHelpers.Write(IO.Path.Combine(dst, "e.txt"), "e", old)
        ' f has equal times on both sides, so neither copy is newer and each keeps its own text.
        MiscHelpers.Write(IO.Path.Combine(src, "f.txt"), "f src", old)
        MiscHelpers.Write(IO.Path.Combine(dst, "f.txt"), "f dst", old)
        Try
            Dim bk = BackupHelpers.NewProject("Backup " & UI.Tag())
            BackupHelpers.AddLine(bk, src, dst)
            UI.Run(Sub()
                       bk.Source_to_Target.Checked = True
                       bk.Target_to_Source.Checked = True
                       bk.Copy_New_Files.Checked = True
                   End Sub)

            ' Message runs the click, answers the report box with OK and returns its text.
            Dim report = MiscHelpers.Message(Sub() bk.btnStart.PerformClick())

            ' Traced from the tree: e is new in source, d is updated in source, a and sub/b are
            ' new in target, and c is updated in target.
            Assert.Contains(String.Join(Environment.NewLine, "New Source Files = 1", "Updated Source Files = 1",
                            "New Target Files = 2", "Updated Target Files = 1"), report)
            Assert.Equal("a", IO.File.ReadAllText(IO.Path.Combine(dst, "a.txt")))
            Assert.Equal("b", IO.File.ReadAllText(IO.Path.Combine(dst, "sub", "b.txt")))
            Assert.Equal("c new", IO.File.ReadAllText(IO.Path.Combine(dst, "c.txt")))
            Assert.Equal("d new", IO.File.ReadAllText(IO.Path.Combine(src, "d.txt")))
            Assert.Equal("e", IO.File.ReadAllText(IO.Path.Combine(src, "e.txt")))
            Assert.Equal("f src", IO.File.ReadAllText(IO.Path.Combine(src, "f.txt")))
            Assert.Equal("f dst", IO.File.ReadAllText(IO.Path.Combine(dst, "f.txt")))
            BackupHelpers.DeleteProject(bk)
        Finally
            ' An OK answer is passed along with the close, for a box that closing the main form
            ' may show.
            UI.CloseMain(UI.Press("OK"))
        End Try
    End Sub

    <Fact>
    Public Sub WithAlwaysCopyNewFilesOffOnlyNewerFilesAreCopied()
        Dim root = UI.NewFolder()
        Dim src = IO.Path.Combine(root, "src"), dst = IO.Path.Combine(root, "dst")
        MiscHelpers.Write(IO.Path.Combine(src, "a.txt"), "a", Now.AddDays(-2))
        MiscHelpers.Write(IO.Path.Combine(src, "c.txt"), "c new", Now.AddDays(-1))
        MiscHelpers.Write(IO.Path.Combine(dst, "c.txt"), "c old", Now.AddDays(-2))
        Try
            Dim bk = BackupHelpers.NewProject("Backup " & UI.Tag())
            BackupHelpers.AddLine(bk, src, dst)
            UI.Run(Sub()
                       bk.Source_to_Target.Checked = True
                       ' With Copy_New_Files off, a.txt has no copy in dst and stays uncopied,
                       ' while the newer c.txt is still updated.
                       bk.Copy_New_Files.Checked = False
                   End Sub)

            Dim report = MiscHelpers.Message(Sub() bk.btnStart.PerformClick())

            Assert.Contains(String.Join(Environment.NewLine, "New Target Files = 0", "Updated Target Files = 1"), report)
            Assert.False(IO.File.Exists(IO.Path.Combine(dst, "a.txt")))
            Assert.Equal("c new", IO.File.ReadAllText(IO.Path.Combine(dst, "c.txt")))
            BackupHelpers.DeleteProject(bk)
        Finally
            UI.CloseMain(UI.Press("OK"))
        End Try
    End Sub

    <Fact>
    Public Sub ProjectsAreMadeSavedCopiedRenamedAndDeletedAndTheLastOneComesBack()
        Dim first = "Proj " & UI.Tag(), copied = first & " copy", renamed = first & " renamed"
        Dim src = UI.NewFolder(), dst = UI.NewFolder()
        Try
            Dim bk = BackupHelpers.NewProject(first)
            BackupHelpers.AddLine(bk, src, dst)
            UI.Run(Sub()
                       bk.Target_to_Source.Checked = True
                       ' Save leaves btnSave disabled until the next change, as the assert shows.
                       bk.btnSave.PerformClick()
                   End Sub)
            Assert.False(UI.Run(Function() bk.btnSave.Enabled))

            ' btnCopy asks for the new name and then shows the copy.
            UI.AnswerDialogs(UI.Type(copied))
            UI.Run(Sub() bk.btnCopy.PerformClick())
            Assert.Equal(copied, UI.Run(Function() bk.Project_Name.Text))
            UI.AnswerDialogs(UI.Type(renamed))
            ' Rename acts on the shown project, the copy, so the copied name is gone after the
            ' restart.
            UI.Run(Sub() bk.btnRename.PerformClick())
            ' Both typed answers were taken, so each button showed exactly one prompt.
            Assert.Equal(0, UI.PendingAnswers())
            ' Closing and reopening the panel shows only what was saved.
            UI.CloseMain(UI.Press("OK"))

            bk = UI.OpenPanel(Of ctrlBackup)("btnBackup", "pnlBackup")
            Dim names = Function() UI.Run(Function() bk.Project_Name.Items.Cast(Of Object).Select(Function(i) i.ToString).ToList())
            Assert.Contains(first, names())
            Assert.Contains(renamed, names())
            Assert.DoesNotContain(copied, names())
            ' The project shown last comes back selected, with its saved direction.
            Assert.Equal(renamed, UI.Run(Function() bk.Project_Name.Text))
            Assert.True(UI.Run(Function() bk.Target_to_Source.Checked AndAlso Not bk.Source_to_Target.Checked))
            Dim line = UI.Run(Function() bk.lstSync.CheckedItems(0).ToString)
            ' Lines are stored as "source\ <<-->> target\", with each folder ending in a
            ' backslash.
            Assert.StartsWith(src & "\", line)
            Assert.EndsWith(dst & "\", line)

            BackupHelpers.DeleteProject(bk)
            Assert.DoesNotContain(renamed, names())
            UI.Run(Sub()
                       bk.Project_Name.Text = first
                       ' Setting the text and raising OnDropDownClosed loads a project as picking
                       ' it from the list does.
                       UI.Raise(bk.Project_Name, "OnDropDownClosed", EventArgs.Empty)
                   End Sub)
            Assert.Equal(1, UI.Run(Function() bk.lstSync.Items.Count))
            BackupHelpers.DeleteProject(bk)
            Assert.DoesNotContain(first, names())
        Finally
            UI.CloseMain(UI.Press("OK"))
        End Try
    End Sub

    <Fact>
    Public Sub FolderLinesAreEditedMovedCheckedAndRemoved()
        Dim s1 = UI.NewFolder(), d1 = UI.NewFolder()
        Dim s2 = UI.NewFolder(), d2 = UI.NewFolder(), d3 = UI.NewFolder()
        Try
            Dim bk = BackupHelpers.NewProject("Lines " & UI.Tag())
            BackupHelpers.AddLine(bk, s1, d1)
            BackupHelpers.AddLine(bk, s2, d2)
            ' A line's source is its text before "<<-->>", trimmed.
            Dim sources = Function() UI.Run(Function() bk.lstSync.Items.Cast(Of Object).Select(Function(i) i.ToString.Split({"<<-->>"}, StringSplitOptions.None)(0).Trim).ToList())

            ' SelectLine also raises the mouse-up that lets the move buttons follow the selection.
            BackupHelpers.SelectLine(bk, 0)
            UI.Run(Sub() bk.btnDown.PerformClick())
            Assert.Equal({s2 & "\", s1 & "\"}, sources())
            UI.Run(Sub() bk.btnUp.PerformClick())
            Assert.Equal({s1 & "\", s2 & "\"}, sources())
            ' A moved line takes its check along, and the move is a change to save.
            UI.Run(Sub()
                       bk.lstSync.SetItemChecked(1, False)
                       bk.btnSave.PerformClick()
                       bk.lstSync.SelectedIndex = 0
                       bk.btnDown.PerformClick()
                   End Sub)
            Assert.Equal({s2 & "\", s1 & "\"}, sources())
            Assert.Equal({False, True}, UI.Run(Function() {bk.lstSync.GetItemChecked(0), bk.lstSync.GetItemChecked(1)}))
            ' The move alone enables Save again.
            Assert.True(UI.Run(Function() bk.btnSave.Enabled))
            UI.Run(Sub() bk.btnUp.PerformClick())

            Dim shown As String = ""
            ' The answer records what the dialog shows and replaces only the target, with d3.
            UI.AnswerDialogs(Sub(f)
                                 Dim d = DirectCast(f, dlgFolders)
                                 shown = d.txtFolder1.Text & "|" & d.txtFolder2.Text
                                 d.txtFolder2.Text = d3
                                 d.btnOK.PerformClick()
                             End Sub)
            ' Raising OnDoubleClick edits the selected line as a double-click does.
            UI.Run(Sub() UI.Raise(bk.lstSync, "OnDoubleClick", EventArgs.Empty))
            Assert.Equal(s1 & "\|" & d1 & "\", shown)
            Assert.EndsWith(d3 & "\", UI.Run(Function() bk.lstSync.Items(0).ToString))

            UI.Run(Sub() bk.btnNoneSync.PerformClick())
            Assert.Equal(0, UI.Run(Function() bk.lstSync.CheckedItems.Count))
            UI.Run(Sub() bk.btnAllSync.PerformClick())
            Assert.Equal(2, UI.Run(Function() bk.lstSync.CheckedItems.Count))

            ' Delete Row and Remove each ask for Yes. One answer is queued for each, and
            ' PendingAnswers shows that both were taken.
            BackupHelpers.SelectLine(bk, 1)
            UI.AnswerDialogs(UI.Press("Yes"))
            UI.Run(Sub() bk.btnDeleteRow.PerformClick())
            Assert.Equal({s1 & "\"}, sources())
            BackupHelpers.SelectLine(bk, 0)
            UI.AnswerDialogs(UI.Press("Yes"))
            UI.Run(Sub() bk.btnRemove.PerformClick())
            Assert.Empty(sources())
            Assert.Equal(0, UI.PendingAnswers())
            BackupHelpers.DeleteProject(bk)
        Finally
            UI.CloseMain(UI.Press("OK"))
        End Try
    End Sub

    <Fact>
    Public Sub PrintListPrintsTheFolderLines()
        Dim src = UI.NewFolder(), dst = UI.NewFolder()
        Try
            Dim bk = BackupHelpers.NewProject("Print " & UI.Tag())
            BackupHelpers.AddLine(bk, src, dst)

            ' Printed returns the text the preview was opened for.
            Dim printed = MiscHelpers.Printed(Sub() bk.btnPrint.PerformClick())

            Assert.Contains("<<<   File Backup & Sync   >>>", printed)
            Assert.Contains(src & "\", printed)
            Assert.Contains(dst & "\", printed)
            BackupHelpers.DeleteProject(bk)
        Finally
            UI.CloseMain(UI.Press("OK"))
        End Try
    End Sub

    <Fact>
    Public Sub FoldersDialogBrowsesForAFileInTheFolderOfTheEntryAndForAFolder()
        Dim folder = UI.NewFolder(), other = UI.NewFolder()
        MiscHelpers.Write(IO.Path.Combine(folder, "pick.txt"), "p")
        Dim f1 = IO.Path.Combine(folder, "old.txt"), f2 = other, listed = ""
        ' dlgFolders is answered first. BeginInvoke runs the two browse clicks and OK after this
        ' answer returns, so each browse dialog meets the next queued answer.
        UI.AnswerDialogs(Sub(f)
                             Dim d = DirectCast(f, dlgFolders)
                             d.BeginInvoke(New Action(Sub()
                                                          d.btnBrowse1.PerformClick()
                                                          d.btnBrowse2.PerformClick()
                                                          d.btnOK.PerformClick()
                                                      End Sub))
                         End Sub,
                         Sub(f)
                             ' The file dialog lists the entry's folder; only pick.txt is in it,
                             ' since old.txt was never written.
                             listed = String.Join("|", UI.FindControls(Of ListView)(f).SelectMany(Function(l) l.Items.Cast(Of ListViewItem)).Select(Function(i) i.Text))
                             UI.PickFile(IO.Path.Combine(folder, "pick.txt"))(f)
                         End Sub,
                         UI.Press("OK"))
        ' ShowFolders updates f1 and f2 in place, as the asserts after it show.
        Dim ok = UI.Run(Function() Global.GalneTec.My.MyProject.Forms.dlgFolders.ShowFolders(f1, f2, True, False))

        Assert.True(ok)
        Assert.Equal(0, UI.PendingAnswers())
        Assert.Equal("pick.txt", listed)
        Assert.Equal(IO.Path.Combine(folder, "pick.txt"), f1)
        ' The chosen folder comes back with a trailing backslash.
        Assert.Equal(other & "\", f2)
    End Sub

    <Fact>
    Public Sub ColourButtonTurnsTheCustomColourOffAndItStaysOffAfterARestart()
        Try
            Dim bk = UI.OpenPanel(Of ctrlBackup)("btnBackup", "pnlBackup")
            ' Each click flips the setting, which is saved on closing: first "0", then back to
            ' "1".
            UI.Run(Sub() bk.btnColor.PerformClick())
            UI.CloseMain(UI.Press("OK"))
            Assert.Equal("0", gPrefs.ReadSetting("Backup-Sync", "BackgroundColor", False))
            bk = UI.OpenPanel(Of ctrlBackup)("btnBackup", "pnlBackup")
            UI.Run(Sub() bk.btnColor.PerformClick())
            UI.CloseMain(UI.Press("OK"))
            Assert.Equal("1", gPrefs.ReadSetting("Backup-Sync", "BackgroundColor", False))
        Finally
            UI.CloseMain(UI.Press("OK"))
        End Try
    End Sub

End Class

''' <summary>Making a Backup &amp; Sync project and its folder lines through the panel's buttons.</summary>
Friend Module BackupHelpers

    ''' <summary>Opens Backup &amp; Sync and presses New with this project name.</summary>
    Friend Function NewProject(name As String) As ctrlBackup
        Dim bk = UI.OpenPanel(Of ctrlBackup)("btnBackup", "pnlBackup")
        ' The name is queued before New is pressed, since New asks for it.
        UI.AnswerDialogs(UI.Type(name))
        UI.Run(Sub() bk.btnNew.PerformClick())
        Assert.Equal(name, UI.Run(Function() bk.Project_Name.Text))
        Return bk
    End Function

    ''' <summary>Presses Add Folders and fills dlgFolders with the source and target.</summary>
    Friend Sub AddLine(bk As ctrlBackup, src As String, dst As String)
        UI.AnswerDialogs(Sub(f)
                             Dim d = DirectCast(f, dlgFolders)
                             d.txtFolder1.Text = src
                             d.txtFolder2.Text = dst
                             d.btnOK.PerformClick()
                         End Sub)
        UI.Run(Sub() bk.btnAdd.PerformClick())
        ' The single dlgFolders answer must have been taken, or else Add showed no dialog.
        Assert.Equal(0, UI.PendingAnswers())
    End Sub

    ''' <summary>Selects a line as a click does (the buttons follow the selection on mouse-up).</summary>
    Friend Sub SelectLine(bk As ctrlBackup, index As Integer)
        UI.Run(Sub()
                   bk.lstSync.SelectedIndex = index
                   ' A left click at (5,5). The control's mouse-up handler reads the selection set
                   ' just before.
                   UI.Raise(bk.lstSync, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
               End Sub)
    End Sub

    ''' <summary>Saves, then deletes the shown project (answering Yes).</summary>
    Friend Sub DeleteProject(bk As ctrlBackup)
        UI.Run(Sub() bk.btnSave.PerformClick())
        UI.AnswerDialogs(UI.Press("Yes"))
        UI.Run(Sub() bk.btnDelete.PerformClick())
        ' Only a Yes was queued, so the delete must show exactly one dialog.
        Assert.Equal(0, UI.PendingAnswers())
    End Sub

End Module

''' <summary>Answering message boxes, files with given dates, printed text.</summary>
Friend Module MiscHelpers

    Friend Sub Write(file As String, text As String, Optional time As Date = Nothing)
        ' The directory is made first, so nested paths such as src/sub/b.txt can be written.
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(file))
        IO.File.WriteAllText(file, text)
        ' Nothing for a Date is Date.MinValue, so without a time the file keeps the write time it
        ' just got.
        If time <> Nothing Then IO.File.SetLastWriteTime(file, time)
    End Sub

    ''' <summary>Runs the work, answers the one message box it shows with OK and returns the box's text.</summary>
    Friend Function Message(work As Action) As String
        Dim text As String = ""
        UI.AnswerDialogs(Sub(f)
                             text = UI.TextOf(f)
                             UI.Press("OK")(f)
                         End Sub)
        UI.Run(work)
        ' The work must show exactly one box, or the queued answer is left over and this fails.
        Assert.Equal(0, UI.PendingAnswers())
        Return text
    End Function

    ''' <summary>
    ''' Answers a Save dialog with this path and presses Save after the answer returns, so that the
    ''' dialog's "already exists" question shows as the next dialog and can be answered too.
    ''' </summary>
    Friend Function SaveOver(file As String) As Action(Of Form)
        Return Sub(f)
                   ' The file-name field is the editable combo box, the one with DropDown style.
                   UI.FindControls(Of ComboBox)(f).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                   f.BeginInvoke(New Action(Sub() UI.Press("Save")(f)))
               End Sub
    End Function

    ''' <summary>
    ''' Runs the work, which prints through gPrintText, and returns the text of the print preview
    ''' (read from the objPrintText that opened it); the preview is closed.
    ''' </summary>
    Friend Function Printed(work As Action) As String
        Dim text As String = Nothing
        UI.AnswerDialogs(Sub(f)
                             ' The form's private MarginsUpdatedEvent field holds the event's
                             ' delegate. Its Target is the objPrintText whose handler is attached,
                             ' and RichTextAsText gives that object's text.
                             Dim handler = DirectCast(f.GetType().GetField("MarginsUpdatedEvent", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), [Delegate])
                             text = DirectCast(handler.Target, objPrintText).RichTextAsText
                             ' Closing the preview lets the printing work return.
                             f.Close()
                         End Sub)
        UI.Run(work)
        Assert.Equal(0, UI.PendingAnswers())
        Return text
    End Function

End Module
