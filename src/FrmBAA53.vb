''' <summary>
''' Shows a customer report from the Stock_F_G table, with one grouped row per customer and
''' purchase, sales and profit totals beneath the grid. On load the filter controls are filled while
''' Is_SP is False, so their change events run no queries. Auto_Size then loads the column layout
''' through Get_Fields, and Is_SP is set True before the first Flex_Ref. Each refresh goes through
''' Flex_Ref: Reading_Record rebuilds the WHERE clause into SWhere from every filter control, and
''' the grouped SELECT runs with the STable column list and the optional TSFilter HAVING clause. The
''' same grouped query is then wrapped in a second query that sums the totals. Buttons, key presses,
''' list checks and combo changes all lead back to Flex_Ref, and row actions read the hidden column
''' 0 of the current grid row.
''' </summary>
Public Class FrmBAA53
    ''' <summary>
    ''' Scratch value holding how much GroupBox1 widened or narrowed in the current size event;
    ''' every shifted control moves by this amount or a fraction of it.
    ''' </summary>
    Dim Xi As Integer
    ''' <summary>
    ''' Reused across refreshes: Flex_Ref clears only its rows, and DT.Load adds the new ones to the
    ''' same table the grid is bound to.
    ''' </summary>
    Dim DT As New DataTable
    Dim Ok As Boolean = False
    ''' <summary>
    ''' Gates the event handlers so that filling controls during load runs no query. While False,
    ''' Reading_Record also limits rows to NumCode = 0.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' True while a List1 refresh is queued through BeginInvoke, so a burst of ItemCheck events
    ''' produces one query.
    ''' </summary>
    Dim List1_Posted As Boolean = False
    ''' <summary>
    ''' These four hidden lists run in parallel: the same index in each describes one grid column's
    ''' field, width and captions.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' Either empty or a HAVING clause from the filter dialog, placed right after Group By in both
    ''' the grid query and the totals query.
    ''' </summary>
    Dim TSFilter As String
    Dim SWhere As String
    ''' <summary>
    ''' Column list placed after NCustomer in the SELECT. It is handed to Module1.Read_Records with
    ''' the layout lists.
    ''' </summary>
    Dim STable As String
    ''' <summary>
    ''' Escapes a value for a quoted SQL literal by doubling single quotes, so O'Neil becomes
    ''' O''Neil. For MySQL, backslashes are doubled as well, because a backslash escapes characters
    ''' inside MySQL strings.
    ''' </summary>
    Private Function SqlText(ByVal S As String) As String
        If DatabaseType = DatabaseTypes.MySql Then
            S = Replace(S, "\", "\\")
        End If
        Return Replace(S, "'", "''")
    End Function
    ''' <summary>
    ''' Builds the full WHERE clause into SS, starting with the date range. Access date literals
    ''' need # delimiters, while SQL Server and MySQL take quoted strings in the R_Date format.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        On Error Resume Next

        Dim I As Integer
        Dim J As Integer

        If DatabaseType = DatabaseTypes.SQLServer Then
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            SS = " Where [Date] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        End If

        ' Each unchecked item in List1 or List2 excludes that document kind, and checked items add
        ' nothing. A kind stays in the report only if it is checked in both lists.
        For I = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(I) = False Then
                SS = SS & " And [NoInv] <> '" & List1.Items(I) & "'"
            End If
        Next

        For J = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(J) = False Then
                SS = SS & " And [NoInv] <> '" & List2.Items(J) & "'"
            End If
        Next

        ' An empty text box adds Like '%%', which matches any non-null value, so blank fields do
        ' not narrow the result. The fixed CodeInv set, the two excluded NoInv kinds and the
        ' non-empty CCode test apply on every refresh.
        SS = SS & " And [Money] Like '%" & SqlText(SMoney.Text) & "%'" & _
                  " And [NumInv] Like '%" & SqlText(NumInv.Text) & "%'" & _
                  " And ([CodeInv] = 0 Or [CodeInv] = 1 Or [CodeInv] = 2 Or [CodeInv] = 8 Or [CodeInv] = 9)" & _
                  " And [NoInv] <> 'إدخال أمانات' And [NoInv] <> 'إخراج أمانات'" & _
                  " And [CCode] <> ''" & _
                  " And [G_Name] Like '%" & SqlText(BName.Text) & "%'"

        ' Open-ended customer code range. Start only gives >=, end only gives <=, and both give an
        ' inclusive range. Codes compare as strings: SCode "100" with an empty CCode keeps "2" but
        ' drops "099".
        If Trim(SCode.Text) <> "" And Trim(CCode.Text) = "" Then
            SS = SS & " And [CCode] >= '" & SqlText(SCode.Text) & "'"
        ElseIf Trim(SCode.Text) = "" And Trim(CCode.Text) <> "" Then
            SS = SS & " And [CCode] <= '" & SqlText(CCode.Text) & "'"
        ElseIf Trim(SCode.Text) <> "" And Trim(CCode.Text) <> "" Then
            SS = SS & " And [CCode] >= '" & SqlText(SCode.Text) & "' And [CCode] <= '" & SqlText(CCode.Text) & "'"
        End If

        ' Same three-way range logic as above, applied to G_Code with F_Code and T_Code.
        If Trim(F_Code.Text) <> "" And Trim(T_Code.Text) = "" Then
            SS = SS & " And G_Code >= '" & SqlText(F_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) = "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code <= '" & SqlText(T_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) <> "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code >= '" & SqlText(F_Code.Text) & "' And G_Code <= '" & SqlText(T_Code.Text) & "'"
        End If

        ' Exact-match filters take effect only when the combo shows text, so choosing the empty
        ' entry removes them.
        If SGroup.Text <> ("") Then
            SS = SS & " And [SGroup] = '" & SqlText(SGroup.Text) & "'"
        End If

        If Mensure.Text <> ("") Then
            SS = SS & " And [Mensure] = '" & SqlText(Mensure.Text) & "'"
        End If

        If SStock.Text <> ("") Then
            SS = SS & " And [Stock] = '" & SqlText(SStock.Text) & "'"
        End If

        If Not Is_SP Then
            SS = SS & " And [NumCode] = 0"
        End If

        ' SS is built with square-bracket names, so for MySQL it goes through Replace_MySql before
        ' use.
        If DatabaseType = DatabaseTypes.MySql Then
            SS = Replace_MySql(SS)
        End If

    End Sub
    ''' <summary>
    ''' Rebuilds the parallel layout lists. NCustomer is always first with width 0, so grid column 0
    ''' is hidden but still readable by P04, P11 and DG_KeyDown. Read_Records then appends the
    ''' stored layout for this report.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Dim X As Integer



        '-----------------Reading Fields------------------
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()

        Field_List.Items.Add("NCustomer")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        Module1.Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 37)

        ' Without the Can_Sell_Price_Less_BuyPrice right, the SSolRet column gets width 0 and
        ' stays hidden. The same right controls SumRet and P08 in S_Enabled.
        For X = 0 To Field_List.Items.Count - 1
            If (Not Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)) And Field_List.Items(X) = "SSolRet" Then
                Width_List.Items(X) = 0
            End If
        Next

    End Sub
    ''' <summary>
    ''' Loads the layout, then places the form inside the main window with 20-pixel margins. Setting
    ''' Width and Height fires SizeChanged, which lays out the controls.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next

        Get_Fields()

        Top = 20
        Left = 20
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40
    End Sub
    ''' <summary>
    ''' Spreads the filter controls over the new width. The right-hand group moves by the whole
    ''' change, the middle group by two thirds and the next group by one third. For example, a
    ''' widening of 90 moves them by 90, 60 and 30.
    ''' </summary>
    Private Sub FrmBAA53_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next

        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi

        DG.Width = DG.Width + Xi

        Label3.Left = Label3.Left + Xi
        FDate.Left = FDate.Left + Xi
        Label4.Left = Label4.Left + Xi
        TDate.Left = TDate.Left + Xi
        '**********
        Label2.Left = Label2.Left + Xi
        SMoney.Left = SMoney.Left + Xi
        Label6.Left = Label6.Left + Xi
        NumInv.Left = NumInv.Left + Xi

        ' Xi / 3 is a floating division rounded when stored in Left. With Xi = 10, (10/3)*2 = 6.67
        ' gives 7 and 10/3 = 3.33 gives 3.
        Label1.Left = Label1.Left + (Xi / 3) * 2
        SCode.Left = SCode.Left + (Xi / 3) * 2
        Label11.Left = Label11.Left + (Xi / 3) * 2
        CCode.Left = CCode.Left + (Xi / 3) * 2
        Label9.Left = Label9.Left + (Xi / 3) * 2
        SGroup.Left = SGroup.Left + (Xi / 3) * 2
        Label8.Left = Label8.Left + (Xi / 3) * 2
        SStock.Left = SStock.Left + (Xi / 3) * 2

        Label10.Left = Label10.Left + Xi / 3
        F_Code.Left = F_Code.Left + Xi / 3
        Label13.Left = Label13.Left + Xi / 3
        T_Code.Left = T_Code.Left + Xi / 3
        Label5.Left = Label5.Left + Xi / 3
        BName.Left = BName.Left + Xi / 3
        Label7.Left = Label7.Left + Xi / 3
        Mensure.Left = Mensure.Left + Xi / 3

        SubTotal.Width = SubTotal.Width + Xi

        ' The grid takes whatever height is left after the toolbar, the filter box and the totals
        ' strip, less a fixed margin of 62.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62



        ' The three total labels split the totals strip into equal thirds.
        Maden.Width = SubTotal.Width / 3
        Daen.Width = SubTotal.Width / 3
        SumRet.Width = SubTotal.Width / 3
    End Sub
    ''' <summary>
    ''' Row actions are enabled only when the grid has rows, each by its own permission. P08 and
    ''' SumRet are set after the If from one right alone, so P08 can be enabled on an empty grid.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next

        If DG.RowCount > 0 Then
            P04.Enabled = Users_CheckL(2)

            P06.Enabled = Users_CheckL(164)
            P09.Enabled = Users_CheckL(164)
            P10.Enabled = Users_CheckL(164)

            P11.Enabled = Users_CheckL(153)
        Else
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P11.Enabled = False
        End If

        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)

        SumRet.Visible = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)

    End Sub
    ''' <summary>
    ''' Full refresh. It rebuilds SWhere, unbinds and empties the grid, reloads DT from the grouped
    ''' query, applies the column layout and recomputes the totals.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next

        Me.Cursor = Windows.Forms.Cursors.WaitCursor

        Reading_Record(SWhere)

        ' The grid is detached before DT.Clear so the bound view does not react to rows being
        ' removed during the reload.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()

        ' Under On Error Resume Next, clearing Err here means the message box after the load
        ' reports only failures from this query.
        Err.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then

            ' Rows are grouped by NCustomer, CCode and Customer, so every column in STable must be
            ' one of these or an aggregate. TSFilter follows Group By because a HAVING clause must
            ' come before Order By.
            GSQLCmd = New SqlClient.SqlCommand("SELECT [NCustomer], " & STable & _
                                                " FROM Stock_F_G" & SWhere & _
                                                " Group By [NCustomer], [CCode], [Customer]" & TSFilter & _
                                               " Order By [CCode]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()

            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            S_Enabled()

        ElseIf DatabaseType = DatabaseTypes.Access Then

            AccessCmd = New OleDb.OleDbCommand("SELECT [NCustomer], " & STable & _
                                                " FROM Stock_F_G" & SWhere & _
                                                " Group By [NCustomer], [CCode], [Customer]" & TSFilter & _
                                               " Order By [CCode]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()

            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            S_Enabled()

        ElseIf DatabaseType = DatabaseTypes.MySql Then

            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT NCustomer, " & STable & _
                                                " FROM Stock_F_G" & SWhere & _
                                                " Group By NCustomer, CCode, Customer" & TSFilter & _
                                               " Order By CCode", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()

            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            S_Enabled()

        End If

        Module1.Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)

        ' The labels are reset first, so an empty result, or a totals line that fails under Resume
        ' Next, leaves them showing 0.
        Maden.Text = "إجمالي المشتريات : 0"
        Daen.Text = "إجمالي المبيعات : 0"
        SumRet.Text = "إجمالي الربح : 0"
        If DG.RowCount > 0 Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' Sums Maden, Daen and SSolRet over the grouped rows by using the grid query as a
                ' derived table, so the totals follow the same WHERE and HAVING filters. STable
                ' must therefore produce columns with those names.
                GSQLCmd.CommandText = "Select Sum(Maden) AS SMaden, Sum(Daen) AS SDaen, Sum(SSolRet) AS SumRet From (" & _
                                      "SELECT " & STable & ", [NCustomer]" & _
                                      " FROM Stock_F_G" & SWhere & _
                                      " Group By [CCode], [Customer], [NCustomer]" & TSFilter & _
                                      ") AS STable"
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                ' Rounded to Users_Digits places; 1234.5678 with 2 digits shows 1234.57.
                Maden.Text = "إجمالي المشتريات : " & Math.Round(GDR.Item("SMaden"), Users_Digits)
                Daen.Text = "إجمالي المبيعات : " & Math.Round(GDR.Item("SDaen"), Users_Digits)
                SumRet.Text = "إجمالي الربح : " & Math.Round(GDR.Item("SumRet"), Users_Digits)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                ' Unlike the SQL Server and MySQL versions, the derived table here carries no
                ' alias.
                AccessCmd.CommandText = "Select Sum(Maden) AS SMaden, Sum(Daen) AS SDaen, Sum(SSolRet) AS SumRet From (" & _
                                      "SELECT " & STable & ", [NCustomer]" & _
                                      " FROM Stock_F_G" & SWhere & _
                                      " Group By [CCode], [Customer], [NCustomer]" & TSFilter & _
                                      ")"
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                Maden.Text = "إجمالي المشتريات : " & Math.Round(AccessDR.Item("SMaden"), Users_Digits)
                Daen.Text = "إجمالي المبيعات : " & Math.Round(AccessDR.Item("SDaen"), Users_Digits)
                SumRet.Text = "إجمالي الربح : " & Math.Round(AccessDR.Item("SumRet"), Users_Digits)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "Select Sum(Maden) AS SMaden, Sum(Daen) AS SDaen, Sum(SSolRet) AS SumRet From (" & _
                                      "SELECT " & STable & ", NCustomer" & _
                                      " FROM Stock_F_G" & SWhere & _
                                      " Group By CCode, Customer, NCustomer" & TSFilter & _
                                      ") AS STable"
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                Maden.Text = "إجمالي المشتريات : " & Math.Round(MyDR.Item("SMaden"), Users_Digits)
                Daen.Text = "إجمالي المبيعات : " & Math.Round(MyDR.Item("SDaen"), Users_Digits)
                SumRet.Text = "إجمالي الربح : " & Math.Round(MyDR.Item("SumRet"), Users_Digits)
                MyDR.Close()
            End If
        End If

        Me.Cursor = Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' Light green for normal rows and white for alternating rows. The colours are set again on
    ''' every formatting event.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' List1 shows only the document kinds the user has rights to, all checked. List2 always holds
    ''' every kind, checked only when permitted. Since Reading_Record excludes any unchecked item,
    ''' kinds without the right are always filtered out through List2.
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

            List2.Items.Add("إخراج", True)
            List2.Items.Add("مر.إخراج", True)
            List2.Items.Add("إدخال", True)
        Else
            List2.Items.Add("إخراج", False)
            List2.Items.Add("مر.إخراج", False)
            List2.Items.Add("إدخال", False)
        End If

        If Users_CheckL(101) Then
            List1.Items.Add("نقاط البيع", True)

            List2.Items.Add("نقاط البيع", True)
        Else
            List2.Items.Add("نقاط البيع", False)
        End If

        List1.SelectedIndex = 0
        List2.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Escape closes the form and F5 reruns the query with the current filters.
    ''' </summary>
    Private Sub FrmBAA53_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Is_SP stays False while the combos and lists are filled, so their events run no query.
    ''' SMoney gets an extra empty item so the money filter can be cleared.
    ''' </summary>
    Private Sub FrmBAA53_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Is_SP = False

        Get_Dates(FDate.Value, TDate.Value, "Stock_F")

        Add_List1()
        Read_SMoney(SMoney)
        SMoney.Items.Add("")
        Read_Text(Mensure, "Stock_B", "Mensure")

        Read_Group(SGroup)
        Read_Stock(SStock)

        TSFilter = ""

        Auto_Size()

        Is_SP = True
        Flex_Ref()

    End Sub
    Private Sub FrmBAA53_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Opens the shared filter dialog for report 37. When it returns a clause, its first five
    ''' characters are replaced with HAVING, so " And [Maden] &gt; 0" becomes " HAVING [Maden] &gt;
    ''' 0". An empty clause clears TSFilter.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P02.Click

        T_NumRec = 37

        FrmFilterA.ShowDialog(Me)

        If PassGo Then
            If SFilter <> "" Then
                SFilter = " HAVING " & Mid(SFilter, 6, Len(SFilter))
            End If
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Also handles grid double-clicks. The hidden column 0 (NCustomer) of the current row goes
    ''' into T_NumRec for FrmANA5. New_Edit(1) copies P04.Enabled, so opening by double-click passes
    ''' whatever P04 currently allows. Users_Check(10) picks modeless or modal display.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Return
        Dim Frm As New FrmANA5

        tCodeR = ""
        DG.Focus()
        GSearch(2) = ""
        New_Edit(1) = P04.Enabled
        Is_Save(1) = False
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)

        If Users_Check(10) Then
            Frm.Show(Me)
        Else
            Frm.ShowDialog(Me)
        End If
    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' The printout header carries the date range and the footer repeats the three total
        ' labels.
        Header = "قائمة الزبائن والأرباح - خلال الفترة من " & FDate.Value & " ولغاية " & TDate.Value
        Footer = Maden.Text & "    " & Daen.Text & "    " & SumRet.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub
    ''' <summary>
    ''' Resets the dates through Get_Dates, as on load, and refreshes.
    ''' </summary>
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' After the layout dialog accepts changes, Get_Fields reloads the layout before the refresh so
    ''' the new widths and captions apply.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click

        T_NumRec = 37
        FrmFixedA.ShowDialog(Me)
        If PassGo Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelA.DG = DG
        ExpExcelA.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Finds the ACC_B row whose Number equals the current row's column 0 value and puts its Code
    ''' in tCode for FrmAAA7. If no row matches, tCode keeps its previous value.
    ''' </summary>
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click

        On Error Resume Next
        If DG.RowCount > 0 Then
            Dim Frm As New FrmAAA7

            DG.Focus()

            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_B] Where [Number] = " & DG.Item(0, DG.CurrentRow.Index).Value
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                If GDR.HasRows Then
                    tCode = GDR.Item("Code")
                End If
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [ACC_B] Where [Number] = " & DG.Item(0, DG.CurrentRow.Index).Value
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows Then
                    tCode = AccessDR.Item("Code")
                End If
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_B Where Number = " & DG.Item(0, DG.CurrentRow.Index).Value
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows Then
                    tCode = MyDR.Item("Code")
                End If
                MyDR.Close()
            End If

            If Users_Check(10) Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If

        End If

    End Sub
    Private Sub List1_SelectedValueChanged(sender As Object, e As EventArgs) Handles List1.ItemCheck
        ' Ignored while loading, or when a refresh is already queued.
        If Is_SP = False Or List1_Posted Then Exit Sub
        ' ItemCheck comes before the check changes, once for each item that Shift+click flips, so a
        ' single refresh is posted to run after them all.
        List1_Posted = True
        Me.BeginInvoke(New MethodInvoker(AddressOf List1_Ref))
    End Sub
    ''' <summary>
    ''' The flag is cleared before the query so that checks made after it can queue another refresh.
    ''' </summary>
    Private Sub List1_Ref()
        List1_Posted = False
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' A new selection in any of these combos refreshes at once, but only after loading is done.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged, SStock.SelectedIndexChanged, SGroup.SelectedIndexChanged, Mensure.SelectedIndexChanged
        If Is_SP = False Then Return
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter in any of these filter fields runs the query. The three combos also refresh on
    ''' selection change.
    ''' </summary>
    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles FDate.KeyDown, TDate.KeyDown, NumInv.KeyDown, SStock.KeyDown, SGroup.KeyDown, Mensure.KeyDown, BName.KeyDown
        If e.KeyCode = Keys.Return Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' F4, with the lookup right, opens FrmALA5 seeded with the current text through tCode. A
    ''' result of OK (1) or Yes (6) copies column 1 of the lookup's current row. Any other key
    ''' except Enter is ignored.
    ''' </summary>
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim Frm As New FrmALA5
            Dim Ret As Integer
            tCode = SCode.Text
            tName = ""
            Ret = Frm.ShowDialog(Me)
            If Ret = 1 Or Ret = 6 Then
                SCode.Text = Frm.DG.Item(1, Frm.DG.CurrentRow.Index).Value
            End If
        Else
            If e.KeyCode = Keys.Return Then
                Flex_Ref()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same lookup as SCode_KeyDown, filling the end of the customer code range.
    ''' </summary>
    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim Frm As New FrmALA5
            Dim Ret As Integer
            tCode = CCode.Text
            tName = ""
            Ret = Frm.ShowDialog(Me)
            If Ret = 1 Or Ret = 6 Then
                CCode.Text = Frm.DG.Item(1, Frm.DG.CurrentRow.Index).Value
            End If
        Else
            If e.KeyCode = Keys.Return Then
                Flex_Ref()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Item lookup for the start of the G_Code range. The current SGroup text is passed to FrmBLA1
    ''' through tGroup.
    ''' </summary>
    Private Sub F_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles F_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim Frm As New FrmBLA1
            Dim Ret As Integer
            tCode = F_Code.Text
            tName = ""
            tGroup = SGroup.Text
            Ret = Frm.ShowDialog(Me)
            If Ret = 1 Or Ret = 6 Then
                F_Code.Text = Frm.DG.Item(1, Frm.DG.CurrentRow.Index).Value
            End If
        Else
            If e.KeyCode = Keys.Return Then
                Flex_Ref()
            End If
        End If
    End Sub
    Private Sub T_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles T_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim Frm As New FrmBLA1
            Dim Ret As Integer
            tCode = T_Code.Text
            tName = ""
            tGroup = SGroup.Text
            Ret = Frm.ShowDialog(Me)
            If Ret = 1 Or Ret = 6 Then
                T_Code.Text = Frm.DG.Item(1, Frm.DG.CurrentRow.Index).Value
            End If
        Else
            If e.KeyCode = Keys.Return Then
                Flex_Ref()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Enter opens the current row the same way P04 does. SuppressKeyPress stops the grid from also
    ''' moving to the next row.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim Frm As New FrmANA5
            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            tCodeR = ""
            New_Edit(1) = P04.Enabled
            Is_Save(1) = False
            GSearch(2) = ""
            If Users_Check(10) Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Shift+left click passes List1 through Change_CheckedListBox. The ItemCheck events this
    ''' raises are merged into one refresh by the handler above.
    ''' </summary>
    Private Sub List1_MouseDown(sender As Object, e As MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left Then
            If (Control.ModifierKeys And Keys.Shift) <> 0 Then
                List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub
End Class
