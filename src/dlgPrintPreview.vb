''' <summary>
''' Turns the form's print preview into a customised dialog: it restyles the stock toolbar, adds
''' buttons for changing printer, page setup, Word/PDF export and mail actions, and reports user
''' choices through events for the caller to act on. The caller sets ReportType (and optionally the
''' settings and font properties) before calling OpenPage, because SetupInterface reads them while
''' building the toolbar and OpenPage then blocks in ShowDialog. The page settings held in
''' _pgSettings are shared across the class: SetupInterface fills their margins from saved
''' preferences, and ShowPageSettings edits them, saves them back and raises MarginsUpdated. Zoom
''' and window position are restored on open and saved again when the form closes.
''' </summary>
Friend Class dlgPrintPreview

    ''' <summary>
    ''' Used only by btnPrinter_Click to pick a printer; its PrinterSettings are copied onto
    ''' Document when the user confirms.
    ''' </summary>
    Private WithEvents dlgPrint As New PrintDialog
    Private _prtSettings As Printing.PrinterSettings = New Printing.PrinterSettings
    ''' <summary>
    ''' Margins here are filled from the "PrintMargins" preference on open and replaced by the page
    ''' setup result in ShowPageSettings.
    ''' </summary>
    Private _pgSettings As Printing.PageSettings = New Printing.PageSettings
    Private WithEvents myToolbar As ToolStrip
    Private WithEvents btnZoom As ToolStripSplitButton
    Private WithEvents btnXtra As ToolStripButton
    Private WithEvents btnClose As ToolStripButton
    Private WithEvents btnPrint As ToolStripButton
    Private WithEvents btnMailBox As New ToolStripButton
    Private WithEvents btnEmail As New ToolStripButton
    Private WithEvents btnPrinter As New ToolStripButton
    Private WithEvents btnSettings As New ToolStripButton
    Private WithEvents btnWord As New ToolStripButton
    Private WithEvents btnPDF As New ToolStripButton
    Private WithEvents myStatusStrip As New StatusStrip
    Private myPrinterNameLabel As New ToolStripStatusLabel
    Private _myName As String = "dlgPrintPreview" & "."
    Private _useMailBox As Boolean = False
    Private _isRichTextDocument As Boolean = True
    Private _reportType As String = ""
    ''' <summary>
    ''' Only stored and returned by ExportFont; defaults to 9 point Courier New.
    ''' </summary>
    Private _exportFont As Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular)
    Friend Event SendEmail(ByVal attachAsWordDoc As Boolean)
    Friend Event StoreInMailbox(ByVal attachAsWordDoc As Boolean)
    Friend Event MarginsUpdated(ByVal pageMargins As String, ByVal pageOrient As Integer)
    Friend Event SaveFileAsWordOrPDF(ByVal saveAsPDF As Boolean)

    Friend Property ExportFont As System.Drawing.Font
        Get
            Return _exportFont
        End Get
        Set(value As System.Drawing.Font)
            _exportFont = value
        End Set
    End Property
    Friend Property ReportType As String
        Get
            Return _reportType
        End Get
        Set(value As String)
            _reportType = value
        End Set
    End Property

    ''' <summary>
    ''' The getter does not reflect the setter: it re-reads the "OutlookInstalled" preference each
    ''' time and is True only when that value is exactly "1", while the setter only shows or hides
    ''' the two mail buttons.
    ''' </summary>
    Friend Property ShowEmailButton As Boolean
        Get
            Dim setting As String = gPrefs.ReadSetting("General", "OutlookInstalled", False)
            Return (setting = "1")
        End Get
        Set(value As Boolean)
            btnEmail.Visible = value
            btnMailBox.Visible = value
        End Set
    End Property
    Friend Property IsRichTextDocument As Boolean
        Get
            Return _isRichTextDocument
        End Get
        Set(value As Boolean)
            _isRichTextDocument = value
        End Set
    End Property

    ''' <summary>
    ''' The getter and setter both replace Nothing with a fresh default PrinterSettings, so callers
    ''' never receive Nothing.
    ''' </summary>
    Friend Property CurrentPrinterSettings As Printing.PrinterSettings
        Get
            If _prtSettings Is Nothing Then _prtSettings = New Printing.PrinterSettings
            Return _prtSettings
        End Get
        Set(value As Printing.PrinterSettings)
            _prtSettings = value
            If _prtSettings Is Nothing Then _prtSettings = New Printing.PrinterSettings
        End Set
    End Property
    ''' <summary>
    ''' Like CurrentPrinterSettings, assigning Nothing leaves a new default PageSettings in place.
    ''' </summary>
    Friend Property CurrentPageSettings As Printing.PageSettings
        Get
            If _pgSettings Is Nothing Then _pgSettings = New Printing.PageSettings
            Return _pgSettings
        End Get
        Set(value As Printing.PageSettings)
            _pgSettings = value
            If _pgSettings Is Nothing Then _pgSettings = New Printing.PageSettings
        End Set
    End Property

    ''' <summary>
    ''' Builds the toolbar before showing. CenterToScreen gives a fallback position, and the switch
    ''' to Manual lets gUtils.LocateMe place the window. ShowDialog does not return until the dialog
    ''' is closed, and any exception is logged rather than thrown to the caller.
    ''' </summary>
    Friend Sub OpenPage()
        Try
            SetupInterface()
            Me.CenterToScreen()
            Me.ShowInTaskbar = True
            Me.BringToFront()
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            Me.StartPosition = FormStartPosition.Manual
            gUtils.LocateMe(Me, False, "", False, False)
            Me.ShowDialog()
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Any failure, such as a missing toolbar or a malformed margin preference, jumps to the catch,
    ''' and every step after it is skipped.
    ''' </summary>
    Private Sub SetupInterface()
        Dim setting As String = ""
        Dim fontSize As Single = 10.0
        Try
            dlgPrint.ShowNetwork = True
            ' A document is guaranteed here because the status label below reads
            ' Document.PrinterSettings.
            If Me.Document Is Nothing Then Me.Document = New Printing.PrintDocument

            Me.Icon = GetIconImage("PrintPreview")
            Me.Text = "Print Preview"
            ' Sized to 90% of the primary screen, e.g. 1920x1080 gives 1728x972.
            Me.Width = (Screen.PrimaryScreen.Bounds.Width * 0.9)
            Me.Height = (Screen.PrimaryScreen.Bounds.Height * 0.9)

            Me.PrintPreviewControl.AutoZoom = True
            Me.PrintPreviewControl.Font = New Font("Arial", fontSize, FontStyle.Regular)

            ' Looked up by name. If no "ToolStrip1" control exists, myToolbar is Nothing and the
            ' next line throws into the catch.
            myToolbar = Me.Controls("ToolStrip1")
            myToolbar.Font = New System.Drawing.Font("Arial", fontSize, FontStyle.Regular)
            myToolbar.AutoSize = True

            ' Stored as "Right|Left|Top|Bottom", the same order PrintSettingMargins writes. For
            ' example "50|60|70|80" sets Right 50, Left 60, Top 70, Bottom 80. Fewer than four
            ' parts throws an index error.
            setting = gPrefs.ReadSetting("PageSettings", "PrintMargins", False)
            If setting.Length > 0 Then
                Dim values() As String = setting.Split("|")
                ' Read through the property so a Nothing field is replaced before its margins are
                ' set.
                _pgSettings = Me.CurrentPageSettings
                _pgSettings.Margins.Right = values(0)
                _pgSettings.Margins.Left = values(1)
                _pgSettings.Margins.Top = values(2)
                _pgSettings.Margins.Bottom = values(3)
            End If

            ' btnXtra is reused only to reach each stock page-layout button by name and give it an
            ' image.
            btnXtra = myToolbar.Items("onepageToolStripButton")
            btnXtra.Image = GetImage("Page1")
            btnXtra = myToolbar.Items("twopagesToolStripButton")
            btnXtra.Image = GetImage("Page2")
            btnXtra = myToolbar.Items("threepagesToolStripButton")
            btnXtra.Image = GetImage("Page3")
            btnXtra = myToolbar.Items("fourpagesToolStripButton")
            btnXtra.Image = GetImage("Page4")
            btnXtra = myToolbar.Items("sixpagesToolStripButton")
            btnXtra.Image = GetImage("Page6")

            btnClose = CType(myToolbar.Items("CloseToolStripButton"), ToolStripButton)
            btnClose.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            btnClose.TextImageRelation = TextImageRelation.ImageBeforeText
            btnClose.Image = GetImage("Close")

            btnZoom = CType(myToolbar.Items("zoomToolStripSplitButton"), ToolStripSplitButton)
            btnZoom.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            btnZoom.TextImageRelation = TextImageRelation.ImageBeforeText
            btnZoom.Image = GetImage("Zoom")

            btnPrint = CType(myToolbar.Items("PrintToolStripButton"), ToolStripButton)
            btnPrint.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            btnPrint.TextImageRelation = TextImageRelation.ImageBeforeText
            btnPrint.Image = GetImage("Printer")
            btnPrint.Text = "Print"

            btnPrinter.Name = "btnPrinter"
            btnPrinter.Text = "Change Printer"
            btnPrinter.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            btnPrinter.TextImageRelation = TextImageRelation.ImageBeforeText
            btnPrinter.Image = GetImage("Change")
            myToolbar.Items.Add(btnPrinter)

            btnSettings.Name = "btnSettings"
            btnSettings.Text = "Page Settings"
            btnSettings.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            btnSettings.TextImageRelation = TextImageRelation.ImageBeforeText
            btnSettings.Image = GetImage("Settings")
            myToolbar.Items.Add(btnSettings)

            Dim seperator1 As New ToolStripSeparator
            Dim seperator2 As New ToolStripSeparator
            Dim seperator3 As New ToolStripSeparator
            Dim seperator4 As New ToolStripSeparator
            Dim seperator5 As New ToolStripSeparator

            ' Indices 0 to 7 put Close, Change Printer, Print and Page Settings, each followed by
            ' a separator, ahead of the stock toolbar items.
            myToolbar.Items.Insert(0, btnClose)
            myToolbar.Items.Insert(1, seperator1)

            myToolbar.Items.Insert(2, btnPrinter)
            myToolbar.Items.Insert(3, seperator2)
            myToolbar.Items.Insert(4, btnPrint)
            myToolbar.Items.Insert(5, seperator3)
            myToolbar.Items.Insert(6, btnSettings)
            myToolbar.Items.Insert(7, seperator4)
            ' The last index used by the fixed block. For a "text" report, Word goes to 8, a
            ' separator to 9, PDF to 10 and a separator to 11. The mailbox block then takes 12, 13
            ' and 14.
            Dim count As Integer = 7
            ' The comparison is exact and case-sensitive, so only a ReportType of "text" set
            ' before OpenPage adds the Word and PDF buttons.
            If _reportType = "text" Then
                btnWord.Name = "btnWord"
                btnWord.Text = "Save As Word"
                btnWord.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                btnWord.TextImageRelation = TextImageRelation.ImageBeforeText
                btnWord.Image = GetImage("MSWord")
                myToolbar.Items.Add(btnWord)

                count += 1
                myToolbar.Items.Insert(count, btnWord)
                Dim seperator17 As New ToolStripSeparator
                count += 1
                myToolbar.Items.Insert(count, seperator17)

                btnPDF.Name = "btnPDF"
                btnPDF.Text = "Save As PDF"
                btnPDF.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                btnPDF.TextImageRelation = TextImageRelation.ImageBeforeText
                btnPDF.Image = GetImage("PDF")
                myToolbar.Items.Add(btnPDF)
                count += 1
                myToolbar.Items.Insert(count, btnPDF)
                Dim seperator19 As New ToolStripSeparator
                count += 1
                myToolbar.Items.Insert(count, seperator19)
            End If

            ' Evaluated from the preference, not from any earlier use of the ShowEmailButton
            ' setter.
            If ShowEmailButton = True Then
                btnMailBox.Name = "btnMailBox"
                btnMailBox.Text = "Mailbox"
                btnMailBox.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                btnMailBox.TextImageRelation = TextImageRelation.ImageBeforeText
                btnMailBox.Image = GetImage("Mailbox")
                myToolbar.Items.Add(btnMailBox)

                btnEmail.Name = "btnEmail"
                btnEmail.Text = "Send Email"
                btnEmail.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                btnEmail.TextImageRelation = TextImageRelation.ImageBeforeText
                btnEmail.Image = GetImage("Email")
                myToolbar.Items.Add(btnEmail)

                ' Without the "text" block, count is still 7, so Mailbox goes to 8, the separator
                ' to 9 and Send Email to 10.
                count += 1
                myToolbar.Items.Insert(count, btnMailBox)

                count += 1
                myToolbar.Items.Insert(count, seperator5)

                count += 1
                myToolbar.Items.Insert(count, btnEmail)

            Else
                Me.btnEmail.Visible = False
                Me.btnMailBox.Visible = False
            End If

            myPrinterNameLabel.Text = "Active Printer: " & Me.Document.PrinterSettings.PrinterName
            ' An empty preference falls back to "1", a zoom factor of 1. A non-numeric stored
            ' value leaves the zoom untouched.
            setting = gPrefs.ReadSetting("PrintPreview", "ZoomSize", False)
            If setting.Length = 0 Then setting = "1"
            If setting.Length > 0 Then
                If IsNumeric(setting) Then
                    Me.PrintPreviewControl.Zoom = CDbl(setting)
                End If
            End If

            ' The label shows the printer chosen at startup. btnPrinter_Click updates it after a
            ' change.
            myStatusStrip.Items.Add(myPrinterNameLabel)
            Controls.Add(myStatusStrip)
            myStatusStrip.Font = New System.Drawing.Font("Arial", fontSize, FontStyle.Regular)

            Me.Cursor = System.Windows.Forms.Cursors.Default
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing when the key is not in ImageList1 or conversion fails. GetHicon creates an
    ''' icon handle that Icon.FromHandle does not own, so a clone is kept before DestroyIcon frees
    ''' that handle.
    ''' </summary>
    Private Function GetIconImage(ByVal iconName As String) As System.Drawing.Icon
        Dim output As System.Drawing.Icon = Nothing
        Try
            With ImageList1
                If .Images.ContainsKey(iconName) Then
                    Dim img As System.Drawing.Image = .Images(iconName)
                    Dim bmp As System.Drawing.Bitmap = CType(img, System.Drawing.Bitmap)
                    Dim hIcon As IntPtr = bmp.GetHicon()
                    Using tmpIcon As System.Drawing.Icon = System.Drawing.Icon.FromHandle(hIcon)
                        output = CType(tmpIcon.Clone(), System.Drawing.Icon)
                    End Using
                    DestroyIcon(hIcon)
                End If
            End With
        Catch ex As Exception
            output = Nothing
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return output
    End Function

    ''' <summary>
    ''' Returns Nothing for an unknown key, so the button it is assigned to shows no image.
    ''' </summary>
    Private Function GetImage(ByVal imageName As String) As System.Drawing.Image
        Dim output As System.Drawing.Image = Nothing
        Try
            With ImageList1
                If .Images.ContainsKey(imageName) Then output = .Images(imageName)
            End With
        Catch ex As Exception
            output = Nothing
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return output
    End Function

    ''' <summary>
    ''' The dialog is limited to whole-document printing. Only an OK result copies its printer
    ''' settings onto Document and refreshes the status label. Cancel leaves the current printer in
    ''' place.
    ''' </summary>
    Private Sub btnPrinter_Click(sender As Object, e As EventArgs) Handles btnPrinter.Click
        Try
            With dlgPrint
                .AllowSelection = False
                .AllowSomePages = False
                .AllowCurrentPage = False
                Dim result As DialogResult = .ShowDialog()
                If result = Windows.Forms.DialogResult.OK Then
                    If Me.Document IsNot Nothing Then
                        Me.Document.PrinterSettings = .PrinterSettings
                        myPrinterNameLabel.Text = "Active Printer: " & Me.Document.PrinterSettings.PrinterName
                    End If
                End If
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    Private Sub btnSettings_Click(sender As Object, e As EventArgs) Handles btnSettings.Click
        ShowPageSettings()
    End Sub
    ''' <summary>
    ''' Pushes the current margins into the printer's default page margins, then opens
    ''' gUtils.ShowPageSetupDialog and keeps whatever settings it returns.
    ''' </summary>
    Private Sub ShowPageSettings()
        Try
            Dim margins As Printing.Margins = _prtSettings.DefaultPageSettings.Margins
            margins.Top = _pgSettings.Margins.Top
            margins.Bottom = _pgSettings.Margins.Bottom
            margins.Left = _pgSettings.Margins.Left
            margins.Right = _pgSettings.Margins.Right
            margins = Nothing
            _pgSettings.PaperSize = _pgSettings.PaperSize
            _pgSettings.PaperSource = _pgSettings.PaperSource
            _pgSettings.Landscape = _pgSettings.Landscape

            _pgSettings = gUtils.ShowPageSetupDialog(_pgSettings)
            ' After setup, margins and orientation are saved as preferences, and MarginsUpdated
            ' tells listeners to re-lay out the page. For example, 100 on every side in portrait
            ' raises ("100|100|100|100", 0).
            If Me.Document IsNot Nothing Then
                Dim pageMargins As String = PrintSettingMargins()
                ' An empty string means _pgSettings was Nothing, so nothing is saved or raised.
                If pageMargins.Length > 0 Then
                    gPrefs.SaveSetting("PageSettings", "PrintMargins", pageMargins, False)
                    Dim orientation As Integer = 0
                    If _pgSettings.Landscape Then orientation = 1
                    gPrefs.SaveSetting("PageSettings", "Orientation", orientation.ToString, False)
                    RaiseEvent MarginsUpdated(pageMargins, orientation)
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds the "Right|Left|Top|Bottom" string that SetupInterface parses on the next open. It
    ''' returns an empty string when there are no page settings and "50|50|50|50" when reading the
    ''' margins throws.
    ''' </summary>
    Private Function PrintSettingMargins() As String
        Dim output As String = ""
        Try
            If _pgSettings IsNot Nothing Then
                output = _pgSettings.Margins.Right.ToString & "|" &
                    _pgSettings.Margins.Left.ToString & "|" &
                    _pgSettings.Margins.Top.ToString & "|" &
                    _pgSettings.Margins.Bottom.ToString
            End If
        Catch ex As Exception
            output = "50|50|50|50"
        End Try
        Return output
    End Function

    Private Sub dlgPrintPreview_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        'save the position of the window
        On Error Resume Next
        gUtils.LocateMeSave(Me, "")
        ' Saved as text and read back by SetupInterface, which applies it only if IsNumeric
        ' accepts it.
        Dim setting As String = Me.PrintPreviewControl.Zoom.ToString
        gPrefs.SaveSetting("PrintPreview", "ZoomSize", setting, False)
    End Sub

    ''' <summary>
    ''' False selects Word. The handler of SaveFileAsWordOrPDF does the actual saving.
    ''' </summary>
    Private Sub btnWord_Click(sender As Object, e As EventArgs) Handles btnWord.Click
        On Error Resume Next
        RaiseEvent SaveFileAsWordOrPDF(False)
    End Sub

    ''' <summary>
    ''' True selects PDF in the same SaveFileAsWordOrPDF event used by the Word button.
    ''' </summary>
    Private Sub btnPDF_Click(sender As Object, e As EventArgs) Handles btnPDF.Click
        On Error Resume Next
        RaiseEvent SaveFileAsWordOrPDF(True)
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
    End Sub

End Class
