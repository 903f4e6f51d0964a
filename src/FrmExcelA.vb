''' <summary>
''' Import dialog: reads one sheet of an Excel file into DG through Reading_Excel_File. The caller
''' copies DG's rows into its own grid when the dialog returns Yes.
''' </summary>
Public Class FrmExcelA
    Private Sub FrmExcelA_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CmdOk.Enabled = False
    End Sub
    Private Sub CmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdBrowse.Click
        FrmMain.OpenFileDialog1.Filter = "ملفات إكسل (*.xls;*.xlsx)|*.xls;*.xlsx"
        FrmMain.OpenFileDialog1.FileName = ""
        FrmMain.OpenFileDialog1.Title = "حدد ملف إكسل ..."
        If FrmMain.OpenFileDialog1.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            TxtFile.Text = FrmMain.OpenFileDialog1.FileName
            Call CmdRead_Click(sender, e)
        End If
    End Sub
    Private Sub CmdRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRead.Click
        If TxtFile.Text = "" Then Exit Sub
        Cursor = Cursors.WaitCursor
        DG.Rows.Clear()
        DG.Columns.Clear()
        ' The first used row of the sheet becomes the column headers, every later row a grid row.
        Reading_Excel_File(TxtFile.Text, TxtSheet.Text, DG)
        CmdOk.Enabled = DG.RowCount > 0
        Cursor = Cursors.Default
    End Sub
    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.Close()
    End Sub
    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
