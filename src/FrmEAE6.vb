' Lists employee advance records by joining Emp_B headers to Emp_C lines, filtered by the code,
' name, year, month and week boxes, and shows them in DG with a sum of the paid column in TPaid.
' Reading_Record builds the shared SWhere clause, and Flex_Ref runs the list and sum queries
' against whichever of SQL Server, Access or MySQL DatabaseType names, then calls S_Enabled to set
' button states from the row count. The Is_SP flag stays false while the load event fills the
' filter lists, and after that each filter change, F5, Enter in the search boxes or P07 reruns
' Flex_Ref. P04, P05, a double click and Enter on the grid open FrmENE6 through the shared
' T_NumRec, New_Edit(28) and Is_Save(28) values, and P03 deletes the selected records together
' with their linked rows.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient

Public Class FrmEAE6
    ''' <summary>
    ''' Where clause built by Reading_Record and reused by the list query and by every sum query, so
    ''' the total covers the same rows as the grid as long as both run after the same Reading_Record
    ''' call.
    ''' </summary>
    Dim SWhere As String
    Dim DS As New DataSet
    Dim DT As New DataTable
    ''' <summary>
    ''' Is_SP stays false until Load has filled the combo boxes, so Flex_Ref and the
    ''' SelectedIndexChanged handler do nothing during setup.
    ''' </summary>
    Dim Is_SP As Boolean = False
    '*********************************************************************************
    Private Function Sql_Text(ByVal S As String) As String
        ' Doubles single quotes so user text can sit inside a quoted SQL literal, e.g. O'Neil
        ' becomes O''Neil; for MySQL backslashes are doubled too, because MySQL treats a backslash
        ' inside a string literal as an escape.
        Sql_Text = Replace(S, "'", "''")
        If DatabaseType = DatabaseTypes.MySql Then Sql_Text = Replace(Sql_Text, "\", "\\")
    End Function
    '*********************************************************************************
    Private Sub Reading_Record(ByRef S1 As String)
        ' S1 is written through ByRef and always starts with the fixed NoInv value plus Like
        ' patterns on code and name; an empty box gives '%%', which matches every non-null value,
        ' so that filter is effectively off.
        On Error Resume Next
        '****************************************************************************
        S1 = " Where Emp_B.NoInv = " & "'" & "سلفة" & "'" & " And Emp_C.CCode Like '%" & Sql_Text(SCode.Text) & "%' And Emp_C.Customer Like '%" & Sql_Text(SName.Text) & "%'"
        '***************************************************************************
        If SYear.Text <> "" Then
            ' Year, week and month are added as unquoted numbers and only when their box is not
            ' empty, e.g. month 3 appends " And Emp_B.SMonth = 3"; choosing the blank list entry
            ' drops the condition.
            S1 = S1 & " And Emp_B.SYear = " & SYear.Text
        End If
        '***************************************************************************
        If SWeek.Text <> "" Then
            S1 = S1 & " And Emp_B.SWeek = " & SWeek.Text
        End If
        '***************************************************************************
        If SMonth.Text <> "" Then
            S1 = S1 & " And Emp_B.SMonth = " & SMonth.Text
        End If
        '***************************************************************************
        If Not Is_SP Then
            ' While Is_SP is false the clause also demands Emp_B.Number = 0; Flex_Ref returns
            ' before calling this method in that state.
            S1 = S1 & " And Emp_B.Number = 0"
        End If
        '***************************************************************************
    End Sub
    '********************************************************************************
    Private Sub S_Enabled()
        ' P05 (new) depends only on permission 53, while P03, P04 and P06 need at least one grid
        ' row plus permissions 54, 52 and 55, and are disabled outright on an empty grid.
        On Error Resume Next
        '*******************************************************************************
        P05.Enabled = Users_EmpChk(53)
        '*******************************************************************************
        If DG.RowCount > 0 Then
            P03.Enabled = Users_EmpChk(54)
            P04.Enabled = Users_EmpChk(52)
            P06.Enabled = Users_EmpChk(55)
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
        End If
        '*****************************************************************
    End Sub
    '**************************************************************************************************
    Private Sub Flex_Ref()
        ' With On Error Resume Next a failing query or column step is skipped and the remaining
        ' steps still run, including resetting the cursor at the end.
        On Error Resume Next
        '**********************************************************************************************
        If Not Is_SP Then Exit Sub
        '**********************************************************************************************
        Me.Cursor = Cursors.WaitCursor
        '***************************************************************************************
        Reading_Record(SWhere)
        '***************************************************************************************
        DG.DataBindings.Clear()
        ' The grid is unbound and DT emptied before the reload so DT.Load fills a table with no
        ' leftover rows from the previous filter.
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        '***************************************************************************************
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' All three branches run the same select ordered by year, month, week and date; its
            ' column order fixes the indexes 0 to 8 used below, with Number at index 0 serving as
            ' the record key for edit and delete.
            GSQLCmd = New SqlCommand("SELECT Emp_B.Number, Emp_B.SYear, Emp_B.SMonth, Emp_B.SWeek, Emp_C.CCode, Emp_C.Customer, Emp_C.SPaid, Emp_B.Date, Emp_C.Note FROM Emp_B INNER JOIN Emp_C ON Emp_B.Number = Emp_C.Number" & SWhere & " Order By Emp_B.SYear, Emp_B.SMonth, Emp_B.SWeek, Emp_B.Date", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            ' S_Enabled is called after binding so it sees the new RowCount.
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("SELECT Emp_B.Number, Emp_B.SYear, Emp_B.SMonth, Emp_B.SWeek, Emp_C.CCode, Emp_C.Customer, Emp_C.SPaid, Emp_B.Date, Emp_C.Note FROM Emp_B INNER JOIN Emp_C ON Emp_B.Number = Emp_C.Number" & SWhere & " Order By Emp_B.SYear, Emp_B.SMonth, Emp_B.SWeek, Emp_B.Date", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySqlCommand("SELECT Emp_B.Number, Emp_B.SYear, Emp_B.SMonth, Emp_B.SWeek, Emp_C.CCode, Emp_C.Customer, Emp_C.SPaid, Emp_B.Date, Emp_C.Note FROM Emp_B INNER JOIN Emp_C ON Emp_B.Number = Emp_C.Number" & SWhere & " Order By Emp_B.SYear, Emp_B.SMonth, Emp_B.SWeek, Emp_B.Date", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            S_Enabled()
        End If
        '***************************************************************************************
        DG.Columns(1).HeaderText = "Year"
        DG.Columns(2).HeaderText = "Month"
        DG.Columns(3).HeaderText = "Week"
        DG.Columns(4).HeaderText = "Employee Code"
        DG.Columns(5).HeaderText = "Employee Name"
        DG.Columns(6).HeaderText = "Advance"
        DG.Columns(7).HeaderText = "Date"
        DG.Columns(8).HeaderText = "Notes"
        '***************************************************************************************
        DG.Columns(0).Visible = False
        '***************************************************************************************
        DG.Columns(1).Width = 60
        DG.Columns(2).Width = 60
        DG.Columns(3).Width = 60
        DG.Columns(4).Width = 75
        DG.Columns(5).Width = 230
        DG.Columns(6).Width = 70
        DG.Columns(7).Width = 90
        ' The Notes column takes whatever width the fixed widths of columns 1 to 7 leave.
        DG.Columns(8).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        '******************************************************************************************
        If DG.RowCount > 0 Then
            ' The sum query reuses the command object just built, changing only CommandText, so it
            ' runs on the same connection with the same SWhere; an empty grid skips the query and
            ' shows 0.
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "Select Sum(Emp_C.SPaid) AS SMaden From Emp_B INNER JOIN Emp_C ON Emp_B.Number = Emp_C.Number" & SWhere
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                ' The sum is rounded to Users_Digits decimals, e.g. 1250.456 with 2 digits shows
                ' as 1250.46.
                TPaid.Text = "Total Advances : " & Math.Round(GDR("SMaden"), Users_Digits)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "Select Sum(Emp_C.SPaid) AS SMaden From Emp_B INNER JOIN Emp_C ON Emp_B.Number = Emp_C.Number" & SWhere
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                TPaid.Text = "Total Advances : " & Math.Round(AccessDR("SMaden"), Users_Digits)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "Select Sum(Emp_C.SPaid) AS SMaden From Emp_B INNER JOIN Emp_C ON Emp_B.Number = Emp_C.Number" & SWhere
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                TPaid.Text = "Total Advances : " & Math.Round(MyDR("SMaden"), Users_Digits)
                MyDR.Close()
            End If
        Else
            TPaid.Text = "Total Advances : 0"
        End If
        '******************************************************************************************
        TPaid.Width = SubTotal.Width / 3
        Me.Cursor = Cursors.Default
    End Sub
    '**************************************************************************************************************************************************
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        '********************************************************************************
        DG.DefaultCellStyle.BackColor = Color.PaleTurquoise
        ' Fired for each formatted cell; it sets grid-wide colours so rows alternate between pale
        ' turquoise and white.
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    '***************************************************************************
    Private Sub FrmEAE6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the form and F5 reloads the grid with the current filters.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    '****************************************************************************************************
    Private Sub FrmEAE6_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        '******************************************************************
        Is_SP = False
        '******************************************************************
        Read_Text(SYear, "Emp_B", "SYear")
        '******************************************************************
        SMonth.Items.Clear()
        SWeek.Items.Clear()
        '******************************************************************
        SMonth.Items.Add("")
        SWeek.Items.Add("")
        '*************************************************************
        For I = 1 To 53
            SWeek.Items.Add(I)
        Next
        '*************************************************************
        For I = 1 To 12
            SMonth.Items.Add(I)
        Next
        '*************************************************************
        Is_SP = True
        '******************************************************************
        Flex_Ref()
        '******************************************************************
    End Sub
    '******************************************************************************************
    Private Sub FrmEAE6_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Empties the grid's table when the form closes.
        DT.Clear()
    End Sub
    '**********************************************************************************************
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    '******************************************************************************************
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        ' Errors inside the loop or the total refresh are skipped, so one failing delete does not
        ' stop the rest.
        On Error Resume Next
        '*************************************************************************** 
        If Users_Check(1) = True Then
            ' A confirmation prompt with LMessage(6) appears only when Users_Check(1) is true;
            ' otherwise deletion proceeds as if Yes were chosen. T_NumRec first holds the answer
            ' and is then reused for each record number.
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle)
        Else
            T_NumRec = MsgBoxResult.Yes
        End If
        '***********************************************************************************************
        If T_NumRec = MsgBoxResult.Yes Then
            ' Open_Net and Close_Net bracket the whole delete loop.
            Me.Cursor = Cursors.WaitCursor
            '*************************************************************
            Open_Net()
            '*************************************************************
            For Each R As DataGridViewRow In DG.SelectedRows
                ' Each selected row's hidden Number is read from column 0 and its Emp_B row is
                ' loaded into DS to get NumRec2, the key of the linked ledger and stock rows.
                T_NumRec = DG.Item(0, R.Index).Value
                Read_To_DataSet("SELECT * FROM [Emp_B] Where [Number] = " & T_NumRec, "Emp_B", DS)
                ' A record whose Emp_B row is not found is skipped, so nothing is deleted and its
                ' grid row stays.
                If DS.Tables("Emp_B") Is Nothing OrElse DS.Tables("Emp_B").Rows.Count = 0 Then Continue For
                '******************************************************************************************************************************
                tNumInv = DS.Tables("Emp_B").Rows(0)("NumRec2").ToString
                '*********************************************************************
                RemoveMasterVouchersBalance(tNumInv)
                ' Order per record: RemoveMasterVouchersBalance for tNumInv, ACC_D rows numbered
                ' tNumInv, Stock_D rows with NumInv 0, empty CodeA and UPrice equal to tNumInv,
                ' then the Emp_B and Emp_C rows; DS is cleared so the next lookup's Rows(0) is the
                ' next record.
                Data_Delete("ACC_D", " Where [Number] = " & tNumInv)
                '****************************************************
                Data_Delete("Stock_D", " Where [NumInv] = 0 And [CodeA] = '' And [UPrice] = " & tNumInv)
                '****************************************************
                Data_Delete("Emp_B", " Where [Number] = " & T_NumRec)
                '************************************************************************************
                Data_Delete("Emp_C", " Where [Number] = " & T_NumRec)
                '*******************************************************************************
                DS.Clear()
                ' ******************************************************************
                DG.Rows.RemoveAt(R.Index)
                '*****************************************************
                Application.DoEvents()
                '****************************************************
            Next
            '***********************************************************************
            Me.Cursor = Cursors.Default
            '***********************************************************************
            S_Enabled()
            '***********************************************************************
            Close_Net()
            '***********************************************************************
            If DG.RowCount > 0 Then
                ' The total is recomputed with the unchanged SWhere on the command objects last
                ' set by Flex_Ref, so it reflects the rows just deleted.
                If DatabaseType = DatabaseTypes.SQLServer Then
                    GSQLCmd.CommandText = "Select Sum(Emp_C.SPaid) AS SMaden From Emp_B INNER JOIN Emp_C ON Emp_B.Number = Emp_C.Number" & SWhere
                    GDR = GSQLCmd.ExecuteReader
                    GDR.Read()
                    TPaid.Text = "Total Advances : " & Math.Round(GDR("SMaden"), Users_Digits)
                    GDR.Close()
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    AccessCmd.CommandText = "Select Sum(Emp_C.SPaid) AS SMaden From Emp_B INNER JOIN Emp_C ON Emp_B.Number = Emp_C.Number" & SWhere
                    AccessDR = AccessCmd.ExecuteReader
                    AccessDR.Read()
                    TPaid.Text = "Total Advances : " & Math.Round(AccessDR("SMaden"), Users_Digits)
                    AccessDR.Close()
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySQLCmd.CommandText = "Select Sum(Emp_C.SPaid) AS SMaden From Emp_B INNER JOIN Emp_C ON Emp_B.Number = Emp_C.Number" & SWhere
                    MyDR = MySQLCmd.ExecuteReader
                    MyDR.Read()
                    TPaid.Text = "Total Advances : " & Math.Round(MyDR("SMaden"), Users_Digits)
                    MyDR.Close()
                End If
            Else
                TPaid.Text = "Total Advances : 0"
            End If
        End If
    End Sub
    '*****************************************************************************************************
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        ' Also handles a double click on the grid and opens the current row for editing.
        On Error Resume Next
        '*************************************************************************************************
        If DG.RowCount = 0 Then Exit Sub
        '**********************************************************************************************
        Dim _FrmENE6 As New FrmENE6
        '**********************************************************************************************
        DG.Focus()
        '**********************************************************************************************
        New_Edit(28) = P04.Enabled
        Is_Save(28) = False
        '**********************************************************************************************
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        '**********************************************************************************************
        If Users_Check(10) Then
            _FrmENE6.Show(Me)
        Else
            _FrmENE6.ShowDialog(Me)
        End If
        '***********************************************************************************************
        If Is_Save(28) Then Flex_Ref()
        '***********************************************************************************************
    End Sub
    '*****************************************************************************************************
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        ' Opens FrmENE6 for a new record: T_NumRec 0 marks it as new, and the current year, week
        ' and month filters are passed through tCode, tCodeR and tNoInv.
        On Error Resume Next
        '*************************************************************************************************
        Dim _FrmENE6 As New FrmENE6
        '**********************************************************************************************
        T_NumRec = 0
        New_Edit(28) = True
        tCode = SYear.Text
        tCodeR = SWeek.Text
        Is_Save(28) = False
        tNoInv = SMonth.Text
        '***********************************************************************************************
        If Users_Check(10) Then
            _FrmENE6.Show(Me)
        Else
            _FrmENE6.ShowDialog(Me)
        End If
        '***********************************************************************************************
        If Is_Save(28) Then Flex_Ref()
        '***********************************************************************************************
    End Sub
    '******************************************************************************************
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' Prints the grid with a fixed header and the current total text as the footer.
        Header = "* Employees Advances Table *"
        Footer = TPaid.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub
    '*************************************************************************************************************************
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub
    '********************************************************************************************************************
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown
        ' Enter in the code or name box runs the search; typing alone does not reload.
        If e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    '*********************************************************************************************************
    Private Sub SYear_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SYear.SelectedIndexChanged, _
                                                                                                              SWeek.SelectedIndexChanged, _
                                                                                                              SMonth.SelectedIndexChanged
        ' Changing year, week or month reloads immediately, but only after Load has set Is_SP.
        If Is_SP Then
            Flex_Ref()
        End If
    End Sub
    '***************************************************************************************
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        ' Enter on a grid row opens the same editor as P04 for the current row.
        On Error Resume Next
        '*******************************************************************************************
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key press stops the grid from moving to the next row before the
            ' current row's number is read.
            e.SuppressKeyPress = True
            Dim FrmEA8 As New FrmENE6
            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            New_Edit(28) = P04.Enabled
            Is_Save(28) = False
            If Users_Check(10) Then
                FrmEA8.Show(Me)
            Else
                FrmEA8.ShowDialog(Me)
            End If
            If Is_Save(28) Then Flex_Ref()
        End If
        '*******************************************************************************************
    End Sub
    '*******************************************************************************************
End Class
