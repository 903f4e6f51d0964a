<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmENE3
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmENE3))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Shift = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Mos = New System.Windows.Forms.Label()
        Me.Phone2 = New System.Windows.Forms.Label()
        Me.Audit = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Customer = New System.Windows.Forms.TextBox()
        Me.CCode = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SDate = New System.Windows.Forms.DateTimePicker()
        Me.CmdExit = New System.Windows.Forms.Button()
        Me.CmdSave = New System.Windows.Forms.Button()
        Me.CmdNew = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Times2 = New System.Windows.Forms.TextBox()
        Me.Hours2 = New System.Windows.Forms.TextBox()
        Me.Times1 = New System.Windows.Forms.TextBox()
        Me.Hours1 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Times = New System.Windows.Forms.TextBox()
        Me.Hour2 = New System.Windows.Forms.DateTimePicker()
        Me.Hour1 = New System.Windows.Forms.DateTimePicker()
        Me.Hours = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Note = New System.Windows.Forms.ComboBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.PopMnu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditCustomer = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MoveCustomer = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.PopMnu.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Shift)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.Mos)
        Me.GroupBox1.Controls.Add(Me.Phone2)
        Me.GroupBox1.Controls.Add(Me.Audit)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Customer)
        Me.GroupBox1.Controls.Add(Me.CCode)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(744, 84)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'Shift
        '
        Me.Shift.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Shift.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Shift.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Shift.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.Shift.FormattingEnabled = True
        Me.Shift.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Shift.Location = New System.Drawing.Point(665, 18)
        Me.Shift.MaxLength = 20
        Me.Shift.Name = "Shift"
        Me.Shift.Size = New System.Drawing.Size(68, 24)
        Me.Shift.Sorted = True
        Me.Shift.TabIndex = 2
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Navy
        Me.Label12.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label12.Location = New System.Drawing.Point(613, 22)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(49, 14)
        Me.Label12.TabIndex = 47
        Me.Label12.Text = "Shift : "
        '
        'Mos
        '
        Me.Mos.BackColor = System.Drawing.Color.Lavender
        Me.Mos.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Mos.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Mos.ForeColor = System.Drawing.Color.Purple
        Me.Mos.Location = New System.Drawing.Point(427, 22)
        Me.Mos.Name = "Mos"
        Me.Mos.Size = New System.Drawing.Size(172, 17)
        Me.Mos.TabIndex = 45
        Me.Mos.Text = "Wages By : "
        Me.Mos.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Phone2
        '
        Me.Phone2.BackColor = System.Drawing.Color.Lavender
        Me.Phone2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Phone2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Phone2.ForeColor = System.Drawing.Color.Purple
        Me.Phone2.Location = New System.Drawing.Point(250, 22)
        Me.Phone2.Name = "Phone2"
        Me.Phone2.Size = New System.Drawing.Size(158, 17)
        Me.Phone2.TabIndex = 44
        Me.Phone2.Text = "Daily Hours : "
        Me.Phone2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Audit
        '
        Me.Audit.AutoSize = True
        Me.Audit.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Audit.ForeColor = System.Drawing.Color.Purple
        Me.Audit.Location = New System.Drawing.Point(658, 50)
        Me.Audit.Name = "Audit"
        Me.Audit.Size = New System.Drawing.Size(75, 18)
        Me.Audit.TabIndex = 3
        Me.Audit.TabStop = False
        Me.Audit.Text = "Audited"
        Me.Audit.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Navy
        Me.Label11.Location = New System.Drawing.Point(8, 51)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(114, 14)
        Me.Label11.TabIndex = 43
        Me.Label11.Text = "Employee Name : "
        '
        'Customer
        '
        Me.Customer.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Customer.Location = New System.Drawing.Point(125, 47)
        Me.Customer.MaxLength = 255
        Me.Customer.Name = "Customer"
        Me.Customer.Size = New System.Drawing.Size(521, 23)
        Me.Customer.TabIndex = 1
        '
        'CCode
        '
        Me.CCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.CCode.Location = New System.Drawing.Point(125, 18)
        Me.CCode.MaxLength = 20
        Me.CCode.Name = "CCode"
        Me.CCode.Size = New System.Drawing.Size(108, 23)
        Me.CCode.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(8, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 14)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Employee Code : "
        '
        'SDate
        '
        Me.SDate.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.SDate.CalendarForeColor = System.Drawing.Color.Navy
        Me.SDate.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.SDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.SDate.Location = New System.Drawing.Point(85, 76)
        Me.SDate.Name = "SDate"
        Me.SDate.Size = New System.Drawing.Size(106, 23)
        Me.SDate.TabIndex = 2
        '
        'CmdExit
        '
        Me.CmdExit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdExit.Image = CType(resources.GetObject("CmdExit.Image"), System.Drawing.Image)
        Me.CmdExit.Location = New System.Drawing.Point(12, 242)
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
        Me.CmdSave.Location = New System.Drawing.Point(542, 242)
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
        Me.CmdNew.Location = New System.Drawing.Point(652, 242)
        Me.CmdNew.Name = "CmdNew"
        Me.CmdNew.Size = New System.Drawing.Size(104, 28)
        Me.CmdNew.TabIndex = 3
        Me.CmdNew.Text = "New"
        Me.CmdNew.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdNew.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.Times2)
        Me.GroupBox3.Controls.Add(Me.Hours2)
        Me.GroupBox3.Controls.Add(Me.Times1)
        Me.GroupBox3.Controls.Add(Me.Hours1)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.Times)
        Me.GroupBox3.Controls.Add(Me.Hour2)
        Me.GroupBox3.Controls.Add(Me.Hour1)
        Me.GroupBox3.Controls.Add(Me.Hours)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.SDate)
        Me.GroupBox3.Controls.Add(Me.Note)
        Me.GroupBox3.Controls.Add(Me.Label24)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 90)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(744, 142)
        Me.GroupBox3.TabIndex = 1
        Me.GroupBox3.TabStop = False
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Navy
        Me.Label10.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label10.Location = New System.Drawing.Point(439, 60)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(117, 14)
        Me.Label10.TabIndex = 54
        Me.Label10.Text = "Extra Hours"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Navy
        Me.Label9.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label9.Location = New System.Drawing.Point(439, 18)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(117, 14)
        Me.Label9.TabIndex = 53
        Me.Label9.Text = "Extra Minutes"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Navy
        Me.Label6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label6.Location = New System.Drawing.Point(616, 60)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(117, 14)
        Me.Label6.TabIndex = 52
        Me.Label6.Text = "Late Hours"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label5.Location = New System.Drawing.Point(616, 18)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(117, 14)
        Me.Label5.TabIndex = 51
        Me.Label5.Text = "Late Minutes"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label4.Location = New System.Drawing.Point(8, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(74, 14)
        Me.Label4.TabIndex = 50
        Me.Label4.Text = "The Date : "
        '
        'Times2
        '
        Me.Times2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Times2.Location = New System.Drawing.Point(616, 35)
        Me.Times2.MaxLength = 10
        Me.Times2.Name = "Times2"
        Me.Times2.Size = New System.Drawing.Size(117, 23)
        Me.Times2.TabIndex = 7
        '
        'Hours2
        '
        Me.Hours2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Hours2.Location = New System.Drawing.Point(616, 77)
        Me.Hours2.MaxLength = 10
        Me.Hours2.Name = "Hours2"
        Me.Hours2.Size = New System.Drawing.Size(117, 23)
        Me.Hours2.TabIndex = 8
        '
        'Times1
        '
        Me.Times1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Times1.Location = New System.Drawing.Point(439, 35)
        Me.Times1.MaxLength = 10
        Me.Times1.Name = "Times1"
        Me.Times1.Size = New System.Drawing.Size(117, 23)
        Me.Times1.TabIndex = 5
        '
        'Hours1
        '
        Me.Hours1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Hours1.Location = New System.Drawing.Point(439, 77)
        Me.Hours1.MaxLength = 10
        Me.Hours1.Name = "Hours1"
        Me.Hours1.Size = New System.Drawing.Size(117, 23)
        Me.Hours1.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Location = New System.Drawing.Point(257, 60)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(117, 14)
        Me.Label3.TabIndex = 45
        Me.Label3.Text = "Working Hours"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Location = New System.Drawing.Point(257, 18)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(117, 14)
        Me.Label2.TabIndex = 44
        Me.Label2.Text = "Working Minutes"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Times
        '
        Me.Times.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Times.Location = New System.Drawing.Point(257, 35)
        Me.Times.MaxLength = 10
        Me.Times.Name = "Times"
        Me.Times.Size = New System.Drawing.Size(117, 23)
        Me.Times.TabIndex = 3
        '
        'Hour2
        '
        Me.Hour2.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.Hour2.CalendarForeColor = System.Drawing.Color.Navy
        Me.Hour2.CustomFormat = ""
        Me.Hour2.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.Hour2.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.Hour2.Location = New System.Drawing.Point(85, 47)
        Me.Hour2.Name = "Hour2"
        Me.Hour2.ShowUpDown = True
        Me.Hour2.Size = New System.Drawing.Size(106, 23)
        Me.Hour2.TabIndex = 1
        '
        'Hour1
        '
        Me.Hour1.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.Hour1.CalendarForeColor = System.Drawing.Color.Navy
        Me.Hour1.CustomFormat = ""
        Me.Hour1.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.Hour1.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.Hour1.Location = New System.Drawing.Point(85, 18)
        Me.Hour1.Name = "Hour1"
        Me.Hour1.ShowUpDown = True
        Me.Hour1.Size = New System.Drawing.Size(106, 23)
        Me.Hour1.TabIndex = 0
        Me.Hour1.Value = New Date(2011, 3, 12, 17, 3, 6, 0)
        '
        'Hours
        '
        Me.Hours.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Hours.Location = New System.Drawing.Point(257, 77)
        Me.Hours.MaxLength = 10
        Me.Hours.Name = "Hours"
        Me.Hours.Size = New System.Drawing.Size(117, 23)
        Me.Hours.TabIndex = 4
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Navy
        Me.Label8.Location = New System.Drawing.Point(8, 51)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(74, 14)
        Me.Label8.TabIndex = 37
        Me.Label8.Text = "Time Out : "
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Navy
        Me.Label7.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label7.Location = New System.Drawing.Point(8, 22)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(64, 14)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "Time In : "
        '
        'Note
        '
        Me.Note.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note.FormattingEnabled = True
        Me.Note.Location = New System.Drawing.Point(85, 105)
        Me.Note.MaxLength = 255
        Me.Note.Name = "Note"
        Me.Note.Size = New System.Drawing.Size(648, 24)
        Me.Note.Sorted = True
        Me.Note.TabIndex = 9
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.Navy
        Me.Label24.Location = New System.Drawing.Point(8, 109)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(80, 14)
        Me.Label24.TabIndex = 12
        Me.Label24.Text = "The Notes : "
        '
        'PopMnu
        '
        Me.PopMnu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditCustomer, Me.ToolStripMenuItem2, Me.MoveCustomer})
        Me.PopMnu.Name = "ContextMenuStrip1"
        Me.PopMnu.Size = New System.Drawing.Size(175, 54)
        '
        'EditCustomer
        '
        Me.EditCustomer.Image = CType(resources.GetObject("EditCustomer.Image"), System.Drawing.Image)
        Me.EditCustomer.Name = "EditCustomer"
        Me.EditCustomer.Size = New System.Drawing.Size(174, 22)
        Me.EditCustomer.Text = "&Employee Card"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(171, 6)
        '
        'MoveCustomer
        '
        Me.MoveCustomer.Image = CType(resources.GetObject("MoveCustomer.Image"), System.Drawing.Image)
        Me.MoveCustomer.Name = "MoveCustomer"
        Me.MoveCustomer.Size = New System.Drawing.Size(174, 22)
        Me.MoveCustomer.Text = "&Individual Account"
        '
        'FrmENE3
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(770, 279)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CmdExit)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.CmdNew)
        Me.Controls.Add(Me.CmdSave)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(786, 387)
        Me.Name = "FrmENE3"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Daily Working Card ..."
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.PopMnu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CmdExit As System.Windows.Forms.Button
    Friend WithEvents CmdSave As System.Windows.Forms.Button
    Friend WithEvents CmdNew As System.Windows.Forms.Button
    Friend WithEvents SDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Note As System.Windows.Forms.ComboBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents PopMnu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Audit As System.Windows.Forms.CheckBox
    Friend WithEvents Customer As System.Windows.Forms.TextBox
    Friend WithEvents Hours As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CCode As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents EditCustomer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MoveCustomer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Hour1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Phone2 As System.Windows.Forms.Label
    Friend WithEvents Mos As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Times2 As System.Windows.Forms.TextBox
    Friend WithEvents Hours2 As System.Windows.Forms.TextBox
    Friend WithEvents Times1 As System.Windows.Forms.TextBox
    Friend WithEvents Hours1 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Times As System.Windows.Forms.TextBox
    Friend WithEvents Hour2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Shift As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
End Class
