<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class fMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fMain))
        Me.btnAbout = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.lblWait = New System.Windows.Forms.Label()
        Me.pnlMenu = New System.Windows.Forms.Panel()
        Me.picLogo = New System.Windows.Forms.PictureBox()
        Me.btnSales = New System.Windows.Forms.Label()
        Me.btnAdmin = New System.Windows.Forms.Label()
        Me.btnSupport = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Label()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.btnTime = New System.Windows.Forms.Button()
        Me.btnUtilities = New System.Windows.Forms.Button()
        Me.btnOutlookSearch = New System.Windows.Forms.Button()
        Me.btnFileSearch = New System.Windows.Forms.Button()
        Me.btnNotes = New System.Windows.Forms.Button()
        Me.btnBackup = New System.Windows.Forms.Button()
        Me.btnCalculators = New System.Windows.Forms.Button()
        Me.btnLabels = New System.Windows.Forms.Button()
        Me.btnLinks = New System.Windows.Forms.Button()
        Me.btnAddressBk = New System.Windows.Forms.Button()
        Me.pnlForms = New System.Windows.Forms.Panel()
        Me.pnlSalesSettings = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblKeep = New System.Windows.Forms.Label()
        Me.pnlSales = New System.Windows.Forms.Panel()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.pnlTime = New System.Windows.Forms.Panel()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.pnlUtilities = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pnlCalculators = New System.Windows.Forms.Panel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.pnlOutlookSearch = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.pnlNotes = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.pnlFileSearch = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.pnlBackup = New System.Windows.Forms.Panel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.pnlLabels = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.pnlLinks = New System.Windows.Forms.Panel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.pnlAddressBk = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.pnlMenu.SuspendLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlButtons.SuspendLayout()
        Me.pnlForms.SuspendLayout()
        Me.pnlSalesSettings.SuspendLayout()
        Me.pnlSales.SuspendLayout()
        Me.pnlTime.SuspendLayout()
        Me.pnlUtilities.SuspendLayout()
        Me.pnlCalculators.SuspendLayout()
        Me.pnlOutlookSearch.SuspendLayout()
        Me.pnlNotes.SuspendLayout()
        Me.pnlFileSearch.SuspendLayout()
        Me.pnlBackup.SuspendLayout()
        Me.pnlLabels.SuspendLayout()
        Me.pnlLinks.SuspendLayout()
        Me.pnlAddressBk.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnAbout
        '
        Me.btnAbout.BackColor = System.Drawing.Color.Transparent
        Me.btnAbout.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAbout.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAbout.ForeColor = System.Drawing.Color.White
        Me.btnAbout.Location = New System.Drawing.Point(182, 10)
        Me.btnAbout.Name = "btnAbout"
        Me.btnAbout.Size = New System.Drawing.Size(71, 25)
        Me.btnAbout.TabIndex = 2
        Me.btnAbout.Text = "About"
        Me.btnAbout.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblVersion
        '
        Me.lblVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblVersion.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblVersion.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.ForeColor = System.Drawing.Color.Crimson
        Me.lblVersion.Location = New System.Drawing.Point(10, 545)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(92, 41)
        Me.lblVersion.TabIndex = 13
        Me.lblVersion.Text = "Version 9.1"
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(433, 14)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(93, 19)
        Me.ProgressBar1.TabIndex = 58
        '
        'lblWait
        '
        Me.lblWait.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblWait.BackColor = System.Drawing.Color.Transparent
        Me.lblWait.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblWait.Font = New System.Drawing.Font("Arial Narrow", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWait.ForeColor = System.Drawing.Color.White
        Me.lblWait.Location = New System.Drawing.Point(544, 0)
        Me.lblWait.Name = "lblWait"
        Me.lblWait.Size = New System.Drawing.Size(433, 44)
        Me.lblWait.TabIndex = 0
        Me.lblWait.Text = "wait message"
        Me.lblWait.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlMenu
        '
        Me.pnlMenu.BackColor = System.Drawing.Color.White
        Me.pnlMenu.BackgroundImage = CType(resources.GetObject("pnlMenu.BackgroundImage"), System.Drawing.Image)
        Me.pnlMenu.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnlMenu.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlMenu.Controls.Add(Me.picLogo)
        Me.pnlMenu.Controls.Add(Me.btnSales)
        Me.pnlMenu.Controls.Add(Me.btnAdmin)
        Me.pnlMenu.Controls.Add(Me.btnSupport)
        Me.pnlMenu.Controls.Add(Me.lblWait)
        Me.pnlMenu.Controls.Add(Me.btnClose)
        Me.pnlMenu.Controls.Add(Me.btnAbout)
        Me.pnlMenu.Controls.Add(Me.ProgressBar1)
        Me.pnlMenu.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMenu.Location = New System.Drawing.Point(0, 0)
        Me.pnlMenu.Name = "pnlMenu"
        Me.pnlMenu.Size = New System.Drawing.Size(1130, 49)
        Me.pnlMenu.TabIndex = 2
        '
        'picLogo
        '
        Me.picLogo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picLogo.BackColor = System.Drawing.Color.Transparent
        Me.picLogo.BackgroundImage = CType(resources.GetObject("picLogo.BackgroundImage"), System.Drawing.Image)
        Me.picLogo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.picLogo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picLogo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picLogo.Location = New System.Drawing.Point(983, 7)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(133, 33)
        Me.picLogo.TabIndex = 79
        Me.picLogo.TabStop = False
        '
        'btnSales
        '
        Me.btnSales.BackColor = System.Drawing.Color.Transparent
        Me.btnSales.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSales.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSales.ForeColor = System.Drawing.Color.White
        Me.btnSales.Location = New System.Drawing.Point(346, 10)
        Me.btnSales.Name = "btnSales"
        Me.btnSales.Size = New System.Drawing.Size(71, 25)
        Me.btnSales.TabIndex = 60
        Me.btnSales.Text = "Sales"
        Me.btnSales.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnAdmin
        '
        Me.btnAdmin.BackColor = System.Drawing.Color.Transparent
        Me.btnAdmin.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAdmin.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAdmin.ForeColor = System.Drawing.Color.White
        Me.btnAdmin.Location = New System.Drawing.Point(264, 10)
        Me.btnAdmin.Name = "btnAdmin"
        Me.btnAdmin.Size = New System.Drawing.Size(71, 25)
        Me.btnAdmin.TabIndex = 59
        Me.btnAdmin.Text = "Admin"
        Me.btnAdmin.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnSupport
        '
        Me.btnSupport.BackColor = System.Drawing.Color.Transparent
        Me.btnSupport.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSupport.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSupport.ForeColor = System.Drawing.Color.White
        Me.btnSupport.Location = New System.Drawing.Point(100, 10)
        Me.btnSupport.Name = "btnSupport"
        Me.btnSupport.Size = New System.Drawing.Size(71, 25)
        Me.btnSupport.TabIndex = 3
        Me.btnSupport.Text = "Support"
        Me.btnSupport.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.Transparent
        Me.btnClose.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnClose.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.ForeColor = System.Drawing.Color.White
        Me.btnClose.Location = New System.Drawing.Point(18, 10)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(71, 25)
        Me.btnClose.TabIndex = 4
        Me.btnClose.Text = "Close"
        Me.btnClose.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlButtons
        '
        Me.pnlButtons.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlButtons.Controls.Add(Me.btnTime)
        Me.pnlButtons.Controls.Add(Me.btnUtilities)
        Me.pnlButtons.Controls.Add(Me.btnOutlookSearch)
        Me.pnlButtons.Controls.Add(Me.btnFileSearch)
        Me.pnlButtons.Controls.Add(Me.btnNotes)
        Me.pnlButtons.Controls.Add(Me.btnBackup)
        Me.pnlButtons.Controls.Add(Me.btnCalculators)
        Me.pnlButtons.Controls.Add(Me.btnLabels)
        Me.pnlButtons.Controls.Add(Me.btnLinks)
        Me.pnlButtons.Controls.Add(Me.btnAddressBk)
        Me.pnlButtons.Controls.Add(Me.lblVersion)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlButtons.Location = New System.Drawing.Point(0, 49)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(113, 648)
        Me.pnlButtons.TabIndex = 0
        '
        'btnTime
        '
        Me.btnTime.BackColor = System.Drawing.Color.White
        Me.btnTime.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTime.ForeColor = System.Drawing.Color.Black
        Me.btnTime.Location = New System.Drawing.Point(10, 167)
        Me.btnTime.Name = "btnTime"
        Me.btnTime.Size = New System.Drawing.Size(89, 48)
        Me.btnTime.TabIndex = 3
        Me.btnTime.Text = "Timekeeper"
        Me.btnTime.UseVisualStyleBackColor = False
        '
        'btnUtilities
        '
        Me.btnUtilities.BackColor = System.Drawing.Color.White
        Me.btnUtilities.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUtilities.ForeColor = System.Drawing.Color.Black
        Me.btnUtilities.Location = New System.Drawing.Point(10, 485)
        Me.btnUtilities.Name = "btnUtilities"
        Me.btnUtilities.Size = New System.Drawing.Size(89, 48)
        Me.btnUtilities.TabIndex = 9
        Me.btnUtilities.Text = "Reports & Utilities"
        Me.btnUtilities.UseMnemonic = False
        Me.btnUtilities.UseVisualStyleBackColor = False
        '
        'btnOutlookSearch
        '
        Me.btnOutlookSearch.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOutlookSearch.ForeColor = System.Drawing.Color.Black
        Me.btnOutlookSearch.Location = New System.Drawing.Point(10, 432)
        Me.btnOutlookSearch.Name = "btnOutlookSearch"
        Me.btnOutlookSearch.Size = New System.Drawing.Size(89, 48)
        Me.btnOutlookSearch.TabIndex = 8
        Me.btnOutlookSearch.Text = "Search Outlook"
        Me.btnOutlookSearch.UseVisualStyleBackColor = True
        '
        'btnFileSearch
        '
        Me.btnFileSearch.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFileSearch.ForeColor = System.Drawing.Color.Black
        Me.btnFileSearch.Location = New System.Drawing.Point(10, 379)
        Me.btnFileSearch.Name = "btnFileSearch"
        Me.btnFileSearch.Size = New System.Drawing.Size(89, 48)
        Me.btnFileSearch.TabIndex = 7
        Me.btnFileSearch.Text = "Search Files"
        Me.btnFileSearch.UseVisualStyleBackColor = True
        '
        'btnNotes
        '
        Me.btnNotes.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNotes.ForeColor = System.Drawing.Color.Black
        Me.btnNotes.Location = New System.Drawing.Point(10, 220)
        Me.btnNotes.Name = "btnNotes"
        Me.btnNotes.Size = New System.Drawing.Size(89, 48)
        Me.btnNotes.TabIndex = 4
        Me.btnNotes.Text = "Desktop Notes"
        Me.btnNotes.UseVisualStyleBackColor = True
        '
        'btnBackup
        '
        Me.btnBackup.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBackup.ForeColor = System.Drawing.Color.Black
        Me.btnBackup.Location = New System.Drawing.Point(10, 273)
        Me.btnBackup.Name = "btnBackup"
        Me.btnBackup.Size = New System.Drawing.Size(89, 48)
        Me.btnBackup.TabIndex = 5
        Me.btnBackup.Text = "Backup & Sync"
        Me.btnBackup.UseMnemonic = False
        Me.btnBackup.UseVisualStyleBackColor = True
        '
        'btnCalculators
        '
        Me.btnCalculators.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCalculators.ForeColor = System.Drawing.Color.Black
        Me.btnCalculators.Location = New System.Drawing.Point(10, 326)
        Me.btnCalculators.Name = "btnCalculators"
        Me.btnCalculators.Size = New System.Drawing.Size(89, 48)
        Me.btnCalculators.TabIndex = 6
        Me.btnCalculators.Text = "Calculators & Converters"
        Me.btnCalculators.UseMnemonic = False
        Me.btnCalculators.UseVisualStyleBackColor = True
        '
        'btnLabels
        '
        Me.btnLabels.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLabels.ForeColor = System.Drawing.Color.Black
        Me.btnLabels.Location = New System.Drawing.Point(10, 114)
        Me.btnLabels.Name = "btnLabels"
        Me.btnLabels.Size = New System.Drawing.Size(89, 48)
        Me.btnLabels.TabIndex = 2
        Me.btnLabels.Text = "Label Maker"
        Me.btnLabels.UseVisualStyleBackColor = True
        '
        'btnLinks
        '
        Me.btnLinks.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLinks.ForeColor = System.Drawing.Color.Black
        Me.btnLinks.Location = New System.Drawing.Point(10, 8)
        Me.btnLinks.Name = "btnLinks"
        Me.btnLinks.Size = New System.Drawing.Size(89, 48)
        Me.btnLinks.TabIndex = 0
        Me.btnLinks.Text = "Desktop Links"
        Me.btnLinks.UseVisualStyleBackColor = True
        '
        'btnAddressBk
        '
        Me.btnAddressBk.BackColor = System.Drawing.Color.White
        Me.btnAddressBk.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddressBk.ForeColor = System.Drawing.Color.Black
        Me.btnAddressBk.Location = New System.Drawing.Point(10, 61)
        Me.btnAddressBk.Name = "btnAddressBk"
        Me.btnAddressBk.Size = New System.Drawing.Size(89, 48)
        Me.btnAddressBk.TabIndex = 1
        Me.btnAddressBk.Text = "Address Book"
        Me.btnAddressBk.UseVisualStyleBackColor = False
        '
        'pnlForms
        '
        Me.pnlForms.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlForms.Controls.Add(Me.pnlSalesSettings)
        Me.pnlForms.Controls.Add(Me.lblKeep)
        Me.pnlForms.Controls.Add(Me.pnlSales)
        Me.pnlForms.Controls.Add(Me.pnlTime)
        Me.pnlForms.Controls.Add(Me.pnlUtilities)
        Me.pnlForms.Controls.Add(Me.pnlCalculators)
        Me.pnlForms.Controls.Add(Me.pnlOutlookSearch)
        Me.pnlForms.Controls.Add(Me.pnlNotes)
        Me.pnlForms.Controls.Add(Me.pnlFileSearch)
        Me.pnlForms.Controls.Add(Me.pnlBackup)
        Me.pnlForms.Controls.Add(Me.pnlLabels)
        Me.pnlForms.Controls.Add(Me.pnlLinks)
        Me.pnlForms.Controls.Add(Me.pnlAddressBk)
        Me.pnlForms.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlForms.Location = New System.Drawing.Point(113, 49)
        Me.pnlForms.Name = "pnlForms"
        Me.pnlForms.Size = New System.Drawing.Size(1017, 648)
        Me.pnlForms.TabIndex = 1
        '
        'pnlSalesSettings
        '
        Me.pnlSalesSettings.Controls.Add(Me.Label7)
        Me.pnlSalesSettings.Location = New System.Drawing.Point(226, 211)
        Me.pnlSalesSettings.Name = "pnlSalesSettings"
        Me.pnlSalesSettings.Size = New System.Drawing.Size(159, 84)
        Me.pnlSalesSettings.TabIndex = 78
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.DarkGray
        Me.Label7.Location = New System.Drawing.Point(12, 55)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(101, 15)
        Me.Label7.TabIndex = 76
        Me.Label7.Text = "pnlSalesSettings"
        Me.Label7.Visible = False
        '
        'lblKeep
        '
        Me.lblKeep.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblKeep.AutoSize = True
        Me.lblKeep.BackColor = System.Drawing.Color.Transparent
        Me.lblKeep.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblKeep.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKeep.ForeColor = System.Drawing.Color.DarkGray
        Me.lblKeep.Location = New System.Drawing.Point(784, 8)
        Me.lblKeep.Name = "lblKeep"
        Me.lblKeep.Size = New System.Drawing.Size(183, 15)
        Me.lblKeep.TabIndex = 78
        Me.lblKeep.Text = "fMain Minimum Size = 1150, 740"
        Me.lblKeep.Visible = False
        '
        'pnlSales
        '
        Me.pnlSales.Controls.Add(Me.Label14)
        Me.pnlSales.Location = New System.Drawing.Point(52, 211)
        Me.pnlSales.Name = "pnlSales"
        Me.pnlSales.Size = New System.Drawing.Size(159, 84)
        Me.pnlSales.TabIndex = 77
        '
        'Label14
        '
        Me.Label14.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.DarkGray
        Me.Label14.Location = New System.Drawing.Point(12, 56)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(56, 15)
        Me.Label14.TabIndex = 76
        Me.Label14.Text = "pnlSales"
        Me.Label14.Visible = False
        '
        'pnlTime
        '
        Me.pnlTime.Controls.Add(Me.Label13)
        Me.pnlTime.Location = New System.Drawing.Point(226, 490)
        Me.pnlTime.Name = "pnlTime"
        Me.pnlTime.Size = New System.Drawing.Size(159, 84)
        Me.pnlTime.TabIndex = 74
        '
        'Label13
        '
        Me.Label13.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.DarkGray
        Me.Label13.Location = New System.Drawing.Point(13, 55)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(52, 15)
        Me.Label13.TabIndex = 76
        Me.Label13.Text = "pnlTime"
        Me.Label13.Visible = False
        '
        'pnlUtilities
        '
        Me.pnlUtilities.Controls.Add(Me.Label1)
        Me.pnlUtilities.Location = New System.Drawing.Point(52, 309)
        Me.pnlUtilities.Name = "pnlUtilities"
        Me.pnlUtilities.Size = New System.Drawing.Size(159, 84)
        Me.pnlUtilities.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.DarkGray
        Me.Label1.Location = New System.Drawing.Point(12, 56)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 15)
        Me.Label1.TabIndex = 77
        Me.Label1.Text = "pnlUtilities"
        Me.Label1.Visible = False
        '
        'pnlCalculators
        '
        Me.pnlCalculators.Controls.Add(Me.Label9)
        Me.pnlCalculators.Location = New System.Drawing.Point(52, 121)
        Me.pnlCalculators.Name = "pnlCalculators"
        Me.pnlCalculators.Size = New System.Drawing.Size(159, 84)
        Me.pnlCalculators.TabIndex = 1
        '
        'Label9
        '
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.DarkGray
        Me.Label9.Location = New System.Drawing.Point(12, 56)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(87, 15)
        Me.Label9.TabIndex = 75
        Me.Label9.Text = "pnlCalculators"
        Me.Label9.Visible = False
        '
        'pnlOutlookSearch
        '
        Me.pnlOutlookSearch.Controls.Add(Me.Label3)
        Me.pnlOutlookSearch.Location = New System.Drawing.Point(52, 490)
        Me.pnlOutlookSearch.Name = "pnlOutlookSearch"
        Me.pnlOutlookSearch.Size = New System.Drawing.Size(159, 84)
        Me.pnlOutlookSearch.TabIndex = 72
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.DarkGray
        Me.Label3.Location = New System.Drawing.Point(12, 55)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(105, 15)
        Me.Label3.TabIndex = 78
        Me.Label3.Text = "pnlOutlookSearch"
        Me.Label3.Visible = False
        '
        'pnlNotes
        '
        Me.pnlNotes.Controls.Add(Me.Label2)
        Me.pnlNotes.Location = New System.Drawing.Point(226, 400)
        Me.pnlNotes.Name = "pnlNotes"
        Me.pnlNotes.Size = New System.Drawing.Size(159, 84)
        Me.pnlNotes.TabIndex = 69
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.DarkGray
        Me.Label2.Location = New System.Drawing.Point(13, 57)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 15)
        Me.Label2.TabIndex = 78
        Me.Label2.Text = "pnlNotes"
        Me.Label2.Visible = False
        '
        'pnlFileSearch
        '
        Me.pnlFileSearch.Controls.Add(Me.Label4)
        Me.pnlFileSearch.Location = New System.Drawing.Point(52, 400)
        Me.pnlFileSearch.Name = "pnlFileSearch"
        Me.pnlFileSearch.Size = New System.Drawing.Size(159, 84)
        Me.pnlFileSearch.TabIndex = 69
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.DarkGray
        Me.Label4.Location = New System.Drawing.Point(12, 57)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(83, 15)
        Me.Label4.TabIndex = 78
        Me.Label4.Text = "pnlFileSearch"
        Me.Label4.Visible = False
        '
        'pnlBackup
        '
        Me.pnlBackup.Controls.Add(Me.Label8)
        Me.pnlBackup.Location = New System.Drawing.Point(52, 21)
        Me.pnlBackup.Name = "pnlBackup"
        Me.pnlBackup.Size = New System.Drawing.Size(159, 84)
        Me.pnlBackup.TabIndex = 64
        '
        'Label8
        '
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.DarkGray
        Me.Label8.Location = New System.Drawing.Point(12, 55)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(65, 15)
        Me.Label8.TabIndex = 74
        Me.Label8.Text = "pnlBackup"
        Me.Label8.Visible = False
        '
        'pnlLabels
        '
        Me.pnlLabels.Controls.Add(Me.Label6)
        Me.pnlLabels.Location = New System.Drawing.Point(226, 307)
        Me.pnlLabels.Name = "pnlLabels"
        Me.pnlLabels.Size = New System.Drawing.Size(159, 84)
        Me.pnlLabels.TabIndex = 66
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.DarkGray
        Me.Label6.Location = New System.Drawing.Point(13, 55)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(62, 15)
        Me.Label6.TabIndex = 76
        Me.Label6.Text = "pnlLabels"
        Me.Label6.Visible = False
        '
        'pnlLinks
        '
        Me.pnlLinks.Controls.Add(Me.Label11)
        Me.pnlLinks.Location = New System.Drawing.Point(226, 121)
        Me.pnlLinks.Name = "pnlLinks"
        Me.pnlLinks.Size = New System.Drawing.Size(159, 84)
        Me.pnlLinks.TabIndex = 64
        '
        'Label11
        '
        Me.Label11.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.DarkGray
        Me.Label11.Location = New System.Drawing.Point(13, 55)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(54, 15)
        Me.Label11.TabIndex = 76
        Me.Label11.Text = "pnlLinks"
        Me.Label11.Visible = False
        '
        'pnlAddressBk
        '
        Me.pnlAddressBk.Controls.Add(Me.Label5)
        Me.pnlAddressBk.Location = New System.Drawing.Point(226, 21)
        Me.pnlAddressBk.Name = "pnlAddressBk"
        Me.pnlAddressBk.Size = New System.Drawing.Size(159, 84)
        Me.pnlAddressBk.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.DarkGray
        Me.Label5.Location = New System.Drawing.Point(13, 55)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(84, 15)
        Me.Label5.TabIndex = 76
        Me.Label5.Text = "pnlAddressBk"
        Me.Label5.Visible = False
        '
        'fMain
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(1130, 697)
        Me.Controls.Add(Me.pnlForms)
        Me.Controls.Add(Me.pnlButtons)
        Me.Controls.Add(Me.pnlMenu)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.MinimumSize = New System.Drawing.Size(1150, 718)
        Me.Name = "fMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "1-Step Desktop"
        Me.pnlMenu.ResumeLayout(False)
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlForms.ResumeLayout(False)
        Me.pnlForms.PerformLayout()
        Me.pnlSalesSettings.ResumeLayout(False)
        Me.pnlSalesSettings.PerformLayout()
        Me.pnlSales.ResumeLayout(False)
        Me.pnlSales.PerformLayout()
        Me.pnlTime.ResumeLayout(False)
        Me.pnlTime.PerformLayout()
        Me.pnlUtilities.ResumeLayout(False)
        Me.pnlUtilities.PerformLayout()
        Me.pnlCalculators.ResumeLayout(False)
        Me.pnlCalculators.PerformLayout()
        Me.pnlOutlookSearch.ResumeLayout(False)
        Me.pnlOutlookSearch.PerformLayout()
        Me.pnlNotes.ResumeLayout(False)
        Me.pnlNotes.PerformLayout()
        Me.pnlFileSearch.ResumeLayout(False)
        Me.pnlFileSearch.PerformLayout()
        Me.pnlBackup.ResumeLayout(False)
        Me.pnlBackup.PerformLayout()
        Me.pnlLabels.ResumeLayout(False)
        Me.pnlLabels.PerformLayout()
        Me.pnlLinks.ResumeLayout(False)
        Me.pnlLinks.PerformLayout()
        Me.pnlAddressBk.ResumeLayout(False)
        Me.pnlAddressBk.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblWait As System.Windows.Forms.Label
    Friend WithEvents pnlMenu As System.Windows.Forms.Panel
    Friend WithEvents btnClose As System.Windows.Forms.Label
    Friend WithEvents btnAbout As System.Windows.Forms.Label
    Friend WithEvents btnSupport As System.Windows.Forms.Label
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents pnlForms As System.Windows.Forms.Panel
    Friend WithEvents pnlUtilities As System.Windows.Forms.Panel
    Friend WithEvents btnOutlookSearch As System.Windows.Forms.Button
    Friend WithEvents btnFileSearch As System.Windows.Forms.Button
    Friend WithEvents btnNotes As System.Windows.Forms.Button
    Friend WithEvents btnBackup As System.Windows.Forms.Button
    Friend WithEvents btnCalculators As System.Windows.Forms.Button
    Friend WithEvents btnLabels As System.Windows.Forms.Button
    Friend WithEvents btnLinks As System.Windows.Forms.Button
    Friend WithEvents btnAddressBk As System.Windows.Forms.Button
    Friend WithEvents pnlAddressBk As System.Windows.Forms.Panel
    Friend WithEvents pnlNotes As System.Windows.Forms.Panel
    Friend WithEvents pnlFileSearch As System.Windows.Forms.Panel
    Friend WithEvents pnlBackup As System.Windows.Forms.Panel
    Friend WithEvents pnlLabels As System.Windows.Forms.Panel
    Friend WithEvents pnlLinks As System.Windows.Forms.Panel
    Friend WithEvents pnlOutlookSearch As System.Windows.Forms.Panel
    Friend WithEvents btnUtilities As System.Windows.Forms.Button
    Friend WithEvents pnlCalculators As System.Windows.Forms.Panel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnTime As System.Windows.Forms.Button
    Friend WithEvents pnlTime As System.Windows.Forms.Panel
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents pnlSales As System.Windows.Forms.Panel
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents lblKeep As System.Windows.Forms.Label
    Friend WithEvents btnAdmin As System.Windows.Forms.Label
    Friend WithEvents btnSales As System.Windows.Forms.Label
    Friend WithEvents pnlSalesSettings As System.Windows.Forms.Panel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents picLogo As System.Windows.Forms.PictureBox
End Class
