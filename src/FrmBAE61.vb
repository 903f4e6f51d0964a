Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient

Public Class FrmBAE61
    ''' <summary>
    ''' Escapes a value for use inside a single-quoted SQL literal by doubling each single quote, so
    ''' O'Neil becomes O''Neil. On MySql, where a backslash also escapes inside string literals,
    ''' backslashes are doubled first, so a\b' becomes a\\b''.
    ''' </summary>
    Private Function SqlText(ByVal S As String) As String
        If DatabaseType = DatabaseTypes.MySql Then S = Replace(S, "\", "\\")
        Return Replace(S, "'", "''")
    End Function

    ''' <summary>
    ''' Builds the full Where clause into SS, which Flex_Ref passes as SWhere. It starts with the
    ''' date range from FDate to TDate, formatted with R_Date. Every later condition is appended
    ''' with " And ", so this leading date clause must always come first.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        On Error Resume Next
        ' SQL Server and MySql take the dates as quoted strings. Access needs #...# date
        ' delimiters. Between includes both end dates.
        If DatabaseType = DatabaseTypes.SQLServer Then SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'" _
                        Else If DatabaseType = DatabaseTypes.Access Then SS = " Where [Date] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "#" _
                        Else If DatabaseType = DatabaseTypes.MySql Then SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        Dim I As Integer
        ' Each unchecked entry adds one exclusion on [NoInvE]. Checked entries add nothing, so
        ' with every box checked no transaction type is filtered out. The item text itself is the
        ' value compared.
        For I = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(I) = False Then SS = SS & " And [NoInvE] <> '" & List1.Items(I) & "'"
        Next

        ' List2 is read the same way. Add_List1 puts types the user lacks permission for into
        ' List2 unchecked, so those types are always excluded here, whatever List1 shows.
        For I = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(I) = False Then SS = SS & " And [NoInvE] <> '" & List2.Items(I) & "'"
        Next
        ' Each search box becomes a substring match, '%text%'. An empty box yields Like '%%',
        ' which matches every non-null value, so it filters nothing. SCode matches either [Code]
        ' or [Name], and CCode matches either [CCode] or [Customer]. Rows with [CodeInv] 4 or
        ' either of the two fixed [NoInv] values are always excluded.
        SS = SS & " And ([Code] Like '%" & SqlText(SCode.Text) & "%' OR [Name] Like '%" & SqlText(SCode.Text) & "%') And (" & _
                        "[CCode] Like '%" & SqlText(CCode.Text) & "%' OR [Customer] Like '%" & SqlText(CCode.Text) & "%') And [Money] Like '%" & SqlText(SMoney.Text) & "%' And " & _
                        "[NumInv] Like '%" & SqlText(NumInv.Text) & "%' And [CodeInv] <> 4 And [G_Name] Like '%" & SqlText(BName.Text) & "%' And [NoInv] <> 'نموذج صنع' And [NoInv] <> 'تصحيح'"
        ' Code range: only a start gives G_Code >= start, only an end gives G_Code <= end, and
        ' both give an inclusive range. When both boxes are blank or whitespace, no bound is
        ' added.
        If Trim(F_Code.Text) <> "" And Trim(T_Code.Text) = "" Then SS = SS & " And G_Code >= '" & SqlText(F_Code.Text) & "'" _
        Else If Trim(F_Code.Text) = "" And Trim(T_Code.Text) <> "" Then SS = SS & " And G_Code <= '" & SqlText(T_Code.Text) & "'" _
        Else If Trim(F_Code.Text) <> "" And Trim(T_Code.Text) <> "" Then SS = SS & " And G_Code >= '" & SqlText(F_Code.Text) & "' And G_Code <= '" & SqlText(T_Code.Text) & "'"

        ' Without permission 34, only rows whose [SP] is false are kept. SQL Server compares
        ' against the string 'False'; Access and MySql use the boolean literal.
        If Users_Check(34) = False And DatabaseType = DatabaseTypes.SQLServer Then SS = SS & " And [SP] = 'False'" _
                Else If Users_Check(34) = False And DatabaseType <> DatabaseTypes.SQLServer Then SS = SS & " And [SP] = False"

        ' Group, unit and stock filters are exact matches and are added only when their combo text
        ' is non-empty.
        If SGroup.Text <> "" Then SS = SS & " And [SGroup] = '" & SqlText(SGroup.Text) & "'"

        If Mensure.Text <> "" Then SS = SS & " And [Mensure] = '" & SqlText(Mensure.Text) & "'"
        If SStock.Text <> "" Then SS = SS & " And [Stock] = '" & SqlText(SStock.Text) & "'"
        ' Is_SP is cleared at the start of Load and set again just before Load's first refresh.
        ' Only while it is False does this clause keep rows with [G_NumCode] = 0.
        If Is_SP = False Then SS = SS & " And [G_NumCode] = 0"

        ' The clause is built with bracketed names for all databases. On MySql it goes through
        ' Replace_MySql once, after every part has been appended.
        If DatabaseType = DatabaseTypes.MySql Then SS = Replace_MySql(SS)
    End Sub

    Private Sub Get_Fields()
        On Error Resume Next
        ' Clearing first matters because P08 calls this again after the column dialog; without it
        ' every call would append duplicate entries.
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 140)
        ' G_NumCode is appended with width 0 and no captions. It matches the ", [G_NumCode]" that
        ' Flex_Ref adds after STable, so it is always the grid's last, hidden column. P04,
        ' DG_KeyDown and DG_CellDoubleClick read the record number from DG.ColumnCount - 1.
        Field_List.Items.Add("G_NumCode")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        Dim I As Integer

        ' Cost columns are hidden by giving them width 0, using the same permission checks
        ' S_Enabled uses for the total labels, so grid and totals agree. Permission 17 covers
        ' SFQty and SumIn1 to SumIn3, 18 covers SumOut, and Can_Sell_Price_Less_BuyPrice covers
        ' SG_SolRet.
        For I = 0 To Field_List.Items.Count - 1
            If Users_CheckL(17) = False And Field_List.Items(I) = "SFQty" Then Width_List.Items(I) = 0
            If Users_CheckL(17) = False And Field_List.Items(I) = "SumIn1" Then Width_List.Items(I) = 0
            If Users_CheckL(17) = False And Field_List.Items(I) = "SumIn2" Then Width_List.Items(I) = 0
            If Users_CheckL(17) = False And Field_List.Items(I) = "SumIn3" Then Width_List.Items(I) = 0
            If Users_CheckL(18) = False And Field_List.Items(I) = "SumOut" Then Width_List.Items(I) = 0
            If Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = False And Field_List.Items(I) = "SG_SolRet" Then Width_List.Items(I) = 0
        Next

    End Sub

    ''' <summary>
    ''' Loads the column lists, then places the form 20 pixels in from the top-left and sizes it 40
    ''' pixels smaller than FrmMain's toolbar width and FrmMain's height. The size change raises
    ''' SizeChanged, which lays out the controls.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Get_Fields()
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
    End Sub

    ''' <summary>
    ''' Holds GroupBox1's width before a resize and then the change in width, which SizeChanged
    ''' applies to the other controls.
    ''' </summary>
    Dim Xi As Integer
    ''' <summary>
    ''' Layout is relative. GroupBox1 is fitted to the form width minus 40, and the change Xi is
    ''' added to the right-side controls' Left and to the stretched controls' Width. Example:
    ''' GroupBox1 grows from 960 to 1160, so Xi = 200 and List1 moves 200 right. When the form
    ''' shrinks, Xi is negative and everything moves back.
    ''' </summary>
    Private Sub FrmBAE61_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi
        DG.Width = DG.Width + Xi
        List1.Left = List1.Left + Xi
        List2.Left = List2.Left + Xi
        Label5.Left = Label5.Left + Xi
        Text1.Left = Text1.Left + Xi
        Label10.Left = Label10.Left + Xi
        F_Code.Left = F_Code.Left + Xi
        Label13.Left = Label13.Left + Xi
        T_Code.Left = T_Code.Left + Xi
        Label12.Left = Label12.Left + Xi
        BName.Left = BName.Left + Xi
        Label7.Left = Label7.Left + Xi
        Mensure.Left = Mensure.Left + Xi
        SCode.Width = SCode.Width + Xi
        CCode.Width = CCode.Width + Xi
        SGroup.Width = SGroup.Width + Xi
        SStock.Width = SStock.Width + Xi
        SubTotal.Width = SubTotal.Width + Xi
        ' The grid takes the height left after the toolbar, the filter group box, the totals strip
        ' and a fixed 62-pixel margin.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        ' The six total labels share SubTotal's width equally. For example, 900 / 6 gives 150
        ' each, and the Double result is rounded when it is assigned to the Integer Width.
        SFQty.Width = SubTotal.Width / 6
        SumIn1.Width = SubTotal.Width / 6
        SumIn2.Width = SubTotal.Width / 6
        SumIn3.Width = SubTotal.Width / 6
        SumOut.Width = SubTotal.Width / 6
        SG_SolRet.Width = SubTotal.Width / 6
    End Sub

    ''' <summary>
    ''' Row-dependent buttons are enabled only when the grid has rows, and then only according to
    ''' each permission. An empty grid disables them all.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P04.Enabled = Users_CheckL(12)
            P06.Enabled = Users_CheckL(166)
            P09.Enabled = Users_CheckL(166)
            P10.Enabled = Users_CheckL(166)
            P11.Enabled = Users_CheckL(161)
        Else
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P11.Enabled = False
        End If

        ' P08 is set after the If, so it follows permission 17 even when the grid is empty; the
        ' False in the Else branch is always overwritten.
        P08.Enabled = Users_CheckL(17)
        SFQty.Visible = Users_CheckL(17)
        SumIn1.Visible = Users_CheckL(17)
        SumIn2.Visible = Users_CheckL(17)
        SumIn3.Visible = Users_CheckL(17)
        SumOut.Visible = Users_CheckL(18)
        SG_SolRet.Visible = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub
    ''' <summary>
    ''' Main refresh. It rebuilds SWhere, detaches and empties the grid, loads the grouped query
    ''' into DT and binds it, sizes the columns, and then recomputes the six totals with a second
    ''' query over the same result.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        Cursor = Cursors.WaitCursor
        Call Reading_Record(SWhere)
        ' The grid is unbound before DT is cleared, and DT is reused across refreshes rather than
        ' replaced.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()

        ' Because of On Error Resume Next, a failed step is skipped rather than stopping the
        ' method. Clearing Err here means the check after the load reports only errors from this
        ' query.
        Err.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Rows are grouped per stock, group, item code, name, unit, type and G_NumCode. Having
            ' keeps groups with at most Val(Text1.Text) counted [Number] values; for example, "3"
            ' keeps groups of three or fewer, and empty or non-numeric text gives 0. TSFilter is
            ' appended directly after that condition, so it must be empty or continue it.
            GSQLCmd = New SqlCommand("SELECT " & STable & ", [G_NumCode] FROM Stock_F_G" & SWhere & " Group By [Stock], SGroup , " & _
                                    "[G_Code], [G_Name], [Mensure], [Type], [G_NumCode] Having Count([Number]) <= " & Val(Text1.Text) & TSFilter & " Order By SGroup, [G_Code], [Stock], [Type]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            ' An error is shown, but the method still goes on to enable buttons, size columns and
            ' reset the totals.
            If Err.Number <> 0 Then MsgBox(Err.Description)
            Call S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("SELECT " & STable & ", [G_NumCode] FROM Stock_F_G" & SWhere & " Group By [Stock], SGroup , " & _
                                "[G_Code], [G_Name], [Mensure], [Type], [G_NumCode] Having Count([Number]) <= " & Val(Text1.Text) & TSFilter & " Order By SGroup, [G_Code], [Stock], [Type]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description)
            Call S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            ' Same query for MySql, written without square brackets.
            MySQLCmd = New MySqlCommand("SELECT " & STable & ", G_NumCode FROM Stock_F_G" & SWhere & " Group By Stock, SGroup, " & _
                            "G_Code, G_Name, Mensure, Type, G_NumCode Having Count(Number) <= " & Val(Text1.Text) & TSFilter & " Order By SGroup, G_Code, Stock, Type", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description)
            Call S_Enabled()
        End If

        ' Applies captions and widths from the parallel lists, which hides every width-0 column,
        ' including G_NumCode.
        Call Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)

        ' Labels are reset to zero first, so they read 0 when the grid is empty or a total cannot
        ' be read.
        SFQty.Text = "Opening Cost : 0"
        SumIn1.Text = "Input Cost : 0"
        SumIn2.Text = "Output Cost : 0"
        SumOut.Text = "Output Value : 0"
        SumIn3.Text = "Balance Cost : 0"
        SG_SolRet.Text = "Profit Value : 0"

        ' The totals query wraps the exact grid query, with the same SWhere, Having and TSFilter,
        ' as a derived table, so the sums cover exactly the rows shown. SQL Server and MySql
        ' require the derived table to have an alias, hence "AS STable"; the Access branch has
        ' none.
        If DG.RowCount > 0 Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "Select Sum(SFQty) AS SSFQty, Sum(SumIn1) AS SSumIn1, Sum(SumIn2) AS SSumIn2, Sum(SumIn3) AS SSumIn3, " & _
                                "Sum(SumOut) AS SSumOut, Sum(SG_SolRet) AS SSG_SolRet From (SELECT " & STable & ", [G_NumCode] FROM Stock_F_G" & _
                                SWhere & " Group By [Stock], SGroup , [G_Code], [G_Name], [Mensure], [Type], [G_NumCode] Having Count([Number]) <= " & _
                                Val(Text1.Text) & TSFilter & ") AS STable"
                GDR = GSQLCmd.ExecuteReader

                ' Each sum is rounded to Users_Digits. If a sum comes back as DBNull, the
                ' conversion fails, On Error Resume Next skips that line, and the label keeps its
                ' zero text.
                GDR.Read()
                SFQty.Text = "Opening Cost : " & Math.Round(GDR("SSFQty"), Users_Digits)
                SumIn1.Text = "Input Cost : " & Math.Round(GDR("SSumIn1"), Users_Digits)
                SumIn2.Text = "Output Cost : " & Math.Round(GDR("SSumIn2"), Users_Digits)
                SumOut.Text = "Output Value : " & Math.Round(GDR("SSumOut"), Users_Digits)
                SumIn3.Text = "Balance Cost : " & Math.Round(GDR("SSumIn3"), Users_Digits)
                SG_SolRet.Text = "Profit Value : " & Math.Round(GDR("SSG_SolRet"), Users_Digits)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "Select Sum(SFQty) AS SSFQty, Sum(SumIn1) AS SSumIn1, Sum(SumIn2) AS SSumIn2, Sum(SumIn3) AS SSumIn3, " & _
                                "Sum(SumOut) AS SSumOut, Sum(SG_SolRet) AS SSG_SolRet From (SELECT " & STable & ", [G_NumCode] FROM Stock_F_G" & _
                                SWhere & " Group By [Stock], SGroup , [G_Code], [G_Name], [Mensure], [Type], [G_NumCode] Having Count([Number]) <= " & _
                                Val(Text1.Text) & TSFilter & ")"

                AccessDR = AccessCmd.ExecuteReader

                AccessDR.Read()
                SFQty.Text = "Opening Cost : " & Math.Round(AccessDR("SSFQty"), Users_Digits)
                SumIn1.Text = "Input Cost : " & Math.Round(AccessDR("SSumIn1"), Users_Digits)
                SumIn2.Text = "Output Cost : " & Math.Round(AccessDR("SSumIn2"), Users_Digits)
                SumOut.Text = "Output Value : " & Math.Round(AccessDR("SSumOut"), Users_Digits)
                SumIn3.Text = "Balance Cost : " & Math.Round(AccessDR("SSumIn3"), Users_Digits)
                SG_SolRet.Text = "Profit Value : " & Math.Round(AccessDR("SSG_SolRet"), Users_Digits)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "Select Sum(SFQty) AS SSFQty, Sum(SumIn1) AS SSumIn1, Sum(SumIn2) AS SSumIn2, Sum(SumIn3) AS SSumIn3, " & _
                                "Sum(SumOut) AS SSumOut, Sum(SG_SolRet) AS SSG_SolRet From (SELECT " & STable & ", G_NumCode FROM Stock_F_G" & _
                                SWhere & " Group By Stock, SGroup, G_Code, G_Name, Mensure, Type, G_NumCode Having Count(Number) <= " & _
                                Val(Text1.Text) & TSFilter & ") AS STable"
                MyDR = MySQLCmd.ExecuteReader

                MyDR.Read()
                SFQty.Text = "Opening Cost : " & Math.Round(MyDR("SSFQty"), Users_Digits)
                SumIn1.Text = "Input Cost : " & Math.Round(MyDR("SSumIn1"), Users_Digits)
                SumIn2.Text = "Output Cost : " & Math.Round(MyDR("SSumIn2"), Users_Digits)
                SumOut.Text = "Output Value : " & Math.Round(MyDR("SSumOut"), Users_Digits)
                SumIn3.Text = "Balance Cost : " & Math.Round(MyDR("SSumIn3"), Users_Digits)
                SG_SolRet.Text = "Profit Value : " & Math.Round(MyDR("SSG_SolRet"), Users_Digits)
                MyDR.Close()
            End If

        End If
        ' Reached even after errors because of On Error Resume Next, so the wait cursor is always
        ' restored.
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Sets violet for normal rows and white for alternating rows. It runs on every cell-formatting
    ''' event, so the grid is always striped.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Violet
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Rebuilds both type lists. List1 holds only the types the user may see, all checked. List2
    ''' holds every type, checked when permitted and unchecked otherwise. Reading_Record excludes
    ''' the unchecked entries of both lists. Permission 51 governs both the purchase types and
    ''' Opening Inventory.
    ''' </summary>
    Private Sub Add_List1()
        On Error Resume Next
        List1.Items.Clear()
        List2.Items.Clear()
        If Users_CheckL(61) = True Then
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

        If Users_CheckL(51) = True Then
            List1.Items.Add("Purchases", True)
            List1.Items.Add("Returned Purchases", True)
            List2.Items.Add("Purchases", True)
            List2.Items.Add("Returned Purchases", True)
        Else
            List2.Items.Add("Purchases", False)
            List2.Items.Add("Returned Purchases", False)
        End If

        If Users_CheckL(71) = True Then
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

        If Users_CheckL(101) = True Then
            List1.Items.Add("POS Cash", True)
            List2.Items.Add("POS Cash", True)
        Else
            List2.Items.Add("POS Cash", False)
        End If

        If Users_CheckL(51) = True Then
            List1.Items.Add("Opening Inventory", True)
            List2.Items.Add("Opening Inventory", True)
        Else
            List2.Items.Add("Opening Inventory", False)
        End If

        If Users_CheckL(81) = True Then
            List1.Items.Add("Collection Of Items", True)
            List1.Items.Add("Dismantling Items", True)
            List2.Items.Add("Collection Of Items", True)
            List2.Items.Add("Dismantling Items", True)
        Else
            List2.Items.Add("Collection Of Items", False)
            List2.Items.Add("Dismantling Items", False)
        End If

        If Users_CheckL(91) = True Then
            List1.Items.Add("Transfers Of Items", True)
            List2.Items.Add("Transfers Of Items", True)
        Else
            List2.Items.Add("Transfers Of Items", False)
        End If

        ' When the user has none of the permissions, List1 is empty and this assignment raises an
        ' error, which On Error Resume Next skips.
        List1.SelectedIndex = 0
        List2.SelectedIndex = 0
    End Sub



    ''' <summary>
    ''' Escape closes the form and F5 runs the same refresh as the other triggers.
    ''' </summary>
    Private Sub FrmBAE61_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Close() Else If e.KeyCode = Keys.F5 Then Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Is_SP stays False while the combos and lists are filled, so their change events do not each
    ''' start a refresh. Auto_Size loads the column lists before Is_SP is set and the single initial
    ''' refresh runs.
    ''' </summary>
    Private Sub FrmBAE61_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Is_SP = False
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Call Add_List1()
        Call Read_SMoney(SMoney)
        ' An empty choice is added so SMoney can be set to "any": its text then gives Like '%%' in
        ' Reading_Record.
        SMoney.Items.Add("")
        Call Read_Text(Mensure, "Stock_B", "Mensure")
        Call Read_Group(SGroup)
        Call Read_Stock(SStock)
        TSFilter = ""
        Call Auto_Size()
        Is_SP = True
        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' One table, reused and bound to DG on every refresh; FormClosing clears its rows.
    ''' </summary>
    Dim DT As New DataTable
    Dim Ok As Boolean = False
    ''' <summary>
    ''' Gate for refresh-triggering events. The combo and List1 handlers ignore changes while it is
    ''' False, and Reading_Record reads it too.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' True while a List1 refresh is queued but has not yet run.
    ''' </summary>
    Dim List1_Posted As Boolean = False
    ''' <summary>
    ''' Column widths, indexed in step with Field_List and the two caption lists.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' Extra Having text from FrmFilterE. Load sets it empty, and only P02 replaces it.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' Where clause produced by Reading_Record. Both queries in Flex_Ref use it.
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' Column list placed after SELECT in both queries. It is passed to Read_Records along with the
    ''' parallel lists.
    ''' </summary>
    Dim STable As String
    Private Sub FrmBAE61_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Call Me.Close()
    End Sub

    ''' <summary>
    ''' Opens the shared filter dialog for report 140. Only when PassGo comes back True is TSFilter
    ''' replaced with SFilter and the grid refreshed.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 140
        Call FrmFilterE.ShowDialog(Me)
        If PassGo = True Then
            TSFilter = SFilter
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Opens FrmBNE1 for the current row's record. Its number comes from the hidden last column,
    ''' G_NumCode. New_Edit(3) passes on whether P04 is enabled, and Users_Check(10) chooses between
    ''' modeless Show and modal ShowDialog.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim Frm As New FrmBNE1
        New_Edit(3) = P04.Enabled
        GSearch(1) = ""
        DG.Focus()
        Is_Save(3) = False
        T_NumRec = Val(DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value)
        If Users_Check(10) = True Then Frm.Show(Me) Else Frm.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' The printout header carries the date range, and the footer repeats the six total labels as
    ''' they currently read.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = "Products Rigid - From " & FDate.Value & " To " & TDate.Value
        Footer = SFQty.Text & "    " & SumIn1.Text & "    " & SumIn2.Text & "    " & SumOut.Text & "    " & SumIn3.Text & "    " & SG_SolRet.Text
        Call ClassPrinterE.Print_DataGridView(DG)
    End Sub

    ''' <summary>
    ''' Resets the date range through Get_Dates, exactly as Load does, then refreshes.
    ''' </summary>
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Opens the column setup dialog for report 140. After a confirmed change, the column lists
    ''' must be rebuilt before Flex_Ref reads them.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 140
        Call FrmFixedE.ShowDialog(Me)
        If PassGo = True Then
            Call Get_Fields()
            Call Flex_Ref()
        End If

    End Sub

    ''' <summary>
    ''' The export dialog receives the grid itself and exports what it shows.
    ''' </summary>
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelE.DG = DG
        Call ExpExcelE.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Opens FrmBAE44 for the current row. It takes the code from column 2 and the group from
    ''' column 1, so it depends on the column order from STable. tColor and tMensure are cleared.
    ''' </summary>
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim Frm As New FrmBAE44
        DG.Focus()
        tColor = "" : tMensure = ""
        tCode = DG(2, DG.CurrentRow.Index).Value : tGroup = DG(1, DG.CurrentRow.Index).Value
        If Users_Check(10) = True Then Frm.Show(Me) Else Frm.ShowDialog(Me)
    End Sub

    Private Sub List1_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles List1.ItemCheck
        ' Returns while loading, or when a refresh is already queued. List1_Ref clears the flag.
        If Is_SP = False Or List1_Posted Then Exit Sub
        ' ItemCheck comes before the check changes, once for each item that Shift+click flips, so a
        ' single refresh is posted to run after them all.
        List1_Posted = True
        Me.BeginInvoke(New MethodInvoker(AddressOf List1_Ref))
    End Sub
    ''' <summary>
    ''' The flag is cleared before refreshing, so a check change made during the refresh can queue
    ''' another one.
    ''' </summary>
    Private Sub List1_Ref()
        List1_Posted = False
        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' One handler for four combos. Any selection change refreshes the grid, except during Load.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged, Mensure.SelectedIndexChanged, SStock.SelectedIndexChanged, SGroup.SelectedIndexChanged
        If Is_SP = False Then Exit Sub
        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter in any of these inputs applies the current filters by refreshing.
    ''' </summary>
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown, SGroup.KeyDown, SStock.KeyDown, NumInv.KeyDown, FDate.KeyDown, BName.KeyDown, TDate.KeyDown, Mensure.KeyDown
        If e.KeyCode = Keys.Enter Then Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' F4, with permission 1, opens FrmALE1 seeded with the current text through tName. A result of
    ''' 1 or 6 (DialogResult OK or Yes) copies column 2 of the chosen row into SCode; Enter
    ''' refreshes.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim Frm As New FrmALE1
            tName = SCode.Text : tCode = ""
            Dim StrS As Integer = Frm.ShowDialog(Me)
            If StrS = 1 Or StrS = 6 Then SCode.Text = Frm.DG(2, Frm.DG.CurrentRow.Index).Value
            Frm.Dispose()
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Same lookup for CCode, through FrmALE5, copying column 2 of the chosen row.
    ''' </summary>
    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim Frm As New FrmALE5
            tName = CCode.Text : tCode = ""
            Dim StrS As Integer = Frm.ShowDialog(Me)
            If StrS = 1 Or StrS = 6 Then CCode.Text = Frm.DG(2, Frm.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' F4, with permission 11, opens FrmBLE1 seeded with the typed code and the current SGroup. On
    ''' OK or Yes, the range start takes column 1 of the chosen row.
    ''' </summary>
    Private Sub F_Code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles F_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim Frm As New FrmBLE1
            tCode = F_Code.Text : tName = "" : tGroup = SGroup.Text
            Dim StrS As Integer = Frm.ShowDialog(Me)
            If StrS = 1 Or StrS = 6 Then F_Code.Text = Frm.DG(1, Frm.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Same lookup as F_Code, filling the end of the code range.
    ''' </summary>
    Private Sub T_Code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles T_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim Frm As New FrmBLE1
            tCode = T_Code.Text : tName = "" : tGroup = SGroup.Text
            Dim StrS As Integer = Frm.ShowDialog(Me)
            If StrS = 1 Or StrS = 6 Then T_Code.Text = Frm.DG(1, Frm.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Enter opens the current row's record as P04 does. SuppressKeyPress stops the grid's own
    ''' Enter handling, which would otherwise move the selection down a row.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            Dim Frm As New FrmBNE1
            e.SuppressKeyPress = True
            GSearch(1) = ""
            T_NumRec = Val(DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value)
            New_Edit(3) = P04.Enabled
            Is_Save(3) = False
            If Users_Check(10) = True Then Frm.Show(Me) Else Frm.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Double-click opens the record of the current row, set the same way as in P04, without
    ''' checking P04.Enabled.
    ''' </summary>
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 Then
            Dim Frm As New FrmBNE1
            T_NumRec = Val(DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value)
            New_Edit(3) = P04.Enabled
            Is_Save(3) = False

            If Users_Check(10) = True Then
                GSearch(1) = ""
                Frm.Show(Me)
            Else
                GSearch(1) = ""
                Frm.ShowDialog(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' On Shift plus left click, List1 is replaced by what Change_CheckedListBox returns for it.
    ''' </summary>
    Private Sub List1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If (ModifierKeys And Keys.Shift) <> 0 Then List1 = Change_CheckedListBox(List1)
        End If
    End Sub
End Class
