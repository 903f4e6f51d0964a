''' <summary>
''' Shows a grouped movement report over Stock_F_G rows in a grid, with six total labels under it.
''' The user can narrow the report by date range, invoice types, codes, names, currency, group,
''' unit, store and a minimum row count. Load fills the filter controls while Is_SP is False and
''' sizes the form through Auto_Size, which also loads the column layout through Get_Fields; it then
''' sets Is_SP to True and calls Flex_Ref. Flex_Ref gets the WHERE text from Reading_Record into
''' SWhere, runs one GROUP BY query in the dialect of DatabaseType, binds the result through DT,
''' then runs the query again as a derived table to sum six columns. The filter controls, F5 and
''' most toolbar buttons end in Flex_Ref, and the handlers that open a row read G_NumCode from the
''' last grid column.
''' </summary>
Public Class FrmBAA62
    ''' <summary>
    ''' Change in GroupBox1 width during the last resize; the controls to its right shift or stretch
    ''' by this same amount.
    ''' </summary>
    Dim Xi As Int32
    ''' <summary>
    ''' Holds the current report rows; each Flex_Ref clears and refills it, and it stays bound as
    ''' the DG data source.
    ''' </summary>
    Dim DT As New DataTable
    Dim Ok As Boolean = False
    ''' <summary>
    ''' Gate for the change handlers: False while Load fills the combo boxes and lists, so their
    ''' events do not each run a query, and True once the form is ready. Reading_Record also reads
    ''' it.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' True from the moment a List1 refresh is posted until it runs, so further ItemCheck events in
    ''' between post nothing more.
    ''' </summary>
    Dim List1_Posted As Boolean = False
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' Extra text from the filter dialog in P02_Click, appended right after the HAVING comparison
    ''' in both queries; empty until that dialog succeeds.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' WHERE clause that Reading_Record builds on each refresh, starting with " Where"; the listing
    ''' query and the totals query both use it.
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' Select list of the report query, used as "SELECT " &amp; STable &amp; ", [G_NumCode]";
    ''' Get_Fields passes it to Read_Records together with the column lists.
    ''' </summary>
    Dim STable As String

#Region "Reading Records"
    ''' <summary>
    ''' Escapes text for a quoted SQL literal by doubling single quotes; on MySQL backslashes are
    ''' doubled first, because MySQL treats them as escapes inside strings. Example: it's becomes
    ''' it''s, and on MySQL a\b becomes a\\b.
    ''' </summary>
    Private Function Sql_Str(ByVal S As String) As String
        If DatabaseType = DatabaseTypes.MySql Then S = Replace(S, "\", "\\")
        Return Replace(S, "'", "''")
    End Function

    ''' <summary>
    ''' Builds the WHERE clause into SS from the form's controls; Flex_Ref passes SWhere. Only the
    ''' date literal differs by dialect: Access wraps dates in # and the other two in quotes, all
    ''' formatted with R_Date. Every later condition is joined with And, so each filter can only
    ''' narrow the result.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)

        On Error Resume Next

        Dim X, I As Integer

        If DatabaseType = DatabaseTypes.SQLServer Then
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And " & _
            "'" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            SS = " Where [Date] Between #" & Format(FDate.Value, R_Date) & "# And " & _
            "#" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And " & _
            "'" & Format(TDate.Value, R_Date) & "'"
        End If

        ' Each unchecked invoice type in either list is excluded by its exact NoInv name.
        ' Add_List1 puts every type into List2 and leaves it unchecked when the user lacks the
        ' permission, so those types are dropped even though List1 never shows them.
        For I = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(I) = False Then
                SS = SS & " And [NoInv] <> '" & List1.Items.Item(I) & "'"
            End If
        Next

        For X = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(X) = False Then
                SS = SS & " And [NoInv] <> '" & List2.Items.Item(X) & "'"
            End If
        Next

        ' Text boxes become substring matches. An empty box gives LIKE '%%', which accepts any
        ' non-null value. Rows with CodeInv 4 and the two fixed NoInv names are always left out.
        SS = SS & " And ([Code] Like '%" & Sql_Str(SCode.Text) & "%' OR [Name] Like '%" & _
        Sql_Str(SCode.Text) & "%') And " & _
        "([CCode] Like '%" & Sql_Str(CCode.Text) & "%' OR [Customer] Like '%" & Sql_Str(CCode.Text) & "%') " & _
        "And [Money] Like '%" & Sql_Str(SMoney.Text) & "%' And [NumInv] Like '%" & Sql_Str(NumInv.Text) & _
        "%' And [CodeInv] <> 4 And [G_Name] Like '%" & Sql_Str(BName.Text) & "%' And [NoInv] <> 'نموذج صنع' And [NoInv] <> 'تصحيح'"

        ' Item code range: a start alone gives G_Code >= start, an end alone gives G_Code <= end,
        ' both give the closed range, and neither adds nothing. The comparison is on text, so "10"
        ' sorts before "9".
        If Trim(F_Code.Text) <> "" And Trim(T_Code.Text) = "" Then
            SS = SS & " And G_Code >= '" & Sql_Str(F_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) = "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code <= '" & Sql_Str(T_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) <> "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code >= '" & Sql_Str(F_Code.Text) & "' And G_Code <= '" & Sql_Str(T_Code.Text) & "'"
        End If

        ' Without permission 34 the rows are limited to SP false. SQL Server gets the quoted
        ' 'False' and the other databases get the bare False literal.
        If Users_Check(34) = False And DatabaseType = DatabaseTypes.SQLServer Then
            SS = SS & " And [SP] = 'False'"
        ElseIf Users_Check(34) = False And DatabaseType <> DatabaseTypes.SQLServer Then
            SS = SS & " And [SP] = False"
        End If

        ' The three combo filters are exact matches and are skipped when their text is empty.
        If SGroup.Text <> "" Then SS = SS & " And [SGroup] = '" & Sql_Str(SGroup.Text) & "'"

        If Mensure.Text <> "" Then SS = SS & " And [Mensure] = '" & Sql_Str(Mensure.Text) & "'"

        If SStock.Text <> "" Then SS = SS & " And [Stock] = '" & Sql_Str(SStock.Text) & "'"

        ' While Is_SP is False the rows are limited to G_NumCode 0.
        If Is_SP = False Then SS = SS & " And [G_NumCode] = 0"

        ' Replace_MySql is applied last, after all the bracketed column names above are in place.
        If DatabaseType = DatabaseTypes.MySql Then SS = Replace_MySql(SS)

    End Sub

#End Region

#Region "Get Fields & Set fields width & captions"

    ''' <summary>
    ''' Reloads the column layout into the four parallel lists, keyed by 40, then appends G_NumCode
    ''' with width 0 and empty captions. This keeps G_NumCode as the last column, matching its place
    ''' last in the query, and the row-opening handlers read it from DG.ColumnCount - 1.
    ''' </summary>
    Private Sub Get_Fields()

        On Error Resume Next

        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()

        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 40)

        Field_List.Items.Add("G_NumCode")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        Dim I As Integer

        ' Hides cost columns by setting their width to zero rather than removing them, so column
        ' indexes stay aligned with the query. SFQty and SumIn1 to SumIn3 follow permission 17,
        ' SumOut follows 18 and SG_SolRet follows Can_Sell_Price_Less_BuyPrice; S_Enabled hides
        ' the matching total labels with the same checks.
        For I = 0 To Field_List.Items.Count - 1
            If Users_CheckL(17) = False And Field_List.Items.Item(I) = "SFQty" Then
                Width_List.Items(I) = 0
            End If

            If Users_CheckL(17) = False And Field_List.Items.Item(I) = "SumIn1" Then
                Width_List.Items(I) = 0
            End If

            If Users_CheckL(17) = False And Field_List.Items.Item(I) = "SumIn2" Then
                Width_List.Items(I) = 0
            End If

            If Users_CheckL(17) = False And Field_List.Items.Item(I) = "SumIn3" Then
                Width_List.Items(I) = 0
            End If

            If Users_CheckL(18) = False And Field_List.Items.Item(I) = "SumOut" Then
                Width_List.Items(I) = 0
            End If

            If Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = False And Field_List.Items.Item(I) = "SG_SolRet" Then
                Width_List.Items(I) = 0
            End If
        Next I

    End Sub

    ''' <summary>
    ''' Get_Fields runs first so the column lists are ready before Load calls Flex_Ref. Setting
    ''' Width and Height here raises SizeChanged, which lays out the controls.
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
    ''' Grows or shrinks the layout by the change in GroupBox1 width. Example: GroupBox1 is 900 wide
    ''' and the form is resized to 1000, so GroupBox1 becomes 960 and Xi = 60; DG and the search
    ''' boxes widen by 60, and the labels, date pickers and boxes at the right move 60 to the right.
    ''' </summary>
    Private Sub FrmBAA62_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged

        On Error Resume Next

        ' Xi takes the old width before the new one is assigned, and only then becomes the
        ' difference.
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
        ' DG height fills what is left under the toolbar, the filter group and the totals strip,
        ' with a 62 pixel margin.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        ' The six total labels share the strip equally; with SubTotal 960 wide each label becomes
        ' 160.
        SFQty.Width = SubTotal.Width / 6
        SumIn1.Width = SubTotal.Width / 6
        SumIn2.Width = SubTotal.Width / 6
        SumIn3.Width = SubTotal.Width / 6
        SumOut.Width = SubTotal.Width / 6
        SG_SolRet.Width = SubTotal.Width / 6

    End Sub

#End Region

#Region "Stand Forms"

#Region "SubProgram"
    ''' <summary>
    ''' P04, P06, P09, P10 and P11 can be used only when the grid has rows and the matching
    ''' permission holds.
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

        ' P08 is set after the branch, so its final state follows permission 17 alone, whatever
        ' the row count. The label visibility uses the same checks Get_Fields uses to hide the
        ' grid columns.
        P08.Enabled = Users_CheckL(17)
        SFQty.Visible = Users_CheckL(17)
        SumIn1.Visible = Users_CheckL(17)
        SumIn2.Visible = Users_CheckL(17)
        SumIn3.Visible = Users_CheckL(17)

        SumOut.Visible = Users_CheckL(18)
        SG_SolRet.Visible = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)

    End Sub

    ''' <summary>
    ''' Rebuilds SWhere, detaches and empties the grid, then runs the grouped query for the current
    ''' DatabaseType. It makes one group per store, group, item code, name, unit, type and
    ''' G_NumCode, and HAVING keeps groups with more rows than the number in Text1. Val gives 0 for
    ''' empty or non-numeric text, so every group is kept then; "3" keeps groups of four rows or
    ''' more.
    ''' </summary>
    Private Sub Flex_Ref()

        On Error Resume Next

        Me.Cursor = Cursors.WaitCursor

        Reading_Record(SWhere)

        ' The binding is dropped before DT is cleared and reloaded, and set again once DT is
        ' filled.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        DT.Clear()

        ' Err is cleared here so the message box after the load reports only errors from running
        ' and reading the query.
        Err.Clear()

        If DatabaseType = DatabaseTypes.SQLServer Then

            GSQLCmd = New SqlClient.SqlCommand("SELECT " & STable & ", [G_NumCode] FROM Stock_F_G" & _
            SWhere & " Group By [Stock], SGroup , [G_Code], [G_Name], [Mensure], [Type], [G_NumCode] Having Count([Number]) > " & Val(Text1.Text) & TSFilter & _
            " Order By SGroup, [G_Code], [Stock], [Type]", GSQLConnection)

            GDR = GSQLCmd.ExecuteReader()
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()

            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then

            AccessCmd = New Data.OleDb.OleDbCommand("SELECT " & STable & ", [G_NumCode] FROM Stock_F_G" & _
            SWhere & " Group By [Stock], SGroup , [G_Code], [G_Name], [Mensure], [Type], [G_NumCode] Having Count([Number]) > " & Val(Text1.Text) & TSFilter & _
            " Order By SGroup, [G_Code], [Stock], [Type]", AccessConnection)

            AccessDR = AccessCmd.ExecuteReader()
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()

            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            S_Enabled()

        ElseIf DatabaseType = DatabaseTypes.MySql Then

            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT " & STable & ", G_NumCode FROM Stock_F_G" & _
            SWhere & " Group By Stock, SGroup, G_Code, G_Name, Mensure, Type, G_NumCode Having Count(Number) > " & Val(Text1.Text) & TSFilter & _
            " Order By SGroup, G_Code, Stock, Type", MySQLConnection)

            MyDR = MySQLCmd.ExecuteReader()
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()

            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            S_Enabled()

        End If

        ' Applies captions and widths to the newly bound columns, including the zero widths set in
        ' Get_Fields.
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)

        ' The totals are reset to zero first, so an empty result shows zeros instead of the
        ' previous figures.
        SFQty.Text = "كلفة أول المدة : 0"
        SumIn1.Text = "كلفة الإدخال : 0"
        SumIn2.Text = "كلفة الإخراج : 0"
        SumOut.Text = "قيمة الإخراج : 0"
        SumIn3.Text = "كلفة المتبقي : 0"
        SG_SolRet.Text = "قيمة الربح : 0"

        ' Sums six columns over the same grouped query, used as a derived table with the same
        ' SWhere, HAVING and TSFilter, so the totals match the grid rows. SQL Server and MySQL
        ' name the derived table STable, while the Access text leaves it unnamed. Each sum is
        ' rounded to Users_Digits places, so 1234.5678 with 2 digits shows 1234.57.
        If DG.RowCount > 0 Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' The command from the listing query is reused with new text on the same
                ' connection.
                GSQLCmd.CommandText = "Select Sum(SFQty) AS SSFQty, Sum(SumIn1) AS SSumIn1, Sum(SumIn2) AS SSumIn2, Sum(SumIn3) AS SSumIn3, Sum(SumOut) AS SSumOut, Sum(SG_SolRet) AS SSG_SolRet From (SELECT " & STable & ", [G_NumCode] FROM Stock_F_G" & _
                SWhere & " Group By [Stock], SGroup , [G_Code], [G_Name], [Mensure], [Type], [G_NumCode] Having Count([Number]) > " & Val(Text1.Text) & TSFilter & ") AS STable"
                GDR = GSQLCmd.ExecuteReader()

                GDR.Read()

                SFQty.Text = "كلفة أول المدة : " & Math.Round(GDR.Item("SSFQty"), Users_Digits)
                SumIn1.Text = "كلفة الإدخال : " & Math.Round(GDR.Item("SSumIn1"), Users_Digits)
                SumIn2.Text = "كلفة الإخراج : " & Math.Round(GDR.Item("SSumIn2"), Users_Digits)
                SumOut.Text = "قيمة الإخراج : " & Math.Round(GDR.Item("SSumOut"), Users_Digits)
                SumIn3.Text = "كلفة المتبقي : " & Math.Round(GDR.Item("SSumIn3"), Users_Digits)
                SG_SolRet.Text = "قيمة الربح : " & Math.Round(GDR.Item("SSG_SolRet"), Users_Digits)

                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "Select Sum(SFQty) AS SSFQty, Sum(SumIn1) AS SSumIn1, Sum(SumIn2) AS SSumIn2, Sum(SumIn3) AS SSumIn3, Sum(SumOut) AS SSumOut, Sum(SG_SolRet) AS SSG_SolRet From (SELECT " & STable & ", [G_NumCode] FROM Stock_F_G" & _
                SWhere & " Group By [Stock], SGroup , [G_Code], [G_Name], [Mensure], [Type], [G_NumCode] Having Count([Number]) > " & Val(Text1.Text) & TSFilter & ")"
                AccessDR = AccessCmd.ExecuteReader()

                AccessDR.Read()

                SFQty.Text = "كلفة أول المدة : " & Math.Round(AccessDR.Item("SSFQty"), Users_Digits)
                SumIn1.Text = "كلفة الإدخال : " & Math.Round(AccessDR.Item("SSumIn1"), Users_Digits)
                SumIn2.Text = "كلفة الإخراج : " & Math.Round(AccessDR.Item("SSumIn2"), Users_Digits)
                SumOut.Text = "قيمة الإخراج : " & Math.Round(AccessDR.Item("SSumOut"), Users_Digits)
                SumIn3.Text = "كلفة المتبقي : " & Math.Round(AccessDR.Item("SSumIn3"), Users_Digits)
                SG_SolRet.Text = "قيمة الربح : " & Math.Round(AccessDR.Item("SSG_SolRet"), Users_Digits)

                AccessDR.Close()

            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "Select Sum(SFQty) AS SSFQty, Sum(SumIn1) AS SSumIn1, Sum(SumIn2) AS SSumIn2, Sum(SumIn3) AS SSumIn3, Sum(SumOut) AS SSumOut, Sum(SG_SolRet) AS SSG_SolRet From (SELECT " & STable & ", G_NumCode FROM Stock_F_G" & _
                SWhere & " Group By Stock, SGroup, G_Code, G_Name, Mensure, Type, G_NumCode Having Count(Number) > " & Val(Text1.Text) & TSFilter & ") AS STable"
                MyDR = MySQLCmd.ExecuteReader()

                MyDR.Read()

                SFQty.Text = "كلفة أول المدة : " & Math.Round(MyDR.Item("SSFQty"), Users_Digits)
                SumIn1.Text = "كلفة الإدخال : " & Math.Round(MyDR.Item("SSumIn1"), Users_Digits)
                SumIn2.Text = "كلفة الإخراج : " & Math.Round(MyDR.Item("SSumIn2"), Users_Digits)
                SumOut.Text = "قيمة الإخراج : " & Math.Round(MyDR.Item("SSumOut"), Users_Digits)
                SumIn3.Text = "كلفة المتبقي : " & Math.Round(MyDR.Item("SSumIn3"), Users_Digits)
                SG_SolRet.Text = "قيمة الربح : " & Math.Round(MyDR.Item("SSG_SolRet"), Users_Digits)

                MyDR.Close()
            End If
        End If

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Sets green as the default row color and white for alternating rows, which bands the grid; it
    ''' runs on every cell formatting event.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.PaleGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

