' Lists rows of table ACC_D in the grid DG for the FDate to TDate range, narrowed by five check
' boxes, the NumB box and flags from Users_CheckL, and shows the row count and two summed columns
' under the grid. Reading_Record writes the Where clause into the shared field SWhere, and
' Flex_Ref uses that one clause for both the row query and the totals query, so every filter must
' be set before Flex_Ref runs. Each database step is written three times, for SQL Server, Access
' and MySql, and the branch is picked by DatabaseType using the global command, reader and
' connection objects. Buttons renumber NumB across the whole table, delete the selected rows, or
' open FrmQNA1 to edit or add a record, passing the key through T_NumRec, New_Edit(10) and
' Is_Save(10) and refreshing when Is_Save(10) is True.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient

Public Class FrmQAA1
    ''' <summary>
    ''' Holds the Where clause from the last Flex_Ref, starting with " Where". P03 reuses it for its
    ''' totals, so totals after a delete follow the filter of the last refresh.
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' Used only by P02 to hold a full copy of ACC_D while renumbering, and emptied afterwards.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Data source of DG. Flex_Ref clears and reloads it on every refresh.
    ''' </summary>
    Dim DT As New DataTable
    ''' <summary>
    ''' When False, Reading_Record adds "[Number] = 0" to the clause. Load sets it True before the
    ''' first refresh.
    ''' </summary>
    Dim Is_SP As Boolean = False

    ''' <summary>
    ''' Rebuilds the clause into S1, which is passed by reference, so the caller's SWhere is
    ''' overwritten each time. The date range is written with Format and R_Date, quoted with
    ''' apostrophes for SQL Server and MySql and with # for Access, and [Code] = 0 is part of every
    ''' branch.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then
            S1 = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And [Code] = 0"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            S1 = " Where [Date] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# And [Code] = 0"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            S1 = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And [Code] = 0"
        End If
        S1 = S1 & SSP(2)
        ' Each condition is joined with And. SQL Server compares the bit columns with quoted
        ' 'True' and 'False', while Access and MySql use bare True and False. A clear Users_CheckL
        ' flag narrows the rows, and a checked box adds its own condition. Checking CheckBox1 and
        ' CheckBox2 together asks for [Send] = True And [Send] = False, which matches no row.
        If Users_CheckL(27) = False And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'False'"
        If Users_CheckL(27) = False And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = False"
        If Users_CheckL(28) = False And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'True'"
        If Users_CheckL(28) = False And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = True"
        If Users_CheckL(30) = False And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Audit] = 'False'"
        If Users_CheckL(30) = False And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Audit] = False"
        If CheckBox1.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'True'"
        If CheckBox1.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = True"
        If CheckBox2.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'False'"
        If CheckBox2.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = False"
        If CheckBox3.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [SP] = 'True'"
        If CheckBox3.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [SP] = True"
        If CheckBox4.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Audit] = 'True'"
        If CheckBox4.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Audit] = True"
        If CheckBox5.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Audit] = 'False'"
        If CheckBox5.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Audit] = False"
        ' Val reads the leading number of the text, so "12abc" filters on NumB 12. Empty or
        ' non-numeric text gives 0 and adds no NumB condition.
        If Val(NumB.Text) <> 0 Then S1 = S1 & " And [NumB] = " & Val(NumB.Text)
        If Is_SP = False Then S1 = S1 & " And [Number] = 0"
        ' The clause is built with bracketed names shared by all three branches, and for MySql it
        ' is passed through Replace_MySql before use.
        If DatabaseType = DatabaseTypes.MySql Then S1 = Replace_MySql(S1)
    End Sub
    ''' <summary>
    ''' P05 depends only on flag 23. P02, P03 and P04 also need at least one grid row, so an empty
    ''' result always disables them.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(23)
        If DG.RowCount > 0 Then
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
    ''' Refreshes the grid and the totals line. It rebuilds SWhere, reloads DT from the branch that
    ''' matches DatabaseType, sets headers and widths, then runs a second query over the same SWhere
    ''' for the sums. On Error Resume Next lets any failed step pass silently.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        Call Reading_Record(SWhere)
        ' The grid is detached before DT.Clear, so the reload starts from an empty table and Load
        ' does not add to the previous result.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' The order of this column list fixes the grid column indexes used below: Number is
            ' column 0 and serves as the record key everywhere in the form.
            GSQLCmd = New SqlCommand("SELECT " & _
                                     "[Number], " & _
                                     "[NumB], " & _
                                     "[NumRec], " & _
                                     "[Maden], " & _
                                     "[Daen], " & _
                                     "[Money], " & _
                                     "[SolM], " & _
                                     "[Date], " & _
                                     "[SSend], " & _
                                     "[SP] " & _
                                     "FROM ACC_D" & _
                                     SWhere & _
                                     " Order By [Date], [NumB]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            ' The reader is closed before S_Enabled and before the totals query, which runs a new
            ' reader on the same command and connection.
            GDR.Close()
            Call S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("SELECT " & _
                                     "[Number], " & _
                                     "[NumB], " & _
                                     "[NumRec], " & _
                                     "[Maden], " & _
                                     "[Daen], " & _
                                     "[Money], " & _
                                     "[SolM], " & _
                                     "[Date], " & _
                                     "[SSend], " & _
                                     "[SP] " & _
                                     "FROM ACC_D" & _
                                     SWhere & _
                                     " Order By [Date], [NumB]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            Call S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySqlCommand("SELECT " & _
                                     "Number, " & _
                                     "NumB, " & _
                                     "NumRec, " & _
                                     "Maden, " & _
                                     "Daen, " & _
                                     "Money, " & _
                                     "SolM, " & _
                                     "Date, " & _
                                     "SSend, " & _
                                     "SP " & _
                                     "FROM ACC_D" & _
                                     SWhere & _
                                     " Order By Date, NumB", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            Call S_Enabled()
        End If
        ' Headers and widths are set by position, so any change to the SELECT column order must be
        ' matched here. Column 0 is hidden, but P03, P04 and DG_KeyDown still read the key from
        ' it.
        DG.Columns(1).HeaderText = "رقم السند"
        DG.Columns(2).HeaderText = "رقم كيفي"
        DG.Columns(3).HeaderText = "مجموع مدين"
        DG.Columns(4).HeaderText = "مجموع دائن"
        DG.Columns(5).HeaderText = "العملة"
        DG.Columns(6).HeaderText = "التعادل"
        DG.Columns(7).HeaderText = "التاريخ"
        DG.Columns(8).HeaderText = "الترحيل"
        DG.Columns(9).HeaderText = "#"
        DG.Columns(0).Visible = False
        DG.Columns(1).Width = 100
        DG.Columns(2).Width = 100
        DG.Columns(3).Width = 100
        DG.Columns(4).Width = 100
        DG.Columns(5).Width = 80
        DG.Columns(6).Width = 60
        DG.Columns(8).Width = 80
        DG.Columns(9).Width = 40
        DG.Columns(7).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        ' Users_Check(33) chooses whether each value is multiplied or divided by SolM before
        ' summing. With Maden 100 and SolM 4, a row adds 400 when the flag is True and 25 when it
        ' is False. Math.Round then trims to Users_Digits, so with 2 digits 33.3333 shows as
        ' 33.33.
        If DG.RowCount > 0 Then
            TQty.Text = "عدد السندات : " & DG.Rows.Count
            If DatabaseType = DatabaseTypes.SQLServer Then
                If Users_Check(33) = True Then
                    GSQLCmd.CommandText = "Select Sum([Maden] * [SolM]) AS SMaden, Sum([Daen] * [SolM]) AS SDaen From [ACC_D]" & SWhere
                Else
                    GSQLCmd.CommandText = "Select Sum([Maden] / [SolM]) AS SMaden, Sum([Daen] / [SolM]) AS SDaen From [ACC_D]" & SWhere
                End If
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                TMaden.Text = "مجموع مدين : " & Math.Round(GDR("SMaden"), Users_Digits)
                TDaen.Text = "مجموع دائن : " & Math.Round(GDR("SDaen"), Users_Digits)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                If Users_Check(33) = True Then
                    AccessCmd.CommandText = "Select Sum([Maden] * [SolM]) AS SMaden, Sum([Daen] * [SolM]) AS SDaen From [ACC_D]" & SWhere
                Else
                    AccessCmd.CommandText = "Select Sum([Maden] / [SolM]) AS SMaden, Sum([Daen] / [SolM]) AS SDaen From [ACC_D]" & SWhere
                End If
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                TMaden.Text = "مجموع مدين : " & Math.Round(AccessDR("SMaden"), Users_Digits)
                TDaen.Text = "مجموع دائن : " & Math.Round(AccessDR("SDaen"), Users_Digits)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                If Users_Check(33) = True Then
                    MySQLCmd.CommandText = "Select Sum(Maden * SolM) AS SMaden, Sum(Daen * SolM) AS SDaen From ACC_D" & SWhere
                Else
                    MySQLCmd.CommandText = "Select Sum(Maden / SolM) AS SMaden, Sum(Daen / SolM) AS SDaen From ACC_D" & SWhere
                End If
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                TMaden.Text = "مجموع مدين : " & Math.Round(MyDR("SMaden"), Users_Digits)
                TDaen.Text = "مجموع دائن : " & Math.Round(MyDR("SDaen"), Users_Digits)
                MyDR.Close()
            End If
        Else
            ' With no rows, the count and both totals are shown as zero and no sum query runs.
            TQty.Text = "عدد السندات : 0"
            TMaden.Text = "مجموع مدين : 0"
            TDaen.Text = "مجموع دائن : 0"
        End If
        ' The three labels share the SubTotal width equally. A width of 600 gives each label 200.
        TQty.Width = Math.Round(SubTotal.Width / 3)
        TDaen.Width = Math.Round(SubTotal.Width / 3)
        TMaden.Width = Math.Round(SubTotal.Width / 3)
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Sets the grid's default and alternating row colours again each time a cell is formatted.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Key code 27 is Escape and closes the form. F5 reruns the query with the current filters.
    ''' </summary>
    Private Sub FrmQAA1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = 27 Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Get_Dates fills the date pickers for ACC_D, and flag 26 decides whether CheckBox3 is shown.
    ''' Is_SP is True by the time Flex_Ref runs, so the first load does not add the [Number] = 0
    ''' condition.
    ''' </summary>
    Private Sub FrmQAA1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Is_SP = False
        Call Get_Dates(FDate.Value, TDate.Value, "ACC_D")
        CheckBox3.Visible = Users_CheckL(26)
        Is_SP = True
        Call Flex_Ref()
    End Sub
    Private Sub FrmQAA1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Empties the grid's table when the form closes.
        DT.Clear()
    End Sub
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' After confirmation, rewrites NumB for every ACC_D row, not only the filtered ones, as its
    ''' 1-based position when ordered by Date and then Number. For example, rows with Numbers 7 and
    ''' 5 on one day and 9 on the next day get NumB 2, 1 and 3 respectively.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        On Error Resume Next
        If MsgBox(LMessage(19), MsgBoxStyle.Question + vbYesNo, STitle) = vbYes Then
            Me.Cursor = Cursors.WaitCursor
            Call Open_Net()
            Call Read_To_DataSet("SELECT * FROM [ACC_D] Order By [Date], [Number]", "ACC_D", DS)
            For i As Integer = 0 To DS.Tables("ACC_D").Rows.Count - 1
                ' Under On Error Resume Next, Err is cleared before each update, so Err.Number
                ' reflects only that update.
                Err.Clear()
                Call Data_UpDate("ACC_D", "[NumB] = " & i + 1, " Where [Number] = " & DS.Tables("ACC_D").Rows(i).Item("Number").ToString)
                If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle) : Exit For
                ' DoEvents lets the window repaint between updates. A failed update stops the
                ' renumbering with a message.
                System.Windows.Forms.Application.DoEvents()
            Next
            ' After the loop, the connection is closed, DS is emptied and the grid is reloaded so
            ' the new NumB values appear.
            Me.Cursor = Cursors.Default
            Call Close_Net()
            DS.Clear()
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Asks for confirmation only when Users_Check(1) is True, otherwise it proceeds as if Yes was
    ''' answered. T_NumRec holds the answer.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next
        If Users_Check(1) = True Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle)
        Else
            T_NumRec = vbYes
        End If
        If T_NumRec = vbYes Then
            Me.Cursor = Cursors.WaitCursor
            Call Open_Net()
            ' For each selected row, the key from hidden column 0 is first given to
            ' RemoveMasterVouchersBalance. The ACC_D row is then deleted, and a failed delete
            ' stops the loop with a message. Next, matching Stock_D rows whose UPrice equals that
            ' key are deleted, and the row is removed from the grid without a full refresh.
            For Each Dr As DataGridViewRow In DG.SelectedRows
                RemoveMasterVouchersBalance(DG.Item(0, Dr.Index).Value)
                Err.Clear()
                Call Data_Delete("ACC_D", " Where [Number] = " & DG.Item(0, Dr.Index).Value)
                If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle) : Exit For
                Call Data_Delete("Stock_D", " Where [NumInv] = 0 And [CodeA] = '' And [UPrice] = " & DG.Item(0, Dr.Index).Value)
                DG.Rows.RemoveAt(Dr.Index)
                System.Windows.Forms.Application.DoEvents()
            Next
            Me.Cursor = Cursors.Default
            ' Buttons are re-evaluated against the rows that remain. The count below comes from
            ' the grid, while the sums are queried again with the SWhere of the last refresh.
            Call S_Enabled()
            Call Close_Net()
            If DG.RowCount > 0 Then
                TQty.Text = "عدد السندات : " & DG.Rows.Count
                If DatabaseType = DatabaseTypes.SQLServer Then
                    If Users_Check(33) = True Then
                        GSQLCmd.CommandText = "Select Sum([Maden] * [SolM]) AS SMaden, Sum([Daen] * [SolM]) AS SDaen From [ACC_D]" & SWhere
                    Else
                        GSQLCmd.CommandText = "Select Sum([Maden] / [SolM]) AS SMaden, Sum([Daen] / [SolM]) AS SDaen From [ACC_D]" & SWhere
                    End If
                    GDR = GSQLCmd.ExecuteReader
                    GDR.Read()
                    TMaden.Text = "مجموع مدين : " & Math.Round(GDR("SMaden"), Users_Digits)
                    TDaen.Text = "مجموع دائن : " & Math.Round(GDR("SDaen"), Users_Digits)
                    GDR.Close()
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    If Users_Check(33) = True Then
                        AccessCmd.CommandText = "Select Sum([Maden] * [SolM]) AS SMaden, Sum([Daen] * [SolM]) AS SDaen From [ACC_D]" & SWhere
                    Else
                        AccessCmd.CommandText = "Select Sum([Maden] / [SolM]) AS SMaden, Sum([Daen] / [SolM]) AS SDaen From [ACC_D]" & SWhere
                    End If
                    AccessDR = AccessCmd.ExecuteReader
                    AccessDR.Read()
                    TMaden.Text = "مجموع مدين : " & Math.Round(AccessDR("SMaden"), Users_Digits)
                    TDaen.Text = "مجموع دائن : " & Math.Round(AccessDR("SDaen"), Users_Digits)
                    AccessDR.Close()
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    If Users_Check(33) = True Then
                        MySQLCmd.CommandText = "Select Sum(Maden * SolM) AS SMaden, Sum(Daen * SolM) AS SDaen From ACC_D" & SWhere
                    Else
                        MySQLCmd.CommandText = "Select Sum(Maden / SolM) AS SMaden, Sum(Daen / SolM) AS SDaen From ACC_D" & SWhere
                    End If
                    MyDR = MySQLCmd.ExecuteReader
                    MyDR.Read()
                    TMaden.Text = "مجموع مدين : " & Math.Round(MyDR("SMaden"), Users_Digits)
                    TDaen.Text = "مجموع دائن : " & Math.Round(MyDR("SDaen"), Users_Digits)
                    MyDR.Close()
                End If
            Else
                TQty.Text = "عدد السندات : 0"
                TMaden.Text = "مجموع مدين : 0"
                TDaen.Text = "مجموع دائن : 0"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Handles both the edit button and a double-click on the grid. The current row's key goes to
    ''' FrmQNA1 through T_NumRec, and New_Edit(10) follows P04.Enabled, so the editor gets the same
    ''' permission as the button.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim n As New FrmQNA1
        DG.Focus()
        New_Edit(10) = P04.Enabled
        Is_Save(10) = False
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        ' With Users_Check(10) True the editor opens modeless and Show returns at once, so
        ' Is_Save(10) is tested again when the editor closes.
        If Users_Check(10) = True Then
            AddHandler n.FormClosed, AddressOf QNA1_FormClosed
            n.Show(Me)
        Else
            n.ShowDialog(Me)
        End If
        If Is_Save(10) Then Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Opens FrmQNA1 for a new record, shown by T_NumRec = 0 and New_Edit(10) = True, and uses the
    ''' same modal or modeless rule as P04.
    ''' </summary>
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim n As New FrmQNA1
        New_Edit(10) = True
        T_NumRec = 0
        Is_Save(10) = False
        If Users_Check(10) = True Then
            AddHandler n.FormClosed, AddressOf QNA1_FormClosed
            n.Show(Me)
        Else
            n.ShowDialog(Me)
        End If
        If Is_Save(10) Then Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Attached only when the editor opens modeless. It refreshes the list if the editor set
    ''' Is_Save(10).
    ''' </summary>
    Private Sub QNA1_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        If Is_Save(10) Then Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Resets the date range through Get_Dates and then reloads the grid with it.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Call Get_Dates(FDate.Value, TDate.Value, "ACC_D")
        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter, key code 13, in NumB or in either date picker applies the filters.
    ''' </summary>
    Private Sub NumB_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NumB.KeyDown, TDate.KeyDown, FDate.KeyDown
        If e.KeyCode = 13 Then Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Any change to the five boxes reloads the grid, unchecking included, because every box is
    ''' read inside Reading_Record.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged
        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter on a non-empty grid opens the editor like P04. SuppressKeyPress stops the key from
    ''' also reaching the grid and moving it to the next row.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim n As New FrmQNA1
            New_Edit(10) = P04.Enabled
            Is_Save(10) = False
            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            If Users_Check(10) = True Then
                AddHandler n.FormClosed, AddressOf QNA1_FormClosed
                n.Show(Me)
            Else
                n.ShowDialog(Me)
            End If
            If Is_Save(10) Then Call Flex_Ref()
        End If
    End Sub
End Class
