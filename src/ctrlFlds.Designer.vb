<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrlFlds : Inherits System.Windows.Forms.UserControl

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctrlFlds))
        Me.pnlForm = New System.Windows.Forms.Panel()
        Me.picArrowUp = New System.Windows.Forms.PictureBox()
        Me.picArrowDown = New System.Windows.Forms.PictureBox()
        Me.buttonTools = New System.Windows.Forms.ToolStrip()
        Me.btnNew = New System.Windows.Forms.ToolStripButton()
        Me.sepEdit = New System.Windows.Forms.ToolStripSeparator()
        Me.btnEdit = New System.Windows.Forms.ToolStripButton()
        Me.sepSave = New System.Windows.Forms.ToolStripSeparator()
        Me.btnSave = New System.Windows.Forms.ToolStripButton()
        Me.sepCancel = New System.Windows.Forms.ToolStripSeparator()
        Me.btnCancel = New System.Windows.Forms.ToolStripButton()
        Me.sepDelete = New System.Windows.Forms.ToolStripSeparator()
        Me.btnDelete = New System.Windows.Forms.ToolStripButton()
        Me.sepCopy = New System.Windows.Forms.ToolStripSeparator()
        Me.btnCopy = New System.Windows.Forms.ToolStripButton()
        Me.sepF1Print = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPrint = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnCollapse = New System.Windows.Forms.ToolStripButton()
        Me.sepCollapse = New System.Windows.Forms.ToolStripSeparator()
        Me.btnExpand = New System.Windows.Forms.ToolStripButton()
        Me.btnOptions = New System.Windows.Forms.ToolStripDropDownButton()
        Me.sepCtr = New System.Windows.Forms.ToolStripSeparator()
        Me.lblCtr = New System.Windows.Forms.ToolStripLabel()
        Me.sepColor = New System.Windows.Forms.ToolStripSeparator()
        Me.btnColor = New System.Windows.Forms.ToolStripButton()
        Me.mnuDefault = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miDefSet = New System.Windows.Forms.ToolStripMenuItem()
        Me.miDefClear = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlForm.SuspendLayout()
        CType(Me.picArrowUp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picArrowDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.buttonTools.SuspendLayout()
        Me.mnuDefault.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlForm
        '
        Me.pnlForm.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pnlForm.AutoScroll = True
        Me.pnlForm.AutoScrollMargin = New System.Drawing.Size(24, 24)
        Me.pnlForm.BackColor = System.Drawing.Color.Transparent
        Me.pnlForm.Controls.Add(Me.picArrowUp)
        Me.pnlForm.ForeColor = System.Drawing.Color.Black
        Me.pnlForm.Location = New System.Drawing.Point(3, 30)
        Me.pnlForm.Name = "pnlForm"
        Me.pnlForm.Size = New System.Drawing.Size(567, 167)
        Me.pnlForm.TabIndex = 1
        '
        'picArrowUp
        '
        Me.picArrowUp.BackgroundImage = CType(resources.GetObject("picArrowUp.BackgroundImage"), System.Drawing.Image)
        Me.picArrowUp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picArrowUp.Location = New System.Drawing.Point(142, 0)
        Me.picArrowUp.Name = "picArrowUp"
        Me.picArrowUp.Size = New System.Drawing.Size(29, 26)
        Me.picArrowUp.TabIndex = 0
        Me.picArrowUp.TabStop = False
        Me.picArrowUp.Visible = False
        '
        'picArrowDown
        '
        Me.picArrowDown.BackgroundImage = CType(resources.GetObject("picArrowDown.BackgroundImage"), System.Drawing.Image)
        Me.picArrowDown.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picArrowDown.Location = New System.Drawing.Point(180, 30)
        Me.picArrowDown.Name = "picArrowDown"
        Me.picArrowDown.Size = New System.Drawing.Size(25, 26)
        Me.picArrowDown.TabIndex = 3
        Me.picArrowDown.TabStop = False
        Me.picArrowDown.Visible = False
        '
        'buttonTools
        '
        Me.buttonTools.BackColor = System.Drawing.Color.White
        Me.buttonTools.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.buttonTools.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNew, Me.sepEdit, Me.btnEdit, Me.sepSave, Me.btnSave, Me.sepCancel, Me.btnCancel, Me.sepDelete, Me.btnDelete, Me.sepCopy, Me.btnCopy, Me.sepF1Print, Me.btnPrint, Me.ToolStripSeparator1, Me.btnCollapse, Me.sepCollapse, Me.btnExpand, Me.btnOptions, Me.sepCtr, Me.lblCtr, Me.sepColor, Me.btnColor})
        Me.buttonTools.Location = New System.Drawing.Point(0, 0)
        Me.buttonTools.Name = "buttonTools"
        Me.buttonTools.Size = New System.Drawing.Size(573, 25)
        Me.buttonTools.TabIndex = 4
        Me.buttonTools.Text = "ToolStrip1"
        '
        'btnNew
        '
        Me.btnNew.BackColor = System.Drawing.Color.White
        Me.btnNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnNew.ForeColor = System.Drawing.Color.Black
        Me.btnNew.Image = CType(resources.GetObject("btnNew.Image"), System.Drawing.Image)
        Me.btnNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(34, 22)
        Me.btnNew.Text = "New"
        '
        'sepEdit
        '
        Me.sepEdit.BackColor = System.Drawing.Color.White
        Me.sepEdit.Name = "sepEdit"
        Me.sepEdit.Size = New System.Drawing.Size(6, 25)
        '
        'btnEdit
        '
        Me.btnEdit.BackColor = System.Drawing.Color.White
        Me.btnEdit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnEdit.ForeColor = System.Drawing.Color.Black
        Me.btnEdit.Image = CType(resources.GetObject("btnEdit.Image"), System.Drawing.Image)
        Me.btnEdit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(28, 22)
        Me.btnEdit.Text = "Edit"
        '
        'sepSave
        '
        Me.sepSave.BackColor = System.Drawing.Color.White
        Me.sepSave.Name = "sepSave"
        Me.sepSave.Size = New System.Drawing.Size(6, 25)
        '
        'btnSave
        '
        Me.btnSave.BackColor = System.Drawing.Color.White
        Me.btnSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnSave.ForeColor = System.Drawing.Color.Black
        Me.btnSave.Image = CType(resources.GetObject("btnSave.Image"), System.Drawing.Image)
        Me.btnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(36, 22)
        Me.btnSave.Text = "Save"
        '
        'sepCancel
        '
        Me.sepCancel.BackColor = System.Drawing.Color.White
        Me.sepCancel.Name = "sepCancel"
        Me.sepCancel.Size = New System.Drawing.Size(6, 25)
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnCancel.ForeColor = System.Drawing.Color.Black
        Me.btnCancel.Image = CType(resources.GetObject("btnCancel.Image"), System.Drawing.Image)
        Me.btnCancel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(44, 22)
        Me.btnCancel.Text = "Cancel"
        '
        'sepDelete
        '
        Me.sepDelete.BackColor = System.Drawing.Color.White
        Me.sepDelete.Name = "sepDelete"
        Me.sepDelete.Size = New System.Drawing.Size(6, 25)
        '
        'btnDelete
        '
        Me.btnDelete.BackColor = System.Drawing.Color.White
        Me.btnDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnDelete.ForeColor = System.Drawing.Color.Black
        Me.btnDelete.Image = CType(resources.GetObject("btnDelete.Image"), System.Drawing.Image)
        Me.btnDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(41, 22)
        Me.btnDelete.Text = "Delete"
        '
        'sepCopy
        '
        Me.sepCopy.BackColor = System.Drawing.Color.White
        Me.sepCopy.Name = "sepCopy"
        Me.sepCopy.Size = New System.Drawing.Size(6, 25)
        '
        'btnCopy
        '
        Me.btnCopy.BackColor = System.Drawing.Color.White
        Me.btnCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnCopy.ForeColor = System.Drawing.Color.Black
        Me.btnCopy.Image = CType(resources.GetObject("btnCopy.Image"), System.Drawing.Image)
        Me.btnCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(36, 22)
        Me.btnCopy.Text = "Copy"
        '
        'sepF1Print
        '
        Me.sepF1Print.BackColor = System.Drawing.Color.White
        Me.sepF1Print.Name = "sepF1Print"
        Me.sepF1Print.Size = New System.Drawing.Size(6, 25)
        '
        'btnPrint
        '
        Me.btnPrint.BackColor = System.Drawing.Color.White
        Me.btnPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnPrint.ForeColor = System.Drawing.Color.Black
        Me.btnPrint.Image = CType(resources.GetObject("btnPrint.Image"), System.Drawing.Image)
        Me.btnPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(32, 22)
        Me.btnPrint.Text = "Print"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.BackColor = System.Drawing.Color.White
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'btnCollapse
        '
        Me.btnCollapse.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnCollapse.BackColor = System.Drawing.Color.White
        Me.btnCollapse.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCollapse.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btnCollapse.Image = CType(resources.GetObject("btnCollapse.Image"), System.Drawing.Image)
        Me.btnCollapse.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCollapse.Name = "btnCollapse"
        Me.btnCollapse.Size = New System.Drawing.Size(23, 22)
        Me.btnCollapse.ToolTipText = "Collapse All"
        '
        'sepCollapse
        '
        Me.sepCollapse.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.sepCollapse.BackColor = System.Drawing.Color.White
        Me.sepCollapse.Name = "sepCollapse"
        Me.sepCollapse.Size = New System.Drawing.Size(6, 25)
        '
        'btnExpand
        '
        Me.btnExpand.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnExpand.BackColor = System.Drawing.Color.White
        Me.btnExpand.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnExpand.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnExpand.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btnExpand.Image = CType(resources.GetObject("btnExpand.Image"), System.Drawing.Image)
        Me.btnExpand.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnExpand.Name = "btnExpand"
        Me.btnExpand.Size = New System.Drawing.Size(23, 22)
        Me.btnExpand.ToolTipText = "Expand All"
        '
        'btnOptions
        '
        Me.btnOptions.BackColor = System.Drawing.Color.White
        Me.btnOptions.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnOptions.ForeColor = System.Drawing.Color.Black
        Me.btnOptions.Image = CType(resources.GetObject("btnOptions.Image"), System.Drawing.Image)
        Me.btnOptions.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOptions.Name = "btnOptions"
        Me.btnOptions.Size = New System.Drawing.Size(84, 22)
        Me.btnOptions.Text = "More Options"
        '
        'sepCtr
        '
        Me.sepCtr.Name = "sepCtr"
        Me.sepCtr.Size = New System.Drawing.Size(6, 25)
        '
        'lblCtr
        '
        Me.lblCtr.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCtr.Name = "lblCtr"
        Me.lblCtr.Size = New System.Drawing.Size(13, 22)
        Me.lblCtr.Text = "0"
        '
        'sepColor
        '
        Me.sepColor.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.sepColor.BackColor = System.Drawing.Color.White
        Me.sepColor.Name = "sepColor"
        Me.sepColor.Size = New System.Drawing.Size(6, 25)
        '
        'btnColor
        '
        Me.btnColor.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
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
        'mnuDefault
        '
        Me.mnuDefault.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.mnuDefault.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miDefSet, Me.miDefClear})
        Me.mnuDefault.Name = "mnuPrint"
        Me.mnuDefault.ShowImageMargin = False
        Me.mnuDefault.ShowItemToolTips = False
        Me.mnuDefault.Size = New System.Drawing.Size(160, 48)
        '
        'miDefSet
        '
        Me.miDefSet.Name = "miDefSet"
        Me.miDefSet.Size = New System.Drawing.Size(159, 22)
        Me.miDefSet.Text = "Set as Default Value"
        '
        'miDefClear
        '
        Me.miDefClear.Name = "miDefClear"
        Me.miDefClear.Size = New System.Drawing.Size(159, 22)
        Me.miDefClear.Text = "Clear Default Value"
        '
        'ctrlFlds
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.buttonTools)
        Me.Controls.Add(Me.picArrowDown)
        Me.Controls.Add(Me.pnlForm)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.MinimumSize = New System.Drawing.Size(375, 200)
        Me.Name = "ctrlFlds"
        Me.Size = New System.Drawing.Size(573, 200)
        Me.pnlForm.ResumeLayout(False)
        CType(Me.picArrowUp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picArrowDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.buttonTools.ResumeLayout(False)
        Me.buttonTools.PerformLayout()
        Me.mnuDefault.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlForm As System.Windows.Forms.Panel
    Friend WithEvents picArrowUp As System.Windows.Forms.PictureBox
    Friend WithEvents picArrowDown As System.Windows.Forms.PictureBox
    Friend WithEvents buttonTools As System.Windows.Forms.ToolStrip
    Friend WithEvents btnNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepEdit As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnEdit As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepSave As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepCancel As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnCancel As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepDelete As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepCopy As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepF1Print As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnCollapse As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepCollapse As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnExpand As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnOptions As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents mnuDefault As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents miDefSet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miDefClear As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sepCtr As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblCtr As System.Windows.Forms.ToolStripLabel
    Friend WithEvents sepColor As ToolStripSeparator
    Friend WithEvents btnColor As ToolStripButton
End Class
