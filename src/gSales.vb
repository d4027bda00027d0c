Imports System.IO
Imports System.Security.Permissions
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.ApplicationServices

Friend NotInheritable Class gSales

	''' <summary>
	''' Raised for the whole run of SearchOrders and cleared in its Finally block; CheckTimerAction
	''' skips its work while this is True, so a timer tick cannot start a second search while one is
	''' in progress.
	''' </summary>
	Shared _isCheckingSales As Boolean = False
	''' <summary>
	''' Loaded from the default settings row's Auto_Send_Emails; when True, a timer check that added
	''' orders goes on to send keys, and SendProductKeys sends mail directly instead of opening each
	''' message for review.
	''' </summary>
	Shared _autoSendKeys As Boolean = False
	''' <summary>
	''' These values cache the single settings row with Is_Default_Merchant = 'Yes'.
	''' ReadSalesSettings fills them, and SearchOrders and ReadEmailInvoice copy or compare against
	''' them. If no default row exists, they keep their earlier values, which start empty or zero.
	''' </summary>
	Shared _merchantName As String = ""
	Shared _merchantFeeFormula As String = ""
	Shared _senderAddress As String = ""
	Shared _emailTemplate As String = ""
	Shared _incomingFolder As String = ""
	Shared _processedFolder As String = ""
	Shared _licenseSentFolder As String = ""
	Shared _productName As String = ""
	Shared _productVersion As String = ""
	Shared _productPrice As Double = 0.0
	Shared _salesTaxRate As Double = 0.0
	Shared _keyGenerator As String = ""
	''' <summary>
	''' These are the design strings of the sales table, borrowed from ReadFormDesign through a
	''' temporary ctrlFlds. SearchOrders and SendProductKeys pass them to the table, validation and
	''' save helpers, so they must be filled before any order is read or saved.
	''' </summary>
	Shared _fldNamesSales As String = ""
	Shared _fldLabelsSales As String = ""
	Shared _fldTypesSales As String = ""
	Shared _fldFormatsSales As String = ""
	Shared _fldCalcsSales As String = ""
	Shared _fldReqsSales As String = ""
	''' <summary>
	''' Cache flag for ReadSalesSettings. It is reset by ValidateRowByTable whenever a settings row
	''' is saved as the default merchant, so the next search reloads the new defaults.
	''' </summary>
	Shared _salesSettingsRead As Boolean = False
	''' <summary>
	''' This is the table that sales rows are read from and saved to. It is also the section name
	''' used when reading the stored SalesKeyGenerator preference.
	''' </summary>
	Shared _tblName As String = gApp.TBL_SALES
	''' <summary>
	''' Timer state shared by CustomButtonClick and CheckTimerAction. _timerSeconds is the minutes
	''' typed at Start Timer times 60, so "5" gives 300, and _timerLastTime marks the last check the
	''' interval is measured from.
	''' </summary>
	Shared _timerIsRunning As Boolean = False
	Shared _timerLastTime As Date = Date.Now
	Shared _timerSeconds As Integer = 0

	''' <summary>
	''' Fills the form design of cFlds according to its _tblName. Each design property is a
	''' pipe-delimited string whose segments line up by position with the names in _fldNames. The
	''' result is True only for the two table names handled here; it stays False for a null control,
	''' an unknown table or a logged exception.
	''' </summary>
	Friend Shared Function ReadFormDesign(ByRef cFlds As ctrlFlds) As Object

		ReadFormDesign = False
		Dim tName As String = ""

		Try
			If cFlds IsNot Nothing Then
				tName = cFlds._tblName
				Select Case tName

					Case "Sales_System"
						With cFlds
							' Field order here is the order every other design string below
							' follows, so adding or moving a field means inserting a segment at
							' the same position in each of them.
							._fldNames = "KeyID|IsActive|License_Key_Sent|Product_Name|Product_Version|Company_Name|First_Name|Middle_Name|Last_Name|Personal_Name|Address|City_Name|State_Name|Zip_Code|Country|Full_Address|" &
								"Website|Main_Email_Address|Cell_Phone|Home_Phone|Work_Phone|Key_Code_Generator|License_Key|Merchant_Name|Fee_Formula|Merchant_Transaction_ID|Transaction_Date|" &
								"Product_Qty|Product_Price|Sales_Tax_Rate|Sales_Tax|Total_Order|Merchant_Fee|Net_Order|Comments|Outlook_Msg_KeyID|Email_Template|Transaction_Quarter|Transaction_Year|Transaction_Year_Month|CopyNo|Full_Name|RecordID"
							._fldLabels = "System Key|Record Is Active|License Key has been sent|Product Name (Add/Edit in Settings) / Version No.||Company Name|First Name / Middle Name / Last Name|||Personal Name|Address / City||State / Zip Code / Country|||Full Address|Website / Email Address||" &
								"Cell Phone / Home Phone / Work Phone|||Key Code Generator / License Key||Merchant Name / Fee Formula||Transaction ID / Transaction Date||Quantity / Price / S.Tax Rate / Sales Tax||||Total Order / Merchant Fee / Net Order|||Comments or Notes|" &
								"Outlook Message Key|Email Template ID|Transaction Quarter|Transaction Year|Transaction Year-Month|Copy No.|Full Name|Record ID"
							._fldTypes = "VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|" &
								"VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|DATETIME|NUMERIC|NUMERIC|NUMERIC|NUMERIC|NUMERIC|NUMERIC|NUMERIC|TEXT|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR"
							._fldLengths = "50|10|10|50|20|100|30|20|30|200|100|50|30|20|30|255|100|100|20|20|20|50|50|100|100|50|0|0|0|0|0|0|0|0|0|255|255|20|20|30|10|255|255"
							._fldFormats = "sys|sys|||||||||||||||url|email|phone|phone|phone||||||d|n0|n2|n6|n2|n2|n2|n2|||||||sys||sys"
							._fldRequired = "|||x|||x||x||||||||||||||||||||||||||||||||||"
							._fldVisible = "|x|x|x|x|x|x|x|x||x|x|x|x|x||x|x|x|x|x|x|x|x|x|x|x|x|x|x|x|x|x|x|x|x|x||||||"
							' As written, Sales_Tax is quantity times price times rate,
							' Total_Order is quantity times price plus Sales_Tax, and Net_Order is
							' Total_Order minus Merchant_Fee and Sales_Tax. For example, 1 ×
							' 100.00 at rate 0.07 gives tax 7.00, a total of 107.00 and a net of
							' 100.00 less the fee. RecordID is composed from Full_Name, product
							' and version.
							._fldCalcs = "|@DEFAULT(Yes)|@DEFAULT(Yes)|||||||@IF([Middle_Name] = '' ! [Last_Name], [First_Name] ! [Last_Name], [First_Name] [Middle_Name])||||||@FULLADDRESS([Address];[City_Name];[State_Name];[Zip_Code];[Country])" &
								"|||||||||||||||@NUMBER([Product_Qty] * [Product_Price]; * [Sales_Tax_Rate])|@NUMBER([Product_Qty] * [Product_Price]; + [Sales_Tax])|@NUMBER([Fee_Formula])|@NUMBER([Total_Order] - [Merchant_Fee]; - [Sales_Tax])||||@QUARTER([Transaction_Date])|@YEAR([Transaction_Date])|@YEAR-MONTH([Transaction_Date])||" &
								"@IF([Company_Name] = '' ! [Personal_Name] [CopyNo] ! [Company_Name] [CopyNo])|[Full_Name] - [Product_Name] ([Product_Version])"
							._fldControls = "txt|chktxt|chktxt|cbo|txt|txt|txt|txt|txt|txt|txt|txt|cbo-state|txt|txt|txt|txt|txt|txt|txt|txt|txt|txt|txt|txt|txt|txt|txt|txt|txt|txt-ro|txt-ro|txt-ro|txt-ro|txt-mm|txt-mm|txt-mm|txt|txt|txt|txt|txt|txt"
							' Semicolon-separated entries give one field several buttons; the text
							' of the clicked button reaches CustomButtonClick as btnText. Here
							' Product_Name gets Refresh, Key_Code_Generator gets New License Key,
							' Merchant_Name gets Fee Formula, and Outlook_Msg_KeyID and
							' Email_Template each get Update ID and Open Email.
							._fldButtons = "|||Refresh|||||||||Add State|||||||||New License Key||Fee Formula||||||||||||Update ID;Open Email|Update ID;Open Email||||||"
							._fldWidths = "1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|0.75|0.75|0.75|1|1|1|1|1|1|1|1|1"
							' Group codes read "position-count": First, Middle and Last Name carry
							' 1-3, 2-3 and 3-3, matching the combined "First Name / Middle Name /
							' Last Name" label.
							._fldGroups = "|1-2|2-2|1-2|2-2||1-3|2-3|3-3||1-2|2-2|1-3|2-3|3-3||1-2|2-2|1-3|2-3|3-3|1-2|2-2|1-2|2-2|1-2|2-2|1-4|2-4|3-4|4-4|1-3|2-3|3-3|||||||||"
							._fldSections = "||||||||||||||||||||||||||||||||||||||||||"
						End With
						' Menu entries; "-" entries are separators. Every other entry is matched
						' by its text in the sales-table branch of CustomButtonClick.
						cFlds._moreOptions = "Check Outlook|Email Keys|-|Open Settings|-|Start Timer|Stop Timer"

					' Settings rows pair a product with a merchant. The row flagged
					' Is_Default_Merchant = 'Yes' is the one ReadSalesSettings,
					' SalesDefaultFormula and SalesDefaultMerchant read.
					Case "Sales_Settings"
						With cFlds
							._fldNames = "KeyID|IsActive|Is_Default_Merchant|Product_Name|Product_Version|Product_Price|Key_Code_Generator|Auto_Send_Emails|Merchant_Name|" &
								"Fee_Formula|Sales_Tax_Rate|Merchant_Email|Customer_Email|Incoming_Folder|Processed_Folder|Key_Sent_Folder|Comments|CopyNo|RecordID"
							._fldLabels = "System Key|Record Is Active|Default Merchant Info For This Product|Product Name / Version No. / Product Price|||Key Code Generator|Auto-Send Product Key Emails|" &
								"Merchant Name / Fee Formula / S.Tax Rate|||Merchant Email Address (sent from)|Customer Product Key Email|Incoming Folder|Processed Folder|Key Sent Folder|Comments or Notes|Copy No.|Record ID"
							._fldTypes = "VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|NUMERIC|VARCHAR|VARCHAR|VARCHAR|VARCHAR|NUMERIC|VARCHAR|TEXT|VARCHAR|VARCHAR|VARCHAR|TEXT|VARCHAR|VARCHAR"
							._fldLengths = "50|10|10|50|20|0|50|10|100|100|0|100|0|200|200|200|0|10|255"
							._fldFormats = "sys|sys|sys|||n2||sys|||n6|email||||||sys|sys"
							._fldRequired = "|||x|||||||||||||||"
							._fldVisible = "|x|x|x|x|x|x|x|x|x|x|x|x|x|x|x|x||"
							._fldCalcs = "|@DEFAULT(Yes)|@DEFAULT(No)|||||@DEFAULT(No)|||||||||||[Merchant_Name] - [Product_Name] ([Product_Version])"
							._fldControls = "txt|chktxt|chktxt|cbo-field|txt|txt|txt|chktxt|txt|txt|txt|txt|txt-mm|txt|txt|txt|txt-mm|txt|txt"
							' The settings handlers in CustomButtonClick dispatch on the field
							' name rather than the button text, except on Customer_Email, which
							' carries two buttons and is split again by btnText.
							._fldButtons = "|||Add Product|||Create Key||Fee Formula||||Update ID;Open Email|Select Folder|Select Folder|Select Folder|||"
							._fldWidths = "1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1"
							._fldGroups = "|1-2|2-2|1-3|2-3|3-3|1-2|2-2|1-3|2-3|3-3||||||||"
							._fldSections = "||||||||||||||||||"
						End With

					' An unknown table leaves the result False, so callers can tell that no design
					' was applied.
					Case Else
						Exit Function

				End Select
				ReadFormDesign = True
			End If
		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
		End Try
	End Function

	Friend Shared Function FormatReportData(ByRef dtTbl As DataTable, tableName As String, fldNames As String, fldTypes As String, fldFormats As String) As String

		FormatReportData = ""
		Dim tName As String = ""
		Dim fVal As String = ""
		Dim [cStr] As String = ""
		Dim mStr As String = ""
		Dim tWidth As Integer = 14

		Dim lctr As Integer = 0

		Try

			Select Case tableName
				Case gApp.TBL_SALES

				Case gApp.TBL_SALESSETTINGS

			End Select


		Catch ex As Exception
			gLogs.WriteToLog(ex, False, "")
			Return ""
		Finally

		End Try

	End Function
	''' <summary>
	''' For the sales table, rebuilds the Product_Name combo from every settings row as "name -
	''' version", using "No Version" for a blank version. For example, a row with name Widget and no
	''' version lists as "Widget - No Version". If the settings table is empty or unreadable, the
	''' combo is left as it was.
	''' </summary>
	Friend Shared Sub FillLists(ByRef cFlds As ctrlFlds)

		Dim cString As String = gData.CurrentConnectionString
		Dim tName As String = ""
		Dim ctl As Control
		Dim cbo As ComboBox
		Dim cValue As String
		Dim lctr As Integer = 0

		Try
			If cFlds IsNot Nothing Then
				tName = cFlds._tblName
				Select Case tName

					Case gApp.TBL_SALES
						ctl = cFlds.pnlForm.Controls("Product_Name")
						If ctl IsNot Nothing Then
							cValue = ctl.Text
							' An empty filter and query read the whole settings table, so products
							' from non-default rows are listed too.
							Dim todoTable As DataTable = gData.ReadDataTable(cString, gApp.TBL_SALESSETTINGS, "", "", False, "", "")
							If todoTable Is Nothing = False Then
								If todoTable.Rows.Count > 0 Then
									cbo = CType(ctl, ComboBox)
									cbo.Items.Clear()
									' With sorting on, the blank entry added next sorts to the top
									' and lets the user clear the choice.
									cbo.Sorted = True
									cbo.Items.Add("")
									For lctr = 0 To todoTable.Rows.Count - 1
										Dim prodName As String = todoTable.Rows(lctr).Item("Product_Name").ToString
										Dim prodVersion As String = todoTable.Rows(lctr).Item("Product_Version").ToString
										If prodName.Length > 0 Then
											If prodVersion.Length = 0 Then prodVersion = "No Version"
											' Several settings rows can share a product and
											' version (one per merchant), so each entry is added
											' only once.
											If cbo.Items.Contains(prodName & " - " & prodVersion) = False Then
												cbo.Items.Add(prodName & " - " & prodVersion)
											End If
										End If
									Next
									' The text typed before the rebuild is put back, and added as
									' an item if it no longer matches any settings row, so
									' refreshing never loses the record's current value.
									If cValue.Length > 0 Then
										If cbo.Items.Contains(cValue) = False Then
											cbo.Items.Add(cValue)
										End If
										cbo.Text = cValue
									End If
								End If
								todoTable = Nothing
							End If
						End If

					Case gApp.TBL_SALESSETTINGS

				End Select

			End If

		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
		End Try


	End Sub

	''' <summary>
	''' Reacts to an edited field on the sales form. Product_Name text in FillLists' "name -
	''' version" form has everything after the first " - " copied into Product_Version, so "Widget -
	''' 2.1" sets version "2.1"; text without " - " leaves the version untouched.
	''' </summary>
	Friend Shared Sub FieldValueUpdated(ByRef cFlds As ctrlFlds, fldName As String, fldValue As String)

		Dim tName As String = ""
		Dim fldCtl As Control

		Try

			If cFlds IsNot Nothing Then
				tName = cFlds._tblName
				Select Case tName

					Case gApp.TBL_SALES
						Select Case fldName
							Case "Product_Name"
								fldCtl = cFlds.pnlForm.Controls(fldName)
								If fldCtl IsNot Nothing Then
									Dim prodName As String = fldCtl.Text
									Dim prodVersion As String = ""
									If prodName.Contains(" - ") Then
										prodVersion = prodName.Substring(prodName.IndexOf(" - ") + 3)
										prodVersion = prodVersion.Trim
									End If
									If prodVersion.Length > 0 Then
										fldCtl = cFlds.pnlForm.Controls("Product_Version")
										If fldCtl IsNot Nothing Then
											fldCtl.Text = prodVersion
										End If
									End If
								End If
							' These fields feed the Sales_Tax, Total_Order, Merchant_Fee and
							' Net_Order calculations, so each change asks the form to recompute
							' them.
							Case "Product_Qty", "Product_Price", "Sales_Tax_Rate", "Fee_Formula"
								cFlds.RequestRecalculateData()
						End Select

					Case gApp.TBL_SALESSETTINGS

				End Select

			End If

		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
		End Try

	End Sub

	''' <summary>
	''' Handles field buttons, menu options and timer events for both tables. Timer events arrive
	''' with fldName "Timer" and btnText TimerStart, TimerStop or TimerTicked; everything else on
	''' the sales table is chosen by the button or menu text alone.
	''' </summary>
	Friend Shared Sub CustomButtonClick(ByRef cFlds As ctrlFlds, fldName As String, btnText As String)

		Dim tName As String = ""
		Dim fldCtl As Control
		Dim lctr As Integer = 0

		Try

			If cFlds IsNot Nothing Then
				tName = cFlds._tblName
				Select Case tName

					Case gApp.TBL_SALES

						If fldName = "Timer" Then
							Select Case btnText
								Case "TimerStart"
									_timerIsRunning = True
								Case "TimerStop"
									' CheckTimerAction does nothing unless _timerIsRunning is
									' True, so the final forced check must run before the flag is
									' cleared; reversing the two steps would skip it.
									If CheckTimerAction(True) Then
										cFlds.RequestReloadData("")
									End If
									_timerIsRunning = False
								Case "TimerTicked"
									' A tick passes False, so a search only runs once the interval
									' in _timerSeconds has elapsed since _timerLastTime.
									If CheckTimerAction(False) Then
										cFlds.RequestReloadData("")
									End If
								Case Else
									Return
							End Select
						Else
							Select Case btnText
								Case "Refresh"
									FillLists(cFlds)
								Case "Fee Formula"
									Dim mName As String = ""
									fldCtl = cFlds.pnlForm.Controls("Merchant_Name")
									If fldCtl IsNot Nothing Then mName = fldCtl.Text
									If mName.Length > 0 Then
										' Returns the formula of the default settings row for this
										' merchant, or an empty string when there is none, which
										' then blanks Fee_Formula.
										Dim fInfo As String = SalesDefaultFormula(mName)
										fldCtl = cFlds.pnlForm.Controls("Fee_Formula")
										If fldCtl IsNot Nothing Then
											fldCtl.Text = fInfo
										End If
									Else
										gUtils.ShowMessage("Please enter the Merchant Name to identify which Fee Formula to use.", "No Merchant")
									End If
								Case "Check Outlook"
									' True makes both calls interactive: Outlook errors and result
									' summaries are shown to the user, and SendProductKeys still
									' opens each message for review unless auto-send is on. The
									' form reloads only when orders were added or keys were sent.
									If SearchOrders(True) = True Then
										cFlds.RequestReloadData("")
									End If
								Case "Email Keys"
									If SendProductKeys(True) = True Then
										cFlds.RequestReloadData("")
									End If
								Case "Open Settings"
									fMain.ShowSalesSettings()
								Case "Start Timer"
									Dim addMinutes As String = InputBox("Check for emails every ? minutes:", "Enter Minutes")
									' Empty or non-numeric input, such as a cancelled box, starts
									' nothing. CInt rounds a decimal entry, so "2.5" gives 2
									' minutes, or 120 seconds.
									If addMinutes.Length > 0 Then
										If IsNumeric(addMinutes) = True Then
											' Resetting the last check time makes the first tick
											' wait a full interval instead of firing at once
											' against an old time.
											_timerLastTime = Date.Now
											_timerSeconds = CInt(addMinutes) * 60
											cFlds.TimerStart(Date.Today)
										End If
									End If
								Case "Stop Timer"
									cFlds.TimerStop(Date.Today, "", "", "", "")
								Case "New License Key"
									' The generator comes from the field, or else from the stored
									' SalesKeyGenerator preference, and it is written back into
									' the field before a key is generated. When both are empty,
									' neither field changes.
									fldCtl = cFlds.pnlForm.Controls("Key_Code_Generator")
									Dim keyGen As String = fldCtl.Text
									If keyGen.Length = 0 Then
										keyGen = gPrefs.ReadSetting(_tblName, "SalesKeyGenerator", False)
									End If
									If keyGen.Length > 0 Then
										fldCtl.Text = keyGen
										fldCtl = cFlds.pnlForm.Controls("License_Key")
										fldCtl.Text = gLicense.GenerateKeyCodeByName(keyGen)
									End If
								Case "Update ID"
									' The selected Outlook message ID goes into the field whose
									' button was clicked, either Outlook_Msg_KeyID or
									' Email_Template, so one handler serves both.
									If gUtils.ShowQuestion("This will update the Email ID with the ID of the message you currently have selected.  Do you want to continue?",
											   "Update ID?") = True Then
										Dim msgID As String = gOutlook.SelectedMessageID(False)
										If msgID.Length > 0 Then
											fldCtl = cFlds.pnlForm.Controls(fldName)
											If fldCtl IsNot Nothing Then
												fldCtl.Text = msgID
											End If
										Else
											gUtils.ShowMessage("No ID was found; please be sure you have the associated email selected in your Outlook view.",
												   "No Key")
										End If
									End If
								Case "Open Email"
									fldCtl = cFlds.pnlForm.Controls(fldName)
									If fldCtl IsNot Nothing Then
										Dim msgID As String = fldCtl.Text
										If msgID.Length > 0 Then
											gOutlook.OpenMailItem(msgID, True)
										End If
									End If
							End Select
						End If

					Case gApp.TBL_SALESSETTINGS
						Select Case fldName
							' Falls back from the field to the stored preference and then to the
							' application's own license key. The settings design has no
							' License_Key field, so the lookup below returns Nothing and only the
							' generator text is filled in.
							Case "Key_Code_Generator"
								fldCtl = cFlds.pnlForm.Controls(fldName)
								Dim keyGen As String = fldCtl.Text
								If keyGen.Length = 0 Then
									keyGen = gPrefs.ReadSetting(_tblName, "SalesKeyGenerator", False)
									If keyGen.Length = 0 Then
										keyGen = gApp.AppLicenseKey
									End If
								End If
								If keyGen.Length > 0 Then
									fldCtl.Text = keyGen
									fldCtl = cFlds.pnlForm.Controls("License_Key")
									If fldCtl IsNot Nothing Then fldCtl.Text = gLicense.GenerateKeyCodeByName(keyGen)
								End If
							Case "Merchant_Name"
								Dim mName As String = ""
								fldCtl = cFlds.pnlForm.Controls("Merchant_Name")
								If fldCtl IsNot Nothing Then mName = fldCtl.Text
								If mName.Length > 0 Then
									Dim fInfo As String = SalesDefaultFormula(mName)
									fldCtl = cFlds.pnlForm.Controls("Fee_Formula")
									If fldCtl IsNot Nothing Then
										fldCtl.Text = fInfo
									End If
								Else
									gUtils.ShowMessage("Please enter the Merchant Name to identify which Fee Formula to use.", "No Merchant")
								End If
							Case "Customer_Email"
								fldCtl = cFlds.pnlForm.Controls(fldName)
								Select Case btnText
									Case "Update ID"
										Dim msgID As String = gOutlook.SelectedMessageID(False)
										If msgID.Length > 0 Then
											If fldCtl IsNot Nothing Then
												fldCtl.Text = msgID
											End If
										Else
											gUtils.ShowMessage("No ID was found; please be sure you have the associated email selected in your Outlook view.",
										   "No Key")
										End If
									Case "Open Email"
										' Unlike the sales-table branch, fldCtl is not
										' null-checked here; Customer_Email is part of the
										' settings design, so the control is expected to exist.
										Dim msgID As String = fldCtl.Text
										If msgID.Length > 0 Then
											gOutlook.OpenMailItem(msgID, True)
										End If
								End Select
							Case "Incoming_Folder", "Processed_Folder", "Key_Sent_Folder"
								fldCtl = cFlds.pnlForm.Controls(fldName)
								' The current folder text is passed in as the starting choice. An
								' empty result leaves the field unchanged.
								Dim fName As String = gOutlook.SelectFolderName(fldCtl.Text)

								If fName.Length > 0 Then
									fldCtl.Text = fName
								End If
						End Select

				End Select

			End If

		Catch ex As Exception
			gLogs.WriteToLog(ex, False, "")
		End Try

	End Sub

	''' <summary>
	''' Runs the shared row validation first and returns its failure unchanged. For the settings
	''' table it also keeps at most one default merchant: saving a row with Is_Default_Merchant =
	''' 'Yes' sets every other row to 'No'. For example, if A is the default and B is saved as
	''' default, A becomes 'No', one row changes, and the open settings form reloads.
	''' </summary>
	Friend Shared Function ValidateRowByTable(ByRef dRow As DataRow, tblName As String, fldNames As String, fldLabels As String, fldTypes As String,
											  fldFormats As String, fldCalcs As String, fldReqs As String, Optional showMessages As Boolean = True) As Boolean

		Dim cString As String = gData.CurrentConnectionString
		Dim tName As String = ""
		Dim sKeyID As String = ""
		Dim updFlds As String = ""
		Dim changes As Integer = 0
		Dim ctl As Control
		Dim ctrl As ctrlForm

		ValidateRowByTable = False

		Try
			If gApp.ValidateRow(dRow, tblName, fldNames, fldLabels, fldTypes, fldFormats, fldCalcs, fldReqs, showMessages) Then

				Select Case tblName

					Case gApp.TBL_SALESSETTINGS
						Dim isDefault As String = dRow.Item("Is_Default_Merchant").ToString
						If isDefault = "Yes" Then
							sKeyID = dRow.Item("KeyID").ToString
							' Single quotes in the key are doubled so the literal stays valid SQL;
							' a key of it's becomes 'it''s'.
							updFlds = "UPDATE " & tblName & " SET Is_Default_Merchant = 'No' WHERE KeyID <> '" & sKeyID.Replace("'", "''") & "'"
							changes = gData.ExecuteCommandQuery(cString, tblName, updFlds, False)
							' The cache is dropped even when no other row changed, because the
							' saved row itself may now be the default that searches must use.
							_salesSettingsRead = False
							If changes > 0 Then
								With fMain.pnlSalesSettings
									' Only the first child named "ctrlForm" in the settings panel
									' is reloaded; the loop exits after it.
									For Each ctl In .Controls
										If ctl.Name = "ctrlForm" Then
											ctrl = CType(ctl, ctrlForm)
											If ctrl IsNot Nothing Then
												ctrl.InitializeFormData(False, "")
											End If
											Exit For
										End If
									Next
								End With
							End If
							ValidateRowByTable = True
						Else
							ValidateRowByTable = True
						End If
					Case Else
						ValidateRowByTable = True
				End Select

			Else
				ValidateRowByTable = False
			End If

		Catch ex As Exception
			gLogs.WriteToLog(ex, False, "")
			Return False
		End Try


	End Function

	''' <summary>
	''' Loads the default merchant row and the sales design strings once and caches them until
	''' _salesSettingsRead is reset. With several default rows, only the first returned is used. The
	''' result is True unless an exception occurs, so callers go on even when no default row was
	''' found.
	''' </summary>
	Private Shared Function ReadSalesSettings() As Boolean

		ReadSalesSettings = True
		Dim cString As String = gData.CurrentConnectionString
		Dim tName As String = gApp.TBL_SALESSETTINGS
		Dim ctrl As ctrlFlds = Nothing
		Dim sValue As String = ""
		Dim sqlStr As String = ""

		Try

			If _salesSettingsRead = False Then

				sqlStr = "SELECT * FROM " & tName & " WHERE Is_Default_Merchant = 'Yes'"
				Dim todoTable As DataTable = gData.ReadDataTable(cString, tName, "", "", False, sqlStr, "")
				If todoTable IsNot Nothing Then
					If todoTable.Rows.Count > 0 Then
						_productName = todoTable.Rows(0)("Product_Name").ToString
						_productVersion = todoTable.Rows(0)("Product_Version").ToString
						' A null price or tax rate makes CDbl throw. The method then logs, returns
						' False and leaves the cache flag to the Finally block.
						_productPrice = CDbl(todoTable.Rows(0)("Product_Price"))
						_salesTaxRate = CDbl(todoTable.Rows(0)("Sales_Tax_Rate"))
						_keyGenerator = todoTable.Rows(0)("Key_Code_Generator").ToString
						sValue = todoTable.Rows(0)("Auto_Send_Emails").ToString
						' A blank Auto_Send_Emails is treated as "No", so automatic sending stays
						' off unless it is set explicitly.
						If sValue.Length = 0 Then sValue = "No"
						_autoSendKeys = (sValue = "Yes")
						_merchantName = todoTable.Rows(0)("Merchant_Name").ToString
						_merchantFeeFormula = todoTable.Rows(0)("Fee_Formula").ToString
						_senderAddress = todoTable.Rows(0)("Merchant_Email").ToString
						_emailTemplate = todoTable.Rows(0)("Customer_Email").ToString
						_incomingFolder = todoTable.Rows(0)("Incoming_Folder").ToString
						_processedFolder = todoTable.Rows(0)("Processed_Folder").ToString
						_licenseSentFolder = todoTable.Rows(0)("Key_Sent_Folder").ToString
						todoTable = Nothing
					End If
				End If

				' A throwaway ctrlFlds lets the design be read through gApp.ReadFormDesign without
				' a visible form; the Finally block closes it on every path.
				ctrl = New ctrlFlds()
				ctrl._tblName = _tblName
				If gApp.ReadFormDesign(ctrl) = True Then
					_fldNamesSales = ctrl._fldNames
					_fldLabelsSales = ctrl._fldLabels
					_fldTypesSales = ctrl._fldTypes
					_fldFormatsSales = ctrl._fldFormats
					_fldCalcsSales = ctrl._fldCalcs
					_fldReqsSales = ctrl._fldRequired
				End If

			End If

		Catch ex As Exception
			gLogs.WriteToLog(ex, False, "")
			Return False
		Finally
			' The cache counts as loaded only once design strings are in hand. A first call that
			' fails before reaching the design therefore retries on the next call.
			_salesSettingsRead = (_fldNamesSales.Length > 0)
			If ctrl IsNot Nothing Then
				ctrl.CloseControl()
				ctrl = Nothing
			End If
		End Try


	End Function
	''' <summary>
	''' Runs one check for new orders when the timer is on, no search is under way, and either the
	''' interval has passed or runAction forces it. With 300 seconds and a last check at 10:00:00, a
	''' tick at 10:04:59 does nothing and one at 10:05:00 searches. The result is True when orders
	''' were added and, if auto-send is on, keys were also sent.
	''' </summary>
	Private Shared Function CheckTimerAction(runAction As Boolean) As Boolean
		Dim addedSales As Boolean = False
		Dim secDiff As Integer = 0
		Try
			If _timerIsRunning = True And _isCheckingSales = False Then
				secDiff = DateDiff(DateInterval.Second, _timerLastTime, Date.Now)
				If secDiff >= _timerSeconds Or runAction = True Then
					If SearchOrders(False) = True Then
						If _autoSendKeys = True Then
							If SendProductKeys(False) = True Then
								addedSales = True
							End If
						Else
							addedSales = True
						End If
					End If
					fMain.UpdateMessage("")

					' The next interval is measured from this attempt, whether or not it found
					' anything.
					_timerLastTime = Date.Now
				End If
			End If

		Catch ex As Exception
			gLogs.WriteToLog(ex, False, "")
		End Try
		Return addedSales
	End Function
	''' <summary>
	''' Reads the order emails from the sender address in the incoming folder and turns each message
	''' into a new sales row. It seeds the row with merchant defaults, parses the invoice, fills
	''' product and key data, validates, and saves. It then moves the handled messages to the
	''' processed folder and writes the IDs back onto the saved rows. The result is True only when
	''' at least one row was saved.
	''' </summary>
	Private Shared Function SearchOrders(showMsg As Boolean) As Boolean
		Dim cString As String = gData.CurrentConnectionString
		Dim oData As DataTable = Nothing
		Dim nData As DataTable = Nothing
		Dim addedIDs As New List(Of String)
		Dim moveIDs As New List(Of String)
		Dim mailMsgID As String = ""
		Dim updatedCtr As Integer = 0
		Dim addedCtr As Integer = 0
		Dim addMsg As String = ""
		Dim itmCtr As Integer = 0
		Dim newKey As Integer = 0

		SearchOrders = False
		Try
			If ReadSalesSettings() = True Then
				' Set only after settings loaded, and cleared in Finally even on an exception, so
				' a failed search never blocks later timer checks.
				_isCheckingSales = True
				' Read Outlook Data for senderAddress emails
				oData = gOutlook.SearchOutlook("", _senderAddress, "", "", "", showMsg, True, _incomingFolder, True)
				If oData IsNot Nothing Then
					If oData.Rows.Count > 0 Then
						nData = gData.CreateEmptyTable(_fldNamesSales, _fldTypesSales, _tblName, False)
						For itmCtr = 0 To oData.Rows.Count - 1
							Dim mailItem As String = oData.Rows(itmCtr).Item("Email_Message").ToString
							If mailItem.Length > 0 Then
								Dim outlookID As String = oData.Rows(itmCtr).Item("Outlook_KeyID").ToString
								' Each Outlook item is handled once per search. A message is
								' queued for moving even if its invoice fails to parse or its row
								' fails to save.
								If moveIDs.Contains(outlookID) = False Then
									moveIDs.Add(outlookID)

									' Create New Sales Entry
									Dim newBool As Boolean = True
									Dim nRow As DataRow = nData.NewRow
									nRow.Item("KeyID") = gUtils.CreateUniqueID()
									' A key is added here for every message ID queued above, so
									' addedIDs and moveIDs stay paired by index for the write-back
									' loop below.
									addedIDs.Add(nRow.Item("KeyID").ToString)
									nRow.Item("IsActive") = "Yes"
									nRow.Item("License_Key_Sent") = "No"
									nRow.Item("Outlook_Msg_KeyID") = outlookID
									nRow.Item("Merchant_Name") = _merchantName
									nRow.Item("Fee_Formula") = _merchantFeeFormula

									If ReadEmailInvoice(nRow, mailItem, showMsg) = True Then

										' Add Email Invoice data from MailItem record into 'newtable'
										nRow.Item("Product_Name") = _productName
										nRow.Item("Product_Version") = _productVersion
										nRow.Item("Key_Code_Generator") = _keyGenerator
										nRow.Item("Email_Template") = _emailTemplate
										nRow.Item("License_Key") = gLicense.GenerateKeyCodeByName(_keyGenerator)
										' A failed validation is only logged with the message,
										' customer and record identifiers; the row is still saved.
										If gApp.ValidateRowByTable(nRow, _tblName, _fldNamesSales, _fldLabelsSales, _fldTypesSales, _fldFormatsSales, _fldCalcsSales, _fldReqsSales, True) = False Then
											gLogs.WriteErrorLog("Outlook Message: " & nRow.Item("Outlook_Msg_KeyID").ToString & vbCrLf &
												"Customer Name: " & nRow.Item("Full_Name").ToString & vbCrLf &
												"RecordID: " & nRow.Item("RecordID").ToString, "", False)
										End If
										newKey = gData.SaveDataRow(nRow, cString, _tblName, _fldNamesSales, _fldTypesSales, True, "", False)
										If newKey > 0 Then
											addedCtr += 1
										End If
									End If
									If addedCtr > 0 Then
										addMsg = FormatNumber(addedCtr, 0) & " Orders read from " & _incomingFolder & "."
									End If
								End If
							End If
						Next
						If moveIDs.Count > 0 Then
							Dim movedOrders As Integer = gOutlook.MoveItemsToFolder(moveIDs, _processedFolder, True)
							If movedOrders > 0 Then
								' Only rows still marked unsent are reloaded. A new row whose save
								' failed is not found by its key, so its pairing is skipped.
								Dim oTbl As DataTable = gData.ReadDataTable(cString, _tblName, _fldNamesSales, _fldTypesSales, False, "License_Key_Sent = 'No'", "")
								If oTbl IsNot Nothing Then
									For itmCtr = 0 To addedIDs.Count - 1
										Dim key As String = addedIDs(itmCtr)
										Dim uFilter As String = "KeyID = '" & addedIDs(itmCtr) & "'"
										Dim uRow() As DataRow = oTbl.Select(uFilter)
										If uRow Is Nothing = False Then
											If uRow.Length = 1 Then
												uRow(0).BeginEdit()
												' The entry at the same index in moveIDs is written
												' back, relying on the index pairing with addedIDs.
												uRow(0).Item("Outlook_Msg_KeyID") = moveIDs(itmCtr)
												uRow(0).EndEdit()
												movedOrders = gData.SaveDataRow(uRow(0), cString, _tblName, _fldNamesSales, _fldTypesSales, False, uFilter, False)
												If movedOrders > 0 Then
													updatedCtr += 1
												End If
											End If
										End If
									Next
									oTbl = Nothing
								End If
							End If
						End If
					Else
						addMsg = "No Outlook Email Messages found in folder " & _incomingFolder & "."
						SearchOrders = True
					End If
				Else
					addMsg = "Unable to read data from Outlook Email Messages."
				End If

				' Summaries are written to the error log and shown only on interactive runs; timer
				' runs stay silent.
				If addMsg.Length > 0 And showMsg = True Then
					If updatedCtr > 0 Then
						addMsg += vbCrLf & vbCrLf & FormatNumber(updatedCtr, 0) & " Orders processed."
					End If
					gLogs.WriteErrorLog("Search Orders Results: " & addMsg, "", showMsg)
				End If
				SearchOrders = (addedCtr > 0)
			End If

		Catch ex As Exception
			gLogs.WriteToLog(ex, showMsg, "")
		Finally
			oData = Nothing
			moveIDs = Nothing
			addedIDs = Nothing
			_isCheckingSales = False
		End Try

	End Function
	''' <summary>
	''' Splits the plain-text email on carriage returns and looks for the label lines of the
	''' merchant named in the default settings, not of the sender. Most values are read from lines
	''' after a label by moving ctr forward, which also stops the loop from reading those lines as
	''' labels. The result is False only for empty text or an exception; an unrecognized merchant
	''' name parses nothing and still returns True.
	''' </summary>
	Private Shared Function ReadEmailInvoice(ByRef nRow As DataRow, msgText As String, showMsg As Boolean) As Boolean

		Dim invLines As String()
		Dim ctr As Integer = 0
		Dim itmStr As String = ""
		Dim invVal As String = ""
		Dim msg As String = ""

		ReadEmailInvoice = True
		invLines = Nothing

		Try
			If msgText.Length > 0 Then
				invLines = msgText.Split(vbCr)

				For ctr = 0 To invLines.GetUpperBound(0)
					itmStr = invLines(ctr).Trim
					If itmStr.Length > 0 Then
						' Shipping labels sometimes have an extra '\n' in front of the first line of data
						If itmStr.StartsWith(Chr(10)) = True Then
							itmStr = itmStr.Replace(Chr(10), "").Trim
						End If
						itmStr = itmStr & "     " 'spaces added so that length of itmStr is always checked beyond intended label, i.e. "State" will not be confused with "States"

						' Every offset below assumes the exact line layout of that merchant's
						' invoice. If a label sits too near the end of the message, advancing ctr
						' reads past the array, throws, and the row is not saved.
						Select Case _merchantName
							Case "PayPal"

								' Select Case True takes the first Case whose test holds, so each
								' line is matched against the labels in the order written.
								Select Case True
									' Read Transaction ID from PayPal Email message
									'!! TRANSACTION ID
									Case itmStr.ToLower.StartsWith("transaction id")
										'!! Get Transaction ID
										ctr += 1
										itmStr = invLines(ctr).Trim
										invVal = itmStr.Replace(Chr(10), "").Trim
										nRow.Item("Merchant_Transaction_ID") = invVal
									Case itmStr.ToLower.StartsWith("transaction date")
										ctr += 1
										itmStr = invLines(ctr).Trim
										invVal = itmStr.Replace(Chr(10), "").Trim
										If invVal.Length > 0 Then
											If IsDate(invVal) = True Then
												' Text that does not parse as a date leaves
												' Transaction_Date empty.
												nRow.Item("Transaction_Date") = CDate(invVal)
											End If
										End If
									Case itmStr.ToLower.StartsWith("buyer")
										' Get Buyer Name, street address, eMail and Phone if avaliable
										' Customer First and Last Name
										ctr += 2
										' The line right after the label is skipped; the email
										' address is read two lines down and stored only if it
										' contains "@".
										itmStr = invLines(ctr).Trim
										invVal = itmStr.Replace(Chr(10), "").Trim
										If invVal.Contains("@") = True Then
											nRow.Item("Main_Email_Address") = invVal
										End If
										ctr += 1
										itmStr = invLines(ctr).Trim
										invVal = itmStr.Replace(Chr(10), "").Trim
										' Phone No.
										If invVal.Contains("-") Then
											' A line counts as a phone only if it has dashes and
											' is numeric without them, so "555-0100" becomes
											' "5550100" for the test. It is stored with its
											' dashes.
											Dim phNum As String = CStr(invVal.Replace("-", ""))
											If IsNumeric(phNum) Then
												nRow.Item("Cell_Phone") = invVal
											End If
										End If
									Case itmStr.ToLower.StartsWith("shipping address")
										' Get Customer Address and identify if company name is present
										ctr += 1
										itmStr = invLines(ctr).Trim
										Dim cName As String = itmStr.Replace(Chr(10), "").Trim
										If cName.Length > 0 Then
											' The name line is split on single spaces: one word
											' becomes a company or last name, two become first and
											' last, and three become first, middle and last. Four
											' or more words fill no name field.
											Dim nameParts As String() = cName.Split(" ")
											If nameParts.Length = 1 Then
												If gUtils.IsCompanyName(nameParts(0)) = True Then
													nRow.Item("Company_Name") = nameParts(0)
												Else
													nRow.Item("Last_Name") = nameParts(0)
												End If
											ElseIf nameParts.Length = 2 Then
												nRow.Item("First_Name") = nameParts(0)
												nRow.Item("Last_Name") = nameParts(1)
											ElseIf nameParts.Length = 3 Then
												nRow.Item("First_Name") = nameParts(0)
												nRow.Item("Middle_Name") = nameParts(1)
												nRow.Item("Last_Name") = nameParts(2)
											End If
											nameParts = Nothing
										End If

										' Street address
										ctr += 1
										itmStr = invLines(ctr).Trim
										invVal = itmStr.Replace(Chr(10), "").Trim
										' Lines starting with "RR" keep their casing; other
										' streets are proper-cased, so "12 main st" becomes "12
										' Main St".
										If invVal.StartsWith("RR") = False Then
											invVal = StrConv(invVal, vbProperCase)
										End If
										nRow.Item("Address") = invVal

										' City and State
										ctr += 1
										itmStr = invLines(ctr).Trim
										invVal = itmStr.Replace(Chr(10), "").Trim
										' A line such as "Springfield, IL 62701" gives city
										' "Springfield", state "IL" and zip "62701". Fewer than
										' three space-separated parts set none of them.
										Dim cityParts() As String = invVal.Split(" ")
										If cityParts.Length >= 3 Then
											cityParts(0) = cityParts(0).TrimEnd(",")
											cityParts(0) = StrConv(cityParts(0), vbProperCase)
											nRow.Item("City_Name") = cityParts(0).TrimEnd(",")

											' States longer than two characters go through
											' gUtils.StateNameAlternate before the USA check.
											If cityParts(1).Length > 2 Then cityParts(1) = gUtils.StateNameAlternate(cityParts(1), True)
											If gUtils.IsStateInUSA(cityParts(1)) = True Then
												nRow.Item("Country") = "USA"
											End If
											nRow.Item("State_Name") = cityParts(1)
											nRow.Item("Zip_Code") = cityParts(2)
										End If
										cityParts = Nothing

										' Country
										If nRow.Item("Country").ToString = "" Then
											' The extra country line is consumed only when the
											' state check did not already set the country; "united
											' states" in any case is stored as "USA".
											ctr += 1
											itmStr = invLines(ctr).Trim
											invVal = itmStr.Replace(Chr(10), "").Trim
											If invVal.ToLower = "united states" Then invVal = "USA"
											nRow.Item("Country") = invVal
										End If

									Case itmStr.ToLower.StartsWith("description")
										' Get Product Name -- if 2 words, remove last word
										'Advranced Course
										ctr += 1
										itmStr = invLines(ctr).Trim
										invVal = itmStr.Replace(Chr(10), "").Trim
										If invVal.Contains(" ") = True Then
											' Only the first word is kept, so "Advanced Course"
											' becomes "Advanced". A one-word line sets nothing and
											' falls through to the settings product name.
											nRow.Item("Product_Name") = invVal.Substring(0, invVal.IndexOf(" "))
										End If
										If nRow.Item("Product_Name").ToString.Length = 0 Then
											nRow.Item("Product_Name") = _productName
										End If


									Case itmStr.ToLower.StartsWith("subtotal")
										' Get Product Price (sometimes this is a combined price for 2 products)
										'$129.99 USD
										itmStr = itmStr.Substring(itmStr.IndexOf(" ") + 1)
										itmStr = itmStr.Replace("$", "")
										itmStr = itmStr.Replace("USD", "").Trim
										If IsNumeric(itmStr) Then
											nRow.Item("Product_Price") = CDbl(itmStr)
											' Quantity is fixed at 1 for this merchant, because
											' the subtotal alone is parsed.
											nRow.Item("Product_Qty") = 1
											'!! If Product Price on Invoice does not match Setting Product Price, then add a Comment line
											If CDbl(itmStr) <> _productPrice Then
												Dim cmntVal As String = nRow.Item("Comments").ToString
												Dim cmntRev As String = "Invoice Price = " & FormatCurrency(CDbl(itmStr)) & vbCrLf &
													  "Product Price = " & FormatCurrency(_productPrice)
												If cmntVal.Length > 0 Then
													cmntRev += vbCrLf & vbCrLf & cmntVal
												End If
												nRow.Item("Comments") = cmntRev
											End If
										End If

										' Totals are reset to zero rather than read from the
										' invoice.
										nRow.Item("Total_Order") = 0
										nRow.Item("Net_Order") = 0
										nRow.Item("Sales_Tax_Rate") = _salesTaxRate
									Case itmStr.ToLower.StartsWith("tax")
										' Get Sales Tax
										'<tax display name>: <tax amount> (<country prefix> <country code> <postal code>)		   USD $4.20
										' Correct the rate first, then actual values won't trigger recalculate
										nRow.Item("Sales_Tax_Rate") = _salesTaxRate
										itmStr = itmStr.Substring(itmStr.IndexOf(" ") + 1)
										itmStr = itmStr.Replace("$", "")
										itmStr = itmStr.Replace("USD", "").Trim
										If IsNumeric(itmStr) Then
											nRow.Item("Sales_Tax") = CDbl(itmStr)
											Dim pPrice As Double = CDbl(nRow.Item("Product_Price"))
											Dim pQty As Integer = CInt(nRow.Item("Product_Qty"))
											' With price 100.00, quantity 1 and rate 0.07, the
											' expected tax is 7.00; any other invoiced amount adds
											' a comment. The comparison reads Product_Price, so a
											' subtotal line must come earlier in the message or
											' the conversion throws and the invoice fails.
											Dim calcSalesTax As Double = pPrice * pQty * _salesTaxRate
											If CDbl(itmStr) <> calcSalesTax Then
												Dim cmntVal As String = nRow.Item("Comments").ToString
												Dim cmntRev As String = "Invoice Sales Tax =  " & FormatCurrency(CDbl(itmStr)) & vbCrLf & "Calculated Sales Tax =  " &
													FormatCurrency(calcSalesTax)
												If cmntVal.Length > 0 Then
													cmntRev += vbCrLf & vbCrLf & cmntVal
												End If
												nRow.Item("Comments") = cmntRev
											End If
										End If
								End Select

							Case "GoDaddy"

								Select Case True
									' Read Transaction ID from GoDaddy Email message
									Case itmStr.ToLower.StartsWith("attachments:")
										' GoDaddy Transaction Date
										invVal = ""
										' Skips blank lines after the attachments label until one
										' has text. A line with "https:" ends the search with no
										' date.
										While invVal.Length = 0
											ctr += 1
											itmStr = invLines(ctr).Trim
											invVal = itmStr.Replace(Chr(10), "").Trim
											If invVal.ToLower.Contains("https:") = True Then
												invVal = ""
												Exit While
											End If
										End While
										If invVal.Length > 0 Then
											invVal = invVal.Replace("Thank you!", "").Trim
											If IsDate(invVal) = True Then
												nRow.Item("Transaction_Date") = CDate(invVal)
											End If
										End If
									Case itmStr.ToLower.StartsWith("order #")
										' GoDaddy Transaction ID
										'!! TRANSACTION ID
										invVal = invLines(ctr).Trim
										invVal = invVal.Replace(Chr(10), "").Trim
										invVal = invVal.Substring(invVal.IndexOf("#") + 1).Trim
										nRow.Item("Merchant_Transaction_ID") = invVal
									Case (itmStr.ToLower.Contains("qty") Or itmStr.ToLower = "qty")
										' Quantity, Price and Sales Tax Labels are in one line then values are in next column of next line
										' Get Product Qty and Price
										'!! Qty     Price
										'2.00    USD $4.17
										'Sales Tax: USD $.13
										'!! PRODUCT QUANTITY
										'!! PRODUCT PRICE
										ctr += 3 'Qty     Price
										invVal = invLines(ctr).Trim
										invVal = invVal.Replace(Chr(10), "").Trim
										If IsNumeric(invVal) Then
											nRow.Item("Product_Qty") = CInt(invVal)
										Else
											nRow.Item("Product_Qty") = 1
										End If

										ctr += 1
										itmStr = invLines(ctr).Trim
										invVal = itmStr.Replace(Chr(10), "").Trim
										invVal = invVal.Replace("$", "")

										If IsNumeric(invVal) Then
											nRow.Item("Product_Price") = CDbl(invVal)

											'!! If Product Price on Invoice does not match Setting Product Price, then add a Comment line
											If CDbl(invVal) <> _productPrice Then
												Dim cmntVal As String = nRow.Item("Comments").ToString
												Dim cmntRev As String = "Invoice Price = " & FormatCurrency(CDbl(invVal)) & vbCrLf &
													  "Product Price = " & FormatCurrency(_productPrice)
												If cmntVal.Length > 0 Then
													cmntRev += vbCrLf & vbCrLf & cmntVal
												End If
												nRow.Item("Comments") = cmntRev
											End If
										End If
										nRow.Item("Sales_Tax_Rate") = _salesTaxRate
										ctr += 1
										itmStr = invLines(ctr).Trim
										invVal = itmStr.Replace(Chr(10), "").Trim
										' The tax line is optional. When present, the amount after
										' "$" is used, so "Sales Tax: USD $.13" gives 0.13, and it
										' is checked against price times quantity times rate as
										' for the other merchant.
										If invVal.ToLower.Contains("sales tax") = True Then
											' Get Sales Tax value
											'!! SALES TAX
											invVal = invVal.Substring(invVal.IndexOf("$") + 1).Trim
											If IsNumeric(invVal) = True Then
												nRow.Item("Sales_Tax") = CDbl(invVal)

												Dim pPrice As Double = CDbl(nRow.Item("Product_Price"))
												Dim pQty As Integer = CInt(nRow.Item("Product_Qty"))
												Dim calcSalesTax As Double = pPrice * pQty * _salesTaxRate
												If CDbl(invVal) <> calcSalesTax Then
													Dim cmntVal As String = nRow.Item("Comments").ToString
													Dim cmntRev As String = "Invoice Sales Tax =  " & FormatCurrency(CDbl(invVal)) & vbCrLf & "Calculated Sales Tax =  " &
														FormatCurrency(calcSalesTax)
													If cmntVal.Length > 0 Then
														cmntRev += vbCrLf & vbCrLf & cmntVal
													End If
													nRow.Item("Comments") = cmntRev
												End If
											End If
										End If

										nRow.Item("Total_Order") = 0
										nRow.Item("Net_Order") = 0

										' Customer name, street, city line and email follow the
										' tax line at fixed offsets of 4, 2, 1 and 1 lines, and
										' are split with the same rules as the shipping block
										' above.
										ctr += 4
										itmStr = invLines(ctr).Trim
										invVal = itmStr.Replace(Chr(10), "").Trim
										If invVal.Length > 0 Then
											Dim nameParts As String() = invVal.Split(" ")
											If nameParts.Length = 1 Then
												If gUtils.IsCompanyName(nameParts(0)) = True Then
													nRow.Item("Company_Name") = nameParts(0)
												Else
													nRow.Item("Last_Name") = nameParts(0)
												End If
											ElseIf nameParts.Length = 2 Then
												nRow.Item("First_Name") = nameParts(0)
												nRow.Item("Last_Name") = nameParts(1)
											ElseIf nameParts.Length = 3 Then
												nRow.Item("First_Name") = nameParts(0)
												nRow.Item("Middle_Name") = nameParts(1)
												nRow.Item("Last_Name") = nameParts(2)
											End If
											nameParts = Nothing
										End If

										ctr += 2
										itmStr = invLines(ctr).Trim
										invVal = itmStr.Replace(Chr(10), "").Trim
										If invVal.Length > 0 Then
											If invVal.StartsWith("RR") = False Then
												invVal = StrConv(invVal, vbProperCase)
											End If
											nRow.Item("Address") = invVal
										End If

										ctr += 1
										itmStr = invLines(ctr).Trim
										invVal = itmStr.Replace(Chr(10), "").Trim
										If invVal.Length > 0 Then
											Dim nameParts As String() = invVal.Split(" ")
											If nameParts.Length >= 3 Then
												nameParts(0) = nameParts(0).TrimEnd(",")
												nameParts(0) = StrConv(nameParts(0), vbProperCase)
												nRow.Item("City_Name") = nameParts(0).TrimEnd(",")

												' Trailing periods and commas are removed from the
												' state before lookup, so "IL.," becomes "IL".
												nameParts(1) = nameParts(1).TrimEnd(".").Trim
												nameParts(1) = nameParts(1).TrimEnd(",").Trim
												If nameParts(1).Length > 2 Then nameParts(1) = gUtils.StateNameAlternate(nameParts(1), True)

												If gUtils.IsStateInUSA(nameParts(1)) = True Then
													nRow.Item("Country") = "USA"
												End If
												nRow.Item("State_Name") = nameParts(1)
												nRow.Item("Zip_Code") = nameParts(2)
											End If
											nameParts = Nothing
										End If

										ctr += 1
										itmStr = invLines(ctr).Trim
										invVal = itmStr.Replace(Chr(10), "").Trim
										If invVal.Contains("@") = True Then
											' Only text after the first colon is kept, dropping a
											' leading label from the email line.
											If invVal.Contains(":") = True Then invVal = invVal.Substring(invVal.IndexOf(":") + 1).Trim
											nRow.Item("Main_Email_Address") = invVal
										End If
									Case itmStr.ToLower.StartsWith("type:")
										' Credit Card Transaction Type (Billed by GoDaddy Direct, not through PayPal)

										' Get Transaction ID
										'!! TRANSACTION ID
										'<paypal transaction ID>
										invVal = invLines(ctr).Trim
										invVal = invVal.Replace(Chr(10), "").Trim
										' For card-billed orders the ID after the colon, plus any
										' card detail from the next line, is prepended to Comments
										' rather than stored in Merchant_Transaction_ID.
										invVal = invVal.Substring(invVal.IndexOf(":") + 1).Trim
										' Then get Credit Card charge, if this is there, we do not need to validate
										ctr += 1
										itmStr = invLines(ctr).Trim
										Dim cardStr As String = itmStr.Replace(Chr(10), "").Trim
										If cardStr.ToLower.StartsWith("card") = True Then
											cardStr = cardStr.Substring(cardStr.IndexOf(":") + 1).Trim
											invVal = invVal & " - " & cardStr
										End If

										Dim cmntVal As String = nRow.Item("Comments").ToString
										If cmntVal.Length > 0 Then
											invVal += vbCrLf & vbCrLf & cmntVal
										End If
										nRow.Item("Comments") = invVal

								End Select
						End Select
					End If
				Next
			Else
				msg = "There was no information in the Email Message text."
				ReadEmailInvoice = False
			End If

			If msg.Length > 0 Then
				gLogs.WriteErrorLog("ReamEmailInvoice Errors: " & msg, "", showMsg)
			End If

		Catch ex As Exception
			gLogs.WriteToLog(ex, showMsg, "")
			Return False
		Finally
			invLines = Nothing
		End Try

	End Function
	''' <summary>
	''' Sends the license key email for every active sales row not yet marked sent and having an
	''' email address, using the row's Email_Template as the Outlook ID of the message to copy. Each
	''' successful send marks the row sent and saves it. The order messages of saved rows are then
	''' moved to the key-sent folder and their IDs written back. The result is True when at least
	''' one message went out.
	''' </summary>
	Private Shared Function SendProductKeys(showMsg As Boolean) As Boolean
		Dim cString As String = gData.CurrentConnectionString
		Dim msg As String = ""
		Dim sentCtr As Integer = 0
		Dim savedCtr As Integer = 0
		Dim sTbl As DataTable = Nothing
		Dim moveIDs As New List(Of String)
		Dim updateIDs As New List(Of String)

		Dim sendTo As String = ""
		Dim keyCode As String = ""
		Dim productName As String = ""
		Dim templateID As String = ""
		Dim verNo As String = ""

		Dim showMessage As Boolean = True
		Dim filterStr As String = ""
		Dim lctr As Integer = 0
		Dim updBool As Integer = 0

		SendProductKeys = False
		Try
			If ReadSalesSettings() = True Then
				' Messages are opened for review instead of sent when auto-send is off or a
				' debugger is attached. SendSelectedMessage counts an opened message as sent, so
				' the row is still marked "Yes".
				showMessage = (_autoSendKeys = False Or Debugger.IsAttached = True)

				filterStr = "License_Key_Sent = 'No' AND IsActive = 'Yes'"
				sTbl = gData.ReadDataTable(cString, _tblName, _fldNamesSales, _fldTypesSales, False, filterStr, "")
				If sTbl IsNot Nothing Then
					If sTbl.Rows.Count > 0 Then
						For lctr = 0 To sTbl.Rows.Count - 1
							sendTo = sTbl.Rows(lctr).Item("Main_Email_Address").ToString
							If sendTo.Length > 0 Then
								keyCode = sTbl.Rows(lctr).Item("License_Key").ToString
								verNo = sTbl.Rows(lctr).Item("Product_Version").ToString
								productName = sTbl.Rows(lctr).Item("Product_Name").ToString & " License Key and Support Info (PH25)"
								templateID = sTbl.Rows(lctr).Item("Email_Template").ToString
								Dim sent As Integer = SendSelectedMessage(sendTo, keyCode, productName, verNo, showMessage, templateID)
								If sent > 0 Then
									sentCtr += 1
									sTbl.Rows(lctr).BeginEdit()
									sTbl.Rows(lctr).Item("License_Key_Sent") = "Yes"
									sTbl.Rows(lctr).EndEdit()
									Dim sKeyID As String = sTbl.Rows(lctr).Item("KeyID").ToString
									Dim saveFilter As String = "KeyID = '" & sKeyID & "'"
									updBool = gData.SaveDataRow(sTbl.Rows(lctr), cString, _tblName, _fldNamesSales, _fldTypesSales, False, saveFilter, False)
									If updBool > 0 Then
										savedCtr += 1
										' Message IDs and keys are added together, and only after
										' a successful save, so the two lists pair by index in the
										' write-back loop below.
										moveIDs.Add(sTbl.Rows(lctr).Item("Outlook_Msg_KeyID").ToString)
										updateIDs.Add(sKeyID)
									End If
								End If
							End If
						Next
						' savedCtr can only equal or trail sentCtr, since a row is saved only
						' after its send succeeded; the two messages cover those cases.
						If sentCtr = savedCtr Then
							msg = FormatNumber(savedCtr, 0) & " Customers have been sent the Product Key and the Sales record updated (License Is Sent = 'Yes')."
						ElseIf sentCtr > savedCtr Then
							msg = FormatNumber(sentCtr, 0) & " Customers have been sent the Product Key, but only " & FormatNumber(savedCtr, 0) &
								" Sales records were marked 'License Is Sent (=Yes)."
						End If
						If sentCtr > 0 Then
							Dim result As Integer = 0
							If moveIDs.Count > 0 Then
								Dim movedOrders As Integer = gOutlook.MoveItemsToFolder(moveIDs, _licenseSentFolder, True)
								If movedOrders > 0 Then
									For lctr = 0 To updateIDs.Count - 1
										Dim key As String = updateIDs(lctr)
										Dim uFilter As String = "KeyID = '" & updateIDs(lctr) & "'"
										Dim uRow() As DataRow = sTbl.Select(uFilter)
										If uRow Is Nothing = False Then
											If uRow.Length = 1 Then
												uRow(0).BeginEdit()
												uRow(0).Item("Outlook_Msg_KeyID") = moveIDs(lctr)
												uRow(0).EndEdit()
												movedOrders = gData.SaveDataRow(uRow(0), cString, _tblName, _fldNamesSales, _fldTypesSales, False, uFilter, False)
												If movedOrders > 0 Then
													result += 1
												End If
											End If
										End If
									Next
								End If
							End If

						End If

					Else
						msg = "No new Sales orders were found."
					End If
				Else
					msg = "Unable to read Sales Orders table."
				End If

				If msg.Length > 0 And showMsg = True Then
					gUtils.ShowMessage(msg, "Send Product Keys Done!")
				End If
				SendProductKeys = (sentCtr > 0)
			End If

		Catch ex As Exception
			gLogs.WriteToLog(ex, showMsg, "")
			Return False
		Finally
			sTbl = Nothing
		End Try

	End Function
	Private Shared Function SendSelectedMessage(emailAddress As String, keyCode As String, emailSubject As String, versionNo As String,
								Optional displayMessage As Boolean = True, Optional mailItemID As String = "") As Integer

		Dim objOutlook As Object
		Dim objOutlookMsg As Object
		Dim objOlInspectors As Object
		Dim selItem As Object = Nothing
		Dim mailItem As Object
		Dim sentCtr As Integer = 0
		Dim closeOutlook As Boolean = False

		SendSelectedMessage = 0
		' Start Outlook
		On Error Resume Next
		objOutlook = GetObject(, "Outlook.Application")

		If Err.Number = 429 Then
			objOutlook = CreateObject("Outlook.application")
			closeOutlook = True
		End If

		If objOutlook Is Nothing = False Then
			' Get selected email item from inbox folder

			Dim selTBL As Object = Nothing
			Dim explorer As Object
			Dim selectedItems As Object
			Dim inspector As Object
			Dim ctr As Integer = 0
			Dim sentStr As String = ""

			If mailItemID.Length > 0 Then
				selTBL = objOutlook.GetNamespace("MAPI").GetItemFromID(mailItemID)
			End If

			If mailItemID.Length = 0 Then
				If objOutlook.ActiveExplorer Is Nothing = False Then
					explorer = objOutlook.ActiveExplorer
					selectedItems = explorer.Selection

					With selectedItems
						If .Count > 0 Then
							selTBL = .Item(1)
						End If
					End With
				End If
			End If


			' No template item, or an empty recipient, returns 0 without creating a message.
			If selTBL Is Nothing = False Then
				Select Case emailAddress
					Case ""
						' Nothing to send
					Case Else
						' Create new mailItem
						inspector = objOutlook.CreateItem(0) 'Outlook.OlItemType.olMailItem (= 0)
						inspector.To = emailAddress
						' The outgoing subject is copied from the template message, replacing the
						' value passed in.
						emailSubject = selTBL.Subject
						inspector.Subject = emailSubject
						inspector.SendFrom = selTBL.SendFrom
						If selTBL.Attachments.Count > 0 Then
							Dim tmpFolder As String = gUtils.CreateTempDirectoryFolder
							For Each selAttachment As Object In selTBL.Attachments
								If selAttachment Is Nothing = False Then

									Dim attFilename As String = CStr(selAttachment.FileName)
									Dim attPathname As String = tmpFolder & System.IO.Path.GetFileName(attFilename)
									If attPathname.Length > 0 Then
										' Attachments are saved to a temp folder and attached from
										' there. A file already present at that path is neither
										' saved again nor attached.
										If File.Exists(attPathname) = False Then
											selAttachment.SaveAsFile(attPathname)
											If File.Exists(attPathname) = True Then
												inspector.attachments.add(attPathname)
											End If
										End If
									End If
								End If
							Next
						End If

						Dim bodyTxt As String = ""
						Dim htmlTxt As String = ""
						objOlInspectors = selTBL.GetInspector
						bodyTxt = selTBL.Body
						htmlTxt = selTBL.htmlbody
						' A template with no HTML body uses its plain text as the HTML body, so
						' both parts receive the token replacements.
						If htmlTxt Is Nothing Then htmlTxt = bodyTxt
						If htmlTxt.Contains("@VERSION") = True And htmlTxt.Length > 0 Then
							htmlTxt = htmlTxt.Replace("@VERSION", versionNo)
						End If
						If htmlTxt.Contains("@KEYCODE") = True Then
							' An empty key leaves the @KEYCODE token in the text rather than
							' removing it.
							If keyCode.Length > 0 Then
								htmlTxt = htmlTxt.Replace("@KEYCODE", keyCode)
							End If
						End If
						If bodyTxt.Contains("@VERSION") = True And bodyTxt.Length > 0 Then
							bodyTxt = bodyTxt.Replace("@VERSION", versionNo)
						End If
						If bodyTxt.Contains("@KEYCODE") = True Then
							If keyCode.Length > 0 Then
								bodyTxt = bodyTxt.Replace("@KEYCODE", keyCode)
							End If
						End If

						inspector.Body = bodyTxt
						inspector.HTMLBody = htmlTxt
						' Errors from earlier late-bound calls are cleared, so only a failure of
						' Display or Send stops the message from counting.
						Err.Clear()
						If displayMessage = True Then
							inspector.Display()
							' A displayed message stays open for the user, so the Outlook instance
							' is not marked for closing.
							closeOutlook = False
						Else
							inspector.Send()
						End If
						If Err.Number = 0 Then sentCtr += 1
				End Select
			End If
			SendSelectedMessage = sentCtr

		End If

		' Shutdown Outlook
		If closeOutlook = True Then
			objOutlook = Nothing
			mailItem = Nothing
		End If


	End Function

	''' <summary>
	''' Returns the Fee_Formula of the default settings row for the given merchant, with quotes
	''' doubled so "Bob's Shop" becomes 'Bob''s Shop' in the query. An empty name or no matching
	''' default row gives "". The built-in formula is returned only when the read throws.
	''' </summary>
	Friend Shared Function SalesDefaultFormula(merchantName As String) As String

		' Read Fee_Formula table and get formula for this merchant, if there is one set

		Dim cString As String = gData.CurrentConnectionString
		Dim tName As String = gApp.TBL_SALESSETTINGS
		Dim fName As String = ""
		Dim fvalue As String = ""
		Dim sqlStr As String = ""

		SalesDefaultFormula = ""
		Try
			If merchantName.Length > 0 Then

				sqlStr = "SELECT Fee_Formula FROM " & tName & " WHERE Merchant_Name = '" & merchantName.Replace("'", "''") & "' AND Is_Default_Merchant = 'Yes'"
				Dim todoTable As DataTable = gData.ReadDataTable(cString, tName, "Fee_Formula", "VARCHAR", False, sqlStr, "")
				If todoTable IsNot Nothing Then
					If todoTable.Rows.Count > 0 Then
						SalesDefaultFormula = todoTable.Rows(0).Item("Fee_Formula").ToString
					End If
					todoTable = Nothing
				End If
			End If
		Catch ex As Exception
			SalesDefaultFormula = "(([Total_Order] * 0.0349) + 0.49)"
		End Try

	End Function
	''' <summary>
	''' Returns the merchant of the first settings row flagged as default, or an empty string when
	''' there is none or the read fails.
	''' </summary>
	Friend Shared Function SalesDefaultMerchant() As String

		' Read SalesSetting table and get Merchant Name for default merchant

		Dim cString As String = gData.CurrentConnectionString
		Dim tName As String = gApp.TBL_SALESSETTINGS
		Dim fName As String = ""
		Dim fvalue As String = ""
		Dim sqlStr As String = ""

		SalesDefaultMerchant = ""
		Try

			sqlStr = "SELECT Merchant_Name FROM " & tName & " WHERE Is_Default_Merchant = 'Yes'"
			Dim todoTable As DataTable = gData.ReadDataTable(cString, tName, "Merchant_Name", "VARCHAR", False, sqlStr, "")
			If todoTable IsNot Nothing Then
				If todoTable.Rows.Count > 0 Then
					SalesDefaultMerchant = todoTable.Rows(0).Item("Merchant_Name").ToString
				End If
				todoTable = Nothing
			End If
		Catch ex As Exception
			SalesDefaultMerchant = ""
		End Try

	End Function

	Private Shared Function ValidateSalesBean(ByRef dRow As DataRow, isImporting As Boolean) As String

		Dim errMsg As String = ""
		Dim errDescr As String = ""
		Dim fldName As String = ""
		Dim idx As Integer = 1
		Dim grsAmount As Double = 0
		Dim merchAmount As Double = 0
		Dim salesTaxAmount As Double = 0
		Dim chkAmount As Double = 0
		Dim orderAmount As Double = 0

		Try

		Catch ex As Exception
			errMsg = ex.Message & vbCrLf & ex.ToString
		Finally
			dRow.EndEdit()
		End Try

		Return errMsg

	End Function

End Class
