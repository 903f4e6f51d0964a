' Lists rows of the Stock_A table from SQL Server, Access or MySQL, whichever DatabaseType
' selects, and shows a product count and a summed SolRet profit under the grid. On load the form
' clears the SSelect mark on every row, fills the group list and builds the column lists. It then
' sets Is_SP and calls Flex_Ref, the one query routine that every filter box, check box, key and
' button reuses. Flex_Ref builds the WHERE clause through Reading_Record into SWhere, appends
' TSFilter, and selects [Number] plus the STable column list. Clicking a cell toggles the SSelect
' mark, and Enter or double-click opens an editor for the current row.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports MySql.Data.MySqlClient
Public Class FrmBAE51
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub
    '-----------------------------------------------
    Dim Xi As Integer
    Dim DS As New DataSet
    Dim DT As New DataTable
    ''' <summary>
    ''' Gate for Flex_Ref and the group-change handler: while False, both do nothing, so Load can
    ''' fill controls without querying half-built state.
    ''' </summary>
    Dim Is_SP As Boolean = False
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    '-----------------------------------------------
    Dim TSFilter As String
    ''' <summary>
    ''' Rebuilt by Reading_Record on each refresh and reused unchanged by the SolRet sum query, so
    ''' the total covers exactly the grid's rows.
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' Spliced after "[Number], " as the column list of the grid query.
    ''' </summary>
    Dim STable As String
    '-----------------------------------------------
    Private Function Sql_Text(ByVal S As String) As String
        If (DatabaseType = DatabaseTypes.MySql) Then S = Replace(S, "\", "\\")
        S = Replace(S, "'", "''")
        Return S
    End Function
    '-----------------------------------------------
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        ' An empty box yields Like '%%', which matches any non-null value, so blank boxes do not
        ' narrow the search. The name text is matched against either NameA or NameE.
        S1 = " Where [Code] Like '%" & Sql_Text(SCode.Text) & "%' And ([NameA] Like '%" & Sql_Text(SName.Text) & "%' Or [NameE] Like '%" & Sql_Text(SName.Text) & "%') And [Quality] Like '%" & Sql_Text(Quality.Text) & "%'"
        ' Without right 19 the user only ever sees rows whose Style is empty, whatever the check
        ' boxes say.
        If (Users_CheckL(19) = False) Then S1 += " And [Style] = ''"
        ' Check2 and Check5 add opposite Style conditions, so ticking both returns no rows.
        If (Check2.Checked = True) Then S1 += " And Style = ''"
        If (Check5.Checked = True) Then S1 += " And Style <> ''"
        If (Check1.Checked = True) Then S1 += " And ([NumNow1] <> 0 Or [NumNow2] <> 0)"
        ' Gather is compared as the string 'True' on SQL Server and as the literal True on the
        ' other engines.
        If (Check3.Checked = True And DatabaseType = DatabaseTypes.SQLServer) Then S1 += " And [Gather] = 'True'"
        If (Check3.Checked = True And DatabaseType <> DatabaseTypes.SQLServer) Then S1 += " And [Gather] = True"
        If (Check4.Checked = True) Then S1 += " And [SSelect] = 'X'"
        If (SGroup.Text <> "") Then S1 += " And [SGroup] = '" & Sql_Text(SGroup.Text) & "'"
        If (Is_SP = False) Then S1 += " And [Number] = 0"
        ' Runs once, after every clause has been appended, so the whole clause passes through it.
        If (DatabaseType = DatabaseTypes.MySql) Then S1 = Replace_MySql(S1)
    End Sub
    '-----------------------------------------------
    Private Sub Get_Fields()
        On Error Resume Next
        ' All four lists are cleared and reseeded together to keep their indexes aligned.
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        ' Seeds index 0 with Number at width 0, matching the "SELECT [Number], ..." first column,
        ' so the key is loaded but hidden.
        Field_List.Items.Add("Number")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        ' Appends the remaining columns for record set 135, the same value the filter and
        ' fixed-column dialogs receive through T_NumRec.
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 135)
        ' Hides columns by setting their width to 0 for each right the user lacks. The checks are
        ' independent, so NumIn2 and its siblings are hidden if either Balance_Stock or
        ' Users_Check(9) is missing.
        For I As Integer = 0 To Field_List.Items.Count - 1
            If (Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = False And (Field_List.Items(I) = "SolRet" Or Field_List.Items(I) = "PSolRet")) Then Width_List.Items(I) = 0
            If (Users_CheckL(Enum_CheckL.Balance_Stock) = False) Then
                If (Field_List.Items(I) = "NumIn1" Or Field_List.Items(I) = "NumOut1" Or Field_List.Items(I) = "NumNow1" Or Field_List.Items(I) = "FNum1" Or Field_List.Items(I) = "NumIn2" Or Field_List.Items(I) = "NumOut2" Or Field_List.Items(I) = "NumNow2" Or Field_List.Items(I) = "FNum2") Then Width_List.Items(I) = 0
            End If
            If (Users_CheckL(17) = False) Then
                If (Field_List.Items(I) = "Pur01" Or Field_List.Items(I) = "Pur02" Or Field_List.Items(I) = "Pur03" Or Field_List.Items(I) = "Pur04" Or Field_List.Items(I) = "Pur05" Or Field_List.Items(I) = "Pur06" Or Field_List.Items(I) = "Pur11" Or Field_List.Items(I) = "Pur12" Or Field_List.Items(I) = "Pur13" Or Field_List.Items(I) = "Pur14" Or Field_List.Items(I) = "Pur15" Or Field_List.Items(I) = "Pur16" Or Field_List.Items(I) = "Rased1") Then Width_List.Items(I) = 0
            End If
            If (Users_CheckL(18) = False) Then
                If (Field_List.Items(I) = "Sale01" Or Field_List.Items(I) = "Sale02" Or Field_List.Items(I) = "Sale03" Or Field_List.Items(I) = "Sale04" Or Field_List.Items(I) = "Sale05" Or Field_List.Items(I) = "Sale06" Or Field_List.Items(I) = "Sale11" Or Field_List.Items(I) = "Sale12" Or Field_List.Items(I) = "Sale13" Or Field_List.Items(I) = "Sale14" Or Field_List.Items(I) = "Sale15" Or Field_List.Items(I) = "Sale16" Or Field_List.Items(I) = "LSale1" Or Field_List.Items(I) = "OSale1" Or Field_List.Items(I) = "WSale1" Or Field_List.Items(I) = "ASale1" Or Field_List.Items(I) = "LSale2" Or Field_List.Items(I) = "OSale2" Or Field_List.Items(I) = "WSale2" Or Field_List.Items(I) = "ASale2" Or Field_List.Items(I) = "Rased2") Then Width_List.Items(I) = 0
            End If
            If (Users_Check(9) = False) Then
                If (Field_List.Items(I) = "NumIn2" Or Field_List.Items(I) = "NumOut2" Or Field_List.Items(I) = "NumNow2" Or Field_List.Items(I) = "FNum2" Or Field_List.Items(I) = "Price2" Or Field_List.Items(I) = "Type2") Then Width_List.Items(I) = 0
            End If
        Next I
    End Sub
    '-----------------------------------------------
    Private Sub Auto_Size()
        On Error Resume Next
        ' Column lists are built before the first Flex_Ref in Load needs them.
        Get_Fields()
        Me.Top = 20
        Me.Left = 20
        ' Sizing is relative to FrmMain, and setting Width and Height raises SizeChanged, which
        ' stretches the inner controls.
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        Check2.Visible = Users_CheckL(19)
    End Sub
    '-----------------------------------------------
    Private Sub FrmBAE51_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        ' Xi ends up as the change in GroupBox1 width. Example: a box of 800 on a 1000-wide form
        ' becomes 960, so Xi is 160. The grid and text boxes then grow by 160, and the check boxes
        ' and group selector shift right by 160.
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi
        DG.Width = DG.Width + Xi
        Check1.Left = Check1.Left + Xi
        Check2.Left = Check2.Left + Xi
        Check3.Left = Check3.Left + Xi
        Check4.Left = Check4.Left + Xi
        Check5.Left = Check5.Left + Xi
        Label2.Left = Label2.Left + Xi
        SGroup.Left = SGroup.Left + Xi
        SName.Width = SName.Width + Xi
        Quality.Width = Quality.Width + Xi
        SubTotal.Width = SubTotal.Width + Xi
        ' Height is computed outright rather than by delta, leaving a fixed 62-pixel margin.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        ' TQty and SolRet each take a third of SubTotal's width.
        TQty.Width = SubTotal.Width / 3
        SolRet.Width = SubTotal.Width / 3
    End Sub
    '-----------------------------------------------
    Private Sub S_Enabled()
        On Error Resume Next
        ' With rows, each button follows its own right; with an empty grid, all are disabled.
        If (DG.RowCount > 0) Then
            P04.Enabled = Users_CheckL(12)
            P06.Enabled = Users_CheckL(164)
            P09.Enabled = Users_CheckL(164)
            P11.Enabled = Users_CheckL(161)
            P12.Enabled = Users_CheckL(164)
        Else
            P04.Enabled = False
            P09.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P11.Enabled = False
            P12.Enabled = False
        End If
        ' Set after the If, so P08 follows its right even when the grid is empty, overriding the
        ' False above.
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub
    '-----------------------------------------------
    Private Sub Flex_Ref()
        On Error Resume Next
        ' Skips the query during Load setup and whenever Is_SP is off.
        If (Is_SP = False) Then Exit Sub
        Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        ' The grid is detached before DT is cleared and reloaded; DT is the same table object on
        ' every refresh.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        ' Cleared so the check after loading reports only an error raised by this query.
        Err.Clear()
        If (DatabaseType = DatabaseTypes.SQLServer) Then
            ' Rows are ordered by group, then code. The command object is kept and reused below
            ' for the sum query.
            GSQLCmd = New SqlClient.SqlCommand("SELECT [Number], " & STable & " FROM Stock_A" & SWhere & TSFilter & " Order By [SGroup], [Code]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            S_Enabled()
        ElseIf (DatabaseType = DatabaseTypes.Access) Then
            AccessCmd = New OleDb.OleDbCommand("SELECT [Number], " & STable & " FROM Stock_A" & SWhere & TSFilter & " Order By [SGroup], [Code]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            S_Enabled()
        ElseIf (DatabaseType = DatabaseTypes.MySql) Then
            ' Same query without square brackets for MySQL.
            MySQLCmd = New MySqlCommand("SELECT Number, " & STable & " FROM Stock_A" & SWhere & TSFilter & " Order By SGroup, Code", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            S_Enabled()
        End If
        ' Applies Caption2_List captions and Width_List widths, so zero-width columns disappear.
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)
        If (DG.RowCount > 0) Then
            ' Counts grid rows, which match the rows the WHERE clause returned.
            TQty.Text = "Products Total : " & DG.Rows.Count
            If (DatabaseType = DatabaseTypes.SQLServer) Then
                ' Uses the same SWhere and TSFilter as the grid query so the profit total and the
                ' count cover the same rows. The result is rounded to Users_Digits places.
                GSQLCmd.CommandText = "Select Sum([SolRet]) AS SSolRet From [Stock_A]" & SWhere & TSFilter
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                SolRet.Text = "Profit Total : " & Math.Round(GDR.Item("SSolRet"), Users_Digits)
                GDR.Close()
            ElseIf (DatabaseType = DatabaseTypes.Access) Then
                AccessCmd.CommandText = "Select Sum([SolRet]) AS SSolRet From [Stock_A]" & SWhere & TSFilter
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                SolRet.Text = "Profit Total : " & Math.Round(AccessDR.Item("SSolRet"), Users_Digits)
                AccessDR.Close()
            ElseIf (DatabaseType = DatabaseTypes.MySql) Then
                MySQLCmd.CommandText = "Select Sum(SolRet) AS SSolRet From Stock_A" & SWhere & TSFilter
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                SolRet.Text = "Profit Total : " & Math.Round(MyDR.Item("SSolRet"), Users_Digits)
                MyDR.Close()
            End If
        Else
            ' No rows means no sum query; both labels show 0.
            TQty.Text = "Products Total : 0"
            SolRet.Text = "Profit Total : 0"
        End If
        Cursor = Cursors.Default
    End Sub
    '-----------------------------------------------
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Restyles on every formatting event, giving rows alternating Plum and White backgrounds.
        DG.DefaultCellStyle.BackColor = Color.Plum
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    '-----------------------------------------------
    Private Sub FrmBAE51_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Key 27 is Escape and closes the form; key 116 is F5 and refreshes.
        If (e.KeyCode = 27) Then
            Me.Close()
        ElseIf (e.KeyCode = 116) Then
            Flex_Ref()
        End If
    End Sub
    '-----------------------------------------------
    Private Sub FrmBAE51_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' An empty condition clears the SSelect mark on all Stock_A rows each time the form opens.
        Data_UpDate("Stock_A", "[SSelect] = ''", "")
        ' Held False while the group list fills, so SelectedIndexChanged does not query early. It
        ' is set True only for the single refresh at the end.
        Is_SP = False
        TSFilter = ""
        Read_Group(SGroup)
        Auto_Size()
        Is_SP = True
        Flex_Ref()
    End Sub
    '-----------------------------------------------
    Private Sub FrmBAE51_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    '-----------------------------------------------
    Private Sub P01_Click(sender As System.Object, e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    '-----------------------------------------------
    Private Sub P02_Click(sender As System.Object, e As System.EventArgs) Handles P02.Click
        ' T_NumRec is set before the dialog opens; PassGo and SFilter are read after it closes.
        T_NumRec = 135
        FrmFilterE.ShowDialog(Me)
        If (PassGo = True) Then
            ' TSFilter is kept across later refreshes until the filter dialog is accepted again.
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    '-----------------------------------------------
    Private Sub P04_Click(sender As System.Object, e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If (DG.RowCount = 0) Then Exit Sub
        Dim StForm As New FrmBNE1
        DG.Focus()
        tGroup = SGroup.Text
        GSearch(1) = ""
        ' Passes to the editor whether editing is allowed, copied from P04's enabled state, which
        ' S_Enabled sets.
        New_Edit(3) = P04.Enabled
        Is_Save(3) = False
        ' Column 0 holds the hidden Number key of the current row.
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        ' When Users_Check(10) is True, the editor opens modeless and Show returns at once.
        ' Is_Save(3) is therefore still False at the check below, and no refresh follows. The
        ' modal branch waits, so a save triggers a refresh.
        If (Users_Check(10) = True) Then
            StForm.Show(Me)
        Else
            StForm.ShowDialog(Me)
        End If
        If (Is_Save(3) = True) Then Flex_Ref()
    End Sub
    '-----------------------------------------------
    Private Sub P06_Click(sender As System.Object, e As System.EventArgs) Handles P06.Click
        Header = "* Products & Profits *"
        ' The print footer reuses the totals labels exactly as last shown.
        Footer = TQty.Text & "    " & SolRet.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub
    '-----------------------------------------------
    Private Sub P07_Click(sender As System.Object, e As System.EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub
    '-----------------------------------------------
    Private Sub P08_Click(sender As System.Object, e As System.EventArgs) Handles P08.Click
        T_NumRec = 135
        FrmFixedE.ShowDialog(Me)
        If (PassGo = True) Then
            ' Column lists are reread before the grid is refreshed, so the new widths and captions
            ' apply.
            Get_Fields()
            Flex_Ref()
        End If
    End Sub
    '-----------------------------------------------
    Private Sub P09_Click(sender As System.Object, e As System.EventArgs) Handles P09.Click
        ' Hands the live grid to the export dialog before it opens.
        ExpExcelE.DG = DG
        ExpExcelE.ShowDialog(Me)
    End Sub
    '-----------------------------------------------
    Private Sub P11_Click(sender As System.Object, e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        If (DG.RowCount > 0) Then
            Dim StForm As New FrmBAE44
            DG.Focus()
            If (DatabaseType = DatabaseTypes.SQLServer) Then
                ' Looks up the current row by its Number, reusing the command left by Flex_Ref. If
                ' no row matches, tCode and tGroup keep their previous values.
                GSQLCmd.CommandText = "SELECT * FROM [Stock_A] Where [Number] = " & DG.Item(0, DG.CurrentRow.Index).Value
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                If (GDR.HasRows) Then
                    tCode = GDR.Item("Code")
                    tGroup = GDR.Item("SGroup")
                End If
                GDR.Close()
            ElseIf (DatabaseType = DatabaseTypes.Access) Then
                AccessCmd.CommandText = "SELECT * FROM [Stock_A] Where [Number] = " & DG.Item(0, DG.CurrentRow.Index).Value
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If (AccessDR.HasRows) Then
                    tCode = AccessDR.Item("Code")
                    tGroup = AccessDR.Item("SGroup")
                End If
                AccessDR.Close()
            ElseIf (DatabaseType = DatabaseTypes.MySql) Then
                MySQLCmd.CommandText = "SELECT * FROM Stock_A Where Number = " & DG.Item(0, DG.CurrentRow.Index).Value
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If (MyDR.HasRows) Then
                    tCode = MyDR.Item("Code")
                    tGroup = MyDR.Item("SGroup")
                End If
                MyDR.Close()
            End If
            ' Cleared so the opened form does not inherit a color or measure from an earlier use.
            tColor = ""
            tMensure = ""
            If (Users_Check(10) = True) Then
                StForm.Show(Me)
            Else
                StForm.ShowDialog(Me)
            End If
        End If
    End Sub
    '-----------------------------------------------
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SName.KeyDown, SCode.KeyDown, SGroup.KeyDown, Quality.KeyDown
        ' Enter (13) in any of the four search boxes refreshes.
        If (e.KeyCode = 13) Then Flex_Ref()
    End Sub
    '-----------------------------------------------
    Private Sub Check1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Check1.CheckedChanged, Check2.CheckedChanged, Check3.CheckedChanged, Check4.CheckedChanged, Check5.CheckedChanged
        ' Any of the five check boxes changing refreshes at once.
        Flex_Ref()
    End Sub
    '-----------------------------------------------
    Private Sub SGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SGroup.SelectedIndexChanged
        ' While Is_SP is False, selection changes made during Load are ignored.
        If (Is_SP = False) Then
        Else
            Flex_Ref()
        End If
    End Sub
    '-----------------------------------------------
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If (e.KeyCode = 13 And DG.RowCount > 0) Then
            ' Suppressing the key stops the grid moving to the next row, so T_NumRec below reads
            ' the row the user pressed Enter on.
            e.SuppressKeyPress = True
            Dim StForm As New FrmBNE1
            tGroup = SGroup.Text
            GSearch(1) = ""
            New_Edit(3) = P04.Enabled
            Is_Save(3) = False
            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            If (Users_Check(10) = True) Then
                StForm.Show(Me)
            Else
                StForm.ShowDialog(Me)
            End If
            If (Is_Save(3) = True) Then Flex_Ref()
        End If
    End Sub
    '-----------------------------------------------
    Private Sub DG_Click(sender As Object, e As System.EventArgs) Handles DG.Click
        On Error Resume Next
        If (DG.RowCount = 0) Then Exit Sub
        ' Only clicks that land on a cell toggle the mark; clicks on headers or empty space are
        ' ignored.
        If DG.HitTest(DG.PointToClient(Control.MousePosition).X, DG.PointToClient(Control.MousePosition).Y).Type <> DataGridViewHitTestType.Cell Then Exit Sub
        ' The last grid column is treated as the SSelect mark. The database row and the cell are
        ' both flipped in place between empty and X, without a full refresh.
        If (DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "") Then
            Data_UpDate("Stock_A", "[SSelect] = 'X'", " Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value))
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "X"
        Else
            Data_UpDate("Stock_A", "[SSelect] = ''", " Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value))
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = ""
        End If
    End Sub
    '-----------------------------------------------
End Class
