<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrlNote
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctrlNote))
        Me.pNote = New System.Windows.Forms.Panel()
        Me.btnSize = New System.Windows.Forms.Button()
        Me.Note_Memo = New System.Windows.Forms.TextBox()
        Me.Note_Height = New System.Windows.Forms.TextBox()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnFont = New System.Windows.Forms.Button()
        Me.btnColor = New System.Windows.Forms.Button()
        Me.RecordID = New System.Windows.Forms.TextBox()
        Me.CopyNo = New System.Windows.Forms.TextBox()
        Me.Note_Font = New System.Windows.Forms.TextBox()
        Me.Note_Forecolor = New System.Windows.Forms.TextBox()
        Me.Note_Backcolor = New System.Windows.Forms.TextBox()
        Me.IsActive = New System.Windows.Forms.TextBox()
        Me.KeyID = New System.Windows.Forms.TextBox()
        Me.Note_Date = New System.Windows.Forms.TextBox()
        Me.Note_Name = New System.Windows.Forms.TextBox()
        Me.mnuDefs = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miDefault = New System.Windows.Forms.ToolStripMenuItem()
        Me.pNote.SuspendLayout()
        Me.mnuDefs.SuspendLayout()
        Me.SuspendLayout()
        '
        'pNote
        '
        Me.pNote.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pNote.AutoScroll = True
        Me.pNote.BackColor = System.Drawing.Color.Transparent
        Me.pNote.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pNote.Controls.Add(Me.btnSize)
        Me.pNote.Controls.Add(Me.Note_Memo)
        Me.pNote.Controls.Add(Me.Note_Height)
        Me.pNote.Controls.Add(Me.btnDelete)
        Me.pNote.Controls.Add(Me.btnFont)
        Me.pNote.Controls.Add(Me.btnColor)
        Me.pNote.Controls.Add(Me.RecordID)
        Me.pNote.Controls.Add(Me.CopyNo)
        Me.pNote.Controls.Add(Me.Note_Font)
        Me.pNote.Controls.Add(Me.Note_Forecolor)
        Me.pNote.Controls.Add(Me.Note_Backcolor)
        Me.pNote.Controls.Add(Me.IsActive)
        Me.pNote.Controls.Add(Me.KeyID)
        Me.pNote.Controls.Add(Me.Note_Date)
        Me.pNote.Controls.Add(Me.Note_Name)
        Me.pNote.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pNote.Location = New System.Drawing.Point(3, 3)
        Me.pNote.Name = "pNote"
        Me.pNote.Size = New System.Drawing.Size(194, 166)
        Me.pNote.TabIndex = 1
        '
        'btnSize
        '
        Me.btnSize.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSize.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSize.Image = CType(resources.GetObject("btnSize.Image"), System.Drawing.Image)
        Me.btnSize.Location = New System.Drawing.Point(10, 135)
        Me.btnSize.Name = "btnSize"
        Me.btnSize.Size = New System.Drawing.Size(24, 26)
        Me.btnSize.TabIndex = 16
        Me.btnSize.UseVisualStyleBackColor = True
        '
        'Note_Memo
        '
        Me.Note_Memo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Note_Memo.BackColor = System.Drawing.Color.White
        Me.Note_Memo.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Note_Memo.ForeColor = System.Drawing.Color.Black
        Me.Note_Memo.Location = New System.Drawing.Point(3, 57)
        Me.Note_Memo.Multiline = True
        Me.Note_Memo.Name = "Note_Memo"
        Me.Note_Memo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Note_Memo.Size = New System.Drawing.Size(185, 90)
        Me.Note_Memo.TabIndex = 1
        '
        'Note_Height
        '
        Me.Note_Height.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Note_Height.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Note_Height.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Note_Height.ForeColor = System.Drawing.Color.Black
        Me.Note_Height.Location = New System.Drawing.Point(171, 71)
        Me.Note_Height.Name = "Note_Height"
        Me.Note_Height.Size = New System.Drawing.Size(17, 20)
        Me.Note_Height.TabIndex = 17
        Me.Note_Height.TabStop = False
        Me.Note_Height.Visible = False
        Me.Note_Height.WordWrap = False
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDelete.Image = CType(resources.GetObject("btnDelete.Image"), System.Drawing.Image)
        Me.btnDelete.Location = New System.Drawing.Point(165, 29)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(24, 26)
        Me.btnDelete.TabIndex = 4
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnFont
        '
        Me.btnFont.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnFont.Image = CType(resources.GetObject("btnFont.Image"), System.Drawing.Image)
        Me.btnFont.Location = New System.Drawing.Point(29, 2)
        Me.btnFont.Name = "btnFont"
        Me.btnFont.Size = New System.Drawing.Size(24, 26)
        Me.btnFont.TabIndex = 3
        Me.btnFont.UseVisualStyleBackColor = True
        '
        'btnColor
        '
        Me.btnColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnColor.Image = CType(resources.GetObject("btnColor.Image"), System.Drawing.Image)
        Me.btnColor.Location = New System.Drawing.Point(3, 2)
        Me.btnColor.Name = "btnColor"
        Me.btnColor.Size = New System.Drawing.Size(24, 26)
        Me.btnColor.TabIndex = 2
        Me.btnColor.UseVisualStyleBackColor = True
        '
        'RecordID
        '
        Me.RecordID.BackColor = System.Drawing.Color.WhiteSmoke
        Me.RecordID.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RecordID.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RecordID.ForeColor = System.Drawing.Color.Black
        Me.RecordID.Location = New System.Drawing.Point(148, 71)
        Me.RecordID.Name = "RecordID"
        Me.RecordID.Size = New System.Drawing.Size(17, 20)
        Me.RecordID.TabIndex = 14
        Me.RecordID.TabStop = False
        Me.RecordID.Visible = False
        Me.RecordID.WordWrap = False
        '
        'CopyNo
        '
        Me.CopyNo.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CopyNo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CopyNo.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CopyNo.ForeColor = System.Drawing.Color.Black
        Me.CopyNo.Location = New System.Drawing.Point(125, 71)
        Me.CopyNo.Name = "CopyNo"
        Me.CopyNo.Size = New System.Drawing.Size(17, 20)
        Me.CopyNo.TabIndex = 13
        Me.CopyNo.TabStop = False
        Me.CopyNo.Visible = False
        Me.CopyNo.WordWrap = False
        '
        'Note_Font
        '
        Me.Note_Font.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Note_Font.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Note_Font.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Note_Font.ForeColor = System.Drawing.Color.Black
        Me.Note_Font.Location = New System.Drawing.Point(102, 71)
        Me.Note_Font.Name = "Note_Font"
        Me.Note_Font.Size = New System.Drawing.Size(17, 20)
        Me.Note_Font.TabIndex = 12
        Me.Note_Font.TabStop = False
        Me.Note_Font.Visible = False
        Me.Note_Font.WordWrap = False
        '
        'Note_Forecolor
        '
        Me.Note_Forecolor.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Note_Forecolor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Note_Forecolor.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Note_Forecolor.ForeColor = System.Drawing.Color.Black
        Me.Note_Forecolor.Location = New System.Drawing.Point(79, 71)
        Me.Note_Forecolor.Name = "Note_Forecolor"
        Me.Note_Forecolor.Size = New System.Drawing.Size(17, 20)
        Me.Note_Forecolor.TabIndex = 11
        Me.Note_Forecolor.TabStop = False
        Me.Note_Forecolor.Visible = False
        Me.Note_Forecolor.WordWrap = False
        '
        'Note_Backcolor
        '
        Me.Note_Backcolor.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Note_Backcolor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Note_Backcolor.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Note_Backcolor.ForeColor = System.Drawing.Color.Black
        Me.Note_Backcolor.Location = New System.Drawing.Point(56, 71)
        Me.Note_Backcolor.Name = "Note_Backcolor"
        Me.Note_Backcolor.Size = New System.Drawing.Size(17, 20)
        Me.Note_Backcolor.TabIndex = 10
        Me.Note_Backcolor.TabStop = False
        Me.Note_Backcolor.Visible = False
        Me.Note_Backcolor.WordWrap = False
        '
        'IsActive
        '
        Me.IsActive.BackColor = System.Drawing.Color.WhiteSmoke
        Me.IsActive.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.IsActive.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IsActive.ForeColor = System.Drawing.Color.Black
        Me.IsActive.Location = New System.Drawing.Point(33, 71)
        Me.IsActive.Name = "IsActive"
        Me.IsActive.Size = New System.Drawing.Size(17, 20)
        Me.IsActive.TabIndex = 9
        Me.IsActive.TabStop = False
        Me.IsActive.Visible = False
        Me.IsActive.WordWrap = False
        '
        'KeyID
        '
        Me.KeyID.BackColor = System.Drawing.Color.WhiteSmoke
        Me.KeyID.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.KeyID.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyID.ForeColor = System.Drawing.Color.Black
        Me.KeyID.Location = New System.Drawing.Point(10, 71)
        Me.KeyID.Name = "KeyID"
        Me.KeyID.Size = New System.Drawing.Size(17, 20)
        Me.KeyID.TabIndex = 8
        Me.KeyID.TabStop = False
        Me.KeyID.Visible = False
        Me.KeyID.WordWrap = False
        '
        'Note_Date
        '
        Me.Note_Date.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Note_Date.BackColor = System.Drawing.Color.White
        Me.Note_Date.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Note_Date.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Note_Date.ForeColor = System.Drawing.Color.Black
        Me.Note_Date.Location = New System.Drawing.Point(59, 9)
        Me.Note_Date.Name = "Note_Date"
        Me.Note_Date.Size = New System.Drawing.Size(129, 13)
        Me.Note_Date.TabIndex = 7
        Me.Note_Date.TabStop = False
        Me.Note_Date.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Note_Name
        '
        Me.Note_Name.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Note_Name.BackColor = System.Drawing.Color.White
        Me.Note_Name.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Note_Name.ForeColor = System.Drawing.Color.Black
        Me.Note_Name.Location = New System.Drawing.Point(3, 31)
        Me.Note_Name.Name = "Note_Name"
        Me.Note_Name.Size = New System.Drawing.Size(158, 20)
        Me.Note_Name.TabIndex = 0
        '
        'mnuDefs
        '
        Me.mnuDefs.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.mnuDefs.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.mnuDefs.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miDefault})
        Me.mnuDefs.Name = "mnuCols"
        Me.mnuDefs.ShowCheckMargin = True
        Me.mnuDefs.ShowImageMargin = False
        Me.mnuDefs.Size = New System.Drawing.Size(151, 26)
        '
        'miDefault
        '
        Me.miDefault.BackColor = System.Drawing.Color.White
        Me.miDefault.ForeColor = System.Drawing.Color.Black
        Me.miDefault.Name = "miDefault"
        Me.miDefault.Size = New System.Drawing.Size(150, 22)
        Me.miDefault.Text = "Set As Default"
        '
        'ctrlNote
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.pNote)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial Narrow", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.MinimumSize = New System.Drawing.Size(200, 172)
        Me.Name = "ctrlNote"
        Me.Size = New System.Drawing.Size(200, 172)
        Me.pNote.ResumeLayout(False)
        Me.pNote.PerformLayout()
        Me.mnuDefs.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pNote As System.Windows.Forms.Panel
    Friend WithEvents btnFont As System.Windows.Forms.Button
    Friend WithEvents btnColor As System.Windows.Forms.Button
    Friend WithEvents Note_Memo As System.Windows.Forms.TextBox
    Friend WithEvents RecordID As System.Windows.Forms.TextBox
    Friend WithEvents CopyNo As System.Windows.Forms.TextBox
    Friend WithEvents Note_Font As System.Windows.Forms.TextBox
    Friend WithEvents Note_Forecolor As System.Windows.Forms.TextBox
    Friend WithEvents Note_Backcolor As System.Windows.Forms.TextBox
    Friend WithEvents IsActive As System.Windows.Forms.TextBox
    Friend WithEvents KeyID As System.Windows.Forms.TextBox
    Friend WithEvents Note_Date As System.Windows.Forms.TextBox
    Friend WithEvents Note_Name As System.Windows.Forms.TextBox
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnSize As System.Windows.Forms.Button
    Friend WithEvents Note_Height As System.Windows.Forms.TextBox
    Friend WithEvents mnuDefs As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents miDefault As System.Windows.Forms.ToolStripMenuItem

End Class
