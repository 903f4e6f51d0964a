''' <summary>
''' Builds a grouped report from Stock_F_G for a date range, shows it in the DG grid and puts three
''' summed totals in the labels under it. Reading_Record turns the date pickers, the two checked
''' lists and the text and combo filters into a WHERE clause in SWhere. Flex_Ref selects NumCode
''' plus the STable column list, grouped by NumCode, Code and Name, with any HAVING text from
''' TSFilter. It then runs a second query over the same grouping to sum Maden, Daen and SSolRet.
''' Load calls Get_Fields, through Auto_Size, before the first Flex_Ref, and keeps Is_SP False until
''' then so that filling the controls starts no refresh.
''' </summary>
Public Class FrmBAE52
    ''' <summary>
    ''' Xi holds the width change during a resize. DT is the table bound to DG. While Is_SP is
    ''' False, change events do not refresh, and Reading_Record also limits rows to [NumCode] = 0.
    ''' </summary>
    Dim Xi As Integer, DT As New DataTable, Ok As Boolean = False, Is_SP As Boolean = False
    ''' <summary>
    ''' Set while a List1 refresh is queued, so a batch of ItemCheck events posts only one refresh.
    ''' </summary>
    Dim List1_Posted As Boolean = False
    ''' <summary>
    ''' Four parallel lists in which index i describes the same grid column: field name, width and
    ''' captions. Index 0 is always the NumCode column.
    ''' </summary>
    Dim Width_List As New ListBox, Field_List As New ListBox, Caption1_List As New ListBox, Caption2_List As New ListBox
    ''' <summary>
    ''' TSFilter is empty or a " HAVING ..." clause. SWhere is the WHERE clause last built. STable
    ''' is spliced into both SELECTs as the column list.
    ''' </summary>
    Dim TSFilter As String, SWhere As String, STable As String

    ''' <summary>
    ''' Makes user text safe to put inside single quotes by doubling each quote, so O'Neil becomes
    ''' O''Neil. On MySQL each backslash is doubled first, since MySQL string literals treat
    ''' backslash as an escape, so a\b becomes a\\b.
    ''' </summary>
    Private Function SqlText(ByVal S As String) As String
        If MdlConnection.DatabaseType = DatabaseTypes.MySql Then S = Replace(S, "\", "\\")
        Return Replace(S, "'", "''")
    End Function
    ''' <summary>
    ''' Writes the whole WHERE clause into SS. For each of the three database types the date
    ''' assignment replaces what SS held, and every later filter is appended with " And ".
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        On Error Resume Next

        If MdlConnection.DatabaseType = DatabaseTypes.SQLServer Then
            ' SQL Server and MySQL get the dates as quoted strings in the MdlConnection.R_Date
            ' format, while Access gets them between # delimiters.
            SS = " Where [Date] Between '" & Format(FDate.Value, MdlConnection.R_Date) & "' And '" & Format(TDate.Value, MdlConnection.R_Date) & "'"
        Else
            If MdlConnection.DatabaseType = DatabaseTypes.Access Then
                SS = " Where [Date] Between #" & Format(FDate.Value, MdlConnection.R_Date) & "# And #" & Format(TDate.Value, MdlConnection.R_Date) & "#"
            Else
                If MdlConnection.DatabaseType = DatabaseTypes.MySql Then
                    SS = " Where [Date] Between '" & Format(FDate.Value, MdlConnection.R_Date) & "' And '" & Format(TDate.Value, MdlConnection.R_Date) & "'"
                End If
            End If
        End If
        ' Each unchecked item adds an exclusion on [NoInvE] by its exact text. For example,
        ' unchecking "Cash Sales" appends And [NoInvE] <> 'Cash Sales'. An item unchecked in
        ' either list is excluded.
        For i = 0 To List1.Items.Count - 1
            If Not List1.GetItemChecked(i) Then
                SS &= " And [NoInvE] <> '" & List1.Items(i) & "'"
            End If
        Next
        For i = 0 To List2.Items.Count - 1
            If Not List2.GetItemChecked(i) Then
                SS &= " And [NoInvE] <> '" & List2.Items(i) & "'"
            End If
        Next
        ' When a box is empty its pattern becomes '%%', which does not narrow the match. This line
        ' also keeps only CodeInv values 0, 1, 2, 8 and 9 and drops two fixed NoInv values.
        SS &= " And [Money] Like '%" & SqlText(SMoney.Text) & "%' And [NumInv] Like '%" & SqlText(NumInv.Text) & "%' And ([CodeInv] = 0 Or [CodeInv] = 1 Or [CodeInv] = 2 Or [CodeInv] = 8 Or [CodeInv] = 9) And [NoInv] <> 'إدخال أمانات' And [NoInv] <> 'إخراج أمانات' And [G_Name] Like '%" & SqlText(BName.Text) & "%'"
        ' A code range with open ends. Start only gives >=, end only gives <=, both give both, and
        ' neither adds nothing. Emptiness is tested after Trim, but the untrimmed text is what
        ' goes into the SQL. For example, SCode "100" with CCode empty gives And [Code] >= '100'.
        If Not Trim(SCode.Text) = "" And Trim(CCode.Text) = "" Then
            SS &= " And [Code] >= '" & SqlText(SCode.Text) & "'"
        ElseIf Trim(SCode.Text) = "" And Not Trim(CCode.Text) = "" Then
            SS &= " And [Code] <= '" & SqlText(CCode.Text) & "'"
        ElseIf Not Trim(SCode.Text) = "" And Not Trim(CCode.Text) = "" Then
            SS &= " And [Code] >= '" & SqlText(SCode.Text) & "' And [Code] <= '" & SqlText(CCode.Text) & "'"
        End If

        ' The same open-ended range rule as for Code, here on G_Code with the F_Code and T_Code
        ' boxes.
        If Not Trim(F_Code.Text) = "" And Trim(T_Code.Text) = "" Then
            SS &= " And G_Code >= '" & SqlText(F_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) = "" And Not Trim(T_Code.Text) = "" Then
            SS &= " And G_Code <= '" & SqlText(T_Code.Text) & "'"
        ElseIf Not Trim(F_Code.Text) = "" And Not Trim(T_Code.Text) = "" Then
            SS &= " And G_Code >= '" & SqlText(F_Code.Text) & "' And G_Code <= '" & SqlText(T_Code.Text) & "'"
        End If

        ' The combo filters match exactly and are skipped when blank. They are not trimmed.
        If Not SGroup.Text = "" Then SS &= " And [SGroup] = '" & SqlText(SGroup.Text) & "'"
        If Not Mensure.Text = "" Then SS &= " And [Mensure] = '" & SqlText(Mensure.Text) & "'"
        If Not SStock.Text = "" Then SS &= " And [Stock] = '" & SqlText(SStock.Text) & "'"

        If Is_SP = False Then
            SS = SS & " And [NumCode] = 0"
        End If
        ' For MySQL the finished clause, including its bracketed names, is passed through
        ' MdlConnection.Replace_MySql.
        If DatabaseType = DatabaseTypes.MySql Then
            SS = MdlConnection.Replace_MySql(SS)
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the column description lists. Index 0 is seeded with NumCode at width 0, matching
    ''' the first column of the SELECT that the open-record handlers read. Read_Records then appends
    ''' the rest for report 136, receiving STable along with the lists.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next

        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()

        Field_List.Items.Add("NumCode")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 136)
        For i = 0 To Field_List.Items.Count - 1
            ' Without the Can_Sell_Price_Less_BuyPrice permission, the SSolRet column keeps its
            ' place but gets width 0.
            If Not MdlConnection.Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) And Field_List.Items(i) = "SSolRet" Then Width_List.Items(i) = 0
        Next
    End Sub
    ''' <summary>
    ''' Loads the column setup, then places the form 20 pixels inside the main window. Setting Width
    ''' and Height raises SizeChanged, which lays out the controls.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Get_Fields()
        Top = 20
        Left = 20
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40
        Exit Sub
    End Sub
    ''' <summary>
    ''' Xi is the new GroupBox width minus the old one. The grid, the two lists and SubTotal take
    ''' the full change. One column of filters moves by two thirds of it and another by one third.
    ''' For example, a gain of 300 moves List1 by 300, F_Code by 200 and SCode by 100.
    ''' </summary>
    Private Sub FrmBAE52_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi
        DG.Width = DG.Width + Xi
        List1.Left = List1.Left + Xi
        List2.Left = List2.Left + Xi

        Label10.Left = Label10.Left + Xi / 3 * 2
        F_Code.Left = F_Code.Left + Xi / 3 * 2
        Label13.Left = Label13.Left + Xi / 3 * 2
        T_Code.Left = T_Code.Left + Xi / 3 * 2
        Label5.Left = Label5.Left + Xi / 3 * 2
        BName.Left = BName.Left + Xi / 3 * 2
        Label7.Left = Label7.Left + Xi / 3 * 2
        Mensure.Left = Mensure.Left + Xi / 3 * 2

        Label1.Left = Label1.Left + Xi / 3
        SCode.Left = SCode.Left + Xi / 3
        Label11.Left = Label11.Left + Xi / 3
        CCode.Left = CCode.Left + Xi / 3
        Label9.Left = Label9.Left + Xi / 3
        SGroup.Left = SGroup.Left + Xi / 3
        Label8.Left = Label8.Left + Xi / 3
        SStock.Left = SStock.Left + Xi / 3
        SubTotal.Width = SubTotal.Width + Xi

        ' The grid takes the height left after the toolbar, the filter box, the totals strip and a
        ' fixed 62-pixel margin.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62

        ' The three total labels split the totals strip into equal thirds.
        Maden.Width = SubTotal.Width / 3
        Daen.Width = SubTotal.Width / 3
        SumRet.Width = SubTotal.Width / 3
    End Sub
    ''' <summary>
    ''' Action buttons need both rows in the grid and their numeric permission. P08 and SumRet
    ''' visibility are set after the If, so they follow only the permission, even when the grid is
    ''' empty.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P04.Enabled = MdlConnection.Users_CheckL(2)
            P06.Enabled = MdlConnection.Users_CheckL(164)
            P09.Enabled = MdlConnection.Users_CheckL(164)
            P10.Enabled = MdlConnection.Users_CheckL(164)
            P11.Enabled = MdlConnection.Users_CheckL(153)
        Else
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P11.Enabled = False
        End If
        P08.Enabled = MdlConnection.Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)

        SumRet.Visible = MdlConnection.Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub
    ''' <summary>
    ''' Rebuilds SWhere, unbinds and empties the grid, runs the grouped query for the current
    ''' database type, applies captions and widths, then fills the totals.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next

        Me.Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        ' The grid is detached from DT before DT.Clear, so the grid is not bound to a table while
        ' it is being emptied.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()

        ' Under On Error Resume Next a failing statement is skipped. Clearing Err here means the
        ' message box reports only errors from the query block.
        Err.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Every column in STable must be valid under this GROUP BY. TSFilter comes after GROUP
            ' BY, so it acts as a HAVING condition on the groups.
            GSQLCmd = New SqlClient.SqlCommand("SELECT [NumCode], " & STable & " FROM Stock_F_G" & SWhere & " Group By [NumCode], [Code], [Name]" & TSFilter & " Order By [Code]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDb.OleDbCommand("SELECT [NumCode], " & STable & " FROM Stock_F_G" & SWhere & " Group By [NumCode], [Code], [Name]" & TSFilter & " Order By [Code]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT NumCode, " & STable & " FROM Stock_F_G" & SWhere & " Group By NumCode, Code, Name" & TSFilter & " Order By Code", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            S_Enabled()
        End If

        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)

        ' The totals are reset first, so they read 0 when the query returns no rows.
        Maden.Text = "Purchases Total : 0"
        Daen.Text = "Sales Total : 0"
        SumRet.Text = "Profits Total : 0"

        If DG.RowCount > 0 Then
            If MdlConnection.DatabaseType = DatabaseTypes.SQLServer Then
                ' Sums the same grouped rows shown in the grid by wrapping the grouped query as a
                ' derived table. This needs Maden, Daen and SSolRet among the STable columns. Each
                ' sum is rounded to Users_Digits places.
                GSQLCmd.CommandText = "Select Sum(Maden) AS SMaden, Sum(Daen) AS SDaen, Sum(SSolRet) AS SumRet From (SELECT " & STable & ", [NumCode] FROM Stock_F_G" & SWhere & " Group By [Code], [Name], [NumCode]" & TSFilter & ") AS STable"
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                Maden.Text = "Purchases Total : " & Math.Round(GDR("SMaden"), MdlConnection.Users_Digits)
                Daen.Text = "Sales Total : " & Math.Round(GDR("SDaen"), MdlConnection.Users_Digits)
                SumRet.Text = "Profits Total : " & Math.Round(GDR("SumRet"), MdlConnection.Users_Digits)
                GDR.Close()
            ElseIf MdlConnection.DatabaseType = DatabaseTypes.Access Then
                ' Access takes the derived table here without an alias. The SQL Server and MySQL
                ' versions name it STable.
                AccessCmd.CommandText = "Select Sum(Maden) AS SMaden, Sum(Daen) AS SDaen, Sum(SSolRet) AS SumRet From (SELECT " & STable & ", [NumCode] FROM Stock_F_G" & SWhere & " Group By [Code], [Name], [NumCode]" & TSFilter & ")"
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                Maden.Text = "Purchases Total : " & Math.Round(AccessDR("SMaden"), MdlConnection.Users_Digits)
                Daen.Text = "Sales Total : " & Math.Round(AccessDR("SDaen"), MdlConnection.Users_Digits)
                SumRet.Text = "Profits Total : " & Math.Round(AccessDR("SumRet"), MdlConnection.Users_Digits)
                AccessDR.Close()
            ElseIf MdlConnection.DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "Select Sum(Maden) AS SMaden, Sum(Daen) AS SDaen, Sum(SSolRet) AS SumRet From (SELECT " & STable & ", NumCode FROM Stock_F_G" & SWhere & " Group By Code, Name, NumCode" & TSFilter & ") AS STable"
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                Maden.Text = "Purchases Total : " & Math.Round(MyDR("SMaden"), MdlConnection.Users_Digits)
                Daen.Text = "Sales Total : " & Math.Round(MyDR("SDaen"), MdlConnection.Users_Digits)
                SumRet.Text = "Profits Total : " & Math.Round(MyDR("SumRet"), MdlConnection.Users_Digits)
                MyDR.Close()
            End If
        End If

        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Runs for every formatted cell and sets grid-wide colours: yellow rows alternating with
    ''' white.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Yellow
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' List1 gets only the transaction types whose numeric permission the user has, all checked.
    ''' List2 gets every type, checked only when permitted. Through Reading_Record, the unchecked
    ''' List2 entries keep forbidden types out of every query.
    ''' </summary>
    Private Sub Add_List1()
        On Error Resume Next
        List1.Items.Clear()
        List2.Items.Clear()

        If Users_CheckL(61) Then
            List1.Items.Add("Sales", True)
            List1.Items.Add("Returned Sales", True)
            List1.Items.Add("Cash Sales", True)
            List1.Items.Add("Returned Cash Sales", True)
            List2.Items.Add("Sales", True)
            List2.Items.Add("Returned Sales", True)
            List2.Items.Add("Cash Sales", True)
            List2.Items.Add("Returned Cash Sales", True)
        Else
            List2.Items.Add("Sales", False)
            List2.Items.Add("Returned Sales", False)
            List2.Items.Add("Cash Sales", False)
            List2.Items.Add("Returned Cash Sales", False)
        End If
        If Users_CheckL(51) Then
            List1.Items.Add("Purchases", True)
            List1.Items.Add("Returned Purchases", True)
            List2.Items.Add("Purchases", True)
            List2.Items.Add("Returned Purchases", True)
        Else
            List2.Items.Add("Purchases", False)
            List2.Items.Add("Returned Purchases", False)
        End If
        If Users_CheckL(71) Then
            List1.Items.Add("Products Out", True)
            List1.Items.Add("Returned Out", True)
            List1.Items.Add("Products In", True)
            List2.Items.Add("Products Out", True)
            List2.Items.Add("Returned Out", True)
            List2.Items.Add("Products In", True)
        Else
            List2.Items.Add("Products Out", False)
            List2.Items.Add("Returned Out", False)
            List2.Items.Add("Products In", False)
        End If
        If Users_CheckL(101) Then
            List1.Items.Add("POS Cash", True)
            List2.Items.Add("POS Cash", True)
        Else
            List2.Items.Add("POS Cash", False)
        End If
        List1.SelectedIndex = 0
        List2.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Escape closes the form and F5 runs the query again with the current filters.
    ''' </summary>
    Private Sub FrmBAE52_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Is_SP is False while the dates, lists and combos are filled, so their change events do not
    ''' query. The empty SMoney entry lets the user pick a blank, which matches with '%%'. Auto_Size
    ''' runs before the first Flex_Ref because it loads the columns.
    ''' </summary>
    Private Sub FrmBAE52_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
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
    Private Sub FrmBAE52_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Empties the result table when the form closes.
        DT.Clear()
    End Sub
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' After the filter dialog for report 136 succeeds, the first five characters of SFilter are
    ''' replaced by " HAVING ". For example, " And [Maden] &gt; 5" becomes " HAVING [Maden] &gt; 5".
    ''' An empty SFilter clears TSFilter.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        MdlConnection.T_NumRec = 136
        FrmFilterE.ShowDialog(Me)
        If MdlConnection.PassGo = True Then
            If Not SFilter = "" Then SFilter = " HAVING " & Mid(SFilter, 6, Len(SFilter))
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Double-clicking the grid does the same as P04. The current row's first column, NumCode, goes
    ''' into T_NumRec for FrmANE1, and New_Edit(0) copies whether P04 is enabled. Users_Check(10)
    ''' chooses a modeless window over a modal one.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DG.MouseDoubleClick, P04.Click
        On Error Resume Next
        If Not DG.RowCount = 0 Then
            Dim FO As New FrmANE1

            tCodeR = ""
            DG.Focus()
            GSearch(0) = ""
            MdlConnection.New_Edit(0) = Me.P04.Enabled
            MdlConnection.Is_Save(0) = False
            MdlConnection.T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            If MdlConnection.Users_Check(10) Then
                FO.Show(Me)
            Else
                FO.ShowDialog(Me)
            End If
        End If
    End Sub
    ''' <summary>
    ''' The printout header carries the date range, and the footer repeats the totals labels as they
    ''' stand after the last refresh.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        MdlConnection.Header = "Accounts & Profits - From " & FDate.Value & " To " & TDate.Value
        MdlConnection.Footer = Maden.Text & "    " & Daen.Text & "    " & SumRet.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub
    ''' <summary>
    ''' Puts the default date range for Stock_F back into the pickers and queries again.
    ''' </summary>
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' After the column setup dialog succeeds, Get_Fields reloads the columns before the query,
    ''' since the report's column setup may have changed.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        MdlConnection.T_NumRec = 136
        FrmFixedE.ShowDialog(Me)
        If MdlConnection.PassGo = True Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Hands the grid itself to the export dialog.
    ''' </summary>
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelE.DG = Me.DG
        ExpExcelE.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Looks up the ACC_A row whose Number equals the current row's first column and passes its
    ''' Code to FrmAAE2 through tCode. tCode stays empty when no row matches. The command objects
    ''' reused here are the ones Flex_Ref created, which has run whenever the grid has rows.
    ''' </summary>
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount > 0 Then
            Dim FO As New FrmAAE2
            DG.Focus()
            MdlConnection.tCode = ""
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Number] = " & DG.Item(0, DG.CurrentRow.Index).Value
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                If GDR.HasRows Then
                    MdlConnection.tCode = GDR("Code")
                End If
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Number] = " & DG.Item(0, DG.CurrentRow.Index).Value
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows Then
                    MdlConnection.tCode = AccessDR("Code")
                End If
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Number = " & DG.Item(0, DG.CurrentRow.Index).Value
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows Then
                    MdlConnection.tCode = MyDR("Code")
                End If
                MyDR.Close()
            End If

            If Users_Check(10) Then
                FO.Show(Me)
            Else
                FO.ShowDialog(Me)
            End If
        End If
    End Sub
    Private Sub List1_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles List1.ItemCheck
        If Is_SP = False Or List1_Posted Then Exit Sub
        ' ItemCheck comes before the check changes, once for each item that Shift+click flips, so a
        ' single refresh is posted to run after them all.
        List1_Posted = True
        Me.BeginInvoke(New MethodInvoker(AddressOf List1_Ref))
    End Sub
    ''' <summary>
    ''' Clears the flag before refreshing, so the next check posts a new refresh.
    ''' </summary>
    Private Sub List1_Ref()
        List1_Posted = False
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Selecting in any filter combo queries again, except during Load, when the combos are being
    ''' filled.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SGroup.SelectedIndexChanged, SMoney.SelectedIndexChanged, Mensure.SelectedIndexChanged, SStock.SelectedIndexChanged
        If Is_SP = False Then Exit Sub
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter in a text box or date picker applies the filters.
    ''' </summary>
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles BName.KeyDown, NumInv.KeyDown, SGroup.KeyDown, SStock.KeyDown, Mensure.KeyDown, FDate.KeyDown, TDate.KeyDown
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' With permission 1, F4 opens the FrmALE1 picker, seeded with the current text. On OK or Yes,
    ''' column 1 of the picked row is copied into the box. Picking does not refresh, so Enter
    ''' applies it.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = System.Windows.Forms.Keys.F4 And MdlConnection.Users_CheckL(1) Then
            Dim FA As New FrmALE1
            MdlConnection.tCode = SCode.Text
            MdlConnection.tName = ""
            Dim DR As DialogResult = FA.ShowDialog(Me)
            If DR = Windows.Forms.DialogResult.OK Or DR = Windows.Forms.DialogResult.Yes Then SCode.Text = FA.DG.Item(1, FA.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = System.Windows.Forms.Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' The same picker and Enter handling as SCode_KeyDown, for the upper bound of the code range.
    ''' </summary>
    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = System.Windows.Forms.Keys.F4 And MdlConnection.Users_CheckL(1) Then
            Dim FA As New FrmALE1
            MdlConnection.tCode = CCode.Text
            MdlConnection.tName = ""
            Dim DR As DialogResult = FA.ShowDialog(Me)
            If DR = Windows.Forms.DialogResult.OK Or DR = Windows.Forms.DialogResult.Yes Then CCode.Text = FA.DG.Item(1, FA.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = System.Windows.Forms.Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Like the code picker, but it uses FrmBLE1 with permission 11 and passes the selected group
    ''' through tGroup as well.
    ''' </summary>
    Private Sub F_Code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles F_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = System.Windows.Forms.Keys.F4 And MdlConnection.Users_CheckL(11) Then
            Dim FA As New FrmBLE1
            MdlConnection.tCode = F_Code.Text
            MdlConnection.tName = ""
            MdlConnection.tGroup = SGroup.Text
            Dim DR As DialogResult = FA.ShowDialog(Me)
            If DR = Windows.Forms.DialogResult.OK Or DR = Windows.Forms.DialogResult.Yes Then F_Code.Text = FA.DG.Item(1, FA.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = System.Windows.Forms.Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' The same as F_Code_KeyDown, for the upper bound of the G_Code range.
    ''' </summary>
    Private Sub T_Code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles T_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = System.Windows.Forms.Keys.F4 And MdlConnection.Users_CheckL(11) Then
            Dim FA As New FrmBLE1
            MdlConnection.tCode = T_Code.Text
            MdlConnection.tName = ""
            MdlConnection.tGroup = SGroup.Text
            Dim DR As DialogResult = FA.ShowDialog(Me)
            If DR = Windows.Forms.DialogResult.OK Or DR = Windows.Forms.DialogResult.Yes Then T_Code.Text = FA.DG.Item(1, FA.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = System.Windows.Forms.Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Enter in the grid opens the current row the same way P04 does. Suppressing the key stops the
    ''' grid from also moving down a row.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = System.Windows.Forms.Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim FO As New FrmANE1
            MdlConnection.T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            tCodeR = ""
            MdlConnection.New_Edit(0) = Me.P04.Enabled
            MdlConnection.Is_Save(0) = False
            If MdlConnection.Users_Check(10) Then
                MdlConnection.GSearch(0) = ""
                FO.Show(Me)
            Else
                MdlConnection.GSearch(0) = ""
                FO.ShowDialog(Me)
            End If
        End If
    End Sub
    ''' <summary>
    ''' A Shift+left click hands List1 to Change_CheckedListBox and stores the result back in List1.
    ''' The ItemCheck events this causes are merged into one refresh.
    ''' </summary>
    Private Sub List1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            If Control.ModifierKeys And System.Windows.Forms.Keys.Shift Then
                List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub
End Class
