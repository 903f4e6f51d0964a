' Handles the events of grid DG and of several input fields on the form. A double-click chooses an
' action by the column of the current cell and passes that cell's value on. A right-click on a row
' selects the row's code in column 2, opens PopMnu and looks up that code's Number in ACC_A
' through whichever of three database connections is active, leaving the results in T_NumRec and
' tCode. Key filters limit what can be typed, and the menu and label handlers set shared variables
' before opening other forms.
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient

Partial Public Class FrmQNE2
    Inherits System.Windows.Forms.Form

    Private Sub DG_CellDoubleClick(sender As Object, _
    e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.CurrentCell Is Nothing Then Exit Sub
        If DG.CurrentCell.ColumnIndex = 2 Then
            ' Columns 2 and 3 call the same routine, passing the cell value in the first or the
            ' second argument and an empty string in the other; columns 12 and 13 do the same with
            ' Activation_FrmAL5.
            Activation_FrmAL1(DG.Item(2, DG.CurrentRow.Index).Value, "", 0)
        ElseIf DG.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmAL1("", DG.Item(3, DG.CurrentRow.Index).Value, 0)

        ElseIf DG.CurrentCell.ColumnIndex = 5 Then
            ' The combo is filled and passed to Activation_Item before its text is set to the cell
            ' value.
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

            ' In Visual Basic, Nothing compared with "" is True, so an empty cell or one holding
            ' Nothing falls back to SDate.
            If DG.Item(14, DG.CurrentRow.Index).Value = "" Then
                TDate.Value = SDate.Value
            Else
                TDate.Value = DG.Item(14, DG.CurrentRow.Index).Value
            End If

        End If
    End Sub

    Private Sub DG_CellClick(sender As Object, _
    e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        ' While bDoNotEdit is set, each click calls PSetCellValue with the stored LastCol and
        ' LastRow instead of the clicked cell.
        If bDoNotEdit = True Then
            PSetCellValue(LastCol, LastRow)
        End If
    End Sub

    Private Sub DG_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        If DG.CurrentCell Is Nothing Then Exit Sub
        ' Passes the typed character and the current cell's column and row to pEditGrid.
        pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub

    Private Sub DG_CellFormatting(sender As Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Resets the grid-wide styles on every formatting event, giving light blue rows that
        ' alternate with white rows.
        DG.DefaultCellStyle.BackColor = Color.LightBlue
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub DG_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseDown
        ' Any statement that throws is skipped, and execution goes on with the next statement.
        On Error Resume Next

        If DG.RowCount = 0 Then Exit Sub
        Dim Hit As System.Windows.Forms.DataGridView.HitTestInfo = DG.HitTest(e.X, e.Y)
        ' Only a right-click on a data row moves the current cell. Header hits have RowIndex -1,
        ' and left clicks keep the existing current row.
        If e.Button = Windows.Forms.MouseButtons.Right AndAlso Hit.RowIndex >= 0 Then DG.CurrentCell = DG.Item(2, Hit.RowIndex)
        ' Rows with an empty code in column 2 get no menu and no lookup.
        If DG.Item(2, DG.CurrentRow.Index).Value = "" Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then ' if right mouse is clicked
            PopMnu.Show(MousePosition.X, MousePosition.Y) 'show the context menu at that position 
            ' Reset before the lookup, so the value left from an earlier click is never kept.
            T_NumRec = 0
            ' The three branches run the same query. OleDb binds the Access "?" placeholder by
            ' position, so the "@Code" name there plays no part. Parameters are cleared before and
            ' after each query because the command objects are shared.
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = @Code"
                GSQLCmd.Parameters.Clear()
                GSQLCmd.Parameters.AddWithValue("@Code", Convert.ToString(DG.Item(2, DG.CurrentRow.Index).Value))
                GDR = GSQLCmd.ExecuteReader
                ' Only the first matching row is read. If there is no match, HasRows is False and
                ' Number is not read.
                GDR.Read()
                ' T_NumRec is assigned only when a matching ACC_A row exists. If none is found, it
                ' stays 0.
                If GDR.HasRows = True Then
                    T_NumRec = GDR.Item("Number")
                End If
                GDR.Close()
                GSQLCmd.Parameters.Clear()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = ?"
                AccessCmd.Parameters.Clear()
                AccessCmd.Parameters.AddWithValue("@Code", Convert.ToString(DG.Item(2, DG.CurrentRow.Index).Value))
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows = True Then
                    T_NumRec = AccessDR.Item("Number")
                End If
                AccessDR.Close()
                AccessCmd.Parameters.Clear()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Code = @Code"
                MySQLCmd.Parameters.Clear()
                MySQLCmd.Parameters.AddWithValue("@Code", Convert.ToString(DG.Item(2, DG.CurrentRow.Index).Value))
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows = True Then
                    T_NumRec = CInt(MyDR.Item("Number"))
                End If
                MyDR.Close()
                MySQLCmd.Parameters.Clear()
            End If
            ' tCode is set even when no ACC_A row matched.
            tCode = DG.Item(2, DG.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub SNumRec_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles SNumRec.KeyPress _
    , Note.KeyPress, RMoney.KeyPress, ACombo1.KeyPress, Text1.KeyPress
        ' Blocks the single quote in all five fields.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub

    Private Sub SCode_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles CodeD.KeyPress
        ' Accepts backspace, '-' and the digits '0' to '9'. For example, "12-3" can be typed, but
        ' a letter or '.' cannot.
        If Asc(e.KeyChar) = Keys.Back Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub SolM_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles SolM.KeyPress
        ' Same as the code filter, but '.' is also accepted, so "-12.5" can be typed.
        If Asc(e.KeyChar) = Keys.Back Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub EditAC_Click(sender As System.Object, e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        Dim dialog As New FrmANE1()
        ' Clears the shared fields and sets New_Edit(0) from Users_CheckL(2) before the form
        ' opens.
        tCodeR = ""
        Is_Save(0) = False
        New_Edit(0) = Users_CheckL(2)
        GSearch(0) = ""
        ' Users_Check(10) decides whether FrmANE1 opens modeless or modal. MoveAC does the same
        ' for FrmAAE2.
        If Users_Check(10) = True Then
            dialog.Show(Me)
        Else
            dialog.ShowDialog(Me)
        End If
    End Sub

    Private Sub MoveAC_Click(sender As System.Object, e As System.EventArgs) Handles MoveAC.Click

        Dim dialog As New FrmAAE2()
        If Users_Check(10) = True Then
            dialog.Show(Me)
        Else
            dialog.ShowDialog(Me)
        End If
    End Sub

    Private Sub Label5_Click(sender As System.Object, e As System.EventArgs) Handles Label5.Click
        ' Does nothing when NumRec is 0. Otherwise tNumInv, F_Date and CardG_SP are set before the
        ' modal FrmSEE3 opens.
        If NumRec = 0 Then Exit Sub
        Dim dialog As New FrmSEE3()
        tNumInv = NumRec
        F_Date = SDate.Value
        CardG_SP = False
        dialog.ShowDialog(Me)
    End Sub
End Class
