' Lists wage records from the Emp_B table whose NoInv holds a fixed text, optionally narrowed by
' the year, month and week boxes, and shows total wages and total paid under the list. Flex_Ref
' rebuilds the filter through Reading_Record into SWhere, reloads DT from whichever database
' DatabaseType selects and then runs the matching sum query. The same SWhere and the command
' objects left by Flex_Ref are reused by P03_Click to recompute totals after it reverses payments.
' Is_SP stays False while the form loads so that filling the combo boxes does not trigger queries.
' The edit form FrmENE5 receives the chosen record through the shared T_NumRec, and Is_Save(27)
' tells this form whether to refresh.
Imports System.Data.Common
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Public Class FrmEAE5
    Private SWhere As String
    Dim DS As New DataSet
    Dim DT As New DataTable
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Builds the WHERE clause into S1. The NoInv condition is always present and each non-empty
    ''' box adds one condition, so SYear 3 and SMonth 4 give " Where [NoInv] = '…' And [SYear] = 3
    ''' And [SMonth] = 4". The year, month and week values are appended without quotes, as numbers.
    ''' For MySQL the clause is then passed through Replace_MySql.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        S1 = " Where [NoInv] = '" & "ترحيل أجور" & "'"
        If SYear.Text <> "" Then S1 = S1 & " And [SYear] = " & SYear.Text
        If SWeek.Text <> "" Then S1 = S1 & " And [SWeek] = " & SWeek.Text
        If SMonth.Text <> "" Then S1 = S1 & " And [SMonth] = " & SMonth.Text
        If Not Is_SP Then S1 = S1 & " And [Number] = 0"
        If DatabaseType = DatabaseTypes.MySql Then S1 = Replace_MySql(S1)
    End Sub
    ''' <summary>
    ''' P05 depends only on permission 43. P03, P04 and P06 need at least one listed row as well as
    ''' their own permission, so an empty list disables them whatever the user's rights.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_EmpChk(43)
        If DG.RowCount > 0 Then
            P03.Enabled = Users_EmpChk(44)
            P04.Enabled = Users_EmpChk(42)
            P06.Enabled = Users_EmpChk(45)
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Exits at once while Is_SP is False, which is what keeps the load-time combo filling from
    ''' querying. Bindings and DT are cleared before reloading so rows from the previous filter do
    ''' not remain.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Not Is_SP Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' The column order in this SELECT fixes the indexes used below: 0 is Number, 1 SYear,
            ' 2 SMonth, 3 SWeek, 4 SSum, 5 SPaid, 6 Date and 7 Note.
            GSQLCmd = New SqlCommand("SELECT [Number], [SYear], [SMonth], [SWeek], [SSum], [SPaid], [Date], [Note] FROM Emp_B" & SWhere & " Order By [SYear], [SMonth], [SWeek]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            Call S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDb.OleDbCommand("SELECT [Number], [SYear], [SMonth], [SWeek], [SSum], [SPaid], [Date], [Note] FROM Emp_B" & SWhere & " Order By [SYear], [SMonth], [SWeek]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            Call S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            ' MySQL gets the same query without square brackets, which that server does not accept
            ' around names.
            MySQLCmd = New MySqlCommand("SELECT Number, SYear, SMonth, SWeek, SSum, SPaid, Date, Note FROM Emp_B" & SWhere & " Order By SYear, SMonth, SWeek", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            Call S_Enabled()
        End If
        DG.Columns(1).HeaderText = "Year"
        DG.Columns(2).HeaderText = "Month"
        DG.Columns(3).HeaderText = "Week"
        DG.Columns(4).HeaderText = "Wages"
        DG.Columns(5).HeaderText = "Paid"
        DG.Columns(6).HeaderText = "Date"
        DG.Columns(7).HeaderText = "Notes"

        ' Number stays hidden but is still read from column 0 by the delete, edit and Enter-key
        ' handlers as the record key.
        DG.Columns(0).Visible = False
        DG.Columns(1).Width = 60
        DG.Columns(2).Width = 60
        DG.Columns(3).Width = 60
        DG.Columns(4).Width = 100
        DG.Columns(5).Width = 100
        DG.Columns(6).Width = 90
        DG.Columns(7).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        ' The sum query runs only when rows exist. It uses the same SWhere as the list, so the
        ' totals cover exactly the listed records, rounded to Users_Digits places.
        If DG.RowCount > 0 Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "Select Sum([SSum]) AS SMaden, Sum([SPaid]) AS SDaen From [Emp_B]" & SWhere
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                TSum.Text = "Total Wages : " & Math.Round(GDR.Item("SMaden"), Users_Digits)
                TPaid.Text = "Total Paid : " & Math.Round(GDR.Item("SDaen"), Users_Digits)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "Select Sum([SSum]) AS SMaden, Sum([SPaid]) AS SDaen From [Emp_B]" & SWhere
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                TSum.Text = "Total Wages : " & Math.Round(AccessDR.Item("SMaden"), Users_Digits)
                TPaid.Text = "Total Paid : " & Math.Round(AccessDR.Item("SDaen"), Users_Digits)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "Select Sum(SSum) AS SMaden, Sum(SPaid) AS SDaen From Emp_B" & SWhere
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                TSum.Text = "Total Wages : " & Math.Round(MyDR.Item("SMaden"), Users_Digits)
                TPaid.Text = "Total Paid : " & Math.Round(MyDR.Item("SDaen"), Users_Digits)
                MyDR.Close()
            End If
        Else
            TSum.Text = "Total Wages : 0"
            TPaid.Text = "Total Paid : 0"
        End If
        ' Each total label takes a third of SubTotal's width.
        TSum.Width = SubTotal.Width / 3
        TPaid.Width = SubTotal.Width / 3
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Runs on every cell format event and sets the whole control's row colours each time: light
    ''' blue rows alternating with white.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightBlue
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub FrmEAE5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub

    Private Sub FrmEAE5_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The boxes are filled while Is_SP is False, so their SelectedIndexChanged handler does
        ' not refresh. Setting it True afterwards and calling Flex_Ref gives a single initial
        ' load.
        Is_SP = False
        Call Read_Text(SYear, "Emp_B", "SYear")
        SMonth.Items.Clear()
        SWeek.Items.Clear()
        ' The leading empty item lets the user clear a month or week filter, because
        ' Reading_Record skips empty boxes.
        SMonth.Items.Add("")
        SWeek.Items.Add("")
        Dim i As Integer
        For i = 1 To 53
            SWeek.Items.Add(i)
        Next
        For i = 1 To 12
            SMonth.Items.Add(i)
        Next
        Is_SP = True
        Call Flex_Ref()
    End Sub

    Private Sub FrmEAE5_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reverses the payment posting of each selected record. The confirmation appears only when
    ''' Users_Check(1) is True; otherwise the answer is taken as Yes.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        Dim dgSR As DataGridViewRow
        On Error Resume Next
        If Users_Check(1) Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle)
        Else
            T_NumRec = MsgBoxResult.Yes
        End If
        If T_NumRec = MsgBoxResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            For Each dgSR In DG.SelectedRows
                T_NumRec = DG.Item(0, dgSR.Index).Value
                ' Reads the full Emp_B row so that NumRec2, the voucher number linked to this
                ' payment, can drive the deletions below.
                Call Read_To_DataSet("SELECT * FROM [Emp_B] Where [Number] = " & T_NumRec, "Emp_B", DS)
                If DS.Tables("Emp_B") Is Nothing OrElse DS.Tables("Emp_B").Rows.Count = 0 Then Continue For
                tNumInv = DS.Tables("Emp_B").Rows(0)("NumRec2").ToString
                ' Voucher balances are removed before the ACC_D rows are deleted. The Stock_D rows
                ' matched are those with NumInv 0, an empty CodeA and UPrice equal to the voucher
                ' number.
                Call RemoveMasterVouchersBalance(tNumInv)
                Data_Delete("ACC_D", " Where [Number] = " & tNumInv)
                Data_Delete("Stock_D", " Where [NumInv] = " & 0 & " And [CodeA] = '' And [UPrice] = " & tNumInv)
                Data_UpDate("Emp_B", "[SPaid] = 0, [NumRec2] = 0", " Where [Number] = " & T_NumRec)
                ' Rased2 is assigned before SPaid in the SET list, so it is reduced by the paid
                ' amount before SPaid is set to 0.
                Data_UpDate("Emp_C", "[Rased2] = [Rased2] - [SPaid], [SPaid] = 0", " Where [Number] = " & T_NumRec)
                ' DS is cleared so that on the next pass Rows(0) belongs to the next record read.
                DS.Clear()
                DG.Rows.RemoveAt(dgSR.Index)
                Application.DoEvents()
            Next
            Me.Cursor = Cursors.Default
            Call S_Enabled()
            Close_Net()
            ' Totals are recomputed with the SWhere and command objects left by the last Flex_Ref,
            ' without reloading the list.
            If DG.RowCount > 0 Then
                If DatabaseType = DatabaseTypes.SQLServer Then
                    GSQLCmd.CommandText = "Select Sum([SSum]) AS SMaden, Sum([SPaid]) AS SDaen From [Emp_B]" & SWhere
                    GDR = GSQLCmd.ExecuteReader
                    GDR.Read()
                    TSum.Text = "Total Wages : " & Math.Round(GDR.Item("SMaden"), Users_Digits)
                    TPaid.Text = "Total Paid : " & Math.Round(GDR.Item("SDaen"), Users_Digits)
                    GDR.Close()
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    AccessCmd.CommandText = "Select Sum([SSum]) AS SMaden, Sum([SPaid]) AS SDaen From [Emp_B]" & SWhere
                    AccessDR = AccessCmd.ExecuteReader
                    AccessDR.Read()
                    TSum.Text = "Total Wages : " & Math.Round(AccessDR.Item("SMaden"), Users_Digits)
                    TPaid.Text = "Total Paid : " & Math.Round(AccessDR.Item("SDaen"), Users_Digits)
                    AccessDR.Close()
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySQLCmd.CommandText = "Select Sum(SSum) AS SMaden, Sum(SPaid) AS SDaen From Emp_B" & SWhere
                    MyDR = MySQLCmd.ExecuteReader
                    MyDR.Read()
                    TSum.Text = "Total Wages : " & Math.Round(MyDR.Item("SMaden"), Users_Digits)
                    TPaid.Text = "Total Paid : " & Math.Round(MyDR.Item("SDaen"), Users_Digits)
                    MyDR.Close()
                End If
            Else
                TSum.Text = "Total Wages : 0"
                TPaid.Text = "Total Paid : 0"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles both the P04 button and a double-click on DG. New_Edit(27) passes the edit
    ''' permission to FrmENE5. Is_Save(27) is reset before the form opens so that only a save made
    ''' during this session triggers a refresh.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DG.MouseDoubleClick, P04.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim FrmENE51 As New FrmENE5
        DG.Focus()
        New_Edit(27) = P04.Enabled
        Is_Save(27) = False
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        ' ShowDialog blocks until FrmENE5 closes, so the Is_Save check after it sees that form's
        ' result. Show returns immediately.
        If Users_Check(10) Then
            FrmENE51.Show(Me)
        Else
            FrmENE51.ShowDialog(Me)
        End If
        If Is_Save(27) Then Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Header and Footer are set before printing, and the footer repeats the paid-total label.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = "* Pay Employees Wages *"
        Footer = TPaid.Text
        Call ClassPrinterE.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' One handler serves all three filter boxes, so any change to the year, month or week reloads
    ''' the list once Is_SP is True.
    ''' </summary>
    Private Sub SYear_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SYear.SelectedIndexChanged, SWeek.SelectedIndexChanged, SMonth.SelectedIndexChanged
        If Is_SP Then Call Flex_Ref()
    End Sub

    Private Sub DG_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key stops Enter from also moving the current cell before the edit
            ' form opens for the current row.
            e.SuppressKeyPress = True
            Dim FrmENE51 As New FrmENE5
            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            New_Edit(27) = P04.Enabled
            Is_Save(27) = False
            If Users_Check(10) Then
                FrmENE51.Show(Me)
            Else
                FrmENE51.ShowDialog(Me)
            End If
            If Is_Save(27) Then Call Flex_Ref()
        End If
    End Sub
End Class
