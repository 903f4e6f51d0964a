''' <summary>
''' Lists employees joined from the ACC_B and Employee tables in a grid, filtered by the search
''' boxes and an optional extra filter, with debit and credit balance totals below it. Load clears
''' all selection marks, fills the job list, loads the column setup with Get_Fields, then turns on
''' the Is_SP gate and calls Flex_Ref. Flex_Ref builds the WHERE text with Reading_Record, runs the
''' same query on SQL Server, Access or MySQL, and binds the result to DG. Column 0 of the grid is
''' always the hidden ACC_B.Number, which the delete, edit, select and mark handlers use to find the
''' record. Child forms are driven through shared globals such as T_NumRec, PassGo, New_Edit(23) and
''' Is_Save(23).
''' </summary>
Public Class FrmEAE1
    ''' <summary>
    ''' In the resize handler this first holds the old group box width and then how much it changed.
    ''' </summary>
    Dim Xi As Integer
    ''' <summary>
    ''' Holds the rows shown in DG. Flex_Ref clears it and loads it again on each refresh.
    ''' </summary>
    Dim DT As New DataTable
    ''' <summary>
    ''' Refresh gate. Flex_Ref returns at once while this is False, so the combo boxes that Load
    ''' fills do not start queries early.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' The four lists are parallel: item J in each describes the same grid column, so items must be
    ''' added and removed together.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' Extra WHERE text from the filter dialog. It is added straight after SWhere, so it must be
    ''' empty or continue the WHERE clause, for example starting with " And".
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' Last WHERE clause built by Reading_Record. It is reused by the total queries and the report,
    ''' so they cover the same rows as the grid.
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' Column list that Flex_Ref puts after ACC_B.Number in its SELECT.
    ''' </summary>
    Dim STable As String
    '
    Private Function SqlText(ByVal S As Object) As String 'Escape a value for a SQL string literal
        ' Adding "" turns Nothing into an empty string before escaping.
        SqlText = S & ""
        ' MySQL treats backslash as an escape character in string literals, so it is doubled
        ' first; the other engines take it as a plain character.
        If DatabaseType = DatabaseTypes.MySql Then SqlText = Replace(SqlText, "\", "\\")
        ' Quotes are doubled so the value stays inside the literal, for example O'Neil becomes
        ' O''Neil.
        SqlText = Replace(SqlText, "'", "''")
    End Function
    '
    Private Sub Reading_Record(ByRef S1 As String) 'Reading the employees data
        ' If any step fails, S1 keeps whatever was built up to that point.
        On Error Resume Next
        ' Each search box becomes a contains match. An empty box gives '%%', which matches any
        ' value that is not NULL. The name box matches either the ACC_B name or Employee.NameE.
        S1 = " Where ACC_B.Code Like '%" & SqlText(SCode.Text) & "%' And (ACC_B.Name Like '%" & SqlText(SName.Text) & "%' Or Employee.NameE Like '%" & SqlText(SName.Text) & "%') And Employee.JobType Like '%" & SqlText(JobType.Text) & "%' And ACC_B.Phone1 Like '%" & SqlText(Phone1.Text) & "%' And ACC_B.Allow = 1 And Employee.Mos = 0"
        ' Hours, Weekly and Monthly map to Mos 0, 1 and 2. Any other text in the combo adds no
        ' pay-period filter.
        If Mos.Text = "Hours" Then S1 &= " And ACC_B.Mos = 0"
        If Mos.Text = "Weekly" Then S1 &= " And ACC_B.Mos = 1"
        If Mos.Text = "Monthly" Then S1 &= " And ACC_B.Mos = 2"
        ' SQL Server stores the flag as bit and converts the strings 'False' and 'True' to it. The
        ' other engines get bare boolean literals.
        If SP.Text = "Joining" And DatabaseType = DatabaseTypes.SQLServer Then S1 &= " And ACC_B.SP = 'False'"
        If SP.Text = "Joining" And DatabaseType <> DatabaseTypes.SQLServer Then S1 &= " And ACC_B.SP = False"
        If SP.Text = "Leaving" And DatabaseType = DatabaseTypes.SQLServer Then S1 &= " And ACC_B.SP = 'True'"
        If SP.Text = "Leaving" And DatabaseType <> DatabaseTypes.SQLServer Then S1 &= " And ACC_B.SP = True"
        ' Only accounts with a non-zero balance are kept.
        If CheckBox2.Checked = True Then S1 &= " And ACC_B.Rased <> 0"
        ' Only rows marked with X by a grid click are kept.
        If CheckBox3.Checked = True Then S1 &= " And ACC_B.SSelect = 'X'"
        If Is_SP = False Then S1 &= " And ACC_B.Number = 0"
    End Sub
    '
    Private Sub Get_Fields() 'Reading Fields from the database
        On Error Resume Next
        ' All four lists are cleared together so their indexes stay aligned.
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        ' The record number is always column 0, with width 0 so it stays hidden, and it has blank
        ' captions.
        Field_List.Items.Add("ACC_B.Number")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 150)
        ' Without permission 6, the balance columns get width 0 instead of being removed, so every
        ' column index after them stays the same.
        If Users_EmpChk(6) = False Then
            For J As Integer = 0 To Field_List.Items.Count - 1
                If Field_List.Items.Item(J) = "ACC_B.Maden" Or Field_List.Items.Item(J) = "ACC_B.Daen" Or Field_List.Items.Item(J) = "ACC_B.Rased" Or Field_List.Items.Item(J) = "ACC_B.Srased" Then
                    Width_List.Items.Item(J) = 0
                End If
            Next J
        End If
    End Sub
    '
    Private Sub Auto_Size()
        On Error Resume Next
        ' Columns are loaded before the form is sized, so the first Flex_Ref already has STable
        ' and the caption lists.
        Get_Fields()
        Top = 20 : Left = 20
        ' The form sits 20 pixels in from the main window on each side, so the total margin is 40.
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40
    End Sub
    '
    Private Sub FrmEAE1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        ' Example: group box 800 wide and form resized to 1040. The box becomes 1000, Xi becomes
        ' 200, the right-hand filters move 200 to the right, and DG, SName and SubTotal grow by
        ' 200.
        Xi = GroupBox1.Width
        GroupBox1.Width = Width - 40
        Xi = GroupBox1.Width - Xi
        DG.Width = DG.Width + Xi
        Label7.Left = Label7.Left + Xi
        Mos.Left = Mos.Left + Xi
        Label28.Left = Label28.Left + Xi
        SP.Left = SP.Left + Xi
        Label16.Left = Label16.Left + Xi
        JobType.Left = JobType.Left + Xi
        Label8.Left = Label8.Left + Xi
        Phone1.Left = Phone1.Left + Xi
        CheckBox2.Left = CheckBox2.Left + Xi
        CheckBox3.Left = CheckBox3.Left + Xi
        SName.Width = SName.Width + Xi
        SubTotal.Width = SubTotal.Width + Xi
        ' The grid takes the height left after the toolbar, the filter box and the totals strip,
        ' minus 62 for borders and spacing.
        DG.Height = Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        ' This uses the already widened SubTotal, so with a width of 900 each of the three labels
        ' gets 300.
        TQty.Width = SubTotal.Width / 3
        Daen.Width = SubTotal.Width / 3
        Maden.Width = SubTotal.Width / 3
    End Sub
    '
    Private Sub S_Enabled() 'Define the enabed properties
        On Error Resume Next
        ' Adding a record depends only on permission, so it stays available when the grid is
        ' empty.
        P05.Enabled = Users_EmpChk(3) 'New
        If DG.RowCount > 0 Then
            P03.Enabled = Users_EmpChk(4) 'Delete
            P04.Enabled = Users_EmpChk(2) 'Edit
            P06.Enabled = Users_EmpChk(5) 'Print
            P09.Enabled = Users_EmpChk(5) 'Export
            P10.Enabled = Users_EmpChk(5) 'Print crystal
            P11.Enabled = Users_EmpChk(11) 'Select Employee
        Else
            ' With no rows, every button that acts on a row is turned off, whatever the
            ' permissions.
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P11.Enabled = False
        End If
        ' This is set after the If, so it overrides the False from the Else branch; P08 depends
        ' only on this check.
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) 'Customized Fields
    End Sub
    '
    Private Sub Flex_Ref() 'Refresh the table from the database
        On Error Resume Next
        ' Is_SP stays False during Load until the combos are filled, so their change events cannot
        ' reach the query.
        If Is_SP = False Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        ' The WHERE clause is rebuilt each time, so the current search box values always apply.
        Reading_Record(SWhere)
        ' The grid is unbound before DT is cleared, so it does not show rows that are being
        ' removed.
        DG.DataBindings.Clear() : DG.DataMember = "" : DG.ClearSelection() : DG.DataSource = Nothing : DT.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' The three branches differ only in provider. Each one binds DT and then updates the
            ' buttons for the new row count.
            GSQLCmd = New SqlClient.SqlCommand("SELECT ACC_B.Number, " & STable & " FROM ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & SWhere & TSFilter & " Order By ACC_B.Code", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader : DT.Load(GDR) : DG.DataSource = DT : GDR.Close() : S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDb.OleDbCommand("SELECT ACC_B.Number, " & STable & " FROM ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & SWhere & TSFilter & " Order By ACC_B.Code", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader : DT.Load(AccessDR) : DG.DataSource = DT : AccessDR.Close() : S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT ACC_B.Number, " & STable & " FROM ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & SWhere & TSFilter & " Order By ACC_B.Code", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader : DT.Load(MyDR) : DG.DataSource = DT : MyDR.Close() : S_Enabled()
        End If
        ' Captions and widths are applied after binding, since binding recreates the columns.
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)
        '
        If DG.RowCount > 0 Then
            ' The total counts the grid rows, which are the same rows the sums below filter on.
            TQty.Text = "Employees Total : " & DG.Rows.Count
            Maden.Text = "Debits Balance : 0" : Daen.Text = "Credits Balance : 0"
            'Debits Balance
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' The sums reuse SWhere and TSFilter so the totals match the listed rows. The
                ' SRased and SNoName literals must equal the stored text exactly. When nothing
                ' matches, Sum returns NULL, Math.Round raises, and On Error Resume Next leaves
                ' the label at the 0 set above.
                GSQLCmd.CommandText = "Select Sum(ACC_B.Rased) AS SMaden From ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & SWhere & TSFilter & " And ACC_B.SRased = 'مدين' And ACC_B.SNoName = 'فرعي'" : GDR = GSQLCmd.ExecuteReader : GDR.Read() : Maden.Text = "Debits Balance : " & Math.Round(GDR.Item("SMaden"), Users_Digits) : GDR.Close()
                'Credits balance
                GSQLCmd.CommandText = "Select Sum(ACC_B.Rased) AS SDaen From ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & SWhere & TSFilter & " And ACC_B.SRased = 'دائن' And ACC_B.SNoName = 'فرعي'" : GDR = GSQLCmd.ExecuteReader : GDR.Read() : Daen.Text = "Credits Balance : " & Math.Round(GDR.Item("SDaen"), Users_Digits) : GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                'Debits Balance
                AccessCmd.CommandText = "Select Sum(ACC_B.Rased) AS SMaden From ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & SWhere & TSFilter & " And ACC_B.SRased = 'مدين' And ACC_B.SNoName = 'فرعي'" : AccessDR = AccessCmd.ExecuteReader : AccessDR.Read() : Maden.Text = "Debits Balance : " & Math.Round(AccessDR.Item("SMaden"), Users_Digits) : AccessDR.Close()
                'Credits balance
                AccessCmd.CommandText = "Select Sum(ACC_B.Rased) AS SDaen From ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & SWhere & TSFilter & " And ACC_B.SRased = 'دائن' And ACC_B.SNoName = 'فرعي'" : AccessDR = AccessCmd.ExecuteReader : AccessDR.Read() : Daen.Text = "Credits Balance : " & Math.Round(AccessDR.Item("SDaen"), Users_Digits) : AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                'Debits Balance
                MySQLCmd.CommandText = "Select Sum(ACC_B.Rased) AS SMaden From ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & SWhere & TSFilter & " And ACC_B.SRased = 'مدين' And ACC_B.SNoName = 'فرعي'" : MyDR = MySQLCmd.ExecuteReader : MyDR.Read() : Maden.Text = "Debits Balance : " & Math.Round(MyDR.Item("SMaden"), Users_Digits) : MyDR.Close()
                'Credits balance
                MySQLCmd.CommandText = "Select Sum(ACC_B.Rased) AS SDaen From ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & SWhere & TSFilter & " And ACC_B.SRased = 'دائن' And ACC_B.SNoName = 'فرعي'" : MyDR = MySQLCmd.ExecuteReader : MyDR.Read() : Daen.Text = "Credits Balance : " & Math.Round(MyDR.Item("SDaen"), Users_Digits) : MyDR.Close()
            End If
        Else
            TQty.Text = "Employees Total : 0"
            Maden.Text = "Debits Balance : 0"
            Daen.Text = "Credits Balance : 0"
        End If
        ' The labels are hidden under the same permission that hides the balance columns in
        ' Get_Fields.
        If Users_EmpChk(6) = False Then
            Maden.Visible = False
            Daen.Visible = False
        Else
            Maden.Visible = True
            Daen.Visible = True
        End If
        Me.Cursor = Cursors.Default
    End Sub
    '
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Rows alternate light green and white. These grid-wide styles are set again on each
        ' formatting event.
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    '
    Private Sub FrmEAE1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Keys typed in child controls reach this handler only when the form's KeyPreview is on.
        If e.KeyCode = Keys.Escape Then Close() _
        Else If e.KeyCode = Keys.F5 Then Flex_Ref()
    End Sub
    '
    Private Sub FrmEAE1_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' The gate is closed and the extra filter is emptied before anything can start a refresh.
        Is_SP = False : TSFilter = ""
        ' No Where clause is passed, unlike in DG_Click, so the selection marks on all ACC_B rows
        ' are cleared and the selected-only filter starts empty.
        Data_UpDate("ACC_B", "[SSelect] = ''", "")
        ' Filling JobType can raise SelectedIndexChanged, which the closed gate ignores.
        Read_Text_Where(JobType, "Employee", "JobType", " Where Mos = 0")
        ' The gate opens only after the columns are loaded, then the first refresh runs.
        Auto_Size() : Is_SP = True : Flex_Ref()
    End Sub
    '
    Private Sub FrmEAE1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    '
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Close()
    End Sub
    '
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        ' T_NumRec is passed to the filter dialog through the shared variable.
        T_NumRec = 150
        FrmFilterE.ShowDialog(Me)
        ' PassGo is True when the dialog was confirmed. The new SFilter then stays in effect for
        ' later refreshes until it is replaced.
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    '
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next
        ' Users without option 1 are not asked to confirm and go straight to deletion.
        If Users_Check(1) = True Then T_NumRec = MsgBox(LMessage(6), vbYesNo + vbCritical, STitle) Else T_NumRec = vbYes
        If T_NumRec = vbYes Then
            Me.Cursor = Cursors.WaitCursor : Open_Net()
            Dim TR As DataGridViewRow
            For Each TR In DG.SelectedRows
                PassGo = True
                If PassGo = True Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        ' Column 1 is read as the employee code. An employee with any ACC_E row
                        ' for that code is kept and the user is warned.
                        GSQLCmd.CommandText = "SELECT * FROM ACC_E Where [CCode] = '" & SqlText(DG.Item(1, TR.Index).Value) & "'" : GDR = GSQLCmd.ExecuteReader : GDR.Read()
                        If GDR.HasRows = True Then PassGo = False
                        GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM ACC_E Where [CCode] = '" & SqlText(DG.Item(1, TR.Index).Value) & "'" : AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                        If AccessDR.HasRows = True Then PassGo = False
                        AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM ACC_E Where CCode = '" & SqlText(DG.Item(1, TR.Index).Value) & "'" : MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
                        If MyDR.HasRows = True Then PassGo = False
                        MyDR.Close()
                    End If
                End If
                If PassGo = True Then
                    ' The account, its Emp_A rows and the Employee row are all deleted, then the
                    ' grid row is removed locally instead of reloading.
                    Data_Delete("ACC_B", " Where [Number] = " & DG.Item(0, TR.Index).Value)
                    Data_Delete("Emp_A", " Where [NCustomer] = " & DG.Item(0, TR.Index).Value)
                    Data_Delete("Employee", " Where [Code] = '" & SqlText(DG.Item(1, TR.Index).Value) & "'")
                    DG.Rows.RemoveAt(TR.Index)
                Else
                    MsgBox("You can't delete an employee related with journal entry", MsgBoxStyle.Exclamation, STitle)
                End If
                ' Lets the window repaint between rows during a long multi-row delete.
                Application.DoEvents()
            Next
            Me.Cursor = Cursors.Default : S_Enabled() : Close_Net()
            ' The totals are queried again with the stored SWhere and TSFilter, so they leave out
            ' the deleted rows.
            If DG.RowCount > 0 Then
                TQty.Text = "Employees Total : " & DG.Rows.Count
                If DatabaseType = DatabaseTypes.SQLServer Then
                    'Debits Balance
                    GSQLCmd.CommandText = "Select Sum(ACC_B.Rased) AS SMaden From ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & SWhere & TSFilter & " And ACC_B.SRased = 'مدين' And ACC_B.SNoName = 'فرعي'" : GDR = GSQLCmd.ExecuteReader : GDR.Read() : Maden.Text = "Debits Balance : " & Math.Round(GDR.Item("SMaden"), Users_Digits) : GDR.Close()
                    'Credits balance
                    GSQLCmd.CommandText = "Select Sum(ACC_B.Rased) AS SDaen From ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & SWhere & TSFilter & " And ACC_B.SRased = 'دائن' And ACC_B.SNoName = 'فرعي'" : GDR = GSQLCmd.ExecuteReader : GDR.Read() : Daen.Text = "Credits Balance : " & Math.Round(GDR.Item("SDaen"), Users_Digits) : GDR.Close()
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    'Debits Balance
                    AccessCmd.CommandText = "Select Sum(ACC_B.Rased) AS SMaden From ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & SWhere & TSFilter & " And ACC_B.SRased = 'مدين' And ACC_B.SNoName = 'فرعي'" : AccessDR = AccessCmd.ExecuteReader : AccessDR.Read() : Maden.Text = "Debits Balance : " & Math.Round(AccessDR.Item("SMaden"), Users_Digits) : AccessDR.Close()
                    'Credits balance
                    AccessCmd.CommandText = "Select Sum(ACC_B.Rased) AS SDaen From ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & SWhere & TSFilter & " And ACC_B.SRased = 'دائن' And ACC_B.SNoName = 'فرعي'" : AccessDR = AccessCmd.ExecuteReader : AccessDR.Read() : Daen.Text = "Credits Balance : " & Math.Round(AccessDR.Item("SDaen"), Users_Digits) : AccessDR.Close()
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    'Debits Balance
                    MySQLCmd.CommandText = "Select Sum(ACC_B.Rased) AS SMaden From ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & SWhere & TSFilter & " And ACC_B.SRased = 'مدين' And ACC_B.SNoName = 'فرعي'" : MyDR = MySQLCmd.ExecuteReader : MyDR.Read() : Maden.Text = "Debits Balance : " & Math.Round(MyDR.Item("SMaden"), Users_Digits) : MyDR.Close()
                    'Credits balance
                    MySQLCmd.CommandText = "Select Sum(ACC_B.Rased) AS SDaen From ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & SWhere & TSFilter & " And ACC_B.SRased = 'دائن' And ACC_B.SNoName = 'فرعي'" : MyDR = MySQLCmd.ExecuteReader : MyDR.Read() : Daen.Text = "Credits Balance : " & Math.Round(MyDR.Item("SDaen"), Users_Digits) : MyDR.Close()
                End If
            Else
                TQty.Text = "Employees Total : 0"
                Maden.Text = "Debits Balance : 0"
                Daen.Text = "Credits Balance : 0"
            End If
        End If
    End Sub
    '
    Private Sub P04_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        ' Also runs on a grid double-click.
        Dim FT As New FrmENE1 : DG.Focus()
        ' The editor is editable only when the Edit button is enabled, which follows permission 2
        ' and a non-empty grid.
        New_Edit(23) = P04.Enabled : Is_Save(23) = False : GSearch(4) = ""
        ' The hidden record number in column 0 tells the editor which record to load.
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        ' Show returns at once, so in that mode Is_Save(23) is still False on the next line and no
        ' refresh happens here. Only ShowDialog waits for the save.
        If Users_Check(10) = True Then FT.Show(Me) Else FT.ShowDialog(Me)
        If Is_Save(23) Then Flex_Ref()
    End Sub
    '
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim FT As New FrmENE1
        ' T_NumRec = 0 opens the editor for a new record.
        Is_Save(23) = False : GSearch(4) = "" : T_NumRec = 0 : New_Edit(23) = True
        If Users_Check(10) = True Then FT.Show(Me) Else FT.ShowDialog(Me)
        If Is_Save(23) Then Flex_Ref()
    End Sub
    '
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' The footer copies the totals labels as they are now.
        Header = "* Employees Table *" : Footer = TQty.Text & "    " & Maden.Text & "    " & Daen.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub
    '
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub
    '
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 150
        FrmFixedE.ShowDialog(Me)
        ' The field lists are read again first, so changed columns and captions appear in the
        ' refresh.
        If PassGo Then Get_Fields() : Flex_Ref()
    End Sub
    '
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelE.DG = DG
        ExpExcelE.ShowDialog(Me)
    End Sub
    '
    Private Sub P10_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles P10.Click
        Dim RDS As New DataSet
        ' This uses the same filters as the grid but SELECT *, so the report has the grid's rows
        ' with all their columns.
        Read_To_DataSet("SELECT * FROM ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & SWhere & TSFilter & " Order By ACC_B.Code", "Employees", RDS)
        ' The DataSet is cleared once printing returns.
        ClassReportE.Print_Crystal(RDS, 191, True) : RDS.Clear()
    End Sub
    '
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount <= 0 Then Exit Sub
        Dim FT As New FrmEAE2 : DG.Focus()
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' The current row's record number is used to look up its code, which is put in the
            ' shared tCode for FrmEAE2. If no row is found, tCode keeps its earlier value.
            GSQLCmd.CommandText = "SELECT * FROM [ACC_B] Where [Number] = " & DG.Item(0, DG.CurrentRow.Index).Value : GDR = GSQLCmd.ExecuteReader : GDR.Read()
            If GDR.HasRows Then tCode = GDR.Item("Code")
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [ACC_B] Where [Number] = " & DG.Item(0, DG.CurrentRow.Index).Value : AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
            If AccessDR.HasRows Then tCode = AccessDR.Item("Code")
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM ACC_B Where Number = " & DG.Item(0, DG.CurrentRow.Index).Value : MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
            If MyDR.HasRows Then tCode = MyDR.Item("Code")
            MyDR.Close()
        End If
        ' The same Show or ShowDialog choice as the editor is used, under option 10.
        If Users_Check(10) = True Then FT.Show(Me) Else FT.ShowDialog(Me)
    End Sub
    '
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Phone1.KeyDown, JobType.KeyDown, Mos.KeyDown, SP.KeyDown, SName.KeyDown, SCode.KeyDown
        ' Text boxes refresh only on Enter (key code 13), not on every keystroke.
        If e.KeyCode = 13 Then Flex_Ref()
    End Sub
    '
    Private Sub CodeR_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SP.SelectedIndexChanged, Mos.SelectedIndexChanged, JobType.SelectedIndexChanged
        ' Skipped while Load fills the combos.
        If Is_SP = False Then Exit Sub
        Flex_Ref()
    End Sub
    '
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged, CheckBox3.CheckedChanged
        ' Refreshes at once with the changed balance or selected-only filter.
        Flex_Ref()
    End Sub
    '
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Stops the grid moving down a row, so CurrentRow is still the row where Enter was
            ' pressed when the editor opens.
            e.SuppressKeyPress = True
            Dim FT As New FrmENE1
            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value) : New_Edit(23) = P04.Enabled : Is_Save(23) = False
            If Users_Check(10) = True Then
                GSearch(4) = "" : FT.Show(Me)
            Else
                GSearch(4) = "" : FT.ShowDialog(Me)
            End If
            If Is_Save(23) Then Flex_Ref()
        End If
    End Sub
    '
    Private Sub DG_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        ' Only clicks that land on a cell toggle the mark. Clicks on headers and empty areas are
        ' ignored.
        If DG.HitTest(DG.PointToClient(Control.MousePosition).X, DG.PointToClient(Control.MousePosition).Y).Type <> DataGridViewHitTestType.Cell Then Exit Sub
        ' The last grid column is treated as the SSelect mark, so it must stay last in the field
        ' setup.
        If DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "" Then
            ' The mark is written to the database and the grid cell together, so the selected-only
            ' filter sees it on the next refresh without a reload.
            Data_UpDate("ACC_B", "[SSelect] = 'X'", " Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value))
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "X"
        Else
            Data_UpDate("ACC_B", "[SSelect] = ''", " Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value))
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = ""
        End If
    End Sub
End Class
