' This form lists invoice headers from the Stock_F table in the DG grid, filtered by a date range,
' text boxes, the NoInv type box, six check boxes and the user's permissions, and shows the row
' count and the summed SolNet and SolPay amounts below the grid. Load fills NoInv from F and the
' permissions, sizes the form, then sets Is_SP and calls Flex_Ref. Flex_Ref asks Reading_Record
' for the WHERE clause, appends TSFilter, reloads DT and the totals, and lets S_Enabled switch the
' toolbar buttons. The buttons open FrmSNE1 through shared globals, delete, print, export, report
' on the same clause, or renumber a whole invoice group.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient

Public Class FrmSAE1
    ''' <summary>
    ''' Width change of GroupBox1 in the latest resize, measured old against new, then added to
    ''' every stretched or shifted control.
    ''' </summary>
    Private Xi As Integer
    ''' <summary>
    ''' Invoice group copied from FoFo at load: 0, 1 or 2 limits rows to that CodeInv, and 3 keeps
    ''' all three groups.
    ''' </summary>
    Private F As Integer
    ''' <summary>
    ''' Scratch DataSet shared by delete, report and renumber; each of them clears it when done.
    ''' </summary>
    Private DS As New DataSet
    ''' <summary>
    ''' Data source of DG; it is emptied and refilled on every refresh and cleared on close.
    ''' </summary>
    Private DT As New DataTable
    ''' <summary>
    ''' False until Load has finished its setup; while false, Flex_Ref and the combo handler return
    ''' at once, and Reading_Record adds [Number] = 0.
    ''' </summary>
    Private Is_SP As Boolean = False
    ''' <summary>
    ''' Hidden list boxes used as parallel string lists: item i of each list describes grid column
    ''' i, and Flex_Size_Caption reads them.
    ''' </summary>
    Private Width_List As New ListBox, Field_List As New ListBox
    Private Caption1_List As New ListBox, Caption2_List As New ListBox
    ''' <summary>
    ''' TSFilter is the extra clause from the filter dialog, appended after SWhere in every query;
    ''' SWhere keeps the last built clause for totals and the report; STable is the column list
    ''' placed after [Number] in the grid SELECT.
    ''' </summary>
    Private TSFilter As String, SWhere As String, STable As String

    ''' <summary>
    ''' Builds the whole WHERE clause into the ByRef S1, starting with the date range, so anything
    ''' S1 held before is replaced.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        ' Any failing step is skipped and the clause keeps growing from the parts already added.
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & _
            "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            ' Access needs # around date literals, while SQL Server and MySQL take quoted strings.
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & _
            "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & _
            "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If

        ' An empty text box gives Like '%%', which puts no limit on non-null values; [CodeInv] < 3
        ' is added every time, so only groups 0 to 2 can show.
        S1 &= " And [Code] Like '%" & Sql_Text(SCode.Text) & "%'" & _
        " And [Name] Like '%" & Sql_Text(SName.Text) & "%'" & _
        " And [Note] Like '%" & Sql_Text(Note.Text) & "%'" & _
        " And [CCode] Like '%" & Sql_Text(CCode.Text) & "%'" & _
        " And [Customer] Like '%" & Sql_Text(Customer.Text) & "%'" & _
        " And [SalesMan] Like '%" & Sql_Text(SalesMan.Text) & "%'" & _
        " And [NumInv] Like '%" & Sql_Text(NumInv.Text) & "%'" & _
        " And [CodeInv] < 3"

        ' For example F = 1 adds [CodeInv] = 1, while F = 3 leaves all three groups.
        If F <> 3 Then S1 &= " And [CodeInv] = " & F
        ' The blank first NoInv item adds nothing; any other item must match [NoInvE] exactly.
        If NoInv.Text <> "" Then S1 &= " And [NoInvE] = '" & Sql_Text(NoInv.Text) & "'"
        ' Each missing view permission removes one group: without 51 group 1 is dropped, without
        ' 61 group 0, without 71 group 2, the same mapping Load uses for the NoInv items.
        If Users_CheckL(50 + 1) = False Then S1 &= " And [CodeInv] <> 1"
        If Users_CheckL(60 + 1) = False Then S1 &= " And [CodeInv] <> 0"
        If Users_CheckL(70 + 1) = False Then S1 &= " And [CodeInv] <> 2"

        ' Missing all of 56, 66 and 76 hides [SP] rows for every group. SQL Server compares the
        ' flag as a quoted string, the others as a bare boolean.
        If (Users_CheckL(55 + 1) = False And Users_CheckL(65 + 1) = False And _
        Users_CheckL(75 + 1) = False) And DatabaseType = DatabaseTypes.SQLServer Then _
        S1 &= " And [SP] = 'False'"

        If (Users_CheckL(55 + 1) = False And Users_CheckL(65 + 1) = False And _
        Users_CheckL(75 + 1) = False) And DatabaseType <> DatabaseTypes.SQLServer Then _
        S1 &= " And [SP] = False"

        ' If any one of 57, 67 or 77 is missing, only unsent rows remain; the same clause is
        ' written as a quoted string on SQL Server and as a bare boolean elsewhere.
        If (Users_CheckL(56 + 1) = False Or Users_CheckL(66 + 1) = False Or _
        Users_CheckL(76 + 1) = False) And DatabaseType = DatabaseTypes.SQLServer Then _
        S1 &= " And [Send] = 'False'"

        If (Users_CheckL(56 + 1) = False Or Users_CheckL(66 + 1) = False Or _
        Users_CheckL(76 + 1) = False) And DatabaseType <> DatabaseTypes.SQLServer Then _
        S1 &= " And [Send] = False"

        ' This Send clause and the one above can both be added, and the check box clauses below
        ' are added on top; all parts are joined with And, so a row must meet each one.
        If (Users_CheckL(57 + 1) = False Or Users_CheckL(67 + 1) = False Or _
        Users_CheckL(77 + 1) = False) And DatabaseType = DatabaseTypes.SQLServer Then _
        S1 &= " And [Send] = 'True'"

        If (Users_CheckL(57 + 1) = False Or Users_CheckL(67 + 1) = False Or _
        Users_CheckL(77 + 1) = False) And DatabaseType <> DatabaseTypes.SQLServer Then _
        S1 &= " And [Send] = True"

        ' CheckBox1 and CheckBox2 filter on [Send], CheckBox3 and CheckBox4 on [Audit], and
        ' CheckBox5 on [SP], each in the quoted or bare form for the database.
        If CheckBox1.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then _
        S1 &= " And [Send] = 'True'"

        If CheckBox1.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then _
        S1 &= " And [Send] = True"

        If CheckBox2.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then _
        S1 &= " And [Send] = 'False'"

        If CheckBox2.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then _
        S1 &= " And [Send] = False"

        If CheckBox3.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then _
        S1 &= " And [Audit] = 'True'"

        If CheckBox3.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then _
        S1 &= " And [Audit] = True"

        If CheckBox4.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then _
        S1 &= " And [Audit] = 'False'"

        If CheckBox4.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then _
        S1 &= " And [Audit] = False"

        If CheckBox5.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then _
        S1 &= " And [SP] = 'True'"

        If CheckBox5.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then _
        S1 &= " And [SP] = True"

        ' CheckBox6 keeps only rows with a balance, the same SolNet minus SolPay that Flex_Ref
        ' shows as Total Balance.
        If CheckBox6.Checked = True Then _
        S1 &= " And [SolNet] <> [SolPay]"

        If Is_SP = False Then S1 &= " And [Number] = 0"

        ' Done last, so Replace_MySql receives the finished clause with every bracketed name in
        ' it.
        If DatabaseType = DatabaseTypes.MySql Then S1 = Replace_MySql(S1)

    End Sub

    'Doubles the single quotes of a text value placed inside a quoted SQL literal, and on MySQL
    'also doubles backslashes
    Private Function Sql_Text(ByVal S As String) As String
        ' A missing text becomes an empty string, so its Like pattern becomes '%%'.
        If S Is Nothing Then Return ""
        ' Backslashes are doubled too because MySQL reads them as escapes inside string literals:
        ' a\b'c becomes a\\b''c on MySQL and a\b''c elsewhere.
        If DatabaseType = DatabaseTypes.MySql Then Return S.Replace("\", "\\").Replace("'", "''")
        Return S.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Entry 0 of each list describes the [Number] column that every grid SELECT puts first, with
    ''' width "0" and empty captions; Read_Records then appends the rest for STable using 107.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        Field_List.Items.Add("Number")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        Read_Records(STable, Field_List, Caption1_List, _
        Caption2_List, Width_List, 107)
    End Sub

    ''' <summary>
    ''' Rebuilds the column lists, places the form 20 pixels from the top left corner and sizes it
    ''' 40 pixels smaller than the main window, which also raises SizeChanged.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Get_Fields()
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        ' CheckBox5 shows only when one of 56, 66 or 76 is granted, the same three whose absence
        ' makes Reading_Record hide [SP] rows.
        CheckBox5.Visible = Users_CheckL(55 + 1) Or _
        Users_CheckL(65 + 1) Or Users_CheckL(75 + 1)
    End Sub

    ''' <summary>
    ''' Stretches the controls by the change in GroupBox1 width. For example, if GroupBox1 was 900
    ''' wide and the form is now 1040, GroupBox1 becomes 1000, Xi becomes 100, DG and the text boxes
    ''' grow by 100, and the check boxes move 100 to the right.
    ''' </summary>
    Private Sub FrmSAE1_SizeChanged(ByVal sender As Object, _
    ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        'To set The Controls's sizes and location after resize the form
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi

        DG.Width += Xi
        CheckBox1.Left += Xi
        CheckBox2.Left += Xi
        CheckBox3.Left += Xi
        CheckBox4.Left += Xi
        CheckBox5.Left += Xi
        CheckBox6.Left += Xi
        SName.Width += Xi
        Customer.Width += Xi
        SalesMan.Width += Xi
        Note.Width += Xi
        SubTotal.Width += Xi

        ' The grid takes the height left after the toolbar, the group box, the totals strip and a
        ' 62 pixel margin.
        DG.Height = Me.Height - ToolStrip1.Height - _
        GroupBox1.Height - SubTotal.Height - 62
        ' The four total labels each get a quarter of SubTotal; a width of 802 gives 200.5, which
        ' the Integer Width rounds to 200.
        TQty.Width = SubTotal.Width / 4
        STotal.Width = SubTotal.Width / 4
        SPaid.Width = SubTotal.Width / 4
        SBalance.Width = SubTotal.Width / 4

    End Sub

    ''' <summary>
    ''' Sets the toolbar buttons from the permissions: the third permission of any group allows P05,
    ''' and with rows in the grid the fourth allows P03, the second P04, and the fifth P06, P09 and
    ''' P10.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(50 + 3) Or Users_CheckL(60 + 3) _
        Or Users_CheckL(70 + 3)
        If DG.RowCount > 0 Then
            P11.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
            P03.Enabled = Users_CheckL(50 + 4) Or Users_CheckL(60 + 4) _
            Or Users_CheckL(70 + 4)
            P04.Enabled = Users_CheckL(50 + 2) Or Users_CheckL(60 + 2) _
            Or Users_CheckL(70 + 2)
            P06.Enabled = Users_CheckL(50 + 5) Or Users_CheckL(60 + 5) _
            Or Users_CheckL(70 + 5)
            P09.Enabled = Users_CheckL(50 + 5) Or Users_CheckL(60 + 5) _
            Or Users_CheckL(70 + 5)
            P10.Enabled = Users_CheckL(50 + 5) Or Users_CheckL(60 + 5) _
            Or Users_CheckL(70 + 5)
        Else
            ' With an empty grid every row action is off whatever the permissions.
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P11.Enabled = False
        End If
        ' Set after the If, so P08 depends only on Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice), even with an empty grid.
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)

        ' A blank NoInv turns off P05 and P11 even when they are allowed, since both act on the
        ' type chosen in NoInv.
        If NoInv.Text = "" Then P05.Enabled = False
        If NoInv.Text = "" Then P11.Enabled = False
    End Sub
    'To search data and all other processes
    Private Sub Flex_Ref()
        On Error Resume Next
        ' Skips queries fired by control events during Load, before the filters are set up.
        If Is_SP = False Then Exit Sub
        Cursor = Cursors.WaitCursor

        ' SWhere is rebuilt on every refresh, so the totals, the delete handler and the report use
        ' the clause of the last refresh.
        Reading_Record(SWhere)

        ' The grid is detached from DT before DT is cleared, so it is never bound to a table while
        ' that table is emptied and refilled.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()

        If DatabaseType = DatabaseTypes.SQLServer Then
            ' The grid query and the Number-only query kept in GSearch(3) share one WHERE clause
            ' and one order, Date and then NumB.
            GSQLCmd = New SqlCommand("SELECT [Number], " & STable & _
            " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", _
            GSQLConnection)
            GSearch(3) = "SELECT [Number] FROM Stock_F" & SWhere & _
            TSFilter & " Order By [Date], [NumB]"
            ' The reader is closed right after DT.Load, so the totals query can run on the same
            ' connection.
            GDR = GSQLCmd.ExecuteReader()
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            ' S_Enabled runs after the load, so its RowCount checks see the new rows.
            S_Enabled()

        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("SELECT [Number], " & _
            STable & " FROM Stock_F" & SWhere & TSFilter & _
            " Order By [Date], [NumB]", AccessConnection)
            GSearch(3) = "SELECT [Number] FROM Stock_F" & _
            SWhere & TSFilter & " Order By [Date], [NumB]"
            AccessDR = AccessCmd.ExecuteReader()
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            S_Enabled()

        ElseIf DatabaseType = DatabaseTypes.MySql Then
            ' The MySQL branch writes the same queries without brackets around the column names.
            MySQLCmd = New MySqlCommand("SELECT Number, " & _
            STable & " FROM Stock_F" & SWhere & TSFilter & _
            " Order By Date, NumB", MySQLConnection)
            GSearch(3) = "SELECT Number FROM Stock_F" & SWhere & _
            TSFilter & " Order By Date, NumB"
            MyDR = MySQLCmd.ExecuteReader()
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            S_Enabled()
        End If

        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)

        ' The sums come from a second query with the same SWhere and TSFilter, so they cover the
        ' same rows as the grid; it reuses the command object by changing its CommandText. For
        ' example, SolNet 1500 and SolPay 1200 show a balance of 300, rounded to Users_Digits
        ' places.
        If DG.RowCount > 0 Then
            TQty.Text = "Invoices Total : " & DG.Rows.Count

            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "Select Sum([SolNet]) AS STotal, " & _
                "Sum([SolPay]) AS SSolPay From [Stock_F]" & SWhere & TSFilter
                GDR = GSQLCmd.ExecuteReader()
                GDR.Read()

                STotal.Text = "Total Amount : " & Math.Round(GDR("STotal"), Users_Digits)
                SPaid.Text = "Total Paid : " & Math.Round(GDR("SSolPay"), Users_Digits)
                SBalance.Text = "Total Balance : " & Math.Round(GDR("STotal") - GDR("SSolPay"), Users_Digits)

                GDR.Close()

            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "Select Sum([SolNet]) AS STotal, " & _
                "Sum([SolPay]) AS SSolPay From [Stock_F]" & SWhere & TSFilter
                AccessDR = AccessCmd.ExecuteReader()
                AccessDR.Read()

                STotal.Text = "Total Amount : " & Math.Round(AccessDR("STotal"), Users_Digits)
                SPaid.Text = "Total Paid : " & Math.Round(AccessDR("SSolPay"), Users_Digits)
                SBalance.Text = "Total Balance : " & Math.Round(AccessDR("STotal") - AccessDR("SSolPay"), Users_Digits)

                AccessDR.Close()

            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "Select Sum(SolNet) AS STotal, " & _
                "Sum(SolPay) AS SSolPay From Stock_F" & SWhere & TSFilter
                MyDR = MySQLCmd.ExecuteReader()
                MyDR.Read()

                STotal.Text = "Total Amount : " & Math.Round(MyDR("STotal"), Users_Digits)
                SPaid.Text = "Total Paid : " & Math.Round(MyDR("SSolPay"), Users_Digits)
                SBalance.Text = "Total Balance : " & Math.Round(MyDR("STotal") - MyDR("SSolPay"), Users_Digits)

                MyDR.Close()
            End If

        Else
            ' With no rows, the labels are set to zero without a totals query.
            TQty.Text = "Invoices Total : 0"
            STotal.Text = "Total Amount : 0"
            SPaid.Text = "Total Paid : 0"
            SBalance.Text = "Total Balance : 0"
        End If

        Cursor = Cursors.Default
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) _
    Handles DG.CellFormatting
        ' Runs on each cell format and sets cyan rows alternating with white.
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub FrmSAE1_KeyDown(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.KeyEventArgs) _
    Handles MyBase.KeyDown

        ' Escape closes the form and F5 refreshes the grid.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    Private Sub FrmSAE1_Load(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles MyBase.Load
        ' Is_SP goes false first, so events raised while NoInv and the filters are set up do not
        ' run Flex_Ref.
        Is_SP = False
        NoInv.Items.Clear()
        NoInv.Items.Add("")
        F = FoFo

        ' Each group's type names are added only when F selects that group or all groups (3) and
        ' the group's view permission is granted: 61 for group 0, 51 for group 1, 71 for group 2.
        If Users_CheckL(60 + 1) = True And (F = 0 Or F = 3) Then _
        NoInv.Items.Add("Sales")

        If Users_CheckL(60 + 1) = True And (F = 0 Or F = 3) Then _
        NoInv.Items.Add("Returned Sales")

        If Users_CheckL(60 + 1) = True And (F = 0 Or F = 3) Then _
        NoInv.Items.Add("Cash Sales")

        If Users_CheckL(60 + 1) = True And (F = 0 Or F = 3) Then _
        NoInv.Items.Add("Returned Cash Sales")

        If Users_CheckL(50 + 1) = True And (F = 1 Or F = 3) Then _
        NoInv.Items.Add("Purchases")

        If Users_CheckL(50 + 1) = True And (F = 1 Or F = 3) Then _
        NoInv.Items.Add("Returned Purchases")

        If Users_CheckL(70 + 1) = True And (F = 2 Or F = 3) Then _
        NoInv.Items.Add("Products Out")

        If Users_CheckL(70 + 1) = True And (F = 2 Or F = 3) Then _
        NoInv.Items.Add("Returned Out")

        If Users_CheckL(70 + 1) = True And (F = 2 Or F = 3) Then _
        NoInv.Items.Add("Products In")

        If Users_CheckL(70 + 1) = True And (F = 2 Or F = 3) Then _
        NoInv.Items.Add("Secretariats Out")

        If Users_CheckL(70 + 1) = True And (F = 2 Or F = 3) Then _
        NoInv.Items.Add("Secretariats In")

        ' Called before the first Flex_Ref, so the first query uses the dates set here.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Read_Text(SalesMan, "Stock_F", "SalesMan")

        Auto_Size()

        ' F = 3 selects the blank item, so NoInvE is not filtered; any other F selects item 1, the
        ' first type name added, for example "Sales" when F = 0.
        If F = 3 Then NoInv.Text = NoInv.Items.Item(0) _
        Else NoInv.Text = NoInv.Items.Item(1)

        TSFilter = ""
        ' Only now are refreshes allowed; the single Flex_Ref call that follows loads the grid.
        Is_SP = True

        Flex_Ref()
    End Sub

    Private Sub FrmSAE1_FormClosing(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.FormClosingEventArgs) _
    Handles MyBase.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles P01.Click
        Close()
    End Sub

    ''' <summary>
    ''' T_NumRec is a shared global that carries 107 to the filter dialog; when PassGo shows the
    ''' dialog was accepted, SFilter becomes TSFilter and stays in every later query until the
    ''' dialog sets it again.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 107
        FrmFilterE.ShowDialog(Me)

        If PassGo = True Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected invoices. When Users_Check(1) is set, the user is asked and T_NumRec
    ''' holds the MsgBox result, where 6 is Yes; otherwise the delete goes ahead as if Yes were
    ''' chosen.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next
        If Users_Check(1) = True Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical + _
            MsgBoxStyle.YesNo, STitle)
        Else
            T_NumRec = 6
        End If

        If T_NumRec = 6 Then
            Cursor = Cursors.WaitCursor
            Open_Net()

            For Each ROW As DataGridViewRow In DG.SelectedRows

                ' T_NumRec now holds the invoice Number from hidden column 0.
                T_NumRec = CInt(DG.Item(0, ROW.Index).Value)
                tNumInv = 0
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [Number] = " & _
                T_NumRec, "Stock_F", DS)
                ' The invoice's NumRec points to its ACC_D record; 0 means there is none, and the
                ' ACC_D and Stock_D deletes below are skipped.
                tNumInv = DS.Tables("Stock_F").Rows(0)("NumRec").ToString
                ' Balances are removed while the Stock_F, Stock_I and ACC_D rows still exist.
                RemoveItemsAndAccountsBalance(T_NumRec, tNumInv, 0, 0)
                '---------------------------------------
                If tNumInv <> 0 Then Data_Delete("ACC_D", " Where [Number] = " & tNumInv)
                Data_Delete("Stock_F", " Where [Number] = " & T_NumRec)
                Data_Delete("Stock_I", " Where [Number] = " & T_NumRec)
                If tNumInv <> 0 Then Data_Delete("Stock_D", " Where [NumInv] = 0 And [CodeA] = '' And [UPrice] = " & tNumInv)
                '------------------------------------------------

                RemoveVouchersBalance(T_NumRec, 0)

                ' DS is emptied before the next selected row is read.
                DS.Clear()
                Application.DoEvents()
                ' The grid row is removed locally rather than reloading the grid; only the totals
                ' below are queried again with the stored SWhere and TSFilter.
                DG.Rows.RemoveAt(ROW.Index)
            Next

            Cursor = Cursors.Default
            S_Enabled()
            Close_Net()

            If DG.RowCount > 0 Then
                TQty.Text = "Invoices Total : " & DG.Rows.Count

                If DatabaseType = DatabaseTypes.SQLServer Then
                    GSQLCmd.CommandText = "Select Sum([SolNet]) AS STotal, " & _
                    "Sum([SolPay]) AS SSolPay From [Stock_F]" & SWhere & TSFilter
                    GDR = GSQLCmd.ExecuteReader()
                    GDR.Read()

                    STotal.Text = "Total Amount : " & Math.Round(GDR("STotal"), Users_Digits)
                    SPaid.Text = "Total Paid : " & Math.Round(GDR("SSolPay"), Users_Digits)
                    SBalance.Text = "Total Balance : " & Math.Round(GDR("STotal") - GDR("SSolPay"), Users_Digits)

                    GDR.Close()

                ElseIf DatabaseType = DatabaseTypes.Access Then
                    AccessCmd.CommandText = "Select Sum([SolNet]) AS STotal, " & _
                    "Sum([SolPay]) AS SSolPay From [Stock_F]" & SWhere & TSFilter
                    AccessDR = AccessCmd.ExecuteReader()
                    AccessDR.Read()

                    STotal.Text = "Total Amount : " & Math.Round(AccessDR("STotal"), Users_Digits)
                    SPaid.Text = "Total Paid : " & Math.Round(AccessDR("SSolPay"), Users_Digits)
                    SBalance.Text = "Total Balance : " & Math.Round(AccessDR("STotal") - AccessDR("SSolPay"), Users_Digits)

                    AccessDR.Close()

                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySQLCmd.CommandText = "Select Sum(SolNet) AS STotal, " & _
                    "Sum(SolPay) AS SSolPay From Stock_F" & SWhere & TSFilter
                    MyDR = MySQLCmd.ExecuteReader()
                    MyDR.Read()

                    STotal.Text = "Total Amount : " & Math.Round(MyDR("STotal"), Users_Digits)
                    SPaid.Text = "Total Paid : " & Math.Round(MyDR("SSolPay"), Users_Digits)
                    SBalance.Text = "Total Balance : " & Math.Round(MyDR("STotal") - MyDR("SSolPay"), Users_Digits)

                    MyDR.Close()
                End If

            Else
                TQty.Text = "Invoices Total : 0"
                STotal.Text = "Total Amount : 0"
                SPaid.Text = "Total Paid : 0"
                SBalance.Text = "Total Balance : 0"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens FrmSNE1 on the current row, also on double-click. Input goes through globals:
    ''' New_Edit(9) gets P04.Enabled, T_NumRec the row's Number and tNoInv the chosen type. When
    ''' Users_Check(10) is set the editor opens modeless, Show returns at once, and Is_Save(9) is
    ''' still False at the check below, so no refresh follows.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim FRec As New FrmSNE1
        Is_Save(0 + 9) = False
        tNoInv = NoInv.Text
        DG.Focus()
        New_Edit(0 + 9) = P04.Enabled
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)

        If Users_Check(0 + 10) = True Then FRec.Show(Me) _
        Else FRec.ShowDialog(Me)

        If Is_Save(0 + 9) = True Then Flex_Ref()
    End Sub

    Private Sub P05_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim FRec As New FrmSNE1

        ' T_NumRec = 0 tells the shared editor to start a new invoice of the NoInv type.
        New_Edit(0 + 9) = True
        T_NumRec = 0
        Is_Save(0 + 9) = False
        tNoInv = NoInv.Text

        If Users_Check(0 + 10) = True Then FRec.Show(Me) _
        Else FRec.ShowDialog(Me)

        If Is_Save(0 + 9) = True Then Flex_Ref()
    End Sub

    Private Sub P06_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles P06.Click
        ' The footer repeats the four total labels as they now stand.
        Header = "* Product Invoices *"
        Footer = TQty.Text & "    " & STotal.Text & "    " & _
        SPaid.Text & "    " & SBalance.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles P07.Click
        ' Reloads the date range before refreshing.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Flex_Ref()
    End Sub

    Private Sub P08_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 107
        FrmFixedE.ShowDialog(Me)

        ' Get_Fields runs again before the refresh so the SELECT and the column lists use the new
        ' layout.
        If PassGo = True Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelE.DG = DG
        ExpExcelE.ShowDialog(Me)
    End Sub

    Private Sub P10_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles P10.Click
        ' The report reads Stock_F_G with the grid's clause and order, and 153 is passed to
        ' Print_Crystal.
        Read_To_DataSet("SELECT * FROM Stock_F_G" & SWhere & _
        TSFilter & " Order By [Date], [NumB]", "Stock_F_G", DS)
        ClassReportE.Print_Crystal(DS, 153, True)
        DS.Clear()
    End Sub

    ''' <summary>
    ''' Renumbers every invoice of the group chosen in NoInv, not only the grid rows: sales types
    ''' take CodeInv 0 or 8 and up, purchases take 1, and any other type takes 2. Rows are read in
    ''' Date and NumB order, and the counter J becomes each invoice's new NumB.
    ''' </summary>
    Private Sub P11_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        Dim CodeV As Integer
        Dim NumInv As String = ""
        Dim I As Integer, NumB As Integer
        Dim J As Integer

        If MsgBox(LMessage(19), _
        MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) _
        = MsgBoxResult.Yes Then

            Cursor = Cursors.WaitCursor
            Open_Net()

            J = 1

            If NoInv.Text = "Sales" Or NoInv.Text = "Returned Sales" _
            Or NoInv.Text = "Cash Sales" Or NoInv.Text = "Returned Cash Sales" Then
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [CodeInv] = 0" & _
                " Or [CodeInv] >= 8 Order By [Date], [NumB]", "Stock_F", DS)
            ElseIf NoInv.Text = "Purchases" Or NoInv.Text = "Returned Purchases" Then
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [CodeInv] = 1" & _
                " Order By [Date], [NumB]", "Stock_F", DS)
            Else
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [CodeInv] = 2" & _
                " Order By [Date], [NumB]", "Stock_F", DS)
            End If


            For I = 0 To DS.Tables("Stock_F").Rows.Count - 1
                ' CodeInv 0, 1, 8, 9 and 10 get no prefix; for other rows, five fixed NoInv texts
                ' give prefixes "1" to "5" and reset J to that row's Number.
                If CDbl(DS.Tables("Stock_F").Rows(I).Item("CodeInv").ToString) = 0 _
                Or CDbl(DS.Tables("Stock_F").Rows(I).Item("CodeInv").ToString) = 1 _
                Or CDbl(DS.Tables("Stock_F").Rows(I).Item("CodeInv").ToString) = 8 _
                Or CDbl(DS.Tables("Stock_F").Rows(I).Item("CodeInv").ToString) = 9 _
                Or CDbl(DS.Tables("Stock_F").Rows(I).Item("CodeInv").ToString) = 10 _
                Then
                    NumInv = ""
                Else
                    If DS.Tables("Stock_F").Rows(I).Item("NoInv").ToString = "إخراج" Then
                        NumInv = "1"
                        J = CInt(DS.Tables("Stock_F").Rows(I).Item("Number").ToString)
                    Else
                        If DS.Tables("Stock_F").Rows(I).Item("NoInv").ToString = "مر.إخراج" Then
                            NumInv = "2"
                            J = CInt(DS.Tables("Stock_F").Rows(I).Item("Number").ToString)
                        Else
                            If DS.Tables("Stock_F").Rows(I).Item("NoInv").ToString = "إدخال" Then
                                NumInv = "3"
                                J = CInt(DS.Tables("Stock_F").Rows(I).Item("Number").ToString)
                            Else
                                If DS.Tables("Stock_F").Rows(I).Item("NoInv").ToString = "إخراج أمانات" Then
                                    NumInv = "4"
                                    J = CInt(DS.Tables("Stock_F").Rows(I).Item("Number").ToString)
                                Else
                                    If DS.Tables("Stock_F").Rows(I).Item("NoInv").ToString = "إدخال أمانات" Then
                                        NumInv = "5"
                                        J = CInt(DS.Tables("Stock_F").Rows(I).Item("Number").ToString)
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
                ' CodeInv 8 and up map to 8, and the others add 5, so 0 gives 5, 1 gives 6 and 2
                ' gives 7.
                If CDbl(DS.Tables("Stock_F").Rows(I).Item("CodeInv").ToString) >= 8 Then CodeV = 8 Else CodeV = Val(DS.Tables("Stock_F").Rows(I).Item("CodeInv").ToString) + 5
                If Users_Check(3 + 1) = True Then
                    ' The number is the year value, the prefix and J in the tUsers_ACC_T_InvDigit
                    ' format. For example, prefix "2", J = 7 and format "0000" give "20007", and a
                    ' non-zero year value is put in front.
                    If Users_ACC_T_Year <> 0 And tUsers_ACC_T_InvDigit <> "" Then
                        NumInv = Users_ACC_T_Year & NumInv & J.ToString(tUsers_ACC_T_InvDigit)
                    ElseIf Users_ACC_T_Year = 0 And tUsers_ACC_T_InvDigit <> "" Then
                        NumInv &= J.ToString(tUsers_ACC_T_InvDigit)
                    ElseIf Users_ACC_T_Year <> 0 And tUsers_ACC_T_InvDigit = "" Then
                        NumInv = Users_ACC_T_Year & NumInv & J
                    Else
                        NumInv = J
                    End If
                Else
                    ' Without Users_Check(4) the stored NumInv is kept as it is.
                    NumInv = DS.Tables("Stock_F").Rows(I).Item("NumInv").ToString
                End If

                Read_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & _
                DS.Tables("Stock_F").Rows(I).Item("NumRec").ToString, "ACC_D", DS)

                ' With no linked ACC_D record, a new one is added and filled from the Stock_F row,
                ' with NumB from Read_NumB_ACC_D for the row's NoInv; tNumInv receives the new
                ' record's Number.
                If DS.Tables("ACC_D").Rows.Count = 0 Then
                    Read_NumB_ACC_D(DS.Tables("Stock_F").Rows(I).Item("NoInv").ToString, NumB, TTi)
                    tNumInv = Add_Rec_Empty(12, "ACC_D")

                    Data_UpDate("ACC_D", "[NumB] = " & NumB & _
                    ", [Code] = " & CodeV & ", [NumRec] = '" & _
                    Sql_Text(NumInv) & "', [Date] = '" & Format(CDate(DS.Tables("Stock_F").Rows(I).Item("Date").ToString), S_Date) & _
                    "', [NumInv] = " & DS.Tables("Stock_F").Rows(I).Item("Number").ToString & _
                    ", [NoInv] = '" & Sql_Text(DS.Tables("Stock_F").Rows(I).Item("NoInv").ToString) & _
                    "', [NoInvE] = '" & Sql_Text(DS.Tables("Stock_F").Rows(I).Item("NoInvE").ToString) & _
                    "', [Money] = '" & Sql_Text(DS.Tables("Stock_F").Rows(I).Item("Money").ToString) & _
                    "', [RMoney] = '" & Sql_Text(DS.Tables("Stock_F").Rows(I).Item("RMoney").ToString) & _
                    "', [SolM] = " & DS.Tables("Stock_F").Rows(I).Item("SolM").ToString & _
                    ", [Note] = '" & Sql_Text(DS.Tables("Stock_F").Rows(I).Item("Note").ToString) & _
                    "', [SSend] = '" & Sql_Text(DS.Tables("Stock_F").Rows(I).Item("SSend").ToString) & _
                    "', [SSendE] = '" & Sql_Text(DS.Tables("Stock_F").Rows(I).Item("SSendE").ToString) & _
                    "', [SP] = " & Change_To_String(CBool(DS.Tables("Stock_F").Rows(I).Item("SP").ToString)) & _
                    ", [Send] = " & Change_To_String(CBool(DS.Tables("Stock_F").Rows(I).Item("Send").ToString)), _
                    " Where [Number] = " & tNumInv)

                Else
                    ' With an existing record, only its number and note change, and ACC_E rows of
                    ' Type 0 pointing to this invoice get the same number in SNumDoc.
                    tNumInv = DS.Tables("Stock_F").Rows(I).Item("NumRec").ToString
                    Data_UpDate("ACC_D", "[NumRec] = '" & Sql_Text(NumInv) & "', [Note] = '" & Sql_Text(DS.Tables("Stock_F").Rows(I).Item("Note").ToString) & "'", _
                    " Where [Number] = " & tNumInv)
                    Data_UpDate("ACC_E", "[SNumDoc] = '" & Sql_Text(NumInv) & "'", _
                    " Where [NumDoc] = " & DS.Tables("Stock_F").Rows(I).Item("Number").ToString & " And [Type] = 0")
                End If

                T_NumRec = CInt(DS.Tables("Stock_F").Rows(I).Item("Number").ToString)
                ' Stock_F is written last, with the new NumB, the built number and the link to the
                ' ACC_D record.
                Data_UpDate("Stock_F", "[NumB] = " & J & _
                ", [NumInv] = '" & Sql_Text(NumInv) & _
                "', [NumRec] = " & tNumInv, _
                " Where [Number] = " & T_NumRec)

                ' ACC_D is emptied so the next row's count test sees only its own lookup.
                DS.Tables("ACC_D").Clear()
                Application.DoEvents()
                J += 1
            Next

            DS.Clear()
            ' Refreshes before Close_Net closes the connection.
            Flex_Ref()
            Close_Net()
            Cursor = Cursors.Default
        End If
    End Sub

    Private Sub SalesMan_SelectedIndexChanged(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles SalesMan.SelectedIndexChanged, NoInv.SelectedIndexChanged
        ' Changing the salesman or type list reloads the grid, but only after Load has finished.
        If Is_SP = False Then Exit Sub
        Flex_Ref()
    End Sub

    Private Sub SName_KeyDown(ByVal sender As System.Object, _
    ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
     SName.KeyDown, SCode.KeyDown, Note.KeyDown, CCode.KeyDown, _
    SalesMan.KeyDown, Customer.KeyDown, NumInv.KeyDown, FDate.KeyDown, _
    TDate.KeyDown

        ' The text filters and date pickers apply only on Enter, not while typing.
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged, _
    CheckBox5.CheckedChanged, CheckBox4.CheckedChanged, _
    CheckBox3.CheckedChanged, CheckBox2.CheckedChanged, CheckBox6.CheckedChanged
        ' Any check box change reloads the grid at once.
        Flex_Ref()
    End Sub

    Private Sub DG_KeyDown(ByVal sender As System.Object, _
    ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key stops the grid from handling Enter itself, so CurrentRow is
            ' still the row the user chose.
            e.SuppressKeyPress = True
            Dim FRec As New FrmSNE1
            New_Edit(0 + 9) = P04.Enabled
            Is_Save(0 + 9) = False
            tNoInv = NoInv.Text
            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            If Users_Check(0 + 10) = True Then FRec.Show(Me) _
            Else FRec.ShowDialog(Me)

            If Is_Save(0 + 9) = True Then Flex_Ref()
        End If
    End Sub

End Class
