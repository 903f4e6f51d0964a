''' <summary>
''' Shows stock movement rows from Stock_F_G in the grid DG, grouped per record and filtered by date
''' range, document types, text boxes and combo boxes, with totals of quantities, values and a
''' profit ratio beneath it. Load fills the filter controls and the column lists (Get_Fields), then
''' Flex_Ref builds the WHERE text through Reading_Record into SWhere, runs a grouped SELECT for SQL
''' Server, Access or MySQL as DatabaseType selects, binds the result, and runs a second aggregate
''' query for the totals. Filter changes, Enter keys, F5 and the toolbar buttons all call Flex_Ref
''' again. Is_SP keeps change events from refreshing while Load fills the controls. Opening a row
''' reads its CodeInv and chooses a document form by that code.
''' </summary>
Public Class FrmBAE42
    ''' <summary>
    ''' Holds GroupBox1's old width and then how much it changed, so the resize handler can move or
    ''' stretch the other controls by the same amount.
    ''' </summary>
    Dim Xi As Integer
    ''' <summary>
    ''' Table bound to DG; Flex_Ref clears its rows and its columns before each load, so the grid's
    ''' columns always follow the latest SELECT.
    ''' </summary>
    Dim DT As New DataTable
    Dim Ok As Boolean = False
    ''' <summary>
    ''' While False, the selection-change handlers return at once and Reading_Record adds " And
    ''' [Number] = 0" to the filter; Load sets it True just before its single Flex_Ref.
    ''' </summary>
    Dim Is_SP As Boolean = False 'Debug Option
    Dim Width_List, Field_List, Caption1_List, Caption2_List As New ListBox
    ''' <summary>
    ''' HAVING text from the filter form, placed after GROUP BY in both the grid query and the
    ''' totals subquery; empty means no HAVING.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' WHERE text built by Reading_Record; it must start with " Where" because the totals queries
    ''' append " And ..." directly to it.
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' Spliced unchanged between [Number] and [TypeE] in the grid SELECT, so it must be a
    ''' comma-separated column list in the same order as the main fields that Get_Fields describes.
    ''' </summary>
    Dim STable As String
    ''' <summary>
    ''' Escapes text for a quoted SQL literal by doubling each single quote; for MySQL it first
    ''' doubles backslashes as well, e.g. O'Ne\x becomes O''Ne\\x there and O''Ne\x elsewhere.
    ''' </summary>
    Private Function Sql_Text(ByVal S As String) As String
        If DatabaseType = DatabaseTypes.MySql Then S = Replace(S, "\", "\\")
        Return Replace(S, "'", "''")
    End Function

    ''' <summary>
    ''' Builds the complete WHERE clause into SS (ByRef; Flex_Ref passes SWhere) from the date
    ''' pickers, the two check lists, the text boxes, the combo boxes and the permission checks.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        ' With Resume Next a failing step is skipped and the clause keeps whatever was appended so
        ' far.
        On Error Resume Next
        '1. Period
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' The range is inclusive at both ends; SQL Server and MySQL take the dates as quoted
            ' strings, Access needs # delimiters, all formatted with R_Date.
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & _
                "' And '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            SS = " Where [Date] Between #" & Format(FDate.Value, R_Date) & _
                "# And #" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & _
                "' And '" & Format(TDate.Value, R_Date) & "'"
        End If
        'List 1
        Dim I, J As Integer
        ' Each unchecked item excludes the rows whose NoInvE equals its text; checked items add
        ' nothing, e.g. unchecking "Purchases" adds " And [NoInvE] <> 'Purchases'".
        For I = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(I) = False Then
                SS = SS & " And [NoInvE] <> '" & List1.Items(I) & "'"
            End If
        Next I
        'List 2
        For J = 0 To List2.Items.Count - 1
            ' List2 gets the same treatment, so a type is shown only if it is checked in every
            ' list that holds it.
            If List2.GetItemChecked(J) = False Then
                SS = SS & " And [NoInvE] <> '" & List2.Items(J) & "'"
            End If
        Next J
        ' An empty text box gives Like '%%', which matches any non-null value; SCode is tried
        ' against Code or Name and CCode against CCode or Customer. Rows with CodeInv 4 and rows
        ' with one fixed NoInv value are always excluded.
        SS = SS & " And ([Code] Like '%" & Sql_Text(SCode.Text) & "%' OR [Name] Like '%" & Sql_Text(SCode.Text) & "%')" & _
            " And ([CCode] Like '%" & Sql_Text(CCode.Text) & "%' OR [Customer] Like '%" & Sql_Text(CCode.Text) & "%')" & _
            " And [Money] Like '%" & Sql_Text(SMoney.Text) & "%'" & _
            " And [NumInv] Like '%" & Sql_Text(NumInv.Text) & "%' And [CodeInv] <> 4" & _
            " And [G_Name] Like '%" & Sql_Text(BName.Text) & "%' And [NoInv] <> 'نموذج صنع'"
        ' G_Code bounds: From only, To only, or both, as text comparisons; with both boxes blank
        ' no bound is added.
        If Trim(F_Code.Text) <> "" And Trim(T_Code.Text) = "" Then
            SS = SS & " And G_Code >= '" & Sql_Text(F_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) = "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) <> "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code >= '" & Sql_Text(F_Code.Text) & "' And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
        End If
        ' When Users_Check(34) is False only rows with SP false remain; SQL Server gets the quoted
        ' literal 'False', Access and MySQL the boolean False.
        If Users_Check(34) = False And DatabaseType = DatabaseTypes.SQLServer Then
            SS = SS & " And [SP] = 'False'"
        ElseIf Users_Check(34) = False And DatabaseType <> DatabaseTypes.SQLServer Then
            SS = SS & " And [SP] = False"
        End If
        'S Group
        If SGroup.Text <> "" Then SS = SS & " And [SGroup] = '" & Sql_Text(SGroup.Text) & "'"
        'Mensure
        If Mensure.Text <> "" Then SS = SS & " And [Mensure] = '" & Sql_Text(Mensure.Text) & "'"
        'Stock
        If SStock.Text <> "" Then SS = SS & " And [Stock] = '" & Sql_Text(SStock.Text) & "'"
        'Debug-Open Table
        If Is_SP = False Then SS = SS & " And [Number] = 0"
        ' Replace_MySql is applied to the finished text, so it must stay after every clause has
        ' been appended.
        If DatabaseType = DatabaseTypes.MySql Then SS = Replace_MySql(SS)
    End Sub

    ''' <summary>
    ''' Rebuilds the column description lists that Flex_Size_Caption later applies to DG by index;
    ''' their order must match the SELECT: Number, the main fields, then TypeE, Gather and SVAT.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        ' Clearing first lets P08 call this again without doubling entries.
        Field_List.Items.Clear() : Width_List.Items.Clear()
        Caption1_List.Items.Clear() : Caption2_List.Items.Clear()

        '1-Add Primary Key Field
        Field_List.Items.Add("Number")
        ' Number is given width "0" and empty captions; Open_Form reads column 0 as the record
        ' number, so it must stay first.
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("") : Caption2_List.Items.Add("")

        '2-Main Fields
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 127)
        Dim I As Integer
        For I = 0 To Field_List.Items.Count - 1
            ' Without the Can_Sell_Price_Less_BuyPrice permission the SG_SolRet column gets width
            ' 0, in line with S_Enabled hiding the profit labels.
            If Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = False And Field_List.Items(I) = "SG_SolRet" Then
                Width_List.Items.Item(I) = 0
            End If
        Next I

        '3-Fields Group
        Field_List.Items.Add("TypeE")
        ' TypeE, Gather and SVAT follow with width "0" and empty captions, matching the three
        ' trailing columns of the grid SELECT.
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("") : Caption2_List.Items.Add("")

        '4-Gather
        Field_List.Items.Add("Gather")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("") : Caption2_List.Items.Add("")

        '5-SVAT
        Field_List.Items.Add("SVAT")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
    End Sub

    ''' <summary>
    ''' Refreshes the column lists, then places the form at 20,20 and sizes it to the main window
    ''' less 40 pixels; changing the size also runs the SizeChanged handler.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        ' Called from Load, so the column lists exist before the first Flex_Ref.
        Get_Fields()

        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
    End Sub

    ''' <summary>
    ''' Keeps the layout anchored to the right edge: controls right of the filter area move by the
    ''' change in GroupBox1's width and the stretchable ones grow by it.
    ''' </summary>
    Private Sub FrmBAE42_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        ' The old width must be read before GroupBox1 is resized; e.g. old 800 and form 1000 give
        ' a new width of 960 and Xi = 160.
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi

        ' With Xi = 160, DG widens by 160 and List1, List2 and the code, name and measure controls
        ' move 160 pixels right.
        DG.Width = DG.Width + Xi
        List1.Left = List1.Left + Xi : List2.Left = List2.Left + Xi
        Label10.Left = Label10.Left + Xi
        F_Code.Left = F_Code.Left + Xi
        Label13.Left = Label13.Left + Xi
        T_Code.Left = T_Code.Left + Xi
        Label5.Left = Label5.Left + Xi
        BName.Left = BName.Left + Xi
        Label7.Left = Label7.Left + Xi
        Mensure.Left = Mensure.Left + Xi
        SCode.Width = SCode.Width + Xi : CCode.Width = CCode.Width + Xi
        SGroup.Width = SGroup.Width + Xi : SStock.Width = SStock.Width + Xi
        SubTotal.Width = SubTotal.Width + Xi


        ' The grid takes the height left after the toolbar, the filter box, the totals strip and a
        ' fixed 62-pixel margin.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62


        ' The six total labels split SubTotal's width equally; the Double quotient is rounded on
        ' assignment, e.g. 900 / 6 gives 150.
        TQtyIn.Width = SubTotal.Width / 6
        TQtyOut.Width = SubTotal.Width / 6
        SumIn.Width = SubTotal.Width / 6
        SumOut.Width = SubTotal.Width / 6
        SumRet.Width = SubTotal.Width / 6
        NH.Width = SubTotal.Width / 6
    End Sub

    ''' <summary>
    ''' Print, export and buttons P10 and P11 follow Users_CheckL(162) or (161) only when the grid
    ''' has rows, and are all disabled when it is empty.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P06.Enabled = Users_CheckL(162)
            P09.Enabled = Users_CheckL(162) 'Export To Excel
            P10.Enabled = Users_CheckL(162)
            P11.Enabled = Users_CheckL(161)
        Else
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P11.Enabled = False
        End If
        ' Assigned after the If, so P08 and the profit labels depend only on the permission, even
        ' when the grid is empty.
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) 'Edit Field Columns
        NH.Visible = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        SumRet.Visible = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub

    ''' <summary>
    ''' Main refresh: rebuild SWhere, reload the grid from a grouped query, apply captions and
    ''' widths, then fill the six total labels from a second query.
    ''' </summary>
    Private Sub Flex_Ref()
        ' Any error jumps to Flex_Err, which restores the cursor, closes the open reader and shows
        ' the message.
        On Error GoTo Flex_Err
        Me.Cursor = Cursors.WaitCursor
        '1. SWhere
        Call Reading_Record(SWhere)
        ' The grid is unbound before DT is emptied, and DT's columns are dropped so Load creates
        ' them from the new query, which can change after P08.
        DG.DataBindings.Clear() : DG.DataMember = ""
        DG.ClearSelection() : DG.DataSource = Nothing
        DT.Clear()
        DT.Columns.Clear()

        '2. Reading
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' SQL Server: SVAT is VAT only for CodeInv 6, else 0, and the same CASE is repeated in
            ' GROUP BY because every non-aggregated select expression must be grouped; TSFilter
            ' lands between GROUP BY and ORDER BY, where HAVING belongs.
            GSQLCmd = New SqlClient.SqlCommand("SELECT [Number], " & STable & ", [TypeE], [Gather]" & _
                ", CASE WHEN [CodeInv] = 6 THEN [VAT] ELSE 0 END AS SVAT" & _
                " FROM Stock_F_G" & SWhere & " Group By [Number], [Rmoney], [Stock], [SGroup]" & _
                ", [NoInvE], [NumInv], [Date], [Code], [Name], [Ccode], [Customer]" & _
                ", [SsendE], [TypeE], [Gather]" & _
                ", CASE WHEN [CodeInv] = 6 THEN [VAT] ELSE 0 END" & _
                TSFilter & " Order By [Date], [Number]", GSQLConnection)
            ' S_Enabled runs after binding so DG.RowCount reflects the new rows.
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR) : DG.DataSource = DT : GDR.Close()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            ' Access builds the same query with IIf in place of CASE.
            AccessCmd = New OleDb.OleDbCommand("SELECT [Number], " & STable & ", [TypeE], [Gather]" & _
                ", IIf([CodeInv] = 6, [VAT], 0) AS SVAT" & _
                " FROM Stock_F_G" & SWhere & " Group By [Number], [Rmoney], [Stock], [SGroup]" & _
                ", [NoInvE], [NumInv], [Date], [Code], [Name], [Ccode], [Customer]" & _
                ", [SsendE], [TypeE], [Gather]" & _
                ", IIf([CodeInv] = 6, [VAT], 0)" & _
                TSFilter & " Order By [Date], [Number]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR) : DG.DataSource = DT : AccessDR.Close()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            ' MySQL builds the same query with unbracketed names.
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT Number, " & STable & ", TypeE, Gather" & _
                ", CASE WHEN CodeInv = 6 THEN VAT ELSE 0 END AS SVAT" & _
                " FROM Stock_F_G" & SWhere & " Group By Number, Rmoney, Stock, SGroup" & _
                ", NoInvE, NumInv, Date, Code, Name, Ccode, Customer" & _
                ", SsendE, TypeE, Gather" & _
                ", CASE WHEN CodeInv = 6 THEN VAT ELSE 0 END" & _
                TSFilter & " Order By Date, Number", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR) : DG.DataSource = DT : MyDR.Close()
            S_Enabled()
        End If

        '3-Get Captions And Grid Size
        On Error Resume Next
        ' Captions and widths come from the parallel lists; Resume Next keeps a layout failure
        ' from stopping the totals.
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)
        On Error GoTo Flex_Err


        '4. SubTotal
        TQtyIn.Text = "Total In : 0"
        SumIn.Text = "Input Value : 0"
        TQtyOut.Text = "Total Out : 0"
        SumOut.Text = "Output Value : 0"
        SumRet.Text = "Profit Value : 0"
        NH.Text = "Profit Ratio : 0"
        If DG.RowCount > 0 Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' Users_Check(33) decides whether G_SolRet and GG_Total are multiplied or divided
                ' by SolM; otherwise the queries match. The subquery groups per record like the
                ' grid, also drops one more fixed NoInv value, and applies TSFilter, and the outer
                ' query sums the groups. TotalIn counts rows with QtyOut = 0 and TotalOut rows
                ' with QtyIn = 0, both leaving out a fixed NoInv value; e.g. QtyIn 5, QtyOut 0,
                ' GG_Total 100, SolM 2 adds 200 to TotalIn when multiplying and 50 when dividing.
                If Users_Check(33) Then
                    GSQLCmd.CommandText = "Select Sum([SQtyIn]) AS SSQtyIn, Sum([SQtyOut]) AS SSQtyOut" & _
                        ", Sum([SG_SolRet]) AS SumRet, Sum(TotalIn) AS STotalIn, Sum(TotalOut) AS STotalOut" & _
                        " From (Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([G_SolRet] * [SolM]) AS SG_SolRet" & _
                        ", Sum(CASE WHEN [QtyOut] = 0 And [NoInv] <> 'مناقلة' THEN [GG_Total] * [SolM] ELSE 0 END) AS TotalIn" & _
                        ", Sum(CASE WHEN [QtyIn] = 0 And [NoInv] <> 'مناقلة' THEN [GG_Total] * [SolM] ELSE 0 END) AS TotalOut" & _
                        ", [Number], [Rmoney], [Stock], SGroup , [NoInv], [NumInv], [Date], [Code], [Name]" & _
                        ", [Ccode], [Customer], [Ssend], [TypeE], [Gather]" & _
                        ", CASE WHEN [CodeInv] = 6 THEN [VAT] ELSE 0 END AS SVAT" & _
                        " From Stock_F_G" & SWhere & " And [NoInv] <> 'تصحيح' Group By [Number], [Rmoney], [Stock], SGroup" & _
                        ", [NoInv], [NumInv], [Date], [Code], [Name]" & _
                        ", [Ccode], [Customer], [Ssend], [TypeE], [Gather]" & _
                        ", CASE WHEN [CodeInv] = 6 THEN [VAT] ELSE 0 END" & _
                        TSFilter & ") AS STable"
                Else
                    GSQLCmd.CommandText = "Select Sum([SQtyIn]) AS SSQtyIn, Sum([SQtyOut]) AS SSQtyOut" & _
                        ", Sum([SG_SolRet]) AS SumRet, Sum(TotalIn) AS STotalIn, Sum(TotalOut) AS STotalOut" & _
                        " From (Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([G_SolRet] / [SolM]) AS SG_SolRet" & _
                        ", Sum(CASE WHEN [QtyOut] = 0 And [NoInv] <> 'مناقلة' THEN [GG_Total] / [SolM] ELSE 0 END) AS TotalIn" & _
                        ", Sum(CASE WHEN [QtyIn] = 0 And [NoInv] <> 'مناقلة' THEN [GG_Total] / [SolM] ELSE 0 END) AS TotalOut" & _
                        ", [Number], [Rmoney], [Stock], SGroup , [NoInv], [NumInv], [Date], [Code], [Name]" & _
                        ", [Ccode], [Customer], [Ssend], [TypeE], [Gather]" & _
                        ", CASE WHEN [CodeInv] = 6 THEN [VAT] ELSE 0 END AS SVAT" & _
                        " From Stock_F_G" & SWhere & " And [NoInv] <> 'تصحيح' Group By [Number], [Rmoney], [Stock], SGroup" & _
                        ", [NoInv], [NumInv], [Date], [Code], [Name]" & _
                        ", [Ccode], [Customer], [Ssend], [TypeE], [Gather]" & _
                        ", CASE WHEN [CodeInv] = 6 THEN [VAT] ELSE 0 END" & _
                        TSFilter & ") AS STable"
                End If
                ' The aggregate returns one row; a NULL STotalOut means nothing matched, and the
                ' zero texts remain.
                GDR = GSQLCmd.ExecuteReader : GDR.Read()
                If Not IsDBNull(GDR("STotalOut")) Then
                TQtyIn.Text = _
                    "Total In : " & Math.Round(GDR("SSQtyIn"), Users_Digits)
                SumIn.Text = _
                    "Input Value : " & Math.Round(GDR("STotalIn"), Users_Digits)
                TQtyOut.Text = _
                    "Total Out : " & Math.Round(GDR("SSQtyOut"), Users_Digits)
                SumOut.Text = _
                    "Output Value : " & Math.Round(GDR("STotalOut"), Users_Digits)
                SumRet.Text = _
                    "Profit Value : " & Math.Round(GDR("SumRet"), Users_Digits)
                ' Profit ratio is STotalOut / (STotalOut − SumRet) − 1, as a percentage: output
                ' 1200 with profit 200 gives 1200 / 1000 − 1 = 0.2, shown as 20 %; a zero
                ' denominator shows 0.
                If GDR("STotalOut") - GDR("SumRet") <> 0 Then
                    NH.Text = _
                        "Profit Ratio : " & _
                        Math.Round((GDR("STotalOut") / (GDR("STotalOut") - GDR("SumRet")) - 1) * 100, Users_Digits) & " %"
                Else
                    NH.Text = "Profit Ratio : 0"
                End If
                End If
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                If Users_Check(33) Then
                    ' Access version of the same totals, using IIf and a subquery without an
                    ' alias.
                    AccessCmd.CommandText = "Select Sum([SQtyIn]) AS SSQtyIn, Sum([SQtyOut]) AS SSQtyOut" & _
                        ", Sum([SG_SolRet]) AS SumRet, Sum(TotalIn) AS STotalIn, Sum(TotalOut) AS STotalOut" & _
                        " From (Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([G_SolRet] * [SolM]) AS SG_SolRet" & _
                        ", Sum(IIf ([QtyOut] = 0 And [NoInv] <> 'مناقلة', [GG_Total] * [SolM], 0)) AS TotalIn" & _
                        ", Sum(IIf ([QtyIn] = 0 And [NoInv] <> 'مناقلة', [GG_Total] * [SolM], 0)) AS TotalOut" & _
                        ", [Number], [Rmoney], [Stock], SGroup , [NoInv], [NumInv], [Date], [Code], [Name]" & _
                        ", [Ccode], [Customer], [Ssend], [TypeE], [Gather]" & _
                        ", IIf([CodeInv] = 6, [VAT], 0) From Stock_F_G" & SWhere & " And [NoInv] <> 'تصحيح' Group By [Number], [Rmoney], [Stock], SGroup" & _
                        ", [NoInv], [NumInv], [Date], [Code], [Name]" & _
                        ", [Ccode], [Customer], [Ssend], [TypeE], [Gather]" & _
                        ", IIf([CodeInv] = 6, [VAT], 0)" & _
                        TSFilter & ")"
                Else
                    AccessCmd.CommandText = "Select Sum([SQtyIn]) AS SSQtyIn, Sum([SQtyOut]) AS SSQtyOut" & _
                        ", Sum([SG_SolRet]) AS SumRet, Sum(TotalIn) AS STotalIn, Sum(TotalOut) AS STotalOut" & _
                        " From (Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([G_SolRet] / [SolM]) AS SG_SolRet" & _
                        ", Sum(IIf ([QtyOut] = 0 And [NoInv] <> 'مناقلة', [GG_Total] / [SolM], 0)) AS TotalIn" & _
                        ", Sum(IIf ([QtyIn] = 0 And [NoInv] <> 'مناقلة', [GG_Total] / [SolM], 0)) AS TotalOut" & _
                        ", [Number], [Rmoney], [Stock], SGroup , [NoInv], [NumInv], [Date], [Code], [Name]" & _
                        ", [Ccode], [Customer], [Ssend], [TypeE], [Gather]" & _
                        ", IIf([CodeInv] = 6, [VAT], 0) From Stock_F_G" & SWhere & " And [NoInv] <> 'تصحيح' Group By [Number], [Rmoney], [Stock], SGroup" & _
                        ", [NoInv], [NumInv], [Date], [Code], [Name]" & _
                        ", [Ccode], [Customer], [Ssend], [TypeE], [Gather]" & _
                        ", IIf([CodeInv] = 6, [VAT], 0)" & _
                        TSFilter & ")"
                End If
                ' Same reading as in the SQL Server branch: a NULL STotalOut leaves the zero
                ' texts.
                AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                If Not IsDBNull(AccessDR("STotalOut")) Then
                TQtyIn.Text = _
                    "Total In : " & Math.Round(AccessDR("SSQtyIn"), Users_Digits)
                SumIn.Text = _
                    "Input Value : " & Math.Round(AccessDR("STotalIn"), Users_Digits)
                TQtyOut.Text = _
                    "Total Out : " & Math.Round(AccessDR("SSQtyOut"), Users_Digits)
                SumOut.Text = _
                    "Output Value : " & Math.Round(AccessDR("STotalOut"), Users_Digits)
                SumRet.Text = _
                    "Profit Value : " & Math.Round(AccessDR("SumRet"), Users_Digits)
                ' Same ratio as in the SQL Server branch, guarded against a zero denominator.
                If AccessDR("STotalOut") - AccessDR("SumRet") <> 0 Then
                    NH.Text = _
                        "Profit Ratio : " & _
                        Math.Round((AccessDR("STotalOut") / (AccessDR("STotalOut") - AccessDR("SumRet")) - 1) * 100, Users_Digits) & " %"
                Else
                    NH.Text = "Profit Ratio : 0"
                End If
                End If
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                If Users_Check(33) Then
                    ' MySQL version; like SQL Server it names the derived table (AS STable), which
                    ' both engines require.
                    MySQLCmd.CommandText = "Select Sum(SQtyIn) AS SSQtyIn, Sum(SQtyOut) AS SSQtyOut" & _
                        ", Sum(SG_SolRet) AS SumRet, Sum(TotalIn) AS STotalIn, Sum(TotalOut) AS STotalOut" & _
                        " From (Select Sum(QtyIn) AS SQtyIn, Sum(QtyOut) AS SQtyOut, Sum(G_SolRet * SolM) AS SG_SolRet" & _
                        ", Sum(CASE WHEN QtyOut = 0 And NoInv <> 'مناقلة' THEN GG_Total * SolM ELSE 0 END) AS TotalIn" & _
                        ", Sum(CASE WHEN QtyIn = 0 And NoInv <> 'مناقلة' THEN GG_Total * SolM ELSE 0 END) AS TotalOut" & _
                        ", Number, Rmoney, Stock, SGroup, NoInv, NumInv, Date, Code, Name, Ccode, Customer" & _
                        ", Ssend, TypeE, Gather" & _
                        ", CASE WHEN CodeInv = 6 THEN VAT ELSE 0 END AS SVAT" & _
                        " From Stock_F_G" & SWhere & " And NoInv <> 'تصحيح' Group By Number, Rmoney, Stock, SGroup" & _
                        ", NoInv, NumInv, Date, Code, Name, Ccode, Customer" & _
                        ", Ssend, TypeE, Gather" & _
                        ", CASE WHEN CodeInv = 6 THEN VAT ELSE 0 END" & _
                        TSFilter & ") AS STable"
                Else
                    MySQLCmd.CommandText = "Select Sum(SQtyIn) AS SSQtyIn, Sum(SQtyOut) AS SSQtyOut" & _
                        ", Sum(SG_SolRet) AS SumRet, Sum(TotalIn) AS STotalIn, Sum(TotalOut) AS STotalOut" & _
                        " From (Select Sum(QtyIn) AS SQtyIn, Sum(QtyOut) AS SQtyOut, Sum(G_SolRet / SolM) AS SG_SolRet" & _
                        ", Sum(CASE WHEN QtyOut = 0 And NoInv <> 'مناقلة' THEN GG_Total / SolM ELSE 0 END) AS TotalIn" & _
                        ", Sum(CASE WHEN QtyIn = 0 And NoInv <> 'مناقلة' THEN GG_Total / SolM ELSE 0 END) AS TotalOut" & _
                        ", Number, Rmoney, Stock, SGroup, NoInv, NumInv, Date, Code, Name, Ccode, Customer" & _
                        ", Ssend, TypeE, Gather" & _
                        ", CASE WHEN CodeInv = 6 THEN VAT ELSE 0 END AS SVAT" & _
                        " From Stock_F_G" & SWhere & " And NoInv <> 'تصحيح' Group By Number, Rmoney, Stock, SGroup" & _
                        ", NoInv, NumInv, Date, Code, Name, Ccode, Customer" & _
                        ", Ssend, TypeE, Gather" & _
                        ", CASE WHEN CodeInv = 6 THEN VAT ELSE 0 END" & _
                        TSFilter & ") AS STable"
                End If
                ' Same reading and NULL check as in the other branches.
                MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
                If Not IsDBNull(MyDR("STotalOut")) Then
                TQtyIn.Text = _
                    "Total In : " & Math.Round(MyDR("SSQtyIn"), Users_Digits)
                SumIn.Text = _
                    "Input Value : " & Math.Round(MyDR("STotalIn"), Users_Digits)
                TQtyOut.Text = _
                    "Total Out : " & Math.Round(MyDR("SSQtyOut"), Users_Digits)
                SumOut.Text = _
                    "Output Value : " & Math.Round(MyDR("STotalOut"), Users_Digits)
                SumRet.Text = _
                    "Profit Value : " & Math.Round(MyDR("SumRet"), Users_Digits)
                ' Same ratio and zero guard as in the other branches.
                If MyDR("STotalOut") - MyDR("SumRet") <> 0 Then
                    NH.Text = _
                        "Profit Ratio : " & _
                        Math.Round((MyDR("STotalOut") / (MyDR("STotalOut") - MyDR("SumRet")) - 1) * 100, Users_Digits) & " %"
                Else
                    NH.Text = "Profit Ratio : 0"
                End If
                End If
                MyDR.Close()
            End If
        End If
        Me.Cursor = Cursors.Default
        Exit Sub
