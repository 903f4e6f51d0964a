Imports System.Data.SqlClient

''' <summary>
''' Shows a grouped stock report from Stock_F_G for a date range, with rows grouped by stock, group,
''' item code, name, unit, type and G_NumCode, and column totals in the footer labels.
''' Reading_Record turns the filter controls into a WHERE clause and keeps the typed values in
''' Where_Values; Add_Where_Params then binds those values as parameters. Flex_Ref runs the grouped
''' query on SQL Server, Access or MySQL, fills DT and the grid, and then reruns the same query as a
''' subquery to sum six cost columns. Get_Fields must fill the four parallel layout lists before
''' Flex_Ref, because Flex_Size_Caption sizes and captions the columns from them. Is_SP stays False
''' while Load fills the controls, so the change handlers do not query early, and the row handlers
''' pass the hidden last column G_NumCode on as T_NumRec.
''' </summary>
Public Class FrmBAE62

    ' Fields  ***********************************************************************************************
    Dim Xi As Integer
    ' Fields  ***********************************************************************************************
    Dim DT As New DataTable
    Dim Ok As Boolean
    ''' <summary>
    ''' False while Load fills the controls, which blocks the change handlers; while it is False,
    ''' Reading_Record also adds the condition G_NumCode = 0.
    ''' </summary>
    Dim Is_SP As Boolean
    ''' <summary>
    ''' True while a List1 refresh is queued through BeginInvoke, so repeated ItemCheck events queue
    ''' only one refresh.
    ''' </summary>
    Dim List1_Posted As Boolean = False

    ''' <summary>
    ''' Parallel layout lists indexed by grid column, holding width, field name and two captions;
    ''' Get_Fields fills them and Flex_Size_Caption reads them.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' Extra group condition from the filter dialog, appended after the Having test; it is empty
    ''' until a filter is accepted.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' WHERE clause built by Reading_Record and shared by the grid query and the totals query.
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' Column list placed after SELECT in both queries and passed to Read_Records.
    ''' </summary>
    Dim STable As String
    Dim Where_Values As New System.Collections.Generic.List(Of String)

    Private Function Where_Param(ByVal Value As String) As String
        Where_Values.Add(Value)
        If DatabaseType = DatabaseTypes.Access Then Return "?"
        Return "@W" & (Where_Values.Count - 1)
    End Function

    Private Sub Add_Where_Params(ByVal Cmd As System.Data.Common.DbCommand)
        Cmd.Parameters.Clear()
        For k As Integer = 0 To Where_Values.Count - 1
            Dim P As System.Data.Common.DbParameter = Cmd.CreateParameter()
            P.ParameterName = "@W" & k
            P.Value = Where_Values(k)
            Cmd.Parameters.Add(P)
        Next
    End Sub

    Private Sub Reading_Record(ByRef SS As String)
        On Error Resume Next
        Dim i As Integer, j As Integer
        Where_Values.Clear()

        ' Conditions for Dates 
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' The date range is written as literals formatted with R_Date, inside single quotes
            ' for SQL Server and MySQL and inside # delimiters for Access, its date literal
            ' syntax. Between includes both end dates.
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            SS = " Where [Date] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        End If

        ' Conditions of Check First List Box 
        For i = 0 To (List1.Items.Count - 1)
            ' Each unchecked entry in either list excludes rows whose [NoInvE] equals that entry's
            ' text, as a quoted literal, so checked entries are kept. Add_List1 leaves categories
            ' the user has no right to unchecked in List2, so those rows stay excluded whatever is
            ' checked in List1.
            If List1.GetItemChecked(i) = False Then SS = SS & " And [NoInvE] <> '" & List1.Items.Item(i) & "'"
        Next
        For j = 0 To (List2.Items.Count - 1)
            If List2.GetItemChecked(j) = False Then SS = SS & " And [NoInvE] <> '" & List2.Items.Item(j) & "'"
        Next

        ' Each text box becomes a Like pattern wrapped in %. An empty box yields %%, which filters
        ' out only nulls; SCode text 12 becomes %12% and matches any code or name containing 12.
        ' Code and Name take two separate parameters with the same value because Access binds each
        ' ? by position. These seven values use @W0 to @W6, and later conditions continue from
        ' @W7. CodeInv 4 and two fixed NoInv text values are always excluded.
        SS = SS & " And ([Code] Like " & Where_Param("%" & SCode.Text & "%") & " OR [Name] Like " & Where_Param("%" & SCode.Text & "%") & ")" _
        & " And ([CCode] Like " & Where_Param("%" & CCode.Text & "%") & " OR [Customer] Like " & Where_Param("%" & CCode.Text & "%") & ")" _
        & " And [Money] Like " & Where_Param("%" & SMoney.Text & "%") & " And [NumInv] Like " & Where_Param("%" & NumInv.Text & "%") _
        & " And [CodeInv] <> 4 And [G_Name] Like " & Where_Param("%" & BName.Text & "%") _
        & " And [NoInv] <> 'نموذج صنع' And [NoInv] <> 'تصحيح'"

        ' Conditions of Group Code
        If (Trim(F_Code.Text) <> "") And (Trim(T_Code.Text) = "") Then
            ' A start code alone gives G_Code >= start, an end code alone gives <= end, and both
            ' give an inclusive range. Boxes that are blank after Trim add nothing, but the values
            ' themselves are passed untrimmed.
            SS = SS & " And G_Code >= " & Where_Param(F_Code.Text)
        ElseIf (Trim(F_Code.Text) = "") And (Trim(T_Code.Text) <> "") Then
            SS = SS & " And G_Code <= " & Where_Param(T_Code.Text)
        ElseIf (Trim(F_Code.Text) <> "") And (Trim(T_Code.Text) <> "") Then
            SS = SS & " And G_Code >= " & Where_Param(F_Code.Text) & " And G_Code <= " & Where_Param(T_Code.Text)
        End If

        ' Without user right 34, rows with SP set are hidden. SQL Server gets the text 'False',
        ' while Access and MySQL get the bare boolean False.
        If Users_Check(34) = False And DatabaseType = DatabaseTypes.SQLServer Then
            SS = SS & " And [SP] = 'False'"
        ElseIf Users_Check(34) = False And DatabaseType <> DatabaseTypes.SQLServer Then
            SS = SS & " And [SP] = False"
        End If


        ' Each combo adds an exact-match condition only when its text is non-empty, and it
        ' continues the parameter numbering.
        If SGroup.Text <> "" Then
            SS = SS & " And [SGroup] = " & Where_Param(SGroup.Text)
        End If

        If Mensure.Text <> "" Then
            SS = SS & " And [Mensure] = " & Where_Param(Mensure.Text)
        End If

        If SStock.Text <> "" Then
            SS = SS & " And [Stock] = " & Where_Param(SStock.Text)
        End If

        ' G_NumCode = 0 is added only while Is_SP is False; Load sets Is_SP to True before its
        ' first Flex_Ref.
        If Is_SP = False Then SS = SS & " And [G_NumCode] = 0"
        ' Replace_MySql runs last, over the finished clause, so every condition above passes
        ' through it.
        If DatabaseType = DatabaseTypes.MySql Then SS = Replace_MySql(SS)

    End Sub

    ''' <summary>
    ''' Rebuilds the four parallel layout lists, where index i in each list gives the field name,
    ''' width and captions of grid column i. Read_Records fills them from the STable column list
    ''' under layout number 140, the same number that P02 and P08 pass on in T_NumRec.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()

        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 140)
        ' G_NumCode is appended last with width 0 and blank captions, matching the extra
        ' [G_NumCode] that Flex_Ref selects after STable. It stays hidden, and it is the last grid
        ' column that the row handlers read as T_NumRec.
        Field_List.Items.Add("G_NumCode")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        Dim i As Integer
        For i = 0 To (Field_List.Items.Count - 1)
            ' A cost column is hidden by giving it width 0 when the user lacks its right: 17 for
            ' SFQty and SumIn1 to SumIn3, 18 for SumOut, and Can_Sell_Price_Less_BuyPrice for
            ' SG_SolRet. S_Enabled applies the same rights to the footer total labels.
            If Users_CheckL(17) = False And Field_List.Items(i) = "SFQty" Then Width_List.Items(i) = 0
            If Users_CheckL(17) = False And Field_List.Items(i) = "SumIn1" Then Width_List.Items(i) = 0
            If Users_CheckL(17) = False And Field_List.Items(i) = "SumIn2" Then Width_List.Items(i) = 0
            If Users_CheckL(17) = False And Field_List.Items(i) = "SumIn3" Then Width_List.Items(i) = 0
            If Users_CheckL(18) = False And Field_List.Items(i) = "SumOut" Then Width_List.Items(i) = 0
            If Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = False And Field_List.Items(i) = "SG_SolRet" Then Width_List.Items(i) = 0
        Next

    End Sub

    ''' <summary>
    ''' Reloads the column layout and fits the form inside the main window with a 20 pixel margin.
    ''' Changing Width and Height raises SizeChanged, which lays out the controls.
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
    ''' Xi holds the change in GroupBox1's width; each right-side control moves by it and each
    ''' stretchable control grows by it. For example, if GroupBox1 goes from 960 to 1160 pixels, Xi
    ''' is 200, so List1 moves 200 pixels right and DG grows 200 pixels wider. Positions change by
    ''' this delta rather than being set outright, so each resize builds on the current layout.
    ''' </summary>
    Private Sub FrmBAE62_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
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
        ' DG takes the height left after the toolbar, the filter group box, the totals panel and a
        ' 62 pixel margin.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62

        ' The six total labels share SubTotal's width equally, and each division result is
        ' converted to the integer Width.
        SFQty.Width = SubTotal.Width / 6
        SumIn1.Width = SubTotal.Width / 6
        SumIn2.Width = SubTotal.Width / 6
        SumIn3.Width = SubTotal.Width / 6
        SumOut.Width = SubTotal.Width / 6
        SG_SolRet.Width = SubTotal.Width / 6
    End Sub

    ''' <summary>
    ''' When the grid has rows, the edit, print, export and item buttons follow the user's rights,
    ''' with P06, P09 and P10 all sharing right 166; when it has none, they are disabled. P08 and
    ''' the total labels are set after the If, so they follow rights 17, 18 and
    ''' Can_Sell_Price_Less_BuyPrice whatever the row count.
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
        P08.Enabled = Users_CheckL(17)
        SFQty.Visible = Users_CheckL(17)
        SumIn1.Visible = Users_CheckL(17)
        SumIn2.Visible = Users_CheckL(17)
        SumIn3.Visible = Users_CheckL(17)
        SumOut.Visible = Users_CheckL(18)
        SG_SolRet.Visible = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub

    ''' <summary>
    ''' Refreshes the grid in four steps: rebuild SWhere and its parameters, unbind DG and empty DT,
    ''' run the grouped query for the current database, then fill the footer totals. On Error Resume
    ''' Next swallows errors, so Err is cleared before the query and checked after it; a failure is
    ''' shown once in a message box, and the rest of the refresh still runs.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)

        ' The grid is detached from DT before DT.Clear, so clearing the table does not drive the
        ' bound grid; DT is then reloaded and rebound.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()

        Err.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Having keeps groups with more than Val(Text1) rows. An empty Text1 gives 0, which
            ' keeps every group with at least one row; a value of 3 keeps groups of four or more.
            ' TSFilter is appended directly after that test, so it also applies to groups.
            GSQLCmd = New SqlCommand("SELECT " & STable & ", [G_NumCode] FROM Stock_F_G" & SWhere _
                                   & " Group By [Stock], SGroup , [G_Code], [G_Name], [Mensure], [Type], [G_NumCode] Having Count([Number]) > " & Val(Text1.Text) & TSFilter & " Order By SGroup, [G_Code], [Stock], [Type]", GSQLConnection)
            ' The command is created anew on each refresh, so its parameters are bound here, after
            ' it is built.
            Add_Where_Params(GSQLCmd)

            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            ' S_Enabled runs after DG is bound so that it sees the new row count.
            S_Enabled()

        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDb.OleDbCommand("SELECT " & STable & ", [G_NumCode] FROM Stock_F_G" & SWhere _
                                   & " Group By [Stock], SGroup , [G_Code], [G_Name], [Mensure], [Type], [G_NumCode] Having Count([Number]) > " & Val(Text1.Text) & TSFilter & " Order By SGroup, [G_Code], [Stock], [Type]", AccessConnection)
            Add_Where_Params(AccessCmd)

            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            S_Enabled()

        ElseIf DatabaseType = DatabaseTypes.MySql Then
            ' MySQL gets the same query without bracketed names; the earlier Replace_MySql call
            ' covers only SWhere.
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT " & STable & ", G_NumCode FROM Stock_F_G" & SWhere _
                                   & " Group By Stock, SGroup, G_Code, G_Name, Mensure, Type, G_NumCode Having Count(Number) > " & Val(Text1.Text) & TSFilter & " Order By SGroup, G_Code, Stock, Type", MySQLConnection)
            Add_Where_Params(MySQLCmd)

            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            S_Enabled()
        End If

        ' Applies widths and captions by index from the lists that Get_Fields filled, so those
        ' lists must line up with the selected columns.
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)

        ' The labels are reset to zero first, so an empty result, or a totals read that fails,
        ' leaves them showing 0.
        SFQty.Text = "Opening Cost : 0"
        SumIn1.Text = "Input Cost : 0"
        SumIn2.Text = "Output Cost : 0"
        SumOut.Text = "Output Value : 0"
        SumIn3.Text = "Balance Cost : 0"
        SG_SolRet.Text = "Profit Value : 0"

        If DG.RowCount > 0 Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' The totals query wraps the same grouped select as a subquery and sums six of its
                ' columns, so the totals cover exactly the grouped rows in the grid. Only
                ' CommandText changes, so the parameters bound above still fill the same
                ' placeholders in SWhere. Each value is rounded to Users_Digits; for example,
                ' 1234.5678 with 2 digits shows 1234.57.
                GSQLCmd.CommandText = "Select Sum(SFQty) AS SSFQty, Sum(SumIn1) AS SSumIn1, Sum(SumIn2) AS SSumIn2, Sum(SumIn3) AS SSumIn3, Sum(SumOut) AS SSumOut, Sum(SG_SolRet) AS SSG_SolRet From (SELECT " & STable & ", [G_NumCode] FROM Stock_F_G" & SWhere _
                                       & " Group By [Stock], SGroup , [G_Code], [G_Name], [Mensure], [Type], [G_NumCode] Having Count([Number]) > " & Val(Text1.Text) & TSFilter & ") AS STable"
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                SFQty.Text = "Opening Cost : " & Math.Round(GDR("SSFQty"), Users_Digits)
                SumIn1.Text = "Input Cost : " & Math.Round(GDR("SSumIn1"), Users_Digits)
                SumIn2.Text = "Output Cost : " & Math.Round(GDR("SSumIn2"), Users_Digits)
                SumOut.Text = "Output Value : " & Math.Round(GDR("SSumOut"), Users_Digits)
                SumIn3.Text = "Balance Cost : " & Math.Round(GDR("SSumIn3"), Users_Digits)
                SG_SolRet.Text = "Profit Value : " & Math.Round(GDR("SSG_SolRet"), Users_Digits)

                GDR.Close()

            ElseIf DatabaseType = DatabaseTypes.Access Then
                ' In the Access version the subquery has no alias, unlike the SQL Server and MySQL
                ' versions.
                AccessCmd.CommandText = "Select Sum(SFQty) AS SSFQty, Sum(SumIn1) AS SSumIn1, Sum(SumIn2) AS SSumIn2, Sum(SumIn3) AS SSumIn3, Sum(SumOut) AS SSumOut, Sum(SG_SolRet) AS SSG_SolRet From (SELECT " & STable & ", [G_NumCode] FROM Stock_F_G" & SWhere _
                                       & " Group By [Stock], SGroup , [G_Code], [G_Name], [Mensure], [Type], [G_NumCode] Having Count([Number]) > " & Val(Text1.Text) & TSFilter & ")"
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
                MySQLCmd.CommandText = "Select Sum(SFQty) AS SSFQty, Sum(SumIn1) AS SSumIn1, Sum(SumIn2) AS SSumIn2, Sum(SumIn3) AS SSumIn3, Sum(SumOut) AS SSumOut, Sum(SG_SolRet) AS SSG_SolRet From (SELECT " & STable & ", G_NumCode FROM Stock_F_G" & SWhere _
                                       & " Group By Stock, SGroup, G_Code, G_Name, Mensure, Type, G_NumCode Having Count(Number) > " & Val(Text1.Text) & TSFilter & ") AS STable"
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
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Sets alternating green and white row colors, and runs on every cell format event.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.PaleGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Fills the two transaction type lists by permission. List1 gets only the categories the user
    ''' may access, all checked; List2 always gets all 16 categories, checked only where permitted.
    ''' Reading_Record excludes every unchecked entry in either list, so List2 keeps forbidden
    ''' categories out and List1 lets the user drop permitted ones.
    ''' </summary>
    Private Sub Add_List1()
        On Error Resume Next

        List1.Items.Clear()
        List2.Items.Clear()


        If Users_CheckL(61) = True Then ' Access Sales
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

        ' Right 51 governs both the purchase entries here and Opening Inventory below.
        If Users_CheckL(51) = True Then ' Access Purchases
            List1.Items.Add("Purchases", True)
            List1.Items.Add("Returned Purchases", True)

            List2.Items.Add("Purchases", True)
            List2.Items.Add("Returned Purchases", True)
        Else
            List2.Items.Add("Purchases", False)
            List2.Items.Add("Returned Purchases", False)
        End If

        If Users_CheckL(71) = True Then ' Access Transfers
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

        If Users_CheckL(101) = True Then ' Access Cash 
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

        ' If List1 is empty because no right was granted, setting index 0 raises an error that On
        ' Error Resume Next skips.
        List1.SelectedIndex = 0
        List2.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Escape closes the form, and F5 reruns the query with the current filters.
    ''' </summary>
    Private Sub FrmBAE62_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' The order matters. Is_SP stays False while the dates, lists and combos are filled, so the
    ''' change handlers do not query. Auto_Size builds the column layout before Flex_Ref needs it,
    ''' and Is_SP is set to True only just before the first refresh.
    ''' </summary>
    Private Sub FrmBAE62_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Is_SP = False
        Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Add_List1()

        Read_SMoney(SMoney)
        ' A blank entry lets the user clear SMoney, which turns its Like pattern into %% and drops
        ' the currency filter.
        SMoney.Items.Add("")
        Read_Text(Mensure, "Stock_B", "Mensure")
        Read_Group(SGroup)
        Read_Stock(SStock)
        TSFilter = ""
        Auto_Size()
        Is_SP = True
        Flex_Ref()
    End Sub

    Private Sub FrmBAE62_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Empties the loaded rows when the form closes.
        DT.Clear()
    End Sub

