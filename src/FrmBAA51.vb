Public Class FrmBAA51
    ''' <summary>
    ''' In the SizeChanged handler this first holds GroupBox1's old width and then the change in
    ''' width that every other control is shifted or stretched by.
    ''' </summary>
    Dim Xi As Integer
    Dim DS As New DataSet
    Dim DT As New DataTable
    ''' <summary>
    ''' Flex_Ref and the SGroup change handler both return at once while this is False, so nothing
    ''' is queried during Load until Auto_Size has filled the column lists.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' These four are used only as string lists in this form, and their item counts stay equal. The
    ''' first item in each is the hidden Number column.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    '================================================= 
    Dim TSFilter As String
    ''' <summary>
    ''' SWhere is rewritten by Reading_Record on every refresh. The filter-dialog clause in TSFilter
    ''' is appended after it in both the row query and the sum query.
    ''' </summary>
    Dim SWhere As String
    Dim STable As String
    ''' <summary>
    ''' Rebuilds S1 from scratch, starting with four LIKE placeholders and then adding one AND
    ''' condition for each active option. If Check2 and Check5 are both ticked, the result requires
    ''' Style to be both empty and non-empty, so no rows match.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        S1 = " Where [Code] Like @SCode And ([NameA] Like @SNameA Or [NameE] Like @SNameE) And [Quality] Like @Quality"

        If Users_CheckL(19) = False Then S1 = S1 & " And [Style] = ''"
        If Check2.Checked = True Then S1 = S1 & " And Style = ''"
        If Check5.Checked = True Then S1 = S1 & " And Style <> ''"

        If Check1.Checked = True Then S1 = S1 & " And ([NumNow1] <> 0 Or [NumNow2] <> 0)"
        ' Gather is compared with the string 'True' on SQL Server and with a boolean literal on
        ' the other databases.
        If Check3.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Gather] = 'True'"
        If Check3.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Gather] = True"
        If Check4.Checked = True Then S1 = S1 & " And [SSelect] = 'X'"
        ' The @SGroup placeholder is added under the same SGroup.Text test that
        ' Add_Search_Parameters uses, so each placeholder has exactly one bound value.
        If SGroup.Text <> "" Then S1 = S1 & " And [SGroup] = @SGroup"
        If Is_SP = False Then S1 = S1 & " And [Number] = 0"

        ' Replace_MySql runs only after every condition has been appended, so it sees the finished
        ' clause.
        If DatabaseType = DatabaseTypes.MySql Then S1 = Replace_MySql(S1)
    End Sub
    ''' <summary>
    ''' Clears the parameters first because the same shared command is reused across refreshes. Each
    ''' value is wrapped in % wildcards: "AB" becomes "%AB%", which matches any value containing AB.
    ''' One SName box feeds both name placeholders. OleDb binds parameters by position, so this
    ''' order must match the order of the placeholders in Reading_Record.
    ''' </summary>
    Private Sub Add_Search_Parameters(ByVal Cmd As System.Data.Common.DbCommand)
        Cmd.Parameters.Clear()
        Add_Parameter(Cmd, "@SCode", "%" & SCode.Text & "%")
        Add_Parameter(Cmd, "@SNameA", "%" & SName.Text & "%")
        Add_Parameter(Cmd, "@SNameE", "%" & SName.Text & "%")
        Add_Parameter(Cmd, "@Quality", "%" & Quality.Text & "%")
        If SGroup.Text <> "" Then Add_Parameter(Cmd, "@SGroup", SGroup.Text)
    End Sub
    ''' <summary>
    ''' Uses CreateParameter so the same helper works for the SQL Server, OleDb and MySQL commands
    ''' alike.
    ''' </summary>
    Private Sub Add_Parameter(ByVal Cmd As System.Data.Common.DbCommand, ByVal PName As String, ByVal PValue As String)
        Dim P As System.Data.Common.DbParameter = Cmd.CreateParameter()
        P.ParameterName = PName
        P.Value = PValue
        Cmd.Parameters.Add(P)
    End Sub
    ''' <summary>
    ''' Rebuilds the layout lists for table key 35. Columns the user lacks permission for get width
    ''' 0 rather than being removed, which keeps list positions aligned with the query's columns.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()

        ' Number is added first with width 0 to match "SELECT [Number], " in Flex_Ref. P04, P11
        ' and DG_Click read column 0 as the row key.
        Field_List.Items.Add("Number")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        ' STable is passed in here. Flex_Ref later uses it as the column list after Number.
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 35)

        For I As Integer = 0 To Field_List.Items.Count - 1
            ' Each permission test hides a fixed set of named columns. A column can be zeroed by
            ' more than one test, for example NumIn2 under both the Balance_Stock check and
            ' Users_Check(9).
            If Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = False And (Field_List.Items.Item(I) = "SolRet" Or Field_List.Items.Item(I) = "PSolRet") Then Width_List.Items.Item(I) = 0
            If Users_CheckL(Enum_CheckL.Balance_Stock) = False Then
                If (Field_List.Items.Item(I) = "NumIn1" Or Field_List.Items.Item(I) = "NumOut1" Or Field_List.Items.Item(I) = "NumNow1" Or Field_List.Items.Item(I) = "FNum1" Or Field_List.Items.Item(I) = "NumIn2" Or Field_List.Items.Item(I) = "NumOut2" Or Field_List.Items.Item(I) = "NumNow2" Or Field_List.Items.Item(I) = "FNum2") Then
                    Width_List.Items.Item(I) = 0
                End If
            End If
            If Users_CheckL(17) = False Then
                If (Field_List.Items.Item(I) = "Pur01" Or Field_List.Items.Item(I) = "Pur02" Or Field_List.Items.Item(I) = "Pur03" Or Field_List.Items.Item(I) = "Pur04" Or Field_List.Items.Item(I) = "Pur05" Or Field_List.Items.Item(I) = "Pur06" Or Field_List.Items.Item(I) = "Pur11" Or Field_List.Items.Item(I) = "Pur12" Or Field_List.Items.Item(I) = "Pur13" Or Field_List.Items.Item(I) = "Pur14" Or Field_List.Items.Item(I) = "Pur15" Or Field_List.Items.Item(I) = "Pur16" Or Field_List.Items.Item(I) = "Rased1") Then Width_List.Items.Item(I) = 0
            End If
            If Users_CheckL(18) = False Then
                If (Field_List.Items.Item(I) = "Sale01" Or Field_List.Items.Item(I) = "Sale02" Or Field_List.Items.Item(I) = "Sale03" Or Field_List.Items.Item(I) = "Sale04" Or Field_List.Items.Item(I) = "Sale05" Or Field_List.Items.Item(I) = "Sale06" Or Field_List.Items.Item(I) = "Sale11" Or Field_List.Items.Item(I) = "Sale12" Or Field_List.Items.Item(I) = "Sale13" Or Field_List.Items.Item(I) = "Sale14" Or Field_List.Items.Item(I) = "Sale15" Or Field_List.Items.Item(I) = "Sale16" Or Field_List.Items.Item(I) = "LSale1" Or Field_List.Items.Item(I) = "OSale1" Or Field_List.Items.Item(I) = "WSale1" Or Field_List.Items.Item(I) = "ASale1" Or Field_List.Items.Item(I) = "LSale2" Or Field_List.Items.Item(I) = "OSale2" Or Field_List.Items.Item(I) = "WSale2" Or Field_List.Items.Item(I) = "ASale2" Or Field_List.Items.Item(I) = "Rased2") Then Width_List.Items.Item(I) = 0
            End If

            If Users_Check(9) = False Then
                If Field_List.Items.Item(I) = "NumIn2" Or Field_List.Items.Item(I) = "NumOut2" Or Field_List.Items.Item(I) = "NumNow2" Or Field_List.Items.Item(I) = "FNum2" Or Field_List.Items.Item(I) = "Price2" Or Field_List.Items.Item(I) = "Type2" Then Width_List.Items.Item(I) = 0
            End If
        Next
    End Sub
    ''' <summary>
    ''' Must run before the first Flex_Ref so the column lists are filled. Resizing the form here
    ''' raises SizeChanged, which lays out the controls.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Get_Fields()
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        Check2.Visible = Users_CheckL(19)
    End Sub
    ''' <summary>
    ''' Works by delta. For example, if GroupBox1 was 800 wide and the form becomes 1040, GroupBox1
    ''' becomes 1000 and Xi is 200. Label4, SCode, Label5 and Label3 then move right by 200, while
    ''' DG, SName, Quality and SubTotal each grow by 200.
    ''' </summary>
    Private Sub FrmBAA51_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40

        Xi = GroupBox1.Width - Xi
        DG.Width = DG.Width + Xi

        Label4.Left = Label4.Left + Xi
        SCode.Left = SCode.Left + Xi
        Label5.Left = Label5.Left + Xi
        SName.Width = SName.Width + Xi
        Label3.Left = Label3.Left + Xi
        Quality.Width = Quality.Width + Xi

        SubTotal.Width = SubTotal.Width + Xi

        ' Height is taken from the whole form rather than by delta, so DG fills what is left below
        ' the toolbar and group box and above SubTotal.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        ' TQty and SolRet each take a third of SubTotal's width.
        TQty.Width = SubTotal.Width / 3
        SolRet.Width = SubTotal.Width / 3
    End Sub
    ''' <summary>
    ''' The permission-based enabling applies only when DG has rows. With an empty grid, the
    ''' row-dependent buttons are all disabled.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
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
        ' Runs after both branches, so P08 follows Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) even when the grid is empty.
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub
    '========================================================================
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        ' DG is detached from DT before DT.Clear so the grid is not bound while the table is being
        ' emptied.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()

        ' On Error Resume Next lets failed statements be skipped, so Err is reset here. The
        ' message after the load then reports only errors raised by this query.
        Err.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New SqlClient.SqlCommand("SELECT [Number], " & STable & " FROM Stock_A" & SWhere & TSFilter & " Order By [SGroup], [Code]", GSQLConnection)
            Add_Search_Parameters(GSQLCmd)

            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDb.OleDbCommand("SELECT [Number], " & STable & " FROM Stock_A" & SWhere & TSFilter & " Order By [SGroup], [Code]", AccessConnection)
            Add_Search_Parameters(AccessCmd)

            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT Number, " & STable & " FROM Stock_A" & SWhere & TSFilter & " Order By SGroup, Code", MySQLConnection)
            Add_Search_Parameters(MySQLCmd)

            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            S_Enabled()
        End If

        ' Captions come from Caption2_List and widths from Width_List. Zero-width entries hide
        ' Number and any columns denied by permission.
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)
        ' The sum query reuses the command with its parameters still bound, because SWhere still
        ' holds the same placeholders. That is why the parameters are cleared only afterwards.
        If DG.RowCount > 0 Then
            TQty.Text = "عدد المواد : " & DG.Rows.Count
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "Select Sum([SolRet]) AS SSolRet From [Stock_A]" & SWhere & TSFilter
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                ' The total is rounded to Users_Digits decimal places. For example, with 2 digits
                ' a sum of 1234.567 shows as 1234.57.
                SolRet.Text = "إجمالي الأرباح : " & Math.Round(GDR.Item("SSolRet"), Users_Digits)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "Select Sum([SolRet]) AS SSolRet From [Stock_A]" & SWhere & TSFilter
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                SolRet.Text = "إجمالي الأرباح : " & Math.Round(AccessDR.Item("SSolRet"), Users_Digits)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "Select Sum(SolRet) AS SSolRet From Stock_A" & SWhere & TSFilter
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                SolRet.Text = "إجمالي الأرباح : " & Math.Round(MyDR.Item("SSolRet"), Users_Digits)
                MyDR.Close()
            End If
        Else
            TQty.Text = "عدد المواد : 0"
            SolRet.Text = "إجمالي الأرباح : 0"
        End If

        ' Clears the parameters so later commands on the shared command objects, such as P11's
        ' lookup, carry no leftover parameters.
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.Parameters.Clear()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.Parameters.Clear()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.Parameters.Clear()
        End If

        Me.Cursor = Cursors.Default
    End Sub
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = System.Drawing.Color.Plum
        DG.AlternatingRowsDefaultCellStyle.BackColor = System.Drawing.Color.White
    End Sub
    '================================
    Private Sub FrmBAA51_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Clears the SSelect mark on every row before the first query. The empty third argument
    ''' contrasts with DG_Click, which passes a Where clause limiting the update to one Number.
    ''' </summary>
    Private Sub FrmBAA51_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Data_UpDate("Stock_A", "[SSelect] = ''", "")
        Is_SP = False
        TSFilter = ""
        Read_Group(SGroup)
        Auto_Size()
        '===========================================================================
        Is_SP = True
        Flex_Ref()
    End Sub
    Private Sub FrmBAA51_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        ' FrmFilterA reads T_NumRec when it opens. PassGo and SFilter are read back once it
        ' closes.
        T_NumRec = 35
        FrmFilterA.ShowDialog(Me)
        If PassGo = True Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Also handles a double-click on DG. Is_Save(3) is reset before opening FrmBNA1 and checked
    ''' afterwards. When Show is used, the call returns immediately, so that check sees the flag as
    ''' it is at that moment.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim Frm As New FrmBNA1

        DG.Focus()
        tGroup = SGroup.Text
        GSearch(1) = ""
        New_Edit(3) = P04.Enabled
        Is_Save(3) = False

        ' Val turns the hidden Number in column 0 into the record number that FrmBNA1 is given
        ' through T_NumRec.
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        If Users_Check(10) Then Frm.Show(Me) Else Frm.ShowDialog(Me)
        If Is_Save(3) Then Flex_Ref()
    End Sub
    Private Sub P06_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P06.Click
        ' Header and Footer are set before printing, and the footer repeats the two totals labels.
        Header = "* قائمة المواد وأرباحها *"
        Footer = TQty.Text & "    " & SolRet.Text
        Call ClassPrinterA.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 35
        FrmFixedA.ShowDialog(Me)
        If PassGo = True Then
            ' FrmFixedA may change the saved layout for key 35, so the lists are reread before
            ' refreshing.
            Get_Fields()
            Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ' DG must be assigned before the dialog opens so the export reads the current grid.
        ExpExcelA.DG = DG
        ExpExcelA.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Looks up the current row's Code and SGroup by its Number, then opens FrmBAA44 with tColor
    ''' and tMensure cleared.
    ''' </summary>
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount > 0 Then
            Dim Frm As New FrmBAA44

            DG.Focus()
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [Stock_A] Where [Number] = " & DG.Item(0, DG.CurrentRow.Index).Value
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                ' If no row matches that Number, tCode and tGroup keep whatever values they held
                ' before.
                If GDR.HasRows = True Then
                    tCode = GDR.Item("Code")
                    tGroup = GDR.Item("SGroup")
                End If
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [Stock_A] Where [Number] = " & DG.Item(0, DG.CurrentRow.Index).Value
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows = True Then
                    tCode = AccessDR.Item("Code")
                    tGroup = AccessDR.Item("SGroup")
                End If
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM Stock_A Where Number = " & DG.Item(0, DG.CurrentRow.Index).Value
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows = True Then
                    tCode = MyDR.Item("Code")
                    tGroup = MyDR.Item("SGroup")
                End If
                MyDR.Close()
            End If
            tColor = ""
            tMensure = ""
            If Users_Check(10) Then Frm.Show(Me) Else Frm.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' Enter in any of the four search boxes reruns the query with the current text.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown, SGroup.KeyDown, Quality.KeyDown
        If e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Ticking or clearing any of the five option boxes refreshes at once. Each one adds or removes
    ''' a condition in Reading_Record.
    ''' </summary>
    Private Sub Check1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Check1.CheckedChanged, Check2.CheckedChanged, Check3.CheckedChanged, Check4.CheckedChanged, Check5.CheckedChanged
        Flex_Ref()
    End Sub
    Private Sub SGroup_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SGroup.SelectedIndexChanged
        If Is_SP = False Then Exit Sub
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Does the same as P04_Click for the current row. SuppressKeyPress stops the grid's own
    ''' handling of Enter.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True

            Dim Frm As New FrmBNA1
            tGroup = SGroup.Text
            GSearch(1) = ""
            New_Edit(3) = P04.Enabled
            Is_Save(3) = False
            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            If Users_Check(10) Then Frm.Show(Me) Else Frm.ShowDialog(Me)
            If Is_Save(3) Then Flex_Ref()
        End If
    End Sub
    '===============================================================
    Private Sub DG_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG.Click
        On Error Resume Next
        ' Only cell clicks toggle the mark. Clicks on headers or empty grid space are ignored.
        If DG.RowCount = 0 Then Exit Sub
        If DG.HitTest(DG.PointToClient(Control.MousePosition).X, DG.PointToClient(Control.MousePosition).Y).Type <> DataGridViewHitTestType.Cell Then Exit Sub

        ' The last grid column holds the mark. Both the database row and the grid cell are flipped
        ' without a refresh, so the Check4 filter is not reapplied until the next Flex_Ref.
        If DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "" Then
            Data_UpDate("Stock_A", "[SSelect] = 'X'", " Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value))
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "X"
        Else
            Data_UpDate("Stock_A", "[SSelect] = ''", " Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value))
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = ""
        End If
    End Sub
End Class
