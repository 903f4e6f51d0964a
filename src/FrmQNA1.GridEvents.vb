' Handles keyboard and mouse input on the DG grid, plus a few input filters and click handlers
' that open other forms. KeyDown maps F2–F8 and Enter to editing, lookups, copy/cut/paste, row
' deletion and moving between cells; CellDoubleClick runs the same per-column lookups as F4. A
' right-click selects the row and shows PopMnu, then reads that row's ACC_A Number into T_NumRec
' and its code into tCode for the menu items. Handlers that change rows call SumNumbers(False)
' afterwards. Shared form fields such as bF2Edit, bDoNotEdit, LastCol and LastRow tie these
' handlers to the editing routines.
Partial Public Class FrmQNA1
    Inherits System.Windows.Forms.Form

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        ' Any failing statement in this handler is skipped and the next statement runs, so a key
        ' with no valid current cell simply does nothing.
        On Error Resume Next
        If DG.RowCount <= 0 Then Exit Sub
        If e.KeyCode = Keys.F2 Then
            ' bF2Edit is True only while pEditGrid runs, which lets pEditGrid tell an F2 edit from
            ' a typed character sent by DG_KeyPress.
            bF2Edit = True
            pEditGrid(Chr(e.KeyCode), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
            bF2Edit = False
        ElseIf e.KeyCode = Keys.F3 And DG.CurrentCell.RowIndex > 0 Then
            DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 2 Then
            ' Column 2 passes its value as the first argument to Activation_FrmAL1, and column 3
            ' passes it as the second; columns 12 and 13 do the same with Activation_FrmAL5.
            Activation_FrmAL1(DG.Item(2, DG.CurrentRow.Index).Value, "", 0)
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmAL1("", DG.Item(3, DG.CurrentRow.Index).Value, 0)
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 5 Then
            ' ACombo1 is filled by Read_SMoney before the item is activated, and only then is the
            ' cell's value written into its text.
            Read_SMoney(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG.Item(5, DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 8 Then
            Activation_FrmSL1(DG.Item(8, DG.CurrentRow.Index).Value, 0)
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 12 Then
            Activation_FrmAL5(DG.Item(12, DG.CurrentRow.Index).Value, "", 0)
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 13 Then
            Activation_FrmAL5("", DG.Item(13, DG.CurrentRow.Index).Value, 0)
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 14 Then
            Activation_Item(3)
            ' An empty date cell falls back to SDate, so the picker never opens on an empty value.
            If DG.Item(14, DG.CurrentRow.Index).Value = "" Then
                TDate.Value = SDate.Value
            Else
                TDate.Value = DG.Item(14, DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.F5 Then
            ' Copy leaves the rows unchanged, so only cut and paste re-sum, and only when they
            ' report True.
            Cmd_Copy_QN(DG, SDate)
        ElseIf e.KeyCode = Keys.F6 Then
            If Cmd_Cut_QN(DG, SDate) = True Then
                SumNumbers(False)
            End If
        ElseIf e.KeyCode = Keys.F7 Then
            If Cmd_Past_QN(DG, False) = True Then
                SumNumbers(False)
            End If
        ElseIf e.KeyCode = Keys.F8 Then
            ' F8 removes the current row without asking, then refreshes the totals.
            DG.Rows.RemoveAt(DG.CurrentRow.Index)
            SumNumbers(False)
        ElseIf e.KeyCode = Keys.Enter Then
            ' Suppressing the key press stops the grid's own Enter handling, so the move below is
            ' the only one that happens.
            e.SuppressKeyPress = True
            ' CCell gives the next column to visit, or -1 when the current column is the last one
            ' in the row.
            i = CCell(DG, DG.CurrentCell.ColumnIndex)
            If i = -1 Then
                ' Column 4 is carried down on a row wrap: if row 3 holds "X" in column 4 and row 4
                ' has "" there, row 4 gets "X".
                gStr = DG.Item(4, DG.CurrentRow.Index).Value
                ' On a wrap, focus moves to the next row at the column CCell returns for -1.
                DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                If DG.Item(4, DG.CurrentRow.Index).Value = "" Then
                    DG.Item(4, DG.CurrentRow.Index).Value = gStr
                End If
            Else
                DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
            End If
            Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Runs the same per-column lookups as F4 in DG_KeyDown, so a change to one usually needs the
    ''' same change in the other.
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
        ' While bDoNotEdit is True, any click passes the stored LastCol and LastRow to
        ' PSetCellValue instead of the clicked cell.
        If bDoNotEdit = True Then PSetCellValue(LastCol, LastRow)
    End Sub

    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        If DG.CurrentCell Is Nothing Then Exit Sub
        ' Each typed character goes to pEditGrid with the current cell's position; bF2Edit is
        ' False on this path.
        pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' These grid-wide colours are set again on each cell-formatting event, with the same
        ' values every time.
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White

        Dim UnPostColor As System.Drawing.Color
    End Sub

    Private Sub DG_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseDown
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim Hit As System.Windows.Forms.DataGridView.HitTestInfo = DG.HitTest(e.X, e.Y)
        ' A right-click on a data row makes column 2 of that row the current cell; a click outside
        ' the rows keeps the current cell.
        If e.Button = Windows.Forms.MouseButtons.Right AndAlso Hit.RowIndex >= 0 Then DG.CurrentCell = DG.Item(2, Hit.RowIndex)
        ' Rows with an empty code in column 2 get no menu. A left-click also reaches this test but
        ' goes no further.
        If DG.Item(2, DG.CurrentRow.Index).Value = "" Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' The menu is shown before the lookup. T_NumRec and tCode are then set for the menu's
            ' items. If no ACC_A row matches, T_NumRec stays 0.
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_NumRec = 0
            ' The three branches run the same parameterised query, each on its own command and
            ' reader; appending "" turns a Nothing code into an empty string.
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = @Code"
                GSQLCmd.Parameters.Clear()
                GSQLCmd.Parameters.AddWithValue("@Code", DG.Item(2, DG.CurrentRow.Index).Value & "")
                GDR = GSQLCmd.ExecuteReader
                ' Only the first matching row is read, so duplicate codes give the Number of
                ' whichever row the database returns first.
                GDR.Read()
                If GDR.HasRows Then
                    T_NumRec = GDR.Item("Number")
                End If
                GDR.Close()
                GSQLCmd.Parameters.Clear()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = @Code"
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
            ' tCode is set even when no ACC_A row matched.
            tCode = DG.Item(2, DG.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub SNumRec_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Note.KeyPress, Text1.KeyPress, SNumRec.KeyPress, RMoney.KeyPress, ACombo1.KeyPress
        ' Blocks the apostrophe in each of these five inputs; other characters pass through.
        If e.KeyChar = "'" Then
            e.Handled = True
        End If
    End Sub

    Private Sub SolM_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SolM.KeyPress
        ' Accepts backspace (8), minus (45), period (46) and the digits 48–57 one keystroke at a
        ' time; any other key is dropped.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 _
        Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        Dim UnL As New FrmANA1
        ' Shared lookup state is reset before FrmANA1 opens; Users_Check(10) decides between a
        ' modeless and a modal window.
        tCodeR = ""
        Is_Save(0) = False
        New_Edit(0) = Users_CheckL(2)
        GSearch(0) = ""
        If Users_Check(10) = True Then
            UnL.Show(Me)
        Else
            UnL.ShowDialog(Me)
        End If
    End Sub

    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim UnL As New FrmAAA2
        ' Uses the same Users_Check(10) choice between modeless and modal as EditAC_Click.
        If Users_Check(10) = True Then
            UnL.Show(Me)
        Else
            UnL.ShowDialog(Me)
        End If
    End Sub

    Private Sub Label5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label5.Click
        ' With no record loaded (NumRec = 0) nothing opens; otherwise the record number and SDate
        ' are passed to FrmSEA3 through shared fields.
        If NumRec = 0 Then Exit Sub
        Dim UnL As New FrmSEA3
        tNumInv = NumRec
        F_Date = SDate.Value
        CardG_SP = False
        UnL.ShowDialog(Me)
    End Sub
End Class
