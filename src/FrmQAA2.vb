' Lists ACC_D records with [Code] = 1 in DG, between the FDate and TDate dates and narrowed by
' permission checks, the check boxes and NumB, with a count and two totals shown beneath.
' Reading_Record builds the WHERE clause into SWhere, and Flex_Ref uses it to load DT, bind DG,
' caption the columns and run a matching Sum query. Buttons and keys renumber NumRec, delete
' selected rows or open FrmQNA2. FrmQNA2 gets its inputs through the outside variables
' New_Edit(11) and T_NumRec, and its Is_Save(11) flag decides whether the list reloads. Is_SP must
' be True before the first refresh, which the Load handler ensures.
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports Microsoft.VisualBasic
Public Class FrmQAA2
    ''' <summary>
    ''' WHERE clause from the last Flex_Ref; P03 reuses it for totals after deletions without
    ''' rebuilding it.
    ''' </summary>
    Dim SWhere As String
    Dim DS As New DataSet
    Dim DT As New DataTable
    ''' <summary>
    ''' While False, Reading_Record adds "And [Number] = 0"; the Load handler sets it True before
    ''' the first Flex_Ref.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Rebuilds S1 from scratch on each call. SQL Server and MySQL quote dates with single quotes,
    ''' Access with #. Boolean columns are compared to the strings 'True'/'False' on SQL Server and
    ''' to bare True/False elsewhere. Conditions only ever add up: ticking both CheckBox1 and
    ''' CheckBox2 yields [Send] = True And [Send] = False, so no row matches.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)

       ' A failing step is skipped and the remaining conditions are still appended.
       On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then
            S1 = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And [Code] = 1"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            S1 = " Where [Date] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# And [Code] = 1"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            S1 = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And [Code] = 1"
        End If

        ' SSP(2) is appended as returned, before the permission and check box conditions.
        S1 = S1 & SSP(2)

        If Not Users_CheckL(27) And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'False'"
        If Not Users_CheckL(27) And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = False"
        If Not Users_CheckL(28) And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'True'"
        If Not Users_CheckL(28) And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = True"

        If Not Users_CheckL(30) And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Audit] = 'False'"
        If Not Users_CheckL(30) And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Audit] = False"

        If CheckBox1.Checked And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'True'"
        If CheckBox1.Checked And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = True"

        If CheckBox2.Checked And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'False'"
        If CheckBox2.Checked And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = False"

        If CheckBox3.Checked And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [SP] = 'True'"
        If CheckBox3.Checked And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [SP] = True"

        If CheckBox4.Checked And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Audit] = 'True'"
        If CheckBox4.Checked And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Audit] = True"

        If CheckBox5.Checked And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Audit] = 'False'"
        If CheckBox5.Checked And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Audit] = False"

        ' Val reads leading digits only, so "12x" filters on 12, while empty or non-numeric text
        ' gives 0 and adds no NumB condition.
        If Val(NumB.Text) <> 0 Then S1 = S1 & " And [NumB] = " & Val(NumB.Text)

        If Is_SP = False Then S1 = S1 & " And [Number] = 0"

        ' Applied last, so every piece appended above, all written with bracketed names, passes
        ' through Replace_MySql.
        If DatabaseType = DatabaseTypes.MySql Then S1 = Replace_MySql(S1)

    End Sub

    ''' <summary>
    ''' P05 depends only on a permission. P02, P03 and P04 also need at least one row in DG and are
    ''' turned off when it is empty.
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
    ''' Rebuilds SWhere, reloads DT, rebinds DG and recalculates the totals. Column indexes below
    ''' follow the SELECT list order: 0 Number, 1 NumB, 2 NumRec, 3 Maden, 4 Daen, 5 Money, 6 SolM,
    ''' 7 Date, 8 SSend, 9 SP. Reordering that list shifts the captions and changes the key that
    ''' P03, P04 and DG_KeyDown read from column 0.
    ''' </summary>
    Private Sub Flex_Ref()

       On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)

        ' DG is unbound before DT is cleared, then rebound after the load, so it shows the fresh
        ' rows.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New SqlCommand("SELECT [Number], [NumB], [NumRec], [Maden], [Daen], [Money], [SolM], [Date], [SSend], [SP] FROM ACC_D" & SWhere & " Order By [Date], [NumB]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader()
            DT.Load(GDR)
            DG.DataSource = DT
            ' The reader is closed before the totals query below runs another reader on the same
            ' command.
            GDR.Close()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDb.OleDbCommand("SELECT [Number], [NumB], [NumRec], [Maden], [Daen], [Money], [SolM], [Date], [SSend], [SP] FROM ACC_D" & SWhere & " Order By [Date], [NumB]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader()
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT Number, NumB, NumRec, Maden, Daen, Money, SolM, Date, SSend, SP FROM ACC_D" & SWhere & " Order By Date, NumB", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader()
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            S_Enabled()
        End If

        DG.Columns(1).HeaderText = "رقم السند"
        DG.Columns(2).HeaderText = "رقم كيفي"
        DG.Columns(3).HeaderText = "مجموع المقبوضات"
        DG.Columns(4).HeaderText = "مجموع المدفوعات"
        DG.Columns(5).HeaderText = "العملة"
        DG.Columns(6).HeaderText = "التعادل"
        DG.Columns(7).HeaderText = "التاريخ"
        DG.Columns(8).HeaderText = "الترحيل"
        DG.Columns(9).HeaderText = "#"
        ' Number stays bound but hidden, since the delete and edit handlers take the row key from
        ' column 0.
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

        If DG.RowCount > 0 Then
            TQty.Text = "عدد السندات : " & DG.Rows.Count
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' Users_Check(33) chooses to multiply or divide each amount by SolM. For Maden 100
                ' and SolM 2, the row adds 200 in one mode and 50 in the other. The sums are then
                ' rounded to Users_Digits places.
                If Users_Check(33) Then
                    GSQLCmd.CommandText = "Select Sum([Maden] * [SolM]) AS SMaden, Sum([Daen] * [SolM]) AS SDaen From [ACC_D]" & SWhere
                Else
                    GSQLCmd.CommandText = "Select Sum([Maden] / [SolM]) AS SMaden, Sum([Daen] / [SolM]) AS SDaen From [ACC_D]" & SWhere
                End If
                GDR = GSQLCmd.ExecuteReader()
                GDR.Read()
                TMaden.Text = "مجموع المقبوضات : " & Math.Round(GDR.Item("SMaden"), Users_Digits)
                TDaen.Text = "مجموع المدفوعات : " & Math.Round(GDR.Item("SDaen"), Users_Digits)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                If Users_Check(33) Then
                    AccessCmd.CommandText = "Select Sum([Maden] * [SolM]) AS SMaden, Sum([Daen] * [SolM]) AS SDaen From [ACC_D]" & SWhere
                Else
                    AccessCmd.CommandText = "Select Sum([Maden] / [SolM]) AS SMaden, Sum([Daen] / [SolM]) AS SDaen From [ACC_D]" & SWhere
                End If
                AccessDR = AccessCmd.ExecuteReader()
                AccessDR.Read()
                TMaden.Text = "مجموع المقبوضات : " & Math.Round(AccessDR.Item("SMaden"), Users_Digits)
                TDaen.Text = "مجموع المدفوعات : " & Math.Round(AccessDR.Item("SDaen"), Users_Digits)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                If Users_Check(33) Then
                    MySQLCmd.CommandText = "Select Sum(Maden * SolM) AS SMaden, Sum(Daen * SolM) AS SDaen From ACC_D" & SWhere
                Else
                    MySQLCmd.CommandText = "Select Sum(Maden / SolM) AS SMaden, Sum(Daen / SolM) AS SDaen From ACC_D" & SWhere
                End If
                MyDR = MySQLCmd.ExecuteReader()
                MyDR.Read()
                TMaden.Text = "مجموع المقبوضات : " & Math.Round(MyDR.Item("SMaden"), Users_Digits)
                TDaen.Text = "مجموع المدفوعات : " & Math.Round(MyDR.Item("SDaen"), Users_Digits)
                MyDR.Close()
            End If
        Else
            ' With no rows, the Sum query is skipped and all three labels read zero.
            TQty.Text = "عدد السندات : 0"
            TMaden.Text = "مجموع المقبوضات : 0"
            TDaen.Text = "مجموع المدفوعات : 0"
        End If
        ' The three labels split SubTotal's width equally; for a width of 600, each gets 200.
        TQty.Width = SubTotal.Width / 3
        TDaen.Width = SubTotal.Width / 3
        TMaden.Width = SubTotal.Width / 3
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting

        ' Resets the row colours on every formatting event: light blue rows with white alternate
        ' rows.
        DG.DefaultCellStyle.BackColor = Color.LightBlue
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White

    End Sub

    Private Sub FrmQAA2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' Escape closes the form and F5 reloads with the current filters.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If

    End Sub

    Private Sub FrmQAA2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Get_Dates sets both pickers from ACC_D while Is_SP is still False. Is_SP is then set
        ' True so the first Flex_Ref omits the [Number] = 0 condition.
        Is_SP = False
        Get_Dates(FDate.Value, TDate.Value, "ACC_D")
        CheckBox3.Visible = Users_CheckL(26)
        Is_SP = True
        Flex_Ref()

    End Sub

    Private Sub FrmQAA2_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Empties the shared DataTable as the form closes.
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Renumbers NumRec for every ACC_D row with [Code] = 1, ignoring the date and check box
    ''' filters, in [Date], [Number] order. For row NN, year 5 and format "000" give "5001" for the
    ''' first row; the format alone gives "001", the year alone "51", and neither gives "1". The
    ''' loop stops at the first failed update.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click

       On Error Resume Next
        Dim T_NumRec As String = ""
        If MsgBox(LMessage(19), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            Read_To_DataSet("SELECT * FROM [ACC_D] Where [Code] = 1 Order By [Date], [Number]", "ACC_D", DS)
            ' Rows are read into DS first, so the updates below don't run while a reader is open.
            For NN As Integer = 0 To DS.Tables("ACC_D").Rows.Count - 1
                If Users_ACC_T_Year <> 0 And tUsers_ACC_T_InvDigit <> "" Then
                    T_NumRec = Users_ACC_T_Year & (NN + 1).ToString(tUsers_ACC_T_InvDigit)
                ElseIf Users_ACC_T_Year = 0 And tUsers_ACC_T_InvDigit <> "" Then
                    T_NumRec = (NN + 1).ToString(tUsers_ACC_T_InvDigit)
                ElseIf Users_ACC_T_Year <> 0 And tUsers_ACC_T_InvDigit = "" Then
                    T_NumRec = Users_ACC_T_Year & (NN + 1)
                Else
                    T_NumRec = NN + 1
                End If
                ' Cleared before each update, so Err.Number reflects only that update.
                Err.Clear()
                Data_UpDate("ACC_D", "[NumRec] = '" & T_NumRec & "'", " Where [Number] = " & DS.Tables("ACC_D").Rows(NN).Item("Number").ToString())
                If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle) : Exit For
                ' Lets the form repaint during long renumbering runs.
                Application.DoEvents()
            Next NN
            Me.Cursor = Cursors.Default
            Close_Net()
            ' DS is emptied so the next run starts without the previous rows.
            DS.Clear()
            Flex_Ref()
        End If

    End Sub

    ''' <summary>
    ''' Deletes the selected rows. T_NumRec here is the outside variable that P04 and P05 also set,
    ''' used to hold the answer: 6 is the Yes result of MsgBox. When Users_Check(1) is false, rows
    ''' are deleted without asking.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click

        On Error Resume Next
        If Users_Check(1) Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle)
        Else
            T_NumRec = 6
        End If
        If T_NumRec = 6 Then
            Me.Cursor = Cursors.WaitCursor
            Dim Row As DataGridViewRow

            Open_Net()
            For Each Row In DG.SelectedRows

                ' For each row, the voucher balance is removed first, then the ACC_D record, then
                ' the Stock_D rows whose UPrice holds this Number with NumInv 0 and empty CodeA.
                ' The first error shows a message and ends the loop.
                RemoveMasterVouchersBalance(DG.Item(0, Row.Index).Value)
                Err.Clear()
                Data_Delete("ACC_D", " Where [Number] = " & DG.Item(0, Row.Index).Value)
                If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle) : Exit For
                Data_Delete("Stock_D", " Where [NumInv] = 0 And [CodeA] = '' And [UPrice] = " & DG.Item(0, Row.Index).Value)
                If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle) : Exit For
                ' The row is removed from DG instead of reloading, so the list keeps its current
                ' filter and order.
                DG.Rows.RemoveAt(Row.Index)
                Application.DoEvents()

            Next
            Me.Cursor = Cursors.Default
            S_Enabled()
            Close_Net()
            ' Totals are recalculated with the stored SWhere. Deleted rows no longer match, so the
            ' sums follow the database while the count follows DG.
            If DG.RowCount > 0 Then
                TQty.Text = "عدد السندات : " & DG.Rows.Count
                If DatabaseType = DatabaseTypes.SQLServer Then
                    If Users_Check(33) Then
                        GSQLCmd.CommandText = "Select Sum([Maden] * [SolM]) AS SMaden, Sum([Daen] * [SolM]) AS SDaen From [ACC_D]" & SWhere
                    Else
                        GSQLCmd.CommandText = "Select Sum([Maden] / [SolM]) AS SMaden, Sum([Daen] / [SolM]) AS SDaen From [ACC_D]" & SWhere
                    End If
                    GDR = GSQLCmd.ExecuteReader()
                    GDR.Read()
                    TMaden.Text = "مجموع المقبوضات : " & Math.Round(GDR.Item("SMaden"), Users_Digits)
                    TDaen.Text = "مجموع المدفوعات : " & Math.Round(GDR.Item("SDaen"), Users_Digits)
                    GDR.Close()
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    If Users_Check(33) Then
                        AccessCmd.CommandText = "Select Sum([Maden] * [SolM]) AS SMaden, Sum([Daen] * [SolM]) AS SDaen From [ACC_D]" & SWhere
                    Else
                        AccessCmd.CommandText = "Select Sum([Maden] / [SolM]) AS SMaden, Sum([Daen] / [SolM]) AS SDaen From [ACC_D]" & SWhere
                    End If
                    AccessDR = AccessCmd.ExecuteReader()
                    AccessDR.Read()
                    TMaden.Text = "مجموع المقبوضات : " & Math.Round(AccessDR.Item("SMaden"), Users_Digits)
                    TDaen.Text = "مجموع المدفوعات : " & Math.Round(AccessDR.Item("SDaen"), Users_Digits)
                    AccessDR.Close()
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    If Users_Check(33) Then
                        MySQLCmd.CommandText = "Select Sum(Maden * SolM) AS SMaden, Sum(Daen * SolM) AS SDaen From ACC_D" & SWhere
                    Else
                        MySQLCmd.CommandText = "Select Sum(Maden / SolM) AS SMaden, Sum(Daen / SolM) AS SDaen From ACC_D" & SWhere
                    End If
                    MyDR = MySQLCmd.ExecuteReader()
                    MyDR.Read()
                    TMaden.Text = "مجموع المقبوضات : " & Math.Round(MyDR.Item("SMaden"), Users_Digits)
                    TDaen.Text = "مجموع المدفوعات : " & Math.Round(MyDR.Item("SDaen"), Users_Digits)
                    MyDR.Close()
                End If
            Else
                TQty.Text = "عدد السندات : 0"
                TMaden.Text = "مجموع المقبوضات : 0"
                TDaen.Text = "مجموع المدفوعات : 0"
            End If

        End If

    End Sub

    ''' <summary>
    ''' Opens FrmQNA2 for the current row, from the P04 button or a double-click on DG. New_Edit(11)
    ''' passes whether P04 is enabled, and T_NumRec passes the row's Number from column 0.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DG.MouseDoubleClick, P04.Click

       On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub

        Dim FFrm As New FrmQNA2
        DG.Focus()
        New_Edit(11) = P04.Enabled
        Is_Save(11) = False
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        ' Show returns at once, so Is_Save(11) is read again when the other form closes.
        If Users_Check(10) Then AddHandler FFrm.FormClosed, AddressOf QNA2_FormClosed : FFrm.Show(Me) Else FFrm.ShowDialog(Me)
        ' After ShowDialog returns, a True Is_Save(11) set by FrmQNA2 triggers a reload.
        If Is_Save(11) Then
            Flex_Ref()
        End If

    End Sub

    ''' <summary>
    ''' Opens FrmQNA2 with New_Edit(11) True and T_NumRec 0 instead of a row's Number. The list
    ''' reloads the same way as in P04_Click.
    ''' </summary>
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click

       On Error Resume Next
        Dim FFrm As New FrmQNA2
        New_Edit(11) = True
        T_NumRec = 0
        Is_Save(11) = False
        If Users_Check(10) Then AddHandler FFrm.FormClosed, AddressOf QNA2_FormClosed : FFrm.Show(Me) Else FFrm.ShowDialog(Me)
        If Is_Save(11) Then
            Flex_Ref()
        End If

    End Sub

    ''' <summary>
    ''' Used only when FrmQNA2 was shown modelessly; reloads if it set Is_Save(11).
    ''' </summary>
    Private Sub QNA2_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        If Is_Save(11) Then Flex_Ref()
    End Sub

    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click

        ' Resets both pickers through Get_Dates, then reloads with the current check boxes.
        Get_Dates(FDate.Value, TDate.Value, "ACC_D")
        Flex_Ref()

    End Sub

    Private Sub NumB_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NumB.KeyDown, FDate.KeyDown, TDate.KeyDown

        ' Enter in NumB or either date picker reloads the list.
        If e.KeyCode = Keys.Enter Then Flex_Ref()

    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged

        ' Any change in the five check boxes reloads at once. Checking one does not clear its
        ' opposite.
        Flex_Ref()

    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown

       On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key stops DG from moving to the next row, so CurrentRow is still the
            ' row the user pressed Enter on. The rest mirrors P04_Click.
            e.SuppressKeyPress = True
            Dim FFrm As New FrmQNA2
            New_Edit(11) = P04.Enabled
            Is_Save(11) = False
            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            If Users_Check(10) Then AddHandler FFrm.FormClosed, AddressOf QNA2_FormClosed : FFrm.Show(Me) Else FFrm.ShowDialog(Me)
            If Is_Save(11) Then
                Flex_Ref()
            End If
        End If
    End Sub

End Class
