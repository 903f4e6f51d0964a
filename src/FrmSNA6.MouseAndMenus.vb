' Handles mouse and key input on the invoice form and the context menu that the account and the
' customer share. Right-clicking the journal grid or the account labels shows the account items of
' PopMnu, and the customer labels show the customer items. Each of these paths stores the chosen
' record's Number in T_NumRec and its code in tCode. The menu handlers then open an edit or
' movement form, modeless when Users_Check(10) is True and modal otherwise. Key filters keep
' apostrophes out of the text boxes and letters out of the numeric boxes.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Class FrmSNA6
    Inherits System.Windows.Forms.Form

    Private Sub DG2_CellDoubleClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellDoubleClick
        ' Columns 2 and 3 open the lookup by code or by name. Columns 4 and 6 load ACombo2 with
        ' notes from ACC_X or with currencies, activate it, and then put the cell's current text
        ' in it.
        If DG2.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmAL1(DG2.Item(2, DG2.CurrentRow.Index).Value, "", 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmAL1("", DG2.Item(3, DG2.CurrentRow.Index).Value, 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 4 Then
            Read_Text(ACombo2, "ACC_X", "Note")
            Activation_Item(2, 1)
            ACombo2.Text = DG2.Item(4, DG2.CurrentRow.Index).Value
        ElseIf DG2.CurrentCell.ColumnIndex = 6 Then
            Read_SMoney(ACombo2)
            Activation_Item(2, 1)
            ACombo2.Text = DG2.Item(6, DG2.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub DG2_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellClick
        ' While bDoNotEdit is set, a click passes the remembered LastCol and LastRow of grid 2 to
        ' PSetCellValue before the click is handled.
        If bDoNotEdit = True Then
            PSetCellValue(2, LastCol, LastRow)
        End If
    End Sub
    Private Sub DG2_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles DG2.KeyPress
        pEditGrid(2, e.KeyChar, DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
    End Sub
    Private Sub DG2_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG2.CellFormatting
        ' Runs for every cell that is formatted; together the two settings give rows that
        ' alternate between yellow and white.
        DG2.DefaultCellStyle.BackColor = Color.Yellow
        DG2.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub DG2_MouseDown(sender As Object, e As MouseEventArgs) Handles DG2.MouseDown
        On Error Resume Next
        ' The grid must have rows, and column 2 of the row right-clicked, made the current row,
        ' must hold a code.
        If DG2.RowCount = 0 Then Exit Sub
        If e.Button = MouseButtons.Right Then
            ' Hit-testing moves the current cell to the right-clicked row, so every later read of
            ' CurrentRow uses that row; a left click keeps the previous current row.
            Dim Hit As DataGridView.HitTestInfo = DG2.HitTest(e.X, e.Y)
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
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_NumRec = 0
            ' Each database branch runs the same lookup through its own provider. The Access
            ' branch uses a positional ? placeholder, so the parameter name there is not matched
            ' against the SQL.
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = @Code"
                GSQLCmd.Parameters.Clear()
                GSQLCmd.Parameters.AddWithValue("@Code", CStr(DG2.Item(2, DG2.CurrentRow.Index).Value))
                GDR = GSQLCmd.ExecuteReader
                ' When no account has this code, T_NumRec stays 0.
                GDR.Read()
                If GDR.HasRows Then
                    ' Number is taken from the first account row that matches.
                    T_NumRec = GDR.Item("Number")
                End If
                GDR.Close()
                GSQLCmd.Parameters.Clear()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = ?"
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
                myDR = MySQLCmd.ExecuteReader
                myDR.Read()
                If myDR.HasRows Then
                    T_NumRec = myDR.Item("Number")
                End If
                myDR.Close()
                MySQLCmd.Parameters.Clear()
            End If
            ' tCode gets the code even when no account matched, and in that case T_NumRec stays 0.
            tCode = DG2.Item(2, DG2.CurrentRow.Index).Value

        End If
    End Sub
    Private Sub SName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SName.KeyPress, ACombo1.KeyPress, RMoney.KeyPress, NumInv.KeyPress, Text2.KeyPress, Text1.KeyPress, SalesMan.KeyPress, Customer.KeyPress, Note.KeyPress, CCode.KeyPress
        ' Apostrophes are dropped because the text in these boxes is placed inside single-quoted
        ' SQL literals when the invoice is saved.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
    Private Sub NumB_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SCode.KeyPress
        ' Allows backspace (8), minus (45) and the digits 0 to 9 (48 to 57) and swallows every
        ' other key, so the account code can only be typed as a signed number.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub
    Private Sub SolM_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SolM.KeyPress, Discount.KeyPress, SolD.KeyPress, SolH.KeyPress
        ' Works like the code filter with the period (46) added, so amounts may carry decimals.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub
    Private Sub Label11_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label5.MouseDown, Label11.MouseDown
        ' A NumCode of 0 means no account has been chosen yet, so no menu appears.
        If NumCode = 0 Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Visible = True
            MoveAC.Visible = True
            EditCustomer.Visible = False
            MoveCustomer.Visible = False
            ToolStripMenuItem1.Visible = False
            ToolStripSeparator12.Visible = True
            ToolStripMenuItem4.Visible = False
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_NumRec = NumCode
            tCode = SCode.Text

        End If
    End Sub
    Private Sub Label9_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label9.MouseDown, Label8.MouseDown
        ' Customer version of the account menu: it needs a chosen customer (NCustomer not 0),
        ' shows the customer items, and stores the customer's Number and CCode.
        If NCustomer = 0 Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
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
        Dim FEdit As New FrmANA1
        ' Resets the shared save flag and search text in slot 0 and sets its edit permission
        ' before the edit form is shown.
        tCodeR = "" : Is_Save(0) = False : New_Edit(0) = Users_CheckL(2) : GSearch(0) = ""
        If Users_Check(10) = True Then
            FEdit.Show(Me)
        Else
            FEdit.ShowDialog(Me)
        End If
    End Sub
    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim FrmTrans As New FrmAAA2
        If Users_Check(10) = True Then
            FrmTrans.Show(Me)
        Else
            FrmTrans.ShowDialog(Me)
        End If
    End Sub

    Private Sub EditCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditCustomer.Click
        ' Allow decides the form. A value of 0 opens FrmANA5 using slot 1 and GSearch(2); any
        ' other value opens FrmENA1 using slot 23, GSearch(4) and Users_EmpChk(2) as its edit
        ' permission.
        If Allow = 0 Then
            Dim FEdit As New FrmANA5
            tCodeR = "" : Is_Save(1) = False : New_Edit(1) = Users_CheckL(2) : GSearch(2) = ""
            If Users_Check(10) = True Then
                FEdit.Show(Me)
            Else
                FEdit.ShowDialog(Me)
            End If
        Else
            Dim FEdit As New FrmENA1
            tCodeR = "" : Is_Save(23) = False : New_Edit(23) = Users_EmpChk(2) : GSearch(4) = ""
            If Users_Check(10) = True Then
                FEdit.Show(Me)
            Else
                FEdit.ShowDialog(Me)
            End If
        End If
    End Sub
    Private Sub MoveCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveCustomer.Click
        Dim ftranc7 As New FrmAAA7
        If Users_Check(10) = True Then
            ftranc7.Show(Me)
        Else
            ftranc7.ShowDialog(Me)
        End If
    End Sub
    Private Sub Label40_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label40.Click
        ' A NumRec of 0 means the invoice has no stored header yet, so nothing is shown. Otherwise
        ' the invoice's number and date are handed over through tNumInv and F_Date.
        If NumRec = 0 Then Exit Sub
        Dim FrmCard As New FrmSEA3
        tNumInv = NumRec : F_Date = SDate.Value : CardG_SP = True
        FrmCard.ShowDialog(Me)
    End Sub
End Class
