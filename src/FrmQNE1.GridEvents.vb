' Handles keyboard and mouse input on the DG grid, plus a few input filters and buttons that open
' other forms. Function keys and double-clicks on certain columns open lookup forms or pickers
' seeded from the current row's cell. F5 to F8 copy, cut, paste or delete rows, and re-total
' through SumNumbers when the edit succeeds. Typed characters and F2 go through pEditGrid.
' Right-clicking a row whose column 2 holds a code shows PopMnu. It then looks up that code's
' Number in ACC_A with the provider chosen by DatabaseType, and stores it in T_NumRec and the code
' in tCode.
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic.Compatibility.VB6
Partial Public Class FrmQNE1
    Inherits System.Windows.Forms.Form

#Region "Event Grid"
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        ' Under On Error Resume Next, a statement that throws is skipped and the handler carries
        ' on with the next one, for example when no cell is current.
        On Error Resume Next

        If DG.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                ' bF2Edit is true only for this pEditGrid call, so pEditGrid sees it set for F2
                ' and cleared for ordinary keystrokes.
                bF2Edit = True
                pEditGrid(Chr(e.KeyCode), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
                bF2Edit = False
            ElseIf (e.KeyCode = Keys.F3) And (DG.CurrentCell.RowIndex > 0) Then
                ' F3 copies the value from the same column of the row above. The RowIndex > 0 test
                ' keeps row 0 from reading row -1.
                DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value
            ElseIf (e.KeyCode = Keys.F4) And (DG.CurrentCell.ColumnIndex = 2) Then
                Activation_FrmAL1(DG.Item(2, DG.CurrentRow.Index).Value, "", 0)
            ElseIf (e.KeyCode = Keys.F4) And (DG.CurrentCell.ColumnIndex = 3) Then
                Activation_FrmAL1("", DG.Item(3, DG.CurrentRow.Index).Value, 0)
            ElseIf (e.KeyCode = Keys.F4) And (DG.CurrentCell.ColumnIndex = 5) Then
                ' ACombo1's list is refilled by Read_SMoney before Activation_Item(1). The cell's
                ' text is then preselected in it.
                Read_SMoney(ACombo1)
                Activation_Item(1)
                ACombo1.Text = DG.Item(5, DG.CurrentRow.Index).Value
            ElseIf (e.KeyCode = Keys.F4) And (DG.CurrentCell.ColumnIndex = 8) Then
                Activation_FrmSL1(DG.Item(8, DG.CurrentRow.Index).Value, 0)
            ElseIf (e.KeyCode = Keys.F4) And (DG.CurrentCell.ColumnIndex = 12) Then
                Activation_FrmAL5(DG.Item(12, DG.CurrentRow.Index).Value, "", 0)
            ElseIf (e.KeyCode = Keys.F4) And (DG.CurrentCell.ColumnIndex = 13) Then
                Activation_FrmAL5("", DG.Item(13, DG.CurrentRow.Index).Value, 0)
            ElseIf (e.KeyCode = Keys.F4) And (DG.CurrentCell.ColumnIndex = 14) Then
                Activation_Item(3)
                ' An empty date cell falls back to SDate. Otherwise TDate takes the cell's value.
                If DG.Item(14, DG.CurrentRow.Index).Value = "" Then
                    TDate.Value = SDate.Value
                Else
                    TDate.Value = DG.Item(14, DG.CurrentRow.Index).Value
                End If
            ElseIf e.KeyCode = Keys.F5 Then
                Cmd_Copy_QN(DG, SDate)
            ElseIf e.KeyCode = Keys.F6 Then
                ' Totals are recomputed only when cut or paste reports success. F8 always
                ' recomputes after removing the current row.
                If Cmd_Cut_QN(DG, SDate) Then
                    SumNumbers(False)
                End If
            ElseIf e.KeyCode = Keys.F7 Then
                If Cmd_Past_QN(DG, False) Then
                    SumNumbers(False)
                End If
            ElseIf e.KeyCode = Keys.F8 Then
                DG.Rows.RemoveAt(DG.CurrentRow.Index)
                SumNumbers(False)
            ElseIf e.KeyCode = Keys.Enter Then
                ' SuppressKeyPress stops the grid's own Enter move, so CCell decides the next
                ' cell. If CCell(DG, 3) returns 5, the cursor goes to column 5 on the same row. If
                ' it returns -1, the cursor goes to column CCell(DG, -1) of the next row.
                e.SuppressKeyPress = True
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i <> -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                Else
                    ' gStr keeps column 4 of the row being left. If the new row's column 4 is
                    ' empty, it inherits that value: "A" in row 2 fills a blank row 3.
                    gStr = DG.Item(4, DG.CurrentRow.Index).Value
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(4, DG.CurrentRow.Index).Value = "" Then
                        DG.Item(4, DG.CurrentRow.Index).Value = gStr
                    End If
                End If
                ' DoEvents lets queued window messages, such as those from the cell change, run
                ' before the handler returns.
                Application.DoEvents()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the F4 column mapping in DG_KeyDown. It has no RowCount test but exits when no cell
    ''' is current.
    ''' </summary>
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.CurrentCell Is Nothing Then Exit Sub
        If DG.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmAL1(DG.Item(2, DG.CurrentRow.Index).Value, "", 0)
        ElseIf DG.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmAL1("", DG.Item(3, DG.CurrentRow.Index).Value, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 5 Then
            Read_SMoney(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG.Item(5, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 8 Then
            Activation_FrmSL1(DG.Item(8, DG.CurrentRow.Index).Value, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 12 Then
            Activation_FrmAL5(DG.Item(12, DG.CurrentRow.Index).Value, "", 0)
        ElseIf DG.CurrentCell.ColumnIndex = 13 Then
            Activation_FrmAL5("", DG.Item(13, DG.CurrentRow.Index).Value, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 14 Then
            Activation_Item(3)
            If DG.Item(14, DG.CurrentRow.Index).Value = "" Then
                TDate.Value = SDate.Value
            Else
                TDate.Value = DG.Item(14, DG.CurrentRow.Index).Value
            End If
        End If
    End Sub

    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        ' While bDoNotEdit is set, a click calls PSetCellValue with the stored LastCol and
        ' LastRow, not with the clicked cell.
        If bDoNotEdit Then
            PSetCellValue(LastCol, LastRow)
        End If
    End Sub

    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        If DG.CurrentCell Is Nothing Then Exit Sub
        ' Every typed character goes to pEditGrid with the current cell's column and row.
        pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Runs for each formatted cell and sets grid-wide styles: green rows alternating with
        ' white.
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub DG_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseDown
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim Hit As System.Windows.Forms.DataGridView.HitTestInfo = DG.HitTest(e.X, e.Y)
        ' A right-click on a row makes column 2 of that row current, so the lookup below uses the
        ' clicked row. A hit outside the rows (RowIndex -1) leaves the current cell unchanged.
        If e.Button = Windows.Forms.MouseButtons.Right AndAlso Hit.RowIndex >= 0 Then DG.CurrentCell = DG.Item(2, Hit.RowIndex)
        ' Rows with no code in column 2 get no menu and no lookup.
        If DG.Item(2, DG.CurrentRow.Index).Value = "" Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' Resetting to 0 means a code not found in ACC_A leaves 0 rather than an earlier row's
            ' number.
            T_NumRec = 0
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = @Code"
                GSQLCmd.Parameters.Clear()
                ' Appending "" turns a Nothing cell value into an empty string for the parameter.
                GSQLCmd.Parameters.AddWithValue("@Code", DG.Item(2, DG.CurrentRow.Index).Value & "")
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                ' With no matching row, T_NumRec stays 0.
                If GDR.HasRows Then
                    T_NumRec = GDR.Item("Number")
                End If
                GDR.Close()
                GSQLCmd.Parameters.Clear()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                ' The query uses a positional ? placeholder, so the single parameter binds by
                ' order.
                AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = ?"
                AccessCmd.Parameters.Clear()
                AccessCmd.Parameters.AddWithValue("@Code", DG.Item(2, DG.CurrentRow.Index).Value & "")
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows Then
                    T_NumRec = AccessDR.Item("Number")
                End If
                AccessDR.Close()
                AccessCmd.Parameters.Clear()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Code = @Code"
                MySQLCmd.Parameters.Clear()
                MySQLCmd.Parameters.AddWithValue("@Code", DG.Item(2, DG.CurrentRow.Index).Value & "")
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows Then
                    T_NumRec = MyDR.Item("Number")
                End If
                MyDR.Close()
                MySQLCmd.Parameters.Clear()
            End If
            tCode = DG.Item(2, DG.CurrentRow.Index).Value
        End If
    End Sub
#End Region

    Private Sub SNumRec_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SNumRec.KeyPress, Note.KeyPress, Text1.KeyPress, ACombo1.KeyPress, RMoney.KeyPress
        ' An apostrophe typed into any of these five controls is discarded, keeping single quotes
        ' out of their text.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
    Private Sub SolM_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SolM.KeyPress
        ' SolM accepts only backspace (8), minus (45), period (46) and the digits 48 to 57. Every
        ' other character is dropped.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        Dim frm As New FrmANE1
        ' Shared state is reset before FrmANE1 opens. New_Edit(0) takes the result of
        ' Users_CheckL(2).
        tCodeR = ""
        Is_Save(0) = False
        New_Edit(0) = Users_CheckL(2)
        GSearch(0) = ""
        ' Users_Check(10) chooses between modeless Show and modal ShowDialog. MoveAC_Click makes
        ' the same choice.
        If Users_Check(10) Then
            frm.Show(Me)
        Else
            frm.ShowDialog(Me)
        End If
    End Sub

    Private Sub MoveAC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim frm As New FrmAAE2
        If Users_Check(10) Then
            frm.Show(Me)
        Else
            frm.ShowDialog(Me)
        End If
    End Sub

    Private Sub Label5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label5.Click
        ' Nothing opens while NumRec is 0. Otherwise NumRec and SDate pass through the shared
        ' tNumInv and F_Date, with CardG_SP cleared, before FrmSEE3 opens modally.
        If NumRec = 0 Then Exit Sub
        Dim frm As New FrmSEE3
        tNumInv = NumRec : F_Date = SDate.Value
        CardG_SP = False
        frm.ShowDialog(Me)
    End Sub
End Class
