Imports System.Math

Public Class FrmAAA5
#Region "Declarations"
    ''' <summary>
    ''' Xi holds the change in GroupBox1's width during one SizeChanged pass. The same amount is
    ''' then added to the positions and widths of the other controls.
    ''' </summary>
    Private Xi As Integer
    '+++++++++++++++++++++++++++++++++++++++++++++++++++
    Dim DT As New DataTable
    ''' <summary>
    ''' Refreshing is gated by this flag: Flex_Ref exits at once while it is False. Load keeps it
    ''' False while the combo boxes are filled and the layout is set, so those steps fire no
    ''' queries. Reading_Record also adds "[Number] = 0" while it is False.
    ''' </summary>
    Dim Is_SP As Boolean = False
    '+++++++++++++++++++++++++++++++++++++++++++++++++++
    Private Width_List As New ListBox
    Private Field_List As New ListBox
    Private Caption1_List As New ListBox
    Private Caption2_List As New ListBox
    ''' <summary>
    ''' TSFilter is an extra clause placed between SWhere and " Order By" or the sum conditions. It
    ''' must therefore be empty or continue the WHERE clause. Load empties it, and P02 sets it from
    ''' SFilter after the filter dialog.
    ''' </summary>
    Private TSFilter As String
    ''' <summary>
    ''' SWhere is the WHERE clause of the last refresh. The total queries in Flex_Ref and P03, and
    ''' the report in P10, reuse it, so all of them match the rows shown in the grid.
    ''' </summary>
    Private SWhere As String
    ''' <summary>
    ''' STable is passed to Read_Records as its first argument and is put after [Number] as the
    ''' column list of the grid query.
    ''' </summary>
    Private STable As String
#End Region
#Region "Reading For Edit"
    ''' <summary>
    ''' Builds the WHERE clause into S1 (passed ByRef) from the search controls. Each field uses
    ''' Like '%text%', so an empty box becomes Like '%%' and only drops rows whose field is NULL.
    ''' Example: SCode "A1" with the rest empty gives " Where [Code] Like '%A1%' And [Name] Like
    ''' '%%' ... And [Allow] = 0". The clause always starts with " Where" and always ends with the
    ''' [Allow] = 0 test before the optional parts.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        '++++++++ Increasing Variables +++++++++++++++++++++++++++++++++++++
        S1 = " Where [Code] Like '%" & Sql_Text(SCode.Text) & "%'" & " And [Name] Like '%" & Sql_Text(SName.Text) & "%'" & " And [Note] Like '%" & Sql_Text(Note.Text) & "%'" & " And [Nationality] Like '%" & Sql_Text(Nationality.Text) & "%'" & " And [Addr1] Like '%" & Sql_Text(Addr1.Text) & "%'" & " And [Addr2] Like '%" & Sql_Text(Addr2.Text) & "%'" & " And [Addr3] Like '%" & Sql_Text(Addr3.Text) & "%'" & " And [Addr4] Like '%" & Sql_Text(Addr4.Text) & "%'" & " And [Phone1] Like '%" & Sql_Text(Phone1.Text) & "%'" & " And [Phone2] Like '%" & Sql_Text(Phone2.Text) & "%'" & " And [Phone3] Like '%" & Sql_Text(Phone3.Text) & "%'" & " And [Fax] Like '%" & Sql_Text(Fax.Text) & "%'" & " And [Allow] = 0"
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        If CheckBox2.Checked = True Then
            ' CheckBox2 keeps only rows whose Rased is not zero.
            S1 = S1 & " And [Rased] <> 0"
        End If
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        If CheckBox3.Checked = True Then
            ' CheckBox3 keeps only rows marked 'X' in SSelect. DG_Click sets and clears that mark,
            ' and Load clears it.
            S1 = S1 & " And [SSelect] = 'X'"
        End If
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        If Is_SP = False Then
            ' With Is_SP False the clause also requires [Number] = 0.
            S1 = S1 & " And [Number] = 0"
        End If
        ' The clause is written with bracketed names for every back end. Only MySQL passes it
        ' through Replace_MySql, after every part has been added.
        If DatabaseType = DatabaseTypes.MySql Then S1 = Replace_MySql(S1)
    End Sub
    ''' <summary>
    ''' Escapes a value for a single-quoted SQL literal by doubling each quote, so O'Brien becomes
    ''' O''Brien. For MySQL it also doubles backslashes, because MySQL string literals treat a
    ''' backslash as an escape by default.
    ''' </summary>
    Private Function Sql_Text(ByVal Value As Object) As String
        Dim S As String = Replace(Convert.ToString(Value), "'", "''")
        ' Convert.ToString gives "" for Nothing, but VB's Replace returns Nothing when given a
        ' zero-length string. This line turns that back into "" so the concatenation in the
        ' callers gets an empty value.
        If S Is Nothing Then S = ""
        If DatabaseType = DatabaseTypes.MySql Then S = Replace(S, "\", "\\")
        Return S
    End Function
#End Region
#Region "Reading Column"
    ''' <summary>
    ''' Rebuilds the column lists. Entry 0 is always Number with width "0", matching the [Number]
    ''' column that Flex_Ref puts first in the SELECT. Read_Records (mode 2) then appends the
    ''' entries for STable. Lists are cleared first, so calling this again does not duplicate
    ''' entries.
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
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 2)
        ' When Users_CheckL(6) is False, the balance columns get the same zero width as Number.
        ' Flex_Ref hides the Maden/Daen totals on the same check.
        If Users_CheckL(6) = False Then
            Dim I As Integer
            For I = 0 To Field_List.Items.Count - 1
                If Field_List.Items(I) = "Maden" _
                Or Field_List.Items(I) = "Daen" _
                Or Field_List.Items(I) = "Rased" _
                Or Field_List.Items(I) = "Srased" Then
                    ' Only the width changes here, so the column is still fetched and stays in the
                    ' lists at the same index.
                    Width_List.Items(I) = 0
                End If
            Next
        End If
    End Sub
