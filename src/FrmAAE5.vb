Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient

Public Class FrmAAE5
    ''' <summary>
    ''' Xi first holds GroupBox1's width before the resize, then the change in that width; every
    ''' shifted control moves or grows by this delta or by a fixed fraction of it.
    ''' </summary>
    Dim Xi As Integer '// For Resize
    ''' <summary>
    ''' DT is the one table that Flex_Ref fills and binds to DG. It is emptied before each reload
    ''' and again on closing, so the same instance is reused for the life of the form.
    ''' </summary>
    Dim DT As New DataTable
    ''' <summary>
    ''' Is_SP stays False while Load fills the combo boxes, so Flex_Ref and the SelectedIndexChanged
    ''' handler do nothing until Load sets it True.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' The four lists are parallel: index i in each describes the same grid column (field name,
    ''' width, two captions). Get_Fields fills them, and Flex_Ref passes them to Flex_Size_Caption.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' TSFilter is appended straight after SWhere, which already ends in a condition, so it must be
    ''' empty or start with its own " And ...". Load sets it to empty, and P02 replaces it with
    ''' SFilter.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' SWhere is rebuilt by Reading_Record on every Flex_Ref. The totals in P03 and the report in
    ''' P10 reuse its last value, so they follow the filter of the most recent refresh.
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' STable is placed after [Number] in the SELECT column list of Flex_Ref, and Get_Fields passes
    ''' it to Read_Records.
    ''' </summary>
    Dim STable As String
    ''' <summary>
    ''' S1 is ByRef, so the caller's variable (SWhere) receives the clause. Each box becomes Like
    ''' '%text%', so an empty box matches any non-null value. Single quotes are doubled, e.g. SName
    ''' "O'Neil" gives [Name] Like '%O''Neil%'. Only rows with Allow = 0 are included.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        S1 = " Where [Code] Like '%" & Replace(SCode.Text, "'", "''") & _
             "%' And [Name] Like '%" & Replace(SName.Text, "'", "''") & _
             "%' And [Note] Like '%" & Replace(Note.Text, "'", "''") & _
             "%' And [Nationality] Like '%" & Replace(Nationality.Text, "'", "''") & _
             "%' And [Addr1] Like '%" & Replace(Addr1.Text, "'", "''") & _
             "%' And [Addr2] Like '%" & Replace(Addr2.Text, "'", "''") & _
             "%' And [Addr3] Like '%" & Replace(Addr3.Text, "'", "''") & _
             "%' And [Addr4] Like '%" & Replace(Addr4.Text, "'", "''") & _
             "%' And [Phone1] Like '%" & Replace(Phone1.Text, "'", "''") & _
             "%' And [Phone2] Like '%" & Replace(Phone2.Text, "'", "''") & _
             "%' And [Phone3] Like '%" & Replace(Phone3.Text, "'", "''") & _
             "%' And [Fax] Like '%" & Replace(Fax.Text, "'", "''") & _
             "%' And [Allow] = 0"
        ' CheckBox2 keeps only rows whose Rased is nonzero.
        If CheckBox2.Checked = True Then S1 = S1 & " And [Rased] <> 0"
        ' CheckBox3 keeps only rows marked 'X' in SSelect, the mark that DG_Click toggles and Load
        ' resets.
        If CheckBox3.Checked = True Then S1 = S1 & " And [SSelect] = 'X'"
        If Is_SP = False Then S1 = S1 & " And [Number] = 0"
        ' The finished clause, bracketed names included, is passed through Replace_MySql when the
        ' database is MySQL.
        If DatabaseType = DatabaseTypes.MySql Then S1 = Replace_MySql(S1)
    End Sub
    '***********************************
    Private Sub Get_Fields()
        '///---------------------------------------------------------------------------------------
        '/// <  For Get Fields In DataGridView >   
        '///---------------------------------------------------------------------------------------
        On Error Resume Next
        '////// For Flex ----
        Field_List.Items.Clear() : Width_List.Items.Clear()
        ' All four lists are cleared first, so repeated calls (from Auto_Size and P08) do not
        ' append duplicate columns.
        Caption1_List.Items.Clear() : Caption2_List.Items.Clear()
        ' Entry 0 is always Number with width "0", matching [Number] as the first selected column.
        ' The rest of the form reads column 0 of a row as that record's Number.
        Field_List.Items.Add("Number") : Width_List.Items.Add("0")
        Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        ' Read_Records appends the remaining columns, passing STable and 102, the same number
        ' handed to the filter, fixed-columns and report code.
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 102)
        ' When Users_CheckL(6) is False, the four balance columns get width 0. This matches
        ' Flex_Ref hiding the Maden and Daen labels under the same check.
        If Users_CheckL(6) = False Then
            For i = 0 To Field_List.Items.Count - 1
                If Field_List.Items(i) = "Maden" Or _
                   Field_List.Items(i) = "Daen" Or _
           Field_List.Items(i) = "Rased" Or _
           Field_List.Items(i) = "SrasedE" Then Width_List.Items(i) = 0
            Next
        End If
    End Sub
    '************************************
    Private Sub Auto_Size()
        '///---------------------------------------------------------------------------------------
        '/// <  For Set Form Size >   
        '///---------------------------------------------------------------------------------------
        On Error Resume Next : Get_Fields()
        ' Get_Fields has already filled the column lists. Setting Width and Height here raises
        ' SizeChanged, which lays out the controls for the new size.
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
    End Sub
    '**************************************
    Private Sub FrmAAE5_SizeChanged(sender As System.Object, e As System.EventArgs) Handles MyBase.SizeChanged
        '///---------------------------------------------------------------------------------------
        '/// <  For Resize Form to Width >   
        '///---------------------------------------------------------------------------------------
        On Error Resume Next
        ' Example: GroupBox1 is 800 wide and the form becomes 1240. The new width is 1200, so Xi =
        ' 400: the address boxes move 400, the phone column moves 300, and SName/Note widen by
        ' 200. Shrinking gives a negative Xi. Deltas accumulate on every SizeChanged.
        Xi = GroupBox1.Width : GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi : DG.Width = DG.Width + Xi
        Label16.Left = Label16.Left + Xi
        Addr1.Left = Addr1.Left + Xi
        Label27.Left = Label27.Left + Xi
        Addr2.Left = Addr2.Left + Xi
        Label28.Left = Label28.Left + Xi
        Addr3.Left = Addr3.Left + Xi
        Label29.Left = Label29.Left + Xi
        Addr4.Left = Addr4.Left + Xi
        ' / is floating division, so three quarters of the delta is rounded when stored back into
        ' the Integer Left. With Xi = 10 the result is 7.5, rounded to 8.
        Label7.Left = Label7.Left + Xi / 4 * 3
        Phone1.Left = Phone1.Left + Xi / 4 * 3
        Label8.Left = Label8.Left + Xi / 4 * 3
        Phone2.Left = Phone2.Left + Xi / 4 * 3
        Label9.Left = Label9.Left + Xi / 4 * 3
        Phone3.Left = Phone3.Left + Xi / 4 * 3
        Label26.Left = Label26.Left + Xi / 4 * 3
        Fax.Left = Fax.Left + Xi / 4 * 3
        ' SName, Note and the two check boxes take half of the delta, so they sit between the
        ' fixed left column and the fully shifted address column.
        SName.Width = SName.Width + Xi / 2
        Note.Width = Note.Width + Xi / 2
        CheckBox2.Left = CheckBox2.Left + Xi / 2
        CheckBox3.Left = CheckBox3.Left + Xi / 2

        ' SubTotal grows by the full delta. Its three labels are then sized from the new width.
        SubTotal.Width = SubTotal.Width + Xi
        '/// Resize DataGridView in Height
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        ' The three total labels share SubTotal equally; a width of 900 gives 300 each. The grid
        ' height is derived from the form height minus the fixed bars and a 62-pixel margin.
        TQty.Width = SubTotal.Width / 3
        Daen.Width = SubTotal.Width / 3
        Maden.Width = SubTotal.Width / 3
    End Sub
    '**************************************
    Private Sub S_Enabled()
        On Error Resume Next
        ' P05 depends only on the permission check. The buttons below also need at least one row
        ' in DG.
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
        ' This runs after both branches, so P08's final state comes from this check whatever the
        ' row count.
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub
    '***************************************
    Private Sub Flex_Ref()
        On Error Resume Next
        ' Exits while Is_SP is False, so control events raised during Load do not query before the
        ' form is ready.
        If Is_SP = False Then Exit Sub
        ' SWhere is recomputed from the current search boxes on every refresh.
        Me.Cursor = Cursors.WaitCursor : Reading_Record(SWhere)
        ' The binding is dropped and DT emptied before loading, so rows from the previous query
        ' are not kept when DT.Load fills it again.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing : DT.Clear()
        '1.Checking DatabaseType 2.Go To select Statment
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Number comes first, then the STable columns, under the same WHERE and TSFilter,
            ' ordered by Code. The three branches differ only in provider and name quoting.
            GSQLCmd = New SqlCommand("SELECT [Number], " & STable & " FROM ACC_B" & SWhere & TSFilter & " Order By [Code]", GSQLConnection)
            ' GSearch(2) keeps a Number-only version of the same query.
            GSearch(2) = "SELECT [Number] FROM ACC_B" & SWhere & TSFilter & " Order By [Code]"
            ' The reader is closed once DT holds the rows. S_Enabled runs after binding, so button
            ' states follow the new row count.
            GDR = GSQLCmd.ExecuteReader : DT.Load(GDR) : DG.DataSource = DT : GDR.Close() : S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("SELECT [Number], " & STable & " FROM ACC_B" & SWhere & TSFilter & " Order By [Code]", AccessConnection)
            GSearch(2) = "SELECT [Number] FROM ACC_B" & SWhere & TSFilter & " Order By [Code]"
            AccessDR = AccessCmd.ExecuteReader : DT.Load(AccessDR) : DG.DataSource = DT : AccessDR.Close() : S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySqlCommand("SELECT Number, " & STable & " FROM ACC_B" & SWhere & TSFilter & " Order By Code", MySQLConnection)
            GSearch(2) = "SELECT Number FROM ACC_B" & SWhere & TSFilter & " Order By Code"
            MyDR = MySQLCmd.ExecuteReader : DT.Load(MyDR) : DG.DataSource = DT : MyDR.Close() : S_Enabled()
        End If
        '/// Sending to two sub "DataGridView" & "Columns Captions"
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)
        '////// Fix Width to Value in List
        '/// Made Sum - Dain Sum
        If DG.RowCount > 0 Then
            ' The count is taken from DG's rows, not from a query.
            TQty.Text = "Customers Total : " & DG.Rows.Count
            '///1.Checking DatabaseType 2.Go To select Statment
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' The same command object is reused by changing CommandText. Rased is summed over
                ' the same filter, restricted by SNoName, and split by the SRased literal: one
                ' value feeds Maden, the other Daen. A sum over no rows is NULL, which is shown as
                ' 0.
                GSQLCmd.CommandText = "Select Sum([Rased]) AS SMaden From [ACC_B]" & SWhere & TSFilter & " And [SRased] = 'مدين' And [SNoName] = 'فرعي'"
                GDR = GSQLCmd.ExecuteReader : GDR.Read()
                ' The result is rounded to Users_Digits places; with 2 digits, 1234.567 shows as
                ' 1234.57.
                Maden.Text = "Debits Balance : " & Math.Round(If(IsDBNull(GDR("SMaden")), 0, GDR("SMaden")), Users_Digits)
                GDR.Close()
                GSQLCmd.CommandText = "Select Sum([Rased]) AS SDaen From [ACC_B]" & SWhere & TSFilter & " And [SRased] = 'دائن' And [SNoName] = 'فرعي'"
                GDR = GSQLCmd.ExecuteReader : GDR.Read()
                Daen.Text = "Credits Balance : " & Math.Round(If(IsDBNull(GDR("SDaen")), 0, GDR("SDaen")), Users_Digits)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "Select Sum([Rased]) AS SMaden From [ACC_B]" & SWhere & TSFilter & " And [SRased] = 'مدين' And [SNoName] = 'فرعي'"
                AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                Maden.Text = "Debits Balance : " & Math.Round(If(IsDBNull(AccessDR("SMaden")), 0, AccessDR("SMaden")), Users_Digits)
                AccessDR.Close()
                AccessCmd.CommandText = "Select Sum([Rased]) AS SDaen From [ACC_B]" & SWhere & TSFilter & " And [SRased] = 'دائن' And [SNoName] = 'فرعي'"
                AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                Daen.Text = "Credits Balance : " & Math.Round(If(IsDBNull(AccessDR("SDaen")), 0, AccessDR("SDaen")), Users_Digits)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "Select Sum(Rased) AS SMaden From ACC_B" & SWhere & TSFilter & " And SRased = 'مدين' And SNoName = 'فرعي'"
                MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
                Maden.Text = "Debits Balance : " & Math.Round(If(IsDBNull(MyDR("SMaden")), 0, MyDR("SMaden")), Users_Digits)
                MyDR.Close()
                MySQLCmd.CommandText = "Select Sum(Rased) AS SDaen From ACC_B" & SWhere & TSFilter & " And SRased = 'دائن' And SNoName = 'فرعي'"
                MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
                Daen.Text = "Credits Balance : " & Math.Round(If(IsDBNull(MyDR("SDaen")), 0, MyDR("SDaen")), Users_Digits)
                MyDR.Close()
            End If
        Else
            ' With no rows, no totals query runs and all three labels show 0.
            TQty.Text = "Customers Total : 0"
            Maden.Text = "Debits Balance : 0"
            Daen.Text = "Credits Balance : 0"
        End If
        ' In a single-line If, both assignments after Then belong to Then, and both after Else
        ' belong to Else. Without permission 6 both labels are hidden; otherwise both are shown.
        If Users_CheckL(6) = False Then Maden.Visible = False : Daen.Visible = False Else Maden.Visible = True : Daen.Visible = True
        ' Under On Error Resume Next a failed query is skipped, so this line still restores the
        ' cursor.
        Me.Cursor = Cursors.Default
    End Sub
    '************************************
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Colours are set grid-wide on each formatting event: white on alternating rows, light
        ' green on the rest.
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    '************************************
    Private Sub FrmAAE5_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Escape closes the form, and F5 refreshes through the same path as P07.
        If e.KeyCode = Keys.Escape Then Me.Close() Else If e.KeyCode = Keys.F5 Then Flex_Ref()
    End Sub
    '************************************
    Private Sub FrmAAE5_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Is_SP is set False before filling the combo boxes, so their SelectedIndexChanged events
        ' do not refresh.
        Is_SP = False : TSFilter = ""
        ' The combo lists take ACC_B values from rows with Allow = 0, the same base condition
        ' Reading_Record uses.
        Read_Text_Where(Addr1, "ACC_B", "Addr1", " Where Allow = 0")
        Read_Text_Where(Addr2, "ACC_B", "Addr2", " Where Allow = 0")
        Read_Text_Where(Addr3, "ACC_B", "Addr3", " Where Allow = 0")
        Read_Text_Where(Addr4, "ACC_B", "Addr4", " Where Allow = 0")
        Read_Text_Where(Nationality, "ACC_B", "Nationality", " Where Allow = 0")
        ' SSelect is reset to '' with an empty condition before the first load. Auto_Size then
        ' sizes the form, and Is_SP becomes True just before the first Flex_Ref.
        Data_UpDate("ACC_B", "[SSelect] = ''", "")
        '/// for Resize the form
        Call Auto_Size() : Is_SP = True : Flex_Ref()
    End Sub
    '***************************************
    Private Sub FrmAAE5_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Empties the bound table when the form closes.
        DT.Clear()
    End Sub
    '****************************************
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    '****************************************
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        ' The filter dialog reads T_NumRec = 102 and reports back through PassGo and SFilter after
        ' it closes. T_NumRec must be set before ShowDialog.
        T_NumRec = 102 : FrmFilterE.ShowDialog(Me)
        If PassGo = True Then
            ' TSFilter is replaced, not appended to, so each accepted filter supersedes the
            ' previous one.
            TSFilter = SFilter : Flex_Ref()
        End If
    End Sub
    '****************************************
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next
        ' MsgBox style 20 is Yes/No (4) plus the critical icon (16), and a return of 6 means Yes.
        ' Without Users_Check(1), the code behaves as if Yes was chosen. T_NumRec is reused here
        ' as a scratch value.
        If Users_Check(1) = True Then
            T_NumRec = MsgBox(LMessage(6), 20, STitle)
        Else
            T_NumRec = 6
        End If
        If T_NumRec = 6 Then
            ' Open_Net is called before the loop and Close_Net after it.
            Me.Cursor = Cursors.WaitCursor : Open_Net()
            For Each Selected_Row As DataGridViewRow In DG.SelectedRows
                ' PassGo is reset to True for each row, so a block on one row does not carry over
                ' to the next.
                PassGo = True
                If PassGo = True Then
                    '1.Checking DatabaseType 2.Go To select Statment
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM ACC_E Where [CCode] = @CCode"
                        ' The value from column 1 of the row is matched against CCode in ACC_E.
                        ' Any matching row blocks the delete.
                        GSQLCmd.Parameters.Clear() : GSQLCmd.Parameters.AddWithValue("@CCode", Convert.ToString(DG(1, Selected_Row.Index).Value))
                        GDR = GSQLCmd.ExecuteReader : GDR.Read() : If GDR.HasRows Then PassGo = False
                        GDR.Close() : GSQLCmd.Parameters.Clear()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        ' OleDb binds ? placeholders by position, so the parameter name given does
                        ' not matter.
                        AccessCmd.CommandText = "SELECT * FROM ACC_E Where [CCode] = ?"
                        AccessCmd.Parameters.Clear() : AccessCmd.Parameters.AddWithValue("@CCode", Convert.ToString(DG(1, Selected_Row.Index).Value))
                        AccessDR = AccessCmd.ExecuteReader : AccessDR.Read() : If AccessDR.HasRows Then PassGo = False
                        AccessDR.Close() : AccessCmd.Parameters.Clear()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM ACC_E Where CCode = @CCode"
                        MySQLCmd.Parameters.Clear() : MySQLCmd.Parameters.AddWithValue("@CCode", Convert.ToString(DG(1, Selected_Row.Index).Value))
                        MyDR = MySQLCmd.ExecuteReader : MyDR.Read() : If MyDR.HasRows Then PassGo = False
                        MyDR.Close() : MySQLCmd.Parameters.Clear()
                    End If
                End If
                If PassGo = True Then
                    '1.Checking DatabaseType 2.Go To select Statment
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        ' Second check: any ACC_B row whose CodeR equals this row's code also
                        ' blocks the delete.
                        GSQLCmd.CommandText = "SELECT * FROM [ACC_B] Where [CodeR] = @CodeR"
                        GSQLCmd.Parameters.Clear() : GSQLCmd.Parameters.AddWithValue("@CodeR", Convert.ToString(DG(1, Selected_Row.Index).Value))
                        GDR = GSQLCmd.ExecuteReader : GDR.Read() : If GDR.HasRows Then PassGo = False
                        GDR.Close() : GSQLCmd.Parameters.Clear()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM [ACC_B] Where [CodeR] = ?"
                        AccessCmd.Parameters.Clear() : AccessCmd.Parameters.AddWithValue("@CodeR", Convert.ToString(DG(1, Selected_Row.Index).Value))
                        AccessDR = AccessCmd.ExecuteReader : AccessDR.Read() : If AccessDR.HasRows Then PassGo = False
                        AccessDR.Close() : AccessCmd.Parameters.Clear()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM ACC_B Where CodeR = @CodeR"
                        MySQLCmd.Parameters.Clear() : MySQLCmd.Parameters.AddWithValue("@CodeR", Convert.ToString(DG(1, Selected_Row.Index).Value))
                        MyDR = MySQLCmd.ExecuteReader : MyDR.Read() : If MyDR.HasRows Then PassGo = False
                        MyDR.Close() : MySQLCmd.Parameters.Clear()
                    End If
                    If PassGo = True Then
                        ' Deletion is by the Number in column 0. The row is then removed from DG,
                        ' so the grid matches the table without a reload.
                        Data_Delete("ACC_B", " Where [Number] = " & DG(0, Selected_Row.Index).Value)
                        DG.Rows.RemoveAt(Selected_Row.Index)
                    Else
                        ' Style 48 shows the exclamation icon. The loop continues with the next
                        ' selected row.
                        MsgBox("You can't delete the customer for the existence of the customers of subsidiary", 48, STitle)
                    End If
                Else
                    MsgBox("You can't delete an customer related with journal entry", 48, STitle)
                End If
                ' DoEvents between rows keeps the window repainting during a long run of deletes.
                System.Windows.Forms.Application.DoEvents()
            Next
            ' S_Enabled runs again because the deletes may have left DG empty.
            Me.Cursor = Cursors.Default : S_Enabled() : Close_Net()
            If DG.RowCount > 0 Then
                ' The count comes from DG's remaining rows. The two sums re-run the Flex_Ref
                ' queries with the stored SWhere and TSFilter.
                TQty.Text = "Customers Total : " & DG.Rows.Count
                '1.Checking DatabaseType 2.Go To select Statment
                If DatabaseType = DatabaseTypes.SQLServer Then
                    GSQLCmd.CommandText = "Select Sum([Rased]) AS SMaden From [ACC_B]" & SWhere & TSFilter & " And [SRased] = 'مدين' And [SNoName] = 'فرعي'"
                    GDR = GSQLCmd.ExecuteReader : GDR.Read()
                    Maden.Text = "Debits Balance : " & Math.Round(If(IsDBNull(GDR("SMaden")), 0, GDR("SMaden")), Users_Digits)
                    GDR.Close()
                    GSQLCmd.CommandText = "Select Sum([Rased]) AS SDaen From [ACC_B]" & SWhere & TSFilter & " And [SRased] = 'دائن' And [SNoName] = 'فرعي'"
                    GDR = GSQLCmd.ExecuteReader : GDR.Read()
                    Daen.Text = "Credits Balance : " & Math.Round(If(IsDBNull(GDR("SDaen")), 0, GDR("SDaen")), Users_Digits)
                    GDR.Close()
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    AccessCmd.CommandText = "Select Sum([Rased]) AS SMaden From [ACC_B]" & SWhere & TSFilter & " And [SRased] = 'مدين' And [SNoName] = 'فرعي'"
                    AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                    Maden.Text = "Debits Balance : " & Math.Round(If(IsDBNull(AccessDR("SMaden")), 0, AccessDR("SMaden")), Users_Digits)
                    AccessDR.Close()
                    AccessCmd.CommandText = "Select Sum([Rased]) AS SDaen From [ACC_B]" & SWhere & TSFilter & " And [SRased] = 'دائن' And [SNoName] = 'فرعي'"
                    AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                    Daen.Text = "Credits Balance : " & Math.Round(If(IsDBNull(AccessDR("SDaen")), 0, AccessDR("SDaen")), Users_Digits)
                    AccessDR.Close()
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySQLCmd.CommandText = "Select Sum(Rased) AS SMaden From ACC_B" & SWhere & TSFilter & " And SRased = 'مدين' And SNoName = 'فرعي'"
                    MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
                    Maden.Text = "Debits Balance : " & Math.Round(If(IsDBNull(MyDR("SMaden")), 0, MyDR("SMaden")), Users_Digits)
                    MyDR.Close()
                    MySQLCmd.CommandText = "Select Sum(Rased) AS SDaen From ACC_B" & SWhere & TSFilter & " And SRased = 'دائن' And SNoName = 'فرعي'"
                    MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
                    Daen.Text = "Credits Balance : " & Math.Round(If(IsDBNull(MyDR("SDaen")), 0, MyDR("SDaen")), Users_Digits)
                    MyDR.Close()
                End If
            Else
                TQty.Text = "Customers Total : 0"
                Maden.Text = "Debits Balance : 0"
                Daen.Text = "Credits Balance : 0"
            End If
        End If
    End Sub
    '****************************************
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        ' FrmANE5 receives its input through shared variables: T_NumRec holds the current row's
        ' Number, New_Edit(1) mirrors P04's enabled state, and Is_Save(1) is read back afterwards.
        If DG.RowCount = 0 Then Exit Sub
        Dim Frm As New FrmANE5
        tCodeR = "" : DG.Focus() : New_Edit(1) = P04.Enabled : Is_Save(1) = False
        ' Val turns the Number cell into a number; a non-numeric value gives 0.
        T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)
        ' Only ShowDialog waits for the editor to close. With Show the Is_Save check below runs at
        ' once.
        If Users_Check(10) = True Then Frm.Show(Me) Else Frm.ShowDialog(Me)
        If Is_Save(1) = True Then Flex_Ref()
    End Sub
    '****************************************
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        ' T_NumRec = 0 with New_Edit(1) True opens the editor for a new record. tCodeR stays ""
        ' unless a current row exists.
        Dim Frm As New FrmANE5 : tCodeR = "" : T_NumRec = 0
        If DG.RowCount > 0 Then
            DG.Focus()
            '1.Checking DatabaseType 2.Go To select Statment
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' Looks up the current row's record by Number and passes its CodeR to the editor
                ' through tCodeR.
                GSQLCmd.CommandText = "SELECT * FROM [ACC_B] Where [Number] = " & DG(0, DG.CurrentRow.Index).Value
                GDR = GSQLCmd.ExecuteReader : GDR.Read()
                If GDR.HasRows Then tCodeR = GDR("CodeR")
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [ACC_B] Where [Number] = " & DG(0, DG.CurrentRow.Index).Value
                AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                If AccessDR.HasRows Then tCodeR = AccessDR("CodeR")
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_B Where Number = " & DG(0, DG.CurrentRow.Index).Value
                MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
                If MyDR.HasRows Then tCodeR = MyDR("CodeR")
                MyDR.Close()
            End If
        End If
        Is_Save(1) = False : New_Edit(1) = True
        If Users_Check(10) = True Then Frm.Show(Me) Else Frm.ShowDialog(Me)
        If Is_Save(1) = True Then Flex_Ref()
    End Sub
    '****************************************
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' Header and Footer are set before printing; the footer joins the three total labels.
        Header = "* Customers Table *"
        Footer = TQty.Text & "    " & Maden.Text & "    " & Daen.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub
    '****************************************
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub
    '****************************************
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        ' Get_Fields runs before Flex_Ref, so the column settings changed in FrmFixedE reach
        ' Flex_Size_Caption.
        T_NumRec = 102 : FrmFixedE.ShowDialog(Me)
        If PassGo = True Then
            Get_Fields() : Flex_Ref()
        End If
    End Sub
    '*****************************************
    Private Sub P09_Click(sender As System.Object, e As System.EventArgs) Handles P09.Click
        ' DG is handed to the export dialog through its DG member before the dialog is shown.
        ExpExcelE.DG = DG : ExpExcelE.ShowDialog(Me)
    End Sub
    '*********************************
    Private Sub P10_Click(sender As System.Object, e As System.EventArgs) Handles P10.Click
        Dim DS As New DataSet
        ' The report gets every ACC_B column under the same filter and order as the grid, in a
        ' table named ACC_B, and is printed as report 102.
        Read_To_DataSet("SELECT * FROM ACC_B" & SWhere & TSFilter & " Order By [Code]", "ACC_B", DS)
        ClassReportE.Print_Crystal(DS, 102, True)
        DS.Clear()
    End Sub
    '*********************************
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount > 0 Then
            Dim Frm As New FrmAAE7
            DG.Focus()
            '1.Checking DatabaseType 2.Go To select Statment
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' The current row's Code is looked up by Number and passed to FrmAAE7 through
                ' tCode.
                GSQLCmd.CommandText = "SELECT * FROM [ACC_B] Where [Number] = " & DG(0, DG.CurrentRow.Index).Value
                GDR = GSQLCmd.ExecuteReader : GDR.Read()
                If GDR.HasRows Then tCode = GDR("Code")
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [ACC_B] Where [Number] = " & DG(0, DG.CurrentRow.Index).Value
                AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                If AccessDR.HasRows Then tCode = AccessDR("Code")
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_B Where Number = " & DG(0, DG.CurrentRow.Index).Value
                MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
                If MyDR.HasRows Then tCode = MyDR("Code")
                MyDR.Close()
            End If
            If Users_Check(10) = True Then Frm.Show(Me) Else Frm.ShowDialog(Me)
        End If
    End Sub
    '**************************************
    Private Sub SCode_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown, Note.KeyDown, Nationality.KeyDown, Fax.KeyDown, Phone3.KeyDown, Phone2.KeyDown, Phone1.KeyDown, Addr1.KeyDown, Addr2.KeyDown, Addr3.KeyDown, Addr4.KeyDown
        ' Pressing Enter in any search box refreshes; typing alone does not.
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    '**************************************
    Private Sub Addr1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Addr1.SelectedIndexChanged, Addr2.SelectedIndexChanged, Addr3.SelectedIndexChanged, Addr4.SelectedIndexChanged, Nationality.SelectedIndexChanged
        ' Picking an item in an address or nationality list refreshes, except during Load.
        If Is_SP = False Then Exit Sub Else Flex_Ref()
    End Sub
    '**************************************
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged, CheckBox3.CheckedChanged
        ' Toggling either check box re-runs the query with its condition added or removed.
        Flex_Ref()
    End Sub
    '************************************
    Private Sub DG_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        '/// For Make DataGridView when Keydown AS Mouse_Db_Click
        On Error Resume Next
        ' Enter opens the same editor as P04. SuppressKeyPress stops the grid from moving to the
        ' next row first.
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True : Dim Frm As New FrmANE5
            T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value) : tCodeR = "" : New_Edit(1) = P04.Enabled : Is_Save(1) = False
            If Users_Check(10) = True Then Frm.Show(Me) Else Frm.ShowDialog(Me)
            If Is_Save(1) = True Then Flex_Ref()
        End If
    End Sub
    '************************************
    Private Sub DG_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        ' Only clicks on a cell toggle the mark; clicks on headers or empty space are ignored. The
        ' mouse position is converted to DG coordinates for the hit test.
        If DG.HitTest(DG.PointToClient(Control.MousePosition).X, DG.PointToClient(Control.MousePosition).Y).Type <> DataGridViewHitTestType.Cell Then Exit Sub
        '// Select Data in DataGridView is Customer
        If DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "" Then
            ' The table is updated first, then the cell, so the grid shows the stored state that
            ' CheckBox3 filters on.
            Data_UpDate("ACC_B", "[SSelect] = 'X'", " Where [Number] = " & Val(DG(0, DG.CurrentRow.Index).Value))
            DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "X"
        Else
            Data_UpDate("ACC_B", "[SSelect] = ''", " Where [Number] = " & Val(DG(0, DG.CurrentRow.Index).Value))
            DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = ""
        End If
    End Sub
    '****************************************
End Class
