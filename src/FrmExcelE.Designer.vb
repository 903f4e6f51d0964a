<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmExcelE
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtFile = New System.Windows.Forms.TextBox()
        Me.CmdBrowse = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtSheet = New System.Windows.Forms.TextBox()
        Me.CmdRead = New System.Windows.Forms.Button()
        Me.DG = New System.Windows.Forms.DataGridView()
        Me.CmdOk = New System.Windows.Forms.Button()
        Me.CmdCancel = New System.Windows.Forms.Button()
        CType(Me.DG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 20)
        Me.Label1.Text = "Excel File"
        '
        'TxtFile
        '
        Me.TxtFile.Location = New System.Drawing.Point(98, 12)
        Me.TxtFile.Name = "TxtFile"
        Me.TxtFile.Size = New System.Drawing.Size(440, 20)
        Me.TxtFile.TabIndex = 0
        '
        'CmdBrowse
        '
        Me.CmdBrowse.Location = New System.Drawing.Point(544, 10)
        Me.CmdBrowse.Name = "CmdBrowse"
        Me.CmdBrowse.Size = New System.Drawing.Size(100, 25)
        Me.CmdBrowse.TabIndex = 1
        Me.CmdBrowse.Text = "&Browse"
        Me.CmdBrowse.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 47)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 20)
        Me.Label2.Text = "Sheet"
        '
        'TxtSheet
        '
        Me.TxtSheet.Location = New System.Drawing.Point(98, 44)
        Me.TxtSheet.Name = "TxtSheet"
        Me.TxtSheet.Size = New System.Drawing.Size(160, 20)
        Me.TxtSheet.TabIndex = 2
        Me.TxtSheet.Text = "Sheet1"
        '
        'CmdRead
        '
        Me.CmdRead.Location = New System.Drawing.Point(264, 42)
        Me.CmdRead.Name = "CmdRead"
        Me.CmdRead.Size = New System.Drawing.Size(100, 25)
        Me.CmdRead.TabIndex = 3
        Me.CmdRead.Text = "&Read"
        Me.CmdRead.UseVisualStyleBackColor = True
        '
        'DG
        '
        Me.DG.AllowUserToAddRows = False
        Me.DG.AllowUserToDeleteRows = False
        Me.DG.BackgroundColor = System.Drawing.Color.White
        Me.DG.Location = New System.Drawing.Point(12, 76)
        Me.DG.Name = "DG"
        Me.DG.ReadOnly = True
        Me.DG.RowHeadersVisible = False
        Me.DG.Size = New System.Drawing.Size(632, 300)
        Me.DG.TabIndex = 4
        '
        'CmdOk
        '
        Me.CmdOk.Location = New System.Drawing.Point(438, 385)
        Me.CmdOk.Name = "CmdOk"
        Me.CmdOk.Size = New System.Drawing.Size(100, 27)
        Me.CmdOk.TabIndex = 5
        Me.CmdOk.Text = "&Ok"
        Me.CmdOk.UseVisualStyleBackColor = True
        '
        'CmdCancel
        '
        Me.CmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdCancel.Location = New System.Drawing.Point(544, 385)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.Size = New System.Drawing.Size(100, 27)
        Me.CmdCancel.TabIndex = 6
        Me.CmdCancel.Text = "&Cancel"
        Me.CmdCancel.UseVisualStyleBackColor = True
        '
        'FrmExcelE
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.CancelButton = Me.CmdCancel
        Me.ClientSize = New System.Drawing.Size(656, 424)
        Me.Controls.Add(Me.CmdCancel)
        Me.Controls.Add(Me.CmdOk)
        Me.Controls.Add(Me.DG)
        Me.Controls.Add(Me.CmdRead)
        Me.Controls.Add(Me.TxtSheet)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CmdBrowse)
        Me.Controls.Add(Me.TxtFile)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmExcelE"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Import From Excel ..."
        CType(Me.DG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxtFile As System.Windows.Forms.TextBox
    Friend WithEvents CmdBrowse As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtSheet As System.Windows.Forms.TextBox
    Friend WithEvents CmdRead As System.Windows.Forms.Button
    Friend WithEvents DG As System.Windows.Forms.DataGridView
    Friend WithEvents CmdOk As System.Windows.Forms.Button
    Friend WithEvents CmdCancel As System.Windows.Forms.Button
End Class
