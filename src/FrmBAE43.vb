' Builds a filtered stock-movement report over the Stock_F_G view for whichever of SQL Server,
' Access or MySQL is configured, shows it in the DG grid, and sums quantities, values and profit
' into the footer labels. Reading_Record turns the filter controls into a WHERE clause, sending
' typed text through Add_Param into SValues. Flex_Ref then runs a grouped select and a second
' aggregate query over that clause, binding SValues to both through Set_Params. Get_Fields fills
' four parallel list boxes of field names, captions and widths that feed the column list and
' Flex_Size_Caption. Is_SP keeps change events from refreshing while Load fills the controls, and
' Enter or a double-click on a row opens the document form chosen by its CodeInv.
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports System.Data.OleDb
Imports System.Data.Common

Public Class FrmBAE43
    ''' <summary>
    ''' Scratch value for FrmBAE43_SizeChanged, first the old GroupBox1 width and then the change in
    ''' width.
    ''' </summary>
    Dim Xi As Integer
    ''' <summary>
    ''' Data source of DG, reused across refreshes: Flex_Ref clears it and loads it again rather
    ''' than creating a new table.
    ''' </summary>
    Dim DT As New DataTable
    Dim Ok As Boolean
    ''' <summary>
    ''' False while Load fills the filter controls, so their change handlers skip Flex_Ref; while it
    ''' is False, Reading_Record also adds [Number] = 0 to the clause.
    ''' </summary>
    Dim Is_SP As Boolean
    ''' <summary>
    ''' Width_List, Field_List, Caption1_List and Caption2_List are parallel: index i of each
    ''' describes the same grid column, so any entry added to one list must be added to all four.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' HAVING clause from the filter dialog, inserted after GROUP BY in every select; empty after
    ''' Load.
    ''' </summary>
    Dim TSFilter As String
    Dim SWhere As String
    Dim STable As String
    ''' <summary>
    ''' Parameter values in the order their placeholders appear in SWhere; Reading_Record empties it
    ''' at the start of each build.
    ''' </summary>
    Dim SValues As New List(Of String)
    Private Function Add_Param(ByVal Value As String) As String
        SValues.Add(Value)
        If DatabaseType = DatabaseTypes.Access Then Return "?"
        Return "@P" & (SValues.Count - 1)
    End Function
    Private Sub Set_Params(ByVal Cmd As DbCommand)
        Cmd.Parameters.Clear()
        For k As Integer = 0 To SValues.Count - 1
            Dim P As DbParameter = Cmd.CreateParameter()
            P.ParameterName = "@P" & k
            P.Value = SValues(k)
            Cmd.Parameters.Add(P)
        Next
    End Sub
    ''' <summary>
    ''' Writes the complete WHERE clause into SS and refills SValues to match it. On Error Resume
    ''' Next makes a failing step get skipped instead of stopping the build.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        On Error Resume Next
        Dim i, j As Integer
        ' Clearing here restarts the numbering at @P0, so the placeholders in SS line up with the
        ' parameters that Set_Params creates.
        SValues.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Both dates are formatted with R_Date and written into the SQL as literals. Access
            ' needs # delimiters and the others quotes, and BETWEEN includes both ends of the
            ' range.
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            SS = " Where [Date] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' Each unchecked type in List1 excludes the rows whose NoInvE equals its text. List2 is
        ' handled the same way, so a type left unchecked in either list is excluded.
        For i = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(i) = False Then
                SS = SS & " And [NoInvE] <> '" & List1.Items(i) & "'"
            End If
        Next
        For j = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(j) = False Then
                SS = SS & " And [NoInvE] <> '" & List2.Items(j) & "'"
            End If
        Next
        ' Each text box becomes a %text% LIKE pattern, so a blank box matches any non-null value.
        ' With only SCode = "12" filled, @P0 and @P1 both hold "%12%", matching Code or Name, and
        ' @P2 to @P6 hold "%%". CodeInv 4 rows and one fixed NoInv value are always left out.
        SS = SS & " And ([Code] Like " & Add_Param("%" & SCode.Text & "%") & " OR [Name] Like " & Add_Param("%" & SCode.Text & "%") & ")" & " And ([CCode] Like " & Add_Param("%" & CCode.Text & "%") & " OR [Customer] Like " & Add_Param("%" & CCode.Text & "%") & ")" & " And [Money] Like " & Add_Param("%" & SMoney.Text & "%") & " And [NumInv] Like " & Add_Param("%" & NumInv.Text & "%") & " And [CodeInv] <> 4 And [G_Name] Like " & Add_Param("%" & BName.Text & "%") & " And [NoInv] <> 'نموذج صنع'"
        ' G_Code bounds: only F_Code gives >=, only T_Code gives <=, both give an inclusive range,
        ' and both blank adds no condition. The values are bound as the text typed in the boxes.
        If Trim(F_Code.Text) <> "" And Trim(T_Code.Text) = "" Then
            SS = SS & " And G_Code >= " & Add_Param(F_Code.Text)
        ElseIf Trim(F_Code.Text) = "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code <= " & Add_Param(T_Code.Text)
        ElseIf Trim(F_Code.Text) <> "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code >= " & Add_Param(F_Code.Text) & " And G_Code <= " & Add_Param(T_Code.Text)
        End If
        ' When Users_Check(34) is false, only rows whose SP is false remain. SQL Server compares
        ' the column with the string 'False', while Access and MySQL use the boolean literal.
        If Users_Check(34) = False And DatabaseType = DatabaseTypes.SQLServer Then
            SS = SS & " And [SP] = 'False'"
        ElseIf Users_Check(34) = False And DatabaseType <> DatabaseTypes.SQLServer Then
            SS = SS & " And [SP] = False"
        End If
        ' An empty combo adds no condition; a non-empty one is an exact match, not a LIKE.
        If SGroup.Text <> "" Then SS = SS & " And [SGroup] = " & Add_Param(SGroup.Text)
        If Mensure.Text <> "" Then SS = SS & " And [Mensure] = " & Add_Param(Mensure.Text)
        If SStock.Text <> "" Then SS = SS & " And [Stock] = " & Add_Param(SStock.Text)
        If Is_SP = False Then SS = SS & " And [Number] = 0"
        ' Runs on the finished clause, so anything appended to SS after this line would not pass
        ' through Replace_MySql.
        If DatabaseType = DatabaseTypes.MySql Then SS = Replace_MySql(SS)
    End Sub
    ''' <summary>
    ''' Rebuilds the four column lists in the order Flex_Ref selects columns: Number first, then
    ''' what Read_Records adds for STable, then TypeE, Gather and SVAT. Width 0 keeps Number and the
    ''' three trailing columns hidden.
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
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 128)
        Dim i As Integer
        For i = 0 To Field_List.Items.Count - 1
            ' Without the Can_Sell_Price_Less_BuyPrice permission, the SG_SolRet column keeps its
            ' entry but gets width 0, which hides it.
            If Not Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) And Field_List.Items(i) = "SG_SolRet" Then
                Width_List.Items(i) = 0
            End If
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
    ''' Loads the column lists, then fits the form inside FrmMain with a 20-pixel margin. Setting
    ''' the size raises SizeChanged, which lays out the child controls.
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
    ''' Moves or stretches the controls by the amount GroupBox1 grew. If GroupBox1 goes from 960 to
    ''' 1160, Xi is 200: DG and the filter boxes widen by 200 and the right-hand labels and lists
    ''' shift 200 to the right.
    ''' </summary>
    Private Sub FrmBAE43_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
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
        ' DG takes the height left after the toolbar, the filter group and the totals strip, less
        ' 62 pixels.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        ' The six total labels each take one sixth of SubTotal's width.
        TQtyIn.Width = SubTotal.Width / 6
        TQtyOut.Width = SubTotal.Width / 6
        SumIn.Width = SubTotal.Width / 6
        SumOut.Width = SubTotal.Width / 6
        SumRet.Width = SubTotal.Width / 6
        NH.Width = SubTotal.Width / 6
    End Sub
    ''' <summary>
    ''' With rows present, the print, export and P11 buttons follow permissions 162 and 161; with no
    ''' rows, they are all switched off. P08 and the profit labels are set afterwards from one
    ''' permission in both cases, so P08 always ends up following that permission.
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
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        NH.Visible = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        SumRet.Visible = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub
    ''' <summary>
    ''' Full refresh: rebuilds the clause, reloads the grid, applies the column layout, then fills
    ''' the totals. Errors do not stop it; only an error raised by an ExecuteReader call is
    ''' reported, once everything has run.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        Dim Query_Err As String = ""
        Me.Cursor = Cursors.WaitCursor
        ' SWhere and SValues must be rebuilt before any command is created, because both queries
        ' below embed SWhere and bind SValues.
        Reading_Record(SWhere)
        ' Clears errors left by Reading_Record, so Query_Err only reflects errors from the
        ' queries.
        Err.Clear()
        ' The grid is unbound before DT is cleared, so it does not react to rows vanishing from
        ' its live source.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Grouping on the listed columns gives one row per distinct combination, and SVAT is
            ' VAT only when CodeInv is 6, otherwise 0. TSFilter goes after GROUP BY, and rows are
            ' ordered by Date, then Number.
            GSQLCmd = New SqlCommand("SELECT [Number], " & STable & ", [TypeE], [Gather], CASE WHEN [CodeInv] = 6 THEN [VAT] ELSE 0 END AS SVAT FROM Stock_F_G" & SWhere & " Group By [Number], [Rmoney], [Stock], [NoInvE], [NumInv], [Date], [Code], [Name], [Ccode], [Customer], [SsendE], [TypeE], [Gather], CASE WHEN [CodeInv] = 6 THEN [VAT] ELSE 0 END" & TSFilter & " Order By [Date], [Number]", GSQLConnection)
            Set_Params(GSQLCmd)
            GDR = GSQLCmd.ExecuteReader
            ' Records the description only when ExecuteReader raised an error; the load still goes
            ' ahead.
            If Err.Number <> 0 Then Query_Err = Err.Description
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            ' Same query written for Access, which has IIf instead of CASE.
            AccessCmd = New OleDbCommand("SELECT [Number], " & STable & ", [TypeE], [Gather], IIf([CodeInv] = 6, [VAT], 0) AS SVAT FROM Stock_F_G" & SWhere & " Group By [Number], [Rmoney], [Stock], [NoInvE], [NumInv], [Date], [Code], [Name], [Ccode], [Customer], [SsendE], [TypeE], [Gather], IIf([CodeInv] = 6, [VAT], 0)" & TSFilter & " Order By [Date], [Number]", AccessConnection)
            Set_Params(AccessCmd)
            AccessDR = AccessCmd.ExecuteReader
            If Err.Number <> 0 Then Query_Err = Err.Description
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            ' Same query without square brackets, for MySQL.
            MySQLCmd = New MySqlCommand("SELECT Number, " & STable & ", TypeE, Gather, CASE WHEN CodeInv = 6 THEN VAT ELSE 0 END AS SVAT FROM Stock_F_G" & SWhere & " Group By Number, Rmoney, Stock, NoInvE, NumInv, Date, Code, Name, Ccode, Customer, SsendE, TypeE, Gather, CASE WHEN CodeInv = 6 THEN VAT ELSE 0 END" & TSFilter & " Order By Date, Number", MySQLConnection)
            Set_Params(MySQLCmd)
            MyDR = MySQLCmd.ExecuteReader
            If Err.Number <> 0 Then Query_Err = Err.Description
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            S_Enabled()
        End If
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)
        ' Resets the totals first, so an empty result does not leave the previous refresh's
        ' figures showing.
        TQtyIn.Text = "Total In : 0"
        SumIn.Text = "Input Value : 0"
        TQtyOut.Text = "Total Out : 0"
        SumOut.Text = "Output Value : 0"
        SumRet.Text = "Profit Value : 0"
        NH.Text = "Profit Ratio : 0"
        ' The aggregate query runs only when the grid has rows; otherwise the zero totals above
        ' stay.
        If DG.RowCount > 0 Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                If Users_Check(33) Then
                    ' The inner query groups like the grid query, but on NoInv and Ssend, and
                    ' drops one fixed NoInv value. TotalIn adds GG_Total over rows with QtyOut 0,
                    ' TotalOut over rows with QtyIn 0, both skipping a second NoInv value, and the
                    ' outer query sums everything. Users_Check(33) chooses multiplying or dividing
                    ' by SolM. Only CommandText changes, so the parameters bound above are reused,
                    ' and they fit because SWhere appears once.
                    GSQLCmd.CommandText = "Select Sum([SQtyIn]) AS SSQtyIn, Sum([SQtyOut]) AS SSQtyOut, Sum([SG_SolRet]) AS SumRet, Sum(TotalIn) AS STotalIn, Sum(TotalOut) AS STotalOut From (Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([G_SolRet] * [SolM]) AS SG_SolRet, Sum(CASE WHEN [QtyOut] = 0 And [NoInv] <> 'مناقلة' THEN [GG_Total] * [SolM] ELSE 0 END) AS TotalIn, Sum(CASE WHEN [QtyIn] = 0 And [NoInv] <> 'مناقلة' THEN [GG_Total] * [SolM] ELSE 0 END) AS TotalOut, [Number], [Rmoney], [Stock], [NoInv], [NumInv], [Date], [Code], [Name], [Ccode], [Customer], [Ssend], [TypeE], [Gather], CASE WHEN [CodeInv] = 6 THEN [VAT] ELSE 0 END AS SVAT From Stock_F_G" & SWhere & " And [NoInv] <> 'تصحيح' Group By [Number], [Rmoney], [Stock], [NoInv], [NumInv], [Date], [Code], [Name], [Ccode], [Customer], [Ssend], [TypeE], [Gather], CASE WHEN [CodeInv] = 6 THEN [VAT] ELSE 0 END" & TSFilter & ") AS STable"
                Else
                    GSQLCmd.CommandText = "Select Sum([SQtyIn]) AS SSQtyIn, Sum([SQtyOut]) AS SSQtyOut, Sum([SG_SolRet]) AS SumRet, Sum(TotalIn) AS STotalIn, Sum(TotalOut) AS STotalOut From (Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([G_SolRet] / [SolM]) AS SG_SolRet, Sum(CASE WHEN [QtyOut] = 0 And [NoInv] <> 'مناقلة' THEN [GG_Total] / [SolM] ELSE 0 END) AS TotalIn, Sum(CASE WHEN [QtyIn] = 0 And [NoInv] <> 'مناقلة' THEN [GG_Total] / [SolM] ELSE 0 END) AS TotalOut, [Number], [Rmoney], [Stock], [NoInv], [NumInv], [Date], [Code], [Name], [Ccode], [Customer], [Ssend], [TypeE], [Gather], CASE WHEN [CodeInv] = 6 THEN [VAT] ELSE 0 END AS SVAT From Stock_F_G" & SWhere & " And [NoInv] <> 'تصحيح' Group By [Number], [Rmoney], [Stock], [NoInv], [NumInv], [Date], [Code], [Name], [Ccode], [Customer], [Ssend], [TypeE], [Gather], CASE WHEN [CodeInv] = 6 THEN [VAT] ELSE 0 END" & TSFilter & ") AS STable"
                End If
                GDR = GSQLCmd.ExecuteReader
                If Err.Number <> 0 Then Query_Err = Err.Description
                ' The aggregate returns a single row, which is read once.
                GDR.Read()
                TQtyIn.Text = "Total In : " & Math.Round(GDR("SSQtyIn"), Users_Digits)
                SumIn.Text = "Input Value : " & Math.Round(GDR("STotalIn"), Users_Digits)
                TQtyOut.Text = "Total Out : " & Math.Round(GDR("SSQtyOut"), Users_Digits)
                SumOut.Text = "Output Value : " & Math.Round(GDR("STotalOut"), Users_Digits)
                SumRet.Text = "Profit Value : " & Math.Round(GDR("SumRet"), Users_Digits)
                ' Profit ratio = (TotalOut / (TotalOut − profit) − 1) × 100. With output 1200 and
                ' profit 200 that is 1200 / 1000 = 1.2, giving 20 %. A zero denominator shows 0
                ' instead.
                If GDR("STotalOut") - GDR("SumRet") <> 0 Then
                    NH.Text = "Profit Ratio : " & Math.Round(((GDR("STotalOut") / (GDR("STotalOut") - GDR("SumRet")) - 1) * 100), Users_Digits) & " %"
                Else
                    NH.Text = "Profit Ratio : 0"
                End If
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                If Users_Check(33) Then
                    ' Access accepts the derived table without an alias; the SQL Server and MySQL
                    ' versions name it STable.
                    AccessCmd.CommandText = "Select Sum([SQtyIn]) AS SSQtyIn, Sum([SQtyOut]) AS SSQtyOut, Sum([SG_SolRet]) AS SumRet, Sum(TotalIn) AS STotalIn, Sum(TotalOut) AS STotalOut From (Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([G_SolRet] * [SolM]) AS SG_SolRet, Sum(IIf ([QtyOut] = 0 And [NoInv] <> 'مناقلة', [GG_Total] * [SolM], 0)) AS TotalIn, Sum(IIf ([QtyIn] = 0 And [NoInv] <> 'مناقلة', [GG_Total] * [SolM], 0)) AS TotalOut, [Number], [Rmoney], [Stock], [NoInv], [NumInv], [Date], [Code], [Name], [Ccode], [Customer], [Ssend], [TypeE], [Gather], IIf([CodeInv] = 6, [VAT], 0) From Stock_F_G" & SWhere & " And [NoInv] <> 'تصحيح' Group By [Number], [Rmoney], [Stock], [NoInv], [NumInv], [Date], [Code], [Name], [Ccode], [Customer], [Ssend], [TypeE], [Gather], IIf([CodeInv] = 6, [VAT], 0)" & TSFilter & ")"
                Else
                    AccessCmd.CommandText = "Select Sum([SQtyIn]) AS SSQtyIn, Sum([SQtyOut]) AS SSQtyOut, Sum([SG_SolRet]) AS SumRet, Sum(TotalIn) AS STotalIn, Sum(TotalOut) AS STotalOut From (Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([G_SolRet] / [SolM]) AS SG_SolRet, Sum(IIf ([QtyOut] = 0 And [NoInv] <> 'مناقلة', [GG_Total] / [SolM], 0)) AS TotalIn, Sum(IIf ([QtyIn] = 0 And [NoInv] <> 'مناقلة', [GG_Total] / [SolM], 0)) AS TotalOut, [Number], [Rmoney], [Stock], [NoInv], [NumInv], [Date], [Code], [Name], [Ccode], [Customer], [Ssend], [TypeE], [Gather], IIf([CodeInv] = 6, [VAT], 0) From Stock_F_G" & SWhere & " And [NoInv] <> 'تصحيح' Group By [Number], [Rmoney], [Stock], [NoInv], [NumInv], [Date], [Code], [Name], [Ccode], [Customer], [Ssend], [TypeE], [Gather], IIf([CodeInv] = 6, [VAT], 0)" & TSFilter & ")"
                End If
                AccessDR = AccessCmd.ExecuteReader
                If Err.Number <> 0 Then Query_Err = Err.Description
                AccessDR.Read()
                TQtyIn.Text = "Total In : " & Math.Round(AccessDR("SSQtyIn"), Users_Digits)
                SumIn.Text = "Input Value : " & Math.Round(AccessDR("STotalIn"), Users_Digits)
                TQtyOut.Text = "Total Out : " & Math.Round(AccessDR("SSQtyOut"), Users_Digits)
                SumOut.Text = "Output Value : " & Math.Round(AccessDR("STotalOut"), Users_Digits)
                SumRet.Text = "Profit Value : " & Math.Round(AccessDR("SumRet"), Users_Digits)
                If AccessDR("STotalOut") - AccessDR("SumRet") <> 0 Then
                    NH.Text = "Profit Ratio : " & Math.Round(((AccessDR("STotalOut") / (AccessDR("STotalOut") - AccessDR("SumRet")) - 1) * 100), Users_Digits) & " %"
                Else
                    NH.Text = "Profit Ratio : 0"
                End If
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                If Users_Check(33) Then
                    MySQLCmd.CommandText = "Select Sum(SQtyIn) AS SSQtyIn, Sum(SQtyOut) AS SSQtyOut, Sum(SG_SolRet) AS SumRet, Sum(TotalIn) AS STotalIn, Sum(TotalOut) AS STotalOut From (Select Sum(QtyIn) AS SQtyIn, Sum(QtyOut) AS SQtyOut, Sum(G_SolRet * SolM) AS SG_SolRet, Sum(CASE WHEN QtyOut = 0 And NoInv <> 'مناقلة' THEN GG_Total * SolM ELSE 0 END) AS TotalIn, Sum(CASE WHEN QtyIn = 0 And NoInv <> 'مناقلة' THEN GG_Total * SolM ELSE 0 END) AS TotalOut, Number, Rmoney, Stock, NoInv, NumInv, Date, Code, Name, Ccode, Customer, Ssend, TypeE, Gather, CASE WHEN CodeInv = 6 THEN VAT ELSE 0 END AS SVAT From Stock_F_G" & SWhere & " And NoInv <> 'تصحيح' Group By Number, Rmoney, Stock, NoInv, NumInv, Date, Code, Name, Ccode, Customer, Ssend, TypeE, Gather, CASE WHEN CodeInv = 6 THEN VAT ELSE 0 END" & TSFilter & ") AS STable"
                Else
                    MySQLCmd.CommandText = "Select Sum(SQtyIn) AS SSQtyIn, Sum(SQtyOut) AS SSQtyOut, Sum(SG_SolRet) AS SumRet, Sum(TotalIn) AS STotalIn, Sum(TotalOut) AS STotalOut From (Select Sum(QtyIn) AS SQtyIn, Sum(QtyOut) AS SQtyOut, Sum(G_SolRet / SolM) AS SG_SolRet, Sum(CASE WHEN QtyOut = 0 And NoInv <> 'مناقلة' THEN GG_Total / SolM ELSE 0 END) AS TotalIn, Sum(CASE WHEN QtyIn = 0 And NoInv <> 'مناقلة' THEN GG_Total / SolM ELSE 0 END) AS TotalOut, Number, Rmoney, Stock, NoInv, NumInv, Date, Code, Name, Ccode, Customer, Ssend, TypeE, Gather, CASE WHEN CodeInv = 6 THEN VAT ELSE 0 END AS SVAT From Stock_F_G" & SWhere & " And NoInv <> 'تصحيح' Group By Number, Rmoney, Stock, NoInv, NumInv, Date, Code, Name, Ccode, Customer, Ssend, TypeE, Gather, CASE WHEN CodeInv = 6 THEN VAT ELSE 0 END" & TSFilter & ") AS STable"
                End If
                MyDR = MySQLCmd.ExecuteReader
                If Err.Number <> 0 Then Query_Err = Err.Description
                MyDR.Read()
                TQtyIn.Text = "Total In : " & Math.Round(MyDR("SSQtyIn"), Users_Digits)
                SumIn.Text = "Input Value : " & Math.Round(MyDR("STotalIn"), Users_Digits)
                TQtyOut.Text = "Total Out : " & Math.Round(MyDR("SSQtyOut"), Users_Digits)
                SumOut.Text = "Output Value : " & Math.Round(MyDR("STotalOut"), Users_Digits)
                SumRet.Text = "Profit Value : " & Math.Round(MyDR("SumRet"), Users_Digits)
                If MyDR("STotalOut") - MyDR("SumRet") <> 0 Then
                    NH.Text = "Profit Ratio : " & Math.Round(((MyDR("STotalOut") / (MyDR("STotalOut") - MyDR("SumRet")) - 1) * 100), Users_Digits) & " %"
                Else
                    NH.Text = "Profit Ratio : 0"
                End If
                MyDR.Close()
            End If
        End If
        ' The commands are shared, so their parameters are cleared here. Later users such as
        ' Open_Form then run without leftover @P values.
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.Parameters.Clear()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.Parameters.Clear()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.Parameters.Clear()
        End If
        Me.Cursor = Cursors.Default
        ' The message appears only after the cursor is restored, so the wait cursor does not stay
        ' during the dialog.
        If Query_Err <> "" Then MsgBox(Query_Err, MsgBoxStyle.Critical)
    End Sub
    ''' <summary>
    ''' Sets the grid-wide alternating row colours; this runs on every formatting event, not once.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Aquamarine
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' List2 always gets every transaction type, but a type is checked only when the user holds its
    ''' permission. Because unchecked items become NoInvE exclusions, types the user may not see are
    ''' filtered out through List2. List1 holds only the permitted types, all checked.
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
        ' Opening Inventory depends on the same permission (51) as the purchase types.
        If Users_CheckL(51) Then
            List1.Items.Add("Opening Inventory", True)
            List2.Items.Add("Opening Inventory", True)
        Else
            List2.Items.Add("Opening Inventory", False)
        End If
        If Users_CheckL(81) Then
            List1.Items.Add("Collection Of Items", True)
            List1.Items.Add("Dismantling Items", True)
            List1.Items.Add("Correction Items", True)
            List2.Items.Add("Collection Of Items", True)
            List2.Items.Add("Dismantling Items", True)
            List2.Items.Add("Correction Items", True)
        Else
            List2.Items.Add("Collection Of Items", False)
            List2.Items.Add("Dismantling Items", False)
            List2.Items.Add("Correction Items", False)
        End If
        If Users_CheckL(91) Then
            List1.Items.Add("Transfers Of Items", True)
            List2.Items.Add("Transfers Of Items", True)
        Else
            List2.Items.Add("Transfers Of Items", False)
        End If
        ' With List1 empty, setting index 0 raises an error, which On Error Resume Next skips.
        ' During Load, Is_SP is False, so the resulting change event does not refresh.
        List1.SelectedIndex = 0
        List2.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Escape closes the form and F5 refreshes it.
    ''' </summary>
    Private Sub FrmBAE43_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Order matters: Is_SP stays False while the combos are filled so their events do not query
    ''' early, and Auto_Size builds the column lists before the first Flex_Ref.
    ''' </summary>
    Private Sub FrmBAE43_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Is_SP = False
        Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Add_List1()
        Read_SMoney(SMoney)
        ' The added blank entry lets SMoney match any currency, since it becomes the pattern "%%".
        SMoney.Items.Add("")
        Read_Text(Mensure, "Stock_B", "Mensure")
        Read_Group(SGroup)
        Read_Stock(SStock)
        TSFilter = ""
        Auto_Size()
        Is_SP = True
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Empties the grid's table as the form closes.
    ''' </summary>
    Private Sub FrmBAE43_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Opens the filter dialog for the same list number (128) that Get_Fields uses. On success, the
    ''' first five characters of SFilter are dropped and HAVING is put in front, so " And [Qty] &gt;
    ''' 1" would become " HAVING [Qty] &gt; 1".
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 128
        FrmFilterE.ShowDialog(Me)
        If PassGo Then
            If SFilter <> "" Then SFilter = " HAVING " & Mid(SFilter, 6, Len(SFilter))
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Header and Footer are set before printing so the printout carries the date range and the
    ''' current totals.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = "Daily Warehouses Statement - From " & FDate.Value & " To " & TDate.Value
        Footer = TQtyIn.Text & "    " & SumIn.Text & "    " & TQtyOut.Text & "    " & SumOut.Text & "    " & SumRet.Text & "    " & NH.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub
    ''' <summary>
    ''' Resets FDate and TDate through Get_Dates, then refreshes.
    ''' </summary>
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' After the fixed-fields dialog succeeds, the column lists are rebuilt before refreshing so
    ''' the select and the layout stay in step.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 128
        FrmFixedE.ShowDialog(Me)
        If PassGo Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelE.DG = DG
        ExpExcelE.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Passes the value in column 7 of the current row through tGroup. That index depends on the
    ''' column order Get_Fields produces. Users_Check(10) decides whether the new form opens
    ''' modeless or modal.
    ''' </summary>
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount <= 0 Then Exit Sub
        Dim T As New FrmBAE46
        DG.Focus()
        tGroup = DG.Item(7, DG.CurrentRow.Index).Value
        If Users_Check(10) Then
            T.Show(Me)
        Else
            T.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' Only List1 selection changes refresh the grid; List2 changes wait for the next refresh.
    ''' </summary>
    Private Sub List1_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles List1.SelectedValueChanged
        If Not Is_SP Then Exit Sub
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' One handler for the four filter combos; it is inert until Load sets Is_SP.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged, Mensure.SelectedIndexChanged, SGroup.SelectedIndexChanged, SStock.SelectedIndexChanged
        If Not Is_SP Then Exit Sub
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter refreshes from these controls whatever the state of Is_SP.
    ''' </summary>
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles BName.KeyDown, NumInv.KeyDown, FDate.KeyDown, TDate.KeyDown, Mensure.KeyDown, SGroup.KeyDown, SStock.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' F4, if Users_CheckL(1) allows it, opens FrmALE1 seeded with tName. On OK or Yes, column 2 of
    ''' its selected row is copied into SCode; Enter refreshes.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim TT As New FrmALE1
            tName = SCode.Text
            tCode = ""
            Dim W As Integer = TT.ShowDialog(Me)
            If W = vbOK Or W = vbYes Then
                SCode.Text = TT.DG.Item(2, TT.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Same lookup for CCode, through FrmALE5.
    ''' </summary>
    Private Sub CCode_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim TT As New FrmALE5
            tName = CCode.Text
            tCode = ""
            Dim W As Integer = TT.ShowDialog(Me)
            If W = vbOK Or W = vbYes Then
                CCode.Text = TT.DG.Item(2, TT.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' F4 opens FrmBLE1 seeded with the typed code and the current SGroup. On OK or Yes, column 1
    ''' of its selected row becomes the lower code bound.
    ''' </summary>
    Private Sub F_Code_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles F_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim TT As New FrmBLE1
            tCode = F_Code.Text
            tName = ""
            tGroup = SGroup.Text
            Dim W As Integer = TT.ShowDialog(Me)
            If W = vbOK Or W = vbYes Then
                F_Code.Text = TT.DG.Item(1, TT.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Same lookup for the upper code bound.
    ''' </summary>
    Private Sub T_Code_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles T_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim TT As New FrmBLE1
            tCode = T_Code.Text
            tName = ""
            tGroup = SGroup.Text
            Dim W As Integer = TT.ShowDialog(Me)
            If W = vbOK Or W = vbYes Then
                T_Code.Text = TT.DG.Item(1, TT.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key stops the grid moving down a row, so Open_Form opens the row the
            ' user pressed Enter on.
            e.SuppressKeyPress = True
            Open_Form()
        End If
    End Sub
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount <= 0 Then Exit Sub
        Open_Form()
    End Sub
    ''' <summary>
    ''' Reads the hidden Number in column 0 through Val and looks up its CodeInv, which is stored in
    ''' tNumInv along with the Number in T_NumRec. It then opens the edit form for that CodeInv,
    ''' setting the New_Edit flag that form reads from the matching permission.
    ''' </summary>
    Private Sub Open_Form()
        On Error Resume Next
        Dim Found As Boolean = False
        Err.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM [Stock_F_G] Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value)
            GDR = GSQLCmd.ExecuteReader
            ' Read moves to the first matching row; HasRows then tells whether the Number exists
            ' at all.
            GDR.Read()
            If GDR.HasRows Then
                Found = True
                tNumInv = GDR("CodeInv")
                T_NumRec = GDR("Number")
            End If
            GDR.Close()
            Is_Save(3) = False
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [Stock_F_G] Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value)
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If AccessDR.HasRows Then
                Found = True
                tNumInv = AccessDR("CodeInv")
                T_NumRec = AccessDR("Number")
            End If
            AccessDR.Close()
            Is_Save(3) = False
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM Stock_F_G Where Number = " & Val(DG.Item(0, DG.CurrentRow.Index).Value)
            MyDR = MySQLCmd.ExecuteReader()
            MyDR.Read()
            If MyDR.HasRows Then
                Found = True
                tNumInv = MyDR("CodeInv")
                T_NumRec = MyDR("Number")
            End If
            MyDR.Close()
            Is_Save(3) = False
        End If
        ' Any error in the lookup is shown and stops here, before any form opens.
        If Err.Number <> 0 Then
            MsgBox(Err.Description, MsgBoxStyle.Critical)
            Exit Sub
        End If
        If Not Found Then Exit Sub
        ' CodeInv 0–2 share FrmSNE1 and 8–10 share FrmSNE2; any other value, including 3, opens
        ' nothing.
        Select Case tNumInv
            Case 0, 1, 2
                Dim T As New FrmSNE1
                Is_Save(9) = False
                GSearch(3) = ""
                ' For CodeInv 0, 1 and 2, the edit permission comes from 62, 52 and 72 in that
                ' order.
                If tNumInv = 0 Then
                    New_Edit(9) = Users_CheckL(62)
                ElseIf tNumInv = 1 Then
                    New_Edit(9) = Users_CheckL(52)
                ElseIf tNumInv = 2 Then
                    New_Edit(9) = Users_CheckL(72)
                End If
                If Users_Check(10) Then
                    T.Show(Me)
                Else
                    T.ShowDialog(Me)
                End If
            Case 4
                Dim T As New FrmSNE5
                New_Edit(17) = Users_CheckL(112)
                If Users_Check(10) Then
                    T.Show(Me)
                Else
                    T.ShowDialog(Me)
                End If
            Case 5
                Dim T As New FrmBNE3
                New_Edit(2) = Users_CheckL(52)
                If Users_Check(10) Then
                    T.Show(Me)
                Else
                    T.ShowDialog(Me)
                End If
            Case 6
                Dim T As New FrmSNE3
                New_Edit(15) = Users_CheckL(82)
                If Users_Check(10) Then
                    T.Show(Me)
                Else
                    T.ShowDialog(Me)
                End If
            Case 7
                Dim T As New FrmSNE4
                New_Edit(16) = Users_CheckL(92)
                If Users_Check(10) Then
                    T.Show(Me)
                Else
                    T.ShowDialog(Me)
                End If
            Case 8, 9, 10
                Dim T As New FrmSNE2
                New_Edit(18) = Users_CheckL(102)
                Is_Save(18) = False
                GSearch(5) = ""
                If Users_Check(10) Then
                    T.Show(Me)
                Else
                    T.ShowDialog(Me)
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Shift plus left click replaces List1 with the result of Change_CheckedListBox.
    ''' </summary>
    Private Sub List1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If (Control.ModifierKeys And Keys.Shift) Then
                List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub
End Class