#End Region
#Region "Form Load and Resize"
    ''' <summary>
    ''' Column metadata is loaded here because Load calls this before the first Flex_Ref, which
    ''' needs the lists. The form is then placed at 20,20 and sized 40 pixels smaller than FrmMain's
    ''' toolstrip width and FrmMain's height.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Call Get_Fields()
        '+++++++++++++++++++++++++++++++++++++++++++++++++
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
    End Sub

    ''' <summary>
    ''' Xi is read before GroupBox1 is resized, then turned into the difference. Example: GroupBox1
    ''' at 900 and the form now 1000 gives a new width of 960 and Xi = 60. DG, SName, Note and
    ''' SubTotal grow by 60, and the labels, SCode and Nationality move right by 60. Shrinking gives
    ''' a negative Xi and reverses this.
    ''' </summary>
    Private Sub FrmAAA5_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi
        '++++++++++++++++++++++++++++++++++++++++++++++++++++
        DG.Width = DG.Width + Xi
        '++++++++++++++++++++++++++++++++++++++++++++++++++++
        Label1.Left = Label1.Left + Xi
        SCode.Left = SCode.Left + Xi
        Label2.Left = Label2.Left + Xi
        SName.Width = SName.Width + Xi
        Label6.Left = Label6.Left + Xi
        Nationality.Left = Nationality.Left + Xi
        Label24.Left = Label24.Left + Xi
        Note.Width = Note.Width + Xi
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        SubTotal.Width = SubTotal.Width + Xi
        ' DG takes the height left after the toolstrip, the group box, the SubTotal strip and a
        ' 62-pixel margin.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        ' The three total labels share SubTotal equally. The Double result of /3 is rounded when
        ' assigned to the Integer width, so 700 / 3 = 233.33 gives 233.
        TQty.Width = SubTotal.Width / 3
        Daen.Width = SubTotal.Width / 3
        Maden.Width = SubTotal.Width / 3
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    End Sub
#End Region
#Region "Enable Record"
    ''' <summary>
    ''' Sets the buttons from permission checks. P05 (new) depends only on Users_CheckL(3), and the
    ''' buttons that act on rows also need at least one grid row. P08 is set again after the If, so
    ''' its final state is always Users_CheckL(Can_Sell_Price_Less_BuyPrice), whatever the Else
    ''' branch did.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(3)
        If Me.DG.RowCount > 0 Then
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
    End Sub
#End Region
#Region "Reading Into Flex"
    ''' <summary>
    ''' Full refresh in a fixed order: rebuild SWhere, unbind and empty DT, load the rows for the
    ''' active back end, bind, and set the buttons. Then apply captions and widths, compute the row
    ''' count and the Maden/Daen sums, and set whether the totals are visible. Every exit path while
    ''' Is_SP is True ends with the cursor reset, except when an error is skipped by On Error.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        Dim STmp As String
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        If Is_SP = False Then Exit Sub
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        'Before
        Me.Cursor = Cursors.WaitCursor
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        Call Reading_Record(SWhere)
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        DG.DataBindings.Clear()
        ' The grid is fully unbound before DT is emptied, so it never shows a table while that
        ' table is being cleared and reloaded.
        DG.DataMember = ""
        DG.ClearSelection()
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        DG.DataSource = Nothing
        ' Clear removes rows only. The existing columns stay, and DT.Load below refills the rows.
        DT.Clear()
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' [Number] is put first, so grid column 0 is always the record number and column 1 is
            ' the first STable field. P03, P04, P05, P11, DG_KeyDown and DG_Click read those
            ' indexes.
            STmp = "SELECT [Number], " & STable & " FROM ACC_B" & SWhere & TSFilter & " Order By [Code]"
            GSQLCmd = New SqlClient.SqlCommand(STmp, GSQLConnection)
            '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            GSearch(2) = "SELECT [Number] FROM ACC_B" & SWhere & TSFilter & " Order By [Code]"
            '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            GDR = GSQLCmd.ExecuteReader
            ' Load reads every row before the reader is closed below. The shared reader must be
            ' closed before the same connection runs the sum queries.
            DT.Load(GDR)
            '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            DG.DataSource = DT
            '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            GDR.Close()
            ' Called after binding, so RowCount already reflects the new rows.
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            STmp = "SELECT [Number], " & STable & " FROM ACC_B" & SWhere & TSFilter & " Order By [Code]"
            AccessCmd = New OleDb.OleDbCommand(STmp, AccessConnection)
            '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            GSearch(2) = "SELECT [Number] FROM ACC_B" & SWhere & TSFilter & " Order By [Code]"
            '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            DG.DataSource = DT
            '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            AccessDR.Close()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            ' Same query with unbracketed names for MySQL. SWhere has already been rewritten by
            ' Reading_Record.
            STmp = "SELECT Number, " & STable & " FROM ACC_B" & SWhere & TSFilter & " Order By Code"
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand(STmp, MySQLConnection)
            '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            GSearch(2) = "SELECT Number FROM ACC_B" & SWhere & TSFilter & " Order By Code"
            '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            DG.DataSource = DT
            '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            MyDR.Close()
            S_Enabled()
        End If
        ' Runs after every rebind, because setting DataSource again rebuilds the grid's columns.
        Call Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        If Me.DG.RowCount > 0 Then
            ' The count is the number of grid rows after loading, so it matches the current
            ' filter.
            TQty.Text = "عدد الزبائن : " & Me.DG.Rows.Count
            '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' The command object from the grid query is reused by changing CommandText. The
                ' same filter is narrowed to the two SRased values and the SNoName value in the
                ' literals below, giving the Maden sum and then the Daen sum.
                GSQLCmd.CommandText = "Select Sum([Rased]) AS SMaden From [ACC_B]" & SWhere & TSFilter & " And [SRased] = 'مدين' And [SNoName] = 'فرعي'"
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                Maden.Text = "الأرصدة المدينة : " & Round(If(IsDBNull(GDR("SMaden")), 0, GDR("SMaden")), Users_Digits)
                GDR.Close()
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                GSQLCmd.CommandText = "Select Sum([Rased]) AS SDaen From [ACC_B]" & SWhere & TSFilter & " And [SRased] = 'دائن' And [SNoName] = 'فرعي'"
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                Daen.Text = "الأرصدة الدائنة : " & Round(If(IsDBNull(GDR("SDaen")), 0, GDR("SDaen")), Users_Digits)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "Select Sum([Rased]) AS SMaden From [ACC_B]" & SWhere & TSFilter & " And [SRased] = 'مدين' And [SNoName] = 'فرعي'"
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                Maden.Text = "الأرصدة المدينة : " & Round(If(IsDBNull(AccessDR("SMaden")), 0, AccessDR("SMaden")), Users_Digits)
                AccessDR.Close()
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                AccessCmd.CommandText = "Select Sum([Rased]) AS SDaen From [ACC_B]" & SWhere & TSFilter & " And [SRased] = 'دائن' And [SNoName] = 'فرعي'"
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                Daen.Text = "الأرصدة الدائنة : " & Round(If(IsDBNull(AccessDR("SDaen")), 0, AccessDR("SDaen")), Users_Digits)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "Select Sum(Rased) AS SMaden From ACC_B" & SWhere & TSFilter & " And SRased = 'مدين' And SNoName = 'فرعي'"
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                Maden.Text = "الأرصدة المدينة : " & Round(If(IsDBNull(MyDR("SMaden")), 0, MyDR("SMaden")), Users_Digits)
                MyDR.Close()
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                MySQLCmd.CommandText = "Select Sum(Rased) AS SDaen From ACC_B" & SWhere & TSFilter & " And SRased = 'دائن' And SNoName = 'فرعي'"
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                Daen.Text = "الأرصدة الدائنة : " & Round(If(IsDBNull(MyDR("SDaen")), 0, MyDR("SDaen")), Users_Digits)
                MyDR.Close()
            End If
        Else
            ' With no rows the sums are not queried and all three labels show 0.
            TQty.Text = "عدد الزبائن : " & "0"
            Maden.Text = "الأرصدة المدينة : " & "0"
            Daen.Text = "الأرصدة الدائنة : " & "0"
        End If
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        If Users_CheckL(6) = False Then
            Maden.Visible = False
            Daen.Visible = False
        Else
            Maden.Visible = True
            Daen.Visible = True
        End If
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        ' After
        Me.Cursor = Cursors.Default
    End Sub
