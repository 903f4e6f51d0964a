' Shows, filters, prints and deletes wage-posting records from the Emp_B table, against whichever
' of SQL Server, Access or MySQL is configured in DatabaseType. Flex_Ref is the central refresh:
' it asks Reading_Record for a WHERE clause built from the year, month and week boxes, loads the
' matching rows into DT, binds the grid, sums SSum into TSum and calls S_Enabled to set the
' buttons. The Is_SP flag suppresses refreshes while Load fills the combo boxes. The add and edit
' handlers hand the chosen record to FrmENE4 through shared variables (T_NumRec, New_Edit(26),
' Is_Save(26)) and refresh again only when that form reports a save.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports MySql.Data
Imports MySql.Data.MySqlClient
Public Class FrmEAE4
    ''' <summary>
    ''' Holds the WHERE clause from the latest Flex_Ref; P03_Click reuses it to recompute the total
    ''' after deleting.
    ''' </summary>
    Dim SWhere As String
    Dim DS As New DataSet, DT As New DataTable
    ''' <summary>
    ''' False while Load populates the filter lists, so the SelectedIndexChanged handler and
    ''' Flex_Ref do nothing until setup is done.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Builds the filter into S1: always the fixed [NoInv] marker, plus one clause per non-empty
    ''' box, e.g. SMonth 3 and SWeek 12 give " Where [NoInv] = '…' And [SWeek] = 12 And [SMonth] =
    ''' 3". Box text is appended unquoted, so it must be numeric.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        S1 = " Where [NoInv] = 'ترحيل أجور'"

        If SYear.Text <> "" Then
            S1 = S1 & " And [SYear] = " & SYear.Text
        End If
        If SWeek.Text <> "" Then
            S1 = S1 & " And [SWeek] = " & SWeek.Text
        End If
        If SMonth.Text <> "" Then
            S1 = S1 & " And [SMonth] = " & SMonth.Text
        End If
        If Is_SP = False Then
            S1 = S1 & " And [Number] = 0"
        End If
        ' MySQL gets the clause rewritten by Replace_MySql, since the bracketed names only suit
        ' SQL Server and Access.
        If DatabaseType = DatabaseTypes.MySql Then
            S1 = Replace_MySql(S1)
        End If
    End Sub
    ''' <summary>
    ''' P05 (add) depends only on a permission lookup; P03, P04 and P06 also need at least one row,
    ''' so an empty grid disables them regardless of permission.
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
    ''' <summary>
    ''' Rebuilds the grid from scratch: it unbinds, clears DT, reloads through the provider-specific
    ''' command and reader, restyles the columns, then fills in the total.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next

        If Is_SP = False Then Exit Sub

        Me.Cursor = Cursors.WaitCursor


        ' Record Reading
        Call Reading_Record(SWhere)
        ' The grid is detached before DT.Clear so that it doesn't react to the table emptying
        ' while still bound.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()


        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New SqlClient.SqlCommand("SELECT [Number], [SYear], [SMonth], [SWeek], [SSum], [Date], [Note] FROM Emp_B" + SWhere + " Order By [SYear], [SMonth], [SWeek]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader()
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("SELECT [Number], [SYear], [SMonth], [SWeek], [SSum], [Date], [Note] FROM Emp_B" + SWhere + " Order By [SYear], [SMonth], [SWeek]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader()
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT Number, SYear, SMonth, SWeek, SSum, Date, Note FROM Emp_B" + SWhere + " Order By SYear, SMonth, SWeek", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader()
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            S_Enabled()
        End If

        ' Column positions follow the SELECT list; index 0 is [Number], hidden but read by the
        ' delete and edit handlers as the record key.
        DG.Columns(1).HeaderText = "Year"
        DG.Columns(2).HeaderText = "Month"
        DG.Columns(3).HeaderText = "Week"
        DG.Columns(4).HeaderText = "Wages"
        DG.Columns(5).HeaderText = "Date"
        DG.Columns(6).HeaderText = "Notes"

        DG.Columns(0).Visible = False
        DG.Columns(1).Width = 60
        DG.Columns(2).Width = 60
        DG.Columns(3).Width = 60
        DG.Columns(4).Width = 100
        DG.Columns(5).Width = 90
        DG.Columns(6).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        ' The sum reuses the command object just created, with the same SWhere, so the total
        ' always matches the rows shown; it is rounded to Users_Digits decimal places.
        If DG.RowCount > 0 Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "Select Sum([SSum]) AS SMaden From [Emp_B]" + SWhere
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                TSum.Text = "Total Wages : " & Math.Round(GDR("SMaden"), Users_Digits)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "Select Sum([SSum]) AS SMaden From [Emp_B]" + SWhere
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                TSum.Text = "Total Wages : " & Math.Round(AccessDR("SMaden"), Users_Digits)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "Select Sum(SSum) AS SMaden From Emp_B" + SWhere
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                TSum.Text = "Total Wages : " & Math.Round(MyDR("SMaden"), Users_Digits)
                MyDR.Close()
            End If
        Else
            TSum.Text = "Total Wages : 0"
        End If
        ' Keeps the total label at one third of the SubTotal width.
        TSum.Width = (SubTotal.Width / 3)
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Cyan ' Divide the DataGridView Row with different colours from one another
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White ' Indicate alternative Data row color
    End Sub

    Private Sub FrmEAE4_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' The leading blank item in each list lets the user clear that filter, because Reading_Record
    ''' skips empty boxes. Weeks run 1–53 and months 1–12.
    ''' </summary>
    Private Sub FrmEAE4_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Is_SP = False
        Call Read_Text(SYear, "Emp_B", "SYear")
        SMonth.Items.Clear()
        SWeek.Items.Clear()

        SMonth.Items.Add("")
        SWeek.Items.Add("")

        For I As Integer = 1 To 53
            SWeek.Items.Add(I)
        Next
        For I As Integer = 1 To 12
            SMonth.Items.Add(I)
        Next
        ' Filtering is enabled only after the lists are filled, followed by one explicit refresh.
        Is_SP = True
        Call Flex_Ref()

    End Sub
    Private Sub FrmEAE4_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Deletion asks for confirmation only when Users_Check(1) is set; otherwise it proceeds as if
    ''' answered Yes.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P03.Click
        On Error Resume Next
        If Users_Check(1) = True Then
            T_NumRec = MsgBox(LMessage(6), vbYesNo + vbCritical, STitle)
        Else
            T_NumRec = MsgBoxResult.Yes
        End If

        If T_NumRec = MsgBoxResult.Yes Then
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            Open_Net()

            ' For each selected row, the full Emp_B record is read so that its NumRec1 and NumRec2
            ' voucher numbers can be cleared: voucher balances, ACC_D lines, and Stock_D rows
            ' whose UPrice holds the voucher number with NumInv 0 and an empty CodeA. The Emp_B
            ' and Emp_C rows are deleted after that.
            For Each R As DataGridViewRow In DG.SelectedRows
                T_NumRec = DG.Item(0, R.Index).Value
                Call Read_To_DataSet("SELECT * FROM [Emp_B] Where [Number] = " & T_NumRec, "Emp_B", DS)
                ' A row that no longer exists in the database is skipped.
                If DS.Tables("Emp_B") Is Nothing OrElse DS.Tables("Emp_B").Rows.Count = 0 Then Continue For
                For j As Integer = 1 To 2
                    tNumInv = DS.Tables("Emp_B").Rows(0).Item("NumRec" & j).ToString
                    tNumInv = DS.Tables("Emp_B").Rows(0).Item("NumRec" & j).ToString
                    Call RemoveMasterVouchersBalance(tNumInv)
                    Call Data_Delete("ACC_D", " Where [Number] = " & tNumInv)
                    Call Data_Delete("Stock_D", " Where [NumInv] = 0 And [CodeA] = '' And [UPrice] = " & tNumInv)
                Next
                Call Data_Delete("Emp_B", " Where [Number] = " & T_NumRec)
                Call Data_Delete("Emp_C", " Where [Number] = " & T_NumRec)

                ' DS is emptied so the next iteration's Read_To_DataSet starts from an empty Emp_B
                ' table.
                DS.Clear()
                DG.Rows.RemoveAt(R.Index)
                System.Windows.Forms.Application.DoEvents()
            Next
            Me.Cursor = Cursors.Default
            Call S_Enabled()
            Call Close_Net()
            ' The total is recomputed with the commands left by the last Flex_Ref, so it reflects
            ' the same filter without reloading the grid.
            If DG.RowCount > 0 Then
                If DatabaseType = DatabaseTypes.SQLServer Then
                    GSQLCmd.CommandText = "Select Sum([SSum]) AS SMaden From [Emp_B]" + SWhere
                    GDR = GSQLCmd.ExecuteReader
                    GDR.Read()
                    TSum.Text = "Total Wages : " & Math.Round(GDR("SMaden"), Users_Digits)
                    GDR.Close()
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    AccessCmd.CommandText = "Select Sum([SSum]) AS SMaden From [Emp_B]" + SWhere
                    AccessDR = AccessCmd.ExecuteReader
                    AccessDR.Read()
                    TSum.Text = "Total Wages : " & Math.Round(AccessDR("SMaden"), Users_Digits)
                    AccessDR.Close()
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySQLCmd.CommandText = "Select Sum(SSum) AS SMaden From Emp_B" + SWhere
                    MyDR = MySQLCmd.ExecuteReader
                    MyDR.Read()
                    TSum.Text = "Total Wages : " & Math.Round(MyDR("SMaden"), Users_Digits)
                    MyDR.Close()
                End If
            Else
                TSum.Text = "Total Wages : 0"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Also handles a double-click on the grid. The selected row's Number goes to FrmENE4 through
    ''' T_NumRec, and New_Edit(26) carries whether editing is permitted. Users_Check(10) chooses
    ''' between a modeless and a modal window.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DG.MouseDoubleClick, P04.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim FCh = New FrmENE4
        DG.Focus()
        New_Edit(26) = P04.Enabled
        Is_Save(26) = False
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        If Users_Check(10) = True Then
            FCh.Show(Me)
        Else
            FCh.ShowDialog(Me)
        End If

        ' The grid is reloaded only if FrmENE4 set Is_Save(26).
        If Is_Save(26) = True Then
            Call Flex_Ref()
        End If
    End Sub

    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim FCh = New FrmENE4
        ' T_NumRec = 0 with New_Edit(26) True asks FrmENE4 for a new record, prefilled from the
        ' current year, week and month filters through tCode, tCodeR and tNoInv.
        T_NumRec = 0 : New_Edit(26) = True : tCode = SYear.Text : tCodeR = SWeek.Text
        Is_Save(26) = False
        tNoInv = SMonth.Text
        If Users_Check(10) = True Then
            FCh.Show(Me)
        Else
            FCh.ShowDialog(Me)
        End If

        If Is_Save(26) = True Then
            Call Flex_Ref()
        End If
    End Sub

    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' Header and Footer are shared values read by the printer class, so they must be set
        ' before Print_DataGridView runs.
        Header = "* Credit Wages To Employees *"
        Footer = TSum.Text
        Call ClassPrinterE.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' One handler serves all three filter boxes; any change refreshes the grid once setup has
    ''' finished.
    ''' </summary>
    Private Sub SYear_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SYear.SelectedIndexChanged, SWeek.SelectedIndexChanged, SMonth.SelectedIndexChanged
        If Is_SP = True Then
            Call Flex_Ref()
        End If
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        ' Enter opens the current row like P04. SuppressKeyPress stops the grid from also moving
        ' to the next row, which would change CurrentRow.
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim FCh = New FrmENE4
            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            New_Edit(26) = P04.Enabled
            Is_Save(26) = False
            If Users_Check(10) = True Then
                FCh.Show(Me)
            Else
                FCh.ShowDialog(Me)
            End If

            If Is_Save(26) = True Then
                Call Flex_Ref()
            End If
        End If

    End Sub

End Class
