' Handles events of the form's grid and several input boxes. A double-click acts on the clicked
' column, either opening another form or filling an input from that row. A right-click selects the
' row's code cell and shows the popup menu. It then looks up that code's Number in ACC_A with the
' provider DatabaseType selects, leaving it in T_NumRec and the code in tCode.
Imports MySql.Data.MySqlClient
Imports System.Data.SQLite
Partial Public Class FrmQNA2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Columns 2 and 3 fill the first or second argument of Activation_FrmAL1, and columns 12 and
    ''' 13 do the same for Activation_FrmAL5; other unlisted columns do nothing.
    ''' </summary>
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.CurrentCell Is Nothing Then Exit Sub
        If DG.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmAL1(DG(2, DG.CurrentRow.Index).Value, "", 0)
        ElseIf DG.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmAL1("", DG(3, DG.CurrentRow.Index).Value, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 5 Then
            ' The combo's list is read before its text is set to the row's column 5 value.
            Read_SMoney(ACombo1) : Activation_Item(1) : ACombo1.Text = DG(5, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 8 Then
            Activation_FrmSL1(DG(8, DG.CurrentRow.Index).Value, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 12 Then
            Activation_FrmAL5(DG(12, DG.CurrentRow.Index).Value, "", 0)
        ElseIf DG.CurrentCell.ColumnIndex = 13 Then
            Activation_FrmAL5("", DG(13, DG.CurrentRow.Index).Value, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 14 Then
            Activation_Item(3)
            ' An empty date cell falls back to SDate's value; any other text goes through CDate,
            ' so text that is not a date raises an error here.
            If DG(14, DG.CurrentRow.Index).Value = "" Then TDate.Value = SDate.Value Else TDate.Value = CDate(DG(14, DG.CurrentRow.Index).Value)
        End If
    End Sub

    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        ' Passes the stored LastCol and LastRow, not the clicked cell from e.
        If bDoNotEdit Then PSetCellValue(LastCol, LastRow)
    End Sub

    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        If DG.CurrentCell Is Nothing Then Exit Sub
        pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Runs for every formatted cell and sets grid-wide colors: rows light blue, alternating
        ' rows white.
        DG.DefaultCellStyle.BackColor = Color.LightBlue
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub DG_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseDown
        ' Errors are skipped, so a failed lookup leaves T_NumRec at 0.
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim Hit As System.Windows.Forms.DataGridView.HitTestInfo = DG.HitTest(e.X, e.Y)
        ' HitTest returns row index -1 outside the rows, so only a right-click on a row moves the
        ' current cell; a right-click on row 4 makes column 2 of row 4 current, and its code
        ' drives the lookup below.
        If e.Button = Windows.Forms.MouseButtons.Right AndAlso Hit.RowIndex >= 0 Then DG.CurrentCell = DG(2, Hit.RowIndex)
        ' A row with an empty code shows no menu and leaves T_NumRec and tCode unchanged.
        If DG(2, DG.CurrentRow.Index).Value = "" Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_NumRec = 0
            ' Only the branch matching DatabaseType runs, and any other value leaves T_NumRec at
            ' 0. Each branch clears the shared command's parameters before and after, so no @Code
            ' stays on it.
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = @Code"
                GSQLCmd.Parameters.Clear()
                GSQLCmd.Parameters.AddWithValue("@Code", CStr(DG(2, DG.CurrentRow.Index).Value))
                GDR = GSQLCmd.ExecuteReader
                GSQLCmd.Parameters.Clear()
                GDR.Read()
                ' With no matching code, T_NumRec stays 0, but tCode is still set below.
                If GDR.HasRows Then
                    T_NumRec = GDR("Number")
                End If
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = @Code"
                AccessCmd.Parameters.Clear()
                AccessCmd.Parameters.AddWithValue("@Code", CStr(DG(2, DG.CurrentRow.Index).Value))
                AccessDR = AccessCmd.ExecuteReader
                AccessCmd.Parameters.Clear()
                AccessDR.Read()
                If AccessDR.HasRows Then
                    T_NumRec = AccessDR("Number")
                End If
                AccessDR.Close()

            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Code = @Code"
                MySQLCmd.Parameters.Clear()
                MySQLCmd.Parameters.AddWithValue("@Code", CStr(DG(2, DG.CurrentRow.Index).Value))
                MyDR = MySQLCmd.ExecuteReader()
                MySQLCmd.Parameters.Clear()
                MyDR.Read()
                If MyDR.HasRows Then
                    T_NumRec = CInt(MyDR("Number"))
                End If
                MyDR.Close()
            End If
            tCode = DG(2, DG.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub SNumRec_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles RMoney.KeyPress, SNumRec.KeyPress, Text1.KeyPress, ACombo1.KeyPress, Note.KeyPress
        ' Blocks the apostrophe key in these five controls and lets every other key through.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub

    Private Sub SCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodeD.KeyPress
        ' Accepts only backspace (8), hyphen (45) and digits 0 to 9 (48 to 57).
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then e.Handled = False Else e.Handled = True
    End Sub

    Private Sub SolM_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SolM.KeyPress
        ' Same set as the code box, plus the period (46).
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then e.Handled = False Else e.Handled = True
    End Sub

    Private Sub EditAC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        Dim fm As FrmANA1 = New FrmANA1
        tCodeR = ""
        ' Resets tCodeR and the first slots of Is_Save and GSearch, with New_Edit(0) taken from
        ' Users_CheckL(2), before FrmANA1 opens.
        Is_Save(0) = False : New_Edit(0) = Users_CheckL(2) : GSearch(0) = ""
        ' Users_Check(10) chooses modeless Show or modal ShowDialog; MoveAC_Click uses the same
        ' rule.
        If Users_Check(10) = True Then
            fm.Show(Me)
        Else
            fm.ShowDialog(Me)
        End If
    End Sub

    Private Sub MoveAC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim fm As FrmAAA2 = New FrmAAA2
        If Users_Check(10) = True Then
            fm.Show(Me)
        Else
            fm.ShowDialog(Me)
        End If
    End Sub

    Private Sub Label5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label5.Click
        ' Nothing opens while NumRec is 0; otherwise NumRec and SDate reach FrmSEA3 through
        ' tNumInv and F_Date.
        If NumRec <> 0 Then Dim fm As FrmSEA3 = New FrmSEA3 : tNumInv = NumRec : F_Date = SDate.Value : CardG_SP = False : fm.ShowDialog(Me)
    End Sub
End Class