#End Region
    ''' <summary>
    ''' Runs for each formatted cell and sets grid-wide styles, which gives rows that alternate
    ''' between LightGreen and White.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub FrmAAA5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the form and F5 runs a full refresh.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Load order matters. Is_SP is False while the combos are filled, so their
    ''' SelectedIndexChanged handlers do nothing. The SSelect marks in ACC_B are cleared, Auto_Size
    ''' loads the column lists, and only then is Is_SP set True for the first Flex_Ref.
    ''' </summary>
    Private Sub FrmAAA5_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Is_SP = False
        TSFilter = ""
        ' Each combo is filled from one ACC_B column, limited to rows with Allow = 0, the same
        ' condition Reading_Record always applies.
        Call Read_Text_Where(Addr1, "ACC_B", "Addr1", " Where Allow = 0")
        Call Read_Text_Where(Addr2, "ACC_B", "Addr2", " Where Allow = 0")
        Call Read_Text_Where(Addr3, "ACC_B", "Addr3", " Where Allow = 0")
        Call Read_Text_Where(Addr4, "ACC_B", "Addr4", " Where Allow = 0")
        Call Read_Text_Where(Nationality, "ACC_B", "Nationality", " Where Allow = 0")
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        Call Data_UpDate("ACC_B", "[SSelect] = ''", "")
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        Call Auto_Size()
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        Is_SP = True
        Call Flex_Ref()
    End Sub
    Private Sub FrmAAA5_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Empties the bound table when the form closes.
        DT.Clear()
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    End Sub

