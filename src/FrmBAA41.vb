Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports System.Data

Public Class FrmBAA41
    ''' <summary>
    ''' Holds the GroupBox width from before a resize, then the difference between the new and old
    ''' widths, which is applied to the other controls.
    ''' </summary>
    Dim Xi As Integer
    ''' <summary>
    ''' Result table for the per-movement query. It is bound to DG when IsSerial is False.
    ''' </summary>
    Dim DT As New DataTable
    ''' <summary>
    ''' Result table for the grouped serial-number query. It is bound to DG when IsSerial is True.
    ''' </summary>
    Dim DT1 As New DataTable
    Dim Ok As Boolean = False
    ''' <summary>
    ''' Stays False while Load fills the combo boxes and lists, so their change handlers skip
    ''' Flex_Ref until the form is ready. Reading_Record also adds a [Number] = 0 condition whenever
    ''' it runs while this is False.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Width_List, Field_List, Caption1_List and Caption2_List are parallel lists: entry i of each
    ''' describes grid column i. Get_Fields builds them and Flex_Size_Caption reads them, so all
    ''' four must always have the same length and order.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    ''' <summary>
    ''' When True, Flex_Ref runs the grouped serial query, and the filter, column, open-record and
    ''' item buttons return without doing anything.
    ''' </summary>
    Dim IsSerial As Boolean = False
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' Extra condition text placed straight after SWhere in every query. It starts empty in Load
    ''' and is replaced by SFilter after the filter dialog, so it must be either empty or a fragment
    ''' that can follow the Where clause.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' SWhere is rebuilt by Reading_Record on each Flex_Ref. STable is passed to Read_Records and
    ''' spliced as the column list between [Number] and [Num] in the movement query.
    ''' </summary>
    Dim SWhere, STable As String

    ''' <summary>
    ''' Doubles every single quote so the value can sit inside a '...' literal, for example it's
    ''' becomes it''s. For MySQL it also doubles backslashes, because MySQL reads a backslash inside
    ''' a string literal as an escape. Neither replacement adds the other's character, so their
    ''' order does not matter.
    ''' </summary>
    Private Function Sql_Text(ByVal Value As String) As String
        Sql_Text = Replace(Value, "'", "''")
        If DatabaseType = DatabaseTypes.MySql Then Sql_Text = Replace(Sql_Text, "\", "\\")
    End Function

    ''' <summary>
    ''' Builds the full Where clause into SS, which is passed by reference (Flex_Ref passes SWhere).
    ''' Under On Error Resume Next a failing step is skipped and SS keeps whatever was built up to
    ''' that point.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        On Error Resume Next
        Dim I, J As Integer
        ' Date literals are quoted for SQL Server and MySQL and wrapped in # for Access. Both
        ' bounds are formatted with R_Date, and Between includes both ends.
        If DatabaseType = DatabaseTypes.SQLServer Then
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            SS = " Where [Date] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        End If

        ' Each unchecked List1 entry adds an exclusion for that [NoInv] value. For example,
        ' leaving one entry unchecked and the rest checked adds one " And [NoInv] <> '...'" term.
        For I = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(I) = False Then
                SS = SS & " And [NoInv] <> '" & List1.Items(I) & "'"
            End If
        Next

        ' List2 holds every movement type as Add_List1 set it. Types the user has no right for are
        ' added unchecked, so they are excluded here even though List1 never shows them.
        For J = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(J) = False Then
                SS = SS & " And [NoInv] <> '" & List2.Items(J) & "'"
            End If
        Next

        ' Each text filter is a Like '%text%' match, so an empty box becomes '%%' and matches any
        ' non-null value; rows whose column is NULL never pass. For example, SCode "12" keeps rows
        ' whose code or name contains 12. Rows with [CodeInv] 4 and rows of the 'نموذج صنع' type
        ' are always excluded.
        SS = SS & " And ([Code] Like '%" & Sql_Text(SCode.Text) & "%' OR [Name] Like '%" & Sql_Text(SCode.Text) & "%')" & " And ([CCode] Like '%" & Sql_Text(CCode.Text) & "%' OR [Customer] Like '%" _
            & Sql_Text(CCode.Text) & "%') And [Money] Like '%" & Sql_Text(SMoney.Text) & "%' And [NumInv] Like '%" & Sql_Text(NumInv.Text) & "%' And [CodeInv] <> 4 And [G_Name] Like '%" & Sql_Text(BName.Text) & "%' And [NoInv] <> 'نموذج صنع'"
        ' Item code range: only From gives >=, only To gives <=, and both give an inclusive range.
        ' The comparison is done on text, so with From = "10" the code "9" is included because "9"
        ' sorts after "10".
        If Trim(F_Code.Text) <> "" And Trim(T_Code.Text) = "" Then
            SS = SS & " And G_Code >= '" & Sql_Text(F_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) = "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) <> "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code >= '" & Sql_Text(F_Code.Text) & "' And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
        End If

        ' Without right 34, rows whose [SP] flag is set are dropped. SQL Server compares against
        ' the text 'False', while Access and MySQL use a boolean literal.
        If Users_Check(34) = False And DatabaseType = DatabaseTypes.SQLServer Then
            SS = SS & " And [SP] = 'False'"
        ElseIf Users_Check(34) = False And DatabaseType <> DatabaseTypes.SQLServer Then
            SS = SS & " And [SP] = False"
        End If

        ' The group, unit and store combo boxes filter by exact match, and only when something is
        ' selected. An empty box adds no condition.
        If SGroup.Text <> "" Then
            SS = SS & " And [SGroup] = '" & Sql_Text(SGroup.Text) & "'"
        End If

        If Mensure.Text <> "" Then
            SS = SS & " And [Mensure] = '" & Sql_Text(Mensure.Text) & "'"
        End If

        If SStock.Text <> "" Then
            SS = SS & " And [Stock] = '" & Sql_Text(SStock.Text) & "'"
        End If

        ' This only happens when Flex_Ref runs while Is_SP is still False; it then limits the rows
        ' to [Number] 0.
        If Is_SP = False Then
            SS = SS & " And [Number] = 0"
        End If

        ' Runs over the finished clause, so any condition appended after this point would not pass
        ' through Replace_MySql.
        If DatabaseType = DatabaseTypes.MySql Then
            SS = Replace_MySql(SS)
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the four parallel lists in the same order as the movement SELECT: Number first,
    ''' then the configured columns for set 26 read by Read_Records, then Num last. Number and Num
    ''' get width 0, which keeps them in the grid but out of view. Open_Form, P04 and P11 rely on
    ''' this order, reading Number from column 0 and Num from the last column.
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

        ' Set 26 is also the value P02 and P08 put in T_NumRec before opening the filter and
        ' column dialogs.
        Call Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 26)

        Field_List.Items.Add("Num")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        Dim I As Integer
        ' Without the Can_Sell_Price_Less_BuyPrice right, the G_SolRet column width is set to 0,
        ' so that column is present but invisible.
        For I = 0 To Field_List.Items.Count - 1
            If Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = False And Field_List.Items(I) = "G_SolRet" Then Width_List.Items(I) = 0
        Next

    End Sub

    ''' <summary>
    ''' Loads the column lists, then places the form 20 pixels in from the top and left and sizes it
    ''' from the main form. The size change raises SizeChanged, which lays out the controls.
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
    ''' Works by difference: Xi becomes the new GroupBox width minus the old one. For example, with
    ''' a GroupBox of 800 and a form width of 1000, the GroupBox becomes 960 and Xi is 160, so the
    ''' grid and filter boxes widen by 160 and the right-side labels shift by 160. Because only the
    ''' change is applied, positions add up across resizes.
    ''' </summary>
    Private Sub FrmBAA41_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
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
        ' Unlike the widths, the grid height is set in absolute terms: the form height minus the
        ' toolbar, the GroupBox, the totals strip and 62.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62

        ' The six total labels each get one sixth of the strip. For example, a width of 960 gives
        ' 160 each; 1000 gives 166.67, which is rounded when assigned to the integer Width.
        TQtyIn.Width = SubTotal.Width / 6
        TQtyOut.Width = SubTotal.Width / 6
        SumIn.Width = SubTotal.Width / 6
        SumOut.Width = SubTotal.Width / 6
        SumRet.Width = SubTotal.Width / 6
        NH.Width = SubTotal.Width / 6
    End Sub

    ''' <summary>
    ''' Enables the open, print, export and item buttons from the user's rights, but only when the
    ''' grid has rows. With no rows they are all disabled.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next

        If DG.RowCount > 0 Then
            P04.Enabled = Users_CheckL(12)
            P06.Enabled = Users_CheckL(162)
            P09.Enabled = Users_CheckL(162)
            P11.Enabled = Users_CheckL(161)
        Else
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P11.Enabled = False
        End If

        ' This is set after the If block, so P08 follows the right even when the grid is empty,
        ' overriding the False set above. The profit labels are shown or hidden by the same right.
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        NH.Visible = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        SumRet.Visible = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub

    ''' <summary>
    ''' Central refresh. It builds SWhere, detaches and clears the grid's tables, runs the list
    ''' query for the current mode, sets the column captions, and then runs a totals query that
    ''' reuses the same command object with new CommandText. Any change to filtering belongs in
    ''' Reading_Record, because both queries share SWhere and TSFilter.
    ''' </summary>
    Private Sub Flex_Ref()
        ' Errors in the list query jump to the handler at the end, which closes the readers and
        ' reports the error. Further down the totals switch to Resume Next.
        On Error GoTo Flex_Ref_Err
        Me.Cursor = Cursors.WaitCursor

        Call Reading_Record(SWhere)

        ' The grid is detached from both tables before they are cleared and reloaded, so it never
        ' shows a table while that table is being refilled.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DT1.Clear()
        DG.ClearSelection()
        DG.DataSource = Nothing

        DT.Clear()

        ' Serial mode groups rows by item and serial number with the remaining quantity QtyIn -
        ' QtyOut, skipping rows with an empty serial. Only groups whose halved sum is above 0 are
        ' kept. For example, in 10 and out 6 gives 4 / 2 = 2, so the group is kept; in 6 and out 6
        ' gives 0, so it is dropped.
        If IsSerial = True Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd = New SqlCommand("SELECT [Stock], SGroup , [G_Code], [G_Name], [Type], [Color], [Mensure], [Serial], " _
                    & "Sum([QtyIn] - [QtyOut]) AS QtyNow FROM Stock_F_G" & SWhere & TSFilter & " And [Serial] <> '' Group By [Type], [Stock], SGroup , " _
                    & "[G_Code], [G_Name], [Color], [Mensure], [Serial] Having (Sum([QtyIn] - [QtyOut]) / 2) > 0 Order By [G_Code]", GSQLConnection)
                GDR = GSQLCmd.ExecuteReader
                DT1.Load(GDR)
                DG.DataSource = DT1
                GDR.Close()

                Call S_Enabled()

            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd = New OleDbCommand("SELECT [Stock], SGroup , [G_Code], [G_Name], [Type], [Color], [Mensure], [Serial], " _
                    & "Sum([QtyIn] - [QtyOut]) AS QtyNow FROM Stock_F_G" & SWhere & TSFilter & " And [Serial] <> '' Group By [Type], [Stock], SGroup , " _
                    & "[G_Code], [G_Name], [Color], [Mensure], [Serial] Having (Sum([QtyIn] - [QtyOut]) / 2) > 0 Order By [G_Code]", AccessConnection)
                AccessDR = AccessCmd.ExecuteReader
                DT1.Load(AccessDR)
                DG.DataSource = DT1
                AccessDR.Close()

                Call S_Enabled()

            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd = New MySqlCommand("SELECT Stock, SGroup, G_Code, G_Name, Type, Color, Mensure, Serial, " _
                    & "Sum(QtyIn - QtyOut) AS QtyNow FROM Stock_F_G" & SWhere & TSFilter & " And Serial <> '' Group By Type, Stock, SGroup, G_Code, G_Name, " _
                    & "Color, Mensure, Serial Having (Sum(QtyIn - QtyOut) / 2) > 0 Order By G_Code", MySQLConnection)
                MyDR = MySQLCmd.ExecuteReader
                DT1.Load(MyDR)
                DG.DataSource = DT1
                MyDR.Close()

                Call S_Enabled()
            End If

            ' Headers, widths and visibility are set by position, so they depend on the SELECT
            ' order: Stock, SGroup, G_Code, G_Name, Type, Color, Mensure, Serial, QtyNow. Columns
            ' 5 (Color) and 7 (Serial) are hidden.
            DG.Columns(0).HeaderText = "المستودع"
            DG.Columns(1).HeaderText = "المجموعة"
            DG.Columns(2).HeaderText = "رمز المادة"
            DG.Columns(3).HeaderText = "إسم المادة"
            DG.Columns(4).HeaderText = "الوحدة"
            DG.Columns(5).HeaderText = "اللون"
            DG.Columns(6).HeaderText = "ألقسم"
            DG.Columns(7).HeaderText = "Serial No"
            DG.Columns(8).HeaderText = "الكمية المتبقية"
            DG.Columns(0).Width = 100
            DG.Columns(1).Width = 100
            DG.Columns(2).Width = 100
            DG.Columns(4).Width = 50
            DG.Columns(6).Width = 100
            DG.Columns(5).Visible = False
            DG.Columns(7).Visible = False
            DG.Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        Else
            ' Movement mode returns one row per movement, ordered by date and then by Number, Num
            ' and TypeE. The column order matches the lists Get_Fields built.
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd = New SqlCommand("SELECT [Number], " & STable & ", [Num] FROM Stock_F_G" & SWhere & TSFilter & " Order By [Date], [Number], [Num], [TypeE]", GSQLConnection)
                GDR = GSQLCmd.ExecuteReader
                DT.Load(GDR)
                DG.DataSource = DT
                GDR.Close()

                Call S_Enabled()

            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd = New OleDbCommand("SELECT [Number], " & STable & ", [Num] FROM Stock_F_G" & SWhere & TSFilter & " Order By [Date], [Number], [Num], [TypeE]", AccessConnection)
                AccessDR = AccessCmd.ExecuteReader
                DT.Load(AccessDR)
                DG.DataSource = DT
                AccessDR.Close()

                Call S_Enabled()

            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd = New MySqlCommand("SELECT Number, " & STable & ", Num FROM Stock_F_G" & SWhere & TSFilter & " Order By Date, Number, Num, TypeE", MySQLConnection)
                MyDR = MySQLCmd.ExecuteReader
                DT.Load(MyDR)
                DG.DataSource = DT
                MyDR.Close()

                Call S_Enabled()
            End If

            ' Applies captions and widths from the parallel lists. This works only if STable lists
            ' the same columns Read_Records put between Number and Num.
            Call Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)

        End If

        ' A sum that is null (only correction rows match) leaves its zero text below.
        On Error Resume Next
        ' Every caption is reset to zero first, so an empty grid or a failing totals step leaves 0
        ' rather than the previous figures.
        TQtyIn.Text = "مجموع الإدخال : 0"
        SumIn.Text = "قيمة الإدخال : 0"
        TQtyOut.Text = "مجموع الإخراج : 0"
        SumOut.Text = "قيمة الإخراج : 0"
        SumRet.Text = "قيمة الربح : 0"
        NH.Text = "نسبة الربح : 0"

        ' Totals run only when the list query returned rows. They use the same filters but leave
        ' out 'تصحيح' rows.
        If DG.RowCount > 0 Then
            If DatabaseType = DatabaseTypes.SQLServer Then

                ' Right 33 decides whether amounts are multiplied or divided by [SolM]. For
                ' example, GG_Total 100 with SolM 2 gives 200 in the first case and 50 in the
                ' second. Quantity sums include 'مناقلة' rows, but the value sums leave them out.
                ' TotalIn takes rows with QtyOut 0 and TotalOut takes rows with QtyIn 0, so a row
                ' with both quantities at 0 counts in both.
                If Users_Check(33) = True Then
                    GSQLCmd.CommandText = "Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([G_SolRet] * [SolM]) AS SumRet, " _
                        & "Sum(CASE WHEN [QtyOut] = 0 And [NoInv] <> 'مناقلة' THEN [GG_Total] * [SolM] ELSE 0 END) AS TotalIn, " _
                    & "Sum(CASE WHEN [QtyIn] = 0 And [NoInv] <> 'مناقلة' THEN [GG_Total] * [SolM] ELSE 0 END) AS TotalOut From Stock_F_G" & SWhere & TSFilter _
                    & " And [NoInv] <> 'تصحيح'"
                Else
                    GSQLCmd.CommandText = "Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([G_SolRet] / [SolM]) AS SumRet, " _
                        & "Sum(CASE WHEN [QtyOut] = 0 And [NoInv] <> 'مناقلة' THEN [GG_Total] / [SolM] ELSE 0 END) AS TotalIn, " _
                   & "Sum(CASE WHEN [QtyIn] = 0 And [NoInv] <> 'مناقلة' THEN [GG_Total] / [SolM] ELSE 0 END) AS TotalOut From Stock_F_G" & SWhere & TSFilter _
                   & " And [NoInv] <> 'تصحيح'"
                End If

                GDR = GSQLCmd.ExecuteReader
                ' The aggregate query returns exactly one row, so a single Read positions the
                ' reader on it.
                GDR.Read()
                TQtyIn.Text = "مجموع الإدخال : " & Math.Round(GDR("SQtyIn"), Users_Digits)
                SumIn.Text = "قيمة الإدخال : " & Math.Round(GDR("TotalIn"), Users_Digits)
                TQtyOut.Text = "مجموع الإخراج : " & Math.Round(GDR("SQtyOut"), Users_Digits)
                SumOut.Text = "قيمة الإخراج : " & Math.Round(GDR("TotalOut"), Users_Digits)
                SumRet.Text = "قيمة الربح : " & Math.Round(GDR("SumRet"), Users_Digits)
                ' The profit ratio is TotalOut / (TotalOut - SumRet) - 1, times 100. For example,
                ' TotalOut 1200 and SumRet 200 give 1200 / 1000 - 1 = 0.2, shown as 20 %. When the
                ' denominator is 0, 0 is shown instead of dividing.
                If GDR("TotalOut") - GDR("SumRet") <> 0 Then
                    NH.Text = "نسبة الربح : " & Math.Round(((GDR("TotalOut") / (GDR("TotalOut") - GDR("SumRet"))) - 1) * 100, Users_Digits) & " %"
                Else
                    NH.Text = "نسبة الربح : 0"
                End If
                GDR.Close()

            ElseIf DatabaseType = DatabaseTypes.Access Then

                If Users_Check(33) = True Then
                    AccessCmd.CommandText = "Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([G_SolRet] * [SolM]) AS SumRet, " _
                        & "Sum(IIf ([QtyOut] = 0 And [NoInv] <> 'مناقلة', [GG_Total] * [SolM], 0)) AS TotalIn, " _
                    & "Sum(IIf ([QtyIn] = 0 And [NoInv] <> 'مناقلة', [GG_Total] * [SolM], 0)) AS TotalOut From Stock_F_G" & SWhere & TSFilter _
                    & " And [NoInv] <> 'تصحيح'"
                Else
                    AccessCmd.CommandText = "Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([G_SolRet] / [SolM]) AS SumRet, " _
                        & "Sum(IIf ([QtyOut] = 0 And [NoInv] <> 'مناقلة', [GG_Total] / [SolM], 0)) AS TotalIn, " _
                    & "Sum(IIf ([QtyIn] = 0 And [NoInv] <> 'مناقلة', [GG_Total] / [SolM], 0)) AS TotalOut From Stock_F_G" & SWhere & TSFilter _
                    & " And [NoInv] <> 'تصحيح'"
                End If

                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                TQtyIn.Text = "مجموع الإدخال : " & Math.Round(AccessDR("SQtyIn"), Users_Digits)
                SumIn.Text = "قيمة الإدخال : " & Math.Round(AccessDR("TotalIn"), Users_Digits)
                TQtyOut.Text = "مجموع الإخراج : " & Math.Round(AccessDR("SQtyOut"), Users_Digits)
                SumOut.Text = "قيمة الإخراج : " & Math.Round(AccessDR("TotalOut"), Users_Digits)
                SumRet.Text = "قيمة الربح : " & Math.Round(AccessDR("SumRet"), Users_Digits)
                ' Same ratio and zero-denominator guard as in the SQL Server branch.
                If AccessDR("TotalOut") - AccessDR("SumRet") <> 0 Then
                    NH.Text = "نسبة الربح : " & Math.Round(((AccessDR("TotalOut") / (AccessDR("TotalOut") - AccessDR("SumRet"))) - 1) * 100, Users_Digits) & " %"
                Else
                    NH.Text = "نسبة الربح : 0"
                End If
                AccessDR.Close()

            ElseIf DatabaseType = DatabaseTypes.MySql Then

                If Users_Check(33) = True Then
                    MySQLCmd.CommandText = "Select Sum(QtyIn) AS SQtyIn, Sum(QtyOut) AS SQtyOut, Sum(G_SolRet * SolM) AS SumRet, " _
                        & "Sum(CASE WHEN QtyOut = 0 And NoInv <> 'مناقلة' THEN GG_Total * SolM ELSE 0 END) AS TotalIn, " _
                        & "Sum(CASE WHEN QtyIn = 0 And NoInv <> 'مناقلة' THEN GG_Total * SolM ELSE 0 END) AS TotalOut From Stock_F_G" & SWhere & TSFilter _
                        & " And NoInv <> 'تصحيح'"
                Else
                    MySQLCmd.CommandText = "Select Sum(QtyIn) AS SQtyIn, Sum(QtyOut) AS SQtyOut, Sum(G_SolRet / SolM) AS SumRet, " _
                        & "Sum(CASE WHEN QtyOut = 0 And NoInv <> 'مناقلة' THEN GG_Total / SolM ELSE 0 END) AS TotalIn, " _
                        & "Sum(CASE WHEN QtyIn = 0 And NoInv <> 'مناقلة' THEN GG_Total / SolM ELSE 0 END) AS TotalOut From Stock_F_G" & SWhere & TSFilter _
                        & " And NoInv <> 'تصحيح'"
                End If

                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                TQtyIn.Text = "مجموع الإدخال : " & Math.Round(MyDR("SQtyIn"), Users_Digits)
                SumIn.Text = "قيمة الإدخال : " & Math.Round(MyDR("TotalIn"), Users_Digits)
                TQtyOut.Text = "مجموع الإخراج : " & Math.Round(MyDR("SQtyOut"), Users_Digits)
                SumOut.Text = "قيمة الإخراج : " & Math.Round(MyDR("TotalOut"), Users_Digits)
                SumRet.Text = "قيمة الربح : " & Math.Round(MyDR("SumRet"), Users_Digits)

                ' Same ratio and zero-denominator guard as in the SQL Server branch.
                If MyDR("TotalOut") - MyDR("SumRet") <> 0 Then
                    NH.Text = "نسبة الربح : " & Math.Round(((MyDR("TotalOut") / (MyDR("TotalOut") - MyDR("SumRet"))) - 1) * 100, Users_Digits) & " %"
                Else
                    NH.Text = "نسبة الربح : 0"
                End If

                MyDR.Close()
            End If
        End If

        ' A normal finish resets the cursor and leaves before the error label.
        Me.Cursor = Cursors.Default
        Exit Sub

