Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMain))
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.SP1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SP7 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Bar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.SP2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SP3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SP4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SP5 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SP6 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FilesMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuF1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuF2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuF3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuF4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuF5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuF6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuF8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuF7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuF9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConstantsMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuC1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuC2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuC4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem32 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuC7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuC3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuC6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem33 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuC5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AccountsMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuA1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuA5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem14 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuA2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuA3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem13 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuA4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TransportMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuB1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuB2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuB3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem28 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuB4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuB41 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuB42 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuB43 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem23 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuB44 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuB45 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuB46 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem24 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuB47 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuB48 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuB49 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem29 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuB5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuB51 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuB52 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuB53 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuB54 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem25 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuB55 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuB6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuB61 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuB62 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuB7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuB71 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuB72 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem20 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuB73 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuB74 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem22 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuB75 = New System.Windows.Forms.ToolStripMenuItem()
        Me.JournalMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuQ1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuQ2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuQ3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuQ7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem26 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuQ4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatementsMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuI1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuI11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuI12 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuI13 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuI14 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuI15 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuI2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuI3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem16 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuI4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem34 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuI5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem35 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuI6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuI61 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuI62 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuI63 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuI64 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuI65 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuI67 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuI7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuI71 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuI72 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuI73 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuI74 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuI75 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuI76 = New System.Windows.Forms.ToolStripMenuItem()
        Me.EmployeesMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuE1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuE2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem36 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuE3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem15 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuE4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuE5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem19 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuE6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem37 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuE7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ServicesMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuZ1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem17 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuZ4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuZ6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuZ7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem30 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuZ2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem31 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuZ3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.xLangMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolF2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolA1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolA5 = New System.Windows.Forms.ToolStripButton()
        Me.ToolA2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolB1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolB2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolB44 = New System.Windows.Forms.ToolStripButton()
        Me.ToolB71 = New System.Windows.Forms.ToolStripButton()
        Me.ToolB72 = New System.Windows.Forms.ToolStripButton()
        Me.ToolB73 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolQ1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolQ2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolQ3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolI1 = New System.Windows.Forms.ToolStripSplitButton()
        Me.ToolI11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolI12 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolI13 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolI14 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolI15 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolI2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolI6 = New System.Windows.Forms.ToolStripSplitButton()
        Me.ToolI61 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolI62 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolI63 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolI64 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolI65 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolI67 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolI7 = New System.Windows.Forms.ToolStripSplitButton()
        Me.ToolI71 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolI72 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolI73 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolI74 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolI75 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolI76 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolE1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolE3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolE4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolE5 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolExit = New System.Windows.Forms.ToolStripButton()
        Me.AnalogClock1 = New Analog.AnalogClock()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.FileListBox1 = New Microsoft.VisualBasic.Compatibility.VB6.FileListBox()
        Me.StatusStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SP1, Me.SP7, Me.Bar1, Me.SP2, Me.SP3, Me.SP4, Me.SP5, Me.SP6})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 409)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.StatusStrip1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StatusStrip1.Size = New System.Drawing.Size(813, 24)
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'SP1
        '
        Me.SP1.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.SP1.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.SP1.Name = "SP1"
        Me.SP1.Size = New System.Drawing.Size(108, 19)
        Me.SP1.Spring = True
        Me.SP1.Text = "Ready"
        Me.SP1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SP7
        '
        Me.SP7.AutoSize = False
        Me.SP7.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.SP7.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.SP7.Name = "SP7"
        Me.SP7.Size = New System.Drawing.Size(400, 19)
        Me.SP7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Bar1
        '
        Me.Bar1.Name = "Bar1"
        Me.Bar1.Size = New System.Drawing.Size(100, 18)
        Me.Bar1.Visible = False
        '
        'SP2
        '
        Me.SP2.AutoSize = False
        Me.SP2.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.SP2.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.SP2.Name = "SP2"
        Me.SP2.Size = New System.Drawing.Size(70, 19)
        Me.SP2.Text = "CapsLock"
        '
        'SP3
        '
        Me.SP3.AutoSize = False
        Me.SP3.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.SP3.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.SP3.Name = "SP3"
        Me.SP3.Size = New System.Drawing.Size(70, 19)
        Me.SP3.Text = "NumLock"
        '
        'SP4
        '
        Me.SP4.AutoSize = False
        Me.SP4.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.SP4.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.SP4.Name = "SP4"
        Me.SP4.Size = New System.Drawing.Size(70, 19)
        Me.SP4.Text = "ScrollLock"
        '
        'SP5
        '
        Me.SP5.AutoSize = False
        Me.SP5.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.SP5.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.SP5.Name = "SP5"
        Me.SP5.Size = New System.Drawing.Size(80, 19)
        Me.SP5.Text = "Time"
        '
        'SP6
        '
        Me.SP6.AutoSize = False
        Me.SP6.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.SP6.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.SP6.Name = "SP6"
        Me.SP6.Size = New System.Drawing.Size(80, 19)
        Me.SP6.Text = "Date"
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.Color.Lavender
        Me.MenuStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FilesMenu, Me.ConstantsMenu, Me.AccountsMenu, Me.TransportMenu, Me.JournalMenu, Me.StatementsMenu, Me.EmployeesMenu, Me.ServicesMenu, Me.xLangMenu})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.MenuStrip1.ShowItemToolTips = True
        Me.MenuStrip1.Size = New System.Drawing.Size(813, 24)
        Me.MenuStrip1.TabIndex = 5
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FilesMenu
        '
        Me.FilesMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuF1, Me.MenuF2, Me.MenuF3, Me.ToolStripMenuItem1, Me.MenuF4, Me.ToolStripMenuItem9, Me.MenuF5, Me.MenuF6, Me.MenuF8, Me.ToolStripSeparator10, Me.MenuF7, Me.MenuF9, Me.ToolStripMenuItem2, Me.MenuExit})
        Me.FilesMenu.Name = "FilesMenu"
        Me.FilesMenu.Size = New System.Drawing.Size(50, 20)
        Me.FilesMenu.Text = "ال&ملفات"
        '
        'MenuF1
        '
        Me.MenuF1.Image = CType(resources.GetObject("MenuF1.Image"), System.Drawing.Image)
        Me.MenuF1.Name = "MenuF1"
        Me.MenuF1.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.MenuF1.Size = New System.Drawing.Size(238, 22)
        Me.MenuF1.Text = "إنشاء ملف قاعدة البيانات"
        '
        'MenuF2
        '
        Me.MenuF2.Image = CType(resources.GetObject("MenuF2.Image"), System.Drawing.Image)
        Me.MenuF2.Name = "MenuF2"
        Me.MenuF2.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.MenuF2.Size = New System.Drawing.Size(238, 22)
        Me.MenuF2.Text = "فتح ملف قاعدة البيانات"
        '
        'MenuF3
        '
        Me.MenuF3.Image = CType(resources.GetObject("MenuF3.Image"), System.Drawing.Image)
        Me.MenuF3.Name = "MenuF3"
        Me.MenuF3.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.MenuF3.Size = New System.Drawing.Size(238, 22)
        Me.MenuF3.Text = "إغلاق ملف قاعدة البيانات"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(235, 6)
        '
        'MenuF4
        '
        Me.MenuF4.Image = CType(resources.GetObject("MenuF4.Image"), System.Drawing.Image)
        Me.MenuF4.Name = "MenuF4"
        Me.MenuF4.Size = New System.Drawing.Size(238, 22)
        Me.MenuF4.Text = "صيانة ملف قاعدة البيانات"
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(235, 6)
        '
        'MenuF5
        '
        Me.MenuF5.Image = CType(resources.GetObject("MenuF5.Image"), System.Drawing.Image)
        Me.MenuF5.Name = "MenuF5"
        Me.MenuF5.Size = New System.Drawing.Size(238, 22)
        Me.MenuF5.Text = "... BackUp && Restore Database"
        '
        'MenuF6
        '
        Me.MenuF6.Image = CType(resources.GetObject("MenuF6.Image"), System.Drawing.Image)
        Me.MenuF6.Name = "MenuF6"
        Me.MenuF6.Size = New System.Drawing.Size(238, 22)
        Me.MenuF6.Text = "نسخ قاعدة البيانات إلى ملف Access"
        '
        'MenuF8
        '
        Me.MenuF8.Image = CType(resources.GetObject("MenuF8.Image"), System.Drawing.Image)
        Me.MenuF8.Name = "MenuF8"
        Me.MenuF8.Size = New System.Drawing.Size(238, 22)
        Me.MenuF8.Text = "نسخ قاعدة البيانات إلى ملف SQLite"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(235, 6)
        '
        'MenuF7
        '
        Me.MenuF7.Image = CType(resources.GetObject("MenuF7.Image"), System.Drawing.Image)
        Me.MenuF7.Name = "MenuF7"
        Me.MenuF7.Size = New System.Drawing.Size(238, 22)
        Me.MenuF7.Text = "استيراد قاعدة بيانات خارجية ..."
        '
        'MenuF9
        '
        Me.MenuF9.Image = CType(resources.GetObject("MenuF9.Image"), System.Drawing.Image)
        Me.MenuF9.Name = "MenuF9"
        Me.MenuF9.Size = New System.Drawing.Size(238, 22)
        Me.MenuF9.Text = "تصدير إلى قاعدة بيانات خارجية"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(235, 6)
        '
        'MenuExit
        '
        Me.MenuExit.Image = CType(resources.GetObject("MenuExit.Image"), System.Drawing.Image)
        Me.MenuExit.Name = "MenuExit"
        Me.MenuExit.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.MenuExit.Size = New System.Drawing.Size(238, 22)
        Me.MenuExit.Text = "خروج من البرنامج"
        '
        'ConstantsMenu
        '
        Me.ConstantsMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuC1, Me.ToolStripMenuItem3, Me.MenuC2, Me.ToolStripMenuItem4, Me.MenuC4, Me.ToolStripMenuItem32, Me.MenuC7, Me.MenuC3, Me.MenuC6, Me.ToolStripMenuItem33, Me.MenuC5})
        Me.ConstantsMenu.Name = "ConstantsMenu"
        Me.ConstantsMenu.Size = New System.Drawing.Size(49, 20)
        Me.ConstantsMenu.Text = "ال&ثوابت"
        '
        'MenuC1
        '
        Me.MenuC1.Image = CType(resources.GetObject("MenuC1.Image"), System.Drawing.Image)
        Me.MenuC1.Name = "MenuC1"
        Me.MenuC1.Size = New System.Drawing.Size(153, 22)
        Me.MenuC1.Text = "الثوابت العامة ..."
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(150, 6)
        '
        'MenuC2
        '
        Me.MenuC2.Image = CType(resources.GetObject("MenuC2.Image"), System.Drawing.Image)
        Me.MenuC2.Name = "MenuC2"
        Me.MenuC2.Size = New System.Drawing.Size(153, 22)
        Me.MenuC2.Text = "إدارة المستثمرين"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(150, 6)
        '
        'MenuC4
        '
        Me.MenuC4.Image = CType(resources.GetObject("MenuC4.Image"), System.Drawing.Image)
        Me.MenuC4.Name = "MenuC4"
        Me.MenuC4.Size = New System.Drawing.Size(153, 22)
        Me.MenuC4.Text = "قائمة العملات ..."
        '
        'ToolStripMenuItem32
        '
        Me.ToolStripMenuItem32.Name = "ToolStripMenuItem32"
        Me.ToolStripMenuItem32.Size = New System.Drawing.Size(150, 6)
        '
        'MenuC7
        '
        Me.MenuC7.Image = CType(resources.GetObject("MenuC7.Image"), System.Drawing.Image)
        Me.MenuC7.Name = "MenuC7"
        Me.MenuC7.Size = New System.Drawing.Size(153, 22)
        Me.MenuC7.Text = "قائمة الأقسام ..."
        '
        'MenuC3
        '
        Me.MenuC3.Image = CType(resources.GetObject("MenuC3.Image"), System.Drawing.Image)
        Me.MenuC3.Name = "MenuC3"
        Me.MenuC3.Size = New System.Drawing.Size(153, 22)
        Me.MenuC3.Text = "قائمة المجموعات"
        '
        'MenuC6
        '
        Me.MenuC6.Image = CType(resources.GetObject("MenuC6.Image"), System.Drawing.Image)
        Me.MenuC6.Name = "MenuC6"
        Me.MenuC6.Size = New System.Drawing.Size(153, 22)
        Me.MenuC6.Text = "قائمة المستودعات"
        '
        'ToolStripMenuItem33
        '
        Me.ToolStripMenuItem33.Name = "ToolStripMenuItem33"
        Me.ToolStripMenuItem33.Size = New System.Drawing.Size(150, 6)
        '
        'MenuC5
        '
        Me.MenuC5.Image = CType(resources.GetObject("MenuC5.Image"), System.Drawing.Image)
        Me.MenuC5.Name = "MenuC5"
        Me.MenuC5.Size = New System.Drawing.Size(153, 22)
        Me.MenuC5.Text = "قائمة الطاولات ..."
        '
        'AccountsMenu
        '
        Me.AccountsMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuA1, Me.ToolStripMenuItem5, Me.MenuA5, Me.ToolStripMenuItem14, Me.MenuA2, Me.ToolStripMenuItem6, Me.MenuA3, Me.ToolStripMenuItem13, Me.MenuA4})
        Me.AccountsMenu.Name = "AccountsMenu"
        Me.AccountsMenu.Size = New System.Drawing.Size(61, 20)
        Me.AccountsMenu.Text = "ال&حسابات"
        '
        'MenuA1
        '
        Me.MenuA1.Image = CType(resources.GetObject("MenuA1.Image"), System.Drawing.Image)
        Me.MenuA1.Name = "MenuA1"
        Me.MenuA1.Size = New System.Drawing.Size(176, 22)
        Me.MenuA1.Text = "قائمة بطاقات الحسابات"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(173, 6)
        '
        'MenuA5
        '
        Me.MenuA5.Image = CType(resources.GetObject("MenuA5.Image"), System.Drawing.Image)
        Me.MenuA5.Name = "MenuA5"
        Me.MenuA5.Size = New System.Drawing.Size(176, 22)
        Me.MenuA5.Text = "قائمة بطاقات الزبائن"
        '
        'ToolStripMenuItem14
        '
        Me.ToolStripMenuItem14.Name = "ToolStripMenuItem14"
        Me.ToolStripMenuItem14.Size = New System.Drawing.Size(173, 6)
        '
        'MenuA2
        '
        Me.MenuA2.Image = CType(resources.GetObject("MenuA2.Image"), System.Drawing.Image)
        Me.MenuA2.Name = "MenuA2"
        Me.MenuA2.Size = New System.Drawing.Size(176, 22)
        Me.MenuA2.Text = "حركة حساب محدد"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(173, 6)
        '
        'MenuA3
        '
        Me.MenuA3.Image = CType(resources.GetObject("MenuA3.Image"), System.Drawing.Image)
        Me.MenuA3.Name = "MenuA3"
        Me.MenuA3.Size = New System.Drawing.Size(176, 22)
        Me.MenuA3.Text = "ميزان المراجعة"
        '
        'ToolStripMenuItem13
        '
        Me.ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        Me.ToolStripMenuItem13.Size = New System.Drawing.Size(173, 6)
        '
        'MenuA4
        '
        Me.MenuA4.Image = CType(resources.GetObject("MenuA4.Image"), System.Drawing.Image)
        Me.MenuA4.Name = "MenuA4"
        Me.MenuA4.Size = New System.Drawing.Size(176, 22)
        Me.MenuA4.Text = "الحسابات الختامية"
        '
        'TransportMenu
        '
        Me.TransportMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuB1, Me.MenuB2, Me.MenuB3, Me.ToolStripMenuItem28, Me.MenuB4, Me.ToolStripMenuItem29, Me.MenuB5, Me.ToolStripMenuItem10, Me.MenuB6, Me.MenuB7})
        Me.TransportMenu.Name = "TransportMenu"
        Me.TransportMenu.Size = New System.Drawing.Size(72, 20)
        Me.TransportMenu.Text = "الم&ستودعات"
        '
        'MenuB1
        '
        Me.MenuB1.Image = CType(resources.GetObject("MenuB1.Image"), System.Drawing.Image)
        Me.MenuB1.Name = "MenuB1"
        Me.MenuB1.Size = New System.Drawing.Size(158, 22)
        Me.MenuB1.Text = "قائمة بطاقات المواد"
        '
        'MenuB2
        '
        Me.MenuB2.Image = CType(resources.GetObject("MenuB2.Image"), System.Drawing.Image)
        Me.MenuB2.Name = "MenuB2"
        Me.MenuB2.Size = New System.Drawing.Size(158, 22)
        Me.MenuB2.Text = "جرد المستودعات"
        '
        'MenuB3
        '
        Me.MenuB3.Image = CType(resources.GetObject("MenuB3.Image"), System.Drawing.Image)
        Me.MenuB3.Name = "MenuB3"
        Me.MenuB3.Size = New System.Drawing.Size(158, 22)
        Me.MenuB3.Text = "كمية أول المدة ..."
        '
        'ToolStripMenuItem28
        '
        Me.ToolStripMenuItem28.Name = "ToolStripMenuItem28"
        Me.ToolStripMenuItem28.Size = New System.Drawing.Size(155, 6)
        '
        'MenuB4
        '
        Me.MenuB4.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuB41, Me.MenuB42, Me.MenuB43, Me.ToolStripMenuItem23, Me.MenuB44, Me.MenuB45, Me.MenuB46, Me.ToolStripMenuItem24, Me.MenuB47, Me.MenuB48, Me.MenuB49})
        Me.MenuB4.Image = CType(resources.GetObject("MenuB4.Image"), System.Drawing.Image)
        Me.MenuB4.Name = "MenuB4"
        Me.MenuB4.Size = New System.Drawing.Size(158, 22)
        Me.MenuB4.Text = "تقارير الحركات"
        '
        'MenuB41
        '
        Me.MenuB41.Name = "MenuB41"
        Me.MenuB41.Size = New System.Drawing.Size(194, 22)
        Me.MenuB41.Text = "الحركة اليومية للمواد"
        '
        'MenuB42
        '
        Me.MenuB42.Name = "MenuB42"
        Me.MenuB42.Size = New System.Drawing.Size(194, 22)
        Me.MenuB42.Text = "الحركة اليومية للمجموعات"
        '
        'MenuB43
        '
        Me.MenuB43.Name = "MenuB43"
        Me.MenuB43.Size = New System.Drawing.Size(194, 22)
        Me.MenuB43.Text = "الحركة اليومية للمستودعات"
        '
        'ToolStripMenuItem23
        '
        Me.ToolStripMenuItem23.Name = "ToolStripMenuItem23"
        Me.ToolStripMenuItem23.Size = New System.Drawing.Size(191, 6)
        '
        'MenuB44
        '
        Me.MenuB44.Name = "MenuB44"
        Me.MenuB44.Size = New System.Drawing.Size(194, 22)
        Me.MenuB44.Text = "حركة مادة محددة"
        '
        'MenuB45
        '
        Me.MenuB45.Name = "MenuB45"
        Me.MenuB45.Size = New System.Drawing.Size(194, 22)
        Me.MenuB45.Text = "حركة مجموعة محددة"
        '
        'MenuB46
        '
        Me.MenuB46.Name = "MenuB46"
        Me.MenuB46.Size = New System.Drawing.Size(194, 22)
        Me.MenuB46.Text = "حركة مستودع محدد"
        '
        'ToolStripMenuItem24
        '
        Me.ToolStripMenuItem24.Name = "ToolStripMenuItem24"
        Me.ToolStripMenuItem24.Size = New System.Drawing.Size(191, 6)
        '
        'MenuB47
        '
        Me.MenuB47.Name = "MenuB47"
        Me.MenuB47.Size = New System.Drawing.Size(194, 22)
        Me.MenuB47.Text = "حركة إجمالي المواد"
        '
        'MenuB48
        '
        Me.MenuB48.Name = "MenuB48"
        Me.MenuB48.Size = New System.Drawing.Size(194, 22)
        Me.MenuB48.Text = "حركة إجمالي المجموعات"
        '
        'MenuB49
        '
        Me.MenuB49.Name = "MenuB49"
        Me.MenuB49.Size = New System.Drawing.Size(194, 22)
        Me.MenuB49.Text = "حركة إجمالي المستودعات"
        '
        'ToolStripMenuItem29
        '
        Me.ToolStripMenuItem29.Name = "ToolStripMenuItem29"
        Me.ToolStripMenuItem29.Size = New System.Drawing.Size(155, 6)
        '
        'MenuB5
        '
        Me.MenuB5.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuB51, Me.MenuB52, Me.MenuB53, Me.MenuB54, Me.ToolStripMenuItem25, Me.MenuB55})
        Me.MenuB5.Image = CType(resources.GetObject("MenuB5.Image"), System.Drawing.Image)
        Me.MenuB5.Name = "MenuB5"
        Me.MenuB5.Size = New System.Drawing.Size(158, 22)
        Me.MenuB5.Text = "تقارير الأرباح"
        '
        'MenuB51
        '
        Me.MenuB51.Name = "MenuB51"
        Me.MenuB51.Size = New System.Drawing.Size(181, 22)
        Me.MenuB51.Text = "قائمة المواد وأرباحها"
        '
        'MenuB52
        '
        Me.MenuB52.Name = "MenuB52"
        Me.MenuB52.Size = New System.Drawing.Size(181, 22)
        Me.MenuB52.Text = "قائمة الحسابات والأرباح"
        '
        'MenuB53
        '
        Me.MenuB53.Name = "MenuB53"
        Me.MenuB53.Size = New System.Drawing.Size(181, 22)
        Me.MenuB53.Text = "قائمة الزبائن والأرباح"
        '
        'MenuB54
        '
        Me.MenuB54.Name = "MenuB54"
        Me.MenuB54.Size = New System.Drawing.Size(181, 22)
        Me.MenuB54.Text = "قائمة الفواتير وأرباحها"
        '
        'ToolStripMenuItem25
        '
        Me.ToolStripMenuItem25.Name = "ToolStripMenuItem25"
        Me.ToolStripMenuItem25.Size = New System.Drawing.Size(178, 6)
        '
        'MenuB55
        '
        Me.MenuB55.Name = "MenuB55"
        Me.MenuB55.Size = New System.Drawing.Size(181, 22)
        Me.MenuB55.Text = "ضريبة القيمة المضافة"
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(155, 6)
        '
        'MenuB6
        '
        Me.MenuB6.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuB61, Me.MenuB62})
        Me.MenuB6.Image = CType(resources.GetObject("MenuB6.Image"), System.Drawing.Image)
        Me.MenuB6.Name = "MenuB6"
        Me.MenuB6.Size = New System.Drawing.Size(158, 22)
        Me.MenuB6.Text = "تقارير مختلفة"
        '
        'MenuB61
        '
        Me.MenuB61.Name = "MenuB61"
        Me.MenuB61.Size = New System.Drawing.Size(155, 22)
        Me.MenuB61.Text = "المواد الجامدة"
        '
        'MenuB62
        '
        Me.MenuB62.Name = "MenuB62"
        Me.MenuB62.Size = New System.Drawing.Size(155, 22)
        Me.MenuB62.Text = "المواد الأكثر حركة"
        '
        'MenuB7
        '
        Me.MenuB7.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuB71, Me.MenuB72, Me.ToolStripMenuItem20, Me.MenuB73, Me.MenuB74, Me.ToolStripMenuItem22, Me.MenuB75})
        Me.MenuB7.Image = CType(resources.GetObject("MenuB7.Image"), System.Drawing.Image)
        Me.MenuB7.Name = "MenuB7"
        Me.MenuB7.Size = New System.Drawing.Size(158, 22)
        Me.MenuB7.Text = "تقارير المبيعات"
        '
        'MenuB71
        '
        Me.MenuB71.Name = "MenuB71"
        Me.MenuB71.Size = New System.Drawing.Size(170, 22)
        Me.MenuB71.Text = "يومي تفصيلي"
        '
        'MenuB72
        '
        Me.MenuB72.Name = "MenuB72"
        Me.MenuB72.Size = New System.Drawing.Size(170, 22)
        Me.MenuB72.Text = "يومي إجمالي"
        '
        'ToolStripMenuItem20
        '
        Me.ToolStripMenuItem20.Name = "ToolStripMenuItem20"
        Me.ToolStripMenuItem20.Size = New System.Drawing.Size(167, 6)
        '
        'MenuB73
        '
        Me.MenuB73.Name = "MenuB73"
        Me.MenuB73.Size = New System.Drawing.Size(170, 22)
        Me.MenuB73.Text = "التقرير اليومي ..."
        '
        'MenuB74
        '
        Me.MenuB74.Name = "MenuB74"
        Me.MenuB74.Size = New System.Drawing.Size(170, 22)
        Me.MenuB74.Text = "جدول التقارير اليومية"
        '
        'ToolStripMenuItem22
        '
        Me.ToolStripMenuItem22.Name = "ToolStripMenuItem22"
        Me.ToolStripMenuItem22.Size = New System.Drawing.Size(167, 6)
        '
        'MenuB75
        '
        Me.MenuB75.Name = "MenuB75"
        Me.MenuB75.Size = New System.Drawing.Size(170, 22)
        Me.MenuB75.Text = "جدول المبيعات اليومية"
        '
        'JournalMenu
        '
        Me.JournalMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuQ1, Me.MenuQ2, Me.MenuQ3, Me.ToolStripMenuItem7, Me.MenuQ7, Me.ToolStripMenuItem26, Me.MenuQ4})
        Me.JournalMenu.Name = "JournalMenu"
        Me.JournalMenu.Size = New System.Drawing.Size(89, 20)
        Me.JournalMenu.Text = "الحر&كات اليومية"
        '
        'MenuQ1
        '
        Me.MenuQ1.Image = CType(resources.GetObject("MenuQ1.Image"), System.Drawing.Image)
        Me.MenuQ1.Name = "MenuQ1"
        Me.MenuQ1.Size = New System.Drawing.Size(198, 22)
        Me.MenuQ1.Text = "تنظيم سندات القيد"
        '
        'MenuQ2
        '
        Me.MenuQ2.Image = CType(resources.GetObject("MenuQ2.Image"), System.Drawing.Image)
        Me.MenuQ2.Name = "MenuQ2"
        Me.MenuQ2.Size = New System.Drawing.Size(198, 22)
        Me.MenuQ2.Text = "تنظيم السندات النقدية"
        '
        'MenuQ3
        '
        Me.MenuQ3.Image = CType(resources.GetObject("MenuQ3.Image"), System.Drawing.Image)
        Me.MenuQ3.Name = "MenuQ3"
        Me.MenuQ3.Size = New System.Drawing.Size(198, 22)
        Me.MenuQ3.Text = "تنظيم إيصالات الدفع والقبض"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(195, 6)
        '
        'MenuQ7
        '
        Me.MenuQ7.Image = CType(resources.GetObject("MenuQ7.Image"), System.Drawing.Image)
        Me.MenuQ7.Name = "MenuQ7"
        Me.MenuQ7.Size = New System.Drawing.Size(198, 22)
        Me.MenuQ7.Text = "تسوية أرصدة الحسابات"
        '
        'ToolStripMenuItem26
        '
        Me.ToolStripMenuItem26.Name = "ToolStripMenuItem26"
        Me.ToolStripMenuItem26.Size = New System.Drawing.Size(195, 6)
        '
        'MenuQ4
        '
        Me.MenuQ4.Image = CType(resources.GetObject("MenuQ4.Image"), System.Drawing.Image)
        Me.MenuQ4.Name = "MenuQ4"
        Me.MenuQ4.Size = New System.Drawing.Size(198, 22)
        Me.MenuQ4.Text = "الحركة اليومية للحسابات"
        '
        'StatementsMenu
        '
        Me.StatementsMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuI1, Me.ToolStripMenuItem11, Me.MenuI2, Me.ToolStripMenuItem12, Me.MenuI3, Me.ToolStripMenuItem16, Me.MenuI4, Me.ToolStripMenuItem34, Me.MenuI5, Me.ToolStripMenuItem35, Me.MenuI6, Me.MenuI7})
        Me.StatementsMenu.Name = "StatementsMenu"
        Me.StatementsMenu.Size = New System.Drawing.Size(52, 20)
        Me.StatementsMenu.Text = "ال&فواتير"
        '
        'MenuI1
        '
        Me.MenuI1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuI11, Me.MenuI12, Me.MenuI13, Me.MenuI14, Me.MenuI15})
        Me.MenuI1.Image = CType(resources.GetObject("MenuI1.Image"), System.Drawing.Image)
        Me.MenuI1.Name = "MenuI1"
        Me.MenuI1.Size = New System.Drawing.Size(186, 22)
        Me.MenuI1.Text = "فواتير المواد اليومية"
        '
        'MenuI11
        '
        Me.MenuI11.Name = "MenuI11"
        Me.MenuI11.Size = New System.Drawing.Size(149, 22)
        Me.MenuI11.Text = "فواتير المبيعات"
        '
        'MenuI12
        '
        Me.MenuI12.Name = "MenuI12"
        Me.MenuI12.Size = New System.Drawing.Size(149, 22)
        Me.MenuI12.Text = "فواتير المشتريات"
        '
        'MenuI13
        '
        Me.MenuI13.Name = "MenuI13"
        Me.MenuI13.Size = New System.Drawing.Size(149, 22)
        Me.MenuI13.Text = "الإدخال والإخراج"
        '
        'MenuI14
        '
        Me.MenuI14.Name = "MenuI14"
        Me.MenuI14.Size = New System.Drawing.Size(149, 22)
        Me.MenuI14.Text = "كافة الفواتير"
        '
        'MenuI15
        '
        Me.MenuI15.Name = "MenuI15"
        Me.MenuI15.Size = New System.Drawing.Size(149, 22)
        Me.MenuI15.Text = "تسديد الفواتير"
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        Me.ToolStripMenuItem11.Size = New System.Drawing.Size(183, 6)
        '
        'MenuI2
        '
        Me.MenuI2.Image = CType(resources.GetObject("MenuI2.Image"), System.Drawing.Image)
        Me.MenuI2.Name = "MenuI2"
        Me.MenuI2.Size = New System.Drawing.Size(186, 22)
        Me.MenuI2.Text = "نقاط البيع النقدية"
        '
        'ToolStripMenuItem12
        '
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        Me.ToolStripMenuItem12.Size = New System.Drawing.Size(183, 6)
        '
        'MenuI3
        '
        Me.MenuI3.Image = CType(resources.GetObject("MenuI3.Image"), System.Drawing.Image)
        Me.MenuI3.Name = "MenuI3"
        Me.MenuI3.Size = New System.Drawing.Size(186, 22)
        Me.MenuI3.Text = "تجميع وتفكيك المواد"
        '
        'ToolStripMenuItem16
        '
        Me.ToolStripMenuItem16.Name = "ToolStripMenuItem16"
        Me.ToolStripMenuItem16.Size = New System.Drawing.Size(183, 6)
        '
        'MenuI4
        '
        Me.MenuI4.Image = CType(resources.GetObject("MenuI4.Image"), System.Drawing.Image)
        Me.MenuI4.Name = "MenuI4"
        Me.MenuI4.Size = New System.Drawing.Size(186, 22)
        Me.MenuI4.Text = "بطاقات مناقلة المواد"
        '
        'ToolStripMenuItem34
        '
        Me.ToolStripMenuItem34.Name = "ToolStripMenuItem34"
        Me.ToolStripMenuItem34.Size = New System.Drawing.Size(183, 6)
        '
        'MenuI5
        '
        Me.MenuI5.Image = CType(resources.GetObject("MenuI5.Image"), System.Drawing.Image)
        Me.MenuI5.Name = "MenuI5"
        Me.MenuI5.Size = New System.Drawing.Size(186, 22)
        Me.MenuI5.Text = "الطلبيات وعروض الأسعار"
        '
        'ToolStripMenuItem35
        '
        Me.ToolStripMenuItem35.Name = "ToolStripMenuItem35"
        Me.ToolStripMenuItem35.Size = New System.Drawing.Size(183, 6)
        '
        'MenuI6
        '
        Me.MenuI6.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuI61, Me.MenuI62, Me.MenuI63, Me.MenuI64, Me.MenuI65, Me.MenuI67})
        Me.MenuI6.Image = CType(resources.GetObject("MenuI6.Image"), System.Drawing.Image)
        Me.MenuI6.Name = "MenuI6"
        Me.MenuI6.Size = New System.Drawing.Size(186, 22)
        Me.MenuI6.Text = "الفواتير الموجزة"
        '
        'MenuI61
        '
        Me.MenuI61.Name = "MenuI61"
        Me.MenuI61.Size = New System.Drawing.Size(149, 22)
        Me.MenuI61.Text = "فواتير المبيعات"
        '
        'MenuI62
        '
        Me.MenuI62.Name = "MenuI62"
        Me.MenuI62.Size = New System.Drawing.Size(149, 22)
        Me.MenuI62.Text = "فواتير المشتريات"
        '
        'MenuI63
        '
        Me.MenuI63.Name = "MenuI63"
        Me.MenuI63.Size = New System.Drawing.Size(149, 22)
        Me.MenuI63.Text = "عروض الأسعار"
        '
        'MenuI64
        '
        Me.MenuI64.Name = "MenuI64"
        Me.MenuI64.Size = New System.Drawing.Size(149, 22)
        Me.MenuI64.Text = "طلبات الشراء"
        '
        'MenuI65
        '
        Me.MenuI65.Name = "MenuI65"
        Me.MenuI65.Size = New System.Drawing.Size(149, 22)
        Me.MenuI65.Text = "كافة الفواتير"
        '
        'MenuI67
        '
        Me.MenuI67.Name = "MenuI67"
        Me.MenuI67.Size = New System.Drawing.Size(149, 22)
        Me.MenuI67.Text = "تسديد الفواتير"
        '
        'MenuI7
        '
        Me.MenuI7.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuI71, Me.MenuI72, Me.MenuI73, Me.MenuI74, Me.MenuI75, Me.MenuI76})
        Me.MenuI7.Image = CType(resources.GetObject("MenuI7.Image"), System.Drawing.Image)
        Me.MenuI7.Name = "MenuI7"
        Me.MenuI7.Size = New System.Drawing.Size(186, 22)
        Me.MenuI7.Text = "المشتريات والمصاريف"
        '
        'MenuI71
        '
        Me.MenuI71.Name = "MenuI71"
        Me.MenuI71.Size = New System.Drawing.Size(162, 22)
        Me.MenuI71.Text = "فواتير المشتريات"
        '
        'MenuI72
        '
        Me.MenuI72.Name = "MenuI72"
        Me.MenuI72.Size = New System.Drawing.Size(162, 22)
        Me.MenuI72.Text = "مرتجعات المشتريات"
        '
        'MenuI73
        '
        Me.MenuI73.Name = "MenuI73"
        Me.MenuI73.Size = New System.Drawing.Size(162, 22)
        Me.MenuI73.Text = "فواتير المصاريف"
        '
        'MenuI74
        '
        Me.MenuI74.Name = "MenuI74"
        Me.MenuI74.Size = New System.Drawing.Size(162, 22)
        Me.MenuI74.Text = "كافة الفواتير"
        '
        'MenuI75
        '
        Me.MenuI75.Name = "MenuI75"
        Me.MenuI75.Size = New System.Drawing.Size(162, 22)
        Me.MenuI75.Text = "قائمة الضريبة"
        '
        'MenuI76
        '
        Me.MenuI76.Name = "MenuI76"
        Me.MenuI76.Size = New System.Drawing.Size(162, 22)
        Me.MenuI76.Text = "تسديد الفواتير"
        '
        'EmployeesMenu
        '
        Me.EmployeesMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuE1, Me.ToolStripMenuItem8, Me.MenuE2, Me.ToolStripMenuItem36, Me.MenuE3, Me.ToolStripMenuItem15, Me.MenuE4, Me.MenuE5, Me.ToolStripMenuItem19, Me.MenuE6, Me.ToolStripMenuItem37, Me.MenuE7})
        Me.EmployeesMenu.Name = "EmployeesMenu"
        Me.EmployeesMenu.Size = New System.Drawing.Size(58, 20)
        Me.EmployeesMenu.Text = "المو&ظفين"
        '
        'MenuE1
        '
        Me.MenuE1.Image = CType(resources.GetObject("MenuE1.Image"), System.Drawing.Image)
        Me.MenuE1.Name = "MenuE1"
        Me.MenuE1.Size = New System.Drawing.Size(175, 22)
        Me.MenuE1.Text = "قائمة بطاقات الموظفين"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(172, 6)
        '
        'MenuE2
        '
        Me.MenuE2.Image = CType(resources.GetObject("MenuE2.Image"), System.Drawing.Image)
        Me.MenuE2.Name = "MenuE2"
        Me.MenuE2.Size = New System.Drawing.Size(175, 22)
        Me.MenuE2.Text = "كشف حساب الموظف"
        '
        'ToolStripMenuItem36
        '
        Me.ToolStripMenuItem36.Name = "ToolStripMenuItem36"
        Me.ToolStripMenuItem36.Size = New System.Drawing.Size(172, 6)
        '
        'MenuE3
        '
        Me.MenuE3.Image = CType(resources.GetObject("MenuE3.Image"), System.Drawing.Image)
        Me.MenuE3.Name = "MenuE3"
        Me.MenuE3.Size = New System.Drawing.Size(175, 22)
        Me.MenuE3.Text = "جدول الدوام اليومي ..."
        '
        'ToolStripMenuItem15
        '
        Me.ToolStripMenuItem15.Name = "ToolStripMenuItem15"
        Me.ToolStripMenuItem15.Size = New System.Drawing.Size(172, 6)
        '
        'MenuE4
        '
        Me.MenuE4.Image = CType(resources.GetObject("MenuE4.Image"), System.Drawing.Image)
        Me.MenuE4.Name = "MenuE4"
        Me.MenuE4.Size = New System.Drawing.Size(175, 22)
        Me.MenuE4.Text = "ترحيل الأجور للموظفين"
        '
        'MenuE5
        '
        Me.MenuE5.Image = CType(resources.GetObject("MenuE5.Image"), System.Drawing.Image)
        Me.MenuE5.Name = "MenuE5"
        Me.MenuE5.Size = New System.Drawing.Size(175, 22)
        Me.MenuE5.Text = "تسديد رواتب الموظفين"
        '
        'ToolStripMenuItem19
        '
        Me.ToolStripMenuItem19.Name = "ToolStripMenuItem19"
        Me.ToolStripMenuItem19.Size = New System.Drawing.Size(172, 6)
        '
        'MenuE6
        '
        Me.MenuE6.Image = CType(resources.GetObject("MenuE6.Image"), System.Drawing.Image)
        Me.MenuE6.Name = "MenuE6"
        Me.MenuE6.Size = New System.Drawing.Size(175, 22)
        Me.MenuE6.Text = "جدول سلف الموظفين"
        '
        'ToolStripMenuItem37
        '
        Me.ToolStripMenuItem37.Name = "ToolStripMenuItem37"
        Me.ToolStripMenuItem37.Size = New System.Drawing.Size(172, 6)
        '
        'MenuE7
        '
        Me.MenuE7.Image = CType(resources.GetObject("MenuE7.Image"), System.Drawing.Image)
        Me.MenuE7.Name = "MenuE7"
        Me.MenuE7.Size = New System.Drawing.Size(175, 22)
        Me.MenuE7.Text = "قائمة الورديات"
        '
        'ServicesMenu
        '
        Me.ServicesMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuZ1, Me.ToolStripMenuItem17, Me.MenuZ4, Me.MenuZ6, Me.MenuZ7, Me.ToolStripMenuItem30, Me.MenuZ2, Me.ToolStripMenuItem31, Me.MenuZ3})
        Me.ServicesMenu.Name = "ServicesMenu"
        Me.ServicesMenu.Size = New System.Drawing.Size(54, 20)
        Me.ServicesMenu.Text = "ال&خدمات"
        '
        'MenuZ1
        '
        Me.MenuZ1.Image = CType(resources.GetObject("MenuZ1.Image"), System.Drawing.Image)
        Me.MenuZ1.Name = "MenuZ1"
        Me.MenuZ1.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.MenuZ1.Size = New System.Drawing.Size(170, 22)
        Me.MenuZ1.Text = "الآلة الحاسبة"
        '
        'ToolStripMenuItem17
        '
        Me.ToolStripMenuItem17.Name = "ToolStripMenuItem17"
        Me.ToolStripMenuItem17.Size = New System.Drawing.Size(167, 6)
        '
        'MenuZ4
        '
        Me.MenuZ4.Image = CType(resources.GetObject("MenuZ4.Image"), System.Drawing.Image)
        Me.MenuZ4.Name = "MenuZ4"
        Me.MenuZ4.Size = New System.Drawing.Size(170, 22)
        Me.MenuZ4.Text = "دليل الهاتف"
        '
        'MenuZ6
        '
        Me.MenuZ6.Image = CType(resources.GetObject("MenuZ6.Image"), System.Drawing.Image)
        Me.MenuZ6.Name = "MenuZ6"
        Me.MenuZ6.Size = New System.Drawing.Size(170, 22)
        Me.MenuZ6.Text = "جدول الآليات"
        '
        'MenuZ7
        '
        Me.MenuZ7.Image = CType(resources.GetObject("MenuZ7.Image"), System.Drawing.Image)
        Me.MenuZ7.Name = "MenuZ7"
        Me.MenuZ7.Size = New System.Drawing.Size(170, 22)
        Me.MenuZ7.Text = "جدول الموجودات"
        '
        'ToolStripMenuItem30
        '
        Me.ToolStripMenuItem30.Name = "ToolStripMenuItem30"
        Me.ToolStripMenuItem30.Size = New System.Drawing.Size(167, 6)
        '
        'MenuZ2
        '
        Me.MenuZ2.Image = CType(resources.GetObject("MenuZ2.Image"), System.Drawing.Image)
        Me.MenuZ2.Name = "MenuZ2"
        Me.MenuZ2.Size = New System.Drawing.Size(170, 22)
        Me.MenuZ2.Text = "إعادة ترتيب الأرصدة"
        '
        'ToolStripMenuItem31
        '
        Me.ToolStripMenuItem31.Name = "ToolStripMenuItem31"
        Me.ToolStripMenuItem31.Size = New System.Drawing.Size(167, 6)
        '
        'MenuZ3
        '
        Me.MenuZ3.Image = CType(resources.GetObject("MenuZ3.Image"), System.Drawing.Image)
        Me.MenuZ3.Name = "MenuZ3"
        Me.MenuZ3.Size = New System.Drawing.Size(170, 22)
        Me.MenuZ3.Text = "حول البرنامج"
        '
        'xLangMenu
        '
        Me.xLangMenu.Name = "xLangMenu"
        Me.xLangMenu.Size = New System.Drawing.Size(57, 20)
        Me.xLangMenu.Text = "&English"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolF2, Me.ToolStripSeparator1, Me.ToolA1, Me.ToolA5, Me.ToolA2, Me.ToolStripSeparator2, Me.ToolB1, Me.ToolB2, Me.ToolB44, Me.ToolB71, Me.ToolB72, Me.ToolB73, Me.ToolStripSeparator3, Me.ToolQ1, Me.ToolQ2, Me.ToolQ3, Me.ToolStripSeparator4, Me.ToolI1, Me.ToolI2, Me.ToolI6, Me.ToolI7, Me.ToolStripSeparator5, Me.ToolE1, Me.ToolE3, Me.ToolE4, Me.ToolE5, Me.ToolStripSeparator6, Me.ToolExit})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip1.Size = New System.Drawing.Size(813, 54)
        Me.ToolStrip1.Stretch = True
        Me.ToolStrip1.TabIndex = 6
        Me.ToolStrip1.Text = "مجموعة البرامج المطورة"
        '
        'ToolF2
        '
        Me.ToolF2.AutoSize = False
        Me.ToolF2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ToolF2.Image = CType(resources.GetObject("ToolF2.Image"), System.Drawing.Image)
        Me.ToolF2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolF2.Name = "ToolF2"
        Me.ToolF2.Size = New System.Drawing.Size(80, 51)
        Me.ToolF2.Text = "قاعدة البيانات"
        Me.ToolF2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolF2.ToolTipText = "فتح قاعدة البيانات"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 54)
        '
        'ToolA1
        '
        Me.ToolA1.AutoSize = False
        Me.ToolA1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ToolA1.Image = CType(resources.GetObject("ToolA1.Image"), System.Drawing.Image)
        Me.ToolA1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolA1.Name = "ToolA1"
        Me.ToolA1.Size = New System.Drawing.Size(80, 51)
        Me.ToolA1.Text = "الحسابات"
        Me.ToolA1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolA1.ToolTipText = "قائمة بطاقات الحسابات"
        '
        'ToolA5
        '
        Me.ToolA5.AutoSize = False
        Me.ToolA5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolA5.Image = CType(resources.GetObject("ToolA5.Image"), System.Drawing.Image)
        Me.ToolA5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolA5.Name = "ToolA5"
        Me.ToolA5.Size = New System.Drawing.Size(80, 51)
        Me.ToolA5.Text = "الزبائن"
        Me.ToolA5.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolA5.ToolTipText = "قائمة بطاقات الزبائن"
        '
        'ToolA2
        '
        Me.ToolA2.AutoSize = False
        Me.ToolA2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ToolA2.Image = CType(resources.GetObject("ToolA2.Image"), System.Drawing.Image)
        Me.ToolA2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolA2.Name = "ToolA2"
        Me.ToolA2.Size = New System.Drawing.Size(80, 51)
        Me.ToolA2.Text = "حركة حساب"
        Me.ToolA2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolA2.ToolTipText = "حركة حساب محدد"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 54)
        '
        'ToolB1
        '
        Me.ToolB1.AutoSize = False
        Me.ToolB1.BackColor = System.Drawing.Color.Lavender
        Me.ToolB1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolB1.Image = CType(resources.GetObject("ToolB1.Image"), System.Drawing.Image)
        Me.ToolB1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolB1.Name = "ToolB1"
        Me.ToolB1.Size = New System.Drawing.Size(80, 51)
        Me.ToolB1.Text = "المواد"
        Me.ToolB1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolB1.ToolTipText = "قائمة بطاقات المواد"
        '
        'ToolB2
        '
        Me.ToolB2.AutoSize = False
        Me.ToolB2.BackColor = System.Drawing.Color.Lavender
        Me.ToolB2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolB2.Image = CType(resources.GetObject("ToolB2.Image"), System.Drawing.Image)
        Me.ToolB2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolB2.Name = "ToolB2"
        Me.ToolB2.Size = New System.Drawing.Size(80, 51)
        Me.ToolB2.Text = "الجرد"
        Me.ToolB2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolB2.ToolTipText = "جرد المستودعات"
        '
        'ToolB44
        '
        Me.ToolB44.AutoSize = False
        Me.ToolB44.BackColor = System.Drawing.Color.Lavender
        Me.ToolB44.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolB44.Image = CType(resources.GetObject("ToolB44.Image"), System.Drawing.Image)
        Me.ToolB44.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolB44.Name = "ToolB44"
        Me.ToolB44.Size = New System.Drawing.Size(80, 51)
        Me.ToolB44.Text = "حركة مادة"
        Me.ToolB44.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolB44.ToolTipText = "حركة مادة محددة"
        '
        'ToolB71
        '
        Me.ToolB71.AutoSize = False
        Me.ToolB71.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ToolB71.Image = CType(resources.GetObject("ToolB71.Image"), System.Drawing.Image)
        Me.ToolB71.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolB71.Name = "ToolB71"
        Me.ToolB71.Size = New System.Drawing.Size(80, 51)
        Me.ToolB71.Text = "تفصيلي"
        Me.ToolB71.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolB71.ToolTipText = "تقرير يومي تفصيلي"
        Me.ToolB71.Visible = False
        '
        'ToolB72
        '
        Me.ToolB72.AutoSize = False
        Me.ToolB72.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ToolB72.Image = CType(resources.GetObject("ToolB72.Image"), System.Drawing.Image)
        Me.ToolB72.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolB72.Name = "ToolB72"
        Me.ToolB72.Size = New System.Drawing.Size(80, 51)
        Me.ToolB72.Text = "إجمالي"
        Me.ToolB72.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolB72.ToolTipText = "تقرير يومي إجمالي"
        Me.ToolB72.Visible = False
        '
        'ToolB73
        '
        Me.ToolB73.AutoSize = False
        Me.ToolB73.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ToolB73.Image = CType(resources.GetObject("ToolB73.Image"), System.Drawing.Image)
        Me.ToolB73.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolB73.Name = "ToolB73"
        Me.ToolB73.Size = New System.Drawing.Size(80, 51)
        Me.ToolB73.Text = "Z. Report"
        Me.ToolB73.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolB73.ToolTipText = "التقرير اليومي"
        Me.ToolB73.Visible = False
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.BackColor = System.Drawing.Color.Lavender
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 54)
        '
        'ToolQ1
        '
        Me.ToolQ1.AutoSize = False
        Me.ToolQ1.BackColor = System.Drawing.Color.Lavender
        Me.ToolQ1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ToolQ1.Image = CType(resources.GetObject("ToolQ1.Image"), System.Drawing.Image)
        Me.ToolQ1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolQ1.Name = "ToolQ1"
        Me.ToolQ1.Size = New System.Drawing.Size(80, 51)
        Me.ToolQ1.Text = "سندات القيد"
        Me.ToolQ1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolQ1.ToolTipText = "تنظيم سندات القيد"
        '
        'ToolQ2
        '
        Me.ToolQ2.AutoSize = False
        Me.ToolQ2.BackColor = System.Drawing.Color.Lavender
        Me.ToolQ2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ToolQ2.Image = CType(resources.GetObject("ToolQ2.Image"), System.Drawing.Image)
        Me.ToolQ2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolQ2.Name = "ToolQ2"
        Me.ToolQ2.Size = New System.Drawing.Size(80, 51)
        Me.ToolQ2.Text = "سندات نقدية"
        Me.ToolQ2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolQ2.ToolTipText = "تنظيم السندات النقدية"
        '
        'ToolQ3
        '
        Me.ToolQ3.AutoSize = False
        Me.ToolQ3.BackColor = System.Drawing.Color.Lavender
        Me.ToolQ3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ToolQ3.Image = CType(resources.GetObject("ToolQ3.Image"), System.Drawing.Image)
        Me.ToolQ3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolQ3.Name = "ToolQ3"
        Me.ToolQ3.Size = New System.Drawing.Size(80, 51)
        Me.ToolQ3.Text = "الإيصالات"
        Me.ToolQ3.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolQ3.ToolTipText = "تنظيم إيصالات الدفع والقبض"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.BackColor = System.Drawing.Color.Lavender
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 54)
        '
        'ToolI1
        '
        Me.ToolI1.AutoSize = False
        Me.ToolI1.BackColor = System.Drawing.Color.Lavender
        Me.ToolI1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolI11, Me.ToolI12, Me.ToolI13, Me.ToolI14, Me.ToolI15})
        Me.ToolI1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolI1.Image = CType(resources.GetObject("ToolI1.Image"), System.Drawing.Image)
        Me.ToolI1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolI1.Name = "ToolI1"
        Me.ToolI1.Size = New System.Drawing.Size(80, 51)
        Me.ToolI1.Text = "فواتير المواد"
        Me.ToolI1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolI1.ToolTipText = "فواتير المواد اليومية"
        '
        'ToolI11
        '
        Me.ToolI11.BackColor = System.Drawing.SystemColors.Control
        Me.ToolI11.Name = "ToolI11"
        Me.ToolI11.Size = New System.Drawing.Size(163, 22)
        Me.ToolI11.Text = "فواتير المبيعات"
        '
        'ToolI12
        '
        Me.ToolI12.BackColor = System.Drawing.SystemColors.Control
        Me.ToolI12.Name = "ToolI12"
        Me.ToolI12.Size = New System.Drawing.Size(163, 22)
        Me.ToolI12.Text = "فواتير المشتريات"
        '
        'ToolI13
        '
        Me.ToolI13.BackColor = System.Drawing.SystemColors.Control
        Me.ToolI13.Name = "ToolI13"
        Me.ToolI13.Size = New System.Drawing.Size(163, 22)
        Me.ToolI13.Text = "الإدخال والإخراج"
        '
        'ToolI14
        '
        Me.ToolI14.BackColor = System.Drawing.SystemColors.Control
        Me.ToolI14.Name = "ToolI14"
        Me.ToolI14.Size = New System.Drawing.Size(163, 22)
        Me.ToolI14.Text = "كافة الفواتير"
        '
        'ToolI15
        '
        Me.ToolI15.Name = "ToolI15"
        Me.ToolI15.Size = New System.Drawing.Size(163, 22)
        Me.ToolI15.Text = "تسديد الفواتير"
        '
        'ToolI2
        '
        Me.ToolI2.AutoSize = False
        Me.ToolI2.BackColor = System.Drawing.Color.Lavender
        Me.ToolI2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolI2.Image = CType(resources.GetObject("ToolI2.Image"), System.Drawing.Image)
        Me.ToolI2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolI2.Name = "ToolI2"
        Me.ToolI2.Size = New System.Drawing.Size(80, 51)
        Me.ToolI2.Text = "نقاط البيع"
        Me.ToolI2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolI2.ToolTipText = "نقاط البيع النقدية"
        '
        'ToolI6
        '
        Me.ToolI6.AutoSize = False
        Me.ToolI6.BackColor = System.Drawing.Color.Lavender
        Me.ToolI6.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolI61, Me.ToolI62, Me.ToolI63, Me.ToolI64, Me.ToolI65, Me.ToolI67})
        Me.ToolI6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolI6.Image = CType(resources.GetObject("ToolI6.Image"), System.Drawing.Image)
        Me.ToolI6.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolI6.Name = "ToolI6"
        Me.ToolI6.Size = New System.Drawing.Size(80, 51)
        Me.ToolI6.Text = "ف. الموجزة"
        Me.ToolI6.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolI6.ToolTipText = "الفواتير الموجزة"
        '
        'ToolI61
        '
        Me.ToolI61.BackColor = System.Drawing.SystemColors.Control
        Me.ToolI61.Name = "ToolI61"
        Me.ToolI61.Size = New System.Drawing.Size(163, 22)
        Me.ToolI61.Text = "فواتير المبيعات"
        '
        'ToolI62
        '
        Me.ToolI62.BackColor = System.Drawing.SystemColors.Control
        Me.ToolI62.Name = "ToolI62"
        Me.ToolI62.Size = New System.Drawing.Size(163, 22)
        Me.ToolI62.Text = "فواتير المشتريات"
        '
        'ToolI63
        '
        Me.ToolI63.BackColor = System.Drawing.SystemColors.Control
        Me.ToolI63.Name = "ToolI63"
        Me.ToolI63.Size = New System.Drawing.Size(163, 22)
        Me.ToolI63.Text = "عروض الأسعار"
        '
        'ToolI64
        '
        Me.ToolI64.BackColor = System.Drawing.SystemColors.Control
        Me.ToolI64.Name = "ToolI64"
        Me.ToolI64.Size = New System.Drawing.Size(163, 22)
        Me.ToolI64.Text = "طلبات الشراء"
        '
        'ToolI65
        '
        Me.ToolI65.BackColor = System.Drawing.SystemColors.Control
        Me.ToolI65.Name = "ToolI65"
        Me.ToolI65.Size = New System.Drawing.Size(163, 22)
        Me.ToolI65.Text = "كافة الفواتير"
        '
        'ToolI67
        '
        Me.ToolI67.Name = "ToolI67"
        Me.ToolI67.Size = New System.Drawing.Size(163, 22)
        Me.ToolI67.Text = "تسديد الفواتير"
        '
        'ToolI7
        '
        Me.ToolI7.AutoSize = False
        Me.ToolI7.BackColor = System.Drawing.Color.Lavender
        Me.ToolI7.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolI71, Me.ToolI72, Me.ToolI73, Me.ToolI74, Me.ToolI75, Me.ToolI76})
        Me.ToolI7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolI7.Image = CType(resources.GetObject("ToolI7.Image"), System.Drawing.Image)
        Me.ToolI7.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolI7.Name = "ToolI7"
        Me.ToolI7.Size = New System.Drawing.Size(80, 51)
        Me.ToolI7.Text = "المشتريات"
        Me.ToolI7.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolI7.ToolTipText = "فواتير المشتريات والمصاريف"
        '
        'ToolI71
        '
        Me.ToolI71.Name = "ToolI71"
        Me.ToolI71.Size = New System.Drawing.Size(178, 22)
        Me.ToolI71.Text = "فواتير المشتريات"
        '
        'ToolI72
        '
        Me.ToolI72.Name = "ToolI72"
        Me.ToolI72.Size = New System.Drawing.Size(178, 22)
        Me.ToolI72.Text = "مرتجعات المشتريات"
        '
        'ToolI73
        '
        Me.ToolI73.Name = "ToolI73"
        Me.ToolI73.Size = New System.Drawing.Size(178, 22)
        Me.ToolI73.Text = "فواتير المصاريف"
        '
        'ToolI74
        '
        Me.ToolI74.Name = "ToolI74"
        Me.ToolI74.Size = New System.Drawing.Size(178, 22)
        Me.ToolI74.Text = "كافة الفواتير"
        '
        'ToolI75
        '
        Me.ToolI75.Name = "ToolI75"
        Me.ToolI75.Size = New System.Drawing.Size(178, 22)
        Me.ToolI75.Text = "قائمة الضريبة"
        '
        'ToolI76
        '
        Me.ToolI76.Name = "ToolI76"
        Me.ToolI76.Size = New System.Drawing.Size(178, 22)
        Me.ToolI76.Text = "تسديد الفواتير"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.BackColor = System.Drawing.Color.Lavender
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 54)
        '
        'ToolE1
        '
        Me.ToolE1.AutoSize = False
        Me.ToolE1.BackColor = System.Drawing.Color.Lavender
        Me.ToolE1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ToolE1.Image = CType(resources.GetObject("ToolE1.Image"), System.Drawing.Image)
        Me.ToolE1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolE1.Name = "ToolE1"
        Me.ToolE1.Size = New System.Drawing.Size(80, 51)
        Me.ToolE1.Text = "الموظفين"
        Me.ToolE1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolE1.ToolTipText = "قائمة بطاقات الموظفين"
        '
        'ToolE3
        '
        Me.ToolE3.AutoSize = False
        Me.ToolE3.BackColor = System.Drawing.Color.Lavender
        Me.ToolE3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ToolE3.Image = CType(resources.GetObject("ToolE3.Image"), System.Drawing.Image)
        Me.ToolE3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolE3.Name = "ToolE3"
        Me.ToolE3.Size = New System.Drawing.Size(80, 51)
        Me.ToolE3.Text = "الدوام اليومي"
        Me.ToolE3.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolE3.ToolTipText = "جدول الدوام اليومي"
        '
        'ToolE4
        '
        Me.ToolE4.AutoSize = False
        Me.ToolE4.BackColor = System.Drawing.Color.Lavender
        Me.ToolE4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ToolE4.Image = CType(resources.GetObject("ToolE4.Image"), System.Drawing.Image)
        Me.ToolE4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolE4.Name = "ToolE4"
        Me.ToolE4.Size = New System.Drawing.Size(80, 51)
        Me.ToolE4.Text = "ترحيل الأجور"
        Me.ToolE4.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolE4.ToolTipText = "ترحيل الأجور للموظفين"
        '
        'ToolE5
        '
        Me.ToolE5.AutoSize = False
        Me.ToolE5.BackColor = System.Drawing.Color.Lavender
        Me.ToolE5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ToolE5.Image = CType(resources.GetObject("ToolE5.Image"), System.Drawing.Image)
        Me.ToolE5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolE5.Name = "ToolE5"
        Me.ToolE5.Size = New System.Drawing.Size(80, 51)
        Me.ToolE5.Text = "تسديد الأجور"
        Me.ToolE5.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolE5.ToolTipText = "تسديد رواتب الموظفين"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.BackColor = System.Drawing.Color.Lavender
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 6)
        '
        'ToolExit
        '
        Me.ToolExit.AutoSize = False
        Me.ToolExit.BackColor = System.Drawing.Color.Lavender
        Me.ToolExit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ToolExit.Image = CType(resources.GetObject("ToolExit.Image"), System.Drawing.Image)
        Me.ToolExit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolExit.Name = "ToolExit"
        Me.ToolExit.Size = New System.Drawing.Size(80, 51)
        Me.ToolExit.Text = "الخروج"
        Me.ToolExit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolExit.ToolTipText = "خروج من البرنامج"
        '
        'AnalogClock1
        '
        Me.AnalogClock1.BackColor = System.Drawing.Color.Navy
        Me.AnalogClock1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.AnalogClock1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AnalogClock1.Location = New System.Drawing.Point(12, 91)
        Me.AnalogClock1.MinimumSize = New System.Drawing.Size(125, 125)
        Me.AnalogClock1.Name = "AnalogClock1"
        Me.AnalogClock1.Size = New System.Drawing.Size(200, 200)
        Me.AnalogClock1.TabIndex = 9
        Me.AnalogClock1.Text = "Clock"
        Me.AnalogClock1.Theme = Analog.AnalogClock.Themes.Panasonic
        Me.AnalogClock1.ThemeDotColor = System.Drawing.Color.Yellow
        Me.AnalogClock1.ThemeImage = CType(resources.GetObject("AnalogClock1.ThemeImage"), System.Drawing.Image)
        Me.AnalogClock1.ThemeMask = Analog.AnalogClock.Masks.MaskTypeNone
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Black
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel1.Location = New System.Drawing.Point(0, 385)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(813, 24)
        Me.Panel1.TabIndex = 14
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Black
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(3, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(0, 14)
        Me.Label1.TabIndex = 5
        '
        'Timer2
        '
        Me.Timer2.Interval = 30
        '
        'FileListBox1
        '
        Me.FileListBox1.FormattingEnabled = True
        Me.FileListBox1.Location = New System.Drawing.Point(28, 309)
        Me.FileListBox1.Name = "FileListBox1"
        Me.FileListBox1.Pattern = "*.*"
        Me.FileListBox1.Size = New System.Drawing.Size(120, 43)
        Me.FileListBox1.TabIndex = 16
        Me.FileListBox1.Visible = False
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(813, 433)
        Me.Controls.Add(Me.FileListBox1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.AnalogClock1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "FrmMain"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "مجموعة البرامج المطورة - برنامج محاسبة المطاعم"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
