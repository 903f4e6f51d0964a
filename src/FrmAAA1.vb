''' <summary>
''' Shows the ACC_A accounts as a hierarchy in Tree1 and as a filterable grid in DG, with a count
''' and two summed balance totals under the grid, and opens other forms to add, edit, move, delete,
''' print or export accounts. Tree_Ref loads every account into DT1 and builds the tree. Flex_Ref
''' asks Reading_Record for a Where clause, adds the extra filter held in TSFilter, loads the
''' matching rows into DT, then runs the two Sum queries with the same clause. The FT flag decides
''' whether the selected tree node narrows the grid. Is_SP stays False until loading finishes, so
''' events raised while the form is built do not query the grid early. Every branch is written three
''' times, once for each supported DatabaseType, using shared global command and reader objects.
''' </summary>
Public Class FrmAAA1
#Region " Define "
    ''' <summary>
    ''' Change in GroupBox1's width during one resize, used to widen or shift the controls beside it
    ''' by the same amount.
    ''' </summary>
    Dim Xi As Integer
    ''' <summary>
    ''' When True the grid ignores the tree selection. Tree1_AfterSelect sets it False, and the
    ''' search, checkbox and refresh handlers set it back to True.
    ''' </summary>
    Dim FT As Boolean = True
    ''' <summary>
    ''' Stays False until FrmAAA1_Load has built the tree; Flex_Ref returns at once while it is
    ''' False.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Rows currently bound to DG; cleared of both rows and columns before each reload so a changed
    ''' column set can load.
    ''' </summary>
    Dim DT As New DataTable
    ''' <summary>
    ''' Every ACC_A row in Code order, kept only to build Tree1.
    ''' </summary>
    Dim DT1 As New DataTable
    ''' <summary>
    ''' Width_List, Field_List, Caption1_List and Caption2_List are parallel lists, where index i in
    ''' each describes the same grid column, so items must be added or removed in step.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' Extra condition text from the filter dialog, concatenated straight after SWhere, so it must
    ''' be empty or a fragment that continues that Where clause.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' SWhere holds the last clause built by Reading_Record and is reused by the totals, deletion
    ''' and report queries; STable is the column list spliced after [Number] in the grid SELECT.
    ''' </summary>
    Dim SWhere As String, STable As String
