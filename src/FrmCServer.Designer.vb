<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCServer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmCServer))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.CmdEdit = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtServerUserPassword = New System.Windows.Forms.TextBox()
        Me.txtServerUserName = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TxtServerName = New System.Windows.Forms.TextBox()
        Me.TxtServerIPAddess = New System.Windows.Forms.TextBox()
        Me.RdoServerName = New System.Windows.Forms.RadioButton()
        Me.RdoServerIPAddress = New System.Windows.Forms.RadioButton()
        Me.RdoServerComputer = New System.Windows.Forms.RadioButton()
        Me.RdoLocalComputer = New System.Windows.Forms.RadioButton()
        Me.Option3 = New System.Windows.Forms.RadioButton()
        Me.Option2 = New System.Windows.Forms.RadioButton()
        Me.Option1 = New System.Windows.Forms.RadioButton()
        Me.FileName = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.Controls.Add(Me.CmdEdit, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(141, 305)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(282, 33)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'CmdEdit
        '
        Me.CmdEdit.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.CmdEdit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdEdit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdEdit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdEdit.Image = CType(resources.GetObject("CmdEdit.Image"), System.Drawing.Image)
        Me.CmdEdit.Location = New System.Drawing.Point(97, 3)
        Me.CmdEdit.Name = "CmdEdit"
        Me.CmdEdit.Size = New System.Drawing.Size(87, 27)
        Me.CmdEdit.TabIndex = 2
        Me.CmdEdit.Text = "&Browse"
        Me.CmdEdit.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.CmdEdit.UseVisualStyleBackColor = True
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Cancel_Button.Image = CType(resources.GetObject("Cancel_Button.Image"), System.Drawing.Image)
        Me.Cancel_Button.Location = New System.Drawing.Point(191, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(87, 27)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "&Cancel"
        Me.Cancel_Button.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.Cancel_Button.UseVisualStyleBackColor = True
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Cursor = System.Windows.Forms.Cursors.Hand
        Me.OK_Button.Image = CType(resources.GetObject("OK_Button.Image"), System.Drawing.Image)
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(87, 27)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "&Save"
        Me.OK_Button.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.OK_Button.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Panel2)
        Me.GroupBox1.Controls.Add(Me.Panel1)
        Me.GroupBox1.Controls.Add(Me.RdoServerComputer)
        Me.GroupBox1.Controls.Add(Me.RdoLocalComputer)
        Me.GroupBox1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.BlueViolet
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(411, 235)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = " Connect To Server "
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.txtServerUserPassword)
        Me.Panel2.Controls.Add(Me.txtServerUserName)
        Me.Panel2.Location = New System.Drawing.Point(25, 152)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(365, 79)
        Me.Panel2.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(12, 49)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(121, 14)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Server Password : "
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(12, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(121, 14)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Server Username : "
        '
        'txtServerUserPassword
        '
        Me.txtServerUserPassword.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtServerUserPassword.Location = New System.Drawing.Point(168, 45)
        Me.txtServerUserPassword.MaxLength = 255
        Me.txtServerUserPassword.Name = "txtServerUserPassword"
        Me.txtServerUserPassword.Size = New System.Drawing.Size(183, 23)
        Me.txtServerUserPassword.TabIndex = 3
        '
        'txtServerUserName
        '
        Me.txtServerUserName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtServerUserName.Location = New System.Drawing.Point(168, 16)
        Me.txtServerUserName.MaxLength = 255
        Me.txtServerUserName.Name = "txtServerUserName"
        Me.txtServerUserName.Size = New System.Drawing.Size(183, 23)
        Me.txtServerUserName.TabIndex = 2
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TxtServerName)
        Me.Panel1.Controls.Add(Me.TxtServerIPAddess)
        Me.Panel1.Controls.Add(Me.RdoServerName)
        Me.Panel1.Controls.Add(Me.RdoServerIPAddress)
        Me.Panel1.Location = New System.Drawing.Point(25, 72)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(365, 79)
        Me.Panel1.TabIndex = 2
        '
        'TxtServerName
        '
        Me.TxtServerName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtServerName.Location = New System.Drawing.Point(168, 45)
        Me.TxtServerName.MaxLength = 255
        Me.TxtServerName.Name = "TxtServerName"
        Me.TxtServerName.Size = New System.Drawing.Size(183, 23)
        Me.TxtServerName.TabIndex = 3
        '
        'TxtServerIPAddess
        '
        Me.TxtServerIPAddess.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtServerIPAddess.Location = New System.Drawing.Point(168, 16)
        Me.TxtServerIPAddess.MaxLength = 255
        Me.TxtServerIPAddess.Name = "TxtServerIPAddess"
        Me.TxtServerIPAddess.Size = New System.Drawing.Size(183, 23)
        Me.TxtServerIPAddess.TabIndex = 2
        '
        'RdoServerName
        '
        Me.RdoServerName.AutoSize = True
        Me.RdoServerName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RdoServerName.Location = New System.Drawing.Point(15, 46)
        Me.RdoServerName.Name = "RdoServerName"
        Me.RdoServerName.Size = New System.Drawing.Size(122, 20)
        Me.RdoServerName.TabIndex = 1
        Me.RdoServerName.TabStop = True
        Me.RdoServerName.Text = "Server Name : "
        Me.RdoServerName.UseVisualStyleBackColor = True
        '
        'RdoServerIPAddress
        '
        Me.RdoServerIPAddress.AutoSize = True
        Me.RdoServerIPAddress.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RdoServerIPAddress.Location = New System.Drawing.Point(15, 17)
        Me.RdoServerIPAddress.Name = "RdoServerIPAddress"
        Me.RdoServerIPAddress.Size = New System.Drawing.Size(158, 20)
        Me.RdoServerIPAddress.TabIndex = 0
        Me.RdoServerIPAddress.TabStop = True
        Me.RdoServerIPAddress.Text = "Server IP Adderss : "
        Me.RdoServerIPAddress.UseVisualStyleBackColor = True
        '
        'RdoServerComputer
        '
        Me.RdoServerComputer.AutoSize = True
        Me.RdoServerComputer.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RdoServerComputer.ForeColor = System.Drawing.Color.DarkBlue
        Me.RdoServerComputer.Location = New System.Drawing.Point(25, 46)
        Me.RdoServerComputer.Name = "RdoServerComputer"
        Me.RdoServerComputer.Size = New System.Drawing.Size(158, 20)
        Me.RdoServerComputer.TabIndex = 1
        Me.RdoServerComputer.Text = "On Server Computer"
        Me.RdoServerComputer.UseVisualStyleBackColor = True
        '
        'RdoLocalComputer
        '
        Me.RdoLocalComputer.AutoSize = True
        Me.RdoLocalComputer.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RdoLocalComputer.ForeColor = System.Drawing.Color.DarkBlue
        Me.RdoLocalComputer.Location = New System.Drawing.Point(25, 19)
        Me.RdoLocalComputer.Name = "RdoLocalComputer"
        Me.RdoLocalComputer.Size = New System.Drawing.Size(147, 20)
        Me.RdoLocalComputer.TabIndex = 0
        Me.RdoLocalComputer.Text = "On Local Computer"
        Me.RdoLocalComputer.UseVisualStyleBackColor = True
        '
        'Option3
        '
        Me.Option3.AutoSize = True
        Me.Option3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option3.Location = New System.Drawing.Point(18, 253)
        Me.Option3.Name = "Option3"
        Me.Option3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option3.Size = New System.Drawing.Size(117, 20)
        Me.Option3.TabIndex = 11
        Me.Option3.Text = "MySQL Server"
        Me.Option3.UseVisualStyleBackColor = True
        '
        'Option2
        '
        Me.Option2.AutoSize = True
        Me.Option2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option2.Location = New System.Drawing.Point(141, 253)
        Me.Option2.Name = "Option2"
        Me.Option2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option2.Size = New System.Drawing.Size(138, 20)
        Me.Option2.TabIndex = 10
        Me.Option2.Text = "Database Access"
        Me.Option2.UseVisualStyleBackColor = True
        '
        'Option1
        '
        Me.Option1.AutoSize = True
        Me.Option1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option1.Location = New System.Drawing.Point(285, 253)
        Me.Option1.Name = "Option1"
        Me.Option1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option1.Size = New System.Drawing.Size(134, 20)
        Me.Option1.TabIndex = 9
        Me.Option1.Text = "SQL Server 2012"
        Me.Option1.UseVisualStyleBackColor = True
        '
        'FileName
        '
        Me.FileName.AutoSize = True
        Me.FileName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FileName.ForeColor = System.Drawing.Color.Purple
        Me.FileName.Location = New System.Drawing.Point(34, 281)
        Me.FileName.Name = "FileName"
        Me.FileName.Size = New System.Drawing.Size(65, 16)
        Me.FileName.TabIndex = 12
        Me.FileName.Text = "File Name"
        '
        'FrmCServer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(435, 348)
        Me.Controls.Add(Me.FileName)
        Me.Controls.Add(Me.Option3)
        Me.Controls.Add(Me.Option2)
        Me.Controls.Add(Me.Option1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmCServer"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Data Server Options ..."
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents RdoServerComputer As System.Windows.Forms.RadioButton
    Friend WithEvents RdoLocalComputer As System.Windows.Forms.RadioButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TxtServerName As System.Windows.Forms.TextBox
    Friend WithEvents TxtServerIPAddess As System.Windows.Forms.TextBox
    Friend WithEvents RdoServerName As System.Windows.Forms.RadioButton
    Friend WithEvents RdoServerIPAddress As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents txtServerUserPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtServerUserName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Option3 As System.Windows.Forms.RadioButton
    Friend WithEvents Option2 As System.Windows.Forms.RadioButton
    Friend WithEvents Option1 As System.Windows.Forms.RadioButton
    Friend WithEvents CmdEdit As System.Windows.Forms.Button
    Friend WithEvents FileName As System.Windows.Forms.Label

End Class
