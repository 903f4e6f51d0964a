Partial Class FrmCNA1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmCNA1))
        Me.CmdExit = New System.Windows.Forms.Button
        Me.CmdSave = New System.Windows.Forms.Button
        Me.lblColumnsToPrint = New System.Windows.Forms.Label
        Me.Users_List = New System.Windows.Forms.ListBox
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.txtUsers_ACC_T_VAT = New System.Windows.Forms.TextBox
        Me.Label67 = New System.Windows.Forms.Label
        Me.txtUsers_ACC_T_Num3 = New System.Windows.Forms.TextBox
        Me.Check21 = New System.Windows.Forms.CheckBox
        Me.Label65 = New System.Windows.Forms.Label
        Me.Check22 = New System.Windows.Forms.CheckBox
        Me.txtUsers_ACC_T_InvDigit = New System.Windows.Forms.TextBox
        Me.txtUsers_ACC_T_Year = New System.Windows.Forms.TextBox
        Me.Label64 = New System.Windows.Forms.Label
        Me.Money1 = New System.Windows.Forms.ComboBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.Check37 = New System.Windows.Forms.CheckBox
        Me.Check33 = New System.Windows.Forms.CheckBox
        Me.Kind = New System.Windows.Forms.ComboBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.Check36 = New System.Windows.Forms.CheckBox
        Me.Check2 = New System.Windows.Forms.CheckBox
        Me.Check4 = New System.Windows.Forms.CheckBox
        Me.Check23 = New System.Windows.Forms.CheckBox
        Me.Check12 = New System.Windows.Forms.CheckBox
        Me.Digits = New System.Windows.Forms.ComboBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.PurPrice = New System.Windows.Forms.ComboBox
        Me.SalePrice = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Stock = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.SGroup = New System.Windows.Forms.ComboBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Check24 = New System.Windows.Forms.CheckBox
        Me.Check10 = New System.Windows.Forms.CheckBox
        Me.Check3 = New System.Windows.Forms.CheckBox
        Me.Check1 = New System.Windows.Forms.CheckBox
        Me.Check0 = New System.Windows.Forms.CheckBox
        Me.Money = New System.Windows.Forms.ComboBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.Check93 = New System.Windows.Forms.CheckBox
        Me.Check27 = New System.Windows.Forms.CheckBox
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.Check94 = New System.Windows.Forms.CheckBox
        Me.Check87 = New System.Windows.Forms.CheckBox
        Me.Check95 = New System.Windows.Forms.CheckBox
        Me.Check99 = New System.Windows.Forms.CheckBox
        Me.Check18 = New System.Windows.Forms.CheckBox
        Me.Check19 = New System.Windows.Forms.CheckBox
        Me.Check15 = New System.Windows.Forms.CheckBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Check16 = New System.Windows.Forms.CheckBox
        Me.Check17 = New System.Windows.Forms.CheckBox
        Me.Check20 = New System.Windows.Forms.CheckBox
        Me.Check8 = New System.Windows.Forms.CheckBox
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.Text04 = New System.Windows.Forms.TextBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.CmdEdit1 = New System.Windows.Forms.Button
        Me.Check31 = New System.Windows.Forms.CheckBox
        Me.Check30 = New System.Windows.Forms.CheckBox
        Me.CmdEdit = New System.Windows.Forms.Button
        Me.SDataBase = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Check14 = New System.Windows.Forms.CheckBox
        Me.Check13 = New System.Windows.Forms.CheckBox
        Me.Check9 = New System.Windows.Forms.CheckBox
        Me.Check34 = New System.Windows.Forms.CheckBox
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.Name15 = New System.Windows.Forms.Label
        Me.Code15 = New System.Windows.Forms.TextBox
        Me.Label66 = New System.Windows.Forms.Label
        Me.Text06 = New System.Windows.Forms.Label
        Me.Text05 = New System.Windows.Forms.TextBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.Name12 = New System.Windows.Forms.Label
        Me.Code12 = New System.Windows.Forms.TextBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.Name10 = New System.Windows.Forms.Label
        Me.Code10 = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.Name9 = New System.Windows.Forms.Label
        Me.Code9 = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.Name8 = New System.Windows.Forms.Label
        Me.Code8 = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.Name7 = New System.Windows.Forms.Label
        Me.Code7 = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.Name6 = New System.Windows.Forms.Label
        Me.Code6 = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.Name5 = New System.Windows.Forms.Label
        Me.Code5 = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.Name4 = New System.Windows.Forms.Label
        Me.Code4 = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Name11 = New System.Windows.Forms.Label
        Me.Code11 = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Name13 = New System.Windows.Forms.Label
        Me.Code13 = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Name2 = New System.Windows.Forms.Label
        Me.Code2 = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Name3 = New System.Windows.Forms.Label
        Me.Name14 = New System.Windows.Forms.Label
        Me.Name1 = New System.Windows.Forms.Label
        Me.Code3 = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Code14 = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Code1 = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.Label59 = New System.Windows.Forms.Label
        Me.Option2 = New System.Windows.Forms.RadioButton
        Me.Option1 = New System.Windows.Forms.RadioButton
        Me.Label60 = New System.Windows.Forms.Label
        Me.txtUsers_ACC_T_ToEmail = New System.Windows.Forms.TextBox
        Me.Label61 = New System.Windows.Forms.Label
        Me.txtUsers_ACC_T_FromPassword = New System.Windows.Forms.TextBox
        Me.Label62 = New System.Windows.Forms.Label
        Me.txtUsers_ACC_T_FromEmail = New System.Windows.Forms.TextBox
        Me.Label63 = New System.Windows.Forms.Label
        Me.Title3 = New System.Windows.Forms.TextBox
        Me.Title2 = New System.Windows.Forms.TextBox
        Me.Title1 = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Check29 = New System.Windows.Forms.CheckBox
        Me.Check28 = New System.Windows.Forms.CheckBox
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.WeekEnd = New System.Windows.Forms.ComboBox
        Me.Label38 = New System.Windows.Forms.Label
        Me.Text16 = New System.Windows.Forms.ComboBox
        Me.Text20 = New System.Windows.Forms.Label
        Me.Text19 = New System.Windows.Forms.TextBox
        Me.Label40 = New System.Windows.Forms.Label
        Me.Text18 = New System.Windows.Forms.Label
        Me.Text17 = New System.Windows.Forms.TextBox
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.Text15 = New System.Windows.Forms.TextBox
        Me.Text14 = New System.Windows.Forms.TextBox
        Me.Label34 = New System.Windows.Forms.Label
        Me.Text13 = New System.Windows.Forms.TextBox
        Me.Text12 = New System.Windows.Forms.TextBox
        Me.Label33 = New System.Windows.Forms.Label
        Me.Text11 = New System.Windows.Forms.TextBox
        Me.Text10 = New System.Windows.Forms.TextBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.Text09 = New System.Windows.Forms.TextBox
        Me.Text08 = New System.Windows.Forms.TextBox
        Me.Label31 = New System.Windows.Forms.Label
        Me.Text07 = New System.Windows.Forms.ComboBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.TabPage7 = New System.Windows.Forms.TabPage
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.ACC_T_Note6 = New System.Windows.Forms.CheckBox
        Me.ACC_T_Num6 = New System.Windows.Forms.CheckBox
        Me.ACC_T_NumDoc6 = New System.Windows.Forms.TextBox
        Me.Check5 = New System.Windows.Forms.CheckBox
        Me.ACC_T_Amount6 = New System.Windows.Forms.TextBox
        Me.Label47 = New System.Windows.Forms.Label
        Me.Label48 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.ACC_T_Note5 = New System.Windows.Forms.CheckBox
        Me.ACC_T_Num5 = New System.Windows.Forms.CheckBox
        Me.Check7 = New System.Windows.Forms.CheckBox
        Me.ACC_T_Amount5 = New System.Windows.Forms.TextBox
        Me.Label46 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.ACC_T_Num1 = New System.Windows.Forms.CheckBox
        Me.Label41 = New System.Windows.Forms.Label
        Me.ACC_T_Note2 = New System.Windows.Forms.TextBox
        Me.Check26 = New System.Windows.Forms.CheckBox
        Me.Label42 = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.ACC_T_NumDoc2 = New System.Windows.Forms.TextBox
        Me.ACC_T_Note3 = New System.Windows.Forms.TextBox
        Me.ACC_T_NumDoc3 = New System.Windows.Forms.TextBox
        Me.Label44 = New System.Windows.Forms.Label
        Me.ACC_T_Note4 = New System.Windows.Forms.TextBox
        Me.ACC_T_NumDoc4 = New System.Windows.Forms.TextBox
        Me.ACC_T_Amount1 = New System.Windows.Forms.TextBox
        Me.Label45 = New System.Windows.Forms.Label
        Me.TabPage8 = New System.Windows.Forms.TabPage
        Me.ACC_T_Users_Footer4 = New System.Windows.Forms.TextBox
        Me.ACC_T_Users_Footer3 = New System.Windows.Forms.TextBox
        Me.ACC_T_Users_Footer2 = New System.Windows.Forms.TextBox
        Me.ACC_T_Users_Footer1 = New System.Windows.Forms.TextBox
        Me.ACC_T_Users_Footer0 = New System.Windows.Forms.TextBox
        Me.Label50 = New System.Windows.Forms.Label
        Me.Text01 = New System.Windows.Forms.ComboBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.ACC_T_Users_Header4 = New System.Windows.Forms.TextBox
        Me.ACC_T_Users_Header3 = New System.Windows.Forms.TextBox
        Me.ACC_T_Users_Header2 = New System.Windows.Forms.TextBox
        Me.ACC_T_Users_Header1 = New System.Windows.Forms.TextBox
        Me.ACC_T_Users_Header0 = New System.Windows.Forms.TextBox
        Me.Label49 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.Check6 = New System.Windows.Forms.CheckBox
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.SuspendLayout()
        '
        'CmdExit
        '
        Me.CmdExit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdExit.Image = CType(resources.GetObject("CmdExit.Image"), System.Drawing.Image)
        Me.CmdExit.Location = New System.Drawing.Point(12, 538)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.Size = New System.Drawing.Size(104, 28)
        Me.CmdExit.TabIndex = 3
        Me.CmdExit.Text = "إغلاق"
        Me.CmdExit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdExit.UseVisualStyleBackColor = True
        '
        'CmdSave
        '
        Me.CmdSave.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdSave.Image = CType(resources.GetObject("CmdSave.Image"), System.Drawing.Image)
        Me.CmdSave.Location = New System.Drawing.Point(709, 538)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(104, 28)
        Me.CmdSave.TabIndex = 2
        Me.CmdSave.Text = "حفظ"
        Me.CmdSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdSave.UseVisualStyleBackColor = True
        '
        'lblColumnsToPrint
        '
        Me.lblColumnsToPrint.AutoSize = True
        Me.lblColumnsToPrint.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblColumnsToPrint.ForeColor = System.Drawing.Color.Purple
        Me.lblColumnsToPrint.Location = New System.Drawing.Point(18, 9)
        Me.lblColumnsToPrint.Name = "lblColumnsToPrint"
        Me.lblColumnsToPrint.Size = New System.Drawing.Size(134, 16)
        Me.lblColumnsToPrint.TabIndex = 16
        Me.lblColumnsToPrint.Text = "قائمة المستثمرين ..."
        '
        'Users_List
        '
        Me.Users_List.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Users_List.ForeColor = System.Drawing.Color.Navy
        Me.Users_List.FormattingEnabled = True
        Me.Users_List.ItemHeight = 16
        Me.Users_List.Location = New System.Drawing.Point(15, 28)
        Me.Users_List.Name = "Users_List"
        Me.Users_List.Size = New System.Drawing.Size(215, 500)
        Me.Users_List.TabIndex = 0
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage7)
        Me.TabControl1.Controls.Add(Me.TabPage8)
        Me.TabControl1.HotTrack = True
        Me.TabControl1.Location = New System.Drawing.Point(248, 12)
        Me.TabControl1.Multiline = True
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.RightToLeftLayout = True
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.ShowToolTips = True
        Me.TabControl1.Size = New System.Drawing.Size(565, 518)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.Transparent
        Me.TabPage1.Controls.Add(Me.txtUsers_ACC_T_VAT)
        Me.TabPage1.Controls.Add(Me.Label67)
        Me.TabPage1.Controls.Add(Me.txtUsers_ACC_T_Num3)
        Me.TabPage1.Controls.Add(Me.Check21)
        Me.TabPage1.Controls.Add(Me.Label65)
        Me.TabPage1.Controls.Add(Me.Check22)
        Me.TabPage1.Controls.Add(Me.txtUsers_ACC_T_InvDigit)
        Me.TabPage1.Controls.Add(Me.txtUsers_ACC_T_Year)
        Me.TabPage1.Controls.Add(Me.Label64)
        Me.TabPage1.Controls.Add(Me.Money1)
        Me.TabPage1.Controls.Add(Me.Label18)
        Me.TabPage1.Controls.Add(Me.Check37)
        Me.TabPage1.Controls.Add(Me.Check33)
        Me.TabPage1.Controls.Add(Me.Kind)
        Me.TabPage1.Controls.Add(Me.Label26)
        Me.TabPage1.Controls.Add(Me.Check36)
        Me.TabPage1.Controls.Add(Me.Check2)
        Me.TabPage1.Controls.Add(Me.Check4)
        Me.TabPage1.Controls.Add(Me.Check23)
        Me.TabPage1.Controls.Add(Me.Check12)
        Me.TabPage1.Controls.Add(Me.Digits)
        Me.TabPage1.Controls.Add(Me.Label15)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.PurPrice)
        Me.TabPage1.Controls.Add(Me.SalePrice)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.Stock)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.SGroup)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.Check24)
        Me.TabPage1.Controls.Add(Me.Check10)
        Me.TabPage1.Controls.Add(Me.Check3)
        Me.TabPage1.Controls.Add(Me.Check1)
        Me.TabPage1.Controls.Add(Me.Check0)
        Me.TabPage1.Controls.Add(Me.Money)
        Me.TabPage1.Controls.Add(Me.Label13)
        Me.TabPage1.ForeColor = System.Drawing.Color.Purple
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(557, 492)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "العامة"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'txtUsers_ACC_T_VAT
        '
        Me.txtUsers_ACC_T_VAT.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtUsers_ACC_T_VAT.Location = New System.Drawing.Point(22, 170)
        Me.txtUsers_ACC_T_VAT.MaxLength = 9
        Me.txtUsers_ACC_T_VAT.Name = "txtUsers_ACC_T_VAT"
        Me.txtUsers_ACC_T_VAT.Size = New System.Drawing.Size(120, 23)
        Me.txtUsers_ACC_T_VAT.TabIndex = 11
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label67.ForeColor = System.Drawing.Color.Navy
        Me.Label67.Location = New System.Drawing.Point(145, 174)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(123, 14)
        Me.Label67.TabIndex = 61
        Me.Label67.Text = "ضريبة المبيعات % : "
        '
        'txtUsers_ACC_T_Num3
        '
        Me.txtUsers_ACC_T_Num3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtUsers_ACC_T_Num3.Location = New System.Drawing.Point(22, 141)
        Me.txtUsers_ACC_T_Num3.MaxLength = 9
        Me.txtUsers_ACC_T_Num3.Name = "txtUsers_ACC_T_Num3"
        Me.txtUsers_ACC_T_Num3.Size = New System.Drawing.Size(120, 23)
        Me.txtUsers_ACC_T_Num3.TabIndex = 10
        '
        'Check21
        '
        Me.Check21.AutoSize = True
        Me.Check21.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check21.ForeColor = System.Drawing.Color.Purple
        Me.Check21.Location = New System.Drawing.Point(39, 463)
        Me.Check21.Name = "Check21"
        Me.Check21.Size = New System.Drawing.Size(126, 18)
        Me.Check21.TabIndex = 25
        Me.Check21.Text = "حذف بعد المزامنة"
        Me.Check21.UseVisualStyleBackColor = True
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label65.ForeColor = System.Drawing.Color.Navy
        Me.Label65.Location = New System.Drawing.Point(145, 145)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(122, 14)
        Me.Label65.TabIndex = 59
        Me.Label65.Text = "عدد أيــام التعــديل : "
        '
        'Check22
        '
        Me.Check22.AutoSize = True
        Me.Check22.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check22.ForeColor = System.Drawing.Color.Purple
        Me.Check22.Location = New System.Drawing.Point(60, 439)
        Me.Check22.Name = "Check22"
        Me.Check22.Size = New System.Drawing.Size(105, 18)
        Me.Check22.TabIndex = 24
        Me.Check22.Text = "تقرير المبيعات"
        Me.Check22.UseVisualStyleBackColor = True
        '
        'txtUsers_ACC_T_InvDigit
        '
        Me.txtUsers_ACC_T_InvDigit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtUsers_ACC_T_InvDigit.Location = New System.Drawing.Point(308, 141)
        Me.txtUsers_ACC_T_InvDigit.MaxLength = 9
        Me.txtUsers_ACC_T_InvDigit.Name = "txtUsers_ACC_T_InvDigit"
        Me.txtUsers_ACC_T_InvDigit.Size = New System.Drawing.Size(59, 23)
        Me.txtUsers_ACC_T_InvDigit.TabIndex = 9
        '
        'txtUsers_ACC_T_Year
        '
        Me.txtUsers_ACC_T_Year.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtUsers_ACC_T_Year.Location = New System.Drawing.Point(373, 141)
        Me.txtUsers_ACC_T_Year.MaxLength = 3
        Me.txtUsers_ACC_T_Year.Name = "txtUsers_ACC_T_Year"
        Me.txtUsers_ACC_T_Year.Size = New System.Drawing.Size(55, 23)
        Me.txtUsers_ACC_T_Year.TabIndex = 8
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label64.ForeColor = System.Drawing.Color.Navy
        Me.Label64.Location = New System.Drawing.Point(431, 145)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(110, 14)
        Me.Label64.TabIndex = 57
        Me.Label64.Text = "الســـنة المــالية : "
        '
        'Money1
        '
        Me.Money1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Money1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Money1.FormattingEnabled = True
        Me.Money1.Location = New System.Drawing.Point(22, 112)
        Me.Money1.Name = "Money1"
        Me.Money1.Size = New System.Drawing.Size(120, 24)
        Me.Money1.TabIndex = 7
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.Navy
        Me.Label18.Location = New System.Drawing.Point(145, 116)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(123, 14)
        Me.Label18.TabIndex = 48
        Me.Label18.Text = "العمــلة الافتراضية : "
        '
        'Check37
        '
        Me.Check37.AutoSize = True
        Me.Check37.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check37.ForeColor = System.Drawing.Color.Purple
        Me.Check37.Location = New System.Drawing.Point(265, 271)
        Me.Check37.Name = "Check37"
        Me.Check37.Size = New System.Drawing.Size(250, 18)
        Me.Check37.TabIndex = 15
        Me.Check37.Text = "تمكين التذكير بترحيل السندات والفواتير"
        Me.Check37.UseVisualStyleBackColor = True
        '
        'Check33
        '
        Me.Check33.AutoSize = True
        Me.Check33.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check33.ForeColor = System.Drawing.Color.Purple
        Me.Check33.Location = New System.Drawing.Point(194, 463)
        Me.Check33.Name = "Check33"
        Me.Check33.Size = New System.Drawing.Size(321, 18)
        Me.Check33.TabIndex = 23
        Me.Check33.Text = "احتساب أسعار صرف العملات بحسب العملة المحلية"
        Me.Check33.UseVisualStyleBackColor = True
        '
        'Kind
        '
        Me.Kind.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Kind.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Kind.FormattingEnabled = True
        Me.Kind.Items.AddRange(New Object() {"وردية 1", "وردية 2", "وردية 3"})
        Me.Kind.Location = New System.Drawing.Point(308, 112)
        Me.Kind.Name = "Kind"
        Me.Kind.Size = New System.Drawing.Size(120, 24)
        Me.Kind.TabIndex = 3
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.ForeColor = System.Drawing.Color.Navy
        Me.Label26.Location = New System.Drawing.Point(430, 116)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(111, 14)
        Me.Label26.TabIndex = 50
        Me.Label26.Text = "وردية إفتراضــية : "
        '
        'Check36
        '
        Me.Check36.AutoSize = True
        Me.Check36.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check36.ForeColor = System.Drawing.Color.Purple
        Me.Check36.Location = New System.Drawing.Point(288, 439)
        Me.Check36.Name = "Check36"
        Me.Check36.Size = New System.Drawing.Size(227, 18)
        Me.Check36.TabIndex = 22
        Me.Check36.Text = "إظهار الحركات الخاصة في الكشوف"
        Me.Check36.UseVisualStyleBackColor = True
        '
        'Check2
        '
        Me.Check2.AutoSize = True
        Me.Check2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check2.ForeColor = System.Drawing.Color.Purple
        Me.Check2.Location = New System.Drawing.Point(253, 415)
        Me.Check2.Name = "Check2"
        Me.Check2.Size = New System.Drawing.Size(262, 18)
        Me.Check2.TabIndex = 21
        Me.Check2.Text = "إنشاء نسخة احتياطية تلقائياً بشكل يومي"
        Me.Check2.UseVisualStyleBackColor = True
        '
        'Check4
        '
        Me.Check4.AutoSize = True
        Me.Check4.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check4.ForeColor = System.Drawing.Color.Purple
        Me.Check4.Location = New System.Drawing.Point(249, 391)
        Me.Check4.Name = "Check4"
        Me.Check4.Size = New System.Drawing.Size(266, 18)
        Me.Check4.TabIndex = 20
        Me.Check4.Text = "مطابقة الرقم الكيفي مع الرقم المتسلسل"
        Me.Check4.UseVisualStyleBackColor = True
        '
        'Check23
        '
        Me.Check23.AutoSize = True
        Me.Check23.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check23.ForeColor = System.Drawing.Color.Purple
        Me.Check23.Location = New System.Drawing.Point(332, 343)
        Me.Check23.Name = "Check23"
        Me.Check23.Size = New System.Drawing.Size(183, 18)
        Me.Check23.TabIndex = 18
        Me.Check23.Text = "تحديد نوعية الباركود (ذكي)"
        Me.Check23.UseVisualStyleBackColor = True
        '
        'Check12
        '
        Me.Check12.AutoSize = True
        Me.Check12.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check12.ForeColor = System.Drawing.Color.Purple
        Me.Check12.Location = New System.Drawing.Point(307, 295)
        Me.Check12.Name = "Check12"
        Me.Check12.Size = New System.Drawing.Size(208, 18)
        Me.Check12.TabIndex = 16
        Me.Check12.Text = "ترحيل تلقائي للسندات والفواتير"
        Me.Check12.UseVisualStyleBackColor = True
        '
        'Digits
        '
        Me.Digits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Digits.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Digits.FormattingEnabled = True
        Me.Digits.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5"})
        Me.Digits.Location = New System.Drawing.Point(308, 83)
        Me.Digits.Name = "Digits"
        Me.Digits.Size = New System.Drawing.Size(120, 24)
        Me.Digits.TabIndex = 2
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Navy
        Me.Label15.Location = New System.Drawing.Point(430, 87)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(113, 14)
        Me.Label15.TabIndex = 44
        Me.Label15.Text = "الفاصلة العشرية : "
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Location = New System.Drawing.Point(145, 87)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(124, 14)
        Me.Label2.TabIndex = 40
        Me.Label2.Text = "س.الشراء المعتمد : "
        '
        'PurPrice
        '
        Me.PurPrice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PurPrice.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.PurPrice.FormattingEnabled = True
        Me.PurPrice.Items.AddRange(New Object() {"آخر سعر", "آخر سعر شراء", "آخر سعر تكلفة", "أعلى سعر تكلفة", "وسطي التكلفة", "أدنى سعر تكلفة", "سعر تكلفة ثابت"})
        Me.PurPrice.Location = New System.Drawing.Point(22, 83)
        Me.PurPrice.Name = "PurPrice"
        Me.PurPrice.Size = New System.Drawing.Size(120, 24)
        Me.PurPrice.TabIndex = 6
        '
        'SalePrice
        '
        Me.SalePrice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SalePrice.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SalePrice.FormattingEnabled = True
        Me.SalePrice.Items.AddRange(New Object() {"مبيع طاولة", "مبيع سفري", "مبيع توصيل", "مبيع خاص 1", "مبيع خاص 2", "مبيع خاص 3", "آخر سعر", "آخر سعر مبيع", "أعلى سعر مبيع", "أدنى سعر مبيع", "وسطي سعر المبيع"})
        Me.SalePrice.Location = New System.Drawing.Point(22, 54)
        Me.SalePrice.Name = "SalePrice"
        Me.SalePrice.Size = New System.Drawing.Size(120, 24)
        Me.SalePrice.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.Location = New System.Drawing.Point(145, 58)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(125, 14)
        Me.Label4.TabIndex = 38
        Me.Label4.Text = "س.البيــــع المعتمد : "
        '
        'Stock
        '
        Me.Stock.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Stock.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Stock.FormattingEnabled = True
        Me.Stock.Location = New System.Drawing.Point(308, 54)
        Me.Stock.Name = "Stock"
        Me.Stock.Size = New System.Drawing.Size(120, 24)
        Me.Stock.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(430, 58)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 14)
        Me.Label1.TabIndex = 36
        Me.Label1.Text = "المســــــــــــتودع : "
        '
        'SGroup
        '
        Me.SGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SGroup.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SGroup.FormattingEnabled = True
        Me.SGroup.Location = New System.Drawing.Point(308, 25)
        Me.SGroup.Name = "SGroup"
        Me.SGroup.Size = New System.Drawing.Size(120, 24)
        Me.SGroup.TabIndex = 0
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Navy
        Me.Label8.Location = New System.Drawing.Point(430, 29)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(114, 14)
        Me.Label8.TabIndex = 34
        Me.Label8.Text = "المجمـــــــــــــوعة : "
        '
        'Check24
        '
        Me.Check24.AutoSize = True
        Me.Check24.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check24.ForeColor = System.Drawing.Color.Purple
        Me.Check24.Location = New System.Drawing.Point(239, 367)
        Me.Check24.Name = "Check24"
        Me.Check24.Size = New System.Drawing.Size(276, 18)
        Me.Check24.TabIndex = 19
        Me.Check24.Text = "عند إضافة فاتورة أو سند تضمين نفس القيم"
        Me.Check24.UseVisualStyleBackColor = True
        '
        'Check10
        '
        Me.Check10.AutoSize = True
        Me.Check10.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check10.ForeColor = System.Drawing.Color.Purple
        Me.Check10.Location = New System.Drawing.Point(261, 319)
        Me.Check10.Name = "Check10"
        Me.Check10.Size = New System.Drawing.Size(254, 18)
        Me.Check10.TabIndex = 17
        Me.Check10.Text = "تمكين طريقة عرض النماذج بشكل متعدد"
        Me.Check10.UseVisualStyleBackColor = True
        '
        'Check3
        '
        Me.Check3.AutoSize = True
        Me.Check3.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check3.ForeColor = System.Drawing.Color.Purple
        Me.Check3.Location = New System.Drawing.Point(245, 247)
        Me.Check3.Name = "Check3"
        Me.Check3.Size = New System.Drawing.Size(270, 18)
        Me.Check3.TabIndex = 14
        Me.Check3.Text = "تمكين التحذير عند الضغط على مفتاح إغلاق"
        Me.Check3.UseVisualStyleBackColor = True
        '
        'Check1
        '
        Me.Check1.AutoSize = True
        Me.Check1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check1.ForeColor = System.Drawing.Color.Purple
        Me.Check1.Location = New System.Drawing.Point(250, 223)
        Me.Check1.Name = "Check1"
        Me.Check1.Size = New System.Drawing.Size(265, 18)
        Me.Check1.TabIndex = 13
        Me.Check1.Text = "تمكين التحذير عند الضغط على مفتاح حذف"
        Me.Check1.UseVisualStyleBackColor = True
        '
        'Check0
        '
        Me.Check0.AutoSize = True
        Me.Check0.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check0.ForeColor = System.Drawing.Color.Purple
        Me.Check0.Location = New System.Drawing.Point(251, 199)
        Me.Check0.Name = "Check0"
        Me.Check0.Size = New System.Drawing.Size(264, 18)
        Me.Check0.TabIndex = 12
        Me.Check0.Text = "تمكين التحذير عند الضغط على مفتاح جديد"
        Me.Check0.UseVisualStyleBackColor = True
        '
        'Money
        '
        Me.Money.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Money.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Money.FormattingEnabled = True
        Me.Money.Location = New System.Drawing.Point(22, 25)
        Me.Money.Name = "Money"
        Me.Money.Size = New System.Drawing.Size(120, 24)
        Me.Money.TabIndex = 4
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Navy
        Me.Label13.Location = New System.Drawing.Point(145, 29)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(124, 14)
        Me.Label13.TabIndex = 19
        Me.Label13.Text = "العمـــلة المعتمــدة : "
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.Transparent
        Me.TabPage2.Controls.Add(Me.GroupBox6)
        Me.TabPage2.Controls.Add(Me.GroupBox5)
        Me.TabPage2.Controls.Add(Me.GroupBox4)
        Me.TabPage2.ForeColor = System.Drawing.Color.Purple
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(557, 492)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "الفواتير"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Check6)
        Me.GroupBox6.Controls.Add(Me.Check93)
        Me.GroupBox6.Controls.Add(Me.Check27)
        Me.GroupBox6.Location = New System.Drawing.Point(10, 374)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(538, 107)
        Me.GroupBox6.TabIndex = 2
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = " نقاط البيع النقدي "
        '
        'Check93
        '
        Me.Check93.AutoSize = True
        Me.Check93.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check93.ForeColor = System.Drawing.Color.Purple
        Me.Check93.Location = New System.Drawing.Point(261, 50)
        Me.Check93.Name = "Check93"
        Me.Check93.Size = New System.Drawing.Size(238, 18)
        Me.Check93.TabIndex = 1
        Me.Check93.Text = "رسم المستطيلات عند طباعة الفاتورة"
        Me.Check93.UseVisualStyleBackColor = True
        '
        'Check27
        '
        Me.Check27.AutoSize = True
        Me.Check27.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check27.ForeColor = System.Drawing.Color.Purple
        Me.Check27.Location = New System.Drawing.Point(259, 26)
        Me.Check27.Name = "Check27"
        Me.Check27.Size = New System.Drawing.Size(240, 18)
        Me.Check27.TabIndex = 0
        Me.Check27.Text = "طباعة إسم المادة الثاني في الفاتورة"
        Me.Check27.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Check94)
        Me.GroupBox5.Controls.Add(Me.Check87)
        Me.GroupBox5.Controls.Add(Me.Check95)
        Me.GroupBox5.Controls.Add(Me.Check99)
        Me.GroupBox5.Controls.Add(Me.Check18)
        Me.GroupBox5.Controls.Add(Me.Check19)
        Me.GroupBox5.Controls.Add(Me.Check15)
        Me.GroupBox5.Location = New System.Drawing.Point(10, 154)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(538, 214)
        Me.GroupBox5.TabIndex = 1
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = " خيارات الفواتير "
        '
        'Check94
        '
        Me.Check94.AutoSize = True
        Me.Check94.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check94.ForeColor = System.Drawing.Color.Purple
        Me.Check94.Location = New System.Drawing.Point(192, 172)
        Me.Check94.Name = "Check94"
        Me.Check94.Size = New System.Drawing.Size(307, 18)
        Me.Check94.TabIndex = 6
        Me.Check94.Text = "السماح للمستخدم بتجاوز الكمية الحالية عند البيع"
        Me.Check94.UseVisualStyleBackColor = True
        '
        'Check87
        '
        Me.Check87.AutoSize = True
        Me.Check87.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check87.ForeColor = System.Drawing.Color.Purple
        Me.Check87.Location = New System.Drawing.Point(192, 148)
        Me.Check87.Name = "Check87"
        Me.Check87.Size = New System.Drawing.Size(307, 18)
        Me.Check87.TabIndex = 5
        Me.Check87.Text = "إعفاء مذكرات الإدخال والإخراج من القيمة المضافة"
        Me.Check87.UseVisualStyleBackColor = True
        '
        'Check95
        '
        Me.Check95.AutoSize = True
        Me.Check95.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check95.ForeColor = System.Drawing.Color.Purple
        Me.Check95.Location = New System.Drawing.Point(266, 124)
        Me.Check95.Name = "Check95"
        Me.Check95.Size = New System.Drawing.Size(233, 18)
        Me.Check95.TabIndex = 4
        Me.Check95.Text = "السعر يتضمن ضريبة القيمة المضافة"
        Me.Check95.UseVisualStyleBackColor = True
        '
        'Check99
        '
        Me.Check99.AutoSize = True
        Me.Check99.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check99.ForeColor = System.Drawing.Color.Purple
        Me.Check99.Location = New System.Drawing.Point(179, 100)
        Me.Check99.Name = "Check99"
        Me.Check99.Size = New System.Drawing.Size(320, 18)
        Me.Check99.TabIndex = 3
        Me.Check99.Text = "ترحيل المصاريف إلى الحساب في فواتير المشتريات"
        Me.Check99.UseVisualStyleBackColor = True
        '
        'Check18
        '
        Me.Check18.AutoSize = True
        Me.Check18.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check18.ForeColor = System.Drawing.Color.Purple
        Me.Check18.Location = New System.Drawing.Point(280, 76)
        Me.Check18.Name = "Check18"
        Me.Check18.Size = New System.Drawing.Size(219, 18)
        Me.Check18.TabIndex = 2
        Me.Check18.Text = "التحذير في حال نقص كمية المادة"
        Me.Check18.UseVisualStyleBackColor = True
        '
        'Check19
        '
        Me.Check19.AutoSize = True
        Me.Check19.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check19.ForeColor = System.Drawing.Color.Purple
        Me.Check19.Location = New System.Drawing.Point(302, 52)
        Me.Check19.Name = "Check19"
        Me.Check19.Size = New System.Drawing.Size(197, 18)
        Me.Check19.TabIndex = 1
        Me.Check19.Text = "تمكين ميزة الهدايا في الفواتير"
        Me.Check19.UseVisualStyleBackColor = True
        '
        'Check15
        '
        Me.Check15.AutoSize = True
        Me.Check15.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check15.ForeColor = System.Drawing.Color.Purple
        Me.Check15.Location = New System.Drawing.Point(268, 28)
        Me.Check15.Name = "Check15"
        Me.Check15.Size = New System.Drawing.Size(231, 18)
        Me.Check15.TabIndex = 0
        Me.Check15.Text = "تمكين التذكير بالفاتورة غير المسددة"
        Me.Check15.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Check16)
        Me.GroupBox4.Controls.Add(Me.Check17)
        Me.GroupBox4.Controls.Add(Me.Check20)
        Me.GroupBox4.Controls.Add(Me.Check8)
        Me.GroupBox4.Location = New System.Drawing.Point(10, 6)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(538, 142)
        Me.GroupBox4.TabIndex = 0
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = " حقول الفواتير "
        '
        'Check16
        '
        Me.Check16.AutoSize = True
        Me.Check16.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check16.ForeColor = System.Drawing.Color.Purple
        Me.Check16.Location = New System.Drawing.Point(349, 99)
        Me.Check16.Name = "Check16"
        Me.Check16.Size = New System.Drawing.Size(150, 18)
        Me.Check16.TabIndex = 3
        Me.Check16.Text = "إظهار حقل الملاحظات"
        Me.Check16.UseVisualStyleBackColor = True
        '
        'Check17
        '
        Me.Check17.AutoSize = True
        Me.Check17.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check17.ForeColor = System.Drawing.Color.Purple
        Me.Check17.Location = New System.Drawing.Point(283, 75)
        Me.Check17.Name = "Check17"
        Me.Check17.Size = New System.Drawing.Size(216, 18)
        Me.Check17.TabIndex = 2
        Me.Check17.Text = "إظهار حقل ضريبة القيمة المضافة"
        Me.Check17.UseVisualStyleBackColor = True
        '
        'Check20
        '
        Me.Check20.AutoSize = True
        Me.Check20.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check20.ForeColor = System.Drawing.Color.Purple
        Me.Check20.Location = New System.Drawing.Point(368, 51)
        Me.Check20.Name = "Check20"
        Me.Check20.Size = New System.Drawing.Size(131, 18)
        Me.Check20.TabIndex = 1
        Me.Check20.Text = "إظهار حقل الحسم"
        Me.Check20.UseVisualStyleBackColor = True
        '
        'Check8
        '
        Me.Check8.AutoSize = True
        Me.Check8.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check8.ForeColor = System.Drawing.Color.Purple
        Me.Check8.Location = New System.Drawing.Point(364, 27)
        Me.Check8.Name = "Check8"
        Me.Check8.Size = New System.Drawing.Size(135, 18)
        Me.Check8.TabIndex = 0
        Me.Check8.Text = "إظهار حقل الباركود"
        Me.Check8.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.Transparent
        Me.TabPage3.Controls.Add(Me.Text04)
        Me.TabPage3.Controls.Add(Me.Label24)
        Me.TabPage3.Controls.Add(Me.CmdEdit1)
        Me.TabPage3.Controls.Add(Me.Check31)
        Me.TabPage3.Controls.Add(Me.Check30)
        Me.TabPage3.Controls.Add(Me.CmdEdit)
        Me.TabPage3.Controls.Add(Me.SDataBase)
        Me.TabPage3.Controls.Add(Me.Label3)
        Me.TabPage3.Controls.Add(Me.Check14)
        Me.TabPage3.Controls.Add(Me.Check13)
        Me.TabPage3.Controls.Add(Me.Check9)
        Me.TabPage3.Controls.Add(Me.Check34)
        Me.TabPage3.ForeColor = System.Drawing.Color.Purple
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TabPage3.Size = New System.Drawing.Size(557, 492)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "المواد والسندات"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Text04
        '
        Me.Text04.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text04.Location = New System.Drawing.Point(23, 302)
        Me.Text04.MaxLength = 255
        Me.Text04.Name = "Text04"
        Me.Text04.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text04.Size = New System.Drawing.Size(511, 23)
        Me.Text04.TabIndex = 7
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.Navy
        Me.Label24.Location = New System.Drawing.Point(448, 280)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(89, 16)
        Me.Label24.TabIndex = 58
        Me.Label24.Text = "مجلد الصور : "
        '
        'CmdEdit1
        '
        Me.CmdEdit1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.CmdEdit1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdEdit1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdEdit1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdEdit1.Image = CType(resources.GetObject("CmdEdit1.Image"), System.Drawing.Image)
        Me.CmdEdit1.Location = New System.Drawing.Point(23, 346)
        Me.CmdEdit1.Name = "CmdEdit1"
        Me.CmdEdit1.Size = New System.Drawing.Size(95, 27)
        Me.CmdEdit1.TabIndex = 8
        Me.CmdEdit1.Text = "استعراض"
        Me.CmdEdit1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdEdit1.UseVisualStyleBackColor = True
        '
        'Check31
        '
        Me.Check31.AutoSize = True
        Me.Check31.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check31.ForeColor = System.Drawing.Color.Purple
        Me.Check31.Location = New System.Drawing.Point(258, 227)
        Me.Check31.Name = "Check31"
        Me.Check31.Size = New System.Drawing.Size(257, 18)
        Me.Check31.TabIndex = 6
        Me.Check31.Text = "إظهار حقل التاريخ الإضافي في السندات"
        Me.Check31.UseVisualStyleBackColor = True
        '
        'Check30
        '
        Me.Check30.AutoSize = True
        Me.Check30.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check30.ForeColor = System.Drawing.Color.Purple
        Me.Check30.Location = New System.Drawing.Point(252, 203)
        Me.Check30.Name = "Check30"
        Me.Check30.Size = New System.Drawing.Size(263, 18)
        Me.Check30.TabIndex = 5
        Me.Check30.Text = "إظهار حقل إسم ورمز الزبون في السندات"
        Me.Check30.UseVisualStyleBackColor = True
        '
        'CmdEdit
        '
        Me.CmdEdit.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.CmdEdit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdEdit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdEdit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdEdit.Image = CType(resources.GetObject("CmdEdit.Image"), System.Drawing.Image)
        Me.CmdEdit.Location = New System.Drawing.Point(23, 426)
        Me.CmdEdit.Name = "CmdEdit"
        Me.CmdEdit.Size = New System.Drawing.Size(95, 27)
        Me.CmdEdit.TabIndex = 10
        Me.CmdEdit.Text = "استعراض"
        Me.CmdEdit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdEdit.UseVisualStyleBackColor = True
        '
        'SDataBase
        '
        Me.SDataBase.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SDataBase.Location = New System.Drawing.Point(23, 382)
        Me.SDataBase.MaxLength = 255
        Me.SDataBase.Name = "SDataBase"
        Me.SDataBase.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SDataBase.Size = New System.Drawing.Size(511, 23)
        Me.SDataBase.TabIndex = 9
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Location = New System.Drawing.Point(366, 360)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(171, 16)
        Me.Label3.TabIndex = 55
        Me.Label3.Text = "ملف قاعدة البيانات السابقة"
        '
        'Check14
        '
        Me.Check14.AutoSize = True
        Me.Check14.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check14.ForeColor = System.Drawing.Color.Purple
        Me.Check14.Location = New System.Drawing.Point(277, 179)
        Me.Check14.Name = "Check14"
        Me.Check14.Size = New System.Drawing.Size(238, 18)
        Me.Check14.TabIndex = 4
        Me.Check14.Text = "إظهار حقل رقم الفاتورة في السندات"
        Me.Check14.UseVisualStyleBackColor = True
        '
        'Check13
        '
        Me.Check13.AutoSize = True
        Me.Check13.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check13.ForeColor = System.Drawing.Color.Purple
        Me.Check13.Location = New System.Drawing.Point(248, 155)
        Me.Check13.Name = "Check13"
        Me.Check13.Size = New System.Drawing.Size(267, 18)
        Me.Check13.TabIndex = 3
        Me.Check13.Text = "تمكين ميزة تعدد العملات في السند الواحد"
        Me.Check13.UseVisualStyleBackColor = True
        '
        'Check9
        '
        Me.Check9.AutoSize = True
        Me.Check9.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check9.ForeColor = System.Drawing.Color.Purple
        Me.Check9.Location = New System.Drawing.Point(227, 53)
        Me.Check9.Name = "Check9"
        Me.Check9.Size = New System.Drawing.Size(288, 18)
        Me.Check9.TabIndex = 0
        Me.Check9.Text = "إظهار الوحدتين في قائمة المواد وحركة المادة"
        Me.Check9.UseVisualStyleBackColor = True
        '
        'Check34
        '
        Me.Check34.AutoSize = True
        Me.Check34.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check34.ForeColor = System.Drawing.Color.Purple
        Me.Check34.Location = New System.Drawing.Point(219, 77)
        Me.Check34.Name = "Check34"
        Me.Check34.Size = New System.Drawing.Size(296, 18)
        Me.Check34.TabIndex = 2
        Me.Check34.Text = "إظهار الفواتير الخاصة في الحركة اليومية للمواد"
        Me.Check34.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.Transparent
        Me.TabPage4.Controls.Add(Me.Name15)
        Me.TabPage4.Controls.Add(Me.Code15)
        Me.TabPage4.Controls.Add(Me.Label66)
        Me.TabPage4.Controls.Add(Me.Text06)
        Me.TabPage4.Controls.Add(Me.Text05)
        Me.TabPage4.Controls.Add(Me.Label30)
        Me.TabPage4.Controls.Add(Me.Name12)
        Me.TabPage4.Controls.Add(Me.Code12)
        Me.TabPage4.Controls.Add(Me.Label29)
        Me.TabPage4.Controls.Add(Me.Name10)
        Me.TabPage4.Controls.Add(Me.Code10)
        Me.TabPage4.Controls.Add(Me.Label27)
        Me.TabPage4.Controls.Add(Me.Name9)
        Me.TabPage4.Controls.Add(Me.Code9)
        Me.TabPage4.Controls.Add(Me.Label25)
        Me.TabPage4.Controls.Add(Me.Name8)
        Me.TabPage4.Controls.Add(Me.Code8)
        Me.TabPage4.Controls.Add(Me.Label23)
        Me.TabPage4.Controls.Add(Me.Name7)
        Me.TabPage4.Controls.Add(Me.Code7)
        Me.TabPage4.Controls.Add(Me.Label21)
        Me.TabPage4.Controls.Add(Me.Name6)
        Me.TabPage4.Controls.Add(Me.Code6)
        Me.TabPage4.Controls.Add(Me.Label19)
        Me.TabPage4.Controls.Add(Me.Name5)
        Me.TabPage4.Controls.Add(Me.Code5)
        Me.TabPage4.Controls.Add(Me.Label17)
        Me.TabPage4.Controls.Add(Me.Name4)
        Me.TabPage4.Controls.Add(Me.Code4)
        Me.TabPage4.Controls.Add(Me.Label16)
        Me.TabPage4.Controls.Add(Me.Name11)
        Me.TabPage4.Controls.Add(Me.Code11)
        Me.TabPage4.Controls.Add(Me.Label7)
        Me.TabPage4.Controls.Add(Me.Name13)
        Me.TabPage4.Controls.Add(Me.Code13)
        Me.TabPage4.Controls.Add(Me.Label6)
        Me.TabPage4.Controls.Add(Me.Name2)
        Me.TabPage4.Controls.Add(Me.Code2)
        Me.TabPage4.Controls.Add(Me.Label14)
        Me.TabPage4.Controls.Add(Me.Name3)
        Me.TabPage4.Controls.Add(Me.Name14)
        Me.TabPage4.Controls.Add(Me.Name1)
        Me.TabPage4.Controls.Add(Me.Code3)
        Me.TabPage4.Controls.Add(Me.Label11)
        Me.TabPage4.Controls.Add(Me.Code14)
        Me.TabPage4.Controls.Add(Me.Label10)
        Me.TabPage4.Controls.Add(Me.Code1)
        Me.TabPage4.Controls.Add(Me.Label9)
        Me.TabPage4.ForeColor = System.Drawing.Color.Purple
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(557, 492)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "ثوابت الحسابات"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'Name15
        '
        Me.Name15.BackColor = System.Drawing.SystemColors.Window
        Me.Name15.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Name15.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name15.Location = New System.Drawing.Point(12, 460)
        Me.Name15.Name = "Name15"
        Me.Name15.Size = New System.Drawing.Size(272, 17)
        Me.Name15.TabIndex = 91
        Me.Name15.Text = "إسم الحساب"
        Me.Name15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Code15
        '
        Me.Code15.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code15.Location = New System.Drawing.Point(296, 456)
        Me.Code15.MaxLength = 9
        Me.Code15.Name = "Code15"
        Me.Code15.Size = New System.Drawing.Size(105, 23)
        Me.Code15.TabIndex = 15
        '
        'Label66
        '
        Me.Label66.AutoSize = True
        Me.Label66.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label66.ForeColor = System.Drawing.Color.Navy
        Me.Label66.Location = New System.Drawing.Point(404, 460)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(138, 14)
        Me.Label66.TabIndex = 90
        Me.Label66.Text = "حـ / مصـــاريف عامــة : "
        '
        'Text06
        '
        Me.Text06.BackColor = System.Drawing.SystemColors.Window
        Me.Text06.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Text06.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text06.Location = New System.Drawing.Point(12, 431)
        Me.Text06.Name = "Text06"
        Me.Text06.Size = New System.Drawing.Size(272, 17)
        Me.Text06.TabIndex = 85
        Me.Text06.Text = "إسم الحساب"
        Me.Text06.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Text05
        '
        Me.Text05.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text05.Location = New System.Drawing.Point(296, 427)
        Me.Text05.MaxLength = 9
        Me.Text05.Name = "Text05"
        Me.Text05.Size = New System.Drawing.Size(105, 23)
        Me.Text05.TabIndex = 14
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.ForeColor = System.Drawing.Color.Navy
        Me.Label30.Location = New System.Drawing.Point(404, 431)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(137, 14)
        Me.Label30.TabIndex = 84
        Me.Label30.Text = "حـ / المصـــــــــــــــرف : "
        '
        'Name12
        '
        Me.Name12.BackColor = System.Drawing.SystemColors.Window
        Me.Name12.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Name12.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name12.Location = New System.Drawing.Point(12, 402)
        Me.Name12.Name = "Name12"
        Me.Name12.Size = New System.Drawing.Size(272, 17)
        Me.Name12.TabIndex = 82
        Me.Name12.Text = "إسم الحساب"
        Me.Name12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Code12
        '
        Me.Code12.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code12.Location = New System.Drawing.Point(296, 398)
        Me.Code12.MaxLength = 9
        Me.Code12.Name = "Code12"
        Me.Code12.Size = New System.Drawing.Size(105, 23)
        Me.Code12.TabIndex = 13
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.ForeColor = System.Drawing.Color.Navy
        Me.Label29.Location = New System.Drawing.Point(404, 402)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(138, 14)
        Me.Label29.TabIndex = 81
        Me.Label29.Text = "حـ / ضريبة المبيعــات : "
        '
        'Name10
        '
        Me.Name10.BackColor = System.Drawing.SystemColors.Window
        Me.Name10.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Name10.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name10.Location = New System.Drawing.Point(12, 373)
        Me.Name10.Name = "Name10"
        Me.Name10.Size = New System.Drawing.Size(272, 17)
        Me.Name10.TabIndex = 79
        Me.Name10.Text = "إسم الحساب"
        Me.Name10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Code10
        '
        Me.Code10.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code10.Location = New System.Drawing.Point(296, 369)
        Me.Code10.MaxLength = 9
        Me.Code10.Name = "Code10"
        Me.Code10.Size = New System.Drawing.Size(105, 23)
        Me.Code10.TabIndex = 12
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.ForeColor = System.Drawing.Color.Navy
        Me.Label27.Location = New System.Drawing.Point(404, 373)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(139, 14)
        Me.Label27.TabIndex = 78
        Me.Label27.Text = "حـ / إخـــــراج المـــواد : "
        '
        'Name9
        '
        Me.Name9.BackColor = System.Drawing.SystemColors.Window
        Me.Name9.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Name9.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name9.Location = New System.Drawing.Point(12, 344)
        Me.Name9.Name = "Name9"
        Me.Name9.Size = New System.Drawing.Size(272, 17)
        Me.Name9.TabIndex = 76
        Me.Name9.Text = "إسم الحساب"
        Me.Name9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Code9
        '
        Me.Code9.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code9.Location = New System.Drawing.Point(296, 340)
        Me.Code9.MaxLength = 9
        Me.Code9.Name = "Code9"
        Me.Code9.Size = New System.Drawing.Size(105, 23)
        Me.Code9.TabIndex = 11
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.ForeColor = System.Drawing.Color.Navy
        Me.Label25.Location = New System.Drawing.Point(404, 344)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(138, 14)
        Me.Label25.TabIndex = 75
        Me.Label25.Text = "حـ / إدخــــال المـــواد : "
        '
        'Name8
        '
        Me.Name8.BackColor = System.Drawing.SystemColors.Window
        Me.Name8.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Name8.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name8.Location = New System.Drawing.Point(12, 315)
        Me.Name8.Name = "Name8"
        Me.Name8.Size = New System.Drawing.Size(272, 17)
        Me.Name8.TabIndex = 73
        Me.Name8.Text = "إسم الحساب"
        Me.Name8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Code8
        '
        Me.Code8.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code8.Location = New System.Drawing.Point(296, 311)
        Me.Code8.MaxLength = 9
        Me.Code8.Name = "Code8"
        Me.Code8.Size = New System.Drawing.Size(105, 23)
        Me.Code8.TabIndex = 10
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.Navy
        Me.Label23.Location = New System.Drawing.Point(404, 315)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(139, 14)
        Me.Label23.TabIndex = 72
        Me.Label23.Text = "حـ / مر. المبيعــــــــات : "
        '
        'Name7
        '
        Me.Name7.BackColor = System.Drawing.SystemColors.Window
        Me.Name7.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Name7.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name7.Location = New System.Drawing.Point(12, 286)
        Me.Name7.Name = "Name7"
        Me.Name7.Size = New System.Drawing.Size(272, 17)
        Me.Name7.TabIndex = 70
        Me.Name7.Text = "إسم الحساب"
        Me.Name7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Code7
        '
        Me.Code7.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code7.Location = New System.Drawing.Point(296, 282)
        Me.Code7.MaxLength = 9
        Me.Code7.Name = "Code7"
        Me.Code7.Size = New System.Drawing.Size(105, 23)
        Me.Code7.TabIndex = 9
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.Navy
        Me.Label21.Location = New System.Drawing.Point(404, 286)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(139, 14)
        Me.Label21.TabIndex = 69
        Me.Label21.Text = "حـ / المبيعـــــــــــــــات : "
        '
        'Name6
        '
        Me.Name6.BackColor = System.Drawing.SystemColors.Window
        Me.Name6.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Name6.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name6.Location = New System.Drawing.Point(12, 257)
        Me.Name6.Name = "Name6"
        Me.Name6.Size = New System.Drawing.Size(272, 17)
        Me.Name6.TabIndex = 67
        Me.Name6.Text = "إسم الحساب"
        Me.Name6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Code6
        '
        Me.Code6.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code6.Location = New System.Drawing.Point(296, 253)
        Me.Code6.MaxLength = 9
        Me.Code6.Name = "Code6"
        Me.Code6.Size = New System.Drawing.Size(105, 23)
        Me.Code6.TabIndex = 8
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Navy
        Me.Label19.Location = New System.Drawing.Point(404, 257)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(138, 14)
        Me.Label19.TabIndex = 66
        Me.Label19.Text = "حـ / مر.المشـــــتريات : "
        '
        'Name5
        '
        Me.Name5.BackColor = System.Drawing.SystemColors.Window
        Me.Name5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Name5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name5.Location = New System.Drawing.Point(12, 228)
        Me.Name5.Name = "Name5"
        Me.Name5.Size = New System.Drawing.Size(272, 17)
        Me.Name5.TabIndex = 64
        Me.Name5.Text = "إسم الحساب"
        Me.Name5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Code5
        '
        Me.Code5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code5.Location = New System.Drawing.Point(296, 224)
        Me.Code5.MaxLength = 9
        Me.Code5.Name = "Code5"
        Me.Code5.Size = New System.Drawing.Size(105, 23)
        Me.Code5.TabIndex = 7
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Navy
        Me.Label17.Location = New System.Drawing.Point(404, 228)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(139, 14)
        Me.Label17.TabIndex = 63
        Me.Label17.Text = "حـ / المشـــــــــــتريات : "
        '
        'Name4
        '
        Me.Name4.BackColor = System.Drawing.SystemColors.Window
        Me.Name4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Name4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name4.Location = New System.Drawing.Point(12, 141)
        Me.Name4.Name = "Name4"
        Me.Name4.Size = New System.Drawing.Size(272, 17)
        Me.Name4.TabIndex = 61
        Me.Name4.Text = "إسم الحساب"
        Me.Name4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Code4
        '
        Me.Code4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code4.Location = New System.Drawing.Point(296, 137)
        Me.Code4.MaxLength = 9
        Me.Code4.Name = "Code4"
        Me.Code4.Size = New System.Drawing.Size(105, 23)
        Me.Code4.TabIndex = 4
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.Navy
        Me.Label16.Location = New System.Drawing.Point(404, 141)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(138, 14)
        Me.Label16.TabIndex = 60
        Me.Label16.Text = "حـ / حســــم الممنوح : "
        '
        'Name11
        '
        Me.Name11.BackColor = System.Drawing.SystemColors.Window
        Me.Name11.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Name11.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name11.Location = New System.Drawing.Point(12, 112)
        Me.Name11.Name = "Name11"
        Me.Name11.Size = New System.Drawing.Size(272, 17)
        Me.Name11.TabIndex = 58
        Me.Name11.Text = "إسم الحساب"
        Me.Name11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Code11
        '
        Me.Code11.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code11.Location = New System.Drawing.Point(296, 108)
        Me.Code11.MaxLength = 9
        Me.Code11.Name = "Code11"
        Me.Code11.Size = New System.Drawing.Size(105, 23)
        Me.Code11.TabIndex = 3
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Navy
        Me.Label7.Location = New System.Drawing.Point(404, 112)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(140, 14)
        Me.Label7.TabIndex = 57
        Me.Label7.Text = "حـ / الأوراق المــاليــة : "
        '
        'Name13
        '
        Me.Name13.BackColor = System.Drawing.SystemColors.Window
        Me.Name13.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Name13.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name13.Location = New System.Drawing.Point(12, 83)
        Me.Name13.Name = "Name13"
        Me.Name13.Size = New System.Drawing.Size(272, 17)
        Me.Name13.TabIndex = 55
        Me.Name13.Text = "إسم الحساب"
        Me.Name13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Code13
        '
        Me.Code13.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code13.Location = New System.Drawing.Point(296, 79)
        Me.Code13.MaxLength = 9
        Me.Code13.Name = "Code13"
        Me.Code13.Size = New System.Drawing.Size(105, 23)
        Me.Code13.TabIndex = 2
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Navy
        Me.Label6.Location = New System.Drawing.Point(404, 83)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(139, 14)
        Me.Label6.TabIndex = 54
        Me.Label6.Text = "حـ / رأس المـــــــــــال : "
        '
        'Name2
        '
        Me.Name2.BackColor = System.Drawing.SystemColors.Window
        Me.Name2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Name2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name2.Location = New System.Drawing.Point(12, 199)
        Me.Name2.Name = "Name2"
        Me.Name2.Size = New System.Drawing.Size(272, 17)
        Me.Name2.TabIndex = 52
        Me.Name2.Text = "إسم الحساب"
        Me.Name2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Code2
        '
        Me.Code2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code2.Location = New System.Drawing.Point(296, 195)
        Me.Code2.MaxLength = 9
        Me.Code2.Name = "Code2"
        Me.Code2.Size = New System.Drawing.Size(105, 23)
        Me.Code2.TabIndex = 6
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Navy
        Me.Label14.Location = New System.Drawing.Point(404, 199)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(140, 14)
        Me.Label14.TabIndex = 51
        Me.Label14.Text = "حـ / بضاعة أول المدة : "
        '
        'Name3
        '
        Me.Name3.BackColor = System.Drawing.SystemColors.Window
        Me.Name3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Name3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name3.Location = New System.Drawing.Point(12, 54)
        Me.Name3.Name = "Name3"
        Me.Name3.Size = New System.Drawing.Size(272, 17)
        Me.Name3.TabIndex = 50
        Me.Name3.Text = "إسم الحساب"
        Me.Name3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Name14
        '
        Me.Name14.BackColor = System.Drawing.SystemColors.Window
        Me.Name14.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Name14.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name14.Location = New System.Drawing.Point(12, 170)
        Me.Name14.Name = "Name14"
        Me.Name14.Size = New System.Drawing.Size(272, 17)
        Me.Name14.TabIndex = 49
        Me.Name14.Text = "إسم الحساب"
        Me.Name14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Name1
        '
        Me.Name1.BackColor = System.Drawing.SystemColors.Window
        Me.Name1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Name1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name1.Location = New System.Drawing.Point(12, 25)
        Me.Name1.Name = "Name1"
        Me.Name1.Size = New System.Drawing.Size(272, 17)
        Me.Name1.TabIndex = 48
        Me.Name1.Text = "إسم الحساب"
        Me.Name1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Code3
        '
        Me.Code3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code3.Location = New System.Drawing.Point(296, 50)
        Me.Code3.MaxLength = 9
        Me.Code3.Name = "Code3"
        Me.Code3.Size = New System.Drawing.Size(105, 23)
        Me.Code3.TabIndex = 1
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Navy
        Me.Label11.Location = New System.Drawing.Point(404, 54)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(139, 14)
        Me.Label11.TabIndex = 47
        Me.Label11.Text = "حـ / الأرباح والخسـائر : "
        '
        'Code14
        '
        Me.Code14.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code14.Location = New System.Drawing.Point(296, 166)
        Me.Code14.MaxLength = 9
        Me.Code14.Name = "Code14"
        Me.Code14.Size = New System.Drawing.Size(105, 23)
        Me.Code14.TabIndex = 5
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Navy
        Me.Label10.Location = New System.Drawing.Point(404, 170)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(139, 14)
        Me.Label10.TabIndex = 46
        Me.Label10.Text = "حـ / حسـم المكتسب : "
        '
        'Code1
        '
        Me.Code1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Code1.Location = New System.Drawing.Point(296, 21)
        Me.Code1.MaxLength = 9
        Me.Code1.Name = "Code1"
        Me.Code1.Size = New System.Drawing.Size(105, 23)
        Me.Code1.TabIndex = 0
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Navy
        Me.Label9.Location = New System.Drawing.Point(404, 25)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(139, 14)
        Me.Label9.TabIndex = 45
        Me.Label9.Text = "حـ / الصنــــــــــــــدوق : "
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.GroupBox7)
        Me.TabPage5.Controls.Add(Me.Title3)
        Me.TabPage5.Controls.Add(Me.Title2)
        Me.TabPage5.Controls.Add(Me.Title1)
        Me.TabPage5.Controls.Add(Me.Label5)
        Me.TabPage5.Controls.Add(Me.Check29)
        Me.TabPage5.Controls.Add(Me.Check28)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(557, 492)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "الطباعة"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Label59)
        Me.GroupBox7.Controls.Add(Me.Option2)
        Me.GroupBox7.Controls.Add(Me.Option1)
        Me.GroupBox7.Controls.Add(Me.Label60)
        Me.GroupBox7.Controls.Add(Me.txtUsers_ACC_T_ToEmail)
        Me.GroupBox7.Controls.Add(Me.Label61)
        Me.GroupBox7.Controls.Add(Me.txtUsers_ACC_T_FromPassword)
        Me.GroupBox7.Controls.Add(Me.Label62)
        Me.GroupBox7.Controls.Add(Me.txtUsers_ACC_T_FromEmail)
        Me.GroupBox7.Controls.Add(Me.Label63)
        Me.GroupBox7.Location = New System.Drawing.Point(10, 300)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(538, 183)
        Me.GroupBox7.TabIndex = 9
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = " معلومات البريد الإلكتروني "
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label59.ForeColor = System.Drawing.Color.Navy
        Me.Label59.Location = New System.Drawing.Point(324, 133)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(105, 14)
        Me.Label59.TabIndex = 55
        Me.Label59.Text = "إرسال بواسطة : "
        '
        'Option2
        '
        Me.Option2.AutoSize = True
        Me.Option2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option2.Location = New System.Drawing.Point(161, 133)
        Me.Option2.Name = "Option2"
        Me.Option2.Size = New System.Drawing.Size(56, 17)
        Me.Option2.TabIndex = 54
        Me.Option2.Text = "GMail"
        Me.Option2.UseVisualStyleBackColor = True
        '
        'Option1
        '
        Me.Option1.AutoSize = True
        Me.Option1.Checked = True
        Me.Option1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option1.Location = New System.Drawing.Point(240, 133)
        Me.Option1.Name = "Option1"
        Me.Option1.Size = New System.Drawing.Size(69, 17)
        Me.Option1.TabIndex = 53
        Me.Option1.TabStop = True
        Me.Option1.Text = "Outlook"
        Me.Option1.UseVisualStyleBackColor = True
        '
        'Label60
        '
        Me.Label60.BackColor = System.Drawing.SystemColors.Window
        Me.Label60.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label60.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Label60.Location = New System.Drawing.Point(15, 37)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(260, 22)
        Me.Label60.TabIndex = 52
        Me.Label60.Text = "@com.gmail"
        Me.Label60.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtUsers_ACC_T_ToEmail
        '
        Me.txtUsers_ACC_T_ToEmail.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtUsers_ACC_T_ToEmail.Location = New System.Drawing.Point(15, 93)
        Me.txtUsers_ACC_T_ToEmail.MaxLength = 255
        Me.txtUsers_ACC_T_ToEmail.Name = "txtUsers_ACC_T_ToEmail"
        Me.txtUsers_ACC_T_ToEmail.Size = New System.Drawing.Size(411, 23)
        Me.txtUsers_ACC_T_ToEmail.TabIndex = 2
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label61.ForeColor = System.Drawing.Color.Navy
        Me.Label61.Location = New System.Drawing.Point(429, 97)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(99, 14)
        Me.Label61.TabIndex = 51
        Me.Label61.Text = "البريد الهــــدف : "
        '
        'txtUsers_ACC_T_FromPassword
        '
        Me.txtUsers_ACC_T_FromPassword.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtUsers_ACC_T_FromPassword.Location = New System.Drawing.Point(15, 64)
        Me.txtUsers_ACC_T_FromPassword.MaxLength = 255
        Me.txtUsers_ACC_T_FromPassword.Name = "txtUsers_ACC_T_FromPassword"
        Me.txtUsers_ACC_T_FromPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtUsers_ACC_T_FromPassword.Size = New System.Drawing.Size(411, 23)
        Me.txtUsers_ACC_T_FromPassword.TabIndex = 1
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label62.ForeColor = System.Drawing.Color.Navy
        Me.Label62.Location = New System.Drawing.Point(429, 68)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(98, 14)
        Me.Label62.TabIndex = 49
        Me.Label62.Text = "كلمة المــــرور : "
        '
        'txtUsers_ACC_T_FromEmail
        '
        Me.txtUsers_ACC_T_FromEmail.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtUsers_ACC_T_FromEmail.Location = New System.Drawing.Point(281, 35)
        Me.txtUsers_ACC_T_FromEmail.MaxLength = 15
        Me.txtUsers_ACC_T_FromEmail.Name = "txtUsers_ACC_T_FromEmail"
        Me.txtUsers_ACC_T_FromEmail.Size = New System.Drawing.Size(145, 23)
        Me.txtUsers_ACC_T_FromEmail.TabIndex = 0
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label63.ForeColor = System.Drawing.Color.Navy
        Me.Label63.Location = New System.Drawing.Point(429, 39)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(98, 14)
        Me.Label63.TabIndex = 47
        Me.Label63.Text = "البريد المرسل : "
        '
        'Title3
        '
        Me.Title3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Title3.Location = New System.Drawing.Point(25, 234)
        Me.Title3.MaxLength = 255
        Me.Title3.Name = "Title3"
        Me.Title3.Size = New System.Drawing.Size(511, 23)
        Me.Title3.TabIndex = 4
        '
        'Title2
        '
        Me.Title2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Title2.Location = New System.Drawing.Point(25, 205)
        Me.Title2.MaxLength = 255
        Me.Title2.Name = "Title2"
        Me.Title2.Size = New System.Drawing.Size(511, 23)
        Me.Title2.TabIndex = 3
        '
        'Title1
        '
        Me.Title1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Title1.Location = New System.Drawing.Point(25, 176)
        Me.Title1.MaxLength = 255
        Me.Title1.Name = "Title1"
        Me.Title1.Size = New System.Drawing.Size(511, 23)
        Me.Title1.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.Location = New System.Drawing.Point(435, 154)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(104, 16)
        Me.Label5.TabIndex = 50
        Me.Label5.Text = "ترويسة الطباعة"
        '
        'Check29
        '
        Me.Check29.AutoSize = True
        Me.Check29.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check29.ForeColor = System.Drawing.Color.Purple
        Me.Check29.Location = New System.Drawing.Point(244, 87)
        Me.Check29.Name = "Check29"
        Me.Check29.Size = New System.Drawing.Size(271, 18)
        Me.Check29.TabIndex = 1
        Me.Check29.Text = "تمكين الطباعة مباشرة دون الحاجة للمعاينة"
        Me.Check29.UseVisualStyleBackColor = True
        '
        'Check28
        '
        Me.Check28.AutoSize = True
        Me.Check28.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check28.ForeColor = System.Drawing.Color.Purple
        Me.Check28.Location = New System.Drawing.Point(291, 63)
        Me.Check28.Name = "Check28"
        Me.Check28.Size = New System.Drawing.Size(224, 18)
        Me.Check28.TabIndex = 0
        Me.Check28.Text = "تمكين طباعة الترويسة في التقارير"
        Me.Check28.UseVisualStyleBackColor = True
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.WeekEnd)
        Me.TabPage6.Controls.Add(Me.Label38)
        Me.TabPage6.Controls.Add(Me.Text16)
        Me.TabPage6.Controls.Add(Me.Text20)
        Me.TabPage6.Controls.Add(Me.Text19)
        Me.TabPage6.Controls.Add(Me.Label40)
        Me.TabPage6.Controls.Add(Me.Text18)
        Me.TabPage6.Controls.Add(Me.Text17)
        Me.TabPage6.Controls.Add(Me.Label39)
        Me.TabPage6.Controls.Add(Me.Label37)
        Me.TabPage6.Controls.Add(Me.Label36)
        Me.TabPage6.Controls.Add(Me.Label35)
        Me.TabPage6.Controls.Add(Me.Text15)
        Me.TabPage6.Controls.Add(Me.Text14)
        Me.TabPage6.Controls.Add(Me.Label34)
        Me.TabPage6.Controls.Add(Me.Text13)
        Me.TabPage6.Controls.Add(Me.Text12)
        Me.TabPage6.Controls.Add(Me.Label33)
        Me.TabPage6.Controls.Add(Me.Text11)
        Me.TabPage6.Controls.Add(Me.Text10)
        Me.TabPage6.Controls.Add(Me.Label32)
        Me.TabPage6.Controls.Add(Me.Text09)
        Me.TabPage6.Controls.Add(Me.Text08)
        Me.TabPage6.Controls.Add(Me.Label31)
        Me.TabPage6.Controls.Add(Me.Text07)
        Me.TabPage6.Controls.Add(Me.Label28)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(557, 492)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "الموظفين"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'WeekEnd
        '
        Me.WeekEnd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.WeekEnd.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.WeekEnd.FormattingEnabled = True
        Me.WeekEnd.Items.AddRange(New Object() {"السبت", "الأحد", "الإثنين", "الثلاثاء", "الأربعاء", "الخميس", "الجمعة"})
        Me.WeekEnd.Location = New System.Drawing.Point(179, 54)
        Me.WeekEnd.Name = "WeekEnd"
        Me.WeekEnd.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.WeekEnd.Size = New System.Drawing.Size(122, 24)
        Me.WeekEnd.TabIndex = 0
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.ForeColor = System.Drawing.Color.Navy
        Me.Label38.Location = New System.Drawing.Point(304, 58)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(160, 14)
        Me.Label38.TabIndex = 93
        Me.Label38.Text = "يوم العطلة الأســــــبوعية : "
        '
        'Text16
        '
        Me.Text16.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Text16.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text16.FormattingEnabled = True
        Me.Text16.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7"})
        Me.Text16.Location = New System.Drawing.Point(179, 84)
        Me.Text16.Name = "Text16"
        Me.Text16.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text16.Size = New System.Drawing.Size(122, 24)
        Me.Text16.TabIndex = 1
        '
        'Text20
        '
        Me.Text20.BackColor = System.Drawing.SystemColors.Window
        Me.Text20.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Text20.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text20.ForeColor = System.Drawing.Color.Purple
        Me.Text20.Location = New System.Drawing.Point(12, 376)
        Me.Text20.Name = "Text20"
        Me.Text20.Size = New System.Drawing.Size(272, 17)
        Me.Text20.TabIndex = 91
        Me.Text20.Text = "إسم الحساب"
        Me.Text20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Text19
        '
        Me.Text19.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text19.Location = New System.Drawing.Point(296, 372)
        Me.Text19.MaxLength = 9
        Me.Text19.Name = "Text19"
        Me.Text19.Size = New System.Drawing.Size(105, 23)
        Me.Text19.TabIndex = 12
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.ForeColor = System.Drawing.Color.Navy
        Me.Label40.Location = New System.Drawing.Point(404, 376)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(138, 14)
        Me.Label40.TabIndex = 90
        Me.Label40.Text = "حـ / أجــور مســتحقة : "
        '
        'Text18
        '
        Me.Text18.BackColor = System.Drawing.SystemColors.Window
        Me.Text18.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Text18.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text18.ForeColor = System.Drawing.Color.Purple
        Me.Text18.Location = New System.Drawing.Point(12, 347)
        Me.Text18.Name = "Text18"
        Me.Text18.Size = New System.Drawing.Size(272, 17)
        Me.Text18.TabIndex = 88
        Me.Text18.Text = "إسم الحساب"
        Me.Text18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Text17
        '
        Me.Text17.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text17.Location = New System.Drawing.Point(296, 343)
        Me.Text17.MaxLength = 9
        Me.Text17.Name = "Text17"
        Me.Text17.Size = New System.Drawing.Size(105, 23)
        Me.Text17.TabIndex = 11
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.ForeColor = System.Drawing.Color.Navy
        Me.Label39.Location = New System.Drawing.Point(404, 347)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(137, 14)
        Me.Label39.TabIndex = 87
        Me.Label39.Text = "حـ / أجــور الموظفين : "
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.ForeColor = System.Drawing.Color.Navy
        Me.Label37.Location = New System.Drawing.Point(304, 88)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(159, 14)
        Me.Label37.TabIndex = 61
        Me.Label37.Text = "أيام العمل في الأســـبوع : "
        '
        'Label36
        '
        Me.Label36.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.ForeColor = System.Drawing.Color.Navy
        Me.Label36.Location = New System.Drawing.Point(122, 164)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(105, 14)
        Me.Label36.TabIndex = 59
        Me.Label36.Text = "طول الحقل"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label35
        '
        Me.Label35.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.ForeColor = System.Drawing.Color.Navy
        Me.Label35.Location = New System.Drawing.Point(259, 164)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(105, 14)
        Me.Label35.TabIndex = 58
        Me.Label35.Text = "ابتداءاً من"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Text15
        '
        Me.Text15.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text15.Location = New System.Drawing.Point(122, 270)
        Me.Text15.MaxLength = 9
        Me.Text15.Name = "Text15"
        Me.Text15.Size = New System.Drawing.Size(105, 23)
        Me.Text15.TabIndex = 10
        '
        'Text14
        '
        Me.Text14.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text14.Location = New System.Drawing.Point(259, 270)
        Me.Text14.MaxLength = 9
        Me.Text14.Name = "Text14"
        Me.Text14.Size = New System.Drawing.Size(105, 23)
        Me.Text14.TabIndex = 9
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.ForeColor = System.Drawing.Color.Navy
        Me.Label34.Location = New System.Drawing.Point(367, 274)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(97, 14)
        Me.Label34.TabIndex = 56
        Me.Label34.Text = "ساعة الخـروج : "
        '
        'Text13
        '
        Me.Text13.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text13.Location = New System.Drawing.Point(122, 241)
        Me.Text13.MaxLength = 9
        Me.Text13.Name = "Text13"
        Me.Text13.Size = New System.Drawing.Size(105, 23)
        Me.Text13.TabIndex = 8
        '
        'Text12
        '
        Me.Text12.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text12.Location = New System.Drawing.Point(259, 241)
        Me.Text12.MaxLength = 9
        Me.Text12.Name = "Text12"
        Me.Text12.Size = New System.Drawing.Size(105, 23)
        Me.Text12.TabIndex = 7
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.ForeColor = System.Drawing.Color.Navy
        Me.Label33.Location = New System.Drawing.Point(367, 245)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(96, 14)
        Me.Label33.TabIndex = 53
        Me.Label33.Text = "ساعة الدخول : "
        '
        'Text11
        '
        Me.Text11.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text11.Location = New System.Drawing.Point(122, 212)
        Me.Text11.MaxLength = 9
        Me.Text11.Name = "Text11"
        Me.Text11.Size = New System.Drawing.Size(105, 23)
        Me.Text11.TabIndex = 6
        '
        'Text10
        '
        Me.Text10.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text10.Location = New System.Drawing.Point(259, 212)
        Me.Text10.MaxLength = 9
        Me.Text10.Name = "Text10"
        Me.Text10.Size = New System.Drawing.Size(105, 23)
        Me.Text10.TabIndex = 5
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.ForeColor = System.Drawing.Color.Navy
        Me.Label32.Location = New System.Drawing.Point(367, 216)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(97, 14)
        Me.Label32.TabIndex = 50
        Me.Label32.Text = "حقــل التاريــخ : "
        '
        'Text09
        '
        Me.Text09.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text09.Location = New System.Drawing.Point(122, 183)
        Me.Text09.MaxLength = 9
        Me.Text09.Name = "Text09"
        Me.Text09.Size = New System.Drawing.Size(105, 23)
        Me.Text09.TabIndex = 4
        '
        'Text08
        '
        Me.Text08.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text08.Location = New System.Drawing.Point(259, 183)
        Me.Text08.MaxLength = 9
        Me.Text08.Name = "Text08"
        Me.Text08.Size = New System.Drawing.Size(105, 23)
        Me.Text08.TabIndex = 3
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.ForeColor = System.Drawing.Color.Navy
        Me.Label31.Location = New System.Drawing.Point(367, 187)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(97, 14)
        Me.Label31.TabIndex = 47
        Me.Label31.Text = "رمز الموظـــف : "
        '
        'Text07
        '
        Me.Text07.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Text07.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text07.FormattingEnabled = True
        Me.Text07.Items.AddRange(New Object() {"Excel File", "Text File"})
        Me.Text07.Location = New System.Drawing.Point(179, 113)
        Me.Text07.Name = "Text07"
        Me.Text07.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text07.Size = New System.Drawing.Size(122, 24)
        Me.Text07.TabIndex = 2
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.ForeColor = System.Drawing.Color.Navy
        Me.Label28.Location = New System.Drawing.Point(304, 117)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(159, 14)
        Me.Label28.TabIndex = 36
        Me.Label28.Text = "نوع ملف الدوام الخارجي : "
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.GroupBox3)
        Me.TabPage7.Controls.Add(Me.GroupBox2)
        Me.TabPage7.Controls.Add(Me.GroupBox1)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage7.Size = New System.Drawing.Size(557, 492)
        Me.TabPage7.TabIndex = 6
        Me.TabPage7.Text = "حساب الضريبة"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.ACC_T_Note6)
        Me.GroupBox3.Controls.Add(Me.ACC_T_Num6)
        Me.GroupBox3.Controls.Add(Me.ACC_T_NumDoc6)
        Me.GroupBox3.Controls.Add(Me.Check5)
        Me.GroupBox3.Controls.Add(Me.ACC_T_Amount6)
        Me.GroupBox3.Controls.Add(Me.Label47)
        Me.GroupBox3.Controls.Add(Me.Label48)
        Me.GroupBox3.Location = New System.Drawing.Point(11, 356)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(536, 125)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = " نقاط البيع (توصيل) "
        '
        'ACC_T_Note6
        '
        Me.ACC_T_Note6.AutoSize = True
        Me.ACC_T_Note6.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ACC_T_Note6.ForeColor = System.Drawing.Color.Purple
        Me.ACC_T_Note6.Location = New System.Drawing.Point(81, 37)
        Me.ACC_T_Note6.Name = "ACC_T_Note6"
        Me.ACC_T_Note6.Size = New System.Drawing.Size(66, 18)
        Me.ACC_T_Note6.TabIndex = 1
        Me.ACC_T_Note6.Text = "طاولات"
        Me.ACC_T_Note6.UseVisualStyleBackColor = True
        '
        'ACC_T_Num6
        '
        Me.ACC_T_Num6.AutoSize = True
        Me.ACC_T_Num6.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ACC_T_Num6.ForeColor = System.Drawing.Color.Purple
        Me.ACC_T_Num6.Location = New System.Drawing.Point(15, 37)
        Me.ACC_T_Num6.Name = "ACC_T_Num6"
        Me.ACC_T_Num6.Size = New System.Drawing.Size(60, 18)
        Me.ACC_T_Num6.TabIndex = 2
        Me.ACC_T_Num6.Text = "معفى"
        Me.ACC_T_Num6.UseVisualStyleBackColor = True
        '
        'ACC_T_NumDoc6
        '
        Me.ACC_T_NumDoc6.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ACC_T_NumDoc6.Location = New System.Drawing.Point(11, 78)
        Me.ACC_T_NumDoc6.MaxLength = 15
        Me.ACC_T_NumDoc6.Name = "ACC_T_NumDoc6"
        Me.ACC_T_NumDoc6.Size = New System.Drawing.Size(122, 23)
        Me.ACC_T_NumDoc6.TabIndex = 4
        '
        'Check5
        '
        Me.Check5.AutoSize = True
        Me.Check5.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check5.ForeColor = System.Drawing.Color.Purple
        Me.Check5.Location = New System.Drawing.Point(193, 37)
        Me.Check5.Name = "Check5"
        Me.Check5.Size = New System.Drawing.Size(317, 18)
        Me.Check5.TabIndex = 0
        Me.Check5.Text = "حساب ضريبة القيمة المضافة حسب مجمل الفاتورة"
        Me.Check5.UseVisualStyleBackColor = True
        '
        'ACC_T_Amount6
        '
        Me.ACC_T_Amount6.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ACC_T_Amount6.Location = New System.Drawing.Point(293, 78)
        Me.ACC_T_Amount6.MaxLength = 12
        Me.ACC_T_Amount6.Name = "ACC_T_Amount6"
        Me.ACC_T_Amount6.Size = New System.Drawing.Size(122, 23)
        Me.ACC_T_Amount6.TabIndex = 3
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label47.ForeColor = System.Drawing.Color.Navy
        Me.Label47.Location = New System.Drawing.Point(418, 82)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(111, 14)
        Me.Label47.TabIndex = 90
        Me.Label47.Text = "نسبة الضريبة% : "
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label48.ForeColor = System.Drawing.Color.Navy
        Me.Label48.Location = New System.Drawing.Point(136, 82)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(86, 14)
        Me.Label48.TabIndex = 93
        Me.Label48.Text = "أجرة توصيل : "
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ACC_T_Note5)
        Me.GroupBox2.Controls.Add(Me.ACC_T_Num5)
        Me.GroupBox2.Controls.Add(Me.Check7)
        Me.GroupBox2.Controls.Add(Me.ACC_T_Amount5)
        Me.GroupBox2.Controls.Add(Me.Label46)
        Me.GroupBox2.Location = New System.Drawing.Point(11, 225)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(536, 125)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = " نقاط البيع (سفري) "
        '
        'ACC_T_Note5
        '
        Me.ACC_T_Note5.AutoSize = True
        Me.ACC_T_Note5.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ACC_T_Note5.ForeColor = System.Drawing.Color.Purple
        Me.ACC_T_Note5.Location = New System.Drawing.Point(81, 37)
        Me.ACC_T_Note5.Name = "ACC_T_Note5"
        Me.ACC_T_Note5.Size = New System.Drawing.Size(66, 18)
        Me.ACC_T_Note5.TabIndex = 1
        Me.ACC_T_Note5.Text = "طاولات"
        Me.ACC_T_Note5.UseVisualStyleBackColor = True
        '
        'ACC_T_Num5
        '
        Me.ACC_T_Num5.AutoSize = True
        Me.ACC_T_Num5.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ACC_T_Num5.ForeColor = System.Drawing.Color.Purple
        Me.ACC_T_Num5.Location = New System.Drawing.Point(15, 37)
        Me.ACC_T_Num5.Name = "ACC_T_Num5"
        Me.ACC_T_Num5.Size = New System.Drawing.Size(60, 18)
        Me.ACC_T_Num5.TabIndex = 2
        Me.ACC_T_Num5.Text = "معفى"
        Me.ACC_T_Num5.UseVisualStyleBackColor = True
        '
        'Check7
        '
        Me.Check7.AutoSize = True
        Me.Check7.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check7.ForeColor = System.Drawing.Color.Purple
        Me.Check7.Location = New System.Drawing.Point(193, 37)
        Me.Check7.Name = "Check7"
        Me.Check7.Size = New System.Drawing.Size(317, 18)
        Me.Check7.TabIndex = 0
        Me.Check7.Text = "حساب ضريبة القيمة المضافة حسب مجمل الفاتورة"
        Me.Check7.UseVisualStyleBackColor = True
        '
        'ACC_T_Amount5
        '
        Me.ACC_T_Amount5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ACC_T_Amount5.Location = New System.Drawing.Point(293, 78)
        Me.ACC_T_Amount5.MaxLength = 12
        Me.ACC_T_Amount5.Name = "ACC_T_Amount5"
        Me.ACC_T_Amount5.Size = New System.Drawing.Size(122, 23)
        Me.ACC_T_Amount5.TabIndex = 3
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label46.ForeColor = System.Drawing.Color.Navy
        Me.Label46.Location = New System.Drawing.Point(418, 82)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(111, 14)
        Me.Label46.TabIndex = 47
        Me.Label46.Text = "نسبة الضريبة% : "
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ACC_T_Num1)
        Me.GroupBox1.Controls.Add(Me.Label41)
        Me.GroupBox1.Controls.Add(Me.ACC_T_Note2)
        Me.GroupBox1.Controls.Add(Me.Check26)
        Me.GroupBox1.Controls.Add(Me.Label42)
        Me.GroupBox1.Controls.Add(Me.Label43)
        Me.GroupBox1.Controls.Add(Me.ACC_T_NumDoc2)
        Me.GroupBox1.Controls.Add(Me.ACC_T_Note3)
        Me.GroupBox1.Controls.Add(Me.ACC_T_NumDoc3)
        Me.GroupBox1.Controls.Add(Me.Label44)
        Me.GroupBox1.Controls.Add(Me.ACC_T_Note4)
        Me.GroupBox1.Controls.Add(Me.ACC_T_NumDoc4)
        Me.GroupBox1.Controls.Add(Me.ACC_T_Amount1)
        Me.GroupBox1.Controls.Add(Me.Label45)
        Me.GroupBox1.Location = New System.Drawing.Point(11, 10)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(536, 209)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = " نقاط البيع (طاولات) "
        '
        'ACC_T_Num1
        '
        Me.ACC_T_Num1.AutoSize = True
        Me.ACC_T_Num1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ACC_T_Num1.ForeColor = System.Drawing.Color.Purple
        Me.ACC_T_Num1.Location = New System.Drawing.Point(15, 22)
        Me.ACC_T_Num1.Name = "ACC_T_Num1"
        Me.ACC_T_Num1.Size = New System.Drawing.Size(60, 18)
        Me.ACC_T_Num1.TabIndex = 1
        Me.ACC_T_Num1.Text = "معفى"
        Me.ACC_T_Num1.UseVisualStyleBackColor = True
        '
        'Label41
        '
        Me.Label41.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.ForeColor = System.Drawing.Color.Navy
        Me.Label41.Location = New System.Drawing.Point(15, 59)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(115, 14)
        Me.Label41.TabIndex = 88
        Me.Label41.Text = "طريقة الحساب"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ACC_T_Note2
        '
        Me.ACC_T_Note2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ACC_T_Note2.Location = New System.Drawing.Point(139, 77)
        Me.ACC_T_Note2.MaxLength = 255
        Me.ACC_T_Note2.Name = "ACC_T_Note2"
        Me.ACC_T_Note2.Size = New System.Drawing.Size(276, 23)
        Me.ACC_T_Note2.TabIndex = 3
        '
        'Check26
        '
        Me.Check26.AutoSize = True
        Me.Check26.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check26.ForeColor = System.Drawing.Color.Purple
        Me.Check26.Location = New System.Drawing.Point(193, 22)
        Me.Check26.Name = "Check26"
        Me.Check26.Size = New System.Drawing.Size(317, 18)
        Me.Check26.TabIndex = 0
        Me.Check26.Text = "حساب ضريبة القيمة المضافة حسب مجمل الفاتورة"
        Me.Check26.UseVisualStyleBackColor = True
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.ForeColor = System.Drawing.Color.Navy
        Me.Label42.Location = New System.Drawing.Point(418, 81)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(110, 14)
        Me.Label42.TabIndex = 56
        Me.Label42.Text = "ضريبة أخرى (1) : "
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.ForeColor = System.Drawing.Color.Navy
        Me.Label43.Location = New System.Drawing.Point(418, 110)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(110, 14)
        Me.Label43.TabIndex = 53
        Me.Label43.Text = "ضريبة أخرى (2) : "
        '
        'ACC_T_NumDoc2
        '
        Me.ACC_T_NumDoc2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ACC_T_NumDoc2.Location = New System.Drawing.Point(11, 77)
        Me.ACC_T_NumDoc2.MaxLength = 15
        Me.ACC_T_NumDoc2.Name = "ACC_T_NumDoc2"
        Me.ACC_T_NumDoc2.Size = New System.Drawing.Size(122, 23)
        Me.ACC_T_NumDoc2.TabIndex = 4
        '
        'ACC_T_Note3
        '
        Me.ACC_T_Note3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ACC_T_Note3.Location = New System.Drawing.Point(139, 106)
        Me.ACC_T_Note3.MaxLength = 255
        Me.ACC_T_Note3.Name = "ACC_T_Note3"
        Me.ACC_T_Note3.Size = New System.Drawing.Size(276, 23)
        Me.ACC_T_Note3.TabIndex = 5
        '
        'ACC_T_NumDoc3
        '
        Me.ACC_T_NumDoc3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ACC_T_NumDoc3.Location = New System.Drawing.Point(11, 106)
        Me.ACC_T_NumDoc3.MaxLength = 15
        Me.ACC_T_NumDoc3.Name = "ACC_T_NumDoc3"
        Me.ACC_T_NumDoc3.Size = New System.Drawing.Size(122, 23)
        Me.ACC_T_NumDoc3.TabIndex = 6
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label44.ForeColor = System.Drawing.Color.Navy
        Me.Label44.Location = New System.Drawing.Point(418, 139)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(110, 14)
        Me.Label44.TabIndex = 87
        Me.Label44.Text = "ضريبة أخرى (3) : "
        '
        'ACC_T_Note4
        '
        Me.ACC_T_Note4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ACC_T_Note4.Location = New System.Drawing.Point(139, 135)
        Me.ACC_T_Note4.MaxLength = 255
        Me.ACC_T_Note4.Name = "ACC_T_Note4"
        Me.ACC_T_Note4.Size = New System.Drawing.Size(276, 23)
        Me.ACC_T_Note4.TabIndex = 7
        '
        'ACC_T_NumDoc4
        '
        Me.ACC_T_NumDoc4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ACC_T_NumDoc4.Location = New System.Drawing.Point(11, 135)
        Me.ACC_T_NumDoc4.MaxLength = 15
        Me.ACC_T_NumDoc4.Name = "ACC_T_NumDoc4"
        Me.ACC_T_NumDoc4.Size = New System.Drawing.Size(122, 23)
        Me.ACC_T_NumDoc4.TabIndex = 8
        '
        'ACC_T_Amount1
        '
        Me.ACC_T_Amount1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ACC_T_Amount1.Location = New System.Drawing.Point(293, 48)
        Me.ACC_T_Amount1.MaxLength = 12
        Me.ACC_T_Amount1.Name = "ACC_T_Amount1"
        Me.ACC_T_Amount1.Size = New System.Drawing.Size(122, 23)
        Me.ACC_T_Amount1.TabIndex = 2
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label45.ForeColor = System.Drawing.Color.Navy
        Me.Label45.Location = New System.Drawing.Point(418, 52)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(111, 14)
        Me.Label45.TabIndex = 36
        Me.Label45.Text = "نسبة الضريبة% : "
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.ACC_T_Users_Footer4)
        Me.TabPage8.Controls.Add(Me.ACC_T_Users_Footer3)
        Me.TabPage8.Controls.Add(Me.ACC_T_Users_Footer2)
        Me.TabPage8.Controls.Add(Me.ACC_T_Users_Footer1)
        Me.TabPage8.Controls.Add(Me.ACC_T_Users_Footer0)
        Me.TabPage8.Controls.Add(Me.Label50)
        Me.TabPage8.Controls.Add(Me.Text01)
        Me.TabPage8.Controls.Add(Me.Label12)
        Me.TabPage8.Controls.Add(Me.ACC_T_Users_Header4)
        Me.TabPage8.Controls.Add(Me.ACC_T_Users_Header3)
        Me.TabPage8.Controls.Add(Me.ACC_T_Users_Header2)
        Me.TabPage8.Controls.Add(Me.ACC_T_Users_Header1)
        Me.TabPage8.Controls.Add(Me.ACC_T_Users_Header0)
        Me.TabPage8.Controls.Add(Me.Label49)
        Me.TabPage8.Location = New System.Drawing.Point(4, 22)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage8.Size = New System.Drawing.Size(557, 492)
        Me.TabPage8.TabIndex = 7
        Me.TabPage8.Text = "فاتورة نقاط البيع"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'ACC_T_Users_Footer4
        '
        Me.ACC_T_Users_Footer4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ACC_T_Users_Footer4.Location = New System.Drawing.Point(25, 368)
        Me.ACC_T_Users_Footer4.MaxLength = 255
        Me.ACC_T_Users_Footer4.Name = "ACC_T_Users_Footer4"
        Me.ACC_T_Users_Footer4.Size = New System.Drawing.Size(511, 23)
        Me.ACC_T_Users_Footer4.TabIndex = 9
        '
        'ACC_T_Users_Footer3
        '
        Me.ACC_T_Users_Footer3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ACC_T_Users_Footer3.Location = New System.Drawing.Point(25, 339)
        Me.ACC_T_Users_Footer3.MaxLength = 255
        Me.ACC_T_Users_Footer3.Name = "ACC_T_Users_Footer3"
        Me.ACC_T_Users_Footer3.Size = New System.Drawing.Size(511, 23)
        Me.ACC_T_Users_Footer3.TabIndex = 8
        '
        'ACC_T_Users_Footer2
        '
        Me.ACC_T_Users_Footer2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ACC_T_Users_Footer2.Location = New System.Drawing.Point(25, 310)
        Me.ACC_T_Users_Footer2.MaxLength = 255
        Me.ACC_T_Users_Footer2.Name = "ACC_T_Users_Footer2"
        Me.ACC_T_Users_Footer2.Size = New System.Drawing.Size(511, 23)
        Me.ACC_T_Users_Footer2.TabIndex = 7
        '
        'ACC_T_Users_Footer1
        '
        Me.ACC_T_Users_Footer1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ACC_T_Users_Footer1.Location = New System.Drawing.Point(25, 281)
        Me.ACC_T_Users_Footer1.MaxLength = 255
        Me.ACC_T_Users_Footer1.Name = "ACC_T_Users_Footer1"
        Me.ACC_T_Users_Footer1.Size = New System.Drawing.Size(511, 23)
        Me.ACC_T_Users_Footer1.TabIndex = 6
        '
        'ACC_T_Users_Footer0
        '
        Me.ACC_T_Users_Footer0.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ACC_T_Users_Footer0.Location = New System.Drawing.Point(25, 252)
        Me.ACC_T_Users_Footer0.MaxLength = 255
        Me.ACC_T_Users_Footer0.Name = "ACC_T_Users_Footer0"
        Me.ACC_T_Users_Footer0.Size = New System.Drawing.Size(511, 23)
        Me.ACC_T_Users_Footer0.TabIndex = 5
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label50.ForeColor = System.Drawing.Color.Navy
        Me.Label50.Location = New System.Drawing.Point(458, 233)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(81, 16)
        Me.Label50.TabIndex = 60
        Me.Label50.Text = "تذييل التقرير"
        '
        'Text01
        '
        Me.Text01.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text01.FormattingEnabled = True
        Me.Text01.Location = New System.Drawing.Point(25, 432)
        Me.Text01.Name = "Text01"
        Me.Text01.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text01.Size = New System.Drawing.Size(407, 24)
        Me.Text01.TabIndex = 10
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Navy
        Me.Label12.Location = New System.Drawing.Point(435, 436)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(97, 14)
        Me.Label12.TabIndex = 44
        Me.Label12.Text = "طابعة الفواتير : "
        '
        'ACC_T_Users_Header4
        '
        Me.ACC_T_Users_Header4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ACC_T_Users_Header4.Location = New System.Drawing.Point(25, 170)
        Me.ACC_T_Users_Header4.MaxLength = 255
        Me.ACC_T_Users_Header4.Name = "ACC_T_Users_Header4"
        Me.ACC_T_Users_Header4.Size = New System.Drawing.Size(511, 23)
        Me.ACC_T_Users_Header4.TabIndex = 4
        '
        'ACC_T_Users_Header3
        '
        Me.ACC_T_Users_Header3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ACC_T_Users_Header3.Location = New System.Drawing.Point(25, 141)
        Me.ACC_T_Users_Header3.MaxLength = 255
        Me.ACC_T_Users_Header3.Name = "ACC_T_Users_Header3"
        Me.ACC_T_Users_Header3.Size = New System.Drawing.Size(511, 23)
        Me.ACC_T_Users_Header3.TabIndex = 3
        '
        'ACC_T_Users_Header2
        '
        Me.ACC_T_Users_Header2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ACC_T_Users_Header2.Location = New System.Drawing.Point(25, 112)
        Me.ACC_T_Users_Header2.MaxLength = 255
        Me.ACC_T_Users_Header2.Name = "ACC_T_Users_Header2"
        Me.ACC_T_Users_Header2.Size = New System.Drawing.Size(511, 23)
        Me.ACC_T_Users_Header2.TabIndex = 2
        '
        'ACC_T_Users_Header1
        '
        Me.ACC_T_Users_Header1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ACC_T_Users_Header1.Location = New System.Drawing.Point(25, 83)
        Me.ACC_T_Users_Header1.MaxLength = 255
        Me.ACC_T_Users_Header1.Name = "ACC_T_Users_Header1"
        Me.ACC_T_Users_Header1.Size = New System.Drawing.Size(511, 23)
        Me.ACC_T_Users_Header1.TabIndex = 1
        '
        'ACC_T_Users_Header0
        '
        Me.ACC_T_Users_Header0.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ACC_T_Users_Header0.Location = New System.Drawing.Point(25, 54)
        Me.ACC_T_Users_Header0.MaxLength = 255
        Me.ACC_T_Users_Header0.Name = "ACC_T_Users_Header0"
        Me.ACC_T_Users_Header0.Size = New System.Drawing.Size(511, 23)
        Me.ACC_T_Users_Header0.TabIndex = 0
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label49.ForeColor = System.Drawing.Color.Navy
        Me.Label49.Location = New System.Drawing.Point(461, 35)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(78, 16)
        Me.Label49.TabIndex = 54
        Me.Label49.Text = "رأس التقرير"
        '
        'Button1
        '
        Me.Button1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button1.Location = New System.Drawing.Point(554, 538)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(149, 28)
        Me.Button1.TabIndex = 18
        Me.Button1.Text = "إحضار من مستثمر آخر"
        Me.Button1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Check6
        '
        Me.Check6.AutoSize = True
        Me.Check6.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check6.ForeColor = System.Drawing.Color.Purple
        Me.Check6.Location = New System.Drawing.Point(266, 74)
        Me.Check6.Name = "Check6"
        Me.Check6.Size = New System.Drawing.Size(233, 18)
        Me.Check6.TabIndex = 2
        Me.Check6.Text = "السماح بتكرار أرقام فواتير نقاط البيع"
        Me.Check6.UseVisualStyleBackColor = True
        '
        'FrmCNA1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(825, 575)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Users_List)
        Me.Controls.Add(Me.lblColumnsToPrint)
        Me.Controls.Add(Me.CmdSave)
        Me.Controls.Add(Me.CmdExit)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmCNA1"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.RightToLeftLayout = True
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "الثوابت العامة ..."
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.TabPage7.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPage8.ResumeLayout(False)
        Me.TabPage8.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
