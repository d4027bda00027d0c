' Holds the application-wide state and the per-table behaviour of a desktop utility suite built on
' generic data-entry forms. ApplicationOpen must run first: it sets the thread culture, then
' prefs, logs, license and the Office flags that later handlers read. ApplicationClose restores
' the culture and then either launches a pending updater or cleans temp files. ReadFormDesign
' describes each table as parallel pipe-delimited strings, which ValidateRow and CalculateFormula
' later walk index by index, so every string for a table must have the same number of slots. The
' remaining handlers are called by the form with its ctrlFlds and branch on the table name: Sales
' tables go to gSales, and Address Book, Desktop Links and Timekeeper are handled here.
Imports System.Globalization
Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Security
Imports System.Threading

''' <summary>
''' Every member is Shared, so the fields below hold one copy of the state for the whole session,
''' shared by all forms that call in.
''' </summary>
Friend NotInheritable Class gApp

  ''' <summary>
  ''' Holds the culture that was active before ApplicationOpen replaced it. ApplicationClose puts it
  ''' back only when this was captured.
  ''' </summary>
  Private Shared _currentCulture As CultureInfo
  Friend Shared LicenseResultsMessage As String = ""

  Friend Shared AppLicenseKey As String = "OneStepDesktop-v91"
  ''' <summary>
  ''' ApplicationOpen copies this into gLicense before RegisterLicense runs, so it decides whether
  ''' the license check applies at startup.
  ''' </summary>
  Friend Shared AppRequiresLicense As Boolean = True

  Friend Shared AppDefaultBackColor As Color = Color.FromArgb(&HFFA4D1FF)
  Friend Shared AppDefaultGridSelColor As Color = Color.LightBlue
  Friend Shared AppDefaultDataType As String = "SQLite"

  Friend Shared AppTitle As String = My.Application.Info.AssemblyName
  Friend Shared AppDescription As String = "Desktop Utilities for Windows®"
  Friend Shared AppWebAddress As String = "https://selvizo.com"
  Friend Shared AppHelpSite As String = "https://selvizo.com"
  Friend Shared AppEmailAddress As String = "support@selvizo.com"
  Friend Shared AppParentCompany As String = "Selvizo, LLC"
  ''' <summary>
  ''' Prefix that marks a link whose target is missing. ImportLinksFromDesktop puts it in front of
  ''' the record name, and ReadFormDesign substitutes it for the NOTFOUNDTEXT token in the
  ''' Desktop_Links Link_Status formula.
  ''' </summary>
  Friend Shared NOTFOUNDTEXT As String = "***MISSING > "

  ''' <summary>
  ''' Office integration switches set by ApplicationOpen. AppOutlookActive also decides whether
  ''' Desktop_Links offers the mailbox menu entry and the Add to List button.
  ''' </summary>
  Friend Shared AppWordActive As Boolean = False
  Friend Shared AppExcelActive As Boolean = False
  Friend Shared AppOutlookActive As Boolean = False

  Friend Shared UpdaterPath As String = "https://selvizo.com/wp-content/uploads/rellatsnihp/selifputeslla/"
  Friend Shared UpdaterZipFile As String = "1StepDesktop_Installer.zip"
  ''' <summary>
  ''' When this is non-empty at shutdown, ApplicationClose launches this file instead of running the
  ''' temp-file cleanup.
  ''' </summary>
  Friend Shared UpdaterToRun As String = ""

  ''' <summary>
  ''' These table names are compared with cFlds._tblName by every handler below. ReadFormDesign
  ''' matches the same names as string literals, so renaming a table here also needs the matching
  ''' Case there changed.
  ''' </summary>
  Friend Shared TBL_SYSTEM As String = "System_Settings"
  Friend Shared TBL_BACKUP As String = "Backup_Utilities"
  Friend Shared TBL_ADDRESSBK As String = "Address_Book"
  Friend Shared TBL_LABELS As String = "Label_Maker"
  Friend Shared TBL_DESKTOPLINKS As String = "Desktop_Links"
  Friend Shared TBL_NOTES As String = "Desktop_Notes"
  Friend Shared TBL_TIMEKEEPER As String = "Timekeeper"
  Friend Shared TBL_SALES As String = "Sales_System"
  Friend Shared TBL_SALESSETTINGS As String = "Sales_Settings"

  'Forms
  Friend Shared WithEvents _dlgMail As dlgMailbox = Nothing

  ''' <summary>
  ''' Preferences section that holds the OutlookOn, ExcelOn and WordOn switches read at startup.
  ''' </summary>
  Private Shared _sectionKey As String = "AppUtilities"

  Friend Shared PGModeEdit As String = "edit"
  Friend Shared PGModeAdd As String = "add"
  Friend Shared PGModeNone As String = "none"

  Friend Shared ALL_FORMULAS As String = "@DEFAULT(value)"

  ''' <summary>
  ''' Returns False when any step throws. The exception is logged, and the steps after it are
  ''' skipped, so the Office flags keep their previous values.
  ''' </summary>
  Friend Shared Function ApplicationOpen() As Boolean

    Dim bRes As Boolean = True
    Dim cultUS As CultureInfo
    Dim sValue As String = ""

    Try

      'Set Culture
      cultUS = New CultureInfo("en-US")

      ' The current culture is captured before the switch so that ApplicationClose can restore it.
      _currentCulture = Thread.CurrentThread.CurrentCulture
      ' The pattern is set on the new culture object before it is assigned. From then on,
      ' ToShortDateString, IsDate and CDate on this thread use month/day/year. The dates saved to
      ' prefs elsewhere in this class are written and read back in that same format.
      cultUS.DateTimeFormat.ShortDatePattern = "MM/dd/yyyy"
      Thread.CurrentThread.CurrentCulture = cultUS

      '1. Set the Preferences
      gPrefs.InitializePrefsFile()
      ' Prefs and logs are set up before the license and settings steps, because those steps read
      ' prefs and the catch block writes to the log.
      gLogs.InitializeLogFile()

      '2. Set the license
      gLicense._licenseRequired = AppRequiresLicense
      gLicense.RegisterLicense()

      'Get the defaults
      sValue = "0"
      If gOutlook.OutlookExists Then
        sValue = gPrefs.ReadSetting(_sectionKey, "OutlookOn", False)
        If sValue.Length = 0 Then
          sValue = "1"
        End If
      End If
      AppOutlookActive = (sValue = "1")

      sValue = "0"
      If gExcel.ExcelExists Then
        sValue = gPrefs.ReadSetting(_sectionKey, "ExcelOn", False)
        If sValue.Length = 0 Then
          sValue = "1"
        End If
      End If
      AppExcelActive = (sValue = "1")

      sValue = "0"
      If gUtils.WordExists Then
        sValue = gPrefs.ReadSetting(_sectionKey, "WordOn", False)
        If sValue.Length = 0 Then
          sValue = "1"
        End If
      End If
      AppWordActive = (sValue = "1")

    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
      bRes = False
    Finally

    End Try

    Return bRes

  End Function

  ''' <summary>
  ''' Makes sure gData.AppLastOpenDatabase names a database. When a path is already stored, it is
  ''' kept and True is returned. On first run it builds a default path and creates the database
  ''' there. If a file already exists at that default path, sPath stays empty and the function
  ''' returns False.
  ''' </summary>
  Friend Shared Function VerifyDefaultDatabase() As Boolean

    Dim bRes As Boolean = False
    Dim sPath As String = ""
    Dim sValue As String = ""

    Try

      'Get the default 'Last Opened' database
      sPath = gData.AppLastOpenDatabase

      If sPath.Length = 0 Then
        'Its the first time the program has run and no database exists
        sValue = gUtils.UserFolderPath()
        ' The path is built by joining UserFolderPath, the assembly name plus "_Data", and the
        ' SQLite extension. No separator is inserted between the folder and the name at this
        ' point.
        sValue &= My.Application.Info.AssemblyName & "_Data"
        sValue += gDataSQLite.SQLite_DB_EXT

        If Not File.Exists(sValue) Then

          'Create a new database
          If gData.CreateDatabase(sValue, True, False) Then
            sPath = sValue
          End If
        End If

      Else
        'It is a previous opened database
        sValue = gData.CreateConnectionString(sPath)

      End If

      ' Only a newly created path or a previously stored path is written back, and only then does
      ' the function report success.
      If sPath.Length > 0 Then
        gData.AppLastOpenDatabase = sPath
        bRes = True
      End If

    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
      bRes = False
    End Try

    Return bRes

  End Function

  Friend Shared Function UpdateNewDatabase(connString As String, showMessages As Boolean) As Boolean

    Dim bRes As Boolean = False

    Try

      bRes = True

    Catch ex As Exception
      bRes = False
    End Try

    Return bRes

  End Function

  ''' <summary>
  ''' Errors here are logged without a message box, so shutdown is never interrupted by a dialog.
  ''' </summary>
  Friend Shared Sub ApplicationClose()

    Try

      If _currentCulture IsNot Nothing Then
        Thread.CurrentThread.CurrentCulture = _currentCulture
      End If

      'Just run cleanup - which will get anything not deleted last time
      If UpdaterToRun.Length > 0 Then
        gUtils.LaunchFile(UpdaterToRun, 0, 0)
      Else
        gUtils.CleanupTempFiles("", True)
      End If
    Catch ex As Exception
      gLogs.WriteToLog(ex, False, "")
    End Try

  End Sub

  Friend Shared Sub ShowAboutInfo()

    Dim sMsg As String = ""
    Dim sVersionInfo As String = gUtils.VersionBuild(True)
    Dim sLine As String = vbCrLf & vbCrLf

    Try
      ' The message is the description, the version line, a blank line and then the web address.
      ' It is titled with the assembly name.
      sMsg = AppDescription & vbCrLf & sVersionInfo & sLine & "Visit us online at " & AppWebAddress
      gUtils.ShowMessage(sMsg, "Welcome To " & AppTitle)

    Catch ex As Exception
      gLogs.WriteToLog(ex, False, "")
    End Try

  End Sub

  ''' <summary>
  ''' formName is not used, so every topic opens the same help site. On Error Resume Next discards
  ''' any failure to open it.
  ''' </summary>
  Friend Shared Sub ShowHelpTopic(formName As String)
    On Error Resume Next
    gUtils.OpenWebSite(AppHelpSite)
  End Sub

  ''' <summary>
  ''' Fills the design strings of cFlds for its _tblName. Each string is pipe-delimited with one
  ''' slot per name in _fldNames, in the same order. For example, System_Settings has six names, so
  ''' "|||||" (five pipes) gives six empty slots. Returns True for any non-empty table name,
  ''' including the no-design case, which only shows a message. Returns False for Nothing, for an
  ''' empty name, or on an exception.
  ''' </summary>
  Friend Shared Function ReadFormDesign(ByRef cFlds As ctrlFlds) As Boolean

    Dim bRes As Boolean = False
    Dim sTableName As String = ""

    Try

      If cFlds IsNot Nothing Then
        sTableName = cFlds._tblName

        If sTableName.Length > 0 Then

          Select Case sTableName

            Case "System_Settings"
              With cFlds
                ._fldNames = "KeyID|IsActive|Setting_Name|Setting_Value|CopyNo|RecordID"
                ._fldLabels = "System Key|Record Is Active|Setting Name|Setting Value|Copy No.|Record ID"
                ._fldTypes = "VARCHAR|VARCHAR|VARCHAR|TEXT|VARCHAR|VARCHAR"
                ._fldLengths = "50|4|50|0|10|255"
                ._fldFormats = "sys|sys|||sys|sys"
                ._fldRequired = "|||||"
                ' An "x" marks the slot in _fldVisible and _fldRequired. ValidateRow reports a
                ' required field only when its value is an empty string.
                ._fldVisible = "|x|x|x||"
                ' ValidateRow reads these slots. A formula starting with @DEFAULT( fills a field
                ' only while it is empty. Any other formula is recomputed through CalculateFormula
                ' on every validation; here RecordID is built by joining Setting_Name and CopyNo.
                ._fldCalcs = "|@DEFAULT(Yes)||||[Setting_Name][CopyNo]"
                ._fldControls = "txt|chktxt|txt|txt-mmm|txt|txt"
                ._fldButtons = "|||||"
                ._fldWidths = "1|1|1|1|1|1"
                ._fldGroups = "|||||"
                ._fldSections = "|||||"
              End With

            Case "Backup_Utilities"
              With cFlds
                ._fldNames = "KeyID|IsActive|Project_Name|Source_to_Target|Target_to_Source|Copy_New_Files|Mapping_Info|CopyNo|RecordID"
                ._fldLabels = "System Key|Record Is Active|Project Name|Source To Target|Target To Source|ALWAYS Copy New Files To Target|Folder Mapping|Copy No.|Record ID"
                ._fldTypes = "VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|TEXT|VARCHAR|VARCHAR"
                ._fldLengths = "50|4|50|10|10|10|0|10|255"
                ._fldFormats = "sys|sys||||||sys|sys"
                ._fldRequired = "||x||||||"
                ._fldVisible = "|x|x|x|x|x|x||"
                ._fldCalcs = "|@Default(Yes)|||||||[Project_Name][CopyNo]"
                ._fldControls = "txt|chktxt|txt|chktxt|chktxt|chktxt|chklst|txt|txt"
                ._fldButtons = "||||||||"
                ._fldWidths = "1|1|1|1|1|1|1|1|1"
                ._fldGroups = "|||1+|||||"
                ._fldSections = "||||||||"
              End With

            Case "Address_Book"
              With cFlds
                ._fldNames = "KeyID|IsActive|Contact_Category|Company_Name|First_Name|Middle_Name|Last_Name|Personal_Name|Address|Website|City_Name|State_Name|Zip_Code|Country|Main_Email_Address|Additional_Email_Address|Full_Address|Cell_Phone|Home_Phone|Work_Phone|Contact_Birthday|Contact_Age|Contact_Next_Birthday|Next_Birthday_Month|Calendar_Next_Age|Calendar_Text|Comments|CopyNo|RecordID"
                ' A label joined with " / " covers the fields that follow it with empty labels.
                ' _fldGroups carries the matching place-count pairs, such as "1-3|2-3|3-3" for
                ' first, middle and last name. In a required-field message, ValidateRow shows only
                ' the text before the first " / ".
                ._fldLabels = "System Key|Record Is Active|Category / Company Name||First Name / Middle Name / Last Name|||Personal Name|Address / Website||City / State / Zip / Country||||Email Address (1) / Email Address (2)||Full Address|Cell Phone / Home Phone / Work Phone|||Contact's Birthday / Age / Next Birthday|||Next Birthday Month*||Calendar Display*|Comments or Notes|Copy No.|Record ID"
                ._fldTypes = "VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|DATETIME|INT|DATETIME|VARCHAR|INT|VARCHAR|TEXT|VARCHAR|VARCHAR"
                ._fldLengths = "50|10|50|100|30|20|30|150|100|100|50|30|20|30|100|100|200|20|20|20|0|0|0|30|0|100|0|10|255"
                ._fldFormats = "sys|sys||||||||url|||||email|email||phone|phone|phone|d|n0|d||n0|||sys|sys"
                ._fldRequired = "||x||||||||||||||||||||||||||"
                ._fldVisible = "|x|x|x|x|x|x||x|x|x|x|x|x|x|x||x|x|x|x|x|x||||x||"
                ' These formulas depend on each other in slot order. Contact_Age and
                ' Contact_Next_Birthday come from Contact_Birthday, Next_Birthday_Month comes from
                ' Contact_Next_Birthday, and Calendar_Next_Age is Contact_Age + 1. ValidateRow
                ' writes each result into the row before it moves to the next slot.
                ._fldCalcs = "|@DEFAULT(Yes)||||||@IF([Middle_Name] = '' ! [Last_Name], [First_Name] ! [Last_Name], [First_Name] [Middle_Name])|||||||||@FULLADDRESS([Address];[City_Name];[State_Name];[Zip_Code];[Country])|||||@CURRENTAGE([Contact_Birthday])|@NEXTBIRTHDAY([Contact_Birthday])|@YEAR-MONTH([Contact_Next_Birthday])|@NUMBER([Contact_Age] + 1)|[RecordID] ([Calendar_Next_Age])|||@IF([Company_Name] = '' ! [Personal_Name] [CopyNo] ! [Company_Name] [CopyNo])"
                ._fldControls = "txt|chktxt|cbo-field|txt|txt|txt|txt|txt|txt|txt|txt|cbo-state|txt|txt|txt|txt|txt|txt|txt|txt|txt|txt-ro|txt-ro|txt|txt-ro|txt|txt-m|txt|txt"
                ._fldButtons = "||Add Category|||||||||Add State|||||||||||||||||"
                ._fldWidths = "1|1|1.4|1.6|1.4|1.2|1.4|1|1|1|1.3|1.2|1.25|1.25|1|1|1|1|1|1|1.4|1.2|1.4|1|1.2|1|1|1|1"
                ._fldGroups = "||1-2|2-2|1-3|2-3|3-3||1-2|2-2|1-4|2-4|3-4|4-4|1-2|2-2||1-3|2-3|3-3|1-3|2-3|3-3||2-3||||"
                ._fldSections = "||||||||||||||||||||||||||||"
              End With

              ' These menu entries are handled by exact text in CustomButtonClicked under
              ' TBL_ADDRESSBK.
              cFlds._moreOptions = "Update Next Birthdays|Print Birthday Calendar"

            Case "Label_Maker"
              With cFlds
                ._fldNames = "KeyID|IsActive|Label_Category|Label_Name|Line_1|Line_2|Line_3|Line_4|Line_5|Comments|CopyNo|RecordID"
                ._fldLabels = "System Key|Record Is Active|Category / Label Name||Line 1|Line 2|Line 3|Line 4|Line 5|Comments or Notes|Copy No.|Record ID"
                ._fldTypes = "VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|TEXT|VARCHAR|VARCHAR"
                ._fldLengths = "50|10|50|50|100|100|100|100|100|0|10|255"
                ._fldFormats = "sys|sys|||||||||sys|sys"
                ._fldRequired = "||x|x||||||||"
                ._fldVisible = "|x|x|x|x|x|x|x|x|x||"
                ._fldCalcs = "|@DEFAULT(Yes)||||||||||[Label_Category] - [Label_Name] [CopyNo]"
                ._fldControls = "txt|chktxt|cbo-field|txt|txt|txt|txt|txt|txt|txt-mm|txt|txt"
                ._fldButtons = "||Add Category|||||||||"
                ._fldWidths = "1|1|1.4|1.6|1|1|1|1|1|1|1|1"
                ._fldGroups = "||1-2|2-2||||||||"
                ._fldSections = "|||||||||||"
              End With

            Case "Desktop_Links"
              With cFlds
                ._fldNames = "KeyID|IsActive|Link_Type|Link_Category|Link_Name|Link_Path|Link_Login_Name|Link_Login_Password|Link_Description|Comments|Item_Status|Link_Status|CopyNo|RecordID"
                ._fldLabels = "System Key|Record Is Active|Link Type / Category / Name|||Target Path or Enter Site URL^|Login Name / Password||Description|Comments or Notes|Item Status|Link Status|Copy No.|Record ID"
                ._fldTypes = "VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|TEXT|VARCHAR|VARCHAR|VARCHAR|VARCHAR"
                ._fldLengths = "50|10|50|50|50|100|100|200|255|0|30|255|10|255"
                ._fldFormats = "sys|sys|sys|||||pwd|||||sys|sys"
                ._fldRequired = "||x|x|x|||||||||"
                ._fldVisible = "|x|x|x|x|x|x|x|x|x||||"
                ' Item_Status comes from whether the target exists, and Link_Status turns a "No"
                ' status into the missing-item prefix. The NOTFOUNDTEXT token is a placeholder
                ' that is replaced below.
                ._fldCalcs = "|@DEFAULT(Yes)|||||||||@ITEMEXISTS([Link_Path], [Link_Type])|@IF([Item_Status] = No ! NOTFOUNDTEXT! '')||[Link_Status][Link_Name] ([Link_Type]) [CopyNo]"
                ._fldControls = "txt|chktxt|cbo|cbo-field|txt|txt-m|txt|txt-pwd|txt-m|txt-mm|txt|txt|txt|txt"
                ' Semicolons put several buttons on one field. CustomButtonClicked matches these
                ' exact texts, so a renamed button must be renamed there too.
                ._fldButtons = "|||Add Category||Choose Target;Add to List+||Show/Hide;New Pwd;Copy Pwd+||||||"
                ._fldWidths = "1|1|1.25|1.25|1.5|1|1|1|1|1|1|1|1|1"
                ._fldGroups = "||1-3|2-3|3-3||1-2|2-2||||||"
                ._fldSections = "|||||||||||||"
              End With

              ' The token is replaced after the With block, so the stored Link_Status formula
              ' holds the real prefix text.
              cFlds._fldCalcs = cFlds._fldCalcs.Replace("NOTFOUNDTEXT", NOTFOUNDTEXT)

              Dim sOptions As String = "Show Only Files/Folders|Show Only Internet Links|-|Open Mailbox|-|Verify Files/Folders"
              ' Without Outlook, both the Open Mailbox entry and the Add to List button are
              ' removed. The whole _fldButtons string is rewritten, so its slot count must still
              ' match the fourteen field names.
              If AppOutlookActive = False Then
                sOptions = "Show Only Files/Folders|Show Only Internet Links|-|Verify Files/Folders"
                cFlds._fldButtons = "|||Add Category||Choose Target||Show/Hide;New Pwd;Copy Pwd+||||||"
              End If
              cFlds._moreOptions = sOptions

            Case "Desktop_Notes"
              With cFlds
                ._fldNames = "KeyID|IsActive|Note_Name|Note_Date|Note_Memo|Note_Backcolor|Note_Forecolor|Note_Font|Note_Height|CopyNo|RecordID"
                ._fldLabels = "System Key|Record Is Active|Name / Date||Memo|Backcolor*|Forecolor*|Font Info*|Note Height*|Copy No.|Record ID"
                ._fldTypes = "VARCHAR|VARCHAR|VARCHAR|DATETIME|TEXT|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR"
                ._fldLengths = "50|4|50|0|0|30|30|100|10|10|255"
                ._fldFormats = "sys|sys||d||||||sys|sys"
                ._fldRequired = "||x|x|||||||"
                ._fldVisible = "|x|x|x|x||||||"
                ._fldCalcs = "|@DEFAULT(Yes)|||||||||[Note_Name] [Note_Date][CopyNo]"
                ._fldControls = "txt|chktxt|txt|txt|txt-mmmm|txt|txt|txt|txt|txt|txt"
                ._fldButtons = "||||||||||"
                ._fldWidths = "1|1|1|1|1|1|1|1|1|1|1"
                ._fldGroups = "||1-2|2-2|||||||"
                ._fldSections = "||||||||||"
              End With

            Case "Timekeeper"
              With cFlds
                ._fldNames = "KeyID|IsActive|Task_Category|Task_Name|Task_Date|Task_Description|Start_Time|End_Time|Total_Hours|Total_Minutes|Total_Seconds|Comments|Task_Quarter|Task_Year|Task_Year_Month|Time_Text|Date_Text|CopyNo|RecordID"
                ._fldLabels = "System Key|Record Is Active|Task Category / Name / Date|||Task Description|Start Time / End Time||Total Hours / Minutes / Seconds|||Comments|Task Quarter*|Task Year*|Task Year-Month*|Time Text|Date Text|Copy No.|Record ID"
                ._fldTypes = "VARCHAR|VARCHAR|VARCHAR|VARCHAR|DATETIME|TEXT|VARCHAR|VARCHAR|INT|INT|INT|TEXT|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR"
                ._fldLengths = "50|4|100|50|0|0|20|20|0|0|0|0|20|20|30|20|20|10|255"
                ._fldFormats = "sys|sys|||d||||n0|n0|n0|||||||sys|sys"
                ._fldRequired = "||x|x|x||||||||||||||"
                ._fldVisible = "|x|x|x|x|x|x|x|x|x|x|x|||||||"
                ' Quarter, year and year-month are derived from Task_Date each time the row is
                ' validated. FormatReportData later prints them next to the date.
                ._fldCalcs = "|@DEFAULT(Yes)|||||||||||@QUARTER([Task_Date])|@YEAR([Task_Date])|@YEAR-MONTH([Task_Date])||||[Task_Category] - [Task_Name] [Start_Time][CopyNo]"
                ._fldControls = "txt|chktxt|cbo-field|txt|txt|txt-m|txt|txt|txt-ro|txt-ro|txt-ro|txt-mm|txt|txt|txt|txt|txt|txt|txt"
                ._fldButtons = "||Add Category||||Start Timer;End Timer;Clear||||||||||||"
                ._fldWidths = "1|1|1.3|1.4|1.3|1|1|1|0.5|0.5|0.5|1|1|1|1|1|1|1|1"
                ._fldGroups = "||1-3|2-3|3-3||1-2|2-2|1-3|2-3|3-3||||||||"
                ._fldSections = "||||||||||||||||||"
              End With

            ' The two Sales tables keep their designs in gSales, which fills the same cFlds
            ' fields.
            Case "Sales_System", "Sales_Settings"
              gSales.ReadFormDesign(cFlds)

            ' After this message, execution still reaches bRes = True, so the caller sees success
            ' with empty design strings.
            Case Else
              gUtils.ShowMessage("There is no Design for " & sTableName & ".", "No Design")

          End Select

          bRes = True

        End If

      End If

    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    End Try

    Return bRes

  End Function

  ''' <summary>
  ''' Only Desktop_Links is filled here; Sales tables delegate to gSales. Controls on pnlForm are
  ''' found by their field name.
  ''' </summary>
  Friend Shared Sub FillListBoxes(ByRef cFlds As ctrlFlds)

    Dim sConn As String = gData.CurrentConnectionString
    Dim sTable As String = ""
    Dim iIndx As Integer = 0

    Try
      If cFlds IsNot Nothing Then
        sTable = cFlds._tblName

        If sTable.Length > 0 Then

          Select Case sTable

            Case TBL_SALES, TBL_SALESSETTINGS
              gSales.FillLists(cFlds)

            Case TBL_DESKTOPLINKS
              Dim ctl As Control
              ' If Link_Type exists but is not a ComboBox, the CType below throws, and the outer
              ' catch logs it.
              ctl = cFlds.pnlForm.Controls("Link_Type")

              If ctl IsNot Nothing Then

                Dim cbo As ComboBox
                cbo = CType(ctl, ComboBox)
                cbo.Items.Clear()
                ' The blank item lets the type be left unset. Because Sorted is on, the blank
                ' entry sorts ahead of the three types.
                cbo.Sorted = True

                cbo.Items.Add("")
                cbo.Items.Add("File")
                cbo.Items.Add("Folder")
                cbo.Items.Add("Internet Link")

              End If

            Case Else


          End Select

        End If

      End If

    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    End Try

  End Sub

  ''' <summary>
  ''' Updates dependent controls on the form as soon as one field changes, before any save. These
  ''' are display values only; ValidateRow recomputes the calculated fields when the row is saved.
  ''' </summary>
  Friend Shared Sub FieldValuechanged(ByRef cFlds As ctrlFlds, fldName As String, fldValue As String)

    Dim sTable As String = ""

    Try

      If cFlds IsNot Nothing Then
        sTable = cFlds._tblName

        If sTable.Length > 0 Then

          Select Case sTable

            Case TBL_ADDRESSBK
              Select Case fldName
                Case "Contact_Birthday"
                  If fldValue.Length > 0 Then
                    If IsDate(fldValue) Then
                      ' CurrentAge and NextBirthday give empty text when they cannot compute a
                      ' value. Each target control is updated only when its value is non-empty and
                      ' the control exists.
                      Dim sValue As String = gUtils.CurrentAge(fldValue)
                      Dim ctl As Control = Nothing

                      If sValue.Length > 0 Then
                        ctl = cFlds.pnlForm.Controls("Contact_Age")
                        If ctl IsNot Nothing Then
                          ' CInt throws for text that is not a whole number; the outer handler
                          ' catches and logs it.
                          ctl.Text = FormatNumber(CInt(sValue), 0)
                          ctl = Nothing
                        End If
                      End If

                      sValue = gUtils.NextBirthday(fldValue)
                      If sValue.Length > 0 Then
                        ctl = cFlds.pnlForm.Controls("Contact_Next_Birthday")
                        If ctl IsNot Nothing Then
                          ctl.Text = FormatDateTime(CDate(sValue), DateFormat.ShortDate)
                          ctl = Nothing
                        End If
                      End If

                    End If
                  End If
              End Select

            Case TBL_DESKTOPLINKS
              Select Case fldName
                Case "Link_Type"

                  ' Checks the chosen type against what the existing Link_Path really is. Nothing
                  ' happens while the path is empty.
                  If fldValue.Length > 0 Then

                    Dim ctl As Control
                    ctl = cFlds.pnlForm.Controls("Link_Path")

                    If ctl IsNot Nothing Then

                      Dim sPath As String = ctl.Text
                      If sPath.Length > 0 Then

                        'Determine the FileType
                        Dim sFileType As String = gUtils.AbbreviatedFileType(sPath)

                        Dim sType As String = ""
                        Dim sMsg As String = ""
                        Dim bOpen As Boolean = False
                        Select Case sFileType

                          Case "Internet Link"
                            If fldValue <> sFileType Then
                              sMsg = "This link is an Internet Link, not a " & fldValue & "."
                              sType = "Internet link"
                            End If


                          Case "Folder"
                            If fldValue <> sFileType Then
                              sMsg = "This link is a Folder, not a " & fldValue & "."
                              sType = "Folder"
                            End If

                          ' For a file path, a mismatch is raised only when the user picked
                          ' Internet Link or Folder. bOpen becomes True, so Add to List is enabled
                          ' only while the path is a file.
                          Case Else
                            If fldValue = "Internet Link" Or fldValue = "Folder" Then
                              sMsg = "This link is a File, not a " & fldValue & "."
                              ' Corrects the article, turning "a Internet Link" into "an Internet
                              ' Link".
                              sMsg = sMsg.Replace("a Internet", "an Internet")
                              sType = "File"
                            End If
                            bOpen = True
                        End Select

                        ' ctl is reused as the loop variable. Only the first button whose text is
                        ' exactly "Add to List" is changed.
                        For Each ctl In cFlds.pnlForm.Controls
                          If TypeOf ctl Is Button Then
                            If ctl.Text = "Add to List" Then
                              ctl.Enabled = bOpen
                              Exit For
                            End If
                          End If
                        Next

                        ' Resets Link_Type to the detected type after the warning. For example, a
                        ' folder path with "File" chosen shows "This link is a Folder, not a
                        ' File." and puts "Folder" back.
                        If sMsg.Length > 0 And sType.Length > 0 Then
                          gUtils.ShowMessage(sMsg, "Invalid Link Type")
                          ctl = cFlds.pnlForm.Controls("Link_Type")
                          ctl.Text = sType
                        End If

                      End If

                    End If

                  End If
              End Select

            Case TBL_SALES, TBL_SALESSETTINGS
              gSales.FieldValueUpdated(cFlds, fldName, fldValue)

            Case Else

          End Select

        End If

      End If

    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    End Try

  End Sub

  ''' <summary>
  ''' Dispatches menu options and field buttons by their exact text. fldName names the field whose
  ''' button was clicked. activeFilter is the form's current filter and is used only for the
  ''' birthday calendar.
  ''' </summary>
  Friend Shared Sub CustomButtonClicked(ByRef cFlds As ctrlFlds, fldName As String, btnText As String, Optional activeFilter As String = "")

    Dim sConn As String = gData.CurrentConnectionString
    Dim sTable As String = ""
    Dim iIndx As Integer = 0

    Try
      If cFlds IsNot Nothing Then
        sTable = cFlds._tblName

        If sTable.Length > 0 Then

          Select Case sTable

            Case TBL_ADDRESSBK
              If btnText = "Update Next Birthdays" Then
                If gUtils.ShowQuestion("This utility will update all 'Next Birthday' dates?", "Update Birthdays?") Then
                  Dim sName As String = "Contact_Birthday IS NOT NULL"
                  cFlds.RequestResaveAllRecords(sName)
                  ' Stores today's date under BirthdaysUpdated. PrintBirthdayCalendar compares it
                  ' with today to decide whether to offer this update again.
                  gPrefs.SaveSetting(sTable, "BirthdaysUpdated", Date.Today.ToShortDateString, False)
                End If
              ElseIf btnText = "Print Birthday Calendar" Then
                PrintBirthdayCalendar(cFlds, activeFilter)
              Else

              End If

            Case TBL_DESKTOPLINKS
              ' Verify resaves every File and Folder record. The two Show Only options reload the
              ' list filtered to one group of types.
              If btnText = "Verify Files/Folders" Then
                If gUtils.ShowQuestion("Do you want to verify that all File and Folder paths are correct?", "Verify Locations?") Then
                  Dim sName As String = "Link_Type = 'File' OR Link_Type = 'Folder'"
                  cFlds.RequestResaveAllRecords(sName)
                End If
              ElseIf btnText = "Show Only Files/Folders" Then
                Dim sName As String = "Link_Type = 'File' OR Link_Type = 'Folder'"
                cFlds.RequestReloadData(sName)

              ElseIf btnText = "Show Only Internet Links" Then
                Dim sName As String = "Link_Type = 'Internet Link'"
                cFlds.RequestReloadData(sName)

              ElseIf btnText = "Open Mailbox" Then
                ShowMailboxDialog()

              ElseIf btnText = "Add to List" Then
                ' Only a record whose Link_Type reads exactly "File" and whose path exists on disk
                ' is attached. Any other type gets a message, and a missing file is skipped
                ' silently.
                Dim ctl As Control = cFlds.pnlForm.Controls("Link_Type")

                If ctl.Text = "File" Then
                  ctl = cFlds.pnlForm.Controls("Link_Path")
                  If ctl.Text.Length > 0 Then
                    Dim sPath As String = ctl.Text
                    If File.Exists(sPath) Then
                      AddFileToMailbox(sPath)
                    End If
                  End If
                Else
                  gUtils.ShowMessage("You can only add 'File' Link Types as attachments in emails.", "Invalid Link Type")
                End If

              Else
                ' The remaining buttons act on the textbox of the field that owns the button. If
                ' that control is not a TextBox, the click is ignored.
                Dim ctl As Control = cFlds.pnlForm.Controls(fldName)

                If TypeOf ctl Is TextBox Then
                  Dim txt As TextBox
                  txt = CType(ctl, TextBox)

                  Select Case btnText

                    Case "Show/Hide"
                      ' Toggles masking: "*" means hidden. Any other state, including none,
                      ' switches to "*".
                      If CStr(txt.PasswordChar) = "*" Then
                        txt.PasswordChar = Nothing
                      Else
                        txt.PasswordChar = "*"c
                      End If

                    Case "New Pwd"
                      ' A new password is placed in the field unmasked and copied to the clipboard
                      ' at the same time.
                      Dim sPwd As String = gUtils.CreatePassword()
                      If sPwd.Length > 0 Then
                        txt.Text = sPwd
                        Clipboard.SetText(sPwd)
                        txt.PasswordChar = Nothing
                      End If

                    Case "Copy Pwd"
                      Dim sPwd As String = txt.Text

                      If sPwd.Length > 0 Then
                        Clipboard.SetText(sPwd)
                        Beep()
                        ' After copying, StartClipboardTimer is started on the form.
                        cFlds.StartClipboardTimer()
                      End If

                    Case "Choose Target"

                      ' Reads Link_Path and Link_Type from the form. The chosen path is written to
                      ' txt, the clicked field's textbox. Types other than file or folder do
                      ' nothing.
                      ctl = cFlds.pnlForm.Controls("Link_Path")
                      Dim ctlCat As Control = cFlds.pnlForm.Controls("Link_Type")
                      Dim sType As String = ctlCat.Text
                      Dim sCurPath As String = ctl.Text

                      Dim sResPath As String = ""
                      Dim sResCategory As String = ""
                      Dim sResStatus As String = ""
                      Dim sResName As String = ""

                      Select Case sType.ToLower()

                        Case "file"
                          ' A stored path that no longer exists is cleared, so the dialog does not
                          ' start at a missing location.
                          If sCurPath.Length > 0 Then
                            If File.Exists(sCurPath) = False Then
                              sCurPath = ""
                            End If
                          End If

                          sResPath = gUtils.ShowOpenDialog("Select A File", "*.*", sCurPath, False)
                          If sResPath.Length > 0 Then
                            sResCategory = "Yes"
                            sResStatus = ""
                            sResName = Path.GetFileName(sResPath)
                          End If

                        Case "folder"
                          If sCurPath.Length > 0 Then
                            If Directory.Exists(sCurPath) = False Then
                              sCurPath = ""
                            End If
                          End If

                          sResPath = gUtils.ShowOpenFolder("Select A Folder", sCurPath)
                          If sResPath.Length > 0 Then
                            sResCategory = "Yes"
                            sResStatus = ""
                            sResName = sResPath
                            ' Takes the last path segment as the name. For example,
                            ' "C:\Work\Reports\" is trimmed to "C:\Work\Reports", and the name
                            ' becomes "Reports".
                            If sResName.EndsWith("\") Then
                              sResName = sResName.TrimEnd("\"c)
                            End If
                            sResName = sResName.Substring(sResName.LastIndexOf("\") + 1)
                          End If

                        Case Else

                      End Select

                      ' A cancelled dialog returns an empty path and leaves every field unchanged.
                      ' A chosen path marks the item as found and clears Link_Status.
                      If sResPath.Length > 0 Then
                        txt.Text = sResPath

                        Dim ctl2 As Control = cFlds.pnlForm.Controls("Item_Status")
                        ctl2.Text = sResCategory
                        ctl2 = cFlds.pnlForm.Controls("Link_Status")
                        ctl2.Text = sResStatus
                        ctl2 = cFlds.pnlForm.Controls("Link_Name")
                        ctl2.Text = sResName

                        'Set Name and Category
                        ctl2 = cFlds.pnlForm.Controls("Link_Category")
                        ' The category comes from the path's extension. A folder path without a
                        ' trailing backslash has no extension, so it falls to "Work Files".
                        sResName = LinkCategoryFromPath(sResPath)
                        ctl2.Text = sResName
                      End If

                  End Select

                End If

              End If

            Case TBL_TIMEKEEPER

              Select Case btnText

                Case "Start Timer"
                  Dim sDate As String = ""
                  Dim ctl As Control = cFlds.pnlForm.Controls("Task_Date")

                  If ctl IsNot Nothing Then
                    sDate = ctl.Text
                  End If

                  ' A missing or unreadable Task_Date starts the timer against today's date
                  ' instead.
                  If sDate.Length = 0 Then
                    sDate = Date.Today.ToShortDateString
                  ElseIf Not IsDate(sDate) Then
                    sDate = Date.Today.ToShortDateString
                  End If

                  'Start the timer
                  cFlds.TimerStart(sDate)

                Case "End Timer"
                  Dim sDate As String = ""
                  Dim sStartTime As String = ""
                  Dim sEndTime As String = ""
                  Dim sDateText As String = ""
                  Dim sTimeText As String = ""
                  Dim ctl As Control = Nothing

                  ' TimerStop fills the five strings ByRef. An empty date means there was no timer
                  ' result, and nothing is updated.
                  cFlds.TimerStop(sDate, sStartTime, sEndTime, sDateText, sTimeText)
                  If sDate.Length > 0 Then

                    'Update all the fields
                    ctl = cFlds.pnlForm.Controls("Task_Date")
                    ctl.Text = sDate

                    ctl = cFlds.pnlForm.Controls("Start_Time")
                    ctl.Text = sStartTime

                    ctl = cFlds.pnlForm.Controls("End_Time")
                    ctl.Text = sEndTime

                    ctl = cFlds.pnlForm.Controls("Date_Text")
                    ctl.Text = sDateText

                    ctl = cFlds.pnlForm.Controls("Time_Text")
                    ctl.Text = sTimeText

                    'Calculate the Difference
                    Dim lSeconds As Long = DateAndTime.DateDiff(DateInterval.Second, CDate(sStartTime), CDate(sEndTime))

                    Dim iHrs As Integer = 0, iMins As Integer = 0, iSecs As Integer = 0

                    ' Splits the seconds by repeated subtraction. Tracing 3725: one pass leaves
                    ' 125 and sets 1 hour; two passes leave 5 and set 2 minutes; the result is
                    ' 1:2:5.
                    Do Until lSeconds < 3600
                      iHrs += 1
                      lSeconds -= 3600
                    Loop

                    Do Until lSeconds < 60
                      iMins += 1
                      lSeconds -= 60
                    Loop

                    iSecs = CInt(lSeconds)

                    'Add Values to the Total Controls
                    ctl = cFlds.pnlForm.Controls("Total_Hours")
                    ctl.Text = FormatNumber(iHrs, 0)

                    ctl = cFlds.pnlForm.Controls("Total_Minutes")
                    ctl.Text = FormatNumber(iMins, 0)

                    ctl = cFlds.pnlForm.Controls("Total_Seconds")
                    ctl.Text = FormatNumber(iSecs, 0)

                  End If

                Case "Clear"
                  If gUtils.ShowQuestion("Are you sure you want to clear the time entries and total time?", "Clear Fields?") Then

                    Dim ctl As Control = Nothing
                    ' Clears every time and total field. Task_Date, category, name and description
                    ' are kept.
                    Dim sFlds As String() = "Start_Time|End_Time|Total_Hours|Total_Minutes|Total_Seconds|Time_Text|Date_Text".Split("|"c)
                    For iIndx = 0 To sFlds.GetUpperBound(0)
                      ctl = cFlds.pnlForm.Controls(sFlds(iIndx))
                      ctl.Text = ""
                    Next
                    sFlds = Nothing

                  End If

                Case Else

              End Select


            Case TBL_SALES, TBL_SALESSETTINGS
              gSales.CustomButtonClick(cFlds, fldName, btnText)

            Case Else

          End Select

        End If

      End If

    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    End Try

  End Sub

  ''' <summary>
  ''' Opens the current Desktop_Links target. Returns True only when a password was copied to the
  ''' clipboard, so the caller can react to that. A folder always returns False.
  ''' </summary>
  Friend Shared Function RequestOpenLink(ByRef cFlds As ctrlFlds) As Boolean

    Dim bRes As Boolean = False
    Dim sTable As String = ""
    Dim ctl As Control = Nothing
    Dim sPath As String = ""
    Dim sType As String = ""

    Try

      If cFlds IsNot Nothing Then
        sTable = cFlds._tblName

        If sTable.Length > 0 Then

          Select Case sTable

            Case TBL_DESKTOPLINKS
              Dim sPwd As String = ""

              ctl = cFlds.pnlForm.Controls("Link_Path")
              If ctl IsNot Nothing Then

                sPath = ctl.Text
                ctl = cFlds.pnlForm.Controls("Link_Type")
                sType = ctl.Text
                If sPath.Length > 0 And sType.Length > 0 Then

                  'Determine the FileType
                  Select Case sType.ToLower()

                    Case "file"
                      bRes = False

                      ' For a file, the password is copied and the file launched only when the
                      ' file exists. Without a password the file still opens, but the function
                      ' returns False.
                      If File.Exists(sPath) Then
                        ctl = cFlds.pnlForm.Controls("Link_Login_Password")
                        If ctl IsNot Nothing Then
                          sPwd = ctl.Text
                        End If

                        If sPwd.Length > 0 Then
                          Clipboard.SetText(sPwd)
                          bRes = True
                        End If

                        gUtils.LaunchFile(sPath, 0, 0)
                      End If


                    Case "folder"
                      If Directory.Exists(sPath) Then
                        gUtils.LaunchFile(sPath, 0, 0)
                      End If
                      bRes = False

                    Case "internet link"
                      ctl = cFlds.pnlForm.Controls("Link_Login_Password")
                      If ctl IsNot Nothing Then
                        sPwd = ctl.Text
                      End If

                      If sPwd.Length > 0 Then
                        Clipboard.SetText(sPwd)
                      End If
                      ' The site is opened whether or not a password exists. The result reports
                      ' only whether one was copied.
                      gUtils.OpenWebSite(sPath)
                      bRes = sPwd.Length > 0

                    Case Else

                  End Select

                End If

              End If

            Case Else
              bRes = False

          End Select

        End If

      End If

    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    End Try

    Return bRes

  End Function

  ''' <summary>
  ''' Builds a plain-text Timekeeper report, one block per row followed by a total-time line.
  ''' fldNames, fldTypes and fldFormats are passed on to gSales only. Other tables return empty
  ''' text.
  ''' </summary>
  Friend Shared Function FormatReportData(ByRef dtTbl As DataTable, tableName As String, fldNames As String, fldTypes As String, fldFormats As String) As String

    Dim sRes As String = ""
    Dim sData As String = ""
    Dim sTaskResults As String = ""
    Dim sTmp As String = ""
    ' Labels are padded to 14 characters so the values line up. For example, "CATEGORY:" has 9
    ' characters and gets 5 spaces; the TASK NAME label is typed out to the same width.
    Dim iLen As Integer = 14
    Dim iIndx As Integer = 0

    Try

      Select Case tableName

        Case TBL_TIMEKEEPER
          With dtTbl
            For iIndx = 0 To .Rows.Count - 1
              sTaskResults = ""
              Dim sTaskDesc As String = "CATEGORY:".PadRight(iLen, " "c) & .Rows(iIndx)("Task_Category").ToString() & vbCrLf & "TASK NAME:    " & .Rows(iIndx)("Task_Name").ToString()
              ' CDate throws on an empty or invalid Task_Date. The catch logs it, and the whole
              ' report comes back as empty text.
              Dim sDateTimes As String = CDate(.Rows(iIndx)("Task_Date")).ToShortDateString() & " (" & .Rows(iIndx)("Task_Year_Month").ToString() & ", Quarter " & .Rows(iIndx)("Task_Quarter").ToString() & ")"
              sTaskDesc &= "   " & sDateTimes & vbCrLf & StrDup(70, "-")

              Dim sTime As String = "TASK STARTED:".PadRight(iLen, " "c) & .Rows(iIndx)("Start_Time").ToString() & vbCrLf & "TASK ENDED:".PadRight(iLen, " "c) & .Rows(iIndx)("End_Time").ToString() & "   >>>   Hrs:Min:Sec: " & .Rows(iIndx)("Time_Text").ToString()
              sTaskDesc &= vbCrLf & sTime

              sTmp = .Rows(iIndx)("Task_Description").ToString().Trim()
              If sTmp.Length > 0 Then
                sTaskDesc &= vbCrLf & vbCrLf & "DESCRIPTION:".PadRight(iLen, " "c) & sTmp
              End If

              sTmp = .Rows(iIndx)("Comments").ToString().Trim()
              If sTmp.Length > 0 Then
                sTaskDesc &= vbCrLf & vbCrLf & "COMMENTS:".PadRight(iLen, " "c) & sTmp
              End If

              If sTaskDesc.Length > 0 Then
                sTaskResults &= sTaskDesc & vbCrLf & vbCrLf
              Else
                sTaskResults &= vbCrLf
              End If

              sTaskResults &= vbCrLf & vbCrLf
              sData &= sTaskResults
            Next

            'Read the totals
            Dim iHrs As Integer = 0, iMins As Integer = 0, iSecs As Integer = 0
            ' Compute over a table with no rows gives DBNull. IsNumeric rejects that, so each
            ' total stays 0.
            Dim obj As Object = .Compute("SUM(Total_Hours)", "")
            If IsNumeric(obj) Then
              iHrs = CInt(obj)
            End If

            obj = .Compute("SUM(Total_Minutes)", "")
            If IsNumeric(obj) Then
              iMins = CInt(obj)
            End If

            obj = .Compute("SUM(Total_Seconds)", "")
            If IsNumeric(obj) Then
              iSecs = CInt(obj)
            End If

            ' Surplus seconds are carried into hours and then into minutes, but the summed minutes
            ' are not carried into hours. For example, 2 h, 70 min and 3725 s becomes 3 h, 72 min
            ' and 5 s.
            Do Until iSecs < 3600
              iHrs += 1
              iSecs -= 3600
            Loop

            Do Until iSecs < 60
              iMins += 1
              iSecs -= 60
            Loop

            sTaskResults = "TOTAL TIME:".PadRight(iLen, " "c) & iHrs.ToString() & " Hours, " & iMins.ToString() & " Minutes, " & iSecs.ToString() & " Seconds"

            sData &= StrDup(70, "-") & vbCrLf & sTaskResults
            sRes = sData

          End With


        Case TBL_SALES, TBL_SALESSETTINGS
          sRes = gSales.FormatReportData(dtTbl, tableName, fldNames, fldTypes, fldFormats)

        Case Else

      End Select

    Catch ex As Exception
      gLogs.WriteToLog(ex, False, "")
      sRes = ""
    End Try

    Return sRes

  End Function

  ''' <summary>
  ''' Keeps a single mailbox dialog in _dlgMail. One the user has closed is cleared and disposed so
  ''' that a fresh one is built. One that is still open is left as it is. Errors are ignored.
  ''' </summary>
  Friend Shared Sub ShowMailboxDialog()

    On Error Resume Next

    If _dlgMail IsNot Nothing Then
      If _dlgMail._isClosed Then
        _dlgMail.lstFiles.Items.Clear()
        CloseMailbox()
      End If
    End If

    If _dlgMail Is Nothing Then
      _dlgMail = New dlgMailbox
      _dlgMail.ShowMailbox()
    End If

  End Sub

  Friend Shared Sub AddFileToMailbox(filePath As String)
    On Error Resume Next
    ShowMailboxDialog()
    ' Shows the dialog first, so _dlgMail exists before the file is added.
    _dlgMail.AddFileToList(filePath)
  End Sub

  Friend Shared Sub CloseMailbox()
    On Error Resume Next
    ' Close, Dispose and reset to Nothing, so the next ShowMailboxDialog builds a new dialog.
    _dlgMail.Close()
    _dlgMail.Dispose()
    _dlgMail = Nothing
  End Sub

  ''' <summary>
  ''' Runs the shared ValidateRow first. Only the Sales tables then add their own checks; every
  ''' other table passes once ValidateRow does.
  ''' </summary>
  Friend Shared Function ValidateRowByTable(ByRef dRow As DataRow, tblName As String, fldNames As String, fldLabels As String, fldTypes As String, fldFormats As String, fldCalcs As String, fldReqs As String, Optional showMessages As Boolean = True) As Boolean

    Dim bRes As Boolean = False

    Try

      If ValidateRow(dRow, tblName, fldNames, fldLabels, fldTypes, fldFormats, fldCalcs, fldReqs, showMessages) Then

        Select Case tblName

          Case TBL_SALES, TBL_SALESSETTINGS
            bRes = gSales.ValidateRowByTable(dRow, tblName, fldNames, fldLabels, fldTypes, fldFormats, fldCalcs, fldReqs, showMessages)

          Case Else
            'Calculated Fields are now taken care of in ValidateRow
            bRes = True

        End Select

      Else
        bRes = False
      End If

    Catch ex As Exception
      gLogs.WriteToLog(ex, showMessages, "")
      bRes = False
    End Try

    Return bRes

  End Function

  ''' <summary>
  ''' Walks the field slots in order. It fills KeyID, normalizes IsActive, applies formulas with
  ''' type coercion, then checks the required flag and the type. Every array is indexed by a field's
  ''' position in fldNames, so a shorter design string throws, and the catch returns False. A failed
  ''' check uses Exit Try, which skips EndEdit and returns False.
  ''' </summary>
  Friend Shared Function ValidateRow(ByRef dRow As DataRow, tblName As String, fldNames As String, fldLabels As String, fldTypes As String, fldFormats As String, fldCalcs As String, fldReqs As String, Optional showMessages As Boolean = True) As Boolean

    Dim bRes As Boolean = False
    Dim arrNames As String() = fldNames.Split("|"c)
    Dim arrLabels As String() = fldLabels.Split("|"c)
    Dim arrTypes As String() = fldTypes.Split("|"c)
    Dim arrFmts As String() = fldFormats.Split("|"c)
    Dim arrCalcs As String() = fldCalcs.Split("|"c)
    Dim arrReqs As String() = fldReqs.Split("|"c)
    Dim iIndx As Integer = 0

    Try

      If dRow IsNot Nothing Then
        dRow.BeginEdit()

        For iIndx = 0 To arrNames.GetUpperBound(0)
          Select Case arrNames(iIndx)

            Case "KeyID"
              ' KeyID is filled only when empty. Continue For skips the required and type checks
              ' for this field.
              If dRow(arrNames(iIndx)).ToString().Length = 0 Then
                dRow(arrNames(iIndx)) = gUtils.CreateUniqueID
              End If
              Continue For

            Case "IsActive"
              Dim sVal As String = "Yes"
              ' A DBNull or empty value, or "no" in any case, becomes "No". Any other text is kept
              ' as is, so "yes" stays "yes". Because of Continue For, the @DEFAULT(Yes) slot for
              ' IsActive is never applied here.
              If Not IsNothing(dRow(arrNames(iIndx))) Then
                sVal = dRow(arrNames(iIndx)).ToString()
                If sVal.Length = 0 Or sVal.ToLower = "no" Then
                  sVal = "No"
                End If
              End If
              dRow(arrNames(iIndx)) = sVal
              Continue For

            Case Else

              If arrCalcs(iIndx).Length > 0 Then
                Dim objVal As Object
                objVal = dRow(arrNames(iIndx))

                ' Traces "@DEFAULT(Yes)" on an empty field: it becomes "@DEFAULT(YES)", then
                ' "YES)", then "YES". When the field already has a value, objVal keeps that value
                ' and it is rewritten through the type conversion below.
                If arrCalcs(iIndx).ToUpper().StartsWith("@DEFAULT(") Then
                  If dRow(arrNames(iIndx)).ToString().Length = 0 Then
                    'DEFAULT ONLY APPLIES TO NEW RECORDS
                    objVal = arrCalcs(iIndx).ToUpper()
                    objVal = objVal.Replace("@DEFAULT(", "")
                    objVal = objVal.TrimEnd(")"c)
                    objVal = objVal.Trim()
                  End If
                Else
                  ' The current value and the record's KeyID go to the evaluator, so a formula can
                  ' depend on what is stored now.
                  Dim sOldVal As String = ""
                  Dim sKeyID As String = dRow("KeyID").ToString()
                  If dRow(arrNames(iIndx)) IsNot Nothing Then
                    sOldVal = dRow(arrNames(iIndx)).ToString()
                  End If

                  objVal = CalculateFormula(dRow, arrNames, arrFmts, arrCalcs(iIndx), sOldVal, sKeyID, arrTypes(iIndx))
                End If


                ' Coerces the result to the column type. A non-numeric result becomes 0, so an
                ' empty INT result is stored as 0, and a value that fails IsDate becomes DBNull.
                Select Case arrTypes(iIndx)

                  Case gData.FLDTYPE_INT
                    If Not IsNumeric(objVal) Then
                      'Give it a ZERO as default
                      objVal = "0"
                    End If
                    dRow(arrNames(iIndx)) = CInt(objVal)

                  Case gData.FLDTYPE_BIGINT
                    If Not IsNumeric(objVal) Then

                      'Give it a ZERO as default
                      objVal = "0"
                    End If
                    dRow(arrNames(iIndx)) = CLng(objVal)

                  Case gData.FLDTYPE_NUMERIC
                    If Not IsNumeric(objVal) Then
                      'Give it a ZERO as default
                      objVal = "0"
                    End If
                    dRow(arrNames(iIndx)) = CDbl(objVal)

                  Case gData.FLDTYPE_DATE
                    If Not IsDate(objVal) Then
                      dRow(arrNames(iIndx)) = DBNull.Value
                    Else
                      dRow(arrNames(iIndx)) = CDate(objVal)
                    End If

                  Case Else
                    dRow(arrNames(iIndx)) = objVal

                End Select

              End If

          End Select

          'Now Check if it is Required
          Dim sLabel As String = arrLabels(iIndx)
          ' The label used in messages: an empty label falls back to the field name with spaces,
          ' and "A / B" is cut to "A".
          If sLabel.Length = 0 Then
            sLabel = arrNames(iIndx).Replace("_", " ")
          ElseIf sLabel.Contains(" / ") Then
            'Fix escape when the label contains a slash
            'and it should not
            sLabel = sLabel.Substring(0, sLabel.IndexOf(" / ")).Trim()
          End If

          ' Only an empty string fails the required check. A DBNull value is not reported here.
          If arrReqs(iIndx) = "x" Then
            If dRow(arrNames(iIndx)) IsNot Nothing Then
              If dRow(arrNames(iIndx)) IsNot DBNull.Value Then
                If dRow(arrNames(iIndx)).ToString().Length = 0 Then
                  Dim sMsg As String = "'" & sLabel & "' is a required field."
                  gLogs.WriteErrorLog(sMsg, "No Value", showMessages)
                  Exit Try
                End If
              End If
            End If
          End If

          ' The type check runs after coercion and reports using the raw label text.
          Select Case arrTypes(iIndx)

            Case gData.FLDTYPE_INT, gData.FLDTYPE_BIGINT, gData.FLDTYPE_NUMERIC
              If dRow(arrNames(iIndx)) IsNot Nothing Then
                If dRow(arrNames(iIndx)) IsNot DBNull.Value Then
                  If dRow(arrNames(iIndx)).ToString().Length > 0 Then
                    If Not IsNumeric(dRow(arrNames(iIndx))) Then
                      Dim sMsg As String = arrLabels(iIndx) & " is not a number."
                      gLogs.WriteErrorLog(sMsg, "Incorrect Type", showMessages)
                      Exit Try
                    End If
                  End If
                End If
              End If

            Case gData.FLDTYPE_DATE
              If dRow(arrNames(iIndx)) IsNot Nothing Then
                If dRow(arrNames(iIndx)) IsNot DBNull.Value Then
                  If dRow(arrNames(iIndx)).ToString().Length > 0 Then
                    If Not IsDate(dRow(arrNames(iIndx))) Then
                      Dim sMsg As String = arrLabels(iIndx) & " is not a date."
                      gLogs.WriteErrorLog(sMsg, "Incorrect Type", showMessages)
                      Exit Try
                    End If
                  End If
                End If
              End If

            Case Else

          End Select

        Next

        dRow.EndEdit()

        bRes = True

      End If
    Catch ex As Exception
      gLogs.WriteToLog(ex, showMessages, "")
      bRes = False
    Finally
      arrNames = Nothing
      arrLabels = Nothing
      arrTypes = Nothing
      arrFmts = Nothing
      arrReqs = Nothing
      arrCalcs = Nothing
    End Try

    Return bRes


  End Function

  ''' <summary>
  ''' Replaces bracketed field names with their formatted values from the row, then evaluates the
  ''' result. An empty formula, or one that becomes empty after replacement, gives empty text.
  ''' Exceptions are logged silently and also give empty text.
  ''' </summary>
  Friend Shared Function CalculateFormula(ByRef dRow As DataRow, ByRef flds As String(), ByRef fmts As String(), formula As String, currentValue As String, recordKeyID As String, fieldType As String) As String

    Dim sRes As String = ""

    Try

      If formula.Length > 0 Then
        formula = gCalcs.ReplaceFieldNamesWithValues(dRow, flds, fmts, formula, True, False)
        If formula.Length > 0 Then
          sRes = gCalcs.EvaluateFieldFormula(formula, currentValue, recordKeyID, fieldType)
        End If
      Else
        sRes = formula
      End If

    Catch ex As Exception
      gLogs.WriteToLog(ex, False, "")
    End Try

    Return sRes

  End Function

  ''' <summary>
  ''' Only Desktop_Links counts as a link table.
  ''' </summary>
  Friend Shared Function TableIsLink(tableName As String) As Boolean

    Dim bRes As Boolean = False

    Try

      Select Case tableName

        Case TBL_DESKTOPLINKS
          bRes = True

        Case Else
          bRes = False

      End Select

    Catch ex As Exception
      bRes = False
    End Try

    Return bRes

  End Function

  ''' <summary>
  ''' Asks which import option to use and remembers the choice. It then turns each desktop shortcut
  ''' into a Desktop_Links record and saves each one immediately. navList holds the existing record
  ''' IDs; a new ID is suffixed until it is unique and is added after saving. Returns True when at
  ''' least one record was saved.
  ''' </summary>
  Friend Shared Function ImportLinksFromDesktop(ByRef dataTbl As DataTable, navList As List(Of String), tableName As String, fldNames As String, fldTypes As String) As Boolean

    Dim bRes As Boolean = False
    Dim sConn As String = gData.CurrentConnectionString
    Dim dtTbl As DataTable = Nothing
    Dim sCategoryName As String = "Link Category"
    Dim sMsg As String = ""
    Dim bClearDesktop As Boolean = False

    'Show list
    Dim sOptions As String = "Import All Links from my Desktop|Import All Links from my Desktop AND CLEAR THE DESKTOP"

    Dim iCount As Integer = 0
    Dim iIndx As Integer = 0
    Dim iCopyNo As Integer = 0

    Try
      Dim sOldSetting As String = gPrefs.ReadSetting(tableName, "ImportFromDesktop", False)
      ' An empty selection means the list was cancelled, and nothing is imported or saved.
      Dim sSelection As String = gUtils.ShowListBox(sOptions, sOldSetting, "Choose 'Import from Desktop' Option", True)

      If sSelection.Length > 0 Then
        gPrefs.SaveSetting(tableName, "ImportFromDesktop", sSelection, False)

        'Verify if the task should clear the desktop use shortcuts
        bClearDesktop = sSelection.Contains("CLEAR THE DESKTOP")

        'Import drive links
        If gWindows.ReadShortcuts(dtTbl) Then
          For iIndx = 0 To dtTbl.Rows.Count - 1

            'ShortcutPath, TargetPath, Arguments, WorkingDirectory, Description, FullName, WindowsStyle
            Dim sShortcutPath As String = dtTbl.Rows(iIndx)("ShortcutPath").ToString()
            Dim sTargetPath As String = dtTbl.Rows(iIndx)("TargetPath").ToString()
            Dim sArguments As String = dtTbl.Rows(iIndx)("Arguments").ToString()
            Dim sWorkingPath As String = dtTbl.Rows(iIndx)("WorkingDirectory").ToString()
            Dim sDescription As String = dtTbl.Rows(iIndx)("Description").ToString()
            Dim sFullName As String = dtTbl.Rows(iIndx)("FullName").ToString()
            Dim sWindowStyle As String = dtTbl.Rows(iIndx)("WindowStyle").ToString()

            Dim sCmts As String = ""

            If sTargetPath.Length > 0 Then
              Dim sType As String = ""
              Dim sCategory As String = "Desktop"
              Dim sLower As String = sShortcutPath.ToLower()
              Dim sTravel As String = sTargetPath
              Dim sStatusText As String = NOTFOUNDTEXT
              Dim sItemExists As String = "No"

              If sLower.EndsWith(".url") Then
                sType = "Internet Link"
                sCategory = "Websites"
                sItemExists = "Yes"
                sStatusText = ""
                Dim iSkip As Integer = 0

                If sTravel.StartsWith("https://") Then
                  iSkip = 8
                ElseIf sTravel.StartsWith("http://") Then
                  iSkip = 7
                ElseIf sTravel.StartsWith("ftps://") Then
                  iSkip = 7
                ElseIf sTravel.StartsWith("ftp://") Then
                  iSkip = 6
                End If

                If iSkip > 0 Then
                  sTravel = sTravel.Substring(iSkip)
                End If

                If sTravel.StartsWith("www.") Then
                  sTravel = sTravel.Substring(4)
                End If

                If sTravel.Contains("/") Then
                  sTravel = sTravel.Substring(0, sTravel.IndexOf("/"))
                End If

              Else
                ' A target that is an existing folder is named after its last segment and is
                ' always marked as found.
                If Directory.Exists(sTargetPath) Then
                  'Yes, a folder
                  sType = "Folder"
                  sCategory = "Work Folders"
                  sStatusText = ""
                  sItemExists = "Yes"
                  sTargetPath = gUtils.CheckSeparator(sTargetPath)
                  sTravel = sTargetPath.TrimEnd("\"c)
                  sTravel = sTravel.Substring(sTravel.LastIndexOf("\") + 1).Trim()
                Else
                  ' Anything else is treated as a file. It is marked found only if it exists, and
                  ' its category comes from its extension.
                  sType = "File"
                  If File.Exists(sTargetPath) Then
                    sStatusText = ""
                    sItemExists = "Yes"
                  End If
                  sTravel = Path.GetFileName(sTargetPath)
                  sCategory = LinkCategoryFromPath(sTargetPath)
                End If

              End If

              If sTravel.Length > 0 Then
                'Add this record
                Dim drow As DataRow = dataTbl.NewRow
                drow("KeyID") = gUtils.CreateUniqueID
                drow("IsActive") = "Yes"
                drow("Link_Category") = sCategory
                drow("Link_Type") = sType
                drow("Link_Name") = sTravel
                drow("Link_Path") = sTargetPath
                drow("Link_Description") = sDescription
                drow("Link_Login_Name") = ""
                drow("Link_Login_Password") = ""
                drow("Comments") = sCmts
                drow("Item_Status") = sItemExists
                drow("Link_Status") = sStatusText

                'Add the name
                Dim sTxt As String = sStatusText & sTravel & " (" & sType & ")"
                ' This text is built the same way as the Desktop_Links RecordID calc: status
                ' prefix, name, type in brackets, then the copy number, so a second clash gives
                ' "Name (File) 2".
                Dim sName As String = sTxt
                Dim sCopyNo As String = ""
                iCopyNo = 0
                Do While navList.Contains(sTxt)
                  iCopyNo += 1
                  sCopyNo = iCopyNo.ToString
                  sTxt = sName & " " & sCopyNo
                Loop

                drow("CopyNo") = sCopyNo
                drow("RecordID") = sTxt.Trim()

                ' Each record is saved directly to the database. Only a positive result counts as
                ' imported.
                Dim iRes As Integer = gData.SaveDataRow(drow, sConn, tableName, fldNames, fldTypes, True, "", False)

                If iRes > 0 Then
                  navList.Add(sTxt)

                  'If needed delete the old link
                  iCount += 1
                  ' A shortcut is deleted only after its record was saved, and only when the
                  ' clearing option was chosen.
                  If bClearDesktop Then
                    If File.Exists(sShortcutPath) Then
                      File.Delete(sShortcutPath)
                    End If
                  End If

                End If
              End If
            End If
          Next

        End If

        bRes = iCount > 0
        If bRes Then
          sMsg = FormatNumber(iCount, 0) & " new records have been added. Filter the list by the " & sCategoryName & " field where the text = 'Desktop' to find these new records."
          If bClearDesktop Then
            sMsg &= vbCrLf & vbCrLf &
              "NOTE: The old links were also removed from your Desktop."
          End If
        Else
          sMsg = "No new records were added."
        End If

        'Post the message
        gUtils.ShowMessage(sMsg, "Import Is Done")
      Else
        'No selection
      End If

    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    Finally
      dtTbl = Nothing
    End Try

    Return bRes

  End Function

  ''' <summary>
  ''' Maps a path to a category. A trailing backslash gives "Work Folders". Otherwise the extension
  ''' is matched case-insensitively, such as "plan.DOCX" giving "Word Documents". An unknown or
  ''' missing extension gives "Work Files", and an empty path gives empty text.
  ''' </summary>
  Private Shared Function LinkCategoryFromPath(linkPath As String) As String

    Dim sCategory As String = ""

    Try

      If linkPath.Length > 0 Then
        If linkPath.EndsWith("\") Then
          sCategory = "Work Folders"
        Else
          Dim sExt As String = IO.Path.GetExtension(linkPath)
          Select Case sExt.ToLower()

            Case ".url", ".html", ".mhtml"
              sCategory = "Websites"

            Case ".exe", ".bat"
              sCategory = "Programs"

            Case ".mpg", ".mp4", ".mov", ".avi", ".wm", ".flv", ".mkv", ".webm", ".vob"
              sCategory = "Movies"

            Case ".xls", ".xlsx", ".xlsm", ".xlsb"
              sCategory = "Excel Workbooks"

            Case ".doc", ".docx", ".docm", ".dot", ".dotm", ".rtf"
              sCategory = "Word Documents"

            Case ".pdf"
              sCategory = "PDF Files"

            Case ".dbf", ".mdb", ".accdb", ".sdb", ".sqlite"
              sCategory = "Databases"

            Case ".jpg", ".gif", ".png", ".ico", ".tif", ".tiff", ".wmf", ".bmp", ".jpeg", ".jpe", ".jfif", ".heic", ".hif", ".dib"
              sCategory = "Images"

            Case ".txt", ".tsv", ".csv"
              sCategory = "Text Files"

            Case ".pps", ".ppsx", ".ppt", ".pptx", ".pptm", ".potx", ".potm", ".pot"
              sCategory = "PowerPoint Presentations"

            Case Else
              sCategory = "Work Files"

          End Select

        End If
      End If

    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    End Try

    Return sCategory

  End Function

  ''' <summary>
  ''' Tells the user what a double-click in the records list does: links open, and all other tables
  ''' edit the item.
  ''' </summary>
  Friend Shared Function RecordsListHelpText(tableName As String)

    Dim sRes As String = ""

    Try

      Select Case tableName

        Case TBL_DESKTOPLINKS
          sRes = "Double-Click to OPEN Selected Link"

        Case Else
          sRes = "Double-Click To EDIT Selected Item"

      End Select

    Catch ex As Exception
      sRes = "Double-Click To EDIT Selected Item"
    End Try

    Return sRes

  End Function

  ''' <summary>
  ''' Writes every Internet Link record, sorted by name, to a text file chosen by the user. Each
  ''' record becomes a block of lines: name, path, login if present, password if present, then a
  ''' blank line. The chosen file path is remembered for next time.
  ''' </summary>
  Friend Shared Sub ExportInternetLinks()

    Dim dtTbl As DataTable = Nothing
    Dim sConn As String = gData.CurrentConnectionString
    Dim sTable As String = TBL_DESKTOPLINKS
    Dim sFldNames As String = "KeyID|IsActive|Link_Category|Link_Type|Link_Name|Link_Path|Link_Description|Link_Login_Name|Link_Login_Password|Comments|Item_Status|Link_Status|CopyNo|RecordID"
    Dim sFldTypes As String = "VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|TEXT|VARCHAR|VARCHAR|VARCHAR|VARCHAR"
    Dim sFilePath As String = ""
    Dim sOldPath As String = gPrefs.ReadSetting(sTable, "ExportLinksToList", False)
    Dim sArray As String() = Nothing
    Dim iCount As Integer = -1
    Dim iIndx As Integer = 0

    Try

      If sConn.Length > 0 Then
        dtTbl = gData.ReadDataTable(sConn, TBL_DESKTOPLINKS, sFldNames, sFldTypes, False, "Link_Type = 'Internet Link'", "Link_Name ASC")

        If dtTbl IsNot Nothing Then
          If dtTbl.Rows.Count > 0 Then
            ' iCount starts at -1, so the first increment writes into this slot 0 instead of
            ' leaving it empty.
            ReDim sArray(0)

            sFilePath = gUtils.ShowSaveDialog("Save Internet Links Text File", "*.txt", sOldPath, "", True, "")
            If sFilePath.Length > 0 Then

              With dtTbl
                For iIndx = 0 To .Rows.Count - 1
                  'Save Normal Info
                  iCount += 1
                  ReDim Preserve sArray(iCount)
                  sArray(iCount) = .Rows(iIndx)("Link_Name").ToString()

                  iCount += 1
                  ReDim Preserve sArray(iCount)
                  sArray(iCount) = .Rows(iIndx)("Link_Path").ToString()

                  Dim sLoginName As String = .Rows(iIndx)("Link_Login_Name").ToString().Trim()
                  If sLoginName.Length > 0 Then
                    iCount += 1
                    ReDim Preserve sArray(iCount)
                    sArray(iCount) = sLoginName
                  End If

                  Dim sPwd As String = .Rows(iIndx)("Link_Login_Password").ToString().Trim()
                  If sPwd.Length > 0 Then
                    'Decrypt
                    sPwd = gPrefs.UnencryptText(sPwd)

                    iCount += 1
                    ReDim Preserve sArray(iCount)
                    sArray(iCount) = sPwd
                  End If

                  iCount += 1
                  ReDim Preserve sArray(iCount)
                  sArray(iCount) = ""
                Next

                If sArray.Length > 0 Then
                  File.WriteAllLines(sFilePath, sArray)
                  gPrefs.SaveSetting(sTable, "ExportLinksToList", sFilePath, False)
                  Beep()
                End If

              End With

            End If

          End If
        End If

      End If
    Catch ex As Exception
      gLogs.WriteToLog(ex, False, "")
    Finally
      sArray = Nothing
      dtTbl = Nothing
    End Try

  End Sub

  ''' <summary>
  ''' Prints a birthday calendar from Address_Book records that match the form's current filter.
  ''' Once a day it may offer to refresh the next-birthday dates first. The month range, title,
  ''' orientation and colours come from the dialog and are saved for next time.
  ''' </summary>
  Private Shared Sub PrintBirthdayCalendar(ByRef cFlds As ctrlFlds, filterText As String)

    Dim dtTbl As DataTable = Nothing
    Dim sConn As String = gData.CurrentConnectionString
    Dim dlg As New dlgPrintCalendar
    Dim sTitle As String = ""
    Dim sStartDate As String = ""
    Dim sEndDate As String = ""
    Dim iEndMonth As Integer = Date.Today.Month
    Dim iEndYear As Integer = Date.Today.Year
    Dim sOrientation As String = ""
    Dim arrMonths As New List(Of String)
    Dim bOneMonth As Boolean = False
    Dim dBackColor As Color = Color.LightBlue
    Dim dOtherColor As Color = Color.Gainsboro
    Dim bNewPrompt As Boolean = True
    Dim sOldDate As String = ""
    Dim sNewDate As String = ""
    Dim sCriteria As String = ""
    Dim sMsg As String = ""
    Dim iIndx As Integer = 0

    Try
      ' CalendarPrompt holds the day the prompt was last considered, so the update question
      ' appears at most once per day.
      sOldDate = gPrefs.ReadSetting(TBL_ADDRESSBK, "CalendarPrompt", False)
      If sOldDate.Length > 0 Then
        If IsDate(sOldDate) Then
          If CDate(sOldDate) = Date.Today Then
            bNewPrompt = False
          End If
        End If
      End If

      If bNewPrompt Then
        sNewDate = gPrefs.ReadSetting(TBL_ADDRESSBK, "BirthdaysUpdated", False)
        If sNewDate.Length > 0 Then
          If IsDate(sNewDate) Then
            ' The question is asked when the update has never run or last ran before today.
            If CDate(sNewDate) < Date.Today Then
              sMsg = "The last time you ran the 'Update Next Birthdays' utility was on " & CDate(sNewDate).ToShortDateString & ". "
            End If
          End If
        Else
          sMsg = "It looks like you have never run the 'Update Next Birthdays' utility. "
        End If

        If sMsg.Length > 0 Then
          sMsg &= "Consequently on or more of the 'Next Birthday' dates may not be correct.  Do you want to run the utility now, before you print the calendar?"
          If gUtils.ShowQuestion(sMsg, "Update?") Then
            sCriteria = "Contact_Birthday IS NOT NULL"
            cFlds.RequestResaveAllRecords(sCriteria)
            gPrefs.SaveSetting(TBL_ADDRESSBK, "BirthdaysUpdated", Date.Today.ToShortDateString, False)
          End If
          sMsg = ""
        End If

        gPrefs.SaveSetting(TBL_ADDRESSBK, "CalendarPrompt", Date.Today.ToShortDateString, False)
      End If

      'Read Birthdays
      sCriteria = "Next_Birthday_Month <> ''"
      If filterText.Length > 0 Then
        sCriteria = sCriteria & " AND " & filterText
      End If

      dtTbl = gData.ReadDataTable(sConn, TBL_ADDRESSBK, "", "", False, sCriteria, "Contact_Next_Birthday ASC")
      If dtTbl IsNot Nothing Then
        If dtTbl.Rows.Count > 0 Then
          ' Collects each distinct month text once, to offer in the dialog.
          For iIndx = 0 To dtTbl.Rows.Count - 1
            sNewDate = dtTbl.Rows(iIndx)("Next_Birthday_Month").ToString()
            If arrMonths.Contains(sNewDate) = False Then
              arrMonths.Add(sNewDate)
            End If
          Next

          sStartDate = gPrefs.ReadSetting(TBL_ADDRESSBK, "CalendarStartMonth", False)
          sEndDate = gPrefs.ReadSetting(TBL_ADDRESSBK, "CalendarEndMonth", False)

          If arrMonths.Count > 0 Then

            ' With a single month, that month is both the start and the end, and the table is not
            ' filtered again later.
            If arrMonths.Count = 1 Then
              sStartDate = arrMonths(0)
              sEndDate = sStartDate
              bOneMonth = True
            Else

              ' Sorts the months, then uses the saved start and end only if they are still in the
              ' list; otherwise it falls back to the first and last month.
              arrMonths.Sort()
              If sStartDate.Length = 0 Then
                sStartDate = arrMonths(0)
              Else
                If arrMonths.Contains(sStartDate) = False Then
                  sStartDate = arrMonths(0)
                End If
              End If

              If sEndDate.Length = 0 Then
                sEndDate = arrMonths(arrMonths.Count - 1)
              Else
                If arrMonths.Contains(sEndDate) = False Then
                  sEndDate = arrMonths(arrMonths.Count - 1)
                End If
              End If
            End If

          End If

          sNewDate = gPrefs.ReadSetting(TBL_ADDRESSBK, "CalendarHdrColor", False)
          If sNewDate.Length > 0 Then
            If IsNumeric(sNewDate) Then
              ' Colours are stored as ARGB integers and read back the same way. Text that is not
              ' numeric keeps the default colour.
              dBackColor = Color.FromArgb(CInt(sNewDate))
            End If
          End If

          sNewDate = gPrefs.ReadSetting(TBL_ADDRESSBK, "CalendarOtherColor", False)
          If sNewDate.Length > 0 Then
            If IsNumeric(sNewDate) Then
              dOtherColor = Color.FromArgb(CInt(sNewDate))
            End If
          End If

          sTitle = gPrefs.ReadSetting(TBL_ADDRESSBK, "CalendarTitle", False)
          If sTitle.Length = 0 Then
            sTitle = "Birthday Calendar"
          End If

          sOrientation = gPrefs.ReadSetting(TBL_ADDRESSBK, "CalendarPgOrientation", False)
          If sOrientation.Length = 0 Then
            sOrientation = "Landscape"
          End If

          ' Values returned by the dialog are saved only when it is confirmed; cancelling prints
          ' nothing.
          If dlg.ShowCalendarPrintOptions(sTitle, sStartDate, sEndDate, sOrientation, dBackColor, dOtherColor, TBL_ADDRESSBK, arrMonths) Then

            gPrefs.SaveSetting(TBL_ADDRESSBK, "CalendarTitle", sTitle, False)
            gPrefs.SaveSetting(TBL_ADDRESSBK, "CalendarPgOrientation", sOrientation, False)
            gPrefs.SaveSetting(TBL_ADDRESSBK, "CalendarStartMonth", sStartDate, False)
            gPrefs.SaveSetting(TBL_ADDRESSBK, "CalendarEndMonth", sEndDate, False)
            gPrefs.SaveSetting(TBL_ADDRESSBK, "CalendarHdrColor", dBackColor.ToArgb().ToString(), False)
            gPrefs.SaveSetting(TBL_ADDRESSBK, "CalendarOtherColor", dOtherColor.ToArgb().ToString(), False)

            If bOneMonth = False Then
              ' Compares month texts as strings, including both ends, then rebuilds the table
              ' sorted by next birthday.
              sCriteria = "Next_Birthday_Month >= '" & sStartDate & "' AND Next_Birthday_Month <= '" & sEndDate & "'"
              With dtTbl.DefaultView
                .RowFilter = sCriteria
                .Sort = "Contact_Next_Birthday ASC"
                dtTbl = .ToTable
              End With
            End If

            'Adjust the Date and Month
            sNewDate = sStartDate.Substring(0, sStartDate.IndexOf("-"))
            ' The start month text is split at its hyphen: the part before it is the year and the
            ' part after it is the month. Both are passed to the printer as the calendar's
            ' starting month, and text without a hyphen throws into the catch.
            iEndYear = CInt(sNewDate)
            sNewDate = sStartDate.Substring(sStartDate.IndexOf("-") + 1)
            iEndMonth = CInt(sNewDate)

            gPrintCalendar.PrintCalendar(dtTbl, "Contact_Next_Birthday", "Calendar_Text", sTitle, iEndMonth, iEndYear, sOrientation, dBackColor, dOtherColor, TBL_ADDRESSBK)
          End If

        Else
          sMsg = "There are no Birthdays entered in the Address Book."
        End If
      Else
        sMsg = "There are no Birthdays entered in the Address Book."
      End If

      If sMsg.Length > 0 Then
        gUtils.ShowMessage(sMsg, "No Data to Print")
      End If

    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    Finally
      dlg = Nothing
      dtTbl = Nothing
      arrMonths = Nothing
    End Try

  End Sub


End Class
