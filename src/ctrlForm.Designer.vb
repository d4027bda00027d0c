<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrlForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctrlForm))
        Me.picHelp = New System.Windows.Forms.PictureBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.pnlFields = New System.Windows.Forms.Panel()
        Me.cboFilter = New System.Windows.Forms.ComboBox()
        Me.lstRecords = New System.Windows.Forms.ListBox()
        Me.lblCount = New System.Windows.Forms.Label()
        Me.mnuImport = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miImportLinks = New System.Windows.Forms.ToolStripMenuItem()
        Me.miImport = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepDownload = New System.Windows.Forms.ToolStripSeparator()
        Me.miDownload = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPrint = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miLabels = New System.Windows.Forms.ToolStripMenuItem()
        Me.miReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblDataFilter = New System.Windows.Forms.Label()
        Me.btnImport = New System.Windows.Forms.Button()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.btnExport = New System.Windows.Forms.Button()
        Me.btnReload = New System.Windows.Forms.Button()
        Me.lblTime = New System.Windows.Forms.Label()
        Me.picBox = New System.Windows.Forms.PictureBox()
        Me.pnlTimer = New System.Windows.Forms.Panel()
        Me.btnCopyAll = New System.Windows.Forms.Button()
        Me.lblHelp = New System.Windows.Forms.Label()
        Me.btnWorksheet = New System.Windows.Forms.Button()
        Me.btnBatch = New System.Windows.Forms.Button()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.chkActive = New System.Windows.Forms.CheckBox()
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.lblHowTo1 = New System.Windows.Forms.Label()
        Me.btnSearchClear = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        CType(Me.picHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuImport.SuspendLayout()
        Me.mnuPrint.SuspendLayout()
        CType(Me.picBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTimer.SuspendLayout()
        Me.SuspendLayout()
        '
        'picHelp
        '
        Me.picHelp.BackColor = System.Drawing.Color.Transparent
        Me.picHelp.BackgroundImage = CType(resources.GetObject("picHelp.BackgroundImage"), System.Drawing.Image)
        Me.picHelp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.picHelp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picHelp.Location = New System.Drawing.Point(9, 7)
        Me.picHelp.Name = "picHelp"
        Me.picHelp.Size = New System.Drawing.Size(32, 32)
        Me.picHelp.TabIndex = 167
        Me.picHelp.TabStop = False
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTitle.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.Black
        Me.lblTitle.Location = New System.Drawing.Point(46, 13)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(98, 19)
        Me.lblTitle.TabIndex = 166
        Me.lblTitle.Text = "Table Name"
        '
        'pnlFields
        '
        Me.pnlFields.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pnlFields.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlFields.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.pnlFields.ForeColor = System.Drawing.Color.Black
        Me.pnlFields.Location = New System.Drawing.Point(336, 49)
        Me.pnlFields.Name = "pnlFields"
        Me.pnlFields.Size = New System.Drawing.Size(638, 527)
        Me.pnlFields.TabIndex = 5
        '
        'cboFilter
        '
        Me.cboFilter.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboFilter.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboFilter.BackColor = System.Drawing.Color.White
        Me.cboFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFilter.ForeColor = System.Drawing.Color.Black
        Me.cboFilter.FormattingEnabled = True
        Me.cboFilter.Location = New System.Drawing.Point(20, 96)
        Me.cboFilter.Name = "cboFilter"
        Me.cboFilter.Size = New System.Drawing.Size(205, 23)
        Me.cboFilter.TabIndex = 1
        '
        'lstRecords
        '
        Me.lstRecords.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lstRecords.BackColor = System.Drawing.Color.White
        Me.lstRecords.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstRecords.ForeColor = System.Drawing.Color.Black
        Me.lstRecords.FormattingEnabled = True
        Me.lstRecords.ItemHeight = 15
        Me.lstRecords.Location = New System.Drawing.Point(20, 184)
        Me.lstRecords.Name = "lstRecords"
        Me.lstRecords.Size = New System.Drawing.Size(293, 392)
        Me.lstRecords.TabIndex = 0
        '
        'lblCount
        '
        Me.lblCount.BackColor = System.Drawing.Color.Transparent
        Me.lblCount.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblCount.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.lblCount.ForeColor = System.Drawing.Color.Black
        Me.lblCount.Location = New System.Drawing.Point(235, 164)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(78, 16)
        Me.lblCount.TabIndex = 202
        Me.lblCount.Text = "Count = 0"
        Me.lblCount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mnuImport
        '
        Me.mnuImport.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.mnuImport.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miImportLinks, Me.miImport, Me.sepDownload, Me.miDownload})
        Me.mnuImport.Name = "mnuPrint"
        Me.mnuImport.ShowImageMargin = False
        Me.mnuImport.ShowItemToolTips = False
        Me.mnuImport.Size = New System.Drawing.Size(192, 76)
        '
        'miImportLinks
        '
        Me.miImportLinks.Name = "miImportLinks"
        Me.miImportLinks.Size = New System.Drawing.Size(191, 22)
        Me.miImportLinks.Text = "Import from Desktop"
        '
        'miImport
        '
        Me.miImport.Name = "miImport"
        Me.miImport.Size = New System.Drawing.Size(191, 22)
        Me.miImport.Text = "Import from Excel"
        '
        'sepDownload
        '
        Me.sepDownload.Name = "sepDownload"
        Me.sepDownload.Size = New System.Drawing.Size(188, 6)
        '
        'miDownload
        '
        Me.miDownload.Name = "miDownload"
        Me.miDownload.Size = New System.Drawing.Size(191, 22)
        Me.miDownload.Text = "Download Excel Template"
        '
        'mnuPrint
        '
        Me.mnuPrint.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.mnuPrint.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miLabels, Me.miReport})
        Me.mnuPrint.Name = "mnuPrint"
        Me.mnuPrint.ShowImageMargin = False
        Me.mnuPrint.ShowItemToolTips = False
        Me.mnuPrint.Size = New System.Drawing.Size(116, 48)
        '
        'miLabels
        '
        Me.miLabels.Name = "miLabels"
        Me.miLabels.Size = New System.Drawing.Size(115, 22)
        Me.miLabels.Text = "Print Labels"
        '
        'miReport
        '
        Me.miReport.Name = "miReport"
        Me.miReport.Size = New System.Drawing.Size(115, 22)
        Me.miReport.Text = "Print Report"
        '
        'lblDataFilter
        '
        Me.lblDataFilter.BackColor = System.Drawing.Color.Transparent
        Me.lblDataFilter.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.lblDataFilter.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDataFilter.ForeColor = System.Drawing.Color.Black
        Me.lblDataFilter.Location = New System.Drawing.Point(20, 42)
        Me.lblDataFilter.Name = "lblDataFilter"
        Me.lblDataFilter.Size = New System.Drawing.Size(293, 51)
        Me.lblDataFilter.TabIndex = 203
        Me.lblDataFilter.Text = "No Filter Applied"
        Me.lblDataFilter.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'btnImport
        '
        Me.btnImport.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnImport.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnImport.ForeColor = System.Drawing.Color.Black
        Me.btnImport.Location = New System.Drawing.Point(561, 11)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(70, 28)
        Me.btnImport.TabIndex = 9
        Me.btnImport.Text = "Import"
        Me.btnImport.UseVisualStyleBackColor = True
        '
        'btnPrint
        '
        Me.btnPrint.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnPrint.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrint.ForeColor = System.Drawing.Color.Black
        Me.btnPrint.Location = New System.Drawing.Point(411, 11)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(70, 28)
        Me.btnPrint.TabIndex = 7
        Me.btnPrint.Text = "Print"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'btnExport
        '
        Me.btnExport.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnExport.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExport.ForeColor = System.Drawing.Color.Black
        Me.btnExport.Location = New System.Drawing.Point(636, 11)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(70, 28)
        Me.btnExport.TabIndex = 10
        Me.btnExport.Text = "Export"
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'btnReload
        '
        Me.btnReload.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnReload.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReload.ForeColor = System.Drawing.Color.Black
        Me.btnReload.Location = New System.Drawing.Point(336, 11)
        Me.btnReload.Name = "btnReload"
        Me.btnReload.Size = New System.Drawing.Size(70, 28)
        Me.btnReload.TabIndex = 6
        Me.btnReload.Text = "Reload"
        Me.btnReload.UseVisualStyleBackColor = True
        '
        'lblTime
        '
        Me.lblTime.BackColor = System.Drawing.Color.White
        Me.lblTime.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTime.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTime.ForeColor = System.Drawing.Color.Red
        Me.lblTime.Location = New System.Drawing.Point(63, 25)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(87, 23)
        Me.lblTime.TabIndex = 205
        Me.lblTime.Text = "00:00:00"
        Me.lblTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'picBox
        '
        Me.picBox.BackColor = System.Drawing.Color.Transparent
        Me.picBox.BackgroundImage = CType(resources.GetObject("picBox.BackgroundImage"), System.Drawing.Image)
        Me.picBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.picBox.Location = New System.Drawing.Point(3, 4)
        Me.picBox.Name = "picBox"
        Me.picBox.Size = New System.Drawing.Size(54, 65)
        Me.picBox.TabIndex = 206
        Me.picBox.TabStop = False
        '
        'pnlTimer
        '
        Me.pnlTimer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlTimer.Controls.Add(Me.lblTime)
        Me.pnlTimer.Controls.Add(Me.picBox)
        Me.pnlTimer.Location = New System.Drawing.Point(86, 234)
        Me.pnlTimer.Name = "pnlTimer"
        Me.pnlTimer.Size = New System.Drawing.Size(163, 72)
        Me.pnlTimer.TabIndex = 10
        '
        'btnCopyAll
        '
        Me.btnCopyAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCopyAll.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCopyAll.ForeColor = System.Drawing.Color.Black
        Me.btnCopyAll.Location = New System.Drawing.Point(486, 11)
        Me.btnCopyAll.Name = "btnCopyAll"
        Me.btnCopyAll.Size = New System.Drawing.Size(70, 28)
        Me.btnCopyAll.TabIndex = 8
        Me.btnCopyAll.Text = "Copy All"
        Me.btnCopyAll.UseVisualStyleBackColor = True
        '
        'lblHelp
        '
        Me.lblHelp.AutoSize = True
        Me.lblHelp.BackColor = System.Drawing.Color.Transparent
        Me.lblHelp.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.lblHelp.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHelp.ForeColor = System.Drawing.Color.Crimson
        Me.lblHelp.Location = New System.Drawing.Point(17, 166)
        Me.lblHelp.Name = "lblHelp"
        Me.lblHelp.Size = New System.Drawing.Size(165, 14)
        Me.lblHelp.TabIndex = 209
        Me.lblHelp.Text = "Double-Click to Edit Selected Item"
        Me.lblHelp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnWorksheet
        '
        Me.btnWorksheet.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnWorksheet.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnWorksheet.ForeColor = System.Drawing.Color.Black
        Me.btnWorksheet.Location = New System.Drawing.Point(711, 11)
        Me.btnWorksheet.Name = "btnWorksheet"
        Me.btnWorksheet.Size = New System.Drawing.Size(85, 28)
        Me.btnWorksheet.TabIndex = 11
        Me.btnWorksheet.Text = "Worksheet"
        Me.btnWorksheet.UseVisualStyleBackColor = True
        '
        'btnBatch
        '
        Me.btnBatch.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnBatch.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBatch.ForeColor = System.Drawing.Color.Black
        Me.btnBatch.Location = New System.Drawing.Point(890, 11)
        Me.btnBatch.Name = "btnBatch"
        Me.btnBatch.Size = New System.Drawing.Size(84, 28)
        Me.btnBatch.TabIndex = 13
        Me.btnBatch.Text = "Batch Edit"
        Me.btnBatch.UseVisualStyleBackColor = True
        '
        'btnSearch
        '
        Me.btnSearch.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSearch.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSearch.ForeColor = System.Drawing.Color.Black
        Me.btnSearch.Location = New System.Drawing.Point(801, 11)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(84, 28)
        Me.btnSearch.TabIndex = 12
        Me.btnSearch.Text = "Text Search"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'chkActive
        '
        Me.chkActive.AutoSize = True
        Me.chkActive.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkActive.Location = New System.Drawing.Point(231, 99)
        Me.chkActive.Name = "chkActive"
        Me.chkActive.Size = New System.Drawing.Size(82, 18)
        Me.chkActive.TabIndex = 2
        Me.chkActive.Text = "Active Only"
        Me.chkActive.UseVisualStyleBackColor = True
        '
        'txtSearch
        '
        Me.txtSearch.Location = New System.Drawing.Point(20, 139)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(202, 21)
        Me.txtSearch.TabIndex = 3
        '
        'lblHowTo1
        '
        Me.lblHowTo1.AutoSize = True
        Me.lblHowTo1.BackColor = System.Drawing.Color.Transparent
        Me.lblHowTo1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblHowTo1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHowTo1.ForeColor = System.Drawing.Color.MediumBlue
        Me.lblHowTo1.Location = New System.Drawing.Point(233, 122)
        Me.lblHowTo1.Name = "lblHowTo1"
        Me.lblHowTo1.Size = New System.Drawing.Size(80, 14)
        Me.lblHowTo1.TabIndex = 211
        Me.lblHowTo1.Text = "How to Search"
        Me.lblHowTo1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnSearchClear
        '
        Me.btnSearchClear.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSearchClear.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSearchClear.ForeColor = System.Drawing.Color.Black
        Me.btnSearchClear.Location = New System.Drawing.Point(231, 139)
        Me.btnSearchClear.Name = "btnSearchClear"
        Me.btnSearchClear.Size = New System.Drawing.Size(82, 22)
        Me.btnSearchClear.TabIndex = 4
        Me.btnSearchClear.Text = "Clear Search"
        Me.btnSearchClear.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(20, 122)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(91, 14)
        Me.Label1.TabIndex = 212
        Me.Label1.Text = "Navigator Search"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ctrlForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnSearchClear)
        Me.Controls.Add(Me.lblHowTo1)
        Me.Controls.Add(Me.txtSearch)
        Me.Controls.Add(Me.pnlFields)
        Me.Controls.Add(Me.chkActive)
        Me.Controls.Add(Me.pnlTimer)
        Me.Controls.Add(Me.btnBatch)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.btnWorksheet)
        Me.Controls.Add(Me.lblHelp)
        Me.Controls.Add(Me.btnCopyAll)
        Me.Controls.Add(Me.btnReload)
        Me.Controls.Add(Me.btnExport)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.btnImport)
        Me.Controls.Add(Me.lblDataFilter)
        Me.Controls.Add(Me.lblCount)
        Me.Controls.Add(Me.cboFilter)
        Me.Controls.Add(Me.lstRecords)
        Me.Controls.Add(Me.picHelp)
        Me.Controls.Add(Me.lblTitle)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.Name = "ctrlForm"
        Me.Size = New System.Drawing.Size(1000, 590)
        CType(Me.picHelp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuImport.ResumeLayout(False)
        Me.mnuPrint.ResumeLayout(False)
        CType(Me.picBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTimer.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents picHelp As PictureBox
    Friend WithEvents lblTitle As Label
    Friend WithEvents cboFilter As ComboBox
    Friend WithEvents lstRecords As ListBox
    Friend WithEvents pnlFields As Panel
    Friend WithEvents lblCount As Label
    Friend WithEvents mnuImport As ContextMenuStrip
    Friend WithEvents miImport As ToolStripMenuItem
    Friend WithEvents sepDownload As ToolStripSeparator
    Friend WithEvents miDownload As ToolStripMenuItem
    Friend WithEvents mnuPrint As ContextMenuStrip
    Friend WithEvents miLabels As ToolStripMenuItem
    Friend WithEvents miReport As ToolStripMenuItem
    Friend WithEvents lblDataFilter As Label
    Friend WithEvents btnImport As Button
    Friend WithEvents btnPrint As Button
    Friend WithEvents btnExport As Button
    Friend WithEvents btnReload As Button
    Friend WithEvents lblTime As Label
    Friend WithEvents picBox As PictureBox
    Friend WithEvents pnlTimer As Panel
    Friend WithEvents btnCopyAll As Button
    Friend WithEvents lblHelp As Label
    Friend WithEvents btnWorksheet As Button
    Friend WithEvents miImportLinks As ToolStripMenuItem
    Friend WithEvents btnBatch As Button
    Friend WithEvents btnSearch As Button
    Friend WithEvents chkActive As CheckBox
    Friend WithEvents txtSearch As TextBox
    Friend WithEvents lblHowTo1 As Label
    Friend WithEvents btnSearchClear As Button
    Friend WithEvents Label1 As Label
End Class
