''' <summary>
''' A form that lists stock movement per item, grouped by store, group, code, name, unit and type,
''' for a date range read from the Stock_F_G view, with cost, value and profit totals below the
''' grid. Each refresh goes through Flex_Ref: Reading_Record builds the WHERE text into SWhere from
''' the filter controls and checked lists, then a grouped SELECT runs on the active database. The
''' column list STable, which goes to Read_Records with the four layout lists, is used for both the
''' grid query and a second query that sums the same grouped rows for the footer labels. Is_SP stays
''' False during Load so that filling the controls does not start refreshes. Row actions pass their
''' values to other forms through shared variables such as T_NumRec, tCode and tGroup.
''' </summary>
Public Class FrmBAE47
    ''' <summary>
    ''' Xi holds the width change worked out in SizeChanged; DT is one table, cleared and reloaded
    ''' on every refresh rather than replaced.
    ''' </summary>
    Dim Xi As Integer, DT As New DataTable, Ok As Boolean = False
    ''' <summary>
    ''' False while Load fills the filter controls, so the change handlers exit early; Load sets it
    ''' True just before the first refresh.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' True while a List1 refresh is queued, so later ItemCheck events in the same burst do not
    ''' queue more.
    ''' </summary>
    Dim List1_Posted As Boolean = False
    ''' <summary>
    ''' Parallel lists: entries at the same index describe one grid column (field name, display
    ''' width, two captions).
    ''' </summary>
    Dim Width_List As New ListBox, Field_List As New ListBox, Caption1_List As New ListBox, Caption2_List As New ListBox
    ''' <summary>
    ''' Builds the full WHERE clause into SS. The date literal syntax depends on the database:
    ''' quotes for SQL Server and MySQL, # delimiters for Access, both formatted with R_Date.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then
            SS = " Where [Date] Between '" & (Format(FDate.Value, R_Date)) & "' And '" & (Format(TDate.Value, R_Date)) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            SS = " Where [Date] Between #" & (Format(FDate.Value, R_Date)) & "# And #" & (Format(TDate.Value, R_Date)) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            SS = " Where [Date] Between '" & (Format(FDate.Value, R_Date)) & "' And '" & (Format(TDate.Value, R_Date)) & "'"
        End If
        Dim I, J As Integer
        ' Each unchecked entry in List1 or List2 excludes rows whose NoInvE equals its text, e.g.
        ' unchecking "Purchases" adds And [NoInvE] <> 'Purchases'. Entries that Add_List1 puts in
        ' List2 unchecked, for lacking permission, are therefore excluded on every refresh.
        For I = 0 To List1.Items.Count - 1
            If Not List1.GetItemChecked(I) Then SS = SS & " And [NoInvE] <> '" & List1.Items(I) & "'"
        Next
        For J = 0 To List2.Items.Count - 1
            If Not List2.GetItemChecked(J) Then SS = SS & " And [NoInvE] <> '" & List2.Items(J) & "'"
        Next
        ' Empty text boxes give Like '%%', so they put no limit on those columns. Code and
        ' customer boxes each match either the code or the name column. CodeInv 4 and two fixed
        ' NoInv values are always excluded.
        SS = SS & " And ([Code] Like '%" & Sql_Text(SCode.Text) & "%' OR [Name] Like '%" & Sql_Text(SCode.Text) & "%')" _
        & " And ([CCode] Like '%" & Sql_Text(CCode.Text) & "%' OR [Customer] Like '%" & Sql_Text(CCode.Text) & "%')" _
        & " And [Money] Like '%" & Sql_Text(SMoney.Text) & "%' And [NumInv] Like '%" & Sql_Text(NumInv.Text) & "%' And [CodeInv] <> 4" _
        & " And [G_Name] Like '%" & Sql_Text(BName.Text) & "%'" _
        & " And [NoInv] <> 'نموذج صنع' And [NoInv] <> 'تصحيح'"
        ' Item code range: only a start gives >=, only an end gives <=, both give a closed range.
        ' The comparison is on text, so with start "100" a code "99" is still included, because
        ' '99' sorts after '100'.
        If Trim(F_Code.Text) <> "" And Trim(T_Code.Text) = "" Then
            SS = SS & " And G_Code >= '" & Sql_Text(F_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) = "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) <> "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code >= '" & Sql_Text(F_Code.Text) & "' And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
        End If
        ' Without permission 34, rows with SP set are left out. SQL Server compares with the text
        ' 'False' and the other databases with the boolean literal.
        If Not Users_Check(34) And DatabaseType = DatabaseTypes.SQLServer Then SS = SS & " And [SP] = 'False'" _
        Else If Not Users_Check(34) And Not DatabaseType = DatabaseTypes.SQLServer Then SS = SS & " And [SP] = False"
        If SGroup.Text <> "" Then SS = SS & " And [SGroup] = '" & Sql_Text(SGroup.Text) & "'"
        If Mensure.Text <> "" Then SS = SS & " And [Mensure] = '" & Sql_Text(Mensure.Text) & "'"
        If SStock.Text <> "" Then SS = SS & " And [Stock] = '" & Sql_Text(SStock.Text) & "'"

        ' This clause is only added while Is_SP is False.
        If Is_SP = False Then SS = SS & " And [G_NumCode] = 0"
        ' Runs after every part is appended, so the whole clause goes through Replace_MySql.
        If DatabaseType = DatabaseTypes.MySql Then SS = Replace_MySql(SS)
    End Sub
    ''' <summary>
    ''' Doubles single quotes so user text stays inside its SQL literal, e.g. O'Neil becomes
    ''' O''Neil. For MySQL, backslashes are doubled as well, since MySQL treats them as escapes
    ''' inside string literals. Nothing becomes an empty string.
    ''' </summary>
    Private Function Sql_Text(ByVal S As String) As String
        If S Is Nothing Then Return ""
        If DatabaseType = DatabaseTypes.MySql Then S = S.Replace("\", "\\")
        Return S.Replace("'", "''")
    End Function
    ''' <summary>
    ''' Reloads the column layout stored under number 132 into the four lists. It then appends
    ''' G_NumCode with width 0 as the last entry, matching the [G_NumCode] that Flex_Ref adds after
    ''' STable. The row-opening handlers read this hidden last column as the record number.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Field_List.Items.Clear() : Width_List.Items.Clear() : Caption1_List.Items.Clear() : Caption2_List.Items.Clear()
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 132)
        Field_List.Items.Add("G_NumCode") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        ' Columns the user may not see get width 0 here. S_Enabled hides the matching footer
        ' labels under the same permission checks.
        For i = 0 To Field_List.Items.Count - 1
            If Not Users_CheckL(17) And Field_List.Items(i) = "SFQty" Then Width_List.Items(i) = 0
            If Not Users_CheckL(17) And Field_List.Items(i) = "SumIn1" Then Width_List.Items(i) = 0
            If Not Users_CheckL(17) And Field_List.Items(i) = "SumIn2" Then Width_List.Items(i) = 0
            If Not Users_CheckL(17) And Field_List.Items(i) = "SumIn3" Then Width_List.Items(i) = 0
            If Not Users_CheckL(18) And Field_List.Items(i) = "SumOut" Then Width_List.Items(i) = 0
            If Not Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) And Field_List.Items(i) = "SG_SolRet" Then Width_List.Items(i) = 0
        Next
    End Sub
    Private Sub Auto_Size()
        On Error Resume Next
        ' Loads the layout first, then places the form 20 pixels inside the main window. The size
        ' change raises SizeChanged, which lays out the controls.
        Get_Fields() : Top = 20 : Left = 20 : Width = FrmMain.ToolStrip1.Width - 40 : Height = FrmMain.Height - 40
    End Sub
    Private Sub FrmBAE47_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        ' Xi becomes the change in GroupBox1 width. For example, if the form grows from 1000 to
        ' 1100, GroupBox1 goes to 1060; if it was 960, Xi is 100 and every control on the right
        ' moves 100 pixels.
        Xi = GroupBox1.Width : GroupBox1.Width = Me.Width - 40 : Xi = GroupBox1.Width - Xi
        DG.Width = DG.Width + Xi : List1.Left = List1.Left + Xi : List2.Left = List2.Left + Xi : Label10.Left = Label10.Left + Xi : F_Code.Left = F_Code.Left + Xi : Label13.Left = Label13.Left + Xi : T_Code.Left = T_Code.Left + Xi : Label5.Left = Label5.Left + Xi : BName.Left = BName.Left + Xi : Label7.Left = Label7.Left + Xi : Mensure.Left = Mensure.Left + Xi
        SCode.Width = SCode.Width + Xi : CCode.Width = CCode.Width + Xi : SGroup.Width = SGroup.Width + Xi : SStock.Width = SStock.Width + Xi
        ' The grid takes the height left after the toolbar, filter box, footer strip and a 62
        ' pixel margin; the six footer labels each get a sixth of the footer width.
        SubTotal.Width = SubTotal.Width + Xi : DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        SFQty.Width = SubTotal.Width / 6 : SumIn1.Width = SubTotal.Width / 6 : SumIn2.Width = SubTotal.Width / 6 : SumIn3.Width = SubTotal.Width / 6 : SumOut.Width = SubTotal.Width / 6 : SG_SolRet.Width = SubTotal.Width / 6
    End Sub
    ''' <summary>
    ''' Row actions are enabled by permission only when the grid has rows. P08 is then set from
    ''' permission 17 in both cases, so an empty grid does not turn it off.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P04.Enabled = Users_CheckL(12) : P06.Enabled = Users_CheckL(162) : P09.Enabled = Users_CheckL(162) : P10.Enabled = Users_CheckL(162) : P11.Enabled = Users_CheckL(161)
        Else
            P04.Enabled = False : P06.Enabled = False : P08.Enabled = False : P09.Enabled = False : P10.Enabled = False : P11.Enabled = False
        End If
        P08.Enabled = Users_CheckL(17) : SFQty.Visible = Users_CheckL(17) : SumIn1.Visible = Users_CheckL(17) : SumIn2.Visible = Users_CheckL(17) : SumIn3.Visible = Users_CheckL(17) : SumOut.Visible = Users_CheckL(18) : SG_SolRet.Visible = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub
    Private Sub Flex_Ref()
        On Error Resume Next
        ' Under On Error Resume Next a failing statement is skipped. Err is cleared before the
        ' query so the message box reports only errors from the query steps.
        Me.Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        ' The grid is detached before DT is cleared, so it does not react to each row being
        ' removed.
        DG.DataBindings.Clear() : DG.DataMember = "" : DG.ClearSelection() : DG.DataSource = Nothing : DT.Clear() : Err.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' The grouped SELECT uses STable as its column list. TSFilter is either empty or a
            ' HAVING clause, and it sits between GROUP BY and ORDER BY where SQL requires it.
            GSQLCmd = New System.Data.SqlClient.SqlCommand("SELECT " & STable & ", [G_NumCode] FROM Stock_F_G" & SWhere & " Group By [Stock], [SGroup], [G_Code], [G_Name], [Mensure], [Type], [G_NumCode]" & TSFilter & " Order By [SGroup], [G_Code], [Stock], [Type]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader() : DT.Load(GDR) : DG.DataSource = DT : GDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Exclamation)
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New System.Data.OleDb.OleDbCommand("SELECT " & STable & ", [G_NumCode] FROM Stock_F_G" & SWhere & " Group By [Stock], [SGroup], [G_Code], [G_Name], [Mensure], [Type], [G_NumCode]" & TSFilter & " Order By [SGroup], [G_Code], [Stock], [Type]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader() : DT.Load(AccessDR) : DG.DataSource = DT : AccessDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Exclamation)
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT " & STable & ", G_NumCode FROM Stock_F_G" & SWhere & " Group By Stock, SGroup, G_Code, G_Name, Mensure, Type, G_NumCode" & TSFilter & " Order By SGroup, G_Code, Stock, Type", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader() : DT.Load(MyDR) : DG.DataSource = DT : MyDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Exclamation)
            S_Enabled()
        End If
        ' Applies the second caption list and the widths, including width 0 for hidden columns and
        ' G_NumCode.
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)
        ' Labels are reset to zero first, so an empty result or a failed totals query leaves zeros
        ' showing.
        SFQty.Text = "Opening Cost : " & 0 : SumIn1.Text = "Input Cost : " & 0 : SumIn2.Text = "Output Cost : " & 0 : SumOut.Text = "Output Value : " & 0 : SumIn3.Text = "Balance Cost : " & 0 : SG_SolRet.Text = "Profit Value : " & 0
        ' The totals wrap the same grouped query as a derived table, so they add up exactly the
        ' rows in the grid, HAVING filter included. SQL Server and MySQL need the AS STable alias;
        ' the Access text has none.
        If DG.RowCount > 0 Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "Select Sum(SFQty) AS SSFQty, Sum(SumIn1) AS SSumIn1, Sum(SumIn2) AS SSumIn2, Sum(SumIn3) AS SSumIn3, Sum(SumOut) AS SSumOut, Sum(SG_SolRet) AS SSG_SolRet From (SELECT " & STable & ", [G_NumCode] FROM Stock_F_G" & SWhere & " Group By [Stock], SGroup , [G_Code], [G_Name], [Mensure], [Type], [G_NumCode]" & TSFilter & ") AS STable" : GDR = GSQLCmd.ExecuteReader() : GDR.Read()
                ' Each total is rounded to Users_Digits places, e.g. 1234.5678 with 2 digits shows
                ' 1234.57.
                SFQty.Text = "Opening Cost : " & Math.Round(GDR("SSFQty"), Users_Digits)
                SumIn1.Text = "Input Cost : " & Math.Round(GDR("SSumIn1"), Users_Digits)
                SumIn2.Text = "Output Cost : " & Math.Round(GDR("SSumIn2"), Users_Digits)
                SumOut.Text = "Output Value : " & Math.Round(GDR("SSumOut"), Users_Digits)
                SumIn3.Text = "Balance Cost : " & Math.Round(GDR("SSumIn3"), Users_Digits)
                SG_SolRet.Text = "Profit Value : " & Math.Round(GDR("SSG_SolRet"), Users_Digits) : GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "Select Sum(SFQty) AS SSFQty, Sum(SumIn1) AS SSumIn1, Sum(SumIn2) AS SSumIn2, Sum(SumIn3) AS SSumIn3, Sum(SumOut) AS SSumOut, Sum(SG_SolRet) AS SSG_SolRet From (SELECT " & STable & ", [G_NumCode] FROM Stock_F_G" & SWhere & " Group By [Stock], SGroup , [G_Code], [G_Name], [Mensure], [Type], [G_NumCode]" & TSFilter & ")" : AccessDR = AccessCmd.ExecuteReader() : AccessDR.Read()
                SFQty.Text = "Opening Cost : " & Math.Round(AccessDR("SSFQty"), Users_Digits)
                SumIn1.Text = "Input Cost : " & Math.Round(AccessDR("SSumIn1"), Users_Digits)
                SumIn2.Text = "Output Cost : " & Math.Round(AccessDR("SSumIn2"), Users_Digits)
                SumOut.Text = "Output Value : " & Math.Round(AccessDR("SSumOut"), Users_Digits)
                SumIn3.Text = "Balance Cost : " & Math.Round(AccessDR("SSumIn3"), Users_Digits)
                SG_SolRet.Text = "Profit Value : " & Math.Round(AccessDR("SSG_SolRet"), Users_Digits) : AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "Select Sum(SFQty) AS SSFQty, Sum(SumIn1) AS SSumIn1, Sum(SumIn2) AS SSumIn2, Sum(SumIn3) AS SSumIn3, Sum(SumOut) AS SSumOut, Sum(SG_SolRet) AS SSG_SolRet From (SELECT " & STable & ", G_NumCode FROM Stock_F_G" & SWhere & " Group By Stock, SGroup, G_Code, G_Name, Mensure, Type, G_NumCode" & TSFilter & ") AS STable" : MyDR = MySQLCmd.ExecuteReader() : MyDR.Read()
                SFQty.Text = "Opening Cost : " & Math.Round(MyDR("SSFQty"), Users_Digits)
                SumIn1.Text = "Input Cost : " & Math.Round(MyDR("SSumIn1"), Users_Digits)
                SumIn2.Text = "Output Cost : " & Math.Round(MyDR("SSumIn2"), Users_Digits)
                SumOut.Text = "Output Value : " & Math.Round(MyDR("SSumOut"), Users_Digits)
                SumIn3.Text = "Balance Cost : " & Math.Round(MyDR("SSumIn3"), Users_Digits)
                SG_SolRet.Text = "Profit Value : " & Math.Round(MyDR("SSG_SolRet"), Users_Digits) : MyDR.Close()
            End If
        End If
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Applies violet to normal rows and white to alternating rows each time a cell is
        ' formatted.
        DG.DefaultCellStyle.BackColor = Color.Violet : DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' For each group of transaction types, a user with the permission gets the entries checked in
    ''' both lists. Without it, the entries go only into List2, unchecked, which makes
    ''' Reading_Record exclude them. Permission 51 governs both purchases and opening inventory.
    ''' </summary>
    Private Sub Add_List1()
        On Error Resume Next
        List1.Items.Clear() : List2.Items.Clear()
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
            List1.Items.Add("Secretariats Out", True)
            List1.Items.Add("Secretariats In", True)
            List2.Items.Add("Products Out", True)
            List2.Items.Add("Returned Out", True)
            List2.Items.Add("Products In", True)
            List2.Items.Add("Secretariats Out", True)
            List2.Items.Add("Secretariats In", True)
        Else
            List2.Items.Add("Products Out", False)
            List2.Items.Add("Returned Out", False)
            List2.Items.Add("Products In", False)
            List2.Items.Add("Secretariats Out", False)
            List2.Items.Add("Secretariats In", False)
        End If
        If Users_CheckL(101) Then
            List1.Items.Add("POS Cash", True)
            List2.Items.Add("POS Cash", True)
        Else
            List2.Items.Add("POS Cash", False)
        End If
        If Users_CheckL(51) Then
            List1.Items.Add("Opening Inventory", True)
            List2.Items.Add("Opening Inventory", True)
        Else
            List2.Items.Add("Opening Inventory", False)
        End If
        If Users_CheckL(81) Then
            List1.Items.Add("Collection Of Items", True)
            List1.Items.Add("Dismantling Items", True)
            List2.Items.Add("Collection Of Items", True)
            List2.Items.Add("Dismantling Items", True)
        Else
            List2.Items.Add("Collection Of Items", False)
            List2.Items.Add("Dismantling Items", False)
        End If
        If Users_CheckL(91) Then
            List1.Items.Add("Transfers Of Items", True)
            List2.Items.Add("Transfers Of Items", True)
        Else
            List2.Items.Add("Transfers Of Items", False)
        End If
        List1.SelectedIndex = 0 : List2.SelectedIndex = 0
    End Sub
    Private Sub FrmBAE47_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the form; F5 reruns the query with the current filters.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    Private Sub FrmBAE47_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Order matters: Is_SP is False while the combos are filled, so their change events do not
        ' query. SMoney gets an empty entry for choosing no money filter. Auto_Size loads the
        ' layout before the single Flex_Ref at the end.
        Is_SP = False : Get_Dates(FDate.Value, TDate.Value, "Stock_F") : Add_List1() : Read_SMoney(SMoney) : SMoney.Items.Add("") : Read_Text(Mensure, "Stock_B", "Mensure") : Read_Group(SGroup) : Read_Stock(SStock) : TSFilter = "" : Auto_Size() : Is_SP = True : Flex_Ref()
    End Sub
    Private Sub FrmBAE47_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Empties the reused table when the form closes.
        DT.Clear()
    End Sub
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' TSFilter is the HAVING clause or empty, SWhere the WHERE clause from Reading_Record, and
    ''' STable the select column list.
    ''' </summary>
    Dim TSFilter As String, SWhere As String, STable As String
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        ' Opens the filter dialog for layout 132. On PassGo, the first five characters of SFilter
        ' are dropped, so " And [X] > 0" becomes " HAVING [X] > 0". The result is kept in TSFilter
        ' for this and later refreshes.
        T_NumRec = 132 : FrmFilterE.ShowDialog(Me)
        If PassGo Then
            If SFilter <> "" Then SFilter = " HAVING " & Mid(SFilter, 6, Len(SFilter))
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim Fm As New FrmBNE1
        ' The record number comes from the hidden last column (G_NumCode), and edit rights follow
        ' whether P04 is enabled. Permission 10 chooses a modeless form over a modal one.
        New_Edit(3) = P04.Enabled : GSearch(1) = "" : DG.Focus() : Is_Save(3) = False : T_NumRec = Val(DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value)
        If Users_Check(10) = True Then Fm.Show(Me) Else Fm.ShowDialog(Me)
    End Sub
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' Header and Footer are shared values read by the printer class, so they must be set
        ' before Print_DataGridView runs; the footer repeats the six totals.
        Header = "Total Products Movement - From " & (FDate.Value) & " To " & (TDate.Value)
        Footer = SFQty.Text & "    " & SumIn1.Text & "    " & SumIn2.Text & "    " & SumOut.Text & "    " & SumIn3.Text & "    " & SG_SolRet.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        ' Resets the date range with Get_Dates, then requeries.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F") : Flex_Ref()
    End Sub
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        ' After the layout dialog confirms, both the layout lists and the grid must be reloaded,
        ' because Flex_Ref builds its query and column sizes from them.
        T_NumRec = 132 : FrmFixedE.ShowDialog(Me)
        If PassGo Then Get_Fields() : Flex_Ref()
    End Sub
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ' Hands the grid to the export dialog before showing it.
        ExpExcelE.DG = DG : ExpExcelE.ShowDialog(Me)
    End Sub
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount <= 0 Then Exit Sub
        Dim Fm As New FrmBAE44
        ' Takes the group from column 1 and the item code from column 2 of the current row, so it
        ' depends on STable keeping those positions. Colour and unit are cleared for the form it
        ' opens.
        DG.Focus() : tColor = "" : tMensure = "" : tCode = DG(2, DG.CurrentRow.Index).Value : tGroup = DG(1, DG.CurrentRow.Index).Value
        If Users_Check(10) = True Then Fm.Show(Me) Else Fm.ShowDialog(Me)
    End Sub
    Private Sub List1_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles List1.ItemCheck
        ' Also ignored during Load, while Is_SP is False.
        If Is_SP = False Or List1_Posted Then Exit Sub
        ' ItemCheck comes before the check changes, once for each item that Shift+click flips, so a
        ' single refresh is posted to run after them all.
        List1_Posted = True
        Me.BeginInvoke(New MethodInvoker(AddressOf List1_Ref))
    End Sub
    Private Sub List1_Ref()
        ' The flag is cleared before refreshing, so a check made during the refresh can queue
        ' another one.
        List1_Posted = False
        Flex_Ref()
    End Sub
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged, Mensure.SelectedIndexChanged, SStock.SelectedIndexChanged, SGroup.SelectedIndexChanged
        ' One handler serves all four combo boxes; once loaded, any selection change requeries.
        If Not Me.Is_SP Then Exit Sub
        Flex_Ref()
    End Sub
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SGroup.KeyDown, Mensure.KeyDown, BName.KeyDown, FDate.KeyDown, TDate.KeyDown, SStock.KeyDown, NumInv.KeyDown
        ' Enter in these fields applies the current filter values, dates included.
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        ' F4 with permission 1 opens the lookup form seeded through tName. On OK or Yes, the value
        ' in column 2 of its current row goes into the box; Enter refreshes.
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim Fm As New FrmALE1
            tName = SCode.Text : tCode = "" : Dim Result As Integer = Fm.ShowDialog(Me)
            If Result = Windows.Forms.DialogResult.OK Or Result = Windows.Forms.DialogResult.Yes Then
                SCode.Text = Fm.DG(2, Fm.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        ' Same lookup flow as SCode, using FrmALE5 for the customer box.
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim Fm As New FrmALE5
            tName = CCode.Text : tCode = ""
            Dim Result As Integer = Fm.ShowDialog(Me)
            If Result = Windows.Forms.DialogResult.OK Or Result = Windows.Forms.DialogResult.Yes Then
                CCode.Text = Fm.DG(2, Fm.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    Private Sub F_Code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles F_Code.KeyDown
        On Error Resume Next
        ' F4 with permission 11 opens the item lookup seeded with the typed code and the current
        ' group. On OK or Yes, the code in column 1 becomes the lower bound of the range.
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim Fm As New FrmBLE1
            tCode = F_Code.Text : tName = "" : tGroup = SGroup.Text
            Dim Result As Integer = Fm.ShowDialog(Me)
            If Result = Windows.Forms.DialogResult.OK Or Result = Windows.Forms.DialogResult.Yes Then
                F_Code.Text = Fm.DG(1, Fm.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    Private Sub T_Code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles T_Code.KeyDown
        On Error Resume Next
        ' Same lookup as F_Code, filling the upper bound of the code range.
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim Fm As New FrmBLE1
            tCode = T_Code.Text : tName = "" : tGroup = SGroup.Text
            Dim Result As Integer = Fm.ShowDialog(Me)
            If Result = Windows.Forms.DialogResult.OK Or Result = Windows.Forms.DialogResult.Yes Then
                T_Code.Text = Fm.DG(1, Fm.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        ' SuppressKeyPress keeps the grid from moving to the next row. The record opened is the
        ' current row's, taken from the hidden last column as in P04.
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            Dim Fm As New FrmBNE1
            e.SuppressKeyPress = True : GSearch(1) = "" : T_NumRec = Val(DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value) : New_Edit(3) = P04.Enabled : Is_Save(3) = False
            If Users_Check(10) = True Then Fm.Show(Me) Else Fm.ShowDialog(Me)
        End If
    End Sub
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        ' Opens the same record form as P04 and Enter; both branches clear GSearch(1) before
        ' showing it.
        If DG.RowCount <= 0 Then Exit Sub
        Dim Fm As New FrmBNE1
        T_NumRec = Val(DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value) : New_Edit(3) = P04.Enabled : Is_Save(3) = False
        If Users_Check(10) = True Then GSearch(1) = "" : Fm.Show(Me) Else GSearch(1) = "" : Fm.ShowDialog(Me)
    End Sub
    Private Sub List1_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        ' A Shift+left click passes List1 through Change_CheckedListBox and keeps the list it
        ' returns. The ItemCheck events this raises fold into one queued refresh.
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            If (Control.ModifierKeys And Keys.Shift) <> 0 Then
                List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub
End Class
