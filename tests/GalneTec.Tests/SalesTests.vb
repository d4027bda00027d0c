Imports System.IO

''' <summary>
''' The Sales system as fMain opens it (Sales, then More Options > Open Settings), with its Outlook jobs
''' on the Outlook stand-in's mail folder: each test makes a store of its own with the merchant's mail.
''' </summary>
Friend Module SalesHelpers

    ''' <summary>
    ''' Name of the key code generator put into every settings and sales record here; license keys
    ''' are later checked against it with gLicense.ValidateKeyCode.
    ''' </summary>
    Friend Const KeyGenerator As String = "SalesTestGenerator"

    ''' <summary>The Sales_System form: fMain shown and its Sales label clicked.</summary>
    Friend Function OpenSales() As ctrlFlds
        ' fMain must be shown before its Sales button is clicked, and DoEvents lets the click's
        ' panel load finish before the ctrlFlds is looked up; First throws if pnlSales holds none.
        UI.Main().Show()
        UI.Click(UI.Main().btnSales)
        Application.DoEvents()
        Return UI.FindControls(Of ctrlFlds)(UI.Main().pnlSales).First()
    End Function

    ''' <summary>The Sales_Settings form, opened by the Sales form's "Open Settings" option.</summary>
    Friend Function OpenSalesSettings() As ctrlFlds
        ' Goes through the Sales form's menu, so the settings open the way a user reaches them;
        ' the ctrlFlds returned is the one in pnlSalesSettings, not the Sales form.
        SalesOption(OpenSales(), "Open Settings")
        Application.DoEvents()
        Return UI.FindControls(Of ctrlFlds)(UI.Main().pnlSalesSettings).First()
    End Function

    ''' <summary>
    ''' The ctrlForm in pnlSales holds the record list and the timer panel that the timer test
    ''' inspects.
    ''' </summary>
    Friend Function SalesPanel() As ctrlForm
        Return UI.FindControls(Of ctrlForm)(UI.Main().pnlSales).First()
    End Function

    Friend Sub SalesOption(form As ctrlFlds, text As String)
        ' Fails with this message instead of clicking a locked menu; First below throws if no item
        ' has exactly this caption.
        Assert.True(form.btnOptions.Enabled, "More Options is locked")
        form.btnOptions.DropDownItems.Cast(Of ToolStripItem).First(Function(i) i.Text = text).PerformClick()
    End Sub

    Friend Function SalesField(form As ctrlFlds, name As String) As Control
        ' Lookup is by control name in pnlForm only, so a name not found there gives Nothing.
        Return form.pnlForm.Controls(name)
    End Function

    Friend Sub SetSalesFields(form As ctrlFlds, values As Dictionary(Of String, String))
        For Each kv In values
            Dim c = SalesField(form, kv.Key)
            ' A CheckBox is checked only for the exact value "Yes" and unchecked for any other
            ' value; every other control gets the value as its Text, in the dictionary's order.
            If TypeOf c Is CheckBox Then DirectCast(c, CheckBox).Checked = (kv.Value = "Yes") Else c.Text = kv.Value
        Next
    End Sub

    ''' <summary>Presses the field's button with this caption.</summary>
    Friend Sub PressSalesButton(form As ctrlFlds, fieldName As String, caption As String)
        ' Buttons are matched by the prefix fieldName plus "_" and by exact caption, so the
        ' buttons of other fields are not matched; First throws when none matches.
        form.pnlForm.Controls.OfType(Of Button).First(Function(b) b.Name.StartsWith(fieldName & "_") AndAlso b.Text = caption).PerformClick()
    End Sub

    Friend Function SalesRows(table As String, filter As String) As DataRowCollection
        ' Reads the whole table through gData with only the filter applied, and hands back its
        ' rows.
        Return gData.ReadDataTable(gData.CurrentConnectionString, table, "", "", False, filter).Rows
    End Function

    ''' <summary>A store of the stand-in with Inbox\Orders, Processed, Key Sent and Templates\key template.txt.</summary>
    Friend Function MakeSalesStore() As Dictionary(Of String, String)
        ' Six hex characters of a new GUID tag the store, its addresses and the records a test
        ' writes, so tests sharing one database and mail root each find only their own rows.
        Dim id = Guid.NewGuid.ToString("N").Substring(0, 6)
        Dim store As New Dictionary(Of String, String) From {{"id", id}, {"store", "sales" & id & "@test.example"}, {"merchant", "service" & id & "@paypal.example"}}
        store("root") = Path.Combine(OutlookHelpers.MailRoot(), store("store"))
        ' CreateDirectory makes the nested Inbox/Orders in one call and does nothing for a folder
        ' that already exists.
        For Each folder In {"Inbox/Orders", "Processed", "Key Sent", "Templates"}
            Directory.CreateDirectory(Path.Combine(store("root"), folder))
        Next
        store("template") = Path.Combine(store("root"), "Templates", "key template.txt")
        ' The template carries @VERSION and @KEYCODE; the Email Keys test expects them replaced by
        ' the version and the key, as in "version 2.1 is <key>".
        File.WriteAllText(store("template"), "From: " & store("store") & vbLf & "Subject: Your license key" & vbLf & vbLf &
                                             "Thank you! Your key for version @VERSION is @KEYCODE" & vbLf)
        Return store
    End Function

    ''' <summary>A PayPal payment mail in the merchant's invoice form, in the store's Inbox\Orders.</summary>
    Friend Function WriteOrderMail(store As Dictionary(Of String, String), buyer As String, email As String) As String
        ' The file name is the buyer with spaces made underscores: "Ann Smith" gives
        ' Ann_Smith.txt, the name later looked for in Processed and Key Sent. The same buyer
        ' written twice overwrites the file.
        Dim file = Path.Combine(store("root"), "Inbox", "Orders", buyer.Replace(" ", "_") & ".txt")
        ' Sent from the store's merchant address. Subtotal 25.00 plus tax 1.25 gives the 26.25
        ' total the Check Outlook test expects, and "Springfield IL 62701" is expected to become
        ' City_Name Springfield and State_Name IL.
        IO.File.WriteAllText(file, "From: " & store("merchant") & vbLf & "Subject: Notification of payment received" & vbLf & "Date: 2024-03-03 10:00" & vbLf & vbLf &
                             "Transaction ID" & vbLf & "TX" & email.GetHashCode().ToString("X") & vbLf & "Transaction date" & vbLf & "March 3, 2024" & vbLf &
                             "Buyer" & vbLf & buyer & vbLf & email & vbLf & "555-123-4567" & vbLf &
                             "Shipping address" & vbLf & buyer & vbLf & "12 main street" & vbLf & "Springfield IL 62701" & vbLf & "United States" & vbLf &
                             "Description" & vbLf & "Widget Pro" & vbLf & "Subtotal $25.00 USD" & vbLf & "Tax $1.25 USD" & vbLf & "Total $26.25 USD" & vbLf)
        Return file
    End Function

    ''' <summary>Answers the Outlook folder picker: the row of this folder of the store.</summary>
    Friend Function PickOutlookFolder(store As String, folderPath As String) As Action(Of Form)
        ' Returned as an answer for UI.AnswerDialogs: it picks the list line that starts with five
        ' spaces, "--- ", the folder path and five more spaces, and ends with the store address,
        ' then presses OK; First throws if no such line is listed.
        Return Sub(f)
                   Dim picker = DirectCast(f, dlgList)
                   picker.lstOpts.SelectedItem = picker.lstOpts.Items.Cast(Of String).First(Function(i) i.StartsWith("     --- " & folderPath & "     ") AndAlso i.EndsWith(store))
                   picker.btnOK.PerformClick()
               End Sub
    End Function

    ''' <summary>Saves a default-merchant settings record for the store through the settings form.</summary>
    Friend Sub SaveSalesSettings(store As Dictionary(Of String, String), autoSend As String)
        ' Answers the prompt that Add Product raises, so the product saved is "Widget " plus the
        ' store id.
        UI.AnswerDialogs(UI.Type("Widget " & store("id")))
        UI.Run(Sub()
                   Dim settings = OpenSalesSettings()
                   ' New comes first, so the form is in add mode before its field buttons and
                   ' values are used.
                   settings.btnNew.PerformClick()
                   PressSalesButton(settings, "Product_Name", "Add Product")
                   SetSalesFields(settings, New Dictionary(Of String, String) From {
                             {"Product_Version", "2.1"}, {"Product_Price", "25"},
                             {"Key_Code_Generator", KeyGenerator}, {"Auto_Send_Emails", autoSend}, {"Is_Default_Merchant", "Yes"},
                             {"Merchant_Name", "PayPal"}, {"Fee_Formula", "(([Total_Order] * 0.0349) + 0.49)"}, {"Sales_Tax_Rate", "0.05"},
                             {"Merchant_Email", store("merchant")}, {"Customer_Email", store("template")},
                             {"Incoming_Folder", store("store") & " : Inbox\Orders"}, {"Processed_Folder", store("store") & " : Processed"},
                             {"Key_Sent_Folder", store("store") & " : Key Sent"}})
                   ' Customer_Email holds the template file's path, and the folder fields use the
                   ' "store : folder" form that Select Folder writes, as the folder test checks.
                   settings.btnSave.PerformClick()
               End Sub)
    End Sub

    Friend Function SalesMailIn(store As Dictionary(Of String, String), folder As String) As String()
        ' Only the file names, sorted, so tests can compare them as arrays.
        Return Directory.GetFiles(Path.Combine(store("root"), folder), "*.txt").Select(Function(f) Path.GetFileName(f)).OrderBy(Function(n) n).ToArray()
    End Function

End Module

Public Class SalesTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance for each test, so closing fMain here after every test lets the
    ''' next one open a fresh window.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        UI.CloseMain()
    End Sub

    <Fact>
    Public Sub FirstDefaultMerchantSettingsRecordSavesWithAnAddedProduct()
        Dim store = MakeSalesStore()
        Dim product = "Gadget " & store("id")
        ' Empties the settings table, so the record saved below is the first one, which is the
        ' case this test covers.
        gData.ExecuteCommandQuery(gData.CurrentConnectionString, gApp.TBL_SALESSETTINGS, "DELETE FROM " & gApp.TBL_SALESSETTINGS, False)
        ' The Add Product prompt is answered with the product name, and the saved row is then
        ' found by that name.
        UI.AnswerDialogs(UI.Type(product))
        UI.Run(Sub()
                   Dim settings = OpenSalesSettings()
                   settings.btnNew.PerformClick()
                   PressSalesButton(settings, "Product_Name", "Add Product")
                   SetSalesFields(settings, New Dictionary(Of String, String) From {{"Is_Default_Merchant", "Yes"}, {"Merchant_Name", "PayPal"},
                             {"Fee_Formula", "(([Total_Order] * 0.0349) + 0.49)"}, {"Incoming_Folder", store("store") & " : Inbox\Orders"}})
                   settings.btnSave.PerformClick()
               End Sub)

        Dim rows = SalesRows(gApp.TBL_SALESSETTINGS, "Product_Name = '" & product & "'")
        Assert.Equal(1, rows.Count)
        Assert.Equal("Yes", rows(0)("Is_Default_Merchant"))
        Assert.Equal(store("store") & " : Inbox\Orders", rows(0)("Incoming_Folder"))
        ' SalesDefaultFormula("PayPal") is expected to return the formula of the record marked as
        ' default merchant.
        Assert.Equal("(([Total_Order] * 0.0349) + 0.49)", gSales.SalesDefaultFormula("PayPal"))
    End Sub

    <Fact>
    Public Sub SelectFolderPicksEachOutlookFolderOfTheSettings()
        Dim store = MakeSalesStore()
        ' Three answers are queued in the order the Select Folder buttons are pressed below:
        ' Incoming, Processed, Key Sent.
        UI.AnswerDialogs(PickOutlookFolder(store("store"), "Inbox\Orders"), PickOutlookFolder(store("store"), "Processed"), PickOutlookFolder(store("store"), "Key Sent"))
        Dim folders = UI.Run(Function()
                                 Dim settings = OpenSalesSettings()
                                 settings.btnNew.PerformClick()
                                 For Each name In {"Incoming_Folder", "Processed_Folder", "Key_Sent_Folder"}
                                     PressSalesButton(settings, name, "Select Folder")
                                 Next
                                 Dim texts = {"Incoming_Folder", "Processed_Folder", "Key_Sent_Folder"}.Select(Function(n) SalesField(settings, n).Text).ToArray()
                                 ' Cancel leaves nothing saved; only the field texts are checked.
                                 settings.btnCancel.PerformClick()
                                 Return texts
                             End Function)

        Assert.Equal({store("store") & " : Inbox\Orders", store("store") & " : Processed", store("store") & " : Key Sent"}, folders)
    End Sub

    <Fact>
    Public Sub SettingsUpdateIdTakesTheSelectedMailAndOpenEmailSelectsIt()
        Dim store = MakeSalesStore()
        Dim selection = Path.Combine(OutlookHelpers.MailRoot(), "Selection.txt")
        ' The test expects Update ID to take the first line of Selection.txt, here the template
        ' path, into the field.
        File.WriteAllText(selection, store("template") & vbLf)
        Dim id = UI.Run(Function()
                            Dim settings = OpenSalesSettings()
                            settings.btnNew.PerformClick()
                            PressSalesButton(settings, "Customer_Email", "Update ID")
                            Dim text = SalesField(settings, "Customer_Email").Text
                            ' Emptied, so the last assertion passes only if Open Email writes the
                            ' ID back into the file.
                            File.WriteAllText(selection, "")
                            PressSalesButton(settings, "Customer_Email", "Open Email")
                            settings.btnCancel.PerformClick()
                            Return text
                        End Function)

        Assert.Equal(store("template"), id)
        Assert.Equal({store("template")}, File.ReadAllLines(selection))
    End Sub

    <Fact>
    Public Sub SettingsFeeFormulaTakesTheDefaultMerchantsAndCreateKeyFillsTheGenerator()
        Dim store = MakeSalesStore()
        SaveSalesSettings(store, "No")
        ' The preferred generator that Create Key is expected to put into its field.
        gPrefs.SaveSetting(gApp.TBL_SALES, "SalesKeyGenerator", KeyGenerator, False)
        ' Appending nothing creates the log file if it is absent, so the reads don't throw;
        ' logStart marks where this test's lines begin, and the last assertion requires none.
        File.AppendAllText(gLogs.LogFilePath, "")
        Dim logStart = File.ReadAllText(gLogs.LogFilePath).Length
        Dim texts = UI.Run(Function()
                               Dim settings = OpenSalesSettings()
                               settings.btnNew.PerformClick()
                               ' Fee Formula looks up the named merchant, so the name is set
                               ' first; the formula of the default record saved above is expected
                               ' back.
                               SalesField(settings, "Merchant_Name").Text = "PayPal"
                               PressSalesButton(settings, "Merchant_Name", "Fee Formula")
                               PressSalesButton(settings, "Key_Code_Generator", "Create Key")
                               Dim result = {SalesField(settings, "Fee_Formula").Text, SalesField(settings, "Key_Code_Generator").Text}
                               settings.btnCancel.PerformClick()
                               Return result
                           End Function)

        Assert.Equal({"(([Total_Order] * 0.0349) + 0.49)", KeyGenerator}, texts)
        Assert.Equal("", File.ReadAllText(gLogs.LogFilePath).Substring(logStart))
    End Sub

    <Fact>
    Public Sub SalesRecordSavesWithItsKeyStateAndCalculatedTotalsThenEditsAndDeletes()
        Dim store = MakeSalesStore()
        SaveSalesSettings(store, "No")
        ' "ZZ" plus the id gives a state no other test uses; it is typed in when Add State asks.
        Dim state = "ZZ" & store("id")
        UI.AnswerDialogs(UI.Type(state))
        UI.Run(Sub()
                   Dim sales = OpenSales()
                   sales.btnNew.PerformClick()
                   ' Refresh reloads the product list, so the product saved just above appears as
                   ' "Widget <id> - 2.1".
                   PressSalesButton(sales, "Product_Name", "Refresh")
                   Dim products = DirectCast(SalesField(sales, "Product_Name"), ComboBox).Items.Cast(Of String).ToList()
                   Assert.Contains("Widget " & store("id") & " - 2.1", products)
                   SalesField(sales, "Product_Name").Text = "Widget " & store("id") & " - 2.1"
                   PressSalesButton(sales, "State_Name", "Add State")
                   SetSalesFields(sales, New Dictionary(Of String, String) From {{"First_Name", "Ann"}, {"Last_Name", "Buyer" & store("id")},
                             {"Key_Code_Generator", KeyGenerator}, {"Merchant_Name", "PayPal"},
                             {"Product_Qty", "2"}, {"Product_Price", "10"}, {"Sales_Tax_Rate", "0.05"}, {"Transaction_Date", "3/4/2024"}})
                   ' Makes the key from the generator set just before; Fee Formula then fills in
                   ' the merchant's formula used for Merchant_Fee.
                   PressSalesButton(sales, "Key_Code_Generator", "New License Key")
                   PressSalesButton(sales, "Merchant_Name", "Fee Formula")
                   sales.btnSave.PerformClick()
               End Sub)

        Dim filter = "Last_Name = 'Buyer" & store("id") & "'"
        Dim row = SalesRows(gApp.TBL_SALES, filter)(0)
        ' RecordID is expected as "Last, First - Product (Version)", here "Buyer<id>, Ann - Widget
        ' <id> - 2.1 (2.1)".
        Assert.Equal({"2.1", state, "Buyer" & store("id") & ", Ann - Widget " & store("id") & " - 2.1 (2.1)"}, {row("Product_Version"), row("State_Name"), row("RecordID")})
        Assert.True(gLicense.ValidateKeyCode(row("License_Key").ToString, KeyGenerator))
        ' Worked numbers: 2 × 10 = 20, tax 20 × 0.05 = 1.0, total 21.0, fee 21 × 0.0349 + 0.49 =
        ' 1.2229; each value is rounded to 4 places before the comparison.
        Assert.Equal({1.0, 21.0, 1.2229, 18.78}, {row("Sales_Tax"), row("Total_Order"), row("Merchant_Fee"), row("Net_Order")}.Select(Function(v) Math.Round(CDbl(v), 4)))
        ' The date 3/4/2024 is read as March 4, giving quarter 1, year 2024 and year-month
        ' 2024-03.
        Assert.Equal({"1", "2024", "2024-03"}, {row("Transaction_Quarter"), row("Transaction_Year"), row("Transaction_Year_Month")})

        UI.Run(Sub()
                   Dim sales = OpenSales()
                   sales.btnEdit.PerformClick()
                   SalesField(sales, "Product_Qty").Text = "3"
                   sales.btnSave.PerformClick()
               End Sub)
        ' Quantity 3 recalculates the total: 3 × 10 = 30, plus 5% tax of 1.5, gives 31.5.
        Assert.Equal(31.5, CDbl(SalesRows(gApp.TBL_SALES, filter)(0)("Total_Order")))
        ' Yes answers the delete confirmation.
        UI.AnswerDialogs(UI.Press("Yes"))
        UI.Run(Sub() OpenSales().btnDelete.PerformClick())
        Assert.Equal(0, SalesRows(gApp.TBL_SALES, filter).Count)
    End Sub

    <Fact>
    Public Sub CheckOutlookReadsTheTwoOrderMailsIntoSalesWithKeysAndMovesThem()
        Dim store = MakeSalesStore()
        SaveSalesSettings(store, "No")
        WriteOrderMail(store, "Ann Smith", "ann" & store("id") & "@buyer.example")
        WriteOrderMail(store, "Bob Jones", "bob" & store("id") & "@buyer.example")
        Dim seen As New List(Of String)
        ' Each dialog's text is recorded in seen and answered OK; the first message must report
        ' two orders read.
        UI.AnswerDialogs(Note(seen, "OK"))
        UI.Run(Sub() SalesOption(OpenSales(), "Check Outlook"))

        Assert.Contains("2 Orders read", seen(0))
        ' Both mails must have left Orders for Processed.
        Assert.Empty(SalesMailIn(store, "Inbox/Orders"))
        Assert.Equal({"Ann_Smith.txt", "Bob_Jones.txt"}, SalesMailIn(store, "Processed"))
        ' Rows are found by the id in the buyer addresses and ordered by first name, so Ann comes
        ' before Bob.
        Dim rows = SalesRows(gApp.TBL_SALES, "Main_Email_Address LIKE '%" & store("id") & "@buyer.example'").Cast(Of DataRow).OrderBy(Function(r) r("First_Name")).ToList()
        Assert.Equal({"Ann Smith", "Bob Jones"}, rows.Select(Function(r) r("First_Name").ToString & " " & r("Last_Name").ToString))
        For Each row In rows
            Assert.True(gLicense.ValidateKeyCode(row("License_Key").ToString, KeyGenerator))
            ' "United States" is expected stored as "USA", and License_Key_Sent stays No because
            ' the settings were saved with Auto_Send_Emails No.
            Assert.Equal({"Widget " & store("id"), "Springfield", "IL", "USA", "No"}, {row("Product_Name"), row("City_Name"), row("State_Name"), row("Country"), row("License_Key_Sent")})
            Assert.Equal(26.25, CDbl(row("Total_Order")))
            ' Outlook_Msg_KeyID must point at the mail's new place under Processed.
            Assert.StartsWith(Path.Combine(store("root"), "Processed"), row("Outlook_Msg_KeyID").ToString)
        Next
    End Sub

    <Fact>
    Public Sub EmailKeysSendsTheKeyMailAndMovesTheOrderToKeySent()
        Dim store = MakeSalesStore()
        ' Auto_Send_Emails is Yes here; Check Outlook then shows three messages, each recorded and
        ' answered OK.
        SaveSalesSettings(store, "Yes")
        Dim buyer = "cy" & store("id") & "@buyer.example"
        WriteOrderMail(store, "Cy Young", buyer)
        Dim seen As New List(Of String)
        UI.AnswerDialogs(Note(seen, "OK"), Note(seen, "OK"), Note(seen, "OK"))
        UI.Run(Sub() SalesOption(OpenSales(), "Check Outlook"))
        ' A template moved away (its ID no longer found) sends nothing, not the mail selected instead.
        File.Move(store("template"), store("template") & ".old")
        File.WriteAllText(Path.Combine(OutlookHelpers.MailRoot(), "Selection.txt"), SalesRows(gApp.TBL_SALES, "Main_Email_Address = '" & buyer & "'")(0)("Outlook_Msg_KeyID").ToString & vbLf)
        UI.Run(Sub() SalesOption(OpenSales(), "Email Keys"))
        ' With the template missing, no key mail went out and the flag stays No.
        Assert.Equal("No", SalesRows(gApp.TBL_SALES, "Main_Email_Address = '" & buyer & "'")(0)("License_Key_Sent"))
        File.Move(store("template") & ".old", store("template"))
        ' With the template back in place, the same order is sent.
        UI.Run(Sub() SalesOption(OpenSales(), "Email Keys"))

        Dim row = SalesRows(gApp.TBL_SALES, "Main_Email_Address = '" & buyer & "'")(0)
        Assert.Equal("Yes", row("License_Key_Sent"))
        Assert.Contains("Cy_Young.txt", SalesMailIn(store, "Key Sent"))
        ' The key mail is the one file in a Sent Items folder addressed to this buyer; Single
        ' fails on none or on more than one.
        Dim sent = Directory.GetFiles(OutlookHelpers.MailRoot(), "*.txt", SearchOption.AllDirectories).
            Where(Function(f) Path.GetFileName(Path.GetDirectoryName(f)) = "Sent Items" AndAlso File.ReadAllText(f).Contains("To: " & buyer)).Single()
        Assert.Contains("Your key for version 2.1 is " & row("License_Key").ToString, File.ReadAllText(sent))
        Assert.Contains("Subject: Your license key", File.ReadAllText(sent))
    End Sub

    <Fact>
    Public Sub StartTimerChecksOutlookOnItsTicksUntilStopTimer()
        Dim store = MakeSalesStore()
        SaveSalesSettings(store, "No")
        Dim buyer = "dee" & store("id") & "@buyer.example"
        WriteOrderMail(store, "Dee Long", buyer)
        ' The prompt raised by Start Timer is answered with "0".
        UI.AnswerDialogs(UI.Type("0"))
        Dim sales = UI.Run(Function() OpenSales())
        UI.Run(Sub() SalesOption(sales, "Start Timer"))
        Dim until = Date.Now.AddSeconds(30)
        ' Polls every 200 ms, for up to 30 seconds, until a timer tick has imported the order.
        While SalesRows(gApp.TBL_SALES, "Main_Email_Address = '" & buyer & "'").Count = 0 AndAlso Date.Now < until
            Threading.Thread.Sleep(200)
        End While
        Dim timerShown = UI.Run(Function() SalesPanel().pnlTimer.Visible)
        ' And, unlike AndAlso, evaluates all three parts; the form counts as locked only when New,
        ' Edit and Check Outlook are all disabled.
        Dim locked = UI.Run(Function() Not sales.btnNew.Enabled And Not sales.btnEdit.Enabled And Not sales.btnOptions.DropDownItems.Cast(Of ToolStripItem).First(Function(i) i.Text = "Check Outlook").Enabled)
        ' A double-click on a list row starts no edit while the timer runs, and does after Stop Timer.
        Dim doubleClick = Function() As Boolean
                              SalesPanel().lstRecords.SelectedIndex = 0
                              UI.Raise(SalesPanel().lstRecords, "OnDoubleClick", EventArgs.Empty)
                              ' An edit counts as started when Save becomes enabled or More
                              ' Options is locked.
                              Return sales.btnSave.Enabled Or Not sales.btnOptions.Enabled
                          End Function
        Dim editedWhileRunning = UI.Run(doubleClick)
        UI.Run(Sub() SalesOption(sales, "Stop Timer"))
        Assert.True(UI.Run(doubleClick))
        ' Ends the edit started by the double-click after Stop Timer.
        UI.Run(Sub() sales.btnCancel.PerformClick())
        ' A mail arriving after Stop Timer must still be in Orders a second later, which shows
        ' that no further tick ran.
        WriteOrderMail(store, "Flo Late", "flo" & store("id") & "@buyer.example")
        Threading.Thread.Sleep(1000)

        ' Values captured while the timer ran are asserted only here, after the form has been
        ' cancelled.
        Assert.True(timerShown And locked And Not editedWhileRunning)
        Assert.Equal(1, SalesRows(gApp.TBL_SALES, "Main_Email_Address = '" & buyer & "'").Count)
        Assert.False(UI.Run(Function() SalesPanel().pnlTimer.Visible))
        Assert.Equal({"Flo_Late.txt"}, SalesMailIn(store, "Inbox/Orders"))
    End Sub

    <Fact>
    Public Sub SalesUpdateIdAsksThenTakesTheSelectedMailAndOpenEmailSelectsIt()
        Dim store = MakeSalesStore()
        Dim order = WriteOrderMail(store, "Eve Hart", "eve" & store("id") & "@buyer.example")
        Dim selection = Path.Combine(OutlookHelpers.MailRoot(), "Selection.txt")
        File.WriteAllText(selection, order & vbLf)
        ' Yes answers the question that Update ID asks before it takes the selection.
        UI.AnswerDialogs(UI.Press("Yes"))
        Dim id = UI.Run(Function()
                            Dim sales = OpenSales()
                            sales.btnNew.PerformClick()
                            PressSalesButton(sales, "Outlook_Msg_KeyID", "Update ID")
                            Dim text = SalesField(sales, "Outlook_Msg_KeyID").Text
                            File.WriteAllText(selection, "")
                            PressSalesButton(sales, "Outlook_Msg_KeyID", "Open Email")
                            sales.btnCancel.PerformClick()
                            Return text
                        End Function)

        Assert.Equal(order, id)
        ' Open Email must write the record's ID back as the only line of the selection.
        Assert.Equal({order}, File.ReadAllLines(selection))
    End Sub

End Class
