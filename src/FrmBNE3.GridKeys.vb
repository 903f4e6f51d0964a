' Handles keyboard and mouse input for two editable grids on the form, DG1 and DG2, and for the
' floating editors (ACombo1, ACombo2, Text2) that sit over their cells. Typed keys, F-keys and
' double-clicks either open an editor through pEditGrid or Activation_Item, or open other forms
' for the current cell. Return in an editor commits through PSetCellValue at the shared LastCol
' and LastRow, then moves the cursor along the column order that CCell yields. Copy, cut, paste
' and row deletion are followed by SumNumbers to refresh totals. Right-clicks look up the row's
' code on whichever database is configured, store the result in T_NumRec and tCode, and show
' PopMnu, whose items open further forms.
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
Imports System.Data.SQLite

Partial Public Class FrmBNE3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Return writes the combo's text into DG1 at LastCol and LastRow, refocuses the grid and
    ''' advances the cursor exactly as Enter does in DG1_KeyDown. Escape clears bDoNotEdit and hides
    ''' the combo without calling PSetCellValue, so the cell keeps its old value.
    ''' </summary>
    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        ' Errors are skipped, not raised. If the row below does not exist, CurrentCell stays put
        ' and the following statements still run against the unchanged current row.
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Return
                Call PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                ' When CCell returns -1 for the current column, the cursor wraps to the next row
                ' at the column CCell returns for -1. Any other result is a column on the same
                ' row.
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    ' Columns 0 and 1 of the row being left are held in gStr and gStr1, so they
                    ' can be carried down to the new row.
                    gStr = DG1.Item(0, DG1.CurrentRow.Index).Value
                    gStr1 = DG1.Item(1, DG1.CurrentRow.Index).Value
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    ' Carry-down fills only blanks; a row that already has values keeps them. In
                    ' VB a Nothing cell compares equal to "", so a freshly added empty row is
                    ' filled too. Column 1 is carried only when Users_Group is not empty.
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

    ''' <summary>
    ''' Does nothing on an empty grid. F2 opens the cell editor, F3 copies the cell above, F4 opens
    ''' a picker chosen by column, F5, F6 and F7 run the BN3 copy, cut and paste commands, F8
    ''' deletes the current row, and Enter moves to the next cell.
    ''' </summary>
    Private Sub DG1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG1.KeyDown
        On Error Resume Next
        If DG1.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                ' Chr(e.KeyCode) hands the F2 key code to pEditGrid as a character, the same
                ' parameter that DG1_KeyPress fills with the typed character.
                Call pEditGrid(1, Chr(e.KeyCode), DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG1.CurrentCell.RowIndex > 0 Then
                DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index).Value = DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index - 1).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 0 Then
                ' For columns 0 and 1, ACombo1 is filled with a list, shown through
                ' Activation_Item, and then seeded with the cell's current text. Columns 2 to 4
                ' call Activation_FrmBL1 instead, always passing column 1 of the row as the third
                ' argument.
                Call Read_Stock(ACombo1)
                Call Activation_Item(1, 1)
                ACombo1.Text = DG1.Item(0, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 1 Then
                Call Read_Group(ACombo1)
                Call Activation_Item(1, 1)
                ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 2 Then
                Call Activation_FrmBL1(DG1.Item(2, DG1.CurrentRow.Index).Value, "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 3 Then
                Call Activation_FrmBL1("", DG1.Item(3, DG1.CurrentRow.Index).Value, DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 4 Then
                Call Activation_FrmBL1("", "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 9 Then
                ' The list for column 9 depends on the same row's column 2 value, which is passed
                ' to Read_Type.
                Call Read_Type(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value)
                Call Activation_Item(1, 1)
                ACombo1.Text = DG1.Item(9, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F5 Then
                Call Cmd_Copy_BN3(DG1, SDate)
            ElseIf e.KeyCode = Keys.F6 Then
                ' Both totals, SumNumbers 1 and 2, are recomputed only when the cut or paste
                ' command reports success.
                Dim ok As Boolean = Cmd_Cut_BN3(DG1, SDate)
                If ok = True Then Call SumNumbers(1, False) : Call SumNumbers(2, False)
            ElseIf e.KeyCode = Keys.F7 Then
                Dim ok As Boolean = Cmd_Past_BN3(DG1, False)
                If ok = True Then Call SumNumbers(1, False) : Call SumNumbers(2, False)
            ElseIf e.KeyCode = Keys.F8 Then
                ' After a row is removed, both totals are recomputed unconditionally.
                DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
                Call SumNumbers(1, False)
                Call SumNumbers(2, False)
            ElseIf e.KeyCode = Keys.Enter Then
                ' SuppressKeyPress stops the grid's own Enter handling and keeps KeyPress from
                ' firing, so pEditGrid does not see the Enter. Navigation is left to the CCell
                ' logic below.
                e.SuppressKeyPress = True
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    gStr = DG1.Item(0, DG1.CurrentRow.Index).Value
                    gStr1 = DG1.Item(1, DG1.CurrentRow.Index).Value
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = gStr
                    If DG1.Item(1, DG1.CurrentRow.Index).Value = "" And Users_Group <> "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = gStr1
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
                ' Lets queued messages, such as the focus and selection updates from setting
                ' CurrentCell, be processed before the handler returns.
                Application.DoEvents()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the same pickers as F4 in DG1_KeyDown, chosen by the current cell's column rather than
    ''' by the event's indices.
    ''' </summary>
    Private Sub DG1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellDoubleClick
        If DG1.CurrentCell.ColumnIndex = 0 Then
            Call Read_Stock(ACombo1)
            Call Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(0, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 1 Then
            Call Read_Group(ACombo1)
            Call Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 2 Then
            Call Activation_FrmBL1(DG1.Item(2, DG1.CurrentRow.Index).Value, "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 3 Then
            Call Activation_FrmBL1("", DG1.Item(3, DG1.CurrentRow.Index).Value, DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 4 Then
            Call Activation_FrmBL1("", "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 9 Then
            Call Read_Type(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value)
            Call Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(9, DG1.CurrentRow.Index).Value
        End If
    End Sub

    ''' <summary>
    ''' While bDoNotEdit is True, a click first commits the pending editor value to LastCol and
    ''' LastRow, which is the edited cell and not the clicked one.
    ''' </summary>
    Private Sub DG1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellClick
        If bDoNotEdit = True Then Call PSetCellValue(1, LastCol, LastRow)
    End Sub

    ''' <summary>
    ''' Every typed character on DG1 goes to pEditGrid with grid number 1 and the current cell
    ''' position.
    ''' </summary>
    Private Sub DG1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG1.KeyPress
        Call pEditGrid(1, e.KeyChar, DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
    End Sub

    ''' <summary>
    ''' Runs for each formatted cell and reapplies the grid-wide colours each time: rows 0, 2, 4 and
    ''' so on are light blue, and alternating rows are white.
    ''' </summary>
    Private Sub DG1_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting
        DG1.DefaultCellStyle.BackColor = Color.LightBlue
        DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Returns early on an empty grid or when column 2 of the current row is blank, so there is no
    ''' code to look up.
    ''' </summary>
    Private Sub DG1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG1.MouseDown
        On Error Resume Next
        If DG1.RowCount = 0 Then Exit Sub
        If DG1.Item(2, DG1.CurrentRow.Index).Value = "" Then Exit Sub

        ' Shows the stock-side menu items (ToolStripMenuItem2, Edit_E, Move_E) and hides the
        ' account-side ones before PopMnu opens at the pointer.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ToolStripMenuItem2.Visible = True
            ToolStripMenuItem1.Visible = False
            ToolStripSeparator12.Visible = False
            Edit_E.Visible = True
            Move_E.Visible = True
            EditAC.Visible = False
            MoveAC.Visible = False
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_NumRec = 0
            ' The same lookup is written once per database type. SQL Server and MySQL bind the
            ' named @Code parameter, while OleDb for Access binds ? placeholders by position, so
            ' the name added there is only a label. Clearing parameters before and after leaves
            ' the shared command empty for its next user. Any other DatabaseType skips the lookup.
            If DatabaseType = DatabaseTypes.SQLServer Then ' SQL 
                GSQLCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = @Code"
                GSQLCmd.Parameters.Clear()
                GSQLCmd.Parameters.AddWithValue("@Code", CStr(DG1.Item(2, DG1.CurrentRow.Index).Value))
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                ' Only the first matching row is read. When the code has no match, T_NumRec stays
                ' 0.
                If GDR.HasRows Then T_NumRec = GDR.Item("Number")
                GDR.Close()
                GSQLCmd.Parameters.Clear()
            ElseIf DatabaseType = DatabaseTypes.Access Then '   Ms Access 
                AccessCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = ?"
                AccessCmd.Parameters.Clear()
                AccessCmd.Parameters.AddWithValue("@Code", CStr(DG1.Item(2, DG1.CurrentRow.Index).Value))
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows Then T_NumRec = AccessDR.Item("Number")
                AccessDR.Close()
                AccessCmd.Parameters.Clear()
            ElseIf DatabaseType = DatabaseTypes.MySql Then ' MySQL 
                MySQLCmd.CommandText = "SELECT * FROM Stock_A Where Code = @Code"
                MySQLCmd.Parameters.Clear()
                MySQLCmd.Parameters.AddWithValue("@Code", CStr(DG1.Item(2, DG1.CurrentRow.Index).Value))
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows Then T_NumRec = MyDR.Item("Number")
                MyDR.Close()
                MySQLCmd.Parameters.Clear()
            End If
            ' tCode and tGroup take the row's columns 2 and 1 even when the lookup found no match.
            tCode = DG1.Item(2, DG1.CurrentRow.Index).Value
            tGroup = DG1.Item(1, DG1.CurrentRow.Index).Value

        End If
    End Sub

    ''' <summary>
    ''' Return commits to DG2 and advances like Enter in DG2_KeyDown, with no carry-down of earlier
    ''' columns. Up and Down also commit, then send the arrow key. SendKeys goes to the focused
    ''' control, so DG2.Focus must come first for the grid to move one row.
    ''' </summary>
    Private Sub Text2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Return
                Call PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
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

    ''' <summary>
    ''' Same as ACombo1_KeyDown but targets DG2 and carries no values down to the new row.
    ''' </summary>
    Private Sub ACombo2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Return
                Call PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                ACombo2.Visible = False
                DG2.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' F4 on column 2 or 3 passes that cell's value as the first or second argument of
    ''' Activation_FrmAL1. F4 on column 6 fills ACombo2 through Read_SMoney. This grid has no copy,
    ''' cut or paste keys, and F8 recomputes only SumNumbers(2).
    ''' </summary>
    Private Sub DG2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG2.KeyDown
        On Error Resume Next
        If DG2.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                Call pEditGrid(2, Chr(e.KeyCode), DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG2.CurrentCell.RowIndex > 0 Then
                DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index).Value = DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index - 1).Value
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 2 Then
                Call Activation_FrmAL1(DG2.Item(2, DG2.CurrentRow.Index).Value, "", 0)
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 3 Then
                Call Activation_FrmAL1("", DG2.Item(3, DG2.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 6 Then
                Call Read_SMoney(ACombo2)
                Call Activation_Item(2, 1)
                ACombo2.Text = DG2.Item(6, DG2.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F8 Then
                DG2.Rows.RemoveAt(DG2.CurrentRow.Index)
                Call SumNumbers(2, False)
            ElseIf e.KeyCode = Keys.Enter Then
                e.SuppressKeyPress = True
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If
                Application.DoEvents()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the F4 branches of DG2_KeyDown, chosen by the current cell's column.
    ''' </summary>
    Private Sub DG2_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellDoubleClick
        If DG2.CurrentCell.ColumnIndex = 2 Then
            Call Activation_FrmAL1(DG2.Item(2, DG2.CurrentRow.Index).Value, "", 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 3 Then
            Call Activation_FrmAL1("", DG2.Item(3, DG2.CurrentRow.Index).Value, 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 6 Then
            Call Read_SMoney(ACombo2)
            Call Activation_Item(2, 1)
            ACombo2.Text = DG2.Item(6, DG2.CurrentRow.Index).Value
        End If

    End Sub

    ''' <summary>
    ''' Commits a pending editor value to LastCol and LastRow in grid 2 before the click takes
    ''' effect.
    ''' </summary>
    Private Sub DG2_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellClick
        If bDoNotEdit = True Then Call PSetCellValue(2, LastCol, LastRow)
    End Sub

    ''' <summary>
    ''' Routes every typed character on DG2 to pEditGrid with grid number 2.
    ''' </summary>
    Private Sub DG2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG2.KeyPress
        Call pEditGrid(2, e.KeyChar, DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
    End Sub

    ''' <summary>
    ''' Same per-cell colour reset as DG1, with yellow in place of light blue.
    ''' </summary>
    Private Sub DG2_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG2.CellFormatting
        DG2.DefaultCellStyle.BackColor = Color.Yellow
        DG2.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Shows the account-side menu items (EditAC, MoveAC, separator) and looks the code up in
    ''' ACC_A. Unlike DG1_MouseDown, T_NumRec is not reset to 0 first, so a code with no match keeps
    ''' the previous value.
    ''' </summary>
    Private Sub DG2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG2.MouseDown
        On Error Resume Next
        If DG2.RowCount = 0 Then Exit Sub
        If DG2.Item(2, DG2.CurrentRow.Index).Value = "" Then Exit Sub

        If e.Button = Windows.Forms.MouseButtons.Right Then
            ToolStripMenuItem2.Visible = False
            ToolStripMenuItem1.Visible = False
            ToolStripSeparator12.Visible = True
            EditAC.Visible = True
            MoveAC.Visible = True
            Edit_E.Visible = False
            Move_E.Visible = False
            PopMnu.Show(MousePosition.X, MousePosition.Y)

            If DatabaseType = DatabaseTypes.SQLServer Then ' SQL 
                GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = @Code"
                GSQLCmd.Parameters.Clear()
                GSQLCmd.Parameters.AddWithValue("@Code", CStr(DG2.Item(2, DG2.CurrentRow.Index).Value))
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                If GDR.HasRows Then T_NumRec = GDR.Item("Number")
                GDR.Close()
                GSQLCmd.Parameters.Clear()
            ElseIf DatabaseType = DatabaseTypes.Access Then '   Ms Access 
                AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = ?"
                AccessCmd.Parameters.Clear()
                AccessCmd.Parameters.AddWithValue("@Code", CStr(DG2.Item(2, DG2.CurrentRow.Index).Value))
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows Then T_NumRec = AccessDR.Item("Number")
                AccessDR.Close()
                AccessCmd.Parameters.Clear()
            ElseIf DatabaseType = DatabaseTypes.MySql Then ' MySQL 
                MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Code = @Code"
                MySQLCmd.Parameters.Clear()
                MySQLCmd.Parameters.AddWithValue("@Code", CStr(DG2.Item(2, DG2.CurrentRow.Index).Value))
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows Then T_NumRec = MyDR.Item("Number")
                MyDR.Close()
                MySQLCmd.Parameters.Clear()
            End If

            ' Only tCode is set here; tGroup keeps whatever DG1_MouseDown last stored.
            tCode = DG2.Item(2, DG2.CurrentRow.Index).Value
        End If
    End Sub

    ''' <summary>
    ''' Discards typed apostrophes in every listed control and lets all other characters through.
    ''' </summary>
    Private Sub SName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress, ACombo1.KeyPress, TSale.KeyPress, SName.KeyPress, Note.KeyPress, Text2.KeyPress, RMoney.KeyPress
        If e.KeyChar = "'" Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Accepts only Backspace (8), minus (45) and the digits 0 to 9 (48 to 57). The position of the
    ''' minus is not checked, so "12-3" can be typed.
    ''' </summary>
    Private Sub NumB_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NumInv.KeyPress, SCode.KeyPress
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same filter with the period (46) added for decimals. The count of periods is not checked, so
    ''' "1.2" and "1.2.3" both pass the filter.
    ''' </summary>
    Private Sub SolM_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SolM.KeyPress
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' Right-click on either label offers the account-side menu for the form's own code: T_NumRec
    ''' takes NumCode and tCode takes SCode's text. Nothing happens while NumCode is 0.
    ''' </summary>
    Private Sub Label11_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label11.MouseDown, Label5.MouseDown
        If NumCode = 0 Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Visible = True
            MoveAC.Visible = True
            Edit_E.Visible = False
            Move_E.Visible = False
            ToolStripMenuItem1.Visible = False
            ToolStripSeparator12.Visible = True
            ToolStripMenuItem2.Visible = False
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_NumRec = NumCode
            tCode = SCode.Text

        End If
    End Sub

    ''' <summary>
    ''' Prepares slot 0 of the shared Is_Save, New_Edit and GSearch arrays before FrmANE1 opens,
    ''' with New_Edit(0) taken from Users_CheckL item 2. Users_Check item 10 chooses modeless Show
    ''' over modal ShowDialog; this form is the owner either way.
    ''' </summary>
    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        Dim FRM As New FrmANE1
        tCodeR = ""
        Is_Save(0) = False
        New_Edit(0) = Users_CheckL.Item(2)
        GSearch(0) = ""
        If Users_Check.Item(10) = True Then FRM.Show(Me) Else FRM.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Opens FrmAAE2 with no shared state prepared here, modeless or modal per Users_Check item 10.
    ''' </summary>
    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim FRM As New FrmAAE2
        If Users_Check.Item(10) = True Then FRM.Show(Me) Else FRM.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Uses slot 3 of Is_Save and New_Edit but slot 1 of GSearch. New_Edit(3) comes from
    ''' Users_CheckL item 12.
    ''' </summary>
    Private Sub Edit_E_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Edit_E.Click
        On Error Resume Next
        Dim FRME As New FrmBNE1
        Is_Save(3) = False
        GSearch(1) = "" ' Empty Search
        New_Edit(3) = Users_CheckL.Item(12)
        If Users_Check.Item(10) = True Then FRME.Show(Me) Else FRME.ShowDialog(Me)

    End Sub

    ''' <summary>
    ''' Clears tMensure and tColor before FrmBAE44 opens, modeless or modal per Users_Check item 10.
    ''' </summary>
    Private Sub Move_E_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Move_E.Click
        Dim FRM As New FrmBAE44
        tMensure = ""
        tColor = ""
        If Users_Check.Item(10) = True Then FRM.Show(Me) Else FRM.ShowDialog(Me)


    End Sub


    ''' <summary>
    ''' Does nothing while NumRec is 0. Otherwise it passes NumRec through tNumInv and SDate's value
    ''' through F_Date, sets CardG_SP, and opens FrmSEE3 modally regardless of Users_Check.
    ''' </summary>
    Private Sub Label40_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label40.Click
        If NumRec = 0 Then Exit Sub
        Dim FRM As New FrmSEE3
        tNumInv = NumRec
        F_Date = SDate.Value
        CardG_SP = True
        FRM.ShowDialog(Me)
    End Sub


End Class
