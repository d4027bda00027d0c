<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgCodeSign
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgCodeSign))
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.txtFileToSign = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtSignTool = New System.Windows.Forms.TextBox()
        Me.txtCmdParameters = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtCompany = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtTokenPwd = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnPwd = New System.Windows.Forms.PictureBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnOK = New System.Windows.Forms.ToolStripButton()
        Me.sepDefaults = New System.Windows.Forms.ToolStripSeparator()
        Me.btnDefaults = New System.Windows.Forms.ToolStripButton()
        Me.btnBrowse2 = New System.Windows.Forms.Button()
        Me.btnBrowse1 = New System.Windows.Forms.Button()
        Me.btnSignIt = New System.Windows.Forms.Button()
        CType(Me.btnPwd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.AutoEllipsis = True
        Me.lblTitle.AutoSize = True
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTitle.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.lblTitle.ForeColor = System.Drawing.Color.Black
        Me.lblTitle.Location = New System.Drawing.Point(24, 45)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(115, 15)
        Me.lblTitle.TabIndex = 3
        Me.lblTitle.Text = "Choose File to Sign"
        Me.lblTitle.UseMnemonic = False
        '
        'txtFileToSign
        '
        Me.txtFileToSign.BackColor = System.Drawing.Color.White
        Me.txtFileToSign.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFileToSign.ForeColor = System.Drawing.Color.Black
        Me.txtFileToSign.Location = New System.Drawing.Point(27, 64)
        Me.txtFileToSign.Name = "txtFileToSign"
        Me.txtFileToSign.Size = New System.Drawing.Size(369, 21)
        Me.txtFileToSign.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.AutoEllipsis = True
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(24, 92)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 15)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Sign Tool Application"
        Me.Label1.UseMnemonic = False
        '
        'txtSignTool
        '
        Me.txtSignTool.BackColor = System.Drawing.Color.White
        Me.txtSignTool.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSignTool.ForeColor = System.Drawing.Color.Black
        Me.txtSignTool.Location = New System.Drawing.Point(27, 111)
        Me.txtSignTool.Name = "txtSignTool"
        Me.txtSignTool.Size = New System.Drawing.Size(369, 21)
        Me.txtSignTool.TabIndex = 8
        '
        'txtCmdParameters
        '
        Me.txtCmdParameters.BackColor = System.Drawing.Color.White
        Me.txtCmdParameters.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCmdParameters.ForeColor = System.Drawing.Color.Black
        Me.txtCmdParameters.Location = New System.Drawing.Point(29, 158)
        Me.txtCmdParameters.Name = "txtCmdParameters"
        Me.txtCmdParameters.Size = New System.Drawing.Size(456, 21)
        Me.txtCmdParameters.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoEllipsis = True
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(26, 139)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(134, 15)
        Me.Label2.TabIndex = 163
        Me.Label2.Text = "Command Parameters"
        Me.Label2.UseMnemonic = False
        '
        'txtCompany
        '
        Me.txtCompany.BackColor = System.Drawing.Color.White
        Me.txtCompany.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCompany.ForeColor = System.Drawing.Color.Black
        Me.txtCompany.Location = New System.Drawing.Point(29, 205)
        Me.txtCompany.Name = "txtCompany"
        Me.txtCompany.Size = New System.Drawing.Size(206, 21)
        Me.txtCompany.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoEllipsis = True
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(26, 186)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(97, 15)
        Me.Label3.TabIndex = 165
        Me.Label3.Text = "Company Name"
        Me.Label3.UseMnemonic = False
        '
        'txtTokenPwd
        '
        Me.txtTokenPwd.BackColor = System.Drawing.Color.White
        Me.txtTokenPwd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTokenPwd.ForeColor = System.Drawing.Color.Black
        Me.txtTokenPwd.Location = New System.Drawing.Point(243, 205)
        Me.txtTokenPwd.Name = "txtTokenPwd"
        Me.txtTokenPwd.Size = New System.Drawing.Size(206, 21)
        Me.txtTokenPwd.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.AutoEllipsis = True
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(240, 186)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(99, 15)
        Me.Label4.TabIndex = 167
        Me.Label4.Text = "Token Password"
        Me.Label4.UseMnemonic = False
        '
        'btnPwd
        '
        Me.btnPwd.BackColor = System.Drawing.Color.Transparent
        Me.btnPwd.BackgroundImage = CType(resources.GetObject("btnPwd.BackgroundImage"), System.Drawing.Image)
        Me.btnPwd.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnPwd.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnPwd.Location = New System.Drawing.Point(455, 205)
        Me.btnPwd.Name = "btnPwd"
        Me.btnPwd.Size = New System.Drawing.Size(30, 21)
        Me.btnPwd.TabIndex = 168
        Me.btnPwd.TabStop = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOK, Me.sepDefaults, Me.btnDefaults})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(510, 25)
        Me.ToolStrip1.TabIndex = 6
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
        'sepDefaults
        '
        Me.sepDefaults.Name = "sepDefaults"
        Me.sepDefaults.Size = New System.Drawing.Size(6, 25)
        '
        'btnDefaults
        '
        Me.btnDefaults.BackColor = System.Drawing.SystemColors.Control
        Me.btnDefaults.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnDefaults.Image = CType(resources.GetObject("btnDefaults.Image"), System.Drawing.Image)
        Me.btnDefaults.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDefaults.Name = "btnDefaults"
        Me.btnDefaults.Size = New System.Drawing.Size(93, 22)
        Me.btnDefaults.Text = "Reset Defaults"
        '
        'btnBrowse2
        '
        Me.btnBrowse2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnBrowse2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBrowse2.Location = New System.Drawing.Point(402, 106)
        Me.btnBrowse2.Name = "btnBrowse2"
        Me.btnBrowse2.Size = New System.Drawing.Size(83, 28)
        Me.btnBrowse2.TabIndex = 1
        Me.btnBrowse2.Text = "Browse"
        Me.btnBrowse2.UseVisualStyleBackColor = True
        '
        'btnBrowse1
        '
        Me.btnBrowse1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnBrowse1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBrowse1.Location = New System.Drawing.Point(402, 59)
        Me.btnBrowse1.Name = "btnBrowse1"
        Me.btnBrowse1.Size = New System.Drawing.Size(83, 28)
        Me.btnBrowse1.TabIndex = 0
        Me.btnBrowse1.Text = "Browse"
        Me.btnBrowse1.UseVisualStyleBackColor = True
        '
        'btnSignIt
        '
        Me.btnSignIt.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSignIt.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSignIt.Location = New System.Drawing.Point(190, 248)
        Me.btnSignIt.Name = "btnSignIt"
        Me.btnSignIt.Size = New System.Drawing.Size(116, 28)
        Me.btnSignIt.TabIndex = 5
        Me.btnSignIt.Text = "Sign File"
        Me.btnSignIt.UseVisualStyleBackColor = True
        '
        'dlgCodeSign
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(510, 291)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnSignIt)
        Me.Controls.Add(Me.btnBrowse2)
        Me.Controls.Add(Me.btnBrowse1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.btnPwd)
        Me.Controls.Add(Me.txtTokenPwd)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtCompany)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtCmdParameters)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtSignTool)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtFileToSign)
        Me.Controls.Add(Me.lblTitle)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.MaximizeBox = False
        Me.Name = "dlgCodeSign"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Code Signer"
        CType(Me.btnPwd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblTitle As Label
    Friend WithEvents txtFileToSign As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents txtSignTool As TextBox
    Friend WithEvents txtCmdParameters As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents txtCompany As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents txtTokenPwd As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents btnPwd As PictureBox
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents btnOK As ToolStripButton
    Friend WithEvents btnBrowse2 As Button
    Friend WithEvents btnBrowse1 As Button
    Friend WithEvents btnSignIt As Button
    Friend WithEvents sepDefaults As ToolStripSeparator
    Friend WithEvents btnDefaults As ToolStripButton
End Class
