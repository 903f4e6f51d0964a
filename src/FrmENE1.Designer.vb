<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmENE1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmENE1))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.E_Text09 = New System.Windows.Forms.CheckBox()
        Me.E_Text08 = New System.Windows.Forms.TextBox()
        Me.Phone3 = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.E_LeavingDate = New System.Windows.Forms.DateTimePicker()
        Me.E_JoiningDate = New System.Windows.Forms.DateTimePicker()
        Me.E_ResidentExpiryDate = New System.Windows.Forms.DateTimePicker()
        Me.E_ResidentIssueDate = New System.Windows.Forms.DateTimePicker()
        Me.E_IDExpiryDate = New System.Windows.Forms.DateTimePicker()
        Me.E_IDIssueDate = New System.Windows.Forms.DateTimePicker()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.E_Text07 = New System.Windows.Forms.ComboBox()
        Me.E_Text06 = New System.Windows.Forms.ComboBox()
        Me.E_Text05 = New System.Windows.Forms.ComboBox()
        Me.E_Text04 = New System.Windows.Forms.ComboBox()
        Me.E_Text03 = New System.Windows.Forms.ComboBox()
        Me.E_Text02 = New System.Windows.Forms.ComboBox()
        Me.E_Text01 = New System.Windows.Forms.ComboBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.E_PassportExpiryDate = New System.Windows.Forms.DateTimePicker()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.E_PassportIssueDate = New System.Windows.Forms.DateTimePicker()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Option3 = New System.Windows.Forms.RadioButton()
        Me.Option2 = New System.Windows.Forms.RadioButton()
        Me.Option1 = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Phone2 = New System.Windows.Forms.TextBox()
        Me.E_ResidentFileNo = New System.Windows.Forms.TextBox()
        Me.E_PassportNo = New System.Windows.Forms.TextBox()
        Me.SP = New System.Windows.Forms.CheckBox()
        Me.E_JobType = New System.Windows.Forms.ComboBox()
        Me.E_NameE = New System.Windows.Forms.TextBox()
        Me.E_IDNumber = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.E_Salary = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.E_Nationality = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Note = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.FRased = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.SRasedE = New System.Windows.Forms.TextBox()
        Me.Rased = New System.Windows.Forms.TextBox()
        Me.Daen = New System.Windows.Forms.TextBox()
        Me.Maden = New System.Windows.Forms.TextBox()
        Me.SMoney = New System.Windows.Forms.ComboBox()
        Me.Phone1 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.SName = New System.Windows.Forms.TextBox()
        Me.SCode = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CmdExit = New System.Windows.Forms.Button()
        Me.CmdMove = New System.Windows.Forms.Button()
        Me.CmdSave = New System.Windows.Forms.Button()
        Me.CmdNew = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.SFindText = New System.Windows.Forms.TextBox()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.FlowLayoutPanel1)
        Me.GroupBox1.Controls.Add(Me.E_Text09)
        Me.GroupBox1.Controls.Add(Me.E_Text08)
        Me.GroupBox1.Controls.Add(Me.Phone3)
        Me.GroupBox1.Controls.Add(Me.Label35)
        Me.GroupBox1.Controls.Add(Me.E_LeavingDate)
        Me.GroupBox1.Controls.Add(Me.E_JoiningDate)
        Me.GroupBox1.Controls.Add(Me.E_ResidentExpiryDate)
        Me.GroupBox1.Controls.Add(Me.E_ResidentIssueDate)
        Me.GroupBox1.Controls.Add(Me.E_IDExpiryDate)
        Me.GroupBox1.Controls.Add(Me.E_IDIssueDate)
        Me.GroupBox1.Controls.Add(Me.Label25)
        Me.GroupBox1.Controls.Add(Me.Label21)
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.E_PassportExpiryDate)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.E_PassportIssueDate)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Option3)
        Me.GroupBox1.Controls.Add(Me.Option2)
        Me.GroupBox1.Controls.Add(Me.Option1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Phone2)
        Me.GroupBox1.Controls.Add(Me.E_ResidentFileNo)
        Me.GroupBox1.Controls.Add(Me.E_PassportNo)
        Me.GroupBox1.Controls.Add(Me.SP)
        Me.GroupBox1.Controls.Add(Me.E_JobType)
        Me.GroupBox1.Controls.Add(Me.E_NameE)
        Me.GroupBox1.Controls.Add(Me.E_IDNumber)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.E_Salary)
        Me.GroupBox1.Controls.Add(Me.Label26)
        Me.GroupBox1.Controls.Add(Me.Label28)
        Me.GroupBox1.Controls.Add(Me.E_Nationality)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label27)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.Note)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label24)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.GroupBox4)
        Me.GroupBox1.Controls.Add(Me.SMoney)
        Me.GroupBox1.Controls.Add(Me.Phone1)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.SName)
        Me.GroupBox1.Controls.Add(Me.SCode)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(9, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(781, 518)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'E_Text09
        '
        Me.E_Text09.AutoSize = True
        Me.E_Text09.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.E_Text09.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.E_Text09.Location = New System.Drawing.Point(314, 165)
        Me.E_Text09.Name = "E_Text09"
        Me.E_Text09.Size = New System.Drawing.Size(121, 17)
        Me.E_Text09.TabIndex = 62
        Me.E_Text09.Text = "× Hours Working"
        Me.E_Text09.UseVisualStyleBackColor = True
        '
        'E_Text08
        '
        Me.E_Text08.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.E_Text08.Location = New System.Drawing.Point(221, 161)
        Me.E_Text08.MaxLength = 12
        Me.E_Text08.Name = "E_Text08"
        Me.E_Text08.Size = New System.Drawing.Size(87, 23)
        Me.E_Text08.TabIndex = 7
        '
        'Phone3
        '
        Me.Phone3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Phone3.Location = New System.Drawing.Point(591, 219)
        Me.Phone3.MaxLength = 10
        Me.Phone3.Name = "Phone3"
        Me.Phone3.Size = New System.Drawing.Size(180, 23)
        Me.Phone3.TabIndex = 15
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.ForeColor = System.Drawing.Color.Navy
        Me.Label35.Location = New System.Drawing.Point(471, 223)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(108, 14)
        Me.Label35.TabIndex = 61
        Me.Label35.Text = "Vacation Extra : "
        '
        'E_LeavingDate
        '
        Me.E_LeavingDate.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.E_LeavingDate.CalendarForeColor = System.Drawing.Color.Navy
        Me.E_LeavingDate.Enabled = False
        Me.E_LeavingDate.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.E_LeavingDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.E_LeavingDate.Location = New System.Drawing.Point(591, 161)
        Me.E_LeavingDate.Name = "E_LeavingDate"
        Me.E_LeavingDate.Size = New System.Drawing.Size(106, 23)
        Me.E_LeavingDate.TabIndex = 11
        '
        'E_JoiningDate
        '
        Me.E_JoiningDate.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.E_JoiningDate.CalendarForeColor = System.Drawing.Color.Navy
        Me.E_JoiningDate.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.E_JoiningDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.E_JoiningDate.Location = New System.Drawing.Point(591, 132)
        Me.E_JoiningDate.Name = "E_JoiningDate"
        Me.E_JoiningDate.Size = New System.Drawing.Size(106, 23)
        Me.E_JoiningDate.TabIndex = 10
        '
        'E_ResidentExpiryDate
        '
        Me.E_ResidentExpiryDate.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.E_ResidentExpiryDate.CalendarForeColor = System.Drawing.Color.Navy
        Me.E_ResidentExpiryDate.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.E_ResidentExpiryDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.E_ResidentExpiryDate.Location = New System.Drawing.Point(665, 306)
        Me.E_ResidentExpiryDate.Name = "E_ResidentExpiryDate"
        Me.E_ResidentExpiryDate.Size = New System.Drawing.Size(106, 23)
        Me.E_ResidentExpiryDate.TabIndex = 24
        '
        'E_ResidentIssueDate
        '
        Me.E_ResidentIssueDate.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.E_ResidentIssueDate.CalendarForeColor = System.Drawing.Color.Navy
        Me.E_ResidentIssueDate.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.E_ResidentIssueDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.E_ResidentIssueDate.Location = New System.Drawing.Point(428, 306)
        Me.E_ResidentIssueDate.Name = "E_ResidentIssueDate"
        Me.E_ResidentIssueDate.Size = New System.Drawing.Size(106, 23)
        Me.E_ResidentIssueDate.TabIndex = 23
        '
        'E_IDExpiryDate
        '
        Me.E_IDExpiryDate.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.E_IDExpiryDate.CalendarForeColor = System.Drawing.Color.Navy
        Me.E_IDExpiryDate.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.E_IDExpiryDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.E_IDExpiryDate.Location = New System.Drawing.Point(665, 277)
        Me.E_IDExpiryDate.Name = "E_IDExpiryDate"
        Me.E_IDExpiryDate.Size = New System.Drawing.Size(106, 23)
        Me.E_IDExpiryDate.TabIndex = 21
        '
        'E_IDIssueDate
        '
        Me.E_IDIssueDate.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.E_IDIssueDate.CalendarForeColor = System.Drawing.Color.Navy
        Me.E_IDIssueDate.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.E_IDIssueDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.E_IDIssueDate.Location = New System.Drawing.Point(428, 277)
        Me.E_IDIssueDate.Name = "E_IDIssueDate"
        Me.E_IDIssueDate.Size = New System.Drawing.Size(106, 23)
        Me.E_IDIssueDate.TabIndex = 20
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.ForeColor = System.Drawing.Color.Navy
        Me.Label25.Location = New System.Drawing.Point(573, 310)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(89, 14)
        Me.Label25.TabIndex = 53
        Me.Label25.Text = "Expiry Date : "
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.Navy
        Me.Label21.Location = New System.Drawing.Point(573, 281)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(89, 14)
        Me.Label21.TabIndex = 52
        Me.Label21.Text = "Expiry Date : "
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.Navy
        Me.Label18.Location = New System.Drawing.Point(342, 310)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(84, 14)
        Me.Label18.TabIndex = 51
        Me.Label18.Text = "Issue Date : "
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Navy
        Me.Label12.Location = New System.Drawing.Point(342, 281)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(84, 14)
        Me.Label12.TabIndex = 50
        Me.Label12.Text = "Issue Date : "
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label37)
        Me.GroupBox2.Controls.Add(Me.Label36)
        Me.GroupBox2.Controls.Add(Me.E_Text07)
        Me.GroupBox2.Controls.Add(Me.E_Text06)
        Me.GroupBox2.Controls.Add(Me.E_Text05)
        Me.GroupBox2.Controls.Add(Me.E_Text04)
        Me.GroupBox2.Controls.Add(Me.E_Text03)
        Me.GroupBox2.Controls.Add(Me.E_Text02)
        Me.GroupBox2.Controls.Add(Me.E_Text01)
        Me.GroupBox2.Controls.Add(Me.Label29)
        Me.GroupBox2.Controls.Add(Me.Label30)
        Me.GroupBox2.Controls.Add(Me.Label31)
        Me.GroupBox2.Controls.Add(Me.Label32)
        Me.GroupBox2.Controls.Add(Me.Label33)
        Me.GroupBox2.Controls.Add(Me.Label34)
        Me.GroupBox2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(10, 332)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(762, 71)
        Me.GroupBox2.TabIndex = 25
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = " Daily Working In Week With Shifts "
        '
        'Label37
        '
        Me.Label37.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.ForeColor = System.Drawing.Color.Green
        Me.Label37.Location = New System.Drawing.Point(663, 17)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(85, 19)
        Me.Label37.TabIndex = 32
        Me.Label37.Text = "Friday"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label36
        '
        Me.Label36.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.ForeColor = System.Drawing.Color.Green
        Me.Label36.Location = New System.Drawing.Point(568, 17)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(85, 19)
        Me.Label36.TabIndex = 31
        Me.Label36.Text = "Thursday"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'E_Text07
        '
        Me.E_Text07.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.E_Text07.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.E_Text07.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.E_Text07.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.E_Text07.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.E_Text07.FormattingEnabled = True
        Me.E_Text07.Items.AddRange(New Object() {"Hour", "Week"})
        Me.E_Text07.Location = New System.Drawing.Point(661, 36)
        Me.E_Text07.Name = "E_Text07"
        Me.E_Text07.Size = New System.Drawing.Size(90, 24)
        Me.E_Text07.Sorted = True
        Me.E_Text07.TabIndex = 6
        '
        'E_Text06
        '
        Me.E_Text06.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.E_Text06.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.E_Text06.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.E_Text06.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.E_Text06.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.E_Text06.FormattingEnabled = True
        Me.E_Text06.Items.AddRange(New Object() {"Hour", "Week"})
        Me.E_Text06.Location = New System.Drawing.Point(565, 36)
        Me.E_Text06.Name = "E_Text06"
        Me.E_Text06.Size = New System.Drawing.Size(90, 24)
        Me.E_Text06.Sorted = True
        Me.E_Text06.TabIndex = 5
        '
        'E_Text05
        '
        Me.E_Text05.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.E_Text05.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.E_Text05.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.E_Text05.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.E_Text05.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.E_Text05.FormattingEnabled = True
        Me.E_Text05.Items.AddRange(New Object() {"Hour", "Week"})
        Me.E_Text05.Location = New System.Drawing.Point(469, 36)
        Me.E_Text05.Name = "E_Text05"
        Me.E_Text05.Size = New System.Drawing.Size(90, 24)
        Me.E_Text05.Sorted = True
        Me.E_Text05.TabIndex = 4
        '
        'E_Text04
        '
        Me.E_Text04.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.E_Text04.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.E_Text04.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.E_Text04.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.E_Text04.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.E_Text04.FormattingEnabled = True
        Me.E_Text04.Items.AddRange(New Object() {"Hour", "Week"})
        Me.E_Text04.Location = New System.Drawing.Point(373, 36)
        Me.E_Text04.Name = "E_Text04"
        Me.E_Text04.Size = New System.Drawing.Size(90, 24)
        Me.E_Text04.Sorted = True
        Me.E_Text04.TabIndex = 3
        '
        'E_Text03
        '
        Me.E_Text03.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.E_Text03.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.E_Text03.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.E_Text03.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.E_Text03.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.E_Text03.FormattingEnabled = True
        Me.E_Text03.Items.AddRange(New Object() {"Hour", "Week"})
        Me.E_Text03.Location = New System.Drawing.Point(277, 36)
        Me.E_Text03.Name = "E_Text03"
        Me.E_Text03.Size = New System.Drawing.Size(90, 24)
        Me.E_Text03.Sorted = True
        Me.E_Text03.TabIndex = 2
        '
        'E_Text02
        '
        Me.E_Text02.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.E_Text02.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.E_Text02.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.E_Text02.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.E_Text02.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.E_Text02.FormattingEnabled = True
        Me.E_Text02.Items.AddRange(New Object() {"Hour", "Week"})
        Me.E_Text02.Location = New System.Drawing.Point(180, 36)
        Me.E_Text02.Name = "E_Text02"
        Me.E_Text02.Size = New System.Drawing.Size(90, 24)
        Me.E_Text02.Sorted = True
        Me.E_Text02.TabIndex = 1
        '
        'E_Text01
        '
        Me.E_Text01.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.E_Text01.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.E_Text01.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.E_Text01.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.E_Text01.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.E_Text01.FormattingEnabled = True
        Me.E_Text01.Items.AddRange(New Object() {"Hour", "Week"})
        Me.E_Text01.Location = New System.Drawing.Point(83, 36)
        Me.E_Text01.Name = "E_Text01"
        Me.E_Text01.Size = New System.Drawing.Size(90, 24)
        Me.E_Text01.Sorted = True
        Me.E_Text01.TabIndex = 0
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.ForeColor = System.Drawing.Color.Green
        Me.Label29.Location = New System.Drawing.Point(279, 17)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(86, 19)
        Me.Label29.TabIndex = 30
        Me.Label29.Text = "Monday"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.ForeColor = System.Drawing.Color.Purple
        Me.Label30.Location = New System.Drawing.Point(9, 38)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(70, 16)
        Me.Label30.TabIndex = 28
        Me.Label30.Text = "Shift : "
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.ForeColor = System.Drawing.Color.Green
        Me.Label31.Location = New System.Drawing.Point(472, 17)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(85, 19)
        Me.Label31.TabIndex = 9
        Me.Label31.Text = "Wednesday"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.ForeColor = System.Drawing.Color.Green
        Me.Label32.Location = New System.Drawing.Point(375, 17)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(86, 19)
        Me.Label32.TabIndex = 8
        Me.Label32.Text = "Tuesday"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label33
        '
        Me.Label33.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.ForeColor = System.Drawing.Color.Green
        Me.Label33.Location = New System.Drawing.Point(182, 17)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(86, 19)
        Me.Label33.TabIndex = 6
        Me.Label33.Text = "Sunday"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label34
        '
        Me.Label34.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.ForeColor = System.Drawing.Color.Green
        Me.Label34.Location = New System.Drawing.Point(86, 17)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(84, 19)
        Me.Label34.TabIndex = 5
        Me.Label34.Text = "Saturday"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'E_PassportExpiryDate
        '
        Me.E_PassportExpiryDate.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.E_PassportExpiryDate.CalendarForeColor = System.Drawing.Color.Navy
        Me.E_PassportExpiryDate.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.E_PassportExpiryDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.E_PassportExpiryDate.Location = New System.Drawing.Point(665, 248)
        Me.E_PassportExpiryDate.Name = "E_PassportExpiryDate"
        Me.E_PassportExpiryDate.Size = New System.Drawing.Size(106, 23)
        Me.E_PassportExpiryDate.TabIndex = 18
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Navy
        Me.Label11.Location = New System.Drawing.Point(573, 252)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(89, 14)
        Me.Label11.TabIndex = 48
        Me.Label11.Text = "Expiry Date : "
        '
        'E_PassportIssueDate
        '
        Me.E_PassportIssueDate.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.E_PassportIssueDate.CalendarForeColor = System.Drawing.Color.Navy
        Me.E_PassportIssueDate.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.E_PassportIssueDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.E_PassportIssueDate.Location = New System.Drawing.Point(428, 248)
        Me.E_PassportIssueDate.Name = "E_PassportIssueDate"
        Me.E_PassportIssueDate.Size = New System.Drawing.Size(106, 23)
        Me.E_PassportIssueDate.TabIndex = 17
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Navy
        Me.Label10.Location = New System.Drawing.Point(342, 252)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(84, 14)
        Me.Label10.TabIndex = 47
        Me.Label10.Text = "Issue Date : "
        '
        'Option3
        '
        Me.Option3.AutoSize = True
        Me.Option3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option3.Location = New System.Drawing.Point(254, 136)
        Me.Option3.Name = "Option3"
        Me.Option3.Size = New System.Drawing.Size(71, 17)
        Me.Option3.TabIndex = 5
        Me.Option3.Text = "Monthly"
        Me.Option3.UseVisualStyleBackColor = True
        '
        'Option2
        '
        Me.Option2.AutoSize = True
        Me.Option2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option2.Location = New System.Drawing.Point(180, 136)
        Me.Option2.Name = "Option2"
        Me.Option2.Size = New System.Drawing.Size(67, 17)
        Me.Option2.TabIndex = 5
        Me.Option2.Text = "Weekly"
        Me.Option2.UseVisualStyleBackColor = True
        '
        'Option1
        '
        Me.Option1.AutoSize = True
        Me.Option1.Checked = True
        Me.Option1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option1.Location = New System.Drawing.Point(117, 136)
        Me.Option1.Name = "Option1"
        Me.Option1.Size = New System.Drawing.Size(58, 17)
        Me.Option1.TabIndex = 5
        Me.Option1.TabStop = True
        Me.Option1.Text = "Hours"
        Me.Option1.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Location = New System.Drawing.Point(11, 136)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(78, 14)
        Me.Label2.TabIndex = 40
        Me.Label2.Text = "Wages By : "
        '
        'Phone2
        '
        Me.Phone2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Phone2.Location = New System.Drawing.Point(591, 190)
        Me.Phone2.MaxLength = 10
        Me.Phone2.Name = "Phone2"
        Me.Phone2.Size = New System.Drawing.Size(180, 23)
        Me.Phone2.TabIndex = 14
        '
        'E_ResidentFileNo
        '
        Me.E_ResidentFileNo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.E_ResidentFileNo.Location = New System.Drawing.Point(128, 306)
        Me.E_ResidentFileNo.MaxLength = 25
        Me.E_ResidentFileNo.Name = "E_ResidentFileNo"
        Me.E_ResidentFileNo.Size = New System.Drawing.Size(180, 23)
        Me.E_ResidentFileNo.TabIndex = 22
        '
        'E_PassportNo
        '
        Me.E_PassportNo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.E_PassportNo.Location = New System.Drawing.Point(128, 248)
        Me.E_PassportNo.MaxLength = 25
        Me.E_PassportNo.Name = "E_PassportNo"
        Me.E_PassportNo.Size = New System.Drawing.Size(180, 23)
        Me.E_PassportNo.TabIndex = 16
        '
        'SP
        '
        Me.SP.AutoSize = True
        Me.SP.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.SP.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SP.Location = New System.Drawing.Point(704, 165)
        Me.SP.Name = "SP"
        Me.SP.Size = New System.Drawing.Size(70, 17)
        Me.SP.TabIndex = 12
        Me.SP.Text = "Leaving"
        Me.SP.UseVisualStyleBackColor = True
        '
        'E_JobType
        '
        Me.E_JobType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.E_JobType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.E_JobType.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.E_JobType.FormattingEnabled = True
        Me.E_JobType.Location = New System.Drawing.Point(128, 103)
        Me.E_JobType.MaxLength = 50
        Me.E_JobType.Name = "E_JobType"
        Me.E_JobType.Size = New System.Drawing.Size(180, 24)
        Me.E_JobType.Sorted = True
        Me.E_JobType.TabIndex = 4
        '
        'E_NameE
        '
        Me.E_NameE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.E_NameE.Location = New System.Drawing.Point(128, 74)
        Me.E_NameE.MaxLength = 200
        Me.E_NameE.Name = "E_NameE"
        Me.E_NameE.Size = New System.Drawing.Size(180, 23)
        Me.E_NameE.TabIndex = 2
        '
        'E_IDNumber
        '
        Me.E_IDNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.E_IDNumber.Location = New System.Drawing.Point(128, 277)
        Me.E_IDNumber.MaxLength = 25
        Me.E_IDNumber.Name = "E_IDNumber"
        Me.E_IDNumber.Size = New System.Drawing.Size(180, 23)
        Me.E_IDNumber.TabIndex = 19
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Navy
        Me.Label17.Location = New System.Drawing.Point(11, 281)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(84, 14)
        Me.Label17.TabIndex = 22
        Me.Label17.Text = "ID Number : "
        '
        'E_Salary
        '
        Me.E_Salary.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.E_Salary.Location = New System.Drawing.Point(128, 161)
        Me.E_Salary.MaxLength = 12
        Me.E_Salary.Name = "E_Salary"
        Me.E_Salary.Size = New System.Drawing.Size(87, 23)
        Me.E_Salary.TabIndex = 6
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.ForeColor = System.Drawing.Color.Navy
        Me.Label26.Location = New System.Drawing.Point(11, 165)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(105, 14)
        Me.Label26.TabIndex = 26
        Me.Label26.Text = "Salary && Extra : "
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.ForeColor = System.Drawing.Color.Navy
        Me.Label28.Location = New System.Drawing.Point(471, 194)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(88, 14)
        Me.Label28.TabIndex = 29
        Me.Label28.Text = "Daily Hours : "
        '
        'E_Nationality
        '
        Me.E_Nationality.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.E_Nationality.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.E_Nationality.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.E_Nationality.FormattingEnabled = True
        Me.E_Nationality.Location = New System.Drawing.Point(128, 219)
        Me.E_Nationality.MaxLength = 50
        Me.E_Nationality.Name = "E_Nationality"
        Me.E_Nationality.Size = New System.Drawing.Size(180, 24)
        Me.E_Nationality.Sorted = True
        Me.E_Nationality.TabIndex = 9
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Location = New System.Drawing.Point(11, 223)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(85, 14)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Nationality : "
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.ForeColor = System.Drawing.Color.Navy
        Me.Label27.Location = New System.Drawing.Point(11, 310)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(116, 14)
        Me.Label27.TabIndex = 28
        Me.Label27.Text = "Resident File No : "
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.Navy
        Me.Label16.Location = New System.Drawing.Point(11, 252)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(93, 14)
        Me.Label16.TabIndex = 21
        Me.Label16.Text = "Passport No : "
        '
        'Note
        '
        Me.Note.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Note.Location = New System.Drawing.Point(67, 485)
        Me.Note.MaxLength = 120
        Me.Note.Name = "Note"
        Me.Note.Size = New System.Drawing.Size(704, 23)
        Me.Note.TabIndex = 26
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Navy
        Me.Label9.Location = New System.Drawing.Point(471, 165)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(99, 14)
        Me.Label9.TabIndex = 17
        Me.Label9.Text = "Leaving Date : "
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.Navy
        Me.Label24.Location = New System.Drawing.Point(11, 489)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(54, 14)
        Me.Label24.TabIndex = 21
        Me.Label24.Text = "Notes : "
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Navy
        Me.Label8.Location = New System.Drawing.Point(471, 136)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(96, 14)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "Joining Date : "
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Controls.Add(Me.FRased)
        Me.GroupBox4.Controls.Add(Me.Label19)
        Me.GroupBox4.Controls.Add(Me.Label23)
        Me.GroupBox4.Controls.Add(Me.Label22)
        Me.GroupBox4.Controls.Add(Me.Label20)
        Me.GroupBox4.Controls.Add(Me.Label15)
        Me.GroupBox4.Controls.Add(Me.SRasedE)
        Me.GroupBox4.Controls.Add(Me.Rased)
        Me.GroupBox4.Controls.Add(Me.Daen)
        Me.GroupBox4.Controls.Add(Me.Maden)
        Me.GroupBox4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(10, 404)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(762, 69)
        Me.GroupBox4.TabIndex = 27
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = " Balances "
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Purple
        Me.Label6.Location = New System.Drawing.Point(406, 17)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(128, 19)
        Me.Label6.TabIndex = 30
        Me.Label6.Text = "Open Balance"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'FRased
        '
        Me.FRased.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.FRased.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FRased.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.FRased.ForeColor = System.Drawing.Color.Purple
        Me.FRased.Location = New System.Drawing.Point(406, 36)
        Me.FRased.MaxLength = 12
        Me.FRased.Name = "FRased"
        Me.FRased.Size = New System.Drawing.Size(129, 23)
        Me.FRased.TabIndex = 2
        Me.FRased.TabStop = False
        Me.FRased.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Purple
        Me.Label19.Location = New System.Drawing.Point(9, 38)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(150, 16)
        Me.Label19.TabIndex = 28
        Me.Label19.Text = "Balances In Currency : "
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.Purple
        Me.Label23.Location = New System.Drawing.Point(662, 17)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(87, 19)
        Me.Label23.TabIndex = 9
        Me.Label23.Text = "Type"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.Purple
        Me.Label22.Location = New System.Drawing.Point(541, 17)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(112, 19)
        Me.Label22.TabIndex = 8
        Me.Label22.Text = "Balance"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.Purple
        Me.Label20.Location = New System.Drawing.Point(287, 17)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(112, 19)
        Me.Label20.TabIndex = 6
        Me.Label20.Text = "Credits Total"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Purple
        Me.Label15.Location = New System.Drawing.Point(166, 17)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(113, 19)
        Me.Label15.TabIndex = 5
        Me.Label15.Text = "Debits Total"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'SRasedE
        '
        Me.SRasedE.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SRasedE.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SRasedE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SRasedE.ForeColor = System.Drawing.Color.Purple
        Me.SRasedE.Location = New System.Drawing.Point(660, 36)
        Me.SRasedE.MaxLength = 12
        Me.SRasedE.Name = "SRasedE"
        Me.SRasedE.ReadOnly = True
        Me.SRasedE.Size = New System.Drawing.Size(91, 23)
        Me.SRasedE.TabIndex = 4
        Me.SRasedE.TabStop = False
        Me.SRasedE.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Rased
        '
        Me.Rased.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Rased.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Rased.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Rased.ForeColor = System.Drawing.Color.Purple
        Me.Rased.Location = New System.Drawing.Point(541, 36)
        Me.Rased.MaxLength = 12
        Me.Rased.Name = "Rased"
        Me.Rased.ReadOnly = True
        Me.Rased.Size = New System.Drawing.Size(113, 23)
        Me.Rased.TabIndex = 3
        Me.Rased.TabStop = False
        Me.Rased.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Daen
        '
        Me.Daen.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Daen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Daen.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Daen.ForeColor = System.Drawing.Color.Purple
        Me.Daen.Location = New System.Drawing.Point(287, 36)
        Me.Daen.MaxLength = 12
        Me.Daen.Name = "Daen"
        Me.Daen.ReadOnly = True
        Me.Daen.Size = New System.Drawing.Size(113, 23)
        Me.Daen.TabIndex = 1
        Me.Daen.TabStop = False
        Me.Daen.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Maden
        '
        Me.Maden.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Maden.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Maden.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Maden.ForeColor = System.Drawing.Color.Purple
        Me.Maden.Location = New System.Drawing.Point(168, 36)
        Me.Maden.MaxLength = 12
        Me.Maden.Name = "Maden"
        Me.Maden.ReadOnly = True
        Me.Maden.Size = New System.Drawing.Size(113, 23)
        Me.Maden.TabIndex = 0
        Me.Maden.TabStop = False
        Me.Maden.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'SMoney
        '
        Me.SMoney.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SMoney.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SMoney.FormattingEnabled = True
        Me.SMoney.Location = New System.Drawing.Point(128, 190)
        Me.SMoney.Name = "SMoney"
        Me.SMoney.Size = New System.Drawing.Size(180, 24)
        Me.SMoney.TabIndex = 8
        '
        'Phone1
        '
        Me.Phone1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Phone1.Location = New System.Drawing.Point(591, 74)
        Me.Phone1.MaxLength = 15
        Me.Phone1.Name = "Phone1"
        Me.Phone1.Size = New System.Drawing.Size(180, 23)
        Me.Phone1.TabIndex = 3
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Navy
        Me.Label7.Location = New System.Drawing.Point(471, 78)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(110, 14)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "Mobile Number : "
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Navy
        Me.Label13.Location = New System.Drawing.Point(11, 194)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(73, 14)
        Me.Label13.TabIndex = 15
        Me.Label13.Text = "Currency : "
        '
        'SName
        '
        Me.SName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SName.Location = New System.Drawing.Point(128, 45)
        Me.SName.MaxLength = 200
        Me.SName.Name = "SName"
        Me.SName.Size = New System.Drawing.Size(643, 23)
        Me.SName.TabIndex = 1
        '
        'SCode
        '
        Me.SCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SCode.Location = New System.Drawing.Point(128, 16)
        Me.SCode.MaxLength = 20
        Me.SCode.Name = "SCode"
        Me.SCode.Size = New System.Drawing.Size(180, 23)
        Me.SCode.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.Location = New System.Drawing.Point(11, 63)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(114, 14)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Employee Name : "
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.Location = New System.Drawing.Point(11, 107)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(74, 14)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Job Type : "
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(11, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 14)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Employee Code : "
        '
        'CmdExit
        '
        Me.CmdExit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdExit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdExit.Image = CType(resources.GetObject("CmdExit.Image"), System.Drawing.Image)
        Me.CmdExit.Location = New System.Drawing.Point(3, 3)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.Size = New System.Drawing.Size(115, 28)
        Me.CmdExit.TabIndex = 3
        Me.CmdExit.Text = "Close"
        Me.CmdExit.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdExit.UseVisualStyleBackColor = True
        '
        'CmdMove
        '
        Me.CmdMove.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdMove.Image = CType(resources.GetObject("CmdMove.Image"), System.Drawing.Image)
        Me.CmdMove.Location = New System.Drawing.Point(421, 3)
        Me.CmdMove.Name = "CmdMove"
        Me.CmdMove.Size = New System.Drawing.Size(115, 28)
        Me.CmdMove.TabIndex = 2
        Me.CmdMove.Text = "Individual"
        Me.CmdMove.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdMove.UseVisualStyleBackColor = True
        '
        'CmdSave
        '
        Me.CmdSave.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdSave.Image = CType(resources.GetObject("CmdSave.Image"), System.Drawing.Image)
        Me.CmdSave.Location = New System.Drawing.Point(542, 3)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(115, 28)
        Me.CmdSave.TabIndex = 1
        Me.CmdSave.Text = "Save"
        Me.CmdSave.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdSave.UseVisualStyleBackColor = True
        '
        'CmdNew
        '
        Me.CmdNew.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdNew.Image = CType(resources.GetObject("CmdNew.Image"), System.Drawing.Image)
        Me.CmdNew.Location = New System.Drawing.Point(663, 3)
        Me.CmdNew.Name = "CmdNew"
        Me.CmdNew.Size = New System.Drawing.Size(115, 28)
        Me.CmdNew.TabIndex = 0
        Me.CmdNew.Text = "New"
        Me.CmdNew.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdNew.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.ColumnCount = 5
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 121.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 297.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 121.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 121.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 52.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.CmdExit, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.CmdMove, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.CmdNew, 4, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.CmdSave, 3, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(9, 533)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(781, 34)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.MoveFirst)
        Me.FlowLayoutPanel1.Controls.Add(Me.MovePrevious)
        Me.FlowLayoutPanel1.Controls.Add(Me.SFindText)
        Me.FlowLayoutPanel1.Controls.Add(Me.MoveNext)
        Me.FlowLayoutPanel1.Controls.Add(Me.MoveLast)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(494, 14)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(281, 25)
        Me.FlowLayoutPanel1.TabIndex = 64
        '
        'MoveFirst
        '
        Me.MoveFirst.Cursor = System.Windows.Forms.Cursors.Hand
        Me.MoveFirst.Location = New System.Drawing.Point(3, 3)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(40, 22)
        Me.MoveFirst.TabIndex = 0
        Me.MoveFirst.Text = "<<"
        Me.MoveFirst.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Cursor = System.Windows.Forms.Cursors.Hand
        Me.MovePrevious.Location = New System.Drawing.Point(49, 3)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(40, 22)
        Me.MovePrevious.TabIndex = 1
        Me.MovePrevious.Text = "<"
        Me.MovePrevious.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'SFindText
        '
        Me.SFindText.BackColor = System.Drawing.SystemColors.Window
        Me.SFindText.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.SFindText.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.SFindText.Location = New System.Drawing.Point(95, 3)
        Me.SFindText.MaxLength = 0
        Me.SFindText.Name = "SFindText"
        Me.SFindText.ReadOnly = True
        Me.SFindText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SFindText.Size = New System.Drawing.Size(91, 20)
        Me.SFindText.TabIndex = 4
        Me.SFindText.TabStop = False
        Me.SFindText.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'MoveNext
        '
        Me.MoveNext.Cursor = System.Windows.Forms.Cursors.Hand
        Me.MoveNext.Location = New System.Drawing.Point(192, 3)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(40, 22)
        Me.MoveNext.TabIndex = 2
        Me.MoveNext.Text = ">"
        Me.MoveNext.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'MoveLast
        '
        Me.MoveLast.Cursor = System.Windows.Forms.Cursors.Hand
        Me.MoveLast.Location = New System.Drawing.Point(238, 3)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(40, 22)
        Me.MoveLast.TabIndex = 3
        Me.MoveLast.Text = ">>"
        Me.MoveLast.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'FrmENE1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(800, 570)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.GroupBox1)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(816, 609)
        Me.Name = "FrmENE1"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Employee Card ..."
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents SName As System.Windows.Forms.TextBox
    Friend WithEvents SCode As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Phone1 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents SMoney As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents E_IDNumber As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Maden As System.Windows.Forms.TextBox
    Friend WithEvents SRasedE As System.Windows.Forms.TextBox
    Friend WithEvents Rased As System.Windows.Forms.TextBox
    Friend WithEvents Daen As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents CmdExit As System.Windows.Forms.Button
    Friend WithEvents CmdMove As System.Windows.Forms.Button
    Friend WithEvents CmdSave As System.Windows.Forms.Button
    Friend WithEvents CmdNew As System.Windows.Forms.Button
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents E_Nationality As System.Windows.Forms.ComboBox
    Friend WithEvents Note As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents E_Salary As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents FRased As System.Windows.Forms.TextBox
    Friend WithEvents E_NameE As System.Windows.Forms.TextBox
    Friend WithEvents E_JobType As System.Windows.Forms.ComboBox
    Friend WithEvents SP As System.Windows.Forms.CheckBox
    Friend WithEvents Phone2 As System.Windows.Forms.TextBox
    Friend WithEvents E_ResidentFileNo As System.Windows.Forms.TextBox
    Friend WithEvents E_PassportNo As System.Windows.Forms.TextBox
    Friend WithEvents Option2 As System.Windows.Forms.RadioButton
    Friend WithEvents Option1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Option3 As System.Windows.Forms.RadioButton
    Friend WithEvents E_PassportExpiryDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents E_PassportIssueDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents E_Text07 As System.Windows.Forms.ComboBox
    Friend WithEvents E_Text06 As System.Windows.Forms.ComboBox
    Friend WithEvents E_Text05 As System.Windows.Forms.ComboBox
    Friend WithEvents E_Text04 As System.Windows.Forms.ComboBox
    Friend WithEvents E_Text03 As System.Windows.Forms.ComboBox
    Friend WithEvents E_Text02 As System.Windows.Forms.ComboBox
    Friend WithEvents E_Text01 As System.Windows.Forms.ComboBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents E_IDIssueDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents E_IDExpiryDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents E_ResidentIssueDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents E_ResidentExpiryDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents E_JoiningDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents E_LeavingDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Phone3 As System.Windows.Forms.TextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents E_Text08 As System.Windows.Forms.TextBox
    Friend WithEvents E_Text09 As System.Windows.Forms.CheckBox
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents SFindText As System.Windows.Forms.TextBox
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents MoveLast As System.Windows.Forms.Button
End Class
