Imports System.Data.SqlClient
Imports System.Drawing.Printing

Public Class FrmBAE53
    ''' <summary>
    ''' Holds GroupBox1's width before a resize and then the change in width, which
    ''' FrmBAE53_SizeChanged uses to shift and stretch the other controls.
    ''' </summary>
    Dim Xi As Integer
    ''' <summary>
    ''' The grid's backing table. It is cleared and reloaded on each refresh rather than replaced,
    ''' and FormClosing empties it.
    ''' </summary>
    Dim DT As New DataTable
    Dim Ok As Boolean = False
    ''' <summary>
    ''' While False, the filter event handlers skip refreshing and Reading_Record adds [NumCode] =
    ''' 0. Load keeps it False while the combo boxes are filled and sets it True before the first
    ''' Flex_Ref.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Set while a deferred List1 refresh is queued, so several ItemCheck events produce only one
    ''' Flex_Ref.
    ''' </summary>
    Dim List1_Posted As Boolean = False
    ''' <summary>
    ''' Width_List, Field_List, Caption1_List and Caption2_List are parallel string lists: index i
    ''' in each describes the same grid column. Get_Fields fills them and Flex_Size_Caption applies
    ''' them.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' SWhere holds the WHERE clause from Reading_Record. TSFilter holds a HAVING clause from the
    ''' filter dialog, or empty. STable is the column text placed after [NCustomer] in every query
    ''' and passed to Read_Records.
    ''' </summary>
    Dim TSFilter, SWhere, STable As String

    ''' <summary>
    ''' Prepares user text for a single-quoted SQL literal by doubling quotes, so O'Neil becomes
    ''' O''Neil. For MySql, backslashes are doubled first because MySQL treats backslash as an
    ''' escape character inside literals.
    ''' </summary>
    Private Function Sql_Text(ByVal S As String) As String
        If DatabaseType = DatabaseTypes.MySql Then S = Replace(S, "\", "\\")
        Return Replace(S, "'", "''")
    End Function

    ''' <summary>
    ''' Rebuilds the whole WHERE clause into SS, replacing the date part for each known provider.
    ''' SQL Server and MySql delimit dates with quotes and Access with #, and every date is
    ''' formatted through R_Date.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        Dim ic, I As Integer

        ' A failing step is skipped, and the clause keeps whatever was built so far.
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            SS = " Where [Date] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        End If

        ' Each unchecked entry in either list excludes that [NoInvE] value. List2 holds
        ' unpermitted types unchecked, so with Users_CheckL(51) False the clause gains " And
        ' [NoInvE] <> 'Purchases'" and the same for Returned Purchases. A type unchecked in both
        ' lists is simply excluded twice.
        For I = 0 To List1.Items.Count - 1
            If Not List1.GetItemChecked(I) Then SS = SS & " And [NoInvE] <> '" & List1.Items.Item(I) & "'"
        Next

        For ic = 0 To List2.Items.Count - 1
            If Not List2.GetItemChecked(ic) Then SS = SS & " And [NoInvE] <> '" & List2.Items.Item(ic) & "'"
        Next

        ' An empty box gives LIKE '%%', which matches every non-null value, so a blank field does
        ' not narrow the rows. [CodeInv] is limited to 0, 1, 2, 8 and 9, two fixed [NoInv] texts
        ' are excluded, and rows with an empty [CCode] are dropped.
        SS = SS & " And [Money] Like '%" & Sql_Text(SMoney.Text) & "%' And [NumInv] Like '%" & Sql_Text(NumInv.Text) & "%' And ([CodeInv] = 0 Or [CodeInv] = 1 Or [CodeInv] = 2 Or [CodeInv] = 8 Or [CodeInv] = 9) And [NoInv] <> 'إدخال أمانات' And [NoInv] <> 'إخراج أمانات' And [CCode] <> '' And [G_Name] Like '%" & Sql_Text(BName.Text) & "%'"

        ' Either bound alone gives an open-ended range, and both give a closed one. The comparison
        ' is on text, so with SCode "100" the clause is [CCode] >= '100', which also admits '99'.
        If Trim(SCode.Text) <> "" And Trim(CCode.Text) = "" Then
            SS = SS & " And [CCode] >= '" & Sql_Text(SCode.Text) & "'"
        ElseIf Trim(SCode.Text) = "" And Trim(CCode.Text) <> "" Then
            SS = SS & " And [CCode] <= '" & Sql_Text(CCode.Text) & "'"
        ElseIf Trim(SCode.Text) <> "" And Trim(CCode.Text) <> "" Then
            SS = SS & " And [CCode] >= '" & Sql_Text(SCode.Text) & "' And [CCode] <= '" & Sql_Text(CCode.Text) & "'"
        End If

        ' Same three-way range logic as for CCode, applied to G_Code and also compared as text.
        If Trim(F_Code.Text) <> "" And Trim(T_Code.Text) = "" Then
            SS = SS & " And G_Code >= '" & Sql_Text(F_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) = "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) <> "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code >= '" & Sql_Text(F_Code.Text) & "' And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
        End If

        ' These combo values are not trimmed, so any non-empty text, even spaces, adds an
        ' exact-match condition.
        If SGroup.Text <> "" Then SS = SS & " And [SGroup] = '" & Sql_Text(SGroup.Text) & "'"
        If Mensure.Text <> "" Then SS = SS & " And [Mensure] = '" & Sql_Text(Mensure.Text) & "'"
        If SStock.Text <> "" Then SS = SS & " And [Stock] = '" & Sql_Text(SStock.Text) & "'"

        If Is_SP = False Then SS = SS & " And [NumCode] = 0"

        ' This must stay the last step so that Replace_MySql sees every condition appended above.
        If DatabaseType = DatabaseTypes.MySql Then SS = Replace_MySql(SS)
    End Sub

    ''' <summary>
    ''' Rebuilds the column layout. Entry 0 is NCustomer with width 0 and empty captions, which
    ''' matches the first column of every query and keeps it hidden. Read_Records then appends the
    ''' configured columns for layout 137, the same number the filter and layout dialogs receive
    ''' through T_NumRec.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next

        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()

        Field_List.Items.Add("NCustomer")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 137)

        Dim I As Integer

        ' Without the Can_Sell_Price_Less_BuyPrice right, the SSolRet column gets width 0 and so
        ' stays hidden in the grid.
        For I = 0 To Field_List.Items.Count - 1
            If Not Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) And Field_List.Items.Item(I) = "SSolRet" Then Width_List.Items.Item(I) = 0
        Next
    End Sub
    ''' <summary>
    ''' Loads the column lists, then places the form inside the main window. Setting Width and
    ''' Height raises SizeChanged, which lays out the inner controls.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Get_Fields()
        Top = 20
        Left = 20
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40
    End Sub

    ''' <summary>
    ''' Xi becomes the change in GroupBox1's width. The grid, SubTotal and the two lists take the
    ''' full change, one column of filter fields moves by two thirds and the other by one third. For
    ''' example, growing by 300 moves List1 300, F_Code 200 and SCode 100. Fractional results are
    ''' rounded when assigned to integer positions.
    ''' </summary>
    Private Sub FrmBAE53_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        Xi = GroupBox1.Width

        GroupBox1.Width = Me.Width - 40

        Xi = GroupBox1.Width - Xi
        DG.Width = DG.Width + Xi

        List1.Left = List1.Left + Xi
        List2.Left = List2.Left + Xi

        Label10.Left = Label10.Left + Xi / 3 * 2
        F_Code.Left = F_Code.Left + Xi / 3 * 2

        Label13.Left = Label13.Left + Xi / 3 * 2
        T_Code.Left = T_Code.Left + Xi / 3 * 2

        Label5.Left = Label5.Left + Xi / 3 * 2
        BName.Left = BName.Left + Xi / 3 * 2

        Label7.Left = Label7.Left + Xi / 3 * 2
        Mensure.Left = Mensure.Left + Xi / 3 * 2

        Label1.Left = Label1.Left + Xi / 3
        SCode.Left = SCode.Left + Xi / 3

        Label11.Left = Label11.Left + Xi / 3
        CCode.Left = CCode.Left + Xi / 3

        Label9.Left = Label9.Left + Xi / 3
        SGroup.Left = SGroup.Left + Xi / 3

        Label8.Left = Label8.Left + Xi / 3
        SStock.Left = SStock.Left + Xi / 3

        SubTotal.Width = SubTotal.Width + Xi

        ' The grid takes whatever height is left below the toolbar and filter box and above the
        ' totals bar, less a fixed 62-pixel margin.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62

        ' The three total labels share SubTotal's width equally.
        Maden.Width = SubTotal.Width / 3
        Daen.Width = SubTotal.Width / 3

        SumRet.Width = SubTotal.Width / 3
    End Sub

    ''' <summary>
    ''' Enables toolbar buttons only when rows are shown, each according to its Users_CheckL right.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next

        If DG.RowCount > 0 Then
            P04.Enabled = Users_CheckL(2)
            P06.Enabled = Users_CheckL(164)
            P09.Enabled = Users_CheckL(164)
            P10.Enabled = Users_CheckL(164)
            P11.Enabled = Users_CheckL(153)
        Else
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P11.Enabled = False
        End If

        ' Set after the If, so P08 depends only on the profit right, and the False set in the Else
        ' branch never stands.
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)

        SumRet.Visible = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub

    ''' <summary>
    ''' Central refresh. It rebuilds the WHERE clause, unbinds and empties the grid, runs the
    ''' grouped query for the current provider, then applies the column layout and computes totals.
    ''' Any error jumps to Err_Flex, which restores the cursor and shows the message.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error GoTo Err_Flex
        Me.Cursor = Cursors.WaitCursor
        Call Reading_Record(SWhere)

        ' Unbinding before DT.Clear keeps the grid from tracking rows while they are removed.
        DG.DataBindings.Clear()

        DG.DataMember = ""
        DG.ClearSelection()

        DG.DataSource = Nothing
        DT.Clear()

        If DatabaseType = DatabaseTypes.SQLServer Then
            ' One row per customer: the select starts with NCustomer, groups by NCustomer, CCode
            ' and Customer, applies TSFilter after GROUP BY and orders by CCode. Column 0 is
            ' therefore NCustomer, which P04, DG_KeyDown and P11 read from the current row.
            GSQLCmd = New SqlClient.SqlCommand("SELECT [NCustomer], " & STable & " FROM Stock_F_G" & SWhere & " Group By [NCustomer], [CCode], [Customer]" & TSFilter & " Order By [CCode]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDb.OleDbCommand("SELECT [NCustomer], " & STable & " FROM Stock_F_G" & SWhere & " Group By [NCustomer], [CCode], [Customer]" & TSFilter & " Order By [CCode]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT NCustomer, " & STable & " FROM Stock_F_G" & SWhere & " Group By NCustomer, CCode, Customer" & TSFilter & " Order By CCode", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            S_Enabled()
        End If

        ' Runs after binding, so the widths and captions from the parallel lists apply to the new
        ' columns.
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)

        ' These reset values remain when the query returns no rows.
        Maden.Text = "Purchases Total : 0"
        Daen.Text = "Sales Total : 0"
        SumRet.Text = "Profits Total : 0"

        If DG.RowCount > 0 Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' The totals wrap the same grouped select, with the same SWhere and TSFilter, as a
                ' derived table, so the sums cover exactly the rows shown. SQL Server and MySQL
                ' require an alias on a derived table, while the Access text omits it.
                GSQLCmd.CommandText = "Select Sum(Maden) AS SMaden, Sum(Daen) AS SDaen, Sum(SSolRet) AS SumRet From (SELECT " & STable & ", [NCustomer] FROM Stock_F_G" & SWhere & " Group By [CCode], [Customer], [NCustomer]" & TSFilter & ") AS STable"
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()

                ' Each sum is rounded to Users_Digits decimal places before display.
                Maden.Text = "Purchases Total : " & Math.Round(GDR.Item("SMaden"), Users_Digits)
                Daen.Text = "Sales Total : " & Math.Round(GDR.Item("SDaen"), Users_Digits)

                SumRet.Text = "Profits Total : " & Math.Round(GDR.Item("SumRet"), Users_Digits)

                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "Select Sum(Maden) AS SMaden, Sum(Daen) AS SDaen, Sum(SSolRet) AS SumRet From (SELECT " & STable & ", [NCustomer] FROM Stock_F_G" & SWhere & " Group By [CCode], [Customer], [NCustomer]" & TSFilter & ")"
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()

                Maden.Text = "Purchases Total : " & Math.Round(AccessDR.Item("SMaden"), Users_Digits)
                Daen.Text = "Sales Total : " & Math.Round(AccessDR.Item("SDaen"), Users_Digits)

                SumRet.Text = "Profits Total : " & Math.Round(AccessDR.Item("SumRet"), Users_Digits)

                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "Select Sum(Maden) AS SMaden, Sum(Daen) AS SDaen, Sum(SSolRet) AS SumRet From (SELECT " & STable & ", NCustomer FROM Stock_F_G" & SWhere & " Group By CCode, Customer, NCustomer" & TSFilter & ") AS STable"
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()

                Maden.Text = "Purchases Total : " & Math.Round(MyDR.Item("SMaden"), Users_Digits)
                Daen.Text = "Sales Total : " & Math.Round(MyDR.Item("SDaen"), Users_Digits)

                SumRet.Text = "Profits Total : " & Math.Round(MyDR.Item("SumRet"), Users_Digits)

                MyDR.Close()
            End If
        End If

        Me.Cursor = Cursors.Default
        Exit Sub
