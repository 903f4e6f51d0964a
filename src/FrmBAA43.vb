Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient

''' <summary>
''' Lists stock movement documents from Stock_F_G in the grid DG, one row per document group. The
''' rows are filtered by a date range, the document types checked in List1 and List2, text and combo
''' box filters, and an optional HAVING filter, and quantity, value and profit totals are shown
''' under the grid. Load fills the filter controls, Auto_Size calls Get_Fields to build the column
''' layout lists, and Flex_Ref then calls Reading_Record to build SWhere. Flex_Ref runs the grouped
''' query for SQL Server, Access or MySQL, binds DT to DG, and runs a second summing query over the
''' same grouped rows for the totals labels. Is_SP stays False while Load fills controls, so their
''' change events don't query early, and Open_Form reopens the selected document in a form chosen by
''' its CodeInv value.
''' </summary>
Public Class FrmBAA43
    ''' <summary>
    ''' Change in GroupBox1 width on the latest resize; SizeChanged shifts and widens the filter
    ''' controls by this amount.
    ''' </summary>
    Dim Xi As Integer
    ''' <summary>
    ''' Holds the grouped query rows; it is reused across refreshes (cleared, then reloaded) and
    ''' bound to DG as its DataSource.
    ''' </summary>
    Dim DT As New DataTable
    Dim Ok As Boolean = False
    ''' <summary>
    ''' False while Load fills controls, so the selection-change handlers skip Flex_Ref; while
    ''' False, Reading_Record also adds [Number] = 0 to the filter.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Width_List, Field_List, Caption1_List and Caption2_List are parallel: index i of each
    ''' describes the same grid column. Get_Fields fills them and Flex_Ref hands three of them to
    ''' Flex_Size_Caption after each load.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' HAVING clause from the filter dialog, empty for none, appended right after each Group By so
    ''' it filters grouped rows rather than detail lines.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' WHERE clause rebuilt by Reading_Record on every Flex_Ref; it starts with " Where", so the
    ''' queries append it directly after the table name and add further " And" conditions to it.
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' Spliced into the SELECT as the column list after [Number] and passed to Read_Records by
    ''' Get_Fields; it must hold a comma-separated column list when Flex_Ref runs, since an empty
    ''' value leaves "[Number], ," in the query.
    ''' </summary>
    Dim STable As String

    ''' <summary>
    ''' Prepares user text for a single-quoted SQL literal by doubling each single quote, e.g.
    ''' O'Neil becomes O''Neil; for MySQL, whose string literals treat backslash as an escape by
    ''' default, backslashes are doubled first so they stay literal. Nothing yields "".
    ''' </summary>
    Private Function Sql_Text(ByVal S As String) As String
        If S Is Nothing Then Return ""
        If DatabaseType = DatabaseTypes.MySql Then S = S.Replace("\", "\\")
        Return S.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Builds the WHERE clause into SS, which is ByRef and overwritten on each call, with date
    ''' literals delimited per engine: quotes for SQL Server and MySQL, # for Access. Under On Error
    ''' Resume Next a failing step is skipped and the rest of the clause is still built.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        On Error Resume Next
        Dim I, J As Integer

        ' Between includes both ends, so documents dated on FDate and on TDate are both listed;
        ' R_Date supplies the date text format.
        If DatabaseType = DatabaseTypes.SQLServer Then
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            SS = " Where [Date] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' Every unchecked entry of either list excludes that NoInv value. Add_List1 puts types
        ' whose Users_CheckL flag is False only into List2, unchecked, so those types stay
        ' excluded unless List2's checks change, while the user controls the rest through List1.
        ' For example, unchecking List1's first entry adds " And [NoInv] <> '<that entry's
        ' text>'".
        For I = 0 To List1.Items.Count - 1
            If Not List1.GetItemChecked(I) Then
                SS = SS & " And [NoInv] <> '" & List1.Items(I) & "'"
            End If
        Next
        For J = 0 To List2.Items.Count - 1
            If Not List2.GetItemChecked(J) Then
                SS = SS & " And [NoInv] <> '" & List2.Items(J) & "'"
            End If
        Next
        ' Each text filter becomes Like '%text%', so an empty box gives Like '%%', which matches
        ' every non-NULL value; under standard SQL a row whose column is NULL still fails that
        ' test. SCode and CCode each match either a code or a name column. CodeInv 4 rows and one
        ' fixed NoInv value are excluded unconditionally.
        SS = SS & " And ([Code] Like '%" & Sql_Text(SCode.Text) & "%' OR [Name] Like '%" & Sql_Text(SCode.Text) & "%') And ([CCode] Like '%" & Sql_Text(CCode.Text) & "%' OR [Customer] Like '%" & Sql_Text(CCode.Text) & "%') And [Money] Like '%" & Sql_Text(SMoney.Text) & "%' And [NumInv] Like '%" & Sql_Text(NumInv.Text) & "%' And [CodeInv] <> 4 And [G_Name] Like '%" & Sql_Text(BName.Text) & "%' And [NoInv] <> 'نموذج صنع'"
        ' Item code range on G_Code: only the first box gives G_Code >= from, only the second
        ' gives G_Code <= to, both give an inclusive range, and neither adds nothing. The
        ' comparison is on text, so with from '100' a code '20' also passes because '2' sorts
        ' after '1'.
        If (Trim(F_Code.Text) <> "" And Trim(T_Code.Text) = "") Then SS = SS & " And G_Code >= '" & Sql_Text(F_Code.Text) & "'" Else If (Trim(F_Code.Text) = "" And Trim(T_Code.Text) <> "") Then SS = SS & " And G_Code <= '" & Sql_Text(T_Code.Text) & "'" Else If (Trim(F_Code.Text) <> "" And Trim(T_Code.Text) <> "") Then SS = SS & " And G_Code >= '" & Sql_Text(F_Code.Text) & "' And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
        ' When Users_Check(34) is False only rows with SP false are kept; SQL Server gets the
        ' quoted text 'False', the other engines the bare literal False.
        If Users_Check(34) = False And DatabaseType = DatabaseTypes.SQLServer Then SS = SS & " And [SP] = 'False'" Else If Users_Check(34) = False And DatabaseType <> DatabaseTypes.SQLServer Then SS = SS & " And [SP] = False"
        ' The three combo box filters use exact equality and are skipped when their text is empty.
        If SGroup.Text <> "" Then SS = SS & " And [SGroup] = '" & Sql_Text(SGroup.Text) & "'"
        If Mensure.Text <> "" Then SS = SS & " And [Mensure] = '" & Sql_Text(Mensure.Text) & "'"
        If SStock.Text <> "" Then SS = SS & " And [Stock] = '" & Sql_Text(SStock.Text) & "'"
        ' While Is_SP is False only rows with Number 0 pass.
        If Is_SP = False Then SS = SS & " And [Number] = 0"
        ' MySQL receives the same bracketed text and passes it to Replace_MySql as the last step,
        ' so that call sees the complete clause.
        If DatabaseType = DatabaseTypes.MySql Then SS = Replace_MySql(SS)
    End Sub
    ''' <summary>
    ''' Rebuilds the four parallel column lists in the order the SELECT in Flex_Ref returns columns:
    ''' Number, then the columns Read_Records reports for STable, then TypeE, Gather and SVAT. The
    ''' fixed entries get width 0 and empty captions; keep this order in step with the SELECT when
    ''' adding columns.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Dim I As Integer
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()

        Field_List.Items.Add("Number")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        ' The same 28 is set in T_NumRec before the filter and column dialogs open.
        Call Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 28)
        ' When Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) is False, the SG_SolRet
        ' column gets width 0; S_Enabled uses the same check to hide the profit labels and disable
        ' P08.
        For I = 0 To Field_List.Items.Count - 1
            If Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = False And Field_List.Items(I) = "SG_SolRet" Then Width_List.Items(I) = 0
        Next
        Field_List.Items.Add("TypeE")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        Field_List.Items.Add("Gather")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        Field_List.Items.Add("SVAT")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
    End Sub
    ''' <summary>
    ''' Calls Get_Fields first so the column lists are ready before Load's first Flex_Ref. It then
    ''' places the form 20 pixels in from the top-left and makes it 40 pixels smaller than FrmMain's
    ''' toolbar width and window height. The size change raises SizeChanged, which lays out the
    ''' controls.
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
    ''' Lays out controls by the change in GroupBox1 width rather than by absolute positions. Labels
    ''' and the date, money and invoice boxes shift right by the change, and the code, customer,
    ''' group and stock boxes widen by it. For example, GroupBox1 going from 900 to 1000 pixels
    ''' gives Xi = 100. Positions are adjusted from their current values, so this handler has to see
    ''' each resize in turn.
    ''' </summary>
    Private Sub FrmBAA43_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next

        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi
        DG.Width = DG.Width + Xi
        Label3.Left = Label3.Left + Xi
        FDate.Left = FDate.Left + Xi
        Label4.Left = Label4.Left + Xi
        TDate.Left = TDate.Left + Xi
        Label2.Left = Label2.Left + Xi
        SMoney.Left = SMoney.Left + Xi
        Label6.Left = Label6.Left + Xi
        NumInv.Left = NumInv.Left + Xi
        Label1.Left = Label1.Left + Xi
        SCode.Width = SCode.Width + Xi
        Label11.Left = Label11.Left + Xi
        CCode.Width = CCode.Width + Xi
        Label9.Left = Label9.Left + Xi
        SGroup.Width = SGroup.Width + Xi
        Label8.Left = Label8.Left + Xi
        SStock.Width = SStock.Width + Xi
        SubTotal.Width = SubTotal.Width + Xi
        ' The grid takes the height left after the toolbar, filter group and totals strip, less a
        ' fixed 62-pixel margin.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62

        ' The six totals labels share SubTotal's width equally; with SubTotal 1200 pixels wide
        ' each gets 200, and CInt rounds uneven sixths.
        TQtyIn.Width = CInt(SubTotal.Width / 6)
        TQtyOut.Width = CInt(SubTotal.Width / 6)
        SumIn.Width = CInt(SubTotal.Width / 6)
        SumOut.Width = CInt(SubTotal.Width / 6)
        SumRet.Width = CInt(SubTotal.Width / 6)
        NH.Width = CInt(SubTotal.Width / 6)

    End Sub
    ''' <summary>
    ''' With rows, P06 (print), P09 (export) and P10 follow Users_CheckL(162) and P11 follows
    ''' Users_CheckL(161); with no rows all of them are disabled.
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
        ' Set after the If, so P08 and the profit labels depend only on this check and not on the
        ' row count; this overrides the False written for P08 in the empty branch.
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        NH.Visible = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        SumRet.Visible = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub
    ''' <summary>
    ''' Refreshes the grid and totals: rebuild SWhere, unbind DG and empty DT, run the grouped query
    ''' on the active engine, rebind, then compute the totals. Under On Error Resume Next a failing
    ''' ExecuteReader doesn't stop the method. Err.Description is captured in ErrText right after
    ''' it, the later steps run against whatever state remains, and the message is shown before
    ''' layout and totals are touched.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        Dim ErrText As String = ""
        Me.Cursor = Cursors.WaitCursor

        Call Reading_Record(SWhere)

        ' DG is unbound before DT is cleared and bound again only after DT.Load has refilled it.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        ' Clears any error left by the steps above, so the Err.Number checks after ExecuteReader
        ' see only the query's own failure.
        Err.Clear()


        ' Each engine's query returns one row per distinct combination of the Group By columns, so
        ' a document's detail lines collapse into one grid row; SVAT carries VAT only for CodeInv
        ' 6 and 0 otherwise. Under SQL Server and Access rules, any column STable names must
        ' appear in that Group By list or be aggregated. The command stays in GSQLCmd, AccessCmd
        ' or MySQLCmd, and the totals query and Open_Form reuse it by changing only CommandText.
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New SqlCommand("SELECT [Number], " & STable & ", [TypeE], [Gather], CASE WHEN [CodeInv] = 6 THEN [VAT] ELSE 0 END AS SVAT FROM Stock_F_G" & SWhere & " Group By [Number], [Rmoney], [Stock], [NoInv] , [NumInv], [Date], [Code], [Name], [Ccode], [Customer], [Ssend] , [TypeE], [Gather], CASE WHEN [CodeInv] = 6 THEN [VAT] ELSE 0 END" & TSFilter & " Order By [Date], [Number]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            If Err.Number <> 0 Then ErrText = Err.Description
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            Call S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("SELECT [Number], " & STable & ", [TypeE], [Gather], IIf([CodeInv] = 6, [VAT], 0) AS SVAT FROM Stock_F_G" & SWhere & " Group By [Number], [Rmoney], [Stock], [NoInv] , [NumInv], [Date], [Code], [Name], [Ccode], [Customer], [Ssend] , [TypeE], [Gather], IIf([CodeInv] = 6, [VAT], 0)" & TSFilter & " Order By [Date], [Number]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            If Err.Number <> 0 Then ErrText = Err.Description
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            Call S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySqlCommand("SELECT Number, " & STable & ", TypeE, Gather, CASE WHEN CodeInv = 6 THEN VAT ELSE 0 END AS SVAT FROM Stock_F_G" & SWhere & " Group By Number, Rmoney, Stock, NoInv , NumInv, Date, Code, Name, Ccode, Customer, Ssend , TypeE, Gather, CASE WHEN CodeInv = 6 THEN VAT ELSE 0 END" & TSFilter & " Order By Date, Number", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            If Err.Number <> 0 Then ErrText = Err.Description
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            Call S_Enabled()
        End If
        ' Exiting here leaves the column captions, widths and totals labels from the previous
        ' refresh unchanged, and restores the cursor that is otherwise reset at the end.
        If ErrText <> "" Then
            MsgBox(ErrText, MsgBoxStyle.Critical)
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        ' Applies widths and Caption2_List captions by the positions Get_Fields set up.
        Call Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)

        ' The labels are reset to zero first, so an empty result shows zeros instead of the
        ' previous totals.
        TQtyIn.Text = "مجموع الإدخال : 0"
        SumIn.Text = "قيمة الإدخال : 0"
        TQtyOut.Text = "مجموع الإخراج : 0"
        SumOut.Text = "قيمة الإخراج : 0"
        SumRet.Text = "قيمة الربح : 0"
        NH.Text = "نسبة الربح : 0"

        ' The totals query wraps the same grouped query as a derived table and sums it, so totals
        ' follow the grid rows except rows dropped by its extra NoInv condition. TotalIn sums
        ' GG_Total only over lines with QtyOut = 0, and TotalOut only over lines with QtyIn = 0,
        ' both leaving out one further NoInv value. Users_Check(33) chooses whether GG_Total and
        ' G_SolRet are multiplied or divided by SolM.
        If DG.RowCount > 0 Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                If Users_Check(33) = True Then GSQLCmd.CommandText = "Select Sum([SQtyIn]) AS SSQtyIn, Sum([SQtyOut]) AS SSQtyOut, Sum([SG_SolRet]) AS SumRet, Sum(TotalIn) AS STotalIn, Sum(TotalOut) AS STotalOut From (Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([G_SolRet] * [SolM]) AS SG_SolRet, Sum(CASE WHEN [QtyOut] = 0 And [NoInv] <> 'مناقلة' THEN [GG_Total] * [SolM] ELSE 0 END) AS TotalIn, Sum(CASE WHEN [QtyIn] = 0 And [NoInv] <> 'مناقلة' THEN [GG_Total] * [SolM] ELSE 0 END) AS TotalOut, [Number], [Rmoney], [Stock], [NoInv], [NumInv], [Date], [Code], [Name], [Ccode], [Customer], [Ssend], [TypeE], [Gather], CASE WHEN [CodeInv] = 6 THEN [VAT] ELSE 0 END AS SVAT From Stock_F_G" & SWhere & " And [NoInv] <> 'تصحيح' Group By [Number], [Rmoney], [Stock], [NoInv], [NumInv], [Date], [Code], [Name], [Ccode], [Customer], [Ssend], [TypeE], [Gather], CASE WHEN [CodeInv] = 6 THEN [VAT] ELSE 0 END" & TSFilter & ") AS STable" Else GSQLCmd.CommandText = "Select Sum([SQtyIn]) AS SSQtyIn, Sum([SQtyOut]) AS SSQtyOut, Sum([SG_SolRet]) AS SumRet, Sum(TotalIn) AS STotalIn, Sum(TotalOut) AS STotalOut From (Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([G_SolRet] / [SolM]) AS SG_SolRet, Sum(CASE WHEN [QtyOut] = 0 And [NoInv] <> 'مناقلة' THEN [GG_Total] / [SolM] ELSE 0 END) AS TotalIn, Sum(CASE WHEN [QtyIn] = 0 And [NoInv] <> 'مناقلة' THEN [GG_Total] / [SolM] ELSE 0 END) AS TotalOut, [Number], [Rmoney], [Stock], [NoInv], [NumInv], [Date], [Code], [Name], [Ccode], [Customer], [Ssend], [TypeE], [Gather], CASE WHEN [CodeInv] = 6 THEN [VAT] ELSE 0 END AS SVAT From Stock_F_G" & SWhere & " And [NoInv] <> 'تصحيح' Group By [Number], [Rmoney], [Stock], [NoInv], [NumInv], [Date], [Code], [Name], [Ccode], [Customer], [Ssend], [TypeE], [Gather], CASE WHEN [CodeInv] = 6 THEN [VAT] ELSE 0 END" & TSFilter & ") AS STable"
                GDR = GSQLCmd.ExecuteReader : GDR.Read()
                TQtyIn.Text = "مجموع الإدخال : " & Math.Round(GDR!SSQtyIn, Users_Digits)
                SumIn.Text = "قيمة الإدخال : " & Math.Round(GDR!STotalIn, Users_Digits)
                TQtyOut.Text = "مجموع الإخراج : " & Math.Round(GDR!SSQtyOut, Users_Digits)
                SumOut.Text = "قيمة الإخراج : " & Math.Round(GDR!STotalOut, Users_Digits)
                SumRet.Text = "قيمة الربح : " & Math.Round(GDR!SumRet, Users_Digits)
                ' Profit ratio is STotalOut / (STotalOut - SumRet) - 1, as a percentage: STotalOut
                ' 1200 and SumRet 200 give 1200 / 1000 - 1 = 0.2, shown as 20 %. The zero check
                ' skips the division when outgoing value equals profit and shows 0 instead.
                If GDR!STotalOut - GDR!SumRet <> 0 Then
                    NH.Text = "نسبة الربح : " & Math.Round(((GDR!STotalOut / (GDR!STotalOut - GDR!SumRet)) - 1) * 100, Users_Digits) & " %"
                Else
                    NH.Text = "نسبة الربح : 0"
                End If
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                ' Same two variants for Access, with IIf in place of CASE and no alias on the
                ' derived table.
                If Users_Check(33) = True Then AccessCmd.CommandText = "Select Sum([SQtyIn]) AS SSQtyIn, Sum([SQtyOut]) AS SSQtyOut, Sum([SG_SolRet]) AS SumRet, Sum(TotalIn) AS STotalIn, Sum(TotalOut) AS STotalOut From (Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([G_SolRet] * [SolM]) AS SG_SolRet, Sum(IIf ([QtyOut] = 0 And [NoInv] <> 'مناقلة', [GG_Total] * [SolM], 0)) AS TotalIn, Sum(IIf ([QtyIn] = 0 And [NoInv] <> 'مناقلة', [GG_Total] * [SolM], 0)) AS TotalOut, [Number], [Rmoney], [Stock], [NoInv], [NumInv], [Date], [Code], [Name], [Ccode], [Customer], [Ssend], [TypeE], [Gather], IIf([CodeInv] = 6, [VAT], 0) From Stock_F_G" & SWhere & " And [NoInv] <> 'تصحيح' Group By [Number], [Rmoney], [Stock], [NoInv], [NumInv], [Date], [Code], [Name], [Ccode], [Customer], [Ssend], [TypeE], [Gather], IIf([CodeInv] = 6, [VAT], 0)" & TSFilter & ")" Else AccessCmd.CommandText = "Select Sum([SQtyIn]) AS SSQtyIn, Sum([SQtyOut]) AS SSQtyOut, Sum([SG_SolRet]) AS SumRet, Sum(TotalIn) AS STotalIn, Sum(TotalOut) AS STotalOut From (Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([G_SolRet] / [SolM]) AS SG_SolRet, Sum(IIf ([QtyOut] = 0 And [NoInv] <> 'مناقلة', [GG_Total] / [SolM], 0)) AS TotalIn, Sum(IIf ([QtyIn] = 0 And [NoInv] <> 'مناقلة', [GG_Total] / [SolM], 0)) AS TotalOut, [Number], [Rmoney], [Stock], [NoInv], [NumInv], [Date], [Code], [Name], [Ccode], [Customer], [Ssend], [TypeE], [Gather], IIf([CodeInv] = 6, [VAT], 0) From Stock_F_G" & SWhere & " And [NoInv] <> 'تصحيح' Group By [Number], [Rmoney], [Stock], [NoInv], [NumInv], [Date], [Code], [Name], [Ccode], [Customer], [Ssend], [TypeE], [Gather], IIf([CodeInv] = 6, [VAT], 0)" & TSFilter & ")"
                AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                TQtyIn.Text = "مجموع الإدخال : " & Math.Round(AccessDR!SSQtyIn, Users_Digits)
                SumIn.Text = "قيمة الإدخال : " & Math.Round(AccessDR!STotalIn, Users_Digits)
                TQtyOut.Text = "مجموع الإخراج : " & Math.Round(AccessDR!SSQtyOut, Users_Digits)
                SumOut.Text = "قيمة الإخراج : " & Math.Round(AccessDR!STotalOut, Users_Digits)
                SumRet.Text = "قيمة الربح : " & Math.Round(AccessDR!SumRet, Users_Digits)
                If AccessDR!STotalOut - AccessDR!SumRet <> 0 Then
                    NH.Text = "نسبة الربح : " & Math.Round(((AccessDR!STotalOut / (AccessDR!STotalOut - AccessDR!SumRet)) - 1) * 100, Users_Digits) & " %"
                Else
                    NH.Text = "نسبة الربح : 0"
                End If
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                ' Same two variants for MySQL, written without brackets.
                If Users_Check(33) = True Then MySQLCmd.CommandText = "Select Sum(SQtyIn) AS SSQtyIn, Sum(SQtyOut) AS SSQtyOut, Sum(SG_SolRet) AS SumRet, Sum(TotalIn) AS STotalIn, Sum(TotalOut) AS STotalOut From (Select Sum(QtyIn) AS SQtyIn, Sum(QtyOut) AS SQtyOut, Sum(G_SolRet * SolM) AS SG_SolRet, Sum(CASE WHEN QtyOut = 0 And NoInv <> 'مناقلة' THEN GG_Total * SolM ELSE 0 END) AS TotalIn, Sum(CASE WHEN QtyIn = 0 And NoInv <> 'مناقلة' THEN GG_Total * SolM ELSE 0 END) AS TotalOut, Number, Rmoney, Stock, NoInv, NumInv, Date, Code, Name, Ccode, Customer, Ssend, TypeE, Gather, CASE WHEN CodeInv = 6 THEN VAT ELSE 0 END AS SVAT From Stock_F_G" & SWhere & " And NoInv <> 'تصحيح' Group By Number, Rmoney, Stock, NoInv, NumInv, Date, Code, Name, Ccode, Customer, Ssend, TypeE, Gather, CASE WHEN CodeInv = 6 THEN VAT ELSE 0 END" & TSFilter & ") AS STable" Else MySQLCmd.CommandText = "Select Sum(SQtyIn) AS SSQtyIn, Sum(SQtyOut) AS SSQtyOut, Sum(SG_SolRet) AS SumRet, Sum(TotalIn) AS STotalIn, Sum(TotalOut) AS STotalOut From (Select Sum(QtyIn) AS SQtyIn, Sum(QtyOut) AS SQtyOut, Sum(G_SolRet / SolM) AS SG_SolRet, Sum(CASE WHEN QtyOut = 0 And NoInv <> 'مناقلة' THEN GG_Total / SolM ELSE 0 END) AS TotalIn, Sum(CASE WHEN QtyIn = 0 And NoInv <> 'مناقلة' THEN GG_Total / SolM ELSE 0 END) AS TotalOut, Number, Rmoney, Stock, NoInv, NumInv, Date, Code, Name, Ccode, Customer, Ssend, TypeE, Gather, CASE WHEN CodeInv = 6 THEN VAT ELSE 0 END AS SVAT From Stock_F_G" & SWhere & " And NoInv <> 'تصحيح' Group By Number, Rmoney, Stock, NoInv, NumInv, Date, Code, Name, Ccode, Customer, Ssend, TypeE, Gather, CASE WHEN CodeInv = 6 THEN VAT ELSE 0 END" & TSFilter & ") AS STable"
                MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
                TQtyIn.Text = "مجموع الإدخال : " & Math.Round(MyDR!SSQtyIn, Users_Digits)
                SumIn.Text = "قيمة الإدخال : " & Math.Round(MyDR!STotalIn, Users_Digits)
                TQtyOut.Text = "مجموع الإخراج : " & Math.Round(MyDR!SSQtyOut, Users_Digits)
                SumOut.Text = "قيمة الإخراج : " & Math.Round(MyDR!STotalOut, Users_Digits)
                SumRet.Text = "قيمة الربح : " & Math.Round(MyDR!SumRet, Users_Digits)
                If MyDR!STotalOut - MyDR!SumRet <> 0 Then
                    NH.Text = "نسبة الربح : " & Math.Round(((MyDR!STotalOut / (MyDR!STotalOut - MyDR!SumRet)) - 1) * 100, Users_Digits) & " %"
                Else
                    NH.Text = "نسبة الربح : 0"
                End If
                MyDR.Close()
            End If
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Sets the grid-wide row colours, aquamarine for rows and white for alternating rows, each
    ''' time a cell is formatted.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Aquamarine
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Fills both type lists from Users_CheckL flags 61, 51, 71, 101, 81 and 91, with flag 51
    ''' covering two groups. List1 receives only the types whose flag is True, all checked. List2
    ''' receives every type, checked exactly when its flag is True.
    ''' </summary>
    Private Sub Add_List1()
        On Error Resume Next

        List1.Items.Clear()
        List2.Items.Clear()
        If Users_CheckL(61) = True Then
            List1.Items.Add("مبيعات", True)
            List1.Items.Add("مر.مبيعات", True)
            List1.Items.Add("مبيعات نقدية", True)
            List1.Items.Add("مر.مبيعات نقدية", True)

            List2.Items.Add("مبيعات", True)
            List2.Items.Add("مر.مبيعات", True)
            List2.Items.Add("مبيعات نقدية", True)
            List2.Items.Add("مر.مبيعات نقدية", True)

        Else
            List2.Items.Add("مبيعات", False)
            List2.Items.Add("مر.مبيعات", False)
            List2.Items.Add("مبيعات نقدية", False)
            List2.Items.Add("مر.مبيعات نقدية", False)
        End If

        If Users_CheckL(51) = True Then
            List1.Items.Add("مشتريات", True)
            List1.Items.Add("مر.مشتريات", True)

            List2.Items.Add("مشتريات", True)
            List2.Items.Add("مر.مشتريات", True)

        Else
            List2.Items.Add("مشتريات", False)
            List2.Items.Add("مر.مشتريات", False)
        End If

        If Users_CheckL(71) = True Then
            List1.Items.Add("إخراج", True)
            List1.Items.Add("مر.إخراج", True)

            List1.Items.Add("إدخال", True)
            List1.Items.Add("إخراج أمانات", True)
            List1.Items.Add("إدخال أمانات", True)

            List2.Items.Add("إخراج", True)
            List2.Items.Add("مر.إخراج", True)

            List2.Items.Add("إدخال", True)
            List2.Items.Add("إخراج أمانات", True)
            List2.Items.Add("إدخال أمانات", True)
        Else
            List2.Items.Add("إخراج", False)
            List2.Items.Add("مر.إخراج", False)

            List2.Items.Add("إدخال", False)
            List2.Items.Add("إخراج أمانات", False)
            List2.Items.Add("إدخال أمانات", False)
        End If

        If Users_CheckL(101) = True Then
            List1.Items.Add("نقاط البيع", True)
            List2.Items.Add("نقاط البيع", True)
        Else
            List2.Items.Add("نقاط البيع", False)
        End If

        If Users_CheckL(51) = True Then
            List1.Items.Add("أول المدة", True)
            List2.Items.Add("أول المدة", True)
        Else
            List2.Items.Add("أول المدة", False)
        End If

        If Users_CheckL(81) = True Then
            List1.Items.Add("تجميع", True)
            List1.Items.Add("تفكيك", True)
            List1.Items.Add("تصحيح", True)
            List2.Items.Add("تجميع", True)
            List2.Items.Add("تفكيك", True)
            List2.Items.Add("تصحيح", True)
        Else
            List2.Items.Add("تجميع", False)
            List2.Items.Add("تفكيك", False)
            List2.Items.Add("تصحيح", False)
        End If

        If Users_CheckL(91) = True Then
            List1.Items.Add("مناقلة", True)
            List2.Items.Add("مناقلة", True)
        Else
            List2.Items.Add("مناقلة", False)
        End If

        ' Selecting index 0 raises SelectedValueChanged; Load calls this while Is_SP is False, so
        ' no query runs. If List1 is empty because every flag is False, the assignment raises an
        ' error that On Error Resume Next skips.
        CType(List1, ListBox).SelectedIndex = 0
        CType(List2, ListBox).SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' F5 reruns the query with the current filters; Escape closes the form.
    ''' </summary>
    Private Sub FrmBAA43_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
        If e.KeyCode = Keys.F5 Then Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Is_SP is False while the filter controls are filled, so the change events they raise skip
    ''' Flex_Ref; it is set True just before the single initial Flex_Ref. Auto_Size must run before
    ''' that call because it builds the column lists.
    ''' </summary>
    Private Sub FrmBAA43_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Is_SP = False
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Add_List1()
        Call Read_SMoney(SMoney)
        ' The blank item lets SMoney be cleared, which turns its Like filter into '%%'.
        SMoney.Items.Add("")
        Call Read_Text(Mensure, "Stock_B", "Mensure")
        Call Read_Group(SGroup)
        Call Read_Stock(SStock)

        TSFilter = ""
        Call Auto_Size()
        Is_SP = True
        Call Flex_Ref()
    End Sub

    Private Sub FrmBAA43_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Opens the filter dialog with T_NumRec set to 28. When it returns PassGo True, the first five
    ''' characters of SFilter are replaced with " HAVING ", so a value such as " And [X] &gt; 0",
    ''' whose " And " is five characters, becomes " HAVING [X] &gt; 0". An empty SFilter clears
    ''' TSFilter.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 28
        FrmFilterA.ShowDialog(Me)
        If PassGo Then
            If SFilter <> "" Then SFilter = " HAVING " & Mid(SFilter, 6, Len(SFilter))
            TSFilter = SFilter
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Passes the report title and a footer built from the six totals labels through the shared
    ''' Header and Footer values, then prints DG.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Dim S As String
        S = "الحركة اليومية للمستودعات - خلال الفترة من " & FDate.Value & " ولغاية " & TDate.Value
        Header = S
        Footer = TQtyIn.Text & "    " & SumIn.Text & "    " & TQtyOut.Text & "    " & SumOut.Text & "    " & SumRet.Text & "    " & NH.Text
        Call ClassPrinterA.Print_DataGridView(DG)
    End Sub
    ''' <summary>
    ''' Refills the date range through Get_Dates and refreshes.
    ''' </summary>
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' After the column dialog returns PassGo True, Get_Fields rebuilds the column lists before
    ''' Flex_Ref, so the new layout is applied.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 28
        FrmFixedA.ShowDialog(Me)
        If PassGo Then
            Call Get_Fields()
            Call Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelA.DG = DG
        ExpExcelA.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Sets tGroup from column 7 of the current row before opening FrmBAA46. Users_Check(10) True
    ''' opens it modeless, otherwise modal, the same rule Open_Form uses.
    ''' </summary>
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next

        If DG.RowCount > 0 Then
            Dim FrmInvDetail As New FrmBAA46

            DG.Focus()
            tGroup = DG.Item(7, DG.CurrentRow.Index).Value
            If Users_Check(10) = True Then FrmInvDetail.Show(Me) Else FrmInvDetail.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' Refreshes when List1's selection changes, reading whatever check states the list holds at
    ''' that moment; ignored during Load.
    ''' </summary>
    Private Sub List1_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles List1.SelectedValueChanged
        If Is_SP = False Then Exit Sub
        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' One handler serves all four combo boxes.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Mensure.SelectedIndexChanged, SGroup.SelectedIndexChanged, SMoney.SelectedIndexChanged, SStock.SelectedIndexChanged
        If Is_SP = False Then Exit Sub
        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter in any of these filter boxes reruns the query; the code and customer boxes have their
    ''' own handlers below.
    ''' </summary>
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles FDate.KeyDown, TDate.KeyDown, NumInv.KeyDown, BName.KeyDown, Mensure.KeyDown, SGroup.KeyDown, SStock.KeyDown
        If e.KeyCode = Keys.Enter Then Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' F4, when Users_CheckL(1) is True, opens FrmALA1 seeded with the typed text in tName and
    ''' copies column 2 of the chosen row into SCode; either OK or Yes counts as a pick. The list is
    ''' not refreshed until Enter.
    ''' </summary>
    Private Sub SCode_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next

        If ((e.KeyCode = Keys.F4) And Users_CheckL(1) = True) Then
            Dim FrmGetName As New FrmALA1

            tName = SCode.Text
            tCode = ""
            Dim Result As Integer = FrmGetName.ShowDialog(Me)
            If Result = DialogResult.OK Or Result = DialogResult.Yes Then
                SCode.Text = FrmGetName.DG.Item(2, FrmGetName.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Same lookup pattern as SCode_KeyDown, through FrmALA5, filling CCode.
    ''' </summary>
    Private Sub CCode_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next

        If ((e.KeyCode = Keys.F4) And Users_CheckL(1) = True) Then
            Dim FrmGetName As New FrmALA5

            tName = CCode.Text
            tCode = ""
            Dim Result As Integer = FrmGetName.ShowDialog(Me)
            If Result = DialogResult.OK Or Result = DialogResult.Yes Then
                CCode.Text = FrmGetName.DG.Item(2, FrmGetName.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' F4, when Users_CheckL(11) is True, opens FrmBLA1 seeded with the current code in tCode and
    ''' the selected group in tGroup, then copies column 1 of the chosen row into F_Code; Enter
    ''' refreshes.
    ''' </summary>
    Private Sub F_Code_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles F_Code.KeyDown
        On Error Resume Next

        If ((e.KeyCode = Keys.F4) And Users_CheckL(11) = True) Then
            Dim FrmGetName As New FrmBLA1

            tCode = F_Code.Text
            tName = ""
            tGroup = SGroup.Text

            Dim Result As Integer = FrmGetName.ShowDialog(Me)
            If Result = DialogResult.OK Or Result = DialogResult.Yes Then
                F_Code.Text = FrmGetName.DG.Item(1, FrmGetName.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Same as F_Code_KeyDown, for the upper end of the code range.
    ''' </summary>
    Private Sub T_Code_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles T_Code.KeyDown
        On Error Resume Next

        If ((e.KeyCode = Keys.F4) And Users_CheckL(11) = True) Then
            Dim FrmGetName As New FrmBLA1

            tCode = T_Code.Text
            tName = ""
            tGroup = SGroup.Text

            Dim Result As Integer = FrmGetName.ShowDialog(Me)
            If Result = DialogResult.OK Or Result = DialogResult.Yes Then
                T_Code.Text = FrmGetName.DG.Item(1, FrmGetName.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' SuppressKeyPress stops the grid's own Enter handling, which would move to the next row, so
    ''' Open_Form reads the row the user was on.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Call Open_Form()
        End If
    End Sub

    ''' <summary>
    ''' A double-click opens the same document as Enter.
    ''' </summary>
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 Then Call Open_Form()
    End Sub
    ''' <summary>
    ''' Looks up the first Stock_F_G row whose Number equals hidden column 0 of the current grid
    ''' row. It takes that row's CodeInv into tNumInv and its Number into T_NumRec, then opens the
    ''' matching document form. Val turns an empty or non-numeric cell into 0. It reuses the command
    ''' object Flex_Ref last assigned for the engine.
    ''' </summary>
    Private Sub Open_Form()
        On Error Resume Next
        Dim Found As Boolean = False
        Err.Clear()


        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM [Stock_F_G] Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value)
            GDR = GSQLCmd.ExecuteReader : GDR.Read()

            If GDR.HasRows Then
                Found = True
                tNumInv = GDR.Item("CodeInv")
                T_NumRec = GDR.Item("Number")
            End If
            GDR.Close()

            ' Is_Save(3) is reset to False in every engine branch before any form opens.
            Is_Save(3) = False
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [Stock_F_G] Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value)
            AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()

            If AccessDR.HasRows Then
                Found = True
                tNumInv = AccessDR.Item("CodeInv")
                T_NumRec = AccessDR.Item("Number")
            End If
            AccessDR.Close()

            Is_Save(3) = False
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM Stock_F_G Where Number = " & Val(DG.Item(0, DG.CurrentRow.Index).Value)
            MyDR = MySQLCmd.ExecuteReader() : MyDR.Read()

            If MyDR.HasRows Then
                Found = True
                tNumInv = MyDR.Item("CodeInv")
                T_NumRec = MyDR.Item("Number")
            End If
            MyDR.Close()

            Is_Save(3) = False
        End If
        ' A query error is reported and stops here; a missing row stops silently on the next line.
        If Err.Number <> 0 Then
            MsgBox(Err.Description, MsgBoxStyle.Critical)
            Exit Sub
        End If
        If Not Found Then Exit Sub

        ' CodeInv chooses the form and the New_Edit slot. For example, CodeInv 1 opens FrmSNA1
        ' with New_Edit(9) from Users_CheckL(52), and CodeInv 5 opens FrmBNA3 with New_Edit(2)
        ' from the same flag. Values outside 0-2 and 4-10, such as 3, open nothing.
        ' Users_Check(10) True shows the form modeless, otherwise modal.
        Select Case tNumInv
            Case 0, 1, 2
                Dim FrmInvoiceStock As New FrmSNA1
                Is_Save(9) = False
                GSearch(3) = ""
                If tNumInv = 0 Then New_Edit(9) = Users_CheckL(62) Else If tNumInv = 1 Then New_Edit(9) = Users_CheckL(52) Else If tNumInv = 2 Then New_Edit(9) = Users_CheckL(72)
                If Users_Check(10) = True Then FrmInvoiceStock.Show(Me) Else FrmInvoiceStock.ShowDialog(Me)
            Case 4
                Dim FrmInvoiceStock As New FrmSNA5
                New_Edit(17) = Users_CheckL(112)
                If Users_Check(10) = True Then FrmInvoiceStock.Show(Me) Else FrmInvoiceStock.ShowDialog(Me)
            Case 5
                Dim FrmInvoiceSell As New FrmBNA3
                New_Edit(2) = Users_CheckL(52)
                If Users_Check(10) = True Then FrmInvoiceSell.Show(Me) Else FrmInvoiceSell.ShowDialog(Me)
            Case 6
                Dim FrmInvoicePurchase As New FrmSNA3
                New_Edit(15) = Users_CheckL(82)
                If Users_Check(10) = True Then FrmInvoicePurchase.Show(Me) Else FrmInvoicePurchase.ShowDialog(Me)
            Case 7
                Dim FrmExchange As New FrmSNA4
                New_Edit(16) = Users_CheckL(92)
                If Users_Check(10) = True Then FrmExchange.Show(Me) Else FrmExchange.ShowDialog(Me)
            Case 8, 9, 10
                Dim FrmBooking As New FrmSNA2
                New_Edit(18) = Users_CheckL(102)
                Is_Save(18) = False
                GSearch(5) = ""
                If Users_Check(10) = True Then FrmBooking.Show(Me) Else FrmBooking.ShowDialog(Me)
        End Select
    End Sub
    ''' <summary>
    ''' Raises the form's own MouseDown through MyBase.OnMouseDown, then, on a Shift+left-click,
    ''' replaces List1 with what Change_CheckedListBox returns for it.
    ''' </summary>
    Private Sub List1_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If (ModifierKeys And Keys.Shift) <> 0 Then
                List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub

End Class
