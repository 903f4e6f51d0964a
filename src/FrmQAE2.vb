' Shows the [Code] = 1 rows of ACC_D in the DG grid, filtered by a date range, a NumB value, five
' check boxes and several per-user checks, with a row count and two summed totals shown under the
' grid. Reading_Record builds one WHERE clause into SWhere. Flex_Ref uses that clause for both the
' row query and the totals query, so the totals cover the same rows the grid shows. The buttons
' renumber [NumRec], delete the selected rows, or open FrmQNE2 to add or edit a row. A reload
' follows whenever Is_Save(11) is True after that form closes.
Imports System.Math
Imports Microsoft
Public Class FrmQAE2
    ''' <summary>
    ''' WHERE clause last built by Reading_Record. P03 reuses it as it stands to recompute totals
    ''' after deleting rows, without rebuilding it.
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' Used only by P02 to hold every ACC_D row being renumbered; it is cleared on both the success
    ''' and failure paths.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' The grid's data source. Each Flex_Ref clears it and reloads it from the current query.
    ''' </summary>
    Dim DT As New DataTable
    ''' <summary>
    ''' While False, Reading_Record adds [Number] = 0 to the clause. Load keeps it False only until
    ''' the dates and CheckBox3 visibility are set, then sets it True before the first refresh.
    ''' </summary>
    Dim Is_SP As Boolean = False

    ''' <summary>
    ''' Builds the clause into the caller's variable (ByRef). The date delimiters depend on the
    ''' backend: quotes for SQL Server and MySQL, # for Access. Boolean tests compare against the
    ''' strings 'True'/'False' on SQL Server and against bare True/False elsewhere.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then
            S1 = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And [Code] = 1"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            S1 = " Where [Date] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# And [Code] = 1"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            S1 = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And [Code] = 1"
        End If

        S1 &= SSP(2)

        ' Conditions only accumulate with And. If both user checks 27 and 28 are false, both
        ' [Send] = False and [Send] = True are added, and no row can match.
        If Not Users_CheckL(27) And DatabaseType = DatabaseTypes.SQLServer Then S1 &= " And [Send] = 'False'"
        If Not Users_CheckL(27) And DatabaseType <> DatabaseTypes.SQLServer Then S1 &= " And [Send] = False"

        If Not Users_CheckL(28) And DatabaseType = DatabaseTypes.SQLServer Then S1 &= " And [Send] = 'True'"
        If Not Users_CheckL(28) And DatabaseType <> DatabaseTypes.SQLServer Then S1 &= " And [Send] = True"

        If Not Users_CheckL(30) And DatabaseType = DatabaseTypes.SQLServer Then S1 &= " And [Audit] = 'False'"
        If Not Users_CheckL(30) And DatabaseType <> DatabaseTypes.SQLServer Then S1 &= " And [Audit] = False"

        ' CheckBox1 and CheckBox2 add opposite [Send] tests, so ticking both returns no rows.
        ' CheckBox4 and CheckBox5 behave the same way for [Audit].
        If CheckBox1.Checked And DatabaseType = DatabaseTypes.SQLServer Then S1 &= " And [Send] = 'True'"
        If CheckBox1.Checked And DatabaseType <> DatabaseTypes.SQLServer Then S1 &= " And [Send] = True"

        If CheckBox2.Checked And DatabaseType = DatabaseTypes.SQLServer Then S1 &= " And [Send] = 'False'"
        If CheckBox2.Checked And DatabaseType <> DatabaseTypes.SQLServer Then S1 &= " And [Send] = False"

        If CheckBox3.Checked And DatabaseType = DatabaseTypes.SQLServer Then S1 &= " And [SP] = 'True'"
        If CheckBox3.Checked And DatabaseType <> DatabaseTypes.SQLServer Then S1 &= " And [SP] = True"

        If CheckBox4.Checked And DatabaseType = DatabaseTypes.SQLServer Then S1 &= " And [Audit] = 'True'"
        If CheckBox4.Checked And DatabaseType <> DatabaseTypes.SQLServer Then S1 &= " And [Audit] = True"

        If CheckBox5.Checked And DatabaseType = DatabaseTypes.SQLServer Then S1 &= " And [Audit] = 'False'"
        If CheckBox5.Checked And DatabaseType <> DatabaseTypes.SQLServer Then S1 &= " And [Audit] = False"

        ' Val returns 0 for empty or non-numeric text, which turns this filter off. It reads
        ' leading digits only, so "12a" filters on 12.
        If Val(NumB.Text) <> 0 Then S1 &= " And [NumB] = " & Val(NumB.Text)

        If Is_SP = False Then S1 &= " And [Number] = 0"
        ' Runs last so Replace_MySql sees every condition appended above.
        If DatabaseType = DatabaseTypes.MySql Then S1 = Replace_MySql(S1)
    End Sub
    ''' <summary>
    ''' P05 depends only on user check 23. P02, P03 and P04 act on existing rows, so they are
    ''' disabled whenever the grid is empty.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(23)
        If DG.RowCount > 0 Then
            P02.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
            P03.Enabled = Users_CheckL(24)
            P04.Enabled = Users_CheckL(22)
        Else : P02.Enabled = False : P03.Enabled = False : P04.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds SWhere, unbinds the grid, loads the same ten columns from whichever backend is
    ''' active, then formats the columns by position. When rows exist, it also sums two columns over
    ''' the same clause.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor

        ' Must run before either query, because both the row query and the totals query read
        ' SWhere.
        Reading_Record(SWhere)
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()

        If DatabaseType = DatabaseTypes.SQLServer Then ' MsSql
            ' Column order here fixes the indexes used below. [Number] is index 0, and P03, P04
            ' and DG_KeyDown read it as the row key.
            GSQLCmd = New SqlClient.SqlCommand("SELECT " & _
                                               "[Number], [NumB], [NumRec], [Maden], [Daen], [Money], [SolM], [Date], " & _
                                               "[SSendE], [SP] FROM ACC_D" & SWhere & " Order By [Date], [NumB]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            S_Enabled()

        ElseIf DatabaseType = DatabaseTypes.Access Then ' MS Access
            AccessCmd = New OleDb.OleDbCommand("SELECT " & _
                                               "[Number], [NumB], [NumRec], [Maden], [Daen], [Money], [SolM], [Date], " & _
                                               "[SSendE], [SP] FROM ACC_D" & SWhere & " Order By [Date], [NumB]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            S_Enabled()

        ElseIf DatabaseType = DatabaseTypes.MySql Then ' My SQL
            ' Same query without brackets; the column order must match the other two branches
            ' because the grid is formatted by index.
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT " & _
                                               "Number, NumB, NumRec, Maden, Daen, Money, SolM, Date, " & _
                                               "SSendE, SP FROM ACC_D" & SWhere & " Order By Date, NumB", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            S_Enabled()
        End If

        ' Headers are set by position, so any change to the SELECT column order must be mirrored
        ' here and in the widths.
        DG.Columns(1).HeaderText = "CV. Number"
        DG.Columns(2).HeaderText = "Document No."
        DG.Columns(3).HeaderText = "Cash Inflows Total"
        DG.Columns(4).HeaderText = "Cash Outflows Total"
        DG.Columns(5).HeaderText = "Currency"
        DG.Columns(6).HeaderText = "Rate"
        DG.Columns(7).HeaderText = "Date"
        DG.Columns(8).HeaderText = "Confirm"
        DG.Columns(9).HeaderText = "#"

        ' Hidden but still present, so DG(0, row) keeps returning the row's [Number].
        DG.Columns(0).Visible = False
        DG.Columns(1).Width = 100
        DG.Columns(2).Width = 100
        DG.Columns(3).Width = 100
        DG.Columns(4).Width = 100
        DG.Columns(5).Width = 80
        DG.Columns(6).Width = 60
        DG.Columns(8).Width = 60
        DG.Columns(9).Width = 40
        ' The Date column takes whatever width the fixed-width columns leave.
        DG.Columns(7).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        ' The totals query runs only when rows were loaded; an empty grid shows zeros without
        ' querying.
        If DG.RowCount > 0 Then
            TQty.Text = "Voucher Total : " & DG.Rows.Count
            If DatabaseType = DatabaseTypes.SQLServer Then ' MsSql
                ' User check 33 picks whether each amount is multiplied or divided by [SolM]. For
                ' [Maden] = 100 and [SolM] = 4, the row adds 400 in the first form and 25 in the
                ' second.
                If Users_Check(33) Then
                    GSQLCmd.CommandText = "Select Sum([Maden] * [SolM]) AS SMaden, Sum([Daen] * [SolM]) AS SDaen From [ACC_D]" & SWhere
                Else
                    GSQLCmd.CommandText = "Select Sum([Maden] / [SolM]) AS SMaden, Sum([Daen] / [SolM]) AS SDaen From [ACC_D]" & SWhere
                End If
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                ' Rounded to Users_Digits places, so 25.456 with 2 digits shows 25.46.
                TMaden.Text = "Cash Inflows Total : " & Math.Round(GDR("SMaden"), Users_Digits)
                TDaen.Text = "Cash Outflows Total : " & Math.Round(GDR("SDaen"), Users_Digits)
                GDR.Close()

            ElseIf DatabaseType = DatabaseTypes.Access Then ' MS Access
                If Users_Check(33) Then
                    AccessCmd.CommandText = "Select Sum([Maden] * [SolM]) AS SMaden, Sum([Daen] * [SolM]) AS SDaen From [ACC_D]" & SWhere
                Else
                    AccessCmd.CommandText = "Select Sum([Maden] / [SolM]) AS SMaden, Sum([Daen] / [SolM]) AS SDaen From [ACC_D]" & SWhere
                End If
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                TMaden.Text = "Cash Inflows Total : " & Math.Round(AccessDR("SMaden"), Users_Digits)
                TDaen.Text = "Cash Outflows Total : " & Math.Round(AccessDR("SDaen"), Users_Digits)
                AccessDR.Close()

            ElseIf DatabaseType = DatabaseTypes.MySql Then ' My SQL
                If Users_Check(33) Then
                    MySQLCmd.CommandText = "Select Sum(Maden * SolM) AS SMaden, Sum(Daen * SolM) AS SDaen From ACC_D" & SWhere
                Else
                    MySQLCmd.CommandText = "Select Sum(Maden / SolM) AS SMaden, Sum(Daen / SolM) AS SDaen From ACC_D" & SWhere
                End If
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                TMaden.Text = "Cash Inflows Total : " & Math.Round(MyDR("SMaden"), Users_Digits)
                TDaen.Text = "Cash Outflows Total : " & Math.Round(MyDR("SDaen"), Users_Digits)
                MyDR.Close()
            End If
        Else
            TQty.Text = "Voucher Total : 0" : TMaden.Text = "Cash Inflows Total : 0" : TDaen.Text = "Cash Outflows Total : 0"
        End If
        ' Splits the SubTotal width equally across the three labels. The Double result is rounded
        ' into the Integer Width, so 301 gives 100 each.
        TQty.Width = SubTotal.Width / 3 : TDaen.Width = SubTotal.Width / 3 : TMaden.Width = SubTotal.Width / 3

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Sets grid-wide styles rather than the single cell's style, giving alternating LightBlue and
    ''' White rows.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightBlue
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Escape closes the form and F5 reloads the grid.
    ''' </summary>
    Private Sub FrmQAE2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
        If e.KeyCode = Keys.F5 Then Flex_Ref()
    End Sub

    Private Sub FrmQAE2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Order matters: Get_Dates fills the date range and CheckBox3 visibility is set while
        ' Is_SP is False, and only then is Is_SP set True before the first Flex_Ref.
        Is_SP = False : Get_Dates(FDate.Value, TDate.Value, "ACC_D") : CheckBox3.Visible = Users_CheckL(26) : Is_SP = True
        Flex_Ref()
    End Sub

    Private Sub FrmQAE2_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Drops the loaded rows when the form closes.
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Renumbers [NumRec] for every [Code] = 1 row, ignoring the grid's filters, in [Date] then
    ''' [Number] order, using the position in that order as the sequence.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        On Error GoTo Renumber_Failed
        Dim Str_Number As String = ""
        Dim Str_Failure As String = ""
        If MsgBox(LMessage(19), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            Read_To_DataSet("SELECT * FROM [ACC_D] Where [Code] = 1 Order By [Date], [Number]", "ACC_D", DS)
            For C As Integer = 0 To DS.Tables("ACC_D").Rows.Count - 1
                ' With year prefix 5 and format "000", the third row (C = 2) gets "5" & "003" =
                ' "5003".
                If Users_ACC_T_Year <> 0 And tUsers_ACC_T_InvDigit <> "" Then
                    Str_Number = Users_ACC_T_Year & (C + 1).ToString(tUsers_ACC_T_InvDigit)
                ElseIf Users_ACC_T_Year = 0 And tUsers_ACC_T_InvDigit <> "" Then
                    Str_Number = (C + 1).ToString(tUsers_ACC_T_InvDigit)
                ElseIf Users_ACC_T_Year <> 0 And tUsers_ACC_T_InvDigit = "" Then
                    ' Here + binds tighter than &, so C + 1 is added before joining: year 5 with C
                    ' = 2 gives "53".
                    Str_Number = Users_ACC_T_Year & C + 1
                Else
                    Str_Number = C + 1
                End If
                ' Each row is updated on its own by its [Number]. DoEvents keeps the form
                ' repainting during long runs.
                Data_UpDate("ACC_D", "[NumRec] = '" & Str_Number & "'", " Where [Number] = " & DS.Tables("ACC_D").Rows(C).Item("Number").ToString)
                Application.DoEvents()
            Next
            Me.Cursor = Cursors.Default
            Close_Net()
            DS.Clear()
            Flex_Ref()
        End If
        Exit Sub

' Keeps the message, then Resume clears the error state before cleanup. Cleanup runs under Resume
' Next so that a failing Close_Net cannot re-enter this handler.
Renumber_Failed:
        Str_Failure = Err.Description
        Resume Renumber_Stop
Renumber_Stop:
        On Error Resume Next
        Me.Cursor = Cursors.Default
        Close_Net()
        DS.Clear()
        MsgBox(Str_Failure, MsgBoxStyle.Critical, STitle)
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Deletes the selected grid rows. User check 1 decides whether a confirmation is asked first;
    ''' otherwise deletion proceeds directly. T_NumRec only holds the answer here.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next
        If Users_Check(1) Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle)
        Else
            T_NumRec = MsgBoxResult.Yes
        End If
        If T_NumRec = MsgBoxResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            Dim Row As DataGridViewRow
            For Each Row In Me.DG.SelectedRows
                ' Called with the row's [Number] before the row itself is deleted.
                RemoveMasterVouchersBalance(DG(0, Row.Index).Value)
                ' Clears Err so the tests below reflect only the deletes. The first failure shows
                ' its message and stops the loop, leaving later selected rows untouched.
                Err.Clear()
                Data_Delete("ACC_D", " Where [Number] = " & DG(0, Row.Index).Value)
                If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle) : Exit For
                ' Also removes Stock_D rows whose [UPrice] equals this voucher's [Number], with
                ' [NumInv] = 0 and an empty [CodeA].
                Data_Delete("Stock_D", " Where [NumInv] = 0 And [CodeA] = '' And [UPrice] = " & DG(0, Row.Index).Value)
                If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle) : Exit For
                ' The row is removed from the grid directly instead of reloading, so the grid
                ' keeps its current order and position.
                DG.Rows.RemoveAt(Row.Index)
                Application.DoEvents()
            Next

            Me.Cursor = Cursors.Default
            S_Enabled()
            Close_Net()
            ' Recomputes the count and totals the same way Flex_Ref does, with the saved SWhere,
            ' instead of running a full reload.
            If DG.RowCount > 0 Then
                TQty.Text = "Voucher Total : " & DG.Rows.Count
                If DatabaseType = DatabaseTypes.SQLServer Then ' MsSql
                    If Users_Check(33) Then
                        GSQLCmd.CommandText = "Select Sum([Maden] * [SolM]) AS SMaden, Sum([Daen] * [SolM]) AS SDaen From [ACC_D]" & SWhere
                    Else
                        GSQLCmd.CommandText = "Select Sum([Maden] / [SolM]) AS SMaden, Sum([Daen] / [SolM]) AS SDaen From [ACC_D]" & SWhere
                    End If
                    GDR = GSQLCmd.ExecuteReader
                    GDR.Read()
                    TMaden.Text = "Cash Inflows Total : " & Math.Round(GDR("SMaden"), Users_Digits)
                    TDaen.Text = "Cash Outflows Total : " & Math.Round(GDR("SDaen"), Users_Digits)
                    GDR.Close()

                ElseIf DatabaseType = DatabaseTypes.Access Then ' MS Access
                    If Users_Check(33) Then
                        AccessCmd.CommandText = "Select Sum([Maden] * [SolM]) AS SMaden, Sum([Daen] * [SolM]) AS SDaen From [ACC_D]" & SWhere
                    Else
                        AccessCmd.CommandText = "Select Sum([Maden] / [SolM]) AS SMaden, Sum([Daen] / [SolM]) AS SDaen From [ACC_D]" & SWhere
                    End If
                    AccessDR = AccessCmd.ExecuteReader
                    AccessDR.Read()
                    TMaden.Text = "Cash Inflows Total : " & Math.Round(AccessDR("SMaden"), Users_Digits)
                    TDaen.Text = "Cash Outflows Total : " & Math.Round(AccessDR("SDaen"), Users_Digits)
                    AccessDR.Close()

                ElseIf DatabaseType = DatabaseTypes.MySql Then ' My SQL
                    If Users_Check(33) Then
                        MySQLCmd.CommandText = "Select Sum(Maden * SolM) AS SMaden, Sum(Daen * SolM) AS SDaen From ACC_D" & SWhere
                    Else
                        MySQLCmd.CommandText = "Select Sum(Maden / SolM) AS SMaden, Sum(Daen / SolM) AS SDaen From ACC_D" & SWhere
                    End If
                    MyDR = MySQLCmd.ExecuteReader
                    MyDR.Read()
                    TMaden.Text = "Cash Inflows Total : " & Math.Round(MyDR("SMaden"), Users_Digits)
                    TDaen.Text = "Cash Outflows Total : " & Math.Round(MyDR("SDaen"), Users_Digits)
                    MyDR.Close()
                End If
            Else
                TQty.Text = "Voucher Total : 0" : TMaden.Text = "Cash Inflows Total : 0" : TDaen.Text = "Cash Outflows Total : 0"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Also bound to double-click, so editing can start even while P04 is disabled; in that case
    ''' New_Edit(11) receives False. T_NumRec gets the current row's [Number] from the hidden column
    ''' 0.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DG.MouseDoubleClick, P04.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim TF As New FrmQNE2()
        DG.Focus() : New_Edit(11) = P04.Enabled : Is_Save(11) = False : T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)
        ' With right 10 the form opens modeless. Show returns at once, so Is_Save(11) is tested
        ' again when the form closes.
        If Users_Check(10) Then AddHandler TF.FormClosed, AddressOf QNE2_FormClosed : TF.Show(Me) Else TF.ShowDialog(Me)
        ' After ShowDialog this reflects the closed form. After Show it is still the False set
        ' above, and QNE2_FormClosed handles the refresh instead.
        If Is_Save(11) Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Opens FrmQNE2 for a new row: T_NumRec = 0 and New_Edit(11) = True.
    ''' </summary>
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim TF As New FrmQNE2()
        New_Edit(11) = True : T_NumRec = 0 : Is_Save(11) = False
        If Users_Check(10) Then AddHandler TF.FormClosed, AddressOf QNE2_FormClosed : TF.Show(Me) Else TF.ShowDialog(Me)
        If Is_Save(11) Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Only attached on the modeless path; it refreshes once the form closes, if it reported a
    ''' save.
    ''' </summary>
    Private Sub QNE2_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        If Is_Save(11) Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Resets the date range through Get_Dates, then reloads.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Get_Dates(FDate.Value, TDate.Value, "ACC_D")
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter in NumB or in either date picker applies the current filters.
    ''' </summary>
    Private Sub NumB_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NumB.KeyDown, TDate.KeyDown, FDate.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Any of the five check boxes reloads immediately; their conditions combine with And in
    ''' Reading_Record.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged, CheckBox4.CheckedChanged, CheckBox3.CheckedChanged, CheckBox2.CheckedChanged, CheckBox1.CheckedChanged
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Same flow as P04. SuppressKeyPress keeps Enter from moving the grid to the next row, so
    ''' CurrentRow is still the row the user chose.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True : Dim TF As New FrmQNE2()
            New_Edit(11) = P04.Enabled : Is_Save(11) = False : T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)
            If Users_Check(10) Then AddHandler TF.FormClosed, AddressOf QNE2_FormClosed : TF.Show(Me) Else TF.ShowDialog(Me)
            If Is_Save(11) Then Flex_Ref()
        End If
    End Sub

End Class
