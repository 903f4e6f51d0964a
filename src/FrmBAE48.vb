' Shows a per-stock, per-group movement summary from Stock_F_G on SQL Server, Access or MySQL,
' with six totals beneath the grid. Load fills the filter controls while Is_SP is False, lays out
' the columns through Auto_Size and Get_Fields, then sets Is_SP and runs Flex_Ref once. Flex_Ref
' is the single query path: Reading_Record turns the filter controls into SWhere, TSFilter adds a
' HAVING clause after the grouping, the grouped rows are loaded into DT and bound to DG, and the
' same grouped query is wrapped in a second query for the totals. Filter changes, Enter, F5 and
' the toolbar buttons end in Flex_Ref, and S_Enabled then enables buttons from the row count and
' user permissions.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
Public Class FrmBAE48
    Dim Xi As Integer
    ''' <summary>
    ''' Kept for the form's lifetime; Flex_Ref unbinds DG and clears it before each reload, and
    ''' FormClosing clears it.
    ''' </summary>
    Dim DT As New DataTable
    Dim Ok As Boolean = False
    ''' <summary>
    ''' Gates the filter-change handlers while Load fills the controls; while it is False,
    ''' Reading_Record also restricts rows to an empty [Stock].
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' True while a List1 refresh is posted and not yet run, so repeated ItemCheck events queue
    ''' only one Flex_Ref.
    ''' </summary>
    Dim List1_Posted As Boolean = False

    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox

    ''' <summary>
    ''' HAVING clause from the filter dialog, inserted after Group By so it filters groups rather
    ''' than rows; empty means no group filter.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' WHERE clause rebuilt by Reading_Record on every Flex_Ref.
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' Used as the SELECT column list of both queries and passed to Read_Records with the column
    ''' lists.
    ''' </summary>
    Dim STable As String
    ''' <summary>
    ''' Escapes text for a quoted SQL literal: a single quote is doubled, so it's becomes it''s, and
    ''' for MySQL a backslash is doubled too because MySQL string literals treat it as an escape
    ''' character.
    ''' </summary>
    Private Function Sql_Text(ByVal S As String) As String
        S = Replace(S, "'", "''")
        If DatabaseType = DatabaseTypes.MySql Then
            S = Replace(S, "\", "\\")
        End If
        Return S
    End Function
    ''' <summary>
    ''' Builds the whole WHERE clause into SS from the form's controls; the date range supplies the
    ''' leading Where and every later condition is appended with And.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        On Error Resume Next

        Dim I As Integer

        ' Same date range for each engine; Access needs # delimiters around dates, the others take
        ' quoted strings formatted with R_Date.
        If DatabaseType = DatabaseTypes.SQLServer Then
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            SS = " Where [Date] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        End If

        ' An unchecked item in either list excludes that NoInvE value. Without permission 61, for
        ' example, Sales is added only to List2 and unchecked, so that kind is excluded while it
        ' stays unchecked.
        For I = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(I) = False Then
                SS = SS & " And [NoInvE] <> '" & List1.Items(I) & "'"
            End If
        Next

        Dim j As Integer

        For j = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(j) = False Then
                SS = SS & " And [NoInvE] <> '" & List2.Items(j) & "'"
            End If
        Next
        ' Text filters use Like '%text%', so an empty box gives Like '%%' and places no limit on
        ' that column beyond its value being non-null. Code or Name may match the item box, CCode
        ' or Customer the customer box; CodeInv 4 and two fixed NoInv values are always left out.
        SS = SS & " And ([Code] Like '%" & Sql_Text(SCode.Text) _
                & "%' OR [Name] Like '%" & Sql_Text(SCode.Text) _
                & "%') And ([CCode] Like '%" & Sql_Text(CCode.Text) _
                & "%' OR [Customer] Like '%" & Sql_Text(CCode.Text) _
                & "%') And [Money] Like '%" & Sql_Text(SMoney.Text) _
                & "%' And [NumInv] Like '%" & Sql_Text(NumInv.Text) _
                & "%' And [CodeInv] <> 4" _
                & " And [G_Name] Like '%" & Sql_Text(BName.Text) _
                & "%' And [NoInv] <> 'نموذج صنع'" _
                & " And [NoInv] <> 'تصحيح'"

        ' Code range: only F_Code gives G_Code >= F, only T_Code gives <= T, both give an
        ' inclusive range, neither adds nothing. The blank checks use Trim, but the untrimmed text
        ' goes into the literal.
        If (Trim(F_Code.Text) <> "") And (Trim(T_Code.Text) = "") Then
            SS = SS & " And G_Code >= '" & Sql_Text(F_Code.Text) & "'"
        Else
            If (Trim(F_Code.Text) = "") And (Trim(T_Code.Text) <> "") Then
                SS = SS & " And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
            ElseIf ((Trim(F_Code.Text) <> "") And (Trim(T_Code.Text) <> "")) Then
                SS = SS & " And G_Code >= '" & Sql_Text(F_Code.Text) _
                        & "' And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
            End If
        End If
        ' Without permission 34 only rows with SP false are kept; SQL Server gets the quoted
        ' 'False' literal, Access and MySQL a bare False.
        If Users_Check(34) = False And DatabaseType = DatabaseTypes.SQLServer Then
            SS = SS & " And [SP] = 'False'"
        ElseIf Users_Check(34) = False And DatabaseType <> DatabaseTypes.SQLServer Then
            SS = SS & " And [SP] = False"
        End If

        ' Each combo adds an exact match only when it is not empty.
        If SGroup.Text <> "" Then
            SS = SS & " And [SGroup] = '" & Sql_Text(SGroup.Text) & "'"
        End If
        If Mensure.Text <> "" Then
            SS = SS & " And [Mensure] = '" & Sql_Text(Mensure.Text) & "'"
        End If
        If SStock.Text <> "" Then
            SS = SS & " And [Stock] = '" & Sql_Text(SStock.Text) & "'"
        End If
        ' Applies only while Is_SP is False; Load sets it True before its first Flex_Ref.
        If Is_SP = False Then
            SS = SS & " And [Stock] = ''"
        End If

        ' Runs last so every clause appended above, including the bracketed names, passes through
        ' Replace_MySql.
        If DatabaseType = DatabaseTypes.MySql Then
            SS = Replace_MySql(SS)
        End If

    End Sub
    ''' <summary>
    ''' Reloads the column layout stored under record 133, the same number P02 and P08 pass in
    ''' T_NumRec, then zeroes the width of each cost or profit field the user may not see, using the
    ''' same permissions S_Enabled uses for the matching total labels.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 133)

        Dim I As Integer

        For I = 0 To Field_List.Items.Count - 1
            If (Not Users_CheckL(17)) And Field_List.Items(I) = "SFQty" Then
                Width_List.Items(I) = 0
            End If
            If (Not Users_CheckL(17)) And Field_List.Items(I) = "SumIn1" Then
                Width_List.Items(I) = 0
            End If
            If (Not Users_CheckL(17)) And Field_List.Items(I) = "SumIn2" Then
                Width_List.Items(I) = 0
            End If
            If (Not Users_CheckL(17)) And Field_List.Items(I) = "SumIn3" Then
                Width_List.Items(I) = 0
            End If
            If (Not Users_CheckL(18)) And Field_List.Items(I) = "SumOut" Then
                Width_List.Items(I) = 0
            End If
            If (Not Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)) And Field_List.Items(I) = "SG_SolRet" Then
                Width_List.Items(I) = 0
            End If
        Next
    End Sub
    ''' <summary>
    ''' Fields must be loaded before Flex_Ref runs, since Flex_Size_Caption reads them. Setting
    ''' Width and Height raises SizeChanged, which lays out the controls.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Call Get_Fields()
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40

    End Sub

    ''' <summary>
    ''' Lays out controls by the change in GroupBox1's width rather than by absolute positions.
    ''' Example: GroupBox1 is 900 and the form becomes 1000, so GroupBox1 becomes 960 and Xi is 60;
    ''' DG and the four text filters grow by 60 and the right-hand labels and boxes move 60 to the
    ''' right.
    ''' </summary>
    Private Sub FrmBAE48_SizeChanged(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next

        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi
        DG.Width = DG.Width + Xi
        List1.Left = List1.Left + Xi
        List2.Left = List2.Left + Xi
        Label10.Left = Label10.Left + Xi
        F_Code.Left = F_Code.Left + Xi
        Label13.Left = Label13.Left + Xi
        T_Code.Left = T_Code.Left + Xi
        Label5.Left = Label5.Left + Xi
        BName.Left = BName.Left + Xi
        Label7.Left = Label7.Left + Xi
        Mensure.Left = Mensure.Left + Xi

        SCode.Width = SCode.Width + Xi
        CCode.Width = CCode.Width + Xi
        SGroup.Width = SGroup.Width + Xi
        SStock.Width = SStock.Width + Xi

        SubTotal.Width = SubTotal.Width + Xi
        ' DG takes the height left under the toolbar, GroupBox1 and the totals strip, less a 62
        ' margin.
        DG.Height = Me.Height - ToolStrip1.Height _
            - GroupBox1.Height - SubTotal.Height - 62

        ' The six total labels share SubTotal's width equally; 600 gives 100 each. The division is
        ' floating-point and the result is rounded when stored as an integer width.
        SFQty.Width = SubTotal.Width / 6
        SumIn1.Width = SubTotal.Width / 6
        SumIn2.Width = SubTotal.Width / 6
        SumIn3.Width = SubTotal.Width / 6
        SumOut.Width = SubTotal.Width / 6
        SG_SolRet.Width = SubTotal.Width / 6

    End Sub
    ''' <summary>
    ''' With rows, the print and export buttons and P10 follow permission 162 and P11 follows 161;
    ''' with no rows, all of them are disabled.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next

        If DG.RowCount > 0 Then
            P06.Enabled = Users_CheckL(162)
            P09.Enabled = Users_CheckL(162)
            P10.Enabled = Users_CheckL(162)
            P11.Enabled = Users_CheckL(161)
        Else
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P11.Enabled = False
        End If


        ' P08 and the total labels depend only on permissions, whatever the row count, so P08 is
        ' re-enabled here even after the empty-grid branch disabled it.
        P08.Enabled = Users_CheckL(17)
        SFQty.Visible = Users_CheckL(17)
        SumIn1.Visible = Users_CheckL(17)
        SumIn2.Visible = Users_CheckL(17)
        SumIn3.Visible = Users_CheckL(17)
        SumOut.Visible = Users_CheckL(18)
        SG_SolRet.Visible = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub
    ''' <summary>
    ''' Runs the query for the current filters, binds the rows and fills the totals. Under On Error
    ''' Resume Next a failing statement is skipped; Err is cleared before the query so the message
    ''' box reports only errors from loading the data.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        Call Reading_Record(SWhere)

        ' Unbinding DG before DT.Clear keeps the grid from showing the table while it is emptied
        ' and reloaded.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        DT.Clear()
        Err.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Grouping by Stock and SGroup gives one row per stock and group; TSFilter sits
            ' between Group By and Order By so its HAVING applies to groups.
            GSQLCmd = New SqlCommand("SELECT " & STable & " FROM Stock_F_G" _
                                & SWhere & " Group By [Stock], [SGroup]" & TSFilter _
                                & " Order By [SGroup], [Stock]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Exclamation)
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("SELECT " & STable & " FROM Stock_F_G" _
                                & SWhere & " Group By [Stock], [SGroup]" & TSFilter _
                                & " Order By [SGroup], [Stock]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Exclamation)
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySqlCommand("SELECT " & STable & " FROM Stock_F_G" _
                                & SWhere & " Group By Stock, SGroup" & TSFilter _
                                & " Order By SGroup, Stock", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Exclamation)
            S_Enabled()
        End If

        ' Applies captions and widths from the lists Get_Fields filled, so zeroed widths take
        ' effect here.
        Call Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)

        ' Totals are reset first, so with no rows, or when a line below fails and is skipped, each
        ' label shows 0.
        SFQty.Text = "Opening Cost : 0"
        SumIn1.Text = "Input Cost : 0"
        SumIn2.Text = "Output Cost : 0"
        SumOut.Text = "Output Value : 0"
        SumIn3.Text = "Balance Cost : 0"
        SG_SolRet.Text = "Profit Value : 0"

        ' Totals wrap the same grouped query as a derived table and sum six of its columns, so
        ' they match the grid rows, HAVING filter included. The grid reader was closed above, so
        ' the command is reused on the same connection.
        If DG.RowCount > 0 Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                With GSQLCmd
                    .CommandText = "Select Sum(SFQty) AS SSFQty, Sum(SumIn1) AS SSumIn1, Sum(SumIn2) AS SSumIn2, Sum(SumIn3) AS SSumIn3, Sum(SumOut) AS SSumOut, Sum(SG_SolRet) AS SSG_SolRet From (SELECT " & STable _
                        & " FROM Stock_F_G" _
                        & SWhere & " Group By [Stock], [SGroup]" & TSFilter & ") AS STable"
                    GDR = GSQLCmd.ExecuteReader
                    GDR.Read()
                    ' Each sum is rounded to Users_Digits places; if a value cannot be rounded,
                    ' such as a null sum, that line is skipped and its label keeps 0.
                    SFQty.Text = "Opening Cost : " & Math.Round(GDR("SSFQty"), Users_Digits)
                    SumIn1.Text = "Input Cost : " & Math.Round(GDR("SSumIn1"), Users_Digits)
                    SumIn2.Text = "Output Cost : " & Math.Round(GDR("SSumIn2"), Users_Digits)
                    SumOut.Text = "Output Value : " & Math.Round(GDR("SSumOut"), Users_Digits)
                    SumIn3.Text = "Balance Cost : " & Math.Round(GDR("SSumIn3"), Users_Digits)
                    SG_SolRet.Text = "Profit Value : " & Math.Round(GDR("SSG_SolRet"), Users_Digits)
                    GDR.Close()
                End With
            ElseIf DatabaseType = DatabaseTypes.Access Then
                With AccessCmd
                    ' The Access form of the derived table carries no alias, unlike the SQL Server
                    ' and MySQL forms.
                    .CommandText = "Select Sum(SFQty) AS SSFQty, Sum(SumIn1) AS SSumIn1, Sum(SumIn2) AS SSumIn2, Sum(SumIn3) AS SSumIn3, Sum(SumOut) AS SSumOut, Sum(SG_SolRet) AS SSG_SolRet From (SELECT " & STable _
                        & " FROM Stock_F_G" _
                        & SWhere & " Group By [Stock], [SGroup]" & TSFilter & ")"
                    AccessDR = AccessCmd.ExecuteReader
                    AccessDR.Read()
                    SFQty.Text = "Opening Cost : " & Math.Round(AccessDR("SSFQty"), Users_Digits)
                    SumIn1.Text = "Input Cost : " & Math.Round(AccessDR("SSumIn1"), Users_Digits)
                    SumIn2.Text = "Output Cost : " & Math.Round(AccessDR("SSumIn2"), Users_Digits)
                    SumOut.Text = "Output Value : " & Math.Round(AccessDR("SSumOut"), Users_Digits)
                    SumIn3.Text = "Balance Cost : " & Math.Round(AccessDR("SSumIn3"), Users_Digits)
                    SG_SolRet.Text = "Profit Value : " & Math.Round(AccessDR("SSG_SolRet"), Users_Digits)
                    AccessDR.Close()
                End With
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                With MySQLCmd
                    .CommandText = "Select Sum(SFQty) AS SSFQty, Sum(SumIn1) AS SSumIn1, Sum(SumIn2) AS SSumIn2, Sum(SumIn3) AS SSumIn3, Sum(SumOut) AS SSumOut, Sum(SG_SolRet) AS SSG_SolRet From (SELECT " & STable _
                        & " FROM Stock_F_G" _
                        & SWhere & " Group By Stock, SGroup" & TSFilter & ") AS STable"
                    MyDR = MySQLCmd.ExecuteReader
                    MyDR.Read()
                    SFQty.Text = "Opening Cost : " & Math.Round(MyDR("SSFQty"), Users_Digits)
                    SumIn1.Text = "Input Cost : " & Math.Round(MyDR("SSumIn1"), Users_Digits)
                    SumIn2.Text = "Output Cost : " & Math.Round(MyDR("SSumIn2"), Users_Digits)
                    SumOut.Text = "Output Value : " & Math.Round(MyDR("SSumOut"), Users_Digits)
                    SumIn3.Text = "Balance Cost : " & Math.Round(MyDR("SSumIn3"), Users_Digits)
                    SG_SolRet.Text = "Profit Value : " & Math.Round(MyDR("SSG_SolRet"), Users_Digits)
                    MyDR.Close()
                End With
            End If
        End If
        Me.Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' Sets the grid's row colours on each formatting event: light green rows alternating with
    ''' white.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Fills List1 with the document kinds the user holds permission for, all checked, and List2
    ''' with every kind, checked only when permitted. Permission 51 governs both Purchases and
    ''' Opening Inventory.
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

        ' Without any of these permissions List1 is empty and setting index 0 raises; On Error
        ' Resume Next skips it.
        List1.SelectedIndex = 0
        List2.SelectedIndex = 0

    End Sub
    Private Sub FrmBAE48_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Order matters: Is_SP stays False while the lists and combos are filled so their change
    ''' events do not query, Auto_Size loads the field lists before the first Flex_Ref, and only
    ''' then is Is_SP set True.
    ''' </summary>
    Private Sub FrmBAE48_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Is_SP = False
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Call Add_List1()
        Call Read_SMoney(SMoney)
        ' The extra empty item lets the money filter be set back to match-all.
        SMoney.Items.Add("")
        Call Read_Text(Mensure, "Stock_B", "Mensure")
        Call Read_Group(SGroup)
        Call Read_Stock(SStock)


        TSFilter = ""

        Call Auto_Size()

        Is_SP = True
        Call Flex_Ref()
    End Sub

    Private Sub FrmBAE48_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Opens the filter dialog for record 133. The returned SFilter loses its first five characters
    ''' and gains HAVING, so a value such as ' And X &gt; 0' becomes ' HAVING X &gt; 0'; an empty
    ''' SFilter clears the group filter.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 133
        FrmFilterE.ShowDialog(Me)
        If PassGo Then
            If SFilter <> "" Then
                SFilter = " HAVING " & Mid(SFilter, 6, Len(SFilter))
            End If
            TSFilter = SFilter
            Call Flex_Ref()
        End If

    End Sub
    Private Sub P06_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P06.Click
        ' Header and Footer are read by ClassPrinterE; the footer copies the six total labels as
        ' last computed.
        Header = "Total Categories Movement - From " & FDate.Value & " To " & TDate.Value
        Footer = SFQty.Text & "    " & SumIn1.Text & "    " & SumIn2.Text & "    " & SumOut.Text & "    " & SumIn3.Text & "    " & SG_SolRet.Text
        Call ClassPrinterE.Print_DataGridView(DG)
    End Sub
    ''' <summary>
    ''' Resets the date range from Get_Dates for Stock_F, as Load does, and requeries.
    ''' </summary>
    Private Sub P07_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P07.Click
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' After the layout dialog accepts, the field lists are reloaded before requerying so new
    ''' widths and captions apply.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 133
        FrmFixedE.ShowDialog(Me)
        If PassGo Then
            Call Get_Fields()
            Call Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P09.Click
        ' Hands the grid itself to the export dialog.
        ExpExcelE.DG = DG
        ExpExcelE.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Passes column 1 of the current row to FrmBAE45 through tGroup; with Users_Check(10) the
    ''' window opens modeless, otherwise modal.
    ''' </summary>
    Private Sub P11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount > 0 Then
            Dim FRM As New FrmBAE45
            DG.Focus()
            tGroup = DG(1, DG.CurrentRow.Index).Value

            If Users_Check(10) Then
                FRM.Show(Me)
            Else
                FRM.ShowDialog(Me)
            End If
        End If
    End Sub

    Private Sub List1_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles List1.ItemCheck
        ' Load fills and checks List1 while Is_SP is still False. This guard stops those events
        ' from running queries halfway through.
        If Is_SP = False Or List1_Posted Then Exit Sub
        ' ItemCheck comes before the check changes, once for each item that Shift+click flips, so a
        ' single refresh is posted to run after them all.
        List1_Posted = True
        Me.BeginInvoke(New MethodInvoker(AddressOf List1_Ref))
    End Sub
    ''' <summary>
    ''' Runs after the posted ItemCheck events, when the checks have changed; clearing the flag
    ''' first lets the next check post again.
    ''' </summary>
    Private Sub List1_Ref()
        List1_Posted = False
        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Shared by the four combos; skipped during Load while Is_SP is False.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged, Mensure.SelectedIndexChanged, SGroup.SelectedIndexChanged, SStock.SelectedIndexChanged
        If Is_SP = False Then Exit Sub
        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter requeries; Mensure, SGroup and SStock also requery on selection.
    ''' </summary>
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles BName.KeyDown, NumInv.KeyDown, FDate.KeyDown, TDate.KeyDown, Mensure.KeyDown, SGroup.KeyDown, SStock.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' F4 with permission 1 opens the FrmALE1 lookup seeded with the typed text in tName and an
    ''' empty tCode. A result of 1 or 6, DialogResult OK or Yes, copies column 2 of its current row
    ''' into SCode. Key code 13 is Enter.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If (e.KeyCode = Keys.F4 And Users_CheckL(1)) Then

            Dim FRMHelp As New FrmALE1


            tName = SCode.Text
            tCode = ""

            Dim rValue As Integer

            rValue = FRMHelp.ShowDialog(Me)
            If rValue = 1 Or rValue = 6 Then
                SCode.Text = FRMHelp.DG(2, FRMHelp.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = 13 Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Same lookup flow as SCode_KeyDown, using FrmALE5 for the customer box.
    ''' </summary>
    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If (e.KeyCode = Keys.F4 And Users_CheckL(1)) Then

            Dim FRMHelp As New FrmALE5


            tName = CCode.Text
            tCode = ""

            Dim rValue As Integer

            rValue = FRMHelp.ShowDialog(Me)
            If rValue = 1 Or rValue = 6 Then
                CCode.Text = FRMHelp.DG(2, FRMHelp.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = 13 Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' F4 with permission 11 opens FrmBLE1 seeded with the typed code and the current SGroup in
    ''' tGroup; on OK or Yes, column 1 of its current row becomes the lower code bound.
    ''' </summary>
    Private Sub F_Code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles F_Code.KeyDown
        On Error Resume Next
        If (e.KeyCode = Keys.F4 And Users_CheckL(11)) Then

            Dim FRMHelp As New FrmBLE1


            tCode = F_Code.Text
            tName = ""
            tGroup = SGroup.Text

            Dim rValue As Integer

            rValue = FRMHelp.ShowDialog(Me)
            If rValue = 1 Or rValue = 6 Then
                F_Code.Text = FRMHelp.DG(1, FRMHelp.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = 13 Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Same as F_Code_KeyDown, filling the upper code bound.
    ''' </summary>
    Private Sub T_Code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles T_Code.KeyDown
        On Error Resume Next
        If (e.KeyCode = Keys.F4 And Users_CheckL(11)) Then

            Dim FRMHelp As New FrmBLE1


            tCode = T_Code.Text
            tName = ""
            tGroup = SGroup.Text

            Dim rValue As Integer

            rValue = FRMHelp.ShowDialog(Me)
            If rValue = 1 Or rValue = 6 Then
                T_Code.Text = FRMHelp.DG(1, FRMHelp.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = 13 Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Every key press in the grid is suppressed, so typing does not reach the grid.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        e.SuppressKeyPress = True
    End Sub

    ''' <summary>
    ''' Shift+left click replaces List1 with what Change_CheckedListBox returns; ItemCheck events
    ''' raised meanwhile are collapsed into one refresh by the handler above.
    ''' </summary>
    Private Sub List1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If ((Control.ModifierKeys And Keys.Shift) <> 0) Then
                List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub

End Class
