' Lists payment entries from ACC_D_E joined to Stock_L in the grid DG and totals them. From there
' the user can delete, open, add, print, export or report on the entries. Flex_Ref drives every
' refresh: Reading_Record turns the filter controls into the WHERE text kept in SWhere, and the
' matching query for SQL Server, Access or MySQL is chosen by DatabaseType and loaded into DT,
' which DG is bound to. The same SWhere feeds the sum query behind the four total labels, both
' after a refresh and after P03_Click deletes rows. Is_SP keeps selection handlers quiet until
' Load has set the dates, and Is_Del blocks the form's shortcut keys while a delete loop is
' running.
Imports System.Data.OleDb
Public Class FrmSPE6
    ''' <summary>
    ''' Scratch value for FrmSPE6_SizeChanged: it first holds GroupBox1's old width, then the change
    ''' in width that every resized control is shifted by.
    ''' </summary>
    Dim Xi As Integer

    ''' <summary>
    ''' Holds the grid rows. Flex_Ref clears and reloads this same table rather than replacing it.
    ''' </summary>
    Dim DT As New DataTable
    ''' <summary>
    ''' Filled only by P10_Click for the report and emptied again once the report call returns.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' While False, the combo-box handler skips refreshing and Reading_Record adds "ACC_D_E.Number
    ''' = 0". FrmSPE6_Load sets it True before the first Flex_Ref.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' True only while P03_Click is deleting rows. FrmSPE6_KeyDown then ignores Esc and F5.
    ''' </summary>
    Dim Is_Del As Boolean = False

    ''' <summary>
    ''' WHERE clause from the last Flex_Ref. P03_Click reuses it so the totals after a delete come
    ''' from the same filter as the grid.
    ''' </summary>
    Dim SWhere As String
    Dim STable As String

    ''' <summary>
    ''' Prepares user text for a quoted SQL literal by doubling single quotes, so O'Neil becomes
    ''' O''Neil. For MySQL it also doubles backslashes, because MySQL treats a backslash inside a
    ''' string literal as an escape character.
    ''' </summary>
    Private Function Sql_Text(ByVal S As String) As String
        S = Replace(S, "'", "''")
        If DatabaseType = DatabaseTypes.MySql Then S = Replace(S, "\", "\\")
        Return S
    End Function

    ''' <summary>
    ''' Writes the full WHERE clause into S1 (passed ByRef, in practice SWhere). It starts from the
    ''' date range, because the delimiter differs by engine: Access needs #date#, while SQL Server
    ''' and MySQL take quoted dates. Both ends use R_Date formatting, and Between includes both
    ''' ends.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then
            S1 = " Where ACC_D_E.E_Date Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And ACC_D_E.Amount <> 0"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            S1 = " Where ACC_D_E.E_Date Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# And ACC_D_E.Amount <> 0"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            S1 = " Where ACC_D_E.E_Date Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And ACC_D_E.Amount <> 0"
        End If

        ' Each filter box becomes a Like '%text%' test, so an empty box puts no limit on that
        ' column beyond excluding NULLs. For example, SCode "12" matches "A120". Note.Text is
        ' tested against both E_Note and Note, so a row needs the text in both. Code = 2 and Type
        ' = 1 are always applied.
        S1 &= " And ACC_D_E.E_Code Like '%" & Sql_Text(SCode.Text) & "%' And ACC_D_E.Name Like '%" & Sql_Text(SName.Text) & "%' And ACC_D_E.CodeD Like '%" & Sql_Text(CodeD.Text) & "%' And ACC_D_E.NameD Like '%" & Sql_Text(NameD.Text) & "%' And ACC_D_E.E_Note Like '%" & Sql_Text(Note.Text) & "%' And Stock_L.NoInvE Like '%" & Sql_Text(NoInv.Text) & "%' And Stock_L.NumInv Like '%" & Sql_Text(SNumDoc.Text) & "%' And ACC_D_E.Note Like '%" & Sql_Text(Note.Text) & "%' And ACC_D_E.Code = 2 And ACC_D_E.Type = 1"
        ' The item text must match exactly, including the leading space in " Cheques". Any other
        ' CCode value adds no CodeD condition.
        Select Case CCode.Text
            Case " Cheques"
                S1 &= " And ACC_D_E.CodeD = '" & Users_Code11 & "'"
            Case "Cash"
                S1 &= " And ACC_D_E.CodeD = '" & Users_Code1 & "'"
            Case "Bank"
                S1 &= " And ACC_D_E.CodeD = '" & Users_Text05 & "'"
        End Select
        ' Excludes three Stock_L.NoInv invoice types, given here as literal text values.
        S1 &= " And (Stock_L.NoInv <> 'فاتورة شراء' And Stock_L.NoInv <> 'فاتورة مصروف' And Stock_L.NoInv <> 'مرتجع شراء')"

        ' SQL Server gets SP compared with the quoted string 'True'. Access and MySQL take the
        ' bare boolean literal on the next line.
        If CheckBox5.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then S1 &= " And Stock_L.SP = 'True'"
        If CheckBox5.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then S1 &= " And Stock_L.SP = True"

        If Is_SP = False Then S1 &= " And ACC_D_E.Number = 0"
    End Sub

    ''' <summary>
    ''' Places the form 20 pixels in from the top left of the main window. Width is
    ''' FrmMain.ToolStrip1 width less both 20 pixel margins, so a 1400 pixel tool strip gives 1360.
    ''' Height is FrmMain's height less 40.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - (2 * Me.Left)
        Me.Height = FrmMain.Height - 40
    End Sub

    ''' <summary>
    ''' Works by change rather than absolute layout. For example, if GroupBox1 grows from 1000 to
    ''' 1100, Xi becomes 100. The right-hand filter controls then move right by 100, and DG and the
    ''' text boxes widen by 100. A shrink gives a negative Xi and reverses this.
    ''' </summary>
    Private Sub FrmSPE6_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        Xi = GroupBox1.Width
        ' Left
        GroupBox1.Width = Me.Width - (2 * Me.Left)
        Xi = GroupBox1.Width - Xi
        DG.Width += Xi
        Label7.Left += Xi
        NoInv.Left += Xi
        Label9.Left += Xi
        SNumDoc.Left += Xi
        CheckBox5.Left += Xi
        ' Width
        SName.Width += Xi
        NameD.Width += Xi
        Note.Width += Xi
        SubTotal.Width += Xi
        ' Height
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        ' Each of the four total labels gets a quarter of SubTotal's width. The Double result is
        ' rounded when assigned to Width, so 402 / 4 = 100.5 becomes 100.
        TQty.Width = SubTotal.Width / 4
        TotalIn.Width = SubTotal.Width / 4
        TotalOut.Width = SubTotal.Width / 4
        Total.Width = SubTotal.Width / 4
    End Sub

    ''' <summary>
    ''' P05 (add) depends only on Users_CheckL(33). The other five buttons need at least one grid
    ''' row as well as their flag, and P06, P09 and P10 all share Users_CheckL(35).
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(33)

        If DG.RowCount > 0 Then
            P03.Enabled = Users_CheckL(34)
            P04.Enabled = Users_CheckL(32)
            P06.Enabled = Users_CheckL(35)
            P09.Enabled = Users_CheckL(35)
            P10.Enabled = Users_CheckL(35)
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds SWhere, reloads the grid, sets the column layout, then computes the totals. Because
    ''' On Error Resume Next is in force, a failed query shows its message and the method carries on
    ''' to the layout and totals.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        '---------------------------------------------------------------------
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        Err.Clear()

        If DatabaseType = DatabaseTypes.SQLServer Then
            ' The column order here fixes the indexes used below and elsewhere. Column 0 is
            ' ACC_D_E.Number, which is hidden but read as the row key by P03_Click, P04_Click and
            ' DG_KeyDown.
            Gsqlcmd = New SqlClient.SqlCommand("SELECT ACC_D_E.Number, Stock_L.NumInv, Stock_L.NoInvE, Stock_L.Code, Stock_L.Name, ACC_D_E.Amount, ACC_D_E.NameD, ACC_D_E.E_Note, ACC_D_E.Note, ACC_D_E.E_Date FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere & " Order By ACC_D_E.E_Date, ACC_D_E.NumB", GSQLConnection)
            Gdr = Gsqlcmd.ExecuteReader()
            DT.Load(Gdr)
            DG.DataSource = DT
            Gdr.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
            S_Enabled()

        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("SELECT ACC_D_E.Number, Stock_L.NumInv, Stock_L.NoInvE, Stock_L.Code, Stock_L.Name, ACC_D_E.Amount, ACC_D_E.NameD, ACC_D_E.E_Note, ACC_D_E.Note, ACC_D_E.E_Date FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere & " Order By ACC_D_E.E_Date, ACC_D_E.NumB", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader()
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
            S_Enabled()

        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT ACC_D_E.Number, Stock_L.NumInv, Stock_L.NoInvE, Stock_L.Code, Stock_L.Name, ACC_D_E.Amount, ACC_D_E.NameD, ACC_D_E.E_Note, ACC_D_E.Note, ACC_D_E.E_Date FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere & " Order By ACC_D_E.E_Date, ACC_D_E.NumB", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader()
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
            S_Enabled()
        End If

        ' Headers are set by position, so they must follow the SELECT column order.
        DG.Columns(1).HeaderText = "Invoice No"
        DG.Columns(2).HeaderText = "Invoice Type"
        DG.Columns(3).HeaderText = "Account Code"
        DG.Columns(4).HeaderText = "Account Name"
        DG.Columns(5).HeaderText = "Payment"
        DG.Columns(6).HeaderText = "Payment Account"
        DG.Columns(7).HeaderText = "Notes"
        DG.Columns(8).HeaderText = "Reference"
        DG.Columns(9).HeaderText = "Date"

        DG.Columns(0).Visible = False

        DG.Columns(1).Width = 90
        DG.Columns(2).Width = 120
        DG.Columns(3).Width = 100
        DG.Columns(4).Width = 250
        DG.Columns(5).Width = 80
        DG.Columns(6).Width = 100
        DG.Columns(8).Width = 150
        DG.Columns(9).Width = 90

        ' Notes (E_Note) takes up whatever width the fixed-width columns leave.
        DG.Columns(7).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        ' Totals run a second query on the same command object with the same SWhere, so they cover
        ' the listed rows. Users_Check(33) chooses whether each amount is multiplied or divided by
        ' SolM: Maden 100 with SolM 2 gives 200 or 50. Total is SMaden minus SDaen, rounded to
        ' Users_Digits places, so 150.456 - 50.1 at 2 digits shows 100.36.
        If DG.RowCount > 0 Then
            TQty.Text = "Payments Total : " & DG.Rows.Count
            If DatabaseType = DatabaseTypes.SQLServer Then

                If Users_Check(33) = True Then
                    Gsqlcmd.CommandText = "Select Sum(ACC_D_E.Maden * ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen * ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                Else
                    Gsqlcmd.CommandText = "Select Sum(ACC_D_E.Maden / ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen / ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                End If

                Gdr = Gsqlcmd.ExecuteReader()
                Gdr.Read()
                TotalOut.Text = "Total Out : " & Math.Round(Gdr("SDaen"), Users_Digits)
                TotalIn.Text = "Total In : " & Math.Round(Gdr("SMaden"), Users_Digits)
                Total.Text = "Total Amount : " & Math.Round(Gdr("SMaden") - Gdr("SDaen"), Users_Digits)
                Gdr.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then

                If Users_Check(33) = True Then
                    AccessCmd.CommandText = "Select Sum(ACC_D_E.Maden * ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen * ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                Else
                    AccessCmd.CommandText = "Select Sum(ACC_D_E.Maden / ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen / ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                End If

                AccessDR = AccessCmd.ExecuteReader()
                AccessDR.Read()
                TotalOut.Text = "Total Out : " & Math.Round(AccessDR("SDaen"), Users_Digits)
                TotalIn.Text = "Total In : " & Math.Round(AccessDR("SMaden"), Users_Digits)
                Total.Text = "Total Amount : " & Math.Round(AccessDR("SMaden") - AccessDR("SDaen"), Users_Digits)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then

                If Users_Check(33) = True Then
                    MySQLCmd.CommandText = "Select Sum(ACC_D_E.Maden * ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen * ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                Else
                    MySQLCmd.CommandText = "Select Sum(ACC_D_E.Maden / ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen / ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                End If

                MyDR = MySQLCmd.ExecuteReader()
                MyDR.Read()
                TotalOut.Text = "Total Out : " & Math.Round(MyDR("SDaen"), Users_Digits)
                TotalIn.Text = "Total In : " & Math.Round(MyDR("SMaden"), Users_Digits)
                Total.Text = "Total Amount : " & Math.Round(MyDR("SMaden") - MyDR("SDaen"), Users_Digits)
                MyDR.Close()
            End If
        Else
            TQty.Text = "Payments Total : 0"
            TotalOut.Text = "Total Out : 0"
            TotalIn.Text = "Total In : 0"
            Total.Text = "Total Amount : 0"
        End If

        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Runs for every formatted cell and sets pink for normal rows and white for alternating rows.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightPink
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' The DoEvents call in P03_Click lets key presses through mid-delete, so Is_Del makes Esc and
    ''' F5 do nothing until the loop ends.
    ''' </summary>
    Private Sub FrmSPE6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If Is_Del Then Exit Sub
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Is_SP stays False while Get_Dates is called with both date pickers and "ACC_D", and while
    ''' Auto_Size runs. It only turns True just before the first load.
    ''' </summary>
    Private Sub FrmSPE6_Load(sender As Object, e As EventArgs) Handles Me.Load
        Is_SP = False
        Call Get_Dates(FDate.Value, TDate.Value, "ACC_D")
        Auto_Size()
        Is_SP = True
        Flex_Ref()
    End Sub

    Private Sub FrmSPE6_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' 36 is MsgBox Yes/No with a question icon, and 6 is the Yes result. Without Users_Check(1),
    ''' T_NumRec is set to 6 so no confirmation is asked.
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        On Error Resume Next
        If Users_Check(1) = True Then T_NumRec = MsgBox(LMessage(6), 36, STitle) Else T_NumRec = 6
        If T_NumRec = 6 Then
            Me.Cursor = Cursors.WaitCursor
            ' Open_Net runs before the deletes and Close_Net after them.
            Open_Net()
            ' For each selected row, the balance is removed first, then the ACC_D entry, then the
            ' Stock_D lines whose UPrice holds the same number. The row then leaves the grid
            ' without a full reload. A failed delete stops there with its message, and its row
            ' stays.
            Is_Del = True
            For Each RoWX As DataGridViewRow In DG.SelectedRows
                RemoveMasterVouchersBalance(DG(0, RoWX.Index).Value)
                ' Clears any error left by RemoveMasterVouchersBalance, so the test below reflects
                ' only the ACC_D delete.
                Err.Clear()
                Data_Delete("ACC_D", " Where [Number] = " & DG(0, RoWX.Index).Value)
                If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle) : Exit For
                ' Stock_D lines are matched by UPrice equal to the entry's Number, and only where
                ' NumInv is 0 and CodeA is an empty string.
                Data_Delete("Stock_D", " Where [NumInv] = 0 And [CodeA] = '' And [UPrice] = " & DG(0, RoWX.Index).Value)
                If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle) : Exit For

                DG.Rows.RemoveAt(RoWX.Index)
                ' Repaints the grid and processes pending input between rows, which is why Is_Del
                ' guards the form's keys.
                My.Application.DoEvents()
            Next
            Is_Del = False
            Me.Cursor = Cursors.Default
            S_Enabled()
            Close_Net()

            ' The grid is not reloaded here. The count comes from the rows still in DG, and the
            ' sums are requeried with the saved SWhere, following the same Users_Check(33)
            ' multiply-or-divide rule as Flex_Ref.
            If DG.RowCount > 0 Then
                TQty.Text = "Payments Total : " & DG.Rows.Count
                If DatabaseType = DatabaseTypes.SQLServer Then

                    If Users_Check(33) = True Then
                        Gsqlcmd.CommandText = "Select Sum(ACC_D_E.Maden * ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen * ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                    Else
                        Gsqlcmd.CommandText = "Select Sum(ACC_D_E.Maden / ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen / ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                    End If

                    Gdr = Gsqlcmd.ExecuteReader()
                    Gdr.Read()
                    TotalOut.Text = "Total Out : " & Math.Round(Gdr("SDaen"), Users_Digits)
                    TotalIn.Text = "Total In : " & Math.Round(Gdr("SMaden"), Users_Digits)
                    Total.Text = "Total Amount : " & Math.Round(Gdr("SMaden") - Gdr("SDaen"), Users_Digits)
                    Gdr.Close()
                ElseIf DatabaseType = DatabaseTypes.Access Then

                    If Users_Check(33) = True Then
                        AccessCmd.CommandText = "Select Sum(ACC_D_E.Maden * ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen * ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                    Else
                        AccessCmd.CommandText = "Select Sum(ACC_D_E.Maden / ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen / ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                    End If

                    AccessDR = AccessCmd.ExecuteReader()
                    AccessDR.Read()
                    TotalOut.Text = "Total Out : " & Math.Round(AccessDR("SDaen"), Users_Digits)
                    TotalIn.Text = "Total In : " & Math.Round(AccessDR("SMaden"), Users_Digits)
                    Total.Text = "Total Amount : " & Math.Round(AccessDR("SMaden") - AccessDR("SDaen"), Users_Digits)
                    AccessDR.Close()
                ElseIf DatabaseType = DatabaseTypes.MySql Then

                    If Users_Check(33) = True Then
                        MySQLCmd.CommandText = "Select Sum(ACC_D_E.Maden * ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen * ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                    Else
                        MySQLCmd.CommandText = "Select Sum(ACC_D_E.Maden / ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen / ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                    End If

                    MyDR = MySQLCmd.ExecuteReader()
                    MyDR.Read()
                    TotalOut.Text = "Total Out : " & Math.Round(MyDR("SDaen"), Users_Digits)
                    TotalIn.Text = "Total In : " & Math.Round(MyDR("SMaden"), Users_Digits)
                    Total.Text = "Total Amount : " & Math.Round(MyDR("SMaden") - MyDR("SDaen"), Users_Digits)
                    MyDR.Close()
                End If
            Else
                TQty.Text = "Payments Total : 0"
                TotalOut.Text = "Total Out : 0"
                TotalIn.Text = "Total In : 0"
                Total.Text = "Total Amount : 0"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Also handles a double-click on the grid. It passes the current row's Number to FrmQNE3
    ''' through T_NumRec, and New_Edit(12) mirrors whether P04 is enabled. With Show, the
    ''' Is_Save(12) check runs as soon as the form opens; with ShowDialog, it runs after the form
    ''' closes.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim NewForm As New FrmQNE3
        '---------------------------------------------------------------------
        DG.Focus()

        New_Edit(12) = P04.Enabled
        Is_Save(12) = False
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        If Users_Check(10) = True Then NewForm.Show(Me) Else NewForm.ShowDialog(Me)

        If Is_Save(12) = True Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Opens FrmSQE6 for a new entry: slot 19 of New_Edit is set True and T_NumRec is set to 0. The
    ''' grid reloads only if Is_Save(19) is True when the check is reached.
    ''' </summary>
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim NewForm As New FrmSQE6
        '---------------------------------------------------------------------
        New_Edit(19) = True
        T_NumRec = 0
        Is_Save(19) = False
        If Users_Check(10) = True Then NewForm.Show(Me) Else NewForm.ShowDialog(Me)
        '---------------------------------------------------------------------
        If Is_Save(19) = True Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Header and Footer are set before Print_DataGridView is called. The footer copies the four
    ''' total labels as currently shown.
    ''' </summary>
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Header = "* Paid Invoices List *"
        Footer = TQty.Text & "    " & TotalOut.Text & "    " & TotalIn.Text & "    " & Total.Text
        Call ClassPrinterE.Print_DataGridView(DG)
    End Sub
    ''' <summary>
    ''' Runs Get_Dates on the date pickers again, then reloads with the current filters.
    ''' </summary>
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Call Get_Dates(FDate.Value, TDate.Value, "ACC_D")
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Hands the grid itself to ExpExcelE before opening it as a dialog.
    ''' </summary>
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelE.DG = DG
        ExpExcelE.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Builds separate filters for each table instead of the join used by Flex_Ref. ACC_D_E keeps
    ''' the date, text, Code and Type tests plus NumDoc &lt;&gt; 0, while the NoInv, NumInv,
    ''' type-exclusion and SP tests move to the Stock_L filter. The Is_SP Number = 0 condition is
    ''' not applied here.
    ''' </summary>
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        On Error Resume Next
        Dim S_Where As String = ""
        Dim S_Where1 As String = ""

        If DatabaseType = DatabaseTypes.SQLServer Then
            S_Where = " Where E_Date Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And Amount <> 0"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            S_Where = " Where E_Date Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# And Amount <> 0"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            S_Where = " Where E_Date Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And Amount <> 0"
        End If

        S_Where &= " And E_Code Like '%" & Sql_Text(SCode.Text) & "%' And Name Like '%" & Sql_Text(SName.Text) & "%' And CodeD Like '%" & Sql_Text(CodeD.Text) & "%' And NameD Like '%" & Sql_Text(NameD.Text) & "%' And E_Note Like '%" & Sql_Text(Note.Text) & "%' And Note Like '%" & Sql_Text(Note.Text) & "%' And Type = 1 And NumDoc <> 0 And Code = 2"
        Select Case CCode.Text
            Case " Cheques"
                S_Where &= " And CodeD = '" & Users_Code11 & "'"
            Case "Cash"
                S_Where &= " And CodeD = '" & Users_Code1 & "'"
            Case "Bank"
                S_Where &= " And CodeD = '" & Users_Text05 & "'"
        End Select

        S_Where1 = " Where NoInv Like '%" & Sql_Text(NoInv.Text) & "%' And NumInv Like '%" & Sql_Text(SNumDoc.Text) & "%'"
        S_Where1 &= " And (NoInv <> 'فاتورة شراء' And NoInv <> 'فاتورة مصروف' And NoInv <> 'مرتجع شراء')"

        If CheckBox5.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then S_Where1 &= " And SP = 'True'"
        If CheckBox5.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then S_Where1 &= " And SP = True"

        ' Loads the tables into DS under the names ACC_D_E and Stock_L, and Print_Crystal is then
        ' given report number 174.
        Call Read_To_DataSet("SELECT * FROM [ACC_D_E]" & S_Where & "", "ACC_D_E", DS)
        Call Read_To_DataSet("SELECT * FROM [Stock_L]" & S_Where1 & "", "Stock_L", DS)

        Call ClassReportE.Print_Crystal(DS, 174, True)
        DS.Clear()
    End Sub

    ''' <summary>
    ''' Shared by both combo boxes. It does nothing until FrmSPE6_Load has set Is_SP.
    ''' </summary>
    Private Sub NoInv_SelectedIndexChanged(sender As Object, e As EventArgs) Handles NoInv.SelectedIndexChanged, CCode.SelectedIndexChanged
        If Is_SP = False Then Exit Sub
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Pressing Enter in any text filter or either date picker reloads the grid.
    ''' </summary>
    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles SName.KeyDown, SCode.KeyDown, CodeD.KeyDown, NameD.KeyDown, Note.KeyDown, SNumDoc.KeyDown, FDate.KeyDown, TDate.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox5.CheckedChanged
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Opens the same FrmQNE3 edit flow as P04_Click. SuppressKeyPress keeps the grid from handling
    ''' Enter itself, so CurrentRow is still the row the user pressed Enter on.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim NewForm As New FrmQNE3
            '---------------------------------------------------------------------
            New_Edit(12) = P04.Enabled
            Is_Save(12) = False
            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            If Users_Check(10) = True Then NewForm.Show(Me) Else NewForm.ShowDialog(Me)

            If Is_Save(12) = True Then
                Flex_Ref()
            End If
        End If
    End Sub
End Class
