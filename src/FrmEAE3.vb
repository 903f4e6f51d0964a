Imports MySql.Data.MySqlClient
''' <summary>
''' Lists Emp_A attendance rows for a date range, filtered by code, customer, shift and audit state,
''' and shows the count of distinct codes, the summed minutes and those minutes as hours. Toolbar
''' handlers add, edit, delete, print, export and import rows, and most of them end by calling
''' Flex_Ref to reload the grid and totals.
''' </summary>
Public Class FrmEAE3
    ''' <summary>
    ''' Xi holds the old group box width and then the change in width during a resize. i is the
    ''' 1-based spreadsheet column number that the import loop reads from the user text settings.
    ''' </summary>
    Dim Xi, i As Integer
    Private DT As New DataTable
    Private DT1 As New DataTable
    Dim DS As New DataSet
    ''' <summary>
    ''' While Is_SP is False, Shift.SelectedIndexChanged does not refresh, and Reading_Record adds
    ''' "[Number] = 0". Load keeps it False while the shift list is filled and sets it True just
    ''' before the first Flex_Ref.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' These four lists are used only as parallel string lists, so index k in each describes the
    ''' same grid column: field, width and two captions. Get_Fields always puts the Number column at
    ''' index 0 with width 0.
    ''' </summary>
    Dim Width_List As New ListBox, Field_List As New ListBox, Caption1_List As New ListBox, Caption2_List As New ListBox
    ''' <summary>
    ''' SWhere is the WHERE clause built from the controls. TSFilter is extra SQL from the filter
    ''' dialog, appended right after SWhere in every query. STable is passed to Read_Records and
    ''' then spliced into the SELECT as the column list after [Number].
    ''' </summary>
    Dim TSFilter, SWhere, STable As String
    ''' <summary>
    ''' Doubles single quotes so text can sit inside a '...' literal, so O'Neil becomes O''Neil. On
    ''' MySQL, backslashes are doubled as well, because MySQL reads a backslash in a string literal
    ''' as an escape, so a\b becomes a\\b.
    ''' </summary>
    Private Function Sql_Text(ByVal S As String) As String
        If DatabaseType = DatabaseTypes.MySql Then Return Replace(Replace(S, "\", "\\"), "'", "''")
        Return Replace(S, "'", "''")
    End Function
    ''' <summary>
    ''' Builds the WHERE clause into the ByRef argument, which is always SWhere. The date range is
    ''' quoted with # for Access and with ' for the other two engines, both formatted with R_Date.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        ' If any step fails, S1 keeps whatever was built up to that point.
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then
            S1 = " Where [Date] Between '" + Format(FDate.Value, R_Date) + "' And '" + Format(TDate.Value, R_Date) + "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            S1 = " Where [Date] Between #" + Format(FDate.Value, R_Date) + "# And #" + Format(TDate.Value, R_Date) + "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            S1 = " Where [Date] Between '" + Format(FDate.Value, R_Date) + "' And '" + Format(TDate.Value, R_Date) + "'"
        End If
        ' Each box is wrapped in %...%, so an empty box gives Like '%%' and does not narrow that
        ' column.
        S1 = S1 + " And [CCode] Like '%" + Sql_Text(CCode.Text) + "%' And [Customer] Like '%" + Sql_Text(Customer.Text) + "%' And [Shift] Like '%" + Sql_Text(Shift.Text) + "%'"
        ' Without right 28, only unaudited rows are shown whatever the check boxes say. If
        ' CheckBox3 is also ticked, the clause asks for Audit to be both true and false, so no
        ' rows match. SQL Server compares with string literals, the other engines with boolean
        ' keywords.
        If Not Users_EmpChk(28) And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 + " And [Audit] = 'False'"
        If Not Users_EmpChk(28) And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 + " And [Audit] = False"
        ' CheckBox3 limits the rows to audited ones and CheckBox4 to unaudited ones. With both
        ' ticked, the two conditions cancel each other and nothing matches.
        If CheckBox3.Checked And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 + " And [Audit] = 'True'"
        If CheckBox3.Checked And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 + " And [Audit] = True"
        If CheckBox4.Checked And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 + " And [Audit] = 'False'"
        If CheckBox4.Checked And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 + " And [Audit] = False"
        If Is_SP = False Then S1 = S1 + " And [Number] = 0"
        ' The finished clause, which still uses [brackets], goes through Replace_MySql only after
        ' every part has been appended.
        If DatabaseType = DatabaseTypes.MySql Then S1 = Replace_MySql(S1)
    End Sub
    ''' <summary>
    ''' Rebuilds the column lists. Number is added first with width 0, so it becomes grid column 0,
    ''' which P03, P04 and DG_KeyDown read as the record key. Read_Records then appends the rest for
    ''' set 151, the same number given as T_NumRec to the filter and fixed dialogs.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Field_List.Items.Clear() : Width_List.Items.Clear() : Caption1_List.Items.Clear() : Caption2_List.Items.Clear()
        Field_List.Items.Add("Number") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 151)
    End Sub
    ''' <summary>
    ''' Loads the field lists before sizing, then places the form 20 px inside the main window's
    ''' toolbar width and height.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Get_Fields()
        Me.Top = 20 : Me.Left = 20 : Me.Width = FrmMain.ToolStrip1.Width - 40 : Me.Height = FrmMain.Height - 40
    End Sub
    ''' <summary>
    ''' Works in deltas so controls keep their distance from the right edge. For example, if the
    ''' group box goes from 800 to 1000, Xi is 200: the grid and the text boxes grow by 200, and the
    ''' check boxes and shift controls move right by 200.
    ''' </summary>
    Private Sub FrmEAE3_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        On Error Resume Next
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi
        DG.Width = DG.Width + Xi
        CheckBox3.Left = CheckBox3.Left + Xi : CheckBox4.Left = CheckBox4.Left + Xi : Label12.Left = Label12.Left + Xi : Shift.Left = Shift.Left + Xi
        Customer.Width = Customer.Width + Xi : SubTotal.Width = SubTotal.Width + Xi
        ' The grid height takes whatever is left after the toolbar, the group box, the subtotal
        ' strip and a fixed margin of 62.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        ' The three total labels each get a third of the subtotal strip.
        TQty.Width = SubTotal.Width / 3 : Daen.Width = SubTotal.Width / 3 : Maden.Width = SubTotal.Width / 3
    End Sub
    ''' <summary>
    ''' New (P05) and import (P11) depend only on user rights. Delete, edit, print and export also
    ''' need at least one row.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_EmpChk(23) : P11.Enabled = Users_EmpChk(26)
        If DG.RowCount > 0 Then
            P03.Enabled = Users_EmpChk(24) : P04.Enabled = Users_EmpChk(22) : P06.Enabled = Users_EmpChk(25) : P09.Enabled = Users_EmpChk(25) : P10.Enabled = Users_EmpChk(25)
        Else
            P03.Enabled = False : P04.Enabled = False : P06.Enabled = False : P08.Enabled = False : P09.Enabled = False : P10.Enabled = False
        End If
        ' P08 is set after the branch, so the False given in the Else part is always replaced by
        ' this rights check.
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub
    ''' <summary>
    ''' Rebuilds SWhere, unbinds the grid and empties DT, runs the engine-specific SELECT, binds DT
    ''' again and resets the buttons. It then applies the column widths and captions, and for a
    ''' non-empty grid runs two more queries on the same command for the totals.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        DG.DataBindings.Clear() : DG.DataMember = "" : DG.ClearSelection() : DG.DataSource = Nothing : DT.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' [Number] is selected first so it lines up with entry 0 of Field_List, the hidden key
            ' column.
            GSQLCmd = New SqlClient.SqlCommand("SELECT [Number], " + STable + " FROM Emp_A" + SWhere + TSFilter + " Order By [Date], [CCode]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader : DT.Load(GDR) : DG.DataSource = DT : GDR.Close() : S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDb.OleDbCommand("SELECT [Number], " + STable + " FROM Emp_A" + SWhere + TSFilter + " Order By [Date], [CCode]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader : DT.Load(AccessDR) : DG.DataSource = DT : AccessDR.Close() : S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySqlCommand("SELECT Number, " + STable + " FROM Emp_A" + SWhere + TSFilter + " Order By Date, CCode", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader : DT.Load(MyDR) : DG.DataSource = DT : MyDR.Close() : S_Enabled()
        End If
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)
        If DG.RowCount > 0 Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' The same command object is reused with new text. Grouping by CCode gives one row
                ' per distinct code, so rows for codes A, A and B give "Employees Total : 2".
                GSQLCmd.CommandText = "Select [CCode] From [Emp_A]" + SWhere + TSFilter + " Group By [CCode]"
                GDR = GSQLCmd.ExecuteReader : DT1.Load(GDR) : GDR.Close() : TQty.Text = "Employees Total : " & DT1.Rows.Count : DT1.Clear()
                GSQLCmd.CommandText = "Select Sum([Times]) AS STimes From [Emp_A]" + SWhere + TSFilter
                GDR = GSQLCmd.ExecuteReader : GDR.Read()
                Maden.Text = "Working Minutes : " & GDR("STimes")
                ' Turns minutes into an H.MM display: whole hours plus the fractional hour times
                ' 0.6. For 135 minutes: 135 \ 60 = 2, and 135 / 60 = 2.25 has a fraction of .25,
                ' times 0.6 gives .15, so the label shows 2.15 for 2 h 15 min.
                Daen.Text = "Working Hours : " + Format(Math.Round(GDR("STimes") \ 60 + ((GDR("STimes") / 60) - Math.Truncate(GDR("STimes") / 60)) * 0.6, 2), "0.00")
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "Select [CCode] From [Emp_A]" + SWhere + TSFilter + " Group By [CCode]"
                AccessDR = AccessCmd.ExecuteReader : DT1.Load(AccessDR) : AccessDR.Close() : TQty.Text = "Employees Total : " & DT1.Rows.Count : DT1.Clear()
                AccessCmd.CommandText = "Select Sum([Times]) AS STimes From [Emp_A]" + SWhere + TSFilter
                AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                Maden.Text = "Working Minutes : " & AccessDR("STimes")
                Daen.Text = "Working Hours : " + Format(Math.Round(AccessDR("STimes") \ 60 + ((AccessDR("STimes") / 60) - Math.Truncate(AccessDR("STimes") / 60)) * 0.6, 2), "0.00")
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "Select CCode From Emp_A" + SWhere + TSFilter + " Group By CCode"
                MyDR = MySQLCmd.ExecuteReader : DT1.Load(MyDR) : MyDR.Close() : TQty.Text = "Employees Total : " & DT1.Rows.Count : DT1.Clear()
                MySQLCmd.CommandText = "Select Sum(Times) AS STimes From Emp_A" + SWhere + TSFilter
                MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
                Maden.Text = "Working Minutes : " & MyDR("STimes")
                Daen.Text = "Working Hours : " + Format(Math.Round(MyDR("STimes") \ 60 + ((MyDR("STimes") / 60) - Math.Truncate(MyDR("STimes") / 60)) * 0.6, 2), "0.00")
                MyDR.Close()
            End If
        Else
            ' An empty grid skips the total queries and shows zeros.
            TQty.Text = "Employees Total : 0" : Maden.Text = "Working Minutes : 0" : Daen.Text = "Working Hours : 0"
        End If
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Runs for every cell painted and sets the grid-wide colours, which gives pink and white
    ''' alternating rows.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightPink : DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub FrmEAE3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' The order matters. The shift list is filled while Is_SP is False so no query runs early.
    ''' Get_Dates sets the range from Emp_A, the filter is reset, and Auto_Size loads the column
    ''' lists that Flex_Ref needs in STable. Only then is refreshing switched on and run once.
    ''' </summary>
    Private Sub FrmEAE3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Is_SP = False
        Read_Text(Shift, "Emp_S", "Shift")
        ' The blank entry lets the user choose no shift, which becomes Like '%%'.
        Shift.Items.Add("")
        Get_Dates(FDate.Value, TDate.Value, "Emp_A")
        TSFilter = ""
        Auto_Size()
        Is_SP = True
        Flex_Ref()
    End Sub
    Private Sub FrmEAE3_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        ' T_NumRec = 151 tells the shared filter dialog which column set it is working on. The
        ' dialog reports back through PassGo and SFilter.
        T_NumRec = 151 : FrmFilterE.ShowDialog(Me)
        ' In a single-line If, every statement after Then depends on the test, so the grid reloads
        ' only when the dialog was confirmed.
        If PassGo = True Then TSFilter = SFilter : Flex_Ref()
    End Sub
    ''' <summary>
    ''' Deletes the selected grid rows from Emp_A one by one, then refreshes the totals without
    ''' reloading the grid.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next
        ' T_NumRec is reused here to hold the answer. MsgBox returns 6 for Yes. When
        ' Users_Check(1) is off, there is no prompt and the delete goes ahead as if the user said
        ' Yes.
        If Users_Check(1) = True Then T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical Or MsgBoxStyle.YesNo, STitle) Else T_NumRec = 6
        If T_NumRec = 6 Then
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            Dim DGR As DataGridViewRow
            For Each DGR In DG.SelectedRows
                ' The key comes from hidden column 0 of each selected row, and the row is then
                ' taken out of the grid directly.
                Data_Delete("Emp_A", " Where [Number] = " & DG.Item(0, DGR.Index).Value) : DG.Rows.RemoveAt(DGR.Index)
                Application.DoEvents()
            Next
            Me.Cursor = Cursors.Default : S_Enabled() : Close_Net()
            ' The totals use the SWhere and TSFilter from the last Flex_Ref and the command object
            ' it created, so they reflect the deleted rows without reloading the grid.
            If DG.RowCount > 0 Then
                If DatabaseType = DatabaseTypes.SQLServer Then
                    GSQLCmd.CommandText = "Select [CCode] From [Emp_A]" + SWhere + TSFilter + " Group By [CCode]"
                    GDR = GSQLCmd.ExecuteReader : DT1.Load(GDR) : GDR.Close() : TQty.Text = "Employees Total : " & DT1.Rows.Count : DT1.Clear()
                    GSQLCmd.CommandText = "Select Sum([Times]) AS STimes From [Emp_A]" + SWhere + TSFilter
                    GDR = GSQLCmd.ExecuteReader : GDR.Read()
                    Maden.Text = "Working Minutes : " & GDR("STimes")
                    Daen.Text = "Working Hours : " + Format(Math.Round(GDR("STimes") \ 60 + ((GDR("STimes") / 60) - Math.Truncate(GDR("STimes") / 60)) * 0.6, 2), "0.00")
                    GDR.Close()
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    AccessCmd.CommandText = "Select [CCode] From [Emp_A]" + SWhere + TSFilter + " Group By [CCode]"
                    AccessDR = AccessCmd.ExecuteReader : DT1.Load(AccessDR) : AccessDR.Close() : TQty.Text = "Employees Total : " & DT1.Rows.Count : DT1.Clear()
                    AccessCmd.CommandText = "Select Sum([Times]) AS STimes From [Emp_A]" + SWhere + TSFilter
                    AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                    Maden.Text = "Working Minutes : " & AccessDR("STimes")
                    Daen.Text = "Working Hours : " + Format(Math.Round(AccessDR("STimes") \ 60 + ((AccessDR("STimes") / 60) - Math.Truncate(AccessDR("STimes") / 60)) * 0.6, 2), "0.00")
                    AccessDR.Close()
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySQLCmd.CommandText = "Select CCode From Emp_A" + SWhere + TSFilter + " Group By CCode"
                    MyDR = MySQLCmd.ExecuteReader : DT1.Load(MyDR) : MyDR.Close() : TQty.Text = "Employees Total : " & DT1.Rows.Count : DT1.Clear()
                    MySQLCmd.CommandText = "Select Sum(Times) AS STimes From Emp_A" + SWhere + TSFilter
                    MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
                    Maden.Text = "Working Minutes : " & MyDR("STimes")
                    Daen.Text = "Working Hours : " + Format(Math.Round(MyDR("STimes") \ 60 + ((MyDR("STimes") / 60) - Math.Truncate(MyDR("STimes") / 60)) * 0.6, 2), "0.00")
                    MyDR.Close()
                End If
            Else
                TQty.Text = "Employees Total : 0" : Maden.Text = "Working Minutes : 0" : Daen.Text = "Working Hours : 0"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Also runs on a grid double-click. It passes the edit through globals: T_NumRec is the key
    ''' from column 0, tNoInv the current shift text, and New_Edit(24) whether editing is allowed.
    ''' Is_Save(24) is cleared so the editor can signal a save.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim FHR As New FrmENE3 : DG.Focus() : New_Edit(24) = P04.Enabled : Is_Save(24) = False
        tNoInv = Shift.Text
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        If Users_Check(10) Then
            ' Show returns at once, so the Is_Save check below sees the flag as it stands then.
            ' Only the modal path waits for the editor to close.
            FHR.Show(Me)
        Else
            FHR.ShowDialog(Me)
        End If
        If Is_Save(24) Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' A new record is signalled by T_NumRec = 0 with New_Edit(24) set to True. The rest matches
    ''' the edit handler.
    ''' </summary>
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim FHR As New FrmENE3 : T_NumRec = 0 : Is_Save(24) = False : New_Edit(24) = True
        tNoInv = Shift.Text
        If Users_Check(10) Then
            FHR.Show(Me)
        Else
            FHR.ShowDialog(Me)
        End If
        If Is_Save(24) Then Flex_Ref()
    End Sub
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' The printout footer repeats the three total labels.
        Header = "* Daily Working Hours *" : Footer = TQty.Text + "    " + Maden.Text + "    " + Daen.Text : ClassPrinterE.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        ' Resets the date range from the data in Emp_A and then reloads.
        Get_Dates(FDate.Value, TDate.Value, "Emp_A") : Flex_Ref()
    End Sub
    ''' <summary>
    ''' The fixed-columns dialog works on set 151. When it is confirmed, the column lists are
    ''' reloaded before the query so STable and the captions match the new layout.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 151
        FrmFixedE.ShowDialog(Me)
        If PassGo = True Then Get_Fields() : Flex_Ref()
    End Sub
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelE.DG = DG : ExpExcelE.ShowDialog(Me)
    End Sub
    Private Sub P10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P10.Click
        ' Loads the full rows with the same WHERE and filter into DS, prints report 193, then
        ' empties DS so later lookups in DS start clean.
        Read_To_DataSet("SELECT * FROM [Emp_A]" + SWhere + TSFilter + " Order By [Date], [CCode]", "Emp_A", DS) : ClassReportE.Print_Crystal(DS, 193, True) : DS.Clear()
    End Sub
    ''' <summary>
    ''' Looks up a shift's expected minutes (Times) and its two rates. A blank or unknown shift
    ''' gives 0, 1 and 1. With a rate of 1, the import's extra formula x*1 - x comes to 0.
    ''' </summary>
    Private Sub Read_Shift(ByVal tShift As String, ByRef tTimes As Integer, ByRef tRate1 As Double, ByRef tRate2 As Double)
        If tShift <> "" Then
            Read_To_DataSet("SELECT * FROM [Emp_S] Where [Shift] = '" & Sql_Text(tShift) & "'", "Emp_S", DS)
            If DS.Tables("Emp_S").Rows.Count > 0 Then
                ' The values are read as strings and converted implicitly into the Integer and
                ' Double ByRef arguments.
                tTimes = DS.Tables("Emp_S").Rows(0)("Times").ToString() : tRate1 = DS.Tables("Emp_S").Rows(0)("Rate1").ToString() : tRate2 = DS.Tables("Emp_S").Rows(0)("Rate2").ToString()
            Else
                tTimes = 0 : tRate1 = 1 : tRate2 = 1
            End If
            ' Empties the Emp_S table so this lookup's row does not carry over to the next one.
            DS.Tables("Emp_S").Clear()
        Else
            tTimes = 0 : tRate1 = 1 : tRate2 = 1
        End If
    End Sub
    ''' <summary>
    ''' Imports punch rows from the spreadsheet grid of FrmExcelE when that source is configured,
    ''' and otherwise delegates to FrmEIE3.
    ''' </summary>
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        ' A failing statement is skipped and the import goes on with the next one; a row whose date
        ' or times fail is not stored, and the first error is shown in place of the success message.
        On Error GoTo Import_Fail
        ' Last_Err is set by the error handler. It is cleared right before the date read of each
        ' row, so a later zero test shows whether anything failed since then. Import_Err keeps
        ' only the first message.
        Dim Import_Err As String = "", Last_Err As Integer
        Dim tt1, tt2 As Date
        ' Defaults of 1 for the rates and multiplier mean extra time works out to 0 until real
        ' values are read.
        Dim MyShift, MyNote As String, My_R1, My_R2, CardG_Fix As Double, tTime As Integer = 0 : MyShift = "" : MyNote = "" : My_R1 = 1 : My_R2 = 1 : CardG_Fix = 1
        If Users_Text07 = "Excel File" Then
            Dim FrmN As New FrmExcelE
            If FrmN.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
                If MsgBox(LMessage(33), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
                    Me.Cursor = Cursors.WaitCursor
                    Dim Row As Integer
                    ' Grid rows are zero-based, and column settings are 1-based, hence i - 1.
                    For Row = 0 To FrmN.DG.RowCount - 1
                        CardG_Code = "" : CardG_Color = "" : CardG_Mensure = ""
                        i = Val(Users_Text08) : CardG_Code = FrmN.DG.Item(i - 1, Row).Value.ToString
                        Last_Err = 0 : i = Val(Users_Text10) : CardG_Date1 = CDate(FrmN.DG.Item(i - 1, Row).Value.ToString).Date
                        Dim tRowOk As Boolean = (Last_Err = 0)
                        ' If the in-time and out-time columns differ, each row holds both times.
                        ' If they are the same column, each row is a single punch, and
                        ' CardG_Mensure stays blank to mark it.
                        If Val(Users_Text14) <> Val(Users_Text12) Then
                            i = Val(Users_Text12) : CardG_Color = FrmN.DG.Item(i - 1, Row).Value.ToString
                            i = Val(Users_Text14) : CardG_Mensure = FrmN.DG.Item(i - 1, Row).Value.ToString
                        Else
                            i = Val(Users_Text12) : CardG_Mensure = ""
                            ' Both values come from the same cell, so CardG_Color ends up as that
                            ' cell's time in HH:mm form, for example 7:05 becomes "07:05".
                            tt2 = CDate(FrmN.DG.Item(i - 1, Row).Value.ToString)
                            tt1 = CDate(FrmN.DG.Item(i - 1, Row).Value.ToString) : tRowOk = (Last_Err = 0)
                            CardG_Color = Format(tt2.Hour, "00") + ":" + Format(tt1.Minute, "00")
                        End If
                        ' The code must exist in ACC_B with Allow = 1. Otherwise, or if the date
                        ' failed to parse, the row is skipped without a message.
                        Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Sql_Text(CardG_Code) & "' And [Allow] = 1", "ACC_B", DS)
                        If tRowOk AndAlso DS.Tables("ACC_B").Rows.Count > 0 Then
                            tNumInv = DS.Tables("ACC_B").Rows(0)("Number").ToString() : CardG_Name = DS.Tables("ACC_B").Rows(0)("Name").ToString()
                            ' Phone3 of the account is used as a plain multiplier for minutes when
                            ' the employee has no shift that day.
                            Read_To_DataSet("SELECT * FROM Employee Where [Code] = '" & Sql_Text(CardG_Code) & "'", "Employee", DS) : CardG_Fix = Val(DS.Tables("ACC_B").Rows(0)("Phone3").ToString())
                            ' The shift comes from the employee's weekday column: Text01 for
                            ' Saturday through Text07 for Friday. If there is no Employee row, the
                            ' shift is blank.
                            If DS.Tables("Employee").Rows.Count = 0 Then
                                MyShift = ""
                            ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Saturday Then
                                MyShift = DS.Tables("Employee").Rows(0)("Text01").ToString()
                            ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Sunday Then
                                MyShift = DS.Tables("Employee").Rows(0)("Text02").ToString()
                            ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Monday Then
                                MyShift = DS.Tables("Employee").Rows(0)("Text03").ToString()
                            ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Tuesday Then
                                MyShift = DS.Tables("Employee").Rows(0)("Text04").ToString()
                            ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Wednesday Then
                                MyShift = DS.Tables("Employee").Rows(0)("Text05").ToString()
                            ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Thursday Then
                                MyShift = DS.Tables("Employee").Rows(0)("Text06").ToString()
                            ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Friday Then
                                MyShift = DS.Tables("Employee").Rows(0)("Text07").ToString()
                            End If
                            Read_Shift(MyShift, tTime, My_R1, My_R2)
                            If CardG_Mensure <> "" Then
                                ' Minutes worked, wrapping past midnight. For in 22:00 and out
                                ' 06:00, 360 is less than 1320, so the result is (1440 - 1320) +
                                ' 360 = 480.
                                tt1 = CDate(CardG_Date1 & " " & CardG_Color) : tt2 = CDate(CardG_Date1 & " " & CardG_Mensure)
                                If tt2.Hour * 60 + tt2.Minute >= tt1.Hour * 60 + tt1.Minute Then
                                    CardG_SolM = tt2.Hour * 60 + tt2.Minute - (tt1.Hour * 60 + tt1.Minute)
                                Else
                                    CardG_SolM = (1440 - (tt1.Hour * 60 + tt1.Minute)) + (tt2.Hour * 60 + tt2.Minute)
                                End If
                                If MyShift = "" Then
                                    ' With no shift, the extra minutes are worked × multiplier −
                                    ' worked. For example, 480 minutes with a multiplier of 1.5
                                    ' gives 720 − 480 = 240.
                                    CardG_Maden = Math.Round(CardG_SolM * CardG_Fix - CardG_SolM, 0) : CardG_Daen = 0
                                Else
                                    ' With a shift, time over the shift's minutes gives Maden, and
                                    ' time under it gives Daen. For example, a 480-minute shift,
                                    ' 540 worked and Rate1 of 1.5 give 60 × 1.5 − 60 = 30. Working
                                    ' exactly the shift gives Daen = 0.
                                    If CardG_SolM > tTime Then
                                        CardG_Maden = Math.Round((CardG_SolM - tTime) * My_R1 - (CardG_SolM - tTime), 0) : CardG_Daen = 0
                                    Else
                                        CardG_Daen = Math.Round((tTime - CardG_SolM) * My_R2 - (tTime - CardG_SolM), 0) : CardG_Maden = 0
                                    End If
                                End If
                                ' Each of the three minute counts is converted to the same H.MM
                                ' text used for the totals.
                                CardG_Money = Format(Math.Round(CardG_SolM \ 60 + ((CardG_SolM / 60) - Math.Truncate(CardG_SolM / 60)) * 0.6, 2), "0.00")
                                CardG_Note = Format(Math.Round(CardG_Maden \ 60 + ((CardG_Maden / 60) - Math.Truncate(CardG_Maden / 60)) * 0.6, 2), "0.00")
                                CardG_RMoney = Format(Math.Round(CardG_Daen \ 60 + ((CardG_Daen / 60) - Math.Truncate(CardG_Daen / 60)) * 0.6, 2), "0.00")
                                ' Checked again so that a failure while parsing the two times
                                ' stops the insert.
                                If Last_Err = 0 Then
                                    ' Add_Rec_Empty creates a blank Emp_A row and returns its
                                    ' Number, which Data_UpDate then fills. The stored date uses
                                    ' S_Date, while the lookups use R_Date.
                                    T_NumRec = Add_Rec_Empty(7, "Emp_A")
                                    Data_UpDate("Emp_A", "[Hour1] = '" & Sql_Text(CardG_Color) & "', [Hour2] = '" & Sql_Text(CardG_Mensure) & "', [Times] = " & CardG_SolM & ", [Hours] = '" & CardG_Money & "', [Times1] = " & CardG_Maden & ", [Hours1] = '" & CardG_Note & "', [Times2] = " & CardG_Daen & ", [Hours2] = '" & CardG_RMoney & "', [Date] = '" & Format(CDate(CardG_Date1), S_Date) & "', [Shift] = '" & Sql_Text(MyShift) & "', [NCustomer] = " & tNumInv & ", [CCode] = '" & Sql_Text(CardG_Code) & "', [Customer] = '" & Sql_Text(CardG_Name) & "'", " Where [Number] = " & T_NumRec)
                                End If
                            Else
                                ' For a single punch, the first step is to look for an open record
                                ' for this code and date: one with Hour2 empty and a start time
                                ' other than this punch. If one exists, this punch closes it.
                                MyNote = CardG_Color
                                If DatabaseType = DatabaseTypes.SQLServer Then
                                    Read_To_DataSet("SELECT * FROM Emp_A Where [CCode] = '" & Sql_Text(CardG_Code) & "' And [Date] = '" & Format(CardG_Date1, R_Date) & "' And [Hour2] = '' And [Hour1] <> '" & Sql_Text(MyNote) & "'", "Emp_A", DS)
                                ElseIf DatabaseType = DatabaseTypes.Access Then
                                    Read_To_DataSet("SELECT * FROM Emp_A Where [CCode] = '" & Sql_Text(CardG_Code) & "' And [Date] = #" & Format(CardG_Date1, R_Date) & "# And [Hour2] = '' And [Hour1] <> '" & Sql_Text(MyNote) & "'", "Emp_A", DS)
                                ElseIf DatabaseType = DatabaseTypes.MySql Then
                                    Read_To_DataSet("SELECT * FROM Emp_A Where [CCode] = '" & Sql_Text(CardG_Code) & "' And [Date] = '" & Format(CardG_Date1, R_Date) & "' And [Hour2] = '' And [Hour1] <> '" & Sql_Text(MyNote) & "'", "Emp_A", DS)
                                End If
                                If DS.Tables("Emp_A").Rows.Count > 0 Then
                                    ' The start comes from the open record's Hour1, and the end is
                                    ' this punch.
                                    tt2 = CDate(CardG_Date1 & " " & MyNote) : T_NumRec = DS.Tables("Emp_A").Rows(0)("Number").ToString() : tt1 = CDate(CardG_Date1 & " " & DS.Tables("Emp_A").Rows(0)("Hour1").ToString())
                                    If tt2.Hour * 60 + tt2.Minute >= tt1.Hour * 60 + tt1.Minute Then
                                        CardG_SolM = tt2.Hour * 60 + tt2.Minute - (tt1.Hour * 60 + tt1.Minute)
                                    Else
                                        CardG_SolM = (1440 - (tt1.Hour * 60 + tt1.Minute)) + (tt2.Hour * 60 + tt2.Minute)
                                    End If
                                    If MyShift = "" Then
                                        CardG_Maden = Math.Round(CardG_SolM * CardG_Fix - CardG_SolM, 0) : CardG_Daen = 0
                                    Else
                                        If CardG_SolM > tTime Then
                                            CardG_Maden = Math.Round((CardG_SolM - tTime) * My_R1 - (CardG_SolM - tTime), 0) : CardG_Daen = 0
                                        Else
                                            CardG_Daen = Math.Round((tTime - CardG_SolM) * My_R2 - (tTime - CardG_SolM), 0) : CardG_Maden = 0
                                        End If
                                    End If
                                    CardG_Money = Format(Math.Round(CardG_SolM \ 60 + ((CardG_SolM / 60) - Math.Truncate(CardG_SolM / 60)) * 0.6, 2), "0.00")
                                    CardG_Note = Format(Math.Round(CardG_Maden \ 60 + ((CardG_Maden / 60) - Math.Truncate(CardG_Maden / 60)) * 0.6, 2), "0.00")
                                    CardG_RMoney = Format(Math.Round(CardG_Daen \ 60 + ((CardG_Daen / 60) - Math.Truncate(CardG_Daen / 60)) * 0.6, 2), "0.00")
                                    ' Only the end time and the derived minutes and hours are
                                    ' written. Code, date and shift stay as the open record had
                                    ' them.
                                    Data_UpDate("Emp_A", "[Hour2] = '" & Sql_Text(MyNote) & "', [Times] = " & CardG_SolM & ", [Hours] = '" & CardG_Money & "', [Times1] = " & CardG_Maden & ", [Hours1] = '" & CardG_Note & "', [Times2] = " & CardG_Daen & ", [Hours2] = '" & CardG_RMoney & "'", " Where [Number] = " & T_NumRec)
                                Else
                                    ' No open record was found. This checks whether the punch is
                                    ' already stored as a start or an end, so importing the same
                                    ' file again does not add duplicate open records.
                                    If DatabaseType = DatabaseTypes.SQLServer Then
                                        Read_To_DataSet("SELECT * FROM Emp_A Where [CCode] = '" & Sql_Text(CardG_Code) & "' And [Date] = '" & Format(CardG_Date1, R_Date) & "' And ([Hour1] = '" & Sql_Text(MyNote) & "' Or [Hour2] = '" & Sql_Text(MyNote) & "')", "Emp_A", DS)
                                    ElseIf DatabaseType = DatabaseTypes.Access Then
                                        Read_To_DataSet("SELECT * FROM Emp_A Where [CCode] = '" & Sql_Text(CardG_Code) & "' And [Date] = #" & Format(CardG_Date1, R_Date) & "# And ([Hour1] = '" & Sql_Text(MyNote) & "' Or [Hour2] = '" & Sql_Text(MyNote) & "')", "Emp_A", DS)
                                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                                        Read_To_DataSet("SELECT * FROM Emp_A Where [CCode] = '" & Sql_Text(CardG_Code) & "' And [Date] = '" & Format(CardG_Date1, R_Date) & "' And ([Hour1] = '" & Sql_Text(MyNote) & "' Or [Hour2] = '" & Sql_Text(MyNote) & "')", "Emp_A", DS)
                                    End If
                                    If DS.Tables("Emp_A").Rows.Count = 0 Then
                                        T_NumRec = Add_Rec_Empty(7, "Emp_A")
                                        ' A new open record holds only the start time. The
                                        ' open-record query above finds it later only if Hour2
                                        ' holds an empty string.
                                        Data_UpDate("Emp_A", "[Hour1] = '" & Sql_Text(MyNote) & "', [Shift] = '" & Sql_Text(MyShift) & "', [NCustomer] = " & tNumInv & ", [CCode] = '" & Sql_Text(CardG_Code) & "', [Customer] = '" & Sql_Text(CardG_Name) & "', [Date] = '" & Format(CardG_Date1, S_Date) & "'", " Where [Number] = " & T_NumRec)
                                    End If
                                End If
                            End If
                        End If
                        ' Clears every table in DS so the Rows.Count checks for the next row see
                        ' only that row's lookups.
                        DS.Clear() : Application.DoEvents()
                    Next
                    Me.Cursor = Cursors.Default
                    If Import_Err <> "" Then MsgBox(Import_Err, MsgBoxStyle.Critical, STitle) Else MessageBox.Show(LMessage(32), STitle, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    ' The date range is reset because the imported dates may fall outside the
                    ' current one.
                    Get_Dates(FDate.Value, TDate.Value, "Emp_A") : Flex_Ref()
                End If
            End If
        Else
            Dim FrmN As New FrmEIE3
            ' The other import dialog reports success with OK, and the view is then reset and
            ' reloaded.
            If FrmN.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then Get_Dates(FDate.Value, TDate.Value, "Emp_A") : Flex_Ref()
        End If
        ' Keeps the normal path from falling into the error handler.
        Exit Sub
Import_Fail:
        If Import_Err = "" Then Import_Err = Err.Description
        ' A non-zero error number here marks the current row as failed for the Last_Err tests in
        ' the loop.
        Last_Err = Err.Number
        Resume Next
    End Sub
    ''' <summary>
    ''' Pressing Enter in any of the filter boxes or date pickers reloads the grid.
    ''' </summary>
    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown, Customer.KeyDown, FDate.KeyDown, TDate.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Ticking either audit box reloads at once, because Reading_Record reads both on each call.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged, CheckBox4.CheckedChanged
        Flex_Ref()
    End Sub
    Private Sub Shift_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Shift.SelectedIndexChanged
        ' Gated so that filling the list during Load does not trigger a query before the fields
        ' are loaded.
        If Is_SP = True Then Flex_Ref()
    End Sub
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key stops the grid's own Enter handling from moving to the next row,
            ' so CurrentRow is still the row the user picked. The editor is then opened just as in
            ' P04_Click.
            e.SuppressKeyPress = True
            Dim FMi As New FrmENE3
            tNoInv = Shift.Text : New_Edit(24) = P04.Enabled : Is_Save(24) = False : T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            If Users_Check(10) Then
                FMi.Show(Me)
            Else
                FMi.ShowDialog(Me)
            End If
            If Is_Save(24) Then Flex_Ref()
        End If
    End Sub
End Class
