<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmQNE3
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmQNE3))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Audit = New System.Windows.Forms.CheckBox()
        Me.SolM = New System.Windows.Forms.TextBox()
        Me.SP = New System.Windows.Forms.CheckBox()
        Me.SMoney = New System.Windows.Forms.ComboBox()
        Me.SDate = New System.Windows.Forms.DateTimePicker()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.RMoney = New System.Windows.Forms.TextBox()
        Me.SNumRec = New System.Windows.Forms.TextBox()
        Me.NumB = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.NameD = New System.Windows.Forms.Label()
        Me.CodeD = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CmdExit = New System.Windows.Forms.Button()
        Me.CmdSave = New System.Windows.Forms.Button()
        Me.CmdNew = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Option4 = New System.Windows.Forms.RadioButton()
        Me.Option3 = New System.Windows.Forms.RadioButton()
        Me.Option1 = New System.Windows.Forms.RadioButton()
        Me.SNumDoc = New System.Windows.Forms.TextBox()
        Me.Customer = New System.Windows.Forms.Label()
        Me.CCode = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.SName = New System.Windows.Forms.Label()
        Me.SCode = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Amount = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.NoInv = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Note = New System.Windows.Forms.ComboBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.CmdPrint = New System.Windows.Forms.Button()
        Me.CmdMaster = New System.Windows.Forms.Button()
        Me.PopMnu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditAC = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.MoveAC = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.EditCustomer = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MoveCustomer = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Notes = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.PopMnu.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Audit)
        Me.GroupBox1.Controls.Add(Me.SolM)
        Me.GroupBox1.Controls.Add(Me.SP)
        Me.GroupBox1.Controls.Add(Me.SMoney)
        Me.GroupBox1.Controls.Add(Me.SDate)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.RMoney)
        Me.GroupBox1.Controls.Add(Me.SNumRec)
        Me.GroupBox1.Controls.Add(Me.NumB)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(744, 82)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'Audit
        '
        Me.Audit.AutoSize = True
        Me.Audit.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Audit.ForeColor = System.Drawing.Color.Purple
        Me.Audit.Location = New System.Drawing.Point(662, 50)
        Me.Audit.Name = "Audit"
        Me.Audit.Size = New System.Drawing.Size(75, 18)
        Me.Audit.TabIndex = 7
        Me.Audit.TabStop = False
        Me.Audit.Text = "Audited"
        Me.Audit.UseVisualStyleBackColor = True
        '
        'SolM
        '
        Me.SolM.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SolM.Location = New System.Drawing.Point(454, 47)
        Me.SolM.MaxLength = 12
        Me.SolM.Name = "SolM"
        Me.SolM.Size = New System.Drawing.Size(52, 23)
        Me.SolM.TabIndex = 5
        '
        'SP
        '
        Me.SP.AutoSize = True
        Me.SP.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SP.ForeColor = System.Drawing.Color.Purple
        Me.SP.Location = New System.Drawing.Point(585, 50)
        Me.SP.Name = "SP"
        Me.SP.Size = New System.Drawing.Size(68, 18)
        Me.SP.TabIndex = 6
        Me.SP.TabStop = False
        Me.SP.Text = "Special"
        Me.SP.UseVisualStyleBackColor = True
        '
        'SMoney
        '
        Me.SMoney.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SMoney.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SMoney.FormattingEnabled = True
        Me.SMoney.Location = New System.Drawing.Point(99, 47)
        Me.SMoney.Name = "SMoney"
        Me.SMoney.Size = New System.Drawing.Size(110, 24)
        Me.SMoney.TabIndex = 3
        '
        'SDate
        '
        Me.SDate.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.SDate.CalendarForeColor = System.Drawing.Color.Navy
        Me.SDate.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.SDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.SDate.Location = New System.Drawing.Point(629, 18)
        Me.SDate.Name = "SDate"
        Me.SDate.Size = New System.Drawing.Size(106, 23)
        Me.SDate.TabIndex = 2
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Navy
        Me.Label6.Location = New System.Drawing.Point(579, 22)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(48, 14)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Date : "
        '
        'RMoney
        '
        Me.RMoney.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.RMoney.Location = New System.Drawing.Point(396, 47)
        Me.RMoney.MaxLength = 10
        Me.RMoney.Name = "RMoney"
        Me.RMoney.Size = New System.Drawing.Size(52, 23)
        Me.RMoney.TabIndex = 4
        Me.RMoney.TabStop = False
        '
        'SNumRec
        '
        Me.SNumRec.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SNumRec.Location = New System.Drawing.Point(396, 18)
        Me.SNumRec.MaxLength = 15
        Me.SNumRec.Name = "SNumRec"
        Me.SNumRec.Size = New System.Drawing.Size(110, 23)
        Me.SNumRec.TabIndex = 1
        '
        'NumB
        '
        Me.NumB.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.NumB.Location = New System.Drawing.Point(99, 18)
        Me.NumB.MaxLength = 10
        Me.NumB.Name = "NumB"
        Me.NumB.ReadOnly = True
        Me.NumB.Size = New System.Drawing.Size(110, 23)
        Me.NumB.TabIndex = 0
        Me.NumB.TabStop = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.Location = New System.Drawing.Point(8, 51)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(73, 14)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Currency : "
        Me.ToolTip1.SetToolTip(Me.Label5, "Currencies List")
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.Location = New System.Drawing.Point(286, 51)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(108, 14)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Currency Code : "
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Location = New System.Drawing.Point(286, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(85, 14)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Receipt No : "
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(8, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(89, 14)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Voucher No : "
        '
        'NameD
        '
        Me.NameD.BackColor = System.Drawing.Color.Lavender
        Me.NameD.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.NameD.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.NameD.ForeColor = System.Drawing.Color.Purple
        Me.NameD.Location = New System.Drawing.Point(238, 80)
        Me.NameD.Name = "NameD"
        Me.NameD.Size = New System.Drawing.Size(323, 17)
        Me.NameD.TabIndex = 36
        Me.NameD.Text = "Account Name"
        Me.NameD.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CodeD
        '
        Me.CodeD.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.CodeD.Location = New System.Drawing.Point(117, 76)
        Me.CodeD.MaxLength = 9
        Me.CodeD.Name = "CodeD"
        Me.CodeD.Size = New System.Drawing.Size(110, 23)
        Me.CodeD.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Location = New System.Drawing.Point(8, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(103, 14)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Cash Account : "
        '
        'CmdExit
        '
        Me.CmdExit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdExit.Image = CType(resources.GetObject("CmdExit.Image"), System.Drawing.Image)
        Me.CmdExit.Location = New System.Drawing.Point(12, 325)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.Size = New System.Drawing.Size(104, 28)
        Me.CmdExit.TabIndex = 6
        Me.CmdExit.Text = "Close"
        Me.CmdExit.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdExit.UseVisualStyleBackColor = True
        '
        'CmdSave
        '
        Me.CmdSave.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdSave.Image = CType(resources.GetObject("CmdSave.Image"), System.Drawing.Image)
        Me.CmdSave.Location = New System.Drawing.Point(434, 325)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(104, 28)
        Me.CmdSave.TabIndex = 4
        Me.CmdSave.Text = "Save"
        Me.CmdSave.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdSave.UseVisualStyleBackColor = True
        '
        'CmdNew
        '
        Me.CmdNew.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdNew.Image = CType(resources.GetObject("CmdNew.Image"), System.Drawing.Image)
        Me.CmdNew.Location = New System.Drawing.Point(544, 325)
        Me.CmdNew.Name = "CmdNew"
        Me.CmdNew.Size = New System.Drawing.Size(104, 28)
        Me.CmdNew.TabIndex = 3
        Me.CmdNew.Text = "New"
        Me.CmdNew.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdNew.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Notes)
        Me.GroupBox3.Controls.Add(Me.Label15)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.GroupBox6)
        Me.GroupBox3.Controls.Add(Me.Customer)
        Me.GroupBox3.Controls.Add(Me.CCode)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.SName)
        Me.GroupBox3.Controls.Add(Me.SCode)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.Amount)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.NoInv)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.NameD)
        Me.GroupBox3.Controls.Add(Me.Note)
        Me.GroupBox3.Controls.Add(Me.CodeD)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.Label24)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 88)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(744, 228)
        Me.GroupBox3.TabIndex = 1
        Me.GroupBox3.TabStop = False
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.Lavender
        Me.Label14.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Green
        Me.Label14.Location = New System.Drawing.Point(467, 133)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(94, 22)
        Me.Label14.TabIndex = 50
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.Lavender
        Me.Label13.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Green
        Me.Label13.Location = New System.Drawing.Point(467, 104)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(94, 22)
        Me.Label13.TabIndex = 49
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Lavender
        Me.Label12.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Green
        Me.Label12.Location = New System.Drawing.Point(467, 75)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(94, 22)
        Me.Label12.TabIndex = 48
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Lavender
        Me.Label9.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Green
        Me.Label9.Location = New System.Drawing.Point(238, 51)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(323, 17)
        Me.Label9.TabIndex = 46
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Option4)
        Me.GroupBox6.Controls.Add(Me.Option3)
        Me.GroupBox6.Controls.Add(Me.Option1)
        Me.GroupBox6.Controls.Add(Me.SNumDoc)
        Me.GroupBox6.Location = New System.Drawing.Point(567, 12)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(166, 140)
        Me.GroupBox6.TabIndex = 7
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = " Pay The Receipt "
        '
        'Option4
        '
        Me.Option4.AutoSize = True
        Me.Option4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option4.Location = New System.Drawing.Point(21, 78)
        Me.Option4.Name = "Option4"
        Me.Option4.Size = New System.Drawing.Size(108, 17)
        Me.Option4.TabIndex = 2
        Me.Option4.Text = "Purchases Inv."
        Me.Option4.UseVisualStyleBackColor = True
        '
        'Option3
        '
        Me.Option3.AutoSize = True
        Me.Option3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option3.Location = New System.Drawing.Point(21, 55)
        Me.Option3.Name = "Option3"
        Me.Option3.Size = New System.Drawing.Size(125, 17)
        Me.Option3.TabIndex = 1
        Me.Option3.Text = "Summary Invoice"
        Me.Option3.UseVisualStyleBackColor = True
        '
        'Option1
        '
        Me.Option1.AutoSize = True
        Me.Option1.Checked = True
        Me.Option1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option1.Location = New System.Drawing.Point(21, 32)
        Me.Option1.Name = "Option1"
        Me.Option1.Size = New System.Drawing.Size(73, 17)
        Me.Option1.TabIndex = 0
        Me.Option1.TabStop = True
        Me.Option1.Text = "Invoices"
        Me.Option1.UseVisualStyleBackColor = True
        '
        'SNumDoc
        '
        Me.SNumDoc.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SNumDoc.Location = New System.Drawing.Point(6, 106)
        Me.SNumDoc.MaxLength = 15
        Me.SNumDoc.Name = "SNumDoc"
        Me.SNumDoc.Size = New System.Drawing.Size(154, 23)
        Me.SNumDoc.TabIndex = 3
        '
        'Customer
        '
        Me.Customer.BackColor = System.Drawing.Color.Lavender
        Me.Customer.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Customer.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Customer.ForeColor = System.Drawing.Color.Purple
        Me.Customer.Location = New System.Drawing.Point(238, 138)
        Me.Customer.Name = "Customer"
        Me.Customer.Size = New System.Drawing.Size(323, 17)
        Me.Customer.TabIndex = 44
        Me.Customer.Text = "Account Name"
        Me.Customer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CCode
        '
        Me.CCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.CCode.Location = New System.Drawing.Point(117, 134)
        Me.CCode.MaxLength = 20
        Me.CCode.Name = "CCode"
        Me.CCode.Size = New System.Drawing.Size(110, 23)
        Me.CCode.TabIndex = 4
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Navy
        Me.Label11.Location = New System.Drawing.Point(8, 138)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(115, 14)
        Me.Label11.TabIndex = 43
        Me.Label11.Text = "Customer Name : "
        '
        'SName
        '
        Me.SName.BackColor = System.Drawing.Color.Lavender
        Me.SName.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.SName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SName.ForeColor = System.Drawing.Color.Purple
        Me.SName.Location = New System.Drawing.Point(238, 109)
        Me.SName.Name = "SName"
        Me.SName.Size = New System.Drawing.Size(323, 17)
        Me.SName.TabIndex = 41
        Me.SName.Text = "Account Name"
        Me.SName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SCode
        '
        Me.SCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SCode.Location = New System.Drawing.Point(117, 105)
        Me.SCode.MaxLength = 9
        Me.SCode.Name = "SCode"
        Me.SCode.Size = New System.Drawing.Size(110, 23)
        Me.SCode.TabIndex = 3
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Navy
        Me.Label10.Location = New System.Drawing.Point(8, 109)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(107, 14)
        Me.Label10.TabIndex = 40
        Me.Label10.Text = "Account Name : "
        '
        'Amount
        '
        Me.Amount.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Amount.Location = New System.Drawing.Point(117, 47)
        Me.Amount.MaxLength = 12
        Me.Amount.Name = "Amount"
        Me.Amount.Size = New System.Drawing.Size(110, 23)
        Me.Amount.TabIndex = 1
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Navy
        Me.Label8.Location = New System.Drawing.Point(8, 51)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(102, 14)
        Me.Label8.TabIndex = 37
        Me.Label8.Text = "Receipt Value : "
        '
        'NoInv
        '
        Me.NoInv.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.NoInv.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.NoInv.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NoInv.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.NoInv.FormattingEnabled = True
        Me.NoInv.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.NoInv.Items.AddRange(New Object() {"Receipt Voucher", "Payment Voucher"})
        Me.NoInv.Location = New System.Drawing.Point(117, 18)
        Me.NoInv.MaxLength = 20
        Me.NoInv.Name = "NoInv"
        Me.NoInv.Size = New System.Drawing.Size(110, 24)
        Me.NoInv.TabIndex = 0
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Navy
        Me.Label7.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label7.Location = New System.Drawing.Point(8, 22)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(98, 14)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "Receipt Type : "
        '
        'Note
        '
        Me.Note.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note.FormattingEnabled = True
        Me.Note.Location = New System.Drawing.Point(117, 163)
        Me.Note.MaxLength = 255
        Me.Note.Name = "Note"
        Me.Note.Size = New System.Drawing.Size(618, 24)
        Me.Note.Sorted = True
        Me.Note.TabIndex = 5
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.Navy
        Me.Label24.Location = New System.Drawing.Point(8, 167)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(111, 14)
        Me.Label24.TabIndex = 12
        Me.Label24.Text = "Note && Remark : "
        '
        'CmdPrint
        '
        Me.CmdPrint.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdPrint.Image = CType(resources.GetObject("CmdPrint.Image"), System.Drawing.Image)
        Me.CmdPrint.Location = New System.Drawing.Point(654, 325)
        Me.CmdPrint.Name = "CmdPrint"
        Me.CmdPrint.Size = New System.Drawing.Size(104, 28)
        Me.CmdPrint.TabIndex = 2
        Me.CmdPrint.Text = "Print"
        Me.CmdPrint.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdPrint.UseVisualStyleBackColor = True
        '
        'CmdMaster
        '
        Me.CmdMaster.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdMaster.Image = CType(resources.GetObject("CmdMaster.Image"), System.Drawing.Image)
        Me.CmdMaster.Location = New System.Drawing.Point(324, 325)
        Me.CmdMaster.Name = "CmdMaster"
        Me.CmdMaster.Size = New System.Drawing.Size(104, 28)
        Me.CmdMaster.TabIndex = 5
        Me.CmdMaster.Text = "Voucher"
        Me.CmdMaster.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdMaster.UseVisualStyleBackColor = True
        '
        'PopMnu
        '
        Me.PopMnu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditAC, Me.ToolStripSeparator12, Me.MoveAC, Me.ToolStripMenuItem1, Me.EditCustomer, Me.ToolStripMenuItem2, Me.MoveCustomer})
        Me.PopMnu.Name = "ContextMenuStrip1"
        Me.PopMnu.Size = New System.Drawing.Size(155, 110)
        '
        'EditAC
        '
        Me.EditAC.Image = CType(resources.GetObject("EditAC.Image"), System.Drawing.Image)
        Me.EditAC.Name = "EditAC"
        Me.EditAC.Size = New System.Drawing.Size(154, 22)
        Me.EditAC.Text = "&Account Card"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(151, 6)
        '
        'MoveAC
        '
        Me.MoveAC.Image = CType(resources.GetObject("MoveAC.Image"), System.Drawing.Image)
        Me.MoveAC.Name = "MoveAC"
        Me.MoveAC.Size = New System.Drawing.Size(154, 22)
        Me.MoveAC.Text = "&Statement"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(151, 6)
        '
        'EditCustomer
        '
        Me.EditCustomer.Image = CType(resources.GetObject("EditCustomer.Image"), System.Drawing.Image)
        Me.EditCustomer.Name = "EditCustomer"
        Me.EditCustomer.Size = New System.Drawing.Size(154, 22)
        Me.EditCustomer.Text = "&Customer Card"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(151, 6)
        '
        'MoveCustomer
        '
        Me.MoveCustomer.Image = CType(resources.GetObject("MoveCustomer.Image"), System.Drawing.Image)
        Me.MoveCustomer.Name = "MoveCustomer"
        Me.MoveCustomer.Size = New System.Drawing.Size(154, 22)
        Me.MoveCustomer.Text = "&Statement"
        '
        'ToolTip1
        '
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.OwnerDraw = True
        Me.ToolTip1.ShowAlways = True
        Me.ToolTip1.StripAmpersands = True
        '
        'Notes
        '
        Me.Notes.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Notes.FormattingEnabled = True
        Me.Notes.Location = New System.Drawing.Point(117, 192)
        Me.Notes.MaxLength = 255
        Me.Notes.Name = "Notes"
        Me.Notes.Size = New System.Drawing.Size(618, 24)
        Me.Notes.Sorted = True
        Me.Notes.TabIndex = 6
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Navy
        Me.Label15.Location = New System.Drawing.Point(8, 196)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(106, 14)
        Me.Label15.TabIndex = 53
        Me.Label15.Text = "The Reference : "
        '
        'FrmQNE3
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(770, 362)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CmdExit)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.CmdNew)
        Me.Controls.Add(Me.CmdMaster)
        Me.Controls.Add(Me.CmdPrint)
        Me.Controls.Add(Me.CmdSave)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(786, 400)
        Me.Name = "FrmQNE3"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Receiving & Payment Receipt ..."
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.PopMnu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RMoney As System.Windows.Forms.TextBox
    Friend WithEvents SNumRec As System.Windows.Forms.TextBox
    Friend WithEvents NumB As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CmdExit As System.Windows.Forms.Button
    Friend WithEvents CmdSave As System.Windows.Forms.Button
    Friend WithEvents CmdNew As System.Windows.Forms.Button
    Friend WithEvents SDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents SMoney As System.Windows.Forms.ComboBox
    Friend WithEvents SP As System.Windows.Forms.CheckBox
    Friend WithEvents SolM As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Note As System.Windows.Forms.ComboBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents CmdPrint As System.Windows.Forms.Button
    Friend WithEvents CmdMaster As System.Windows.Forms.Button
    Friend WithEvents PopMnu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents EditAC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MoveAC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CodeD As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents NameD As System.Windows.Forms.Label
    Friend WithEvents Audit As System.Windows.Forms.CheckBox
    Friend WithEvents SName As System.Windows.Forms.Label
    Friend WithEvents SCode As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Amount As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents NoInv As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Customer As System.Windows.Forms.Label
    Friend WithEvents CCode As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EditCustomer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MoveCustomer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents SNumDoc As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Option4 As System.Windows.Forms.RadioButton
    Friend WithEvents Option3 As System.Windows.Forms.RadioButton
    Friend WithEvents Option1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Notes As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
End Class
