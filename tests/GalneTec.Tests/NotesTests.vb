''' <summary>Desktop Notes: the ctrlNotes panel of ctrlNote cards on Desktop_Notes, opened from fMain.</summary>
Public Class NotesTests

    <Fact>
    Public Sub NewNoteTwiceWithTheSameNameGetsTheNextCopyNumber()
        ' NoteCards filters on this exact tagged name, so notes from other tests in the same store
        ' are not counted.
        Dim name = "Twin " & UI.Tag()
        Try
            Dim notes = OpenNotes()
            ' The store may already hold notes, so the count label is checked against this number
            ' plus two.
            Dim before = UI.Run(Function() notes.pnlNotes.Controls.Count)
            Dim first = NewNote(notes, name)
            Dim second = NewNote(notes, name)

            Assert.Equal(2, UI.Run(Function() NoteCards(notes, name).Count))
            Assert.Equal("Count = " & (before + 2), UI.Run(Function() notes.lblCount.Text))
            ' The first card with a name shows no copy number, the second shows "1", and "1" is
            ' also what gets stored.
            Assert.Equal("", UI.Run(Function() first.CopyNo.Text))
            Assert.Equal("1", UI.Run(Function() second.CopyNo.Text))
            Assert.Equal("1", StoredNote(second)("CopyNo"))
            ' Fonts are stored as name|size|style, so a new note is expected to have size 9 and
            ' style 0, the regular style.
            Assert.Matches("^[^|]+\|9\|0$", StoredNote(first)("Note_Font"))
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub TypingInACardAndPressingEnterSavesIt()
        Try
            Dim notes = OpenNotes()
            Dim card = NewNote(notes, "Typed " & UI.Tag())
            UI.Run(Sub()
                       card.Note_Memo.Text = "milk and bread"
                       ' Raising key-up for Enter on the memo is what saves the text; setting Text
                       ' alone is not enough.
                       UI.Raise(card.Note_Memo, "OnKeyUp", New KeyEventArgs(Keys.Enter))
                   End Sub)

            Assert.Equal("milk and bread", StoredNote(card)("Note_Memo"))
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub DeleteAnsweredYesRemovesTheNote()
        Dim name = "Doomed " & UI.Tag()
        Try
            Dim notes = OpenNotes()
            Dim card = NewNote(notes, name)
            ' This answers the delete confirmation with Yes.
            UI.AnswerDialogs(UI.Press("Yes"))
            UI.Run(Sub() card.btnDelete.PerformClick())

            Assert.Empty(UI.Run(Function() NoteCards(notes, name)))
            ' StoredNote returns Nothing when no row has the card's KeyID.
            Assert.Null(StoredNote(card))
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub AFontChosenIsSavedAsNameSizeStyleAndShownAfterReload()
        Dim name = "Fonted " & UI.Tag()
        Try
            Dim notes = OpenNotes()
            Dim card = NewNote(notes, name)
            UI.AnswerDialogs(ChooseNoteFont("Bold", "14"))
            ' A left mouse-down on btnFont opens the font dialog, which is answered with Bold and
            ' size 14.
            UI.Run(Sub() UI.Raise(card.btnFont, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0)))

            Dim stored As String = StoredNote(card)("Note_Font")
            ' Style 1 is FontStyle.Bold, so Bold at size 14 is stored as "...|14|1".
            Assert.Matches("^[^|]+\|14\|1$", stored)
            ' Reloading rebuilds the cards from the store, so the memo font checked below comes
            ' from the stored string.
            UI.Run(Sub() notes.btnReload.PerformClick())
            Dim shown = UI.Run(Function() NoteCards(notes, name).Single().Note_Memo.Font)
            Assert.Equal(14.0F, shown.Size)
            Assert.True(shown.Bold)
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub CancellingTheFontDialogKeepsTheCardsNameBoxAndItStillSaves()
        Try
            Dim notes = OpenNotes()
            Dim card = NewNote(notes, "Cancelled " & UI.Tag())
            ' This cancels the font dialog.
            UI.AnswerDialogs(UI.Press("Cancel"))
            UI.Run(Sub() UI.Raise(card.btnFont, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0)))

            ' After the cancel, the name box must still accept edits, and Enter must still save
            ' them.
            Dim newName = "Renamed " & UI.Tag()
            UI.Run(Sub()
                       card.Note_Name.Text = newName
                       UI.Raise(card.Note_Name, "OnKeyUp", New KeyEventArgs(Keys.Enter))
                   End Sub)
            Assert.Equal(newName, StoredNote(card)("Note_Name"))
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub AColourChosenIsSavedAndShown()
        Try
            Dim notes = OpenNotes()
            Dim card = NewNote(notes, "Coloured " & UI.Tag())
            Dim chosen As Color
            UI.AnswerDialogs(Sub(f)
                                 ' This clicks the last SmallColorControl swatch and then reads
                                 ' the chosen colour from the one control whose type is exactly
                                 ' Panel.
                                 UI.Click(UI.FindControls(Of Control)(f).Last(Function(c) c.GetType().Name = "SmallColorControl"))
                                 chosen = f.Controls.OfType(Of Panel)().Single(Function(p) p.GetType() Is GetType(Panel)).BackColor
                                 UI.Press("OK")(f)
                             End Sub)
            UI.Run(Sub() UI.Raise(card.btnColor, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0)))

            Dim argb = chosen.ToArgb
            ' The chosen colour must differ from LightYellow.
            Assert.NotEqual(Color.LightYellow.ToArgb, argb)
            ' The colour is stored as its ARGB integer in decimal text.
            Assert.Equal(argb.ToString, StoredNote(card)("Note_Backcolor"))
            Assert.Equal(argb, UI.Run(Function() card.Note_Memo.BackColor.ToArgb))
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub SetAsDefaultGivesNewNotesThatFontAndKeepsItAfterReloadAndClose()
        ' The current default font setting is kept so the Finally block can restore it.
        Dim fontInfo = gPrefs.ReadSetting(gApp.TBL_NOTES, "NoteFontInfo", False)
        Try
            Dim notes = OpenNotes()
            Dim card = NewNote(notes, "Default " & UI.Tag())
            NewNote(notes, "Plain " & UI.Tag())
            ' Italic is FontStyle value 2, so this card's font is stored as "...|11|2".
            UI.AnswerDialogs(ChooseNoteFont("Italic", "11"))
            UI.Run(Sub() UI.Raise(card.btnFont, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0)))
            UI.Run(Sub()
                       ' A right mouse-down opens the mnuDefs menu. miDefault makes this card's
                       ' font the default, and the menu is then closed so no popup stays open.
                       UI.Raise(card.btnFont, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, 1, 1, 0))
                       card.miDefault.PerformClick()
                       card.mnuDefs.Close()
                   End Sub)
            Dim chosen As String = StoredNote(card)("Note_Font")
            ' The NoteFontInfo setting must now equal the card's stored font string.
            Assert.Equal(chosen, gPrefs.ReadSetting(gApp.TBL_NOTES, "NoteFontInfo", False))

            UI.Run(Sub() notes.btnReload.PerformClick())
            ' A note made after the reload must get the default font.
            Assert.Equal(chosen, StoredNote(NewNote(notes, "Later " & UI.Tag()))("Note_Font"))
            ' The default must still be there after the program closes.
            UI.CloseMain()
            Assert.Equal(chosen, gPrefs.ReadSetting(gApp.TBL_NOTES, "NoteFontInfo", False))
        Finally
            UI.CloseMain()
            gPrefs.SaveSetting(gApp.TBL_NOTES, "NoteFontInfo", fontInfo, False)
        End Try
    End Sub

    <Fact>
    Public Sub DraggingTheSizeButtonSavesTheNewHeight()
        Dim name = "Tall " & UI.Tag()
        Try
            Dim notes = OpenNotes()
            Dim card = NewNote(notes, name)
            UI.Run(Sub()
                       ' Dragging from y=10 to y=60 adds 50 pixels, so a card 172 high becomes
                       ' 222.
                       UI.Raise(card.btnSize, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 10, 0))
                       UI.Raise(card.btnSize, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 5, 60, 0))
                       UI.Raise(card.btnSize, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5, 60, 0))
                   End Sub)

            Assert.Equal("222", StoredNote(card)("Note_Height"))
            Assert.Equal(222, UI.Run(Function() NoteCards(notes, name).Single().Height))

            ' Dragged above its minimum height, the card stops there and that height is stored.
            card = UI.Run(Function() NoteCards(notes, name).Single())
            ' Dragging from 60 to -40 takes off 100 pixels, which would give 222 - 100 = 122, so
            ' the card is held at 172.
            UI.Run(Sub()
                       UI.Raise(card.btnSize, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 60, 0))
                       UI.Raise(card.btnSize, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 5, -40, 0))
                       UI.Raise(card.btnSize, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5, -40, 0))
                   End Sub)
            Assert.Equal("172", StoredNote(card)("Note_Height"))
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub ResetNoteHeightSetsEveryNoteBackToTheDefault()
        Dim name = "Reset " & UI.Tag()
        Try
            Dim notes = OpenNotes()
            Dim card = NewNote(notes, name)
            UI.Run(Sub()
                       ' Setting the height box and calling SaveThisNote stores 300 without any
                       ' drag.
                       card.Note_Height.Text = "300"
                       card.SaveThisNote()
                   End Sub)
            Assert.Equal("300", StoredNote(card)("Note_Height"))

            ' This answers the reset confirmation with Yes.
            UI.AnswerDialogs(UI.Press("Yes"))
            UI.Run(Sub() notes.btnReset.PerformClick())
            ' Reset puts the stored and shown height back to 172.
            Assert.Equal("172", StoredNote(card)("Note_Height"))
            Assert.Equal(172, UI.Run(Function() NoteCards(notes, name).Single().Height))
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub ColumnsOneToFiveSplitThePanelWidth()
        Dim name = "Wide " & UI.Tag()
        Try
            Dim notes = OpenNotes()
            NewNote(notes, name)
            For cols = 1 To 5
                Dim widths = UI.Run(Function()
                                        ' Index cols - 1 selects the entry for that many columns,
                                        ' from 1 to 5.
                                        notes.cboColumns.SelectedIndex = cols - 1
                                        Return {NoteCards(notes, name).Single().Width, notes.pnlNotes.Width}
                                    End Function)
                ' Card width is the panel width divided by the column count, minus 6, and never
                ' under 200. For example, a panel 1000 wide with 3 columns gives CInt(333.33 - 6)
                ' = 327, while a panel 900 wide with 5 columns gives 174, which is raised to 200.
                Assert.Equal(Math.Max(200, CInt(widths(1) / cols - 6)), widths(0))
            Next
        Finally
            Dim reopened = OpenNotes()
            ' The column choice is set to "3 Columns" before closing.
            UI.Run(Sub() reopened.cboColumns.Text = "3 Columns")
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub SortByNameOrdersTheCardsByName()
        Dim tag = "Sorted " & UI.Tag()
        Try
            Dim notes = OpenNotes()
            ' This card is kept so the test can check that the sort rebuild disposes of it.
            Dim replaced = NewNote(notes, tag & " b")
            NewNote(notes, tag & " a")
            UI.Run(Sub() notes.cboSort.Text = "Name")
            ' The rebuild releases the cards it takes off, with their window handles.
            Assert.True(replaced.IsDisposed)
            ' Cards are ordered by their position, Left first and then Top, to read the order the
            ' panel laid them out in.
            Dim order = UI.Run(Function() notes.pnlNotes.Controls.OfType(Of ctrlNote)().
                                   Where(Function(c) c.Note_Name.Text.StartsWith(tag)).
                                   OrderBy(Function(c) c.Left).ThenBy(Function(c) c.Top).
                                   Select(Function(c) c.Note_Name.Text).ToList())
            Assert.Equal({tag & " a", tag & " b"}, order)
        Finally
            Dim reopened = OpenNotes()
            UI.Run(Sub() reopened.cboSort.Text = "Date and Name")
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub TheBackgroundToggleIsKeptWhenTheProgramCloses()
        Try
            Dim notes = OpenNotes()
            ' Each click flips the background setting, which is saved when the program closes: the
            ' first close stores "0" and the second stores "1".
            UI.Run(Sub() notes.btnColor.PerformClick())
            UI.CloseMain()
            Assert.Equal("0", gPrefs.ReadSetting(gApp.TBL_NOTES, "BackgroundColor", False))

            notes = OpenNotes()
            UI.Run(Sub() notes.btnColor.PerformClick())
            UI.CloseMain()
            Assert.Equal("1", gPrefs.ReadSetting(gApp.TBL_NOTES, "BackgroundColor", False))
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub TextSearchShowsOnlyTheMatchWithAndWithoutASortAndReloadShowsAll()
        Dim tag = "Found " & UI.Tag()
        Try
            Dim notes = OpenNotes()
            NewNote(notes, tag)
            NewNote(notes, "Other " & UI.Tag())
            ' The search runs once with no sort and once with the Name sort, and each time must
            ' show only the match.
            For Each sort In {"<No Sort>", "Name"}
                UI.Run(Sub() notes.cboSort.Text = sort)
                ' This answers the search prompt with the tagged name.
                UI.AnswerDialogs(UI.Type(tag))
                UI.Run(Sub() notes.btnSearch.PerformClick())
                Assert.Equal({tag}, UI.Run(Function() notes.pnlNotes.Controls.OfType(Of ctrlNote)().Select(Function(c) c.Note_Name.Text).ToList()))
                Assert.Equal("Count = 1", UI.Run(Function() notes.lblCount.Text))
                UI.Run(Sub() notes.btnReload.PerformClick())
                ' Reload must bring back more than the single match, since at least two notes were
                ' made.
                Assert.True(UI.Run(Function() notes.pnlNotes.Controls.Count) > 1)
            Next
        Finally
            Dim reopened = OpenNotes()
            UI.Run(Sub() reopened.cboSort.Text = "Date and Name")
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub CopyAllPutsTheNotesListingOnTheClipboard()
        Dim name = "Copied " & UI.Tag()
        Try
            Dim notes = OpenNotes()
            Dim card = NewNote(notes, name)
            UI.Run(Sub()
                       card.Note_Memo.Text = "call the plumber"
                       card.SaveThisNote()
                   End Sub)
            Dim listing = UI.Run(Function()
                                     ' The clipboard is read inside the same UI.Run call as the
                                     ' click.
                                     notes.btnCopyAll.PerformClick()
                                     Return Clipboard.GetText()
                                 End Function)

            ' The listing begins with 70 dashes and the title. Each note follows as "name (long
            ' date)", a dash line, then the memo.
            Assert.StartsWith(StrDup(70, "-") & vbCrLf & "Desktop Notes" & vbCrLf, listing)
            Assert.Contains(name & " (" & Today.ToLongDateString & ")" & vbCrLf & StrDup(70, "-") & vbCrLf & "call the plumber", listing)
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub AWorksheetEditIsSavedAndStillThereAfterReload()
        Dim name = "Sheet " & UI.Tag()
        Try
            Dim notes = OpenNotes()
            Dim card = NewNote(notes, name)
            ' Searching for the name leaves only this card, so its row is row 0 in the worksheet.
            UI.AnswerDialogs(UI.Type(name))
            UI.Run(Sub() notes.btnSearch.PerformClick())
            UI.Run(Sub() notes.btnWorksheet.PerformClick())
            Dim sheet = UI.Run(Function() Application.OpenForms.OfType(Of dlgWorksheet)().Single())
            ' Three answers are given in turn: the Note Memo column is chosen, then <Add New
            ' Value>, then the new text is typed.
            UI.AnswerDialogs(PickFromNoteList("Note Memo"), PickFromNoteList("<Add New Value>"), UI.Type("edited in the sheet"))
            UI.Run(Sub()
                       ' Row 0 is selected before Edit Rows is used.
                       sheet.DataGridView1.Rows(0).Selected = True
                       sheet.miEditRows.PerformClick()
                   End Sub)
            Assert.Equal("edited in the sheet", UI.Run(Function() NoteCards(notes, name).Single().Note_Memo.Text))

            ' The sheet is closed and the notes reloaded, so the memo checked next must come from
            ' the store.
            UI.Run(Sub()
                       sheet.Close()
                       notes.btnReload.PerformClick()
                   End Sub)
            Assert.Equal("edited in the sheet", UI.Run(Function() NoteCards(notes, name).Single().Note_Memo.Text))
            Assert.Equal("edited in the sheet", StoredNote(card)("Note_Memo"))
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub ChoosingAnotherPanelSavesTheOpenNotes()
        Try
            Dim notes = OpenNotes()
            Dim card = NewNote(notes, "Left " & UI.Tag())
            UI.Run(Sub()
                       card.Note_Memo.Text = "saved on leaving"
                       ' Moving to the Utilities panel must save the memo even though Enter was
                       ' never pressed.
                       UI.Main().btnUtilities.PerformClick()
                   End Sub)
            Assert.Equal("saved on leaving", StoredNote(card)("Note_Memo"))
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub ClosingTheProgramSavesTheOpenNotes()
        Try
            Dim notes = OpenNotes()
            Dim card = NewNote(notes, "Closed " & UI.Tag())
            UI.Run(Sub()
                       card.Note_Memo.Text = "saved on closing"
                       ' Closing the main window must save the memo without Enter.
                       UI.Main().Close()
                   End Sub)
            Assert.Equal("saved on closing", StoredNote(card)("Note_Memo"))
        Finally
            UI.CloseMain()
        End Try
    End Sub

End Class

''' <summary>Opens the notes panel as fMain does and reads what the panel saved.</summary>
Friend Module NotesHelpers

    ''' <summary>Shows fMain and presses its Notes button; returns the panel's ctrlNotes.</summary>
    Friend Function OpenNotes() As ctrlNotes
        ' The button that opens the panel and the panel that hosts it are passed by name.
        Return UI.OpenPanel(Of ctrlNotes)("btnNotes", "pnlNotes")
    End Function

    ''' <summary>Presses New Note, types the name in its input box and returns the new card.</summary>
    Friend Function NewNote(notes As ctrlNotes, name As String) As ctrlNote
        ' The name is answered before the click, because the input box opens during the click.
        UI.AnswerDialogs(UI.Type(name))
        Return UI.Run(Function()
                          notes.btnNew.PerformClick()
                          ' Earlier cards may share the name, so the newest card, the last in the
                          ' panel, is returned.
                          Return NoteCards(notes, name).Last()
                      End Function)
    End Function

    Friend Function NoteCards(notes As ctrlNotes, name As String) As List(Of ctrlNote)
        ' This matches the name exactly, with no trimming and no case folding.
        Return notes.pnlNotes.Controls.OfType(Of ctrlNote)().Where(Function(c) c.Note_Name.Text = name).ToList()
    End Function

    ''' <summary>The card's row as stored in the database, or Nothing.</summary>
    Friend Function StoredNote(card As ctrlNote) As DataRow
        ' KeyID is read on the UI thread because the card's controls belong to it.
        Dim key = UI.Run(Function() card.KeyID.Text)
        ' The table is filtered on the card's KeyID. SingleOrDefault gives Nothing when no row
        ' matches and throws if more than one does.
        Dim tbl = gData.ReadDataTable(gData.CurrentConnectionString, gApp.TBL_NOTES, "", "", False, "KeyID = '" & key & "'")
        Return tbl.Rows.Cast(Of DataRow)().SingleOrDefault()
    End Function

    ''' <summary>Answers Mono's font dialog: picks the style and size in its lists and presses OK.</summary>
    Friend Function ChooseNoteFont(style As String, size As String) As Action(Of Form)
        Return Sub(f)
                   Dim lists = UI.FindControls(Of ListBox)(f)
                   ' The list holding the style name and the list holding the size are each found
                   ' by their contents, and the item is selected in each.
                   lists.First(Function(l) l.Items.Contains(style)).SelectedItem = style
                   lists.First(Function(l) l.Items.Contains(size)).SelectedItem = size
                   UI.Press("OK")(f)
               End Sub
    End Function

    ''' <summary>Answers a dlgList by choosing the item and pressing Continue.</summary>
    Friend Function PickFromNoteList(item As String) As Action(Of Form)
        Return Sub(f)
                   ' The cast fails if the dialog that opens is not a dlgList.
                   Dim dlg = DirectCast(f, dlgList)
                   dlg.lstOpts.SelectedItem = item
                   dlg.btnOK.PerformClick()
               End Sub
    End Function

End Module
