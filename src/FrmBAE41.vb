' Shows a filterable grid of stock movement rows from Stock_F_G with quantity, value and profit
' totals, working against SQL Server, Access or MySQL as DatabaseType selects. Load fills the
' filter controls and the column lists, then Flex_Ref gets a WHERE clause from Reading_Record,
' loads detail rows into DT (or grouped serial balances into DT1) and runs a second aggregate
' query for the summary labels. The Is_SP flag stops selection events from refreshing while the
' form is still being filled. IsSerial switches the grid to the serial layout and makes the row
' actions return early. The click and key handlers open filter, column, print, export and document
' forms from the current row's Number and Num.
Imports System.Data
Imports System.Data.OleDb
Imports System.Drawing
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient

Public Class FrmBAE41
    ''' <summary>
    ''' Holds the old GroupBox1 width and then the change in width during FrmBAE41_SizeChanged; it
    ''' means nothing between events.
    ''' </summary>
    Private Xi As Integer
    ''' <summary>
    ''' DT receives the detail rows and DT1 the grouped serial rows; Flex_Ref empties both before
    ''' each load and FormClosing empties them again.
    ''' </summary>
    Dim DT As New DataTable
    Dim DT1 As New DataTable
    Dim Ok As Boolean = False
    ''' <summary>
    ''' Stays False until the end of FrmBAE41_Load. While it is False the selection-change handlers
    ''' return without refreshing, and Reading_Record adds [Number] = 0 to the filter.
    ''' </summary>
    Dim Is_SP As Boolean = False
    '---
    Dim Width_List As New ListBox, Field_List As New ListBox, IsSerial As Boolean = False
    Dim Caption1_List As New ListBox, Caption2_List As New ListBox
    ''' <summary>
    ''' TSFilter holds the extra condition from FrmFilterE and is appended unchanged after SWhere in
    ''' every query. SWhere is rebuilt by Reading_Record on each refresh. STable is the column list
    ''' that Flex_Ref places between [Number] and [Num].
    ''' </summary>
    Dim TSFilter As String, SWhere As String, STable As String
    ''' <summary>
    ''' Prepares text for a single-quoted SQL literal by doubling each quote, and on MySQL by first
    ''' doubling each backslash. O'Hara becomes O''Hara, and on MySQL a\b becomes a\\b. Every
    ''' free-text filter value in Reading_Record passes through it.
    ''' </summary>
    Private Function Sql_Text(ByVal S As String) As String
        If DatabaseType = DatabaseTypes.MySql Then S = Replace(S, "\", "\\")
        Return Replace(S, "'", "''")
    End Function
    ''' <summary>
    ''' Overwrites SS with a complete WHERE clause built from the filter controls. The date range
    ''' always comes first, so every later piece can begin with And. Flex_Ref passes SWhere and uses
    ''' the result for both the row query and the totals query.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        On Error Resume Next
        Dim K As Integer
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' The date delimiters depend on the engine: quoted strings for SQL Server and MySQL, #
            ' marks for Access. Between includes both ends, and both dates are written with the
            ' R_Date format.
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            SS = " Where [Date] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        End If
        '----
        For K = 0 To List1.Items.Count - 1
            ' Each unchecked entry in List1 excludes that movement type by its [NoInvE] text.
            ' Unchecking Purchases, for example, adds And [NoInvE] <> 'Purchases'.
            If List1.GetItemChecked(K) = False Then SS = SS & " And [NoInvE] <> '" & List1.Items(K) & "'"
        Next K
        For K = 0 To List2.Items.Count - 1
            ' List2 holds every type and checks only those the user's flags allow (see Add_List1),
            ' so forbidden types are always excluded even though List1 never shows them. A type
            ' unchecked in both lists is simply excluded twice.
            If List2.GetItemChecked(K) = False Then SS = SS & " And [NoInvE] <> '" & List2.Items(K) & "'"
        Next K
        ' Each free-text box becomes a Like '%text%' test. An empty box gives Like '%%', which
        ' matches any non-null value and does not narrow the rows. SCode matches either [Code] or
        ' [Name], and CCode matches either [CCode] or [Customer]. Rows with [CodeInv] = 4 or with
        ' the fixed [NoInv] literal are always left out.
        SS = SS & " And ([Code] Like '%" & Sql_Text(SCode.Text) _
                    & "%' OR [Name] Like '%" & Sql_Text(SCode.Text) & "%') And ([CCode] Like '%" & Sql_Text(CCode.Text) _
                    & "%' OR [Customer] Like '%" & Sql_Text(CCode.Text) & "%') And [Money] Like '%" & Sql_Text(SMoney.Text) & "%' And [NumInv] Like '%" & Sql_Text(NumInv.Text) & "%' And [CodeInv] <> 4 And [G_Name] Like '%" & Sql_Text(BName.Text) & "%' And [NoInv] <> 'نموذج صنع'"
        '--
        If Trim(F_Code.Text) <> "" And Trim(T_Code.Text) = "" Then
            ' The product code range is open at one end when one box is blank and inclusive at
            ' both ends when both are filled. Trim only decides whether a box counts as blank; the
            ' untrimmed text is what gets compared. The comparison is on text, so 100 falls inside
            ' the range 10 to 2.
            SS = SS & " And G_Code >= '" & Sql_Text(F_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) = "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) <> "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code >= '" & Sql_Text(F_Code.Text) & "' And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
        End If
        ' When Users_Check(34) is False only rows whose [SP] is false remain. SQL Server gets the
        ' quoted literal 'False', and the other engines get an unquoted boolean False.
        If Users_Check(34) = False And DatabaseType = DatabaseTypes.SQLServer Then
            SS = SS & " And [SP] = 'False'"
        ElseIf Users_Check(34) = False And DatabaseType <> DatabaseTypes.SQLServer Then
            SS = SS & " And [SP] = False"
        End If
        '---
        If SGroup.Text <> "" Then SS = SS & " And [SGroup] = '" & Sql_Text(SGroup.Text) & "'"
        ' The group, unit and warehouse filters are exact matches and are skipped completely when
        ' their box is empty.
        If Mensure.Text <> "" Then SS = SS & " And [Mensure] = '" & Sql_Text(Mensure.Text) & "'"
        If SStock.Text <> "" Then SS = SS & " And [Stock] = '" & Sql_Text(SStock.Text) & "'"
        ' While Is_SP is False the clause also requires [Number] = 0. FrmBAE41_Load sets Is_SP to
        ' True before its own Flex_Ref call, so that first load is not limited this way.
        If Is_SP = False Then SS = SS & " And [Number] = 0"
        '-------
        If DatabaseType = DatabaseTypes.MySql Then SS = Replace_MySql(SS)
        '-------
    End Sub
    ''' <summary>
    ''' Rebuilds the four parallel column lists for the detail layout: a zero-width Number column
    ''' first, then what Read_Records adds for STable and 126, then a zero-width Num column last.
    ''' Open_Form, P04 and P11 read column 0 as Number and the last column as Num, so any new
    ''' columns must go between these two.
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
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 126)
        Field_List.Items.Add("Num")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        For I = 0 To Field_List.Items.Count - 1
            ' Without Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice), the G_SolRet column gets width 0, matching S_Enabled hiding
            ' the profit labels.
            If Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = False And Field_List.Items(I) = "G_SolRet" Then Width_List.Items(I) = 0
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds the column lists, then places the form 20 pixels in from the top left and sizes it
    ''' from the main tool strip's width and the main form's height, less 40 each. Changing Width
    ''' and Height raises FrmBAE41_SizeChanged, which lays out the controls.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Get_Fields()
        Me.Top = 20 : Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
    End Sub
    ''' <summary>
    ''' Moves or stretches controls by the change in GroupBox1 width so the layout follows the form.
    ''' If the box grows from 800 to 1000, Xi is 200: List1, List2 and the code boxes shift right by
    ''' 200, and the grid and search boxes widen by 200. A shrink gives a negative Xi and reverses
    ''' this.
    ''' </summary>
    Private Sub FrmBAE41_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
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
        ' The grid height is worked out fresh instead of by a delta: the form height less the tool
        ' strip, the group box, the SubTotal strip and a fixed 62.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        ' Each of the six summary labels takes a sixth of SubTotal. With a width of 1000,
        ' CInt(166.67) gives 167 each.
        TQtyIn.Width = CInt(SubTotal.Width / 6) : TQtyOut.Width = CInt(SubTotal.Width / 6) : SumIn.Width = CInt(SubTotal.Width / 6) : SumOut.Width = CInt(SubTotal.Width / 6)
        SumRet.Width = CInt(SubTotal.Width / 6) : NH.Width = CInt(SubTotal.Width / 6)
    End Sub
    ''' <summary>
    ''' Enables the row-dependent buttons only when the grid has rows, each by its own Users_CheckL
    ''' flag; with an empty grid they are disabled. Flex_Ref calls this right after binding new
    ''' data.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P04.Enabled = Users_CheckL(12)
            P06.Enabled = Users_CheckL(162)
            P09.Enabled = Users_CheckL(162)
            P11.Enabled = Users_CheckL(161)
        Else
            P04.Enabled = False : P06.Enabled = False
            P08.Enabled = False : P09.Enabled = False : P11.Enabled = False
        End If
        ' This is set after the branch, so P08 follows Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) even when the grid is
        ' empty.
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        ' The profit value and ratio labels are hidden whenever this flag is False, in line with
        ' the zero-width G_SolRet column set in Get_Fields.
        NH.Visible = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) : SumRet.Visible = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub
    ''' <summary>
    ''' Reloads the grid and the summary labels from the current filters. It first unbinds the grid
    ''' and empties both tables so no old rows remain. It then runs one row query for the current
    ''' DatabaseType and, when rows came back, an aggregate query over the same WHERE clause. On
    ''' Error Resume Next swallows errors, so failures are detected through Err after ExecuteReader.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        Dim ErrText As String = ""
        Me.Cursor = Cursors.WaitCursor

        Call Reading_Record(SWhere)

        DG.DataBindings.Clear()
        DG.DataMember = ""
        DT1.Clear()
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        '--
        Err.Clear()
        ' The serial layout groups movements by warehouse, group, product, type, color, unit and
        ' serial number. It keeps only groups whose halved net of QtyIn minus QtyOut is above
        ' zero, and sorts them by product code.
        If IsSerial Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd = New SqlCommand("SELECT [Stock], SGroup , [G_Code], [G_Name], [Type], [Color], [Mensure], [Serial], Sum([QtyIn] - [QtyOut]) AS QtyNow FROM Stock_F_G" & SWhere & TSFilter & " And [Serial] <> '' Group By [Type], [Stock], SGroup , [G_Code], [G_Name], [Color], [Mensure], [Serial] Having (Sum([QtyIn] - [QtyOut]) / 2) > 0 Order By [G_Code]", GSQLConnection)
                GDR = GSQLCmd.ExecuteReader
                If Err.Number <> 0 Then ErrText = Err.Description
                DT1.Load(GDR)
                DG.DataSource = DT1
                GDR.Close()
                Call S_Enabled()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd = New OleDbCommand("SELECT [Stock], SGroup , [G_Code], [G_Name], [Type], [Color], [Mensure], [Serial], Sum([QtyIn] - [QtyOut]) AS QtyNow FROM Stock_F_G" & SWhere & TSFilter & " And [Serial] <> '' Group By [Type], [Stock], SGroup , [G_Code], [G_Name], [Color], [Mensure], [Serial] Having (Sum([QtyIn] - [QtyOut]) / 2) > 0 Order By [G_Code]", AccessConnection)
                AccessDR = AccessCmd.ExecuteReader
                If Err.Number <> 0 Then ErrText = Err.Description
                DT1.Load(AccessDR)
                DG.DataSource = DT1
                AccessDR.Close()
                Call S_Enabled()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd = New MySqlCommand("SELECT Stock, SGroup, G_Code, G_Name, Type, Color, Mensure, Serial, Sum(QtyIn - QtyOut) AS QtyNow FROM Stock_F_G" & SWhere & TSFilter & " And Serial <> '' Group By Type, Stock, SGroup, G_Code, G_Name, Color, Mensure, Serial Having (Sum(QtyIn - QtyOut) / 2) > 0 Order By G_Code", MySQLConnection)
                MyDR = MySQLCmd.ExecuteReader
                If Err.Number <> 0 Then ErrText = Err.Description
                DT1.Load(MyDR)
                DG.DataSource = DT1
                MyDR.Close()
                Call S_Enabled()
            End If
            ' Headers and widths are set by position and follow the SELECT order: Stock, SGroup,
            ' G_Code, G_Name, Type, Color, Mensure, Serial, QtyNow. Color and Serial are hidden,
            ' and the product name column fills the remaining width.
            DG.Columns(0).HeaderText = "Warehouse" : DG.Columns(1).HeaderText = "Category"
            DG.Columns(2).HeaderText = "Product Code" : DG.Columns(3).HeaderText = "Product Name"
            DG.Columns(4).HeaderText = "Type" : DG.Columns(5).HeaderText = "Color"
            DG.Columns(6).HeaderText = "Section" : DG.Columns(7).HeaderText = "Serial No"
            DG.Columns(8).HeaderText = "Qty Now"
            DG.Columns(0).Width = 100 : DG.Columns(1).Width = 100 : DG.Columns(2).Width = 100 : DG.Columns(4).Width = 50
            DG.Columns(6).Width = 100 : DG.Columns(5).Visible = False : DG.Columns(7).Visible = False
            DG.Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Else
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' The detail query selects [Number], then the STable columns, then [Num]. This
                ' matches the order of the lists from Get_Fields, so Flex_Size_Caption can apply
                ' widths and captions by index. Rows are ordered by Date, then Number, Num and
                ' TypeE.
                GSQLCmd = New SqlCommand("SELECT [Number], " & STable & ", [Num] FROM Stock_F_G" & SWhere & TSFilter & " Order By [Date], [Number], [Num], [TypeE]", GSQLConnection)
                GDR = GSQLCmd.ExecuteReader
                If Err.Number <> 0 Then ErrText = Err.Description
                DT.Load(GDR)
                DG.DataSource = DT
                GDR.Close()
                Call S_Enabled()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd = New OleDbCommand("SELECT [Number], " & STable & ", [Num] FROM Stock_F_G" & SWhere & TSFilter & " Order By [Date], [Number], [Num], [TypeE]", AccessConnection)
                AccessDR = AccessCmd.ExecuteReader
                If Err.Number <> 0 Then ErrText = Err.Description
                DT.Load(AccessDR)
                DG.DataSource = DT
                AccessDR.Close()
                Call S_Enabled()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd = New MySqlCommand("SELECT Number, " & STable & ", Num FROM Stock_F_G" & SWhere & TSFilter & " Order By Date, Number, Num, TypeE", MySQLConnection)
                MyDR = MySQLCmd.ExecuteReader
                If Err.Number <> 0 Then ErrText = Err.Description
                DT.Load(MyDR)
                DG.DataSource = DT
                MyDR.Close()
                Call S_Enabled()
            End If
            Call Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)
        End If
        '----
        TQtyIn.Text = "Total In : 0" : SumIn.Text = "Input Value : 0"
        TQtyOut.Text = "Total Out : 0" : SumOut.Text = "Output Value : 0"
        SumRet.Text = "Profit Value : 0" : NH.Text = "Profit Ratio : 0"
        ' On a query error the message is shown and the totals query is skipped. The cursor is
        ' restored first because Exit Sub bypasses the reset at the end.
        If ErrText <> "" Then Me.Cursor = Cursors.Default : MsgBox(ErrText, MsgBoxStyle.Critical) : Exit Sub
        ' Totals run only when the grid has rows. They use the same SWhere and TSFilter plus one
        ' more [NoInv] exclusion, so rows with that literal appear in the grid but not in the
        ' totals.
        If DG.RowCount > 0 Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' Users_Check(33) decides whether amounts are multiplied or divided by [SolM]: a
                ' row with GG_Total 100 and SolM 5 adds 500 in one mode and 20 in the other.
                ' TotalIn sums rows with no outgoing quantity and TotalOut sums rows with no
                ' incoming quantity. Both leave out the [NoInv] literal tested in the CASE.
                If Users_Check(33) = True Then
                    GSQLCmd.CommandText = "Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([G_SolRet] * [SolM]) AS SumRet, Sum(CASE WHEN [QtyOut] = 0 And [NoInv] <> 'مناقلة' THEN [GG_Total] * [SolM] ELSE 0 END) AS TotalIn, Sum(CASE WHEN [QtyIn] = 0 And [NoInv] <> 'مناقلة' THEN [GG_Total] * [SolM] ELSE 0 END) AS TotalOut From Stock_F_G" & SWhere & TSFilter & " And [NoInv] <> 'تصحيح'"
                Else
                    GSQLCmd.CommandText = "Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([G_SolRet] / [SolM]) AS SumRet, Sum(CASE WHEN [QtyOut] = 0 And [NoInv] <> 'مناقلة' THEN [GG_Total] / [SolM] ELSE 0 END) AS TotalIn, Sum(CASE WHEN [QtyIn] = 0 And [NoInv] <> 'مناقلة' THEN [GG_Total] / [SolM] ELSE 0 END) AS TotalOut From Stock_F_G" & SWhere & TSFilter & " And [NoInv] <> 'تصحيح'"
                End If
                ' Reuses the command object from the row query and changes only its CommandText. A
                ' SUM over no rows returns NULL; Math.Round then fails, On Error Resume Next skips
                ' that statement, and the label keeps its ': 0' text.
                GDR = GSQLCmd.ExecuteReader : GDR.Read()
                TQtyIn.Text = "Total In : " & Math.Round(GDR("SQtyIn"), Users_Digits) : SumIn.Text = "Input Value : " & Math.Round(GDR("TotalIn"), Users_Digits)
                TQtyOut.Text = "Total Out : " & Math.Round(GDR("SQtyOut"), Users_Digits) : SumOut.Text = "Output Value : " & Math.Round(GDR("TotalOut"), Users_Digits)
                SumRet.Text = "Profit Value : " & Math.Round(GDR("SumRet"), Users_Digits)
                ' The ratio is TotalOut divided by (TotalOut minus SumRet), less one, as a
                ' percentage, which equals SumRet over (TotalOut minus SumRet). For TotalOut 1200
                ' and SumRet 200 this gives 1200 / 1000 - 1 = 0.2, shown as 20 %. When the two are
                ' equal the divisor would be zero, so 0 is shown.
                If GDR("TotalOut") - GDR("SumRet") <> 0 Then
                    NH.Text = "Profit Ratio : " & Math.Round(((GDR("TotalOut") / (GDR("TotalOut") - GDR("SumRet"))) - 1) * 100, Users_Digits) & " %"
                Else
                    NH.Text = "Profit Ratio : 0"
                End If
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                ' Computes the same totals as the SQL Server branch, using IIf in place of CASE
                ' because Access SQL has no CASE expression.
                If Users_Check(33) = True Then
                    AccessCmd.CommandText = "Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([G_SolRet] * [SolM]) AS SumRet, Sum(IIf ([QtyOut] = 0 And [NoInv] <> 'مناقلة', [GG_Total] * [SolM], 0)) AS TotalIn, Sum(IIf ([QtyIn] = 0 And [NoInv] <> 'مناقلة', [GG_Total] * [SolM], 0)) AS TotalOut From Stock_F_G" & SWhere & TSFilter & " And [NoInv] <> 'تصحيح'"
                Else
                    AccessCmd.CommandText = "Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([G_SolRet] / [SolM]) AS SumRet, Sum(IIf ([QtyOut] = 0 And [NoInv] <> 'مناقلة', [GG_Total] / [SolM], 0)) AS TotalIn, Sum(IIf ([QtyIn] = 0 And [NoInv] <> 'مناقلة', [GG_Total] / [SolM], 0)) AS TotalOut From Stock_F_G" & SWhere & TSFilter & " And [NoInv] <> 'تصحيح'"
                End If
                AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                TQtyIn.Text = "Total In : " & Math.Round(AccessDR("SQtyIn"), Users_Digits) : SumIn.Text = "Input Value : " & Math.Round(AccessDR("TotalIn"), Users_Digits)
                TQtyOut.Text = "Total Out : " & Math.Round(AccessDR("SQtyOut"), Users_Digits) : SumOut.Text = "Output Value : " & Math.Round(AccessDR("TotalOut"), Users_Digits)
                SumRet.Text = "Profit Value : " & Math.Round(AccessDR("SumRet"), Users_Digits)
                If AccessDR("TotalOut") - AccessDR("SumRet") <> 0 Then
                    NH.Text = "Profit Ratio : " & Math.Round(((AccessDR("TotalOut") / (AccessDR("TotalOut") - AccessDR("SumRet"))) - 1) * 100, Users_Digits) & " %"
                Else
                    NH.Text = "Profit Ratio : 0"
                End If
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                ' The MySQL form of the same totals, with unbracketed column names.
                If Users_Check(33) = True Then
                    MySQLCmd.CommandText = "Select Sum(QtyIn) AS SQtyIn, Sum(QtyOut) AS SQtyOut, Sum(G_SolRet * SolM) AS SumRet, Sum(CASE WHEN QtyOut = 0 And NoInv <> 'مناقلة' THEN GG_Total * SolM ELSE 0 END) AS TotalIn, Sum(CASE WHEN QtyIn = 0 And NoInv <> 'مناقلة' THEN GG_Total * SolM ELSE 0 END) AS TotalOut From Stock_F_G" & SWhere & TSFilter & " And NoInv <> 'تصحيح'"
                Else
                    MySQLCmd.CommandText = "Select Sum(QtyIn) AS SQtyIn, Sum(QtyOut) AS SQtyOut, Sum(G_SolRet / SolM) AS SumRet, Sum(CASE WHEN QtyOut = 0 And NoInv <> 'مناقلة' THEN GG_Total / SolM ELSE 0 END) AS TotalIn, Sum(CASE WHEN QtyIn = 0 And NoInv <> 'مناقلة' THEN GG_Total / SolM ELSE 0 END) AS TotalOut From Stock_F_G" & SWhere & TSFilter & " And NoInv <> 'تصحيح'"
                End If
                MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
                TQtyIn.Text = "Total In : " & Math.Round(MyDR("SQtyIn"), Users_Digits) : SumIn.Text = "Input Value : " & Math.Round(MyDR("TotalIn"), Users_Digits)
                TQtyOut.Text = "Total Out : " & Math.Round(MyDR("SQtyOut"), Users_Digits) : SumOut.Text = "Output Value : " & Math.Round(MyDR("TotalOut"), Users_Digits)
                SumRet.Text = "Profit Value : " & Math.Round(MyDR("SumRet"), Users_Digits)
                If MyDR("TotalOut") - MyDR("SumRet") <> 0 Then
                    NH.Text = "Profit Ratio : " & Math.Round(((MyDR("TotalOut") / (MyDR("TotalOut") - MyDR("SumRet"))) - 1) * 100, Users_Digits) & " %"
                Else
                    NH.Text = "Profit Ratio : 0"
                End If
                MyDR.Close()
            End If
        End If
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Sets the grid's row colors: violet for plain rows and white for alternate rows. Both values
    ''' are assigned again on every formatting event for every cell.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Violet
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Fills the two type lists. List1 gets only the types the user's Users_CheckL flags allow, all
    ''' checked. List2 gets every type, checked exactly when the same flag allows it. Reading_Record
    ''' turns each unchecked entry in either list into an exclusion. Item text is compared directly
    ''' with [NoInvE], so renaming an item changes the filter.
    ''' </summary>
    Private Sub Add_List1()
        On Error Resume Next
        List1.Items.Clear() : List2.Items.Clear()
        If Users_CheckL(61) = True Then
            List1.Items.Add("Sales", True) : List1.Items.Add("Returned Sales", True)
            List1.Items.Add("Cash Sales", True) : List1.Items.Add("Returned Cash Sales", True)
            List2.Items.Add("Sales", True) : List2.Items.Add("Returned Sales", True)
            List2.Items.Add("Cash Sales", True) : List2.Items.Add("Returned Cash Sales", True)
        Else
            List2.Items.Add("Sales", False) : List2.Items.Add("Returned Sales", False)
            List2.Items.Add("Cash Sales", False) : List2.Items.Add("Returned Cash Sales", False)
        End If
        '--
        If Users_CheckL(51) = True Then
            List1.Items.Add("Purchases", True) : List1.Items.Add("Returned Purchases", True)
            List2.Items.Add("Purchases", True) : List2.Items.Add("Returned Purchases", True)
        Else
            List2.Items.Add("Purchases", False) : List2.Items.Add("Returned Purchases", False)
        End If
        '----
        If Users_CheckL(71) = True Then
            List1.Items.Add("Products Out", True) : List1.Items.Add("Returned Out", True)
            List1.Items.Add("Products In", True) : List1.Items.Add("Secretariats Out", True)
            List1.Items.Add("Secretariats In", True)
            List2.Items.Add("Products Out", True) : List2.Items.Add("Returned Out", True)
            List2.Items.Add("Products In", True) : List2.Items.Add("Secretariats Out", True)
            List2.Items.Add("Secretariats In", True)
        Else
            List2.Items.Add("Products Out", False) : List2.Items.Add("Returned Out", False)
            List2.Items.Add("Products In", False) : List2.Items.Add("Secretariats Out", False)
            List2.Items.Add("Secretariats In", False)
        End If
        If Users_CheckL(101) = True Then
            List1.Items.Add("POS Cash", True)
            List2.Items.Add("POS Cash", True)
        Else
            List2.Items.Add("POS Cash", False)
        End If

        '--
        If Users_CheckL(51) = True Then
            List1.Items.Add("Opening Inventory", True)
            List2.Items.Add("Opening Inventory", True)
        Else
            List2.Items.Add("Opening Inventory", False)
        End If
        '---
        If Users_CheckL(81) = True Then
            List1.Items.Add("Collection Of Items", True) : List1.Items.Add("Dismantling Items", True)
            List1.Items.Add("Correction Items", True)
            List2.Items.Add("Collection Of Items", True) : List2.Items.Add("Dismantling Items", True)
            List2.Items.Add("Correction Items", True)
        Else
            List2.Items.Add("Collection Of Items", False) : List2.Items.Add("Dismantling Items", False)
            List2.Items.Add("Correction Items", False)
        End If
        '--
        If Users_CheckL(91) = True Then
            List1.Items.Add("Transfers Of Items", True)
            List2.Items.Add("Transfers Of Items", True)
        Else
            List2.Items.Add("Transfers Of Items", False)
        End If

        ' Selecting index 0 raises List1_SelectedValueChanged, which does nothing during load
        ' because Is_SP is still False. If List1 ends up empty, that assignment fails and On Error
        ' Resume Next moves on to List2.
        List1.SelectedIndex = 0 : List2.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Escape closes the form, and F5 reruns Flex_Ref with the current filters.
    ''' </summary>
    Private Sub FrmBAE41_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' The order matters. Is_SP is False while the lists and combo boxes are filled, so their
    ''' change events do not refresh with half-built filters. Auto_Size builds the column lists
    ''' before the first Flex_Ref needs them. Is_SP turns True just before that refresh, so
    ''' Reading_Record does not add [Number] = 0.
    ''' </summary>
    Private Sub FrmBAE41_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Is_SP = False
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F") : Call Add_List1()
        ' An empty entry is added to SMoney so that choosing it gives Like '%%' and removes the
        ' [Money] filter.
        Call Read_SMoney(SMoney) : SMoney.Items.Add("")
        Call Read_Text(Mensure, "Stock_B", "Mensure")
        Call Read_Group(SGroup)
        Call Read_Stock(SStock)
        ' The form starts with no extra condition from the filter dialog.
        TSFilter = ""
        Call Auto_Size()
        Is_SP = True
        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Empties both tables when the form closes.
    ''' </summary>
    Private Sub FrmBAE41_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
        DT1.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens FrmFilterE after setting T_NumRec to 126. In a single-line If every statement after
    ''' the colon is conditional, so TSFilter changes and the grid refreshes only when PassGo is
    ''' True.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        If IsSerial = True Then Exit Sub
        T_NumRec = 126 : FrmFilterE.ShowDialog(Me)
        If PassGo Then TSFilter = SFilter : Flex_Ref()
    End Sub

    ''' <summary>
    ''' Finds the row whose Number and Num match the first and last grid columns, stores its
    ''' G_NumCode in T_NumRec and opens FrmBNE1. The form opens modeless when Users_Check(10) is
    ''' True and modal otherwise. New_Edit(3) takes P04's enabled state. If the lookup finds
    ''' nothing, T_NumRec keeps whatever value it held before.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click
        On Error Resume Next
        If IsSerial = True Then Exit Sub
        If DG.RowCount = 0 Then Exit Sub
        Dim I As New FrmBNE1
        DG.Focus() : New_Edit(3) = P04.Enabled : GSearch(1) = ""
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Val turns the cell values into numbers for the unquoted comparison; a blank or
            ' non-numeric cell gives 0.
            GSQLCmd.CommandText = "SELECT * FROM [Stock_F_G] Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value) & " And [Num] = " & Val(DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value)
            GDR = GSQLCmd.ExecuteReader : GDR.Read()
            If GDR.HasRows Then T_NumRec = GDR("G_NumCode")
            GDR.Close() : Is_Save(3) = False
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [Stock_F_G] Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value) & " And [Num] = " & Val(DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value)
            AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
            If AccessDR.HasRows Then T_NumRec = AccessDR("G_NumCode")
            AccessDR.Close() : Is_Save(3) = False
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM Stock_F_G Where Number = " & Val(DG.Item(0, DG.CurrentRow.Index).Value) & " And Num = " & Val(DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value)
            MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
            If MyDR.HasRows Then T_NumRec = MyDR("G_NumCode")
            MyDR.Close() : Is_Save(3) = False
        End If
        If Users_Check(10) = True Then
            I.Show(Me)
        Else
            I.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Prints the grid with a header built from the date range and a footer copied from the six
    ''' summary labels. The footer therefore reflects the last refresh, not the current filter
    ''' boxes.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = "Daily Products Statement - From " & FDate.Value & " To " & TDate.Value
        Footer = TQtyIn.Text & "    " & SumIn.Text & "    " & TQtyOut.Text & "    " & SumOut.Text & "    " & SumRet.Text & "    " & NH.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub

    ''' <summary>
    ''' Resets FDate and TDate through Get_Dates for Stock_F, as on load, and reloads.
    ''' </summary>
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Opens FrmFixedE with T_NumRec set to 126. When PassGo is True both Get_Fields and Flex_Ref
    ''' run, because the grid only picks up new widths and captions once the lists are rebuilt.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        If IsSerial = True Then Exit Sub
        T_NumRec = 126 : FrmFixedE.ShowDialog(Me)
        If PassGo = True Then Call Get_Fields() : Flex_Ref()
    End Sub

    ''' <summary>
    ''' Hands the grid itself to ExpExcelE before showing it modally.
    ''' </summary>
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelE.DG = DG : ExpExcelE.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Loads G_Code and SGroup of the current row into tCode and tGroup, clears tColor and
    ''' tMensure, and opens FrmBAE44, modeless or modal by Users_Check(10). If no row matches, tCode
    ''' and tGroup keep their earlier values.
    ''' </summary>
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        If IsSerial = True Then Exit Sub
        If DG.RowCount > 0 Then
            Dim I As New FrmBAE44
            DG.Focus()
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [Stock_F_G] Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value) & " And [Num] = " & Val(DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value)
                GDR = GSQLCmd.ExecuteReader : GDR.Read()
                If GDR.HasRows Then tCode = GDR("G_Code") : tGroup = GDR("SGroup")
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [Stock_F_G] Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value) & " And [Num] = " & Val(DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value)
                AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                If AccessDR.HasRows Then tCode = AccessDR("G_Code") : tGroup = AccessDR("SGroup")
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM Stock_F_G Where Number = " & Val(DG.Item(0, DG.CurrentRow.Index).Value) & " And Num = " & Val(DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value)
                MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
                If MyDR.HasRows Then tCode = MyDR("G_Code") : tGroup = MyDR("SGroup")
                MyDR.Close()
            End If
            tColor = "" : tMensure = ""
            If Users_Check(10) = True Then
                I.Show(Me)
            Else
                I.ShowDialog(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Refreshes when the selected entry of List1 changes; it is ignored until load has finished.
    ''' </summary>
    Private Sub List1_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles List1.SelectedValueChanged
        If Is_SP = False Then Exit Sub
        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' One handler serves the money, warehouse, group and unit combo boxes, and each refreshes on a
    ''' new selection once Is_SP is True.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged, SStock.SelectedIndexChanged, SGroup.SelectedIndexChanged, Mensure.SelectedIndexChanged
        If Is_SP = False Then Exit Sub
        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter in any of these controls refreshes. Unlike the selection handlers, this one does not
    ''' check Is_SP.
    ''' </summary>
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles FDate.KeyDown, TDate.KeyDown, NumInv.KeyDown, BName.KeyDown, SStock.KeyDown, SGroup.KeyDown, Mensure.KeyDown
        If e.KeyCode = Keys.Enter Then Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' When Users_CheckL(1) allows it, F4 opens the FrmALE1 picker with tName seeded from the typed
    ''' text and tCode cleared. A result of 1 or 6 (DialogResult.OK or DialogResult.Yes) copies
    ''' column 2 of the picker's current row into SCode; any other result leaves the box as it was.
    ''' Enter refreshes.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim I As New FrmALE1, K As Integer
            tName = SCode.Text : tCode = ""
            K = I.ShowDialog(Me)
            If K = 1 Or K = 6 Then
                SCode.Text = I.DG.Item(2, I.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Follows the same pattern as SCode_KeyDown, using FrmALE5 for the CCode box.
    ''' </summary>
    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim I As New FrmALE5, K As Integer
            tName = CCode.Text : tCode = ""
            K = I.ShowDialog(Me)
            If K = 1 Or K = 6 Then
                CCode.Text = I.DG.Item(2, I.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' When Users_CheckL(11) allows it, F4 opens FrmBLE1 with tCode seeded from F_Code and tGroup
    ''' from SGroup. An OK or Yes result copies column 1 of the picked row into F_Code. Enter
    ''' refreshes.
    ''' </summary>
    Private Sub F_Code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles F_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim I As New FrmBLE1, K As Integer
            tCode = F_Code.Text : tName = "" : tGroup = SGroup.Text
            K = I.ShowDialog(Me)
            If K = 1 Or K = 6 Then
                F_Code.Text = I.DG.Item(1, I.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Mirrors F_Code_KeyDown for the upper bound of the code range.
    ''' </summary>
    Private Sub T_Code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles T_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim I As New FrmBLE1, K As Integer
            tCode = T_Code.Text : tName = "" : tGroup = SGroup.Text
            K = I.ShowDialog(Me)
            If K = 1 Or K = 6 Then
                T_Code.Text = I.DG.Item(1, I.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub
    '---
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        ' SuppressKeyPress stops the grid from moving to the next row on Enter, so Open_Form reads
        ' the row the user was on.
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            If IsSerial = True Then Exit Sub
            e.SuppressKeyPress = True : Call Open_Form()
        End If
    End Sub
    ''' <summary>
    ''' Double-click opens the same document as Enter; both do nothing in the serial layout.
    ''' </summary>
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If IsSerial = True Then Exit Sub
        If DG.RowCount > 0 Then Call Open_Form()
    End Sub

    ''' <summary>
    ''' Looks up the current row's document by [Number], reads its CodeInv into tNumInv and its
    ''' Number into T_NumRec, and opens the matching form. Codes 0 to 2 share FrmSNE1 and differ
    ''' only in which Users_CheckL flag sets New_Edit(9). Codes 4, 5, 6, 7 and 8 to 10 each have
    ''' their own form and flag. Any other code opens nothing.
    ''' </summary>
    Private Sub Open_Form()
        On Error Resume Next
        Dim Found As Boolean = False
        Err.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Only Number is used here. CodeInv picks which document form opens and T_NumRec tells
            ' it which record; if nothing is found, no form opens.
            GSQLCmd.CommandText = "SELECT * FROM [Stock_F_G] Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value)
            GDR = GSQLCmd.ExecuteReader : GDR.Read()
            If GDR.HasRows Then tNumInv = GDR("CodeInv") : T_NumRec = GDR("Number") : Found = True
            GDR.Close() : Is_Save(3) = False
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [Stock_F_G] Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value)
            AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
            If AccessDR.HasRows Then tNumInv = AccessDR("CodeInv") : T_NumRec = AccessDR("Number") : Found = True
            AccessDR.Close() : Is_Save(3) = False
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM Stock_F_G Where Number = " & Val(DG.Item(0, DG.CurrentRow.Index).Value)
            MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
            If MyDR.HasRows Then tNumInv = MyDR("CodeInv") : T_NumRec = MyDR("Number") : Found = True
            MyDR.Close() : Is_Save(3) = False
        End If
        ' A failed lookup shows the error and stops before any form opens.
        If Err.Number <> 0 Then
            MsgBox(Err.Description, MsgBoxStyle.Critical)
            Exit Sub
        End If
        If Not Found Then Exit Sub
        Select Case tNumInv
            Case 0, 1, 2
                Dim I As New FrmSNE1
                Is_Save(9) = False : GSearch(3) = ""
                If tNumInv = 0 Then
                    New_Edit(9) = Users_CheckL(62)
                ElseIf tNumInv = 1 Then
                    New_Edit(9) = Users_CheckL(52)
                ElseIf tNumInv = 2 Then
                    New_Edit(9) = Users_CheckL(72)
                End If
                ' In every case, Users_Check(10) decides whether the form opens modeless or as a
                ' modal dialog.
                If Users_Check(10) = True Then
                    I.Show(Me)
                Else
                    I.ShowDialog(Me)
                End If
            Case 4
                Dim I As New FrmSNE5
                New_Edit(17) = Users_CheckL(112)
                If Users_Check(10) = True Then
                    I.Show(Me)
                Else
                    I.ShowDialog(Me)
                End If
            Case 5
                Dim I As New FrmBNE3
                New_Edit(2) = Users_CheckL(52)
                If Users_Check(10) = True Then
                    I.Show(Me)
                Else
                    I.ShowDialog(Me)
                End If
            Case 6
                Dim I As New FrmSNE3
                New_Edit(15) = Users_CheckL(82)
                If Users_Check(10) = True Then
                    I.Show(Me)
                Else
                    I.ShowDialog(Me)
                End If
            Case 7
                Dim I As New FrmSNE4
                New_Edit(16) = Users_CheckL(92)
                If Users_Check(10) = True Then
                    I.Show(Me)
                Else
                    I.ShowDialog(Me)
                End If
            Case 8, 9, 10
                Dim I As New FrmSNE2
                New_Edit(18) = Users_CheckL(102)
                Is_Save(18) = False : GSearch(5) = ""
                If Users_Check(10) = True Then
                    I.Show(Me)
                Else
                    I.ShowDialog(Me)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Shift plus left click replaces List1 with what Change_CheckedListBox returns, while other
    ''' clicks keep the list's normal behavior. MyBase.OnMouseDown passes the same event on to the
    ''' form.
    ''' </summary>
    Private Sub List1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If (ModifierKeys And Keys.Shift) <> 0 Then
                List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub
End Class
