' Builds a stock-movement report: the filter controls are turned into a WHERE clause, rows of
' Stock_F_G are grouped per stock, group, item, unit and type, and the result is bound to the
' grid. Reading_Record builds the clause into SWhere, and Flex_Ref runs the grouped query with it
' and with the optional HAVING text in TSFilter. Flex_Ref then wraps the same grouped query in a
' second query whose six sums fill the total labels. Get_Fields must fill the four column lists
' before the first Flex_Ref, because Flex_Size_Caption reads them. Is_SP stays False while Load
' fills the controls, so their change events do not refresh early.
Imports MySql.Data.MySqlClient

Public Class FrmBAA47
    ''' <summary>
    ''' Holds GroupBox1's width before a resize and then the change in width, which SizeChanged adds
    ''' to the grid and to the right-hand controls.
    ''' </summary>
    Dim Xi As Integer

    ''' <summary>
    ''' One table is reused for every refresh: it is cleared, not recreated, after the grid is
    ''' unbound.
    ''' </summary>
    Dim DT As New DataTable
    Dim Ok As Boolean = False
    ''' <summary>
    ''' False during Load, so list and combo events that fire while the controls are filled are
    ''' ignored; while it is False, Reading_Record also adds the G_NumCode = 0 condition.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' True while a List1 refresh is queued through BeginInvoke, so further ItemCheck events add no
    ''' second one.
    ''' </summary>
    Dim List1_Posted As Boolean = False

    ''' <summary>
    ''' Four parallel lists: entry i in each describes the same grid column (field, width, two
    ''' captions), so an entry must be added to or removed from all four together.
    ''' </summary>
    Dim Width_List As ListBox = New ListBox
    Dim Field_List As ListBox = New ListBox
    Dim Caption1_List As ListBox = New ListBox
    Dim Caption2_List As ListBox = New ListBox

    ''' <summary>
    ''' HAVING clause from the filter dialog, appended after the Group By; an empty string means no
    ''' group filter.
    ''' </summary>
    Dim TSFilter As String
    Dim SWhere As String
    Dim STable As String
    Dim SDataSource As String
    ''' <summary>
    ''' SSource1, SSource2 and SDataSource keep the parts and the full text of the last grouped
    ''' query, which P10 hands on to the history form.
    ''' </summary>
    Dim SSource1 As String
    Dim SSource2 As String

    ''' <summary>
    ''' Doubles single quotes so text cannot end the literal; for MySQL it first doubles
    ''' backslashes, which MySQL reads as escapes. Example for MySQL: O'Neil\A becomes O''Neil\\A.
    ''' Nothing gives an empty string.
    ''' </summary>
    Private Function Sql_Text(ByVal S As String) As String
        If S Is Nothing Then Return ""
        If DatabaseType = DatabaseTypes.MySql Then S = S.Replace("\", "\\")
        Return S.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Builds the full WHERE clause into SS. Bracketed column names are used throughout, and the
    ''' MySQL branch passes the finished clause through Replace_MySql at the end.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        Dim i As Integer, j As Integer

        ' On Error Resume Next lets a failing step leave SS partly built while the remaining
        ' conditions are still appended.
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' The date range is inclusive at both ends; Access needs # delimiters around dates,
            ' while SQL Server and MySQL use quoted strings in the same R_Date format.
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            SS = " Where [Date] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        End If

        ' Each unchecked movement type adds a NoInv <> condition, and a checked one adds nothing.
        ' List2 holds every type but leaves unchecked those the user has no right to, so those
        ' types are excluded whatever List1 shows.
        For i = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(i) = False Then
                SS = SS & " And [NoInv] <> '" & List1.Items(i) & "'"
            End If
        Next
        For j = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(j) = False Then
                SS = SS & " And [NoInv] <> '" & List2.Items(j) & "'"
            End If
        Next

        ' Text filters use LIKE '%text%', so an empty box keeps every row whose column is not
        ' NULL. CodeInv 4 and the two fixed NoInv values are always excluded.
        SS = SS & " And ([Code] Like '%" & Sql_Text(SCode.Text) & "%' OR [Name] Like '%" & Sql_Text(SCode.Text) & "%')" & _
                  " And ([CCode] Like '%" & Sql_Text(CCode.Text) & "%' OR [Customer] Like '%" & Sql_Text(CCode.Text) & "%')" & _
                  " And [Money] Like '%" & Sql_Text(SMoney.Text) & "%' And [NumInv] Like '%" & Sql_Text(NumInv.Text) & "%'" & _
                  " And [CodeInv] <> 4" & " And [G_Name] Like '%" & Sql_Text(BName.Text) & "%'" & _
                  " And [NoInv] <> '" & "نموذج صنع" & "'" & _
                  " And [NoInv] <> '" & "تصحيح" & "'"
        ' Item-code range: only From gives G_Code >= From, only To gives G_Code <= To, both give
        ' an inclusive range, and neither adds nothing. Both ends are compared as quoted text.
        If Trim(F_Code.Text) <> "" And Trim(T_Code.Text) = "" Then
            SS = SS & " And G_Code >= '" & Sql_Text(F_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) = "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) <> "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code >= '" & Sql_Text(F_Code.Text) & "' And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
        End If

        ' Without right 34, rows flagged SP are dropped; SQL Server compares the flag with the
        ' string 'False', while Access and MySQL use the Boolean literal.
        If Users_Check(34) = False And DatabaseType = DatabaseTypes.SQLServer Then
            SS = SS & " And [SP] = 'False'"
        ElseIf Users_Check(34) = False And DatabaseType <> DatabaseTypes.SQLServer Then
            SS = SS & " And [SP] = False"
        End If

        ' Combo filters are exact matches and apply only when the combo text is not empty.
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
            SS = SS & " And [G_NumCode] = 0"
        End If

        ' Replace_MySql runs last so it sees the whole clause, including the user text already
        ' escaped by Sql_Text.
        If DatabaseType = DatabaseTypes.MySql Then
            SS = Replace_MySql(SS)
        End If
    End Sub

    ''' <summary>
    ''' Reloads the column layout for report number 32 through Read_Records, using STable as the
    ''' table argument; the same number 32 is passed through T_NumRec to the filter and column
    ''' dialogs.
    ''' </summary>
    Private Sub Get_Fields()

        On Error Resume Next
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()

        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 32)

        ' G_NumCode is appended as the last column with zero width, matching the extra G_NumCode
        ' that Flex_Ref selects after STable. The open-record handlers read it from DG.ColumnCount
        ' - 1.
        Field_List.Items.Add("G_NumCode")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        ' A width of zero hides a column: the four cost columns are hidden without right 17,
        ' SumOut without right 18, and SG_SolRet without the named right. S_Enabled hides the
        ' matching total labels under the same rights.
        For i = 0 To Field_List.Items.Count - 1
            If Users_CheckL(17) = False And Field_List.Items(i) = "SFQty" Then
                Width_List.Items(i) = 0
            End If
            If Users_CheckL(17) = False And Field_List.Items(i) = "SumIn1" Then
                Width_List.Items(i) = 0
            End If
            If Users_CheckL(17) = False And Field_List.Items(i) = "SumIn2" Then
                Width_List.Items(i) = 0
            End If
            If Users_CheckL(17) = False And Field_List.Items(i) = "SumIn3" Then
                Width_List.Items(i) = 0
            End If

            If Users_CheckL(18) = False And Field_List.Items(i) = "SumOut" Then
                Width_List.Items(i) = 0
            End If

            If Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = False And Field_List.Items(i) = "SG_SolRet" Then
                Width_List.Items(i) = 0
            End If
        Next
    End Sub

    ''' <summary>
    ''' Loads the column lists first, then sizes the form to the main window with a 20-pixel margin.
    ''' The resize raises SizeChanged, which lays out the controls.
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
    ''' Controls are shifted by the change in GroupBox1's width. Example: GroupBox1 is 800 wide and
    ''' the form becomes 1000 wide, so GroupBox1 becomes 960, Xi is 160, the grid and text boxes
    ''' grow by 160, and the right-hand labels and pickers move 160 to the right.
    ''' </summary>
    Private Sub FrmBAA47_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged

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
        ' The grid height is recomputed from the form height each time rather than shifted,
        ' leaving 62 pixels beside the tool strip, filter box and totals strip.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62

        ' Each of the six total labels gets one sixth of the totals strip; hidden labels still
        ' keep their share.
        SFQty.Width = SubTotal.Width / 6
        SumIn1.Width = SubTotal.Width / 6
        SumIn2.Width = SubTotal.Width / 6
        SumIn3.Width = SubTotal.Width / 6
        SumOut.Width = SubTotal.Width / 6
        SG_SolRet.Width = SubTotal.Width / 6
    End Sub

    ''' <summary>
    ''' With rows present, each button follows its right; with no rows, every button is disabled.
    ''' </summary>
    Private Sub S_Enabled()

        On Error Resume Next
        If DG.RowCount > 0 Then
            P04.Enabled = Users_CheckL(12)
            P06.Enabled = Users_CheckL(162)
            P09.Enabled = Users_CheckL(162)
            P10.Enabled = Users_CheckL(162)
            P11.Enabled = Users_CheckL(161)
        Else
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P11.Enabled = False
        End If
        ' P08 is set after the If, so right 17 alone decides it, even when the grid is empty.
        P08.Enabled = Users_CheckL(17)

        SFQty.Visible = Users_CheckL(17)
        SumIn1.Visible = Users_CheckL(17)
        SumIn2.Visible = Users_CheckL(17)
        SumIn3.Visible = Users_CheckL(17)
        SumOut.Visible = Users_CheckL(18)
        SG_SolRet.Visible = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub

    ''' <summary>
    ''' Refreshes the grid and the totals. The grid is unbound before DT.Clear so it does not react
    ''' to rows being removed. Err.Clear comes next, so the message box shows only errors from the
    ''' query steps.
    ''' </summary>
    Private Sub Flex_Ref()

        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        Call Reading_Record(SWhere)

        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()

        DG.DataSource = Nothing
        DT.Clear()
        Err.Clear()

        If DatabaseType = DatabaseTypes.SQLServer Then
            ' STable supplies the select list, and G_NumCode is added last to match the hidden
            ' column from Get_Fields. The HAVING text follows the Group By and comes before the
            ' Order By.
            SSource1 = "SELECT " & STable & ", [G_NumCode] FROM Stock_F_G" & SWhere
            SSource2 = " Group By [Stock], [SGroup], [G_Code], [G_Name], [Mensure], [Type], [G_NumCode]" & TSFilter
            GSQLCmd = New SqlClient.SqlCommand(SSource1 & SSource2 & " Order By [SGroup], [G_Code], [Stock], [Type]", GSQLConnection)
            SDataSource = GSQLCmd.CommandText
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            ' Under Resume Next, a failure in any of the steps above still lets the later steps
            ' run, and the error is reported once here.
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            Call S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            SSource1 = "SELECT " & STable & ", [G_NumCode] FROM Stock_F_G" & SWhere
            SSource2 = " Group By [Stock], [SGroup], [G_Code], [G_Name], [Mensure], [Type], [G_NumCode]" & TSFilter
            AccessCmd = New OleDb.OleDbCommand(SSource1 & SSource2 & " Order By [SGroup], [G_Code], [Stock], [Type]", AccessConnection)
            SDataSource = AccessCmd.CommandText
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            Call S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            SSource1 = "SELECT " & STable & ", G_NumCode FROM Stock_F_G" & SWhere
            SSource2 = " Group By Stock, SGroup, G_Code, G_Name, Mensure, Type, G_NumCode" & TSFilter
            MySQLCmd = New MySqlCommand(SSource1 & SSource2 & " Order By SGroup, G_Code, Stock, Type", MySQLConnection)
            SDataSource = MySQLCmd.CommandText
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            Call S_Enabled()
        End If

        ' Captions and widths are applied after binding, because the bound table creates the
        ' columns.
        Call Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)

        ' Labels are reset to zero first, so an empty result shows zeros and the totals query runs
        ' only when there are rows.
        SFQty.Text = "كلفة أول المدة : 0"
        SumIn1.Text = "كلفة الإدخال : 0"
        SumIn2.Text = "كلفة الإخراج : 0"
        SumOut.Text = "قيمة الإخراج : 0"
        SumIn3.Text = "كلفة المتبقي : 0"
        SG_SolRet.Text = "قيمة الربح : 0"
        If DG.RowCount > 0 Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' The grouped query, HAVING included, becomes a derived table, so the sums cover
                ' exactly the rows in the grid. Each sum is rounded to Users_Digits: 10.456 and
                ' 2.1 with 2 digits give 12.56. A NULL sum fails to convert, and Resume Next then
                ' skips that label, which keeps its zero text.
                GSQLCmd.CommandText = "Select Sum(SFQty) AS SSFQty, Sum(SumIn1) AS SSumIn1, Sum(SumIn2) AS SSumIn2, Sum(SumIn3) AS SSumIn3, Sum(SumOut) AS SSumOut, Sum(SG_SolRet) AS SSG_SolRet From (" & "SELECT " & STable & ", [G_NumCode] FROM Stock_F_G" & SWhere & " Group By [Stock], SGroup , [G_Code], [G_Name], [Mensure], [Type], [G_NumCode]" & TSFilter & ") AS STable"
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
                ' Here the derived table has no alias, unlike the SQL Server and MySQL forms.
                AccessCmd.CommandText = "Select Sum(SFQty) AS SSFQty, Sum(SumIn1) AS SSumIn1, Sum(SumIn2) AS SSumIn2, Sum(SumIn3) AS SSumIn3, Sum(SumOut) AS SSumOut, Sum(SG_SolRet) AS SSG_SolRet From (" & "SELECT " & STable & ", [G_NumCode] FROM Stock_F_G" & SWhere & " Group By [Stock], SGroup , [G_Code], [G_Name], [Mensure], [Type], [G_NumCode]" & TSFilter & ")"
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
                MySQLCmd.CommandText = "Select Sum(SFQty) AS SSFQty, Sum(SumIn1) AS SSumIn1, Sum(SumIn2) AS SSumIn2, Sum(SumIn3) AS SSumIn3, Sum(SumOut) AS SSumOut, Sum(SG_SolRet) AS SSG_SolRet From (" & "SELECT " & STable & ", G_NumCode FROM Stock_F_G" & SWhere & " Group By Stock, SGroup, G_Code, G_Name, Mensure, Type, G_NumCode" & TSFilter & ") AS STable"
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
    ''' Row colours are set on the grid's default styles: even rows violet, odd rows white.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting

        DG.DefaultCellStyle.BackColor = Color.Violet
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Fills both movement-type lists. List1 gets only the types whose right the user holds, all
    ''' checked. List2 gets every type, checked only where the right is held. Right 51 controls both
    ''' the purchase pair and the opening entry.
    ''' </summary>
    Private Sub Add_List1()

        On Error Resume Next
        List1.Items.Clear()
        List2.Items.Clear()

        If Users_CheckL(61) Then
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

        If Users_CheckL(51) Then
            List1.Items.Add("مشتريات", True)
            List1.Items.Add("مر.مشتريات", True)

            List2.Items.Add("مشتريات", True)
            List2.Items.Add("مر.مشتريات", True)
        Else
            List2.Items.Add("مشتريات", False)
            List2.Items.Add("مر.مشتريات", False)
        End If

        If Users_CheckL(71) Then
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

        If Users_CheckL(101) Then
            List1.Items.Add("نقاط البيع", True)
            List2.Items.Add("نقاط البيع", True)
        Else
            List2.Items.Add("نقاط البيع", False)
        End If

        If Users_CheckL(51) Then
            List1.Items.Add("أول المدة", True)
            List2.Items.Add("أول المدة", True)
        Else
            List2.Items.Add("أول المدة", False)
        End If

        If Users_CheckL(81) Then
            List1.Items.Add("تجميع", True)
            List1.Items.Add("تفكيك", True)

            List2.Items.Add("تجميع", True)
            List2.Items.Add("تفكيك", True)
        Else
            List2.Items.Add("تجميع", False)
            List2.Items.Add("تفكيك", False)
        End If

        If Users_CheckL(91) Then
            List1.Items.Add("مناقلة", True)
            List2.Items.Add("مناقلة", True)
        Else
            List2.Items.Add("مناقلة", False)
        End If
        ' If the user has no rights, List1 is empty and this line raises an error, which On Error
        ' Resume Next skips.
        List1.SelectedIndex = 0
        List2.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Escape closes the form and F5 reruns the query with the current filters.
    ''' </summary>
    Private Sub FrmBAA47_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Order matters: Is_SP stays False while dates, lists and combos are filled, and the column
    ''' layout is loaded before the first Flex_Ref.
    ''' </summary>
    Private Sub FrmBAA47_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Is_SP = False
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Call Add_List1()
        Call Read_SMoney(SMoney)

        ' The empty entry lets the user clear the money filter, because an empty SMoney gives LIKE
        ' '%%'.
        SMoney.Items.Add("")

        Call Read_Text(Mensure, "Stock_B", "Mensure")
        Call Read_Group(SGroup)
        Call Read_Stock(SStock)

        TSFilter = ""
        Call Auto_Size()
        ' From here on, combo and List1 changes trigger refreshes, and Reading_Record no longer
        ' adds the G_NumCode = 0 condition.
        Is_SP = True

        Call Flex_Ref()
    End Sub

    Private Sub FrmBAA47_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    Private Sub P02_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P02.Click

        ' Mid from position 6 drops the first five characters of the returned filter before HAVING
        ' is prefixed; for example, " And [Qty] > 5" becomes " HAVING [Qty] > 5". An empty filter
        ' clears TSFilter.
        T_NumRec = 32
        FrmFilterA.ShowDialog(Me)
        If PassGo Then
            If SFilter <> "" Then SFilter = " HAVING " & Mid(SFilter, 6, Len(SFilter))
            TSFilter = SFilter
            Call Flex_Ref()
        End If
    End Sub

    Private Sub P04_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P04.Click

        On Error Resume Next
        ' The record number comes from the hidden last column, G_NumCode, of the current row.
        ' Right 10 chooses a modeless window over a modal one.
        If DG.RowCount = 0 Then Exit Sub
        Dim FrmEdit As New FrmBNA1

        New_Edit(3) = P04.Enabled
        GSearch(1) = ""
        DG.Focus()
        Is_Save(3) = False
        T_NumRec = Val(DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value)
        If Users_Check(10) Then
            FrmEdit.Show(Me)
        Else
            FrmEdit.ShowDialog(Me)
        End If
    End Sub

    Private Sub P06_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P06.Click
        ' The printout carries the period in its header and the six current total labels in its
        ' footer, so totals must be refreshed before printing.
        Header = "حركة إجمالي المواد - خلال الفترة من " & FDate.Value & " ولغاية " & TDate.Value
        Footer = SFQty.Text & "    " & SumIn1.Text & "    " & SumIn2.Text & "    " & SumOut.Text & "    " & SumIn3.Text & "    " & SG_SolRet.Text
        Call ClassPrinterA.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P07.Click
        ' Resets the period to the dates Get_Dates reads for Stock_F, then requeries.
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Call Flex_Ref()
    End Sub

    Private Sub P08_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 32
        ' After the column dialog succeeds, the layout is reloaded before the refresh so
        ' Flex_Size_Caption uses the new widths.
        FrmFixedA.ShowDialog(Me)
        If PassGo Then
            Call Get_Fields()
            Call Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelA.DG = DG
        ExpExcelA.ShowDialog(Me)
    End Sub

    Private Sub P10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P10.Click
        ' The period and the last query parts are handed over through shared variables, which must
        ' be set before the form is shown.
        Dim FrmViewHistory As New FrmBNA47

        F_Date = FDate.Value
        T_Date = TDate.Value
        US = SDataSource
        SQty1 = SSource1
        SQty2 = SSource2
        If Users_Check(10) Then
            FrmViewHistory.Show(Me)
        Else
            FrmViewHistory.ShowDialog(Me)
        End If
    End Sub

    Private Sub P11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P11.Click

        On Error Resume Next
        ' Grid columns 2 and 1 of the current row are passed as tCode and tGroup, so the column
        ' order from STable must keep those fields in these positions.
        If DG.RowCount > 0 Then
            Dim FrmUnbalce As New FrmBAA44

            DG.Focus()
            tColor = ""
            tMensure = ""
            tCode = DG.Item(2, DG.CurrentRow.Index).Value
            tGroup = DG.Item(1, DG.CurrentRow.Index).Value
            If Users_Check(10) Then
                FrmUnbalce.Show(Me)
            Else
                FrmUnbalce.ShowDialog(Me)
            End If
        End If
    End Sub

    Private Sub List1_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles List1.ItemCheck
        ' While Load runs (Is_SP False), checks are ignored.
        If Is_SP = False Or List1_Posted Then Exit Sub
        ' ItemCheck comes before the check changes, once for each item that Shift+click flips, so a
        ' single refresh is posted to run after them all.
        List1_Posted = True
        Me.BeginInvoke(New MethodInvoker(AddressOf List1_Ref))
    End Sub
    ''' <summary>
    ''' The flag is cleared before refreshing, so a check made during the refresh can queue another
    ''' one.
    ''' </summary>
    Private Sub List1_Ref()
        List1_Posted = False
        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' One handler serves the money, group, stock and unit combos; each pick requeries.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged, SGroup.SelectedIndexChanged, SStock.SelectedIndexChanged, Mensure.SelectedIndexChanged
        If Is_SP = False Then Exit Sub
        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter in any of these filters requeries with the current values.
    ''' </summary>
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SGroup.KeyDown, SStock.KeyDown, Mensure.KeyDown, NumInv.KeyDown, FDate.KeyDown, TDate.KeyDown, BName.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub

    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown

        On Error Resume Next
        ' F4, with right 1, opens a search seeded with the current text; on OK or Yes, column 2 of
        ' the chosen row replaces the text. No refresh follows until Enter is pressed.
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim A1 As Integer
            Dim FrmSearch As New FrmALA1

            tName = SCode.Text
            tCode = ""

            A1 = FrmSearch.ShowDialog(Me)
            If A1 = DialogResult.OK Or A1 = DialogResult.Yes Then
                SCode.Text = FrmSearch.DG(2, FrmSearch.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub

    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown

        On Error Resume Next
        ' Same pattern as SCode, but with the customer search.
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim A1 As Integer
            Dim FrmSearch As New FrmALA5

            tName = CCode.Text
            tCode = ""

            A1 = FrmSearch.ShowDialog(Me)
            If A1 = DialogResult.OK Or A1 = DialogResult.Yes Then
                CCode.Text = FrmSearch.DG(2, FrmSearch.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub

    Private Sub F_Code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles F_Code.KeyDown

        On Error Resume Next
        ' F4, with right 11, opens the item search seeded with the typed code and the current
        ' group; column 1 of the chosen row becomes the From code.
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim A1 As Integer
            Dim FrmSearch As New FrmBLA1

            tCode = F_Code.Text
            tName = ""
            tGroup = SGroup.Text
            A1 = FrmSearch.ShowDialog(Me)
            If A1 = DialogResult.OK Or A1 = DialogResult.Yes Then
                F_Code.Text = FrmSearch.DG.Item(1, FrmSearch.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub

    Private Sub T_Code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles T_Code.KeyDown

        On Error Resume Next
        ' Same as the From-code search, but it fills the To code.
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim A1 As Integer
            Dim FrmSearch As New FrmBLA1

            tCode = T_Code.Text
            tName = ""
            tGroup = SGroup.Text
            A1 = FrmSearch.ShowDialog(Me)
            If A1 = DialogResult.OK Or A1 = DialogResult.Yes Then
                T_Code.Text = FrmSearch.DG.Item(1, FrmSearch.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown

        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            Dim FrmEdit As New FrmBNA1

            ' Suppressing the key keeps Enter from moving to the next row, so the record opened is
            ' the one under the cursor.
            e.SuppressKeyPress = True
            GSearch(1) = ""
            T_NumRec = Val(DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value)
            New_Edit(3) = P04.Enabled
            Is_Save(3) = False
            If Users_Check(10) Then
                FrmEdit.Show(Me)
            Else
                FrmEdit.ShowDialog(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the same editor as P04, using the hidden G_NumCode of the current row.
    ''' </summary>
    Private Sub DG_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 Then
            Dim FrmEdit As New FrmBNA1

            T_NumRec = Val(DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value)
            New_Edit(3) = P04.Enabled
            Is_Save(3) = False
            If Users_Check(10) Then
                GSearch(1) = ""
                FrmEdit.Show(Me)
            Else
                GSearch(1) = ""
                FrmEdit.ShowDialog(Me)
            End If
        End If
    End Sub

    Private Sub List1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)

        ' Shift+left-click passes List1 to Change_CheckedListBox and assigns the returned list
        ' back to List1.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If (System.Windows.Forms.Control.ModifierKeys And System.Windows.Forms.Keys.Shift) <> 0 Then
                List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub
End Class
