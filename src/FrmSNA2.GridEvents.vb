' Keyboard, mouse and key-filter handlers for the two entry grids of FrmSNA2: DG1 holds item lines
' and DG2 holds account lines. Each grid is edited through an overlay editor, Text1 or ACombo1 for
' DG1 and Text2 or ACombo2 for DG2, which pEditGrid opens and PSetCellValue commits back to the
' cell at LastCol and LastRow. F-keys and double-clicks open a lookup form or fill a combo list
' depending on the current column, and changes to lines are followed by SumNumbers to refresh the
' totals. A right-click looks up the record number of the row's code, leaves it in T_NumRec and
' tCode, and shows PopMnu. Several handlers use On Error Resume Next, so a failing step moves on
' to the next statement.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.Data.SqlClient.SqlDataReader
Imports System.Data.Sql
Imports Microsoft.SqlServer

Partial Public Class FrmSNA2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' DG1 shortcuts, ignored entirely while the grid has no rows; the F3 to Enter keys form one
    ''' ElseIf chain, so only the first matching branch runs.
    ''' </summary>
    Private Sub DG1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG1.KeyDown
        On Error Resume Next
        ' F2 is tested in its own If, before the chain, and matches none of the branches below;
        ' bF2Edit is True only for the length of that one pEditGrid call.
        If DG1.RowCount > 0 Then
            '//////
            If e.KeyCode = Keys.F2 Then bF2Edit = True : pEditGrid(1, Chr(e.KeyCode), DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex) : bF2Edit = False
            '//////
            If e.KeyCode = Keys.F3 And DG1.CurrentCell.RowIndex > 0 Then
                ' F3 copies the value from the cell directly above in the same column; the
                ' RowIndex > 0 test keeps the first row from reading row -1.
                DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index).Value = DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index - 1).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 0 Then
                ' F4 on column 0 fills ACombo1 with the stock list, shows it over the cell with
                ' Activation_Item(1, 1), then preselects the cell's current text in the list.
                Read_Stock(ACombo1)
                Activation_Item(1, 1)
                ACombo1.Text = DG1.Item(0, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 1 Then
                ' Column 1 works the same way with the group list.
                Read_Group(ACombo1)
                Activation_Item(1, 1)
                ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 2 Then
                ' Columns 2, 3 and 4 open the FrmBL1 lookup: column 2 passes the row's code,
                ' column 3 passes the text of column 3, column 4 passes neither, and each passes
                ' the group from column 1 as the third argument.
                Activation_FrmBL1(DG1.Item(2, DG1.CurrentRow.Index).Value, "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 3 Then
                Activation_FrmBL1("", DG1.Item(3, DG1.CurrentRow.Index).Value, DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 4 Then
                Activation_FrmBL1("", "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 9 Then
                ' The type list for column 9 is read for the code in column 2 of the same row, so
                ' what it offers depends on that code being filled first.
                Read_Type(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value)
                Activation_Item(1, 1)
                ACombo1.Text = DG1.Item(9, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.Item(2, DG1.CurrentRow.Index).Value <> "" And DG1.CurrentCell.ColumnIndex = 12 Then
                ' The price picker for column 12 opens only when column 2 holds a code. Its inputs
                ' travel through shared fields: gStr gets the code, gStr1 the column 9 type, tCode
                ' the account code in SCode, tSolM the numeric value of SolM and tMoney the
                ' currency text in SMoney.
                Dim hsh As New FrmPriceA
                gStr = DG1.Item(2, DG1.CurrentRow.Index).Value
                gStr1 = DG1.Item(9, DG1.CurrentRow.Index).Value
                tCode = SCode.Text
                tSolM = Val(SolM.Text)
                tMoney = SMoney.Text
                If hsh.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                    ' The chosen list entry is passed through CutS and converted with Val, so only
                    ' its leading number is kept; Sum_Qty then recomputes from the column and row
                    ' just edited.
                    DG1.Item(12, DG1.CurrentRow.Index).Value = Val(CutS(hsh.List1.Text))
                    Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index)
                End If
            ElseIf e.KeyCode = Keys.F5 Then
                ' F5 copies through Cmd_Copy and changes no totals.
                Cmd_Copy(DG1, SDate)
            ElseIf e.KeyCode = Keys.F6 Then
                ' Cut and paste rerun both SumNumbers passes only when the helper returns True, so
                ' a failed cut or paste leaves the totals untouched.
                If Cmd_Cut(DG1, SDate) Then
                    SumNumbers(1, False)
                    SumNumbers(2, False)
                End If
            ElseIf e.KeyCode = Keys.F7 Then
                If Cmd_Past(DG1, False) Then
                    SumNumbers(1, False)
                    SumNumbers(2, False)
                End If
            ElseIf e.KeyCode = Keys.F8 Then
                ' F8 removes the current row at once, with no confirmation, then reruns both
                ' totals as cut and paste do.
                DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
                SumNumbers(1, False)
                SumNumbers(2, False)
            ElseIf e.KeyCode = Keys.Enter Then
                ' SuppressKeyPress stops both the grid's own Enter move and the KeyPress event, so
                ' only CCell decides the next cell and pEditGrid does not see the Enter.
                e.SuppressKeyPress = True
                ' CCell is given the current column and returns the column to move to; -1 means
                ' there is none left in this row, and CCell(DG1, -1) is then used to get the
                ' column to start the next row at.
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    ' Stock and group of the row being left are saved so the next row can inherit
                    ' them: a row with stock S1 and group G2 followed by an empty row gives that
                    ' row S1 and G2. The group is carried only when Users_Group is not empty.
                    gStr = DG1.Item(0, DG1.CurrentRow.Index).Value
                    gStr1 = DG1.Item(1, DG1.CurrentRow.Index).Value
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = gStr
                    If DG1.Item(1, DG1.CurrentRow.Index).Value = "" And Users_Group <> "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = gStr1
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
                ' DoEvents lets the grid process the move to the new current cell before the
                ' handler returns.
                System.Windows.Forms.Application.DoEvents()
            End If
            '//////
        End If
    End Sub

    Private Sub DG1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellDoubleClick
        ' Double-click gives the same column-to-lookup mapping as F4 in DG1_KeyDown, but without
        ' the row-count check; it returns early when there is no current cell.
        If DG1.CurrentCell Is Nothing Then Exit Sub
        If DG1.CurrentCell.ColumnIndex = 0 Then
            Read_Stock(ACombo1)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(0, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 1 Then
            Read_Group(ACombo1)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmBL1(DG1.Item(2, DG1.CurrentRow.Index).Value, "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmBL1("", DG1.Item(3, DG1.CurrentRow.Index).Value, DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmBL1("", "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 9 Then
            Read_Type(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(9, DG1.CurrentRow.Index).Value
        ElseIf DG1.Item(2, DG1.CurrentRow.Index).Value <> "" And DG1.CurrentCell.ColumnIndex = 12 Then
            ' Same shared-field handoff to FrmPriceA as the F4 case, and the same update of column
            ' 12 and Sum_Qty on OK.
            Dim hsh As New FrmPriceA
            gStr = DG1.Item(2, DG1.CurrentRow.Index).Value
            gStr1 = DG1.Item(9, DG1.CurrentRow.Index).Value
            tCode = SCode.Text
            tSolM = Val(SolM.Text)
            tMoney = SMoney.Text
            If hsh.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                DG1.Item(12, DG1.CurrentRow.Index).Value = Val(CutS(hsh.List1.Text))
                Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index)
            End If
        End If
    End Sub
    ''' <summary>
    ''' While an overlay editor is open (bDoNotEdit), clicking any cell first writes the editor's
    ''' value to the cell recorded in LastCol and LastRow, so a pending edit is kept when the user
    ''' clicks away.
    ''' </summary>
    Private Sub DG1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellClick
        If bDoNotEdit Then
            PSetCellValue(1, LastCol, LastRow)
        End If
    End Sub
    ''' <summary>
    ''' Every typed character is handed to pEditGrid with grid number 1 and the current cell; the F2
    ''' path makes the same call with Chr of the key code.
    ''' </summary>
    Private Sub DG1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG1.KeyPress
        If DG1.CurrentCell Is Nothing Then Exit Sub
        pEditGrid(1, e.KeyChar, DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
    End Sub
    ''' <summary>
    ''' The colours are reapplied to the grid's default styles on every formatting call, giving rows
    ''' that alternate cyan and white.
    ''' </summary>
    Private Sub DG1_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting
        DG1.DefaultCellStyle.BackColor = Color.Cyan
        DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Right-click on an item row shows the item menu and looks up that item's record number in
    ''' Stock_A for the menu actions.
    ''' </summary>
    Private Sub DG1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG1.MouseDown
        On Error Resume Next
        If DG1.RowCount = 0 Then Exit Sub
        Dim ht As System.Windows.Forms.DataGridView.HitTestInfo = DG1.HitTest(e.X, e.Y)
        ' A right-click first makes the cell under the pointer current, because everything below
        ' reads the current row; clicks outside any cell give negative hit-test indices and leave
        ' the current cell as it was.
        If e.Button = System.Windows.Forms.MouseButtons.Right And ht.RowIndex >= 0 And ht.ColumnIndex >= 0 Then DG1.CurrentCell = DG1.Item(ht.ColumnIndex, ht.RowIndex)
        ' Rows with an empty code in column 2 get no menu and no lookup; this test also runs for
        ' left clicks, against whichever row is current.
        If DG1.Item(2, DG1.CurrentRow.Index).Value = "" Then Exit Sub
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            '/////// Menu move Account
            ToolStripMenuItem2.Visible = True
            ' The menu is set up for item rows: ToolStripMenuItem2 and the item edit and move
            ' entries Edit_E and Move_E are shown, the account and customer entries are hidden.
            ToolStripMenuItem1.Visible = False
            ToolStripSeparator12.Visible = False
            ToolStripMenuItem3.Visible = False
            ToolStripMenuItem4.Visible = False
            Edit_E.Visible = True
            Move_E.Visible = True
            EditAC.Visible = False
            MoveAC.Visible = False
            EditCustomer.Visible = False
            MoveCustomer.Visible = False
            ' PopMnu.Show does not wait for a choice, so the lookup below runs and fills T_NumRec
            ' while the menu is open.
            PopMnu.Show(Control.MousePosition.X, Control.MousePosition.Y)
            '/////// Search Inventory ID
            T_NumRec = 0
            ' The lookup is the same for each database type and differs only in the command and
            ' reader objects; the MySQL text drops the square brackets, which MySQL does not
            ' accept around names.
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = @Code"
                GSQLCmd.Parameters.Clear()
                ' The code is passed as a parameter after CStr, so it is matched as text.
                GSQLCmd.Parameters.AddWithValue("@Code", CStr(DG1.Item(2, DG1.CurrentRow.Index).Value))
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                ' If no code matches, T_NumRec stays 0 rather than keeping the record number
                ' from an earlier lookup. Only the first matching row is read.
                If GDR.HasRows Then
                    T_NumRec = GDR.Item("Number")
                End If
                GDR.Close()
                GSQLCmd.Parameters.Clear()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = @Code"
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
            ' tCode and tGroup keep the clicked row's code and group next to T_NumRec.
            tCode = DG1.Item(2, DG1.CurrentRow.Index).Value
            tGroup = DG1.Item(1, DG1.CurrentRow.Index).Value
        End If
    End Sub
    ''' <summary>
    ''' Overlay text editor for DG2: Enter commits through PSetCellValue(2, ...) and moves to the
    ''' next column CCell gives, wrapping to the first column of the next row; unlike the DG1
    ''' editors, nothing is carried into the new row.
    ''' </summary>
    Private Sub Text2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If
            ' Escape hides the editor without calling PSetCellValue, so the typed text is dropped,
            ' and clearing bDoNotEdit stops a later cell click from committing it.
            Case Keys.Escape
                bDoNotEdit = False
                Text2.Visible = False
                DG2.Focus()
            ' Up and Down commit first, then return focus to the grid and replay the arrow with
            ' SendKeys, so the grid itself moves the selection.
            Case Keys.Up
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub
    ''' <summary>
    ''' ACombo2 is the list editor for DG2 (filled by Read_SMoney for column 6). It handles Enter
    ''' and Escape like Text2 but has no Up or Down case, so those keys stay with the combo's own
    ''' list.
    ''' </summary>
    Private Sub ACombo2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(2, LastCol, LastRow)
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
    ''' DG2 shortcuts: F2, F3 and Enter behave as in DG1; F4 opens FrmAL1 with the code or the
    ''' column 3 text, or the currency list for column 6; there are no copy, cut or paste keys.
    ''' </summary>
    Private Sub DG2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG2.KeyDown
        On Error Resume Next
        If DG2.RowCount > 0 Then
            '//////
            If e.KeyCode = Keys.F2 Then bF2Edit = True : pEditGrid(2, Chr(e.KeyCode), DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex) : bF2Edit = False
            '//////
            If e.KeyCode = Keys.F3 And DG2.CurrentCell.RowIndex > 0 Then
                DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index).Value = DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index - 1).Value
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 2 Then
                Activation_FrmAL1(DG2.Item(2, DG2.CurrentRow.Index).Value, "", 0)
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 3 Then
                Activation_FrmAL1("", DG2.Item(3, DG2.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 6 Then
                Read_SMoney(ACombo2)
                Activation_Item(2, 1)
                ACombo2.Text = DG2.Item(6, DG2.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F8 Then
                ' Only SumNumbers(2, False) runs after deleting an account line, whereas DG1
                ' deletions rerun both passes.
                DG2.Rows.RemoveAt(DG2.CurrentRow.Index)
                SumNumbers(2, False)
            ElseIf e.KeyCode = Keys.Enter Then
                e.SuppressKeyPress = True
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If
                System.Windows.Forms.Application.DoEvents()
            End If
            '//////
        End If
    End Sub
    ''' <summary>
    ''' Double-click mirrors the DG2 F4 mapping for columns 2, 3 and 6.
    ''' </summary>
    Private Sub DG2_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellDoubleClick
        If DG2.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmAL1(DG2.Item(2, DG2.CurrentRow.Index).Value, "", 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmAL1("", DG2.Item(3, DG2.CurrentRow.Index).Value, 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 6 Then
            Read_SMoney(ACombo2)
            Activation_Item(2, 1)
            ACombo2.Text = DG2.Item(6, DG2.CurrentRow.Index).Value
        End If

    End Sub
    ''' <summary>
    ''' Commits a pending overlay edit to LastCol and LastRow of grid 2 before the click moves on,
    ''' as in DG1_CellClick.
    ''' </summary>
    Private Sub DG2_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellClick
        If bDoNotEdit Then
            PSetCellValue(2, LastCol, LastRow)
        End If
    End Sub
    ''' <summary>
    ''' Typed characters go to pEditGrid with grid number 2.
    ''' </summary>
    Private Sub DG2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG2.KeyPress
        pEditGrid(2, e.KeyChar, DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
    End Sub
    ''' <summary>
    ''' DG2 rows alternate yellow and white, reapplied on every formatting call.
    ''' </summary>
    Private Sub DG2_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG2.CellFormatting
        DG2.DefaultCellStyle.BackColor = Color.Yellow
        DG2.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Unlike DG1, there is no hit-test here, so the menu and lookup always act on the row that is
    ''' already current, not on the row under the pointer.
    ''' </summary>
    Private Sub DG2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG2.MouseDown
        On Error Resume Next
        If DG2.RowCount = 0 Then Exit Sub
        If DG2.Item(2, DG2.CurrentRow.Index).Value = "" Then Exit Sub
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            '/////// Menu move Account
            ToolStripMenuItem2.Visible = False
            ' Account entries EditAC and MoveAC and ToolStripSeparator12 are shown; item and
            ' customer entries are hidden.
            ToolStripMenuItem1.Visible = False
            ToolStripSeparator12.Visible = True
            ToolStripMenuItem3.Visible = False
            ToolStripMenuItem4.Visible = False
            EditAC.Visible = True
            MoveAC.Visible = True
            Edit_E.Visible = False
            Move_E.Visible = False
            EditCustomer.Visible = False
            MoveCustomer.Visible = False
            PopMnu.Show(Control.MousePosition.X, Control.MousePosition.Y)
            '/////// Search Account ID
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' The code in column 2 is looked up in ACC_A, the account table, instead of
                ' Stock_A; T_NumRec gets the first match's Number.
                GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = @Code"
                GSQLCmd.Parameters.Clear()
                GSQLCmd.Parameters.AddWithValue("@Code", CStr(DG2.Item(2, DG2.CurrentRow.Index).Value))
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                If GDR.HasRows Then
                    T_NumRec = GDR.Item("Number")
                End If
                GDR.Close()
                GSQLCmd.Parameters.Clear()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = @Code"
                AccessCmd.Parameters.Clear()
                AccessCmd.Parameters.AddWithValue("@Code", CStr(DG2.Item(2, DG2.CurrentRow.Index).Value))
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
                MySQLCmd.Parameters.AddWithValue("@Code", CStr(DG2.Item(2, DG2.CurrentRow.Index).Value))
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows Then
                    T_NumRec = MyDR.Item("Number")
                End If
                MyDR.Close()
                MySQLCmd.Parameters.Clear()
            End If
            ' Only tCode is set here; tGroup keeps whatever value it had.
            tCode = DG2.Item(2, DG2.CurrentRow.Index).Value
        End If
    End Sub
    ''' <summary>
    ''' An apostrophe typed into any of these free-text fields is swallowed; the queries built from
    ''' such fields also double apostrophes, which covers text that arrives by other means.
    ''' </summary>
    Private Sub SName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress, ACombo1.KeyPress, NumInv.KeyPress, SName.KeyPress, Note.KeyPress, Text2.KeyPress, RMoney.KeyPress, CCode.KeyPress, Customer.KeyPress, SalesMan.KeyPress
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Code fields accept only backspace (8), the minus sign (45) and the digits 0 to 9 (48 to 57);
    ''' the decimal point is rejected, so typing 12.5 gives 125.
    ''' </summary>
    Private Sub NumB_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SCode.KeyPress, PayTime.KeyPress
        If (Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57)) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Amount fields accept the same characters plus the decimal point (46), so a value such as
    ''' 12.5 can be typed.
    ''' </summary>
    Private Sub SolM_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SolM.KeyPress, Discount.KeyPress, SolH.KeyPress, SolOther.KeyPress, PCash.KeyPress, PCredit.KeyPress
        If (Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57)) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Right-click on Label11 shows the account menu for the account chosen in SCode; NumCode is 0
    ''' when no account matches, and then nothing happens.
    ''' </summary>
    Private Sub Label11_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label11.MouseDown
        If NumCode = 0 Then Exit Sub
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            '/////// Menu move Account
            EditAC.Visible = True
            MoveAC.Visible = True
            Edit_E.Visible = False
            Move_E.Visible = False
            EditCustomer.Visible = False
            MoveCustomer.Visible = False
            ToolStripMenuItem1.Visible = False
            ToolStripSeparator12.Visible = True
            ToolStripMenuItem2.Visible = False
            ToolStripMenuItem3.Visible = False
            ToolStripMenuItem4.Visible = False
            PopMnu.Show(Control.MousePosition.X, Control.MousePosition.Y)
            ' The record number comes straight from NumCode, set by the SCode and SName lookups,
            ' so no query is needed here.
            T_NumRec = NumCode
            tCode = SCode.Text
        End If

    End Sub
End Class
