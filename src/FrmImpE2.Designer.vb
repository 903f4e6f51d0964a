Partial Class FrmImpE2
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified USing the Windows Form Designer.  
    'Do not modify it USing the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmImpE2))
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.CmdServer = New System.Windows.Forms.Button()
        Me.CmdEdit = New System.Windows.Forms.Button()
        Me.CmdOk = New System.Windows.Forms.Button()
        Me.CmdCancel = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Check2 = New System.Windows.Forms.CheckBox()
        Me.TDate = New System.Windows.Forms.DateTimePicker()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.FDate = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Check1 = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.FileName = New System.Windows.Forms.Label()
        Me.Bar1 = New System.Windows.Forms.ProgressBar()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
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
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DG2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.CmdServer, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.CmdEdit, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.CmdOk, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.CmdCancel, 3, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(131, 240)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(407, 33)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'CmdServer
        '
        Me.CmdServer.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.CmdServer.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdServer.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdServer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdServer.Image = CType(resources.GetObject("CmdServer.Image"), System.Drawing.Image)
        Me.CmdServer.Location = New System.Drawing.Point(205, 3)
        Me.CmdServer.Name = "CmdServer"
        Me.CmdServer.Size = New System.Drawing.Size(95, 27)
        Me.CmdServer.TabIndex = 2
        Me.CmdServer.Text = "&Database"
        Me.CmdServer.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdServer.UseVisualStyleBackColor = True
        '
        'CmdEdit
        '
        Me.CmdEdit.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.CmdEdit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdEdit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdEdit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdEdit.Image = CType(resources.GetObject("CmdEdit.Image"), System.Drawing.Image)
        Me.CmdEdit.Location = New System.Drawing.Point(104, 3)
        Me.CmdEdit.Name = "CmdEdit"
        Me.CmdEdit.Size = New System.Drawing.Size(95, 27)
        Me.CmdEdit.TabIndex = 1
        Me.CmdEdit.Text = "&Browse"
        Me.CmdEdit.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdEdit.UseVisualStyleBackColor = True
        '
        'CmdOk
        '
        Me.CmdOk.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.CmdOk.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdOk.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdOk.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdOk.Image = CType(resources.GetObject("CmdOk.Image"), System.Drawing.Image)
        Me.CmdOk.Location = New System.Drawing.Point(3, 3)
        Me.CmdOk.Name = "CmdOk"
        Me.CmdOk.Size = New System.Drawing.Size(95, 27)
        Me.CmdOk.TabIndex = 0
        Me.CmdOk.Text = "&Ok"
        Me.CmdOk.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdOk.UseVisualStyleBackColor = True
        '
        'CmdCancel
        '
        Me.CmdCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.CmdCancel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdCancel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdCancel.Image = CType(resources.GetObject("CmdCancel.Image"), System.Drawing.Image)
        Me.CmdCancel.Location = New System.Drawing.Point(307, 3)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.Size = New System.Drawing.Size(95, 27)
        Me.CmdCancel.TabIndex = 3
        Me.CmdCancel.Text = "&Cancel"
        Me.CmdCancel.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdCancel.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Check2)
        Me.GroupBox1.Controls.Add(Me.TDate)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.FDate)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Check1)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.FileName)
        Me.GroupBox1.Controls.Add(Me.Bar1)
        Me.GroupBox1.Controls.Add(Me.RadioButton2)
        Me.GroupBox1.Controls.Add(Me.RadioButton1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(525, 217)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'Check2
        '
        Me.Check2.AutoSize = True
        Me.Check2.Checked = True
        Me.Check2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Check2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check2.ForeColor = System.Drawing.Color.Purple
        Me.Check2.Location = New System.Drawing.Point(405, 31)
        Me.Check2.Name = "Check2"
        Me.Check2.Size = New System.Drawing.Size(100, 18)
        Me.Check2.TabIndex = 17
        Me.Check2.Text = "Synchronize"
        Me.Check2.UseVisualStyleBackColor = True
        '
        'TDate
        '
        Me.TDate.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.TDate.CalendarForeColor = System.Drawing.Color.Navy
        Me.TDate.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.TDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.TDate.Location = New System.Drawing.Point(273, 28)
        Me.TDate.Name = "TDate"
        Me.TDate.Size = New System.Drawing.Size(106, 23)
        Me.TDate.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label4.Location = New System.Drawing.Point(34, 32)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(49, 14)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "From : "
        '
        'FDate
        '
        Me.FDate.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.FDate.CalendarForeColor = System.Drawing.Color.Navy
        Me.FDate.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.FDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.FDate.Location = New System.Drawing.Point(86, 28)
        Me.FDate.Name = "FDate"
        Me.FDate.Size = New System.Drawing.Size(106, 23)
        Me.FDate.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(236, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(34, 14)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "To : "
        '
        'Check1
        '
        Me.Check1.AutoSize = True
        Me.Check1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check1.ForeColor = System.Drawing.Color.Purple
        Me.Check1.Location = New System.Drawing.Point(381, 170)
        Me.Check1.Name = "Check1"
        Me.Check1.Size = New System.Drawing.Size(125, 18)
        Me.Check1.TabIndex = 4
        Me.Check1.Text = "Tables Attached"
        Me.Check1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(18, 106)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(488, 16)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Pending The Identification Of The External Database ..."
        '
        'FileName
        '
        Me.FileName.AutoSize = True
        Me.FileName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FileName.ForeColor = System.Drawing.Color.Purple
        Me.FileName.Location = New System.Drawing.Point(18, 185)
        Me.FileName.Name = "FileName"
        Me.FileName.Size = New System.Drawing.Size(65, 16)
        Me.FileName.TabIndex = 2
        Me.FileName.Text = "File Name"
        '
        'Bar1
        '
        Me.Bar1.Location = New System.Drawing.Point(18, 139)
        Me.Bar1.Maximum = 1000
        Me.Bar1.Name = "Bar1"
        Me.Bar1.Size = New System.Drawing.Size(490, 21)
        Me.Bar1.TabIndex = 3
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton2.ForeColor = System.Drawing.Color.Purple
        Me.RadioButton2.Location = New System.Drawing.Point(312, 64)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(178, 20)
        Me.RadioButton2.TabIndex = 3
        Me.RadioButton2.Text = "AL FENRITEC.NET 2018"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton1.ForeColor = System.Drawing.Color.Purple
        Me.RadioButton1.Location = New System.Drawing.Point(38, 64)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(183, 20)
        Me.RadioButton1.TabIndex = 2
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "AL FENRITEC.NET (POS)"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'DG2
        '
        Me.DG2.AllowUserToAddRows = False
        Me.DG2.AllowUserToDeleteRows = False
        Me.DG2.AllowUserToOrderColumns = True
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG2.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle4
        Me.DG2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG2.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DG2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DGMaden, Me.DGDaen, Me.DGCode1, Me.DGName1, Me.DGNote1, Me.DGSNumDoc, Me.DGMoney, Me.DGSolM, Me.DGRMoney, Me.DGNumDoc, Me.Column2, Me.Column3})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 9.0!)
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG2.DefaultCellStyle = DataGridViewCellStyle2
        Me.DG2.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DG2.EnableHeadersVisualStyles = False
        Me.DG2.Location = New System.Drawing.Point(12, 235)
        Me.DG2.MultiSelect = False
        Me.DG2.Name = "DG2"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Tahoma", 8.0!)
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG2.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DG2.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG2.RowTemplate.ReadOnly = True
        Me.DG2.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DG2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DG2.Size = New System.Drawing.Size(87, 35)
        Me.DG2.StandardTab = True
        Me.DG2.TabIndex = 41
        Me.DG2.Visible = False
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
        'Column3
        '
        Me.Column3.HeaderText = "Column3"
        Me.Column3.Name = "Column3"
        Me.Column3.Visible = False
        '
        'FrmImpE2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.CancelButton = Me.CmdCancel
        Me.ClientSize = New System.Drawing.Size(550, 285)
        Me.Controls.Add(Me.DG2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmImpE2"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Database Import ..."
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.DG2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CmdEdit As System.Windows.Forms.Button
    Friend WithEvents CmdOk As System.Windows.Forms.Button
    Friend WithEvents CmdCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Bar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents FileName As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Check1 As System.Windows.Forms.CheckBox
    Friend WithEvents TDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label4 As System.Windows.Forms.Label

End Class