#End Region
    ''' <summary>
    ''' Prepares a value for a single-quoted SQL literal by doubling each quote, and for MySql it
    ''' first doubles each backslash. Example on MySql: O'Ne\x becomes O''Ne\\x. Convert.ToString
    ''' turns Nothing or DBNull into an empty string.
    ''' </summary>
    Private Function Sql_Text(ByVal Value As Object) As String
        Dim T As String = Convert.ToString(Value)
        If DatabaseType = DatabaseTypes.MySql Then
            T = Replace(T, "\", "\\")
        End If
        Return Replace(T, "'", "''")
    End Function
    ''' <summary>
    ''' Builds the full Where clause into S1 from the search boxes, the optional tree node, SSP(0)
    ''' and the three checkboxes. Each text box becomes a Like '%...%' test, so an empty box matches
    ''' any value in that column.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        ' With Resume Next, an error such as having no selected node skips only the failing line
        ' and the rest of the clause is still built.
        On Error Resume Next
        S1 = ""
        If Not FT Then
            ' Val keeps only the leading number of a node caption such as "1203 - Cash", giving
            ' 1203. The clause then matches that account and the accounts whose CodeR points to
            ' it.
            S1 = Val(Tree1.SelectedNode.Text)
            S1 = " And ([CodeR] = '" & S1 & "' Or [Code] = '" & S1 & "')"
        End If

        S1 = " Where [Code] Like '%" & Sql_Text(SCode.Text) & "%' And [Name] Like '%" & Sql_Text(SName.Text) & "%' And [Kind] Like '%" & Sql_Text(Kind.Text) & "%' And [NameKh] Like '%" & Sql_Text(NameKh.Text) & "%'" & S1 & SSP(0)

        ' SQL Server gets the flag compared as the quoted literal 'True', while Access and MySql
        ' get the bare literal True.
        If CheckBox1.Checked And DatabaseType = DatabaseTypes.SQLServer Then
            S1 = S1 & " And [SP] = 'True'"
        End If

        If CheckBox1.Checked And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 = S1 & " And [SP] = True"
        End If

        If CheckBox2.Checked Then
            S1 = S1 & " And [Rased] <> 0"
        End If

        If CheckBox3.Checked Then
            S1 = S1 & " And [SSelect] = 'X'"
        End If

        ' When Is_SP is False, the clause only matches rows whose Number is 0.
        If Is_SP = False Then
            S1 = S1 & " And [Number] = 0"
        End If

        ' The clause is written with bracketed column names, and for MySql it is passed through
        ' Replace_MySql before being returned.
        If DatabaseType = DatabaseTypes.MySql Then
            S1 = Replace_MySql(S1)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the column layout for the grid. Index 0 is always Number with width 0, so the key
    ''' column is loaded but hidden, and Read_Records appends the remaining fields with their
    ''' captions and widths.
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

        Call Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 1)

        ' When Users_CheckL(6) is False, the five named balance columns are kept in the lists but
        ' given width 0, so they stay hidden while the list indexes remain aligned.
        If Users_CheckL(6) = False Then
            For i = 0 To Field_List.Items.Count - 1
                If Field_List.Items(i) = "Maden" Or Field_List.Items(i) = "Daen" Or Field_List.Items(i) = "Bak" Or Field_List.Items(i) = "Rased" Or Field_List.Items(i) = "Srased" Then
                    Width_List.Items(i) = 0
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Loads the column layout, then fits the form inside the main window with a 20-pixel inset on
    ''' every side. Setting Width and Height here also raises SizeChanged, which lays out the child
    ''' controls.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Call Get_Fields()
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        CheckBox1.Visible = Users_CheckL(7)
    End Sub

    ''' <summary>
    ''' Grows the controls by the change in GroupBox1's width rather than recomputing absolute
    ''' positions. For example, if GroupBox1 goes from 760 to 960 wide, Xi is 200, so DG and SName
    ''' widen by 200 and Label1, SCode and Label2 move right by 200.
    ''' </summary>
    Private Sub FrmAAA1_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi

        DG.Width = DG.Width + Xi
        Label1.Left = Label1.Left + Xi
        SCode.Left = SCode.Left + Xi
        Label2.Left = Label2.Left + Xi
        SName.Width = SName.Width + Xi
        SubTotal.Width = SubTotal.Width + Xi

        ' DG and Tree1 share the height left after the toolbar, the search box and the totals
        ' strip, minus a 62-pixel margin.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        Tree1.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62

        ' The three total labels each take a third of SubTotal. The Double result is rounded into
        ' Width, so 1000/3 gives 333.
        TQty.Width = SubTotal.Width / 3
        Daen.Width = SubTotal.Width / 3
        Maden.Width = SubTotal.Width / 3
    End Sub

    ''' <summary>
    ''' Enables the toolbar buttons and the tree menu items from the user's permission checks.
    ''' Buttons that act on a row are disabled whenever DG has no rows.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(3)
        If DG.RowCount > 0 Then
            P03.Enabled = Users_CheckL(4)
            P04.Enabled = Users_CheckL(2)
            P06.Enabled = Users_CheckL(5)
            P09.Enabled = Users_CheckL(5)
            P10.Enabled = Users_CheckL(5)
            P11.Enabled = Users_CheckL(153)
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P11.Enabled = False
        End If

        ' This runs after both branches, so P08's final state depends only on this permission and
        ' not on whether the grid has rows.
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)

        MoveAC.Enabled = Users_CheckL(153)
        NewAC.Enabled = Users_CheckL(3)
        EditAC.Enabled = Users_CheckL(2)
        DeleteAC.Enabled = Users_CheckL(4)
    End Sub

    ''' <summary>
    ''' Rebuilds Tree1 from every account. Each node's caption starts with the account code, which
    ''' later handlers read back with Val.
    ''' </summary>
    Private Sub Tree_Ref()
        On Error Resume Next
        Dim Node1 As New TreeNode
        Dim Node2 As New TreeNode
        Dim Node3 As New TreeNode
        Dim Node4 As New TreeNode
        Dim Node5 As New TreeNode
        Dim Node6 As New TreeNode
        Dim Node7 As New TreeNode
        Dim Node8 As New TreeNode
        Dim Node9 As New TreeNode
        ' Each provider branch loads the rows into DT1 and then closes the reader, because the
        ' same shared connection is reused by later commands.
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New SqlClient.SqlCommand("SELECT * FROM [ACC_A] Order By [Code]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT1.Clear()
            DT1.Load(GDR)
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDb.OleDbCommand("SELECT * FROM [ACC_A] Order By [Code]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT1.Clear()
            DT1.Load(AccessDR)
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT * FROM ACC_A Order By Code", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT1.Clear()
            DT1.Load(MyDR)
            MyDR.Close()
        End If
        ' BeginUpdate and EndUpdate stop Tree1 from repainting while nodes are added one by one.
        Tree1.BeginUpdate()
        Tree1.Nodes.Clear()
        ' The Mos value is the depth (1 to 9), and each row is attached under the most recent node
        ' one level up, so the Code ordering must place every child after its parent. Example:
        ' codes 1 (Mos 1), 11 (Mos 2), 12 (Mos 2), 121 (Mos 3) give 11 and 12 under 1, and 121
        ' under 12. A row with another Mos value is skipped. A row whose parent level has not
        ' appeared yet is added to a placeholder node that is not in Tree1, so it is not shown.
        For i = 0 To DT1.Rows.Count - 1
            Select Case DT1.Rows(i)("Mos").ToString
                Case 1
                    Node1 = New TreeNode(DT1.Rows(i)("Code").ToString & " - " & DT1.Rows(i)("Name").ToString)
                    Tree1.Nodes.Add(Node1)
                Case 2
                    Node2 = New TreeNode(DT1.Rows(i)("Code").ToString & " - " & DT1.Rows(i)("Name").ToString)
                    Node1.Nodes.Add(Node2)
                Case 3
                    Node3 = New TreeNode(DT1.Rows(i)("Code").ToString & " - " & DT1.Rows(i)("Name").ToString)
                    Node2.Nodes.Add(Node3)
                Case 4
                    Node4 = New TreeNode(DT1.Rows(i)("Code").ToString & " - " & DT1.Rows(i)("Name").ToString)
                    Node3.Nodes.Add(Node4)
                Case 5
                    Node5 = New TreeNode(DT1.Rows(i)("Code").ToString & " - " & DT1.Rows(i)("Name").ToString)
                    Node4.Nodes.Add(Node5)
                Case 6
                    Node6 = New TreeNode(DT1.Rows(i)("Code").ToString & " - " & DT1.Rows(i)("Name").ToString)
                    Node5.Nodes.Add(Node6)
                Case 7
                    Node7 = New TreeNode(DT1.Rows(i)("Code").ToString & " - " & DT1.Rows(i)("Name").ToString)
                    Node6.Nodes.Add(Node7)
                Case 8
                    Node8 = New TreeNode(DT1.Rows(i)("Code").ToString & " - " & DT1.Rows(i)("Name").ToString)
                    Node7.Nodes.Add(Node8)
                Case 9
                    Node9 = New TreeNode(DT1.Rows(i)("Code").ToString & " - " & DT1.Rows(i)("Name").ToString)
                    Node8.Nodes.Add(Node9)
            End Select
        Next
        Tree1.EndUpdate()
    End Sub

    ''' <summary>
    ''' Reloads the grid and its totals from the current filters.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        ' The grid is unbound and DT is cleared of both rows and columns, so a layout changed by
        ' Get_Fields can load without keeping old columns.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear() : DT.Columns.Clear()

        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New SqlClient.SqlCommand("SELECT [Number], " & STable & " FROM ACC_A" & SWhere & TSFilter & " Order By [Code]", GSQLConnection)
            ' GSearch(0) receives the same filtered query selecting only Number, in the same order
            ' as the grid.
            GSearch(0) = "SELECT [Number] FROM ACC_A" & SWhere & TSFilter & " Order By [Code]"
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDb.OleDbCommand("SELECT [Number], " & STable & " FROM ACC_A" & SWhere & TSFilter & " Order By [Code]", AccessConnection)
            GSearch(0) = "SELECT [Number] FROM ACC_A" & SWhere & TSFilter & " Order By [Code]"
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT Number, " & STable & " FROM ACC_A" & SWhere & TSFilter & " Order By Code", MySQLConnection)
            GSearch(0) = "SELECT Number FROM ACC_A" & SWhere & TSFilter & " Order By Code"
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            S_Enabled()
        End If
        ' Applies Caption2_List and Width_List to the loaded columns, which hides Number and any
        ' column that Get_Fields set to width 0.
        Call Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)

        ' The count comes from the grid rows. The two sums run over the same filter, limited to
        ' rows whose SNoName is 'فرعي' and split by the two SRased values. Sum returns NULL when
        ' nothing matches, and that is shown as 0. Results are rounded to Users_Digits places.
        If DG.RowCount > 0 Then
            TQty.Text = "عدد الحسابات : " & DG.Rows.Count

            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "Select Sum([Rased]) AS SMaden From [ACC_A]" & SWhere & TSFilter & " And [SRased] = 'مدين' And [SNoName] = 'فرعي'"
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()

                Maden.Text = "الأرصدة المدينة : " & Math.Round(If(IsDBNull(GDR("SMaden")), 0, GDR("SMaden")), Users_Digits)
                GDR.Close()

                GSQLCmd.CommandText = "Select Sum([Rased]) AS SDaen From [ACC_A]" & SWhere & TSFilter & " And [SRased] = 'دائن' And [SNoName] = 'فرعي'"
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()

                Daen.Text = "الأرصدة الدائنة : " & Math.Round(If(IsDBNull(GDR("SDaen")), 0, GDR("SDaen")), Users_Digits)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "Select Sum([Rased]) AS SMaden From [ACC_A]" & SWhere & TSFilter & " And [SRased] = 'مدين' And [SNoName] = 'فرعي'"
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()

                Maden.Text = "الأرصدة المدينة : " & Math.Round(If(IsDBNull(AccessDR("SMaden")), 0, AccessDR("SMaden")), Users_Digits)
                AccessDR.Close()

                AccessCmd.CommandText = "Select Sum([Rased]) AS SDaen From [ACC_A]" & SWhere & TSFilter & " And [SRased] = 'دائن' And [SNoName] = 'فرعي'"
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()

                Daen.Text = "الأرصدة الدائنة : " & Math.Round(If(IsDBNull(AccessDR("SDaen")), 0, AccessDR("SDaen")), Users_Digits)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "Select Sum(Rased) AS SMaden From ACC_A" & SWhere & TSFilter & " And SRased = 'مدين' And SNoName = 'فرعي'"
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()

                Maden.Text = "الأرصدة المدينة : " & Math.Round(If(IsDBNull(MyDR("SMaden")), 0, MyDR("SMaden")), Users_Digits)
                MyDR.Close()

                MySQLCmd.CommandText = "Select Sum(Rased) AS SDaen From ACC_A" & SWhere & TSFilter & " And SRased = 'دائن' And SNoName = 'فرعي'"
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()

                Daen.Text = "الأرصدة الدائنة : " & Math.Round(If(IsDBNull(MyDR("SDaen")), 0, MyDR("SDaen")), Users_Digits)
                MyDR.Close()
            End If
        Else
            TQty.Text = "عدد الحسابات : 0"
            Maden.Text = "الأرصدة المدينة : 0"
            Daen.Text = "الأرصدة الدائنة : 0"
        End If

        ' The totals are hidden under the same permission that hides the balance columns in
        ' Get_Fields.
        If Users_CheckL(6) = False Then
            Maden.Visible = False
            Daen.Visible = False
        Else
            Maden.Visible = True
            Daen.Visible = True
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Resets the grid's base and alternating row colours on every formatting event.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Yellow
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Escape closes the form. F5 rebuilds the tree, then sets FT to True so the grid reloads
    ''' without the tree filter.
    ''' </summary>
    Private Sub FrmAAA1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Tree_Ref()
            FT = True
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Load order matters: all selection marks are cleared first. Auto_Size and Tree_Ref then run
    ''' with Is_SP False, so selection events raised while the controls fill do not query the grid.
    ''' Only after that is Is_SP set and the grid loaded once.
    ''' </summary>
    Private Sub FrmAAA1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Data_UpDate("ACC_A", "[SSelect] = ''", "")
        Is_SP = False
        TSFilter = ""
        Call Auto_Size()
        Call Tree_Ref()
        Is_SP = True
        Call Flex_Ref()
    End Sub

    Private Sub FrmAAA1_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
        DT1.Clear()
    End Sub

    ''' <summary>
    ''' Closes the form.
    ''' </summary>
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens the filter dialog, passing T_NumRec = 1 to it through the shared variable. The grid
    ''' reloads only if the dialog set PassGo, in which case its SFilter becomes TSFilter.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 1
        FrmFilterA.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Deletes each selected grid row after a confirmation when Users_Check(1) is set. MsgBox style
    ''' 20 is Yes/No with the critical icon, and 6 is the Yes result.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next
        Dim SRow As DataGridViewRow

        If Users_Check(1) Then
            T_NumRec = MsgBox(LMessage(6), 20, STitle)
        Else
            T_NumRec = MsgBoxResult.Yes
        End If

        If T_NumRec = 6 Then
            Me.Cursor = Cursors.WaitCursor
            Open_Net()

            ' Each row is checked on its own: column 1, the first field after Number, serves as
            ' the account code. A row is refused if any ACC_D_E entry uses that code in CodeD or
            ' E_Code, or if any account names it as CodeR, and a different message is shown in
            ' each case.
            For Each SRow In DG.SelectedRows
                ' PassGo is reset for each row so a refusal for one row does not block the next.
                PassGo = True

                If PassGo Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM ACC_D_E Where [CodeD] = '" & Sql_Text(DG.Item(1, SRow.Index).Value) & "' OR E_Code = " & "'" & Sql_Text(DG.Item(1, SRow.Index).Value) & "'"
                        GDR = GSQLCmd.ExecuteReader
                        GDR.Read()
                        If GDR.HasRows Then PassGo = False
                        GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM ACC_D_E Where [CodeD] = '" & Sql_Text(DG.Item(1, SRow.Index).Value) & "' OR E_Code = " & "'" & Sql_Text(DG.Item(1, SRow.Index).Value) & "'"
                        AccessDR = AccessCmd.ExecuteReader
                        AccessDR.Read()
                        If AccessDR.HasRows Then PassGo = False
                        AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM ACC_D_E Where CodeD = '" & Sql_Text(DG.Item(1, SRow.Index).Value) & "' OR E_Code = " & "'" & Sql_Text(DG.Item(1, SRow.Index).Value) & "'"
                        MyDR = MySQLCmd.ExecuteReader
                        MyDR.Read()
                        If MyDR.HasRows Then PassGo = False
                        MyDR.Close()
                    End If
                End If

                If PassGo Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [CodeR] = '" & Sql_Text(DG.Item(1, SRow.Index).Value) & "'"
                        GDR = GSQLCmd.ExecuteReader
                        GDR.Read()
                        If GDR.HasRows Then PassGo = False
                        GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [CodeR] = '" & Sql_Text(DG.Item(1, SRow.Index).Value) & "'"
                        AccessDR = AccessCmd.ExecuteReader
                        AccessDR.Read()
                        If AccessDR.HasRows Then PassGo = False
                        AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM ACC_A Where CodeR = '" & Sql_Text(DG.Item(1, SRow.Index).Value) & "'"
                        MyDR = MySQLCmd.ExecuteReader
                        MyDR.Read()
                        If MyDR.HasRows Then PassGo = False
                        MyDR.Close()
                    End If

                    If PassGo Then
                        ' The account row is deleted by its Number from column 0, and Stock_D rows
                        ' are deleted by its code. The grid row is then removed locally instead of
                        ' reloading.
                        Call Data_Delete("ACC_A", " Where [Number] = " & DG.Item(0, SRow.Index).Value)
                        Call Data_Delete("Stock_D", " Where [CodeA] = " & "'" & Sql_Text(DG.Item(1, SRow.Index).Value) & "'")

                        DG.Rows.RemoveAt(SRow.Index)
                    Else
                        MsgBox("لا تستطيع حذف الحساب لوجود حسابات تابعة له", 48, STitle)
                    End If
                Else
                    MsgBox("لا تستطيع حذف حساب مرتبط بعمليات حسابية", 48, STitle)
                End If
                ' DoEvents lets the form repaint and stay responsive between rows of a long
                ' deletion.
                Application.DoEvents()
            Next
            Me.Cursor = Cursors.Default
            S_Enabled()
            Close_Net()
            ' Totals are recomputed with the stored SWhere and TSFilter, while the count is taken
            ' from the rows left in the grid.
            If DG.RowCount > 0 Then
                TQty.Text = "عدد الحسابات : " & DG.Rows.Count

                If DatabaseType = DatabaseTypes.SQLServer Then
                    GSQLCmd.CommandText = "Select Sum([Rased]) AS SMaden From [ACC_A]" & SWhere & TSFilter & " And [SRased] = 'مدين' And [SNoName] = 'فرعي'"
                    GDR = GSQLCmd.ExecuteReader
                    GDR.Read()

                    Maden.Text = "الأرصدة المدينة : " & Math.Round(If(IsDBNull(GDR("SMaden")), 0, GDR("SMaden")), Users_Digits)
                    GDR.Close()

                    GSQLCmd.CommandText = "Select Sum([Rased]) AS SDaen From [ACC_A]" & SWhere & TSFilter & " And [SRased] = 'دائن' And [SNoName] = 'فرعي'"
                    GDR = GSQLCmd.ExecuteReader
                    GDR.Read()

                    Daen.Text = "الأرصدة الدائنة : " & Math.Round(If(IsDBNull(GDR("SDaen")), 0, GDR("SDaen")), Users_Digits)
                    GDR.Close()
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    AccessCmd.CommandText = "Select Sum([Rased]) AS SMaden From [ACC_A]" & SWhere & TSFilter & " And [SRased] = 'مدين' And [SNoName] = 'فرعي'"
                    AccessDR = AccessCmd.ExecuteReader
                    AccessDR.Read()

                    Maden.Text = "الأرصدة المدينة : " & Math.Round(If(IsDBNull(AccessDR("SMaden")), 0, AccessDR("SMaden")), Users_Digits)
                    AccessDR.Close()

                    AccessCmd.CommandText = "Select Sum([Rased]) AS SDaen From [ACC_A]" & SWhere & TSFilter & " And [SRased] = 'دائن' And [SNoName] = 'فرعي'"
                    AccessDR = AccessCmd.ExecuteReader
                    AccessDR.Read()

                    Daen.Text = "الأرصدة الدائنة : " & Math.Round(If(IsDBNull(AccessDR("SDaen")), 0, AccessDR("SDaen")), Users_Digits)
                    AccessDR.Close()
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySQLCmd.CommandText = "Select Sum(Rased) AS SMaden From ACC_A" & SWhere & TSFilter & " And SRased = 'مدين' And SNoName = 'فرعي'"
                    MyDR = MySQLCmd.ExecuteReader
                    MyDR.Read()

                    Maden.Text = "الأرصدة المدينة : " & Math.Round(If(IsDBNull(MyDR("SMaden")), 0, MyDR("SMaden")), Users_Digits)
                    MyDR.Close()

                    MySQLCmd.CommandText = "Select Sum(Rased) AS SDaen From ACC_A" & SWhere & TSFilter & " And SRased = 'دائن' And SNoName = 'فرعي'"
                    MyDR = MySQLCmd.ExecuteReader
                    MyDR.Read()

                    Daen.Text = "الأرصدة الدائنة : " & Math.Round(If(IsDBNull(MyDR("SDaen")), 0, MyDR("SDaen")), Users_Digits)
                    MyDR.Close()
                End If
            Else
                TQty.Text = "عدد الحسابات : 0"
                Maden.Text = "الأرصدة المدينة : 0"
                Daen.Text = "الأرصدة الدائنة : 0"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the selected row's account for editing, from the button or a double-click. New_Edit(0)
    ''' follows P04's enabled state, and T_NumRec carries the row's Number.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub

        Dim FrmANA1 As New FrmANA1

        tCodeR = ""
        DG.Focus()
        New_Edit(0) = P04.Enabled
        Is_Save(0) = False
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)

        ' When Users_Check(10) is set the editor is modeless, and Is_Save(0) is still False just
        ' after Show returns. In that case the grid is refreshed by ANA1_Closed when the editor
        ' closes. In modal mode the check below does it.
        If Users_Check(10) Then
            AddHandler FrmANA1.FormClosed, AddressOf ANA1_Closed
            FrmANA1.Show(Me)
        Else
            FrmANA1.ShowDialog(Me)
        End If

        If Is_Save(0) Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Refreshes the grid after a modeless account form closes, but only if that form set
    ''' Is_Save(0).
    ''' </summary>
    Private Sub ANA1_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        If Is_Save(0) Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Opens the account form for a new record (T_NumRec = 0). When a row is current, that row's
    ''' CodeR is passed in tCodeR, so the new account starts under the same parent.
    ''' </summary>
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim FrmANA1 As New FrmANA1

        tCodeR = ""
        T_NumRec = 0

        If DG.RowCount > 0 Then
            DG.Focus()

            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Number] = " & DG.Item(0, DG.CurrentRow.Index).Value
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                If GDR.HasRows Then tCodeR = GDR("CodeR")
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Number] = " & DG.Item(0, DG.CurrentRow.Index).Value
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows Then tCodeR = AccessDR("CodeR")
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Number = " & DG.Item(0, DG.CurrentRow.Index).Value : MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows Then tCodeR = MyDR("CodeR")
                MyDR.Close()
            End If
        End If

        Is_Save(0) = False
        New_Edit(0) = True

        If Users_Check(10) Then
            AddHandler FrmANA1.FormClosed, AddressOf ANA1_Closed
            FrmANA1.Show(Me)
        Else
            FrmANA1.ShowDialog(Me)
        End If

        If Is_Save(0) Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Prints the grid with a heading and with the three total labels as the footer, passed through
    ''' the shared Header and Footer variables.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = "* قائمة بطاقات الحسابات *"
        Footer = TQty.Text & "    " & Maden.Text & "    " & Daen.Text
        Call ClassPrinterA.Print_DataGridView(DG)
    End Sub

    ''' <summary>
    ''' Same as F5: rebuilds the tree and reloads the grid without the tree filter.
    ''' </summary>
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Call Tree_Ref()
        FT = True
        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Opens the column settings dialog. If it set PassGo, the column lists are rebuilt before the
    ''' grid reloads, so the new layout is used.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 1
        FrmFixedA.ShowDialog(Me)
        If PassGo Then
            Call Get_Fields()
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Hands the grid itself to the export form.
    ''' </summary>
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelA.DG = DG
        ExpExcelA.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Loads every column of the rows matching the current filters into a DataSet for the report,
    ''' then clears it once the report call returns.
    ''' </summary>
    Private Sub P10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P10.Click
        Dim DataS As New DataSet

        Call Read_To_DataSet("SELECT * FROM ACC_A" & SWhere & TSFilter & " Order By [Code]", "ACC_A", DataS)
        ClassReportA.Print_Crystal(DataS, 1, True)
        DataS.Clear()
    End Sub

    ''' <summary>
    ''' Opens FrmAAA2 for the current row, passing that row's Code in tCode after looking it up by
    ''' Number.
    ''' </summary>
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount > 0 Then
            Dim FrmAAA2 As New FrmAAA2

            DG.Focus()
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Number] = " & DG.Item(0, DG.CurrentRow.Index).Value
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                If GDR.HasRows Then tCode = GDR("Code")
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Number] = " & DG.Item(0, DG.CurrentRow.Index).Value
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows Then tCode = AccessDR("Code")
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Number = " & DG.Item(0, DG.CurrentRow.Index).Value
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows Then tCode = MyDR("Code")
                MyDR.Close()
            End If

            If Users_Check(10) Then
                FrmAAA2.Show(Me)
            Else
                FrmAAA2.ShowDialog(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter in any of the four search fields reloads the grid with FT True, so the tree selection
    ''' no longer narrows the results.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SName.KeyDown, SCode.KeyDown, Kind.KeyDown, NameKh.KeyDown
        If e.KeyCode = Keys.Enter Then
            FT = True
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Any of the three checkboxes reloads the grid at once, also dropping the tree filter.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged
        FT = True
        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Skipped while the form is loading, because filling these combo boxes can raise the event
    ''' before the tree exists.
    ''' </summary>
    Private Sub Kind_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Kind.SelectedIndexChanged, NameKh.SelectedIndexChanged
        If Is_SP = False Then Exit Sub
        FT = True
        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Selecting a node narrows the grid to that account and its direct children.
    ''' </summary>
    Private Sub Tree1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles Tree1.AfterSelect
        FT = False
        Call Flex_Ref()
    End Sub

    Private Sub DG_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True

            Dim FrmANA1 As New FrmANA1

            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            tCodeR = ""
            New_Edit(0) = P04.Enabled

            Is_Save(0) = False

            If Users_Check(10) Then
                AddHandler FrmANA1.FormClosed, AddressOf ANA1_Closed
                FrmANA1.Show(Me)
            Else
                FrmANA1.ShowDialog(Me)
            End If

            If Is_Save(0) Then
                Call Flex_Ref()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Toggles the selection mark of the clicked row, both in ACC_A and in the grid, so the change
    ''' shows without a reload. The grid's last column is treated as SSelect, and the hit test
    ''' ignores clicks on headers and empty space. CheckBox3 shows only rows marked 'X', and
    ''' FrmAAA1_Load clears every mark.
    ''' </summary>
    Private Sub DG_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        If DG.HitTest(DG.PointToClient(Control.MousePosition).X, DG.PointToClient(Control.MousePosition).Y).Type <> DataGridViewHitTestType.Cell Then Exit Sub

        If DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "" Then
            Data_UpDate("ACC_A", "[SSelect] = 'X'", " Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value))
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "X"
        Else
            Data_UpDate("ACC_A", "[SSelect] = ''", " Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value))
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = ""
        End If
    End Sub

    ''' <summary>
    ''' A right-click first selects the node under the pointer, if there is one, so the menu items
    ''' act on that node. The menu is then shown at the screen position of the mouse.
    ''' </summary>
    Private Sub Tree1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Tree1.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim N As TreeNode = Tree1.GetNodeAt(e.X, e.Y)
            If N IsNot Nothing Then Tree1.SelectedNode = N
            PopMnu.Show(MousePosition.X, MousePosition.Y)
        End If
    End Sub

    ''' <summary>
    ''' Adds an account from the tree menu. If the selected node's account has NoName set, the new
    ''' account goes under that node. Otherwise it goes under the node's own parent (its CodeR).
    ''' </summary>
    Private Sub NewAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewAC.Click
        On Error Resume Next
        Dim FrmANA1 As New FrmANA1

        tCodeR = ""
        New_Edit(0) = True
        T_NumRec = 0

        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = '" & Val(Tree1.SelectedNode.Text) & "'"
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            If GDR.HasRows Then If GDR("NoName") Then tCodeR = GDR("Code") Else tCodeR = GDR("CodeR")
            GDR.Close()
            Is_Save(0) = False
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = '" & Val(Tree1.SelectedNode.Text) & "'"
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If AccessDR.HasRows Then If AccessDR("NoName") Then tCodeR = AccessDR("Code") Else tCodeR = AccessDR("CodeR")
            AccessDR.Close()
            Is_Save(0) = False
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Code = '" & Val(Tree1.SelectedNode.Text) & "'"
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            If MyDR.HasRows Then If MyDR("NoName") Then tCodeR = MyDR("Code") Else tCodeR = MyDR("CodeR")
            MyDR.Close()
            Is_Save(0) = False
        End If

        If Users_Check(10) Then
            AddHandler FrmANA1.FormClosed, AddressOf ANA1_Closed
            FrmANA1.Show(Me)
        Else
            FrmANA1.ShowDialog(Me)
        End If

        If Is_Save(0) Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Edits the account of the selected tree node, whose Number is looked up by the code at the
    ''' start of its caption. The grid must have at least one row for this to run.
    ''' </summary>
    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub

        Dim FrmANA1 As New FrmANA1

        tCodeR = ""
        New_Edit(0) = P04.Enabled

        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = '" & Val(Tree1.SelectedNode.Text) & "'"
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            If GDR.HasRows Then T_NumRec = GDR("Number")
            GDR.Close()
            Is_Save(0) = False
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = '" & Val(Tree1.SelectedNode.Text) & "'"
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If AccessDR.HasRows Then T_NumRec = AccessDR("Number")
            AccessDR.Close()
            Is_Save(0) = False
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Code = '" & Val(Tree1.SelectedNode.Text) & "'"
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            If MyDR.HasRows Then T_NumRec = MyDR("Number")
            MyDR.Close()
            Is_Save(0) = False
        End If

        If Users_Check(10) Then
            AddHandler FrmANA1.FormClosed, AddressOf ANA1_Closed
            FrmANA1.Show(Me)
        Else
            FrmANA1.ShowDialog(Me)
        End If

        If Is_Save(0) Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected tree node's account, using the same two refusal checks as P03 but
    ''' reading the code from the node caption. On success it removes only the node and leaves the
    ''' grid as it is until the next reload.
    ''' </summary>
    Private Sub DeleteAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteAC.Click
        On Error Resume Next
        If Users_Check(1) Then
            T_NumRec = MsgBox(LMessage(6), 20, STitle)
        Else
            T_NumRec = MsgBoxResult.Yes
        End If

        If T_NumRec = 6 Then
            Me.Cursor = Cursors.WaitCursor
            Open_Net()

            PassGo = True
            If PassGo Then
                If DatabaseType = DatabaseTypes.SQLServer Then
                    GSQLCmd.CommandText = "SELECT * FROM ACC_D_E Where [CodeD] = '" & Val(Tree1.SelectedNode.Text) & "' OR E_Code = '" & Val(Tree1.SelectedNode.Text) & "'"
                    GDR = GSQLCmd.ExecuteReader
                    GDR.Read()
                    If GDR.HasRows Then PassGo = False
                    GDR.Close()
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    AccessCmd.CommandText = "SELECT * FROM ACC_D_E Where [CodeD] = '" & Val(Tree1.SelectedNode.Text) & "' OR E_Code = '" & Val(Tree1.SelectedNode.Text) & "'"
                    AccessDR = AccessCmd.ExecuteReader
                    AccessDR.Read()
                    If AccessDR.HasRows Then PassGo = False
                    AccessDR.Close()
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySQLCmd.CommandText = "SELECT * FROM ACC_D_E Where CodeD = '" & Val(Tree1.SelectedNode.Text) & "' OR E_Code = '" & Val(Tree1.SelectedNode.Text) & "'"
                    MyDR = MySQLCmd.ExecuteReader
                    MyDR.Read()
                    If MyDR.HasRows Then PassGo = False
                    MyDR.Close()
                End If
            End If

            If PassGo Then
                If DatabaseType = DatabaseTypes.SQLServer Then
                    GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [CodeR] = '" & Val(Tree1.SelectedNode.Text) & "'"
                    GDR = GSQLCmd.ExecuteReader
                    GDR.Read()
                    If GDR.HasRows Then PassGo = False
                    GDR.Close()
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [CodeR] = '" & Val(Tree1.SelectedNode.Text) & "'"
                    AccessDR = AccessCmd.ExecuteReader
                    AccessDR.Read()
                    If AccessDR.HasRows Then PassGo = False
                    AccessDR.Close()
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySQLCmd.CommandText = "SELECT * FROM ACC_A Where CodeR = '" & Val(Tree1.SelectedNode.Text) & "'"
                    MyDR = MySQLCmd.ExecuteReader
                    MyDR.Read()
                    If MyDR.HasRows Then PassGo = False
                    MyDR.Close()
                End If

                If PassGo Then
                    Call Data_Delete("ACC_A", " Where [Code] = '" & Val(Tree1.SelectedNode.Text) & "'")
                    Call Data_Delete("Stock_D", " Where [CodeA] = '" & Val(Tree1.SelectedNode.Text) & "'")

                    Tree1.SelectedNode.Remove()
                Else
                    MsgBox("لا تستطيع حذف الحساب لوجود حسابات تابعة له", 48, STitle)
                End If
            Else
                MsgBox("لا تستطيع حذف حساب مرتبط بعمليات حسابية", 48, STitle)
            End If

            Me.Cursor = Cursors.Default
            Close_Net()
        End If
    End Sub

    ''' <summary>
    ''' Opens FrmAAA2 for the selected tree node, passing its code in tCode if a matching account
    ''' exists.
    ''' </summary>
    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        If Tree1.SelectedNode Is Nothing Then Exit Sub
        Dim FrmAAA2 As New FrmAAA2

        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = '" & Val(Tree1.SelectedNode.Text) & "'"
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            If GDR.HasRows Then tCode = GDR("Code")
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = '" & Val(Tree1.SelectedNode.Text) & "'"
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If AccessDR.HasRows Then tCode = AccessDR("Code")
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Code = '" & Val(Tree1.SelectedNode.Text) & "'"
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            If MyDR.HasRows Then tCode = MyDR("Code")
            MyDR.Close()
        End If

        If Users_Check(10) Then
            FrmAAA2.Show(Me)
        Else
            FrmAAA2.ShowDialog(Me)
        End If
    End Sub
End Class
