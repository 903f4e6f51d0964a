Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient

''' <summary>
''' Lists Emp_A attendance rows in DG, filtered by date range, code, name, shift and audit state,
''' with a count of distinct codes and minute and hour totals shown below the grid. From here the
''' user opens rows in FrmENA3, deletes, prints, exports and imports punches. Flex_Ref is the single
''' reload path, and nearly every action ends by calling it.
''' </summary>
Public Class FrmEAA3
    ''' <summary>
    ''' Scratch value for SizeChanged: it first holds the old GroupBox1 width, then how much that
    ''' width changed.
    ''' </summary>
    Dim Xi As Int32
    ''' <summary>
    ''' Class-level index that P11 reuses for each spreadsheet column number it reads.
    ''' </summary>
    Dim i As Integer
    ''' <summary>
    ''' Backs DG; Flex_Ref clears and reloads it on every refresh, so the grid never holds rows from
    ''' two queries.
    ''' </summary>
    Dim DT As New DataTable
    ''' <summary>
    ''' Scratch table for the GROUP BY [CCode] query: its row count is the distinct-code figure, and
    ''' it is cleared right after use.
    ''' </summary>
    Dim DT1 As New DataTable
    ''' <summary>
    ''' Shared by P10, Read_Shift and P11, each of which loads a named table into it and clears it
    ''' afterwards so the next fill starts empty.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Kept False while the form loads so Shift_SelectedIndexChanged does not refresh while the
    ''' shift list is being filled; Reading_Record also adds "[Number] = 0" to the filter while it
    ''' is False.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' The four ListBoxes are never shown; they act as parallel string lists, so item k of each
    ''' describes the same grid column.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' Extra filter text returned by FrmFilterA; it is appended directly after SWhere, so it must
    ''' be text that can follow the WHERE conditions.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' Rebuilt by Reading_Record on each Flex_Ref; P03 and P10 reuse whatever value the last
    ''' refresh left.
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' Column list spliced into the SELECT after [Number]; Get_Fields passes it to Read_Records
    ''' along with the field lists.
    ''' </summary>
    Dim STable As String

    ''' <summary>
    ''' Doubles every single quote so a value can sit inside a quoted SQL literal, e.g. ab'c becomes
    ''' ab''c.
    ''' </summary>
    Private Function Sql_Str(ByVal S As String) As String
        Return Replace(S, "'", "''")
    End Function

    ''' <summary>
    ''' Builds the WHERE clause into S1 (passed ByRef, in practice SWhere) from the form's filter
    ''' controls. Date literals are wrapped in quotes for SQL Server and MySQL, and in # for Access.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next

        If DatabaseType = DatabaseTypes.SQLServer Then
            S1 = " Where [Date] Between '" & Format(FDate.Value, R_Date) & _
                 "' And '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            S1 = " Where [Date] Between #" & Format(FDate.Value, R_Date) & _
                 "# And #" & Format(TDate.Value, R_Date) & "#"

        ElseIf DatabaseType = DatabaseTypes.MySql Then
            S1 = " Where [Date] Between '" & Format(FDate.Value, R_Date) & _
                 "' And '" & Format(TDate.Value, R_Date) & "'"
        End If

        ' Each text box becomes a contains-match, so an empty box gives Like '%%', which puts no
        ' limit on that field; the blank item added to Shift at load relies on this.
        S1 = S1 & " And [CCode] Like '%" & Sql_Str(CCode.Text) & _
                  "%' And [Customer] Like '%" & Sql_Str(Customer.Text) & _
                  "%' And [Shift] Like '%" & Sql_Str(Shift.Text) & "%'"

        ' Without permission 28 the user only ever sees unaudited rows. SQL Server compares
        ' [Audit] against the quoted text 'True'/'False', while the other engines use the bare
        ' Boolean.
        If Users_EmpChk(28) = False And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Audit] = 'False'"
        If Users_EmpChk(28) = False And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Audit] = False"
        ' CheckBox3 limits the list to audited rows and CheckBox4 to unaudited ones; both are
        ' added on top of the permission condition above.
        If CheckBox3.Checked And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Audit] = 'True'"
        If CheckBox3.Checked And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Audit] = True"
        If CheckBox4.Checked And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Audit] = 'False'"
        If CheckBox4.Checked And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Audit] = False"

        If Is_SP = False Then S1 = S1 & " And [Number] = 0"
        ' The MySQL text is written with the same bracketed names as the other engines and handed
        ' to Replace_MySql as the last step.
        If DatabaseType = DatabaseTypes.MySql Then S1 = Replace_MySql(S1)
    End Sub

    ''' <summary>
    ''' Rebuilds the four parallel column lists from scratch. Slot 0 is always the Number column
    ''' with width "0" and empty captions, matching the "SELECT [Number], " prefix in Flex_Ref;
    ''' Read_Records fills the remaining slots from STable.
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

        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 51)
    End Sub

    ''' <summary>
    ''' Loads the column lists, then fits the form to the main window with a 20-pixel margin; the
    ''' resize raises SizeChanged, which lays out the child controls.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Get_Fields()

        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
    End Sub

    Private Sub FrmEAA3_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next

        ' Works with a width change rather than absolute positions: the delta is added to the grid
        ' width, and the controls listed below are moved right by it, keeping their distance from
        ' the right edge.
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi

        DG.Width = DG.Width + Xi

        Label3.Left = Label3.Left + Xi

        FDate.Left = FDate.Left + Xi
        Label4.Left = Label4.Left + Xi
        TDate.Left = TDate.Left + Xi
        Label1.Left = Label1.Left + Xi
        CCode.Left = CCode.Left + Xi

        Label2.Left = Label2.Left + Xi
        Customer.Width = Customer.Width + Xi
        SubTotal.Width = SubTotal.Width + Xi

        ' The grid takes whatever height the toolbar, filter box and totals bar leave free, minus
        ' a fixed 62-pixel allowance.
        DG.Height = Me.Height - ToolStrip1.Height - _
                    GroupBox1.Height - SubTotal.Height - 62

        ' The three total labels split the SubTotal bar into equal thirds.
        TQty.Width = SubTotal.Width / 3
        Daen.Width = SubTotal.Width / 3
        Maden.Width = SubTotal.Width / 3

    End Sub

    ''' <summary>
    ''' Sets which toolbar buttons are enabled. P05 and P11 depend only on permissions; the buttons
    ''' that act on existing rows are also disabled when the grid is empty.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next

        P05.Enabled = Users_EmpChk(23)
        P11.Enabled = Users_EmpChk(26)

        If DG.RowCount > 0 Then
            P03.Enabled = Users_EmpChk(24)
            P04.Enabled = Users_EmpChk(22)
            P06.Enabled = Users_EmpChk(25)
            P09.Enabled = Users_EmpChk(25)
            P10.Enabled = Users_EmpChk(25)
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
        End If
        ' Runs after the row-count check, so P08's final state comes only from this permission,
        ' whatever the grid holds.
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub

    Private Sub Flex_Ref()
        On Error Resume Next

        Me.Cursor = Cursors.WaitCursor
        ' The WHERE clause is rebuilt from the current control values before any query runs.
        Reading_Record(SWhere)

        ' The grid is fully unbound before DT.Clear so it does not keep a binding to the table
        ' while that table is emptied and reloaded.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        DT.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Rows come back ordered by date, then code. The command object made here is reused
            ' below, and later by P03, which only changes its CommandText.
            GSQLCmd = New SqlCommand("SELECT [Number], " & STable & " FROM Emp_A" & SWhere & TSFilter & _
                                     " Order By [Date], [CCode]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader

            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()

            S_Enabled()

        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("SELECT [Number], " & STable & " FROM Emp_A" & SWhere & TSFilter & _
                                        " Order By [Date], [CCode]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader

            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()

            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySqlCommand("SELECT Number, " & STable & " FROM Emp_A" & SWhere & TSFilter & _
                                        " Order By Date, CCode", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader

            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()

            S_Enabled()
        End If

        ' Applies captions and widths from the parallel lists; Width_List slot 0 is "0", which
        ' goes with the Number column.
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)
        If DG.RowCount > 0 Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' GROUP BY [CCode] returns one row per distinct code, so the loaded row count is
                ' the number of employees matching the filter.
                GSQLCmd.CommandText = "Select [CCode] From [Emp_A]" & SWhere & TSFilter & _
                                    " Group By [CCode]"
                GDR = GSQLCmd.ExecuteReader
                DT1.Load(GDR)
                GDR.Close()
                TQty.Text = "عدد الموظفين : " & DT1.Rows.Count
                DT1.Clear()

                GSQLCmd.CommandText = "Select Sum([Times]) AS STimes From [Emp_A]" & _
                                      SWhere & TSFilter
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                Maden.Text = "إجمالي الدقائق : " & GDR("STimes")

                ' Writes the minute total as hours.minutes rather than decimal hours. For 135
                ' minutes: 135 \ 60 = 2, the remainder 135/60 - 2 = 0.25, and 0.25 * 0.6 = 0.15,
                ' giving "2.15", meaning 2 hours 15 minutes.
                Daen.Text = "إجمالي الساعات : " & _
                        Format(Math.Round(GDR("STimes") \ 60 + _
                            ((GDR("STimes") / 60) - Math.Truncate(GDR("STimes") / 60)) * 0.6, 2), "0.00")

                GDR.Close()

            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "Select [CCode] From [Emp_A]" & SWhere & TSFilter & _
                                      " Group By [CCode]"
                AccessDR = AccessCmd.ExecuteReader

                DT1.Load(AccessDR)
                AccessDR.Close()

                TQty.Text = "عدد الموظفين : " & DT1.Rows.Count
                DT1.Clear()

                AccessCmd.CommandText = "Select Sum([Times]) AS STimes From [Emp_A]" & _
                                        SWhere & TSFilter

                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()

                Maden.Text = "إجمالي الدقائق : " & AccessDR("STimes")
                Daen.Text = "إجمالي الساعات : " & _
                        Format(Math.Round(AccessDR("STimes") \ 60 + _
                            ((AccessDR("STimes") / 60) - Math.Truncate(AccessDR("STimes") / 60)) * 0.6, 2), "0.00")

                AccessDR.Close()

            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "Select CCode From Emp_A" & SWhere & TSFilter & _
                                      " Group By CCode"
                MyDR = MySQLCmd.ExecuteReader

                DT1.Load(MyDR)
                MyDR.Close()
                TQty.Text = "عدد الموظفين : " & DT1.Rows.Count
                DT1.Clear()

                MySQLCmd.CommandText = "Select Sum(Times) AS STimes From Emp_A" & _
                                      SWhere & TSFilter

                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                Maden.Text = "إجمالي الدقائق : " & MyDR("STimes")

                Daen.Text = "إجمالي الساعات : " & _
                        Format(Math.Round(MyDR("STimes") \ 60 + _
                            ((MyDR("STimes") / 60) - Math.Truncate(MyDR("STimes") / 60)) * 0.6, 2), "0.00")

                MyDR.Close()

            End If
        Else
            ' With an empty grid no summary query runs, and all three labels are set to zero
            ' directly.
            TQty.Text = "عدد الموظفين : 0"
            Maden.Text = "إجمالي الدقائق : 0"
            Daen.Text = "إجمالي الساعات : 0"

        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, _
                    ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) _
                    Handles DG.CellFormatting

        ' Runs on every cell format event and resets the whole grid's colours each time, giving
        ' pink rows alternating with white.
        DG.DefaultCellStyle.BackColor = Color.LightPink
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Escape closes the form and F5 reloads it with the current filters.
    ''' </summary>
    Private Sub FrmEAA3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' The order matters: Is_SP stays False while Shift is filled, so its selection events do not
    ''' refresh; dates and column lists are set up next; only then is Is_SP set True and the first
    ''' load run.
    ''' </summary>
    Private Sub FrmEAA3_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Is_SP = False

        Read_Text(Shift, "Emp_S", "Shift")
        ' Adds an empty shift choice; through the Like '%%' rule it means "any shift".
        Shift.Items.Add("")

        Get_Dates(FDate.Value, TDate.Value, "Emp_A")
        TSFilter = ""

        Auto_Size()
        Is_SP = True
        Flex_Ref()
    End Sub

    Private Sub FrmEAA3_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        ' T_NumRec is a shared global, set here so FrmFilterA can read 51 before it opens. PassGo
        ' and SFilter are read back from globals once the dialog closes.
        T_NumRec = 51

        FrmFilterA.ShowDialog(Me)

        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next
        ' When the confirmation applies, the MsgBox result is kept in T_NumRec; 6 is the value of
        ' MsgBoxResult.Yes. If no confirmation is asked for, 6 is set directly so deletion goes
        ' ahead.
        If Users_Check(1) Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle)
        Else
            T_NumRec = 6
        End If

        If T_NumRec = 6 Then
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            Dim RowData As DataGridViewRow

            ' Each selected row is deleted in the database by the Number held in grid column 0,
            ' then removed from the grid, without reloading the grid afterwards.
            For Each RowData In DG.SelectedRows
                Data_Delete("Emp_A", " Where [Number] = " & DG(0, RowData.Index).Value)
                DG.Rows.RemoveAt(RowData.Index)
                Application.DoEvents()
            Next

            Me.Cursor = Cursors.Default

            S_Enabled()
            Close_Net()

            ' Recomputes the totals with the commands Flex_Ref created and the SWhere/TSFilter it
            ' last used, so this relies on Flex_Ref having run at least once.
            If DG.RowCount > 0 Then
                If DatabaseType = DatabaseTypes.SQLServer Then
                    GSQLCmd.CommandText = "Select [CCode] From [Emp_A]" & SWhere & TSFilter & _
                                        " Group By [CCode]"
                    GDR = GSQLCmd.ExecuteReader
                    DT1.Load(GDR)
                    GDR.Close()
                    TQty.Text = "عدد الموظفين : " & DT1.Rows.Count
                    DT1.Clear()

                    GSQLCmd.CommandText = "Select Sum([Times]) AS STimes From [Emp_A]" & _
                                          SWhere & TSFilter
                    GDR = GSQLCmd.ExecuteReader
                    GDR.Read()
                    Maden.Text = "إجمالي الدقائق : " & GDR("STimes")

                    Daen.Text = "إجمالي الساعات : " & _
                            Format(Math.Round(GDR("STimes") \ 60 + _
                                ((GDR("STimes") / 60) - Math.Truncate(GDR("STimes") / 60)) * 0.6, 2), "0.00")

                    GDR.Close()

                ElseIf DatabaseType = DatabaseTypes.Access Then
                    AccessCmd.CommandText = "Select [CCode] From [Emp_A]" & SWhere & TSFilter & _
                                          " Group By [CCode]"
                    AccessDR = AccessCmd.ExecuteReader

                    DT1.Load(AccessDR)
                    AccessDR.Close()

                    TQty.Text = "عدد الموظفين : " & DT1.Rows.Count
                    DT1.Clear()

                    AccessCmd.CommandText = "Select Sum([Times]) AS STimes From [Emp_A]" & _
                                            SWhere & TSFilter

                    AccessDR = AccessCmd.ExecuteReader
                    AccessDR.Read()

                    Maden.Text = "إجمالي الدقائق : " & AccessDR("STimes")
                    Daen.Text = "إجمالي الساعات : " & _
                            Format(Math.Round(AccessDR("STimes") \ 60 + _
                                ((AccessDR("STimes") / 60) - Math.Truncate(AccessDR("STimes") / 60)) * 0.6, 2), "0.00")

                    AccessDR.Close()

                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySQLCmd.CommandText = "Select CCode From Emp_A" & SWhere & TSFilter & _
                                          " Group By CCode"
                    MyDR = MySQLCmd.ExecuteReader

                    DT1.Load(MyDR)
                    MyDR.Close()
                    TQty.Text = "عدد الموظفين : " & DT1.Rows.Count
                    DT1.Clear()

                    MySQLCmd.CommandText = "Select Sum(Times) AS STimes From Emp_A" & _
                                          SWhere & TSFilter

                    MyDR = MySQLCmd.ExecuteReader
                    MyDR.Read()
                    Maden.Text = "إجمالي الدقائق : " & MyDR("STimes")

                    Daen.Text = "إجمالي الساعات : " & _
                            Format(Math.Round(MyDR("STimes") \ 60 + _
                                ((MyDR("STimes") / 60) - Math.Truncate(MyDR("STimes") / 60)) * 0.6, 2), "0.00")

                    MyDR.Close()

                End If
            Else
                TQty.Text = "عدد الموظفين : 0"
                Maden.Text = "إجمالي الدقائق : 0"
                Daen.Text = "إجمالي الساعات : 0"


            End If
        End If
    End Sub

    ''' <summary>
    ''' Also handles a grid double-click. The editor is told which record to open through the shared
    ''' T_NumRec, set to the Number of the current row.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim FrmF As FrmENA3 = New FrmENA3
        DG.Focus()

        ' Slot 24 of the shared New_Edit/Is_Save flags belongs to this editor: edit rights follow
        ' P04's enabled state, and Is_Save is reset so only a save made in the editor triggers a
        ' reload.
        New_Edit(24) = P04.Enabled
        Is_Save(24) = False
        tNoInv = Shift.Text

        T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)

        ' With Show the call returns at once, so the Is_Save check below runs before the user has
        ' worked in the editor; only ShowDialog waits for it to close.
        If Users_Check(10) Then
            FrmF.Show(Me)
        Else
            FrmF.ShowDialog(Me)
        End If

        If Is_Save(24) Then Flex_Ref()

    End Sub

    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim FrmF As FrmENA3 = New FrmENA3
        ' T_NumRec = 0 with New_Edit = True opens the editor on a new record instead of an
        ' existing one.
        T_NumRec = 0
        Is_Save(24) = False
        New_Edit(24) = True
        tNoInv = Shift.Text

        If Users_Check(10) Then
            FrmF.Show(Me)
        Else
            FrmF.ShowDialog(Me)
        End If

        If Is_Save(24) Then Flex_Ref()

    End Sub

    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' The print routine takes its header and footer from globals, so both must be set before
        ' the call; the footer repeats the three total labels.
        Header = "* جدول الدوام اليومي *"
        Footer = TQty.Text & "    " & Maden.Text & "    " & Daen.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        ' Resets the date range and reloads.
        Get_Dates(FDate.Value, TDate.Value, "Emp_A")
        Flex_Ref()
    End Sub

    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 51

        FrmFixedA.ShowDialog(Me)

        ' After the field setup dialog confirms, the column lists are rebuilt before the reload,
        ' so the SELECT and the captions both use the new layout.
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

        ' The report uses every Emp_A column, but the same filter and order as the grid; DS is
        ' cleared afterwards so the next user of DS starts empty.
        Read_To_DataSet("SELECT * FROM [Emp_A]" & SWhere & TSFilter & _
                        " Order By [Date], [CCode]", "Emp_A", DS)

        ClassReportA.Print_Crystal(DS, 93, True)
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Returns the shift's expected minutes and its two rates through the ByRef arguments. An empty
    ''' or unknown shift gives 0 minutes and rates of 1; with those defaults, any time worked gives
    ''' an extra of (t - 0) * 1 - t = 0.
    ''' </summary>
    Private Sub Read_Shift(ByVal tShift As String, ByRef tTimes As Integer, ByRef tRate1 As Double, ByRef tRate2 As Double)
        If tShift <> "" Then
            Read_To_DataSet("SELECT * FROM [Emp_S] Where [Shift] = '" & Sql_Str(tShift) & "'", "Emp_S", DS)
            If DS.Tables("Emp_S").Rows.Count > 0 Then
                ' The values are read as text and converted by assignment to the Integer and
                ' Double parameters.
                tTimes = DS.Tables("Emp_S").Rows(0).Item("Times").ToString
                tRate1 = DS.Tables("Emp_S").Rows(0).Item("Rate1").ToString
                tRate2 = DS.Tables("Emp_S").Rows(0).Item("Rate2").ToString
            Else
                tTimes = 0
                tRate1 = 1
                tRate2 = 1
            End If
            ' Only the Emp_S table is cleared, so any other tables the caller holds in DS are left
            ' untouched.
            DS.Tables("Emp_S").Clear()

        Else
            tTimes = 0
            tRate1 = 1
            tRate2 = 1
        End If
    End Sub
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        ' A failing statement is skipped and the import goes on with the next one; a row whose date
        ' or times fail is not stored, and the first error is shown in place of the success message.
        On Error GoTo Import_Fail
        ' Last_Err holds the number of the latest error trapped by Import_Fail. It is reset to 0
        ' before each row's date is read and checked afterwards to decide whether that row is
        ' stored.
        Dim Import_Err As String = "", Last_Err As Integer

        Dim tRsTime1 As Date
        Dim tRsTime2 As Date
        Dim tShift As String = ""
        Dim tSColor1 As String = ""
        Dim tRate1 As Double = 1
        Dim tRate2 As Double = 1
        Dim tRate3 As Double = 1
        Dim tRTimes As Integer = 0

        ' The Excel path reads the grid of FrmExcelA row by row. Every other import setting hands
        ' the whole job to FrmEIA3.
        If Users_Text07 = "Excel File" Then
            Dim FrmEx As FrmExcelA = New FrmExcelA
            If FrmEx.ShowDialog(Me) = System.Windows.Forms.DialogResult.Yes Then

                If MsgBox(LMessage(33), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
                    Me.Cursor = Cursors.WaitCursor

                    Dim Z As Integer
                    For Z = 0 To FrmEx.DG.RowCount - 1
                        CardG_Code = ""
                        CardG_Color = ""
                        CardG_Mensure = ""

                        ' The Users_Text values are 1-based column numbers, which is why each one
                        ' is reduced by one before indexing the grid. Text08 is the code column
                        ' and Text10 the date column.
                        i = Val(Users_Text08)
                        CardG_Code = FrmEx.DG(i - 1, Z).Value.ToString
                        i = Val(Users_Text10)
                        Last_Err = 0
                        CardG_Date1 = CDate(FrmEx.DG(i - 1, Z).Value.ToString).Date
                        Dim tRowOk As Boolean = (Last_Err = 0)

                        ' With different columns for Text12 and Text14, each row carries both the
                        ' in-time and the out-time. If they name the same column, each row is a
                        ' single punch, which is paired further down.
                        If Val(Users_Text14) <> Val(Users_Text12) Then
                            i = Val(Users_Text12)
                            CardG_Color = FrmEx.DG(i - 1, Z).Value.ToString
                            i = Val(Users_Text14)
                            CardG_Mensure = FrmEx.DG(i - 1, Z).Value.ToString
                        Else
                            i = Val(Users_Text12)

                            CardG_Mensure = ""
                            Dim TMins As DateTime
                            TMins = CDate(FrmEx.DG(i - 1, Z).Value.ToString)
                            tRowOk = (Last_Err = 0)
                            ' The punch is kept as HH:mm text; the same form is written to, and
                            ' compared against, Hour1 and Hour2.
                            CardG_Color = Format(TMins.Hour, "00") & ":" & Format(TMins.Minute, "00")
                        End If

                        ' Only codes found in ACC_B with [Allow] = 1 are imported; rows with any
                        ' other code are skipped without an error.
                        Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & _
                                        Sql_Str(CardG_Code) & "' And [Allow] = 1", "ACC_B", DS)

                        If tRowOk AndAlso DS.Tables("ACC_B").Rows.Count > 0 Then
                            tNumInv = DS.Tables("ACC_B").Rows(0).Item("Number").ToString
                            CardG_Name = DS.Tables("ACC_B").Rows(0).Item("Name").ToString

                            Read_To_DataSet("SELECT * FROM Employee Where [Code] = '" & Sql_Str(CardG_Code) & "'", "Employee", DS)
                            tShift = ""
                            tRate3 = Val(DS.Tables("ACC_B").Rows(0).Item("Phone3").ToString)
                            ' The shift for the day is taken from the Employee columns Text01 to
                            ' Text07, which map Saturday through Friday in that order.
                            If CardG_Date1.DayOfWeek = DayOfWeek.Saturday Then
                                tShift = DS.Tables("Employee").Rows(0).Item("Text01").ToString
                            ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Sunday Then
                                tShift = DS.Tables("Employee").Rows(0).Item("Text02").ToString
                            ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Monday Then
                                tShift = DS.Tables("Employee").Rows(0).Item("Text03").ToString
                            ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Tuesday Then
                                tShift = DS.Tables("Employee").Rows(0).Item("Text04").ToString
                            ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Wednesday Then
                                tShift = DS.Tables("Employee").Rows(0).Item("Text05").ToString
                            ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Thursday Then
                                tShift = DS.Tables("Employee").Rows(0).Item("Text06").ToString
                            ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Friday Then
                                tShift = DS.Tables("Employee").Rows(0).Item("Text07").ToString
                            End If

                            Read_Shift(tShift, tRTimes, tRate1, tRate2)

                            ' Two-column mode: each row becomes one complete new record.
                            If CardG_Mensure <> "" Then
                                tRsTime1 = CDate(CardG_Date1 & " " & CardG_Color)
                                tRsTime2 = CDate(CardG_Date1 & " " & CardG_Mensure)

                                ' If the out-time is earlier than the in-time, the shift is taken
                                ' to cross midnight. For 22:00 to 06:00: 1440 - 1320 + 360 = 480
                                ' minutes.
                                If tRsTime2.Hour * 60 + tRsTime2.Minute >= tRsTime1.Hour * 60 + tRsTime1.Minute Then
                                    CardG_SolM = tRsTime2.Hour * 60 + tRsTime2.Minute - (tRsTime1.Hour * 60 + tRsTime1.Minute)
                                Else
                                    CardG_SolM = 1440 - (tRsTime1.Hour * 60 + tRsTime1.Minute) + (tRsTime2.Hour * 60 + tRsTime2.Minute)
                                End If

                                ' Without a shift, the whole span is weighted by the account's
                                ' Phone3 rate and only the surplus is kept: 480 min at 1.25 gives
                                ' 600 - 480 = 120.
                                If tShift = "" Then
                                    CardG_Maden = Math.Round(CardG_SolM * tRate3 - CardG_SolM, 0)
                                    CardG_Daen = 0
                                Else
                                    ' With a shift, only the difference from the shift's minutes
                                    ' is weighted. For 540 worked against 480 at rate 1.5: 60 *
                                    ' 1.5 - 60 = 30 goes to Maden. A shortfall is weighted the
                                    ' same way with Rate2 and goes to Daen.
                                    If CardG_SolM > tRTimes Then
                                        CardG_Maden = Math.Round((CardG_SolM - tRTimes) * tRate1 - (CardG_SolM - tRTimes), 0)
                                        CardG_Daen = 0

                                    Else
                                        CardG_Daen = Math.Round((tRTimes - CardG_SolM) * tRate2 - (tRTimes - CardG_SolM), 0)
                                        CardG_Maden = 0
                                    End If
                                End If

                                ' The three minute figures are also stored as hours.minutes text,
                                ' using the same \60 and *0.6 conversion as the totals labels.
                                CardG_Money = Format(Math.Round(CardG_SolM \ 60 + ((CardG_SolM / 60) - Math.Truncate(CardG_SolM / 60)) * 0.6, 2), "0.00")
                                CardG_Note = Format(Math.Round(CardG_Maden \ 60 + ((CardG_Maden / 60) - Math.Truncate(CardG_Maden / 60)) * 0.6, 2), "0.00")
                                CardG_RMoney = Format(Math.Round(CardG_Daen \ 60 + ((CardG_Daen / 60) - Math.Truncate(CardG_Daen / 60)) * 0.6, 2), "0.00")

                                If Last_Err = 0 Then
                                    ' A new record is made first, then filled by Number with a
                                    ' single UPDATE.
                                    T_NumRec = Add_Rec_Empty(7, "Emp_A")
                                    Data_UpDate("Emp_A", "[Hour1] = '" & Sql_Str(CardG_Color) & "', [Hour2] = '" & Sql_Str(CardG_Mensure) & _
                                                "', [Times] = " & CardG_SolM & ", [Hours] = '" & CardG_Money & _
                                                "', [Times1] = " & CardG_Maden & ", [Hours1] = '" & CardG_Note & _
                                                "', [Times2] = " & CardG_Daen & ", [Hours2] = '" & CardG_RMoney & _
                                                "', [Date] = '" & Format(CardG_Date1, S_Date) & "', [Shift] = '" & _
                                                Sql_Str(tShift) & "', [NCustomer] = " & tNumInv & _
                                                ", [CCode] = '" & Sql_Str(CardG_Code) & "', [Customer] = '" & Sql_Str(CardG_Name) & _
                                                "'", " Where [Number] = " & T_NumRec)
                                End If
                            Else
                                ' Single-column mode: the punch closes the first record for this
                                ' code and date that is still open (empty Hour2) and whose in-time
                                ' is not this same time.
                                tSColor1 = CardG_Color
                                If DatabaseType = DatabaseTypes.SQLServer Then
                                    Read_To_DataSet("SELECT * FROM Emp_A Where [CCode] = '" & Sql_Str(CardG_Code) & _
                                                    "' And [Date] = '" & Format(CardG_Date1, R_Date) & _
                                                    "' And [Hour2] = '' And [Hour1] <> '" & Sql_Str(tSColor1) & _
                                                    "'", "Emp_A", DS)
                                ElseIf DatabaseType = DatabaseTypes.Access Then
                                    Read_To_DataSet("SELECT * FROM Emp_A Where [CCode] = '" & Sql_Str(CardG_Code) & _
                                                    "' And [Date] = #" & Format(CardG_Date1, R_Date) & _
                                                    "# And [Hour2] = '' And [Hour1] <> '" & Sql_Str(tSColor1) & _
                                                    "'", "Emp_A", DS)
                                ElseIf DatabaseType = DatabaseTypes.MySql Then
                                    Read_To_DataSet("SELECT * FROM Emp_A Where [CCode] = '" & Sql_Str(CardG_Code) & _
                                                    "' And [Date] = '" & Format(CardG_Date1, R_Date) & _
                                                    "' And [Hour2] = '' And [Hour1] <> '" & Sql_Str(tSColor1) & _
                                                    "'", "Emp_A", DS)
                                End If

                                If DS.Tables("Emp_A").Rows.Count > 0 Then
                                    ' The stored Hour1 is the in-time and this punch is the
                                    ' out-time; minutes and extras are worked out as in two-column
                                    ' mode.
                                    tRsTime2 = CDate(CardG_Date1 & " " & tSColor1)
                                    T_NumRec = DS.Tables("Emp_A").Rows(0).Item("Number").ToString
                                    tRsTime1 = CDate(CardG_Date1 & " " & DS.Tables("Emp_A").Rows(0).Item("Hour1").ToString)

                                    If tRsTime2.Hour * 60 + tRsTime2.Minute >= tRsTime1.Hour * 60 + tRsTime1.Minute Then
                                        CardG_SolM = tRsTime2.Hour * 60 + tRsTime2.Minute - (tRsTime1.Hour * 60 + tRsTime1.Minute)
                                    Else
                                        CardG_SolM = 1440 - (tRsTime1.Hour * 60 + tRsTime1.Minute) + (tRsTime2.Hour * 60 + tRsTime2.Minute)
                                    End If

                                    If tShift = "" Then
                                        CardG_Maden = Math.Round(CardG_SolM * tRate3 - CardG_SolM, 0)
                                        CardG_Daen = 0
                                    Else
                                        If CardG_SolM > tRTimes Then
                                            CardG_Maden = Math.Round((CardG_SolM - tRTimes) * tRate1 - (CardG_SolM - tRTimes), 0)
                                            CardG_Daen = 0

                                        Else
                                            CardG_Daen = Math.Round((tRTimes - CardG_SolM) * tRate2 - (tRTimes - CardG_SolM), 0)
                                            CardG_Maden = 0
                                        End If
                                    End If
                                    CardG_Money = Format(Math.Round(CardG_SolM \ 60 + ((CardG_SolM / 60) - Math.Truncate(CardG_SolM / 60)) * 0.6, 2), "0.00")
                                    CardG_Note = Format(Math.Round(CardG_Maden \ 60 + ((CardG_Maden / 60) - Math.Truncate(CardG_Maden / 60)) * 0.6, 2), "0.00")
                                    CardG_RMoney = Format(Math.Round(CardG_Daen \ 60 + ((CardG_Daen / 60) - Math.Truncate(CardG_Daen / 60)) * 0.6, 2), "0.00")

                                    Data_UpDate("Emp_A", "[Hour2] = '" & Sql_Str(tSColor1) & _
                                            "', [Times] = " & CardG_SolM & ", [Hours] = '" & CardG_Money & _
                                            "', [Times1] = " & CardG_Maden & ", [Hours1] = '" & CardG_Note & _
                                            "', [Times2] = " & CardG_Daen & ", [Hours2] = '" & CardG_RMoney & _
                                            "'", " Where [Number] = " & T_NumRec)
                                Else

                                    ' No open record fits, so the punch opens a new one. It is
                                    ' added only if no record for this code and date already has
                                    ' this time as Hour1 or Hour2, so a repeated punch is not
                                    ' stored twice.
                                    If DatabaseType = DatabaseTypes.SQLServer Then
                                        Read_To_DataSet("SELECT * FROM Emp_A Where [CCode] = '" & Sql_Str(CardG_Code) & _
                                                        "' And [Date] = '" & Format(CardG_Date1, R_Date) & _
                                                        "' And ([Hour1] = '" & Sql_Str(tSColor1) & _
                                                        "' Or [Hour2] = '" & Sql_Str(tSColor1) & "')", "Emp_A", DS)
                                    ElseIf DatabaseType = DatabaseTypes.Access Then
                                        Read_To_DataSet("SELECT * FROM Emp_A Where [CCode] = '" & Sql_Str(CardG_Code) & _
                                                        "' And [Date] = #" & Format(CardG_Date1, R_Date) & _
                                                        "# And ([Hour1] = '" & Sql_Str(tSColor1) & _
                                                        "' Or [Hour2] = '" & Sql_Str(tSColor1) & "')", "Emp_A", DS)
                                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                                        Read_To_DataSet("SELECT * FROM Emp_A Where [CCode] = '" & Sql_Str(CardG_Code) & _
                                                        "' And [Date] = '" & Format(CardG_Date1, R_Date) & _
                                                        "' And ([Hour1] = '" & Sql_Str(tSColor1) & _
                                                        "' Or [Hour2] = '" & Sql_Str(tSColor1) & "')", "Emp_A", DS)
                                    End If

                                    If DS.Tables("Emp_A").Rows.Count = 0 Then
                                        T_NumRec = Add_Rec_Empty(7, "Emp_A")
                                        Data_UpDate("Emp_A", "[Hour1] = '" & Sql_Str(tSColor1) & _
                                                "', [Shift] = '" & Sql_Str(tShift) & "', [NCustomer] = " & _
                                                tNumInv & ", [CCode] = '" & Sql_Str(CardG_Code) & _
                                                "', [Customer] = '" & Sql_Str(CardG_Name) & _
                                                "', [Date] = '" & Format(CardG_Date1, S_Date) & "'", " Where [Number] = " & _
                                                T_NumRec)
                                    End If
                                End If
                            End If
                        End If

                        ' DS is emptied after every row so the next row's lookups do not see this
                        ' row's tables.
                        DS.Clear()
                        Application.DoEvents()
                    Next
                    Me.Cursor = Cursors.Default

                    ' The first error met during the import is reported in place of the success
                    ' message; the grid is reloaded either way.
                    If Import_Err <> "" Then
                        MsgBox(Import_Err, MsgBoxStyle.Critical, STitle)
                    Else
                        MessageBox.Show(LMessage(32), STitle, _
                                 MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If

                    Get_Dates(FDate.Value, TDate.Value, "Emp_A")
                    Flex_Ref()
                End If
            End If
        Else
            Dim FrmE As FrmEIA3 = New FrmEIA3
            If FrmE.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                Get_Dates(FDate.Value, TDate.Value, "Emp_A")
                Flex_Ref()
            End If
        End If
        Exit Sub
Import_Fail:
        ' Only the first description is kept for the final message, while Last_Err always takes
        ' the newest error number; Resume Next then continues with the statement after the one
        ' that failed.
        If Import_Err = "" Then Import_Err = Err.Description
        Last_Err = Err.Number
        Resume Next

    End Sub

    ''' <summary>
    ''' Enter in any of the four filter controls reloads; Shift reloads through its own selection
    ''' event instead.
    ''' </summary>
    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown, FDate.KeyDown, TDate.KeyDown, Customer.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Either audit check box reloads at once when it changes.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged, CheckBox4.CheckedChanged
        Flex_Ref()
    End Sub

    Private Sub Shift_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Shift.SelectedIndexChanged
        ' Is_SP guards against reloads while the list is being filled at load time.
        If Is_SP Then Flex_Ref()
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then

            ' The key press is suppressed so the grid does not also act on Enter; Enter opens the
            ' current row in the editor the same way P04 does.
            e.SuppressKeyPress = True
            Dim FrmF As FrmENA3 = New FrmENA3

            tNoInv = Shift.Text

            New_Edit(24) = P04.Enabled
            Is_Save(24) = False
            T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)

            If Users_Check(10) Then
                FrmF.Show(Me)
            Else
                FrmF.ShowDialog(Me)
            End If

            If Is_Save(24) Then Flex_Ref()
        End If
    End Sub
End Class
