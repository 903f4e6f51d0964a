' Lists ledger entries from ACC_D_E joined to their Stock_L documents and filters them by date
' range, text boxes, three fixed NoInv values and an optional SP flag. It also lets the user add,
' open, delete, print, export and report those entries. Reading_Record turns the filter controls
' into a WHERE clause kept in SWhere. Flex_Ref runs the list query and then a totals query with
' that same clause. SQL Server, Access and MySQL each get their own command and reader, chosen by
' DatabaseType. Is_SP stays False until late in Load, which keeps the combo handlers from
' refreshing early.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient

Public Class FrmSPE7
    ''' <summary>
    ''' Scratch value for the resize handler: it first holds GroupBox1's old width, then the change
    ''' in width.
    ''' </summary>
    Dim Xi As Integer
    ''' <summary>
    ''' Reused across refreshes: Flex_Ref clears its rows and reloads it, and it is bound as the
    ''' grid's DataSource.
    ''' </summary>
    Dim DT As New DataTable
    ''' <summary>
    ''' Used only by P10 to pass both filtered tables to the report; it is cleared after each print.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' False until Load has set the dates and size. It gates the combo refresh handler and, while
    ''' False, adds a Number = 0 condition in Reading_Record.
    ''' </summary>
    Dim Is_SP As Boolean = False

    ''' <summary>
    ''' WHERE clause from the last Reading_Record call. P03 reuses it to recompute totals after
    ''' deleting, so those totals follow the filter of the last refresh, not the current control
    ''' contents.
    ''' </summary>
    Private SWhere As String
    Private STable As String

    ''' <summary>
    ''' Escapes user text for a quoted SQL literal. Single quotes are doubled, e.g. O'Brien becomes
    ''' O''Brien. On MySQL backslashes are doubled as well, e.g. a\b becomes a\\b.
    ''' </summary>
    Private Function Sql_Text(ByVal S As String) As String
        If DatabaseType = DatabaseTypes.MySql Then S = Replace(S, "\", "\\")
        Return Replace(S, "'", "''")
    End Function

    ''' <summary>
    ''' Writes the clause into the caller's variable through ByRef; Flex_Ref passes SWhere. Column
    ''' names carry table prefixes because the clause is used after a join of ACC_D_E and Stock_L.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next

        ' Only the date delimiters differ: Access needs #…# around dates, while SQL Server and
        ' MySQL take quoted strings.
        If DatabaseType = DatabaseTypes.SQLServer Then
            S1 = " Where ACC_D_E.E_Date Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And ACC_D_E.Amount <> 0"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            S1 = " Where ACC_D_E.E_Date Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# And ACC_D_E.Amount <> 0"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            S1 = " Where ACC_D_E.E_Date Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And ACC_D_E.Amount <> 0"
        End If

        ' Each text box is wrapped in %…%, so an empty box matches any non-null value and typed
        ' text matches as a substring. Note.Text is tested against both E_Note and Note, so both
        ' columns must contain it. Code = 2 and Type = 3 are fixed conditions applied to every
        ' query.
        S1 = S1 & " And ACC_D_E.E_Code Like '%" & Sql_Text(SCode.Text) & "%' And ACC_D_E.Name Like '%" & Sql_Text(SName.Text) & "%' And ACC_D_E.CodeD Like '%" & Sql_Text(CodeD.Text) & "%' And ACC_D_E.NameD Like '%" & Sql_Text(NameD.Text) & "%' And ACC_D_E.E_Note Like '%" & Sql_Text(Note.Text) & "%' And Stock_L.CCode Like '%" & Sql_Text(CCode.Text) & "%' And Stock_L.NoInvE Like '%" & Sql_Text(NoInv.Text) & "%' And Stock_L.NumInv Like '%" & Sql_Text(SNumDoc.Text) & "%' And ACC_D_E.Note Like '%" & Sql_Text(Note.Text) & "%' And ACC_D_E.Code = 2 And ACC_D_E.Type = 3"

        ' Limits results to the three listed Stock_L.NoInv document values.
        S1 = S1 & " And (Stock_L.NoInv = 'فاتورة شراء' Or Stock_L.NoInv = 'فاتورة مصروف' Or Stock_L.NoInv = 'مرتجع شراء')"

        ' SQL Server compares SP with the string 'True'; the other databases use the boolean
        ' literal True.
        If CheckBox5.Checked And DatabaseType = DatabaseTypes.SQLServer Then
            S1 = S1 & " And Stock_L.SP = 'True'"
        End If

        If CheckBox5.Checked And Not DatabaseType = DatabaseTypes.SQLServer Then
            S1 = S1 & " And Stock_L.SP = True"
        End If

        ' Applies only while Is_SP is False, that is before Load sets it to True.
        If Not Is_SP Then S1 = S1 & " And ACC_D_E.Number = 0"
    End Sub
    ''' <summary>
    ''' Places the form at 20,20 and sizes it 40 pixels smaller than the main form's toolbar width
    ''' and height. The resulting SizeChanged event then lays out the child controls.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next

        Me.Top = 20
        Me.Left = 20
        Me.Width = (FrmMain.ToolStrip1.Width - 40)
        Me.Height = (FrmMain.Height - 40)
    End Sub
    ''' <summary>
    ''' Controls are moved by the change in width rather than set to absolute positions. Example:
    ''' GroupBox1 goes from 900 to 1000, so Xi becomes 100. The grid then widens by 100, the labels
    ''' and combos on the right shift right by 100, and the text boxes grow by 100.
    ''' </summary>
    Private Sub FrmSPE7_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next

        Xi = Me.GroupBox1.Width
        Me.GroupBox1.Width = (Me.Width - 40)
        Xi = Me.GroupBox1.Width - Xi

        Me.DG.Width = (Me.DG.Width + Xi)

        Me.Label7.Left = (Me.Label7.Left + Xi)
        Me.NoInv.Left = (Me.NoInv.Left + Xi)
        Me.Label9.Left = (Me.Label9.Left + Xi)
        Me.SNumDoc.Left = (Me.SNumDoc.Left + Xi)

        Me.CheckBox5.Left = (Me.CheckBox5.Left + Xi)
        Me.SName.Width = (Me.SName.Width + Xi)
        Me.NameD.Width = (Me.NameD.Width + Xi)

        Me.Note.Width = (Me.Note.Width + Xi)

        Me.SubTotal.Width = (Me.SubTotal.Width + Xi)
        ' The grid takes whatever height is left below the toolbar and filter group and above the
        ' totals strip, with a 62-pixel margin.
        Me.DG.Height = (Me.Height - Me.ToolStrip1.Height - Me.GroupBox1.Height - Me.SubTotal.Height - 62)

        ' Each of the four total labels gets a quarter of SubTotal's width. Width is an Integer,
        ' so the Double result is rounded, e.g. 1002 / 4 = 250.5 becomes 250.
        Me.TQty.Width = (Me.SubTotal.Width) / 4
        Me.TotalIn.Width = (Me.SubTotal.Width) / 4
        Me.TotalOut.Width = (Me.SubTotal.Width) / 4
        Me.Total.Width = (Me.SubTotal.Width) / 4
    End Sub

    ''' <summary>
    ''' P05 depends only on the permission check. The other buttons act on existing rows, so they
    ''' are disabled when the grid is empty, whatever the permissions.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next

        P05.Enabled = Users_CheckL(33)

        If Me.DG.RowCount > 0 Then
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
    ''' Rebuilds SWhere from the controls, reloads the grid and recomputes the totals. It is called
    ''' after load, by every filter change, by F5 and after a child form reports a save.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next

        Me.Cursor = Cursors.WaitCursor

        Call Reading_Record(SWhere)

        ' The old binding is removed before DT is cleared, so the grid does not react to the table
        ' while it is emptied and reloaded.
        Me.DG.DataBindings.Clear()
        Me.DG.DataMember = ""
        Me.DG.ClearSelection()
        Me.DG.DataSource = Nothing

        DT.Clear()

        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Column order in this SELECT fixes the grid indexes used below and elsewhere. Index
            ' 0, ACC_D_E.Number, is hidden but is the record key read by P03, P04 and DG_KeyDown.
            GSQLCmd = New SqlCommand("SELECT ACC_D_E.Number, Stock_L.NumInv, Stock_L.NoInvE, Stock_L.Code, Stock_L.Name, ACC_D_E.Amount, Stock_L.CCode, ACC_D_E.E_Note, ACC_D_E.Note, ACC_D_E.E_Date FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere & " Order By ACC_D_E.E_Date, ACC_D_E.NumB", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)

            Me.DG.DataSource = DT

            ' The reader must be closed before the totals query runs a second reader on the same
            ' connection.
            GDR.Close()

            ' Called after binding, so RowCount reflects the new rows.
            Call S_Enabled()

        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("SELECT ACC_D_E.Number, Stock_L.NumInv, Stock_L.NoInvE, Stock_L.Code, Stock_L.Name, ACC_D_E.Amount, Stock_L.CCode, ACC_D_E.E_Note, ACC_D_E.Note, ACC_D_E.E_Date FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere & " Order By ACC_D_E.E_Date, ACC_D_E.NumB", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)

            Me.DG.DataSource = DT

            AccessDR.Close()

            Call S_Enabled()

        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySqlCommand("SELECT ACC_D_E.Number, Stock_L.NumInv, Stock_L.NoInvE, Stock_L.Code, Stock_L.Name, ACC_D_E.Amount, Stock_L.CCode, ACC_D_E.E_Note, ACC_D_E.Note, ACC_D_E.E_Date FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere & " Order By ACC_D_E.E_Date, ACC_D_E.NumB", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)

            Me.DG.DataSource = DT

            MyDR.Close()

            Call S_Enabled()

        End If

        Me.DG.Columns(1).HeaderText = "Invoice No"
        Me.DG.Columns(2).HeaderText = "Invoice Type"
        Me.DG.Columns(3).HeaderText = "Supplier Code"
        Me.DG.Columns(4).HeaderText = "Supplier Name"
        Me.DG.Columns(5).HeaderText = "Payment"
        Me.DG.Columns(6).HeaderText = "Method Of Pay"
        Me.DG.Columns(7).HeaderText = "Notes"
        Me.DG.Columns(8).HeaderText = "Reference"
        Me.DG.Columns(9).HeaderText = "Date"

        Me.DG.Columns(0).Visible = False

        Me.DG.Columns(1).Width = 90
        Me.DG.Columns(2).Width = 120
        Me.DG.Columns(3).Width = 100
        Me.DG.Columns(4).Width = 250
        Me.DG.Columns(5).Width = 80
        Me.DG.Columns(6).Width = 70
        Me.DG.Columns(8).Width = 150
        Me.DG.Columns(9).Width = 90
        ' Notes takes up whatever width the fixed-width columns leave.
        Me.DG.Columns(7).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        If Me.DG.RowCount > 0 Then

            ' The count comes from the grid rows; the sums below come from a second database query
            ' using the same SWhere.
            Me.TQty.Text = "Payments Total : " & Me.DG.Rows.Count

            If DatabaseType = DatabaseTypes.SQLServer Then
                ' With permission 33 each amount is multiplied by SolM; otherwise it is divided.
                ' Example: Maden 100 with SolM 2 adds 200 in the first case and 50 in the second.
                If Users_Check(33) Then GSQLCmd.CommandText = "Select Sum(ACC_D_E.Maden * ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen * ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                If Not Users_Check(33) Then GSQLCmd.CommandText = "Select Sum(ACC_D_E.Maden / ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen / ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                GDR = GSQLCmd.ExecuteReader

                GDR.Read()

                Me.TotalOut.Text = "Total Out : " & Math.Round(GDR.Item("SDaen"), Users_Digits)
                Me.TotalIn.Text = "Total In : " & Math.Round(GDR.Item("SMaden"), Users_Digits)
                ' Net total is SDaen minus SMaden, e.g. 500 − 120 = 380, rounded to Users_Digits
                ' places.
                Me.Total.Text = "Total Amount : " & Math.Round(GDR.Item("SDaen") - GDR.Item("SMaden"), Users_Digits)

                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                If Users_Check(33) Then AccessCmd.CommandText = "Select Sum(ACC_D_E.Maden * ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen * ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                If Not Users_Check(33) Then AccessCmd.CommandText = "Select Sum(ACC_D_E.Maden / ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen / ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                AccessDR = AccessCmd.ExecuteReader

                AccessDR.Read()

                Me.TotalOut.Text = "Total Out : " & Math.Round(AccessDR.Item("SDaen"), Users_Digits)
                Me.TotalIn.Text = "Total In : " & Math.Round(AccessDR.Item("SMaden"), Users_Digits)
                Me.Total.Text = "Total Amount : " & Math.Round(AccessDR.Item("SDaen") - AccessDR.Item("SMaden"), Users_Digits)

                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                If Users_Check(33) Then MySQLCmd.CommandText = "Select Sum(ACC_D_E.Maden * ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen * ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                If Not Users_Check(33) Then MySQLCmd.CommandText = "Select Sum(ACC_D_E.Maden / ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen / ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                MyDR = MySQLCmd.ExecuteReader

                MyDR.Read()

                Me.TotalOut.Text = "Total Out : " & Math.Round(MyDR.Item("SDaen"), Users_Digits)
                Me.TotalIn.Text = "Total In : " & Math.Round(MyDR.Item("SMaden"), Users_Digits)
                Me.Total.Text = "Total Amount : " & Math.Round(MyDR.Item("SDaen") - MyDR.Item("SMaden"), Users_Digits)

                MyDR.Close()
            End If

        Else
            ' With no rows, no totals query is run and all labels are reset to zero.
            Me.TQty.Text = "Payments Total : 0"
            Me.TotalOut.Text = "Total Out : 0"
            Me.TotalIn.Text = "Total In : 0"
            Me.Total.Text = "Total Amount : 0"
        End If

        Me.Cursor = Cursors.Default
    End Sub
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Sets pink on the default style and white on the alternating style, so grid rows
        ' alternate between the two colours. This runs on every cell format event.
        Me.DG.DefaultCellStyle.BackColor = System.Drawing.Color.LightPink
        Me.DG.AlternatingRowsDefaultCellStyle.BackColor = System.Drawing.Color.White
    End Sub

    Private Sub FrmSPE7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the form and F5 reloads it with the current filters.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' The order matters. Is_SP stays False while the dates are filled and the form is resized, so
    ''' combo events do not trigger refreshes. It is set True just before the first Flex_Ref.
    ''' </summary>
    Private Sub FrmSPE7_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Is_SP = False

        Call Get_Dates(FDate.Value, TDate.Value, "ACC_D")

        Call Auto_Size()

        Is_SP = True

        Call Flex_Ref()
    End Sub

    Private Sub FrmSPE7_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Empties the cached rows when the form closes.
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Deletes the selected entries from the database and the grid, then refreshes the counts and
    ''' totals without a full reload.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next

        ' When check 1 is off no confirmation is asked and 6, the value of vbYes, is assumed.
        If Users_Check(1) Then
            T_NumRec = MsgBox(LMessage(6), vbYesNo + vbCritical, STitle)
        Else
            T_NumRec = 6
        End If

        If T_NumRec = 6 Then
            Me.Cursor = Cursors.WaitCursor

            Call Open_Net()

            For Each Ro As DataGridViewRow In Me.DG.SelectedRows
                ' Clears any earlier error, so Err.Number below reflects only this row's three
                ' deletions.
                Err.Clear()
                ' Every call for a row is keyed by the hidden Number in column 0. Stock_D rows are
                ' matched where UPrice equals that number, NumInv is 0 and CodeA is empty.
                Call RemoveMasterVouchersBalance(Me.DG.Item(0, Ro.Index).Value)
                Call Data_Delete("ACC_D", " Where [Number] = " & Me.DG.Item(0, Ro.Index).Value)
                Call Data_Delete("Stock_D", " Where [NumInv] = 0 And [CodeA] = '' And [UPrice] = " & Me.DG.Item(0, Ro.Index).Value)

                ' On the first failure the message is shown and the loop stops. The failing row
                ' stays in the grid, and rows not yet reached are left untouched.
                If Err.Number <> 0 Then
                    MsgBox(Err.Description, vbCritical, STitle)
                    Exit For
                End If

                Me.DG.Rows.RemoveAt(Ro.Index)

                ' Lets the grid repaint between deletions of a large selection.
                Application.DoEvents()
            Next

            Me.Cursor = Cursors.Default

            Call S_Enabled()
            Call Close_Net()

            If Me.DG.RowCount > 0 Then
                ' The count comes from the remaining grid rows. The sums are requeried from the
                ' database with the last SWhere, so they no longer include deleted entries.
                Me.TQty.Text = "Payments Total : " & Me.DG.Rows.Count

                If DatabaseType = DatabaseTypes.SQLServer Then
                    If Users_Check(33) Then GSQLCmd.CommandText = "Select Sum(ACC_D_E.Maden * ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen * ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                    If Not Users_Check(33) Then GSQLCmd.CommandText = "Select Sum(ACC_D_E.Maden / ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen / ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                    GDR = GSQLCmd.ExecuteReader

                    GDR.Read()

                    Me.TotalOut.Text = "Total Out : " & Math.Round(GDR.Item("SDaen"), Users_Digits)
                    Me.TotalIn.Text = "Total In : " & Math.Round(GDR.Item("SMaden"), Users_Digits)
                    Me.Total.Text = "Total Amount : " & Math.Round(GDR.Item("SDaen") - GDR.Item("SMaden"), Users_Digits)

                    GDR.Close()
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    If Users_Check(33) Then AccessCmd.CommandText = "Select Sum(ACC_D_E.Maden * ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen * ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                    If Not Users_Check(33) Then AccessCmd.CommandText = "Select Sum(ACC_D_E.Maden / ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen / ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                    AccessDR = AccessCmd.ExecuteReader

                    AccessDR.Read()

                    Me.TotalOut.Text = "Total Out : " & Math.Round(AccessDR.Item("SDaen"), Users_Digits)
                    Me.TotalIn.Text = "Total In : " & Math.Round(AccessDR.Item("SMaden"), Users_Digits)
                    Me.Total.Text = "Total Amount : " & Math.Round(AccessDR.Item("SDaen") - AccessDR.Item("SMaden"), Users_Digits)

                    AccessDR.Close()
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    If Users_Check(33) Then MySQLCmd.CommandText = "Select Sum(ACC_D_E.Maden * ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen * ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                    If Not Users_Check(33) Then MySQLCmd.CommandText = "Select Sum(ACC_D_E.Maden / ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen / ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                    MyDR = MySQLCmd.ExecuteReader

                    MyDR.Read()

                    Me.TotalOut.Text = "Total Out : " & Math.Round(MyDR.Item("SDaen"), Users_Digits)
                    Me.TotalIn.Text = "Total In : " & Math.Round(MyDR.Item("SMaden"), Users_Digits)
                    Me.Total.Text = "Total Amount : " & Math.Round(MyDR.Item("SDaen") - MyDR.Item("SMaden"), Users_Digits)

                    MyDR.Close()
                End If
            Else
                Me.TQty.Text = "Payments Total : 0"
                Me.TotalOut.Text = "Total Out : 0"
                Me.TotalIn.Text = "Total In : 0"
                Me.Total.Text = "Total Amount : 0"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Also handles a double-click on the grid. It opens the entry editor for the current row,
    ''' passing its hidden Number through T_NumRec.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next

        If Me.DG.RowCount = 0 Then Exit Sub

        Dim ObjChild As New FrmQNE3

        Me.DG.Focus()

        ' The editor's edit mode follows whether P04 is enabled, which S_Enabled ties to
        ' permission 32.
        New_Edit(12) = P04.Enabled

        Is_Save(12) = False
        T_NumRec = Val(Me.DG.Item(0, Me.DG.CurrentRow.Index).Value)

        ' With Show the form returns at once, so the Is_Save check below runs before any save.
        ' Only with ShowDialog does the check run after the editor has closed.
        If Users_Check(10) Then
            ObjChild.Show(Me)
        Else
            ObjChild.ShowDialog(Me)
        End If

        If Is_Save(12) Then Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Opens the new-entry form. T_NumRec = 0 and New_Edit(19) = True are set before it is shown,
    ''' and a refresh follows only if Is_Save(19) is set when control returns.
    ''' </summary>
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next

        Dim ObjChild As New FrmSQE7

        New_Edit(19) = True
        T_NumRec = 0

        Is_Save(19) = False
        If Users_Check(10) Then
            ObjChild.Show(Me)
        Else
            ObjChild.ShowDialog(Me)
        End If

        If Is_Save(19) Then Call Flex_Ref()
    End Sub
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click

        ' Header and Footer are set before the print call; the footer repeats the four total
        ' labels.
        Header = "* Paid Invoices List *"
        Footer = TQty.Text & "    " & TotalOut.Text & "    " & TotalIn.Text & "    " & Total.Text

        Call ClassPrinterE.Print_DataGridView(Me.DG)
    End Sub
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        ' Resets the date range the same way Load does, then reloads.
        Call Get_Dates(FDate.Value, TDate.Value, "ACC_D")

        Call Flex_Ref()
    End Sub
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ' The export form is given this grid before it is shown modally.
        ExpExcelE.DG = DG
        ExpExcelE.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Builds report data with no join: ACC_D_E and Stock_L are each filtered on their own columns,
    ''' so the column names carry no table prefix. NumDoc &lt;&gt; 0 is used on ACC_D_E in place of
    ''' the join. The Is_SP condition is not applied here.
    ''' </summary>
    Private Sub P10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P10.Click
        On Error Resume Next

        Dim S1 As String = "", S2 As String = ""

        If DatabaseType = DatabaseTypes.SQLServer Then
            S1 = " Where E_Date Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And Amount <> 0"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            S1 = " Where E_Date Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# And Amount <> 0"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            S1 = " Where E_Date Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And Amount <> 0"
        End If

        S1 = S1 & " And E_Code Like '%" & Sql_Text(SCode.Text) & "%' And Name Like '%" & Sql_Text(SName.Text) & "%' And CodeD Like '%" & Sql_Text(CodeD.Text) & "%' And NameD Like '%" & Sql_Text(NameD.Text) & "%' And E_Note Like '%" & Sql_Text(Note.Text) & "%' And Note Like '%" & Sql_Text(Note.Text) & "%' And Type = 3 And NumDoc <> 0 And Code = 2"
        S2 = " Where CCode Like '%" & Sql_Text(CCode.Text) & "%' And NoInv Like '%" & Sql_Text(NoInv.Text) & "%' And NumInv Like '%" & Sql_Text(SNumDoc.Text) & "%'"

        S2 = S2 & " And (NoInv = 'فاتورة شراء' Or NoInv = 'فاتورة مصروف' Or NoInv = 'مرتجع شراء')"

        If CheckBox5.Checked And DatabaseType = DatabaseTypes.SQLServer Then
            S2 = S2 & " And SP = 'True'"
        End If

        If CheckBox5.Checked And Not DatabaseType = DatabaseTypes.SQLServer Then
            S2 = S2 & " And SP = True"
        End If

        Call Read_To_DataSet("SELECT * FROM [ACC_D_E]" & S1, "ACC_D_E", DS)
        Call Read_To_DataSet("SELECT * FROM [Stock_L]" & S2, "Stock_L", DS)

        ' Both tables are handed over in DS along with report number 173; DS is cleared afterwards
        ' so the next print starts empty.
        Call ClassReportE.Print_Crystal(DS, 173, True)

        DS.Clear()
    End Sub

    ''' <summary>
    ''' Also handles CCode. Changing either combo refreshes the list, but only once Load has set
    ''' Is_SP.
    ''' </summary>
    Private Sub NoInv_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoInv.SelectedIndexChanged, CCode.SelectedIndexChanged
        If Not Is_SP Then Exit Sub

        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Pressing Enter in any text filter or date picker applies the filters.
    ''' </summary>
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SName.KeyDown, SCode.KeyDown, CodeD.KeyDown, NameD.KeyDown, Note.KeyDown, SNumDoc.KeyDown, FDate.KeyDown, TDate.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Handles CheckBox5; toggling it refreshes at once, with no Is_SP guard.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged
        Call Flex_Ref()
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next

        If e.KeyCode = Keys.Enter And Me.DG.RowCount > 0 Then

            ' Suppressing Enter keeps the grid from moving to the next row, so the row that is
            ' opened stays current. The rest mirrors P04_Click.
            e.SuppressKeyPress = True

            Dim ObjChild As New FrmQNE3

            New_Edit(12) = P04.Enabled

            Is_Save(12) = False
            T_NumRec = Val(Me.DG.Item(0, Me.DG.CurrentRow.Index).Value)

            If Users_Check(10) Then
                ObjChild.Show(Me)
            Else
                ObjChild.ShowDialog(Me)
            End If

            If Is_Save(12) Then Call Flex_Ref()
        End If
    End Sub
End Class
