<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgPrintLabels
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgPrintLabels))
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnLblPrint = New System.Windows.Forms.Button()
        Me.lblSize = New System.Windows.Forms.Label()
        Me.btnLblPreview = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cboLblFields = New System.Windows.Forms.ComboBox()
        Me.btnLblClearLines = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.btnLblDefTemplate = New System.Windows.Forms.Button()
        Me.cboLblType = New System.Windows.Forms.ComboBox()
        Me.txtLbl0 = New System.Windows.Forms.TextBox()
        Me.txtLbl1 = New System.Windows.Forms.TextBox()
        Me.txtLbl2 = New System.Windows.Forms.TextBox()
        Me.txtLbl3 = New System.Windows.Forms.TextBox()
        Me.txtLbl4 = New System.Windows.Forms.TextBox()
        Me.picLblDisplay = New System.Windows.Forms.PictureBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cboLblNo = New System.Windows.Forms.ComboBox()
        Me.txtLblNum = New System.Windows.Forms.TextBox()
        Me.lblCopies = New System.Windows.Forms.Label()
        Me.chkLblUnique = New System.Windows.Forms.CheckBox()
        Me.chkCurLbl = New System.Windows.Forms.CheckBox()
        Me.pnlPreview = New System.Windows.Forms.Panel()
        Me.lblPreview = New System.Windows.Forms.Label()
        Me.btnLblFont = New System.Windows.Forms.Button()
        Me.pReturn = New System.Windows.Forms.PictureBox()
        Me.pReturn60 = New System.Windows.Forms.PictureBox()
        Me.pShipping6 = New System.Windows.Forms.PictureBox()
        Me.pShipping = New System.Windows.Forms.PictureBox()
        Me.pAddress = New System.Windows.Forms.PictureBox()
        Me.pPriceTags = New System.Windows.Forms.PictureBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnOK = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPageSettings = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPrtrSetup = New System.Windows.Forms.ToolStripButton()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.picLblDisplay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlPreview.SuspendLayout()
        CType(Me.pReturn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pReturn60, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pShipping6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pShipping, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pPriceTags, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel2.ColumnCount = 7
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.Controls.Add(Me.btnLblPrint, 6, 11)
        Me.TableLayoutPanel2.Controls.Add(Me.lblSize, 5, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.btnLblPreview, 5, 11)
        Me.TableLayoutPanel2.Controls.Add(Me.Label9, 3, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.cboLblFields, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.btnLblClearLines, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label8, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Label11, 3, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.btnLblDefTemplate, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.cboLblType, 3, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.txtLbl0, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.txtLbl1, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.txtLbl2, 0, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.txtLbl3, 0, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.txtLbl4, 0, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.picLblDisplay, 5, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label10, 0, 7)
        Me.TableLayoutPanel2.Controls.Add(Me.Label12, 3, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.cboLblNo, 3, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.txtLblNum, 3, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.lblCopies, 4, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.chkLblUnique, 3, 9)
        Me.TableLayoutPanel2.Controls.Add(Me.chkCurLbl, 3, 10)
        Me.TableLayoutPanel2.Controls.Add(Me.pnlPreview, 0, 9)
        Me.TableLayoutPanel2.Controls.Add(Me.btnLblFont, 3, 11)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(21, 28)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 12
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(698, 349)
        Me.TableLayoutPanel2.TabIndex = 1
        '
        'btnLblPrint
        '
        Me.btnLblPrint.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnLblPrint.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnLblPrint.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLblPrint.Location = New System.Drawing.Point(583, 304)
        Me.btnLblPrint.Name = "btnLblPrint"
        Me.btnLblPrint.Size = New System.Drawing.Size(109, 28)
        Me.btnLblPrint.TabIndex = 3
        Me.btnLblPrint.Text = "Print"
        Me.btnLblPrint.UseMnemonic = False
        Me.btnLblPrint.UseVisualStyleBackColor = True
        '
        'lblSize
        '
        Me.lblSize.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblSize.AutoSize = True
        Me.lblSize.BackColor = System.Drawing.Color.Transparent
        Me.lblSize.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSize.ForeColor = System.Drawing.Color.Black
        Me.lblSize.Location = New System.Drawing.Point(440, 10)
        Me.lblSize.Name = "lblSize"
        Me.lblSize.Size = New System.Drawing.Size(95, 14)
        Me.lblSize.TabIndex = 123
        Me.lblSize.Text = "W x H: 2-5/8"" x 1"""
        '
        'btnLblPreview
        '
        Me.btnLblPreview.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnLblPreview.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnLblPreview.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLblPreview.Location = New System.Drawing.Point(453, 304)
        Me.btnLblPreview.Name = "btnLblPreview"
        Me.btnLblPreview.Size = New System.Drawing.Size(109, 28)
        Me.btnLblPreview.TabIndex = 2
        Me.btnLblPreview.Text = "Preview"
        Me.btnLblPreview.UseMnemonic = False
        Me.btnLblPreview.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel2.SetColumnSpan(Me.Label9, 2)
        Me.Label9.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(278, 10)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(143, 14)
        Me.Label9.TabIndex = 119
        Me.Label9.Text = "Choose Formatting Options"
        '
        'cboLblFields
        '
        Me.cboLblFields.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboLblFields.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboLblFields.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboLblFields.BackColor = System.Drawing.Color.White
        Me.cboLblFields.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLblFields.ForeColor = System.Drawing.Color.Black
        Me.cboLblFields.FormattingEnabled = True
        Me.cboLblFields.Location = New System.Drawing.Point(3, 40)
        Me.cboLblFields.Name = "cboLblFields"
        Me.cboLblFields.Size = New System.Drawing.Size(223, 23)
        Me.cboLblFields.Sorted = True
        Me.cboLblFields.TabIndex = 0
        '
        'btnLblClearLines
        '
        Me.btnLblClearLines.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnLblClearLines.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnLblClearLines.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLblClearLines.Image = CType(resources.GetObject("btnLblClearLines.Image"), System.Drawing.Image)
        Me.btnLblClearLines.Location = New System.Drawing.Point(233, 37)
        Me.btnLblClearLines.Name = "btnLblClearLines"
        Me.btnLblClearLines.Size = New System.Drawing.Size(28, 28)
        Me.btnLblClearLines.TabIndex = 1
        Me.btnLblClearLines.UseVisualStyleBackColor = False
        '
        'Label8
        '
        Me.Label8.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(3, 10)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(211, 14)
        Me.Label8.TabIndex = 113
        Me.Label8.Text = "Choose Field or Enter Text For Each Line"
        '
        'Label11
        '
        Me.Label11.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(278, 43)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(66, 15)
        Me.Label11.TabIndex = 102
        Me.Label11.Text = "Label Type"
        '
        'btnLblDefTemplate
        '
        Me.btnLblDefTemplate.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnLblDefTemplate.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnLblDefTemplate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLblDefTemplate.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLblDefTemplate.Image = CType(resources.GetObject("btnLblDefTemplate.Image"), System.Drawing.Image)
        Me.btnLblDefTemplate.Location = New System.Drawing.Point(233, 3)
        Me.btnLblDefTemplate.Name = "btnLblDefTemplate"
        Me.btnLblDefTemplate.Size = New System.Drawing.Size(28, 28)
        Me.btnLblDefTemplate.TabIndex = 7
        Me.btnLblDefTemplate.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnLblDefTemplate.UseVisualStyleBackColor = False
        '
        'cboLblType
        '
        Me.cboLblType.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboLblType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboLblType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboLblType.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel2.SetColumnSpan(Me.cboLblType, 2)
        Me.cboLblType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLblType.ForeColor = System.Drawing.Color.Black
        Me.cboLblType.FormattingEnabled = True
        Me.cboLblType.Location = New System.Drawing.Point(278, 71)
        Me.cboLblType.Name = "cboLblType"
        Me.cboLblType.Size = New System.Drawing.Size(156, 23)
        Me.cboLblType.TabIndex = 8
        '
        'txtLbl0
        '
        Me.txtLbl0.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtLbl0.BackColor = System.Drawing.Color.White
        Me.txtLbl0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TableLayoutPanel2.SetColumnSpan(Me.txtLbl0, 2)
        Me.txtLbl0.ForeColor = System.Drawing.Color.Black
        Me.txtLbl0.Location = New System.Drawing.Point(3, 72)
        Me.txtLbl0.Name = "txtLbl0"
        Me.txtLbl0.Size = New System.Drawing.Size(259, 21)
        Me.txtLbl0.TabIndex = 2
        '
        'txtLbl1
        '
        Me.txtLbl1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtLbl1.BackColor = System.Drawing.Color.White
        Me.txtLbl1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TableLayoutPanel2.SetColumnSpan(Me.txtLbl1, 2)
        Me.txtLbl1.ForeColor = System.Drawing.Color.Black
        Me.txtLbl1.Location = New System.Drawing.Point(3, 100)
        Me.txtLbl1.Name = "txtLbl1"
        Me.txtLbl1.Size = New System.Drawing.Size(259, 21)
        Me.txtLbl1.TabIndex = 3
        '
        'txtLbl2
        '
        Me.txtLbl2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtLbl2.BackColor = System.Drawing.Color.White
        Me.txtLbl2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TableLayoutPanel2.SetColumnSpan(Me.txtLbl2, 2)
        Me.txtLbl2.ForeColor = System.Drawing.Color.Black
        Me.txtLbl2.Location = New System.Drawing.Point(3, 127)
        Me.txtLbl2.Name = "txtLbl2"
        Me.txtLbl2.Size = New System.Drawing.Size(259, 21)
        Me.txtLbl2.TabIndex = 4
        '
        'txtLbl3
        '
        Me.txtLbl3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtLbl3.BackColor = System.Drawing.Color.White
        Me.txtLbl3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TableLayoutPanel2.SetColumnSpan(Me.txtLbl3, 2)
        Me.txtLbl3.ForeColor = System.Drawing.Color.Black
        Me.txtLbl3.Location = New System.Drawing.Point(3, 155)
        Me.txtLbl3.Name = "txtLbl3"
        Me.txtLbl3.Size = New System.Drawing.Size(259, 21)
        Me.txtLbl3.TabIndex = 5
        '
        'txtLbl4
        '
        Me.txtLbl4.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtLbl4.BackColor = System.Drawing.Color.White
        Me.txtLbl4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TableLayoutPanel2.SetColumnSpan(Me.txtLbl4, 2)
        Me.txtLbl4.ForeColor = System.Drawing.Color.Black
        Me.txtLbl4.Location = New System.Drawing.Point(3, 183)
        Me.txtLbl4.Name = "txtLbl4"
        Me.txtLbl4.Size = New System.Drawing.Size(259, 21)
        Me.txtLbl4.TabIndex = 6
        '
        'picLblDisplay
        '
        Me.picLblDisplay.Image = CType(resources.GetObject("picLblDisplay.Image"), System.Drawing.Image)
        Me.picLblDisplay.Location = New System.Drawing.Point(440, 37)
        Me.picLblDisplay.Name = "picLblDisplay"
        Me.TableLayoutPanel2.SetRowSpan(Me.picLblDisplay, 9)
        Me.picLblDisplay.Size = New System.Drawing.Size(135, 223)
        Me.picLblDisplay.TabIndex = 121
        Me.picLblDisplay.TabStop = False
        '
        'Label10
        '
        Me.Label10.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(3, 215)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(76, 14)
        Me.Label10.TabIndex = 110
        Me.Label10.Text = "Label Preview"
        '
        'Label12
        '
        Me.Label12.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(278, 130)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(85, 15)
        Me.Label12.TabIndex = 103
        Me.Label12.Text = "Start On Label"
        '
        'cboLblNo
        '
        Me.cboLblNo.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboLblNo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboLblNo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboLblNo.BackColor = System.Drawing.Color.White
        Me.cboLblNo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLblNo.ForeColor = System.Drawing.Color.Black
        Me.cboLblNo.FormattingEnabled = True
        Me.cboLblNo.Location = New System.Drawing.Point(278, 154)
        Me.cboLblNo.Name = "cboLblNo"
        Me.cboLblNo.Size = New System.Drawing.Size(86, 23)
        Me.cboLblNo.TabIndex = 9
        '
        'txtLblNum
        '
        Me.txtLblNum.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.txtLblNum.BackColor = System.Drawing.Color.White
        Me.txtLblNum.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLblNum.ForeColor = System.Drawing.Color.Black
        Me.txtLblNum.Location = New System.Drawing.Point(330, 183)
        Me.txtLblNum.Name = "txtLblNum"
        Me.txtLblNum.Size = New System.Drawing.Size(34, 21)
        Me.txtLblNum.TabIndex = 10
        Me.txtLblNum.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblCopies
        '
        Me.lblCopies.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblCopies.AutoSize = True
        Me.lblCopies.BackColor = System.Drawing.Color.Transparent
        Me.lblCopies.ForeColor = System.Drawing.Color.Black
        Me.lblCopies.Location = New System.Drawing.Point(370, 186)
        Me.lblCopies.Name = "lblCopies"
        Me.lblCopies.Size = New System.Drawing.Size(47, 15)
        Me.lblCopies.TabIndex = 10
        Me.lblCopies.Text = "Copies"
        '
        'chkLblUnique
        '
        Me.chkLblUnique.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkLblUnique.AutoSize = True
        Me.chkLblUnique.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel2.SetColumnSpan(Me.chkLblUnique, 2)
        Me.chkLblUnique.ForeColor = System.Drawing.Color.Black
        Me.chkLblUnique.Location = New System.Drawing.Point(278, 241)
        Me.chkLblUnique.Name = "chkLblUnique"
        Me.chkLblUnique.Size = New System.Drawing.Size(156, 19)
        Me.chkLblUnique.TabIndex = 11
        Me.chkLblUnique.Text = "Print unique values only"
        Me.chkLblUnique.UseVisualStyleBackColor = False
        '
        'chkCurLbl
        '
        Me.chkCurLbl.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkCurLbl.AutoSize = True
        Me.chkCurLbl.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel2.SetColumnSpan(Me.chkCurLbl, 2)
        Me.chkCurLbl.ForeColor = System.Drawing.Color.Black
        Me.chkCurLbl.Location = New System.Drawing.Point(278, 266)
        Me.chkCurLbl.Name = "chkCurLbl"
        Me.chkCurLbl.Size = New System.Drawing.Size(155, 19)
        Me.chkCurLbl.TabIndex = 12
        Me.chkCurLbl.Text = "Print current record only"
        Me.chkCurLbl.UseVisualStyleBackColor = False
        '
        'pnlPreview
        '
        Me.pnlPreview.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel2.SetColumnSpan(Me.pnlPreview, 2)
        Me.pnlPreview.Controls.Add(Me.lblPreview)
        Me.pnlPreview.Location = New System.Drawing.Point(3, 241)
        Me.pnlPreview.Name = "pnlPreview"
        Me.TableLayoutPanel2.SetRowSpan(Me.pnlPreview, 3)
        Me.pnlPreview.Size = New System.Drawing.Size(258, 103)
        Me.pnlPreview.TabIndex = 124
        '
        'lblPreview
        '
        Me.lblPreview.AutoSize = True
        Me.lblPreview.BackColor = System.Drawing.Color.White
        Me.lblPreview.ForeColor = System.Drawing.Color.Black
        Me.lblPreview.Location = New System.Drawing.Point(3, 4)
        Me.lblPreview.Name = "lblPreview"
        Me.lblPreview.Size = New System.Drawing.Size(50, 15)
        Me.lblPreview.TabIndex = 108
        Me.lblPreview.Text = "Preview"
        Me.lblPreview.UseMnemonic = False
        '
        'btnLblFont
        '
        Me.btnLblFont.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TableLayoutPanel2.SetColumnSpan(Me.btnLblFont, 2)
        Me.btnLblFont.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnLblFont.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLblFont.Location = New System.Drawing.Point(301, 304)
        Me.btnLblFont.Name = "btnLblFont"
        Me.btnLblFont.Size = New System.Drawing.Size(109, 28)
        Me.btnLblFont.TabIndex = 13
        Me.btnLblFont.Text = "Font & Color"
        Me.btnLblFont.UseMnemonic = False
        Me.btnLblFont.UseVisualStyleBackColor = True
        '
        'pReturn
        '
        Me.pReturn.Image = CType(resources.GetObject("pReturn.Image"), System.Drawing.Image)
        Me.pReturn.Location = New System.Drawing.Point(361, 397)
        Me.pReturn.Name = "pReturn"
        Me.pReturn.Size = New System.Drawing.Size(95, 173)
        Me.pReturn.TabIndex = 128
        Me.pReturn.TabStop = False
        Me.pReturn.Visible = False
        '
        'pReturn60
        '
        Me.pReturn60.Image = CType(resources.GetObject("pReturn60.Image"), System.Drawing.Image)
        Me.pReturn60.Location = New System.Drawing.Point(264, 396)
        Me.pReturn60.Name = "pReturn60"
        Me.pReturn60.Size = New System.Drawing.Size(91, 174)
        Me.pReturn60.TabIndex = 130
        Me.pReturn60.TabStop = False
        Me.pReturn60.Visible = False
        '
        'pShipping6
        '
        Me.pShipping6.Image = CType(resources.GetObject("pShipping6.Image"), System.Drawing.Image)
        Me.pShipping6.Location = New System.Drawing.Point(559, 396)
        Me.pShipping6.Name = "pShipping6"
        Me.pShipping6.Size = New System.Drawing.Size(91, 174)
        Me.pShipping6.TabIndex = 129
        Me.pShipping6.TabStop = False
        Me.pShipping6.Visible = False
        '
        'pShipping
        '
        Me.pShipping.Image = CType(resources.GetObject("pShipping.Image"), System.Drawing.Image)
        Me.pShipping.Location = New System.Drawing.Point(462, 396)
        Me.pShipping.Name = "pShipping"
        Me.pShipping.Size = New System.Drawing.Size(91, 174)
        Me.pShipping.TabIndex = 132
        Me.pShipping.TabStop = False
        Me.pShipping.Visible = False
        '
        'pAddress
        '
        Me.pAddress.Image = CType(resources.GetObject("pAddress.Image"), System.Drawing.Image)
        Me.pAddress.Location = New System.Drawing.Point(163, 392)
        Me.pAddress.Name = "pAddress"
        Me.pAddress.Size = New System.Drawing.Size(95, 178)
        Me.pAddress.TabIndex = 131
        Me.pAddress.TabStop = False
        Me.pAddress.Visible = False
        '
        'pPriceTags
        '
        Me.pPriceTags.Image = CType(resources.GetObject("pPriceTags.Image"), System.Drawing.Image)
        Me.pPriceTags.Location = New System.Drawing.Point(656, 392)
        Me.pPriceTags.Name = "pPriceTags"
        Me.pPriceTags.Size = New System.Drawing.Size(107, 178)
        Me.pPriceTags.TabIndex = 133
        Me.pPriceTags.TabStop = False
        Me.pPriceTags.Visible = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOK, Me.ToolStripSeparator1, Me.btnPageSettings, Me.ToolStripSeparator2, Me.btnPrtrSetup})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(744, 25)
        Me.ToolStrip1.TabIndex = 0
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
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'btnPageSettings
        '
        Me.btnPageSettings.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnPageSettings.Image = CType(resources.GetObject("btnPageSettings.Image"), System.Drawing.Image)
        Me.btnPageSettings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPageSettings.Name = "btnPageSettings"
        Me.btnPageSettings.Size = New System.Drawing.Size(75, 22)
        Me.btnPageSettings.Text = "Page Setup"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'btnPrtrSetup
        '
        Me.btnPrtrSetup.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnPrtrSetup.Image = CType(resources.GetObject("btnPrtrSetup.Image"), System.Drawing.Image)
        Me.btnPrtrSetup.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPrtrSetup.Name = "btnPrtrSetup"
        Me.btnPrtrSetup.Size = New System.Drawing.Size(82, 22)
        Me.btnPrtrSetup.Text = "Printer Setup"
        '
        'dlgPrintLabels
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(744, 434)
        Me.ControlBox = False
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.pPriceTags)
        Me.Controls.Add(Me.pShipping)
        Me.Controls.Add(Me.pAddress)
        Me.Controls.Add(Me.pReturn)
        Me.Controls.Add(Me.pReturn60)
        Me.Controls.Add(Me.pShipping6)
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MinimumSize = New System.Drawing.Size(750, 440)
        Me.Name = "dlgPrintLabels"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Print Labels"
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        CType(Me.picLblDisplay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlPreview.ResumeLayout(False)
        Me.pnlPreview.PerformLayout()
        CType(Me.pReturn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pReturn60, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pShipping6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pShipping, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pAddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pPriceTags, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cboLblFields As System.Windows.Forms.ComboBox
    Friend WithEvents btnLblClearLines As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblPreview As System.Windows.Forms.Label
    Friend WithEvents cboLblType As System.Windows.Forms.ComboBox
    Friend WithEvents txtLbl0 As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtLbl1 As System.Windows.Forms.TextBox
    Friend WithEvents txtLbl2 As System.Windows.Forms.TextBox
    Friend WithEvents txtLbl3 As System.Windows.Forms.TextBox
    Friend WithEvents txtLbl4 As System.Windows.Forms.TextBox
    Friend WithEvents picLblDisplay As System.Windows.Forms.PictureBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtLblNum As System.Windows.Forms.TextBox
    Friend WithEvents lblCopies As System.Windows.Forms.Label
    Friend WithEvents chkCurLbl As System.Windows.Forms.CheckBox
    Friend WithEvents chkLblUnique As System.Windows.Forms.CheckBox
    Friend WithEvents cboLblNo As System.Windows.Forms.ComboBox
    Friend WithEvents lblSize As System.Windows.Forms.Label
    Friend WithEvents pReturn As System.Windows.Forms.PictureBox
    Friend WithEvents pReturn60 As System.Windows.Forms.PictureBox
    Friend WithEvents pShipping6 As System.Windows.Forms.PictureBox
    Friend WithEvents pShipping As System.Windows.Forms.PictureBox
    Friend WithEvents pAddress As System.Windows.Forms.PictureBox
    Friend WithEvents pPriceTags As System.Windows.Forms.PictureBox
    Friend WithEvents pnlPreview As System.Windows.Forms.Panel
    Friend WithEvents btnLblDefTemplate As System.Windows.Forms.Button
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnOK As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnPageSettings As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPrtrSetup As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnLblFont As System.Windows.Forms.Button
    Friend WithEvents btnLblPreview As System.Windows.Forms.Button
    Friend WithEvents btnLblPrint As System.Windows.Forms.Button
End Class
