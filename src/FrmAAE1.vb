''' <summary>
''' Shows the ACC_A account chart two ways, against SQL Server, Access or MySQL depending on
''' DatabaseType: as a tree built from the Mos depth column, and as a filtered grid. Tree_Ref fills
''' Tree1 and Flex_Ref fills the grid. Flex_Ref asks Reading_Record for a Where clause built from
''' the search boxes, the check boxes and, when FT is False, the selected tree node; it appends the
''' saved TSFilter, loads DT, then sums the debit and credit balances into the footer labels. Is_SP
''' gates Flex_Ref, so nothing loads until FrmAAE1_Load has set up the field lists and the tree. The
''' add, edit, move and delete actions hand their choice to other forms through shared values such
''' as T_NumRec, tCodeR, tCode, New_Edit(0) and Is_Save(0), and a reported save triggers a reload.
''' </summary>
Public Class FrmAAE1
    ''' <summary>
    ''' Scratch value for SizeChanged: how much GroupBox1's width changed, which the other controls
    ''' are then shifted or widened by.
    ''' </summary>
    Dim Xi As Integer
    ''' <summary>
    ''' True drops the tree-node condition from the grid query. Tree1_AfterSelect sets it False, and
    ''' the search, check box, refresh and F5 handlers set it back to True.
    ''' </summary>
    Dim FT As Boolean = True
    ''' <summary>
    ''' Stays False until FrmAAE1_Load has built the field lists and the tree. While it is False,
    ''' Flex_Ref returns at once and Kind_SelectedIndexChanged ignores combo changes raised during
    ''' setup.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Rows shown in the grid; Flex_Ref clears both its rows and its columns before each load.
    ''' </summary>
    Dim DT As DataTable = New DataTable
    ''' <summary>
    ''' Holds the whole ACC_A table in Code order and is read only to build Tree1.
    ''' </summary>
    Dim DT1 As DataTable = New DataTable
    ''' <summary>
    ''' Four parallel lists in which index i describes the same column in each: width, field name
    ''' and two captions. Get_Fields fills them, and Flex_Ref hands the field, second caption and
    ''' width lists to Flex_Size_Caption.
    ''' </summary>
    Dim Width_List As ListBox = New ListBox
    Dim Field_List As ListBox = New ListBox
    Dim Caption1_List As ListBox = New ListBox
    Dim Caption2_List As ListBox = New ListBox
    ''' <summary>
    ''' Extra condition text from the filter dialog (P02), appended after SWhere in every query; it
    ''' is set empty on load.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' SWhere holds the last Where clause from Reading_Record and is reused by the totals, delete
    ''' and print queries. STable is passed to Read_Records and then spliced in as the column list
    ''' of the grid SELECT.
    ''' </summary>
    Dim SWhere As String, STable As String
    ''' <summary>
    ''' Escapes a value for use inside a single-quoted SQL literal. On MySQL it goes through the
    ''' connector's EscapeString; elsewhere each single quote is doubled, so it's becomes it''s.
    ''' Callers still add the surrounding quotes themselves.
    ''' </summary>
    Private Function Sql_Text(ByVal S As Object) As String
        Dim T As String = Convert.ToString(S)
        If DatabaseType = DatabaseTypes.MySql Then Return MySql.Data.MySqlClient.MySqlHelper.EscapeString(T)
        Return Replace(T, "'", "''")
    End Function
    ''' <summary>
    ''' Builds the grid's Where clause into S1. Every text box becomes a Like '%...%' test, so an
    ''' empty box matches any value; the optional conditions are then added with And.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        ' S1 is first used as scratch for the optional tree condition, which ends up at the tail
        ' of the Where text built below.
        S1 = ""
        If FT = False Then
            ' Val reads the leading number from node text of the form Code - Name set in Tree_Ref.
            ' For 1201 - Cash it yields 1201, giving And ([CodeR] = '1201' Or [Code] = '1201'):
            ' the node's own account plus its direct children.
            S1 = Val(Tree1.SelectedNode.Text)
            S1 = " And ([CodeR] = '" & S1 & "' Or [Code] = '" & S1 & "')"
        End If
        S1 = " Where [Code] Like '%" & Sql_Text(SCode.Text) & "%' And [Name] Like '%" & Sql_Text(SName.Text) & _
        "%' And [KindE] Like '%" & Sql_Text(KindE.Text) & "%' And [NameKhE] Like '%" & Sql_Text(NameKhE.Text) & "%'" & S1
        ' Whatever SSP(0) returns is appended unchanged, so it has to be empty or begin with a
        ' connective.
        S1 = S1 & SSP(0)
        ' SQL Server compares SP with the string 'True', while the other engines use a boolean
        ' literal.
        If CheckBox1.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [SP] = 'True'"
        If CheckBox1.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [SP] = True"
        If CheckBox2.Checked = True Then S1 = S1 & " And [Rased] <> 0"
        ' Matches the rows marked by clicking in the grid (DG_Click); FrmAAE1_Load clears these
        ' marks on opening.
        If CheckBox3.Checked = True Then S1 = S1 & " And [SSelect] = 'X'"
        If Is_SP = False Then S1 = S1 & " And [Number] = 0"
        ' Applied last, so the complete clause, bracketed column names included, goes through
        ' Replace_MySql once.
        If DatabaseType = DatabaseTypes.MySql Then S1 = Replace_MySql(S1)
    End Sub
    ''' <summary>
    ''' Reloads the column lists for the grid. Number is always put first, with width 0 and empty
    ''' captions, to match SELECT [Number], STable in Flex_Ref. Column 0 of the grid is therefore
    ''' the record key that the edit, delete and select handlers read.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Field_List.Items.Clear() : Width_List.Items.Clear()
        Caption1_List.Items.Clear() : Caption2_List.Items.Clear()
        Field_List.Items.Add("Number") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        ' The 101 is the same screen number passed to the filter, settings and print calls.
        Call Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 101)
        ' Without permission 6, the balance columns get width 0; Flex_Ref hides the balance labels
        ' on the same check.
        If Users_CheckL(6) = False Then
            For i As Integer = 0 To Field_List.Items.Count - 1
                If Field_List.Items(i) = "Maden" Or Field_List.Items(i) = "Daen" Or Field_List.Items(i) = "Bak" Or _
                    Field_List.Items(i) = "Rased" Or Field_List.Items(i) = "SrasedE" Then Width_List.Items(i) = 0
            Next i
        End If
    End Sub
    ''' <summary>
    ''' Loads the column lists, then fits the form inside the main window with a 20-pixel margin.
    ''' The resize raises SizeChanged, which lays out the child controls.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Call Get_Fields()
        Me.Top = 20 : Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        ' CheckBox1, which adds the SP condition, is shown only with permission 7.
        CheckBox1.Visible = Users_CheckL(7)
    End Sub
    ''' <summary>
    ''' Grows or shrinks the controls by however much GroupBox1 changes. Example: with GroupBox1 at
    ''' 800, widening the form to 1000 makes GroupBox1 960, so Xi is 160; DG, SName and SubTotal
    ''' widen by 160, and the right-hand labels, combos and check boxes move 160 to the right.
    ''' </summary>
    Private Sub FrmAAE1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        ' Xi now holds the width change, which is negative when the form shrinks.
        Xi = GroupBox1.Width - Xi
        DG.Width = DG.Width + Xi
        Label5.Left = Label5.Left + Xi
        KindE.Left = KindE.Left + Xi
        Label6.Left = Label6.Left + Xi
        NameKhE.Left = NameKhE.Left + Xi
        SName.Width = SName.Width + Xi
        CheckBox1.Left = CheckBox1.Left + Xi
        CheckBox2.Left = CheckBox2.Left + Xi
        CheckBox3.Left = CheckBox3.Left + Xi
        SubTotal.Width = SubTotal.Width + Xi
        ' The grid and the tree get the same height: what is left under the toolbar and group box
        ' and above SubTotal, less 62 pixels.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        Tree1.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        ' The three footer labels split SubTotal's width equally; the Double result of / is
        ' rounded into the Integer width, so 900 gives 300 each.
        TQty.Width = SubTotal.Width / 3
        Daen.Width = SubTotal.Width / 3
        Maden.Width = SubTotal.Width / 3
    End Sub
    ''' <summary>
    ''' Sets which buttons and menu items are enabled from user permissions. The row-dependent
    ''' buttons are enabled only when the grid has rows, which is why Flex_Ref and P03 call this
    ''' after the row count changes.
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
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        ' The tree menu items depend on permissions only, not on the grid's rows.
        MoveAC.Enabled = Users_CheckL(153)
        NewAC.Enabled = Users_CheckL(3)
        EditAC.Enabled = Users_CheckL(2)
        DeleteAC.Enabled = Users_CheckL(4)
    End Sub
    ''' <summary>
    ''' Rebuilds Tree1 from ACC_A. Mos gives each row's depth, from 1 to 9, and each node is added
    ''' under the latest node one level up, so the Order By Code must place every parent before its
    ''' children.
    ''' </summary>
    Private Sub Tree_Ref()
        On Error Resume Next
        ' One holder per depth; each keeps the most recently created node of its level so the next
        ' deeper row can attach to it.
        Dim Node1 As New TreeNode
        Dim Node2 As New TreeNode
        Dim Node3 As New TreeNode
        Dim Node4 As New TreeNode
        Dim Node5 As New TreeNode
        Dim Node6 As New TreeNode
        Dim Node7 As New TreeNode
        Dim Node8 As New TreeNode
        Dim Node9 As New TreeNode
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New SqlClient.SqlCommand("SELECT * FROM [ACC_A] Order By [Code]", GSQLConnection)
            ' DT1 is cleared before loading so that a refresh does not add the table a second
            ' time.
            GDR = GSQLCmd.ExecuteReader : DT1.Clear()
            DT1.Load(GDR) : GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDb.OleDbCommand("SELECT * FROM [ACC_A] Order By [Code]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader : DT1.Clear()
            DT1.Load(AccessDR) : AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT * FROM ACC_A Order By Code", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader : DT1.Clear()
            DT1.Load(MyDR) : MyDR.Close()
        End If

        ' BeginUpdate and EndUpdate stop Tree1 from repainting for each added node while it is
        ' rebuilt.
        Tree1.BeginUpdate()
        Tree1.Nodes.Clear()

        For I As Integer = 0 To DT1.Rows.Count - 1
            ' Mos is read as text and compared against integer cases; a value outside 1 to 9
            ' matches no case, and that row is left out of the tree.
            Select Case DT1.Rows(I).Item("Mos").ToString
                Case 1
                    Node1 = New TreeNode(DT1.Rows(I).Item("Code").ToString & " - " & DT1.Rows(I).Item("Name").ToString)
                    Tree1.Nodes.Add(Node1)
                ' A depth-2 row met before any depth-1 row is added under the initial Node1, which
                ' was never put into Tree1, so it does not show; the same holds at each deeper
                ' level.
                Case 2
                    Node2 = New TreeNode(DT1.Rows(I).Item("Code").ToString & " - " & DT1.Rows(I).Item("Name").ToString)
                    Node1.Nodes.Add(Node2)
                Case 3
                    Node3 = New TreeNode(DT1.Rows(I).Item("Code").ToString & " - " & DT1.Rows(I).Item("Name").ToString)
                    Node2.Nodes.Add(Node3)
                Case 4
                    Node4 = New TreeNode(DT1.Rows(I).Item("Code").ToString & " - " & DT1.Rows(I).Item("Name").ToString)
                    Node3.Nodes.Add(Node4)
                Case 5
                    Node5 = New TreeNode(DT1.Rows(I).Item("Code").ToString & " - " & DT1.Rows(I).Item("Name").ToString)
                    Node4.Nodes.Add(Node5)
                Case 6
                    Node6 = New TreeNode(DT1.Rows(I).Item("Code").ToString & " - " & DT1.Rows(I).Item("Name").ToString)
                    Node5.Nodes.Add(Node6)
                Case 7
                    Node7 = New TreeNode(DT1.Rows(I).Item("Code").ToString & " - " & DT1.Rows(I).Item("Name").ToString)
                    Node6.Nodes.Add(Node7)
                Case 8
                    Node8 = New TreeNode(DT1.Rows(I).Item("Code").ToString & " - " & DT1.Rows(I).Item("Name").ToString)
                    Node7.Nodes.Add(Node8)
                Case 9
                    Node9 = New TreeNode(DT1.Rows(I).Item("Code").ToString & " - " & DT1.Rows(I).Item("Name").ToString)
                    Node8.Nodes.Add(Node9)
            End Select
        Next I
        Tree1.EndUpdate()
    End Sub
    ''' <summary>
    ''' Reloads the grid with the current filters, then the count and balance labels. In order, it
    ''' builds SWhere, unbinds and empties DT, runs the engine-specific SELECT, sizes and captions
    ''' the columns, and finally runs two Sum queries for the totals.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Call Reading_Record(SWhere)
        ' The grid is unbound and DT's columns are dropped before loading, so no columns from a
        ' previous field list can remain.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear() : DT.Columns.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New SqlClient.SqlCommand("SELECT [Number], " & STable & " FROM ACC_A" & SWhere & TSFilter & " Order By [Code]", GSQLConnection)
            ' GSearch(0) keeps a Number-only query with the same Where, filter and order as the
            ' grid.
            GSearch(0) = "SELECT [Number] FROM ACC_A" & SWhere & TSFilter & " Order By [Code]"
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR) : DG.DataSource = DT
            GDR.Close()
            Call S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDb.OleDbCommand("SELECT [Number], " & STable & " FROM ACC_A" & SWhere & TSFilter & " Order By [Code]", AccessConnection)
            GSearch(0) = "SELECT [Number] FROM ACC_A" & SWhere & TSFilter & " Order By [Code]"
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR) : DG.DataSource = DT
            AccessDR.Close()
            Call S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT Number, " & STable & " FROM ACC_A" & SWhere & TSFilter & " Order By Code", MySQLConnection)
            GSearch(0) = "SELECT Number FROM ACC_A" & SWhere & TSFilter & " Order By Code"
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR) : DG.DataSource = DT
            MyDR.Close()
            Call S_Enabled()
        End If
        Call Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)
        If DG.RowCount > 0 Then
            ' The count is of rows in the grid, while the balances below come from separate Sum
            ' queries over the same filter.
            TQty.Text = "Accounts Total : " & DG.Rows.Count
            Maden.Text = "Debits Balance : 0" : Daen.Text = "Credits Balance : 0"
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' TSFilter is appended right after SWhere, so it must be empty or begin with a
                ' connective such as " And". The Arabic literals must match the stored SRased and
                ' SNoName text exactly. If no row matches, Sum returns NULL, Math.Round fails, and
                ' the label shows 0.
                GSQLCmd.CommandText = "Select Sum([Rased]) AS SMaden From [ACC_A]" & SWhere & TSFilter & " And [SRased] = 'مدين' And [SNoName] = 'فرعي'"
                GDR = GSQLCmd.ExecuteReader : GDR.Read()
                Maden.Text = "Debits Balance : " & Math.Round(GDR("SMaden"), Users_Digits)
                GDR.Close()
                GSQLCmd.CommandText = "Select Sum([Rased]) AS SDaen From [ACC_A]" & SWhere & TSFilter & " And [SRased] = 'دائن' And [SNoName] = 'فرعي'"
                GDR = GSQLCmd.ExecuteReader : GDR.Read()
                Daen.Text = "Credits Balance : " & Math.Round(GDR("SDaen"), Users_Digits)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "Select Sum([Rased]) AS SMaden From [ACC_A]" & SWhere & TSFilter & " And [SRased] = 'مدين' And [SNoName] = 'فرعي'"
                AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                Maden.Text = "Debits Balance : " & Math.Round(AccessDR("SMaden"), Users_Digits)
                AccessDR.Close()
                AccessCmd.CommandText = "Select Sum([Rased]) AS SDaen From [ACC_A]" & SWhere & TSFilter & " And [SRased] = 'دائن' And [SNoName] = 'فرعي'"
                AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                Daen.Text = "Credits Balance : " & Math.Round(AccessDR("SDaen"), Users_Digits)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "Select Sum(Rased) AS SMaden From ACC_A" & SWhere & TSFilter & " And SRased = 'مدين' And SNoName = 'فرعي'"
                MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
                Maden.Text = "Debits Balance : " & Math.Round(MyDR("SMaden"), Users_Digits)
                MyDR.Close()
                MySQLCmd.CommandText = "Select Sum(Rased) AS SDaen From ACC_A" & SWhere & TSFilter & " And SRased = 'دائن' And SNoName = 'فرعي'"
                MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
                Daen.Text = "Credits Balance : " & Math.Round(MyDR("SDaen"), Users_Digits)
                MyDR.Close()
            End If
        Else
            TQty.Text = "Accounts Total : 0"
            Maden.Text = "Debits Balance : 0"
            Daen.Text = "Credits Balance : 0"
        End If
        ' The balance labels follow the same permission 6 that zeroes the balance column widths in
        ' Get_Fields.
        If Users_CheckL(6) = False Then
            Maden.Visible = False : Daen.Visible = False
        Else
            Maden.Visible = True : Daen.Visible = True
        End If
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Sets the grid's row backgrounds, yellow by default and white on alternating rows; it runs
    ''' for every cell formatted.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) _
        Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Yellow
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Escape closes the form; F5 reloads the tree, clears the tree-node condition and reloads the
    ''' grid.
    ''' </summary>
    Private Sub FrmAAE1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
        If e.KeyCode = Keys.F5 Then Call Tree_Ref() : FT = True : Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Order matters here. The marks are cleared; Is_SP is held False while the field lists and
    ''' layout are set up; the tree is loaded; only then does Is_SP turn True, so Flex_Ref runs
    ''' once.
    ''' </summary>
    Private Sub FrmAAE1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Clears the SSelect mark with an empty condition argument, whereas DG_Click passes a
        ' Where on one Number.
        Call Data_UpDate("ACC_A", "[SSelect] = ''", "")
        Is_SP = False : TSFilter = "" : Call Auto_Size()
        Call Tree_Ref() : Is_SP = True : Call Flex_Ref()
    End Sub
    Private Sub FrmAAE1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) _
        Handles Me.FormClosing
        ' Empties both tables when the form closes.
        DT.Clear() : DT1.Clear()
    End Sub
    ' P01 Bouton Quitter *****************************************************************************************************
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ' P02 Bouton Fixer Le Filtre *********************************************************************************************
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        ' T_NumRec = 101 tells the filter form which screen it serves, and PassGo reports whether
        ' the dialog was confirmed. On confirmation, SFilter becomes TSFilter for every later
        ' query.
        T_NumRec = 101 : FrmFilterE.ShowDialog(Me)
        If PassGo = True Then
            TSFilter = SFilter : Call Flex_Ref()
        End If
    End Sub
    ' P03 Bouton Supprimer ***************************************************************************************************
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        ' Deletes each selected grid row after confirmation, unless the account appears in ACC_D_E
        ' or has child accounts, then recomputes the labels.
        On Error Resume Next
        Dim Row1 As DataGridViewRow
        ' With Users_Check(1), the user is asked; otherwise 6, the value of MsgBoxResult.Yes, is
        ' used, so the delete goes ahead without a prompt.
        If Users_Check(1) = True Then T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle) _
        Else T_NumRec = 6
        If T_NumRec <> MsgBoxResult.Yes Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Call Open_Net()
        For Each Row1 In DG.SelectedRows
            ' PassGo is reset for each row, so a refused row does not block the next one.
            PassGo = True
            If PassGo = True Then
                If DatabaseType = DatabaseTypes.SQLServer Then
                    ' Column 1, the first field after Number, is taken as the account code; any
                    ' ACC_D_E row that has it as CodeD or E_Code blocks the delete.
                    GSQLCmd.CommandText = "SELECT * FROM ACC_D_E Where [CodeD] = '" & Sql_Text(DG.Item(1, Row1.Index).Value) & "' OR E_Code = " & "'" & _
                    Sql_Text(DG.Item(1, Row1.Index).Value) & "'"
                    GDR = GSQLCmd.ExecuteReader
                    GDR.Read() : If GDR.HasRows Then PassGo = False
                    GDR.Close()
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    AccessCmd.CommandText = "SELECT * FROM ACC_D_E Where [CodeD] = '" & Sql_Text(DG.Item(1, Row1.Index).Value) & "' OR E_Code = " & "'" & _
                    Sql_Text(DG.Item(1, Row1.Index).Value) & "'"
                    AccessDR = AccessCmd.ExecuteReader
                    AccessDR.Read() : If AccessDR.HasRows Then PassGo = False
                    AccessDR.Close()
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySQLCmd.CommandText = "SELECT * FROM ACC_D_E Where CodeD = '" & Sql_Text(DG.Item(1, Row1.Index).Value) & "' OR E_Code = " & "'" & _
                    Sql_Text(DG.Item(1, Row1.Index).Value) & "'"
                    MyDR = MySQLCmd.ExecuteReader
                    MyDR.Read() : If MyDR.HasRows Then PassGo = False
                    MyDR.Close()
                End If
            End If
            If PassGo = True Then
                If DatabaseType = DatabaseTypes.SQLServer Then
                    ' A row whose CodeR equals this code is a child account, and that also blocks
                    ' the delete.
                    GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [CodeR] = '" & Sql_Text(DG.Item(1, Row1.Index).Value) & "'"
                    GDR = GSQLCmd.ExecuteReader
                    GDR.Read() : If GDR.HasRows Then PassGo = False
                    GDR.Close()
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [CodeR] = '" & Sql_Text(DG.Item(1, Row1.Index).Value) & "'"
                    AccessDR = AccessCmd.ExecuteReader
                    AccessDR.Read() : If AccessDR.HasRows Then PassGo = False
                    AccessDR.Close()
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySQLCmd.CommandText = "SELECT * FROM ACC_A Where CodeR = '" & Sql_Text(DG.Item(1, Row1.Index).Value) & "'"
                    MyDR = MySQLCmd.ExecuteReader
                    MyDR.Read() : If MyDR.HasRows Then PassGo = False
                    MyDR.Close()
                End If
                If PassGo = True Then
                    ' The ACC_A row is deleted by its Number key, and the Stock_D rows by the
                    ' account code.
                    Call Data_Delete("ACC_A", " Where [Number] = " & DG.Item(0, Row1.Index).Value)
                    Call Data_Delete("Stock_D", " Where [CodeA] = '" & Sql_Text(DG.Item(1, Row1.Index).Value) & "'")
                    DG.Rows.RemoveAt(Row1.Index)
                Else
                    MsgBox("You can't delete the account for the existence of the accounts of subsidiary", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, STitle)
                End If
            Else
                MsgBox("You can't delete an account related with journal entry", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, STitle)
            End If
            ' Lets the form repaint and handle pending messages between rows.
            Application.DoEvents()
        Next
        Me.Cursor = Cursors.Default
        ' Re-evaluated because the delete may have emptied the grid.
        Call S_Enabled()
        Call Close_Net()
        ' The count and balances are recomputed with the same SWhere and TSFilter as Flex_Ref,
        ' without reloading the grid.
        If DG.RowCount > 0 Then
            TQty.Text = "Accounts Total : " & DG.Rows.Count
            Maden.Text = "Debits Balance : 0" : Daen.Text = "Credits Balance : 0"
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "Select Sum([Rased]) AS SMaden From [ACC_A]" & SWhere & TSFilter & " And [SRased] = 'مدين' And [SNoName] = 'فرعي'"
                GDR = GSQLCmd.ExecuteReader : GDR.Read()
                Maden.Text = "Debits Balance : " & Math.Round(GDR("SMaden"), Users_Digits)
                GDR.Close()
                GSQLCmd.CommandText = "Select Sum([Rased]) AS SDaen From [ACC_A]" & SWhere & TSFilter & " And [SRased] = 'دائن' And [SNoName] = 'فرعي'"
                GDR = GSQLCmd.ExecuteReader : GDR.Read()
                Daen.Text = "Credits Balance : " & Math.Round(GDR("SDaen"), Users_Digits)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "Select Sum([Rased]) AS SMaden From [ACC_A]" & SWhere & TSFilter & " And [SRased] = 'مدين' And [SNoName] = 'فرعي'"
                AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                Maden.Text = "Debits Balance : " & Math.Round(AccessDR("SMaden"), Users_Digits)
                AccessDR.Close()
                AccessCmd.CommandText = "Select Sum([Rased]) AS SDaen From [ACC_A]" & SWhere & TSFilter & " And [SRased] = 'دائن' And [SNoName] = 'فرعي'"
                AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                Daen.Text = "Credits Balance : " & Math.Round(AccessDR("SDaen"), Users_Digits)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "Select Sum(Rased) AS SMaden From ACC_A" & SWhere & TSFilter & " And SRased = 'مدين' And SNoName = 'فرعي'"
                MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
                Maden.Text = "Debits Balance : " & Math.Round(MyDR("SMaden"), Users_Digits)
                MyDR.Close()
                MySQLCmd.CommandText = "Select Sum(Rased) AS SDaen From ACC_A" & SWhere & TSFilter & " And SRased = 'دائن' And SNoName = 'فرعي'"
                MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
                Daen.Text = "Credits Balance : " & Math.Round(MyDR("SDaen"), Users_Digits)
                MyDR.Close()
            End If
        Else
            TQty.Text = "Accounts Total : 0"
            Maden.Text = "Debits Balance : 0"
            Daen.Text = "Credits Balance : 0"
        End If
    End Sub
    ' P04 Bouton Etat *********************************************************************************************************
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        ' Opens the editor on the current row, from both the button and a double-click on the
        ' grid. T_NumRec carries the row's Number, New_Edit(0) follows whether P04 is enabled, and
        ' Is_Save(0) starts False so the editor can report a save.
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim FrmAAE1 As FrmANE1 = New FrmANE1
        tCodeR = "" : DG.Focus()
        New_Edit(0) = P04.Enabled : Is_Save(0) = False
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        If Users_Check(10) = True Then
            ' Opened modeless, the editor reports back through ANE1_Closed when it closes.
            AddHandler FrmAAE1.FormClosed, AddressOf ANE1_Closed
            FrmAAE1.Show(Me)
        Else
            FrmAAE1.ShowDialog(Me)
        End If
        ' Show returns at once when Users_Check(10) is on, so this refresh only follows a save
        ' when the editor was opened as a modal dialog; a modeless editor refreshes when it
        ' closes (ANE1_Closed). The same applies to the other editor launches below.
        If Is_Save(0) = True Then Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Handler attached to modeless editor windows; it reloads the grid only if that editor set
    ''' Is_Save(0).
    ''' </summary>
    Private Sub ANE1_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        If Is_Save(0) = True Then Call Flex_Ref()
    End Sub
    ' P05 Bouton Nouveau ******************************************************************************************************
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        ' Opens the editor for a new account, with T_NumRec 0 and New_Edit(0) True. When the grid
        ' has a current row, that row's CodeR is passed in tCodeR; with no rows, tCodeR stays
        ' empty.
        On Error Resume Next
        Dim FrmAAE1 As FrmANE1 = New FrmANE1
        tCodeR = "" : T_NumRec = 0
        If DG.RowCount > 0 Then
            DG.Focus()
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Number] = " & DG.Item(0, DG.CurrentRow.Index).Value
                GDR = GSQLCmd.ExecuteReader : GDR.Read()
                If GDR.HasRows Then tCodeR = GDR("CodeR")
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Number] = " & DG.Item(0, DG.CurrentRow.Index).Value
                AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                If AccessDR.HasRows Then tCodeR = AccessDR("CodeR")
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Number = " & DG.Item(0, DG.CurrentRow.Index).Value
                MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
                If MyDR.HasRows Then tCodeR = MyDR("CodeR")
                MyDR.Close()
            End If
        End If
        Is_Save(0) = False : New_Edit(0) = True
        ' In this single-line If, both AddHandler and Show belong to the Then part, and only
        ' ShowDialog is the Else.
        If Users_Check(10) = True Then AddHandler FrmAAE1.FormClosed, AddressOf ANE1_Closed : FrmAAE1.Show(Me) Else FrmAAE1.ShowDialog(Me)
        If Is_Save(0) = True Then Call Flex_Ref()
    End Sub
    ' P06 Bouton Imprimer ****************************************************************************************************
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' Header and Footer are set before printing; the footer repeats the current count and
        ' balance labels.
        Header = "* Accounts Table *" : Footer = TQty.Text & "    " & Maden.Text & "    " & Daen.Text
        Call ClassPrinterE.Print_DataGridView(DG)
    End Sub
    ' P07 Bouton Rafraichir **************************************************************************************************
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        ' Does the same as F5: reloads the tree, drops the tree-node condition and reloads the
        ' grid.
        Call Tree_Ref() : FT = True : Call Flex_Ref()
    End Sub
    ' P08 Bouton Parametres **************************************************************************************************
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        ' When the settings dialog is confirmed, the column lists are read again before the grid
        ' reload, since Flex_Ref uses STable and the width lists.
        T_NumRec = 101 : FrmFixedE.ShowDialog(Me)
        If PassGo = True Then
            Call Get_Fields()
            Call Flex_Ref()
        End If
    End Sub
    ' P09 Bouton Excel *******************************************************************************************************
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ' The export form is given the grid itself, so it works on exactly the rows and columns
        ' shown.
        ExpExcelE.DG = DG
        ExpExcelE.ShowDialog(Me)
    End Sub
    ' P10 Bouton Crystal *****************************************************************************************************
    Private Sub P10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P10.Click
        Dim DS1 As New DataSet
        ' Reads every ACC_A column, with the grid's Where, filter and order, into DS1 under the
        ' table name ACC_A; DS1 is cleared after the report call.
        Read_To_DataSet("SELECT * FROM ACC_A" & SWhere & TSFilter & " Order By [Code]", "ACC_A", DS1)
        ClassReportE.Print_Crystal(DS1, 101, True) : DS1.Clear()
    End Sub
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        ' Reads the Code of the current row's account into tCode and opens FrmAAE2; the grid is
        ' not reloaded afterwards.
        On Error Resume Next
        If DG.RowCount <= 0 Then Exit Sub
        Dim FrmAAE2 As FrmAAE2 = New FrmAAE2
        DG.Focus()
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Number] = " & DG.Item(0, DG.CurrentRow.Index).Value
            GDR = GSQLCmd.ExecuteReader : GDR.Read()
            If GDR.HasRows Then tCode = GDR("Code")
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Number] = " & DG.Item(0, DG.CurrentRow.Index).Value
            AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
            If AccessDR.HasRows Then tCode = AccessDR("Code")
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Number = " & DG.Item(0, DG.CurrentRow.Index).Value
            MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
            If MyDR.HasRows Then tCode = MyDR("Code")
            MyDR.Close()
        End If
        If Users_Check(10) = True Then FrmAAE2.Show(Me) Else FrmAAE2.ShowDialog(Me)
    End Sub
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown, _
        SName.KeyDown, NameKhE.KeyDown, KindE.KeyDown
        ' Enter in any of the four search boxes drops the tree-node condition and reloads.
        If e.KeyCode = Keys.Enter Then FT = True : Call Flex_Ref()
    End Sub
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged, _
        CheckBox2.CheckedChanged, CheckBox3.CheckedChanged
        ' Each of the three check boxes adds or removes a condition in Reading_Record, so any
        ' change reloads.
        FT = True : Call Flex_Ref()
    End Sub
    Private Sub Kind_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles KindE.SelectedIndexChanged, NameKhE.SelectedIndexChanged
        ' Ignores selection changes raised while the form is still loading.
        If Is_SP = False Then Exit Sub
        FT = True : Call Flex_Ref()
    End Sub
    Private Sub Tree1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles Tree1.AfterSelect
        ' Selecting a node sets FT False, so Reading_Record limits the grid to that node's account
        ' and its direct children.
        FT = False : Call Flex_Ref()
    End Sub
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' SuppressKeyPress keeps the grid from moving to the next row on Enter, so CurrentRow
            ' is still the row being opened.
            e.SuppressKeyPress = True
            Dim FrmAAE1 As FrmANE1 = New FrmANE1
            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            tCodeR = "" : New_Edit(0) = P04.Enabled : Is_Save(0) = False
            If Users_Check(10) = True Then AddHandler FrmAAE1.FormClosed, AddressOf ANE1_Closed : FrmAAE1.Show(Me) Else FrmAAE1.ShowDialog(Me)
            If Is_Save(0) = True Then Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Toggles the clicked row's SSelect mark between empty and X, both in ACC_A and in the grid,
    ''' relying on the last grid column holding SSelect. The HitTest check ignores clicks on headers
    ''' or empty space.
    ''' </summary>
    Private Sub DG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DG.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        If DG.HitTest(DG.PointToClient(Control.MousePosition).X, DG.PointToClient(Control.MousePosition).Y).Type <> DataGridViewHitTestType.Cell Then Exit Sub
        If DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "" Then
            ' The database is updated first and the cell second, so the grid shows what was
            ' stored.
            Call Data_UpDate("ACC_A", "[SSelect] = 'X'", " Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value))
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "X"
        Else
            Call Data_UpDate("ACC_A", "[SSelect] = ''", " Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value))
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = ""
        End If
    End Sub
    Private Sub Tree1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Tree1.MouseDown
        ' A right-click selects the node under the cursor first, so the menu acts on that node.
        If e.Button = MouseButtons.Right Then
            Dim N As TreeNode = Tree1.GetNodeAt(e.X, e.Y)
            If N IsNot Nothing Then Tree1.SelectedNode = N
            PopMnu.Show(MousePosition.X, MousePosition.Y)
        End If
    End Sub
    Private Sub NewAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewAC.Click
        ' Adds an account from the tree menu. The selected node's account is looked up by the code
        ' at the start of its text. If its NoName flag is set, the node itself becomes the parent
        ' passed in tCodeR; otherwise its own CodeR is passed, making the new account a sibling.
        ' Example: node 12 - X with NoName True gives tCodeR 12.
        On Error Resume Next
        Dim FrmAAE1 As FrmANE1 = New FrmANE1
        tCodeR = "" : New_Edit(0) = True : T_NumRec = 0
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = '" & Val(Tree1.SelectedNode.Text) & "'"
            GDR = GSQLCmd.ExecuteReader : GDR.Read()
            If GDR.HasRows Then
                If GDR("NoName") Then tCodeR = GDR("Code") Else tCodeR = GDR("CodeR")
            End If
            GDR.Close() : Is_Save(0) = False
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = '" & Val(Tree1.SelectedNode.Text) & "'"
            AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
            If AccessDR.HasRows Then
                If AccessDR("NoName") Then tCodeR = AccessDR("Code") Else tCodeR = AccessDR("CodeR")
            End If
            AccessDR.Close() : Is_Save(0) = False
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Code = '" & Val(Tree1.SelectedNode.Text) & "'"
            MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
            If MyDR.HasRows Then
                If MyDR("NoName") Then tCodeR = MyDR("Code") Else tCodeR = MyDR("CodeR")
            End If
            MyDR.Close() : Is_Save(0) = False
        End If
        If Users_Check(10) = True Then AddHandler FrmAAE1.FormClosed, AddressOf ANE1_Closed : FrmAAE1.Show(Me) Else FrmAAE1.ShowDialog(Me)
        If Is_Save(0) = True Then Call Flex_Ref()
    End Sub
    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        ' Opens the editor on the selected tree node's account: its Number, found by Code, goes
        ' into T_NumRec. Nothing happens unless the grid has at least one row.
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim FrmAAE1 As FrmANE1 = New FrmANE1
        tCodeR = "" : New_Edit(0) = P04.Enabled
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = '" & Val(Tree1.SelectedNode.Text) & "'"
            GDR = GSQLCmd.ExecuteReader : GDR.Read()
            If GDR.HasRows Then T_NumRec = GDR("Number")
            GDR.Close() : Is_Save(0) = False
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = '" & Val(Tree1.SelectedNode.Text) & "'"
            AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
            If AccessDR.HasRows Then T_NumRec = AccessDR("Number")
            AccessDR.Close() : Is_Save(0) = False
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Code = '" & Val(Tree1.SelectedNode.Text) & "'"
            MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
            If MyDR.HasRows Then T_NumRec = MyDR("Number")
            MyDR.Close() : Is_Save(0) = False
        End If
        If Users_Check(10) = True Then AddHandler FrmAAE1.FormClosed, AddressOf ANE1_Closed : FrmAAE1.Show(Me) Else FrmAAE1.ShowDialog(Me)
        If Is_Save(0) = True Then Call Flex_Ref()
    End Sub
    Private Sub DeleteAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteAC.Click
        ' Deletes the selected tree node's account with the same confirmation and the same two
        ' checks as P03, keyed by the code at the start of the node text. On success, the node is
        ' removed from Tree1, but the grid is not reloaded.
        On Error Resume Next
        If Users_Check(1) = True Then T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle) _
           Else T_NumRec = 6
        If T_NumRec <> MsgBoxResult.Yes Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Call Open_Net()
        PassGo = True
        If PassGo = True Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM ACC_D_E Where [CodeD] = '" & Val(Tree1.SelectedNode.Text) & "' OR E_Code = '" & Val(Tree1.SelectedNode.Text) & "'"
                GDR = GSQLCmd.ExecuteReader
                GDR.Read() : If GDR.HasRows Then PassGo = False
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM ACC_D_E Where [CodeD] = '" & Val(Tree1.SelectedNode.Text) & "' OR E_Code = '" & Val(Tree1.SelectedNode.Text) & "'"
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read() : If AccessDR.HasRows Then PassGo = False
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_D_E Where CodeD = '" & Val(Tree1.SelectedNode.Text) & "' OR E_Code = '" & Val(Tree1.SelectedNode.Text) & "'"
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read() : If MyDR.HasRows Then PassGo = False
                MyDR.Close()
            End If
        End If
        If PassGo = True Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [CodeR] = '" & Val(Tree1.SelectedNode.Text) & "'"
                GDR = GSQLCmd.ExecuteReader : GDR.Read()
                If GDR.HasRows Then PassGo = False
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [CodeR] = '" & Val(Tree1.SelectedNode.Text) & "'"
                AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                If AccessDR.HasRows Then PassGo = False
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_A Where CodeR = '" & Val(Tree1.SelectedNode.Text) & "'"
                MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
                If MyDR.HasRows Then PassGo = False
                MyDR.Close()
            End If
            If PassGo = True Then
                ' Here ACC_A is deleted by Code, whereas P03 deletes by Number.
                Call Data_Delete("ACC_A", " Where [Code] = '" & Val(Tree1.SelectedNode.Text) & "'")
                Call Data_Delete("Stock_D", " Where [CodeA] = '" & Val(Tree1.SelectedNode.Text) & "'")
                Tree1.SelectedNode.Remove()
            Else : MsgBox("You can't delete the account for the existence of the accounts of subsidiary", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, STitle)
            End If
        Else : MsgBox("You can't delete an account related with journal entry", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, STitle)
        End If
        Me.Cursor = Cursors.Default : Call Close_Net()
    End Sub
    ''' <summary>
    ''' Requires a selected node; that node's account Code is put into tCode before FrmAAE2 opens.
    ''' </summary>
    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        If Tree1.SelectedNode Is Nothing Then Exit Sub
        Dim FrmAAE2 As FrmAAE2 = New FrmAAE2
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = '" & Val(Tree1.SelectedNode.Text) & "'"
            GDR = GSQLCmd.ExecuteReader() : GDR.Read()
            If GDR.HasRows Then tCode = GDR("Code")
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = '" & Val(Tree1.SelectedNode.Text) & "'"
            AccessDR = AccessCmd.ExecuteReader() : AccessDR.Read()
            If AccessDR.HasRows Then tCode = AccessDR("Code")
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Code = '" & Val(Tree1.SelectedNode.Text) & "'"
            MyDR = MySQLCmd.ExecuteReader() : MyDR.Read()
            If MyDR.HasRows Then tCode = MyDR("Code")
            MyDR.Close()
        End If
        If Users_Check(10) = True Then FrmAAE2.Show(Me) Else FrmAAE2.ShowDialog(Me)
    End Sub
End Class
