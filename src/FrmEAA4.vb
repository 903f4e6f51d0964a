' Lists posted wage records from Emp_B for a chosen year, month and week, and lets the user add,
' open, delete and print them. The three filter combo boxes and the refresh keys all lead to
' Flex_Ref. Flex_Ref builds its filter through Reading_Record, loads the rows into DT for the
' grid, sums SSum into TSum, and resets the buttons through S_Enabled. The Is_SP flag blocks
' refreshes while Load is filling the combos. Adding and editing go through FrmENA4, with shared
' globals passing the record number and flags in both directions.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
Public Class FrmEAA4
    Dim SWhere As String
    Dim DS As New DataSet
    Dim DT As New DataTable
    Dim Is_SP As Boolean = False

    ''' <summary>
    ''' Every clause starts from the fixed NoInv marker text. A blank year, week or month text adds
    ''' no filter. With year 2023 and week 5 chosen, the result is " Where [NoInv] = '…' And [SYear]
    ''' = 2023 And [SWeek] = 5". The values are appended without quotes, so they must be numeric
    ''' text.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        S1 = " Where [NoInv] = 'ترحيل أجور'"
        If SYear.Text <> "" Then S1 = S1 & " And [SYear] = " & SYear.Text
        If SWeek.Text <> "" Then S1 = S1 & " And [SWeek] = " & SWeek.Text
        If SMonth.Text <> "" Then S1 = S1 & " And [SMonth] = " & SMonth.Text
        If Is_SP = False Then S1 = S1 & " And [Number] = 0"

        ' The bracketed SQL Server/Access syntax is rewritten for MySQL only after the whole
        ' clause is assembled.
        If DatabaseType = DatabaseTypes.MySql Then S1 = Replace_MySql(S1)
    End Sub

    ''' <summary>
    ''' Adding depends only on permission 33. Delete, edit and print also need at least one row in
    ''' the grid, so they are switched off whenever the list is empty.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_EmpChk(33)
        If DG.RowCount > 0 Then
            P03.Enabled = Users_EmpChk(34)
            P04.Enabled = Users_EmpChk(32)
            P06.Enabled = Users_EmpChk(35)
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
        End If
    End Sub

    Private Sub Flex_Ref()
        On Error Resume Next
        ' This returns early while Load is populating the combos, whose SelectedIndexChanged
        ' events would otherwise trigger a query for every item added.
        If Is_SP = False Then Exit Sub

        Me.Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        ' The grid is unbound and DT emptied before reloading, so rows from the previous filter do
        ' not remain.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()

        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New SqlCommand("SELECT [Number], [SYear], [SMonth], [SWeek], [SSum], [Date], [Note] FROM Emp_B" & SWhere & " Order By [SYear], [SMonth], [SWeek]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("SELECT [Number], [SYear], [SMonth], [SWeek], [SSum], [Date], [Note] FROM Emp_B" & SWhere & " Order By [SYear], [SMonth], [SWeek]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySqlCommand("SELECT Number, SYear, SMonth, SWeek, SSum, Date, Note FROM Emp_B" & SWhere & " Order By SYear, SMonth, SWeek", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            S_Enabled()
        End If
        DG.Columns(1).HeaderText = "السنة"
        DG.Columns(2).HeaderText = "الشهر"
        DG.Columns(3).HeaderText = "الأسبوع"
        DG.Columns(4).HeaderText = "المستحق"
        DG.Columns(5).HeaderText = "التاريخ"
        DG.Columns(6).HeaderText = "ملاحظات"

        ' Column 0 holds Number, the record key. It is hidden but still read by delete and edit to
        ' identify the selected record.
        DG.Columns(0).Visible = False

        DG.Columns(1).Width = 60
        DG.Columns(2).Width = 60
        DG.Columns(3).Width = 60
        DG.Columns(4).Width = 100
        DG.Columns(5).Width = 90
        DG.Columns(6).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        ' The total reuses the command object just created above, swapping only its CommandText,
        ' so it runs on the same connection with the same SWhere. With Users_Digits = 2, a sum of
        ' 1234.567 shows as 1234.57.
        If DG.RowCount > 0 Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "Select Sum([SSum]) AS SMaden From [Emp_B]" & SWhere
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                TSum.Text = "إجمالي المستحق : " & Math.Round(GDR("SMaden"), Users_Digits)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "Select Sum([SSum]) AS SMaden From [Emp_B]" & SWhere
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                TSum.Text = "إجمالي المستحق : " & Math.Round(AccessDR("SMaden"), Users_Digits)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "Select Sum(SSum) AS SMaden From Emp_B" & SWhere
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                TSum.Text = "إجمالي المستحق : " & Math.Round(MyDR("SMaden"), Users_Digits)
                MyDR.Close()
            End If
        Else
            TSum.Text = "إجمالي المستحق : 0"
        End If
        ' TSum takes one third of the SubTotal panel's width.
        TSum.Width = (SubTotal.Width / 3)
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub FrmEAA4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub

    Private Sub FrmEAA4_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Refreshing is held off until all three filter lists are filled, then a single refresh
        ' runs at the end.
        Is_SP = False
        Call Read_Text(SYear, "Emp_B", "SYear")

        '______ الشهر - الأسبوع ______
        Dim I As Integer
        SMonth.Items.Clear()
        SWeek.Items.Clear()
        ' A leading blank item lets the user clear a week or month filter, because Reading_Record
        ' skips empty text.
        SMonth.Items.Add("")
        SWeek.Items.Add("")

        ' Weeks run 1 to 53 to cover years with a 53rd week.
        For I = 1 To 53
            SWeek.Items.Add(I)
        Next I
        For I = 1 To 12
            SMonth.Items.Add(I)
        Next I
        Is_SP = True
        Call Flex_Ref()
    End Sub

    Private Sub FrmEAA4_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next

        Dim RowsCollection As DataGridViewRow
        ' T_NumRec first holds the answer to the confirmation box, where 6 is MsgBoxResult.Yes.
        ' When confirmation is off, it is set to 6 directly. The same variable then holds each
        ' record number inside the loop.
        If Users_Check(1) = True Then T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle) Else T_NumRec = 6
        If T_NumRec = 6 Then
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            For Each RowsCollection In DG.SelectedRows
                T_NumRec = DG.Item(0, RowsCollection.Index).Value
                ' The record is loaded to read its two linked voucher numbers, NumRec1 and
                ' NumRec2, before anything is deleted.
                Call Read_To_DataSet("SELECT * FROM [Emp_B] Where [Number] = " & T_NumRec, "Emp_B", DS)
                If DS.Tables("Emp_B") Is Nothing OrElse DS.Tables("Emp_B").Rows.Count = 0 Then Continue For
                For I As Integer = 1 To 2
                    tNumInv = DS.Tables("Emp_B").Rows(0).Item("NumRec" & I).ToString
                    ' Each voucher's balance is reversed before its ACC_D lines are removed.
                    ' Stock_D rows are matched by the voucher number stored in UPrice, on rows
                    ' with NumInv 0 and an empty CodeA.
                    Call RemoveMasterVouchersBalance(tNumInv)

                    Call Data_Delete("ACC_D", " Where [Number] = " & tNumInv)
                    Call Data_Delete("Stock_D", " Where [NumInv] = 0 And [CodeA] = '' And [UPrice] = " & tNumInv)
                Next I

                Call Data_Delete("Emp_B", " Where [Number] = " & T_NumRec)
                Call Data_Delete("Emp_C", " Where [Number] = " & T_NumRec)

                ' DS is cleared so the next record's Read_To_DataSet does not find the previous
                ' record's row at Rows(0).
                DS.Clear()
                DG.Rows.RemoveAt(RowsCollection.Index)
                Application.DoEvents()
            Next
            Me.Cursor = Cursors.Default
            ' S_Enabled runs after the grid rows are removed, so the buttons are disabled if the
            ' list is now empty.
            Call S_Enabled()
            Call Close_Net()

            ' The total query uses the command objects left by the last Flex_Ref, so that refresh
            ' must have run at least once.
            If DG.RowCount > 0 Then
                If DatabaseType = DatabaseTypes.SQLServer Then
                    GSQLCmd.CommandText = "Select Sum([SSum]) AS SMaden From [Emp_B]" & SWhere
                    GDR = GSQLCmd.ExecuteReader
                    GDR.Read()
                    TSum.Text = "إجمالي المستحق : " & Math.Round(GDR("SMaden"), Users_Digits)
                    GDR.Close()
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    AccessCmd.CommandText = "Select Sum([SSum]) AS SMaden From [Emp_B]" & SWhere
                    AccessDR = AccessCmd.ExecuteReader
                    AccessDR.Read()
                    TSum.Text = "إجمالي المستحق : " & Math.Round(AccessDR("SMaden"), Users_Digits)
                    AccessDR.Close()
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySQLCmd.CommandText = "Select Sum(SSum) AS SMaden From Emp_B" & SWhere
                    MyDR = MySQLCmd.ExecuteReader
                    MyDR.Read()
                    TSum.Text = "إجمالي المستحق : " & Math.Round(MyDR("SMaden"), Users_Digits)
                    MyDR.Close()
                End If
            Else
                TSum.Text = "إجمالي المستحق : 0"
            End If
        End If
    End Sub

    Private Sub P04_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim F As FrmENA4 = New FrmENA4
        DG.Focus()
        ' New_Edit(26) tells the editor whether changes are allowed. Is_Save(26) is reset so the
        ' grid reloads only if the editor reports a save.
        New_Edit(26) = P04.Enabled
        Is_Save(26) = False
        T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)
        ' Users_Check(10) chooses a modeless window. In that case Show returns at once, and the
        ' Is_Save check below reads the flag as it stands at that moment.
        If Users_Check(10) = True Then F.Show(Me) Else F.ShowDialog(Me)

        If Is_Save(26) = True Then Call Flex_Ref()
    End Sub

    Private Sub P05_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim F As FrmENA4 = New FrmENA4
        ' A record number of 0 marks a new record. The current year, week and month filters are
        ' passed through tCode, tCodeR and tNoInv to prefill the editor.
        T_NumRec = 0
        New_Edit(26) = True
        tCode = SYear.Text
        tCodeR = SWeek.Text
        Is_Save(26) = False
        tNoInv = SMonth.Text
        If Users_Check(10) = True Then F.Show(Me) Else F.ShowDialog(Me)

        If Is_Save(26) = True Then Call Flex_Ref()
    End Sub

    Private Sub P06_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P06.Click
        ' Header and Footer are shared values read by the printer class. The footer carries the
        ' current total line.
        Header = "* ترحيل الأجور للموظفين *"
        Footer = TSum.Text
        Call ClassPrinterA.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P07.Click
        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' One handler serves all three filter combos. Changing any of them requeries under the Is_SP
    ''' guard.
    ''' </summary>
    Private Sub SYear_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SYear.SelectedIndexChanged, SMonth.SelectedIndexChanged, SWeek.SelectedIndexChanged
        If Is_SP = True Then Call Flex_Ref()
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key stops the grid from moving to the next row before the current
            ' row's number is read. Enter then follows the same path as the edit button.
            e.SuppressKeyPress = True
            Dim F As FrmENA4 = New FrmENA4
            T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)
            New_Edit(26) = P04.Enabled
            Is_Save(26) = False
            If Users_Check(10) = True Then F.Show(Me) Else F.ShowDialog(Me)
            If Is_Save(26) = True Then Call Flex_Ref()
        End If
    End Sub
End Class
