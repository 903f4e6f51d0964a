<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPanelE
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmPanelE))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.CmdExit = New System.Windows.Forms.Button()
        Me.CmdSave = New System.Windows.Forms.Button()
        Me.Text1 = New System.Windows.Forms.TextBox()
        Me.DG = New System.Windows.Forms.DataGridView()
        Me.TDate = New System.Windows.Forms.DateTimePicker()
        Me.ACombo1 = New System.Windows.Forms.ComboBox()
        CType(Me.DG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CmdExit
        '
        Me.CmdExit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdExit.Image = CType(resources.GetObject("CmdExit.Image"), System.Drawing.Image)
        Me.CmdExit.Location = New System.Drawing.Point(11, 391)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.Size = New System.Drawing.Size(104, 28)
        Me.CmdExit.TabIndex = 4
        Me.CmdExit.Text = "Close"
        Me.CmdExit.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdExit.UseVisualStyleBackColor = True
        '
        'CmdSave
        '
        Me.CmdSave.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdSave.Image = CType(resources.GetObject("CmdSave.Image"), System.Drawing.Image)
        Me.CmdSave.Location = New System.Drawing.Point(678, 391)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(104, 28)
        Me.CmdSave.TabIndex = 3
        Me.CmdSave.Text = "Save"
        Me.CmdSave.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdSave.UseVisualStyleBackColor = True
        '
        'Text1
        '
        Me.Text1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Text1.Location = New System.Drawing.Point(22, 36)
        Me.Text1.MaxLength = 100
        Me.Text1.Name = "Text1"
        Me.Text1.Size = New System.Drawing.Size(106, 22)
        Me.Text1.TabIndex = 1
        Me.Text1.Visible = False
        '
        'DG
        '
        Me.DG.AllowUserToAddRows = False
        Me.DG.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DG.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Blue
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
        Me.DG.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DG.EnableHeadersVisualStyles = False
        Me.DG.Location = New System.Drawing.Point(11, 12)
        Me.DG.MultiSelect = False
        Me.DG.Name = "DG"
        Me.DG.RowHeadersWidth = 50
        Me.DG.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG.RowTemplate.ReadOnly = True
        Me.DG.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DG.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DG.Size = New System.Drawing.Size(771, 370)
        Me.DG.StandardTab = True
        Me.DG.TabIndex = 0
        '
        'TDate
        '
        Me.TDate.CalendarFont = New System.Drawing.Font("Tahoma", 9.75!)
        Me.TDate.CalendarForeColor = System.Drawing.Color.Navy
        Me.TDate.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.TDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.TDate.Location = New System.Drawing.Point(22, 64)
        Me.TDate.Name = "TDate"
        Me.TDate.Size = New System.Drawing.Size(106, 23)
        Me.TDate.TabIndex = 2
        Me.TDate.Visible = False
        '
        'ACombo1
        '
        Me.ACombo1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ACombo1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ACombo1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ACombo1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ACombo1.FormattingEnabled = True
        Me.ACombo1.Location = New System.Drawing.Point(22, 93)
        Me.ACombo1.Name = "ACombo1"
        Me.ACombo1.Size = New System.Drawing.Size(106, 22)
        Me.ACombo1.Sorted = True
        Me.ACombo1.TabIndex = 7
        Me.ACombo1.Visible = False
        '
        'FrmPanelE
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(794, 428)
        Me.Controls.Add(Me.ACombo1)
        Me.Controls.Add(Me.TDate)
        Me.Controls.Add(Me.Text1)
        Me.Controls.Add(Me.CmdSave)
        Me.Controls.Add(Me.CmdExit)
        Me.Controls.Add(Me.DG)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "FrmPanelE"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Tape news ..."
        CType(Me.DG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CmdExit As System.Windows.Forms.Button
    Friend WithEvents CmdSave As System.Windows.Forms.Button
    Friend WithEvents Text1 As System.Windows.Forms.TextBox
    Friend WithEvents DG As System.Windows.Forms.DataGridView
    Friend WithEvents TDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents ACombo1 As System.Windows.Forms.ComboBox
End Class