#Region "Sub: Toolstrip Botton Click"

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        ' T_NumRec tells the filter dialog to use layout 140; PassGo and SFilter are read back
        ' afterwards, and only an accepted filter replaces TSFilter and triggers a refresh.
        T_NumRec = 140
        FrmFilterE.ShowDialog(Me)
        If PassGo = True Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Opens FrmBNE1 for the selected row. It passes the hidden last-column G_NumCode as T_NumRec
    ''' and P04's enabled state as the edit flag in New_Edit(3); right 10 decides whether the form
    ''' opens modeless or modal.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim GForm As New FrmBNE1
        New_Edit(3) = P04.Enabled
        GSearch(1) = ""
        DG.Focus()
        Is_Save(3) = False
        T_NumRec = Val(DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value)

        If Users_Check(10) = True Then
            GForm.Show(Me)
        Else
            GForm.ShowDialog(Me)
        End If

    End Sub

    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' Header and Footer are set before printing so that the print routine picks up the date
        ' range and the current total labels.
        Header = "Products The Most Movement - From " & FDate.Value & " To " & TDate.Value
        Footer = SFQty.Text & "    " & SumIn1.Text & "    " & SumIn2.Text _
        & "    " & SumOut.Text & "    " & SumIn3.Text & "    " & SG_SolRet.Text
        Call ClassPrinterE.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        ' Resets the date range to the default from Stock_F and refreshes.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Flex_Ref()
    End Sub

    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        ' Once the column layout dialog is accepted, the lists are reloaded before the refresh so
        ' that widths and captions match the new layout.
        T_NumRec = 140
        FrmFixedE.ShowDialog(Me)
        If PassGo = True Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ' The export dialog receives the grid itself.
        ExpExcelE.DG = DG
        ExpExcelE.ShowDialog(Me)
    End Sub

    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount > 0 Then
            ' Passes the selected row's columns 2 and 1 as tCode and tGroup, relying on the column
            ' order Get_Fields loads, and clears color and unit. It then opens FrmBAE44 modeless
            ' or modal according to right 10.
            Dim Frminv As New FrmBAE44
            DG.Focus()
            tColor = ""
            tMensure = ""
            tCode = DG(2, DG.CurrentRow.Index).Value
            tGroup = DG(1, DG.CurrentRow.Index).Value
            If Users_Check(10) = True Then
                Frminv.Show(Me)
            Else
                Frminv.ShowDialog(Me)
            End If
        End If
    End Sub