' Closes only the reader for the active DatabaseType when it exists, because Open_Form and the
' next refresh reuse the same reader variables.
Flex_Err:
        Me.Cursor = Cursors.Default
        If DatabaseType = DatabaseTypes.SQLServer AndAlso GDR IsNot Nothing Then GDR.Close()
        If DatabaseType = DatabaseTypes.Access AndAlso AccessDR IsNot Nothing Then AccessDR.Close()
        If DatabaseType = DatabaseTypes.MySql AndAlso MyDR IsNot Nothing Then MyDR.Close()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Sets grid-wide colors on each formatting call: light green rows alternating with white.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' List1 holds only the document types the user may see, all checked; List2 holds every type,
    ''' checked if permitted and unchecked otherwise. Because Reading_Record excludes unchecked
    ''' items of both lists, types without permission never appear. Item texts are compared with
    ''' NoInvE, so they must match its stored values exactly.
    ''' </summary>
    Private Sub Add_List1()
        On Error Resume Next
        List1.Items.Clear() : List2.Items.Clear()
        'Sales, [Ret_Sales], POS_Cash
        If Users_CheckL(61) Then
            ' Each permission block adds a group to List1 and the same group, checked, to List2.
            List1.Items.Add("Sales", True) : List1.Items.Add("Returned Sales", True) : List1.Items.Add("Cash Sales", True) : List1.Items.Add("Returned Cash Sales", True)
            List2.Items.Add("Sales", True) : List2.Items.Add("Returned Sales", True) : List2.Items.Add("Cash Sales", True) : List2.Items.Add("Returned Cash Sales", True)
        Else
            ' Without the permission only List2 gets the group, unchecked, which always excludes
            ' it.
            List2.Items.Add("Sales", False) : List2.Items.Add("Returned Sales", False) : List2.Items.Add("Cash Sales", False) : List2.Items.Add("Returned Cash Sales", False)
        End If
        'Purchases, [Ret_Purchases]
        If Users_CheckL(51) Then
            List1.Items.Add("Purchases", True) : List1.Items.Add("Returned Purchases", True)
            List2.Items.Add("Purchases", True) : List2.Items.Add("Returned Purchases", True)
        Else
            List2.Items.Add("Purchases", False) : List2.Items.Add("Returned Purchases", False)
        End If
        'Products_Out, [Ret_Product_Out]
        If Users_CheckL(71) Then
            List1.Items.Add("Products Out", True) : List1.Items.Add("Returned Out", True) : List1.Items.Add("Products In", True)
            List1.Items.Add("Secretariats Out", True) : List1.Items.Add("Secretariats In", True)
            List2.Items.Add("Products Out", True) : List2.Items.Add("Returned Out", True) : List2.Items.Add("Products In", True)
            List2.Items.Add("Secretariats Out", True) : List2.Items.Add("Secretariats In", True)
        Else
            List2.Items.Add("Products Out", False) : List2.Items.Add("Returned Out", False) : List2.Items.Add("Products In", False)
            List2.Items.Add("Secretariats Out", False) : List2.Items.Add("Secretariats In", False)
        End If
        'POS_Cash
        If Users_CheckL(101) Then List1.Items.Add("POS Cash", True) : List2.Items.Add("POS Cash", True) Else List2.Items.Add("POS Cash", False)
        'O_Inv
        If Users_CheckL(51) Then List1.Items.Add("Opening Inventory", True) : List2.Items.Add("Opening Inventory", True) Else List2.Items.Add("Opening Inventory", False)
        'Collection & Dismantling & Correction
        If Users_CheckL(81) Then
            List1.Items.Add("Collection Of Items", True) : List1.Items.Add("Dismantling Items", True) : List1.Items.Add("Correction Items", True)
            List2.Items.Add("Collection Of Items", True) : List2.Items.Add("Dismantling Items", True) : List2.Items.Add("Correction Items", True)
        Else
            List2.Items.Add("Collection Of Items", False) : List2.Items.Add("Dismantling Items", False) : List2.Items.Add("Correction Items", False)
        End If
        'Transfers
        If Users_CheckL(91) Then List1.Items.Add("Transfers Of Items", True) : List2.Items.Add("Transfers Of Items", True) Else List2.Items.Add("Transfers Of Items", False)
        ' Runs while Is_SP is False, so the selection change does not refresh; with an empty List1
        ' the error is skipped by Resume Next.
        List1.SelectedIndex = 0 : List2.SelectedIndex = 0
    End Sub

    Private Sub FrmBAE42_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the form and F5 refreshes.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    Private Sub FrmBAE42_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Is_SP stays False while the dates, lists and combos are filled, so their change events
        ' do not each run a refresh.
        Is_SP = False 'Debug
        Get_Dates(FDate.Value, TDate.Value, "Stock_F") 'Get Dates
        Add_List1()

        ' The added empty item lets the user clear the SMoney filter, which then becomes Like
        ' '%%'.
        Read_SMoney(SMoney) : SMoney.Items.Add("")
        Read_Text(Mensure, "Stock_B", "Mensure")
        Read_Group(SGroup)
        Read_Stock(SStock)

        TSFilter = ""
        ' Column lists and layout are set before Is_SP turns True and the one initial Flex_Ref
        ' runs.
        Auto_Size() 'Debug
        Is_SP = True 'Debug
        Flex_Ref()
    End Sub

    Private Sub FrmBAE42_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Empties the bound table's rows as the form closes.
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        'Open Filter Form
        T_NumRec = 127 : FrmFilterE.ShowDialog(Me)
        If PassGo Then
            ' Mid from position 6 drops the first five characters of SFilter and keeps the rest
            ' after " HAVING ", e.g. a 12-character SFilter keeps its last 7; an empty SFilter
            ' stays empty and clears the previous filter.
            If SFilter <> "" Then SFilter = " HAVING " & Mid(SFilter, 6, Len(SFilter))
            TSFilter = SFilter : Flex_Ref()
        End If
    End Sub

    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' The printed header carries the date range and the footer joins the six total labels.
        Header = "Daily Categories Statement - From " & FDate.Value & " To " & TDate.Value
        Footer = TQtyIn.Text & "    " & SumIn.Text & "    " & TQtyOut.Text & "    " & SumOut.Text & "    " & SumRet.Text & "    " & NH.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        ' Resets the date pickers through Get_Dates and reloads the grid.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F") 'Get Dates
        Flex_Ref()
    End Sub

    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        'Set Fields
        T_NumRec = 127 : FrmFixedE.ShowDialog(Me)
        If PassGo Then Get_Fields() : Flex_Ref()
    End Sub

    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ' The export dialog receives this form's grid.
        ExpExcelE.DG = Me.DG
        ExpExcelE.ShowDialog(Me)
    End Sub

    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        ' Stops on an empty grid, then copies column 8 of the current row into tGroup before
        ' opening FrmBAE45.
        If DG.RowCount <= 0 Then Exit Sub
        Dim TForm As New FrmBAE45
        DG.Focus() : tGroup = DG(8, DG.CurrentRow.Index).Value
        ' Users_Check(10) chooses a modeless window (Show) or a modal one (ShowDialog); Open_Form
        ' uses the same choice.
        If Users_Check(10) Then TForm.Show(Me) Else TForm.ShowDialog(Me)
    End Sub

    Private Sub List1_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles List1.SelectedValueChanged
        ' Refreshes on selection only after Load has finished.
        If Is_SP = False Then Exit Sub 'Debug Option
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' One handler refreshes for SMoney, SGroup, SStock and Mensure.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged, SGroup.SelectedIndexChanged, SStock.SelectedIndexChanged, Mensure.SelectedIndexChanged
        If Is_SP = False Then Exit Sub 'Debug Option
        Flex_Ref()
    End Sub

    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles BName.KeyDown, FDate.KeyDown, TDate.KeyDown, NumInv.KeyDown, Mensure.KeyDown, SGroup.KeyDown, SStock.KeyDown
        ' Enter in any of these controls reruns the query with the current filters.
        If e.KeyCode = Keys.Return Then Flex_Ref()
    End Sub

    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        ' F4 with Users_CheckL(1) opens the lookup FrmALE1, passing the current text through
        ' tName.
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim Form As New FrmALE1
            tName = SCode.Text : tCode = ""
            Dim R As Integer = Form.ShowDialog(Me)
            ' 1 and 6 are the DialogResult values OK and Yes; either one copies column 2 of the
            ' lookup's current row into SCode.
            If R = 1 Or R = 6 Then
                SCode.Text = Form.DG(2, Form.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Return Then
            Flex_Ref()
        End If
    End Sub

    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        ' Same F4 lookup for CCode through FrmALE5.
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim Form As New FrmALE5
            tName = CCode.Text : tCode = ""
            Dim R As Integer = Form.ShowDialog(Me)
            If R = 1 Or R = 6 Then
                CCode.Text = Form.DG(2, Form.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Return Then
            Flex_Ref()
        End If
    End Sub

    Private Sub F_Code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles F_Code.KeyDown
        On Error Resume Next
        ' F4 with Users_CheckL(11) opens FrmBLE1, passing the current code in tCode and the
        ' selected SGroup in tGroup.
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim Form As New FrmBLE1
            tCode = F_Code.Text : tName = "" : tGroup = SGroup.Text
            Dim R As Integer = Form.ShowDialog(Me)
            If R = 1 Or R = 6 Then
                ' On OK or Yes, column 1 of the chosen row becomes the lower bound.
                F_Code.Text = Form.DG(1, Form.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Return Then
            Flex_Ref()
        End If
    End Sub

    Private Sub T_Code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles T_Code.KeyDown
        On Error Resume Next
        ' Same lookup for the upper bound of the G_Code range.
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim Form As New FrmBLE1
            tCode = T_Code.Text : tName = "" : tGroup = SGroup.Text
            Dim R As Integer = Form.ShowDialog(Me)
            If R = 1 Or R = 6 Then
                T_Code.Text = Form.DG(1, Form.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Return Then
            Flex_Ref()
        End If
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        ' SuppressKeyPress keeps the grid from moving to the next row before the current one is
        ' opened.
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True : Call Open_Form()
        End If
    End Sub

    Private Sub DG_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        ' Double-click opens the row that is current in the grid.
        If DG.RowCount > 0 Then Call Open_Form()
    End Sub

    ''' <summary>
    ''' Reads the record whose Number is in column 0 of the current row, sets tNumInv from CodeInv
    ''' and T_NumRec from Number, then opens the form for that CodeInv.
    ''' </summary>
    Private Sub Open_Form()
        On Error Resume Next
        Dim Found As Boolean = False
        ' Cleared so the check after the lookup sees only errors raised by this lookup.
        Err.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM [Stock_F_G] Where [Number] = " & Val(DG(0, DG.CurrentRow.Index).Value)
            ' Val turns a missing or non-numeric cell into 0; all three assignments on this line
            ' run only when a row was found.
            GDR = GSQLCmd.ExecuteReader : GDR.Read() : If GDR.HasRows Then tNumInv = GDR("CodeInv") : T_NumRec = GDR("Number") : Found = True
            GDR.Close()
            Is_Save(3) = False
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [Stock_F_G] Where [Number] = " & Val(DG(0, DG.CurrentRow.Index).Value)
            AccessDR = AccessCmd.ExecuteReader : AccessDR.Read() : If AccessDR.HasRows Then tNumInv = AccessDR("CodeInv") : T_NumRec = AccessDR("Number") : Found = True
            AccessDR.Close()
            Is_Save(3) = False
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM Stock_F_G Where Number = " & Val(DG(0, DG.CurrentRow.Index).Value)
            MyDR = MySQLCmd.ExecuteReader : MyDR.Read() : If MyDR.HasRows Then tNumInv = MyDR("CodeInv") : T_NumRec = MyDR("Number") : Found = True
            MyDR.Close()
            Is_Save(3) = False
        End If
        ' Under Resume Next an error would otherwise pass silently, so it is shown and no form is
        ' opened.
        If Err.Number <> 0 Then
            MsgBox(Err.Description, MsgBoxStyle.Critical)
            Exit Sub
        End If
        If Not Found Then Exit Sub

        ' CodeInv 0, 1 and 2 share FrmSNE1, with New_Edit(9) taken from permission 62, 52 or 72 by
        ' code; 4, 5, 6 and 7 each have their own form, 8 to 10 share FrmSNE2, and any other code
        ' opens nothing.
        Select Case tNumInv
            Case 0, 1, 2
                Dim Form As New FrmSNE1
                Is_Save(9) = False : GSearch(3) = ""
                If tNumInv = 0 Then
                    New_Edit(9) = Users_CheckL(62)
                ElseIf tNumInv = 1 Then
                    New_Edit(9) = Users_CheckL(52)
                ElseIf tNumInv = 2 Then
                    New_Edit(9) = Users_CheckL(72)
                End If
                If Users_Check(10) = True Then
                    Form.Show(Me)
                Else
                    Form.ShowDialog(Me)
                End If
            Case 4
                Dim Form As New FrmSNE5
                New_Edit(17) = Users_CheckL(112)
                If Users_Check(10) = True Then
                    Form.Show(Me)
                Else
                    Form.ShowDialog(Me)
                End If
            Case 5
                Dim Form As New FrmBNE3
                New_Edit(2) = Users_CheckL(52)
                If Users_Check(10) = True Then
                    Form.Show(Me)
                Else
                    Form.ShowDialog(Me)
                End If
            Case 6
                Dim Form As New FrmSNE3
                New_Edit(15) = Users_CheckL(82)
                If Users_Check(10) = True Then
                    Form.Show(Me)
                Else
                    Form.ShowDialog(Me)
                End If
            Case 7
                Dim Form As New FrmSNE4
                New_Edit(16) = Users_CheckL(92)
                If Users_Check(10) = True Then
                    Form.Show(Me)
                Else
                    Form.ShowDialog(Me)
                End If
            Case 8, 9, 10
                Dim Form As New FrmSNE2
                New_Edit(18) = Users_CheckL(102)
                Is_Save(18) = False : GSearch(5) = ""
                If Users_Check(10) = True Then
                    Form.Show(Me)
                Else
                    Form.ShowDialog(Me)
                End If
        End Select
    End Sub

    Private Sub List1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        ' Shift with a left click passes List1 to Change_CheckedListBox and stores the list it
        ' returns.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If (Control.ModifierKeys And Keys.Shift) <> 0 Then
                List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub
End Class
