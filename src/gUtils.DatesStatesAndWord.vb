Imports System.Drawing.Imaging
Imports System.IO

Partial Friend NotInheritable Class gUtils

  Friend Shared Function GenerateMonthList() As ArrayList

    Dim monthList As ArrayList = New ArrayList()
    Dim monthCounter As Integer = 0

    Try

      'months are numbers 1 - 12, but tranlate to text name
      For monthCounter = 1 To 12
        ' The year is arbitrary, since only the month is formatted. Names follow the current
        ' culture, so they match only names produced the same way.
        Dim monthDate As Date = DateSerial(2015, monthCounter, 1)
        Dim monthName As String = Format(monthDate, "MMMM")

        monthList.Add(monthName)
      Next

    Catch ex As Exception

      monthList.Clear()
      WriteToLog(ex, True, "")

    End Try

    Return monthList

  End Function

  Friend Shared Function GenerateYearList(Optional yearRange As Integer = 10) As ArrayList

    Dim yearList As New ArrayList

    Dim thisYear As Integer = Today.Year
    Dim yearCounter As Integer = 0

    Try

      'generate list of years from 10 years back, through 10 years forward as requested
      Dim minYear As Integer = thisYear - yearRange
      Dim maxYear As Integer = thisYear + yearRange

      ' With the default range of 10, the list holds 21 years, from Y-10 through Y+10. A negative
      ' range gives an empty list.
      For yearCounter = minYear To maxYear

        yearList.Add(yearCounter)

      Next

    Catch ex As Exception

      yearList.Clear()
      WriteToLog(ex, True, "")

    End Try

    Return yearList

  End Function

  Friend Shared Function GenerateQuarterList(Optional includeQtrText As Boolean = True) As ArrayList

    Dim qtrList As New ArrayList
    Dim qtrCounter As Integer = 0

    Try

      'generate list of quarters numbers (1, 2, 3, 4)
      For qtrCounter = 1 To 4

        ' With text the entries are Strings ("Qtr 1"); without it they are Integers (1), so
        ' callers must compare against the matching type.
        If includeQtrText Then
          qtrList.Add("Qtr " & qtrCounter.ToString)
        Else
          qtrList.Add(qtrCounter)
        End If

      Next

    Catch ex As Exception

      qtrList.Clear()
      WriteToLog(ex, True, "")

    End Try

    Return qtrList

  End Function

  Friend Shared Function MonthNumberByName(ByVal monthName As String) As Integer

    ' Defaults to 1 (January) when no name matches or an error occurs.
    Dim result As Integer = 1

    Dim monthCounter As Integer = 0

    Try

      'month is number 1 - 12, but given name; find the month number that matches given name
      'months are numbers 1 - 12, but tranlate to text name
      For monthCounter = 1 To 12
        Dim monthDate As Date = DateSerial(2025, monthCounter, 1)
        Dim monthTest As String = Format(monthDate, "MMMM")

        If monthTest.ToUpper = monthName.ToUpper Then
          result = monthCounter
          Exit For
        End If

      Next

    Catch ex As Exception

      WriteToLog(ex, True, "")

    End Try

    Return result

  End Function

  Friend Shared Function MonthNameByNumber(ByVal monthNumber As Integer) As String

    Dim result As String = ""

    Try

      'month is number 1 - 12, but search for month name
      'months are numbers 1 - 12, but tranlate to text name
      Dim monthDate As Date = DateSerial(2025, monthNumber, 1)
      Dim monthTest As String = Format(monthDate, "MMMM")

      result = monthTest

    Catch ex As Exception

      WriteToLog(ex, True, "")

    End Try

    Return result

  End Function

  Friend Shared Function MonthPreviousByName(ByVal monthName As String) As String

    ' Stays "" when the given name matches no month.
    Dim result As String = ""

    Dim monthCounter As Integer = 0

    Try

      'month is number 1 - 12, but given name; find the month number that matches given name
      'months are numbers 1 - 12, but tranlate to text name
      For monthCounter = 1 To 12
        Dim monthDate As Date = DateSerial(2025, monthCounter, 1)
        Dim monthTest As String = Format(monthDate, "MMMM")

        If monthTest.ToUpper = monthName.ToUpper Then

          If monthCounter > 1 Then

            monthDate = DateSerial(2025, monthCounter - 1, 1)
            result = Format(monthDate, "MMMM")

          Else

            ' January wraps to December, formatted in the current culture.
            result = Format(DateSerial(2025, 12, 1), "MMMM")

          End If

          Exit For

        End If

      Next

    Catch ex As Exception

      WriteToLog(ex, True, "")

    End Try

    Return result

  End Function

  ''' <summary>
  ''' ByRef: the caller's string is rewritten even when the state is not found. It is trimmed,
  ''' upper-cased for a two-letter entry, and otherwise proper-cased. A null entry throws inside the
  ''' Try, is logged, and returns False.
  ''' </summary>
  Friend Shared Function IsStateInUSA(ByRef stateName As String) As Boolean

    Dim result As Boolean = False


    'build arrays of USA state names, full and abreviated, to search
    Dim stateNameFull() As String = _statesNameFull.Split("|")
    Dim stateNameShort() As String = _statesNameShort.Split("|")

    Dim stateCounter As Integer = 0

    Try

      'clean up state names to accept
      If stateName.Length > 0 Then
        ' Two passes strip mixed trailing punctuation, so "Ohio,." becomes "Ohio". The Trim comes
        ' last, so punctuation before a trailing space stays.
        stateName = stateName.TrimEnd(",")
        stateName = stateName.TrimEnd(".")
        stateName = stateName.TrimEnd(",")
        stateName = stateName.TrimEnd(".")
        stateName = stateName.Trim
      End If

      ' This length is measured after cleanup; exactly two characters is treated as an
      ' abbreviation, and any other length as a full name.
      If stateName.Length = 2 Then

        'accepting 2-digit state abbreviation
        'if state abbreviation is found, return TRUE
        If stateNameShort.Contains(stateName.ToUpper) Then
          stateName = stateName.ToUpper
          result = True
        End If

      Else

        'accepting full state name
        'if state name is found, return TRUE
        stateName = StrConv(stateName, VbStrConv.ProperCase, 0)
        If stateNameFull.Contains(stateName) Then result = True

      End If


    Catch ex As Exception

      result = False
      WriteToLog(ex, True, "")

    Finally

      stateNameFull = Nothing
      stateNameShort = Nothing

    End Try

    Return result

  End Function

  ''' <summary>
  ''' Matching ignores case in either direction, and an unknown name returns "".
  ''' </summary>
  Friend Shared Function StateNameAlternate(ByVal stateName As String, ByVal returnAbbrevState As Boolean) As String

    Dim result As String = ""


    'build arrays of USA state names, full and abreviated, to search
    Dim stateNameFull() As String = _statesNameFull.Split("|")
    Dim stateNameShort() As String = _statesNameShort.Split("|")

    Dim stateCounter As Integer = 0

    Try

      If returnAbbrevState Then

        'state is supplied as full state name; return short code
        For stateCounter = 0 To stateNameFull.GetUpperBound(0)
          If stateNameFull(stateCounter).ToLower = stateName.ToLower Then
            result = stateNameShort(stateCounter)
            Exit For
          End If

        Next

      Else

        'state is supplied as two-digit state abbreviation; translate to full state name
        For stateCounter = 0 To stateNameShort.GetUpperBound(0)
          If stateNameShort(stateCounter).ToLower = stateName.ToLower Then
            result = stateNameFull(stateCounter)
            Exit For
          End If

        Next

      End If

    Catch ex As Exception

      result = ""
      WriteToLog(ex, True, "")

    Finally

      stateNameFull = Nothing
      stateNameShort = Nothing

    End Try

    Return result

  End Function

  ''' <summary>
  ''' FLDTYPE_MEMO and any unknown type both map to SYSTEM.STRING. FLDTYPE_NUMERIC always maps to
  ''' SYSTEM.DOUBLE, so a SYSTEM.DECIMAL that is sent through both translations returns as
  ''' SYSTEM.DOUBLE.
  ''' </summary>
  Friend Shared Function TranslateCustomTypeToSystem(ByVal customFieldType As String, Optional returnFormatString As Boolean = False) As String

    Dim result As String = ""

    Try

      'translates custom data type into system field type, and often used within system forms
      'especially in TextBox CustomFormat property
      Dim sType As String = customFieldType.ToUpper

      If sType = FLDTYPE_INT Then
        'integer
        result = "SYSTEM.INT32"

        If returnFormatString Then result = "n0"

      ElseIf sType = FLDTYPE_BIGINT Then
        'integer
        result = "SYSTEM.INT64"

        If returnFormatString Then result = "n0"

      ElseIf sType = FLDTYPE_NUMERIC Then
        'numeric
        result = "SYSTEM.DOUBLE"

        If returnFormatString Then result = "n2"

      ElseIf sType = FLDTYPE_DATE Then
        'date/time
        result = "SYSTEM.DATETIME"

        If returnFormatString Then result = "d"

      ElseIf sType = FLDTYPE_IMAGE Then
        'image
        result = "SYSTEM.BYTE[]"

        If returnFormatString Then result = ""

      Else

        'assume text
        result = "SYSTEM.STRING"

        If returnFormatString Then result = ""

      End If


    Catch ex As Exception

      result = ""
      WriteToLog(ex, False, "")

    End Try

    Return result

  End Function

  Friend Shared Function WordExists() As Boolean
    Return OfficeProgramExists("winword.exe")
  End Function

  ''' <summary>
  ''' Each folder is searched recursively, and the loop stops at the first folder that holds
  ''' exeName (winword.exe, excel.exe). An exception in any folder ends the search and returns
  ''' False unless the program was already found.
  ''' </summary>
  Friend Shared Function OfficeProgramExists(ByVal exeName As String) As Boolean

    Dim result As Boolean = False

    Dim testPathsRaw As String = "C:\Users\" & Environment.UserName & "\AppData\Local\Microsoft\WindowsApps\|C:\Program Files\Microsoft Office\|C:\Program Files (x86)\Microsoft Office\"
    Dim testPaths() As String = testPathsRaw.Split("|")

    Dim counter As Integer = 0

    Try

      For counter = 0 To testPaths.GetUpperBound(0)
        Dim testPath As String = testPaths(counter)

        If Directory.Exists(testPath) Then

          Dim files() As String = Directory.GetFiles(testPath, exeName, SearchOption.AllDirectories)

          If files IsNot Nothing Then

            If files.Length > 0 Then
              result = True
            End If

            files = Nothing

          End If

        End If

        If result = True Then
          Exit For
        End If

      Next

    Catch ex As Exception

      WriteToLog(ex, False, "")

    Finally

      testPaths = Nothing

    End Try

    Return result

  End Function

  ''' <summary>
  ''' When a path is given, its extension alone picks the format, and convertToPDF only sets the
  ''' dialog's default extension. Returns "" if the dialog is cancelled or the save fails.
  ''' </summary>
  Friend Shared Function SaveTextAsWordOrPDF(ByVal textData As String, ByVal targetFilePath As String, convertToPDF As Boolean, textFont As Font, ByVal defaultFileName As String) As String

    Dim result As String = ""
    Dim rawFilePath As String = ""
    Dim fileExt As String = ".docx"

    Try

      If targetFilePath.Length > 0 Then
        fileExt = System.IO.Path.GetExtension(targetFilePath)
      Else

        If convertToPDF Then
          fileExt = ".pdf"
        End If

        targetFilePath = gUtils.ShowSaveDialog("Save Report As...",
                                               fileExt,
                                               "",
                                               defaultFileName,
                                               True,
                                               "")

      End If

      If targetFilePath.Length > 0 Then

        'save text as Word file using Office automation objects
        If gUtils.SaveTextToWord(textData, targetFilePath, textFont) Then
          result = targetFilePath
        End If

      End If

    Catch ex As Exception

      WriteToLog(ex, True, "")

    End Try

    Return result

  End Function

  Friend Shared Function SaveTextToWord(ByVal textData As String, ByVal docFilePath As String, Optional textFont As Font = Nothing) As Boolean

    ' Every failing statement is skipped silently, so success is judged by whether the save raised
    ' no error and the file exists at the end. GetObject fails when Word is not running, which
    ' leaves wrdApp as Nothing.
    On Error Resume Next

    Dim result As Boolean = False
    Dim leaveDocIntact As Boolean = False

    'NEED AN INSTANCE INTO WHICH TO PRINT TEXT DATA
    'TRY TO GET EXISTING OPEN WORD APP
    Dim wrdApp As Object = GetObject(, "word.Application")
    If wrdApp Is Nothing Then
      'NO WORD APP IS OPEN; START A NEW WORD APP INSTANCE
      wrdApp = CreateObject("word.application", "")
      ' Set only when this call started Word. That instance is quit at the end, while a Word
      ' session the user already had open is left running.
      leaveDocIntact = True
    End If

    Dim wrdDoc As Object = Nothing

    'OPEN NEW DOCUMENT
    If wrdApp IsNot Nothing Then
      wrdDoc = wrdApp.Documents.Add

      If wrdDoc IsNot Nothing Then

        'SET PAGE MARGINS
        With wrdDoc.PageSetup
          .Orientation = 0        '0 = PORTRAIT; 1 = LANDSCAPE
          ' 54 points is three quarters of an inch on every side.
          .TopMargin = 54.0       'RANGE 0 - 792 (ONE INCH IS 72 POINTS)
          .BottomMargin = 54.0    'RANGE 0 - 792 (ONE INCH IS 72 POINTS)
          .LeftMargin = 54.0      'RANGE 0 - 792 (ONE INCH IS 72 POINTS)
          .RightMargin = 54.0     'RANGE 0 - 792 (ONE INCH IS 72 POINTS)
        End With

        If textFont Is Nothing Then
          ' Used only when the caller passes no font.
          textFont = New Font("Courier New", 9, FontStyle.Regular)
        End If

        'NOW ADD TEXT AND FORMAT IT
        Dim wrdRange As Object = wrdDoc.Range(Start:=0, End:=0)
        wrdRange.Text = textData
        wrdRange.Select()
        wrdRange.Style = "No Spacing"
        wrdRange.Font.Size = textFont.Size
        wrdRange.Font.Name = textFont.Name
        wrdRange.Font.Bold = textFont.Bold

        'DON'T USE THE GENERIC SAVE AS METHOD; ALLOW THE TARGET FILENAME TO BE A VIRTUAL FILEPATH
        'this value is ignored when saving as PDF
        '16 = x11.1 & Office 365
        '15 = Office 2013/2012
        '14 = Office 2010
        '12 = Office 2007
        '11 = Office 2003
        '9 = Office 2000
        '8 = Office 97
        Dim wordVersion As Integer = 15

        'process file save as new filename as either WORD or PDF
        'NOTE: to find proper file format number, use enum Word.WdSaveFormat, property wdFormatPDF
        If docFilePath.ToLower.Contains(".doc") Then

          Err.Clear()
          wrdDoc.SaveAs2(FileName:=docFilePath,
                         FileFormat:=12,
                         LockComments:=False,
                         Password:="",
                         AddToRecentFiles:=False,
                         SaveNativePictureFormat:=False,
                         SaveFormsData:=False,
                         SaveAsAOCELetter:=False,
                         CompatibilityMode:=wordVersion)
          result = (Err.Number = 0)

          wrdDoc.Close()

        ElseIf docFilePath.ToLower.EndsWith(".pdf") Then

          Err.Clear()
          wrdDoc.SaveAs2(FileName:=docFilePath,
                         FileFormat:=17,
                         LockComments:=False,
                         Password:="",
                         AddToRecentFiles:=False,
                         SaveNativePictureFormat:=False,
                         SaveFormsData:=False,
                         SaveAsAOCELetter:=False,
                         CompatibilityMode:=wordVersion)
          result = (Err.Number = 0)

          ' A PDF export leaves the document itself unsaved, so it is closed without saving to
          ' avoid a save prompt.
          wrdDoc.Close(SaveChanges:=False)

        Else

          wrdDoc.Close(SaveChanges:=False)

        End If

      End If

    End If

    ' The save must have raised no error and the file must exist.
    result = result AndAlso System.IO.File.Exists(docFilePath)

    If wrdDoc IsNot Nothing Then
      System.Runtime.InteropServices.Marshal.ReleaseComObject(wrdDoc)
      wrdDoc = Nothing
    End If

    ' Only the instance created above is quit and released.
    If leaveDocIntact = True Then

      If wrdApp IsNot Nothing Then
        wrdApp.Quit()
        System.Runtime.InteropServices.Marshal.ReleaseComObject(wrdApp)
        'INVOKE GARBAGE COLLECTION TO RID MEMORY OF RELEASED COM OBJECT
        GC.Collect()
      End If

    End If

    Return result

  End Function

End Class