Flex_Ref_Err:
        ' The readers are shared objects on shared connections. Closing whichever exists keeps an
        ' open reader from blocking the next command on that connection.
        If GDR IsNot Nothing Then GDR.Close()
        If AccessDR IsNot Nothing Then AccessDR.Close()
        If MyDR IsNot Nothing Then MyDR.Close()
        Me.Cursor = Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Critical)
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Sets the whole grid's row colours on every cell-formatting event: violet for normal rows
        ' and white for alternate rows.
        DG.DefaultCellStyle.BackColor = Color.Violet
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White

    End Sub

    ''' <summary>
    ''' Fills both type lists from the user's rights. List1 gets only the permitted types, all
    ''' checked. List2 gets every type, checked when permitted and unchecked otherwise, and
    ''' Reading_Record turns each unchecked entry into an exclusion. Right 51 covers both the
    ''' purchase types and 'أول المدة'.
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

        ' Runs while Is_SP is False, so the selection change it raises does not refresh the grid.
        ' If List1 is empty, the resulting error is skipped by Resume Next.
        List1.SelectedIndex = 0
        List2.SelectedIndex = 0

    End Sub

    Private Sub FrmBAA41_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the form and F5 refreshes the grid.
        If e.KeyCode = Keys.Escape Then
            Me.Close()

        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()

        End If
    End Sub

    ''' <summary>
    ''' Order matters here. Is_SP stays False while the dates, lists and combo boxes are filled, so
    ''' their change events do not query. Auto_Size builds the column lists before the first
    ''' Flex_Ref, and only then is Is_SP set True and the grid loaded once.
    ''' </summary>
    Private Sub FrmBAA41_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Is_SP = False
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F")

        Call Add_List1()

        Call Read_SMoney(SMoney)
        ' The blank item lets the user clear the currency filter, which then becomes Like '%%'.
        SMoney.Items.Add("")
        Call Read_Text(Mensure, "Stock_B", "Mensure")
        Call Read_Group(SGroup)
        Call Read_Stock(SStock)

        TSFilter = ""
        Call Auto_Size()

        Is_SP = True

        Call Flex_Ref()
    End Sub

    Private Sub FrmBAA41_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Clears both result tables when the form closes.
        DT.Clear()
        DT1.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens the filter dialog with T_NumRec set to 26. Only when PassGo comes back True does
    ''' SFilter replace TSFilter, followed by a refresh.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        If IsSerial = True Then Exit Sub
        T_NumRec = 26
        FrmFilterA.ShowDialog(Me)
        If PassGo = True Then
            TSFilter = SFilter
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Finds the movement under the current row by Number (column 0) and Num (the last column) and
    ''' passes its G_NumCode through T_NumRec to FrmBNA1. If no row matches, T_NumRec keeps its
    ''' earlier value.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P04.Click
        On Error Resume Next
        If IsSerial = True Then Exit Sub

        If DG.RowCount = 0 Then
            Exit Sub
        End If

        Dim Frm As New FrmBNA1
        DG.Focus()
        ' The edit permission handed to the opened form follows whether P04 is currently enabled.
        New_Edit(3) = P04.Enabled
        GSearch(1) = ""

        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Val turns the cell values into numeric literals, so an empty or non-numeric cell
            ' becomes 0.
            GSQLCmd.CommandText = "SELECT * FROM [Stock_F_G] Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value) _
                                & " And [Num] = " & Val(DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value)
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            If GDR.HasRows Then
                T_NumRec = GDR("G_NumCode")
            End If
            GDR.Close()
            Is_Save(3) = False

        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [Stock_F_G] Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value) _
                                    & " And [Num] = " & Val(DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value)
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If AccessDR.HasRows Then
                T_NumRec = AccessDR("G_NumCode")
            End If
            AccessDR.Close()
            Is_Save(3) = False

        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM Stock_F_G Where Number = " & Val(DG.Item(0, DG.CurrentRow.Index).Value) _
                               & " And Num = " & Val(DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value)
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            If MyDR.HasRows Then
                T_NumRec = MyDR("G_NumCode")
            End If
            MyDR.Close()
            Is_Save(3) = False
        End If

        ' Right 10 decides whether the detail form opens modeless or modal; the same choice is
        ' made in P11 and Open_Form.
        If Users_Check(10) Then
            Frm.Show(Me)
        Else
            Frm.ShowDialog(Me)
        End If
    End Sub

    Private Sub P06_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P06.Click
        ' Header and Footer are set before printing, and the footer repeats the current total
        ' captions.
        Header = "الحركة اليومية للمواد - خلال الفترة من " & FDate.Value & " ولغاية " & TDate.Value
        Footer = TQtyIn.Text & "    " & SumIn.Text & "    " & TQtyOut.Text & "    " _
                 & SumOut.Text & "    " & SumRet.Text & "    " & NH.Text
        Call ClassPrinterA.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        ' Restores the default date range and then refreshes.
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' After the column dialog, Get_Fields must run before Flex_Ref, so that the lists and STable
    ''' describe the columns the new query returns.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        If IsSerial = True Then Exit Sub
        T_NumRec = 26
        FrmFixedA.ShowDialog(Me)
        If PassGo = True Then
            Call Get_Fields()
            Call Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ' Hands the grid to the export dialog before showing it.
        ExpExcelA.DG = DG
        ExpExcelA.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Reads the current row's item code and group into tCode and tGroup and clears tColor and
    ''' tMensure before opening FrmBAA44. Nothing opens when the grid is empty.
    ''' </summary>
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        If IsSerial = True Then Exit Sub

        If DG.RowCount > 0 Then
            Dim Frm As New FrmBAA44
            DG.Focus()

            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [Stock_F_G] Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value) _
                                    & " And [Num] = " & Val(DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value)
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                If GDR.HasRows Then
                    tCode = GDR("G_Code")
                    tGroup = GDR("SGroup")
                End If
                GDR.Close()

            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [Stock_F_G] Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value) _
                                        & " And [Num] = " & Val(DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value)
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows Then
                    tCode = AccessDR("G_Code")
                    tGroup = AccessDR("SGroup")
                End If
                AccessDR.Close()

            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM Stock_F_G Where Number = " & Val(DG.Item(0, DG.CurrentRow.Index).Value) _
                                        & " And Num = " & Val(DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value)
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows Then
                    tCode = MyDR("G_Code")
                    tGroup = MyDR("SGroup")
                End If
                MyDR.Close()
            End If

            tColor = ""
            tMensure = ""

            If Users_Check(10) Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        End If
    End Sub

    Private Sub List1_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles List1.SelectedValueChanged
        ' Ignored until Load has finished; after that, changing the selected list entry refreshes
        ' the grid.
        If Is_SP = False Then Exit Sub
        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' One handler serves the currency, store, group and unit combo boxes.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged, SStock.SelectedIndexChanged, SGroup.SelectedIndexChanged, Mensure.SelectedIndexChanged
        If Is_SP = False Then Exit Sub
        Call Flex_Ref()
    End Sub

    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles BName.KeyDown, SStock.KeyDown, SGroup.KeyDown, NumInv.KeyDown, Mensure.KeyDown, FDate.KeyDown, TDate.KeyDown
        ' Enter in any of these boxes refreshes the grid.
        If e.KeyCode = Keys.Return Then Call Flex_Ref()
    End Sub

    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        ' F4 opens the lookup only with right 1, passing the current text as tName. A DialogResult
        ' of 1 (OK) or 6 (Yes) copies column 2 of the lookup's current row into the box.
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim Frm As New FrmALA1
            tName = SCode.Text
            tCode = ""

            Dim Result As Integer = Frm.ShowDialog(Me)
            If Result = 1 Or Result = 6 Then
                SCode.Text = Frm.DG.Item(2, Frm.DG.CurrentRow.Index).Value
            End If

        ElseIf e.KeyCode = Keys.Return Then
            Call Flex_Ref()
        End If
    End Sub

    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        ' Same lookup flow as SCode, using FrmALA5 and filling CCode.
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim Frm As New FrmALA5
            tName = CCode.Text
            tCode = ""

            Dim Result As Integer = Frm.ShowDialog(Me)
            If Result = 1 Or Result = 6 Then
                CCode.Text = Frm.DG.Item(2, Frm.DG.CurrentRow.Index).Value
            End If

        ElseIf e.KeyCode = Keys.Return Then
            Call Flex_Ref()

        End If
    End Sub

    Private Sub F_Code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles F_Code.KeyDown
        On Error Resume Next
        ' F4 with right 11 opens the item lookup, seeded with the current code and the selected
        ' group. On OK or Yes, column 1 of the chosen row becomes the lower bound. F4 without the
        ' right falls into the Else branch and does nothing.
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim Frm As New FrmBLA1

            tCode = F_Code.Text
            tName = ""
            tGroup = SGroup.Text

            Dim Result As Integer = Frm.ShowDialog(Me)
            If Result = 1 Or Result = 6 Then
                F_Code.Text = Frm.DG.Item(1, Frm.DG.CurrentRow.Index).Value
            End If

        Else
            If e.KeyCode = Keys.Return Then Call Flex_Ref()

        End If
    End Sub

    Private Sub T_Code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles T_Code.KeyDown
        On Error Resume Next
        ' Same lookup flow as F_Code, filling the upper bound of the code range.
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim Frm As New FrmBLA1

            tCode = T_Code.Text
            tName = ""
            tGroup = SGroup.Text

            Dim Result As Integer = Frm.ShowDialog(Me)
            If Result = 1 Or Result = 6 Then
                T_Code.Text = Frm.DG.Item(1, Frm.DG.CurrentRow.Index).Value
            End If

        Else
            If e.KeyCode = Keys.Return Then Call Flex_Ref()

        End If
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        ' SuppressKeyPress stops the grid from also handling Enter by moving to the next row, so
        ' the row that is opened is the highlighted one. Serial mode opens nothing.
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            If IsSerial = True Then Exit Sub
            e.SuppressKeyPress = True
            Call Open_Form()
        End If
    End Sub

    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        ' A double-click opens the movement's document when the grid has rows, except in serial
        ' mode.
        If IsSerial = True Then Exit Sub
        If DG.RowCount > 0 Then Call Open_Form()
    End Sub

    ''' <summary>
    ''' Looks up the current row's Number and keeps the first matching movement. Its CodeInv goes
    ''' into tNumInv and its Number into T_NumRec; CodeInv then picks the document form to open.
    ''' Codes not listed below, such as 3 or anything above 10, open nothing.
    ''' </summary>
    Private Sub Open_Form()
        On Error Resume Next
        Dim Found As Boolean = False
        ' Clears any earlier error so the check after the lookup reflects only this query.
        Err.Clear()

        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM [Stock_F_G] Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value)
            GDR = GSQLCmd.ExecuteReader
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
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            If MyDR.HasRows Then
                Found = True
                tNumInv = MyDR("CodeInv")
                T_NumRec = MyDR("Number")
            End If
            MyDR.Close()
            Is_Save(3) = False
        End If
        ' Resume Next hides lookup failures, so the error is tested explicitly and reported before
        ' any form opens.
        If Err.Number <> 0 Then
            MsgBox(Err.Description, MsgBoxStyle.Critical)
            Exit Sub
        End If
        If Not Found Then Exit Sub

        ' Codes 0, 1 and 2 share FrmSNA1, each with its own edit right (62, 52 or 72). Every other
        ' case sets that form's New_Edit slot from one right before opening it.
        Select Case tNumInv
            Case 0, 1, 2
                Dim Frm As New FrmSNA1
                Is_Save(9) = False
                GSearch(3) = ""
                If tNumInv = 0 Then
                    New_Edit(9) = Users_CheckL(62)
                ElseIf tNumInv = 1 Then
                    New_Edit(9) = Users_CheckL(52)
                ElseIf tNumInv = 2 Then
                    New_Edit(9) = Users_CheckL(72)
                End If
                If Users_Check(10) Then
                    Frm.Show(Me)
                Else
                    Frm.ShowDialog(Me)
                End If

            Case 4
                Dim Frm As New FrmSNA5
                New_Edit(17) = Users_CheckL(112)
                If Users_Check(10) Then
                    Frm.Show(Me)
                Else
                    Frm.ShowDialog(Me)
                End If

            Case 5
                Dim Frm As New FrmBNA3
                New_Edit(2) = Users_CheckL(52)
                If Users_Check(10) Then
                    Frm.Show(Me)
                Else
                    Frm.ShowDialog(Me)
                End If

            Case 6
                Dim Frm As New FrmSNA3
                New_Edit(15) = Users_CheckL(82)
                If Users_Check(10) Then
                    Frm.Show(Me)
                Else
                    Frm.ShowDialog(Me)
                End If

            Case 7
                Dim Frm As New FrmSNA4
                New_Edit(16) = Users_CheckL(92)
                If Users_Check(10) Then
                    Frm.Show(Me)
                Else
                    Frm.ShowDialog(Me)
                End If

            Case 8, 9, 10
                Dim Frm As New FrmSNA2
                New_Edit(18) = Users_CheckL(102)
                Is_Save(18) = False
                GSearch(5) = ""
                If Users_Check(10) Then
                    Frm.Show(Me)
                Else
                    Frm.ShowDialog(Me)
                End If
        End Select
    End Sub

    Private Sub List1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)

        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Shift with a left click replaces List1 with the list returned by
            ' Change_CheckedListBox.
            If (Control.ModifierKeys And Keys.Shift) Then
                List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub

End Class
