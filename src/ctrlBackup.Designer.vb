<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrlBackup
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctrlBackup))
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnRename = New System.Windows.Forms.ToolStripButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Project_Name = New System.Windows.Forms.ComboBox()
        Me.btnNoneSync = New System.Windows.Forms.Button()
        Me.btnAllSync = New System.Windows.Forms.Button()
        Me.lstSync = New System.Windows.Forms.CheckedListBox()
        Me.Copy_New_Files = New System.Windows.Forms.CheckBox()
        Me.Target_to_Source = New System.Windows.Forms.CheckBox()
        Me.Source_to_Target = New System.Windows.Forms.CheckBox()
        Me.btnSave = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPrint = New System.Windows.Forms.ToolStripButton()
        Me.btnDelete = New System.Windows.Forms.ToolStripButton()
        Me.sepF1Copy = New System.Windows.Forms.ToolStripSeparator()
        Me.btnNew = New System.Windows.Forms.ToolStripButton()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.btnRemove = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.btnDown = New System.Windows.Forms.Button()
        Me.btnUp = New System.Windows.Forms.Button()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnCopy = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.sepF1Print = New System.Windows.Forms.ToolStripSeparator()
        Me.btnColor = New System.Windows.Forms.ToolStripButton()
        Me.lblCaption = New System.Windows.Forms.Label()
        Me.picHelp = New System.Windows.Forms.PictureBox()
        Me.pnlForm = New System.Windows.Forms.Panel()
        Me.btnDeleteRow = New System.Windows.Forms.Button()
        Me.grpProject = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Mapping_Info = New System.Windows.Forms.TextBox()
        Me.KeyID = New System.Windows.Forms.TextBox()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.picHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlForm.SuspendLayout()
        Me.grpProject.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'btnRename
        '
        Me.btnRename.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnRename.Image = CType(resources.GetObject("btnRename.Image"), System.Drawing.Image)
        Me.btnRename.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRename.Name = "btnRename"
        Me.btnRename.Size = New System.Drawing.Size(86, 22)
        Me.btnRename.Text = "Rename Project"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(20, 55)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(82, 15)
        Me.Label3.TabIndex = 176
        Me.Label3.Text = "Select Project"
        '
        'Project_Name
        '
        Me.Project_Name.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Project_Name.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Project_Name.BackColor = System.Drawing.Color.White
        Me.Project_Name.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Project_Name.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Project_Name.ForeColor = System.Drawing.Color.Black
        Me.Project_Name.FormattingEnabled = True
        Me.Project_Name.Location = New System.Drawing.Point(108, 52)
        Me.Project_Name.Name = "Project_Name"
        Me.Project_Name.Size = New System.Drawing.Size(568, 23)
        Me.Project_Name.Sorted = True
        Me.Project_Name.TabIndex = 1
        '
        'btnNoneSync
        '
        Me.btnNoneSync.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnNoneSync.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNoneSync.ForeColor = System.Drawing.Color.Black
        Me.btnNoneSync.Location = New System.Drawing.Point(47, 173)
        Me.btnNoneSync.Name = "btnNoneSync"
        Me.btnNoneSync.Size = New System.Drawing.Size(24, 24)
        Me.btnNoneSync.TabIndex = 4
        Me.btnNoneSync.Text = "--"
        Me.btnNoneSync.UseVisualStyleBackColor = False
        '
        'btnAllSync
        '
        Me.btnAllSync.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnAllSync.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAllSync.ForeColor = System.Drawing.Color.Black
        Me.btnAllSync.Location = New System.Drawing.Point(19, 173)
        Me.btnAllSync.Name = "btnAllSync"
        Me.btnAllSync.Size = New System.Drawing.Size(24, 24)
        Me.btnAllSync.TabIndex = 3
        Me.btnAllSync.Text = "X"
        Me.btnAllSync.UseVisualStyleBackColor = False
        '
        'lstSync
        '
        Me.lstSync.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstSync.BackColor = System.Drawing.Color.White
        Me.lstSync.CheckOnClick = True
        Me.lstSync.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstSync.ForeColor = System.Drawing.Color.Black
        Me.lstSync.FormattingEnabled = True
        Me.lstSync.Location = New System.Drawing.Point(19, 202)
        Me.lstSync.Name = "lstSync"
        Me.lstSync.Size = New System.Drawing.Size(825, 308)
        Me.lstSync.TabIndex = 7
        '
        'Copy_New_Files
        '
        Me.Copy_New_Files.BackColor = System.Drawing.Color.Transparent
        Me.Copy_New_Files.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Copy_New_Files.ForeColor = System.Drawing.Color.Black
        Me.Copy_New_Files.Location = New System.Drawing.Point(500, 15)
        Me.Copy_New_Files.Name = "Copy_New_Files"
        Me.Copy_New_Files.Size = New System.Drawing.Size(138, 40)
        Me.Copy_New_Files.TabIndex = 4
        Me.Copy_New_Files.Text = "ALWAYS Copy New Files to Target"
        Me.Copy_New_Files.UseVisualStyleBackColor = False
        '
        'Target_to_Source
        '
        Me.Target_to_Source.AutoSize = True
        Me.Target_to_Source.BackColor = System.Drawing.Color.Transparent
        Me.Target_to_Source.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Target_to_Source.ForeColor = System.Drawing.Color.Black
        Me.Target_to_Source.Location = New System.Drawing.Point(325, 39)
        Me.Target_to_Source.Name = "Target_to_Source"
        Me.Target_to_Source.Size = New System.Drawing.Size(144, 19)
        Me.Target_to_Source.TabIndex = 3
        Me.Target_to_Source.Text = "Sync Target to Source"
        Me.Target_to_Source.UseVisualStyleBackColor = False
        '
        'Source_to_Target
        '
        Me.Source_to_Target.AutoSize = True
        Me.Source_to_Target.BackColor = System.Drawing.Color.Transparent
        Me.Source_to_Target.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Source_to_Target.ForeColor = System.Drawing.Color.Black
        Me.Source_to_Target.Location = New System.Drawing.Point(325, 14)
        Me.Source_to_Target.Name = "Source_to_Target"
        Me.Source_to_Target.Size = New System.Drawing.Size(144, 19)
        Me.Source_to_Target.TabIndex = 2
        Me.Source_to_Target.Text = "Sync Source to Target"
        Me.Source_to_Target.UseVisualStyleBackColor = False
        '
        'btnSave
        '
        Me.btnSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnSave.Image = CType(resources.GetObject("btnSave.Image"), System.Drawing.Image)
        Me.btnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(72, 22)
        Me.btnSave.Text = "Save Project"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'btnPrint
        '
        Me.btnPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnPrint.Image = CType(resources.GetObject("btnPrint.Image"), System.Drawing.Image)
        Me.btnPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(52, 22)
        Me.btnPrint.Text = "Print List"
        '
        'btnDelete
        '
        Me.btnDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnDelete.Image = CType(resources.GetObject("btnDelete.Image"), System.Drawing.Image)
        Me.btnDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(77, 22)
        Me.btnDelete.Text = "Delete Project"
        '
        'sepF1Copy
        '
        Me.sepF1Copy.Name = "sepF1Copy"
        Me.sepF1Copy.Size = New System.Drawing.Size(6, 25)
        '
        'btnNew
        '
        Me.btnNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnNew.Image = CType(resources.GetObject("btnNew.Image"), System.Drawing.Image)
        Me.btnNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(70, 22)
        Me.btnNew.Text = "New Project"
        '
        'btnStart
        '
        Me.btnStart.BackColor = System.Drawing.Color.White
        Me.btnStart.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnStart.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStart.ForeColor = System.Drawing.Color.Black
        Me.btnStart.Location = New System.Drawing.Point(701, 102)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(117, 49)
        Me.btnStart.TabIndex = 8
        Me.btnStart.Text = "Start Backup/Sync"
        Me.btnStart.UseVisualStyleBackColor = False
        '
        'btnRemove
        '
        Me.btnRemove.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRemove.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRemove.ForeColor = System.Drawing.Color.Black
        Me.btnRemove.Location = New System.Drawing.Point(147, 27)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(113, 28)
        Me.btnRemove.TabIndex = 1
        Me.btnRemove.Text = "Remove Folders"
        Me.btnRemove.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        Me.btnAdd.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAdd.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAdd.ForeColor = System.Drawing.Color.Black
        Me.btnAdd.Location = New System.Drawing.Point(24, 27)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(113, 28)
        Me.btnAdd.TabIndex = 0
        Me.btnAdd.Text = "Add Folders"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'btnDown
        '
        Me.btnDown.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDown.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDown.ForeColor = System.Drawing.Color.Black
        Me.btnDown.Location = New System.Drawing.Point(170, 173)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(87, 23)
        Me.btnDown.TabIndex = 6
        Me.btnDown.Text = "Move Down"
        Me.btnDown.UseVisualStyleBackColor = True
        '
        'btnUp
        '
        Me.btnUp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnUp.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUp.ForeColor = System.Drawing.Color.Black
        Me.btnUp.Location = New System.Drawing.Point(77, 173)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(87, 23)
        Me.btnUp.TabIndex = 5
        Me.btnUp.Text = "Move Up"
        Me.btnUp.UseVisualStyleBackColor = True
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNew, Me.sepF1Copy, Me.btnSave, Me.ToolStripSeparator2, Me.btnCopy, Me.ToolStripSeparator4, Me.btnRename, Me.ToolStripSeparator3, Me.btnDelete, Me.sepF1Print, Me.btnPrint, Me.ToolStripSeparator1, Me.btnColor})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(868, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnCopy
        '
        Me.btnCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnCopy.Image = CType(resources.GetObject("btnCopy.Image"), System.Drawing.Image)
        Me.btnCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(72, 22)
        Me.btnCopy.Text = "Copy Project"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'sepF1Print
        '
        Me.sepF1Print.Name = "sepF1Print"
        Me.sepF1Print.Size = New System.Drawing.Size(6, 25)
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
        'lblCaption
        '
        Me.lblCaption.AutoSize = True
        Me.lblCaption.BackColor = System.Drawing.Color.Transparent
        Me.lblCaption.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCaption.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCaption.ForeColor = System.Drawing.Color.Black
        Me.lblCaption.Location = New System.Drawing.Point(40, 9)
        Me.lblCaption.Name = "lblCaption"
        Me.lblCaption.Size = New System.Drawing.Size(245, 19)
        Me.lblCaption.TabIndex = 171
        Me.lblCaption.Text = "Backup & File Synchronization"
        Me.lblCaption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblCaption.UseMnemonic = False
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
        Me.picHelp.TabIndex = 170
        Me.picHelp.TabStop = False
        '
        'pnlForm
        '
        Me.pnlForm.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pnlForm.Controls.Add(Me.btnDeleteRow)
        Me.pnlForm.Controls.Add(Me.grpProject)
        Me.pnlForm.Controls.Add(Me.Label1)
        Me.pnlForm.Controls.Add(Me.Mapping_Info)
        Me.pnlForm.Controls.Add(Me.KeyID)
        Me.pnlForm.Controls.Add(Me.Label3)
        Me.pnlForm.Controls.Add(Me.Project_Name)
        Me.pnlForm.Controls.Add(Me.btnNoneSync)
        Me.pnlForm.Controls.Add(Me.btnAllSync)
        Me.pnlForm.Controls.Add(Me.lstSync)
        Me.pnlForm.Controls.Add(Me.btnStart)
        Me.pnlForm.Controls.Add(Me.btnDown)
        Me.pnlForm.Controls.Add(Me.btnUp)
        Me.pnlForm.Controls.Add(Me.ToolStrip1)
        Me.pnlForm.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlForm.ForeColor = System.Drawing.Color.Black
        Me.pnlForm.Location = New System.Drawing.Point(14, 42)
        Me.pnlForm.Name = "pnlForm"
        Me.pnlForm.Size = New System.Drawing.Size(868, 535)
        Me.pnlForm.TabIndex = 0
        '
        'btnDeleteRow
        '
        Me.btnDeleteRow.BackColor = System.Drawing.Color.Red
        Me.btnDeleteRow.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDeleteRow.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.btnDeleteRow.Location = New System.Drawing.Point(263, 171)
        Me.btnDeleteRow.Name = "btnDeleteRow"
        Me.btnDeleteRow.Size = New System.Drawing.Size(24, 24)
        Me.btnDeleteRow.TabIndex = 180
        Me.btnDeleteRow.Text = "X"
        Me.btnDeleteRow.UseVisualStyleBackColor = False
        '
        'grpProject
        '
        Me.grpProject.BackColor = System.Drawing.Color.Transparent
        Me.grpProject.Controls.Add(Me.btnAdd)
        Me.grpProject.Controls.Add(Me.btnRemove)
        Me.grpProject.Controls.Add(Me.Copy_New_Files)
        Me.grpProject.Controls.Add(Me.Source_to_Target)
        Me.grpProject.Controls.Add(Me.Target_to_Source)
        Me.grpProject.Location = New System.Drawing.Point(23, 87)
        Me.grpProject.Name = "grpProject"
        Me.grpProject.Size = New System.Drawing.Size(653, 73)
        Me.grpProject.TabIndex = 2
        Me.grpProject.TabStop = False
        Me.grpProject.Text = "Project Options"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(318, 179)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(500, 14)
        Me.Label1.TabIndex = 179
        Me.Label1.Text = "Double-click on a mapping line to edit it.  NOTE: Only checked items are included" & _
            " when running backup."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Mapping_Info
        '
        Me.Mapping_Info.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Mapping_Info.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Mapping_Info.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Mapping_Info.ForeColor = System.Drawing.Color.Black
        Me.Mapping_Info.Location = New System.Drawing.Point(850, 211)
        Me.Mapping_Info.Name = "Mapping_Info"
        Me.Mapping_Info.Size = New System.Drawing.Size(15, 21)
        Me.Mapping_Info.TabIndex = 178
        Me.Mapping_Info.TabStop = False
        Me.Mapping_Info.Visible = False
        Me.Mapping_Info.WordWrap = False
        '
        'KeyID
        '
        Me.KeyID.BackColor = System.Drawing.Color.WhiteSmoke
        Me.KeyID.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.KeyID.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyID.ForeColor = System.Drawing.Color.Black
        Me.KeyID.Location = New System.Drawing.Point(850, 184)
        Me.KeyID.Name = "KeyID"
        Me.KeyID.Size = New System.Drawing.Size(15, 21)
        Me.KeyID.TabIndex = 177
        Me.KeyID.TabStop = False
        Me.KeyID.Visible = False
        '
        'ctrlBackup
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.lblCaption)
        Me.Controls.Add(Me.picHelp)
        Me.Controls.Add(Me.pnlForm)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Name = "ctrlBackup"
        Me.Size = New System.Drawing.Size(900, 590)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.picHelp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlForm.ResumeLayout(False)
        Me.pnlForm.PerformLayout()
        Me.grpProject.ResumeLayout(False)
        Me.grpProject.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents btnRename As ToolStripButton
    Friend WithEvents Label3 As Label
    Friend WithEvents Project_Name As ComboBox
    Friend WithEvents btnNoneSync As Button
    Friend WithEvents btnAllSync As Button
    Friend WithEvents lstSync As CheckedListBox
    Friend WithEvents Copy_New_Files As CheckBox
    Friend WithEvents Target_to_Source As CheckBox
    Friend WithEvents Source_to_Target As CheckBox
    Friend WithEvents btnSave As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents btnPrint As ToolStripButton
    Friend WithEvents btnDelete As ToolStripButton
    Friend WithEvents sepF1Copy As ToolStripSeparator
    Friend WithEvents btnNew As ToolStripButton
    Friend WithEvents btnStart As Button
    Friend WithEvents btnRemove As Button
    Friend WithEvents btnAdd As Button
    Friend WithEvents btnDown As Button
    Friend WithEvents btnUp As Button
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents sepF1Print As ToolStripSeparator
    Friend WithEvents lblCaption As Label
    Friend WithEvents picHelp As PictureBox
    Friend WithEvents pnlForm As Panel
    Friend WithEvents Mapping_Info As TextBox
    Friend WithEvents KeyID As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents btnCopy As ToolStripButton
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents grpProject As GroupBox
    Friend WithEvents btnDeleteRow As Button
    Friend WithEvents btnColor As ToolStripButton
End Class
