' Hosts a main window that builds each feature panel's user control the first time its panel is
' selected, and keeps one panel visible at a time. ShowMainPage runs the startup path: it opens
' the application, checks the default database, sets the title and button states, reads the last
' panel from settings and shows it. Button clicks turn a button name into a panel name in
' _lastPanel and call ShowSelectedPanel, which builds the control if its name is missing from
' _panelsInit and then highlights the matching button. ClosePanelControls tears the controls down
' on close or restart, and closing warns about tables that callers have registered through
' OpenFormRequest as holding unsaved changes.
Imports System.ComponentModel

Friend Class fMain
    ''**************************************************************************
    ''* Program: 1-Step Desktop
    ''* Module:  fMain.vb
    ''* 
    ''* This is the Main Form for the application
    ''* 
    ''* BUTTONS
    ''*  On Screen:
    ''*   btnAbout                  - Form: fAbout
    ''*   btnClose                  - closes the application
    ''*   btnSupport                - Opens the Application Website
    ''**************************************************************************

    ''=========================================================================================================
    ''=== Common Program and Module Level variables
    ''=========================================================================================================

    Private _isLoaded As Boolean = False

    Private _myAppName As String =
        My.Application.Info.AssemblyName

    ''=== Secure Links password has been successfully validated
    ''    so do not ask for the password again this session
    Private _linkPwdOK As Boolean = False
    ''' <summary>
    ''' Set in ShowMainPage from gUtils.IsThisMyComputer; lblVersion_Click reveals the admin and
    ''' sales buttons only while it is True.
    ''' </summary>
    Private _showAdmin As Boolean = True

    ''' <summary>
    ''' Settings section under which the last shown panel is saved on close and restart, and from
    ''' which SetupInterface reads it back.
    ''' </summary>
    Private _sectionKey As String = "1StepMain"
    ''' <summary>
    ''' Filled from gData in ShowMainPage only when the default database verifies; SetSecurity puts
    ''' the file name of _currentDB in the title, and an empty value gives the no-connection suffix
    ''' instead.
    ''' </summary>
    Private _connString As String = ""
    Private _currentDB As String = ""

    ''' <summary>
    ''' Copied from gLicense in SetSecurity; ShowSelectedPanel passes it to VerifyExpiredPeriod
    ''' before it builds the utilities panel.
    ''' </summary>
    Private _isExpired As Boolean = False
    ''' <summary>
    ''' Set by btnClose_Click before Close; once it is True, fMain_ResizeEnd skips the notes
    ''' refresh.
    ''' </summary>
    Private _isClosing As Boolean = False
    ''' <summary>
    ''' True from the start of AppIsRestarting until the Finally block of ShowMainPage; while it is
    ''' set, ClosePanelControls empties the panel lists but keeps them, because ShowSelectedPanel
    ''' uses them again right after.
    ''' </summary>
    Private _isRestarting As Boolean = False

    Private _isConnected As Boolean = False

    ''' <summary>
    ''' Panel name such as "pnlNotes"; each panel's button has the same suffix with a "btn" prefix,
    ''' so ButtonClick and ShowSelectedPanel convert between the two by text replacement.
    ''' </summary>
    Private _lastPanel As String = ""
    ''' <summary>
    ''' Names of panels whose controls have been created. A name here stops ShowSelectedPanel from
    ''' building that panel again, and it lets the color, resize and close routines touch that
    ''' panel's control.
    ''' </summary>
    Private _panelsInit As New List(Of String)

    ''' <summary>
    ''' One field per feature panel, each Nothing until its panel is first selected and set back to
    ''' Nothing by ClosePanelControls.
    ''' </summary>
    Private _formAddressBk As ctrlForm = Nothing
    Private _formLabels As ctrlForm = Nothing
    Private _formLinks As ctrlForm = Nothing
    Private _formShortcuts As ctrlForm = Nothing
    Private _formSales As ctrlForm = Nothing
    Private _formSalesSettings As ctrlForm = Nothing
    Private _formTime As ctrlForm = Nothing
    Private _formNotes As ctrlNotes = Nothing

    ''' <summary>
    ''' Color of the selected panel's button; PrefBackColor also pushes it to each control that has
    ''' been created.
    ''' </summary>
    Friend _buttonColor As Color = gApp.AppDefaultBackColor
    ''' <summary>
    ''' Table names with unsaved changes, kept free of duplicates by OpenFormRequest and listed to
    ''' the user in fMain_Closing.
    ''' </summary>
    Private _openForms As New List(Of String)
    ''' <summary>
    ''' Desktop Links password once it has been entered correctly; while it equals the stored
    ''' password, btnLinks_Click does not prompt again.
    ''' </summary>
    Private _desktopLinksPwd As String = ""

    ''' <summary>
    ''' Created on demand in ShowSelectedPanel and released in ClosePanelControls.
    ''' </summary>
    Private WithEvents _cUtils As ctrlUtilities = Nothing
    Private WithEvents _cBackup As ctrlBackup = Nothing
    Private WithEvents _cCalcs As ctrlCalculators = Nothing
    Private WithEvents _cFileSearch As ctrlFileSearch = Nothing
    Private WithEvents _cOutlook As ctrlOutlook = Nothing

    ''' <summary>
    ''' Applies a new color to btnUtilities and to the controls of panels that have already been
    ''' created; panels not in _panelsInit are skipped, and assigning the current color again does
    ''' nothing. SetupInterface assigns it from gPrefs.PrefsFormBackColor each time it runs.
    ''' </summary>
    Friend WriteOnly Property PrefBackColor() As Color

        Set(value As Color)
            If value <> _buttonColor Then
                _buttonColor = value

                btnUtilities.BackColor = _buttonColor

                If _panelsInit.Contains("pnlCalculators") Then
                    If _cCalcs IsNot Nothing Then _cCalcs.SetBackgroundColor(_buttonColor)
                End If

                If _panelsInit.Contains("pnlBackup") Then
                    If _cBackup IsNot Nothing Then _cBackup.SetBackgroundColor(_buttonColor)
                End If

                If _panelsInit.Contains("pnlFileSearch") Then
                    If _cFileSearch IsNot Nothing Then _cFileSearch.SetBackgroundColor(_buttonColor)
                End If

                If _panelsInit.Contains("pnlOutlookSearch") Then
                    If _cOutlook IsNot Nothing Then _cOutlook.SetBackgroundColor(_buttonColor)
                End If

                If _panelsInit.Contains("pnlNotes") Then
                    If _formNotes IsNot Nothing Then _formNotes.SetBackgroundColor(_buttonColor)
                End If

                If _panelsInit.Contains("pnlAddressBk") Then
                    If _formAddressBk IsNot Nothing Then _formAddressBk.SetBackgroundColor(_buttonColor)
                End If

                If _panelsInit.Contains("pnlLabels") Then
                    If _formLabels IsNot Nothing Then _formLabels.SetBackgroundColor(_buttonColor)
                End If

                If _panelsInit.Contains("pnlLinks") Then
                    If _formLinks IsNot Nothing Then _formLinks.SetBackgroundColor(_buttonColor)
                End If

                If _panelsInit.Contains("pnlSales") Then
                    If _formSales IsNot Nothing Then _formSales.SetBackgroundColor(_buttonColor)
                End If

                If _panelsInit.Contains("pnlTime") Then
                    If _formTime IsNot Nothing Then _formTime.SetBackgroundColor(_buttonColor)
                End If

            End If

        End Set

    End Property


    ''' <summary>
    ''' Startup runs entirely through ShowMainPage, which AppIsRestarting also reuses.
    ''' </summary>
    Private Sub fMain_Load(sender As Object, e As EventArgs) Handles Me.Load
        ShowMainPage()

    End Sub

    ''' <summary>
    ''' Rebuilds the window in place. Saving "pnlUtilities" as the last panel first means
    ''' SetupInterface, called from ShowMainPage, reads it back, so the rebuilt window opens on the
    ''' utilities panel whatever was shown before. _isRestarting must be set before
    ''' ClosePanelControls so the panel lists survive for the rebuild.
    ''' </summary>
    Friend Sub AppIsRestarting()
        Try
            _isRestarting = True

            gPrefs.SaveSetting(_sectionKey, "LastPanel",
                     "pnlUtilities", False)

            ClosePanelControls()
            ShowMainPage()

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' The order matters. The connection fields are filled before SetSecurity writes them into the
    ''' title, and SetupInterface loads _lastPanel from settings before ShowSelectedPanel uses it.
    ''' The form stays hidden until the panel and position are set, and only then is it shown and
    ''' brought to the front.
    ''' </summary>
    Private Sub ShowMainPage()
        Dim adminVisible As Boolean = False

        Try
            Me.Hide()

            gApp.ApplicationOpen()

            _isConnected = False

            ' _isConnected becomes True only when gApp.VerifyDefaultDatabase succeeds.
            If gApp.VerifyDefaultDatabase() Then
                _connString = gData.CurrentConnectionString
                _currentDB = gData.CurrentDatabase
                _isConnected = True
            End If

            Me.DoubleBuffered = True

            Me.FormBorderStyle = FormBorderStyle.Sizable
            ' A marquee bar animates without a value, so only the speed affects what the user
            ' sees; UpdateMessage shows and hides this bar.
            With ProgressBar1
                .Style = ProgressBarStyle.Marquee
                .MarqueeAnimationSpeed = 10
                .Minimum = 1
                .Maximum = 100
            End With

            ' Decides whether lblVersion_Click may reveal the admin and sales buttons.
            _showAdmin = gUtils.IsThisMyComputer()
            SetSecurity()

            SetupInterface()

            ' Positions the form through gUtils.LocateMe; fMain_Closing calls gUtils.LocateMeSave
            ' as its counterpart.
            gUtils.LocateMe(Me, False, "", False, False)
            ShowSelectedPanel()

            ' Set before Show so that resize events raised afterwards reach the notes handling in
            ' fMain_ResizeEnd.
            _isLoaded = True

            Me.Show()
            Me.BringToFront()

            ' With a single monitor, a form that is not on the primary screen, for example one
            ' whose position was stored while a second monitor was attached, is moved onto the
            ' primary screen. With several monitors the position is left alone.
            If Screen.AllScreens.Count = 1 Then
                If Not gUtils.AmIOnThePrimaryScreen(Me) Then
                    Dim primaryScreenLocation As New Rectangle

                    gUtils.MoveToPrimaryScreen(primaryScreenLocation, Me)

                End If

            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")

        Finally
            ' Cleared even after a failure, so a later final close still releases the panel lists
            ' in ClosePanelControls.
            _isRestarting = False

        End Try

    End Sub

    ''' <summary>
    ''' Builds the window title from the license state, version and database, and chooses the
    ''' caption of btnAbout. For a trial build with version text "2.1" connected to C:\Data\desk.db,
    ''' the title is "&lt;AppTitle&gt; - 2.1 (TRIAL VERSION) - Connected To: desk.db" and the button
    ''' reads "Register". On Error Resume Next skips a failing step so the remaining title and label
    ''' updates still run. The routine ends by rerunning SetupInterface and clearing any wait
    ''' message.
    ''' </summary>
    Friend Sub SetSecurity()
        ''*******************************************************************************
        ''* This security module displays and hides certain buttons and
        ''* menu items based upon permission levels.
        ''*******************************************************************************
        On Error Resume Next

        Dim productTitle As String = ""

        _isExpired = gLicense.IsExpiredVersion
        Dim isTrialVersion As Boolean = gLicense.IsTrialVersion

        productTitle = gApp.AppTitle

        Dim myVersion As String = gUtils.VersionBuild(True)

        productTitle = $"{gApp.AppTitle} - {myVersion}"

        ' Default caption. It becomes "About" only when the build is neither a trial nor expired,
        ' and btnAbout_Click chooses its action by comparing against this exact text.
        btnAbout.Text = "Register"

        If isTrialVersion Then
            productTitle &= " (TRIAL VERSION)"

        Else
            If _isExpired Then
                productTitle &= " (TRIAL EXPIRED)"

            Else
                btnAbout.Text = "About"
            End If
        End If

        ' _currentDB is filled only when the database verified in ShowMainPage.
        If _currentDB.Length > 0 Then
            productTitle &= " - Connected To: " & IO.Path.GetFileName(_currentDB)
        Else
            productTitle &= " - NO DATABASE CONNECTION"
        End If

        Me.Text = productTitle
        lblVersion.Text = myVersion

        SetupInterface()
        UpdateMessage("")

    End Sub

    ''' <summary>
    ''' Resets interface state from settings: it hides the admin and sales buttons, applies the
    ''' saved back color, loads the last panel name, and enables the search buttons from gApp's
    ''' Office flags. ShowMainPage reaches it twice, once directly and once through SetSecurity, so
    ''' anything added here runs more than once per start.
    ''' </summary>
    Private Sub SetupInterface()
        ''*******************************************************************************
        ''* Initialize Form and Menu Options based on Database Defaults
        ''*******************************************************************************
        Dim bValue As Boolean = False
        Dim filePath As String = ""

        Try
            ' Hidden on every run; within this form, lblVersion_Click is what reveals them.
            btnAdmin.Visible = False
            btnSales.Visible = False
            PrefBackColor = gPrefs.PrefsFormBackColor

            ' ShowSelectedPanel treats an empty value as "pnlUtilities".
            _lastPanel = gPrefs.ReadSetting(_sectionKey, "LastPanel", False)

            bValue = gApp.AppOutlookActive
            btnOutlookSearch.Enabled = bValue

            ' File search is enabled when either Excel or Word is active, so Word alone is enough.
            bValue = (gApp.AppExcelActive Or
                        gApp.AppWordActive)
            btnFileSearch.Enabled = bValue

            UpdateMSOfficeSettings()

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Shows the expiry message and returns False when the flag is set, and also returns False if
    ''' showing the message throws. ShowSelectedPanel uses the result to block the utilities panel,
    ''' which then stays out of _panelsInit so the check repeats on the next selection.
    ''' </summary>
    Private Function VerifyExpiredPeriod(ByVal isExpired As Boolean) As Boolean
        ''******************************************************************************
        ''* This code turns off the functionality of the various modules in this
        ''* application when the 30-day trial period is over and a valid serial
        ''* number has not yet been entered.
        ''******************************************************************************
        Dim IsGood As Boolean = True

        Try
            If isExpired Then
                gUtils.ShowMessage($"This 30-Day Trial period has expired.{vbNewLine}{vbNewLine}Please go to {gApp.AppWebAddress} to purchase a genuine {gApp.AppTitle} License.",
                            "License Expired")
                IsGood = False
            End If

        Catch ex As Exception
            IsGood = False

        End Try

        Return IsGood

    End Function

    ''' <summary>
    ''' Reloads the notes control's data after the user finishes resizing. This happens only once
    ''' loading is complete, the close button has not been pressed, and the notes panel exists.
    ''' </summary>
    Private Sub fMain_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        On Error Resume Next

        If _isLoaded And Not _isClosing Then
            If _panelsInit.Contains("pnlNotes") Then
                If _formNotes IsNot Nothing Then
                    _formNotes.InitializeFormData()
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' An empty message restores the idle state: version label visible, wait label and progress bar
    ''' hidden, default cursor. Any other text shows the wait label with that text, the marquee bar
    ''' and the wait cursor, and returns a minimized or maximized window to Normal. The final
    ''' Refresh repaints at once so the message is visible before the caller continues.
    ''' </summary>
    Friend Sub UpdateMessage(mainMessage As String)
        On Error Resume Next

        Dim doingStuff As Boolean = (mainMessage.Length > 0)
        Dim cursorSetting As Cursor = Cursors.Default

        If doingStuff Then
            cursorSetting = Cursors.WaitCursor
        End If

        lblVersion.Visible = Not doingStuff

        With lblWait
            .Visible = doingStuff
            .Text = mainMessage
        End With

        With ProgressBar1
            .Visible = doingStuff
            .Enabled = doingStuff

            If doingStuff Then
                .Refresh()

                If Me.WindowState <> FormWindowState.Normal Then
                    Me.WindowState = FormWindowState.Normal
                End If

            End If

        End With

        Me.Cursor = cursorSetting
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Marks the close as user-requested before Close raises the Closing event.
    ''' </summary>
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        _isClosing = True
        Me.Close()

    End Sub

    ''' <summary>
    ''' When any table is registered in _openForms, this lists those names and lets the user cancel.
    ''' Entries "Table_A" and "Table_B" produce a message naming "Table A" and "Table B", with
    ''' "these forms" in place of "this form". Otherwise it tears down the panel controls, saves the
    ''' last panel and the form position, and closes the application through gApp.
    ''' </summary>
    Private Sub fMain_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        On Error Resume Next

        Dim totOpenForms As Integer = 0
        Dim msg As String = ""
        Dim plural As String = ""

        If _openForms.Count > 0 Then
            totOpenForms = _openForms.Count

            For Each openForm In _openForms
                plural &= openForm.Replace("_", " ") & vbNewLine
            Next

            msg = $"Some changes have not been saved on this form:{vbNewLine}{vbNewLine}{plural}"

            If totOpenForms > 1 Then
                msg = msg.Replace("this form", "these forms")
            End If

            msg &= $"{vbNewLine}Click 'OK' to continue closing {gApp.AppTitle} without saving these records, or click 'Cancel' to close this message and allow you to your changes."

            Dim response = MessageBox.Show(msg, "Close Without Saving?", MessageBoxButtons.OKCancel,
                                           MessageBoxIcon.Question)

            If response = DialogResult.Cancel Then
                ' Cancelling keeps the window open and skips every shutdown step below, so nothing
                ' is saved or closed.
                e.Cancel = True
                Exit Sub

            End If

        End If

        ClosePanelControls()
        Dim wbLinks As String

        ' When a Desktop Links password is stored, the saved panel becomes utilities, so the next
        ' start does not open the links panel without asking for the password. With no password
        ' stored, the links panel can be restored directly.
        If _lastPanel = "pnlLinks" Then
            wbLinks = gPrefs.ReadSetting("NetBIOS", "WinBios", False)

            If wbLinks.Length > 0 Then
                _lastPanel = "pnlUtilities"
            End If

        End If

        ' Stored under _sectionKey, where SetupInterface reads it on the next start.
        gPrefs.SaveSetting(_sectionKey, "LastPanel", _lastPanel, False)

        gUtils.LocateMeSave(Me, "")
        gApp.ApplicationClose()

    End Sub

    ''' <summary>
    ''' Builds the selected panel's control on first use, then shows only that panel and highlights
    ''' its button. Each panel is placed at (6,6) and made 12 pixels narrower and shorter than
    ''' pnlForms, so 1200 by 800 gives 1188 by 788. Its control sits at (3,3) with a fixed width of
    ''' 1000, or panel width minus 12 for notes, and a height of panel height minus 12, which is 776
    ''' here. The name is then added to _panelsInit so later selections only toggle visibility.
    ''' </summary>
    Private Sub ShowSelectedPanel()
        Dim openPanel As String = ""
        Dim panelWidth As Integer = 1000
        Dim openButton As String = ""
        Dim i As Integer = 0

        Try
            ' When _lastPanel is empty (the first start) the utilities panel is created and shown.
            If _lastPanel.Length = 0 Then _lastPanel = "pnlUtilities"

            If _lastPanel.Length > 0 Then
                ' Selecting any panel other than notes saves the open notes first, so notes edits
                ' are written whenever the user moves elsewhere.
                If _lastPanel <> "pnlNotes" Then
                    If _panelsInit.Contains("pnlNotes") Then
                        If _formNotes IsNot Nothing Then
                            _formNotes.SaveAllActiveNotes()
                        End If
                    End If
                End If

                ' Panels that are already built skip straight to the visibility step.
                If Not _panelsInit.Contains(_lastPanel) Then
                    Select Case _lastPanel
                        Case "pnlBackup"
                            ' The field is checked as well, so an existing backup control is never
                            ' replaced.
                            If _cBackup Is Nothing Then
                                _cBackup = New ctrlBackup

                                With pnlBackup
                                    .Location = New Point(6, 6)
                                    .Width = pnlForms.Width - 12
                                    .Height = pnlForms.Height - 12
                                    .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                                    .Controls.Add(_cBackup)
                                End With

                                With _cBackup
                                    .Location = New Point(3, 3)
                                    .Width = panelWidth
                                    .Height = pnlBackup.Height - 12
                                    .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
                                    .InitializeControl()
                                    .Visible = True
                                End With

                                _panelsInit.Add(_lastPanel)
                            End If

                        Case "pnlCalculators"
                            If _cCalcs Is Nothing Then
                                _cCalcs = New ctrlCalculators

                                With pnlCalculators
                                    .Location = New Point(6, 6)
                                    .Width = pnlForms.Width - 12
                                    .Height = pnlForms.Height - 12
                                    ' The calculators panel is anchored only Top and Left, so
                                    ' unlike the others it keeps its initial size when the form is
                                    ' resized.
                                    .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                                    .Controls.Add(_cCalcs)
                                End With

                                With _cCalcs
                                    .Location = New Point(3, 3)
                                    .Width = panelWidth
                                    .Height = pnlCalculators.Height - 12
                                    .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
                                    .InitializeControl()
                                    .Visible = True
                                End With

                                _panelsInit.Add(_lastPanel)
                            End If

                        Case "pnlFileSearch"
                            If _cFileSearch Is Nothing Then
                                _cFileSearch = New ctrlFileSearch

                                With pnlFileSearch
                                    .Location = New Point(6, 6)
                                    .Width = pnlForms.Width - 12
                                    .Height = pnlForms.Height - 12
                                    .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                                    .Controls.Add(_cFileSearch)
                                End With

                                With _cFileSearch
                                    .Location = New Point(3, 3)
                                    .Width = panelWidth
                                    .Height = pnlFileSearch.Height - 12
                                    .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
                                    .Initializecontrol()
                                    .Visible = True
                                End With

                                _panelsInit.Add(_lastPanel)
                            End If

                        Case "pnlOutlookSearch"
                            If _cOutlook Is Nothing Then
                                _cOutlook = New ctrlOutlook

                                With pnlOutlookSearch
                                    .Location = New Point(6, 6)
                                    .Width = pnlForms.Width - 12
                                    .Height = pnlForms.Height - 12
                                    .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                                    .Controls.Add(_cOutlook)
                                End With

                                With _cOutlook
                                    .Location = New Point(3, 3)
                                    .Width = panelWidth
                                    .Height = pnlOutlookSearch.Height - 12
                                    .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
                                    .InitializeControl()
                                    .Visible = True
                                End With

                                _panelsInit.Add(_lastPanel)
                            End If

                        Case "pnlUtilities"
                            ' When the trial has expired, the utilities control is not built and
                            ' the name is not recorded. The panel is then shown without its
                            ' control, and the expiry message appears again on each selection.
                            If VerifyExpiredPeriod(_isExpired) Then
                                If _cUtils Is Nothing Then
                                    _cUtils = New ctrlUtilities

                                    With pnlUtilities
                                        .Location = New Point(6, 6)
                                        .Width = pnlForms.Width - 12
                                        .Height = pnlForms.Height - 12
                                        .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                                        .Controls.Add(_cUtils)
                                    End With

                                    With _cUtils
                                        .Location = New Point(3, 3)
                                        .Width = panelWidth
                                        .Height = pnlUtilities.Height - 12
                                        .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
                                        .InitializeControl()
                                        .Visible = True
                                    End With
                                End If

                                ' Recorded even when _cUtils already existed, so the name is
                                ' present whenever the expiry check passed.
                                _panelsInit.Add(_lastPanel)
                            End If

                        Case "pnlAddressBk"
                            ' The table-backed panels use ctrlForm with a table name from gApp.
                            ' They rely only on the _panelsInit check to avoid being created
                            ' twice, and InitializeControl runs after the control has been added
                            ' and sized.
                            _formAddressBk = New ctrlForm

                            With pnlAddressBk
                                .Location = New Point(6, 6)
                                .Width = pnlForms.Width - 12
                                .Height = pnlForms.Height - 12
                                .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                                .Controls.Add(_formAddressBk)
                            End With

                            With _formAddressBk
                                .Top = 3
                                .Left = 3
                                .Width = panelWidth
                                .Height = pnlAddressBk.Height - 12
                                .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
                                .Visible = True
                            End With

                            _formAddressBk.InitializeControl(gApp.TBL_ADDRESSBK)
                            _panelsInit.Add(_lastPanel)

                        Case "pnlLabels"
                            _formLabels = New ctrlForm

                            With pnlLabels
                                .Location = New Point(6, 6)
                                .Width = pnlForms.Width - 12
                                .Height = pnlForms.Height - 12
                                .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                                .Controls.Add(_formLabels)
                            End With

                            With _formLabels
                                .Top = 3
                                .Left = 3
                                .Width = panelWidth
                                .Height = pnlLabels.Height - 12
                                .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
                                .Visible = True
                            End With

                            _formLabels.InitializeControl(gApp.TBL_LABELS)
                            _panelsInit.Add(_lastPanel)

                        Case "pnlLinks"
                            _formLinks = New ctrlForm

                            With pnlLinks
                                .Location = New Point(6, 6)
                                .Width = pnlForms.Width - 12
                                .Height = pnlForms.Height - 12
                                .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                                .Controls.Add(_formLinks)
                            End With

                            With _formLinks
                                .Top = 3
                                .Left = 3
                                .Width = panelWidth
                                .Height = pnlLinks.Height - 12
                                .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
                                .Visible = True
                            End With

                            _formLinks.InitializeControl(gApp.TBL_DESKTOPLINKS)
                            _panelsInit.Add(_lastPanel)

                        Case "pnlNotes"
                            ' Notes uses ctrlNotes and, unlike the other panels, is anchored on
                            ' all four sides and sized to the panel width, so it stretches with
                            ' the form. Its Name is also set explicitly.
                            _formNotes = New ctrlNotes

                            With pnlNotes
                                .Location = New Point(6, 6)
                                .Width = pnlForms.Width - 12
                                .Height = pnlForms.Height - 12
                                .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                                .Controls.Add(_formNotes)
                            End With

                            With _formNotes
                                .Name = "_formNotes"
                                .Top = 3
                                .Left = 3
                                .Width = pnlNotes.Width - 12
                                .Height = pnlNotes.Height - 12
                                .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                                .Visible = True
                            End With

                            _formNotes.InitializeControl(gApp.TBL_NOTES)
                            _panelsInit.Add(_lastPanel)

                        Case "pnlSales"
                            _formSales = New ctrlForm

                            With pnlSales
                                .Location = New Point(6, 6)
                                .Width = pnlForms.Width - 12
                                .Height = pnlForms.Height - 12
                                .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                                .Controls.Add(_formSales)
                            End With

                            With _formSales
                                .Top = 3
                                .Left = 3
                                .Width = panelWidth
                                .Height = pnlSales.Height - 12
                                .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
                                .Visible = True
                            End With

                            _formSales.InitializeControl(gApp.TBL_SALES)
                            _panelsInit.Add(_lastPanel)

                        Case "pnlSalesSettings"
                            _formSalesSettings = New ctrlForm

                            With pnlSalesSettings
                                .Location = New Point(6, 6)
                                .Width = pnlForms.Width - 12
                                .Height = pnlForms.Height - 12
                                .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                                .Controls.Add(_formSalesSettings)
                            End With

                            With _formSalesSettings
                                .Top = 3
                                .Left = 3
                                .Width = panelWidth
                                .Height = pnlSalesSettings.Height - 12
                                .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
                                .Visible = True
                            End With

                            _formSalesSettings.InitializeControl(gApp.TBL_SALESSETTINGS)
                            _panelsInit.Add(_lastPanel)

                        Case "pnlTime"
                            _formTime = New ctrlForm

                            With pnlTime
                                .Location = New Point(6, 6)
                                .Width = pnlForms.Width - 12
                                .Height = pnlForms.Height - 12
                                .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                                .Controls.Add(_formTime)
                            End With

                            With _formTime
                                .Top = 3
                                .Left = 3
                                .Width = panelWidth
                                .Height = pnlTime.Height - 12
                                .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
                                .Visible = True
                            End With

                            _formTime.InitializeControl(gApp.TBL_TIMEKEEPER)
                            _panelsInit.Add(_lastPanel)

                        ' Any other name builds nothing, and the loops below then hide every panel
                        ' and highlight no button.
                        Case Else

                    End Select

                End If

            End If

            ' "pnlTime" gives "btnTime"; this relies on each panel and its button sharing the
            ' suffix.
            openButton = _lastPanel.Replace("pnl", "btn")

            ' Only children of pnlForms whose names begin with "pnl" are toggled, so other
            ' controls there keep their visibility.
            With pnlForms
                For i = 0 To .Controls.Count - 1
                    If .Controls.Item(i).Name.StartsWith("pnl") Then
                        If .Controls.Item(i).Name = _lastPanel Then
                            .Controls.Item(i).Visible = True

                        Else
                            .Controls.Item(i).Visible = False

                        End If

                    End If

                Next

            End With

            ' The selected button takes _buttonColor, and every other "btn" child of pnlButtons is
            ' reset to white.
            With pnlButtons
                For i = 0 To .Controls.Count - 1
                    If .Controls.Item(i).Name.StartsWith("btn") Then
                        If .Controls.Item(i).Name = openButton Then
                            .Controls.Item(i).BackColor = _buttonColor

                        Else
                            .Controls.Item(i).BackColor = Color.White

                        End If

                    End If

                Next

            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Enables the Outlook search button from gApp.AppOutlookActive and calls UpdateOfficeStatus on
    ''' the file search, notes and table-backed controls that have been created; fields still
    ''' Nothing are skipped.
    ''' </summary>
    Friend Sub UpdateMSOfficeSettings()
        Dim i As Integer = 0

        Try
            btnOutlookSearch.Enabled = gApp.AppOutlookActive

            If _cFileSearch IsNot Nothing Then _cFileSearch.UpdateOfficeStatus()

            If _formAddressBk IsNot Nothing Then _formAddressBk.UpdateOfficeStatus()
            If _formLabels IsNot Nothing Then _formLabels.UpdateOfficeStatus()
            If _formLinks IsNot Nothing Then _formLinks.UpdateOfficeStatus()
            If _formSales IsNot Nothing Then _formSales.UpdateOfficeStatus()
            If _formTime IsNot Nothing Then _formTime.UpdateOfficeStatus()
            If _formNotes IsNot Nothing Then _formNotes.UpdateOfficeStatus()

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Closes the mail dialog held by gApp. Then, for each created control, it calls CloseControl,
    ''' removes the control from its panel and clears its field, saving the notes first. Because the
    ''' fields and _panelsInit end up empty, the next ShowSelectedPanel builds fresh controls.
    ''' During a restart the lists are only emptied, because ShowMainPage uses them again; otherwise
    ''' they are released.
    ''' </summary>
    Private Sub ClosePanelControls()
        On Error Resume Next

        ' Closing the dialog here and clearing gApp's reference means no mail dialog stays open
        ' once the panels are gone.
        If gApp._dlgMail IsNot Nothing Then
            gApp._dlgMail.Close()
            gApp._dlgMail = Nothing
        End If

        If _panelsInit.Contains("pnlUtilities") Then
            If _cUtils IsNot Nothing Then
                _cUtils.CloseControl()
                pnlUtilities.Controls.Remove(_cUtils)
                _cUtils = Nothing
            End If
        End If

        If _panelsInit.Contains("pnlCalculators") Then
            If _cCalcs IsNot Nothing Then
                _cCalcs.CloseControl()
                pnlCalculators.Controls.Remove(_cCalcs)
                _cCalcs = Nothing
            End If
        End If

        If _panelsInit.Contains("pnlBackup") Then
            If _cBackup IsNot Nothing Then
                _cBackup.CloseControl()
                pnlBackup.Controls.Remove(_cBackup)
                _cBackup = Nothing
            End If
        End If

        If _panelsInit.Contains("pnlFileSearch") Then
            If _cFileSearch IsNot Nothing Then
                _cFileSearch.CloseControl()
                pnlFileSearch.Controls.Remove(_cFileSearch)
                _cFileSearch = Nothing
            End If
        End If

        If _panelsInit.Contains("pnlOutlookSearch") Then
            If _cOutlook IsNot Nothing Then
                _cOutlook.CloseControl()
                pnlOutlookSearch.Controls.Remove(_cOutlook)
                _cOutlook = Nothing
            End If
        End If

        If _panelsInit.Contains("pnlAddressBk") Then
            If _formAddressBk IsNot Nothing Then
                _formAddressBk.CloseControl()
                pnlAddressBk.Controls.Remove(_formAddressBk)
                _formAddressBk = Nothing
            End If
        End If

        If _panelsInit.Contains("pnlLabels") Then
            If _formLabels IsNot Nothing Then
                _formLabels.CloseControl()
                pnlLabels.Controls.Remove(_formLabels)
                _formLabels = Nothing
            End If
        End If

        If _panelsInit.Contains("pnlLinks") Then
            If _formLinks IsNot Nothing Then
                _formLinks.CloseControl()
                pnlLinks.Controls.Remove(_formLinks)
                _formLinks = Nothing
            End If
        End If

        If _panelsInit.Contains("pnlNotes") Then
            If _formNotes IsNot Nothing Then
                ' Saved before CloseControl so pending notes are written while the control is
                ' still intact.
                _formNotes.SaveAllActiveNotes()
                _formNotes.CloseControl()
                pnlNotes.Controls.Remove(_formNotes)
                _formNotes = Nothing
            End If
        End If

        If _panelsInit.Contains("pnlSales") Then
            If _formSales IsNot Nothing Then
                _formSales.CloseControl()
                pnlSales.Controls.Remove(_formSales)
                _formSales = Nothing
            End If
        End If

        If _panelsInit.Contains("pnlSalesSettings") Then
            If _formSalesSettings IsNot Nothing Then
                _formSalesSettings.CloseControl()
                pnlSalesSettings.Controls.Remove(_formSalesSettings)
                _formSalesSettings = Nothing
            End If
        End If

        If _panelsInit.Contains("pnlTime") Then
            If _formTime IsNot Nothing Then
                _formTime.CloseControl()
                pnlTime.Controls.Remove(_formTime)
                _formTime = Nothing
            End If
        End If

        ' Emptied so the removed controls no longer count as built.
        _panelsInit.Clear()
        _openForms.Clear()

        If Not _isRestarting Then
            _panelsInit = Nothing
            _openForms = Nothing
        End If

    End Sub


    ''' <summary>
    ''' Callers register a table as having unsaved changes with removeMsg False and unregister it
    ''' with True. Adding a name already present, or removing one that is absent, does nothing, so
    ''' each table appears at most once in the closing warning.
    ''' </summary>
    Friend Sub OpenFormRequest(tblName As String, removeMsg As Boolean)
        On Error Resume Next

        If removeMsg Then
            If _openForms.Contains(tblName) Then
                _openForms.Remove(tblName)
            End If
        Else
            If Not _openForms.Contains(tblName) Then
                _openForms.Add(tblName)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Toggles btnAdmin and btnSales together, using the opposite of btnAdmin's current visibility.
    ''' This works only when _showAdmin is True; otherwise both stay hidden.
    ''' </summary>
    Private Sub lblVersion_Click(sender As Object, e As EventArgs) Handles lblVersion.Click
        On Error Resume Next

        Dim adminVisible As Boolean = True

        If _showAdmin Then
            If btnAdmin.Visible Then
                adminVisible = False
            End If
        Else
            adminVisible = False
        End If
        btnAdmin.Visible = adminVisible
        btnSales.Visible = adminVisible

    End Sub

    ''' <summary>
    ''' The caption set by SetSecurity selects the action. "Register" runs license registration and
    ''' then SetSecurity again, so the title and caption reflect the new license; any other caption
    ''' shows the about information.
    ''' </summary>
    Private Sub btnAbout_Click(sender As Object, e As EventArgs) Handles btnAbout.Click
        On Error Resume Next

        If btnAbout.Text = "Register" Then
            gLicense.RegisterLicense()
            SetSecurity()

        Else
            gApp.ShowAboutInfo()

        End If

    End Sub

    ''' <summary>
    ''' Also handles clicks on picLogo; both open gApp.AppWebAddress.
    ''' </summary>
    Private Sub btnSupport_Click(sender As Object, e As EventArgs) Handles btnSupport.Click, picLogo.Click
        On Error Resume Next

        gUtils.OpenWebSite(gApp.AppWebAddress)

    End Sub

    Private Sub btnAdmin_Click(sender As Object, e As EventArgs) Handles btnAdmin.Click
        On Error Resume Next

        gAdmin.ShowAdminList()

    End Sub

    ''' <summary>
    ''' btnSales is not among ButtonClick's handled buttons, so it sets its panel name directly;
    ''' ShowSalesSettings does the same for the sales settings panel.
    ''' </summary>
    Private Sub btnSales_Click(sender As Object, e As EventArgs) Handles btnSales.Click
        On Error Resume Next

        _lastPanel = "pnlSales"
        ShowSelectedPanel()

    End Sub

    Friend Sub ShowSalesSettings()
        On Error Resume Next

        _lastPanel = "pnlSalesSettings"
        ShowSelectedPanel()

    End Sub

    ''' <summary>
    ''' Shared handler for the plain panel buttons: the button name becomes the panel name, so
    ''' "btnNotes" gives "pnlNotes". btnLinks and btnSales have their own handlers and are not
    ''' listed.
    ''' </summary>
    Private Sub ButtonClick(sender As Object, e As EventArgs) Handles btnBackup.Click,
                                      btnCalculators.Click, btnFileSearch.Click, btnLabels.Click,
                                      btnNotes.Click, btnOutlookSearch.Click, btnUtilities.Click,
                                      btnAddressBk.Click, btnTime.Click
        On Error Resume Next

        Dim selectedButton As Button = CType(sender, Button)
        Dim selectedName As String = selectedButton.Name

        _lastPanel = selectedName.Replace("btn", "pnl")

        ShowSelectedPanel()

    End Sub

    Private Sub btnLinks_Click(sender As Object, e As EventArgs) Handles btnLinks.Click
        ''************************************************************************************
        ''* This Sub procedure is here so you can show the Desktop Links only after you have
        ''* supplied the password to do so.
        ''************************************************************************************
        Dim pwd As String = gPrefs.ReadSetting("NetBIOS", "WinBios", False)
        ' An empty stored setting means no password is set, so isPwdGood stays True and the panel
        ' opens directly.
        Dim isPwdGood As Boolean = True

        Try
            If pwd.Length > 0 Then
                pwd = gPrefs.UnencryptText(pwd)

                ' The stored text, passed through gPrefs.UnencryptText, is compared with the
                ' cached entry; a match skips the prompt, and a changed stored password asks
                ' again.
                If pwd <> _desktopLinksPwd Then
                    isPwdGood = False
                    Dim response As String = InputBox("Enter the Desktop Links password:",
                                                      "Password Required")
                    Dim msg As String

                    ' InputBox returns an empty string when cancelled, so a cancel or blank entry
                    ' leaves isPwdGood False and does nothing. A correct entry is cached for the
                    ' session; a wrong one shows a message and leaves.
                    If response.Length > 0 Then
                        If response = pwd Then
                            isPwdGood = True
                            _desktopLinksPwd = pwd
                        Else
                            msg = $"{response} is not the Desktop Links password."

                            gUtils.ShowMessage(msg, "Invalid Password")
                            Exit Sub
                        End If
                    End If
                End If

            End If

            If isPwdGood Then
                _lastPanel = "pnlLinks"
                ShowSelectedPanel()
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

End Class