#End Region

#Region "Sub: KeyPress Text Box"

    Private Sub List1_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles List1.ItemCheck
        ' Skipped while Load is filling the controls, or when a refresh is already queued.
        If Is_SP = False Or List1_Posted Then Exit Sub
        ' ItemCheck comes before the check changes, once for each item that Shift+click flips, so a
        ' single refresh is posted to run after them all.
        List1_Posted = True
        Me.BeginInvoke(New MethodInvoker(AddressOf List1_Ref))
    End Sub
    Private Sub List1_Ref()
        ' The flag is cleared before refreshing so that the next check can queue a refresh again.
        List1_Posted = False
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Shared by the four filter combos; any change refreshes the grid once loading has finished.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged, Mensure.SelectedIndexChanged, SGroup.SelectedIndexChanged, SStock.SelectedIndexChanged
        If Is_SP = False Then Exit Sub

        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Pressing Enter in any of these filter controls runs the query.
    ''' </summary>
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NumInv.KeyDown, Text1.KeyDown, Mensure.KeyDown, SStock.KeyDown, BName.KeyDown, FDate.KeyDown, TDate.KeyDown, SGroup.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' F4, with right 1, opens a lookup seeded with the typed text as tName, and on OK or Yes the
    ''' selected row's column 2 replaces the box text. Picking a value does not refresh by itself;
    ''' Enter does.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim Frmt As New FrmALE1
            tName = SCode.Text
            tCode = ""
            Select Case Frmt.ShowDialog(Me)
                Case DialogResult.OK, DialogResult.Yes
                    SCode.Text = Frmt.DG(2, Frmt.DG.CurrentRow.Index).Value
            End Select
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Same lookup pattern as SCode, using FrmALE5 for the customer filter.
    ''' </summary>
    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim Frmt As New FrmALE5
            tName = CCode.Text
            tCode = ""
            Select Case Frmt.ShowDialog(Me)
                Case DialogResult.OK, DialogResult.Yes
                    CCode.Text = Frmt.DG(2, Frmt.DG.CurrentRow.Index).Value
            End Select
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' F4, with right 11, opens the item lookup seeded with the typed code and the current SGroup;
    ''' the picked row's column 1 becomes the start of the range.
    ''' </summary>
    Private Sub F_Code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles F_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim Frmt As New FrmBLE1
            tCode = F_Code.Text
            tName = ""
            tGroup = SGroup.Text
            Select Case Frmt.ShowDialog(Me)
                Case DialogResult.OK, DialogResult.Yes
                    F_Code.Text = Frmt.DG(1, Frmt.DG.CurrentRow.Index).Value
            End Select
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Same lookup as F_Code, filling the end of the range.
    ''' </summary>
    Private Sub T_Code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles T_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim Frmt As New FrmBLE1
            tCode = T_Code.Text
            tName = ""
            tGroup = SGroup.Text
            Select Case Frmt.ShowDialog(Me)
                Case DialogResult.OK, DialogResult.Yes
                    T_Code.Text = Frmt.DG(1, Frmt.DG.CurrentRow.Index).Value
            End Select
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub

#End Region

#Region "Sub: KeyDown  MouseClick  MouseDoubleClick"

    ''' <summary>
    ''' Enter on a row opens FrmBNE1 just as P04 does. SuppressKeyPress stops the grid's own Enter
    ''' handling, which would move the selection down a row.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            Dim GForm As New FrmBNE1

            e.SuppressKeyPress = True

            GSearch(1) = ""
            T_NumRec = Val(DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value)
            New_Edit(3) = P04.Enabled
            Is_Save(3) = False
            If Users_Check(10) = True Then
                GForm.Show(Me)
            Else
                GForm.ShowDialog(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Double-click opens the current row the same way, using CurrentRow rather than the clicked
    ''' cell's indices.
    ''' </summary>
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 Then
            Dim GForm As New FrmBNE1
            T_NumRec = Val(DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value)
            New_Edit(3) = P04.Enabled
            Is_Save(3) = False
            If Users_Check(10) = True Then
                GSearch(1) = ""
                GForm.Show(Me)
            Else
                GSearch(1) = ""
                GForm.ShowDialog(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' On a Shift plus left click, List1 is passed through Change_CheckedListBox and reassigned;
    ''' the ItemCheck handler above folds the resulting check changes into one refresh.
    ''' </summary>
    Private Sub List1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left Then
            If (Control.ModifierKeys And Keys.Shift) <> 0 Then
                List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub

#End Region

End Class
