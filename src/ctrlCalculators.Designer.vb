Partial Class ctrlCalculators
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctrlCalculators))
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ToolStrip6 = New System.Windows.Forms.ToolStrip()
        Me.btnImage = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.tPnlConvert = New System.Windows.Forms.TableLayoutPanel()
        Me.cboType = New System.Windows.Forms.ComboBox()
        Me.cboFrom = New System.Windows.Forms.ComboBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.txtNumber = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.txtResults = New System.Windows.Forms.TextBox()
        Me.cboTo = New System.Windows.Forms.ComboBox()
        Me.ToolStrip5 = New System.Windows.Forms.ToolStrip()
        Me.btnMeasureConvert = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnMeasureClear = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnMeasureCopy = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnMeasurePrint = New System.Windows.Forms.ToolStripButton()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.grpFin3 = New System.Windows.Forms.GroupBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.btnFinCalcSavings = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnFinClearSavings = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnFinCopySavings = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnFinPrintSavings = New System.Windows.Forms.ToolStripButton()
        Me.tPnlSave = New System.Windows.Forms.TableLayoutPanel()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.txtSaveMonthlyAmt = New System.Windows.Forms.TextBox()
        Me.txtSaveYears = New System.Windows.Forms.TextBox()
        Me.txtSaveIntRate = New System.Windows.Forms.TextBox()
        Me.txtSaveAmount = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.grpFin4 = New System.Windows.Forms.GroupBox()
        Me.ToolStrip4 = New System.Windows.Forms.ToolStrip()
        Me.btnFinCalcFuture = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnFinClearFuture = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnFinCopyFuture = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnFinPrintFuture = New System.Windows.Forms.ToolStripButton()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.tPnlFuture = New System.Windows.Forms.TableLayoutPanel()
        Me.txtFVMonthlyAmt = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.txtFVAmount = New System.Windows.Forms.TextBox()
        Me.txtFVYears = New System.Windows.Forms.TextBox()
        Me.txtFVIntRate = New System.Windows.Forms.TextBox()
        Me.txtFVPresentValue = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.grpFin2 = New System.Windows.Forms.GroupBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.btnFinCalcTime = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnFinClearTime = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnFinCopyTime = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnFinPrintTime = New System.Windows.Forms.ToolStripButton()
        Me.tPnlTime = New System.Windows.Forms.TableLayoutPanel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtTimeYears = New System.Windows.Forms.TextBox()
        Me.txtTimeMonths = New System.Windows.Forms.TextBox()
        Me.txtTimeMonthPymt = New System.Windows.Forms.TextBox()
        Me.txtTimeIntRate = New System.Windows.Forms.TextBox()
        Me.txtTimeAmount = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.grpFin1 = New System.Windows.Forms.GroupBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnFinCalcLoan = New System.Windows.Forms.ToolStripButton()
        Me.sepF1Clear = New System.Windows.Forms.ToolStripSeparator()
        Me.btnFinClearLoan = New System.Windows.Forms.ToolStripButton()
        Me.sepF1Copy = New System.Windows.Forms.ToolStripSeparator()
        Me.btnFinCopyLoan = New System.Windows.Forms.ToolStripButton()
        Me.sepF1Print = New System.Windows.Forms.ToolStripSeparator()
        Me.btnFinPrintLoan = New System.Windows.Forms.ToolStripButton()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.tPnlLoans = New System.Windows.Forms.TableLayoutPanel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtLoanTotalPymts = New System.Windows.Forms.TextBox()
        Me.txtLoanMonths = New System.Windows.Forms.TextBox()
        Me.txtLoanYears = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtLoanIntRate = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtLoanTotalInt = New System.Windows.Forms.TextBox()
        Me.txtLoanBalance = New System.Windows.Forms.TextBox()
        Me.txtLoanPayment = New System.Windows.Forms.TextBox()
        Me.txtLoanAmt = New System.Windows.Forms.TextBox()
        Me.picHelp = New System.Windows.Forms.PictureBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.grpMerge = New System.Windows.Forms.GroupBox()
        Me.btnMailbox = New System.Windows.Forms.Button()
        Me.chkSave = New System.Windows.Forms.CheckBox()
        Me.btnMerge = New System.Windows.Forms.Button()
        Me.btnDown = New System.Windows.Forms.Button()
        Me.btnUp = New System.Windows.Forms.Button()
        Me.chkAdd = New System.Windows.Forms.CheckBox()
        Me.chkOpen = New System.Windows.Forms.CheckBox()
        Me.lstFiles = New System.Windows.Forms.ListBox()
        Me.ToolStrip7 = New System.Windows.Forms.ToolStrip()
        Me.btnClear = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnCopy = New System.Windows.Forms.ToolStripButton()
        Me.btnPrint = New System.Windows.Forms.ToolStripButton()
        Me.sepPDFSave = New System.Windows.Forms.ToolStripSeparator()
        Me.btnSave = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnAdd = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnRemove = New System.Windows.Forms.ToolStripButton()
        Me.sepCount = New System.Windows.Forms.ToolStripSeparator()
        Me.lblCount = New System.Windows.Forms.ToolStripLabel()
        Me.btnColor = New System.Windows.Forms.PictureBox()
        Me.GroupBox2.SuspendLayout()
        Me.ToolStrip6.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.tPnlConvert.SuspendLayout()
        Me.ToolStrip5.SuspendLayout()
        Me.grpFin3.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.tPnlSave.SuspendLayout()
        Me.grpFin4.SuspendLayout()
        Me.ToolStrip4.SuspendLayout()
        Me.tPnlFuture.SuspendLayout()
        Me.grpFin2.SuspendLayout()
        Me.ToolStrip3.SuspendLayout()
        Me.tPnlTime.SuspendLayout()
        Me.grpFin1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.tPnlLoans.SuspendLayout()
        CType(Me.picHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMerge.SuspendLayout()
        Me.ToolStrip7.SuspendLayout()
        CType(Me.btnColor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.White
        Me.GroupBox2.Controls.Add(Me.ToolStrip6)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.Color.MediumBlue
        Me.GroupBox2.Location = New System.Drawing.Point(748, 273)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(219, 104)
        Me.GroupBox2.TabIndex = 6
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Image Converter"
        '
        'ToolStrip6
        '
        Me.ToolStrip6.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip6.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnImage})
        Me.ToolStrip6.Location = New System.Drawing.Point(3, 17)
        Me.ToolStrip6.Name = "ToolStrip6"
        Me.ToolStrip6.Size = New System.Drawing.Size(213, 25)
        Me.ToolStrip6.TabIndex = 0
        Me.ToolStrip6.Text = "ToolStrip6"
        '
        'btnImage
        '
        Me.btnImage.BackColor = System.Drawing.Color.White
        Me.btnImage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnImage.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnImage.ForeColor = System.Drawing.Color.MediumBlue
        Me.btnImage.Image = CType(resources.GetObject("btnImage.Image"), System.Drawing.Image)
        Me.btnImage.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnImage.Name = "btnImage"
        Me.btnImage.Size = New System.Drawing.Size(142, 22)
        Me.btnImage.Text = "Click Here to Choose Image"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.White
        Me.GroupBox1.Controls.Add(Me.tPnlConvert)
        Me.GroupBox1.Controls.Add(Me.ToolStrip5)
        Me.GroupBox1.Controls.Add(Me.Label41)
        Me.GroupBox1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.Teal
        Me.GroupBox1.Location = New System.Drawing.Point(16, 363)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(273, 222)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Measurement Converter"
        '
        'tPnlConvert
        '
        Me.tPnlConvert.AutoSize = True
        Me.tPnlConvert.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tPnlConvert.BackColor = System.Drawing.Color.Transparent
        Me.tPnlConvert.ColumnCount = 2
        Me.tPnlConvert.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tPnlConvert.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tPnlConvert.Controls.Add(Me.cboType, 1, 0)
        Me.tPnlConvert.Controls.Add(Me.cboFrom, 1, 1)
        Me.tPnlConvert.Controls.Add(Me.Label36, 0, 4)
        Me.tPnlConvert.Controls.Add(Me.txtNumber, 1, 3)
        Me.tPnlConvert.Controls.Add(Me.Label37, 0, 3)
        Me.tPnlConvert.Controls.Add(Me.Label38, 0, 2)
        Me.tPnlConvert.Controls.Add(Me.Label39, 0, 1)
        Me.tPnlConvert.Controls.Add(Me.Label40, 0, 0)
        Me.tPnlConvert.Controls.Add(Me.txtResults, 1, 4)
        Me.tPnlConvert.Controls.Add(Me.cboTo, 1, 2)
        Me.tPnlConvert.Location = New System.Drawing.Point(14, 68)
        Me.tPnlConvert.Name = "tPnlConvert"
        Me.tPnlConvert.RowCount = 5
        Me.tPnlConvert.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlConvert.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlConvert.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlConvert.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlConvert.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlConvert.Size = New System.Drawing.Size(243, 141)
        Me.tPnlConvert.TabIndex = 1
        '
        'cboType
        '
        Me.cboType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboType.BackColor = System.Drawing.Color.White
        Me.cboType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboType.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.cboType.ForeColor = System.Drawing.Color.Black
        Me.cboType.FormattingEnabled = True
        Me.cboType.Location = New System.Drawing.Point(93, 3)
        Me.cboType.Name = "cboType"
        Me.cboType.Size = New System.Drawing.Size(147, 23)
        Me.cboType.Sorted = True
        Me.cboType.TabIndex = 0
        '
        'cboFrom
        '
        Me.cboFrom.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboFrom.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboFrom.BackColor = System.Drawing.Color.White
        Me.cboFrom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFrom.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.cboFrom.ForeColor = System.Drawing.Color.Black
        Me.cboFrom.FormattingEnabled = True
        Me.cboFrom.Location = New System.Drawing.Point(93, 32)
        Me.cboFrom.Name = "cboFrom"
        Me.cboFrom.Size = New System.Drawing.Size(147, 23)
        Me.cboFrom.Sorted = True
        Me.cboFrom.TabIndex = 1
        '
        'Label36
        '
        Me.Label36.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label36.AutoSize = True
        Me.Label36.BackColor = System.Drawing.Color.Transparent
        Me.Label36.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label36.ForeColor = System.Drawing.Color.Black
        Me.Label36.Location = New System.Drawing.Point(3, 120)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(50, 15)
        Me.Label36.TabIndex = 11
        Me.Label36.Text = "Results"
        '
        'txtNumber
        '
        Me.txtNumber.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtNumber.BackColor = System.Drawing.Color.White
        Me.txtNumber.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtNumber.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.txtNumber.ForeColor = System.Drawing.Color.Black
        Me.txtNumber.Location = New System.Drawing.Point(93, 90)
        Me.txtNumber.Name = "txtNumber"
        Me.txtNumber.Size = New System.Drawing.Size(147, 21)
        Me.txtNumber.TabIndex = 3
        '
        'Label37
        '
        Me.Label37.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label37.AutoSize = True
        Me.Label37.BackColor = System.Drawing.Color.Transparent
        Me.Label37.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label37.ForeColor = System.Drawing.Color.Black
        Me.Label37.Location = New System.Drawing.Point(3, 93)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(84, 15)
        Me.Label37.TabIndex = 10
        Me.Label37.Text = "Enter Number"
        '
        'Label38
        '
        Me.Label38.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label38.AutoSize = True
        Me.Label38.BackColor = System.Drawing.Color.Transparent
        Me.Label38.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label38.ForeColor = System.Drawing.Color.Black
        Me.Label38.Location = New System.Drawing.Point(3, 65)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(65, 15)
        Me.Label38.TabIndex = 8
        Me.Label38.Text = "Convert To"
        '
        'Label39
        '
        Me.Label39.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label39.AutoSize = True
        Me.Label39.BackColor = System.Drawing.Color.Transparent
        Me.Label39.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label39.ForeColor = System.Drawing.Color.Black
        Me.Label39.Location = New System.Drawing.Point(3, 36)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(81, 15)
        Me.Label39.TabIndex = 7
        Me.Label39.Text = "Convert From"
        '
        'Label40
        '
        Me.Label40.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label40.AutoSize = True
        Me.Label40.BackColor = System.Drawing.Color.Transparent
        Me.Label40.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label40.ForeColor = System.Drawing.Color.Black
        Me.Label40.Location = New System.Drawing.Point(3, 7)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(79, 15)
        Me.Label40.TabIndex = 3
        Me.Label40.Text = "Choose Type"
        '
        'txtResults
        '
        Me.txtResults.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtResults.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtResults.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtResults.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.txtResults.ForeColor = System.Drawing.Color.Black
        Me.txtResults.Location = New System.Drawing.Point(93, 117)
        Me.txtResults.Name = "txtResults"
        Me.txtResults.ReadOnly = True
        Me.txtResults.Size = New System.Drawing.Size(147, 21)
        Me.txtResults.TabIndex = 4
        Me.txtResults.TabStop = False
        '
        'cboTo
        '
        Me.cboTo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboTo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboTo.BackColor = System.Drawing.Color.White
        Me.cboTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTo.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.cboTo.ForeColor = System.Drawing.Color.Black
        Me.cboTo.FormattingEnabled = True
        Me.cboTo.Location = New System.Drawing.Point(93, 61)
        Me.cboTo.Name = "cboTo"
        Me.cboTo.Size = New System.Drawing.Size(147, 23)
        Me.cboTo.Sorted = True
        Me.cboTo.TabIndex = 2
        '
        'ToolStrip5
        '
        Me.ToolStrip5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip5.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnMeasureConvert, Me.ToolStripSeparator10, Me.btnMeasureClear, Me.ToolStripSeparator11, Me.btnMeasureCopy, Me.ToolStripSeparator12, Me.btnMeasurePrint})
        Me.ToolStrip5.Location = New System.Drawing.Point(3, 17)
        Me.ToolStrip5.Name = "ToolStrip5"
        Me.ToolStrip5.Size = New System.Drawing.Size(267, 25)
        Me.ToolStrip5.TabIndex = 0
        Me.ToolStrip5.Text = "ToolStrip5"
        '
        'btnMeasureConvert
        '
        Me.btnMeasureConvert.BackColor = System.Drawing.Color.White
        Me.btnMeasureConvert.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnMeasureConvert.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMeasureConvert.Image = CType(resources.GetObject("btnMeasureConvert.Image"), System.Drawing.Image)
        Me.btnMeasureConvert.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnMeasureConvert.Name = "btnMeasureConvert"
        Me.btnMeasureConvert.Size = New System.Drawing.Size(49, 22)
        Me.btnMeasureConvert.Text = "Convert"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 25)
        '
        'btnMeasureClear
        '
        Me.btnMeasureClear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnMeasureClear.Image = CType(resources.GetObject("btnMeasureClear.Image"), System.Drawing.Image)
        Me.btnMeasureClear.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnMeasureClear.Name = "btnMeasureClear"
        Me.btnMeasureClear.Size = New System.Drawing.Size(36, 22)
        Me.btnMeasureClear.Text = "Clear"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(6, 25)
        '
        'btnMeasureCopy
        '
        Me.btnMeasureCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnMeasureCopy.Image = CType(resources.GetObject("btnMeasureCopy.Image"), System.Drawing.Image)
        Me.btnMeasureCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnMeasureCopy.Name = "btnMeasureCopy"
        Me.btnMeasureCopy.Size = New System.Drawing.Size(36, 22)
        Me.btnMeasureCopy.Text = "Copy"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(6, 25)
        '
        'btnMeasurePrint
        '
        Me.btnMeasurePrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnMeasurePrint.Image = CType(resources.GetObject("btnMeasurePrint.Image"), System.Drawing.Image)
        Me.btnMeasurePrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnMeasurePrint.Name = "btnMeasurePrint"
        Me.btnMeasurePrint.Size = New System.Drawing.Size(32, 22)
        Me.btnMeasurePrint.Text = "Print"
        '
        'Label41
        '
        Me.Label41.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label41.AutoSize = True
        Me.Label41.BackColor = System.Drawing.Color.Transparent
        Me.Label41.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.ForeColor = System.Drawing.Color.Teal
        Me.Label41.Location = New System.Drawing.Point(6, 47)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(248, 14)
        Me.Label41.TabIndex = 0
        Me.Label41.Text = "Choose from the drop-down lists & click 'Convert'"
        Me.Label41.UseMnemonic = False
        '
        'grpFin3
        '
        Me.grpFin3.Controls.Add(Me.Label34)
        Me.grpFin3.Controls.Add(Me.ToolStrip2)
        Me.grpFin3.Controls.Add(Me.tPnlSave)
        Me.grpFin3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpFin3.ForeColor = System.Drawing.Color.Black
        Me.grpFin3.Location = New System.Drawing.Point(751, 42)
        Me.grpFin3.Name = "grpFin3"
        Me.grpFin3.Size = New System.Drawing.Size(219, 188)
        Me.grpFin3.TabIndex = 3
        Me.grpFin3.TabStop = False
        Me.grpFin3.Text = "Calculate Monthly Savings"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.BackColor = System.Drawing.Color.Transparent
        Me.Label34.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label34.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.ForeColor = System.Drawing.Color.Black
        Me.Label34.Location = New System.Drawing.Point(6, 48)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(213, 14)
        Me.Label34.TabIndex = 168
        Me.Label34.Text = "Calculate savings needed to reach a goal."
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnFinCalcSavings, Me.ToolStripSeparator1, Me.btnFinClearSavings, Me.ToolStripSeparator2, Me.btnFinCopySavings, Me.ToolStripSeparator3, Me.btnFinPrintSavings})
        Me.ToolStrip2.Location = New System.Drawing.Point(3, 17)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(213, 25)
        Me.ToolStrip2.TabIndex = 0
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'btnFinCalcSavings
        '
        Me.btnFinCalcSavings.BackColor = System.Drawing.Color.White
        Me.btnFinCalcSavings.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnFinCalcSavings.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFinCalcSavings.Image = CType(resources.GetObject("btnFinCalcSavings.Image"), System.Drawing.Image)
        Me.btnFinCalcSavings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFinCalcSavings.Name = "btnFinCalcSavings"
        Me.btnFinCalcSavings.Size = New System.Drawing.Size(55, 22)
        Me.btnFinCalcSavings.Text = "Calculate"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'btnFinClearSavings
        '
        Me.btnFinClearSavings.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnFinClearSavings.Image = CType(resources.GetObject("btnFinClearSavings.Image"), System.Drawing.Image)
        Me.btnFinClearSavings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFinClearSavings.Name = "btnFinClearSavings"
        Me.btnFinClearSavings.Size = New System.Drawing.Size(36, 22)
        Me.btnFinClearSavings.Text = "Clear"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'btnFinCopySavings
        '
        Me.btnFinCopySavings.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnFinCopySavings.Image = CType(resources.GetObject("btnFinCopySavings.Image"), System.Drawing.Image)
        Me.btnFinCopySavings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFinCopySavings.Name = "btnFinCopySavings"
        Me.btnFinCopySavings.Size = New System.Drawing.Size(36, 22)
        Me.btnFinCopySavings.Text = "Copy"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'btnFinPrintSavings
        '
        Me.btnFinPrintSavings.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnFinPrintSavings.Image = CType(resources.GetObject("btnFinPrintSavings.Image"), System.Drawing.Image)
        Me.btnFinPrintSavings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFinPrintSavings.Name = "btnFinPrintSavings"
        Me.btnFinPrintSavings.Size = New System.Drawing.Size(32, 22)
        Me.btnFinPrintSavings.Text = "Print"
        '
        'tPnlSave
        '
        Me.tPnlSave.AutoSize = True
        Me.tPnlSave.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tPnlSave.BackColor = System.Drawing.Color.White
        Me.tPnlSave.ColumnCount = 2
        Me.tPnlSave.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tPnlSave.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tPnlSave.Controls.Add(Me.Label24, 0, 1)
        Me.tPnlSave.Controls.Add(Me.Label25, 0, 2)
        Me.tPnlSave.Controls.Add(Me.txtSaveMonthlyAmt, 1, 3)
        Me.tPnlSave.Controls.Add(Me.txtSaveYears, 1, 2)
        Me.tPnlSave.Controls.Add(Me.txtSaveIntRate, 1, 1)
        Me.tPnlSave.Controls.Add(Me.txtSaveAmount, 1, 0)
        Me.tPnlSave.Controls.Add(Me.Label26, 0, 3)
        Me.tPnlSave.Controls.Add(Me.Label27, 0, 0)
        Me.tPnlSave.Location = New System.Drawing.Point(9, 69)
        Me.tPnlSave.Name = "tPnlSave"
        Me.tPnlSave.RowCount = 4
        Me.tPnlSave.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlSave.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlSave.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlSave.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlSave.Size = New System.Drawing.Size(197, 108)
        Me.tPnlSave.TabIndex = 1
        '
        'Label24
        '
        Me.Label24.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.Black
        Me.Label24.Location = New System.Drawing.Point(3, 33)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(77, 15)
        Me.Label24.TabIndex = 28
        Me.Label24.Text = "Interest Rate"
        '
        'Label25
        '
        Me.Label25.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label25.AutoSize = True
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.ForeColor = System.Drawing.Color.Black
        Me.Label25.Location = New System.Drawing.Point(3, 60)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(73, 15)
        Me.Label25.TabIndex = 29
        Me.Label25.Text = "No. of Years"
        '
        'txtSaveMonthlyAmt
        '
        Me.txtSaveMonthlyAmt.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtSaveMonthlyAmt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSaveMonthlyAmt.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSaveMonthlyAmt.ForeColor = System.Drawing.Color.Black
        Me.txtSaveMonthlyAmt.Location = New System.Drawing.Point(101, 84)
        Me.txtSaveMonthlyAmt.Name = "txtSaveMonthlyAmt"
        Me.txtSaveMonthlyAmt.ReadOnly = True
        Me.txtSaveMonthlyAmt.Size = New System.Drawing.Size(93, 21)
        Me.txtSaveMonthlyAmt.TabIndex = 3
        Me.txtSaveMonthlyAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtSaveYears
        '
        Me.txtSaveYears.BackColor = System.Drawing.Color.White
        Me.txtSaveYears.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSaveYears.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSaveYears.ForeColor = System.Drawing.Color.Black
        Me.txtSaveYears.Location = New System.Drawing.Point(101, 57)
        Me.txtSaveYears.Name = "txtSaveYears"
        Me.txtSaveYears.Size = New System.Drawing.Size(93, 21)
        Me.txtSaveYears.TabIndex = 2
        Me.txtSaveYears.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtSaveIntRate
        '
        Me.txtSaveIntRate.BackColor = System.Drawing.Color.White
        Me.txtSaveIntRate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSaveIntRate.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSaveIntRate.ForeColor = System.Drawing.Color.Black
        Me.txtSaveIntRate.Location = New System.Drawing.Point(101, 30)
        Me.txtSaveIntRate.Name = "txtSaveIntRate"
        Me.txtSaveIntRate.Size = New System.Drawing.Size(93, 21)
        Me.txtSaveIntRate.TabIndex = 1
        Me.txtSaveIntRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtSaveAmount
        '
        Me.txtSaveAmount.BackColor = System.Drawing.Color.White
        Me.txtSaveAmount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSaveAmount.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSaveAmount.ForeColor = System.Drawing.Color.Black
        Me.txtSaveAmount.Location = New System.Drawing.Point(101, 3)
        Me.txtSaveAmount.Name = "txtSaveAmount"
        Me.txtSaveAmount.Size = New System.Drawing.Size(93, 21)
        Me.txtSaveAmount.TabIndex = 0
        Me.txtSaveAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label26
        '
        Me.Label26.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label26.AutoSize = True
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.ForeColor = System.Drawing.Color.Black
        Me.Label26.Location = New System.Drawing.Point(3, 87)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(92, 15)
        Me.Label26.TabIndex = 30
        Me.Label26.Text = "Monthly Amount"
        '
        'Label27
        '
        Me.Label27.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label27.AutoSize = True
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.ForeColor = System.Drawing.Color.Black
        Me.Label27.Location = New System.Drawing.Point(3, 6)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(77, 15)
        Me.Label27.TabIndex = 27
        Me.Label27.Text = "Goal Amount"
        '
        'grpFin4
        '
        Me.grpFin4.Controls.Add(Me.ToolStrip4)
        Me.grpFin4.Controls.Add(Me.Label33)
        Me.grpFin4.Controls.Add(Me.tPnlFuture)
        Me.grpFin4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpFin4.ForeColor = System.Drawing.Color.Black
        Me.grpFin4.Location = New System.Drawing.Point(508, 42)
        Me.grpFin4.Name = "grpFin4"
        Me.grpFin4.Size = New System.Drawing.Size(229, 213)
        Me.grpFin4.TabIndex = 2
        Me.grpFin4.TabStop = False
        Me.grpFin4.Text = "Calculate Future Value"
        '
        'ToolStrip4
        '
        Me.ToolStrip4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnFinCalcFuture, Me.ToolStripSeparator7, Me.btnFinClearFuture, Me.ToolStripSeparator8, Me.btnFinCopyFuture, Me.ToolStripSeparator9, Me.btnFinPrintFuture})
        Me.ToolStrip4.Location = New System.Drawing.Point(3, 17)
        Me.ToolStrip4.Name = "ToolStrip4"
        Me.ToolStrip4.Size = New System.Drawing.Size(223, 25)
        Me.ToolStrip4.TabIndex = 0
        Me.ToolStrip4.Text = "ToolStrip4"
        '
        'btnFinCalcFuture
        '
        Me.btnFinCalcFuture.BackColor = System.Drawing.Color.White
        Me.btnFinCalcFuture.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnFinCalcFuture.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFinCalcFuture.Image = CType(resources.GetObject("btnFinCalcFuture.Image"), System.Drawing.Image)
        Me.btnFinCalcFuture.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFinCalcFuture.Name = "btnFinCalcFuture"
        Me.btnFinCalcFuture.Size = New System.Drawing.Size(55, 22)
        Me.btnFinCalcFuture.Text = "Calculate"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 25)
        '
        'btnFinClearFuture
        '
        Me.btnFinClearFuture.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnFinClearFuture.Image = CType(resources.GetObject("btnFinClearFuture.Image"), System.Drawing.Image)
        Me.btnFinClearFuture.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFinClearFuture.Name = "btnFinClearFuture"
        Me.btnFinClearFuture.Size = New System.Drawing.Size(36, 22)
        Me.btnFinClearFuture.Text = "Clear"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 25)
        '
        'btnFinCopyFuture
        '
        Me.btnFinCopyFuture.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnFinCopyFuture.Image = CType(resources.GetObject("btnFinCopyFuture.Image"), System.Drawing.Image)
        Me.btnFinCopyFuture.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFinCopyFuture.Name = "btnFinCopyFuture"
        Me.btnFinCopyFuture.Size = New System.Drawing.Size(36, 22)
        Me.btnFinCopyFuture.Text = "Copy"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 25)
        '
        'btnFinPrintFuture
        '
        Me.btnFinPrintFuture.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnFinPrintFuture.Image = CType(resources.GetObject("btnFinPrintFuture.Image"), System.Drawing.Image)
        Me.btnFinPrintFuture.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFinPrintFuture.Name = "btnFinPrintFuture"
        Me.btnFinPrintFuture.Size = New System.Drawing.Size(32, 22)
        Me.btnFinPrintFuture.Text = "Print"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.BackColor = System.Drawing.Color.Transparent
        Me.Label33.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label33.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.ForeColor = System.Drawing.Color.Black
        Me.Label33.Location = New System.Drawing.Point(10, 48)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(201, 14)
        Me.Label33.TabIndex = 166
        Me.Label33.Text = "Calculate what the Future Value will be."
        '
        'tPnlFuture
        '
        Me.tPnlFuture.AutoSize = True
        Me.tPnlFuture.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tPnlFuture.BackColor = System.Drawing.Color.White
        Me.tPnlFuture.ColumnCount = 2
        Me.tPnlFuture.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tPnlFuture.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tPnlFuture.Controls.Add(Me.txtFVMonthlyAmt, 1, 3)
        Me.tPnlFuture.Controls.Add(Me.Label28, 0, 0)
        Me.tPnlFuture.Controls.Add(Me.Label29, 0, 1)
        Me.tPnlFuture.Controls.Add(Me.Label30, 0, 2)
        Me.tPnlFuture.Controls.Add(Me.txtFVAmount, 1, 4)
        Me.tPnlFuture.Controls.Add(Me.txtFVYears, 1, 2)
        Me.tPnlFuture.Controls.Add(Me.txtFVIntRate, 1, 1)
        Me.tPnlFuture.Controls.Add(Me.txtFVPresentValue, 1, 0)
        Me.tPnlFuture.Controls.Add(Me.Label31, 0, 3)
        Me.tPnlFuture.Controls.Add(Me.Label32, 0, 4)
        Me.tPnlFuture.Location = New System.Drawing.Point(9, 65)
        Me.tPnlFuture.Name = "tPnlFuture"
        Me.tPnlFuture.RowCount = 5
        Me.tPnlFuture.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlFuture.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlFuture.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlFuture.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlFuture.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlFuture.Size = New System.Drawing.Size(212, 135)
        Me.tPnlFuture.TabIndex = 1
        '
        'txtFVMonthlyAmt
        '
        Me.txtFVMonthlyAmt.BackColor = System.Drawing.Color.White
        Me.txtFVMonthlyAmt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFVMonthlyAmt.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFVMonthlyAmt.ForeColor = System.Drawing.Color.Black
        Me.txtFVMonthlyAmt.Location = New System.Drawing.Point(116, 84)
        Me.txtFVMonthlyAmt.Name = "txtFVMonthlyAmt"
        Me.txtFVMonthlyAmt.Size = New System.Drawing.Size(93, 21)
        Me.txtFVMonthlyAmt.TabIndex = 3
        Me.txtFVMonthlyAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label28
        '
        Me.Label28.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label28.AutoSize = True
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.ForeColor = System.Drawing.Color.Black
        Me.Label28.Location = New System.Drawing.Point(3, 6)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(83, 15)
        Me.Label28.TabIndex = 27
        Me.Label28.Text = "Present Value"
        '
        'Label29
        '
        Me.Label29.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label29.AutoSize = True
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        Me.Label29.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.ForeColor = System.Drawing.Color.Black
        Me.Label29.Location = New System.Drawing.Point(3, 33)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(101, 15)
        Me.Label29.TabIndex = 28
        Me.Label29.Text = "Interest Rate APY"
        '
        'Label30
        '
        Me.Label30.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label30.AutoSize = True
        Me.Label30.BackColor = System.Drawing.Color.Transparent
        Me.Label30.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.ForeColor = System.Drawing.Color.Black
        Me.Label30.Location = New System.Drawing.Point(3, 60)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(84, 15)
        Me.Label30.TabIndex = 29
        Me.Label30.Text = "Years To Save"
        '
        'txtFVAmount
        '
        Me.txtFVAmount.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtFVAmount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFVAmount.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFVAmount.ForeColor = System.Drawing.Color.Black
        Me.txtFVAmount.Location = New System.Drawing.Point(116, 111)
        Me.txtFVAmount.Name = "txtFVAmount"
        Me.txtFVAmount.ReadOnly = True
        Me.txtFVAmount.Size = New System.Drawing.Size(93, 21)
        Me.txtFVAmount.TabIndex = 4
        Me.txtFVAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtFVYears
        '
        Me.txtFVYears.BackColor = System.Drawing.Color.White
        Me.txtFVYears.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFVYears.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFVYears.ForeColor = System.Drawing.Color.Black
        Me.txtFVYears.Location = New System.Drawing.Point(116, 57)
        Me.txtFVYears.Name = "txtFVYears"
        Me.txtFVYears.Size = New System.Drawing.Size(93, 21)
        Me.txtFVYears.TabIndex = 2
        Me.txtFVYears.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtFVIntRate
        '
        Me.txtFVIntRate.BackColor = System.Drawing.Color.White
        Me.txtFVIntRate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFVIntRate.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFVIntRate.ForeColor = System.Drawing.Color.Black
        Me.txtFVIntRate.Location = New System.Drawing.Point(116, 30)
        Me.txtFVIntRate.Name = "txtFVIntRate"
        Me.txtFVIntRate.Size = New System.Drawing.Size(93, 21)
        Me.txtFVIntRate.TabIndex = 1
        Me.txtFVIntRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtFVPresentValue
        '
        Me.txtFVPresentValue.BackColor = System.Drawing.Color.White
        Me.txtFVPresentValue.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFVPresentValue.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFVPresentValue.ForeColor = System.Drawing.Color.Black
        Me.txtFVPresentValue.Location = New System.Drawing.Point(116, 3)
        Me.txtFVPresentValue.Name = "txtFVPresentValue"
        Me.txtFVPresentValue.Size = New System.Drawing.Size(93, 21)
        Me.txtFVPresentValue.TabIndex = 0
        Me.txtFVPresentValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label31
        '
        Me.Label31.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label31.AutoSize = True
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.ForeColor = System.Drawing.Color.Black
        Me.Label31.Location = New System.Drawing.Point(3, 87)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(107, 15)
        Me.Label31.TabIndex = 30
        Me.Label31.Text = "Amount Per Month"
        '
        'Label32
        '
        Me.Label32.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label32.AutoSize = True
        Me.Label32.BackColor = System.Drawing.Color.Transparent
        Me.Label32.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.ForeColor = System.Drawing.Color.Black
        Me.Label32.Location = New System.Drawing.Point(3, 114)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(75, 15)
        Me.Label32.TabIndex = 31
        Me.Label32.Text = "Future Value"
        '
        'grpFin2
        '
        Me.grpFin2.Controls.Add(Me.Label35)
        Me.grpFin2.Controls.Add(Me.ToolStrip3)
        Me.grpFin2.Controls.Add(Me.tPnlTime)
        Me.grpFin2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpFin2.ForeColor = System.Drawing.Color.Black
        Me.grpFin2.Location = New System.Drawing.Point(257, 42)
        Me.grpFin2.Name = "grpFin2"
        Me.grpFin2.Size = New System.Drawing.Size(237, 213)
        Me.grpFin2.TabIndex = 1
        Me.grpFin2.TabStop = False
        Me.grpFin2.Text = "Calculate Time To Pay Off A Loan"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.BackColor = System.Drawing.Color.Transparent
        Me.Label35.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label35.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.ForeColor = System.Drawing.Color.Black
        Me.Label35.Location = New System.Drawing.Point(10, 48)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(223, 14)
        Me.Label35.TabIndex = 168
        Me.Label35.Text = "Calculate how long it will take to pay a Loan."
        '
        'ToolStrip3
        '
        Me.ToolStrip3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnFinCalcTime, Me.ToolStripSeparator4, Me.btnFinClearTime, Me.ToolStripSeparator5, Me.btnFinCopyTime, Me.ToolStripSeparator6, Me.btnFinPrintTime})
        Me.ToolStrip3.Location = New System.Drawing.Point(3, 17)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.Size = New System.Drawing.Size(231, 25)
        Me.ToolStrip3.TabIndex = 0
        Me.ToolStrip3.Text = "ToolStrip3"
        '
        'btnFinCalcTime
        '
        Me.btnFinCalcTime.BackColor = System.Drawing.Color.White
        Me.btnFinCalcTime.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnFinCalcTime.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFinCalcTime.Image = CType(resources.GetObject("btnFinCalcTime.Image"), System.Drawing.Image)
        Me.btnFinCalcTime.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFinCalcTime.Name = "btnFinCalcTime"
        Me.btnFinCalcTime.Size = New System.Drawing.Size(55, 22)
        Me.btnFinCalcTime.Text = "Calculate"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'btnFinClearTime
        '
        Me.btnFinClearTime.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnFinClearTime.Image = CType(resources.GetObject("btnFinClearTime.Image"), System.Drawing.Image)
        Me.btnFinClearTime.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFinClearTime.Name = "btnFinClearTime"
        Me.btnFinClearTime.Size = New System.Drawing.Size(36, 22)
        Me.btnFinClearTime.Text = "Clear"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'btnFinCopyTime
        '
        Me.btnFinCopyTime.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnFinCopyTime.Image = CType(resources.GetObject("btnFinCopyTime.Image"), System.Drawing.Image)
        Me.btnFinCopyTime.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFinCopyTime.Name = "btnFinCopyTime"
        Me.btnFinCopyTime.Size = New System.Drawing.Size(36, 22)
        Me.btnFinCopyTime.Text = "Copy"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'btnFinPrintTime
        '
        Me.btnFinPrintTime.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnFinPrintTime.Image = CType(resources.GetObject("btnFinPrintTime.Image"), System.Drawing.Image)
        Me.btnFinPrintTime.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFinPrintTime.Name = "btnFinPrintTime"
        Me.btnFinPrintTime.Size = New System.Drawing.Size(32, 22)
        Me.btnFinPrintTime.Text = "Print"
        '
        'tPnlTime
        '
        Me.tPnlTime.AutoSize = True
        Me.tPnlTime.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tPnlTime.BackColor = System.Drawing.Color.White
        Me.tPnlTime.ColumnCount = 2
        Me.tPnlTime.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tPnlTime.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tPnlTime.Controls.Add(Me.Label10, 0, 0)
        Me.tPnlTime.Controls.Add(Me.Label19, 0, 1)
        Me.tPnlTime.Controls.Add(Me.Label20, 0, 2)
        Me.tPnlTime.Controls.Add(Me.txtTimeYears, 1, 4)
        Me.tPnlTime.Controls.Add(Me.txtTimeMonths, 1, 3)
        Me.tPnlTime.Controls.Add(Me.txtTimeMonthPymt, 1, 2)
        Me.tPnlTime.Controls.Add(Me.txtTimeIntRate, 1, 1)
        Me.tPnlTime.Controls.Add(Me.txtTimeAmount, 1, 0)
        Me.tPnlTime.Controls.Add(Me.Label21, 0, 3)
        Me.tPnlTime.Controls.Add(Me.Label22, 0, 4)
        Me.tPnlTime.Location = New System.Drawing.Point(10, 68)
        Me.tPnlTime.Name = "tPnlTime"
        Me.tPnlTime.RowCount = 5
        Me.tPnlTime.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlTime.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlTime.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlTime.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlTime.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlTime.Size = New System.Drawing.Size(213, 135)
        Me.tPnlTime.TabIndex = 1
        '
        'Label10
        '
        Me.Label10.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(3, 6)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(79, 15)
        Me.Label10.TabIndex = 27
        Me.Label10.Text = "Loan Amount"
        '
        'Label19
        '
        Me.Label19.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Black
        Me.Label19.Location = New System.Drawing.Point(3, 33)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(77, 15)
        Me.Label19.TabIndex = 28
        Me.Label19.Text = "Interest Rate"
        '
        'Label20
        '
        Me.Label20.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label20.AutoSize = True
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.Black
        Me.Label20.Location = New System.Drawing.Point(3, 60)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(99, 15)
        Me.Label20.TabIndex = 29
        Me.Label20.Text = "Monthly Payment"
        '
        'txtTimeYears
        '
        Me.txtTimeYears.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtTimeYears.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTimeYears.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTimeYears.ForeColor = System.Drawing.Color.Black
        Me.txtTimeYears.Location = New System.Drawing.Point(117, 111)
        Me.txtTimeYears.Name = "txtTimeYears"
        Me.txtTimeYears.ReadOnly = True
        Me.txtTimeYears.Size = New System.Drawing.Size(93, 21)
        Me.txtTimeYears.TabIndex = 4
        Me.txtTimeYears.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTimeMonths
        '
        Me.txtTimeMonths.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtTimeMonths.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTimeMonths.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTimeMonths.ForeColor = System.Drawing.Color.Black
        Me.txtTimeMonths.Location = New System.Drawing.Point(117, 84)
        Me.txtTimeMonths.Name = "txtTimeMonths"
        Me.txtTimeMonths.ReadOnly = True
        Me.txtTimeMonths.Size = New System.Drawing.Size(93, 21)
        Me.txtTimeMonths.TabIndex = 3
        Me.txtTimeMonths.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTimeMonthPymt
        '
        Me.txtTimeMonthPymt.BackColor = System.Drawing.Color.White
        Me.txtTimeMonthPymt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTimeMonthPymt.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTimeMonthPymt.ForeColor = System.Drawing.Color.Black
        Me.txtTimeMonthPymt.Location = New System.Drawing.Point(117, 57)
        Me.txtTimeMonthPymt.Name = "txtTimeMonthPymt"
        Me.txtTimeMonthPymt.Size = New System.Drawing.Size(93, 21)
        Me.txtTimeMonthPymt.TabIndex = 2
        Me.txtTimeMonthPymt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTimeIntRate
        '
        Me.txtTimeIntRate.BackColor = System.Drawing.Color.White
        Me.txtTimeIntRate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTimeIntRate.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTimeIntRate.ForeColor = System.Drawing.Color.Black
        Me.txtTimeIntRate.Location = New System.Drawing.Point(117, 30)
        Me.txtTimeIntRate.Name = "txtTimeIntRate"
        Me.txtTimeIntRate.Size = New System.Drawing.Size(93, 21)
        Me.txtTimeIntRate.TabIndex = 1
        Me.txtTimeIntRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTimeAmount
        '
        Me.txtTimeAmount.BackColor = System.Drawing.Color.White
        Me.txtTimeAmount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTimeAmount.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTimeAmount.ForeColor = System.Drawing.Color.Black
        Me.txtTimeAmount.Location = New System.Drawing.Point(117, 3)
        Me.txtTimeAmount.Name = "txtTimeAmount"
        Me.txtTimeAmount.Size = New System.Drawing.Size(93, 21)
        Me.txtTimeAmount.TabIndex = 0
        Me.txtTimeAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label21
        '
        Me.Label21.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label21.AutoSize = True
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.Black
        Me.Label21.Location = New System.Drawing.Point(3, 87)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(108, 15)
        Me.Label21.TabIndex = 30
        Me.Label21.Text = "Number of Months"
        '
        'Label22
        '
        Me.Label22.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label22.AutoSize = True
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.Black
        Me.Label22.Location = New System.Drawing.Point(3, 114)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(99, 15)
        Me.Label22.TabIndex = 31
        Me.Label22.Text = "Number of Years"
        '
        'grpFin1
        '
        Me.grpFin1.Controls.Add(Me.ToolStrip1)
        Me.grpFin1.Controls.Add(Me.Label23)
        Me.grpFin1.Controls.Add(Me.tPnlLoans)
        Me.grpFin1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpFin1.ForeColor = System.Drawing.Color.Black
        Me.grpFin1.Location = New System.Drawing.Point(16, 42)
        Me.grpFin1.Name = "grpFin1"
        Me.grpFin1.Size = New System.Drawing.Size(229, 297)
        Me.grpFin1.TabIndex = 0
        Me.grpFin1.TabStop = False
        Me.grpFin1.Text = "Amortization (Loan Payments)"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnFinCalcLoan, Me.sepF1Clear, Me.btnFinClearLoan, Me.sepF1Copy, Me.btnFinCopyLoan, Me.sepF1Print, Me.btnFinPrintLoan})
        Me.ToolStrip1.Location = New System.Drawing.Point(3, 17)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(223, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnFinCalcLoan
        '
        Me.btnFinCalcLoan.BackColor = System.Drawing.Color.White
        Me.btnFinCalcLoan.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnFinCalcLoan.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFinCalcLoan.Image = CType(resources.GetObject("btnFinCalcLoan.Image"), System.Drawing.Image)
        Me.btnFinCalcLoan.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFinCalcLoan.Name = "btnFinCalcLoan"
        Me.btnFinCalcLoan.Size = New System.Drawing.Size(55, 22)
        Me.btnFinCalcLoan.Text = "Calculate"
        '
        'sepF1Clear
        '
        Me.sepF1Clear.Name = "sepF1Clear"
        Me.sepF1Clear.Size = New System.Drawing.Size(6, 25)
        '
        'btnFinClearLoan
        '
        Me.btnFinClearLoan.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnFinClearLoan.Image = CType(resources.GetObject("btnFinClearLoan.Image"), System.Drawing.Image)
        Me.btnFinClearLoan.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFinClearLoan.Name = "btnFinClearLoan"
        Me.btnFinClearLoan.Size = New System.Drawing.Size(36, 22)
        Me.btnFinClearLoan.Text = "Clear"
        '
        'sepF1Copy
        '
        Me.sepF1Copy.Name = "sepF1Copy"
        Me.sepF1Copy.Size = New System.Drawing.Size(6, 25)
        '
        'btnFinCopyLoan
        '
        Me.btnFinCopyLoan.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnFinCopyLoan.Image = CType(resources.GetObject("btnFinCopyLoan.Image"), System.Drawing.Image)
        Me.btnFinCopyLoan.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFinCopyLoan.Name = "btnFinCopyLoan"
        Me.btnFinCopyLoan.Size = New System.Drawing.Size(36, 22)
        Me.btnFinCopyLoan.Text = "Copy"
        '
        'sepF1Print
        '
        Me.sepF1Print.Name = "sepF1Print"
        Me.sepF1Print.Size = New System.Drawing.Size(6, 25)
        '
        'btnFinPrintLoan
        '
        Me.btnFinPrintLoan.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnFinPrintLoan.Image = CType(resources.GetObject("btnFinPrintLoan.Image"), System.Drawing.Image)
        Me.btnFinPrintLoan.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFinPrintLoan.Name = "btnFinPrintLoan"
        Me.btnFinPrintLoan.Size = New System.Drawing.Size(32, 22)
        Me.btnFinPrintLoan.Text = "Print"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label23.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.Black
        Me.Label23.Location = New System.Drawing.Point(10, 48)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(214, 14)
        Me.Label23.TabIndex = 0
        Me.Label23.Text = "Click 'Print' for the Amortization Schedule."
        '
        'tPnlLoans
        '
        Me.tPnlLoans.AutoSize = True
        Me.tPnlLoans.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tPnlLoans.BackColor = System.Drawing.Color.White
        Me.tPnlLoans.ColumnCount = 2
        Me.tPnlLoans.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tPnlLoans.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tPnlLoans.Controls.Add(Me.Label11, 0, 0)
        Me.tPnlLoans.Controls.Add(Me.Label12, 0, 1)
        Me.tPnlLoans.Controls.Add(Me.Label13, 0, 2)
        Me.tPnlLoans.Controls.Add(Me.txtLoanTotalPymts, 1, 4)
        Me.tPnlLoans.Controls.Add(Me.txtLoanMonths, 1, 3)
        Me.tPnlLoans.Controls.Add(Me.txtLoanYears, 1, 2)
        Me.tPnlLoans.Controls.Add(Me.Label14, 0, 7)
        Me.tPnlLoans.Controls.Add(Me.txtLoanIntRate, 1, 1)
        Me.tPnlLoans.Controls.Add(Me.Label15, 0, 3)
        Me.tPnlLoans.Controls.Add(Me.Label16, 0, 4)
        Me.tPnlLoans.Controls.Add(Me.Label17, 0, 6)
        Me.tPnlLoans.Controls.Add(Me.Label18, 0, 5)
        Me.tPnlLoans.Controls.Add(Me.txtLoanTotalInt, 1, 5)
        Me.tPnlLoans.Controls.Add(Me.txtLoanBalance, 1, 7)
        Me.tPnlLoans.Controls.Add(Me.txtLoanPayment, 1, 6)
        Me.tPnlLoans.Controls.Add(Me.txtLoanAmt, 1, 0)
        Me.tPnlLoans.Location = New System.Drawing.Point(13, 70)
        Me.tPnlLoans.Name = "tPnlLoans"
        Me.tPnlLoans.RowCount = 8
        Me.tPnlLoans.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlLoans.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlLoans.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlLoans.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlLoans.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlLoans.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlLoans.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlLoans.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlLoans.Size = New System.Drawing.Size(204, 216)
        Me.tPnlLoans.TabIndex = 1
        '
        'Label11
        '
        Me.Label11.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(3, 6)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(79, 15)
        Me.Label11.TabIndex = 27
        Me.Label11.Text = "Loan Amount"
        '
        'Label12
        '
        Me.Label12.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(3, 33)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(77, 15)
        Me.Label12.TabIndex = 28
        Me.Label12.Text = "Interest Rate"
        '
        'Label13
        '
        Me.Label13.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(3, 60)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(99, 15)
        Me.Label13.TabIndex = 29
        Me.Label13.Text = "Number of Years"
        '
        'txtLoanTotalPymts
        '
        Me.txtLoanTotalPymts.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtLoanTotalPymts.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLoanTotalPymts.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLoanTotalPymts.ForeColor = System.Drawing.Color.Black
        Me.txtLoanTotalPymts.Location = New System.Drawing.Point(108, 111)
        Me.txtLoanTotalPymts.Name = "txtLoanTotalPymts"
        Me.txtLoanTotalPymts.ReadOnly = True
        Me.txtLoanTotalPymts.Size = New System.Drawing.Size(93, 21)
        Me.txtLoanTotalPymts.TabIndex = 4
        Me.txtLoanTotalPymts.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtLoanMonths
        '
        Me.txtLoanMonths.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtLoanMonths.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLoanMonths.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLoanMonths.ForeColor = System.Drawing.Color.Black
        Me.txtLoanMonths.Location = New System.Drawing.Point(108, 84)
        Me.txtLoanMonths.Name = "txtLoanMonths"
        Me.txtLoanMonths.ReadOnly = True
        Me.txtLoanMonths.Size = New System.Drawing.Size(93, 21)
        Me.txtLoanMonths.TabIndex = 3
        Me.txtLoanMonths.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtLoanYears
        '
        Me.txtLoanYears.BackColor = System.Drawing.Color.White
        Me.txtLoanYears.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLoanYears.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLoanYears.ForeColor = System.Drawing.Color.Black
        Me.txtLoanYears.Location = New System.Drawing.Point(108, 57)
        Me.txtLoanYears.Name = "txtLoanYears"
        Me.txtLoanYears.Size = New System.Drawing.Size(93, 21)
        Me.txtLoanYears.TabIndex = 2
        Me.txtLoanYears.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label14
        '
        Me.Label14.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(3, 195)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(94, 15)
        Me.Label14.TabIndex = 34
        Me.Label14.Text = "Ending Balance"
        '
        'txtLoanIntRate
        '
        Me.txtLoanIntRate.BackColor = System.Drawing.Color.White
        Me.txtLoanIntRate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLoanIntRate.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLoanIntRate.ForeColor = System.Drawing.Color.Black
        Me.txtLoanIntRate.Location = New System.Drawing.Point(108, 30)
        Me.txtLoanIntRate.Name = "txtLoanIntRate"
        Me.txtLoanIntRate.Size = New System.Drawing.Size(93, 21)
        Me.txtLoanIntRate.TabIndex = 1
        Me.txtLoanIntRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label15
        '
        Me.Label15.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Black
        Me.Label15.Location = New System.Drawing.Point(3, 87)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(86, 15)
        Me.Label15.TabIndex = 30
        Me.Label15.Text = "Term (Months)"
        '
        'Label16
        '
        Me.Label16.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.Black
        Me.Label16.Location = New System.Drawing.Point(3, 114)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(84, 15)
        Me.Label16.TabIndex = 31
        Me.Label16.Text = "Principal + Int."
        '
        'Label17
        '
        Me.Label17.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Black
        Me.Label17.Location = New System.Drawing.Point(3, 168)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(99, 15)
        Me.Label17.TabIndex = 33
        Me.Label17.Text = "Monthly Payment"
        '
        'Label18
        '
        Me.Label18.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.Black
        Me.Label18.Location = New System.Drawing.Point(3, 141)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(75, 15)
        Me.Label18.TabIndex = 32
        Me.Label18.Text = "Interest Only"
        '
        'txtLoanTotalInt
        '
        Me.txtLoanTotalInt.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtLoanTotalInt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLoanTotalInt.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLoanTotalInt.ForeColor = System.Drawing.Color.Black
        Me.txtLoanTotalInt.Location = New System.Drawing.Point(108, 138)
        Me.txtLoanTotalInt.Name = "txtLoanTotalInt"
        Me.txtLoanTotalInt.ReadOnly = True
        Me.txtLoanTotalInt.Size = New System.Drawing.Size(93, 21)
        Me.txtLoanTotalInt.TabIndex = 5
        Me.txtLoanTotalInt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtLoanBalance
        '
        Me.txtLoanBalance.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtLoanBalance.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLoanBalance.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLoanBalance.ForeColor = System.Drawing.Color.Black
        Me.txtLoanBalance.Location = New System.Drawing.Point(108, 192)
        Me.txtLoanBalance.Name = "txtLoanBalance"
        Me.txtLoanBalance.ReadOnly = True
        Me.txtLoanBalance.Size = New System.Drawing.Size(93, 21)
        Me.txtLoanBalance.TabIndex = 7
        Me.txtLoanBalance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtLoanPayment
        '
        Me.txtLoanPayment.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtLoanPayment.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLoanPayment.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLoanPayment.ForeColor = System.Drawing.Color.Black
        Me.txtLoanPayment.Location = New System.Drawing.Point(108, 165)
        Me.txtLoanPayment.Name = "txtLoanPayment"
        Me.txtLoanPayment.ReadOnly = True
        Me.txtLoanPayment.Size = New System.Drawing.Size(93, 21)
        Me.txtLoanPayment.TabIndex = 6
        Me.txtLoanPayment.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtLoanAmt
        '
        Me.txtLoanAmt.BackColor = System.Drawing.Color.White
        Me.txtLoanAmt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLoanAmt.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLoanAmt.ForeColor = System.Drawing.Color.Black
        Me.txtLoanAmt.Location = New System.Drawing.Point(108, 3)
        Me.txtLoanAmt.Name = "txtLoanAmt"
        Me.txtLoanAmt.Size = New System.Drawing.Size(93, 21)
        Me.txtLoanAmt.TabIndex = 0
        Me.txtLoanAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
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
        Me.picHelp.TabIndex = 173
        Me.picHelp.TabStop = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(40, 9)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(274, 19)
        Me.Label9.TabIndex = 172
        Me.Label9.Text = "Financial Calculators & Converters"
        Me.Label9.UseMnemonic = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.MediumBlue
        Me.Label1.Location = New System.Drawing.Point(9, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(200, 50)
        Me.Label1.TabIndex = 174
        Me.Label1.Text = "Use this feature to convert an image " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "file from one type to another:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(.bmp, .jpg" & _
    ", .gif, .png, .tiff, .wmf)"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'grpMerge
        '
        Me.grpMerge.Controls.Add(Me.btnMailbox)
        Me.grpMerge.Controls.Add(Me.chkSave)
        Me.grpMerge.Controls.Add(Me.btnMerge)
        Me.grpMerge.Controls.Add(Me.btnDown)
        Me.grpMerge.Controls.Add(Me.btnUp)
        Me.grpMerge.Controls.Add(Me.chkAdd)
        Me.grpMerge.Controls.Add(Me.chkOpen)
        Me.grpMerge.Controls.Add(Me.lstFiles)
        Me.grpMerge.Controls.Add(Me.ToolStrip7)
        Me.grpMerge.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpMerge.ForeColor = System.Drawing.Color.Crimson
        Me.grpMerge.Location = New System.Drawing.Point(314, 274)
        Me.grpMerge.Name = "grpMerge"
        Me.grpMerge.Size = New System.Drawing.Size(423, 311)
        Me.grpMerge.TabIndex = 5
        Me.grpMerge.TabStop = False
        Me.grpMerge.Text = "Combine PDF Files"
        '
        'btnMailbox
        '
        Me.btnMailbox.BackColor = System.Drawing.Color.White
        Me.btnMailbox.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnMailbox.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMailbox.ForeColor = System.Drawing.Color.Crimson
        Me.btnMailbox.Location = New System.Drawing.Point(270, 89)
        Me.btnMailbox.Name = "btnMailbox"
        Me.btnMailbox.Size = New System.Drawing.Size(116, 42)
        Me.btnMailbox.TabIndex = 7
        Me.btnMailbox.Text = "Add File to Mailbox"
        Me.btnMailbox.UseVisualStyleBackColor = False
        '
        'chkSave
        '
        Me.chkSave.AutoSize = True
        Me.chkSave.BackColor = System.Drawing.Color.Transparent
        Me.chkSave.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSave.ForeColor = System.Drawing.Color.Black
        Me.chkSave.Location = New System.Drawing.Point(20, 52)
        Me.chkSave.Name = "chkSave"
        Me.chkSave.Size = New System.Drawing.Size(160, 18)
        Me.chkSave.TabIndex = 1
        Me.chkSave.Text = "Save list between sessions"
        Me.chkSave.UseMnemonic = False
        Me.chkSave.UseVisualStyleBackColor = False
        '
        'btnMerge
        '
        Me.btnMerge.BackColor = System.Drawing.Color.White
        Me.btnMerge.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnMerge.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btnMerge.ForeColor = System.Drawing.Color.Crimson
        Me.btnMerge.Location = New System.Drawing.Point(270, 57)
        Me.btnMerge.Name = "btnMerge"
        Me.btnMerge.Size = New System.Drawing.Size(116, 25)
        Me.btnMerge.TabIndex = 6
        Me.btnMerge.Text = "Merge Files"
        Me.btnMerge.UseVisualStyleBackColor = False
        '
        'btnDown
        '
        Me.btnDown.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDown.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDown.ForeColor = System.Drawing.Color.Black
        Me.btnDown.Location = New System.Drawing.Point(105, 127)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(85, 24)
        Me.btnDown.TabIndex = 5
        Me.btnDown.Text = "Move Down"
        Me.btnDown.UseVisualStyleBackColor = True
        '
        'btnUp
        '
        Me.btnUp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnUp.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUp.ForeColor = System.Drawing.Color.Black
        Me.btnUp.Location = New System.Drawing.Point(14, 127)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(85, 24)
        Me.btnUp.TabIndex = 4
        Me.btnUp.Text = "Move Up"
        Me.btnUp.UseVisualStyleBackColor = True
        '
        'chkAdd
        '
        Me.chkAdd.AutoSize = True
        Me.chkAdd.BackColor = System.Drawing.Color.Transparent
        Me.chkAdd.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAdd.ForeColor = System.Drawing.Color.Black
        Me.chkAdd.Location = New System.Drawing.Point(20, 77)
        Me.chkAdd.Name = "chkAdd"
        Me.chkAdd.Size = New System.Drawing.Size(148, 18)
        Me.chkAdd.TabIndex = 2
        Me.chkAdd.Text = "Add merged file to the list"
        Me.chkAdd.UseVisualStyleBackColor = False
        '
        'chkOpen
        '
        Me.chkOpen.AutoSize = True
        Me.chkOpen.BackColor = System.Drawing.Color.Transparent
        Me.chkOpen.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOpen.ForeColor = System.Drawing.Color.Black
        Me.chkOpen.Location = New System.Drawing.Point(20, 102)
        Me.chkOpen.Name = "chkOpen"
        Me.chkOpen.Size = New System.Drawing.Size(162, 18)
        Me.chkOpen.TabIndex = 3
        Me.chkOpen.Text = "Open merged file for review"
        Me.chkOpen.UseVisualStyleBackColor = False
        '
        'lstFiles
        '
        Me.lstFiles.BackColor = System.Drawing.Color.White
        Me.lstFiles.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstFiles.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.lstFiles.ForeColor = System.Drawing.Color.Black
        Me.lstFiles.FormattingEnabled = True
        Me.lstFiles.ItemHeight = 15
        Me.lstFiles.Location = New System.Drawing.Point(14, 157)
        Me.lstFiles.Name = "lstFiles"
        Me.lstFiles.Size = New System.Drawing.Size(398, 137)
        Me.lstFiles.TabIndex = 8
        '
        'ToolStrip7
        '
        Me.ToolStrip7.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip7.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnClear, Me.ToolStripSeparator13, Me.btnCopy, Me.btnPrint, Me.sepPDFSave, Me.btnSave, Me.ToolStripSeparator16, Me.btnAdd, Me.ToolStripSeparator17, Me.btnRemove, Me.sepCount, Me.lblCount})
        Me.ToolStrip7.Location = New System.Drawing.Point(3, 17)
        Me.ToolStrip7.Name = "ToolStrip7"
        Me.ToolStrip7.Size = New System.Drawing.Size(417, 25)
        Me.ToolStrip7.TabIndex = 0
        Me.ToolStrip7.Text = "ToolStrip7"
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
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(6, 25)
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
        'btnPrint
        '
        Me.btnPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnPrint.Image = CType(resources.GetObject("btnPrint.Image"), System.Drawing.Image)
        Me.btnPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(32, 22)
        Me.btnPrint.Text = "Print"
        '
        'sepPDFSave
        '
        Me.sepPDFSave.Name = "sepPDFSave"
        Me.sepPDFSave.Size = New System.Drawing.Size(6, 25)
        '
        'btnSave
        '
        Me.btnSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnSave.Image = CType(resources.GetObject("btnSave.Image"), System.Drawing.Image)
        Me.btnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(36, 22)
        Me.btnSave.Text = "Save"
        Me.btnSave.ToolTipText = "Save Selected PDF"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(6, 25)
        '
        'btnAdd
        '
        Me.btnAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnAdd.Image = CType(resources.GetObject("btnAdd.Image"), System.Drawing.Image)
        Me.btnAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(50, 22)
        Me.btnAdd.Text = "Add File"
        Me.btnAdd.ToolTipText = "Add File to the List"
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(6, 25)
        '
        'btnRemove
        '
        Me.btnRemove.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnRemove.Image = CType(resources.GetObject("btnRemove.Image"), System.Drawing.Image)
        Me.btnRemove.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(69, 22)
        Me.btnRemove.Text = "Remove File"
        Me.btnRemove.ToolTipText = "Remove Selected File"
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
        'btnColor
        '
        Me.btnColor.BackColor = System.Drawing.Color.Transparent
        Me.btnColor.BackgroundImage = CType(resources.GetObject("btnColor.BackgroundImage"), System.Drawing.Image)
        Me.btnColor.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnColor.Location = New System.Drawing.Point(935, 3)
        Me.btnColor.Name = "btnColor"
        Me.btnColor.Size = New System.Drawing.Size(24, 24)
        Me.btnColor.TabIndex = 175
        Me.btnColor.TabStop = False
        '
        'ctrlCalculators
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.btnColor)
        Me.Controls.Add(Me.grpMerge)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.grpFin3)
        Me.Controls.Add(Me.grpFin4)
        Me.Controls.Add(Me.grpFin2)
        Me.Controls.Add(Me.grpFin1)
        Me.Controls.Add(Me.picHelp)
        Me.Controls.Add(Me.Label9)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.Name = "ctrlCalculators"
        Me.Size = New System.Drawing.Size(984, 600)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ToolStrip6.ResumeLayout(False)
        Me.ToolStrip6.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.tPnlConvert.ResumeLayout(False)
        Me.tPnlConvert.PerformLayout()
        Me.ToolStrip5.ResumeLayout(False)
        Me.ToolStrip5.PerformLayout()
        Me.grpFin3.ResumeLayout(False)
        Me.grpFin3.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.tPnlSave.ResumeLayout(False)
        Me.tPnlSave.PerformLayout()
        Me.grpFin4.ResumeLayout(False)
        Me.grpFin4.PerformLayout()
        Me.ToolStrip4.ResumeLayout(False)
        Me.ToolStrip4.PerformLayout()
        Me.tPnlFuture.ResumeLayout(False)
        Me.tPnlFuture.PerformLayout()
        Me.grpFin2.ResumeLayout(False)
        Me.grpFin2.PerformLayout()
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.tPnlTime.ResumeLayout(False)
        Me.tPnlTime.PerformLayout()
        Me.grpFin1.ResumeLayout(False)
        Me.grpFin1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.tPnlLoans.ResumeLayout(False)
        Me.tPnlLoans.PerformLayout()
        CType(Me.picHelp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMerge.ResumeLayout(False)
        Me.grpMerge.PerformLayout()
        Me.ToolStrip7.ResumeLayout(False)
        Me.ToolStrip7.PerformLayout()
        CType(Me.btnColor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
