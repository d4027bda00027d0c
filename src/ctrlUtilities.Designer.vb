<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrlUtilities
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctrlUtilities))
        Me.picHelpUtilities = New System.Windows.Forms.PictureBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.grpReports = New System.Windows.Forms.GroupBox()
        Me.btnReportSystem = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnReportFiles = New System.Windows.Forms.Button()
        Me.grpUpdates = New System.Windows.Forms.GroupBox()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.grpLinksPwd = New System.Windows.Forms.GroupBox()
        Me.btnSavePwd = New System.Windows.Forms.Button()
        Me.btnClearPwd = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnTogglePwd = New System.Windows.Forms.Button()
        Me.txtLinkPwd = New System.Windows.Forms.TextBox()
        Me.grpDatabase = New System.Windows.Forms.GroupBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.btnDBOpenFolder = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.btnDBCopy = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.btnDBChange = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.btnDBNew = New System.Windows.Forms.Button()
        Me.lblDatabase = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.grpColor = New System.Windows.Forms.GroupBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.btnColorSelect = New System.Windows.Forms.Button()
        Me.btnColorDef = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.picLogo = New System.Windows.Forms.PictureBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.grpMail = New System.Windows.Forms.GroupBox()
        Me.btnMailbox = New System.Windows.Forms.Button()
        Me.lblMailbox = New System.Windows.Forms.Label()
        Me.chkOutlook = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.grpOffice = New System.Windows.Forms.GroupBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.chkWord = New System.Windows.Forms.CheckBox()
        Me.chkExcel = New System.Windows.Forms.CheckBox()
        CType(Me.picHelpUtilities, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpReports.SuspendLayout()
        Me.grpUpdates.SuspendLayout()
        Me.grpLinksPwd.SuspendLayout()
        Me.grpDatabase.SuspendLayout()
        Me.grpColor.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMail.SuspendLayout()
        Me.grpOffice.SuspendLayout()
        Me.SuspendLayout()
        '
        'picHelpUtilities
        '
        Me.picHelpUtilities.BackColor = System.Drawing.Color.Transparent
        Me.picHelpUtilities.BackgroundImage = CType(resources.GetObject("picHelpUtilities.BackgroundImage"), System.Drawing.Image)
        Me.picHelpUtilities.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.picHelpUtilities.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picHelpUtilities.Location = New System.Drawing.Point(16, 11)
        Me.picHelpUtilities.Name = "picHelpUtilities"
        Me.picHelpUtilities.Size = New System.Drawing.Size(32, 32)
        Me.picHelpUtilities.TabIndex = 167
        Me.picHelpUtilities.TabStop = False
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTitle.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.Black
        Me.lblTitle.Location = New System.Drawing.Point(53, 17)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(246, 19)
        Me.lblTitle.TabIndex = 166
        Me.lblTitle.Text = "Reports, Preferences & Utilities"
        Me.lblTitle.UseMnemonic = False
        '
        'grpReports
        '
        Me.grpReports.Controls.Add(Me.btnReportSystem)
        Me.grpReports.Controls.Add(Me.Label6)
        Me.grpReports.Controls.Add(Me.Label1)
        Me.grpReports.Controls.Add(Me.btnReportFiles)
        Me.grpReports.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpReports.ForeColor = System.Drawing.Color.Black
        Me.grpReports.Location = New System.Drawing.Point(21, 187)
        Me.grpReports.Name = "grpReports"
        Me.grpReports.Size = New System.Drawing.Size(525, 130)
        Me.grpReports.TabIndex = 1
        Me.grpReports.TabStop = False
        Me.grpReports.Text = "Reports"
        '
        'btnReportSystem
        '
        Me.btnReportSystem.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnReportSystem.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReportSystem.ForeColor = System.Drawing.Color.Black
        Me.btnReportSystem.Location = New System.Drawing.Point(402, 75)
        Me.btnReportSystem.Name = "btnReportSystem"
        Me.btnReportSystem.Size = New System.Drawing.Size(108, 28)
        Me.btnReportSystem.TabIndex = 1
        Me.btnReportSystem.Text = "System Report"
        Me.btnReportSystem.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(8, 66)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(370, 48)
        Me.Label6.TabIndex = 74
        Me.Label6.Text = "Use this option to create a text file with all of your system/hardware informatio" &
    "n, and a complete list of every application installed on your computer."
        Me.Label6.UseMnemonic = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(8, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(370, 39)
        Me.Label1.TabIndex = 73
        Me.Label1.Text = "This utility lists folder locations, created date, last modified date and the las" &
    "t time someone opened (accessed) each file."
        Me.Label1.UseMnemonic = False
        '
        'btnReportFiles
        '
        Me.btnReportFiles.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnReportFiles.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReportFiles.ForeColor = System.Drawing.Color.Black
        Me.btnReportFiles.Location = New System.Drawing.Point(402, 23)
        Me.btnReportFiles.Name = "btnReportFiles"
        Me.btnReportFiles.Size = New System.Drawing.Size(108, 28)
        Me.btnReportFiles.TabIndex = 0
        Me.btnReportFiles.Text = "Files Report"
        Me.btnReportFiles.UseVisualStyleBackColor = True
        '
        'grpUpdates
        '
        Me.grpUpdates.Controls.Add(Me.btnUpdate)
        Me.grpUpdates.Controls.Add(Me.Label5)
        Me.grpUpdates.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpUpdates.ForeColor = System.Drawing.Color.Black
        Me.grpUpdates.Location = New System.Drawing.Point(21, 330)
        Me.grpUpdates.Name = "grpUpdates"
        Me.grpUpdates.Size = New System.Drawing.Size(525, 68)
        Me.grpUpdates.TabIndex = 2
        Me.grpUpdates.TabStop = False
        Me.grpUpdates.Text = "Check for Updates"
        '
        'btnUpdate
        '
        Me.btnUpdate.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnUpdate.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUpdate.ForeColor = System.Drawing.Color.Black
        Me.btnUpdate.Location = New System.Drawing.Point(402, 21)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(108, 28)
        Me.btnUpdate.TabIndex = 0
        Me.btnUpdate.Text = "Update"
        Me.btnUpdate.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(8, 21)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(349, 38)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Click the Update button to check for an updated version of 1-Step Desktop."
        Me.Label5.UseMnemonic = False
        '
        'grpLinksPwd
        '
        Me.grpLinksPwd.Controls.Add(Me.btnSavePwd)
        Me.grpLinksPwd.Controls.Add(Me.btnClearPwd)
        Me.grpLinksPwd.Controls.Add(Me.Label2)
        Me.grpLinksPwd.Controls.Add(Me.btnTogglePwd)
        Me.grpLinksPwd.Controls.Add(Me.txtLinkPwd)
        Me.grpLinksPwd.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpLinksPwd.ForeColor = System.Drawing.Color.Black
        Me.grpLinksPwd.Location = New System.Drawing.Point(21, 60)
        Me.grpLinksPwd.Name = "grpLinksPwd"
        Me.grpLinksPwd.Size = New System.Drawing.Size(525, 114)
        Me.grpLinksPwd.TabIndex = 0
        Me.grpLinksPwd.TabStop = False
        Me.grpLinksPwd.Text = "Desktop Links Password"
        '
        'btnSavePwd
        '
        Me.btnSavePwd.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSavePwd.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSavePwd.ForeColor = System.Drawing.Color.Black
        Me.btnSavePwd.Location = New System.Drawing.Point(402, 69)
        Me.btnSavePwd.Name = "btnSavePwd"
        Me.btnSavePwd.Size = New System.Drawing.Size(108, 28)
        Me.btnSavePwd.TabIndex = 2
        Me.btnSavePwd.Text = "Save Password"
        Me.btnSavePwd.UseVisualStyleBackColor = True
        '
        'btnClearPwd
        '
        Me.btnClearPwd.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnClearPwd.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClearPwd.ForeColor = System.Drawing.Color.Black
        Me.btnClearPwd.Location = New System.Drawing.Point(402, 19)
        Me.btnClearPwd.Name = "btnClearPwd"
        Me.btnClearPwd.Size = New System.Drawing.Size(108, 28)
        Me.btnClearPwd.TabIndex = 3
        Me.btnClearPwd.Text = "Clear Password"
        Me.btnClearPwd.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(8, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(370, 49)
        Me.Label2.TabIndex = 73
        Me.Label2.Text = "Enter a Password below that will be required each time the Desktop Links button i" &
    "s clicked.  This provides an additional level of security to your Internet & fil" &
    "e credentials."
        Me.Label2.UseMnemonic = False
        '
        'btnTogglePwd
        '
        Me.btnTogglePwd.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnTogglePwd.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btnTogglePwd.ForeColor = System.Drawing.Color.Black
        Me.btnTogglePwd.Location = New System.Drawing.Point(343, 72)
        Me.btnTogglePwd.Name = "btnTogglePwd"
        Me.btnTogglePwd.Size = New System.Drawing.Size(35, 24)
        Me.btnTogglePwd.TabIndex = 1
        Me.btnTogglePwd.Text = "***"
        Me.btnTogglePwd.UseVisualStyleBackColor = True
        '
        'txtLinkPwd
        '
        Me.txtLinkPwd.BackColor = System.Drawing.Color.White
        Me.txtLinkPwd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLinkPwd.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtLinkPwd.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLinkPwd.ForeColor = System.Drawing.Color.Black
        Me.txtLinkPwd.Location = New System.Drawing.Point(13, 74)
        Me.txtLinkPwd.Name = "txtLinkPwd"
        Me.txtLinkPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtLinkPwd.Size = New System.Drawing.Size(324, 21)
        Me.txtLinkPwd.TabIndex = 0
        '
        'grpDatabase
        '
        Me.grpDatabase.Controls.Add(Me.Label12)
        Me.grpDatabase.Controls.Add(Me.btnDBOpenFolder)
        Me.grpDatabase.Controls.Add(Me.Label11)
        Me.grpDatabase.Controls.Add(Me.btnDBCopy)
        Me.grpDatabase.Controls.Add(Me.Label10)
        Me.grpDatabase.Controls.Add(Me.btnDBChange)
        Me.grpDatabase.Controls.Add(Me.Label8)
        Me.grpDatabase.Controls.Add(Me.btnDBNew)
        Me.grpDatabase.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpDatabase.ForeColor = System.Drawing.Color.Black
        Me.grpDatabase.Location = New System.Drawing.Point(559, 60)
        Me.grpDatabase.Name = "grpDatabase"
        Me.grpDatabase.Size = New System.Drawing.Size(330, 214)
        Me.grpDatabase.TabIndex = 3
        Me.grpDatabase.TabStop = False
        Me.grpDatabase.Text = "Database Options"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(15, 171)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(172, 34)
        Me.Label12.TabIndex = 9
        Me.Label12.Text = "Open the folder where your current database is stored."
        Me.Label12.UseMnemonic = False
        '
        'btnDBOpenFolder
        '
        Me.btnDBOpenFolder.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDBOpenFolder.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDBOpenFolder.ForeColor = System.Drawing.Color.Black
        Me.btnDBOpenFolder.Location = New System.Drawing.Point(204, 171)
        Me.btnDBOpenFolder.Name = "btnDBOpenFolder"
        Me.btnDBOpenFolder.Size = New System.Drawing.Size(108, 28)
        Me.btnDBOpenFolder.TabIndex = 3
        Me.btnDBOpenFolder.Text = "Open DB Folder"
        Me.btnDBOpenFolder.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(15, 127)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(172, 34)
        Me.Label11.TabIndex = 7
        Me.Label11.Text = "Copy your current database to another folder."
        Me.Label11.UseMnemonic = False
        '
        'btnDBCopy
        '
        Me.btnDBCopy.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDBCopy.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDBCopy.ForeColor = System.Drawing.Color.Black
        Me.btnDBCopy.Location = New System.Drawing.Point(204, 127)
        Me.btnDBCopy.Name = "btnDBCopy"
        Me.btnDBCopy.Size = New System.Drawing.Size(108, 28)
        Me.btnDBCopy.TabIndex = 2
        Me.btnDBCopy.Text = "Copy"
        Me.btnDBCopy.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(15, 36)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(186, 33)
        Me.Label10.TabIndex = 5
        Me.Label10.Text = "Click this option to open another 1-Step Desktop database."
        Me.Label10.UseMnemonic = False
        '
        'btnDBChange
        '
        Me.btnDBChange.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDBChange.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDBChange.ForeColor = System.Drawing.Color.Black
        Me.btnDBChange.Location = New System.Drawing.Point(204, 31)
        Me.btnDBChange.Name = "btnDBChange"
        Me.btnDBChange.Size = New System.Drawing.Size(108, 28)
        Me.btnDBChange.TabIndex = 0
        Me.btnDBChange.Text = "Open Existing"
        Me.btnDBChange.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(15, 77)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(172, 32)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "Create a new, empty database in another folder."
        Me.Label8.UseMnemonic = False
        '
        'btnDBNew
        '
        Me.btnDBNew.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDBNew.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDBNew.ForeColor = System.Drawing.Color.Black
        Me.btnDBNew.Location = New System.Drawing.Point(204, 77)
        Me.btnDBNew.Name = "btnDBNew"
        Me.btnDBNew.Size = New System.Drawing.Size(108, 28)
        Me.btnDBNew.TabIndex = 1
        Me.btnDBNew.Text = "Create New"
        Me.btnDBNew.UseVisualStyleBackColor = True
        '
        'lblDatabase
        '
        Me.lblDatabase.AutoEllipsis = True
        Me.lblDatabase.BackColor = System.Drawing.Color.Transparent
        Me.lblDatabase.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDatabase.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDatabase.ForeColor = System.Drawing.Color.Black
        Me.lblDatabase.Location = New System.Drawing.Point(317, 30)
        Me.lblDatabase.Name = "lblDatabase"
        Me.lblDatabase.Size = New System.Drawing.Size(562, 22)
        Me.lblDatabase.TabIndex = 10
        Me.lblDatabase.Text = "No connection"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(317, 11)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(108, 15)
        Me.Label13.TabIndex = 168
        Me.Label13.Text = "Current Database:"
        '
        'grpColor
        '
        Me.grpColor.Controls.Add(Me.PictureBox1)
        Me.grpColor.Controls.Add(Me.btnColorSelect)
        Me.grpColor.Controls.Add(Me.btnColorDef)
        Me.grpColor.Controls.Add(Me.Label14)
        Me.grpColor.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpColor.ForeColor = System.Drawing.Color.Black
        Me.grpColor.Location = New System.Drawing.Point(20, 413)
        Me.grpColor.Name = "grpColor"
        Me.grpColor.Size = New System.Drawing.Size(526, 70)
        Me.grpColor.TabIndex = 4
        Me.grpColor.TabStop = False
        Me.grpColor.Text = "Choose Form Background Color"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(236, 30)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(21, 24)
        Me.PictureBox1.TabIndex = 170
        Me.PictureBox1.TabStop = False
        '
        'btnColorSelect
        '
        Me.btnColorSelect.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnColorSelect.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnColorSelect.ForeColor = System.Drawing.Color.Black
        Me.btnColorSelect.Location = New System.Drawing.Point(289, 26)
        Me.btnColorSelect.Name = "btnColorSelect"
        Me.btnColorSelect.Size = New System.Drawing.Size(108, 28)
        Me.btnColorSelect.TabIndex = 0
        Me.btnColorSelect.Text = "Select"
        Me.btnColorSelect.UseVisualStyleBackColor = True
        '
        'btnColorDef
        '
        Me.btnColorDef.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnColorDef.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnColorDef.ForeColor = System.Drawing.Color.Black
        Me.btnColorDef.Location = New System.Drawing.Point(403, 26)
        Me.btnColorDef.Name = "btnColorDef"
        Me.btnColorDef.Size = New System.Drawing.Size(108, 28)
        Me.btnColorDef.TabIndex = 1
        Me.btnColorDef.Text = "Restore Default"
        Me.btnColorDef.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(11, 26)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(246, 34)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "Click the 'Color' button on each form to disable this custom color."
        Me.Label14.UseMnemonic = False
        '
        'picLogo
        '
        Me.picLogo.BackColor = System.Drawing.Color.Transparent
        Me.picLogo.BackgroundImage = CType(resources.GetObject("picLogo.BackgroundImage"), System.Drawing.Image)
        Me.picLogo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.picLogo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picLogo.Location = New System.Drawing.Point(16, 495)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(204, 48)
        Me.picLogo.TabIndex = 169
        Me.picLogo.TabStop = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(226, 495)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(653, 29)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = resources.GetString("Label3.Text")
        Me.Label3.UseMnemonic = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(226, 531)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(506, 14)
        Me.Label4.TabIndex = 170
        Me.Label4.Text = "1-Step Desktop is not built with, nor uses, Artificial Intelligence. We prefer th" &
    "e human kind."
        Me.Label4.UseMnemonic = False
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(226, 552)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(553, 29)
        Me.Label9.TabIndex = 171
        Me.Label9.Text = "Microsoft Windows, Outlook, PowerPoint, Word and Excel are registered trademarks " &
    "of Microsoft Corporation.  All other products are registered trademarks of their" &
    " respective vendors."
        Me.Label9.UseMnemonic = False
        '
        'grpMail
        '
        Me.grpMail.Controls.Add(Me.btnMailbox)
        Me.grpMail.Controls.Add(Me.lblMailbox)
        Me.grpMail.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpMail.ForeColor = System.Drawing.Color.Black
        Me.grpMail.Location = New System.Drawing.Point(559, 290)
        Me.grpMail.Name = "grpMail"
        Me.grpMail.Size = New System.Drawing.Size(330, 68)
        Me.grpMail.TabIndex = 5
        Me.grpMail.TabStop = False
        Me.grpMail.Text = "Mailbox"
        '
        'btnMailbox
        '
        Me.btnMailbox.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnMailbox.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMailbox.ForeColor = System.Drawing.Color.Black
        Me.btnMailbox.Location = New System.Drawing.Point(204, 21)
        Me.btnMailbox.Name = "btnMailbox"
        Me.btnMailbox.Size = New System.Drawing.Size(108, 28)
        Me.btnMailbox.TabIndex = 1
        Me.btnMailbox.Text = "Open Mailbox"
        Me.btnMailbox.UseVisualStyleBackColor = True
        '
        'lblMailbox
        '
        Me.lblMailbox.BackColor = System.Drawing.Color.Transparent
        Me.lblMailbox.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMailbox.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMailbox.ForeColor = System.Drawing.Color.Black
        Me.lblMailbox.Location = New System.Drawing.Point(15, 21)
        Me.lblMailbox.Name = "lblMailbox"
        Me.lblMailbox.Size = New System.Drawing.Size(140, 38)
        Me.lblMailbox.TabIndex = 0
        Me.lblMailbox.Text = "The Mailbox collects attachments for emails."
        Me.lblMailbox.UseMnemonic = False
        '
        'chkOutlook
        '
        Me.chkOutlook.AutoSize = True
        Me.chkOutlook.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.chkOutlook.Location = New System.Drawing.Point(18, 23)
        Me.chkOutlook.Name = "chkOutlook"
        Me.chkOutlook.Size = New System.Drawing.Size(162, 19)
        Me.chkOutlook.TabIndex = 0
        Me.chkOutlook.Text = "Enable Outlook Features"
        Me.chkOutlook.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(849, 495)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(51, 53)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Add files to the Mailbox, then click the 'Email' button to create a new Outlook " &
    "message with all files attached."
        Me.Label7.UseMnemonic = False
        Me.Label7.Visible = False
        '
        'grpOffice
        '
        Me.grpOffice.Controls.Add(Me.Label15)
        Me.grpOffice.Controls.Add(Me.chkWord)
        Me.grpOffice.Controls.Add(Me.chkExcel)
        Me.grpOffice.Controls.Add(Me.chkOutlook)
        Me.grpOffice.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpOffice.ForeColor = System.Drawing.Color.Black
        Me.grpOffice.Location = New System.Drawing.Point(559, 374)
        Me.grpOffice.Name = "grpOffice"
        Me.grpOffice.Size = New System.Drawing.Size(330, 108)
        Me.grpOffice.TabIndex = 6
        Me.grpOffice.TabStop = False
        Me.grpOffice.Text = "MS Office Integration"
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.DarkBlue
        Me.Label15.Location = New System.Drawing.Point(184, 26)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(140, 66)
        Me.Label15.TabIndex = 2
        Me.Label15.Text = "These options are only available if you have MS Office desktop versions installed" &
    " on this computer."
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label15.UseMnemonic = False
        '
        'chkWord
        '
        Me.chkWord.AutoSize = True
        Me.chkWord.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.chkWord.Location = New System.Drawing.Point(18, 73)
        Me.chkWord.Name = "chkWord"
        Me.chkWord.Size = New System.Drawing.Size(149, 19)
        Me.chkWord.TabIndex = 2
        Me.chkWord.Text = "Enable Word Features"
        Me.chkWord.UseVisualStyleBackColor = True
        '
        'chkExcel
        '
        Me.chkExcel.AutoSize = True
        Me.chkExcel.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.chkExcel.Location = New System.Drawing.Point(18, 48)
        Me.chkExcel.Name = "chkExcel"
        Me.chkExcel.Size = New System.Drawing.Size(149, 19)
        Me.chkExcel.TabIndex = 1
        Me.chkExcel.Text = "Enable Excel Features"
        Me.chkExcel.UseVisualStyleBackColor = True
        '
        'ctrlUtilities
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.grpOffice)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.grpMail)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.picLogo)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.picHelpUtilities)
        Me.Controls.Add(Me.grpColor)
        Me.Controls.Add(Me.grpDatabase)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.grpReports)
        Me.Controls.Add(Me.grpUpdates)
        Me.Controls.Add(Me.lblDatabase)
        Me.Controls.Add(Me.grpLinksPwd)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.Name = "ctrlUtilities"
        Me.Size = New System.Drawing.Size(900, 600)
        CType(Me.picHelpUtilities, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpReports.ResumeLayout(False)
        Me.grpUpdates.ResumeLayout(False)
        Me.grpLinksPwd.ResumeLayout(False)
        Me.grpLinksPwd.PerformLayout()
        Me.grpDatabase.ResumeLayout(False)
        Me.grpColor.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMail.ResumeLayout(False)
        Me.grpOffice.ResumeLayout(False)
        Me.grpOffice.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents picHelpUtilities As PictureBox
    Friend WithEvents lblTitle As Label
    Friend WithEvents grpReports As GroupBox
    Friend WithEvents btnReportSystem As Button
    Friend WithEvents Label6 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents btnReportFiles As Button
    Friend WithEvents grpUpdates As GroupBox
    Friend WithEvents btnUpdate As Button
    Friend WithEvents Label5 As Label
    Friend WithEvents grpLinksPwd As GroupBox
    Friend WithEvents btnSavePwd As Button
    Friend WithEvents btnClearPwd As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents btnTogglePwd As Button
    Friend WithEvents txtLinkPwd As TextBox
    Friend WithEvents grpDatabase As GroupBox
    Friend WithEvents btnDBNew As Button
    Friend WithEvents Label10 As Label
    Friend WithEvents btnDBChange As Button
    Friend WithEvents Label8 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents btnDBCopy As Button
    Friend WithEvents Label12 As Label
    Friend WithEvents btnDBOpenFolder As Button
    Friend WithEvents lblDatabase As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents grpColor As GroupBox
    Friend WithEvents btnColorSelect As Button
    Friend WithEvents btnColorDef As Button
    Friend WithEvents Label14 As Label
    Friend WithEvents picLogo As PictureBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents grpMail As GroupBox
    Friend WithEvents btnMailbox As Button
    Friend WithEvents lblMailbox As Label
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents Label7 As Label
    Friend WithEvents chkOutlook As CheckBox
    Friend WithEvents grpOffice As GroupBox
    Friend WithEvents Label15 As Label
    Friend WithEvents chkWord As CheckBox
    Friend WithEvents chkExcel As CheckBox
End Class
