' Lists payment entries from ACC_D_E joined to their Stock_F invoices for a date range and a set
' of text filters, with totals, on whichever of SQL Server, Access or MySQL is configured.
' Reading_Record builds one WHERE clause into SWhere, and Flex_Ref runs both the listing query and
' the sum query with it, so the grid and the totals always describe the same rows. Toolbar buttons
' edit, add, delete, print, export and report. The edit and add forms are driven through the
' shared New_Edit, Is_Save and T_NumRec slots, and Flex_Ref reruns when a child form sets its
' Is_Save flag. Is_SP keeps combo-box events from querying before Load has set the dates.
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient

Public Class FrmSPA1
    ''' <summary>
    ''' Width change of GroupBox1 during a resize, used to shift or stretch every filter control by
    ''' the same amount.
    ''' </summary>
    Dim Xi As Integer
    Dim DT As New DataTable
    Dim DS As New DataSet
    ''' <summary>
    ''' Stays False until Load has filled the date pickers, so combo changes fired during setup do
    ''' not refresh. While it is False, Reading_Record also adds an ACC_D_E.Number = 0 condition.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Clause from the last Reading_Record call. The sum queries in Flex_Ref and P03_Click reuse
    ''' it, so totals match the filters of the last refresh rather than any edits typed since.
    ''' </summary>
    Dim SWhere As String
    Dim STable As String

    ''' <summary>
    ''' Makes filter text usable inside a quoted SQL literal by doubling single quotes. MySQL also
    ''' treats backslash as an escape, so it is doubled there too. For example, O'Neil becomes
    ''' O''Neil, and a\b becomes a\\b only on MySQL.
    ''' </summary>
    Private Function Sql_Text(ByVal S As String) As String
        S = Replace(S, "'", "''")
        If DatabaseType = DatabaseTypes.MySql Then S = Replace(S, "\", "\\")
        Return S
    End Function
    ''' <summary>
    ''' Writes the clause into the caller's string through ByRef. The date literal syntax depends on
    ''' the engine: Access needs # delimiters, while SQL Server and MySQL take quoted strings
    ''' formatted with R_Date.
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

        ' Each box becomes a contains-match with Like '%text%'. An empty box yields '%%', which
        ' matches any non-null value but still drops rows where that column is NULL. The fixed
        ' Code = 2 and Type = 0 conditions apply to every query.
        S1 &= " And ACC_D_E.E_Code Like '%" & Sql_Text(SCode.Text) & "%' And ACC_D_E.Name Like '%" & Sql_Text(SName.Text) & "%' And ACC_D_E.CodeD Like '%" & Sql_Text(CodeD.Text) & "%' And ACC_D_E.NameD Like '%" & Sql_Text(NameD.Text) & "%' And ACC_D_E.E_Note Like '%" & Sql_Text(Note.Text) & "%' And Stock_F.NoInv Like '%" & Sql_Text(NoInv.Text) & "%' And Stock_F.NumInv Like '%" & Sql_Text(SNumDoc.Text) & "%' And ACC_D_E.Note Like '%" & Sql_Text(Note.Text) & "%' And ACC_D_E.Code = 2 And ACC_D_E.Type = 0"

        ' The combo text picks one settlement account for CodeD. The match is exact, including the
        ' leading space in the first case, and any other text adds no account filter.
        Select Case CCode.Text
            Case " Cheques"
                S1 &= " And ACC_D_E.CodeD = '" & Users_Code11 & "'"
            Case "Cash"
                S1 &= " And ACC_D_E.CodeD = '" & Users_Code1 & "'"
            Case "Bank"
                S1 &= " And ACC_D_E.CodeD = '" & Users_Text05 & "'"
        End Select
        ' Limits the list to the four invoice-type literals stored in Stock_F.NoInv.
        S1 &= " And (Stock_F.NoInv = 'مبيعات' Or Stock_F.NoInv = 'مشتريات' Or Stock_F.NoInv = 'مر.مبيعات' Or Stock_F.NoInv = 'مر.مشتريات')"
        ' SQL Server compares SP with the string 'True', while Access and MySQL use the bare
        ' boolean literal, so the checkbox needs two branches.
        If CheckBox5.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then
            S1 &= " And Stock_F.SP = 'True'"
        End If
        If CheckBox5.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 &= " And Stock_F.SP = True"
        End If
        If Is_SP = False Then
            S1 &= " And ACC_D_E.Number = 0"
        End If
    End Sub
    ''' <summary>
    ''' Places the form 20 pixels inside the main window and sizes it from FrmMain's toolstrip width
    ''' and FrmMain's height.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
    End Sub
    ''' <summary>
    ''' Stretches GroupBox1 to the form width minus 40 and measures how much it grew. Controls on
    ''' the right edge then move by that delta and the text boxes widen by it. Example: a group box
    ''' going from 900 to 1000 gives Xi = 100, so every label moves 100 pixels right and SName,
    ''' NameD and Note each gain 100 pixels.
    ''' </summary>
    Private Sub FrmSPA1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi
        DG.Width = DG.Width + Xi

        Label3.Left = Label3.Left + Xi
        FDate.Left = FDate.Left + Xi
        Label4.Left = Label4.Left + Xi
        TDate.Left = TDate.Left + Xi
        Label5.Left = Label5.Left + Xi
        CCode.Left = CCode.Left + Xi
        Label1.Left = Label1.Left + Xi
        SCode.Left = SCode.Left + Xi
        SName.Width = SName.Width + Xi
        Label2.Left = Label2.Left + Xi
        CodeD.Left = CodeD.Left + Xi
        NameD.Width = NameD.Width + Xi
        Label6.Left = Label6.Left + Xi
        Note.Width = Note.Width + Xi
        SubTotal.Width = SubTotal.Width + Xi

        ' The grid takes the height left over after the toolstrip, the filter box and the summary
        ' strip, with a 62-pixel margin.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        ' The four summary labels split SubTotal equally. Example: an 800-pixel SubTotal gives 200
        ' pixels each.
        TQty.Width = SubTotal.Width / 4
        TotalIn.Width = SubTotal.Width / 4
        TotalOut.Width = SubTotal.Width / 4
        Total.Width = SubTotal.Width / 4
    End Sub
    ''' <summary>
    ''' Add (P05) depends only on its permission slot. Delete, edit, print, export and report also
    ''' need at least one row in the grid and are forced off when it is empty.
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
    ''' Rebuilds SWhere first, then unbinds the grid and empties DT so DT.Load fills a blank table
    ''' instead of merging with the previous result.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)

        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()

        ' The three branches differ only in command, reader and connection types. Rows are ordered
        ' by date and then NumB.
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New SqlCommand("SELECT ACC_D_E.Number, Stock_F.NumInv, Stock_F.NoInv, Stock_F.Code, Stock_F.Name," & _
                                     " ACC_D_E.Amount, ACC_D_E.NameD, ACC_D_E.E_Note, ACC_D_E.Note, ACC_D_E.E_Date" & _
                                     " FROM ACC_D_E INNER JOIN Stock_F ON ACC_D_E.NumDoc = Stock_F.Number" & SWhere & " Order By ACC_D_E.E_Date, ACC_D_E.NumB", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            ' Runs after binding so that RowCount reflects the freshly loaded rows.
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("SELECT ACC_D_E.Number, Stock_F.NumInv, Stock_F.NoInv, Stock_F.Code, Stock_F.Name," & _
                                         " ACC_D_E.Amount, ACC_D_E.NameD, ACC_D_E.E_Note, ACC_D_E.Note, ACC_D_E.E_Date" & _
                                         " FROM ACC_D_E INNER JOIN Stock_F ON ACC_D_E.NumDoc = Stock_F.Number" & SWhere & " Order By ACC_D_E.E_Date, ACC_D_E.NumB", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySqlCommand("SELECT ACC_D_E.Number, Stock_F.NumInv, Stock_F.NoInv, Stock_F.Code, Stock_F.Name," & _
                                        " ACC_D_E.Amount, ACC_D_E.NameD, ACC_D_E.E_Note, ACC_D_E.Note, ACC_D_E.E_Date" & _
                                        " FROM ACC_D_E INNER JOIN Stock_F ON ACC_D_E.NumDoc = Stock_F.Number" & SWhere & " Order By ACC_D_E.E_Date, ACC_D_E.NumB", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            S_Enabled()
        End If


        ' Column indexes follow the SELECT order, so reordering or adding selected columns means
        ' updating every index below. Column 0 is ACC_D_E.Number, which stays hidden but serves as
        ' the key for edit and delete.
        DG.Columns(1).HeaderText = "رقم الفاتورة"
        DG.Columns(2).HeaderText = "نوع الفاتورة"
        DG.Columns(3).HeaderText = "رمز الحساب"
        DG.Columns(4).HeaderText = "إسم الحساب"
        DG.Columns(5).HeaderText = "قيمة الدفعة"
        DG.Columns(6).HeaderText = "حساب التسديد"
        DG.Columns(7).HeaderText = "ملاحظات"
        DG.Columns(8).HeaderText = "المرجع"
        DG.Columns(9).HeaderText = "التاريخ"

        DG.Columns(0).Visible = False
        DG.Columns(1).Width = 90
        DG.Columns(2).Width = 90
        DG.Columns(3).Width = 100
        DG.Columns(4).Width = 250
        DG.Columns(5).Width = 80
        DG.Columns(6).Width = 100
        DG.Columns(8).Width = 150
        DG.Columns(9).Width = 90

        ' Column 7 has no fixed width and absorbs whatever width remains.
        DG.Columns(7).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        ' Totals are computed by a second query on the same command object and the same SWhere.
        ' Users_Check(33) decides whether Maden and Daen are multiplied or divided by SolM before
        ' summing.
        If DG.RowCount > 0 Then
            TQty.Text = "عدد الدفعات : " & DG.Rows.Count
            If DatabaseType = DatabaseTypes.SQLServer Then
                If Users_Check(33) = True Then
                    GSQLCmd.CommandText = "Select Sum(ACC_D_E.Maden * ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen * ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_F ON ACC_D_E.NumDoc = Stock_F.Number" & SWhere
                Else
                    GSQLCmd.CommandText = "Select Sum(ACC_D_E.Maden / ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen / ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_F ON ACC_D_E.NumDoc = Stock_F.Number" & SWhere
                End If
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                ' The net total is SMaden minus SDaen, rounded to Users_Digits. Example: SMaden
                ' 150.456, SDaen 50.2 and 2 digits show 100.26.
                TotalOut.Text = "إجمالي المدفوع : " & Math.Round(GDR.Item("SDaen"), Users_Digits)
                TotalIn.Text = "إجمالي المقبوض : " & Math.Round(GDR.Item("SMaden"), Users_Digits)
                Total.Text = "المبلغ الإجمالي : " & Math.Round((GDR.Item("SMaden") - GDR.Item("SDaen")), Users_Digits)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                If Users_Check(33) = True Then
                    AccessCmd.CommandText = "Select Sum(ACC_D_E.Maden * ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen * ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_F ON ACC_D_E.NumDoc = Stock_F.Number" & SWhere
                Else
                    AccessCmd.CommandText = "Select Sum(ACC_D_E.Maden / ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen / ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_F ON ACC_D_E.NumDoc = Stock_F.Number" & SWhere
                End If
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                TotalOut.Text = "إجمالي المدفوع : " & Math.Round(AccessDR.Item("SDaen"), Users_Digits)
                TotalIn.Text = "إجمالي المقبوض : " & Math.Round(AccessDR.Item("SMaden"), Users_Digits)
                Total.Text = "المبلغ الإجمالي : " & Math.Round((AccessDR.Item("SMaden") - AccessDR.Item("SDaen")), Users_Digits)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                If Users_Check(33) = True Then
                    MySQLCmd.CommandText = "Select Sum(ACC_D_E.Maden * ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen * ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_F ON ACC_D_E.NumDoc = Stock_F.Number" & SWhere
                Else
                    MySQLCmd.CommandText = "Select Sum(ACC_D_E.Maden / ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen / ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_F ON ACC_D_E.NumDoc = Stock_F.Number" & SWhere
                End If
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                TotalOut.Text = "إجمالي المدفوع : " & Math.Round(MyDR.Item("SDaen"), Users_Digits)
                TotalIn.Text = "إجمالي المقبوض : " & Math.Round(MyDR.Item("SMaden"), Users_Digits)
                Total.Text = "المبلغ الإجمالي : " & Math.Round((MyDR.Item("SMaden") - MyDR.Item("SDaen")), Users_Digits)
                MyDR.Close()
            End If
        Else
            ' With no rows, the labels are set to zero directly and no sum query runs.
            TQty.Text = "عدد الدفعات : 0"
            TotalOut.Text = "إجمالي المدفوع : 0"
            TotalIn.Text = "إجمالي المقبوض : 0"
            Total.Text = "المبلغ الإجمالي : 0"
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Row colours alternate between pink for ordinary rows and white for alternating rows.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightPink
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Escape closes the form and F5 reruns the current filters.
    ''' </summary>
    Private Sub FrmSPA1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
            Exit Sub
        End If
        If e.KeyCode = Keys.F5 Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Get_Dates fills the date range while Is_SP is False, so combo events stay inert. Is_SP is
    ''' set True before the first Flex_Ref, so the Number = 0 condition is not applied to that load.
    ''' </summary>
    Private Sub FrmSPA1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Is_SP = False

        Call Get_Dates(FDate.Value, TDate.Value, "ACC_D")

        Call Auto_Size()

        Is_SP = True
        Call Flex_Ref()
    End Sub
    Private Sub FrmSPA1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Asks for confirmation only when Users_Check(1) is set, otherwise it behaves as if Yes was
    ''' pressed. MsgBox style 4 + 16 shows Yes/No buttons with a critical icon, and a return value
    ''' of 6 means Yes.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next
        If Users_Check(1) = True Then
            T_NumRec = MsgBox(LMessage(6), 4 + 16, STitle)
        Else
            T_NumRec = 6
        End If
        If T_NumRec = 6 Then
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            Dim DRS As DataGridViewRow
            ' For each selected row, the hidden Number drives three steps in order: balance
            ' removal, deletion of the ACC_D rows, and deletion of matching Stock_D rows. Because
            ' On Error Resume Next hides failures, Err is checked after each step. The first
            ' failure stops the loop and leaves rows already processed deleted.
            For Each DRS In DG.SelectedRows
                Err.Clear()
                Call RemoveMasterVouchersBalance(DG.Item(0, DRS.Index).Value)
                If Err.Number <> 0 Then Exit For
                Call Data_Delete("ACC_D", " Where [Number] = " & DG.Item(0, DRS.Index).Value)
                If Err.Number <> 0 Then Exit For
                ' Stock_D rows belonging to the entry are found by UPrice holding its number,
                ' together with NumInv 0 and an empty CodeA.
                Call Data_Delete("Stock_D", " Where [NumInv] = 0 And [CodeA] = '' And [UPrice] = " & DG.Item(0, DRS.Index).Value)
                If Err.Number <> 0 Then Exit For
                DG.Rows.RemoveAt(DRS.Index)
                ' Lets the UI repaint between rows during long deletions.
                Application.DoEvents()
            Next
            Me.Cursor = Cursors.Default
            ' Shows the error that ended the loop, if there was one.
            If Err.Number <> 0 Then MsgBox(Err.Description, 16, STitle)
            S_Enabled()
            Close_Net()
            ' Recomputes the summary from the stored SWhere instead of reloading the grid, so the
            ' remaining grid rows stay as they are.
            If DG.RowCount > 0 Then
                TQty.Text = "عدد الدفعات : " & DG.Rows.Count
                If DatabaseType = DatabaseTypes.SQLServer Then
                    If Users_Check(33) = True Then
                        GSQLCmd.CommandText = "Select Sum(ACC_D_E.Maden * ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen * ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_F ON ACC_D_E.NumDoc = Stock_F.Number" & SWhere
                    Else
                        GSQLCmd.CommandText = "Select Sum(ACC_D_E.Maden / ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen / ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_F ON ACC_D_E.NumDoc = Stock_F.Number" & SWhere
                    End If
                    GDR = GSQLCmd.ExecuteReader
                    GDR.Read()
                    TotalOut.Text = "إجمالي المدفوع : " & Math.Round(GDR.Item("SDaen"), Users_Digits)
                    TotalIn.Text = "إجمالي المقبوض : " & Math.Round(GDR.Item("SMaden"), Users_Digits)
                    Total.Text = "المبلغ الإجمالي : " & Math.Round((GDR.Item("SMaden") - GDR.Item("SDaen")), Users_Digits)
                    GDR.Close()
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    If Users_Check(33) = True Then
                        AccessCmd.CommandText = "Select Sum(ACC_D_E.Maden * ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen * ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_F ON ACC_D_E.NumDoc = Stock_F.Number" & SWhere
                    Else
                        AccessCmd.CommandText = "Select Sum(ACC_D_E.Maden / ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen / ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_F ON ACC_D_E.NumDoc = Stock_F.Number" & SWhere
                    End If
                    AccessDR = AccessCmd.ExecuteReader
                    AccessDR.Read()
                    TotalOut.Text = "إجمالي المدفوع : " & Math.Round(AccessDR.Item("SDaen"), Users_Digits)
                    TotalIn.Text = "إجمالي المقبوض : " & Math.Round(AccessDR.Item("SMaden"), Users_Digits)
                    Total.Text = "المبلغ الإجمالي : " & Math.Round((AccessDR.Item("SMaden") - AccessDR.Item("SDaen")), Users_Digits)
                    AccessDR.Close()
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    If Users_Check(33) = True Then
                        MySQLCmd.CommandText = "Select Sum(ACC_D_E.Maden * ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen * ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_F ON ACC_D_E.NumDoc = Stock_F.Number" & SWhere
                    Else
                        MySQLCmd.CommandText = "Select Sum(ACC_D_E.Maden / ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen / ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_F ON ACC_D_E.NumDoc = Stock_F.Number" & SWhere
                    End If
                    MyDR = MySQLCmd.ExecuteReader
                    MyDR.Read()
                    TotalOut.Text = "إجمالي المدفوع : " & Math.Round(MyDR.Item("SDaen"), Users_Digits)
                    TotalIn.Text = "إجمالي المقبوض : " & Math.Round(MyDR.Item("SMaden"), Users_Digits)
                    Total.Text = "المبلغ الإجمالي : " & Math.Round((MyDR.Item("SMaden") - MyDR.Item("SDaen")), Users_Digits)
                    MyDR.Close()
                End If
            Else
                TQty.Text = "عدد الدفعات : 0"
                TotalOut.Text = "إجمالي المدفوع : 0"
                TotalIn.Text = "إجمالي المقبوض : 0"
                Total.Text = "المبلغ الإجمالي : 0"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Double-clicking the grid also runs this handler. T_NumRec passes the selected entry's Number
    ''' to FrmQNA3, New_Edit(12) passes P04's enabled state, and Is_Save(12) is reset so that a save
    ''' can be detected afterwards.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim Frm_Child As New FrmQNA3
        DG.Focus()

        New_Edit(12) = P04.Enabled
        Is_Save(12) = False

        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        If Users_Check(10) = True Then
            ' Show returns at once, so the Is_Save check below runs before the child can save.
            ' Only the ShowDialog path refreshes from here.
            Frm_Child.Show(Me)
        Else
            Frm_Child.ShowDialog(Me)
        End If
        If Is_Save(12) = True Then Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Opens FrmSQA1 with T_NumRec = 0 and New_Edit(19) set, then refreshes if the child sets
    ''' Is_Save(19).
    ''' </summary>
    Private Sub P05_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next

        Dim Frm_Child As New FrmSQA1
        New_Edit(19) = True
        T_NumRec = 0
        Is_Save(19) = False
        If Users_Check(10) = True Then
            Frm_Child.Show(Me)
        Else
            Frm_Child.ShowDialog(Me)
        End If
        If Is_Save(19) = True Then Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Header and Footer are shared values read by the printer class, so they must be set before
    ''' Print_DataGridView. The footer reuses the current summary label texts.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = "* قائمة الفواتير المسددة *"
        Footer = TQty.Text & "    " & TotalOut.Text & "    " & TotalIn.Text & "    " & Total.Text
        Call ClassPrinterA.Print_DataGridView(DG)
    End Sub
    ''' <summary>
    ''' Resets the date range through Get_Dates and reloads the list.
    ''' </summary>
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Call Get_Dates(FDate.Value, TDate.Value, "ACC_D")
        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Hands the grid to the export form before showing it.
    ''' </summary>
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelA.DG = DG
        ExpExcelA.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Builds two separate clauses without table prefixes because each table is read into DS on its
    ''' own. The ACC_D_E clause uses NumDoc &lt;&gt; 0 in place of the join, and the invoice-side
    ''' filters move to the Stock_F clause.
    ''' </summary>
    Private Sub P10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P10.Click
        On Error Resume Next

        Dim SWhere1 As String = ""
        Dim SWhere2 As String = ""
        If DatabaseType = DatabaseTypes.SQLServer Then
            SWhere1 = " Where E_Date Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And Amount <> 0"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            SWhere1 = " Where E_Date Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# And Amount <> 0"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            SWhere1 = " Where E_Date Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And Amount <> 0"
        End If
        SWhere1 &= " And E_Code Like '%" & Sql_Text(SCode.Text) & "%' And Name Like '%" & Sql_Text(SName.Text) & "%' And CodeD Like '%" & Sql_Text(CodeD.Text) & "%' And NameD Like '%" & Sql_Text(NameD.Text) & "%' And E_Note Like '%" & Sql_Text(Note.Text) & "%' And Note Like '%" & Sql_Text(Note.Text) & "%' And Type = 0 And NumDoc <> 0 And Code = 2"
        Select Case CCode.Text
            Case " Cheques"
                SWhere1 &= " And CodeD = '" & Users_Code11 & "'"
            Case "Cash"
                SWhere1 &= " And CodeD = '" & Users_Code1 & "'"
            Case "Bank"
                SWhere1 &= " And CodeD = '" & Users_Text05 & "'"
        End Select
        SWhere2 = " Where NoInv Like '%" & Sql_Text(NoInv.Text) & "%' And NumInv Like '%" & Sql_Text(SNumDoc.Text) & "%'"
        SWhere2 &= " And (NoInv = 'مبيعات' Or NoInv = 'مشتريات' Or NoInv = 'مر.مبيعات' Or NoInv = 'مر.مشتريات')"
        If CheckBox5.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then
            SWhere2 &= " And SP = 'True'"
        End If
        If CheckBox5.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then
            SWhere2 &= " And SP = True"
        End If
        Call Read_To_DataSet("SELECT * FROM [ACC_D_E]" & SWhere1, "ACC_D_E", DS)

        Call Read_To_DataSet("SELECT * FROM [Stock_F]" & SWhere2, "Stock_F", DS)

        ' Report 75 is printed from DS. DS is cleared afterwards so the next report does not
        ' receive these rows again.
        Call ClassReportA.Print_Crystal(DS, 75, True)
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Changes to either combo box refresh the list, but only after Load has enabled Is_SP.
    ''' </summary>
    Private Sub NoInv_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CCode.SelectedIndexChanged, NoInv.SelectedIndexChanged
        If Is_SP = False Then Exit Sub
        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Pressing Enter in any filter box or date picker applies the filters.
    ''' </summary>
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SName.KeyDown, SCode.KeyDown, NameD.KeyDown, CodeD.KeyDown, Note.KeyDown, SNumDoc.KeyDown, FDate.KeyDown, TDate.KeyDown
        If e.KeyCode = Keys.Enter Then Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Toggling the SP filter refreshes at once, including during form setup, because this handler
    ''' does not check Is_SP.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged
        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter on the grid opens the same edit form as P04. SuppressKeyPress stops the grid from also
    ''' moving to the next row.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim Frm_Child As New FrmQNA3

            New_Edit(12) = P04.Enabled
            Is_Save(12) = False

            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            If Users_Check(10) = True Then
                Frm_Child.Show(Me)
            Else
                Frm_Child.ShowDialog(Me)
            End If
            If Is_Save(12) = True Then Call Flex_Ref()
        End If
    End Sub
End Class