#Region "Click To Back"
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        ' T_NumRec = 2 is the shared value set before FrmFilterA opens. PassGo and SFilter are
        ' read after the dialog closes, and a refresh runs only when PassGo is True.
        T_NumRec = 2
        FrmFilterA.ShowDialog(Me)
        If PassGo = True Then
            TSFilter = SFilter
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Deletes the selected rows after an optional confirmation. A row is deleted only if its code
    ''' (grid column 1) appears neither as CCode in ACC_E nor as CodeR of any ACC_B row. Otherwise a
    ''' warning is shown and the loop goes on to the next row. The totals are then computed again
    ''' with the last SWhere and TSFilter.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next
        If Users_Check(1) = True Then
            ' The MsgBox result goes into T_NumRec. The value 6 is the Yes result, and when
            ' Users_Check(1) is False the answer is taken as Yes without asking.
            T_NumRec = MsgBox(LMessage(6), vbYesNo + vbCritical, STitle)
        Else
            T_NumRec = 6
        End If
        If T_NumRec = 6 Then
            Me.Cursor = Cursors.WaitCursor
            Call Open_Net()
            '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            Dim SQLRow As DataGridViewRow
            '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            For Each SQLRow In DG.SelectedRows
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                PassGo = True
                If PassGo = True Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                        GSQLCmd.CommandText = "SELECT * FROM ACC_E Where [CCode] = '" & Sql_Text(DG.Item(1, SQLRow.Index).Value) & "'"
                        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                        GDR = GSQLCmd.ExecuteReader
                        GDR.Read()
                        ' Any ACC_E row carrying this code blocks the deletion.
                        If GDR.HasRows = True Then
                            PassGo = False
                        End If
                        GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM ACC_E Where [CCode] = '" & Sql_Text(DG.Item(1, SQLRow.Index).Value) & "'"
                        AccessDR = AccessCmd.ExecuteReader
                        AccessDR.Read()
                        If AccessDR.HasRows = True Then
                            PassGo = False
                        End If
                        AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                        MySQLCmd.CommandText = "SELECT * FROM ACC_E Where CCode = '" & Sql_Text(DG.Item(1, SQLRow.Index).Value) & "'"
                        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                        MyDR = MySQLCmd.ExecuteReader
                        MyDR.Read()
                        If MyDR.HasRows = True Then
                            PassGo = False
                        End If
                        MyDR.Close()
                    End If
                End If
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                If PassGo = True Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                        GSQLCmd.CommandText = "SELECT * FROM [ACC_B] Where [CodeR] = '" & Sql_Text(DG.Item(1, SQLRow.Index).Value) & "'"
                        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                        GDR = GSQLCmd.ExecuteReader
                        GDR.Read()
                        ' An ACC_B row whose CodeR equals this code means dependent records exist,
                        ' so the deletion is refused.
                        If GDR.HasRows = True Then
                            PassGo = False
                        End If
                        GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM [ACC_B] Where [CodeR] = '" & Sql_Text(DG.Item(1, SQLRow.Index).Value) & "'"
                        AccessDR = AccessCmd.ExecuteReader
                        AccessDR.Read()
                        If AccessDR.HasRows = True Then
                            PassGo = False
                        End If
                        AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                        MySQLCmd.CommandText = "SELECT * FROM ACC_B Where CodeR = '" & Sql_Text(DG.Item(1, SQLRow.Index).Value) & "'"
                        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                        MyDR = MySQLCmd.ExecuteReader
                        MyDR.Read()
                        If MyDR.HasRows = True Then
                            PassGo = False
                        End If
                        MyDR.Close()
                    End If
                    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                    If PassGo = True Then
                        ' The row is deleted by its Number (column 0) and removed from the grid
                        ' directly, with no full refresh.
                        Call Data_Delete("ACC_B", " Where [Number] = " & DG.Item(0, SQLRow.Index).Value)
                        DG.Rows.RemoveAt(SQLRow.Index)
                    Else
                        MsgBox("لا تستطيع حذف الزبون لوجود زبائن تابعة له", MsgBoxStyle.Exclamation, STitle)
                    End If
                Else
                    MsgBox("لا تستطيع حذف زبون مرتبط بعمليات حسابية", MsgBoxStyle.Exclamation, STitle)
                End If
                ' Keeps the form responsive, and lets the warning boxes repaint, between rows.
                Call Application.DoEvents()
            Next
            '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            Me.Cursor = Cursors.Default
            ' Runs after the loop, so the buttons are disabled if the last row was deleted.
            Call S_Enabled()
            Call Close_Net()
            '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            If DG.RowCount > 0 Then
                TQty.Text = "عدد الزبائن : " & Me.DG.Rows.Count
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                If DatabaseType = DatabaseTypes.SQLServer Then
                    GSQLCmd.CommandText = "Select Sum([Rased]) AS SMaden From [ACC_B]" & SWhere & TSFilter & " And [SRased] = 'مدين' And [SNoName] = 'فرعي'"
                    GDR = GSQLCmd.ExecuteReader
                    GDR.Read()
                    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                    Maden.Text = "الأرصدة المدينة : " & Round(If(IsDBNull(GDR("SMaden")), 0, GDR("SMaden")), Users_Digits)
                    GDR.Close()
                    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                    GSQLCmd.CommandText = "Select Sum([Rased]) AS SDaen From [ACC_B]" & SWhere & TSFilter & " And [SRased] = 'دائن' And [SNoName] = 'فرعي'"
                    GDR = GSQLCmd.ExecuteReader
                    GDR.Read()
                    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                    Daen.Text = "الأرصدة الدائنة : " & Round(If(IsDBNull(GDR("SDaen")), 0, GDR("SDaen")), Users_Digits)
                    GDR.Close()
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    AccessCmd.CommandText = "Select Sum([Rased]) AS SMaden From [ACC_B]" & SWhere & TSFilter & " And [SRased] = 'مدين' And [SNoName] = 'فرعي'"
                    AccessDR = AccessCmd.ExecuteReader
                    AccessDR.Read()
                    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                    Maden.Text = "الأرصدة المدينة : " & Round(If(IsDBNull(AccessDR("SMaden")), 0, AccessDR("SMaden")), Users_Digits)
                    AccessDR.Close()
                    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                    AccessCmd.CommandText = "Select Sum([Rased]) AS SDaen From [ACC_B]" & SWhere & TSFilter & " And [SRased] = 'دائن' And [SNoName] = 'فرعي'"
                    AccessDR = AccessCmd.ExecuteReader
                    AccessDR.Read()
                    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                    Daen.Text = "الأرصدة الدائنة : " & Round(If(IsDBNull(AccessDR("SDaen")), 0, AccessDR("SDaen")), Users_Digits)
                    AccessDR.Close()
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySQLCmd.CommandText = "Select Sum(Rased) AS SMaden From ACC_B" & SWhere & TSFilter & " And SRased = 'مدين' And SNoName = 'فرعي'"
                    MyDR = MySQLCmd.ExecuteReader
                    MyDR.Read()
                    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                    Maden.Text = "الأرصدة المدينة : " & Round(If(IsDBNull(MyDR("SMaden")), 0, MyDR("SMaden")), Users_Digits)
                    MyDR.Close()
                    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                    MySQLCmd.CommandText = "Select Sum(Rased) AS SDaen From ACC_B" & SWhere & TSFilter & " And SRased = 'دائن' And SNoName = 'فرعي'"
                    MyDR = MySQLCmd.ExecuteReader
                    MyDR.Read()
                    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                    Daen.Text = "الأرصدة الدائنة : " & Round(If(IsDBNull(MyDR("SDaen")), 0, MyDR("SDaen")), Users_Digits)
                    MyDR.Close()
                End If
            Else
                TQty.Text = "عدد الزبائن : " & "0"
                Maden.Text = "الأرصدة المدينة : " & "0"
                Daen.Text = "الأرصدة الدائنة : " & "0"
            End If
            '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        End If
    End Sub
    ''' <summary>
    ''' Handles both the button and a double-click on the grid, and opens FrmANA5 for the current
    ''' row through shared values. T_NumRec gets the row's Number, New_Edit(1) follows P04's enabled
    ''' state, and Is_Save(1) is cleared before opening. When Users_Check(10) is True the editor
    ''' opens modeless, Show returns at once, and Is_Save(1) is still False here, so no refresh
    ''' follows from this handler.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG.MouseDoubleClick, P04.Click
        On Error Resume Next
        ' With no rows there is no current row to read, so nothing opens.
        If DG.RowCount = 0 Then Exit Sub
        Dim FrmB As New FrmANA5
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        tCodeR = ""
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        DG.Focus()
        New_Edit(1) = P04.Enabled
        Is_Save(1) = False
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        If Users_Check(10) = True Then
            FrmB.Show(Me)
        Else
            FrmB.ShowDialog(Me)
        End If
        If Is_Save(1) = True Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Opens FrmANA5 for a new record with T_NumRec = 0 and New_Edit(1) = True. When the grid has
    ''' rows, the current row's CodeR is looked up and passed in tCodeR. Otherwise tCodeR stays "".
    ''' </summary>
    Private Sub P05_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim FrmB As New FrmANA5
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        tCodeR = ""
        T_NumRec = 0
        If DG.RowCount > 0 Then
            DG.Focus()
            '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' CodeR is not among the grid's columns, so the full row is fetched by Number.
                GSQLCmd.CommandText = "SELECT * FROM [ACC_B] Where [Number] = " & DG.Item(0, DG.CurrentRow.Index).Value
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                If GDR.HasRows = True Then
                    tCodeR = GDR("CodeR")
                End If
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [ACC_B] Where [Number] = " & DG.Item(0, DG.CurrentRow.Index).Value
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                If AccessDR.HasRows = True Then
                    tCodeR = AccessDR("CodeR")
                End If
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_B Where Number = " & DG.Item(0, DG.CurrentRow.Index).Value
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                If MyDR.HasRows = True Then
                    tCodeR = MyDR("CodeR")
                End If
                MyDR.Close()
            End If
        End If
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        Is_Save(1) = False
        New_Edit(1) = True
        If Users_Check(10) = True Then
            FrmB.Show(Me)
        Else
            FrmB.ShowDialog(Me)
        End If
        If Is_Save(1) = True Then
            Call Flex_Ref()
        End If
    End Sub
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' Header and Footer are shared values set before printing. The footer joins the current
        ' count and the two total labels.
        Header = "* قائمة بطاقات الزبائن *"
        Footer = TQty.Text & "    " & Maden.Text & "    " & Daen.Text
        Call ClassPrinterA.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Call Flex_Ref()
    End Sub
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        ' When FrmFixedA returns with PassGo True, the column lists are rebuilt before the
        ' refresh, because the widths or captions may have changed.
        T_NumRec = 2
        FrmFixedA.ShowDialog(Me)
        If PassGo = True Then
            Call Get_Fields()
            Call Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ' The grid itself is passed to the export dialog before it opens.
        ExpExcelA.DG = DG
        ExpExcelA.ShowDialog(Me)
    End Sub
    Private Sub P10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P10.Click
        ' Fetches all ACC_B columns under the grid's current filter and order into a new DataSet,
        ' for report 2.
        Dim MyDataSet As New DataSet
        Call Read_To_DataSet("SELECT * FROM ACC_B" & SWhere & TSFilter & " Order By [Code]", "ACC_B", MyDataSet)
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        Call ClassReportA.Print_Crystal(MyDataSet, 2, True)
        MyDataSet.Clear()
    End Sub
    ''' <summary>
    ''' Reads the current row's Code into the shared tCode before FrmAAA7 opens, modal or modeless
    ''' on Users_Check(10). If the lookup finds no row, tCode keeps its earlier value.
    ''' </summary>
    Private Sub P11_Click(sender As System.Object, e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim FrmB As New FrmAAA7
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        DG.Focus()
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM [ACC_B] Where [Number] = " & DG.Item(0, DG.CurrentRow.Index).Value
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            If GDR.HasRows = True Then
                tCode = GDR("Code")
            End If
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [ACC_B] Where [Number] = " & DG.Item(0, DG.CurrentRow.Index).Value
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If AccessDR.HasRows = True Then
                tCode = AccessDR("Code")
            End If
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM ACC_B Where Number = " & DG.Item(0, DG.CurrentRow.Index).Value
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            If MyDR.HasRows = True Then
                tCode = MyDR("Code")
            End If
            MyDR.Close()
        End If
        If Users_Check(10) = True Then
            FrmB.Show(Me)
        Else
            FrmB.ShowDialog(Me)
        End If
    End Sub
#End Region
    ''' <summary>
    ''' Pressing Enter in any search box runs the search with every box's current text.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown, Note.KeyDown, Nationality.KeyDown, Phone1.KeyDown, Phone2.KeyDown, Phone3.KeyDown, Fax.KeyDown, Addr1.KeyDown, Addr2.KeyDown, Addr3.KeyDown, Addr4.KeyDown
        If e.KeyCode = Keys.Enter Then Call Flex_Ref()
    End Sub
    Private Sub Addr1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Addr1.SelectedIndexChanged, Addr2.SelectedIndexChanged, Addr3.SelectedIndexChanged, Addr4.SelectedIndexChanged, Nationality.SelectedIndexChanged
        ' Guarded because Load fills these combos, which can raise this event before the form is
        ' ready.
        If Is_SP = False Then Exit Sub
        Call Flex_Ref()
    End Sub
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged, CheckBox3.CheckedChanged
        ' Flex_Ref makes its own Is_SP check, so a checkbox change during Load does nothing.
        Call Flex_Ref()
    End Sub
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Stops the grid's own Enter handling from moving to the next row, so CurrentRow still
            ' points to the row being opened.
            e.SuppressKeyPress = True
            Dim FrmB As New FrmANA5
            '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            tCodeR = ""
            '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            New_Edit(1) = P04.Enabled
            Is_Save(1) = False
            If Users_Check(10) = True Then
                FrmB.Show(Me)
            Else
                FrmB.ShowDialog(Me)
            End If
            If Is_Save(1) = True Then
                Call Flex_Ref()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Toggles the selection mark of the clicked row, both in ACC_B and in the grid cell, with no
    ''' reload. Clicks outside a cell, such as on headers or empty space, are ignored.
    ''' </summary>
    Private Sub DG_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        If DG.HitTest(DG.PointToClient(Control.MousePosition).X, DG.PointToClient(Control.MousePosition).Y).Type <> DataGridViewHitTestType.Cell Then Exit Sub
        ' The last grid column is treated as the SSelect mark, so the column order set by the
        ' field lists must keep SSelect last. An empty value becomes 'X' and anything else becomes
        ' empty.
        If DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "" Then
            Call Data_UpDate("ACC_B", "[SSelect] = 'X'", " Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value))
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "X"
        Else
            Call Data_UpDate("ACC_B", "[SSelect] = ''", " Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value))
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = ""
        End If
    End Sub
End Class
