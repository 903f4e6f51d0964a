''' <summary>
''' Lets the user back up or restore the current database through the shared file dialogs on
''' FrmMain, picking the file filter from the global DatabaseType. Load calls
''' Read_SrvrConnectionString before either button can be used. Each button handler shows a wait
''' cursor and status text, calls Database_BackUp or Database_Restore, and treats a False result as
''' success. A successful SQL Server restore ends the whole application, while other successes just
''' close this form.
''' </summary>
Public Class FrmImp1

    Private Sub FrmImp1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call Read_SrvrConnectionString()
        Label1.Text = "Select Backup or Restore Button ..."
    End Sub

    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub

    Private Sub CmdBackup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdBackup.Click
        ' This flag is overwritten by the call's result, and False means the operation reported no
        ' error.
        Dim sErrguide As Boolean = False
        FrmMain.SaveFileDialog1.FileName = ""
        ' If DatabaseType matches none of the three branches, the shared dialog keeps whatever
        ' filter it last had.
        If DatabaseType = DatabaseTypes.SQLServer Then
            FrmMain.SaveFileDialog1.Filter = "SQL Server Database Backup Files (*.BAK) | *.BAK"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            FrmMain.SaveFileDialog1.Filter = "Database Access Backup Files (*.BAK) | *.BAK"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            FrmMain.SaveFileDialog1.Filter = "MySQL Server Database Backup Files (*.BAK) | *.BAK"
        End If
        If FrmMain.SaveFileDialog1.ShowDialog(Me) = DialogResult.OK Then
            Me.Cursor = Cursors.WaitCursor
            ' Removing any existing file first means the backup is written to a path with no prior
            ' file.
            If (System.IO.File.Exists(FrmMain.SaveFileDialog1.FileName)) Then System.IO.File.Delete(FrmMain.SaveFileDialog1.FileName)
            Label1.Text = "Database Backup ..."
            ' Update repaints the form so the new label text shows before the blocking backup call
            ' runs.
            Update()
            sErrguide = Database_BackUp(FrmMain.SaveFileDialog1.FileName)
            Me.Cursor = Cursors.Default
            Label1.Text = "Select Backup or Restore Button ..."
            ' On a True result the form stays open, so the user can try again.
            If sErrguide = False Then
                MessageBox.Show(LMessage(9), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.Close()
            End If
        End If
    End Sub

    Private Sub CmdRestore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRestore.Click
        Dim sErrguide As Boolean = False
        FrmMain.OpenFileDialog1.FileName = ""
        If DatabaseType = DatabaseTypes.SQLServer Then
            FrmMain.OpenFileDialog1.Filter = "SQL Server Database Backup Files (*.BAK) | *.BAK"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            FrmMain.OpenFileDialog1.Filter = "Database Access Backup Files (*.BAK) | *.BAK"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            FrmMain.OpenFileDialog1.Filter = "MySQL Server Database Backup Files (*.BAK) | *.BAK"
        End If
        If FrmMain.OpenFileDialog1.ShowDialog(Me) = DialogResult.OK Then
            Me.Cursor = Cursors.WaitCursor
            Label1.Text = "Database Restore ..."
            Update()
            sErrguide = Database_Restore(FrmMain.OpenFileDialog1.FileName)
            Me.Cursor = Cursors.Default
            Label1.Text = "Select Backup or Restore Button ..."
            If sErrguide = False Then
                MessageBox.Show(LMessage(10), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            ' After a successful SQL Server restore, all three connections are closed and End
            ' stops the whole application, not just this form.
            If sErrguide = False And DatabaseType = DatabaseTypes.SQLServer Then
                MessageBox.Show(LMessage(11), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                GSQLConnection.Close() : AccessConnection.Close() : MySQLConnection.Close() : End
            ElseIf sErrguide = False And DatabaseType <> DatabaseTypes.SQLServer Then
                Me.Close()
            End If
        End If

    End Sub

End Class
