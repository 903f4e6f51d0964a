''' <summary>
''' Shows a stock-by-stock summary report from the Stock_F_G source in the grid DG, with six total
''' labels beneath it. Load fills the filter controls and reads the column layout through Auto_Size
''' and Get_Fields, then calls Flex_Ref. Flex_Ref asks Reading_Record for a WHERE clause in SWhere
''' and runs the column list STable grouped by Stock, with the optional HAVING text in TSFilter. It
''' loads the rows into DT, binds DT to DG, and then sums the same grouped query for the labels. The
''' filter controls, list checks and toolbar buttons all funnel back into Flex_Ref. Is_SP stays
''' False while Load fills the controls, so their change handlers skip refreshing until the first
''' load is done.
''' </summary>
Public Class FrmBAA49
    ''' <summary>
    ''' Scratch value for the resize handler: it holds GroupBox1's old width, then the change in
    ''' width that is spread over the other controls.
    ''' </summary>
    Dim Xi As Integer
    ''' <summary>
    ''' One table instance reused by every refresh; it is cleared and refilled, then bound to DG
    ''' again.
    ''' </summary>
    Dim DT As New DataTable
    Dim Ok As Boolean = False
    ''' <summary>
    ''' False while Load fills the controls, so the selection and check handlers do not refresh;
    ''' Reading_Record also limits rows to an empty Stock while it is False.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Set while a List1 refresh is queued through BeginInvoke, so a burst of ItemCheck events
    ''' queues only one.
    ''' </summary>
    Dim List1_Posted As Boolean = False
    ''' <summary>
    ''' These four lists run in parallel, one entry per grid column at the same index: width, field
    ''' name and two captions, as filled by Read_Records for record 34.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' Empty, or a " HAVING ..." clause from P02 that goes between Group By and Order By in both
    ''' queries.
    ''' </summary>
    Dim TSFilter As String
    Dim SWhere As String
    Dim STable As String
    ''' <summary>
    ''' Prepares text for use inside a single-quoted SQL literal: MySQL uses the connector's
    ''' EscapeString, and the other engines double each apostrophe, so O'Neil becomes O''Neil.
    ''' </summary>
    Private Function Sql_Text(ByVal S As String) As String
        If DatabaseType = DatabaseTypes.MySql Then
            Return MySql.Data.MySqlClient.MySqlHelper.EscapeString(S)
        End If
        Return Replace(S, "'", "''")
    End Function
    ''' <summary>
    ''' Builds the whole WHERE clause into SS, which is passed ByRef so the caller's SWhere gets it.
    ''' The date range uses quotes for SQL Server and MySQL and # delimiters for Access, formatted
    ''' with R_Date. With On Error Resume Next, a failing step is skipped and the rest still runs.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        On Error Resume Next
        Dim I, J As Integer

        If DatabaseType = DatabaseTypes.SQLServer Then
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            SS = " Where [Date] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        End If

        ' Each unchecked invoice type in either list adds a NoInv exclusion. The List2 entries
        ' that Add_List1 adds unchecked, for missing permissions, are therefore always filtered
        ' out.
        For I = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(I) = False Then SS = SS & " And [NoInv] <> '" & List1.Items(I) & "'"
        Next
        For J = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(J) = False Then SS = SS & " And [NoInv] <> '" & List2.Items(J) & "'"
        Next
        ' Every text box is matched with Like '%text%', so an empty box matches any non-null
        ' value. Rows where those columns are NULL still drop out. CodeInv 4 and two fixed NoInv
        ' values are always excluded.
        SS = SS & " And ([Code] Like '%" & Sql_Text(SCode.Text) & "%' OR [Name] Like '%" & Sql_Text(SCode.Text) & "%') And ([CCode] Like '%" & Sql_Text(CCode.Text) & "%' OR [Customer] Like '%" & Sql_Text(CCode.Text) & "%') And [Money] Like '%" & Sql_Text(SMoney.Text) & "%' And [NumInv] Like '%" & Sql_Text(NumInv.Text) & "%' And [CodeInv] <> 4 And [G_Name] Like '%" & Sql_Text(BName.Text) & "%' And [NoInv] <> 'نموذج صنع' And [NoInv] <> 'تصحيح'"

        ' Open-ended or closed item-code range. The comparison is on strings, so with F_Code "10"
        ' a code "9" passes, because "9" sorts after "10".
        If Trim(F_Code.Text) <> "" And Trim(T_Code.Text) = "" Then
            SS = SS & " And G_Code >= '" & Sql_Text(F_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) = "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) <> "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code >= '" & Sql_Text(F_Code.Text) & "' And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
        End If

        ' When Users_Check(34) is False, rows with SP set are hidden. The literal is the string
        ' 'False' on SQL Server and the bare keyword elsewhere.
        If Users_Check(34) = False And DatabaseType = DatabaseTypes.SQLServer Then
            SS = SS & " And [SP] = 'False'"
        ElseIf Users_Check(34) = False And DatabaseType <> DatabaseTypes.SQLServer Then
            SS = SS & " And [SP] = False"
        End If
        If SGroup.Text <> "" Then
            SS = SS & " And [SGroup] = '" & Sql_Text(SGroup.Text) & "'"
        End If
        If Mensure.Text <> "" Then
            SS = SS & " And [Mensure] = '" & Sql_Text(Mensure.Text) & "'"
        End If
        If SStock.Text <> "" Then
            SS = SS & " And [Stock] = '" & Sql_Text(SStock.Text) & "'"
        End If
        If Is_SP = False Then
            SS = SS & " And [Stock] = ''"
        End If
        ' Replace_MySql runs last so it sees the complete clause, including every filter appended
        ' above.
        If DatabaseType = DatabaseTypes.MySql Then
            SS = Replace_MySql(SS)
        End If

    End Sub

    ''' <summary>
    ''' Refills the four parallel lists from Read_Records. It then sets the width to 0, which hides
    ''' the column, for cost and profit fields the user's permissions do not allow; the same checks
    ''' hide the matching total labels in S_Enabled.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 34)
        For I As Integer = 0 To Field_List.Items.Count - 1
            If Users_CheckL(17) = False And Field_List.Items.Item(I) = "SFQty" Then Width_List.Items.Item(I) = 0
            If Users_CheckL(17) = False And Field_List.Items.Item(I) = "SumIn1" Then Width_List.Items.Item(I) = 0
            If Users_CheckL(17) = False And Field_List.Items.Item(I) = "SumIn2" Then Width_List.Items.Item(I) = 0
            If Users_CheckL(17) = False And Field_List.Items.Item(I) = "SumIn3" Then Width_List.Items.Item(I) = 0
            If Users_CheckL(18) = False And Field_List.Items.Item(I) = "SumOut" Then Width_List.Items.Item(I) = 0
            If Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = False And Field_List.Items.Item(I) = "SG_SolRet" Then Width_List.Items.Item(I) = 0
        Next
    End Sub
    ''' <summary>
    ''' Get_Fields runs first so the column layout exists before the first Flex_Ref. Setting Width
    ''' and Height here raises SizeChanged, which lays out the inner controls.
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
    ''' Widens GroupBox1 to the form width minus 40 and uses the difference Xi to shift and stretch
    ''' the controls. For example, with GroupBox1 at 800 and the form becoming 1000, the new width
    ''' is 960 and Xi is 160. DG and the four text filters grow by 160, and the labels and
    ''' date/number boxes move 160 to the right.
    ''' </summary>
    Private Sub FrmBAA49_SizeChanged(sender As Object, e As System.EventArgs) Handles Me.SizeChanged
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

        ' The grid takes the height left after the toolbar, the filter box and the totals strip.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        ' The six total labels share SubTotal equally; a 960-wide strip gives each label 160.
        SFQty.Width = SubTotal.Width / 6
        SumIn1.Width = SubTotal.Width / 6
        SumIn2.Width = SubTotal.Width / 6
        SumIn3.Width = SubTotal.Width / 6
        SumOut.Width = SubTotal.Width / 6
        SG_SolRet.Width = SubTotal.Width / 6
    End Sub
    ''' <summary>
    ''' The export, print and detail buttons need both rows in the grid and the matching permission.
    ''' P08 and the total-label visibility depend on permissions only, so they are set after the
    ''' branch and whatever the row count.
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
        P08.Enabled = Users_CheckL(17)
        SFQty.Visible = Users_CheckL(17)
        SumIn1.Visible = Users_CheckL(17)
        SumIn2.Visible = Users_CheckL(17)
        SumIn3.Visible = Users_CheckL(17)
        SumOut.Visible = Users_CheckL(18)
        SG_SolRet.Visible = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub
    ''' <summary>
    ''' Rebuilds SWhere, detaches DG from its data and empties DT, then reloads under a wait cursor.
    ''' Err is cleared just before the query, so only a failure in the query branch triggers the
    ''' message box.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor

        Reading_Record(SWhere)
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()

        Err.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' For example, this gives "SELECT <STable> FROM Stock_F_G Where ... Group By [Stock]
            ' HAVING ... Order By [Stock]". MySQL uses the same shape without brackets around
            ' Stock.
            GSQLCmd = New SqlClient.SqlCommand("SELECT " & STable & " FROM Stock_F_G" & SWhere & " Group By [Stock]" & TSFilter & " Order By [Stock]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description)
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDb.OleDbCommand("SELECT " & STable & " FROM Stock_F_G" & SWhere & " Group By [Stock]" & TSFilter & " Order By [Stock]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description)
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT " & STable & " FROM Stock_F_G" & SWhere & " Group By Stock" & TSFilter & " Order By Stock", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description)
            S_Enabled()
        End If

        ' Captions and widths can only be applied after binding, because DG creates its columns
        ' from DT at that point.
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)

        ' Labels are reset to zero first, so an empty result, or a sum that cannot be read, still
        ' shows 0.
        SFQty.Text = "كلفة أول المدة : 0"
        SumIn1.Text = "كلفة الإدخال : 0"
        SumIn2.Text = "كلفة الإخراج : 0"
        SumOut.Text = "قيمة الإخراج : 0"
        SumIn3.Text = "كلفة المتبقي : 0"
        SG_SolRet.Text = "قيمة الربح : 0"

        ' The totals query wraps the same grouped query as a subquery and sums its columns, so the
        ' totals respect the HAVING filter. SQL Server and MySQL get an alias for the subquery;
        ' Access does not. The command object from the first query is reused with new text. Each
        ' sum is rounded to Users_Digits places. If a sum comes back NULL, the conversion error is
        ' skipped and that label keeps its zero text.
        If DG.RowCount > 0 Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "Select Sum(SFQty) AS SSFQty, Sum(SumIn1) AS SSumIn1, Sum(SumIn2) AS SSumIn2, Sum(SumIn3) AS SSumIn3, Sum(SumOut) AS SSumOut, Sum(SG_SolRet) AS SSG_SolRet From (SELECT " & STable & " FROM Stock_F_G" & SWhere & " Group By [Stock]" & TSFilter & ") AS STable"
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                SFQty.Text = "كلفة أول المدة : " & Math.Round(GDR("SSFQty"), Users_Digits)
                SumIn1.Text = "كلفة الإدخال : " & Math.Round(GDR("SSumIn1"), Users_Digits)
                SumIn2.Text = "كلفة الإخراج : " & Math.Round(GDR("SSumIn2"), Users_Digits)
                SumOut.Text = "قيمة الإخراج : " & Math.Round(GDR("SSumOut"), Users_Digits)
                SumIn3.Text = "كلفة المتبقي : " & Math.Round(GDR("SSumIn3"), Users_Digits)
                SG_SolRet.Text = "قيمة الربح : " & Math.Round(GDR("SSG_SolRet"), Users_Digits)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "Select Sum(SFQty) AS SSFQty, Sum(SumIn1) AS SSumIn1, Sum(SumIn2) AS SSumIn2, Sum(SumIn3) AS SSumIn3, Sum(SumOut) AS SSumOut, Sum(SG_SolRet) AS SSG_SolRet From (SELECT " & STable & " FROM Stock_F_G" & SWhere & " Group By [Stock]" & TSFilter & ")"
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                SFQty.Text = "كلفة أول المدة : " & Math.Round(AccessDR("SSFQty"), Users_Digits)
                SumIn1.Text = "كلفة الإدخال : " & Math.Round(AccessDR("SSumIn1"), Users_Digits)
                SumIn2.Text = "كلفة الإخراج : " & Math.Round(AccessDR("SSumIn2"), Users_Digits)
                SumOut.Text = "قيمة الإخراج : " & Math.Round(AccessDR("SSumOut"), Users_Digits)
                SumIn3.Text = "كلفة المتبقي : " & Math.Round(AccessDR("SSumIn3"), Users_Digits)
                SG_SolRet.Text = "قيمة الربح : " & Math.Round(AccessDR("SSG_SolRet"), Users_Digits)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "Select Sum(SFQty) AS SSFQty, Sum(SumIn1) AS SSumIn1, Sum(SumIn2) AS SSumIn2, Sum(SumIn3) AS SSumIn3, Sum(SumOut) AS SSumOut, Sum(SG_SolRet) AS SSG_SolRet From (SELECT " & STable & " FROM Stock_F_G" & SWhere & " Group By Stock" & TSFilter & ") AS STable"
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                SFQty.Text = "كلفة أول المدة : " & Math.Round(MyDR("SSFQty"), Users_Digits)
                SumIn1.Text = "كلفة الإدخال : " & Math.Round(MyDR("SSumIn1"), Users_Digits)
                SumIn2.Text = "كلفة الإخراج : " & Math.Round(MyDR("SSumIn2"), Users_Digits)
                SumOut.Text = "قيمة الإخراج : " & Math.Round(MyDR("SSumOut"), Users_Digits)
                SumIn3.Text = "كلفة المتبقي : " & Math.Round(MyDR("SSumIn3"), Users_Digits)
                SG_SolRet.Text = "قيمة الربح : " & Math.Round(MyDR("SSG_SolRet"), Users_Digits)
                MyDR.Close()
            End If
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Sets the plain and alternate row colours each time any cell is formatted.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Aquamarine
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Fills both invoice-type checklists. Types the user has permission for appear in List1 and in
    ''' List2, checked. Types without permission appear only in List2, unchecked, so Reading_Record
    ''' excludes them. Permission 51 controls both the purchase types and the opening-balance type.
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
            List2.Items.Add("تجميع", True)
            List2.Items.Add("تفكيك", True)
        Else
            List2.Items.Add("تجميع", False)
            List2.Items.Add("تفكيك", False)
        End If
        If Users_CheckL(91) = True Then
            List1.Items.Add("مناقلة", True)
            List2.Items.Add("مناقلة", True)
        Else
            List2.Items.Add("مناقلة", False)
        End If

        ' If List1 is empty because no permission passed, this assignment fails and On Error
        ' Resume Next skips it.
        List1.SelectedIndex = 0
        List2.SelectedIndex = 0
    End Sub
    Private Sub FrmBAA49_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Is_SP stays False while the combos and date boxes are filled, so their change events do not
    ''' start a refresh. SMoney gets an extra empty item so the currency filter can be cleared.
    ''' Auto_Size loads the columns before Is_SP is set and the first refresh runs.
    ''' </summary>
    Private Sub FrmBAA49_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Is_SP = False
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Call Add_List1()
        Read_SMoney(SMoney)
        SMoney.Items.Add("")
        Read_Text(Mensure, "Stock_B", "Mensure")
        Read_Group(SGroup)
        Read_Stock(SStock)
        TSFilter = ""

        Call Auto_Size()
        Is_SP = True
        Call Flex_Ref()
    End Sub
    Private Sub FrmBAA49_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(sender As System.Object, e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' FrmFilterA, opened for record 34, leaves its result in SFilter and PassGo. The first five
    ''' characters of SFilter are dropped and HAVING is put in front. For example, " And [Qty] &gt;
    ''' 0" becomes " HAVING [Qty] &gt; 0", and an empty SFilter clears TSFilter.
    ''' </summary>
    Private Sub P02_Click(sender As System.Object, e As System.EventArgs) Handles P02.Click
        T_NumRec = 34
        FrmFilterA.ShowDialog(Me)

        If PassGo = True Then
            If SFilter <> "" Then SFilter = " HAVING " & Mid(SFilter, 6, Len(SFilter))
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' The print routine reads the global Header and Footer; the footer repeats the six total
    ''' labels.
    ''' </summary>
    Private Sub P06_Click(sender As System.Object, e As System.EventArgs) Handles P06.Click
        Header = "حركة إجمالي المستودعات - خلال الفترة من " & FDate.Value & " ولغاية " & TDate.Value
        Footer = SFQty.Text & "    " & SumIn1.Text & "    " & SumIn2.Text & "    " & SumOut.Text & "    " & SumIn3.Text & "    " & SG_SolRet.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub
    ''' <summary>
    ''' Resets the date range to the defaults from Get_Dates and reloads.
    ''' </summary>
    Private Sub P07_Click(sender As System.Object, e As System.EventArgs) Handles P07.Click
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' FrmFixedA edits the column setup for record 34, so the layout lists are reread before
    ''' refreshing.
    ''' </summary>
    Private Sub P08_Click(sender As System.Object, e As System.EventArgs) Handles P08.Click
        T_NumRec = 34
        FrmFixedA.ShowDialog(Me)
        If PassGo = True Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(sender As System.Object, e As System.EventArgs) Handles P09.Click
        ExpExcelA.DG = DG
        ExpExcelA.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Passes the first column of the current row in tGroup to FrmBAA46, which opens modeless or
    ''' modal depending on Users_Check(10).
    ''' </summary>
    Private Sub P11_Click(sender As System.Object, e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount > 0 Then
            Dim FrmBAA46 As New FrmBAA46
            DG.Focus()
            tGroup = DG.Item(0, DG.CurrentRow.Index).Value
            If Users_Check(10) = True Then
                FrmBAA46.Show(Me)
            Else
                FrmBAA46.ShowDialog(Me)
            End If
        End If
    End Sub

    Private Sub List1_SelectedValueChanged(sender As Object, e As System.EventArgs) Handles List1.ItemCheck
        ' The Is_SP test skips check events raised while Load builds the list. Because of the
        ' deferral, GetItemChecked in Reading_Record sees the new check states.
        If Is_SP = False Or List1_Posted Then Exit Sub
        ' ItemCheck comes before the check changes, once for each item that Shift+click flips, so a
        ' single refresh is posted to run after them all.
        List1_Posted = True
        Me.BeginInvoke(New MethodInvoker(AddressOf List1_Ref))
    End Sub
    Private Sub List1_Ref()
        ' The flag is cleared before the refresh, so a check made during the refresh can queue
        ' another one.
        List1_Posted = False
        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Any of the four combo filters refreshes on a new selection once Load has finished.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles SMoney.SelectedIndexChanged, Mensure.SelectedIndexChanged, SGroup.SelectedIndexChanged, SStock.SelectedIndexChanged
        If Is_SP = False Then Exit Sub
        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter refreshes from these boxes. The four code boxes have their own handlers because they
    ''' also support F4 lookups.
    ''' </summary>
    Private Sub SName_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles NumInv.KeyDown, FDate.KeyDown, TDate.KeyDown, BName.KeyDown, Mensure.KeyDown, SGroup.KeyDown, SStock.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' F4 opens the FrmALA1 lookup seeded through the global tName and tCode. A result of OK (1) or
    ''' Yes (6) copies column 2 of the chosen row into SCode.
    ''' </summary>
    Private Sub SCode_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next

        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim FrmALA1 As New FrmALA1
            tName = SCode.Text
            tCode = ""
            Dim X As Integer = FrmALA1.ShowDialog(Me)
            If X = 1 Or X = 6 Then
                SCode.Text = FrmALA1.DG.Item(2, FrmALA1.DG.CurrentRow.Index).Value
            End If
            FrmALA1.Dispose()
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If

    End Sub
    ''' <summary>
    ''' Same lookup pattern as SCode, using FrmALA5 and copying its column 2 into CCode.
    ''' </summary>
    Private Sub CCode_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next

        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim FrmALA5 As New FrmALA5
            tName = CCode.Text
            tCode = ""
            Dim X As Integer = FrmALA5.ShowDialog(Me)
            If X = 1 Or X = 6 Then
                CCode.Text = FrmALA5.DG.Item(2, FrmALA5.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If

    End Sub
    ''' <summary>
    ''' F4 opens FrmBLA1 seeded with the typed code and the current group. A result of OK or Yes
    ''' copies column 1 of the chosen row as the lower bound of the code range.
    ''' </summary>
    Private Sub F_Code_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles F_Code.KeyDown
        On Error Resume Next

        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim FrmBLA1 As New FrmBLA1
            tCode = F_Code.Text
            tName = ""
            tGroup = SGroup.Text
            Dim X As Integer = FrmBLA1.ShowDialog(Me)
            If X = 1 Or X = 6 Then
                F_Code.Text = FrmBLA1.DG.Item(1, FrmBLA1.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If

    End Sub
    ''' <summary>
    ''' Same lookup as F_Code, filling the upper bound of the code range.
    ''' </summary>
    Private Sub T_Code_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles T_Code.KeyDown
        On Error Resume Next

        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim FrmBLA1 As New FrmBLA1
            tCode = T_Code.Text
            tName = ""
            tGroup = SGroup.Text
            Dim X As Integer = FrmBLA1.ShowDialog(Me)
            If X = 1 Or X = 6 Then
                T_Code.Text = FrmBLA1.DG.Item(1, FrmBLA1.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If

    End Sub
    ''' <summary>
    ''' Every key is swallowed once KeyDown has run, so the grid does not act on it, for example by
    ''' moving down a row on Enter.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        e.SuppressKeyPress = True
    End Sub

    ''' <summary>
    ''' On Shift+left-click, List1 is replaced by what Change_CheckedListBox returns for it.
    ''' </summary>
    Private Sub List1_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left Then
            If Control.ModifierKeys And Keys.Shift Then
                List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub
End Class
