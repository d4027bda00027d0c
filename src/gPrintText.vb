''' <summary>
''' Turns plain or rich text into RTF, loads it into a print helper and opens a print preview from
''' which the text can be printed or saved as Word or PDF. PrintText is the entry point: plain text
''' has its date codes substituted and is wrapped in a temporary RichTextBox with the chosen font
''' and color, while RTF input is passed through unchanged. It then copies the font, name,
''' orientation and margins onto a new objPrintText and calls PrintRTFText, which loads the RTF into
''' its own rich text control and shows dlgPrintPreview. objPrintText keeps margins and orientation
''' both in its fields and in PrintDocument1's default page settings, and the preview's events send
''' changes back, rebuild the preview or export the text. Paging is driven by _checkPrint, which is
''' reset at BeginPrint and advanced on each PrintPage.
''' </summary>
Friend NotInheritable Class gPrintText
    Private Shared _delimPipe As String = "|"
    Private Shared _myName As String = "gPrintText."

    Friend Shared Sub PrintText(ByVal textData As String, Optional ByVal textFont As Font = Nothing, Optional ByVal textIsRTF As Boolean = False, Optional ByVal printSettings As String = "", Optional ByVal documentName As String = "", Optional ByVal pgOrientation As Integer = 0, Optional ByVal fontColor As Integer = 0)
        ' purpose Prints the text with various formatting 
        ' requires textData = String (plain text or RTF text)
        '          optional = textFont - font setup for printing, if passing plain text and not RTF (particularly if using in a div and not  using the doc writer)
        '          optional = textIsRtf - plain text or RTF
        '          pgOrientation = printing orientation
        '          fontColor = color to print the text as (only applicable when printing plain text  --  not RTF)
        Dim myPT As New objPrintText
        Dim rtfText As String = ""
        Dim fColor As Color = Color.Black

        Try
            ' Zero means no color was given and keeps black; any other value is read as ARGB, so
            ' &HFFFF0000 gives opaque red.
            If fontColor <> 0 Then fColor = Color.FromArgb(fontColor)

            If textIsRTF = False Then
                ' The control is used only to turn the plain text, font and color into RTF; it is
                ' disposed once .Rtf has been read.
                Dim mainText As New RichTextBox
                With mainText
                    .ForeColor = fColor

                    If textFont IsNot Nothing Then
                        .Font = textFont
                    Else
                        .Font = New System.Drawing.Font("Arial", 9, FontStyle.Regular)
                    End If

                    Dim updatedText As String = textData
                    ' The function returns True unless the replacement throws, so the first branch
                    ' is the usual path and the second prints the text without its date codes
                    ' replaced.
                    Dim hasUpdatedText As Boolean = UpdateRTFDocumentDatesOnly(updatedText)

                    If hasUpdatedText Then
                        .Text = updatedText
                        rtfText = .Rtf
                    Else
                        .Text = textData
                        rtfText = .Rtf
                    End If
                End With
                ' Only the Arial font made here is disposed; a font supplied by the caller stays
                ' usable for the later ExportFont assignment.
                If textFont Is Nothing Then mainText.Font.Dispose()
                mainText.Dispose()
                mainText = Nothing
            Else
                ' RTF input goes through as it is, so [[Short Date]] and [[Long Date]] codes in it
                ' are not replaced here.
                rtfText = textData
            End If

            If rtfText.Length > 0 Then
                ' textFont may be Nothing here; SaveTextToFile then falls back to its own Courier
                ' New 9 font for export.
                myPT.ExportFont = textFont
                myPT.DocumentName = documentName
                myPT.OrientationSetting = pgOrientation
                ' The original flag is passed on, so the preview can tell RTF input from plain
                ' text even though both now arrive as RTF.
                myPT.TextIsRTF = textIsRTF
                myPT.PrintSettings = printSettings
                myPT.PrintRTFText(rtfText)
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Friend Shared Function UpdateRTFDocumentDatesOnly(ByRef rtfText As String) As Boolean
        ' Purpose Updates all Dates in the text to ACTUAL Dates.
        '          (assumes the text has been filtered)
        ' Requires rtfText = String (Pass By Ref ByRef is necessary) -- it MUST be Rich Text
        ' Returns True if update was performed; False if not.

        Dim retVal As Boolean = True
        ' Both dates come from the current culture's short and long date formats for today.
        Dim shortDate As String = Format(DateTime.Today, "Short Date")
        Dim longDate As String = Format(DateTime.Today, "Long Date")

        Dim shortDCode As String = "[[Short Date]]"
        Dim longDCode As String = "[[Long Date]]"
        Try
            Dim tmpText As String = rtfText
            ' Every occurrence of each code is replaced; text without either code comes back
            ' unchanged and the function still returns True.
            If tmpText.Contains(shortDCode) Then tmpText = tmpText.Replace(shortDCode, shortDate)
            If tmpText.Contains(longDCode) Then tmpText = tmpText.Replace(longDCode, longDate)

            ' The caller's string is only overwritten after both replacements succeed, so on an
            ' exception it keeps its original text.
            rtfText = tmpText
        Catch ex As Exception
            retVal = False
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return retVal
    End Function
End Class

Friend Class objPrintText
    Dim _delimPipe As String = "|"
    Dim _myName As String = "objPrintText."

    Private _sectionKey As String = "DocWriterSettings"

    ''' <summary>
    ''' Holds the text being previewed, printed and exported; PrintPage reads from it page by page.
    ''' </summary>
    Private WithEvents _richTxtCtrl As New CtrlRTFI
    Private WithEvents PrintDocument1 As New Printing.PrintDocument
    Private WithEvents _myPreview As dlgPrintPreview = Nothing

    ' ========================== PROPERTIES ================================
    Private _checkPrint As Integer = 0
    Private _textIsRTF As Boolean = True
    Private _documentName As String = ""
    ''' <summary>
    ''' Font used when exporting to Word or PDF; PrintText overwrites it with the caller's font,
    ''' which may be Nothing.
    ''' </summary>
    Private _exportFont As New System.Drawing.Font("Courier New", 9, FontStyle.Regular) 'For Word Export
    ''' <summary>
    ''' Margin values are in hundredths of an inch, the unit of PrintDocument margins.
    ''' </summary>
    Private _rightMargin As Integer = 100
    Private _leftMargin As Integer = 100
    Private _topMargin As Integer = 100
    Private _btmMargin As Integer = 100
    Private _orientation As Integer = 0

    Private _isEditingDocument As Boolean = False

    Friend Property RichTextData() As String
        Get
            Return _richTxtCtrl.Rtf
        End Get

        Set(ByVal value As String)
            _richTxtCtrl.Rtf = value
            ' An empty value also clears the plain text so the control shows nothing.
            If value.Length = 0 Then _richTxtCtrl.Text = ""
        End Set
    End Property

    Friend ReadOnly Property RichTextAsText() As String
        Get
            Return _richTxtCtrl.Text
        End Get
    End Property

    Friend Property TextIsRTF() As Boolean
        Get
            Return _textIsRTF
        End Get
        Set(ByVal value As Boolean)
            _textIsRTF = value
        End Set
    End Property

    Friend Property DocumentName() As String
        Get
            Return _documentName
        End Get
        Set(ByVal value As String)
            _documentName = value
        End Set
    End Property

    Friend Property ExportFont() As Font
        Get
            Return _exportFont
        End Get
        Set(ByVal value As Font)
            _exportFont = value
        End Set
    End Property

    Friend Property OrientationSetting() As Integer
        Get
            Return _orientation
        End Get
        Set(ByVal value As Integer)
            ' 1 means landscape and any other value portrait; an unchanged value leaves the page
            ' settings alone.
            If value = _orientation Then Exit Property
            _orientation = value
            PrintDocument1.DefaultPageSettings.Landscape = (_orientation = 1)
        End Set
    End Property

    'Right|Left|Top|Btm
    Friend Property PrintSettings() As String
        Get
            ' The getter first refreshes the fields from the page settings, so it reports margins
            ' changed there as well.
            _leftMargin = PrintDocument1.DefaultPageSettings.Margins.Left
            _rightMargin = PrintDocument1.DefaultPageSettings.Margins.Right
            _topMargin = PrintDocument1.DefaultPageSettings.Margins.Top
            _btmMargin = PrintDocument1.DefaultPageSettings.Margins.Bottom

            Return _rightMargin.ToString & "|" & _leftMargin.ToString & "|" & _topMargin.ToString & "|" & _btmMargin.ToString
        End Get

        Set(ByVal value As String)
            ' Parts are in Right|Left|Top|Btm order: "50|60|70|80" gives right 50, left 60, top 70
            ' and bottom 80.
            Dim mySettings() As String = value.Split("|"c)
            ' With fewer than four parts nothing changes; a non-numeric part keeps its previous
            ' margin, and the page settings are rewritten from the fields.
            If mySettings.GetUpperBound(0) >= 3 Then
                If IsNumeric(mySettings(0)) Then _rightMargin = CInt(mySettings(0))
                If IsNumeric(mySettings(1)) Then _leftMargin = CInt(mySettings(1))
                If IsNumeric(mySettings(2)) Then _topMargin = CInt(mySettings(2))
                If IsNumeric(mySettings(3)) Then _btmMargin = CInt(mySettings(3))

                PrintDocument1.DefaultPageSettings.Margins.Left = _leftMargin
                PrintDocument1.DefaultPageSettings.Margins.Right = _rightMargin
                PrintDocument1.DefaultPageSettings.Margins.Top = _topMargin
                PrintDocument1.DefaultPageSettings.Margins.Bottom = _btmMargin
            End If

            mySettings = Nothing
        End Set
    End Property

    Friend ReadOnly Property MarginRight() As Integer
        Get
            Return _rightMargin
        End Get
    End Property

    Friend ReadOnly Property MarginLeft() As Integer
        Get
            Return _leftMargin
        End Get
    End Property

    Friend ReadOnly Property MarginTop() As Integer
        Get
            Return _topMargin
        End Get
    End Property

    Friend ReadOnly Property MarginBottom() As Integer
        Get
            Return _btmMargin
        End Get
    End Property

    ''' <summary>
    ''' Each instance starts with the saved margins and orientation applied to its page settings.
    ''' </summary>
    Friend Sub New()
        SetupRTFControl()
    End Sub

    Friend Sub SetupRTFControl()
        Try
            'Reads PAGE Settings
            'Margins
            'Orientation
            Dim tmpStr As String = gPrefs.ReadSetting("PageSettings", "PrintMargins", False)
            If tmpStr.Length > 0 Then
                ' The stored margins use the same Right|Left|Top|Btm order as PrintSettings; with
                ' no stored value the 100 defaults stay.
                Dim myMargins() As String = tmpStr.Split("|"c)
                _rightMargin = CInt(myMargins(0))
                _leftMargin = CInt(myMargins(1))
                _topMargin = CInt(myMargins(2))
                _btmMargin = CInt(myMargins(3))
                myMargins = Nothing
            End If

            tmpStr = gPrefs.ReadSetting("PageSettings", "Orientation", False)
            ' A missing or non-numeric orientation setting means portrait.
            _orientation = 0
            If tmpStr.Length > 0 Then
                If IsNumeric(tmpStr) Then _orientation = CInt(tmpStr)
            End If

            'Page Settings
            With PrintDocument1.DefaultPageSettings
                .Margins.Left = _leftMargin
                .Margins.Right = _rightMargin
                .Margins.Top = _topMargin
                .Margins.Bottom = _btmMargin
                .Landscape = (_orientation = 1)
            End With

            With _richTxtCtrl
                .HideSelection = False
                .Rtf = RichTextData
                .HideSelection = False

                .SelectionFont = .Font
                .SelectionColor = .ForeColor
                .WordWrap = True
                .DetectUrls = True
                .AcceptsTab = True
                .BorderStyle = BorderStyle.None
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub PrintDocument1_BeginPrint(ByVal sender As Object, ByVal e As Printing.PrintEventArgs) Handles PrintDocument1.BeginPrint
        ' Resetting here makes every print or preview pass start from the first character.
        _checkPrint = 0
    End Sub

    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        ' The value returned by Print becomes the start of the next page; more pages are requested
        ' while it is still below the text length.
        _checkPrint = _richTxtCtrl.Print(_checkPrint, _richTxtCtrl.TextLength, e)

        If _checkPrint < _richTxtCtrl.TextLength Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False
        End If
    End Sub

    Private Sub ClearPage()
        _richTxtCtrl.Clear()
        _richTxtCtrl.Modified = False
    End Sub

    Private Sub _myPreview_MarginsUpdated(ByVal pageMargins As String, ByVal pageOrient As Integer) Handles _myPreview.MarginsUpdated
        ' Errors are ignored so each step still runs, and the preview is rebuilt with the new
        ' margins and orientation.
        On Error Resume Next
        PrintSettings = pageMargins
        OrientationSetting = pageOrient
        _myPreview.Close()
        ShowPrintPreview()
    End Sub

    Friend Sub PrintRTFText(ByVal rtfText As String)
        Try
            _richTxtCtrl.Rtf = rtfText
            ShowPrintPreview()
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    Private Sub ShowPrintPreview()
        ' purpose Setups and displays the Preview dialog
        Try
            ' Orientation is applied again before every preview, since the preview may have
            ' changed it.
            PrintDocument1.DefaultPageSettings.Landscape = (_orientation = "1")
            ' Any open preview is closed first so only one dialog is tied to PrintDocument1 and
            ' its events.
            If _myPreview IsNot Nothing Then
                _myPreview.Close()
                _myPreview = Nothing
            End If
            _myPreview = New dlgPrintPreview

            With _myPreview
                .Visible = False ' must  set this to false for the preview to look correct
                .ReportType = ""
                ' Word or PDF export is set up in the preview only when the application's Word
                ' support is active.
                If gApp.AppWordActive Then
                    .ReportType = "text"
                    .ExportFont = _exportFont
                End If
                .IsRichTextDocument = TextIsRTF
                .Document = PrintDocument1
                .WindowState = FormWindowState.Maximized
                .OpenPage()
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Errors are ignored so a failed export does not end the preview.
    ''' </summary>
    Private Sub _myPreview_SaveFileAsWordOrPDF(ByVal saveAsPDF As Boolean) Handles _myPreview.SaveFileAsWordOrPDF
        On Error Resume Next
        SaveTextToFile(saveAsPDF)
    End Sub

    Private Sub SaveTextToFile(ByVal saveAsPDF As Boolean)
        Dim pgText As String = ""
        Dim pgFont As New System.Drawing.Font("Courier New", 9, FontStyle.Regular)
        Try
            ' Only the plain text is exported, so RTF formatting and colors are lost; the export
            ' font sets the look of the file.
            If _richTxtCtrl IsNot Nothing Then pgText = _richTxtCtrl.Text
            If _exportFont IsNot Nothing Then pgFont = _exportFont

            ' Empty text creates no file, and a file is opened only if the save step returned an
            ' existing path.
            If pgText.Length > 0 Then
                Dim fName As String = gUtils.SaveTextAsWordOrPDF(pgText, "", saveAsPDF, pgFont, _documentName)
                If IO.File.Exists(fName) Then gUtils.LaunchFile(fName, 0, 0)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

End Class
