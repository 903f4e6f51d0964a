' Handles the keys, clicks and formatting of grids DG2 and DG3, the key handling of grid 3's
' overlay editors Text3 and ACombo3, and key filters shared by the form's editors. A key or
' double-click on a cell opens an overlay combo or text box over it, either through pEditGrid or
' directly through Read_Stock, Read_Group, Read_Type and Activation_Item, or calls
' Activation_FrmBL1 for columns 2 to 4. Edit state is shared through bDoNotEdit, LastCol and
' LastRow, and PSetCellValue writes the overlay back into its cell. A right-click looks up the
' row's code in Stock_A and leaves the results in T_NumRec, tCode and tGroup.
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports System.Data.OleDb

Partial Public Class FrmSNA3
    Inherits System.Windows.Forms.Form
    'Filling & Saving Form Controls

#Region "Data Grid1 Events"

    ''' <summary>
    ''' Under On Error Resume Next, a statement that raises is skipped and the next one runs, such
    ''' as indexing a row below the last one.
    ''' </summary>
    Private Sub DG2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG2.KeyDown
        On Error Resume Next
        If DG2.RowCount <= 0 Then Exit Sub

        If e.KeyCode = Keys.F2 Then 'Allow To Edit Fields
            ' The flag must be reset right after the call, or a q typed later would also reach
            ' pEditGrid through KeyPress and open the editor preloaded with the cell's value.
            bF2Edit = True
            pEditGrid(2, Chr(e.KeyCode), DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
            bF2Edit = False
        ElseIf e.KeyCode = Keys.F3 And DG2.CurrentCell.RowIndex > 0 Then
            ' F3 copies the cell directly above in the same column, and the RowIndex > 0 test
            ' keeps row 0 from reading row -1. The value goes straight into the grid, with no
            ' overlay and no SumNumbers.
            DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index).Value = DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index - 1).Value
        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 0 Then
            ' In every call in these files, Activation_Item's second argument is 1 before work on
            ' a combo editor and 2 before work on a text editor.
            Read_Stock(ACombo2)
            Activation_Item(2, 1)
            ACombo2.Text = DG2.Item(0, DG2.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 1 Then
            Read_Group(ACombo2)
            Activation_Item(2, 1)
            ACombo2.Text = DG2.Item(1, DG2.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 2 Then
            ' Columns 2 to 4 call Activation_FrmBL1 instead of opening an overlay. Column 2 passes
            ' its value as the second argument and column 3 as the third, while column 4 leaves
            ' both empty. All three pass column 1 as the fourth argument and 0 as the last.
            Activation_FrmBL1(2, DG2.Item(2, DG2.CurrentRow.Index).Value, "", DG2.Item(1, DG2.CurrentRow.Index).Value, 0)
        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmBL1(2, "", DG2.Item(3, DG2.CurrentRow.Index).Value, DG2.Item(1, DG2.CurrentRow.Index).Value, 0)
        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmBL1(2, "", "", DG2.Item(1, DG2.CurrentRow.Index).Value, 0)


        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 9 Then 'Activate Change The Price
            ' Column 9's list is loaded by Read_Type, which also receives the same row's column 2
            ' value.
            Read_Type(ACombo2, DG2.Item(2, DG2.CurrentRow.Index).Value)
            Activation_Item(2, 1)
            ACombo2.Text = DG2.Item(9, DG2.CurrentRow.Index).Value


        ElseIf e.KeyCode = Keys.F5 Then
            Cmd_Copy_SN3(DG2, SDate)
        ElseIf e.KeyCode = Keys.F6 Then
            ' Only F6 and F7 re-run SumNumbers(2), and only when their helper returns True; F5 is
            ' never followed by a recalculation.
            If Cmd_Cut_SN3(DG2, SDate) = True Then SumNumbers(2)
        ElseIf e.KeyCode = Keys.F7 Then
            If Cmd_Past_SN3(DG2, False) = True Then SumNumbers(2)
        ElseIf e.KeyCode = Keys.F8 Then
            ' The row is removed at once, with no prompt.
            DG2.Rows.RemoveAt(DG2.CurrentRow.Index)
            SumNumbers(2)
        ElseIf e.KeyCode = Keys.Enter Then
            ' SuppressKeyPress stops the grid's built-in Enter move and keeps KeyPress from
            ' firing, so the navigation below is Enter's only effect.
            e.SuppressKeyPress = True
            'Check What Column Need To Be Next
            i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
            If i = -1 Then 'Opening Select To Next Line
                ' Columns 0 and 1 are remembered before the move so the next row can inherit them.
                ' Example: row 3 holds A and G in columns 0 and 1; Enter on its last input column
                ' moves to row 4 at column CCell(DG2, -1). An empty column 0 there becomes A, and
                ' an empty column 1 becomes G only if Users_Group is not empty.
                gStr = DG2.Item(0, DG2.CurrentRow.Index).Value
                gStr1 = DG2.Item(1, DG2.CurrentRow.Index).Value
                ' CCell gives -1 once the row's last input column is passed, and given -1 it gives
                ' the column a row starts at. With no row below, this line raises and is skipped,
                ' and the two checks then test the current row.
                DG2.CurrentCell = DG2.Rows.Item(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                If DG2.Item(0, DG2.CurrentRow.Index).Value = "" Then DG2.Item(0, DG2.CurrentRow.Index).Value = gStr
                If DG2.Item(1, DG2.CurrentRow.Index).Value = "" And Users_Group <> "" Then DG2.Item(1, DG2.CurrentRow.Index).Value = gStr1
            Else
                DG2.CurrentCell = DG2.Rows.Item(DG2.CurrentRow.Index).Cells(i)
            End If
            Application.DoEvents()
        End If
    End Sub


    ''' <summary>
    ''' Gives the same column actions as F4, acting on CurrentCell. There is no On Error Resume Next
    ''' here, so a helper's error is not suppressed.
    ''' </summary>
    Private Sub DG2_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellDoubleClick
        If DG2.CurrentCell Is Nothing Then Exit Sub
        If DG2.CurrentCell.ColumnIndex = 0 Then
            Read_Stock(ACombo2)
            Activation_Item(2, 1)
            ACombo2.Text = DG2.Item(0, DG2.CurrentRow.Index).Value

        ElseIf DG2.CurrentCell.ColumnIndex = 1 Then
            Read_Group(ACombo2)
            Activation_Item(2, 1)
            ACombo2.Text = DG2.Item(1, DG2.CurrentRow.Index).Value

        ElseIf DG2.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmBL1(2, DG2.Item(2, DG2.CurrentRow.Index).Value, "", DG2.Item(1, DG2.CurrentRow.Index).Value, 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmBL1(2, "", DG2.Item(3, DG2.CurrentRow.Index).Value, DG2.Item(1, DG2.CurrentRow.Index).Value, 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmBL1(2, "", "", DG2.Item(1, DG2.CurrentRow.Index).Value, 0)

        ElseIf DG2.CurrentCell.ColumnIndex = 9 Then 'Activate Change The Price
            Read_Type(ACombo2, DG2.Item(2, DG2.CurrentRow.Index).Value)
            Activation_Item(2, 1)
            ACombo2.Text = DG2.Item(9, DG2.CurrentRow.Index).Value
        End If
    End Sub


    Private Sub DG2_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellClick
        'Commit Editing When Selecting A New Cell While Editing Different Cell
        If bDoNotEdit = True Then
            ' The value is written into the cell the overlay was opened for (LastCol, LastRow),
            ' not into the cell just clicked.
            PSetCellValue(2, LastCol, LastRow)
        End If
    End Sub


    Private Sub DG2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG2.KeyPress
        If DG2.CurrentCell Is Nothing Then Exit Sub
        ' Every typed character is forwarded. pEditGrid ignores 13 and 27, and for any other
        ' character opens the overlay and replays the key.
        pEditGrid(2, e.KeyChar, DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
    End Sub


    Private Sub DG2_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG2.CellFormatting
        ' These are grid-wide styles reassigned on each cell's formatting event, giving pale green
        ' rows alternating with white ones.
        DG2.DefaultCellStyle.BackColor = Color.PaleGreen
        DG2.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub


    Private Sub DG2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG2.MouseDown
        On Error Resume Next
        If DG2.RowCount = 0 Then Exit Sub
        ' In Visual Basic, comparing a Nothing value with "" is True, so empty rows also stop here
        ' without a popup.
        If DG2.Item(2, DG2.CurrentRow.Index).Value = "" Then Exit Sub

        'Checking If Mouse Button Clicked In The DataGrid
        If e.Button = Windows.Forms.MouseButtons.Right Then
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' Reset first so that a code with no Stock_A match keeps no number from an earlier
            ' right-click.
            T_NumRec = Nothing

            ' All three branches run one lookup through the shared command and reader, clearing
            ' parameters before and after so nothing carries over to the command's next use.
            ' Access binds ? by position, so the @Code name there has no effect.
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = @Code"
                GSQLCmd.Parameters.Clear()
                GSQLCmd.Parameters.AddWithValue("@Code", CStr(DG2.Item(2, DG2.CurrentRow.Index).Value))
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                ' When no stock row matches the code, T_NumRec keeps the default value set
                ' above.
                If GDR.HasRows Then
                    ' Read has moved to the first match, so if several rows share the code only
                    ' that row's Number is used.
                    T_NumRec = GDR!Number
                End If
                GDR.Close()
                GSQLCmd.Parameters.Clear()

            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = ?"
                AccessCmd.Parameters.Clear()
                AccessCmd.Parameters.AddWithValue("@Code", CStr(DG2.Item(2, DG2.CurrentRow.Index).Value))
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows Then
                    T_NumRec = AccessDR!Number
                End If
                AccessDR.Close()
                AccessCmd.Parameters.Clear()

            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM Stock_A Where Code = @Code"
                MySQLCmd.Parameters.Clear()
                MySQLCmd.Parameters.AddWithValue("@Code", CStr(DG2.Item(2, DG2.CurrentRow.Index).Value))
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows Then
                    T_NumRec = MyDR("Number")
                End If
                MyDR.Close()
                MySQLCmd.Parameters.Clear()
            End If

            ' Set whether or not the lookup matched, and even when DatabaseType fits none of the
            ' branches.
            tCode = DG2.Item(2, DG2.CurrentRow.Index).Value
            tGroup = DG2.Item(1, DG2.CurrentRow.Index).Value
        End If
    End Sub

#End Region


#Region "Text & Combo 1"

    ''' <summary>
    ''' Enter commits and advances like the grid's own Enter. Escape hides the box without writing
    ''' to the cell. Up and Down commit and then move the grid one row.
    ''' </summary>
    Private Sub Text3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text3.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' The commit goes to LastCol and LastRow before any navigation, so it lands in the
                ' cell the editor was opened for even though the current cell changes below.
                PSetCellValue(3, LastCol, LastRow)
                DG3.Focus()
                'Check What Column Need To Be The Next
                i = CCell(DG3, DG3.CurrentCell.ColumnIndex)
                If i = -1 Then ' Opening Select To Next Line
                    ' Uses the same column stepping and the same column 0 and 1 carry-over as
                    ' Enter in the grid handlers.
                    gStr = DG3.Item(0, DG3.CurrentRow.Index).Value
                    gStr1 = DG3.Item(1, DG3.CurrentRow.Index).Value
                    DG3.CurrentCell = DG3.Rows.Item(DG3.CurrentRow.Index + 1).Cells(CCell(DG3, -1))
                    If DG3.Item(0, DG3.CurrentRow.Index).Value = "" Then DG3.Item(0, DG3.CurrentRow.Index).Value = gStr
                    If DG3.Item(1, DG3.CurrentRow.Index).Value = "" And Users_Group <> "" Then DG3.Item(1, DG3.CurrentRow.Index).Value = gStr1

                Else
                    DG3.CurrentCell = DG3.Rows.Item(DG3.CurrentRow.Index).Cells(i)
                End If

            Case Keys.Escape
                ' Clearing bDoNotEdit keeps a later cell click from calling PSetCellValue for this
                ' abandoned edit.
                bDoNotEdit = False
                Text3.Visible = False
                DG3.Focus()

            Case Keys.Up
                PSetCellValue(3, LastCol, LastRow)
                DG3.Focus()
                ' Focus must reach DG3 before SendKeys, so that the arrow key moves the grid's
                ' current row.
                SendKeys.Send("{Up}")

            Case Keys.Down
                PSetCellValue(3, LastCol, LastRow)
                DG3.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub


    ''' <summary>
    ''' Enter and Escape work as in Text3_KeyDown. Arrow keys are not caught here, so they keep the
    ''' combo's own behavior.
    ''' </summary>
    Private Sub ACombo3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo3.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(3, LastCol, LastRow)
                DG3.Focus()
                'Check What Column Need To Be The Next
                i = CCell(DG3, DG3.CurrentCell.ColumnIndex)
                If i = -1 Then ' Opening Select To Next Line
                    gStr = DG3.Item(0, DG3.CurrentRow.Index).Value
                    gStr1 = DG3.Item(1, DG3.CurrentRow.Index).Value
                    DG3.CurrentCell = DG3.Rows.Item(DG3.CurrentRow.Index + 1).Cells(CCell(DG3, -1))
                    If DG3.Item(0, DG3.CurrentRow.Index).Value = "" Then DG3.Item(0, DG3.CurrentRow.Index).Value = gStr
                    If DG3.Item(1, DG3.CurrentRow.Index).Value = "" And Users_Group <> "" Then DG3.Item(1, DG3.CurrentRow.Index).Value = gStr1

                Else
                    DG3.CurrentCell = DG3.Rows.Item(DG3.CurrentRow.Index).Cells(i)
                End If

            Case Keys.Escape
                bDoNotEdit = False
                ACombo3.Visible = False
                DG3.Focus()
        End Select

    End Sub

#End Region


#Region "Data Grid2 Events"

    ''' <summary>
    ''' Mirrors DG2_KeyDown with index 3, but F4 has no column 9 branch and pEditGrid returns early
    ''' for column 9 of grid 3. No key here opens an editor on that column, although F3 can still
    ''' copy into it.
    ''' </summary>
    Private Sub DG3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG3.KeyDown
        On Error Resume Next
        If DG3.RowCount <= 0 Then Exit Sub

        If e.KeyCode = Keys.F2 Then 'Allow To Edit Fields
            bF2Edit = True
            pEditGrid(3, Chr(e.KeyCode), DG3.CurrentCell.ColumnIndex, DG3.CurrentCell.RowIndex)
            bF2Edit = False
        ElseIf e.KeyCode = Keys.F3 And DG3.CurrentCell.RowIndex > 0 Then
            DG3.Item(DG3.CurrentCell.ColumnIndex, DG3.CurrentRow.Index).Value = DG3.Item(DG3.CurrentCell.ColumnIndex, DG3.CurrentRow.Index - 1).Value
        ElseIf e.KeyCode = Keys.F4 And DG3.CurrentCell.ColumnIndex = 0 Then
            Read_Stock(ACombo3)
            Activation_Item(3, 1)
            ACombo3.Text = DG3.Item(0, DG3.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG3.CurrentCell.ColumnIndex = 1 Then
            Read_Group(ACombo3)
            Activation_Item(3, 1)
            ACombo3.Text = DG3.Item(1, DG3.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG3.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmBL1(3, DG3.Item(2, DG3.CurrentRow.Index).Value, "", DG3.Item(1, DG3.CurrentRow.Index).Value, 0)
        ElseIf e.KeyCode = Keys.F4 And DG3.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmBL1(3, "", DG3.Item(3, DG3.CurrentRow.Index).Value, DG3.Item(1, DG3.CurrentRow.Index).Value, 0)
        ElseIf e.KeyCode = Keys.F4 And DG3.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmBL1(3, "", "", DG3.Item(1, DG3.CurrentRow.Index).Value, 0)

        ElseIf e.KeyCode = Keys.F5 Then
            Cmd_Copy_SN3(DG3, SDate)
        ElseIf e.KeyCode = Keys.F6 Then
            If Cmd_Cut_SN3(DG3, SDate) = True Then SumNumbers(3)
        ElseIf e.KeyCode = Keys.F7 Then
            If Cmd_Past_SN3(DG3, False) = True Then SumNumbers(3)
        ElseIf e.KeyCode = Keys.F8 Then
            DG3.Rows.RemoveAt(DG3.CurrentRow.Index)
            SumNumbers(3)
        ElseIf e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            'Check What Column Need To Be Next
            i = CCell(DG3, DG3.CurrentCell.ColumnIndex)
            If i = -1 Then 'Opening Select To Next Line
                gStr = DG3.Item(0, DG3.CurrentRow.Index).Value
                gStr1 = DG3.Item(1, DG3.CurrentRow.Index).Value
                DG3.CurrentCell = DG3.Rows.Item(DG3.CurrentRow.Index + 1).Cells(CCell(DG3, -1))
                If DG3.Item(0, DG3.CurrentRow.Index).Value = "" Then DG3.Item(0, DG3.CurrentRow.Index).Value = gStr
                If DG3.Item(1, DG3.CurrentRow.Index).Value = "" And Users_Group <> "" Then DG3.Item(1, DG3.CurrentRow.Index).Value = gStr1
            Else
                DG3.CurrentCell = DG3.Rows.Item(DG3.CurrentRow.Index).Cells(i)
            End If
            Application.DoEvents()
        End If
    End Sub


    Private Sub DG3_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG3.CellDoubleClick
        ' Column 9 has no double-click action on this grid.
        If DG3.CurrentCell Is Nothing Then Exit Sub
        If DG3.CurrentCell.ColumnIndex = 0 Then
            Read_Stock(ACombo3)
            Activation_Item(3, 1)
            ACombo3.Text = DG3.Item(0, DG3.CurrentRow.Index).Value

        ElseIf DG3.CurrentCell.ColumnIndex = 1 Then
            Read_Group(ACombo3)
            Activation_Item(3, 1)
            ACombo3.Text = DG3.Item(1, DG3.CurrentRow.Index).Value

        ElseIf DG3.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmBL1(3, DG3.Item(2, DG3.CurrentRow.Index).Value, "", DG3.Item(1, DG3.CurrentRow.Index).Value, 0)
        ElseIf DG3.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmBL1(3, "", DG3.Item(3, DG3.CurrentRow.Index).Value, DG3.Item(1, DG3.CurrentRow.Index).Value, 0)
        ElseIf DG3.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmBL1(3, "", "", DG3.Item(1, DG3.CurrentRow.Index).Value, 0)
        End If
    End Sub


    Private Sub DG3_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG3.CellClick
        'Commit Editing When Selecting A New Cell While Editing Different Cell
        If bDoNotEdit = True Then
            PSetCellValue(3, LastCol, LastRow)
        End If
    End Sub


    Private Sub DG3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG3.KeyPress
        If DG3.CurrentCell Is Nothing Then Exit Sub
        ' Index 3 makes pEditGrid return at once for column 9.
        pEditGrid(3, e.KeyChar, DG3.CurrentCell.ColumnIndex, DG3.CurrentCell.RowIndex)
    End Sub


    Private Sub DG3_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG3.CellFormatting
        DG3.DefaultCellStyle.BackColor = Color.PeachPuff
        DG3.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub


    ''' <summary>
    ''' Does the same lookup as DG2_MouseDown and writes the same T_NumRec, tCode and tGroup, so
    ''' whichever grid was right-clicked last decides their values.
    ''' </summary>
    Private Sub DG3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG3.MouseDown
        On Error Resume Next
        If DG3.RowCount = 0 Then Exit Sub
        If DG3.Item(2, DG3.CurrentRow.Index).Value = "" Then Exit Sub

        'Checking If Mouse Button Clicked In The DataGrid
        If e.Button = Windows.Forms.MouseButtons.Right Then
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_NumRec = Nothing

            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = @Code"
                GSQLCmd.Parameters.Clear()
                GSQLCmd.Parameters.AddWithValue("@Code", CStr(DG3.Item(2, DG3.CurrentRow.Index).Value))
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                If GDR.HasRows Then
                    T_NumRec = GDR!Number
                End If
                GDR.Close()
                GSQLCmd.Parameters.Clear()

            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = ?"
                AccessCmd.Parameters.Clear()
                AccessCmd.Parameters.AddWithValue("@Code", CStr(DG3.Item(2, DG3.CurrentRow.Index).Value))
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows Then
                    T_NumRec = AccessDR!Number
                End If
                AccessDR.Close()
                AccessCmd.Parameters.Clear()

            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM Stock_A Where Code = @Code"
                MySQLCmd.Parameters.Clear()
                MySQLCmd.Parameters.AddWithValue("@Code", CStr(DG3.Item(2, DG3.CurrentRow.Index).Value))
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows Then
                    T_NumRec = MyDR("Number")
                End If
                MyDR.Close()
                MySQLCmd.Parameters.Clear()
            End If

            tCode = DG3.Item(2, DG3.CurrentRow.Index).Value
            tGroup = DG3.Item(1, DG3.CurrentRow.Index).Value
        End If
    End Sub

#End Region


#Region "Common Events"

    ''' <summary>
    ''' Shared by seven editor controls: a typed single quote is dropped by marking it handled, and
    ''' every other character passes.
    ''' </summary>
    Private Sub SName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress, ACombo1.KeyPress, Note.KeyPress, _
Text2.KeyPress, ACombo2.KeyPress, Text3.KeyPress, ACombo3.KeyPress
        'Define Some Invalid Characters For Controls
        If e.KeyChar = "'" Then
            e.Handled = True
        End If
    End Sub


    Private Sub SolOther_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SolOther.KeyPress
        ' Allows backspace (8), minus (45), period (46) and digits (48 to 57), and discards
        ' everything else. Example: typing -12.5 keeps every character, while x is dropped.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

#End Region

End Class
