Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
Partial Public Class FrmSNE6
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Double-clicking sends the current cell's value to a different target depending on its
    ''' column. Column 2 goes in as the first argument of Activation_FrmAL1 and column 3 as the
    ''' second. Column 4 fills ACombo2 through Read_Text and column 6 through Read_SMoney. For
    ''' columns 4 and 6 the cell value is assigned to ACombo2.Text only after both calls have run.
    ''' Any other column does nothing.
    ''' </summary>
    Private Sub DG2_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellDoubleClick
        If DG2.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmAL1(CStr(DG2.Item(2, DG2.CurrentRow.Index).Value), "", 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmAL1("", CStr(DG2.Item(3, DG2.CurrentRow.Index).Value), 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 4 Then
            Read_Text(ACombo2, "ACC_X", "Note") : Activation_Item(2, 1) : ACombo2.Text = CStr(DG2.Item(4, DG2.CurrentRow.Index).Value)
        ElseIf DG2.CurrentCell.ColumnIndex = 6 Then
            Read_SMoney(ACombo2) : Activation_Item(2, 1) : ACombo2.Text = CStr(DG2.Item(6, DG2.CurrentRow.Index).Value)
        End If
    End Sub

    ''' <summary>
    ''' When bDoNotEdit is True, PSetCellValue receives the stored LastCol and LastRow, not the cell
    ''' that was just clicked.
    ''' </summary>
    Private Sub DG2_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellClick
        If bDoNotEdit = True Then PSetCellValue(2, LastCol, LastRow)
    End Sub

    ''' <summary>
    ''' Every key pressed in the grid is passed to pEditGrid with grid number 2 and the coordinates
    ''' of the current cell.
    ''' </summary>
    Private Sub DG2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG2.KeyPress
        pEditGrid(2, e.KeyChar, DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
    End Sub

    ''' <summary>
    ''' Both styles are set again on each formatting event. With a yellow default and white
    ''' alternating rows, every other row shows yellow.
    ''' </summary>
    Private Sub DG2_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG2.CellFormatting
        DG2.DefaultCellStyle.BackColor = Color.Yellow
        DG2.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub


    ''' <summary>
    ''' A right-click selects the cell under the pointer and shows the account version of the popup
    ''' menu. It then looks up the ACC_A row whose Code matches column 2 and stores that row's
    ''' Number in T_NumRec and the code in tCode. Any other button only runs the two early checks.
    ''' </summary>
    Private Sub DG2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG2.MouseDown
        ' Any error, such as no current row or a failed query, skips to the next statement. A
        ' failed lookup leaves T_NumRec at zero.
        On Error Resume Next
        If DG2.RowCount = 0 Then Exit Sub
        If e.Button = MouseButtons.Right Then
            Dim Hit As DataGridView.HitTestInfo = DG2.HitTest(e.X, e.Y)
            ' HitTest gives -1 for headers or empty grid area, so the current cell stays unchanged
            ' in those cases.
            If Hit.RowIndex >= 0 AndAlso Hit.ColumnIndex >= 0 Then DG2.CurrentCell = DG2.Item(Hit.ColumnIndex, Hit.RowIndex)
        End If
        If DG2.Item(2, DG2.CurrentRow.Index).Value = "" Then Exit Sub
        If e.Button = MouseButtons.Right Then
            ToolStripMenuItem1.Visible = False
            ToolStripSeparator12.Visible = True
            ToolStripMenuItem4.Visible = False
            EditAC.Visible = True
            MoveAC.Visible = True
            EditCustomer.Visible = False
            MoveCustomer.Visible = False
            ' The menu is shown before the lookup runs. A menu item's click is handled only after
            ' this handler returns, so T_NumRec is already set by then.
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_NumRec = 0
            ' The three branches differ only in SQL syntax. SQL Server and MySQL bind the named
            ' @Code parameter. OleDb for Access binds by position to the ? placeholder and ignores
            ' the parameter name.
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = @Code"
                GSQLCmd.Parameters.Clear()
                ' Concatenating with an empty string turns a Nothing cell value into an empty
                ' string, so the parameter is never Nothing.
                GSQLCmd.Parameters.AddWithValue("@Code", DG2.Item(2, DG2.CurrentRow.Index).Value & "")
                GDR = GSQLCmd.ExecuteReader
                ' Only the first matching row is read. When no row matches, T_NumRec stays
                ' zero.
                GDR.Read()
                If GDR.HasRows = True Then T_NumRec = CInt(GDR.Item("Number"))
                GDR.Close()
                GSQLCmd.Parameters.Clear()
            Else
                If DatabaseType = DatabaseTypes.Access Then
                    AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = ?"
                    AccessCmd.Parameters.Clear()
                    AccessCmd.Parameters.AddWithValue("@Code", DG2.Item(2, DG2.CurrentRow.Index).Value & "")
                    AccessDR = AccessCmd.ExecuteReader
                    AccessDR.Read()
                    If AccessDR.HasRows = True Then T_NumRec = CInt(AccessDR.Item("Number"))
                    AccessDR.Close()
                    AccessCmd.Parameters.Clear()
                Else
                    If DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Code = @Code"
                        MySQLCmd.Parameters.Clear()
                        MySQLCmd.Parameters.AddWithValue("@Code", DG2.Item(2, DG2.CurrentRow.Index).Value & "")
                        MyDR = MySQLCmd.ExecuteReader
                        MyDR.Read()
                        If MyDR.HasRows = True Then T_NumRec = CInt(MyDR.Item("Number"))
                        MyDR.Close()
                        MySQLCmd.Parameters.Clear()
                    End If
                End If
            End If
            ' This sets the same pair that the label handlers below set before showing this menu:
            ' T_NumRec and tCode.
            tCode = CStr(DG2.Item(2, DG2.CurrentRow.Index).Value)
        End If
    End Sub

    Private Sub SName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SName.KeyPress, Text1.KeyPress, Text2.KeyPress, _
                 Note.KeyPress, RMoney.KeyPress, ACombo1.KeyPress, CCode.KeyPress, NumInv.KeyPress, Customer.KeyPress, _
                   SalesMan.KeyPress
        ' These text boxes reject a typed single quote.
        If e.KeyChar = "'"c Then
            e.Handled = True
        End If
    End Sub

    Private Sub NumB_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SCode.KeyPress
        ' And binds tighter than Or, so the accepted characters are backspace (8), minus (45) and
        ' digits 48 to 57. For example, "7" is 55 and is allowed, while "a" is 97 and is blocked.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57 Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub SolM_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SolM.KeyPress, SolH.KeyPress, Discount.KeyPress, _
                                 SolD.KeyPress
        ' This uses the same rule as the SCode filter and also accepts a period (46), so decimal
        ' values can be typed.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or _
             Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57 Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub Label11_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label5.MouseDown, Label11.MouseDown
        ' With no account loaded (NumCode = 0) the labels show no menu.
        If NumCode = 0 Then Return
        If e.Button = MouseButtons.Right Then
            EditAC.Visible = True
            MoveAC.Visible = True
            EditCustomer.Visible = False
            MoveCustomer.Visible = False
            ToolStripMenuItem1.Visible = False
            ToolStripSeparator12.Visible = True
            ToolStripMenuItem4.Visible = False
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' T_NumRec and tCode come straight from the loaded account, so no database lookup is
            ' needed.
            T_NumRec = NumCode
            tCode = SCode.Text
        End If
    End Sub

    Private Sub Label9_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label9.MouseDown, Label8.MouseDown
        ' This is the customer version of the menu. It swaps which items are visible and hides the
        ' separator, and it is skipped when NCustomer is 0.
        If NCustomer = 0 Then Return
        If e.Button = MouseButtons.Right Then
            EditAC.Visible = False
            MoveAC.Visible = False
            EditCustomer.Visible = True
            MoveCustomer.Visible = True
            ToolStripMenuItem1.Visible = False
            ToolStripSeparator12.Visible = False
            ToolStripMenuItem4.Visible = True
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_NumRec = NCustomer
            tCode = CCode.Text
        End If
    End Sub

    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        Dim Ask As New FrmANE1
        tCodeR = ""
        ' Slot 0 of Is_Save, New_Edit and GSearch is reset before the form opens. Users_Check(10)
        ' decides whether the form opens modeless and owned by this form, or as a blocking dialog.
        Is_Save(0) = False
        New_Edit(0) = Users_CheckL(2)
        GSearch(0) = ""
        If Users_Check(10) = True Then
            Ask.Show(Me)
        Else
            Ask.ShowDialog(Me)
        End If
    End Sub

    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim Ask As New FrmAAE2
        ' The same Users_Check(10) flag chooses between a modeless and a modal window.
        If Users_Check(10) = True Then
            Ask.Show(Me)
        Else
            Ask.ShowDialog(Me)
        End If
    End Sub

    Private Sub EditCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditCustomer.Click
        On Error Resume Next
        ' Allow = 0 opens FrmANE5, resetting slot 1 and GSearch(2). Any other value opens FrmENE1,
        ' resetting slot 23 and GSearch(4) and taking the edit permission from Users_EmpChk
        ' instead of Users_CheckL.
        If Allow = 0 Then
            Dim Ask As New FrmANE5
            tCodeR = ""
            Is_Save(1) = False
            New_Edit(1) = Users_CheckL(2)
            GSearch(2) = ""
            If Users_Check(10) = True Then
                Ask.Show(Me)
            Else
                Ask.ShowDialog(Me)
            End If
        Else
            Dim Ask As New FrmENE1
            tCodeR = ""
            Is_Save(23) = False
            New_Edit(23) = Users_EmpChk(2)
            GSearch(4) = ""
            If Users_Check(10) = True Then
                Ask.Show(Me)
            Else
                Ask.ShowDialog(Me)
            End If
        End If
    End Sub

    Private Sub MoveCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveCustomer.Click
        Dim Ask As New FrmAAE7
        ' The modeless-or-modal choice is made the same way as in the other menu handlers.
        If Users_Check(10) = True Then
            Ask.Show(Me)
        Else
            Ask.ShowDialog(Me)
        End If
    End Sub

    Private Sub Label40_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label40.Click
        ' Nothing opens while NumRec is 0.
        If NumRec = 0 Then Exit Sub
        Dim CardG As New FrmSEE3
        ' NumRec, the date from SDate and CardG_SP = True are set before FrmSEE3 opens modally.
        tNumInv = NumRec
        F_Date = SDate.Value
        CardG_SP = True
        CardG.ShowDialog(Me)
    End Sub
End Class
