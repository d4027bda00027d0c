''' <summary>
''' The record forms (ctrlForm with ctrlFlds) that fMain's side-bar opens: Address Book, Label Maker,
''' Desktop Links and Timekeeper, each job through the buttons the user presses.
''' </summary>
Public Class FormsTests

    ''' <summary>
    ''' The tag is six hex characters of a new Guid. xUnit makes a new instance of the class for
    ''' each test, so every test gets its own tag for its record names.
    ''' </summary>
    Private ReadOnly _tag As String = Guid.NewGuid().ToString("N").Substring(0, 6)

    <Fact>
    Public Sub AddressBookOpensWithItsTableListAndLastRecord()
        Try
            Dim frm = UI.OpenPanel(Of ctrlForm)("btnAddressBk", "pnlAddressBk")
            ' The Address_Book table must exist in the current database once the panel is open.
            Assert.True(gData.TableExists(gData.CurrentConnectionString, "Address_Book"))
            ' The first record has a company name and the second has none. The assertions below
            ' expect the company name as the first one's entry and "last, first" for the second.
            NewRecord(frm, "Contact_Category", "Friends", "Company_Name", _tag & " Yahoo!", "First_Name", "Ann" & _tag, "Last_Name", "Lee")
            NewRecord(frm, "Contact_Category", "Work", "First_Name", "Bob" & _tag, "Last_Name", "Ray")
            ' Closing and reopening the panel checks what it shows on a fresh start.
            UI.CloseMain()

            frm = UI.OpenPanel(Of ctrlForm)("btnAddressBk", "pnlAddressBk")
            UI.Run(Sub()
                       Assert.Contains(_tag & " Yahoo!", frm.lstRecords.Items.Cast(Of String))
                       Assert.Contains("Ray, Bob" & _tag, frm.lstRecords.Items.Cast(Of String))
                       ' Bob, the record saved last, is the one selected after reopening, and its
                       ' fields are loaded.
                       Assert.Equal("Ray, Bob" & _tag, frm.lstRecords.SelectedItem)
                       Assert.Equal("Bob" & _tag, RecordField(frm, "First_Name").Text)
                       ' The count label follows the number of listed records.
                       Assert.Equal("Count = " & frm.lstRecords.Items.Count, frm.lblCount.Text)
                   End Sub)
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub LabelMakerRefusesAnEmptyRequiredFieldThenSavesEditsCopiesCancelsAndDeletes()
        Try
            Dim frm = UI.OpenPanel(Of ctrlForm)("btnLabels", "pnlLabels")
            Dim refusal As String = ""
            ' The first dialog raised during the save is captured so that its text can be checked.
            UI.AnswerDialogs(Sub(f)
                                 refusal = UI.TextOf(f)
                                 UI.Press("OK")(f)
                             End Sub)
            ' No Label_Name is given, so the save is refused with a required-field message.
            NewRecord(frm, "Label_Category", "Home", "Line_1", "1 Main St")
            Assert.Contains("'Label Name' is a required field.", refusal)
            ' After the refusal, Save is still enabled, so the record stays open for editing.
            Assert.True(UI.Run(Function() RecordFields(frm).btnSave.Enabled))

            UI.Run(Sub()
                       SetRecordFields(frm, "Label_Name", "Ann" & _tag)
                       RecordFields(frm).btnSave.PerformClick()
                   End Sub)
            ' Labels are listed as the category, " - ", then the name.
            Dim name As String = "Home - Ann" & _tag
            Assert.Equal(name, UI.Run(Function() frm.lstRecords.SelectedItem))

            UI.Run(Sub()
                       RecordFields(frm).btnEdit.PerformClick()
                       SetRecordFields(frm, "Line_2", "Springfield")
                       RecordFields(frm).btnSave.PerformClick()
                   End Sub)
            ' The list text is also the RecordID in the Label_Maker table, so the saved row can be
            ' read back with it.
            Dim saved = gData.ReadDataTable(gData.CurrentConnectionString, "Label_Maker", "*", "", False, "RecordID = '" & name & "'", "")
            Assert.Equal("Springfield", saved.Rows(0)("Line_2"))

            ' Copy asks a question first. The copy gets the same name with " 1" added and becomes
            ' the selected entry.
            UI.AnswerDialogs(UI.Press("Yes"))
            UI.Run(Sub() RecordFields(frm).btnCopy.PerformClick())
            Assert.Equal(name & " 1", UI.Run(Function() frm.lstRecords.SelectedItem))

            ' Cancel throws away the unsaved Line_3, so the field shows the saved empty value
            ' again.
            UI.Run(Sub()
                       RecordFields(frm).btnEdit.PerformClick()
                       SetRecordFields(frm, "Line_3", "unsaved")
                       RecordFields(frm).btnCancel.PerformClick()
                   End Sub)
            Assert.Equal("", UI.Run(Function() RecordField(frm, "Line_3").Text))

            ' Yes confirms the delete of the selected copy; the original label must stay.
            UI.AnswerDialogs(UI.Press("Yes"))
            UI.Run(Sub() RecordFields(frm).btnDelete.PerformClick())
            UI.Run(Sub()
                       Assert.DoesNotContain(name & " 1", frm.lstRecords.Items.Cast(Of String))
                       Assert.Contains(name, frm.lstRecords.Items.Cast(Of String))
                   End Sub)
            ' The copy's row must be gone from the table, not just from the list.
            Assert.Equal(0, gData.ReadDataTable(gData.CurrentConnectionString, "Label_Maker", "*", "", False, "RecordID = '" & name & " 1'", "").Rows.Count)
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub ListSearchFilterComboAndActiveOnlyNarrowTheList()
        Try
            Dim frm = UI.OpenPanel(Of ctrlForm)("btnLabels", "pnlLabels")
            NewRecord(frm, "Label_Category", "Cat" & _tag, "Label_Name", "One")
            ' "Two" is saved as inactive, so the Active checkbox has something to hide.
            NewRecord(frm, "Label_Category", "Cat" & _tag, "Label_Name", "Two", "IsActive", "No")
            NewRecord(frm, "Label_Category", "Other" & _tag, "Label_Name", "Three")

            UI.Run(Sub()
                       ' The typed text "<tag> - two" is part of "Cat<tag> - Two", so when Enter
                       ' is raised the list search ignores case and selects the matching entry.
                       frm.lstRecords.SelectedIndex = 0
                       frm.txtSearch.Text = _tag & " - two"
                       UI.Raise(frm.txtSearch, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                       Assert.Equal("Cat" & _tag & " - Two", frm.lstRecords.SelectedItem)
                       ' The selected record's fields are loaded with it, so IsActive reads No.
                       Assert.Equal("No", RecordFields(frm).GetFieldValue("IsActive"))
                   End Sub)

            ' With Active only checked, the inactive "Two" drops out while "One" stays.
            UI.Run(Sub() frm.chkActive.Checked = True)
            UI.Run(Sub()
                       Assert.Contains("Cat" & _tag & " - One", frm.lstRecords.Items.Cast(Of String))
                       Assert.DoesNotContain("Cat" & _tag & " - Two", frm.lstRecords.Items.Cast(Of String))
                       frm.chkActive.Checked = False
                   End Sub)

            ' The category filter asks for a value in a dlgList, which is answered with this
            ' test's category.
            UI.AnswerDialogs(PickListItem("Cat" & _tag))
            UI.Run(Sub() ChooseRecordFilter(frm, "Label Category"))
            ' Only the two Cat records remain. The inactive one is included because Active only
            ' was unchecked first.
            Assert.Equal({"Cat" & _tag & " - One", "Cat" & _tag & " - Two"}, UI.Run(Function() frm.lstRecords.Items.Cast(Of String).ToArray()))

            ' An empty entry clears the filter and brings the other category back.
            UI.Run(Sub() ChooseRecordFilter(frm, ""))
            Assert.Contains("Other" & _tag & " - Three", UI.Run(Function() frm.lstRecords.Items.Cast(Of String).ToArray()))
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub TextSearchFindsAcrossFieldsAndAFruitlessSearchIsDroppedByReloadAndARestart()
        Try
            Dim frm = UI.OpenPanel(Of ctrlForm)("btnLabels", "pnlLabels")
            NewRecord(frm, "Label_Category", "Search", "Label_Name", "A" & _tag, "Line_4", "zebra" & _tag)
            NewRecord(frm, "Label_Category", "Search", "Label_Name", "B" & _tag)
            ' The full count is noted so it can be compared after a reload and after a restart.
            Dim all As Integer = UI.Run(Function() frm.lstRecords.Items.Count)

            ' The search word is in Line_4, not in the name, and is typed in upper case. So the
            ' search looks through other fields and ignores case.
            UI.AnswerDialogs(UI.Type("ZEBRA" & _tag))
            UI.Run(Sub() frm.btnSearch.PerformClick())
            Assert.Equal({"Search - A" & _tag}, UI.Run(Function() frm.lstRecords.Items.Cast(Of String).ToArray()))

            UI.AnswerDialogs(UI.Type("nothing like it " & _tag))
            UI.Run(Sub() frm.btnSearch.PerformClick())
            ' A search with no match empties the list.
            Assert.Equal(0, UI.Run(Function() frm.lstRecords.Items.Count))
            ' Reload brings every record back.
            UI.Run(Sub() frm.btnReload.PerformClick())
            Assert.Equal(all, UI.Run(Function() frm.lstRecords.Items.Count))

            ' The same fruitless search is left in place across a restart, and the reopened panel
            ' still lists all records, so the search is not kept.
            UI.AnswerDialogs(UI.Type("nothing like it " & _tag))
            UI.Run(Sub() frm.btnSearch.PerformClick())
            UI.CloseMain()
            frm = UI.OpenPanel(Of ctrlForm)("btnLabels", "pnlLabels")
            Assert.Equal(all, UI.Run(Function() frm.lstRecords.Items.Count))
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub CollapsedFieldsComeBackAfterARestartThroughTheSettingsFile()
        Try
            Dim frm = UI.OpenPanel(Of ctrlForm)("btnTime", "pnlTime")
            UI.Run(Sub()
                       ' Expand is pressed first so that, once Comments is collapsed, it is the
                       ' only collapsed field.
                       RecordFields(frm).btnExpand.PerformClick()
                       RecordFields(frm).ExpandCollapseField("Comments", True)
                   End Sub)
            UI.CloseMain()
            ' After closing, the collapsed field names are found in the settings under
            ' CollapsedFields, keyed by the form's name.
            Assert.Equal("Comments", gPrefs.ReadSetting("CollapsedFields", "Timekeeper"))

            frm = UI.OpenPanel(Of ctrlForm)("btnTime", "pnlTime")
            ' On reopening, CollapsedFields comes back from that setting.
            Assert.Equal("Comments", UI.Run(Function() RecordFields(frm).CollapsedFields))
            ' Expand empties the list, and the setting is empty after the next close.
            UI.Run(Sub() RecordFields(frm).btnExpand.PerformClick())
            UI.CloseMain()
            Assert.Equal("", gPrefs.ReadSetting("CollapsedFields", "Timekeeper"))
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub CopyAllPutsTheListedRecordsReportOnTheClipboard()
        Try
            Dim frm = UI.OpenPanel(Of ctrlForm)("btnTime", "pnlTime")
            ' The date is given month first, so 08/03/2026 is 3 August 2026.
            NewRecord(frm, "Task_Category", "Rep" & _tag, "Task_Name", "Write", "Task_Date", "08/03/2026", "Total_Hours", "2", "Time_Text", "02:00:00")
            Dim report As String = UI.Run(Function()
                                              frm.btnCopyAll.PerformClick()
                                              Return Clipboard.GetText()
                                          End Function)
            ' The report starts with a dashed line and then the form name, each on a line of its
            ' own.
            Assert.StartsWith("---------------" & vbCrLf & "Timekeeper" & vbCrLf, report)
            ' The task line adds the year-month and the quarter after the date: August gives
            ' 2026-08 and Quarter 3, the quarter of months 7 to 9.
            Assert.Contains("CATEGORY:     Rep" & _tag & vbCrLf & "TASK NAME:    Write   08/03/2026 (2026-08, Quarter 3)", report)
            Assert.Contains("TOTAL TIME:", report)
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub WorksheetFiltersACellValueBatchEditsAColumnResavesWrapsAndDeletes()
        Try
            Dim frm = UI.OpenPanel(Of ctrlForm)("btnLabels", "pnlLabels")
            NewRecord(frm, "Label_Category", "WS" & _tag, "Label_Name", "One")
            NewRecord(frm, "Label_Category", "WS" & _tag, "Label_Name", "Two")
            NewRecord(frm, "Label_Category", "Else" & _tag, "Label_Name", "Three")
            UI.Run(Sub() frm.btnWorksheet.PerformClick())
            ' Single requires that exactly one worksheet form is open.
            Dim sheet = UI.Run(Function() Application.OpenForms.OfType(Of dlgWorksheet)().Single())
            Dim grid = sheet.DataGridView1
            ' rowOf looks for the name only among rows whose category ends with this test's tag,
            ' because other tests leave labels named One or Two.
            Dim rowOf = Function(name As String) grid.Rows.Cast(Of DataGridViewRow)().First(Function(r) r.Cells("Label_Name").Value.ToString = name AndAlso r.Cells("Label_Category").Value.ToString.EndsWith(_tag))

            UI.Run(Sub()
                       ' A click on One's category cell makes it current, and filtering by value
                       ' keeps the rows of that category, One and Two; the filter is shown in the
                       ' label.
                       ClickCell(grid, rowOf("One").Cells("Label_Category"))
                       UI.Click(sheet.miFilterValue)
                       Assert.Equal(2, grid.Rows.Count)
                       Assert.Contains("Label Category = 'WS" & _tag & "'", sheet.lblFilter.Text)
                       ' All shown rows are selected and the current cell is moved to Line_5
                       ' before the batch edit.
                       grid.ClearSelection()
                       For Each r As DataGridViewRow In grid.Rows
                           r.Selected = True
                       Next
                       ClickCell(grid, rowOf("One").Cells("Line_5"))
                   End Sub)
            UI.AnswerDialogs(PickListItem("Line 5"), PickListItem("<Add New Value>"), UI.Type("Batch " & _tag))
            UI.Run(Sub() UI.Click(sheet.miEditRows))
            ' Both filtered rows carry the new Line_5 value in the table.
            Dim rows = gData.ReadDataTable(gData.CurrentConnectionString, "Label_Maker", "*", "", False, "Line_5 = 'Batch " & _tag & "'", "")
            Assert.Equal(2, rows.Rows.Count)

            ' Resaving all selected rows is confirmed with one Yes, and no answer may be left
            ' over.
            UI.AnswerDialogs(UI.Press("Yes"))
            UI.Run(Sub()
                       For Each r As DataGridViewRow In grid.Rows
                           r.Selected = True
                       Next
                       UI.Click(sheet.miResave)
                   End Sub)
            Assert.Equal(0, UI.PendingAnswers())

            ' Word wrap toggles: the first click sets WrapMode to True and the setting to "1", and
            ' a second click stores "0".
            UI.Run(Sub() UI.Click(sheet.btnWordWrap))
            Assert.Equal(DataGridViewTriState.True, UI.Run(Function() grid.DefaultCellStyle.WrapMode))
            Assert.Equal("1", gPrefs.ReadSetting("Worksheet", "WordWrap"))
            UI.Run(Sub() UI.Click(sheet.btnWordWrap))
            Assert.Equal("0", gPrefs.ReadSetting("Worksheet", "WordWrap"))

            ' Only Two is selected for the delete, which is confirmed with Yes. One keeps its
            ' batch value, and Two also leaves the form's list.
            UI.AnswerDialogs(UI.Press("Yes"))
            UI.Run(Sub()
                       grid.ClearSelection()
                       rowOf("Two").Selected = True
                       UI.Click(sheet.miDeleteRows)
                   End Sub)
            Assert.Equal(1, gData.ReadDataTable(gData.CurrentConnectionString, "Label_Maker", "*", "", False, "Line_5 = 'Batch " & _tag & "'", "").Rows.Count)
            UI.Run(Sub() Assert.DoesNotContain("WS" & _tag & " - Two", frm.lstRecords.Items.Cast(Of String)))
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub BatchEditWritesTheEnteredValuesIntoEveryListedRecordAndLeavesNothingUnsaved()
        Try
            Dim frm = UI.OpenPanel(Of ctrlForm)("btnLabels", "pnlLabels")
            NewRecord(frm, "Label_Category", "BE" & _tag, "Label_Name", "One", "Line_1", "keep")
            NewRecord(frm, "Label_Category", "BE" & _tag, "Label_Name", "Two", "Line_1", "keep")
            ' The search leaves just this test's two BE records listed, and the batch edit then
            ' covers them.
            UI.AnswerDialogs(UI.Type("BE" & _tag))
            UI.Run(Sub() frm.btnSearch.PerformClick())

            Dim done As String = ""
            ' Yes confirms the batch mode; the fields then take the values to write.
            UI.AnswerDialogs(UI.Press("Yes"))
            UI.Run(Sub() frm.btnBatch.PerformClick())
            ' The message after the save is captured for its count of updated records.
            UI.AnswerDialogs(Sub(f)
                                 done = UI.TextOf(f)
                                 UI.Press("OK")(f)
                             End Sub)
            UI.Run(Sub()
                       ' Only Line_2 is entered, and Line_1 must keep "keep" in both rows, so
                       ' fields left empty are not written.
                       SetRecordFields(frm, "Line_2", "batched")
                       RecordFields(frm).btnSave.PerformClick()
                   End Sub)
            Assert.Contains("2 record(s) updated!", done)
            Dim rows = gData.ReadDataTable(gData.CurrentConnectionString, "Label_Maker", "*", "", False, "Label_Category = 'BE" & _tag & "'", "")
            Assert.All(rows.Rows.Cast(Of DataRow), Sub(r)
                                                       Assert.Equal("batched", r("Line_2"))
                                                       Assert.Equal("keep", r("Line_1"))
                                                   End Sub)

            Dim prompt As String = ""
            ' Switching to Utilities and closing the main form would raise an unsaved-changes
            ' prompt if the batch left anything open. Any dialog is captured and dismissed.
            UI.AnswerDialogs(Sub(f)
                                 prompt = UI.TextOf(f)
                                 UI.Press("OK")(f)
                             End Sub)
            UI.Run(Sub()
                       UI.Main().btnUtilities.PerformClick()
                       UI.Main().Close()
                   End Sub)
            Assert.DoesNotContain("Some changes have not been saved", prompt)
        Finally
            ' The Close above may already have closed the main form, so CloseMain runs only if it
            ' is still visible. ClearAnswers drops the prompt answer when no dialog came.
            If UI.Run(Function() UI.Main().Visible) Then UI.CloseMain()
            UI.ClearAnswers()
        End Try
    End Sub

    <Fact>
    Public Sub FieldDoubleClicksOpenTheCalendarTextEditorCalculatorAndANewMail()
        Try
            Dim frm = UI.OpenPanel(Of ctrlForm)("btnAddressBk", "pnlAddressBk")
            ' A new record is opened so that the fields take double-click input.
            UI.Run(Sub() RecordFields(frm).btnNew.PerformClick())
            ' The calendar answer picks 14 March 1980, and the text editor answer sets the comment
            ' text.
            UI.AnswerDialogs(Sub(f)
                                 UI.FindControls(Of MonthCalendar)(f).Single().SetDate(New Date(1980, 3, 14))
                                 UI.Press("OK")(f)
                             End Sub,
                             Sub(f)
                                 UI.FindControls(Of TextBox)(f).Single().Text = "Met at the fair"
                                 UI.Press("OK")(f)
                             End Sub)
            UI.Run(Sub()
                       UI.Raise(RecordField(frm, "Contact_Birthday"), "OnDoubleClick", EventArgs.Empty)
                       UI.Raise(RecordField(frm, "Comments"), "OnDoubleClick", EventArgs.Empty)
                       ' The chosen date is written month first, as 03/14/1980.
                       Assert.Equal("03/14/1980", RecordField(frm, "Contact_Birthday").Text)
                       Assert.Equal("Met at the fair", RecordField(frm, "Comments").Text)
                       ' Cancel discards the new record after both values have been checked.
                       RecordFields(frm).btnCancel.PerformClick()
                   End Sub)
            Assert.Equal(0, UI.PendingAnswers())
            ' Using the text editor leaves a TextEditor FontStyle setting behind.
            Assert.NotEqual("", gPrefs.ReadSetting("TextEditor", "FontStyle"))

            ' Outlook is switched on only for the e-mail double-click, and set back to its earlier
            ' value afterwards.
            Dim outlookOn As Boolean = gApp.AppOutlookActive
            gApp.AppOutlookActive = True
            UI.Run(Sub()
                       SetRecordFields(frm, "Main_Email_Address", "ann" & _tag & "@example.com")
                       UI.Raise(RecordField(frm, "Main_Email_Address"), "OnDoubleClick", EventArgs.Empty)
                   End Sub)
            gApp.AppOutlookActive = outlookOn
            ' Mail is looked for as .txt files under an Outlook folder beside the preferences
            ' file; one of them must hold the To line with the address.
            Dim mail = IO.Path.Combine(IO.Path.GetDirectoryName(gPrefs.PrefsFilePath), "Outlook")
            Assert.Contains(IO.Directory.GetFiles(mail, "*.txt", IO.SearchOption.AllDirectories), Function(f) IO.File.ReadAllText(f).Contains("To: ann" & _tag & "@example.com"))

            ' press turns a list of button captions into one answer that presses them in order.
            Dim press = Function(keys As String()) Sub(f As Form)
                                                       For Each k In keys
                                                           UI.Press(k)(f)
                                                       Next
                                                   End Sub
            ' In the first calculator, 10 * 3 = 30 and + 1 = 31, then OK returns "31". In the
            ' second, 9 is pressed and then Cancel, which returns the starting "10" unchanged.
            UI.AnswerDialogs(press({"*", "3", "+", "1", "OK"}), press({"9", "Cancel"}))
            Assert.Equal("31", UI.Run(Function() gUtils.ShowStdCalculator("10")))
            Assert.Equal("10", UI.Run(Function() gUtils.ShowStdCalculator("10")))
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub AddressBookAddsCategoryAndStateAndUpdatesNextBirthdays()
        Try
            Dim frm = UI.OpenPanel(Of ctrlForm)("btnAddressBk", "pnlAddressBk")
            UI.Run(Sub() RecordFields(frm).btnNew.PerformClick())
            ' The two typed answers are for the category button and the state button, in that
            ' order.
            UI.AnswerDialogs(UI.Type("Club" & _tag), UI.Type("Z" & _tag))
            UI.Run(Sub()
                       ' The buttons with "_0" after a field name add a new entry for that field.
                       DirectCast(RecordField(frm, "Contact_Category_0"), Button).PerformClick()
                       DirectCast(RecordField(frm, "State_Name_0"), Button).PerformClick()
                       SetRecordFields(frm, "First_Name", "Cy" & _tag, "Last_Name", "Doe", "Contact_Birthday", "03/14/1980")
                       RecordFields(frm).btnSave.PerformClick()
                   End Sub)
            Dim row = gData.ReadDataTable(gData.CurrentConnectionString, "Address_Book", "*", "", False, "First_Name = 'Cy" & _tag & "'", "").Rows(0)
            Assert.Equal("Club" & _tag, row("Contact_Category"))
            Assert.Equal("Z" & _tag, row("State_Name"))

            ' The field names and their custom type names, each joined by "|", are what
            ' SaveDataRow takes for the row's table.
            Dim fNames = String.Join("|", row.Table.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
            Dim fTypes = String.Join("|", row.Table.Columns.Cast(Of DataColumn).Select(Function(c) gData.TranslateSystemTypeToCustom(c.DataType.ToString)))
            ' The next birthday is set in the past, so the update has something to move forward.
            row("Contact_Next_Birthday") = New Date(2000, 3, 14)
            ' The row is saved back by its KeyID outside the form.
            gData.SaveDataRow(row, gData.CurrentConnectionString, "Address_Book", fNames, fTypes, False, "KeyID = '" & row("KeyID").ToString & "'", False)

            UI.AnswerDialogs(UI.Press("Yes"))
            ' The Options menu item is found by its text, and the update is confirmed with Yes.
            UI.Run(Sub() UI.Click(RecordFields(frm).btnOptions.DropDownItems.Cast(Of ToolStripItem).First(Function(i) i.Text = "Update Next Birthdays")))
            row = gData.ReadDataTable(gData.CurrentConnectionString, "Address_Book", "*", "", False, "First_Name = 'Cy" & _tag & "'", "").Rows(0)
            ' The next birthday must now be today or later; its value serves as the failure
            ' message.
            Assert.True(CDate(row("Contact_Next_Birthday")) >= Today, row("Contact_Next_Birthday").ToString)
            ' The date of the update is kept as today's short date under BirthdaysUpdated.
            Assert.Equal(Today.ToShortDateString, gPrefs.ReadSetting("Address_Book", "BirthdaysUpdated"))
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub TimekeeperStartAndEndTimerFillDateTimesAndTotalsAndClearEmptiesThem()
        Try
            Dim frm = UI.OpenPanel(Of ctrlForm)("btnTime", "pnlTime")
            UI.Run(Sub()
                       RecordFields(frm).btnNew.PerformClick()
                       SetRecordFields(frm, "Task_Category", "T" & _tag, "Task_Name", "Timed")
                       ' Start_Time_0 starts the timer and shows the timer panel.
                       DirectCast(RecordField(frm, "Start_Time_0"), Button).PerformClick()
                       Assert.True(frm.pnlTimer.Visible)
                   End Sub)
            ' Sleeping 1.2 seconds makes the timed span at least one whole second.
            Threading.Thread.Sleep(1200)
            UI.Run(Sub()
                       ' Start_Time_1 stops the timer and fills the date fields (short date and
                       ' yyyy-MM-dd), the start and end times and the totals.
                       DirectCast(RecordField(frm, "Start_Time_1"), Button).PerformClick()
                       Assert.False(frm.pnlTimer.Visible)
                       Assert.Equal(Today.ToShortDateString, RecordField(frm, "Task_Date").Text)
                       Assert.Equal(Today.ToString("yyyy-MM-dd"), RecordField(frm, "Date_Text").Text)
                       Assert.True(IsDate(RecordField(frm, "Start_Time").Text) And IsDate(RecordField(frm, "End_Time").Text))
                       ' One to three seconds is far under an hour, so Total_Hours is "0" and
                       ' Time_Text begins with 00:00:0.
                       Assert.Equal("0", RecordField(frm, "Total_Hours").Text)
                       Assert.InRange(CInt(RecordField(frm, "Total_Seconds").Text), 1, 3)
                       Assert.StartsWith("00:00:0", RecordField(frm, "Time_Text").Text)
                   End Sub)
            ' Start_Time_2 clears the times and totals after a Yes; the record still saves with
            ' its category and name.
            UI.AnswerDialogs(UI.Press("Yes"))
            UI.Run(Sub()
                       DirectCast(RecordField(frm, "Start_Time_2"), Button).PerformClick()
                       Assert.Equal("", RecordField(frm, "Start_Time").Text & RecordField(frm, "Total_Seconds").Text & RecordField(frm, "Time_Text").Text)
                       RecordFields(frm).btnSave.PerformClick()
                   End Sub)
            Assert.Contains("T" & _tag & " - Timed", UI.Run(Function() frm.lstRecords.Items.Cast(Of String).ToArray()))
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub DesktopLinksPasswordButtonsAndADoubleClickOpenTheTargetAndCopyThePassword()
        ' A real file is made so that the link has a target that exists.
        Dim target As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "Doc" & _tag & ".txt")
        IO.File.WriteAllText(target, "x")
        Try
            Dim frm = UI.OpenPanel(Of ctrlForm)("btnLinks", "pnlLinks")
            NewRecord(frm, "Link_Type", "File", "Link_Category", "Docs", "Link_Name", "Doc" & _tag, "Link_Path", target, "Link_Login_Password", "secret")
            ' Links are listed as the name followed by the type in brackets.
            Assert.Equal("Doc" & _tag & " (File)", UI.Run(Function() frm.lstRecords.SelectedItem))
            UI.Run(Sub()
                       Dim pwd = DirectCast(RecordField(frm, "Link_Login_Password"), TextBox)
                       Assert.False(pwd.Multiline)
                       ' Link_Login_Password_2 copies the password to the clipboard.
                       DirectCast(RecordField(frm, "Link_Login_Password_2"), Button).PerformClick()
                       Assert.Equal("secret", Clipboard.GetText())

                       ' The clipboard is first set to something else, so the double-click on the
                       ' list is shown to copy the password again.
                       Clipboard.SetText("other")
                       UI.Raise(frm.lstRecords, "OnDoubleClick", EventArgs.Empty)
                       Assert.Equal("secret", Clipboard.GetText())

                       RecordFields(frm).btnEdit.PerformClick()
                       ' Link_Login_Password_0 toggles masking: ChrW(0) shows the text, and a
                       ' second press brings back "*".
                       DirectCast(RecordField(frm, "Link_Login_Password_0"), Button).PerformClick()
                       Assert.Equal(ChrW(0), pwd.PasswordChar)
                       DirectCast(RecordField(frm, "Link_Login_Password_0"), Button).PerformClick()
                       Assert.Equal("*"c, pwd.PasswordChar)
                       ' Link_Login_Password_1 makes a 20-character password, puts it in the field
                       ' and copies it.
                       DirectCast(RecordField(frm, "Link_Login_Password_1"), Button).PerformClick()
                       Assert.Equal(20, pwd.Text.Length)
                       Assert.Equal(pwd.Text, Clipboard.GetText())
                       ' Cancel drops the generated password.
                       RecordFields(frm).btnCancel.PerformClick()
                   End Sub)
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub DesktopLinksStillCheckTheTypeAgainstThePathAfterARefusedSaveAndThenSave()
        Dim target As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "Kind" & _tag & ".txt")
        IO.File.WriteAllText(target, "x")
        Dim warning As String = ""
        Try
            Dim frm = UI.OpenPanel(Of ctrlForm)("btnLinks", "pnlLinks")
            ' OK dismisses the refusal of the empty record. The second dialog is the type warning,
            ' which is kept for checking.
            UI.AnswerDialogs(UI.Press("OK"), Sub(f)
                                                 warning = UI.TextOf(f)
                                                 UI.Press("OK")(f)
                                             End Sub)
            UI.Run(Sub()
                       ' Save on an empty new record is refused. Then setting the path to a file
                       ' and the type to Folder raises the warning while the record is still being
                       ' edited.
                       RecordFields(frm).btnNew.PerformClick()
                       RecordFields(frm).btnSave.PerformClick()
                       SetRecordFields(frm, "Link_Path", target, "Link_Type", "Folder")
                   End Sub)
            Assert.Contains("This link is a File, not a Folder.", warning)
            UI.Run(Sub()
                       SetRecordFields(frm, "Link_Category", "Docs", "Link_Name", "Kind" & _tag)
                       RecordFields(frm).btnSave.PerformClick()
                   End Sub)
            ' After the warning, the save goes through as a File link, as the listed "(File)"
            ' shows.
            Assert.Equal("Kind" & _tag & " (File)", UI.Run(Function() frm.lstRecords.SelectedItem))
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub DesktopLinksShowOnlyFilesOrInternetLinksAndVerifyMarksMissingFiles()
        Dim target As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "Gone" & _tag & ".txt")
        IO.File.WriteAllText(target, "x")
        Try
            Dim frm = UI.OpenPanel(Of ctrlForm)("btnLinks", "pnlLinks")
            NewRecord(frm, "Link_Type", "File", "Link_Category", "V" & _tag, "Link_Name", "Gone" & _tag, "Link_Path", target)
            NewRecord(frm, "Link_Type", "Internet Link", "Link_Category", "V" & _tag, "Link_Name", "Site" & _tag, "Link_Path", "https://localhost/" & _tag)
            ' items keeps only entries with this test's tag, so links from other tests do not
            ' affect the comparisons.
            Dim items = Function() UI.Run(Function() frm.lstRecords.Items.Cast(Of String).Where(Function(i) i.Contains(_tag)).ToArray())
            ' chooseOption clicks the Options menu item whose text matches.
            Dim chooseOption = Sub(text As String) UI.Run(Sub() UI.Click(RecordFields(frm).btnOptions.DropDownItems.Cast(Of ToolStripItem).First(Function(i) i.Text = text)))

            ' Showing only files keeps just the file link; an empty filter entry brings both back
            ' before the next option.
            chooseOption("Show Only Files/Folders")
            Assert.Equal({"Gone" & _tag & " (File)"}, items())
            UI.Run(Sub() ChooseRecordFilter(frm, ""))
            chooseOption("Show Only Internet Links")
            Assert.Equal({"Site" & _tag & " (Internet Link)"}, items())
            UI.Run(Sub() ChooseRecordFilter(frm, ""))

            ' Deleting the target before Verify makes the file link missing. Verify, confirmed
            ' with Yes, puts "***MISSING > " in front of that link and leaves the internet link as
            ' it is.
            IO.File.Delete(target)
            UI.AnswerDialogs(UI.Press("Yes"))
            chooseOption("Verify Files/Folders")
            Assert.Equal({"***MISSING > Gone" & _tag & " (File)", "Site" & _tag & " (Internet Link)"}, items())
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub DesktopLinksImportTheDesktopShortcutsAndClearThem()
        Dim desktop As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        Dim target As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "Plan" & _tag & ".pdf")
        ' The desktop folder is created in case the test profile has none.
        IO.Directory.CreateDirectory(desktop)
        IO.File.WriteAllText(target, "x")
        ' The three .url files share one address, so their records are named after the host, with
        ' " 1" and " 2" added for the second and third.
        For Each shortcut In {"Site.url", "Site2.url", "Site3.url"}
            IO.File.WriteAllText(IO.Path.Combine(desktop, shortcut), "[InternetShortcut]" & vbCrLf & "URL=https://www.example" & _tag & ".com/start" & vbCrLf)
        Next
        ' This is a .lnk to the PDF with a description, written by WriteShellLink.
        WriteShellLink(IO.Path.Combine(desktop, "Plan.lnk"), target, "My plan")
        Dim done As String = ""
        Try
            Dim frm = UI.OpenPanel(Of ctrlForm)("btnLinks", "pnlLinks")
            ' The import choice is picked in the dlgList, and then the count message is captured.
            UI.AnswerDialogs(PickListItem("Import All Links from my Desktop AND CLEAR THE DESKTOP"), Sub(f)
                                                                                                   done = UI.TextOf(f)
                                                                                                   UI.Press("OK")(f)
                                                                                               End Sub)
            UI.Run(Sub() UI.Click(frm.miImportLinks))
            Assert.Contains("4 new records have been added.", done)
            ' No .lnk or .url file is left on the desktop afterwards.
            Assert.Empty(IO.Directory.GetFiles(desktop).Where(Function(f) f.EndsWith(".lnk") Or f.EndsWith(".url")))
            ' This test's rows are read in RecordID order, so the four names can be compared as
            ' one array.
            Dim rows = gData.ReadDataTable(gData.CurrentConnectionString, "Desktop_Links", "*", "", False, "RecordID LIKE '%" & _tag & "%'", "RecordID")
            Dim site As String = "example" & _tag & ".com (Internet Link)"
            Assert.Equal({"Plan" & _tag & ".pdf (File)", site, site & " 1", site & " 2"}, rows.Rows.Cast(Of DataRow).Select(Function(r) r("RecordID").ToString).ToArray())
            ' The shortcut's target becomes Link_Path and its description becomes
            ' Link_Description, and the record is filed under PDF Files.
            Assert.Equal(target, rows.Rows(0)("Link_Path"))
            Assert.Equal("My plan", rows.Rows(0)("Link_Description"))
            Assert.Equal("PDF Files", rows.Rows(0)("Link_Category"))
            Assert.Contains("Plan" & _tag & ".pdf (File)", UI.Run(Function() frm.lstRecords.Items.Cast(Of String).ToArray()))
        Finally
            UI.CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub SetDefaultValueFillsTheNextNewRecordUntilItIsCleared()
        Try
            Dim frm = UI.OpenPanel(Of ctrlForm)("btnLabels", "pnlLabels")
            Dim chooseFromMenu = Sub(item As ToolStripMenuItem)
                                     ' A right-button mouse down on Line_5 comes before each menu
                                     ' click, so the menu acts on that field.
                                     UI.Raise(RecordField(frm, "Line_5"), "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, 2, 2, 0))
                                     UI.Click(item)
                                 End Sub
            UI.Run(Sub()
                       RecordFields(frm).btnNew.PerformClick()
                       SetRecordFields(frm, "Line_5", "Default " & _tag)
                       ' The default is set and the record cancelled, and the next New record
                       ' already shows the default in Line_5.
                       chooseFromMenu(RecordFields(frm).miDefSet)
                       RecordFields(frm).btnCancel.PerformClick()
                       RecordFields(frm).btnNew.PerformClick()
                       Assert.Equal("Default " & _tag, RecordField(frm, "Line_5").Text)
                       ' After the default is cleared, a new record leaves Line_5 empty.
                       chooseFromMenu(RecordFields(frm).miDefClear)
                       RecordFields(frm).btnCancel.PerformClick()
                       RecordFields(frm).btnNew.PerformClick()
                       Assert.Equal("", RecordField(frm, "Line_5").Text)
                       RecordFields(frm).btnCancel.PerformClick()
                   End Sub)
            ' The default is kept as Line_5-DEF under Label_Maker, and it is empty once cleared.
            Assert.Equal("", gPrefs.ReadSetting("Label_Maker", "Line_5-DEF"))
        Finally
            UI.CloseMain()
        End Try
    End Sub

End Class

''' <summary>Opens the record panels as fMain does and works their fields and toolbar.</summary>
Friend Module FormsHelpers

    ''' <summary>
    ''' The form holds exactly one ctrlFlds in pnlFields; Single throws if it holds none or more
    ''' than one.
    ''' </summary>
    Friend Function RecordFields(frm As ctrlForm) As ctrlFlds
        Return frm.pnlFields.Controls.OfType(Of ctrlFlds)().Single()
    End Function

    ''' <summary>
    ''' FindMyControl looks up a control by field name. The tests use the same call with _0, _1 or
    ''' _2 after a name to reach that field's buttons.
    ''' </summary>
    Friend Function RecordField(frm As ctrlForm, name As String) As Control
        Return RecordFields(frm).FindMyControl(name)
    End Function

    ''' <summary>Presses New, fills the fields (name, value pairs) and presses Save.</summary>
    Friend Sub NewRecord(frm As ctrlForm, ParamArray values() As String)
        ' New, fill and Save run in one UI.Run; a refused save leaves the record in edit.
        UI.Run(Sub()
                   RecordFields(frm).btnNew.PerformClick()
                   SetRecordFields(frm, values)
                   RecordFields(frm).btnSave.PerformClick()
               End Sub)
    End Sub

    ''' <summary>Answers a dlgList: selects the item and presses Continue.</summary>
    Friend Function PickListItem(item As String) As Action(Of Form)
        ' The answer is a delegate, so it can be queued before the dialog exists; it selects the
        ' item by value and clicks btnOK.
        Return Sub(f)
                   DirectCast(f, dlgList).lstOpts.SelectedItem = item
                   UI.Click(DirectCast(f, dlgList).btnOK)
               End Sub
    End Function

    ''' <summary>Picks an entry of the filter combo and closes its drop-down, as the user does.</summary>
    Friend Sub ChooseRecordFilter(frm As ctrlForm, entry As String)
        ' Setting SelectedItem alone does not raise DropDownClosed, so the event is raised by
        ' hand, as a closing drop-down would raise it.
        frm.cboFilter.SelectedItem = entry
        UI.Raise(frm.cboFilter, "OnDropDownClosed", EventArgs.Empty)
    End Sub

    ''' <summary>Clicks a grid cell (mouse down, up and click) and makes it the current cell.</summary>
    Friend Sub ClickCell(grid As DataGridView, cell As DataGridViewCell)
        ' The event args carry the cell's column and row, offsets of 0,0 and a single left click.
        Dim args As New DataGridViewCellMouseEventArgs(cell.ColumnIndex, cell.RowIndex, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        UI.Raise(grid, "OnCellMouseClick", args)
    End Sub

    ''' <summary>
    ''' Writes a Windows shortcut (.lnk, the shell-link format): the 76-byte header, a LinkInfo whose
    ''' local base path is the target, and the description as its Unicode name string.
    ''' </summary>
    Friend Sub WriteShellLink(linkFile As String, targetPath As String, description As String)
        ' Encoding.Default gives the path bytes, and their count, not the number of characters,
        ' sets the sizes written below.
        Dim path As Byte() = Text.Encoding.Default.GetBytes(targetPath)
        Using w As New IO.BinaryWriter(IO.File.Create(linkFile))
            ' BinaryWriter writes each Integer as 4 little-endian bytes, so the header is 4 + 16 +
            ' 4 + 36 + 4 + 12 = 76 bytes.
            w.Write(&H4C)
            w.Write(New Guid("00021401-0000-0000-C000-000000000046").ToByteArray())
            w.Write(&H86)
            w.Write(New Byte(35) {})
            w.Write(1)
            w.Write(New Byte(11) {})
            ' The block size counts its own 4-byte size, ten 4-byte values and one zero byte (45
            ' bytes), then the path and the 2 zero bytes after it. A 10-byte path gives 57.
            w.Write(45 + path.Length + 2)
            ' The values are written as 4-byte Integers, and one of them is computed from the path
            ' length, so it changes with the target.
            For Each value In {28, 1, 28, 45, 0, 45 + path.Length + 1, 17, 3, 0, 16}
                w.Write(value)
            Next
            w.Write(CByte(0))
            w.Write(path)
            w.Write(New Byte(1) {})
            ' The length is in characters, and the UTF-16 bytes follow at 2 per character: "My
            ' plan" writes 7, then 14 bytes.
            w.Write(CShort(description.Length))
            w.Write(Text.Encoding.Unicode.GetBytes(description))
        End Using
    End Sub

    ''' <summary>
    ''' values holds name, value pairs stepped through by 2. An odd count throws at values(i + 1),
    ''' because the last name has no value.
    ''' </summary>
    Friend Sub SetRecordFields(frm As ctrlForm, ParamArray values() As String)
        For i As Integer = 0 To values.Length - 1 Step 2
            RecordFields(frm).SetFieldValue(values(i), values(i + 1))
        Next
    End Sub

End Module
