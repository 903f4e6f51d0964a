' Handles keyboard and mouse input for the header fields and the item grids of FrmSNA3. The NoInv
' selection switches the form between modes by relabelling CmdMaster and TSale and toggling
' TabControl1 and CmdMake. Cell editing on DG1 and DG2 goes through overlay editors (Text1/ACombo1
' and Text2/ACombo2), which write back through PSetCellValue using the shared LastCol and LastRow,
' while bDoNotEdit marks an open editor. All Enter handlers share one navigation step built on
' CCell and the shared i, gStr and gStr1. A right-click on DG1 looks up the Stock_A Number for the
' row's code through whichever database connection is active.
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Data.SQLite

Partial Public Class FrmSNA3
    Inherits System.Windows.Forms.Form

    '*********************************************
    Private Sub NoInv_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles NoInv.SelectedIndexChanged
        ' CmdMaster is enabled first so that only the Else branch can turn it off, when NumRec is
        ' 0.
        CmdMaster.Enabled = True
        ' This mode hides the tabs and locks TSale, replacing its text with a fixed label instead
        ' of the user's purchase price.
        If NoInv.Text = "تصحيح" Then
            CmdMaster.Text = "تصحيح المواد"
            TabControl1.Visible = False
            TSale.Enabled = False
            TSale.Text = "آخر سعر تكلفة"
        Else
            If NumRec = 0 Then CmdMaster.Enabled = False
            CmdMaster.Text = "قائمة الصور"
            TabControl1.Visible = True
            TSale.Enabled = True
            TSale.Text = Users_PurPrice
        End If
        ' CmdMake is shown only for this one entry, independently of the branch above.
        If NoInv.Text = "نموذج صنع" Then
            CmdMake.Visible = True
        Else
            CmdMake.Visible = False
        End If
    End Sub

    '*********************************************
    Private Sub NumInv_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SDate.KeyDown, NumInv.KeyDown, NoInv.KeyDown, SolOther.KeyDown
        ' Enter behaves like Tab for these four header controls, moving focus to the next control
        ' in tab order.
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        End If
    End Sub

    Private Sub TSale_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TSale.KeyDown
        On Error Resume Next
        ' After tabbing, the first row of each of the three grids gets the user's default stock in
        ' column 0 and group in column 1, but only where those cells are still empty.
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
            'we put the stock and group for each field

            If DG1.Item(0, 0).Value = "" Then DG1.Item(0, 0).Value = Users_Stock
            If DG1.Item(1, 0).Value = "" Then DG1.Item(1, 0).Value = Users_Group
            If DG2.Item(0, 0).Value = "" Then DG2.Item(0, 0).Value = Users_Stock
            If DG2.Item(1, 0).Value = "" Then DG2.Item(1, 0).Value = Users_Group
            If DG3.Item(0, 0).Value = "" Then DG3.Item(0, 0).Value = Users_Stock
            If DG3.Item(1, 0).Value = "" Then DG3.Item(1, 0).Value = Users_Group
        End If
    End Sub

    'make a new line and just type the first character Or select it from combobox
    '*********************************************
    Private Sub Text1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Grid number 1 tells PSetCellValue to write into DG1 at LastCol and LastRow,
                ' where the editor was opened.
                Call PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex) 'Just focus on not disabled columns
                ' A result of -1 means the row is finished: gStr and gStr1 keep the current row's
                ' columns 0 and 1, the cursor jumps to the next row at the column CCell returns
                ' for -1, and the new row inherits those two values where empty. Column 1 is
                ' inherited only when Users_Group is non-empty.
                If i = -1 Then
                    gStr = DG1.Item(0, DG1.CurrentRow.Index).Value
                    gStr1 = DG1.Item(1, DG1.CurrentRow.Index).Value
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = gStr
                    If DG1.Item(1, DG1.CurrentRow.Index).Value = "" And Users_Group <> "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = gStr1
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Escape closes the editor without calling PSetCellValue, so the typed value is
                ' dropped and the cell keeps its old content.
                bDoNotEdit = False
                Text1.Visible = False
                DG1.Focus()
            Case Keys.Up
                ' Up and Down commit the value first, then give focus back to DG1 and send the
                ' arrow key so the grid itself moves the selection one row.
                Call PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                Call PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub
    Private Sub ACombo1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Same commit-and-advance step as Text1, for the drop-down editor used by the list
                ' columns.
                Call PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex) 'Just focus on not disabled columns
                If i = -1 Then
                    gStr = DG1.Item(0, DG1.CurrentRow.Index).Value
                    gStr1 = DG1.Item(1, DG1.CurrentRow.Index).Value
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = gStr
                    If DG1.Item(1, DG1.CurrentRow.Index).Value = "" And Users_Group <> "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = gStr1
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                ACombo1.Visible = False
                DG1.Focus()
        End Select
    End Sub
    Private Sub DG1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG1.KeyDown
        On Error Resume Next
        ' Every key action needs at least one row; with an empty grid the handler does nothing.
        If DG1.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                ' bF2Edit is True only while pEditGrid runs, so that call can tell an F2 request
                ' from a typed character arriving through DG1_KeyPress.
                bF2Edit = True
                Call pEditGrid(1, Chr(e.KeyCode), DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
                bF2Edit = False
            ElseIf e.KeyCode = Keys.F3 And DG1.CurrentCell.RowIndex > 0 Then
                ' F3 copies the value from the same column in the row above; the RowIndex > 0
                ' guard keeps the first row out because it has no row above.
                DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index).Value = DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index - 1).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 0 Then
                Call Read_Stock(ACombo1)
                Call Activation_Item(1, 1)
                ACombo1.Text = DG1.Item(0, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 1 Then
                Call Read_Group(ACombo1)
                Call Activation_Item(1, 1)
                ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 2 Then
                Call Activation_FrmBL1(1, DG1.Item(2, DG1.CurrentRow.Index).Value, "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 3 Then
                Call Activation_FrmBL1(1, "", DG1.Item(3, DG1.CurrentRow.Index).Value, DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 4 Then
                Call Activation_FrmBL1(1, "", "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 9 Then
                Call Read_Type(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value)
                Call Activation_Item(1, 1)
                ACombo1.Text = DG1.Item(9, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F5 Then
                ' F5 copies without changing totals, while F6 and F7 recompute totals with
                ' SumNumbers(1) only when Cmd_Cut_SN3 or Cmd_Past_SN3 returns True.
                Call Cmd_Copy_SN3(DG1, SDate)
            ElseIf e.KeyCode = Keys.F6 Then
                If Cmd_Cut_SN3(DG1, SDate) Then Call SumNumbers(1)
            ElseIf e.KeyCode = Keys.F7 Then
                If Cmd_Past_SN3(DG1, False) Then Call SumNumbers(1)
            ElseIf e.KeyCode = Keys.F8 Then 'delete line
                ' F8 deletes the current row outright and then recomputes totals for grid 1.
                DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
                Call SumNumbers(1)
            ElseIf e.KeyCode = Keys.Enter Then
                ' Suppressing the key press stops the grid's own Enter handling, so only the
                ' CCell-based move below takes effect.
                e.SuppressKeyPress = True
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex) 'Just focus on not disabled columns
                If i = -1 Then
                    gStr = DG1.Item(0, DG1.CurrentRow.Index).Value
                    gStr1 = DG1.Item(1, DG1.CurrentRow.Index).Value
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = gStr
                    If DG1.Item(1, DG1.CurrentRow.Index).Value = "" And Users_Group <> "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = gStr1
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
                Application.DoEvents()
            End If
        End If
    End Sub

    Private Sub DG1_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellDoubleClick
        If DG1.CurrentCell Is Nothing Then Exit Sub

        ' Double-click uses the same column-to-picker mapping as F4 in DG1_KeyDown, so the two
        ' must be kept in step.
        If DG1.CurrentCell.ColumnIndex = 0 Then
            Call Read_Stock(ACombo1)
            Call Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(0, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 1 Then
            Call Read_Group(ACombo1)
            Call Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 2 Then
            Call Activation_FrmBL1(1, DG1.Item(2, DG1.CurrentRow.Index).Value, "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 3 Then
            Call Activation_FrmBL1(1, "", DG1.Item(3, DG1.CurrentRow.Index).Value, DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 4 Then
            Call Activation_FrmBL1(1, "", "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 9 Then
            Call Read_Type(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value)
            Call Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(9, DG1.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub DG1_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellClick
        ' If an overlay editor is still open when another cell is clicked, its value is written
        ' back to LastCol and LastRow before the selection moves.
        If bDoNotEdit Then Call PSetCellValue(1, LastCol, LastRow)
    End Sub

    Private Sub DG1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG1.KeyPress
        If DG1.CurrentCell Is Nothing Then Exit Sub
        ' Each typed character is passed to pEditGrid with the current cell, which is where
        ' overlay editing starts from the keyboard.
        Call pEditGrid(1, e.KeyChar, DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
    End Sub

    Private Sub DG1_CellFormatting(sender As Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting

        ' The colours are reassigned at grid level on every formatting call, giving alternating
        ' turquoise and white rows.
        DG1.DefaultCellStyle.BackColor = Color.PaleTurquoise
        DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub DG1_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles DG1.MouseDown
        On Error Resume Next
        ' The lookup needs a row whose code in column 2 is filled; otherwise neither the menu nor
        ' the lookup runs.
        If DG1.RowCount = 0 Then Exit Sub
        If DG1(2, DG1.CurrentRow.Index).Value = "" Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' The menu is shown before the query, and T_NumRec is reset to Nothing so that a code
            ' with no match cannot leave a previous row's number behind.
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_NumRec = Nothing
            ' Only SQL Server, Access and MySQL have branches here; any other DatabaseType skips
            ' the lookup, and T_NumRec stays Nothing.
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = @Code"
                ' Parameters are cleared before and after the query because GSQLCmd is shared, so
                ' no parameter is carried into another query.
                GSQLCmd.Parameters.Clear()
                GSQLCmd.Parameters.AddWithValue("@Code", CStr(DG1.Item(2, DG1.CurrentRow.Index).Value))
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                ' HasRows is false when no Stock_A row matches the code; T_NumRec then keeps the
                ' default value set above.
                If GDR.HasRows Then
                    T_NumRec = GDR.Item("Number")
                End If
                GDR.Close()
                GSQLCmd.Parameters.Clear()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                ' OleDb binds parameters by position to the ? placeholder, so the name given to
                ' AddWithValue plays no part in matching.
                AccessCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = ?"
                AccessCmd.Parameters.Clear()
                AccessCmd.Parameters.AddWithValue("@Code", CStr(DG1.Item(2, DG1.CurrentRow.Index).Value))
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows Then
                    T_NumRec = AccessDR.Item("Number")
                End If
                AccessDR.Close()
                AccessCmd.Parameters.Clear()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM Stock_A Where Code = @Code"
                MySQLCmd.Parameters.Clear()
                MySQLCmd.Parameters.AddWithValue("@Code", CStr(DG1.Item(2, DG1.CurrentRow.Index).Value))
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows Then
                    T_NumRec = MyDR.Item("Number")
                End If
                MyDR.Close()
                MySQLCmd.Parameters.Clear()
            End If
            ' The row's code and group are stored whether or not the lookup found a Number.
            tCode = DG1.Item(2, DG1.CurrentRow.Index).Value
            tGroup = DG1.Item(1, DG1.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub Text2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Grid number 2 directs PSetCellValue to DG2. Otherwise the Enter, Escape, Up and
                ' Down handling matches Text1_KeyDown.
                Call PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex) 'Just focus on not disabled columns
                If i = -1 Then
                    gStr = DG2.Item(0, DG2.CurrentRow.Index).Value
                    gStr1 = DG2.Item(1, DG2.CurrentRow.Index).Value
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                    If DG2.Item(0, DG2.CurrentRow.Index).Value = "" Then DG2.Item(0, DG2.CurrentRow.Index).Value = gStr
                    If DG2.Item(1, DG2.CurrentRow.Index).Value = "" And Users_Group <> "" Then DG2.Item(1, DG2.CurrentRow.Index).Value = gStr1
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Clearing bDoNotEdit keeps a later click on a grid cell from committing the
                ' abandoned edit.
                bDoNotEdit = False
                Text2.Visible = False
                DG2.Focus()
            Case Keys.Up
                Call PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                Call PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub
    Private Sub ACombo2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Drop-down editor for DG2, following the same commit and CCell-based advance as
                ' ACombo1_KeyDown.
                Call PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex) 'Just focus on not disabled columns
                If i = -1 Then
                    gStr = DG2.Item(0, DG2.CurrentRow.Index).Value
                    gStr1 = DG2.Item(1, DG2.CurrentRow.Index).Value
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                    If DG2.Item(0, DG2.CurrentRow.Index).Value = "" Then DG2.Item(0, DG2.CurrentRow.Index).Value = gStr
                    If DG2.Item(1, DG2.CurrentRow.Index).Value = "" And Users_Group <> "" Then DG2.Item(1, DG2.CurrentRow.Index).Value = gStr1
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                ' Escape hides the drop-down without writing back, leaving the DG2 cell unchanged.
                ACombo2.Visible = False
                DG2.Focus()
        End Select
    End Sub

End Class
