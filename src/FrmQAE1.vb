' Lists the ACC_D vouchers that match a date range, permission rules, check box flags and an
' optional NumB value, shows them with count and debit and credit totals, and lets the user
' renumber, delete, open or add vouchers. Every refresh follows one path: Reading_Record builds
' the WHERE text into SWhere, then Flex_Ref runs the listing query and a totals query against
' whichever DatabaseType is active, binds DT to DG and calls S_Enabled to set which buttons work.
' Opening a voucher passes its Number through T_NumRec, New_Edit(10) and Is_Save(10) to FrmQNE1,
' and the grid reloads only when Is_Save(10) comes back True.
#Region "Imports"
Imports System.Data
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
#End Region

Public Class FrmQAE1
    ''' <summary>
    ''' Last filter built by Reading_Record; P03 reuses it after deletes, so its totals follow the
    ''' filter of the latest Flex_Ref.
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' Used only by P02 to hold every ACC_D row while NumB is rewritten.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' One table kept for the form's life; Flex_Ref clears and reloads it instead of creating a new
    ''' one.
    ''' </summary>
    Dim DT As New DataTable
    ''' <summary>
    ''' While False, Reading_Record adds [Number] = 0 to the filter; Load sets it True before the
    ''' first Flex_Ref.
    ''' </summary>
    Dim Is_SP As Boolean = False

    ''' <summary>
    ''' Writes the full WHERE clause into S1 (passed ByRef), starting with " Where", so callers
    ''' append it straight after the table name.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        '=================================================
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' SQL Server and MySQL take the dates as quoted text, Access needs # delimiters; all
            ' three use the R_Date format.
            S1 = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And [Code] = 0"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            S1 = " Where [Date] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# And [Code] = 0"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            S1 = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And [Code] = 0"
        End If
        ' The SSP(2) text is appended after the date and Code conditions and before the flag
        ' conditions below.
        S1 += SSP(2)
        ' SQL Server compares the bit columns with the strings 'True'/'False', the other engines
        ' with boolean literals, so each rule comes in a pair of lines.
        If Users_CheckL(27) = False And DatabaseType = DatabaseTypes.SQLServer Then S1 += " And [Send] = 'False'"
        If Users_CheckL(27) = False And DatabaseType <> DatabaseTypes.SQLServer Then S1 += " And [Send] = False"
        ' Each false permission adds its own condition; if both 27 and 28 are false, both [Send]
        ' values are required and no row can match.
        If Users_CheckL(28) = False And DatabaseType = DatabaseTypes.SQLServer Then S1 += " And [Send] = 'True'"
        If Users_CheckL(28) = False And DatabaseType <> DatabaseTypes.SQLServer Then S1 += " And [Send] = True"
        If Users_CheckL(30) = False And DatabaseType = DatabaseTypes.SQLServer Then S1 += " And [Audit] = 'False'"
        If Users_CheckL(30) = False And DatabaseType <> DatabaseTypes.SQLServer Then S1 += " And [Audit] = False"
        '==================================================
        If CheckBox1.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then S1 += " And [Send] = 'True'"
        If CheckBox1.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then S1 += " And [Send] = True"
        If CheckBox2.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then S1 += " And [Send] = 'False'"
        If CheckBox2.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then S1 += " And [Send] = False"
        If CheckBox3.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then S1 += " And [SP] = 'True'"
        If CheckBox3.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then S1 += " And [SP] = True"
        If CheckBox4.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then S1 += " And [Audit] = 'True'"
        If CheckBox4.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then S1 += " And [Audit] = True"
        If CheckBox5.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then S1 += " And [Audit] = 'False'"
        If CheckBox5.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then S1 += " And [Audit] = False"
        ' Val gives 0 for empty or non-numeric text, so no NumB condition is added; "12abc" gives
        ' 12 and adds " And [NumB] = 12".
        If Val(NumB.Text) Then S1 += " And [NumB] = " & CStr(Val(NumB.Text))
        If Is_SP = False Then S1 += " And [Number] = 0"
        ' MySQL gets the finished clause rewritten by Replace_MySql, after all conditions are in
        ' place.
        If DatabaseType = DatabaseTypes.MySql Then S1 = Replace_MySql(S1)
    End Sub
    ''' <summary>
    ''' P05 depends only on permission 23; P02, P03 and P04 also need at least one row in DG, so
    ''' they are off on an empty list.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(23)
        '==============================================
        If DG.RowCount Then
            P02.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
            P03.Enabled = Users_CheckL(24)
            P04.Enabled = Users_CheckL(22)
        Else
            P02.Enabled = False
            P03.Enabled = False
            P04.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Reloads DG from ACC_D using the current filter, then fills the count and debit and credit
    ''' totals and splits the SubTotal width among the three labels.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next

        Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        '=================================================
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then

            ' The column order here fixes the DG indexes used below: 0 Number, 1 NumB, 2 NumRec, 3
            ' Maden, 4 Daen, 5 Money, 6 SolM, 7 Date, 8 SSendE, 9 SP.
            GSQLCmd = New SqlCommand("SELECT [Number], [NumB], [NumRec], [Maden], [Daen], [Money], [SolM], [Date], [SSendE], [SP] " & _
                                     "FROM ACC_D" & SWhere & " Order By [Date], [NumB]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            ' Each reader is closed before the same connection runs the totals query.
            GDR.Close()
            S_Enabled()
            '==================================================================
        ElseIf DatabaseType = DatabaseTypes.Access Then

            AccessCmd = New OleDb.OleDbCommand("SELECT [Number], [NumB], [NumRec], [Maden], [Daen], [Money], [SolM], [Date], [SSendE], [SP] " & _
                                               "FROM ACC_D" & SWhere & " Order By [Date], [NumB]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            S_Enabled()
            '==================================================================
        ElseIf DatabaseType = DatabaseTypes.MySql Then

            MySQLCmd = New MySqlCommand("SELECT Number, NumB, NumRec, Maden, Daen, Money, SolM, Date, SSendE, SP " & _
                                        "FROM ACC_D" & SWhere & " Order By Date, NumB", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            S_Enabled()
        End If

        DG.Columns(1).HeaderText = "JV. Number"
        DG.Columns(2).HeaderText = "Document No."
        DG.Columns(3).HeaderText = "Debits Total"
        DG.Columns(4).HeaderText = "Credits Total"
        DG.Columns(5).HeaderText = "Currency"
        DG.Columns(6).HeaderText = "Rate"
        DG.Columns(7).HeaderText = "Date"
        DG.Columns(8).HeaderText = "Confirm"
        DG.Columns(9).HeaderText = "#"

        ' Column 0 holds Number, the key that the delete and open handlers read even though it is
        ' hidden.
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

        If DG.RowCount Then
            TQty.Text = "Voucher Total : " & CStr(DG.Rows.Count)
            If DatabaseType = DatabaseTypes.SQLServer Then
                If Users_Check(33) Then
                    ' Users_Check(33) picks between multiplying and dividing each amount by SolM;
                    ' Maden 100 with SolM 4 adds 400 one way and 25 the other, rounded to
                    ' Users_Digits places.
                    GSQLCmd.CommandText = "Select Sum([Maden] * [SolM]) AS SMaden, Sum([Daen] * [SolM]) AS SDaen From [ACC_D]" & SWhere
                Else
                    GSQLCmd.CommandText = "Select Sum([Maden] / [SolM]) AS SMaden, Sum([Daen] / [SolM]) AS SDaen From [ACC_D]" & SWhere
                End If
                ' The totals query reuses the command object created by the listing branch above,
                ' with only its text replaced, and the same SWhere, so the sums cover the rows
                ' shown.
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                TMaden.Text = "Debits Total : " & Math.Round(GDR("SMaden"), Users_Digits)
                TDaen.Text = "Credits Total : " & Math.Round(GDR("SDaen"), Users_Digits)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                If Users_Check(33) Then
                    AccessCmd.CommandText = "Select Sum([Maden] * [SolM]) AS SMaden, Sum([Daen] * [SolM]) AS SDaen From [ACC_D]" & SWhere
                Else
                    AccessCmd.CommandText = "Select Sum([Maden] / [SolM]) AS SMaden, Sum([Daen] / [SolM]) AS SDaen From [ACC_D]" & SWhere
                End If
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                TMaden.Text = "Debits Total : " & Math.Round(AccessDR("SMaden"), Users_Digits)
                TDaen.Text = "Credits Total : " & Math.Round(AccessDR("SDaen"), Users_Digits)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                If Users_Check(33) Then
                    MySQLCmd.CommandText = "Select Sum(Maden * SolM) AS SMaden, Sum(Daen * SolM) AS SDaen From ACC_D" & SWhere
                Else
                    MySQLCmd.CommandText = "Select Sum(Maden / SolM) AS SMaden, Sum(Daen / SolM) AS SDaen From ACC_D" & SWhere
                End If
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                TMaden.Text = "Debits Total : " & Math.Round(MyDR("SMaden"), Users_Digits)
                TDaen.Text = "Credits Total : " & Math.Round(MyDR("SDaen"), Users_Digits)
                MyDR.Close()
            End If
        Else
            ' With no rows the labels are set directly and no totals query runs.
            TQty.Text = "Voucher Total : 0"
            TMaden.Text = "Debits Total : 0"
            TDaen.Text = "Credits Total : 0"
        End If
        TQty.Width = SubTotal.Width / 3
        TDaen.Width = SubTotal.Width / 3
        TMaden.Width = SubTotal.Width / 3
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Runs for every formatted cell and sets the same two colours each time: light green rows
    ''' alternating with white ones.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Escape closes the form and F5 reloads the list with the current filter.
    ''' </summary>
    Private Sub FrmQAE1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    Private Sub FrmQAE1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Is_SP = False
        ' Get_Dates fills the two date pickers for ACC_D before the first query reads them.
        Get_Dates(FDate.Value, TDate.Value, "ACC_D")
        CheckBox3.Visible = Users_CheckL(26)
        Is_SP = True
        Flex_Ref()
    End Sub
    Private Sub FrmQAE1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Empties the shared table as the form closes.
        DT.Clear()
    End Sub
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Close()
    End Sub
    ''' <summary>
    ''' After confirmation, rewrites NumB for every ACC_D row, not only the filtered ones, as 1, 2,
    ''' 3... in Date then Number order.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        Dim I As Integer

        On Error Resume Next

        If MsgBox(LMessage(19), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = vbYes Then
            Cursor = Cursors.WaitCursor
            Open_Net()

            ' Rows on the same date are numbered in Number order; three rows on one day with
            ' Numbers 9, 4, 7 get NumB 2, 1, 3.
            Read_To_DataSet("SELECT * FROM [ACC_D] Order By [Date], [Number]", "ACC_D", DS)
            For I = 0 To DS.Tables("ACC_D").Rows.Count - 1 Step 1
                ' Err is cleared before each update so an earlier ignored error is not reported
                ' for this row; the first failure is shown and stops the loop, leaving earlier
                ' rows already renumbered.
                Err.Clear()
                Data_UpDate("ACC_D", "[NumB] = " & I + 1, " Where [Number] = " & DS.Tables("ACC_D").Rows(I).Item("Number").ToString)
                If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle) : Exit For
                Application.DoEvents()
            Next I

            Cursor = Cursors.Default
            Close_Net()
            ' DS is emptied so the next renumbering starts from a fresh read.
            DS.Clear()
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Deletes the selected vouchers, with a confirmation only when Users_Check(1) is true, then
    ''' recounts and re-sums without reloading the grid.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        Dim DR As DataGridViewRow

        On Error Resume Next

        If Users_Check(1) Then
            ' T_NumRec holds the message box answer here, not a voucher number.
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle)
        Else
            T_NumRec = vbYes
        End If

        If T_NumRec = vbYes Then
            Cursor = Cursors.WaitCursor
            Open_Net()
            For Each DR In DG.SelectedRows
                ' The voucher's Number from hidden column 0 is the key for the balance removal and
                ' both deletes.
                RemoveMasterVouchersBalance(DG.Item(0, DR.Index).Value)
                Err.Clear()
                Data_Delete("ACC_D", " Where [Number] = " & DG.Item(0, DR.Index).Value)
                If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle) : Exit For
                ' Stock_D rows with NumInv 0 and empty CodeA whose UPrice equals the voucher
                ' Number are deleted along with the voucher.
                Data_Delete("Stock_D", " Where [NumInv] = 0 And [CodeA] = '' And [UPrice] = " & DG.Item(0, DR.Index).Value)
                ' The row leaves the grid only after the ACC_D delete, so rows whose delete failed
                ' stay visible.
                DG.Rows.RemoveAt(DR.Index)
                Application.DoEvents()
            Next
            Cursor = Cursors.Default
            ' Called after the removals so P02 to P04 turn off once the last row is gone.
            S_Enabled()
            Close_Net()
            ' Totals are queried again with the SWhere of the last refresh, so they reflect the
            ' database after the deletes.
            If DG.RowCount Then
                TQty.Text = "Voucher Total : " & CStr(DG.Rows.Count)
                If DatabaseType = DatabaseTypes.SQLServer Then
                    If Users_Check(33) Then
                        GSQLCmd.CommandText = "Select Sum([Maden] * [SolM]) AS SMaden, Sum([Daen] * [SolM]) AS SDaen From [ACC_D]" & SWhere
                    Else
                        GSQLCmd.CommandText = "Select Sum([Maden] / [SolM]) AS SMaden, Sum([Daen] / [SolM]) AS SDaen From [ACC_D]" & SWhere
                    End If
                    GDR = GSQLCmd.ExecuteReader
                    GDR.Read()
                    TMaden.Text = "Debits Total : " & Math.Round(GDR("SMaden"), Users_Digits)
                    TDaen.Text = "Credits Total : " & Math.Round(GDR("SDaen"), Users_Digits)
                    GDR.Close()
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    If Users_Check(33) Then
                        AccessCmd.CommandText = "Select Sum([Maden] * [SolM]) AS SMaden, Sum([Daen] * [SolM]) AS SDaen From [ACC_D]" & SWhere
                    Else
                        AccessCmd.CommandText = "Select Sum([Maden] / [SolM]) AS SMaden, Sum([Daen] / [SolM]) AS SDaen From [ACC_D]" & SWhere
                    End If
                    AccessDR = AccessCmd.ExecuteReader
                    AccessDR.Read()
                    TMaden.Text = "Debits Total : " & Math.Round(AccessDR("SMaden"), Users_Digits)
                    TDaen.Text = "Credits Total : " & Math.Round(AccessDR("SDaen"), Users_Digits)
                    AccessDR.Close()
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    If Users_Check(33) Then
                        MySQLCmd.CommandText = "Select Sum(Maden * SolM) AS SMaden, Sum(Daen * SolM) AS SDaen From ACC_D" & SWhere
                    Else
                        MySQLCmd.CommandText = "Select Sum(Maden / SolM) AS SMaden, Sum(Daen / SolM) AS SDaen From ACC_D" & SWhere
                    End If
                    MyDR = MySQLCmd.ExecuteReader
                    MyDR.Read()
                    TMaden.Text = "Debits Total : " & Math.Round(MyDR("SMaden"), Users_Digits)
                    TDaen.Text = "Credits Total : " & Math.Round(MyDR("SDaen"), Users_Digits)
                    MyDR.Close()
                End If
            Else
                TQty.Text = "Voucher Total : 0"
                TMaden.Text = "Debits Total : 0"
                TDaen.Text = "Credits Total : 0"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Also runs on a double click in the grid; the RowCount check returns before CurrentRow is
    ''' read on an empty grid.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next

        If DG.RowCount = 0 Then Return
        Dim F As New FrmQNE1
        DG.Focus()
        ' Editing in FrmQNE1 is allowed only when the P04 button itself is enabled.
        New_Edit(10) = P04.Enabled
        Is_Save(10) = False
        ' The hidden Number of the current row tells FrmQNE1 which voucher to load.
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        ' With Users_Check(10) the form opens modeless, so Show returns at once and Is_Save(10) is
        ' tested again when the form closes.
        If Users_Check(10) Then
            AddHandler F.FormClosed, AddressOf QNE1_FormClosed
            F.Show(Me)
        Else
            F.ShowDialog(Me)
        End If
        ' After ShowDialog this sees the saved flag set by the closed form; after Show it runs at
        ' once, so the reload is left to QNE1_FormClosed.
        If Is_Save(10) = True Then Flex_Ref()
    End Sub
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        Dim F As New FrmQNE1

        On Error Resume Next

        ' A new voucher is always editable and T_NumRec 0 marks that no existing voucher is
        ' loaded.
        New_Edit(10) = True
        T_NumRec = 0
        Is_Save(10) = False
        If Users_Check(10) Then
            AddHandler F.FormClosed, AddressOf QNE1_FormClosed
            F.Show(Me)
        Else
            F.ShowDialog(Me)
        End If
        If Is_Save(10) = True Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Attached to each modeless FrmQNE1, so the list reloads once that form closes after a save.
    ''' </summary>
    Private Sub QNE1_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        If Is_Save(10) = True Then Flex_Ref()
    End Sub
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' Resets the date range through Get_Dates and reloads, dropping dates typed by the user.
        Get_Dates(FDate.Value, TDate.Value, "ACC_D")
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter in NumB or either date picker applies the filter at once.
    ''' </summary>
    Private Sub NumB_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NumB.KeyDown, TDate.KeyDown, FDate.KeyDown
        If e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Any of the five check boxes reloads the list as soon as it changes.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter opens the current row the same way P04 does.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next

        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' The key is marked handled so the Enter goes no further than this handler.
            e.SuppressKeyPress = True
            Dim F As New FrmQNE1
            New_Edit(10) = P04.Enabled
            Is_Save(10) = False
            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            If Users_Check(10) Then
                AddHandler F.FormClosed, AddressOf QNE1_FormClosed
                F.Show(Me)
            Else
                F.ShowDialog(Me)
            End If
            If Is_Save(10) = True Then Flex_Ref()
        End If
    End Sub
End Class