Err_Flex:
        Me.Cursor = Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Critical)
    End Sub

    ''' <summary>
    ''' Reapplies the grid-wide colours on each formatting call, giving alternating light green and
    ''' white rows.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Fills the document-type lists. List1 gets only the types the user may see, all checked.
    ''' List2 always gets the same ten types, checked when permitted and unchecked otherwise, so
    ''' Reading_Record excludes unpermitted types through List2.
    ''' </summary>
    Private Sub Add_List1()
        On Error Resume Next
        List1.Items.Clear()
        List2.Items.Clear()

        If Users_CheckL(61) Then
            List1.Items.Add("Sales", True)
            List1.Items.Add("Returned Sales", True)
            List1.Items.Add("Cash Sales", True)
            List1.Items.Add("Returned Cash Sales", True)

            List2.Items.Add("Sales", True)
            List2.Items.Add("Returned Sales", True)
            List2.Items.Add("Cash Sales", True)
            List2.Items.Add("Returned Cash Sales", True)
        Else
            List2.Items.Add("Sales", False)
            List2.Items.Add("Returned Sales", False)
            List2.Items.Add("Cash Sales", False)
            List2.Items.Add("Returned Cash Sales", False)
        End If

        If Users_CheckL(51) Then
            List1.Items.Add("Purchases", True)
            List1.Items.Add("Returned Purchases", True)

            List2.Items.Add("Purchases", True)
            List2.Items.Add("Returned Purchases", True)
        Else
            List2.Items.Add("Purchases", False)
            List2.Items.Add("Returned Purchases", False)
        End If

        If Users_CheckL(71) Then
            List1.Items.Add("Products Out", True)
            List1.Items.Add("Returned Out", True)
            List1.Items.Add("Products In", True)

            List2.Items.Add("Products Out", True)
            List2.Items.Add("Returned Out", True)
            List2.Items.Add("Products In", True)
        Else
            List2.Items.Add("Products Out", False)
            List2.Items.Add("Returned Out", False)
            List2.Items.Add("Products In", False)
        End If

        If Users_CheckL(101) Then
            List1.Items.Add("POS Cash", True)

            List2.Items.Add("POS Cash", True)
        Else
            List2.Items.Add("POS Cash", False)
        End If

        ' If no right passes, List1 is empty and this assignment raises an error, which On Error
        ' Resume Next skips.
        List1.SelectedIndex = 0
        List2.SelectedIndex = 0
    End Sub

    Private Sub FrmBAE53_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Key code 27 is Esc, which closes the form. Key code 116 is F5, which refreshes.
        If e.KeyCode = 27 Then
            Me.Close()
        ElseIf e.KeyCode = 116 Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Order matters. Is_SP stays False while the combo boxes are filled so their change events do
    ''' not query. SMoney gets an empty item so no currency filter can be chosen, which gives LIKE
    ''' '%%'. Auto_Size loads the column lists before the first Flex_Ref needs them.
    ''' </summary>
    Private Sub FrmBAE53_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Is_SP = False
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Call Add_List1()

        Call Read_SMoney(SMoney)
        SMoney.Items.Add("")

        Call Read_Text(Mensure, "Stock_B", "Mensure")
        Call Read_Group(SGroup)
        Call Read_Stock(SStock)

        TSFilter = ""

        Auto_Size()
        Is_SP = True
        Call Flex_Ref()
    End Sub

    Private Sub FrmBAE53_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The filter dialog leaves its result in the shared SFilter. Its first five characters are
    ''' dropped and HAVING is prefixed, so the condition applies to the grouped rows. An empty
    ''' SFilter clears TSFilter.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 137
        FrmFilterE.ShowDialog(Me)

        If PassGo = True Then
            If SFilter <> "" Then SFilter = " HAVING " & Mid(SFilter, 6, Len(SFilter))
            TSFilter = SFilter
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Also handles double-click on the grid. It passes column 0 of the current row through
    ''' T_NumRec, with Val turning non-numeric text into 0, and opens FrmANE5 modeless or modal
    ''' depending on Users_Check(10).
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub

        Dim FrmANE5 As New FrmANE5
        tCodeR = ""
        DG.Focus()
        GSearch(2) = ""

        New_Edit(1) = P04.Enabled
        Is_Save(1) = False

        T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)
        If Users_Check(10) Then
            FrmANE5.Show(Me)
        Else
            FrmANE5.ShowDialog(Me)
        End If
    End Sub

    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' The print header carries the date range and the footer repeats the three totals as
        ' currently shown.
        Header = "Customers & Profits - From " & FDate.Value & " To " & TDate.Value
        Footer = Maden.Text & "    " & Daen.Text & "    " & SumRet.Text

        Call ClassPrinterE.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        ' Resets the date range from Stock_F before refreshing.
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' After the layout dialog confirms, the column lists are reloaded before the refresh so the
    ''' new widths and captions apply.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 137
        FrmFixedE.ShowDialog(Me)

        If PassGo Then
            Call Get_Fields()
            Call Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelE.DG = DG
        ExpExcelE.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Looks up the ACC_B row whose Number equals the current row's NCustomer and copies its Code
    ''' into tCode before opening FrmAAE7. If there is no such row, tCode keeps its previous value.
    ''' The query reuses the command object that Flex_Ref created, which exists because rows have
    ''' been loaded.
    ''' </summary>
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount > 0 Then
            Dim FrmAAE7 As New FrmAAE7
            DG.Focus()

            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_B] Where [Number] = " & Val(DG(0, DG.CurrentRow.Index).Value)
                GDR = GSQLCmd.ExecuteReader

                GDR.Read()

                If GDR.HasRows Then
                    tCode = GDR.Item("Code")
                End If

                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [ACC_B] Where [Number] = " & Val(DG(0, DG.CurrentRow.Index).Value)
                AccessDR = AccessCmd.ExecuteReader

                AccessDR.Read()

                If AccessDR.HasRows Then
                    tCode = AccessDR.Item("Code")
                End If

                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_B Where Number = " & Val(DG(0, DG.CurrentRow.Index).Value)
                MyDR = MySQLCmd.ExecuteReader

                MyDR.Read()

                If MyDR.HasRows Then
                    tCode = MyDR.Item("Code")
                End If

                MyDR.Close()
            End If

            If Users_Check(10) Then
                FrmAAE7.Show(Me)
            Else
                FrmAAE7.ShowDialog(Me)
            End If
        End If
    End Sub

    Private Sub List1_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles List1.ItemCheck
        If Is_SP = False Or List1_Posted Then Exit Sub
        ' ItemCheck comes before the check changes, once for each item that Shift+click flips, so a
        ' single refresh is posted to run after them all.
        List1_Posted = True
        Me.BeginInvoke(New MethodInvoker(AddressOf List1_Ref))
    End Sub
    ''' <summary>
    ''' Runs after the queued check changes. It clears the flag first so a later check can post
    ''' again, then refreshes using the final checked states.
    ''' </summary>
    Private Sub List1_Ref()
        List1_Posted = False
        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Any filter combo box selection refreshes, except during Load.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged, Mensure.SelectedIndexChanged, SGroup.SelectedIndexChanged, SStock.SelectedIndexChanged
        If Is_SP = False Then Exit Sub

        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter (13) in these fields refreshes the grid.
    ''' </summary>
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles BName.KeyDown, NumInv.KeyDown, FDate.KeyDown, TDate.KeyDown, Mensure.KeyDown, SGroup.KeyDown, SStock.KeyDown
        If e.KeyCode = 13 Then Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' F4 (115), with Users_CheckL(1), opens the FrmALE5 lookup seeded through tCode. A result of 1
    ''' (OK) or 6 (Yes) copies column 1 of its current row into SCode. Enter refreshes.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = 115 And Users_CheckL(1) Then
            Dim FrmALE5 As New FrmALE5

            tCode = SCode.Text
            tName = ""
            Dim Result As Integer = FrmALE5.ShowDialog(Me)

            If Result = 1 Or Result = 6 Then
                SCode.Text = FrmALE5.DG.Item(1, FrmALE5.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = 13 Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Same lookup as SCode_KeyDown, filling CCode instead.
    ''' </summary>
    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = 115 And Users_CheckL(1) Then
            Dim FrmALE5 As New FrmALE5

            tCode = CCode.Text
            tName = ""
            Dim Result As Integer = FrmALE5.ShowDialog(Me)

            If Result = 1 Or Result = 6 Then
                CCode.Text = FrmALE5.DG.Item(1, FrmALE5.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = 13 Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Like the customer lookups, but it uses FrmBLE1, requires Users_CheckL(11) and also passes
    ''' the selected SGroup through tGroup.
    ''' </summary>
    Private Sub F_Code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles F_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = 115 And Users_CheckL(11) Then
            Dim FrmBLE1 As New FrmBLE1

            tCode = F_Code.Text
            tName = ""
            tGroup = SGroup.Text
            Dim Result As Integer = FrmBLE1.ShowDialog(Me)

            If Result = 1 Or Result = 6 Then
                F_Code.Text = FrmBLE1.DG.Item(1, FrmBLE1.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = 13 Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Same lookup as F_Code_KeyDown, filling T_Code instead.
    ''' </summary>
    Private Sub T_Code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles T_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = 115 And Users_CheckL(11) Then
            Dim FrmBLE1 As New FrmBLE1

            tCode = T_Code.Text
            tName = ""
            tGroup = SGroup.Text
            Dim Result As Integer = FrmBLE1.ShowDialog(Me)

            If Result = 1 Or Result = 6 Then
                T_Code.Text = FrmBLE1.DG.Item(1, FrmBLE1.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = 13 Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Enter opens the current row the same way P04 does. SuppressKeyPress keeps the grid from
    ''' moving to the next row.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = 13 And DG.RowCount > 0 Then
            e.SuppressKeyPress = True

            Dim FrmANE5 As New FrmANE5

            T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)
            tCodeR = ""

            New_Edit(1) = P04.Enabled
            Is_Save(1) = False

            GSearch(2) = ""
            If Users_Check(10) Then
                FrmANE5.Show(Me)
            Else
                FrmANE5.ShowDialog(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shift with a left click replaces List1 with the list returned by Change_CheckedListBox. The
    ''' ItemCheck deferral above exists for the many checks this can flip at once.
    ''' </summary>
    Private Sub List1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)

        If (e.Button = System.Windows.Forms.MouseButtons.Left) Then
            If Control.ModifierKeys And System.Windows.Forms.Keys.Shift Then
                List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub
End Class
