<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgWorksheet
  Inherits System.Windows.Forms.Form

  'Form overrides dispose to clean up the component list.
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgWorksheet))
    Me.DataGridView1 = New System.Windows.Forms.DataGridView()
    Me.mnuCols = New System.Windows.Forms.ContextMenuStrip(Me.components)
    Me.miFilterValue = New System.Windows.Forms.ToolStripMenuItem()
    Me.miFiltersClear = New System.Windows.Forms.ToolStripMenuItem()
    Me.sepColor = New System.Windows.Forms.ToolStripSeparator()
    Me.miSelColor = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
    Me.btnOK = New System.Windows.Forms.ToolStripButton()
    Me.sepExcel = New System.Windows.Forms.ToolStripSeparator()
    Me.btnCopyToExcel = New System.Windows.Forms.ToolStripButton()
    Me.sepBatch = New System.Windows.Forms.ToolStripSeparator()
    Me.btnBatch = New System.Windows.Forms.ToolStripDropDownButton()
    Me.miEditRows = New System.Windows.Forms.ToolStripMenuItem()
    Me.miResave = New System.Windows.Forms.ToolStripMenuItem()
    Me.sepDel = New System.Windows.Forms.ToolStripSeparator()
    Me.miDeleteRows = New System.Windows.Forms.ToolStripMenuItem()
    Me.sepWW = New System.Windows.Forms.ToolStripSeparator()
    Me.btnWordWrap = New System.Windows.Forms.ToolStripButton()
    Me.sepCount = New System.Windows.Forms.ToolStripSeparator()
    Me.lblCount = New System.Windows.Forms.ToolStripLabel()
    Me.sepFilter = New System.Windows.Forms.ToolStripSeparator()
    Me.lblFilter = New System.Windows.Forms.ToolStripLabel()
    Me.miFilterContains = New System.Windows.Forms.ToolStripMenuItem()
    Me.miFilterNotContain = New System.Windows.Forms.ToolStripMenuItem()
    CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.mnuCols.SuspendLayout()
    Me.ToolStrip1.SuspendLayout()
    Me.SuspendLayout()
    '
    'DataGridView1
    '
    Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    Me.DataGridView1.Location = New System.Drawing.Point(8, 32)
    Me.DataGridView1.Name = "DataGridView1"
    Me.DataGridView1.RowHeadersWidth = 51
    Me.DataGridView1.RowTemplate.Height = 24
    Me.DataGridView1.Size = New System.Drawing.Size(608, 346)
    Me.DataGridView1.TabIndex = 5
    '
    'mnuCols
    '
    Me.mnuCols.Font = New System.Drawing.Font("Arial", 9.0!)
    Me.mnuCols.ImageScalingSize = New System.Drawing.Size(20, 20)
    Me.mnuCols.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miFilterValue, Me.miFilterContains, Me.miFilterNotContain, Me.miFiltersClear, Me.sepColor, Me.miSelColor})
    Me.mnuCols.Name = "mnuCols"
    Me.mnuCols.ShowCheckMargin = True
    Me.mnuCols.ShowImageMargin = False
    Me.mnuCols.Size = New System.Drawing.Size(294, 142)
    '
    'miFilterValue
    '
    Me.miFilterValue.Name = "miFilterValue"
    Me.miFilterValue.Size = New System.Drawing.Size(293, 22)
    Me.miFilterValue.Text = "Filter By This Value"
    '
    'miFiltersClear
    '
    Me.miFiltersClear.Name = "miFiltersClear"
    Me.miFiltersClear.Size = New System.Drawing.Size(293, 22)
    Me.miFiltersClear.Text = "Clear Filters"
    '
    'sepColor
    '
    Me.sepColor.Name = "sepColor"
    Me.sepColor.Size = New System.Drawing.Size(290, 6)
    '
    'miSelColor
    '
    Me.miSelColor.Name = "miSelColor"
    Me.miSelColor.Size = New System.Drawing.Size(293, 22)
    Me.miSelColor.Text = "Grid Selection Color"
    '
    'ToolStrip1
    '
    Me.ToolStrip1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOK, Me.sepExcel, Me.btnCopyToExcel, Me.sepBatch, Me.btnBatch, Me.sepWW, Me.btnWordWrap, Me.sepCount, Me.lblCount, Me.sepFilter, Me.lblFilter})
    Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
    Me.ToolStrip1.Name = "ToolStrip1"
    Me.ToolStrip1.Size = New System.Drawing.Size(622, 25)
    Me.ToolStrip1.TabIndex = 162
    Me.ToolStrip1.Text = "ToolStrip1"
    '
    'btnOK
    '
    Me.btnOK.BackColor = System.Drawing.SystemColors.Control
    Me.btnOK.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
    Me.btnOK.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.btnOK.Name = "btnOK"
    Me.btnOK.Size = New System.Drawing.Size(44, 22)
    Me.btnOK.Text = "Close"
    '
    'sepExcel
    '
    Me.sepExcel.Name = "sepExcel"
    Me.sepExcel.Size = New System.Drawing.Size(6, 25)
    '
    'btnCopyToExcel
    '
    Me.btnCopyToExcel.BackColor = System.Drawing.SystemColors.Control
    Me.btnCopyToExcel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.btnCopyToExcel.Image = CType(resources.GetObject("btnCopyToExcel.Image"), System.Drawing.Image)
    Me.btnCopyToExcel.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.btnCopyToExcel.Name = "btnCopyToExcel"
    Me.btnCopyToExcel.Size = New System.Drawing.Size(113, 22)
    Me.btnCopyToExcel.Text = "Copy Data to Excel"
    '
    'sepBatch
    '
    Me.sepBatch.Name = "sepBatch"
    Me.sepBatch.Size = New System.Drawing.Size(6, 25)
    '
    'btnBatch
    '
    Me.btnBatch.BackColor = System.Drawing.SystemColors.Control
    Me.btnBatch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.btnBatch.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miEditRows, Me.miResave, Me.sepDel, Me.miDeleteRows})
    Me.btnBatch.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.btnBatch.Name = "btnBatch"
    Me.btnBatch.Size = New System.Drawing.Size(75, 22)
    Me.btnBatch.Text = "Batch Edit"
    Me.btnBatch.ToolTipText = "Batch Edit Options"
    '
    'miEditRows
    '
    Me.miEditRows.Name = "miEditRows"
    Me.miEditRows.Size = New System.Drawing.Size(276, 22)
    Me.miEditRows.Text = "Edit Selected Rows by Column Value"
    '
    'miResave
    '
    Me.miResave.Name = "miResave"
    Me.miResave.Size = New System.Drawing.Size(276, 22)
    Me.miResave.Text = "Resave / Recalculate Selected Rows"
    '
    'sepDel
    '
    Me.sepDel.Name = "sepDel"
    Me.sepDel.Size = New System.Drawing.Size(273, 6)
    '
    'miDeleteRows
    '
    Me.miDeleteRows.Name = "miDeleteRows"
    Me.miDeleteRows.Size = New System.Drawing.Size(276, 22)
    Me.miDeleteRows.Text = "Delete Selected Rows"
    '
    'sepWW
    '
    Me.sepWW.Name = "sepWW"
    Me.sepWW.Size = New System.Drawing.Size(6, 25)
    '
    'btnWordWrap
    '
    Me.btnWordWrap.BackColor = System.Drawing.SystemColors.Control
    Me.btnWordWrap.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.btnWordWrap.Image = CType(resources.GetObject("btnWordWrap.Image"), System.Drawing.Image)
    Me.btnWordWrap.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.btnWordWrap.Name = "btnWordWrap"
    Me.btnWordWrap.Size = New System.Drawing.Size(72, 22)
    Me.btnWordWrap.Text = "Word Wrap"
    '
    'sepCount
    '
    Me.sepCount.Name = "sepCount"
    Me.sepCount.Size = New System.Drawing.Size(6, 25)
    '
    'lblCount
    '
    Me.lblCount.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.lblCount.Name = "lblCount"
    Me.lblCount.Size = New System.Drawing.Size(60, 22)
    Me.lblCount.Text = "Count = 0"
    '
    'sepFilter
    '
    Me.sepFilter.Name = "sepFilter"
    Me.sepFilter.Size = New System.Drawing.Size(6, 25)
    '
    'lblFilter
    '
    Me.lblFilter.Name = "lblFilter"
    Me.lblFilter.Size = New System.Drawing.Size(53, 22)
    Me.lblFilter.Text = "No Filter"
    '
    'miFilterContains
    '
    Me.miFilterContains.Name = "miFilterContains"
    Me.miFilterContains.Size = New System.Drawing.Size(293, 22)
    Me.miFilterContains.Text = "Filter Where Value CONTAINS"
    '
    'miFilterNotContain
    '
    Me.miFilterNotContain.Name = "miFilterNotContain"
    Me.miFilterNotContain.Size = New System.Drawing.Size(293, 22)
    Me.miFilterNotContain.Text = "Filter Where Value DOES NOT CONTAIN"
    '
    'dlgWorksheet
    '
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
    Me.BackColor = System.Drawing.SystemColors.Control
    Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
    Me.ClientSize = New System.Drawing.Size(622, 381)
    Me.Controls.Add(Me.ToolStrip1)
    Me.Controls.Add(Me.DataGridView1)
    Me.DoubleBuffered = True
    Me.Font = New System.Drawing.Font("Arial", 9.0!)
    Me.ForeColor = System.Drawing.Color.Black
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.Margin = New System.Windows.Forms.Padding(5)
    Me.MaximizeBox = False
    Me.Name = "dlgWorksheet"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
    Me.Text = "Data Worksheet"
    CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.mnuCols.ResumeLayout(False)
    Me.ToolStrip1.ResumeLayout(False)
    Me.ToolStrip1.PerformLayout()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
  Friend WithEvents mnuCols As System.Windows.Forms.ContextMenuStrip
  Friend WithEvents miSelColor As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
  Friend WithEvents btnOK As System.Windows.Forms.ToolStripButton
  Friend WithEvents sepCount As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents lblCount As System.Windows.Forms.ToolStripLabel
  Friend WithEvents btnCopyToExcel As System.Windows.Forms.ToolStripButton
  Friend WithEvents sepExcel As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents sepBatch As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents sepWW As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents btnWordWrap As System.Windows.Forms.ToolStripButton
  Friend WithEvents btnBatch As System.Windows.Forms.ToolStripDropDownButton
  Friend WithEvents miEditRows As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents sepDel As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents miDeleteRows As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents miResave As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents miFilterValue As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents sepColor As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents miFiltersClear As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents sepFilter As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents lblFilter As System.Windows.Forms.ToolStripLabel
  Friend WithEvents miFilterContains As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents miFilterNotContain As System.Windows.Forms.ToolStripMenuItem
End Class
