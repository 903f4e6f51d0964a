''' <summary>
''' Lists Stock_F records whose CodeInv is 4 in grid DG between two dates, narrowed by text boxes,
''' check boxes, user permissions and an optional filter string, and shows their count and SolNet
''' sum. Nearly every event ends in Flex_Ref. Flex_Ref has Reading_Record rebuild SWhere, appends
''' TSFilter, queries the active database type with STable as the column list, binds the result
''' through DT and calls S_Enabled to set the buttons. Is_SP gates Flex_Ref and stays False while
''' Load sets up controls. Buttons open, add, delete, print, export and renumber records, passing
''' data to other forms through shared globals such as T_NumRec, New_Edit(17) and Is_Save(17).
''' </summary>
Public Class FrmSAA5
    Dim Xi As Integer
    ''' <summary>
    ''' Shared by P10, which fills it for the report, and P11, which reads all records to renumber
    ''' them; each clears it when done.
    ''' </summary>
    Dim DS As DataSet = New DataSet
    ''' <summary>
    ''' Grid source; Flex_Ref empties its rows and columns before each load so DT.Load rebuilds the
    ''' schema from the query.
    ''' </summary>
    Dim DT As DataTable = New DataTable
    ''' <summary>
    ''' While False, Flex_Ref returns at once, so events fired while Load sets the dates and NoInv
    ''' do not query; Load sets it True before its own refresh.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Parallel lists with one entry per grid column in the same order; index 0 is the Number
    ''' column that Get_Fields adds first.
    ''' </summary>
    Dim Width_List As New ListBox, Field_List As New ListBox, Caption1_List As New ListBox, Caption2_List As New ListBox
    ''' <summary>
    ''' Extra where text from the filter dialog, appended right after SWhere; empty until P02
    ''' succeeds.
    ''' </summary>
    Dim TSFilter As String
    Dim SWhere As String
    Dim STable As String

    ''' <summary>
    ''' Escapes text for a quoted SQL literal by doubling single quotes, so O'Neil becomes O''Neil;
    ''' on MySQL backslashes are doubled as well, so a\b becomes a\\b.
    ''' </summary>
    Private Function SqlText(ByVal S As String) As String
        If DatabaseType = DatabaseTypes.MySql Then S = Replace(S, "\", "\\")
        Return Replace(S, "'", "''")
    End Function

    ''' <summary>
    ''' Builds the where clause into S1. Only the date delimiters depend on the database type:
    ''' Access uses #, the others use quotes. Each text box adds a LIKE '%text%' test, so an empty
    ''' box gives '%%'.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        S1 = S1 & " And [Code] Like '%" & SqlText(SCode.Text) & "%' And [Name] Like '%" & SqlText(SName.Text) & "%' And [Note] Like '%" & _
                                          SqlText(Note.Text) & "%' And [CCode] Like '%" & SqlText(CCode.Text) & "%' And [Customer] Like '%" & _
                                          SqlText(Customer.Text) & "%' And [SalesMan] Like '%" & SqlText(SalesMan.Text) & "%' And [NumInv] Like '%" & _
                                          SqlText(NumInv.Text) & "%' And [CodeInv] = 4" & SSP(11)
        ' NoInv is matched exactly rather than with LIKE, and only when it has text.
        If NoInv.Text <> "" Then S1 = S1 & " And [NoInv] = '" & SqlText(NoInv.Text) & "'"
        ' Audit conditions stack with And. Without permission 118, only unaudited rows are kept,
        ' so CheckBox3 then adds a contradictory Audit = True and the grid is empty. Checking both
        ' CheckBox3 and CheckBox4 also yields no rows. SQL Server compares the column to the
        ' strings 'True' and 'False'; the others compare it to boolean literals.
        If Not Users_CheckL(118) And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Audit] = 'False'"
        If Not Users_CheckL(118) And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Audit] = False"
        If CheckBox3.Checked And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Audit] = 'True'"
        If CheckBox3.Checked And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Audit] = True"
        If CheckBox4.Checked And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Audit] = 'False'"
        If CheckBox4.Checked And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Audit] = False"
        'SP
        If CheckBox5.Checked And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [SP] = 'True'"
        If CheckBox5.Checked And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [SP] = True"
        If Is_SP = False Then S1 = S1 & " And [Number] = 0"
        ' Applied last so it works on the finished clause, bracketed names included.
        If DatabaseType = DatabaseTypes.MySql Then S1 = Replace_MySql(S1)
    End Sub

    ''' <summary>
    ''' Rebuilds the column lists. Number goes first with width 0 so it lines up with the leading
    ''' [Number] in Flex_Ref's SELECT and with column 0 of DG, which P03, P04 and DG_KeyDown read as
    ''' the record key. Read_Records then appends the rest, using STable and context 22.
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
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 22)
    End Sub

    ''' <summary>
    ''' Loads the column lists before the first refresh needs them, then fills most of the main
    ''' form's area with a 20-pixel margin.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Get_Fields()
        Me.Top = 20
        Me.Left = 20
        Me.Width = (FrmMain.ToolStrip1.Width) - 40
        Me.Height = FrmMain.Height - 40
        CheckBox5.Visible = Users_CheckL(116)
    End Sub

    ''' <summary>
    ''' Moves the filter controls and stretches the text boxes by the change in GroupBox1's width.
    ''' For example, if the form grows by 100 pixels, GroupBox1 grows by 100 and Xi becomes 100.
    ''' Each shifted control then moves 100 to the right, and each stretched box and DG widen by
    ''' 100.
    ''' </summary>
    Private Sub FrmSAA5_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi
        DG.Width = DG.Width + Xi
        Label8.Left = Label8.Left + Xi
        FDate.Left = FDate.Left + Xi
        Label7.Left = Label7.Left + Xi
        TDate.Left = TDate.Left + Xi
        Label6.Left = Label6.Left + Xi
        NoInv.Left = NoInv.Left + Xi
        Label2.Left = Label2.Left + Xi
        NumInv.Left = NumInv.Left + Xi
        Label4.Left = Label4.Left + Xi
        SCode.Left = SCode.Left + Xi
        SName.Width = SName.Width + Xi
        Label5.Left = Label5.Left + Xi
        CCode.Left = CCode.Left + Xi
        Customer.Width = Customer.Width + Xi
        Label1.Left = Label1.Left + Xi
        SalesMan.Width = SalesMan.Width + Xi
        Label3.Left = Label3.Left + Xi
        Note.Width = Note.Width + Xi
        SubTotal.Width = SubTotal.Width + Xi
        ' DG takes the height left after the tool strip, the filter group and the totals bar, less
        ' 62 pixels; the two total labels each get a third of the bar.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        TQty.Width = CInt(SubTotal.Width / 3)
        STotal.Width = CInt(SubTotal.Width / 3)
    End Sub

    ''' <summary>
    ''' Sets button availability from permissions; with an empty grid, the buttons that act on rows
    ''' are disabled.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(113)
        If DG.RowCount > 0 Then
            P11.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
            P03.Enabled = Users_CheckL(114)
            P04.Enabled = Users_CheckL(112)
            P06.Enabled = Users_CheckL(115)
            P09.Enabled = Users_CheckL(115)
            P10.Enabled = Users_CheckL(115)
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P11.Enabled = False
        End If
        ' Assigned after the If, so P08's final state comes from the permission alone, even when
        ' the grid is empty.
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        ' Adding a record needs a NoInv value, since P05 passes NoInv.Text on through tNoInv.
        If NoInv.Text = "" Then P05.Enabled = False
    End Sub

    ''' <summary>
    ''' Reloads the grid and totals from the current filters. The grid is unbound before DT is
    ''' cleared, so DT.Load can rebuild the columns from the new query while nothing is bound to it.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub
        Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        DT.Columns.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' The reader is closed before the totals query below reuses this command and
            ' connection.
            GSQLCmd = New SqlClient.SqlCommand("SELECT [Number], " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New System.Data.OleDb.OleDbCommand("SELECT [Number], " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT Number, " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By Date, NumB", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            S_Enabled()
        End If
        ' Applies captions and widths from the parallel lists to the freshly loaded columns.
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)
        If DG.RowCount > 0 Then
            TQty.Text = "عدد البطاقات : " & DG.Rows.Count
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' Reuses the command built above with the same where text, so the sum covers the
                ' same filters as the grid; Math.Round trims it to Users_Digits places.
                GSQLCmd.CommandText = "Select Sum([SolNet]) AS STotal From [Stock_F]" & SWhere & TSFilter
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                STotal.Text = "إجمالي البطاقات : " & Math.Round(GDR("STotal"), Users_Digits)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "Select Sum([SolNet]) AS STotal From [Stock_F]" & SWhere & TSFilter
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                STotal.Text = "إجمالي البطاقات : " & Math.Round(AccessDR("STotal"), Users_Digits)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "Select Sum(SolNet) AS STotal From Stock_F" & SWhere & TSFilter
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                STotal.Text = "إجمالي البطاقات : " & Math.Round(MyDR("STotal"), Users_Digits)
                MyDR.Close()
            End If
        Else
            ' With no rows, both labels are set to zero without querying.
            TQty.Text = "عدد البطاقات : 0"
            STotal.Text = "إجمالي البطاقات : 0"
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Sets grid-wide styles on each formatted cell, giving rows that alternate light green and
        ' white.
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub FrmSAA5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Is_SP stays False while the salesman list, the date range and the NoInv choice are set, so
    ''' their change events do nothing. NoInv.Items(1) needs at least two entries. The grid is
    ''' loaded once, at the end.
    ''' </summary>
    Private Sub FrmSAA5_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Is_SP = False
        Read_Text(SalesMan, "Stock_F", "SalesMan")
        Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Auto_Size()
        NoInv.Text = NoInv.Items(1)
        TSFilter = ""
        Is_SP = True
        Flex_Ref()
    End Sub

    Private Sub FrmSAA5_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' T_NumRec is set to 22, the same context Get_Fields passes to Read_Records, before the shared
    ''' filter dialog opens. When PassGo reports success, SFilter is appended to the where clause,
    ''' so it must continue that clause.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 22
        FrmFilterA.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Deletes each selected record, asking first only when Users_Check(1) holds. For each row it
    ''' removes the Stock_D lines whose NumInv equals the row's Number, then the Stock_F header,
    ''' then the Stock_G rows.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next
        If Users_Check(1) Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle)
        Else
            T_NumRec = MsgBoxResult.Yes
        End If
        If T_NumRec = MsgBoxResult.Yes Then
            Cursor = Cursors.WaitCursor
            Open_Net()
            Dim i As DataGridViewRow
            For Each i In DG.SelectedRows
                T_NumRec = DG(0, i.Index).Value
                ' Err is cleared per row so that, under On Error Resume Next, a grid row is
                ' removed only when its own three deletes raised no error.
                Err.Clear()
                Data_Delete("Stock_D", " Where [NumInv] <> 0 And [NumInv] = " & T_NumRec)
                Data_Delete("Stock_F", " Where [Number] = " & T_NumRec)
                Data_Delete("Stock_G", " Where [Number] = " & T_NumRec)
                Application.DoEvents()
                If Err.Number = 0 Then DG.Rows.RemoveAt(i.Index)
            Next
            Cursor = Cursors.Default
            S_Enabled()
            Close_Net()
            ' Recomputes the totals with the command objects left by the last Flex_Ref instead of
            ' reloading the grid.
            If DG.RowCount > 0 Then
                TQty.Text = "عدد البطاقات : " & DG.Rows.Count
                If DatabaseType = DatabaseTypes.SQLServer Then
                    GSQLCmd.CommandText = "Select Sum([SolNet]) AS STotal From [Stock_F]" & SWhere & TSFilter
                    GDR = GSQLCmd.ExecuteReader
                    GDR.Read()
                    STotal.Text = "إجمالي البطاقات : " & Math.Round(GDR("STotal"), Users_Digits)
                    GDR.Close()
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    AccessCmd.CommandText = "Select Sum([SolNet]) AS STotal From [Stock_F]" & SWhere & TSFilter
                    AccessDR = AccessCmd.ExecuteReader
                    AccessDR.Read()
                    STotal.Text = "إجمالي البطاقات : " & Math.Round(AccessDR("STotal"), Users_Digits)
                    AccessDR.Close()
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySQLCmd.CommandText = "Select Sum(SolNet) AS STotal From Stock_F" & SWhere & TSFilter
                    MyDR = MySQLCmd.ExecuteReader
                    MyDR.Read()
                    STotal.Text = "إجمالي البطاقات : " & Math.Round(MyDR("STotal"), Users_Digits)
                    MyDR.Close()
                End If
            Else
                TQty.Text = "عدد البطاقات : 0"
                STotal.Text = "إجمالي البطاقات : 0"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the selected record in FrmSNA5, from the button or a double-click. State travels
    ''' through globals: T_NumRec carries column 0 (Number), New_Edit(17) follows P04's enabled
    ''' state, and tNoInv holds the chosen NoInv. Users_Check(10) picks a modeless or a modal
    ''' window, and the grid reloads when Is_Save(17) is set afterwards.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim FrmNA = New FrmSNA5
        Is_Save(17) = False
        tNoInv = NoInv.Text
        DG.Focus()
        New_Edit(17) = P04.Enabled
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        If Users_Check(10) Then
            FrmNA.Show(Me)
        Else
            FrmNA.ShowDialog(Me)
        End If
        If Is_Save(17) Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Same handoff as P04 but for a new record: T_NumRec is 0 and New_Edit(17) is True.
    ''' </summary>
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim FrmNA = New FrmSNA5
        Is_Save(17) = False
        tNoInv = NoInv.Text
        New_Edit(17) = True
        T_NumRec = 0
        If Users_Check(10) Then
            FrmNA.Show(Me)
        Else
            FrmNA.ShowDialog(Me)
        End If
        If Is_Save(17) Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Header and Footer are set before printing; the footer joins the count and total labels.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = "* قائمة طلبيات الشراء وعروض الأسعار *"
        Footer = TQty.Text & "    " & STotal.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub

    ''' <summary>
    ''' Resets the date range through Get_Dates and reloads.
    ''' </summary>
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Column layout dialog for context 22. On success the column lists are rebuilt before the
    ''' refresh, since Flex_Size_Caption reads them.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 22
        FrmFixedA.ShowDialog(Me)
        If PassGo Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelA.DG = DG
        ExpExcelA.ShowDialog(Me)
    End Sub

    Private Sub P10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P10.Click
        ' Queries Stock_F_G with the same SWhere and TSFilter as the grid, so the report uses the
        ' grid's filters; DS is emptied afterwards.
        Read_To_DataSet("SELECT * FROM Stock_F_G" & SWhere & TSFilter & " Order By [Date], [NumB]", "Stock_F_G", DS)
        ClassReportA.Print_Crystal(DS, 64, True)
        DS.Clear()
    End Sub

    ''' <summary>
    ''' Renumbers every CodeInv 4 record, not only the filtered ones. In Date then NumB order, each
    ''' record gets NumB 1, 2, 3 and so on, plus a rebuilt NumInv. When Users_Check(4) holds, NumInv
    ''' is the year, then 6, then Number formatted with tUsers_ACC_T_InvDigit. For example, year 5,
    ''' format 0000 and Number 7 give 560007; parts with no setting are left out. Otherwise the
    ''' existing NumInv is written back.
    ''' </summary>
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        Dim Code_Num As String = ""
        If MsgBox(LMessage(19), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) <> MsgBoxResult.Yes Then Exit Sub
        Cursor = Cursors.WaitCursor
        Open_Net()
        Dim N_Bon As Integer = 1
        Read_To_DataSet("SELECT * FROM [Stock_F] Where [CodeInv] = 4 Order By [Date], [NumB]", "Stock_F", DS)
        Dim Cod_Num, I As Integer
        For I = 0 To DS.Tables("Stock_F").Rows.Count - 1
            If Users_Check(4) Then
                Cod_Num = DS.Tables("Stock_F").Rows(I).Item("Number").ToString
                If Users_ACC_T_Year <> 0 And tUsers_ACC_T_InvDigit <> "" Then
                    Code_Num = Users_ACC_T_Year & "6" & Cod_Num.ToString(tUsers_ACC_T_InvDigit)
                ElseIf Users_ACC_T_Year = 0 And tUsers_ACC_T_InvDigit <> "" Then
                    Code_Num = "6" & Cod_Num.ToString(tUsers_ACC_T_InvDigit)
                ElseIf Users_ACC_T_Year <> 0 And tUsers_ACC_T_InvDigit = "" Then
                    Code_Num = Users_ACC_T_Year & "6" & Cod_Num
                Else
                    Code_Num = Cod_Num
                End If
            Else
                Code_Num = DS.Tables("Stock_F").Rows(I).Item("NumInv").ToString
            End If
            T_NumRec = DS.Tables("Stock_F").Rows(I).Item("Number").ToString
            Data_UpDate("Stock_F", "[NumB] = " & N_Bon & ", [NumInv] = '" & Code_Num & "'", " Where [Number] = " & T_NumRec)
            Application.DoEvents()
            N_Bon += 1
        Next
        DS.Clear()
        Flex_Ref()
        Close_Net()
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Handles both NoInv and SalesMan; Is_SP keeps the changes made during Load from querying.
    ''' </summary>
    Private Sub SalesMan_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoInv.SelectedIndexChanged, SalesMan.SelectedIndexChanged
        If Is_SP = False Then
            Exit Sub
        Else
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Pressing Enter in any filter box or date picker applies the filters.
    ''' </summary>
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SName.KeyDown, SCode.KeyDown, SalesMan.KeyDown, Note.KeyDown, NumInv.KeyDown, Customer.KeyDown, CCode.KeyDown, FDate.KeyDown, TDate.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Each toggle of an audit or SP checkbox reloads the grid at once.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged
        Flex_Ref()
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key keeps the grid from moving to the next row, so CurrentRow stays
            ' the chosen row; the rest is the same handoff as P04.
            e.SuppressKeyPress = True
            Dim FrmNA = New FrmSNA5
            New_Edit(17) = P04.Enabled
            Is_Save(17) = False
            tNoInv = NoInv.Text
            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            If Users_Check(10) Then
                FrmNA.Show(Me)
            Else
                FrmNA.ShowDialog(Me)
            End If
            If Is_Save(17) Then Flex_Ref()
        End If
    End Sub
End Class
