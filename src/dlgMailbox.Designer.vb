<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgMailbox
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgMailbox))
        Me.lstFiles = New System.Windows.Forms.ListBox()
        Me.ToolStrip5 = New System.Windows.Forms.ToolStrip()
        Me.btnClose = New System.Windows.Forms.ToolStripButton()
        Me.sepClose = New System.Windows.Forms.ToolStripSeparator()
        Me.btnMailAdd = New System.Windows.Forms.ToolStripButton()
        Me.sepMail1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnMailDel = New System.Windows.Forms.ToolStripButton()
        Me.sepMail2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnMailClear = New System.Windows.Forms.ToolStripButton()
        Me.sepMail3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnMailSend = New System.Windows.Forms.ToolStripButton()
        Me.sepPin = New System.Windows.Forms.ToolStripSeparator()
        Me.btnUnpin = New System.Windows.Forms.ToolStripButton()
        Me.btnPin = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip5.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstFiles
        '
        Me.lstFiles.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstFiles.BackColor = System.Drawing.Color.White
        Me.lstFiles.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstFiles.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.lstFiles.ForeColor = System.Drawing.Color.Black
        Me.lstFiles.FormattingEnabled = True
        Me.lstFiles.HorizontalScrollbar = True
        Me.lstFiles.ItemHeight = 15
        Me.lstFiles.Location = New System.Drawing.Point(12, 36)
        Me.lstFiles.Name = "lstFiles"
        Me.lstFiles.Size = New System.Drawing.Size(332, 167)
        Me.lstFiles.TabIndex = 9
        '
        'ToolStrip5
        '
        Me.ToolStrip5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip5.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnClose, Me.sepClose, Me.btnMailAdd, Me.sepMail1, Me.btnMailDel, Me.sepMail2, Me.btnMailClear, Me.sepMail3, Me.btnMailSend, Me.sepPin, Me.btnUnpin, Me.btnPin})
        Me.ToolStrip5.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip5.Name = "ToolStrip5"
        Me.ToolStrip5.Size = New System.Drawing.Size(356, 25)
        Me.ToolStrip5.TabIndex = 10
        Me.ToolStrip5.Text = "ToolStrip5"
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.White
        Me.btnClose.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnClose.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.Image = CType(resources.GetObject("btnClose.Image"), System.Drawing.Image)
        Me.btnClose.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(38, 22)
        Me.btnClose.Text = "Close"
        Me.btnClose.ToolTipText = "Close Mailbox"
        '
        'sepClose
        '
        Me.sepClose.Name = "sepClose"
        Me.sepClose.Size = New System.Drawing.Size(6, 25)
        '
        'btnMailAdd
        '
        Me.btnMailAdd.BackColor = System.Drawing.Color.White
        Me.btnMailAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnMailAdd.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMailAdd.Image = CType(resources.GetObject("btnMailAdd.Image"), System.Drawing.Image)
        Me.btnMailAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnMailAdd.Name = "btnMailAdd"
        Me.btnMailAdd.Size = New System.Drawing.Size(64, 22)
        Me.btnMailAdd.Text = "Add File(s)"
        Me.btnMailAdd.ToolTipText = "Add One or More File(s)"
        '
        'sepMail1
        '
        Me.sepMail1.Name = "sepMail1"
        Me.sepMail1.Size = New System.Drawing.Size(6, 25)
        '
        'btnMailDel
        '
        Me.btnMailDel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnMailDel.Image = CType(resources.GetObject("btnMailDel.Image"), System.Drawing.Image)
        Me.btnMailDel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnMailDel.Name = "btnMailDel"
        Me.btnMailDel.Size = New System.Drawing.Size(69, 22)
        Me.btnMailDel.Text = "Remove File"
        Me.btnMailDel.ToolTipText = "Remove Selected File"
        '
        'sepMail2
        '
        Me.sepMail2.Name = "sepMail2"
        Me.sepMail2.Size = New System.Drawing.Size(6, 25)
        '
        'btnMailClear
        '
        Me.btnMailClear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnMailClear.Image = CType(resources.GetObject("btnMailClear.Image"), System.Drawing.Image)
        Me.btnMailClear.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnMailClear.Name = "btnMailClear"
        Me.btnMailClear.Size = New System.Drawing.Size(50, 22)
        Me.btnMailClear.Text = "Clear All"
        Me.btnMailClear.ToolTipText = "Clear All Files"
        '
        'sepMail3
        '
        Me.sepMail3.Name = "sepMail3"
        Me.sepMail3.Size = New System.Drawing.Size(6, 25)
        '
        'btnMailSend
        '
        Me.btnMailSend.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnMailSend.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMailSend.Image = CType(resources.GetObject("btnMailSend.Image"), System.Drawing.Image)
        Me.btnMailSend.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnMailSend.Name = "btnMailSend"
        Me.btnMailSend.Size = New System.Drawing.Size(40, 22)
        Me.btnMailSend.Text = "Email"
        Me.btnMailSend.ToolTipText = "Create Outlook Message and Attach Files"
        '
        'sepPin
        '
        Me.sepPin.Name = "sepPin"
        Me.sepPin.Size = New System.Drawing.Size(6, 25)
        '
        'btnUnpin
        '
        Me.btnUnpin.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUnpin.Image = CType(resources.GetObject("btnUnpin.Image"), System.Drawing.Image)
        Me.btnUnpin.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUnpin.Name = "btnUnpin"
        Me.btnUnpin.Size = New System.Drawing.Size(23, 22)
        Me.btnUnpin.Text = "Pin Mailbox"
        '
        'btnPin
        '
        Me.btnPin.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPin.Image = CType(resources.GetObject("btnPin.Image"), System.Drawing.Image)
        Me.btnPin.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPin.Name = "btnPin"
        Me.btnPin.Size = New System.Drawing.Size(23, 20)
        Me.btnPin.Text = "Unpin Mailbox"
        '
        'dlgMailbox
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(356, 217)
        Me.Controls.Add(Me.lstFiles)
        Me.Controls.Add(Me.ToolStrip5)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(372, 256)
        Me.Name = "dlgMailbox"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Mailbox"
        Me.ToolStrip5.ResumeLayout(False)
        Me.ToolStrip5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lstFiles As ListBox
    Friend WithEvents ToolStrip5 As ToolStrip
    Friend WithEvents btnClose As ToolStripButton
    Friend WithEvents sepClose As ToolStripSeparator
    Friend WithEvents btnMailAdd As ToolStripButton
    Friend WithEvents sepMail1 As ToolStripSeparator
    Friend WithEvents btnMailDel As ToolStripButton
    Friend WithEvents sepMail2 As ToolStripSeparator
    Friend WithEvents btnMailClear As ToolStripButton
    Friend WithEvents sepMail3 As ToolStripSeparator
    Friend WithEvents btnMailSend As ToolStripButton
    Friend WithEvents btnPin As ToolStripButton
    Friend WithEvents sepPin As ToolStripSeparator
    Friend WithEvents btnUnpin As ToolStripButton
End Class
