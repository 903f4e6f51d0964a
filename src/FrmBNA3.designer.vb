Partial Class FrmBNA3
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmBNA3))
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.NumInv = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SMoney = New System.Windows.Forms.ComboBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.RMoney = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.SolM = New System.Windows.Forms.TextBox()
        Me.TSale = New System.Windows.Forms.ComboBox()
        Me.SDate = New System.Windows.Forms.DateTimePicker()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CmdExit = New System.Windows.Forms.Button()
        Me.CmdSave = New System.Windows.Forms.Button()
        Me.DG1 = New System.Windows.Forms.DataGridView()
        Me.DGStock = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGGroup = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGCode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGBarCode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGSerial = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGMensure = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGColor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGQty = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGUPrice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGTotal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGNote = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGDate1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGDate2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Text1 = New System.Windows.Forms.TextBox()
        Me.ACombo1 = New System.Windows.Forms.ComboBox()
        Me.CmdInsert = New System.Windows.Forms.Button()
        Me.CmdCopy = New System.Windows.Forms.Button()
        Me.CmdCut = New System.Windows.Forms.Button()
        Me.CmdPast = New System.Windows.Forms.Button()
        Me.CmdDel = New System.Windows.Forms.Button()
        Me.CmdFind = New System.Windows.Forms.Button()
        Me.Total = New System.Windows.Forms.TextBox()
        Me.SumNum = New System.Windows.Forms.TextBox()
        Me.CmdPrint = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Daen = New System.Windows.Forms.TextBox()
        Me.Betwen = New System.Windows.Forms.TextBox()
        Me.Maden = New System.Windows.Forms.TextBox()
        Me.CmdXls1 = New System.Windows.Forms.Button()
        Me.CmdQty = New System.Windows.Forms.Button()
        Me.CmdCMoney = New System.Windows.Forms.Button()
        Me.CmdXls = New System.Windows.Forms.Button()
        Me.CmdFields = New System.Windows.Forms.Button()
        Me.PopMnu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditAC = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.MoveAC = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Edit_E = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.Move_E = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.SCode = New System.Windows.Forms.TextBox()
        Me.SName = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.ACombo2 = New System.Windows.Forms.ComboBox()
        Me.Text2 = New System.Windows.Forms.TextBox()
        Me.DG2 = New System.Windows.Forms.DataGridView()
        Me.DGMaden = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGDaen = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGCode1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGName1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGNote1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGSNumDoc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGMoney = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGSolM = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGRMoney = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGNumDoc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Note = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.CmdMaster = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PopMnu.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.DG2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.NumInv)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.SMoney)
        Me.GroupBox1.Controls.Add(Me.Label40)
        Me.GroupBox1.Controls.Add(Me.RMoney)
        Me.GroupBox1.Controls.Add(Me.Label39)
        Me.GroupBox1.Controls.Add(Me.SolM)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(239, 110)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'NumInv
        '
        Me.NumInv.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.NumInv.Location = New System.Drawing.Point(11, 18)
        Me.NumInv.MaxLength = 15
        Me.NumInv.Name = "NumInv"
        Me.NumInv.Size = New System.Drawing.Size(108, 23)
        Me.NumInv.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Location = New System.Drawing.Point(121, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(111, 14)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "رقم الجــــــــــــرد : "
        '
        'SMoney
        '
        Me.SMoney.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SMoney.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SMoney.FormattingEnabled = True
        Me.SMoney.Location = New System.Drawing.Point(11, 47)
        Me.SMoney.Name = "SMoney"
        Me.SMoney.Size = New System.Drawing.Size(108, 24)
        Me.SMoney.TabIndex = 1
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label40.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.ForeColor = System.Drawing.Color.Navy
        Me.Label40.Location = New System.Drawing.Point(121, 51)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(109, 14)
        Me.Label40.TabIndex = 54
        Me.Label40.Text = "العملة المعتمدة : "
        Me.ToolTip1.SetToolTip(Me.Label40, "قائمة العملات")
        '
        'RMoney
        '
        Me.RMoney.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.RMoney.Location = New System.Drawing.Point(67, 76)
        Me.RMoney.MaxLength = 10
        Me.RMoney.Name = "RMoney"
        Me.RMoney.Size = New System.Drawing.Size(52, 23)
        Me.RMoney.TabIndex = 2
        Me.RMoney.TabStop = False
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.ForeColor = System.Drawing.Color.Navy
        Me.Label39.Location = New System.Drawing.Point(121, 80)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(109, 14)
        Me.Label39.TabIndex = 55
        Me.Label39.Text = "التعــادل والرمــز : "
        '
        'SolM
        '
        Me.SolM.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SolM.Location = New System.Drawing.Point(11, 76)
        Me.SolM.MaxLength = 12
        Me.SolM.Name = "SolM"
        Me.SolM.Size = New System.Drawing.Size(52, 23)
        Me.SolM.TabIndex = 3
        '
        'TSale
        '
        Me.TSale.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.TSale.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.TSale.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TSale.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.TSale.FormattingEnabled = True
        Me.TSale.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.TSale.Location = New System.Drawing.Point(11, 47)
        Me.TSale.MaxLength = 50
        Me.TSale.Name = "TSale"
        Me.TSale.Size = New System.Drawing.Size(139, 24)
        Me.TSale.TabIndex = 3
        Me.TSale.TabStop = False
        '
        'SDate
        '
        Me.SDate.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.SDate.CalendarForeColor = System.Drawing.Color.Navy
        Me.SDate.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.SDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.SDate.Location = New System.Drawing.Point(388, 18)
        Me.SDate.Name = "SDate"
        Me.SDate.Size = New System.Drawing.Size(108, 23)
        Me.SDate.TabIndex = 0
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Navy
        Me.Label6.Location = New System.Drawing.Point(498, 22)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(100, 14)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "تاريخ التحــــرير : "
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(153, 51)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(87, 14)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "نوع التسعير : "
        '
        'CmdExit
        '
        Me.CmdExit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdExit.Image = CType(resources.GetObject("CmdExit.Image"), System.Drawing.Image)
        Me.CmdExit.Location = New System.Drawing.Point(9, 496)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.Size = New System.Drawing.Size(100, 28)
        Me.CmdExit.TabIndex = 8
        Me.CmdExit.Text = "إغلاق"
        Me.CmdExit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdExit.UseVisualStyleBackColor = True
        '
        'CmdSave
        '
        Me.CmdSave.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdSave.Image = CType(resources.GetObject("CmdSave.Image"), System.Drawing.Image)
        Me.CmdSave.Location = New System.Drawing.Point(660, 496)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(100, 28)
        Me.CmdSave.TabIndex = 6
        Me.CmdSave.Text = "حفظ"
        Me.CmdSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdSave.UseVisualStyleBackColor = True
        '
        'DG1
        '
        Me.DG1.AllowUserToAddRows = False
        Me.DG1.AllowUserToDeleteRows = False
        Me.DG1.AllowUserToOrderColumns = True
        DataGridViewCellStyle17.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle17
        Me.DG1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle14.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle14.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle14
        Me.DG1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DGStock, Me.DGGroup, Me.DGCode, Me.DGName, Me.DGBarCode, Me.DGSerial, Me.DGMensure, Me.DGColor, Me.DGQty, Me.DGType, Me.DGUPrice, Me.DGTotal, Me.DGNote, Me.DGDate1, Me.DGDate2, Me.Column1})
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle16.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle16.Font = New System.Drawing.Font("Tahoma", 9.0!)
        DataGridViewCellStyle16.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle16.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle16.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle16.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG1.DefaultCellStyle = DataGridViewCellStyle16
        Me.DG1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DG1.EnableHeadersVisualStyles = False
        Me.DG1.Location = New System.Drawing.Point(9, 12)
        Me.DG1.MultiSelect = False
        Me.DG1.Name = "DG1"
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle13.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Tahoma", 8.0!)
        DataGridViewCellStyle13.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG1.RowHeadersDefaultCellStyle = DataGridViewCellStyle13
        Me.DG1.RowHeadersWidth = 50
        Me.DG1.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG1.RowTemplate.ReadOnly = True
        Me.DG1.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DG1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DG1.Size = New System.Drawing.Size(826, 260)
        Me.DG1.StandardTab = True
        Me.DG1.TabIndex = 0
        '
        'DGStock
        '
        Me.DGStock.HeaderText = "المستودع"
        Me.DGStock.Name = "DGStock"
        Me.DGStock.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGGroup
        '
        Me.DGGroup.HeaderText = "المجموعة"
        Me.DGGroup.Name = "DGGroup"
        Me.DGGroup.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGCode
        '
        Me.DGCode.HeaderText = "رمز المادة"
        Me.DGCode.Name = "DGCode"
        Me.DGCode.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGName
        '
        Me.DGName.HeaderText = "إسم المادة"
        Me.DGName.Name = "DGName"
        Me.DGName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGBarCode
        '
        Me.DGBarCode.HeaderText = "الباركود"
        Me.DGBarCode.Name = "DGBarCode"
        Me.DGBarCode.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGSerial
        '
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.DGSerial.DefaultCellStyle = DataGridViewCellStyle15
        Me.DGSerial.HeaderText = "Serial No"
        Me.DGSerial.Name = "DGSerial"
        Me.DGSerial.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DGSerial.Visible = False
        '
        'DGMensure
        '
        Me.DGMensure.HeaderText = "القياس"
        Me.DGMensure.Name = "DGMensure"
        Me.DGMensure.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DGMensure.Visible = False
        '
        'DGColor
        '
        Me.DGColor.HeaderText = "اللون"
        Me.DGColor.Name = "DGColor"
        Me.DGColor.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DGColor.Visible = False
        '
        'DGQty
        '
        Me.DGQty.HeaderText = "الكمية"
        Me.DGQty.Name = "DGQty"
        Me.DGQty.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGType
        '
        Me.DGType.HeaderText = "الوحدة"
        Me.DGType.Name = "DGType"
        Me.DGType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGUPrice
        '
        Me.DGUPrice.HeaderText = "السعر الإفرادي"
        Me.DGUPrice.Name = "DGUPrice"
        Me.DGUPrice.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGTotal
        '
        Me.DGTotal.HeaderText = "السعر الإجمالي"
        Me.DGTotal.Name = "DGTotal"
        Me.DGTotal.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGNote
        '
        Me.DGNote.HeaderText = "ملاحظات"
        Me.DGNote.Name = "DGNote"
        Me.DGNote.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGDate1
        '
        Me.DGDate1.HeaderText = "تاريخ الإنتاج"
        Me.DGDate1.Name = "DGDate1"
        Me.DGDate1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DGDate1.Visible = False
        '
        'DGDate2
        '
        Me.DGDate2.HeaderText = "تاريخ الصلاحية"
        Me.DGDate2.Name = "DGDate2"
        Me.DGDate2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DGDate2.Visible = False
        '
        'Column1
        '
        Me.Column1.HeaderText = "Column1"
        Me.Column1.Name = "Column1"
        Me.Column1.Visible = False
        '
        'Text1
        '
        Me.Text1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text1.Location = New System.Drawing.Point(715, 62)
        Me.Text1.MaxLength = 50
        Me.Text1.Name = "Text1"
        Me.Text1.Size = New System.Drawing.Size(106, 22)
        Me.Text1.TabIndex = 1
        Me.Text1.Visible = False
        '
        'ACombo1
        '
        Me.ACombo1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ACombo1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ACombo1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ACombo1.FormattingEnabled = True
        Me.ACombo1.Location = New System.Drawing.Point(715, 90)
        Me.ACombo1.Name = "ACombo1"
        Me.ACombo1.Size = New System.Drawing.Size(106, 22)
        Me.ACombo1.Sorted = True
        Me.ACombo1.TabIndex = 2
        Me.ACombo1.Visible = False
        '
        'CmdInsert
        '
        Me.CmdInsert.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdInsert.Image = CType(resources.GetObject("CmdInsert.Image"), System.Drawing.Image)
        Me.CmdInsert.Location = New System.Drawing.Point(9, 278)
        Me.CmdInsert.Name = "CmdInsert"
        Me.CmdInsert.Size = New System.Drawing.Size(41, 28)
        Me.CmdInsert.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.CmdInsert, "إدراج سطر جديد")
        Me.CmdInsert.UseVisualStyleBackColor = True
        '
        'CmdCopy
        '
        Me.CmdCopy.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdCopy.Image = CType(resources.GetObject("CmdCopy.Image"), System.Drawing.Image)
        Me.CmdCopy.Location = New System.Drawing.Point(56, 278)
        Me.CmdCopy.Name = "CmdCopy"
        Me.CmdCopy.Size = New System.Drawing.Size(41, 28)
        Me.CmdCopy.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.CmdCopy, "نسخ سطر - F5")
        Me.CmdCopy.UseVisualStyleBackColor = True
        '
        'CmdCut
        '
        Me.CmdCut.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdCut.Image = CType(resources.GetObject("CmdCut.Image"), System.Drawing.Image)
        Me.CmdCut.Location = New System.Drawing.Point(103, 278)
        Me.CmdCut.Name = "CmdCut"
        Me.CmdCut.Size = New System.Drawing.Size(41, 28)
        Me.CmdCut.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.CmdCut, "قص سطر - F6")
        Me.CmdCut.UseVisualStyleBackColor = True
        '
        'CmdPast
        '
        Me.CmdPast.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdPast.Image = CType(resources.GetObject("CmdPast.Image"), System.Drawing.Image)
        Me.CmdPast.Location = New System.Drawing.Point(150, 278)
        Me.CmdPast.Name = "CmdPast"
        Me.CmdPast.Size = New System.Drawing.Size(41, 28)
        Me.CmdPast.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.CmdPast, "لصق سطر - F7")
        Me.CmdPast.UseVisualStyleBackColor = True
        '
        'CmdDel
        '
        Me.CmdDel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdDel.Image = CType(resources.GetObject("CmdDel.Image"), System.Drawing.Image)
        Me.CmdDel.Location = New System.Drawing.Point(197, 278)
        Me.CmdDel.Name = "CmdDel"
        Me.CmdDel.Size = New System.Drawing.Size(41, 28)
        Me.CmdDel.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.CmdDel, "حذف سطر - F8")
        Me.CmdDel.UseVisualStyleBackColor = True
        '
        'CmdFind
        '
        Me.CmdFind.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdFind.Image = CType(resources.GetObject("CmdFind.Image"), System.Drawing.Image)
        Me.CmdFind.Location = New System.Drawing.Point(244, 278)
        Me.CmdFind.Name = "CmdFind"
        Me.CmdFind.Size = New System.Drawing.Size(41, 28)
        Me.CmdFind.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.CmdFind, "بحث - بحث عن التالي - F11")
        Me.CmdFind.UseVisualStyleBackColor = True
        '
        'Total
        '
        Me.Total.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Total.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Total.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Total.ForeColor = System.Drawing.Color.Purple
        Me.Total.Location = New System.Drawing.Point(715, 281)
        Me.Total.MaxLength = 12
        Me.Total.Name = "Total"
        Me.Total.ReadOnly = True
        Me.Total.Size = New System.Drawing.Size(120, 23)
        Me.Total.TabIndex = 16
        Me.Total.TabStop = False
        Me.Total.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.Total, "القيمة الإجمالية")
        '
        'SumNum
        '
        Me.SumNum.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SumNum.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SumNum.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SumNum.ForeColor = System.Drawing.Color.Purple
        Me.SumNum.Location = New System.Drawing.Point(589, 281)
        Me.SumNum.MaxLength = 12
        Me.SumNum.Name = "SumNum"
        Me.SumNum.ReadOnly = True
        Me.SumNum.Size = New System.Drawing.Size(120, 23)
        Me.SumNum.TabIndex = 15
        Me.SumNum.TabStop = False
        Me.SumNum.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.SumNum, "مجموع الكميات")
        '
        'CmdPrint
        '
        Me.CmdPrint.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdPrint.Image = CType(resources.GetObject("CmdPrint.Image"), System.Drawing.Image)
        Me.CmdPrint.Location = New System.Drawing.Point(766, 496)
        Me.CmdPrint.Name = "CmdPrint"
        Me.CmdPrint.Size = New System.Drawing.Size(100, 28)
        Me.CmdPrint.TabIndex = 4
        Me.CmdPrint.Text = "طباعة"
        Me.CmdPrint.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdPrint.UseVisualStyleBackColor = True
        '
        'ToolTip1
        '
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.OwnerDraw = True
        Me.ToolTip1.ShowAlways = True
        Me.ToolTip1.StripAmpersands = True
        '
        'Daen
        '
        Me.Daen.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Daen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Daen.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Daen.ForeColor = System.Drawing.Color.Purple
        Me.Daen.Location = New System.Drawing.Point(589, 281)
        Me.Daen.MaxLength = 12
        Me.Daen.Name = "Daen"
        Me.Daen.ReadOnly = True
        Me.Daen.Size = New System.Drawing.Size(120, 23)
        Me.Daen.TabIndex = 4
        Me.Daen.TabStop = False
        Me.Daen.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.Daen, "مجموع دائن")
        '
        'Betwen
        '
        Me.Betwen.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Betwen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Betwen.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Betwen.ForeColor = System.Drawing.Color.Purple
        Me.Betwen.Location = New System.Drawing.Point(463, 281)
        Me.Betwen.MaxLength = 12
        Me.Betwen.Name = "Betwen"
        Me.Betwen.ReadOnly = True
        Me.Betwen.Size = New System.Drawing.Size(120, 23)
        Me.Betwen.TabIndex = 5
        Me.Betwen.TabStop = False
        Me.Betwen.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.Betwen, "الفرق")
        '
        'Maden
        '
        Me.Maden.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Maden.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Maden.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Maden.ForeColor = System.Drawing.Color.Purple
        Me.Maden.Location = New System.Drawing.Point(715, 281)
        Me.Maden.MaxLength = 12
        Me.Maden.Name = "Maden"
        Me.Maden.ReadOnly = True
        Me.Maden.Size = New System.Drawing.Size(120, 23)
        Me.Maden.TabIndex = 3
        Me.Maden.TabStop = False
        Me.Maden.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.Maden, "مجموع مدين")
        '
        'CmdXls1
        '
        Me.CmdXls1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdXls1.Image = CType(resources.GetObject("CmdXls1.Image"), System.Drawing.Image)
        Me.CmdXls1.Location = New System.Drawing.Point(432, 278)
        Me.CmdXls1.Name = "CmdXls1"
        Me.CmdXls1.Size = New System.Drawing.Size(41, 28)
        Me.CmdXls1.TabIndex = 13
        Me.ToolTip1.SetToolTip(Me.CmdXls1, "تصدير إلى إكسيل")
        Me.CmdXls1.UseVisualStyleBackColor = True
        '
        'CmdQty
        '
        Me.CmdQty.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdQty.Image = CType(resources.GetObject("CmdQty.Image"), System.Drawing.Image)
        Me.CmdQty.Location = New System.Drawing.Point(338, 278)
        Me.CmdQty.Name = "CmdQty"
        Me.CmdQty.Size = New System.Drawing.Size(41, 28)
        Me.CmdQty.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.CmdQty, "جداء الكميات بعدد")
        Me.CmdQty.UseVisualStyleBackColor = True
        '
        'CmdCMoney
        '
        Me.CmdCMoney.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdCMoney.Image = CType(resources.GetObject("CmdCMoney.Image"), System.Drawing.Image)
        Me.CmdCMoney.Location = New System.Drawing.Point(291, 278)
        Me.CmdCMoney.Name = "CmdCMoney"
        Me.CmdCMoney.Size = New System.Drawing.Size(41, 28)
        Me.CmdCMoney.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.CmdCMoney, "تغيير أسعار المواد حسب العملة المحددة")
        Me.CmdCMoney.UseVisualStyleBackColor = True
        '
        'CmdXls
        '
        Me.CmdXls.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdXls.Image = CType(resources.GetObject("CmdXls.Image"), System.Drawing.Image)
        Me.CmdXls.Location = New System.Drawing.Point(385, 278)
        Me.CmdXls.Name = "CmdXls"
        Me.CmdXls.Size = New System.Drawing.Size(41, 28)
        Me.CmdXls.TabIndex = 12
        Me.ToolTip1.SetToolTip(Me.CmdXls, "استيراد من إكسيل")
        Me.CmdXls.UseVisualStyleBackColor = True
        '
        'CmdFields
        '
        Me.CmdFields.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdFields.Image = CType(resources.GetObject("CmdFields.Image"), System.Drawing.Image)
        Me.CmdFields.Location = New System.Drawing.Point(479, 278)
        Me.CmdFields.Name = "CmdFields"
        Me.CmdFields.Size = New System.Drawing.Size(41, 28)
        Me.CmdFields.TabIndex = 14
        Me.ToolTip1.SetToolTip(Me.CmdFields, "ضبط الحقول")
        Me.CmdFields.UseVisualStyleBackColor = True
        '
        'PopMnu
        '
        Me.PopMnu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditAC, Me.ToolStripSeparator12, Me.MoveAC, Me.ToolStripMenuItem1, Me.Edit_E, Me.ToolStripMenuItem2, Me.Move_E})
        Me.PopMnu.Name = "ContextMenuStrip1"
        Me.PopMnu.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.PopMnu.Size = New System.Drawing.Size(156, 110)
        '
        'EditAC
        '
        Me.EditAC.Image = CType(resources.GetObject("EditAC.Image"), System.Drawing.Image)
        Me.EditAC.Name = "EditAC"
        Me.EditAC.Size = New System.Drawing.Size(155, 22)
        Me.EditAC.Text = "فتح بطاقة الحساب"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(152, 6)
        '
        'MoveAC
        '
        Me.MoveAC.Image = CType(resources.GetObject("MoveAC.Image"), System.Drawing.Image)
        Me.MoveAC.Name = "MoveAC"
        Me.MoveAC.Size = New System.Drawing.Size(155, 22)
        Me.MoveAC.Text = "حركة حساب محدد"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(152, 6)
        '
        'Edit_E
        '
        Me.Edit_E.Image = CType(resources.GetObject("Edit_E.Image"), System.Drawing.Image)
        Me.Edit_E.Name = "Edit_E"
        Me.Edit_E.Size = New System.Drawing.Size(155, 22)
        Me.Edit_E.Text = "فتح بطاقة المادة"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(152, 6)
        '
        'Move_E
        '
        Me.Move_E.Image = CType(resources.GetObject("Move_E.Image"), System.Drawing.Image)
        Me.Move_E.Name = "Move_E"
        Me.Move_E.Size = New System.Drawing.Size(155, 22)
        Me.Move_E.Text = "إظهار حركة المادة"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.TSale)
        Me.GroupBox2.Controls.Add(Me.SCode)
        Me.GroupBox2.Controls.Add(Me.SDate)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.SName)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Location = New System.Drawing.Point(257, 4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(606, 110)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.Location = New System.Drawing.Point(498, 80)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(101, 14)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "إسـم الحسـاب : "
        '
        'SCode
        '
        Me.SCode.BackColor = System.Drawing.SystemColors.Window
        Me.SCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SCode.Location = New System.Drawing.Point(388, 47)
        Me.SCode.MaxLength = 9
        Me.SCode.Name = "SCode"
        Me.SCode.Size = New System.Drawing.Size(108, 23)
        Me.SCode.TabIndex = 1
        '
        'SName
        '
        Me.SName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SName.Location = New System.Drawing.Point(11, 76)
        Me.SName.MaxLength = 50
        Me.SName.Name = "SName"
        Me.SName.Size = New System.Drawing.Size(485, 23)
        Me.SName.TabIndex = 2
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Navy
        Me.Label11.Location = New System.Drawing.Point(498, 51)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(100, 14)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "رمـــز الحسـاب : "
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(11, 120)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.RightToLeftLayout = True
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(852, 338)
        Me.TabControl1.TabIndex = 2
        Me.TabControl1.TabStop = False
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.CmdFields)
        Me.TabPage1.Controls.Add(Me.CmdXls1)
        Me.TabPage1.Controls.Add(Me.CmdQty)
        Me.TabPage1.Controls.Add(Me.CmdCMoney)
        Me.TabPage1.Controls.Add(Me.CmdXls)
        Me.TabPage1.Controls.Add(Me.Text1)
        Me.TabPage1.Controls.Add(Me.ACombo1)
        Me.TabPage1.Controls.Add(Me.CmdInsert)
        Me.TabPage1.Controls.Add(Me.CmdCopy)
        Me.TabPage1.Controls.Add(Me.CmdCut)
        Me.TabPage1.Controls.Add(Me.CmdPast)
        Me.TabPage1.Controls.Add(Me.CmdDel)
        Me.TabPage1.Controls.Add(Me.CmdFind)
        Me.TabPage1.Controls.Add(Me.Total)
        Me.TabPage1.Controls.Add(Me.SumNum)
        Me.TabPage1.Controls.Add(Me.DG1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(844, 312)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = " معلومات الجرد "
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Daen)
        Me.TabPage2.Controls.Add(Me.Betwen)
        Me.TabPage2.Controls.Add(Me.Maden)
        Me.TabPage2.Controls.Add(Me.ACombo2)
        Me.TabPage2.Controls.Add(Me.Text2)
        Me.TabPage2.Controls.Add(Me.DG2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(844, 312)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = " سند القيد المحاسبي "
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'ACombo2
        '
        Me.ACombo2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ACombo2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ACombo2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ACombo2.FormattingEnabled = True
        Me.ACombo2.Location = New System.Drawing.Point(710, 48)
        Me.ACombo2.Name = "ACombo2"
        Me.ACombo2.Size = New System.Drawing.Size(110, 22)
        Me.ACombo2.Sorted = True
        Me.ACombo2.TabIndex = 1
        Me.ACombo2.Visible = False
        '
        'Text2
        '
        Me.Text2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text2.Location = New System.Drawing.Point(710, 76)
        Me.Text2.MaxLength = 50
        Me.Text2.Name = "Text2"
        Me.Text2.Size = New System.Drawing.Size(110, 22)
        Me.Text2.TabIndex = 2
        Me.Text2.Visible = False
        '
        'DG2
        '
        Me.DG2.AllowUserToAddRows = False
        Me.DG2.AllowUserToDeleteRows = False
        Me.DG2.AllowUserToOrderColumns = True
        DataGridViewCellStyle19.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG2.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle19
        Me.DG2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle20.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle20.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle20.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle20.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle20.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle20.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG2.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle20
        Me.DG2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DGMaden, Me.DGDaen, Me.DGCode1, Me.DGName1, Me.DGNote1, Me.DGSNumDoc, Me.DGMoney, Me.DGSolM, Me.DGRMoney, Me.DGNumDoc, Me.Column2})
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle21.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle21.Font = New System.Drawing.Font("Tahoma", 9.0!)
        DataGridViewCellStyle21.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle21.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle21.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle21.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG2.DefaultCellStyle = DataGridViewCellStyle21
        Me.DG2.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DG2.EnableHeadersVisualStyles = False
        Me.DG2.Location = New System.Drawing.Point(9, 12)
        Me.DG2.MultiSelect = False
        Me.DG2.Name = "DG2"
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle18.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle18.Font = New System.Drawing.Font("Tahoma", 8.0!)
        DataGridViewCellStyle18.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle18.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle18.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle18.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG2.RowHeadersDefaultCellStyle = DataGridViewCellStyle18
        Me.DG2.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG2.RowTemplate.ReadOnly = True
        Me.DG2.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DG2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DG2.Size = New System.Drawing.Size(826, 260)
        Me.DG2.StandardTab = True
        Me.DG2.TabIndex = 0
        '
        'DGMaden
        '
        Me.DGMaden.HeaderText = "مدين"
        Me.DGMaden.Name = "DGMaden"
        Me.DGMaden.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGDaen
        '
        Me.DGDaen.HeaderText = "دائن"
        Me.DGDaen.Name = "DGDaen"
        Me.DGDaen.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGCode1
        '
        Me.DGCode1.HeaderText = "رمز الحساب"
        Me.DGCode1.Name = "DGCode1"
        Me.DGCode1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGName1
        '
        Me.DGName1.HeaderText = "إسم الحساب"
        Me.DGName1.Name = "DGName1"
        Me.DGName1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGNote1
        '
        Me.DGNote1.HeaderText = "البيان"
        Me.DGNote1.Name = "DGNote1"
        Me.DGNote1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGSNumDoc
        '
        Me.DGSNumDoc.HeaderText = "الفاتورة"
        Me.DGSNumDoc.Name = "DGSNumDoc"
        Me.DGSNumDoc.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGMoney
        '
        Me.DGMoney.HeaderText = "نوع العملة"
        Me.DGMoney.Name = "DGMoney"
        Me.DGMoney.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGSolM
        '
        Me.DGSolM.HeaderText = "سعر التعادل"
        Me.DGSolM.Name = "DGSolM"
        Me.DGSolM.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGRMoney
        '
        Me.DGRMoney.HeaderText = "رمز العملة"
        Me.DGRMoney.Name = "DGRMoney"
        Me.DGRMoney.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DGRMoney.Visible = False
        '
        'DGNumDoc
        '
        Me.DGNumDoc.HeaderText = "رقم المستند"
        Me.DGNumDoc.Name = "DGNumDoc"
        Me.DGNumDoc.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DGNumDoc.Visible = False
        '
        'Column2
        '
        Me.Column2.HeaderText = "Column2"
        Me.Column2.Name = "Column2"
        Me.Column2.Visible = False
        '
        'Note
        '
        Me.Note.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note.Location = New System.Drawing.Point(80, 464)
        Me.Note.MaxLength = 255
        Me.Note.Name = "Note"
        Me.Note.Size = New System.Drawing.Size(786, 23)
        Me.Note.TabIndex = 3
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.ForeColor = System.Drawing.Color.Navy
        Me.Label38.Location = New System.Drawing.Point(9, 468)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(69, 14)
        Me.Label38.TabIndex = 54
        Me.Label38.Text = "ملاحظات : "
        '
        'CmdMaster
        '
        Me.CmdMaster.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdMaster.Image = CType(resources.GetObject("CmdMaster.Image"), System.Drawing.Image)
        Me.CmdMaster.Location = New System.Drawing.Point(554, 496)
        Me.CmdMaster.Name = "CmdMaster"
        Me.CmdMaster.Size = New System.Drawing.Size(100, 28)
        Me.CmdMaster.TabIndex = 7
        Me.CmdMaster.Text = "سند القيد"
        Me.CmdMaster.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdMaster.UseVisualStyleBackColor = True
        '
        'FrmBNA3
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(877, 534)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.CmdMaster)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.CmdExit)
        Me.Controls.Add(Me.CmdPrint)
        Me.Controls.Add(Me.Note)
        Me.Controls.Add(Me.Label38)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CmdSave)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(893, 572)
        Me.Name = "FrmBNA3"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.RightToLeftLayout = True
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "جرد كمية أول المدة ..."
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PopMnu.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.DG2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
