' Handles keyboard and mouse input for the form's two grids, DG1 and DG2, and for the in-place
' editors and text fields that feed them. Typed characters and F2 go to pEditGrid, tagged with
' grid number 1 or 2. F4 or a double-click opens a picker for the current column, and F5 to F8
' copy, cut, paste or delete rows, followed by SumNumbers. Enter moves to the column CCell
' chooses, wrapping to the next row when it returns -1. Edits are committed by PSetCellValue to
' the cell held in LastCol and LastRow, and the shared fields bDoNotEdit, gStr, gStr1, tCode and
' T_NumRec carry state between these handlers and the forms and menus they open.
Imports MySql.Data.MySqlClient

Partial Public Class FrmSNA1
    Inherits System.Windows.Forms.Form

    Private Sub DG1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG1.KeyDown
        Dim FrmPriceV As FrmPriceA
        ' With On Error Resume Next, a failing line is skipped and the handler goes on with the
        ' next line instead of raising an error.
        On Error Resume Next
        If DG1.RowCount <= 0 Then Exit Sub
        If e.KeyCode = Keys.F2 Then
            ' bF2Edit is True only while this pEditGrid call runs, so pEditGrid can tell an F2
            ' request from a typed key.
            bF2Edit = True
            Call pEditGrid(1, Chr(e.KeyCode), DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
            bF2Edit = False
        ElseIf e.KeyCode = Keys.F3 And DG1.CurrentCell.RowIndex > 0 Then
            DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index).Value = DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index - 1).Value
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 0 Then
            ' Columns 0, 1 and 9 fill ACombo1 with a list, show it through Activation_Item(1, 1),
            ' then preselect the cell's current text. Column 9 passes the row's code in column 2
            ' to Read_Type.
            Read_Stock(ACombo1)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(0, DG1.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 1 Then
            Read_Group(ACombo1)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 2 Then
            ' Columns 2, 3 and 4 open Activation_FrmBL1 with the column 2 value, the column 3
            ' value, or neither. The group in column 1 is passed in every case.
            Activation_FrmBL1(DG1.Item(2, DG1.CurrentRow.Index).Value, "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmBL1("", DG1.Item(3, DG1.CurrentRow.Index).Value, DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmBL1("", "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 9 Then
            Read_Type(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(9, DG1.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG1.Item(2, DG1.CurrentRow.Index).Value <> "" And DG1.CurrentCell.ColumnIndex = 12 Then
            FrmPriceV = New FrmPriceA()
            ' FrmPriceA gets its inputs through these shared variables, so they must be set before
            ' ShowDialog.
            gStr = DG1.Item(2, DG1.CurrentRow.Index).Value
            gStr1 = DG1.Item(9, DG1.CurrentRow.Index).Value
            tCode = SCode.Text
            tSolM = Val(SolM.Text)
            tMoney = SMoney.Text
            If FrmPriceV.ShowDialog(Me) = DialogResult.OK Then
                ' The chosen list text goes through CutS and then Val, so a numeric prefix such as
                ' "12.5" stores 12.5 and non-numeric text stores 0. Sum_Qty then recalculates for
                ' this column and row.
                DG1.Item(12, DG1.CurrentRow.Index).Value = Val(CutS(FrmPriceV.List1.Text))
                Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index)
            End If
        ElseIf e.KeyCode = Keys.F5 Then
            Call Cmd_Copy(DG1, SDate)
        ElseIf e.KeyCode = Keys.F6 Then
            ' Cut and paste re-sum grids 1 and 2 only when Cmd_Cut or Cmd_Past returns True.
            If Cmd_Cut(DG1, SDate) = True Then
                SumNumbers(1, False)
                SumNumbers(2, False)
            End If
        ElseIf e.KeyCode = Keys.F7 Then
            If Cmd_Past(DG1, False) = True Then
                SumNumbers(1, False)
                SumNumbers(2, False)
            End If
        ElseIf e.KeyCode = Keys.F8 Then
            ' Deleting a DG1 row re-sums both grid 1 and grid 2.
            Call DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
            SumNumbers(1, False)
            SumNumbers(2, False)
        ElseIf e.KeyCode = Keys.Enter Then
            ' SuppressKeyPress keeps Enter from reaching DG1_KeyPress, and so pEditGrid, and stops
            ' the grid's own move down.
            e.SuppressKeyPress = True
            i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
            ' When CCell reports -1 for the current column, focus goes to the next row at the
            ' column given by CCell(DG1, -1).
            If i = -1 Then
                ' Columns 0 and 1 of the row being left are kept so that empty cells in the new
                ' row inherit them. Column 1 is carried only when Users_Group is not empty.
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
    End Sub

    Private Sub DG1_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellDoubleClick
        Dim FrmPriceV As FrmPriceA
        ' Mirrors the F4 branches of DG1_KeyDown column for column, so a change to one set of
        ' branches must be repeated in the other.
        If Me.DG1.CurrentCell.ColumnIndex = 0 Then
            Read_Stock(ACombo1)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(0, DG1.CurrentRow.Index).Value
        ElseIf Me.DG1.CurrentCell.ColumnIndex = 1 Then
            Read_Group(ACombo1)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value
        ElseIf Me.DG1.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmBL1(DG1.Item(2, DG1.CurrentRow.Index).Value, "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
        ElseIf Me.DG1.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmBL1("", DG1.Item(3, DG1.CurrentRow.Index).Value, DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
        ElseIf Me.DG1.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmBL1("", "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
        ElseIf Me.DG1.CurrentCell.ColumnIndex = 9 Then
            Read_Type(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(9, DG1.CurrentRow.Index).Value
        ElseIf DG1.Item(2, DG1.CurrentRow.Index).Value <> "" And Me.DG1.CurrentCell.ColumnIndex = 12 Then
            FrmPriceV = New FrmPriceA()
            gStr = DG1.Item(2, DG1.CurrentRow.Index).Value
            gStr1 = DG1.Item(9, DG1.CurrentRow.Index).Value
            tCode = SCode.Text
            tSolM = Val(SolM.Text)
            tMoney = SMoney.Text
            If FrmPriceV.ShowDialog(Me) = DialogResult.OK Then
                DG1.Item(12, DG1.CurrentRow.Index).Value = Val(CutS(FrmPriceV.List1.Text))
                Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index)
            End If
        End If
    End Sub

    Private Sub DG1_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellClick
        ' A click while an editor is open commits its value to the cell last edited (LastCol,
        ' LastRow), not to the cell that was clicked.
        If bDoNotEdit = True Then Call PSetCellValue(1, LastCol, LastRow)
    End Sub

    Private Sub DG1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG1.KeyPress
        ' Every character typed into DG1 is passed to pEditGrid with grid number 1 and the current
        ' cell position.
        Call pEditGrid(1, e.KeyChar, DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
    End Sub

    Private Sub DG1_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting
        ' Sets the grid-wide row colours, cyan alternating with white. This runs on every
        ' CellFormatting event, once for each cell formatted.
        DG1.DefaultCellStyle.BackColor = Color.Cyan
        DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub DG1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG1.MouseDown
        On Error Resume Next
        If DG1.RowCount = 0 Then Exit Sub
        ' Nothing happens on an empty grid or when the row used has no code. The row used
        ' is the one under the pointer, or the current row when the pointer is not on a row.
        Dim hitRow As Integer = DG1.HitTest(e.X, e.Y).RowIndex
        If hitRow < 0 Then hitRow = DG1.CurrentRow.Index
        If DG1.Item(2, hitRow).Value = "" Then Exit Sub
        ' A right-click shows the menu entries for a stock item, then fetches that item's record
        ' number for the menu to use.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ToolStripMenuItem2.Visible = True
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
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' Err is cleared so that the check after the lookup sees only errors raised from here
            ' on.
            Err.Clear()
            ' T_NumRec is reset so that a code with no match leaves 0 rather than the previous
            ' item's number.
            T_NumRec = 0
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' The three backends run the same parameterized lookup. Access uses the positional
                ' "?", which OLE DB binds by order, not by name. Appending "" turns an empty
                ' cell's Nothing into an empty string.
                GSQLCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = @Code"
                GSQLCmd.Parameters.Clear()
                GSQLCmd.Parameters.AddWithValue("@Code", DG1.Item(2, hitRow).Value & "")
                GDR = GSQLCmd.ExecuteReader
                ' Only the first matching row is read. When no row matches, T_NumRec stays 0.
                GDR.Read()
                If GDR.HasRows() Then
                    T_NumRec = GDR("Number")
                End If
                GDR.Close()
                GSQLCmd.Parameters.Clear()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = ?"
                AccessCmd.Parameters.Clear()
                AccessCmd.Parameters.AddWithValue("@Code", DG1.Item(2, hitRow).Value & "")
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows() Then
                    T_NumRec = AccessDR("Number")
                End If
                AccessDR.Close()
                AccessCmd.Parameters.Clear()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM Stock_A Where Code = @Code"
                MySQLCmd.Parameters.Clear()
                MySQLCmd.Parameters.AddWithValue("@Code", DG1.Item(2, hitRow).Value & "")
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows() Then
                    T_NumRec = MyDR("Number")
                End If
                MyDR.Close()
                MySQLCmd.Parameters.Clear()
            End If
            ' On any error the menu is closed and tCode and tGroup keep their previous values.
            If Err.Number <> 0 Then PopMnu.Close() : Exit Sub
            ' tCode and tGroup identify the right-clicked row for the menu actions.
            tCode = DG1.Item(2, hitRow).Value
            tGroup = DG1.Item(1, hitRow).Value
        End If
    End Sub

    ''' <summary>
    ''' Text2 is the in-place editor for DG2, since it commits with grid number 2.
    ''' </summary>
    Private Sub Text2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter commits the value, returns focus to DG2 and moves to the next cell by the
                ' same CCell rule as DG2_KeyDown.
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Escape drops the edit: bDoNotEdit is cleared and the editor hidden without
                ' calling PSetCellValue.
                bDoNotEdit = False
                Text2.Visible = False
                DG2.Focus()
            Case Keys.Up
                ' Up and Down commit first, then send the arrow key to DG2, which now has focus,
                ' so the selection moves one row.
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
    ''' Same commit and cancel handling as Text2_KeyDown for the DG2 combo editor. Up and Down are
    ''' not intercepted here, so they stay with the combo.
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

    Private Sub DG2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG2.KeyDown
        On Error Resume Next
        If DG2.RowCount <= 0 Then Exit Sub
        ' DG2 supports F2, F3, F4, F8 and Enter. F5 to F7 have no branch here, and Enter carries
        ' no values into the next row.
        If e.KeyCode = Keys.F2 Then
            bF2Edit = True
            Call pEditGrid(2, Chr(e.KeyCode), DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
            bF2Edit = False
        ElseIf e.KeyCode = Keys.F3 And DG2.CurrentCell.RowIndex > 0 Then
            DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index).Value = DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index - 1).Value
        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 2 Then
            ' Columns 2 and 3 open Activation_FrmAL1 with the code or the column 3 value. Column 6
            ' fills ACombo2 through Read_SMoney.
            Activation_FrmAL1(DG2.Item(2, DG2.CurrentRow.Index).Value, "", 0)
        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmAL1("", DG2.Item(3, DG2.CurrentRow.Index).Value, 0)
        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 6 Then
            Read_SMoney(ACombo2)
            Activation_Item(2, 1)
            ACombo2.Text = DG2.Item(6, DG2.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F8 Then
            ' Deleting a DG2 row re-sums grid 2 only.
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
            Application.DoEvents()
        End If
    End Sub

    Private Sub DG2_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellDoubleClick
        ' Mirrors the F4 branches of DG2_KeyDown, so the two must be kept in step.
        If Me.DG2.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmAL1(DG2.Item(2, DG2.CurrentRow.Index).Value, "", 0)
        ElseIf Me.DG2.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmAL1("", DG2.Item(3, DG2.CurrentRow.Index).Value, 0)
        ElseIf Me.DG2.CurrentCell.ColumnIndex = 6 Then
            Read_SMoney(ACombo2)
            Activation_Item(2, 1)
            ACombo2.Text = DG2.Item(6, DG2.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub DG2_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellClick
        ' Commits any open DG2 editor to LastCol and LastRow before the click is handled further.
        If bDoNotEdit = True Then Call PSetCellValue(2, LastCol, LastRow)
    End Sub

    Private Sub DG2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG2.KeyPress
        Call pEditGrid(2, e.KeyChar, DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
    End Sub

    Private Sub DG2_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs) Handles DG2.CellFormatting
        ' Row colours for DG2 are yellow alternating with white, applied on every formatting
        ' event.
        DG2.DefaultCellStyle.BackColor = Color.Yellow
        DG2.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub DG2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG2.MouseDown
        On Error Resume Next
        If DG2.RowCount = 0 Then Exit Sub
        Dim hitRow As Integer = DG2.HitTest(e.X, e.Y).RowIndex
        If hitRow < 0 Then hitRow = DG2.CurrentRow.Index
        If DG2.Item(2, hitRow).Value = "" Then Exit Sub
        ' A right-click shows the account entries (EditAC, MoveAC) and looks the code up in ACC_A
        ' in the same way as DG1 does in Stock_A.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ToolStripMenuItem2.Visible = False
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
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' T_NumRec starts at 0 and stays 0 when no ACC_A row matches.
            T_NumRec = 0
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = @Code"
                GSQLCmd.Parameters.Clear()
                GSQLCmd.Parameters.AddWithValue("@Code", DG2.Item(2, hitRow).Value & "")
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                If GDR.HasRows() Then
                    T_NumRec = GDR("Number")
                End If
                GDR.Close()
                GSQLCmd.Parameters.Clear()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = ?"
                AccessCmd.Parameters.Clear()
                AccessCmd.Parameters.AddWithValue("@Code", DG2.Item(2, hitRow).Value & "")
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows() Then
                    T_NumRec = AccessDR("Number")
                End If
                AccessDR.Close()
                AccessCmd.Parameters.Clear()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Code = @Code"
                MySQLCmd.Parameters.Clear()
                MySQLCmd.Parameters.AddWithValue("@Code", DG2.Item(2, hitRow).Value & "")
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows() Then
                    T_NumRec = MyDR("Number")
                End If
                MyDR.Close()
                MySQLCmd.Parameters.Clear()
            End If
            ' tCode is assigned whatever the lookup's outcome, and tGroup is not changed here.
            tCode = DG2.Item(2, hitRow).Value
        End If
    End Sub

    Private Sub SName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress, ACombo1.KeyPress, NumInv.KeyPress, SName.KeyPress, Note.KeyPress, Text2.KeyPress, RMoney.KeyPress, NumOrder.KeyPress, CCode.KeyPress, Customer.KeyPress, SalesMan.KeyPress
        ' A single quote typed into any of the listed fields is discarded by setting Handled.
        If e.KeyChar = "'" Then
            e.Handled = True
        End If
    End Sub

    Private Sub NumB_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SCode.KeyPress
        ' SCode accepts only backspace (8), minus (45) and digits (48 to 57). For example "-12"
        ' can be typed, but "a" is dropped.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub SolM_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SolM.KeyPress, PayTime.KeyPress, Discount.KeyPress, SolH.KeyPress, SolOther.KeyPress, SolD.KeyPress
        ' Adds the period (46) to the SCode set, so a decimal such as "-12.5" can be typed, while
        ' "1e3" loses its "e".
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub Label11_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label11.MouseDown
        ' With NumCode at 0 nothing happens. Otherwise a right-click shows the account menu for
        ' the form's own record.
        If NumCode = 0 Then
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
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
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' The record number comes straight from NumCode, with no database lookup, and tCode
            ' from SCode.
            T_NumRec = NumCode
            tCode = SCode.Text
        End If
    End Sub

End Class
