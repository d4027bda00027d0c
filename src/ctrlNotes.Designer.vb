<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrlNotes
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctrlNotes))
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnNew = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.sepReset = New System.Windows.Forms.ToolStripSeparator()
        Me.btnReset = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.cboColumns = New System.Windows.Forms.ToolStripComboBox()
        Me.sepSort = New System.Windows.Forms.ToolStripSeparator()
        Me.lblSort = New System.Windows.Forms.ToolStripLabel()
        Me.cboSort = New System.Windows.Forms.ToolStripComboBox()
        Me.sepColor = New System.Windows.Forms.ToolStripSeparator()
        Me.btnColor = New System.Windows.Forms.ToolStripButton()
        Me.sepCount = New System.Windows.Forms.ToolStripSeparator()
        Me.lblCount = New System.Windows.Forms.ToolStripLabel()
        Me.lblCaption = New System.Windows.Forms.Label()
        Me.picHelp = New System.Windows.Forms.PictureBox()
        Me.pnlForm = New System.Windows.Forms.Panel()
        Me.pnlNotes = New System.Windows.Forms.Panel()
        Me.lblDataFilter = New System.Windows.Forms.Label()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.btnWorksheet = New System.Windows.Forms.Button()
        Me.btnCopyAll = New System.Windows.Forms.Button()
        Me.btnReload = New System.Windows.Forms.Button()
        Me.btnExport = New System.Windows.Forms.Button()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.btnImport = New System.Windows.Forms.Button()
        Me.mnuImport = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miImport = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepDownload = New System.Windows.Forms.ToolStripSeparator()
        Me.miDownload = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.picHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlForm.SuspendLayout()
        Me.mnuImport.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'btnNew
        '
        Me.btnNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnNew.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNew.Image = CType(resources.GetObject("btnNew.Image"), System.Drawing.Image)
        Me.btnNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(59, 22)
        Me.btnNew.Text = "New Note"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNew, Me.sepReset, Me.btnReset, Me.ToolStripSeparator1, Me.ToolStripLabel1, Me.cboColumns, Me.sepSort, Me.lblSort, Me.cboSort, Me.sepColor, Me.btnColor, Me.sepCount, Me.lblCount})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(973, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'sepReset
        '
        Me.sepReset.Name = "sepReset"
        Me.sepReset.Size = New System.Drawing.Size(6, 25)
        '
        'btnReset
        '
        Me.btnReset.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnReset.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReset.Image = CType(resources.GetObject("btnReset.Image"), System.Drawing.Image)
        Me.btnReset.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(97, 22)
        Me.btnReset.Text = "Reset Note Height"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(48, 22)
        Me.ToolStripLabel1.Text = "Columns"
        '
        'cboColumns
        '
        Me.cboColumns.BackColor = System.Drawing.Color.White
        Me.cboColumns.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboColumns.ForeColor = System.Drawing.Color.Black
        Me.cboColumns.Name = "cboColumns"
        Me.cboColumns.Size = New System.Drawing.Size(90, 25)
        '
        'sepSort
        '
        Me.sepSort.Name = "sepSort"
        Me.sepSort.Size = New System.Drawing.Size(6, 25)
        '
        'lblSort
        '
        Me.lblSort.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSort.Name = "lblSort"
        Me.lblSort.Size = New System.Drawing.Size(43, 22)
        Me.lblSort.Text = "Sort By"
        '
        'cboSort
        '
        Me.cboSort.BackColor = System.Drawing.Color.White
        Me.cboSort.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSort.ForeColor = System.Drawing.Color.Black
        Me.cboSort.Name = "cboSort"
        Me.cboSort.Size = New System.Drawing.Size(110, 25)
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
        'sepCount
        '
        Me.sepCount.Name = "sepCount"
        Me.sepCount.Size = New System.Drawing.Size(6, 25)
        '
        'lblCount
        '
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(53, 22)
        Me.lblCount.Text = "Count = 0"
        '
        'lblCaption
        '
        Me.lblCaption.AutoSize = True
        Me.lblCaption.BackColor = System.Drawing.Color.Transparent
        Me.lblCaption.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCaption.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCaption.ForeColor = System.Drawing.Color.Black
        Me.lblCaption.Location = New System.Drawing.Point(47, 15)
        Me.lblCaption.Name = "lblCaption"
        Me.lblCaption.Size = New System.Drawing.Size(122, 19)
        Me.lblCaption.TabIndex = 171
        Me.lblCaption.Text = "Desktop Notes"
        Me.lblCaption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblCaption.UseMnemonic = False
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
        Me.picHelp.TabIndex = 170
        Me.picHelp.TabStop = False
        '
        'pnlForm
        '
        Me.pnlForm.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlForm.Controls.Add(Me.pnlNotes)
        Me.pnlForm.Controls.Add(Me.ToolStrip1)
        Me.pnlForm.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlForm.ForeColor = System.Drawing.Color.Black
        Me.pnlForm.Location = New System.Drawing.Point(14, 55)
        Me.pnlForm.Name = "pnlForm"
        Me.pnlForm.Size = New System.Drawing.Size(973, 450)
        Me.pnlForm.TabIndex = 0
        '
        'pnlNotes
        '
        Me.pnlNotes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlNotes.AutoScroll = True
        Me.pnlNotes.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlNotes.BackColor = System.Drawing.Color.Transparent
        Me.pnlNotes.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.pnlNotes.ForeColor = System.Drawing.Color.Black
        Me.pnlNotes.Location = New System.Drawing.Point(6, 28)
        Me.pnlNotes.Name = "pnlNotes"
        Me.pnlNotes.Size = New System.Drawing.Size(959, 408)
        Me.pnlNotes.TabIndex = 7
        '
        'lblDataFilter
        '
        Me.lblDataFilter.BackColor = System.Drawing.Color.Transparent
        Me.lblDataFilter.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.lblDataFilter.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDataFilter.ForeColor = System.Drawing.Color.Black
        Me.lblDataFilter.Location = New System.Drawing.Point(205, 3)
        Me.lblDataFilter.Name = "lblDataFilter"
        Me.lblDataFilter.Size = New System.Drawing.Size(107, 47)
        Me.lblDataFilter.TabIndex = 204
        Me.lblDataFilter.Text = "No Filter Applied"
        Me.lblDataFilter.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnSearch
        '
        Me.btnSearch.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSearch.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSearch.ForeColor = System.Drawing.Color.Black
        Me.btnSearch.Location = New System.Drawing.Point(880, 11)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(85, 28)
        Me.btnSearch.TabIndex = 212
        Me.btnSearch.Text = "Text Search"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'btnWorksheet
        '
        Me.btnWorksheet.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnWorksheet.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnWorksheet.ForeColor = System.Drawing.Color.Black
        Me.btnWorksheet.Location = New System.Drawing.Point(789, 11)
        Me.btnWorksheet.Name = "btnWorksheet"
        Me.btnWorksheet.Size = New System.Drawing.Size(85, 28)
        Me.btnWorksheet.TabIndex = 211
        Me.btnWorksheet.Text = "Worksheet"
        Me.btnWorksheet.UseVisualStyleBackColor = True
        '
        'btnCopyAll
        '
        Me.btnCopyAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCopyAll.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCopyAll.ForeColor = System.Drawing.Color.Black
        Me.btnCopyAll.Location = New System.Drawing.Point(516, 11)
        Me.btnCopyAll.Name = "btnCopyAll"
        Me.btnCopyAll.Size = New System.Drawing.Size(85, 28)
        Me.btnCopyAll.TabIndex = 207
        Me.btnCopyAll.Text = "Copy All"
        Me.btnCopyAll.UseVisualStyleBackColor = True
        '
        'btnReload
        '
        Me.btnReload.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnReload.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReload.ForeColor = System.Drawing.Color.Black
        Me.btnReload.Location = New System.Drawing.Point(334, 11)
        Me.btnReload.Name = "btnReload"
        Me.btnReload.Size = New System.Drawing.Size(85, 28)
        Me.btnReload.TabIndex = 205
        Me.btnReload.Text = "Reload"
        Me.btnReload.UseVisualStyleBackColor = True
        '
        'btnExport
        '
        Me.btnExport.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnExport.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExport.ForeColor = System.Drawing.Color.Black
        Me.btnExport.Location = New System.Drawing.Point(698, 11)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(85, 28)
        Me.btnExport.TabIndex = 210
        Me.btnExport.Text = "Export"
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'btnPrint
        '
        Me.btnPrint.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnPrint.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrint.ForeColor = System.Drawing.Color.Black
        Me.btnPrint.Location = New System.Drawing.Point(425, 11)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(85, 28)
        Me.btnPrint.TabIndex = 206
        Me.btnPrint.Text = "Print"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'btnImport
        '
        Me.btnImport.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnImport.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnImport.ForeColor = System.Drawing.Color.Black
        Me.btnImport.Location = New System.Drawing.Point(607, 11)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(85, 28)
        Me.btnImport.TabIndex = 209
        Me.btnImport.Text = "Import"
        Me.btnImport.UseVisualStyleBackColor = True
        '
        'mnuImport
        '
        Me.mnuImport.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.mnuImport.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miImport, Me.sepDownload, Me.miDownload})
        Me.mnuImport.Name = "mnuPrint"
        Me.mnuImport.ShowImageMargin = False
        Me.mnuImport.ShowItemToolTips = False
        Me.mnuImport.Size = New System.Drawing.Size(192, 54)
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
        'ctrlNotes
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.btnWorksheet)
        Me.Controls.Add(Me.btnCopyAll)
        Me.Controls.Add(Me.btnReload)
        Me.Controls.Add(Me.btnExport)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.btnImport)
        Me.Controls.Add(Me.lblDataFilter)
        Me.Controls.Add(Me.lblCaption)
        Me.Controls.Add(Me.picHelp)
        Me.Controls.Add(Me.pnlForm)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Name = "ctrlNotes"
        Me.Size = New System.Drawing.Size(990, 520)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.picHelp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlForm.ResumeLayout(False)
        Me.pnlForm.PerformLayout()
        Me.mnuImport.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents lblCaption As System.Windows.Forms.Label
    Friend WithEvents picHelp As System.Windows.Forms.PictureBox
    Friend WithEvents pnlForm As System.Windows.Forms.Panel
    Friend WithEvents pnlNotes As System.Windows.Forms.Panel
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cboColumns As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents sepSort As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cboSort As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents sepReset As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnReset As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblSort As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lblDataFilter As System.Windows.Forms.Label
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents btnWorksheet As System.Windows.Forms.Button
    Friend WithEvents btnCopyAll As System.Windows.Forms.Button
    Friend WithEvents btnReload As System.Windows.Forms.Button
    Friend WithEvents btnExport As Button
    Friend WithEvents btnPrint As Button
    Friend WithEvents btnImport As Button
    Friend WithEvents sepCount As ToolStripSeparator
    Friend WithEvents lblCount As ToolStripLabel
    Friend WithEvents mnuImport As ContextMenuStrip
    Friend WithEvents miImport As ToolStripMenuItem
    Friend WithEvents sepDownload As ToolStripSeparator
    Friend WithEvents miDownload As ToolStripMenuItem
    Friend WithEvents btnColor As ToolStripButton
    Friend WithEvents sepColor As ToolStripSeparator
End Class
