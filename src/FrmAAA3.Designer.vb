<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAAA3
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAAA3))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Code2 = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.SMoney = New System.Windows.Forms.ComboBox
        Me.RMoney = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.FDate = New System.Windows.Forms.DateTimePicker
        Me.TDate = New System.Windows.Forms.DateTimePicker
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Code1 = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.CmdOk = New System.Windows.Forms.Button
        Me.CmdCancel = New System.Windows.Forms.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.List2 = New System.Windows.Forms.CheckedListBox
        Me.List1 = New System.Windows.Forms.CheckedListBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Check3 = New System.Windows.Forms.CheckBox
        Me.Check1 = New System.Windows.Forms.CheckBox
        Me.Check2 = New System.Windows.Forms.CheckBox
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Code2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.SMoney)
        Me.GroupBox1.Controls.Add(Me.RMoney)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.FDate)
        Me.GroupBox1.Controls.Add(Me.TDate)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Code1)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Purple
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Code2
        '
        resources.ApplyResources(Me.Code2, "Code2")
        Me.Code2.Name = "Code2"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Name = "Label1"
        '
        'SMoney
        '
        Me.SMoney.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.SMoney, "SMoney")
        Me.SMoney.FormattingEnabled = True
        Me.SMoney.Name = "SMoney"
        '
        'RMoney
        '
        resources.ApplyResources(Me.RMoney, "RMoney")
        Me.RMoney.Name = "RMoney"
        Me.RMoney.TabStop = False
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.Name = "Label5"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.Name = "Label4"
        '
        'FDate
        '
        resources.ApplyResources(Me.FDate, "FDate")
        Me.FDate.CalendarForeColor = System.Drawing.Color.Navy
        Me.FDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.FDate.Name = "FDate"
        '
        'TDate
        '
        resources.ApplyResources(Me.TDate, "TDate")
        Me.TDate.CalendarForeColor = System.Drawing.Color.Navy
        Me.TDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.TDate.Name = "TDate"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.ForeColor = System.Drawing.Color.Navy
        Me.Label7.Name = "Label7"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.ForeColor = System.Drawing.Color.Navy
        Me.Label8.Name = "Label8"
        '
        'Code1
        '
        resources.ApplyResources(Me.Code1, "Code1")
        Me.Code1.Name = "Code1"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Name = "Label3"
        '
        'CmdOk
        '
        resources.ApplyResources(Me.CmdOk, "CmdOk")
        Me.CmdOk.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.CmdOk.Name = "CmdOk"
        Me.CmdOk.UseVisualStyleBackColor = True
        '
        'CmdCancel
        '
        resources.ApplyResources(Me.CmdCancel, "CmdCancel")
        Me.CmdCancel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.List2)
        Me.GroupBox3.Controls.Add(Me.List1)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'List2
        '
        resources.ApplyResources(Me.List2, "List2")
        Me.List2.ForeColor = System.Drawing.Color.Navy
        Me.List2.FormattingEnabled = True
        Me.List2.Name = "List2"
        '
        'List1
        '
        resources.ApplyResources(Me.List1, "List1")
        Me.List1.ForeColor = System.Drawing.Color.Navy
        Me.List1.FormattingEnabled = True
        Me.List1.Name = "List1"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Check3)
        Me.GroupBox2.Controls.Add(Me.Check1)
        Me.GroupBox2.Controls.Add(Me.Check2)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'Check3
        '
        resources.ApplyResources(Me.Check3, "Check3")
        Me.Check3.ForeColor = System.Drawing.Color.Green
        Me.Check3.Name = "Check3"
        Me.Check3.UseVisualStyleBackColor = True
        '
        'Check1
        '
        resources.ApplyResources(Me.Check1, "Check1")
        Me.Check1.ForeColor = System.Drawing.Color.Green
        Me.Check1.Name = "Check1"
        Me.Check1.UseVisualStyleBackColor = True
        '
        'Check2
        '
        resources.ApplyResources(Me.Check2, "Check2")
        Me.Check2.Checked = True
        Me.Check2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Check2.ForeColor = System.Drawing.Color.Green
        Me.Check2.Name = "Check2"
        Me.Check2.UseVisualStyleBackColor = True
        '
        'FrmAAA3
        '
        Me.AcceptButton = Me.CmdOk
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.CancelButton = Me.CmdCancel
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.CmdCancel)
        Me.Controls.Add(Me.CmdOk)
        Me.Controls.Add(Me.GroupBox1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmAAA3"
        Me.ShowInTaskbar = False
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CmdOk As System.Windows.Forms.Button
    Friend WithEvents CmdCancel As System.Windows.Forms.Button
    Friend WithEvents Code1 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents FDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents TDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents SMoney As System.Windows.Forms.ComboBox
    Friend WithEvents RMoney As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents List1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents Check1 As System.Windows.Forms.CheckBox
    Friend WithEvents Check2 As System.Windows.Forms.CheckBox
    Friend WithEvents Check3 As System.Windows.Forms.CheckBox
    Friend WithEvents List2 As System.Windows.Forms.CheckedListBox
    Friend WithEvents Code2 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
