<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrlFileSearch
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctrlFileSearch))
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkSubFolders = New System.Windows.Forms.CheckBox()
        Me.txtNum = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblSearchText = New System.Windows.Forms.Label()
        Me.txtTopFolder = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lstTypes = New System.Windows.Forms.CheckedListBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblHelp = New System.Windows.Forms.Label()
        Me.lblCount = New System.Windows.Forms.Label()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.picHelp = New System.Windows.Forms.PictureBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.pnlForm = New System.Windows.Forms.Panel()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnClear = New System.Windows.Forms.ToolStripButton()
        Me.sepF1Copy = New System.Windows.Forms.ToolStripSeparator()
        Me.btnCopy = New System.Windows.Forms.ToolStripButton()
        Me.sepF1Print = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPrint = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnSave = New System.Windows.Forms.ToolStripButton()
        Me.sepColor = New System.Windows.Forms.ToolStripSeparator()
        Me.btnColor = New System.Windows.Forms.ToolStripButton()
        Me.mnuCols = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miCopyPath = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepCopy = New System.Windows.Forms.ToolStripSeparator()
        Me.miRowHt = New System.Windows.Forms.ToolStripMenuItem()
        Me.miRowHtAuto = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepGridClr = New System.Windows.Forms.ToolStripSeparator()
        Me.miSelColor = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlForm.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.mnuCols.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(463, 114)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(119, 15)
        Me.Label3.TabIndex = 197
        Me.Label3.Text = "Words Before & After" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label3.UseMnemonic = False
        '
        'chkSubFolders
        '
        Me.chkSubFolders.AutoSize = True
        Me.chkSubFolders.BackColor = System.Drawing.Color.Transparent
        Me.chkSubFolders.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkSubFolders.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.chkSubFolders.ForeColor = System.Drawing.Color.Black
        Me.chkSubFolders.Location = New System.Drawing.Point(360, 86)
        Me.chkSubFolders.Name = "chkSubFolders"
        Me.chkSubFolders.Size = New System.Drawing.Size(133, 19)
        Me.chkSubFolders.TabIndex = 4
        Me.chkSubFolders.Text = "Include SubFolders"
        Me.chkSubFolders.UseVisualStyleBackColor = False
        '
        'txtNum
        '
        Me.txtNum.BackColor = System.Drawing.Color.White
        Me.txtNum.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtNum.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtNum.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNum.ForeColor = System.Drawing.Color.Black
        Me.txtNum.Location = New System.Drawing.Point(410, 111)
        Me.txtNum.Name = "txtNum"
        Me.txtNum.Size = New System.Drawing.Size(47, 21)
        Me.txtNum.TabIndex = 5
        Me.txtNum.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(357, 113)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(47, 15)
        Me.Label2.TabIndex = 196
        Me.Label2.Text = "Include"
        Me.Label2.UseMnemonic = False
        '
        'lblSearchText
        '
        Me.lblSearchText.BackColor = System.Drawing.Color.White
        Me.lblSearchText.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSearchText.ForeColor = System.Drawing.Color.Black
        Me.lblSearchText.Location = New System.Drawing.Point(677, 58)
        Me.lblSearchText.Name = "lblSearchText"
        Me.lblSearchText.Size = New System.Drawing.Size(162, 72)
        Me.lblSearchText.TabIndex = 195
        Me.lblSearchText.Text = "Search Results"
        Me.lblSearchText.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtTopFolder
        '
        Me.txtTopFolder.BackColor = System.Drawing.Color.White
        Me.txtTopFolder.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTopFolder.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtTopFolder.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTopFolder.ForeColor = System.Drawing.Color.Black
        Me.txtTopFolder.Location = New System.Drawing.Point(16, 56)
        Me.txtTopFolder.Name = "txtTopFolder"
        Me.txtTopFolder.Size = New System.Drawing.Size(467, 21)
        Me.txtTopFolder.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(15, 38)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(102, 15)
        Me.Label1.TabIndex = 194
        Me.Label1.Text = "Select Top Folder"
        '
        'lstTypes
        '
        Me.lstTypes.BackColor = System.Drawing.Color.White
        Me.lstTypes.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstTypes.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lstTypes.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.lstTypes.ForeColor = System.Drawing.Color.Black
        Me.lstTypes.FormattingEnabled = True
        Me.lstTypes.Location = New System.Drawing.Point(123, 84)
        Me.lstTypes.Name = "lstTypes"
        Me.lstTypes.Size = New System.Drawing.Size(204, 98)
        Me.lstTypes.TabIndex = 3
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(13, 84)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(104, 19)
        Me.Label9.TabIndex = 190
        Me.Label9.Text = "Select File Types"
        '
        'lblHelp
        '
        Me.lblHelp.BackColor = System.Drawing.Color.Transparent
        Me.lblHelp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblHelp.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHelp.ForeColor = System.Drawing.Color.Black
        Me.lblHelp.Location = New System.Drawing.Point(336, 148)
        Me.lblHelp.Name = "lblHelp"
        Me.lblHelp.Size = New System.Drawing.Size(367, 36)
        Me.lblHelp.TabIndex = 192
        Me.lblHelp.Text = "Right-click to copy file path, or change row height & selection color." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Double-click to open the file " & _
    "in Windows Explorer."
        Me.lblHelp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblHelp.UseMnemonic = False
        '
        'lblCount
        '
        Me.lblCount.AutoSize = True
        Me.lblCount.BackColor = System.Drawing.Color.Transparent
        Me.lblCount.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCount.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCount.ForeColor = System.Drawing.Color.Black
        Me.lblCount.Location = New System.Drawing.Point(720, 38)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(70, 15)
        Me.lblCount.TabIndex = 193
        Me.lblCount.Text = "Results = 0"
        '
        'DataGridView1
        '
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(16, 194)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersWidth = 51
        Me.DataGridView1.RowTemplate.Height = 24
        Me.DataGridView1.Size = New System.Drawing.Size(836, 337)
        Me.DataGridView1.TabIndex = 7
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
        Me.picHelp.TabIndex = 199
        Me.picHelp.TabStop = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(40, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(157, 19)
        Me.Label4.TabIndex = 198
        Me.Label4.Text = "Text Search in Files"
        Me.Label4.UseMnemonic = False
        '
        'pnlForm
        '
        Me.pnlForm.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlForm.Controls.Add(Me.btnBrowse)
        Me.pnlForm.Controls.Add(Me.btnStart)
        Me.pnlForm.Controls.Add(Me.ToolStrip1)
        Me.pnlForm.Controls.Add(Me.lstTypes)
        Me.pnlForm.Controls.Add(Me.lblHelp)
        Me.pnlForm.Controls.Add(Me.lblSearchText)
        Me.pnlForm.Controls.Add(Me.DataGridView1)
        Me.pnlForm.Controls.Add(Me.Label3)
        Me.pnlForm.Controls.Add(Me.txtTopFolder)
        Me.pnlForm.Controls.Add(Me.lblCount)
        Me.pnlForm.Controls.Add(Me.txtNum)
        Me.pnlForm.Controls.Add(Me.chkSubFolders)
        Me.pnlForm.Controls.Add(Me.Label2)
        Me.pnlForm.Controls.Add(Me.Label1)
        Me.pnlForm.Controls.Add(Me.Label9)
        Me.pnlForm.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlForm.ForeColor = System.Drawing.Color.Black
        Me.pnlForm.Location = New System.Drawing.Point(14, 42)
        Me.pnlForm.Name = "pnlForm"
        Me.pnlForm.Size = New System.Drawing.Size(870, 545)
        Me.pnlForm.TabIndex = 0
        '
        'btnBrowse
        '
        Me.btnBrowse.BackColor = System.Drawing.Color.White
        Me.btnBrowse.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnBrowse.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btnBrowse.ForeColor = System.Drawing.Color.Black
        Me.btnBrowse.Location = New System.Drawing.Point(489, 50)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(98, 30)
        Me.btnBrowse.TabIndex = 1
        Me.btnBrowse.Text = "Browse"
        Me.btnBrowse.UseVisualStyleBackColor = False
        '
        'btnStart
        '
        Me.btnStart.BackColor = System.Drawing.Color.White
        Me.btnStart.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnStart.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStart.ForeColor = System.Drawing.Color.Black
        Me.btnStart.Location = New System.Drawing.Point(709, 146)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(98, 36)
        Me.btnStart.TabIndex = 6
        Me.btnStart.Text = "Start"
        Me.btnStart.UseVisualStyleBackColor = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnClear, Me.sepF1Copy, Me.btnCopy, Me.sepF1Print, Me.btnPrint, Me.ToolStripSeparator1, Me.btnSave, Me.sepColor, Me.btnColor})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(870, 25)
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
        'mnuCols
        '
        Me.mnuCols.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.mnuCols.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.mnuCols.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miCopyPath, Me.sepCopy, Me.miRowHt, Me.miRowHtAuto, Me.sepGridClr, Me.miSelColor})
        Me.mnuCols.Name = "mnuCols"
        Me.mnuCols.ShowCheckMargin = True
        Me.mnuCols.ShowImageMargin = False
        Me.mnuCols.Size = New System.Drawing.Size(224, 104)
        '
        'miCopyPath
        '
        Me.miCopyPath.Name = "miCopyPath"
        Me.miCopyPath.Size = New System.Drawing.Size(223, 22)
        Me.miCopyPath.Text = "Copy File Path to Clipboard"
        '
        'sepCopy
        '
        Me.sepCopy.Name = "sepCopy"
        Me.sepCopy.Size = New System.Drawing.Size(220, 6)
        '
        'miRowHt
        '
        Me.miRowHt.Name = "miRowHt"
        Me.miRowHt.Size = New System.Drawing.Size(223, 22)
        Me.miRowHt.Text = "Set Row Height"
        '
        'miRowHtAuto
        '
        Me.miRowHtAuto.Name = "miRowHtAuto"
        Me.miRowHtAuto.Size = New System.Drawing.Size(223, 22)
        Me.miRowHtAuto.Text = "Toggle Auto-Row Height"
        '
        'sepGridClr
        '
        Me.sepGridClr.Name = "sepGridClr"
        Me.sepGridClr.Size = New System.Drawing.Size(220, 6)
        '
        'miSelColor
        '
        Me.miSelColor.Name = "miSelColor"
        Me.miSelColor.Size = New System.Drawing.Size(223, 22)
        Me.miSelColor.Text = "Grid Selection Color"
        '
        'ctrlFileSearch
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.pnlForm)
        Me.Controls.Add(Me.picHelp)
        Me.Controls.Add(Me.Label4)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.Name = "ctrlFileSearch"
        Me.Size = New System.Drawing.Size(900, 600)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picHelp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlForm.ResumeLayout(False)
        Me.pnlForm.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.mnuCols.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label3 As Label
    Friend WithEvents chkSubFolders As CheckBox
    Friend WithEvents txtNum As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents lblSearchText As Label
    Friend WithEvents txtTopFolder As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents lstTypes As CheckedListBox
    Friend WithEvents Label9 As Label
    Friend WithEvents lblHelp As Label
    Friend WithEvents lblCount As Label
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents picHelp As PictureBox
    Friend WithEvents Label4 As Label
    Friend WithEvents pnlForm As Panel
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents btnClear As ToolStripButton
    Friend WithEvents sepF1Copy As ToolStripSeparator
    Friend WithEvents btnCopy As ToolStripButton
    Friend WithEvents sepF1Print As ToolStripSeparator
    Friend WithEvents btnPrint As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents btnSave As ToolStripButton
    Friend WithEvents btnBrowse As Button
    Friend WithEvents btnStart As Button
    Friend WithEvents mnuCols As ContextMenuStrip
    Friend WithEvents miCopyPath As ToolStripMenuItem
    Friend WithEvents sepCopy As ToolStripSeparator
    Friend WithEvents miRowHt As ToolStripMenuItem
    Friend WithEvents miRowHtAuto As ToolStripMenuItem
    Friend WithEvents sepGridClr As ToolStripSeparator
    Friend WithEvents miSelColor As ToolStripMenuItem
    Friend WithEvents sepColor As ToolStripSeparator
    Friend WithEvents btnColor As ToolStripButton
End Class