#End Region

#Region "Tool Button"

#End Region

#End Region

#Region "Add"
    ''' <summary>
    ''' Fills both invoice-type lists. List1 gets only the types the user may see, all checked;
    ''' List2 gets every type, checked only when permitted, so Reading_Record excludes the types
    ''' that are not permitted. The types under permission 51 are added in two separate blocks.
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

        ' If List1 is empty, setting index 0 raises an error, and On Error Resume Next moves on to
        ' List2.
        List1.SelectedIndex = 0
        List2.SelectedIndex = 0

    End Sub

#End Region

#Region "Frm"
    ''' <summary>
    ''' Escape closes the form; F5 reruns the query with the current filters.
    ''' </summary>
    Private Sub FrmBAA62_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Is_SP stays False while the lists and combo boxes are filled, so their change events run no
    ''' query; it becomes True only after layout, just before the first Flex_Ref.
    ''' </summary>
    Private Sub FrmBAA62_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Is_SP = False

        ' Get_Dates fills the date range for Stock_F; P07 repeats this call to reset the range.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F")

        Add_List1()

        Read_SMoney(SMoney)

        ' The empty entry lets the user clear the currency filter, which then matches any value
        ' through LIKE '%%'.
        SMoney.Items.Add("")

        Read_Text(Mensure, "Stock_B", "Mensure")
        Read_Group(SGroup)
        Read_Stock(SStock)

        TSFilter = ""

        Auto_Size()

        Is_SP = True

        Flex_Ref()

    End Sub

    Private Sub FrmBAA62_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Empties the report rows when the form closes.
        DT.Clear()
    End Sub

#End Region

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens the filter dialog with 40 in T_NumRec. If PassGo is set on return, the dialog's
    ''' SFilter becomes TSFilter and the report reloads; otherwise the previous filter stays.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 40
        FrmFilterA.ShowDialog(Me)
        If PassGo = True Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Opens FrmBNA1 for the current row. T_NumRec takes the value of the last grid column,
    ''' G_NumCode, and New_Edit(3), Is_Save(3) and GSearch(1) are set before the form is shown. With
    ''' Users_Check(10) the form opens modeless, otherwise modal.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click

        On Error Resume Next

        If DG.RowCount = 0 Then Exit Sub

        Dim CLForm As New FrmBNA1

        New_Edit(3) = P04.Enabled
        GSearch(1) = ""

        DG.Focus()
        Is_Save(3) = False

        T_NumRec = Val(DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value)

        If Users_Check(10) = True Then
            CLForm.Show(Me)
        Else
            CLForm.ShowDialog(Me)
        End If

    End Sub

    ''' <summary>
    ''' Header carries the date range and Footer the six total labels as they stand, so the printout
    ''' reflects the last refresh.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = "المواد الأكثر حركة - خلال الفترة من " & FDate.Value & " ولغاية " & TDate.Value
        Footer = SFQty.Text & "    " & SumIn1.Text & "    " & SumIn2.Text & "    " & SumOut.Text & "    " & SumIn3.Text & "    " & SG_SolRet.Text
        Call ClassPrinterA.Print_DataGridView(DG)
    End Sub

    ''' <summary>
    ''' Resets the dates the same way Load does, then reloads.
    ''' </summary>
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' When the column setup dialog for key 40 reports success, the column lists are read again
    ''' before the reload so the new widths and captions apply.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 40
        FrmFixedA.ShowDialog(Me)
        If PassGo = True Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Hands the grid to the export dialog.
    ''' </summary>
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelA.DG = DG
        ExpExcelA.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Opens FrmBAA44 with tCode and tGroup taken from columns 2 and 1 of the current row, and with
    ''' tColor and tMensure cleared. Which fields sit in those columns depends on the order in
    ''' STable.
    ''' </summary>
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click

        On Error Resume Next
        If DG.RowCount <= 0 Then Exit Sub

        Dim CLForm As New FrmBAA44

        DG.Focus()

        tColor = ""
        tMensure = ""
        tCode = DG(2, DG.CurrentRow.Index).Value
        tGroup = DG(1, DG.CurrentRow.Index).Value

        If Users_Check(10) = True Then
            CLForm.Show(Me)
        Else
            CLForm.ShowDialog(Me)
        End If

    End Sub

    ''' <summary>
    ''' Ignored during Load, while Is_SP is False.
    ''' </summary>
    Private Sub List1_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles List1.ItemCheck
        If Is_SP = False Or List1_Posted Then Exit Sub
        ' ItemCheck comes before the check changes, once for each item that Shift+click flips, so a
        ' single refresh is posted to run after them all.
        List1_Posted = True
        Me.BeginInvoke(New MethodInvoker(AddressOf List1_Ref))
    End Sub
    ''' <summary>
    ''' Runs after the posted ItemCheck events; the flag is cleared first so the next click can post
    ''' again.
    ''' </summary>
    Private Sub List1_Ref()
        List1_Posted = False
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Shared by four combo boxes: choosing a value reloads at once, except during Load.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged, SStock.SelectedIndexChanged, Mensure.SelectedIndexChanged, SGroup.SelectedIndexChanged
        If Is_SP = False Then
            Exit Sub
        Else
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Enter in any of these controls reloads. Mensure, SGroup and SStock also reload on selection,
    ''' so Enter there runs the query again.
    ''' </summary>
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NumInv.KeyDown, FDate.KeyDown, TDate.KeyDown, Text1.KeyDown, BName.KeyDown, Mensure.KeyDown, SGroup.KeyDown, SStock.KeyDown
        If e.KeyCode <> Keys.Enter Then Exit Sub
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' F4 with permission 1 opens the FrmALA1 lookup, seeded through tName with the typed text; on
    ''' OK or Yes, column 2 of its current row is copied into SCode. Enter reloads.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown

        On Error Resume Next

        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then

            Dim SForm = New FrmALA1

            tName = SCode.Text
            tCode = ""

            Dim I As Integer = SForm.ShowDialog(Me)
            If I = DialogResult.OK Or I = DialogResult.Yes Then SCode.Text = SForm.DG(2, SForm.DG.CurrentRow.Index).Value

        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Same lookup pattern with FrmALA5 for CCode: seeded through tName, taking column 2 of the
    ''' chosen row.
    ''' </summary>
    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown

        On Error Resume Next

        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then

            Dim SForm = New FrmALA5

            tName = CCode.Text
            tCode = ""

            Dim I As Integer = SForm.ShowDialog(Me)
            If I = DialogResult.OK Or I = DialogResult.Yes Then CCode.Text = SForm.DG(2, SForm.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' F4 with permission 11 opens FrmBLA1, seeded with the typed code in tCode and the current
    ''' group in tGroup; column 1 of the chosen row becomes the start of the code range.
    ''' </summary>
    Private Sub F_Code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles F_Code.KeyDown

        On Error Resume Next

        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then

            Dim SForm = New FrmBLA1
            tCode = F_Code.Text
            tName = ""
            tGroup = SGroup.Text

            Dim I As Integer = SForm.ShowDialog(Me)
            If I = DialogResult.OK Or I = DialogResult.Yes Then F_Code.Text = SForm.DG(1, SForm.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Same as F_Code_KeyDown, for the end of the code range.
    ''' </summary>
    Private Sub T_Code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles T_Code.KeyDown

        On Error Resume Next

        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then

            Dim SForm = New FrmBLA1
            tCode = T_Code.Text
            tName = ""
            tGroup = SGroup.Text

            Dim I As Integer = SForm.ShowDialog(Me)
            If I = DialogResult.OK Or I = DialogResult.Yes Then T_Code.Text = SForm.DG(1, SForm.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Enter opens the current row in FrmBNA1 as P04 does. SuppressKeyPress stops the grid from
    ''' also handling Enter and moving to the next row before the row is read.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            Dim CLForm As New FrmBNA1

            e.SuppressKeyPress = True

            GSearch(1) = ""
            T_NumRec = Val(DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value)

            New_Edit(3) = P04.Enabled
            Is_Save(3) = False

            If Users_Check(10) = True Then
                CLForm.Show(Me)
            Else
                CLForm.ShowDialog(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the current row in FrmBNA1 as P04 does, reading DG.CurrentRow rather than the event's
    ''' row index.
    ''' </summary>
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 Then
            Dim CLForm As New FrmBNA1

            T_NumRec = Val(DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value)

            New_Edit(3) = P04.Enabled
            Is_Save(3) = False

            If Users_Check(10) = True Then
                GSearch(1) = ""
                CLForm.Show(Me)
            Else
                GSearch(1) = ""
                CLForm.ShowDialog(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shift with a left click passes List1 to Change_CheckedListBox and stores the list it returns
    ''' back in List1.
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
