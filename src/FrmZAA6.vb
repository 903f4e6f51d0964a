Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient

Public Class FrmZAA6
    Dim Xi As Integer
    Dim DT As New DataTable
    Dim Is_SP As Boolean = False
    ' Fileds List
    Dim Width_List As New ListBox  ' حجم  الحقول
    ''' <summary>
    ''' Field_List, Caption1_List, Caption2_List and Width_List are parallel lists: index i in each
    ''' one describes the same result column, and index 0 is the [Number] column that Flex_Ref
    ''' always selects first.
    ''' </summary>
    Dim Field_List As New ListBox ' أسماء الحقول
    Dim Caption1_List As New ListBox ' عناوين  الحقول
    Dim Caption2_List As New ListBox ' عناوين  طباعة الحقول
    '======================================================
    Dim TSFilter As String
    ''' <summary>
    ''' WHERE clause that Reading_Record rebuilds at the start of every Flex_Ref call from the
    ''' current filter controls.
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' Spliced between "SELECT [Number], " and " FROM Employee", so it has to be a comma-separated
    ''' column list for the SQL to be valid. It is also handed to Read_Records when the field lists
    ''' are built.
    ''' </summary>
    Dim STable As String
    ''' <summary>
    ''' Date column chosen by the option buttons. It bounds the date range in Reading_Record and is
    ''' the first ORDER BY key in Flex_Ref.
    ''' </summary>
    Dim SS_Date As String
    '======================================================
    Private Function Esc_Text(ByVal S As String) As String
        ' Doubling quotes keeps typed text inside its SQL string literal, so O'Neil becomes
        ' O''Neil. MySQL also reads backslash as an escape character inside literals, so
        ' backslashes are doubled there as well.
        S = Replace(S, "'", "''")
        If DatabaseType = DatabaseTypes.MySql Then
            S = Replace(S, "\", "\\")
        End If
        Return S
    End Function
    '======================================================
    Private Sub Reading_Record(ByRef S1 As String)
        ' Builds the full WHERE text into the ByRef argument. The date range is inclusive at both
        ' ends, and Access needs # delimiters where the other engines use quotes.
        On Error Resume Next
        ' Personal Data
        If DatabaseType = DatabaseTypes.SQLServer Then
            S1 = " Where [" & SS_Date & "] >= '" & Format(FDate.Value, R_Date) & _
                 "' And [" & SS_Date & "] <= '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            S1 = " Where [" & SS_Date & "] >= #" & Format(FDate.Value, R_Date) & _
                 "# And [" & SS_Date & "] <= #" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            S1 = " Where [" & SS_Date & "] >= '" & Format(FDate.Value, R_Date) & _
                "' And [" & SS_Date & "] <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' Code and NameA match anywhere in the value, while NameE and JobType match only as a
        ' prefix. For example, SCode "12" gives Like '%12%'. An empty box gives '%' or '%%', which
        ' matches any non-null value. Mos = 1 is always required.
        S1 = S1 & " And [Code] Like '%" & Esc_Text(SCode.Text) & "%' And [NameA] Like '%" & _
           Esc_Text(NameA.Text) & "%' And [NameE] Like '" & Esc_Text(NameE.Text) & "%' And [JobType] Like '" & _
           Esc_Text(JobType.Text) & "%' And [Mos] = 1"
        ' The MySQL branch builds the same bracketed text as SQL Server, then passes the whole
        ' clause through Replace_MySql.
        If DatabaseType = DatabaseTypes.MySql Then
            S1 = Replace_MySql(S1)
        End If
    End Sub
    '======================================================
    Private Sub Get_Fields()
        On Error Resume Next
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        ' The seeded entry has width "0" and empty captions. It lines index 0 up with the leading
        ' [Number] column of the SELECT, and Read_Records then adds entries after it.
        Field_List.Items.Add("Number")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 53)
    End Sub
    '======================================================
    Private Sub Auto_Size()
        On Error Resume Next
        ' The field lists are loaded before the form is resized, and setting Width and Height
        ' below fires FrmZAA6_SizeChanged.
        Get_Fields()
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
    End Sub
    '======================================================
    Private Sub FrmZAA6_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        ' Xi first holds the old GroupBox1 width, then the amount it grew. Example: the form is
        ' 1040 wide and GroupBox1 was 800, so it becomes 1000 and Xi = 200. DG then widens by 200,
        ' and the right-hand labels and boxes move 200 to the right.
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi
        DG.Width = DG.Width + Xi
        Label1.Left = Label1.Left + Xi
        SCode.Left = SCode.Left + Xi
        Label5.Left = Label5.Left + Xi
        JobType.Left = JobType.Left + Xi
        Label2.Left = Label2.Left + Xi
        NameA.Width = NameA.Width + Xi
        Label6.Left = Label6.Left + Xi
        NameE.Width = NameE.Width + Xi
        SubTotal.Width = SubTotal.Width + Xi
        ' DG takes the height left over after the toolbar, the filter group and the total bar.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        ' Width / 3 is a Double that is converted back to Integer, so a SubTotal width of 900
        ' gives 300.
        TQty.Width = SubTotal.Width / 3
    End Sub
    '======================================================
    Private Sub S_Enabled()
        On Error Resume Next
        ' P03, P04, P06 and P09 are enabled only while DG has rows.
        If DG.RowCount > 0 Then
            P03.Enabled = True
            P04.Enabled = True
            P06.Enabled = True
            P09.Enabled = True
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
        End If
        ' This runs after the If, so P08 ends up depending only on the permission check, whatever
        ' the row count.
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub
    '======================================================
    Private Sub Flex_Ref()
        On Error Resume Next
        ' Is_SP stays False during FrmZAA6_Load, so event handlers that fire while the form is
        ' being set up do not query the database.
        If Is_SP = False Then
            Exit Sub
        End If
        Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        ' Detaching DG before DT is replaced stops it from keeping the old table bound.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        DT = New DataTable
        ' Under On Error Resume Next, a failing statement just moves on to the next one. Clearing
        ' Err here means the check after the query reports only errors from the query itself.
        Err.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' TSFilter follows directly after "[Mos] = 1", so any non-empty filter has to begin
            ' with a connector such as " And ". Rows are sorted by the chosen date, then by Code.
            GSQLCmd = New SqlClient.SqlCommand("SELECT [Number], " & STable & " FROM Employee" & SWhere & _
                                               TSFilter & " Order By [" & SS_Date & "], [Code]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDb.OleDbCommand("SELECT [Number], " & STable & " FROM Employee" & SWhere & _
                                               TSFilter & " Order By [" & SS_Date & "], [Code]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            ' Same query without brackets around Number, SS_Date and Code.
            MySQLCmd = New MySqlCommand("SELECT Number, " & STable & " FROM Employee" & SWhere & _
                                               TSFilter & " Order By " & SS_Date & ", Code", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            S_Enabled()
        End If
        If Err.Number <> 0 Then
            MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
        End If
        ' Runs after binding so that it receives the newly bound columns together with the
        ' parallel lists.
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)
        If DG.RowCount > 0 Then
            TQty.Text = "عدد السجلات : " & DG.Rows.Count
        Else
            TQty.Text = "عدد السجلات : 0"
        End If
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Attached only when the edit form is opened modeless. The list reloads once that form closes,
    ''' if Is_Save(29) says it saved.
    ''' </summary>
    Private Sub Card_Closed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        If Is_Save(29) Then Flex_Ref()
    End Sub
    '======================================================
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' These style assignments run on every cell-format event. They give yellow and white
        ' alternating row backgrounds.
        DG.DefaultCellStyle.BackColor = Color.Yellow
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    '======================================================
    Private Sub FrmZAA6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the form, and F5 reloads with the current filters.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
            Exit Sub
        End If
    End Sub
    '======================================================
    Private Sub FrmZAA6_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Is_SP is held False while the layout and the JobType values load. Setting Option1
        ' afterwards raises Option1_CheckedChanged, which picks JoiningDate, sets the date range
        ' and runs the first query.
        Is_SP = False
        TSFilter = ""
        Auto_Size()
        Read_Text_Where(JobType, "Employee", "JobType", " Where Mos = 1")
        Is_SP = True
        Option1.Checked = True
    End Sub
    '======================================================
    Private Sub FrmZAA6_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Clears DT's rows when the form closes.
        DT.Clear()
    End Sub
    '======================================================
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    '======================================================
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        ' T_NumRec, PassGo and SFilter are shared values with FrmFilterA. The filter is applied
        ' only when the dialog sets PassGo, and it then stays in TSFilter for later refreshes.
        T_NumRec = 53
        FrmFilterA.ShowDialog(Me)
        If PassGo = True Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    '======================================================
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next
        If Users_Check(1) = True Then
            ' A confirmation appears only when Users_Check(1) is True. Otherwise the code acts as
            ' if Yes was chosen, since 6 is MsgBoxResult.Yes.
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle)
        Else
            T_NumRec = 6
        End If
        If T_NumRec <> 6 Then
            Exit Sub
        End If
        Cursor = Cursors.WaitCursor
        Open_Net()
        Dim M As DataGridViewRow
        ' Each selected row is deleted by the Number in column 0 and then removed from DG. The
        ' first failed delete shows its error and stops the loop, so later selected rows stay.
        For Each M In DG.SelectedRows
            Err.Clear()
            Data_Delete("Employee", " Where [Number] = " & DG.Item(0, M.Index).Value)
            If Err.Number <> 0 Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
                Exit For
            End If
            DG.Rows.RemoveAt(M.Index)
            Application.DoEvents()
        Next
        Cursor = Cursors.Default
        S_Enabled()
        ' The connection opened by Open_Net is closed after the loop, followed by a fresh count in
        ' TQty.
        Close_Net()
        If DG.RowCount > 0 Then
            TQty.Text = "عدد السجلات : " & DG.Rows.Count
        Else
            TQty.Text = "عدد السجلات : 0"
        End If
    End Sub
    '======================================================
    Private Sub P04_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        ' Also handles double-clicks on DG. The record's Number is passed to FrmZNA6 through
        ' T_NumRec, and New_Edit(29) follows P04.Enabled.
        On Error Resume Next
        If DG.RowCount = 0 Then
            Exit Sub
        End If
        Dim NewF As New FrmZNA6
        DG.Focus()
        New_Edit(29) = P04.Enabled
        Is_Save(29) = False
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        ' Users_Check(10) selects between a modeless and a modal form. In the modeless case Show
        ' returns at once, and the reload comes from Card_Closed rather than the check below.
        If Users_Check(10) = True Then
            AddHandler NewF.FormClosed, AddressOf Card_Closed
            NewF.Show(Me)
        Else
            NewF.ShowDialog(Me)
        End If
        If Is_Save(29) = True Then
            Flex_Ref()
        End If
    End Sub
    '======================================================
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim NewF As New FrmZNA6
        ' T_NumRec = 0 and New_Edit(29) = True open FrmZNA6 for a new record. Saving and
        ' refreshing work the same way as in P04_Click.
        T_NumRec = 0
        Is_Save(29) = False
        New_Edit(29) = True
        If Users_Check(10) = True Then
            AddHandler NewF.FormClosed, AddressOf Card_Closed
            NewF.Show(Me)
        Else
            NewF.ShowDialog(Me)
        End If
        If Is_Save(29) = True Then
            Flex_Ref()
        End If
    End Sub
    '======================================================
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' Header and Footer are shared values set before printing. The footer repeats the record
        ' count shown in TQty.
        Header = "* جدول الآليات *"
        Footer = TQty.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub
    '======================================================
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub
    '======================================================
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 53
        FrmFixedA.ShowDialog(Me)
        If PassGo = True Then
            ' The column setup may have changed, so the lists are rebuilt before the reload so
            ' that headers still line up with the columns.
            Get_Fields()
            Flex_Ref()
        End If
    End Sub
    '======================================================
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ' The export dialog receives DG through its DG property before it is shown.
        ExpExcelA.DG = DG
        ExpExcelA.ShowDialog(Me)
    End Sub
    '======================================================
    Private Sub JobType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles JobType.SelectedIndexChanged
        Flex_Ref()
    End Sub
    '======================================================
    Private Sub SName_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown, NameA.KeyDown, _
                                                                                                   JobType.KeyDown, FDate.KeyDown, NameE.KeyDown, _
                                                                                                   TDate.KeyDown
        ' Pressing Enter in any filter box reloads the list.
        If e.KeyCode = Keys.Enter Then : Flex_Ref() : End If
    End Sub
    '======================================================
    Private Sub Option1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option1.CheckedChanged, Option2.CheckedChanged, _
                                                                                                    Option3.CheckedChanged, Option4.CheckedChanged, Option5.CheckedChanged
        ' Each option maps to one date column. Get_Dates_As_Name then gets FDate and TDate for
        ' that column over Mos = 1 rows before the reload.
        If Option1.Checked = True Then : SS_Date = "JoiningDate" : End If
        If Option2.Checked = True Then : SS_Date = "PassportIssueDate" : End If
        If Option3.Checked = True Then : SS_Date = "PassportExpiryDate" : End If
        If Option4.Checked = True Then : SS_Date = "ResidentIssueDate" : End If
        If Option5.Checked = True Then : SS_Date = "ResidentExpiryDate" : End If
        Get_Dates_As_Name(FDate.Value, TDate.Value, "Employee", SS_Date, " Where Mos = 1")
        Flex_Ref()
    End Sub
    '======================================================
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key stops DG from moving to the next row, so CurrentRow is still the
            ' row that was chosen.
            e.SuppressKeyPress = True
            Dim NewF As New FrmZNA6
            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            New_Edit(29) = P04.Enabled
            Is_Save(29) = False
            If Users_Check(10) = True Then
                AddHandler NewF.FormClosed, AddressOf Card_Closed
                NewF.Show(Me)
            Else
                NewF.ShowDialog(Me)
            End If
            If Is_Save(29) = True Then
                Flex_Ref()
            End If
        End If
    End Sub
    '======================================================
End Class
