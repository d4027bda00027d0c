<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrlOutlook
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctrlOutlook))
        Me.lblHelpScroll = New System.Windows.Forms.Label()
        Me.txtScroll = New System.Windows.Forms.TextBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.picHelp = New System.Windows.Forms.PictureBox()
        Me.tPnlLoans = New System.Windows.Forms.TableLayoutPanel()
        Me.cboImportance = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboOps = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtDate = New System.Windows.Forms.TextBox()
        Me.chkFullMsg = New System.Windows.Forms.CheckBox()
        Me.chkSelect = New System.Windows.Forms.CheckBox()
        Me.lblCount = New System.Windows.Forms.Label()
        Me.lblSearchText = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.pnlForm = New System.Windows.Forms.Panel()
        Me.lblHelp = New System.Windows.Forms.Label()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.btnSelMsgs = New System.Windows.Forms.Button()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnClear = New System.Windows.Forms.ToolStripButton()
        Me.sepF1Copy = New System.Windows.Forms.ToolStripSeparator()
        Me.btnCopy = New System.Windows.Forms.ToolStripButton()
        Me.sepF1Print = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPrint = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnSave = New System.Windows.Forms.ToolStripButton()
        Me.sepJunk = New System.Windows.Forms.ToolStripSeparator()
        Me.btnJunk = New System.Windows.Forms.ToolStripButton()
        Me.sepColor = New System.Windows.Forms.ToolStripSeparator()
        Me.btnColor = New System.Windows.Forms.ToolStripButton()
        Me.mnuTextBox = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miCopyText = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCols = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miCopyMsg = New System.Windows.Forms.ToolStripMenuItem()
        Me.miScroll = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepHeight = New System.Windows.Forms.ToolStripSeparator()
        Me.miRowHt = New System.Windows.Forms.ToolStripMenuItem()
        Me.miRowHtAuto = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepGridClr = New System.Windows.Forms.ToolStripSeparator()
        Me.miSelColor = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tPnlLoans.SuspendLayout()
        Me.pnlForm.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.mnuTextBox.SuspendLayout()
        Me.mnuCols.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblHelpScroll
        '
        Me.lblHelpScroll.AutoSize = True
        Me.lblHelpScroll.BackColor = System.Drawing.Color.Transparent
        Me.lblHelpScroll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblHelpScroll.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHelpScroll.ForeColor = System.Drawing.Color.Black
        Me.lblHelpScroll.Location = New System.Drawing.Point(20, 128)
        Me.lblHelpScroll.Name = "lblHelpScroll"
        Me.lblHelpScroll.Size = New System.Drawing.Size(272, 14)
        Me.lblHelpScroll.TabIndex = 170
        Me.lblHelpScroll.Text = "Double-click in the scrollable window to close it."
        Me.lblHelpScroll.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblHelpScroll.UseMnemonic = False
        '
        'txtScroll
        '
        Me.txtScroll.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txtScroll.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtScroll.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.txtScroll.ForeColor = System.Drawing.Color.Black
        Me.txtScroll.Location = New System.Drawing.Point(784, 40)
        Me.txtScroll.Multiline = True
        Me.txtScroll.Name = "txtScroll"
        Me.txtScroll.ReadOnly = True
        Me.txtScroll.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtScroll.ShortcutsEnabled = False
        Me.txtScroll.Size = New System.Drawing.Size(60, 77)
        Me.txtScroll.TabIndex = 169
        '
        'DataGridView1
        '
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(17, 151)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersWidth = 51
        Me.DataGridView1.RowTemplate.Height = 24
        Me.DataGridView1.Size = New System.Drawing.Size(839, 381)
        Me.DataGridView1.TabIndex = 2
        '
        'picHelp
        '
        Me.picHelp.BackColor = System.Drawing.Color.Transparent
        Me.picHelp.BackgroundImage = CType(resources.GetObject("picHelp.BackgroundImage"), System.Drawing.Image)
        Me.picHelp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.picHelp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picHelp.Location = New System.Drawing.Point(3, 3)
        Me.picHelp.Name = "picHelp"
        Me.picHelp.Size = New System.Drawing.Size(32, 32)
        Me.picHelp.TabIndex = 168
        Me.picHelp.TabStop = False
        '
        'tPnlLoans
        '
        Me.tPnlLoans.AutoSize = True
        Me.tPnlLoans.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tPnlLoans.BackColor = System.Drawing.Color.Transparent
        Me.tPnlLoans.ColumnCount = 6
        Me.tPnlLoans.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tPnlLoans.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tPnlLoans.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tPnlLoans.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tPnlLoans.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tPnlLoans.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tPnlLoans.Controls.Add(Me.cboImportance, 1, 2)
        Me.tPnlLoans.Controls.Add(Me.Label2, 0, 2)
        Me.tPnlLoans.Controls.Add(Me.Label4, 2, 2)
        Me.tPnlLoans.Controls.Add(Me.cboOps, 3, 2)
        Me.tPnlLoans.Controls.Add(Me.Label1, 4, 2)
        Me.tPnlLoans.Controls.Add(Me.txtDate, 5, 2)
        Me.tPnlLoans.Controls.Add(Me.chkFullMsg, 0, 0)
        Me.tPnlLoans.Controls.Add(Me.chkSelect, 0, 1)
        Me.tPnlLoans.Controls.Add(Me.lblCount, 2, 0)
        Me.tPnlLoans.Controls.Add(Me.lblSearchText, 2, 1)
        Me.tPnlLoans.Location = New System.Drawing.Point(17, 38)
        Me.tPnlLoans.Name = "tPnlLoans"
        Me.tPnlLoans.RowCount = 3
        Me.tPnlLoans.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlLoans.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tPnlLoans.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlLoans.Size = New System.Drawing.Size(590, 84)
        Me.tPnlLoans.TabIndex = 0
        '
        'cboImportance
        '
        Me.cboImportance.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboImportance.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboImportance.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboImportance.BackColor = System.Drawing.Color.White
        Me.cboImportance.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboImportance.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboImportance.ForeColor = System.Drawing.Color.Black
        Me.cboImportance.FormattingEnabled = True
        Me.cboImportance.Location = New System.Drawing.Point(78, 58)
        Me.cboImportance.Name = "cboImportance"
        Me.cboImportance.Size = New System.Drawing.Size(179, 23)
        Me.cboImportance.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(3, 62)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(69, 15)
        Me.Label2.TabIndex = 27
        Me.Label2.Text = "Importance"
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(263, 62)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 15)
        Me.Label4.TabIndex = 29
        Me.Label4.Text = "Date Rec'd Is" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'cboOps
        '
        Me.cboOps.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboOps.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboOps.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboOps.BackColor = System.Drawing.Color.White
        Me.cboOps.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOps.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboOps.ForeColor = System.Drawing.Color.Black
        Me.cboOps.FormattingEnabled = True
        Me.cboOps.Location = New System.Drawing.Point(349, 58)
        Me.cboOps.Name = "cboOps"
        Me.cboOps.Size = New System.Drawing.Size(76, 23)
        Me.cboOps.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(431, 62)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(44, 15)
        Me.Label1.TabIndex = 168
        Me.Label1.Text = "...Than"
        '
        'txtDate
        '
        Me.txtDate.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtDate.BackColor = System.Drawing.Color.White
        Me.txtDate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDate.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDate.ForeColor = System.Drawing.Color.Black
        Me.txtDate.Location = New System.Drawing.Point(481, 59)
        Me.txtDate.Name = "txtDate"
        Me.txtDate.ShortcutsEnabled = False
        Me.txtDate.Size = New System.Drawing.Size(106, 21)
        Me.txtDate.TabIndex = 4
        Me.txtDate.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chkFullMsg
        '
        Me.chkFullMsg.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkFullMsg.AutoSize = True
        Me.tPnlLoans.SetColumnSpan(Me.chkFullMsg, 2)
        Me.chkFullMsg.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.chkFullMsg.ForeColor = System.Drawing.Color.Black
        Me.chkFullMsg.Location = New System.Drawing.Point(3, 3)
        Me.chkFullMsg.Name = "chkFullMsg"
        Me.chkFullMsg.Size = New System.Drawing.Size(226, 19)
        Me.chkFullMsg.TabIndex = 0
        Me.chkFullMsg.Text = "Include All Messages in Email Chain"
        Me.chkFullMsg.UseVisualStyleBackColor = True
        '
        'chkSelect
        '
        Me.chkSelect.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkSelect.AutoSize = True
        Me.chkSelect.BackColor = System.Drawing.Color.Transparent
        Me.tPnlLoans.SetColumnSpan(Me.chkSelect, 2)
        Me.chkSelect.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.chkSelect.ForeColor = System.Drawing.Color.Black
        Me.chkSelect.Location = New System.Drawing.Point(3, 30)
        Me.chkSelect.Name = "chkSelect"
        Me.chkSelect.Size = New System.Drawing.Size(254, 19)
        Me.chkSelect.TabIndex = 1
        Me.chkSelect.Text = "Select Message in Outlook When Opened"
        Me.chkSelect.UseVisualStyleBackColor = False
        '
        'lblCount
        '
        Me.lblCount.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblCount.AutoSize = True
        Me.lblCount.BackColor = System.Drawing.Color.Transparent
        Me.tPnlLoans.SetColumnSpan(Me.lblCount, 4)
        Me.lblCount.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblCount.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCount.ForeColor = System.Drawing.Color.Black
        Me.lblCount.Location = New System.Drawing.Point(365, 5)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(120, 14)
        Me.lblCount.TabIndex = 164
        Me.lblCount.Text = "Messages Found = 0"
        Me.lblCount.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSearchText
        '
        Me.lblSearchText.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblSearchText.BackColor = System.Drawing.Color.Transparent
        Me.tPnlLoans.SetColumnSpan(Me.lblSearchText, 4)
        Me.lblSearchText.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSearchText.ForeColor = System.Drawing.Color.Black
        Me.lblSearchText.Location = New System.Drawing.Point(263, 25)
        Me.lblSearchText.Name = "lblSearchText"
        Me.lblSearchText.Size = New System.Drawing.Size(324, 30)
        Me.lblSearchText.TabIndex = 167
        Me.lblSearchText.Text = "Search Results"
        Me.lblSearchText.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.White
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(40, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(181, 19)
        Me.Label3.TabIndex = 199
        Me.Label3.Text = "Text Search in Outlook"
        Me.Label3.UseMnemonic = False
        '
        'pnlForm
        '
        Me.pnlForm.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlForm.BackColor = System.Drawing.Color.White
        Me.pnlForm.Controls.Add(Me.lblHelp)
        Me.pnlForm.Controls.Add(Me.btnStart)
        Me.pnlForm.Controls.Add(Me.btnSelMsgs)
        Me.pnlForm.Controls.Add(Me.ToolStrip1)
        Me.pnlForm.Controls.Add(Me.tPnlLoans)
        Me.pnlForm.Controls.Add(Me.txtScroll)
        Me.pnlForm.Controls.Add(Me.DataGridView1)
        Me.pnlForm.Controls.Add(Me.lblHelpScroll)
        Me.pnlForm.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlForm.ForeColor = System.Drawing.Color.Black
        Me.pnlForm.Location = New System.Drawing.Point(14, 42)
        Me.pnlForm.Name = "pnlForm"
        Me.pnlForm.Size = New System.Drawing.Size(873, 545)
        Me.pnlForm.TabIndex = 0
        '
        'lblHelp
        '
        Me.lblHelp.AutoSize = True
        Me.lblHelp.BackColor = System.Drawing.Color.Transparent
        Me.lblHelp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblHelp.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHelp.ForeColor = System.Drawing.Color.Black
        Me.lblHelp.Location = New System.Drawing.Point(20, 128)
        Me.lblHelp.Name = "lblHelp"
        Me.lblHelp.Size = New System.Drawing.Size(384, 14)
        Me.lblHelp.TabIndex = 172
        Me.lblHelp.Text = "Right-click to copy message, or change row height & selection color."
        Me.lblHelp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblHelp.UseMnemonic = False
        '
        'btnStart
        '
        Me.btnStart.BackColor = System.Drawing.Color.White
        Me.btnStart.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnStart.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStart.ForeColor = System.Drawing.Color.Black
        Me.btnStart.Location = New System.Drawing.Point(670, 84)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(98, 36)
        Me.btnStart.TabIndex = 171
        Me.btnStart.Text = "Start"
        Me.btnStart.UseVisualStyleBackColor = False
        '
        'btnSelMsgs
        '
        Me.btnSelMsgs.BackColor = System.Drawing.Color.White
        Me.btnSelMsgs.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSelMsgs.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btnSelMsgs.ForeColor = System.Drawing.Color.Black
        Me.btnSelMsgs.Location = New System.Drawing.Point(670, 40)
        Me.btnSelMsgs.Name = "btnSelMsgs"
        Me.btnSelMsgs.Size = New System.Drawing.Size(98, 41)
        Me.btnSelMsgs.TabIndex = 1
        Me.btnSelMsgs.Text = "Selected Messages"
        Me.btnSelMsgs.UseVisualStyleBackColor = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnClear, Me.sepF1Copy, Me.btnCopy, Me.sepF1Print, Me.btnPrint, Me.ToolStripSeparator1, Me.btnSave, Me.sepJunk, Me.btnJunk, Me.sepColor, Me.btnColor})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(873, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnClear
        '
        Me.btnClear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnClear.Image = CType(resources.GetObject("btnClear.Image"), System.Drawing.Image)
        Me.btnClear.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(36, 22)
        Me.btnClear.Text = "Clear"
        '
        'sepF1Copy
        '
        Me.sepF1Copy.Name = "sepF1Copy"
        Me.sepF1Copy.Size = New System.Drawing.Size(6, 25)
        '
        'btnCopy
        '
        Me.btnCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnCopy.Image = CType(resources.GetObject("btnCopy.Image"), System.Drawing.Image)
        Me.btnCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(36, 22)
        Me.btnCopy.Text = "Copy"
        '
        'sepF1Print
        '
        Me.sepF1Print.Name = "sepF1Print"
        Me.sepF1Print.Size = New System.Drawing.Size(6, 25)
        '
        'btnPrint
        '
        Me.btnPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnPrint.Image = CType(resources.GetObject("btnPrint.Image"), System.Drawing.Image)
        Me.btnPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(32, 22)
        Me.btnPrint.Text = "Print"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'btnSave
        '
        Me.btnSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnSave.Image = CType(resources.GetObject("btnSave.Image"), System.Drawing.Image)
        Me.btnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(36, 22)
        Me.btnSave.Text = "Save"
        '
        'sepJunk
        '
        Me.sepJunk.Name = "sepJunk"
        Me.sepJunk.Size = New System.Drawing.Size(6, 25)
        '
        'btnJunk
        '
        Me.btnJunk.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnJunk.Image = CType(resources.GetObject("btnJunk.Image"), System.Drawing.Image)
        Me.btnJunk.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnJunk.Name = "btnJunk"
        Me.btnJunk.Size = New System.Drawing.Size(137, 22)
        Me.btnJunk.Text = "Move to Junk/Spam Folder"
        '
        'sepColor
        '
        Me.sepColor.Name = "sepColor"
        Me.sepColor.Size = New System.Drawing.Size(6, 25)
        '
        'btnColor
        '
        Me.btnColor.BackColor = System.Drawing.Color.White
        Me.btnColor.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnColor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnColor.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btnColor.Image = CType(resources.GetObject("btnColor.Image"), System.Drawing.Image)
        Me.btnColor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnColor.Name = "btnColor"
        Me.btnColor.Size = New System.Drawing.Size(23, 22)
        Me.btnColor.ToolTipText = "Change Color"
        '
        'mnuTextBox
        '
        Me.mnuTextBox.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.mnuTextBox.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.mnuTextBox.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miCopyText})
        Me.mnuTextBox.Name = "mnuCols"
        Me.mnuTextBox.ShowCheckMargin = True
        Me.mnuTextBox.ShowImageMargin = False
        Me.mnuTextBox.Size = New System.Drawing.Size(208, 26)
        '
        'miCopyText
        '
        Me.miCopyText.Name = "miCopyText"
        Me.miCopyText.Size = New System.Drawing.Size(207, 22)
        Me.miCopyText.Text = "Copy Email to Clipboard"
        '
        'mnuCols
        '
        Me.mnuCols.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.mnuCols.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.mnuCols.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miCopyMsg, Me.miScroll, Me.sepHeight, Me.miRowHt, Me.miRowHtAuto, Me.sepGridClr, Me.miSelColor})
        Me.mnuCols.Name = "mnuCols"
        Me.mnuCols.ShowCheckMargin = True
        Me.mnuCols.ShowImageMargin = False
        Me.mnuCols.Size = New System.Drawing.Size(208, 126)
        '
        'miCopyMsg
        '
        Me.miCopyMsg.Name = "miCopyMsg"
        Me.miCopyMsg.Size = New System.Drawing.Size(207, 22)
        Me.miCopyMsg.Text = "Copy Email to Clipboard"
        '
        'miScroll
        '
        Me.miScroll.Name = "miScroll"
        Me.miScroll.Size = New System.Drawing.Size(207, 22)
        Me.miScroll.Text = "View Entire Message"
        '
        'sepHeight
        '
        Me.sepHeight.Name = "sepHeight"
        Me.sepHeight.Size = New System.Drawing.Size(204, 6)
        '
        'miRowHt
        '
        Me.miRowHt.Name = "miRowHt"
        Me.miRowHt.Size = New System.Drawing.Size(207, 22)
        Me.miRowHt.Text = "Set Row Height"
        '
        'miRowHtAuto
        '
        Me.miRowHtAuto.Name = "miRowHtAuto"
        Me.miRowHtAuto.Size = New System.Drawing.Size(207, 22)
        Me.miRowHtAuto.Text = "Toggle Auto-Row Height"
        '
        'sepGridClr
        '
        Me.sepGridClr.Name = "sepGridClr"
        Me.sepGridClr.Size = New System.Drawing.Size(204, 6)
        '
        'miSelColor
        '
        Me.miSelColor.Name = "miSelColor"
        Me.miSelColor.Size = New System.Drawing.Size(207, 22)
        Me.miSelColor.Text = "Grid Selection Color"
        '
        'ctrlOutlook
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.pnlForm)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.picHelp)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.Name = "ctrlOutlook"
        Me.Size = New System.Drawing.Size(900, 600)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picHelp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tPnlLoans.ResumeLayout(False)
        Me.tPnlLoans.PerformLayout()
        Me.pnlForm.ResumeLayout(False)
        Me.pnlForm.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.mnuTextBox.ResumeLayout(False)
        Me.mnuCols.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblHelpScroll As System.Windows.Forms.Label
    Friend WithEvents txtScroll As System.Windows.Forms.TextBox
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents picHelp As System.Windows.Forms.PictureBox
    Friend WithEvents tPnlLoans As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cboImportance As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboOps As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtDate As System.Windows.Forms.TextBox
    Friend WithEvents chkFullMsg As System.Windows.Forms.CheckBox
    Friend WithEvents chkSelect As System.Windows.Forms.CheckBox
    Friend WithEvents lblCount As System.Windows.Forms.Label
    Friend WithEvents lblSearchText As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents pnlForm As System.Windows.Forms.Panel
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnClear As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepF1Copy As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepF1Print As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSelMsgs As System.Windows.Forms.Button
    Friend WithEvents mnuTextBox As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents miCopyText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCols As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents miCopyMsg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miScroll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sepHeight As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miRowHt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miRowHtAuto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sepGridClr As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miSelColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents lblHelp As System.Windows.Forms.Label
    Friend WithEvents sepJunk As ToolStripSeparator
    Friend WithEvents btnJunk As ToolStripButton
    Friend WithEvents sepColor As ToolStripSeparator
    Friend WithEvents btnColor As ToolStripButton
End Class
