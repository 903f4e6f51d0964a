Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
''' <summary>
''' Employee list window. It turns the search controls into a WHERE clause, joins ACC_B to Employee
''' on Code, loads the rows into DG, and shows a count plus two balance totals. Each P button works
''' on the rows currently listed.
''' </summary>
Public Class FrmEAA1
    ''' <summary>
    ''' Holds the width change of GroupBox1 during one SizeChanged pass.
    ''' </summary>
    Dim Xi As Integer
    ''' <summary>
    ''' DG is bound to this table. Flex_Ref clears and reloads it on every refresh, so the grid
    ''' always shows the latest query.
    ''' </summary>
    Dim DT As New DataTable
    ''' <summary>
    ''' Stays False while Load fills the combos, so their SelectedIndexChanged events and Flex_Ref
    ''' do nothing until the field lists are built. Load sets it True just before the first refresh.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' These four ListBoxes are never shown. They are parallel lists: index i in each one describes
    ''' the same grid column (field, width, two captions).
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox

    ''' <summary>
    ''' Extra SQL from the filter dialog, appended word for word right after SWhere in every query.
    ''' It is empty until P02 accepts a filter.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' WHERE clause from the last Flex_Ref. P03's totals and P10's report reuse it, so they cover
    ''' the same rows as the grid.
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' Column list placed after "ACC_B.Number, " in the grid SELECT. It is handed to Read_Records
    ''' together with the field lists.
    ''' </summary>
    Dim STable As String

    ''' <summary>
    ''' Escapes a value for use inside a quoted SQL literal. MySQL uses MySqlHelper.EscapeString;
    ''' the other engines double single quotes, so O'Neil becomes O''Neil. A null value converts to
    ''' an empty string.
    ''' </summary>
    Private Function Sql_Text(ByVal Value As Object) As String
        If DatabaseType = DatabaseTypes.MySql Then Return MySqlHelper.EscapeString(Convert.ToString(Value))
        Return Replace(Convert.ToString(Value), "'", "''")
    End Function

    ''' <summary>
    ''' Writes the WHERE clause into S1 by reference. Each text box is wrapped in LIKE '%…%', so an
    ''' empty box matches any non-null value. The name box matches either ACC_B.Name or
    ''' Employee.NameE. Allow = 1 and Employee.Mos = 0 are always required.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        S1 = " Where ACC_B.Code Like '%" & Sql_Text(SCode.Text) & "%' And (ACC_B.Name Like '%" & Sql_Text(SName.Text) & "%' Or Employee.NameE Like '%" & Sql_Text(SName.Text) & "%') And Employee.JobType Like '%" & Sql_Text(JobType.Text) & "%' And ACC_B.Phone1 Like '%" & Sql_Text(Phone1.Text) & "%' And ACC_B.Allow = 1 And Employee.Mos = 0"
        ' The three Mos captions map to ACC_B.Mos values 0, 1 and 2. Any other text adds no
        ' condition.
        If Mos.Text = "ساعات" Then S1 = S1 & " And ACC_B.Mos = 0"
        If Mos.Text = "أسبوعي" Then S1 = S1 & " And ACC_B.Mos = 1"
        If Mos.Text = "شهري" Then S1 = S1 & " And ACC_B.Mos = 2"
        ' SQL Server gets the boolean as the quoted string 'False' or 'True'. Access and MySQL get
        ' the bare keyword. Any other SP text adds no condition.
        If SP.Text = "ملتحق" And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And ACC_B.SP = 'False'"
        If SP.Text = "ملتحق" And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And ACC_B.SP = False"
        If SP.Text = "منقطع" And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And ACC_B.SP = 'True'"
        If SP.Text = "منقطع" And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And ACC_B.SP = True"
        ' CheckBox2 keeps only nonzero balances. CheckBox3 keeps only rows marked 'X' by DG_Click.
        If CheckBox2.Checked = True Then S1 = S1 & " And ACC_B.Rased <> 0"
        If CheckBox3.Checked = True Then S1 = S1 & " And ACC_B.SSelect = 'X'"
        If Is_SP = False Then S1 = S1 & " And ACC_B.Number = 0"
    End Sub

    ''' <summary>
    ''' Rebuilds the four parallel lists. ACC_B.Number is always added first, with width 0 and blank
    ''' captions. That makes column 0 the hidden record number, matching the "ACC_B.Number, " prefix
    ''' in the SELECT. Read_Records then adds the configured columns, using the same 50 that P02 and
    ''' P08 put in T_NumRec.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        Field_List.Items.Add("ACC_B.Number")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 50)
        ' Without right 6, the four balance columns stay in the query but get width 0. Flex_Ref
        ' hides the total labels under the same check.
        If Users_EmpChk(6) = False Then
            For i As Integer = 0 To Field_List.Items.Count - 1
                If Field_List.Items(i) = "ACC_B.Maden" Or Field_List.Items(i) = "ACC_B.Daen" Or Field_List.Items(i) = "ACC_B.Rased" Or Field_List.Items(i) = "ACC_B.Srased" Then
                    Width_List.Items(i) = 0 : End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Builds the field lists before the first refresh, then sizes the form to the main window with
    ''' a 20-pixel margin. Changing Width and Height raises SizeChanged, which lays out the
    ''' controls.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Get_Fields()
        Me.Top = 20 : Me.Left = 20 : Me.Width = FrmMain.ToolStrip1.Width - 40 : Me.Height = FrmMain.Height - 40
    End Sub

    ''' <summary>
    ''' Xi is how much GroupBox1 grew. Example: GroupBox1 was 900 wide and the form is now 1000, so
    ''' the box becomes 960 and Xi = 60. DG, SName and SubTotal widen by 60, while Label1, SCode and
    ''' Label2 move right by 60. Positions change by steps from their previous values, not from
    ''' fixed ones.
    ''' </summary>
    Private Sub FrmEAA1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        On Error Resume Next
        Xi = GroupBox1.Width : GroupBox1.Width = Me.Width - 40 : Xi = GroupBox1.Width - Xi
        DG.Width = DG.Width + Xi : Label1.Left = Label1.Left + Xi : SCode.Left = SCode.Left + Xi : Label2.Left = Label2.Left + Xi : SName.Width = SName.Width + Xi : SubTotal.Width = SubTotal.Width + Xi
        ' The grid gets the form height left after the toolbar, the group box, the totals bar and
        ' 62 pixels of padding.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        ' Splits SubTotal into three equal labels. The Double result is rounded into the Integer
        ' width, so 301 / 3 gives 100.
        TQty.Width = SubTotal.Width / 3 : Daen.Width = SubTotal.Width / 3 : Maden.Width = SubTotal.Width / 3
    End Sub

    ''' <summary>
    ''' Turns buttons on by user-right indices. Row-based actions (delete, edit, print, Excel,
    ''' report, P11) turn off when the grid is empty. New (P05) depends only on right 3.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_EmpChk(3)
        If DG.RowCount > 0 Then
            P03.Enabled = Users_EmpChk(4) : P04.Enabled = Users_EmpChk(2)
            P06.Enabled = Users_EmpChk(5) : P09.Enabled = Users_EmpChk(5) : P10.Enabled = Users_EmpChk(5) : P11.Enabled = Users_EmpChk(11)
        Else
            P03.Enabled = False : P04.Enabled = False : P06.Enabled = False : P08.Enabled = False : P09.Enabled = False : P10.Enabled = False : P11.Enabled = False
        End If
        ' Runs after both branches, so P08's final state comes only from this check, whatever the
        ' row count.
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub

    ''' <summary>
    ''' Central refresh, in this order: rebuild SWhere, detach the grid and empty DT, run the joined
    ''' SELECT sorted by code, bind DT, update the buttons, apply column widths and captions from
    ''' the lists, then compute the totals.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub
        Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        ' The grid is unbound before DT.Clear, so the reload starts from an empty table and
        ' rebinds to fresh rows.
        DG.DataBindings.Clear() : DG.DataMember = "" : DG.ClearSelection() : DG.DataSource = Nothing : DT.Clear()
        ' All three providers run the same SQL text. Each branch leaves its shared global command
        ' open for reuse by the total queries below.
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New SqlCommand("SELECT ACC_B.Number, " & STable & " FROM ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & SWhere & TSFilter & " Order By ACC_B.Code", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader : DT.Load(GDR) : DG.DataSource = DT : GDR.Close() : S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("SELECT ACC_B.Number, " & STable & " FROM ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & SWhere & TSFilter & " Order By ACC_B.Code", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader : DT.Load(AccessDR) : DG.DataSource = DT : AccessDR.Close() : S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySqlCommand("SELECT ACC_B.Number, " & STable & " FROM ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & SWhere & TSFilter & " Order By ACC_B.Code", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader : DT.Load(MyDR) : DG.DataSource = DT : MyDR.Close() : S_Enabled()
        End If
        Call Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)
        ' Each total is a SUM over the same WHERE and filter, limited to one SRased label and the
        ' SNoName sub-account label. No matching rows gives DBNull, shown as 0. Results are
        ' rounded to Users_Digits places: 1234.5678 with 2 digits shows 1234.57.
        If DG.RowCount > 0 Then
            TQty.Text = "عدد الموظفين : " & (DG.Rows.Count)
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "Select Sum(ACC_B.Rased) AS SMaden From ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & SWhere & TSFilter & " And ACC_B.SRased = 'مدين' And ACC_B.SNoName = 'فرعي'"
                GDR = GSQLCmd.ExecuteReader : GDR.Read() : Maden.Text = "الأرصدة المدينة : " & Math.Round(If(IsDBNull(GDR("SMaden")), 0, GDR("SMaden")), Users_Digits) : GDR.Close()
                GSQLCmd.CommandText = "Select Sum(ACC_B.Rased) AS SDaen From ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & SWhere & TSFilter & " And ACC_B.SRased = 'دائن' And ACC_B.SNoName = 'فرعي'"
                GDR = GSQLCmd.ExecuteReader : GDR.Read() : Daen.Text = "الأرصدة الدائنة : " & Math.Round(If(IsDBNull(GDR("SDaen")), 0, GDR("SDaen")), Users_Digits) : GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "Select Sum(ACC_B.Rased) AS SMaden From ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & SWhere & TSFilter & " And ACC_B.SRased = 'مدين' And ACC_B.SNoName = 'فرعي'"
                AccessDR = AccessCmd.ExecuteReader : AccessDR.Read() : Maden.Text = "الأرصدة المدينة : " & Math.Round(If(IsDBNull(AccessDR("SMaden")), 0, AccessDR("SMaden")), Users_Digits) : AccessDR.Close()
                AccessCmd.CommandText = "Select Sum(ACC_B.Rased) AS SDaen From ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & SWhere & TSFilter & " And ACC_B.SRased = 'دائن' And ACC_B.SNoName = 'فرعي'"
                AccessDR = AccessCmd.ExecuteReader : AccessDR.Read() : Daen.Text = "الأرصدة الدائنة : " & Math.Round(If(IsDBNull(AccessDR("SDaen")), 0, AccessDR("SDaen")), Users_Digits) : AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "Select Sum(ACC_B.Rased) AS SMaden From ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & SWhere & TSFilter & " And ACC_B.SRased = 'مدين' And ACC_B.SNoName = 'فرعي'"
                MyDR = MySQLCmd.ExecuteReader : MyDR.Read() : Maden.Text = "الأرصدة المدينة : " & Math.Round(If(IsDBNull(MyDR("SMaden")), 0, MyDR("SMaden")), Users_Digits) : MyDR.Close()
                MySQLCmd.CommandText = "Select Sum(ACC_B.Rased) AS SDaen From ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & SWhere & TSFilter & " And ACC_B.SRased = 'دائن' And ACC_B.SNoName = 'فرعي'"
                MyDR = MySQLCmd.ExecuteReader : MyDR.Read() : Daen.Text = "الأرصدة الدائنة : " & Math.Round(If(IsDBNull(MyDR("SDaen")), 0, MyDR("SDaen")), Users_Digits) : MyDR.Close()
            End If
        Else
            TQty.Text = "عدد الموظفين : 0"
            Maden.Text = "الأرصدة المدينة : 0"
            Daen.Text = "الأرصدة الدائنة : 0"
        End If
        ' Matches the column hiding in Get_Fields: without right 6 no balance figures show.
        If Users_EmpChk(6) = False Then
            Maden.Visible = False
            Daen.Visible = False
        Else
            Maden.Visible = True
            Daen.Visible = True
        End If
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Fires for each cell painted and sets the grid to alternating light-green and white rows.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Escape closes the form; F5 reloads the list.
    ''' </summary>
    Private Sub FrmEAA1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close() : Exit Sub
        If e.KeyCode = Keys.F5 Then Flex_Ref() : Exit Sub
    End Sub

    ''' <summary>
    ''' Load order matters. Is_SP is False while JobType fills, so that fill cannot query.
    ''' Data_UpDate gets the same SSelect clearing that DG_Click uses, but with no Where, so marks
    ''' start blank. JobType is filled from employees with Mos = 0, matching Reading_Record. Then
    ''' come Auto_Size, the flag, and the first refresh.
    ''' </summary>
    Private Sub FrmEAA1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Is_SP = False
        TSFilter = "" : Data_UpDate("ACC_B", "[SSelect] = ''", "") : Read_Text_Where(JobType, "Employee", "JobType", " Where Mos = 0")
        Call Auto_Size() : Is_SP = True : Flex_Ref()
    End Sub

    Private Sub FrmEAA1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' FrmFilterA reports through the globals PassGo and SFilter. The filter is replaced and the
    ''' grid reloaded only when PassGo is True.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 50 : FrmFilterA.ShowDialog(Me)
        If PassGo = True Then
            TSFilter = SFilter : Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected employees. With Users_Check(1) the user confirms (4 + 16 is Yes/No with
    ''' a critical icon). Otherwise T_NumRec is set to 6, which equals vbYes, so deletion goes ahead
    ''' without asking.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next
        If Users_Check(1) = True Then
            T_NumRec = MsgBox(LMessage(6), 4 + 16, STitle)
        Else
            T_NumRec = 6
        End If
        If T_NumRec = vbYes Then
            Cursor = Cursors.WaitCursor : Open_Net()
            ' For each selected row, any ACC_E row whose CCode equals grid column 1 (the code)
            ' blocks deletion.
            For Each B As DataGridViewRow In DG.SelectedRows
                PassGo = True
                If PassGo = True Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        ' This check is parameterized. Access uses the positional "?" placeholder,
                        ' the others use @CCode.
                        GSQLCmd.CommandText = "SELECT * FROM ACC_E Where [CCode] = @CCode" : GSQLCmd.Parameters.Clear() : GSQLCmd.Parameters.AddWithValue("@CCode", Convert.ToString(DG.Item(1, B.Index).Value)) : GDR = GSQLCmd.ExecuteReader()
                        GDR.Read() : If GDR.HasRows Then PassGo = False
                        GDR.Close() : GSQLCmd.Parameters.Clear()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM ACC_E Where [CCode] = ?" : AccessCmd.Parameters.Clear() : AccessCmd.Parameters.AddWithValue("?", Convert.ToString(DG.Item(1, B.Index).Value)) : AccessDR = AccessCmd.ExecuteReader()
                        AccessDR.Read() : If AccessDR.HasRows Then PassGo = False
                        AccessDR.Close() : AccessCmd.Parameters.Clear()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM ACC_E Where CCode = @CCode" : MySQLCmd.Parameters.Clear() : MySQLCmd.Parameters.AddWithValue("@CCode", Convert.ToString(DG.Item(1, B.Index).Value)) : MyDR = MySQLCmd.ExecuteReader()
                        MyDR.Read() : If MyDR.HasRows Then PassGo = False
                        MyDR.Close() : MySQLCmd.Parameters.Clear()
                    End If
                End If
                ' Deletes the ACC_B row by Number, the Emp_A rows by NCustomer, then Employee by
                ' Code. The grid row is then removed locally without a reload.
                If PassGo = True Then
                    Data_Delete("ACC_B", " Where [Number] = " & DG.Item(0, B.Index).Value)
                    Data_Delete("Emp_A", " Where [NCustomer] = " & DG.Item(0, B.Index).Value)
                    Data_Delete("Employee", " Where [Code] = '" & Sql_Text(DG.Item(1, B.Index).Value) & "'") : DG.Rows.RemoveAt(B.Index)
                Else
                    MsgBox("لا تستطيع حذف موظف مرتبط بعمليات حسابية", 48, STitle)
                End If
                ' Lets the window repaint between rows during a long delete.
                Application.DoEvents()
            Next
            ' Recounts and recomputes the totals with the SWhere and TSFilter from the last
            ' refresh, so the figures reflect the deletions.
            Cursor = Cursors.Default : S_Enabled() : Close_Net()
            If DG.RowCount > 0 Then
                TQty.Text = "عدد الموظفين : " & (DG.Rows.Count)
                If DatabaseType = DatabaseTypes.SQLServer Then
                    GSQLCmd.CommandText = "Select Sum(ACC_B.Rased) AS SMaden From ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & SWhere & TSFilter & " And ACC_B.SRased = 'مدين' And ACC_B.SNoName = 'فرعي'"
                    GDR = GSQLCmd.ExecuteReader : GDR.Read() : Maden.Text = "الأرصدة المدينة : " & Math.Round(GDR("SMaden"), Users_Digits) : GDR.Close()
                    GSQLCmd.CommandText = "Select Sum(ACC_B.Rased) AS SDaen From ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & SWhere & TSFilter & " And ACC_B.SRased = 'دائن' And ACC_B.SNoName = 'فرعي'"
                    GDR = GSQLCmd.ExecuteReader : GDR.Read() : Daen.Text = "الأرصدة الدائنة : " & Math.Round(GDR("SDaen"), Users_Digits) : GDR.Close()
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    AccessCmd.CommandText = "Select Sum(ACC_B.Rased) AS SMaden From ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & SWhere & TSFilter & " And ACC_B.SRased = 'مدين' And ACC_B.SNoName = 'فرعي'"
                    AccessDR = AccessCmd.ExecuteReader : AccessDR.Read() : Maden.Text = "الأرصدة المدينة : " & Math.Round(AccessDR("SMaden"), Users_Digits) : AccessDR.Close()
                    AccessCmd.CommandText = "Select Sum(ACC_B.Rased) AS SDaen From ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & SWhere & TSFilter & " And ACC_B.SRased = 'دائن' And ACC_B.SNoName = 'فرعي'"
                    AccessDR = AccessCmd.ExecuteReader : AccessDR.Read() : Daen.Text = "الأرصدة الدائنة : " & Math.Round(AccessDR("SDaen"), Users_Digits) : AccessDR.Close()
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySQLCmd.CommandText = "Select Sum(ACC_B.Rased) AS SMaden From ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & SWhere & TSFilter & " And ACC_B.SRased = 'مدين' And ACC_B.SNoName = 'فرعي'"
                    MyDR = MySQLCmd.ExecuteReader : MyDR.Read() : Maden.Text = "الأرصدة المدينة : " & Math.Round(MyDR("SMaden"), Users_Digits) : MyDR.Close()
                    MySQLCmd.CommandText = "Select Sum(ACC_B.Rased) AS SDaen From ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & SWhere & TSFilter & " And ACC_B.SRased = 'دائن' And ACC_B.SNoName = 'فرعي'"
                    MyDR = MySQLCmd.ExecuteReader : MyDR.Read() : Daen.Text = "الأرصدة الدائنة : " & Math.Round(MyDR("SDaen"), Users_Digits) : MyDR.Close()
                End If
            Else
                TQty.Text = "عدد الموظفين : 0"
                Maden.Text = "الأرصدة المدينة : 0"
                Daen.Text = "الأرصدة الدائنة : 0"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Also handles double-click on the grid. It passes the current row's Number through T_NumRec,
    ''' sets New_Edit(23) from the edit right, and reloads only if the editor sets Is_Save(23). Only
    ''' ShowDialog waits for the editor to close before the flag is read.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim FrmENA1 As New FrmENA1
        DG.Focus() : New_Edit(23) = P04.Enabled : Is_Save(23) = False : GSearch(4) = "" : T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        If Users_Check(10) = True Then FrmENA1.Show(Me) Else FrmENA1.ShowDialog(Me)
        If Is_Save(23) = True Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Opens the same editor for a new record: T_NumRec is Nothing (0) and New_Edit(23) is True.
    ''' </summary>
    Private Sub P05_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim FrmENA1 As New FrmENA1 : Is_Save(23) = False : GSearch(4) = "" : T_NumRec = Nothing : New_Edit(23) = True
        If Users_Check(10) = True Then FrmENA1.Show(Me) Else FrmENA1.ShowDialog(Me)
        If Is_Save(23) = True Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Print_DataGridView reads the globals Header and Footer. The footer joins the count and both
    ''' totals.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = "* قائمة بطاقات الموظفين *" : Footer = TQty.Text & "    " & Maden.Text & "    " & Daen.Text : ClassPrinterA.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Column setup dialog. When accepted, the field lists are rebuilt before the reload so new
    ''' widths and captions apply.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 50 : FrmFixedA.ShowDialog(Me)
        If PassGo = True Then
            Get_Fields() : Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Hands the grid itself to the Excel export form.
    ''' </summary>
    Private Sub P09_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelA.DG = DG : ExpExcelA.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Reloads every column for the same WHERE and filter into a DataSet table named "Employees".
    ''' It passes that with 91 and True to Print_Crystal.
    ''' </summary>
    Private Sub P10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P10.Click
        Dim DS1 As New DataSet : Read_To_DataSet("SELECT * FROM ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" + SWhere + TSFilter & " Order By ACC_B.Code", "Employees", DS1)
        ClassReportA.Print_Crystal(DS1, 91, True) : DS1.Clear()
    End Sub

    ''' <summary>
    ''' Looks up the Code of the current row's Number in ACC_B and stores it in the global tCode
    ''' before opening FrmEAA2.
    ''' </summary>
    Private Sub P11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount > 0 Then
            Dim FrmEAA2 As New FrmEAA2 : DG.Focus()
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_B] Where [Number] = " & DG.Item(0, DG.CurrentRow.Index).Value : GDR = GSQLCmd.ExecuteReader : GDR.Read() : If GDR.HasRows = True Then tCode = GDR("Code")
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [ACC_B] Where [Number] = " & DG.Item(0, DG.CurrentRow.Index).Value : AccessDR = AccessCmd.ExecuteReader : AccessDR.Read() : If AccessDR.HasRows = True Then tCode = AccessDR("Code")
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_B Where Number = " & DG.Item(0, DG.CurrentRow.Index).Value : MyDR = MySQLCmd.ExecuteReader : MyDR.Read() : If MyDR.HasRows = True Then tCode = MyDR("Code")
                MyDR.Close()
            End If
            If Users_Check(10) = True Then FrmEAA2.Show(Me) Else FrmEAA2.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Enter in any search box reloads the list.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown, Phone1.KeyDown, Mos.KeyDown, SP.KeyDown, JobType.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Combo changes reload the list, but not while Load is still filling JobType.
    ''' </summary>
    Private Sub CodeR_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Mos.SelectedIndexChanged, SP.SelectedIndexChanged, JobType.SelectedIndexChanged
        If Is_SP = False Then Exit Sub
        Flex_Ref()
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged, CheckBox3.CheckedChanged
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter on the grid opens the editor like P04. SuppressKeyPress stops the grid from also
    ''' moving to the next row.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True : Dim FrmENA1 As New FrmENA1 : T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value) : New_Edit(23) = P04.Enabled : Is_Save(23) = False
            If Users_Check(10) = True Then GSearch(4) = "" : FrmENA1.Show(Me) Else GSearch(4) = "" : FrmENA1.ShowDialog(Me)
            If Is_Save(23) = True Then Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Toggles the 'X' mark used by CheckBox3's filter, both in ACC_B and in the grid, only when
    ''' the click lands on a cell. The last grid column is read as SSelect.
    ''' </summary>
    Private Sub DG_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        If DG.HitTest(DG.PointToClient(Control.MousePosition).X, DG.PointToClient(Control.MousePosition).Y).Type <> DataGridViewHitTestType.Cell Then Exit Sub
        If DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "" Then
            Data_UpDate("ACC_B", "[SSelect] = 'X'", " Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value)) : DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "X"
        Else
            Data_UpDate("ACC_B", "[SSelect] = ''", " Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value)) : DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = ""
        End If
    End Sub

End Class
