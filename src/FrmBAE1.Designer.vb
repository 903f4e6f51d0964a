<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmBAE1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmBAE1))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.P01 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.P02 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.P11 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.P13 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.P03 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.P04 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.P05 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.P06 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.P12 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.P09 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.P08 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.P07 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Place = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Mensure = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Check5 = New System.Windows.Forms.CheckBox()
        Me.Check4 = New System.Windows.Forms.CheckBox()
        Me.Check1 = New System.Windows.Forms.CheckBox()
        Me.SalePrice = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Serial = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Quality = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Check3 = New System.Windows.Forms.CheckBox()
        Me.Style = New System.Windows.Forms.CheckBox()
        Me.SGroup = New System.Windows.Forms.ComboBox()
        Me.SName = New System.Windows.Forms.TextBox()
        Me.SCode = New System.Windows.Forms.TextBox()
        Me.SType = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DG = New System.Windows.Forms.DataGridView()
        Me.SubTotal = New System.Windows.Forms.StatusStrip()
        Me.TQty = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SubTotal.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.P01, Me.ToolStripSeparator1, Me.P02, Me.ToolStripSeparator10, Me.P11, Me.ToolStripSeparator9, Me.P13, Me.ToolStripSeparator11, Me.P03, Me.ToolStripSeparator3, Me.P04, Me.ToolStripSeparator4, Me.P05, Me.ToolStripSeparator5, Me.P06, Me.ToolStripSeparator6, Me.P12, Me.ToolStripSeparator12, Me.P09, Me.ToolStripSeparator7, Me.P08, Me.ToolStripSeparator8, Me.P07, Me.ToolStripSeparator13})
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        '
        'P01
        '
        resources.ApplyResources(Me.P01, "P01")
        Me.P01.ForeColor = System.Drawing.Color.Purple
        Me.P01.Name = "P01"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'P02
        '
        resources.ApplyResources(Me.P02, "P02")
        Me.P02.ForeColor = System.Drawing.Color.Purple
        Me.P02.Name = "P02"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        resources.ApplyResources(Me.ToolStripSeparator10, "ToolStripSeparator10")
        '
        'P11
        '
        resources.ApplyResources(Me.P11, "P11")
        Me.P11.ForeColor = System.Drawing.Color.Purple
        Me.P11.Name = "P11"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        resources.ApplyResources(Me.ToolStripSeparator9, "ToolStripSeparator9")
        '
        'P13
        '
        resources.ApplyResources(Me.P13, "P13")
        Me.P13.ForeColor = System.Drawing.Color.Purple
        Me.P13.Name = "P13"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        resources.ApplyResources(Me.ToolStripSeparator11, "ToolStripSeparator11")
        '
        'P03
        '
        resources.ApplyResources(Me.P03, "P03")
        Me.P03.ForeColor = System.Drawing.Color.Purple
        Me.P03.Name = "P03"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'P04
        '
        resources.ApplyResources(Me.P04, "P04")
        Me.P04.ForeColor = System.Drawing.Color.Purple
        Me.P04.Name = "P04"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'P05
        '
        resources.ApplyResources(Me.P05, "P05")
        Me.P05.ForeColor = System.Drawing.Color.Purple
        Me.P05.Name = "P05"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        '
        'P06
        '
        resources.ApplyResources(Me.P06, "P06")
        Me.P06.ForeColor = System.Drawing.Color.Purple
        Me.P06.Name = "P06"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        '
        'P12
        '
        resources.ApplyResources(Me.P12, "P12")
        Me.P12.ForeColor = System.Drawing.Color.Purple
        Me.P12.Name = "P12"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        resources.ApplyResources(Me.ToolStripSeparator12, "ToolStripSeparator12")
        '
        'P09
        '
        resources.ApplyResources(Me.P09, "P09")
        Me.P09.ForeColor = System.Drawing.Color.Purple
        Me.P09.Name = "P09"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        resources.ApplyResources(Me.ToolStripSeparator7, "ToolStripSeparator7")
        '
        'P08
        '
        resources.ApplyResources(Me.P08, "P08")
        Me.P08.ForeColor = System.Drawing.Color.Purple
        Me.P08.Name = "P08"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        resources.ApplyResources(Me.ToolStripSeparator8, "ToolStripSeparator8")
        '
        'P07
        '
        resources.ApplyResources(Me.P07, "P07")
        Me.P07.ForeColor = System.Drawing.Color.Purple
        Me.P07.Name = "P07"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        resources.ApplyResources(Me.ToolStripSeparator13, "ToolStripSeparator13")
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Place)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Mensure)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Check5)
        Me.GroupBox1.Controls.Add(Me.Check4)
        Me.GroupBox1.Controls.Add(Me.Check1)
        Me.GroupBox1.Controls.Add(Me.SalePrice)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Serial)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Quality)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Check3)
        Me.GroupBox1.Controls.Add(Me.Style)
        Me.GroupBox1.Controls.Add(Me.SGroup)
        Me.GroupBox1.Controls.Add(Me.SName)
        Me.GroupBox1.Controls.Add(Me.SCode)
        Me.GroupBox1.Controls.Add(Me.SType)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Purple
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Place
        '
        Me.Place.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Place.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        resources.ApplyResources(Me.Place, "Place")
        Me.Place.FormattingEnabled = True
        Me.Place.Name = "Place"
        Me.Place.Sorted = True
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.ForeColor = System.Drawing.Color.Navy
        Me.Label9.Name = "Label9"
        '
        'Mensure
        '
        Me.Mensure.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Mensure.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        resources.ApplyResources(Me.Mensure, "Mensure")
        Me.Mensure.FormattingEnabled = True
        Me.Mensure.Name = "Mensure"
        Me.Mensure.Sorted = True
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.ForeColor = System.Drawing.Color.Navy
        Me.Label8.Name = "Label8"
        '
        'Check5
        '
        resources.ApplyResources(Me.Check5, "Check5")
        Me.Check5.Name = "Check5"
        Me.Check5.UseVisualStyleBackColor = True
        '
        'Check4
        '
        resources.ApplyResources(Me.Check4, "Check4")
        Me.Check4.Name = "Check4"
        Me.Check4.UseVisualStyleBackColor = True
        '
        'Check1
        '
        resources.ApplyResources(Me.Check1, "Check1")
        Me.Check1.Name = "Check1"
        Me.Check1.UseVisualStyleBackColor = True
        '
        'SalePrice
        '
        Me.SalePrice.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.SalePrice.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.SalePrice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.SalePrice, "SalePrice")
        Me.SalePrice.FormattingEnabled = True
        Me.SalePrice.Name = "SalePrice"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.ForeColor = System.Drawing.Color.Navy
        Me.Label7.Name = "Label7"
        '
        'Serial
        '
        Me.Serial.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Serial, "Serial")
        Me.Serial.Name = "Serial"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.ForeColor = System.Drawing.Color.Navy
        Me.Label6.Name = "Label6"
        '
        'Quality
        '
        Me.Quality.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Quality, "Quality")
        Me.Quality.Name = "Quality"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Name = "Label3"
        '
        'Check3
        '
        resources.ApplyResources(Me.Check3, "Check3")
        Me.Check3.Name = "Check3"
        Me.Check3.UseVisualStyleBackColor = True
        '
        'Style
        '
        resources.ApplyResources(Me.Style, "Style")
        Me.Style.Name = "Style"
        Me.Style.UseVisualStyleBackColor = True
        '
        'SGroup
        '
        Me.SGroup.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.SGroup.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        resources.ApplyResources(Me.SGroup, "SGroup")
        Me.SGroup.FormattingEnabled = True
        Me.SGroup.Name = "SGroup"
        Me.SGroup.Sorted = True
        '
        'SName
        '
        Me.SName.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.SName, "SName")
        Me.SName.Name = "SName"
        '
        'SCode
        '
        Me.SCode.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.SCode, "SCode")
        Me.SCode.Name = "SCode"
        '
        'SType
        '
        Me.SType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.SType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        resources.ApplyResources(Me.SType, "SType")
        Me.SType.FormattingEnabled = True
        Me.SType.Name = "SType"
        Me.SType.Sorted = True
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.Name = "Label4"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.Name = "Label5"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Name = "Label1"
        '
        'DG
        '
        Me.DG.AllowUserToAddRows = False
        Me.DG.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DG.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DG.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Tahoma", 9.0!)
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG.DefaultCellStyle = DataGridViewCellStyle3
        Me.DG.EnableHeadersVisualStyles = False
        resources.ApplyResources(Me.DG, "DG")
        Me.DG.Name = "DG"
        Me.DG.ReadOnly = True
        Me.DG.RowHeadersVisible = False
        Me.DG.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG.RowTemplate.ReadOnly = True
        Me.DG.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DG.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DG.StandardTab = True
        '
        'SubTotal
        '
        Me.SubTotal.BackColor = System.Drawing.Color.Black
        Me.SubTotal.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TQty})
        resources.ApplyResources(Me.SubTotal, "SubTotal")
        Me.SubTotal.Name = "SubTotal"
        Me.SubTotal.ShowItemToolTips = True
        Me.SubTotal.SizingGrip = False
        '
        'TQty
        '
        resources.ApplyResources(Me.TQty, "TQty")
        Me.TQty.AutoToolTip = True
        Me.TQty.ForeColor = System.Drawing.Color.Yellow
        Me.TQty.Name = "TQty"
        '
        'FrmBAE1
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.Controls.Add(Me.SubTotal)
        Me.Controls.Add(Me.DG)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.KeyPreview = True
        Me.Name = "FrmBAE1"
        Me.ShowInTaskbar = False
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.DG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SubTotal.ResumeLayout(False)
        Me.SubTotal.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents P01 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents P02 As System.Windows.Forms.ToolStripButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DG As System.Windows.Forms.DataGridView
    Friend WithEvents SubTotal As System.Windows.Forms.StatusStrip
    Friend WithEvents TQty As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents P03 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents P04 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents P05 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents P06 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents P07 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents P08 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents P09 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents SName As System.Windows.Forms.TextBox
    Friend WithEvents SCode As System.Windows.Forms.TextBox
    Friend WithEvents SType As System.Windows.Forms.ComboBox
    Friend WithEvents SGroup As System.Windows.Forms.ComboBox
    Friend WithEvents Check3 As System.Windows.Forms.CheckBox
    Friend WithEvents Style As System.Windows.Forms.CheckBox
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents P11 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents P12 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents P13 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Quality As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents SalePrice As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Serial As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Check1 As System.Windows.Forms.CheckBox
    Friend WithEvents Check4 As System.Windows.Forms.CheckBox
    Friend WithEvents Check5 As System.Windows.Forms.CheckBox
    Friend WithEvents Mensure As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Place As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
End Class
