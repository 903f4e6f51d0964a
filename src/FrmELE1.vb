' Lets the user pick an employee from the ACC_B table, shown in the grid DG with the same query
' written for SQL Server, Access and MySQL. Flex_Ref reloads the grid from the two search boxes,
' the extra filter text in TSFilter and the Mos condition taken at load. Write_DG redraws one row
' after an edit. A row is marked by toggling its SSelect field in both the table and the grid. The
' form closes with OK, Yes or Cancel, and the opener reads the grid's current row. Users_Check(10)
' is saved in Ek when the form opens and put back when it closes.
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Public Class FrmELE1
#Region "Defintion"
    ''' <summary>
    ''' Extra SQL condition copied from gStr at load and added to every query Flex_Ref builds.
    ''' </summary>
    Dim Mos As String
    ''' <summary>
    ''' Holds Users_Check(10) while the form is open, so FormClosing can restore it after Load sets
    ''' it to False.
    ''' </summary>
    Dim Ek As Boolean
    ''' <summary>
    ''' Xi is the change in grid width during a resize. Ni is the Number of the row that Write_DG
    ''' reloads.
    ''' </summary>
    Dim Xi, Ni As Integer
    ''' <summary>
    ''' Reused on each refresh: it is cleared and refilled instead of replaced, so the grid keeps
    ''' the same table object.
    ''' </summary>
    Dim DT As New DataTable
    ''' <summary>
    ''' Extra SQL condition from the filter dialog (P02), added after the fixed Where terms.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' Keeps Flex_Ref from querying while Load fills the search boxes, since each TextChanged would
    ''' otherwise run a full reload.
    ''' </summary>
    Dim Is_SP As Boolean = False
#End Region

#Region "Write_DG"
    ''' <summary>
    ''' Reads ACC_B again for record Ni and copies fields 1 to 9 into the current row in the same
    ''' order as Flex_Ref's SELECT. Column 0 (Number) is left as it is. Under On Error Resume Next,
    ''' a failed read leaves the affected cells unchanged.
    ''' </summary>
    Private Sub Write_DG()
        On Error Resume Next        '1
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM [ACC_B] Where [Number] = " & Ni
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            DG.Item(1, DG.CurrentRow.Index).Value = GDR("Code")
            DG.Item(2, DG.CurrentRow.Index).Value = GDR("Name")
            DG.Item(3, DG.CurrentRow.Index).Value = GDR("SNoNameE")
            DG.Item(4, DG.CurrentRow.Index).Value = GDR("Rased")
            DG.Item(5, DG.CurrentRow.Index).Value = GDR("RMoney")
            DG.Item(6, DG.CurrentRow.Index).Value = GDR("SRasedE")
            DG.Item(7, DG.CurrentRow.Index).Value = GDR("Phone1")
            DG.Item(8, DG.CurrentRow.Index).Value = GDR("SSelect")
            DG.Item(9, DG.CurrentRow.Index).Value = GDR("Allow")
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [ACC_B] Where [Number] = " & Ni
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            DG.Item(1, DG.CurrentRow.Index).Value = AccessDR("Code")
            DG.Item(2, DG.CurrentRow.Index).Value = AccessDR("Name")
            DG.Item(3, DG.CurrentRow.Index).Value = AccessDR("SNoNameE")
            DG.Item(4, DG.CurrentRow.Index).Value = AccessDR("Rased")
            DG.Item(5, DG.CurrentRow.Index).Value = AccessDR("RMoney")
            DG.Item(6, DG.CurrentRow.Index).Value = AccessDR("SRasedE")
            DG.Item(7, DG.CurrentRow.Index).Value = AccessDR("Phone1")
            DG.Item(8, DG.CurrentRow.Index).Value = AccessDR("SSelect")
            DG.Item(9, DG.CurrentRow.Index).Value = AccessDR("Allow")
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM ACC_B Where Number = " & Ni
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            DG.Item(1, DG.CurrentRow.Index).Value = MyDR("Code")
            DG.Item(2, DG.CurrentRow.Index).Value = MyDR("Name")
            DG.Item(3, DG.CurrentRow.Index).Value = MyDR("SNoNameE")
            DG.Item(4, DG.CurrentRow.Index).Value = MyDR("Rased")
            DG.Item(5, DG.CurrentRow.Index).Value = MyDR("RMoney")
            DG.Item(6, DG.CurrentRow.Index).Value = MyDR("SRasedE")
            DG.Item(7, DG.CurrentRow.Index).Value = MyDR("Phone1")
            DG.Item(8, DG.CurrentRow.Index).Value = MyDR("SSelect")
            DG.Item(9, DG.CurrentRow.Index).Value = MyDR("Allow")
            MyDR.Close()
        End If
    End Sub
#End Region

#Region "S_Enabled"
    Private Sub S_Enabled()
        On Error Resume Next        '6
        ' P05 depends only on the permission check. P03 and P04 also need at least one row,
        ' because they act on the current row.
        P05.Enabled = Users_EmpChk(3)   '6-1
        If DG.RowCount > 0 Then
            P03.Enabled = True    '6-2
            P04.Enabled = Users_EmpChk(2)   '6-3
        Else
            P03.Enabled = False  '6-4
            P04.Enabled = False   '6-5
        End If
    End Sub
#End Region

#Region "Flex_Refresh"
    Private Sub Flex_Ref()
        On Error Resume Next        '1
        ' False only during Load, so the search-box assignments there do not each start a reload.
        If Is_SP = False Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        ' Unbinds the grid before DT.Clear so the grid does not react to rows being removed from
        ' its bound table.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Each search box is matched as a substring anywhere in its column. Only rows with
            ' Allow = 1 are listed, sorted by Code.
            GSQLCmd = New SqlCommand("SELECT [Number], [Code], [Name], [SNoNameE], [Rased], [RMoney], [SRasedE], [Phone1], [SSelect], [Allow] FROM ACC_B Where [Code] Like " & "'%' + @Code + '%'" & " And [Name] Like " & "'%' + @Name + '%'" & " And [Allow] = 1" & TSFilter & Mos & " Order By [Code]", GSQLConnection)
            GSQLCmd.Parameters.AddWithValue("@Code", SCode.Text)
            GSQLCmd.Parameters.AddWithValue("@Name", SName.Text)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            ' On Error Resume Next lets the load continue past an error, so the message box is the
            ' only sign that the query failed.
            If Err.Number <> 0 Then MsgBox(Err.Description)
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            ' OleDb parameters are positional, so the Code value must be added before the Name
            ' value to fill the placeholders in order.
            AccessCmd = New OleDbCommand("SELECT [Number], [Code], [Name], [SNoNameE], [Rased], [RMoney], [SRasedE], [Phone1], [SSelect], [Allow] FROM ACC_B Where [Code] Like " & "'%' & ? & '%'" & " And [Name] Like " & "'%' & ? & '%'" & " And [Allow] = 1" & TSFilter & Mos & " Order By [Code]", AccessConnection)
            AccessCmd.Parameters.AddWithValue("?", SCode.Text)
            AccessCmd.Parameters.AddWithValue("?", SName.Text)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description)
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySqlCommand("SELECT Number, Code, Name, SNoNameE, Rased, RMoney, SRasedE, Phone1, SSelect, Allow FROM ACC_B Where Code Like " & "CONCAT('%', @Code, '%')" & " And Name Like " & "CONCAT('%', @Name, '%')" & " And Allow = 1" & TSFilter & Mos & " Order By Code", MySQLConnection)
            MySQLCmd.Parameters.AddWithValue("@Code", SCode.Text)
            MySQLCmd.Parameters.AddWithValue("@Name", SName.Text)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description)
            S_Enabled()
        End If
        ' Column indexes follow the SELECT order. Column 0 (Number) and column 9 (Allow) are
        ' hidden but stay readable for P04 and DG_Click.
        DG.Columns(1).HeaderText = "Employee Code"  '2
        DG.Columns(2).HeaderText = "Employee Name"  '3
        DG.Columns(3).HeaderText = "Employee Type"  '4
        DG.Columns(4).HeaderText = "Balance"
        DG.Columns(5).HeaderText = "Curr Code"  '5
        DG.Columns(6).HeaderText = "BLNC Type"
        DG.Columns(7).HeaderText = "Mobile Number"  '6
        DG.Columns(8).HeaderText = "#"  '7

        DG.Columns(9).Visible = False
        DG.Columns(0).Visible = False  '8

        DG.Columns(1).Width = 80  '9
        DG.Columns(3).Width = 55  '10
        DG.Columns(4).Width = 100
        DG.Columns(5).Width = 45  '11
        DG.Columns(6).Width = 40
        DG.Columns(7).Width = 180  '12
        DG.Columns(8).Width = 20  '13
        ' Balance and BLNC Type are shown only when Users_CheckL(6) allows it.
        DG.Columns.Item(4).Visible = Users_CheckL(6)
        DG.Columns.Item(6).Visible = Users_CheckL(6)   '14
        DG.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill  '15
        If DG.RowCount > 0 Then
            TQty.Text = "Employees Total : " & DG.Rows.Count
        Else
            TQty.Text = "Employees Total : 0"
        End If
        Me.Cursor = Cursors.Default
    End Sub
#End Region

#Region "DG_CellFormatting"
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Gives the grid alternating row colours: light green and white.
        Me.DG.DefaultCellStyle.BackColor = Color.LightGreen
        Me.DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
#End Region

#Region "FrmEleDelv_SizeChanged"
    Private Sub FrmELE1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        On Error Resume Next
        GroupBox1.Width = Me.Width - 40
        ' Example: if the grid was 600 wide and GroupBox1 becomes 700, then Xi = 100 and SName and
        ' SubTotal each grow by 100.
        Xi = DG.Width
        DG.Width = GroupBox1.Width
        Xi = DG.Width - Xi
        SName.Width = SName.Width + Xi
        SubTotal.Width = SubTotal.Width + Xi
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        ' Integer Width takes the rounded third. For example, a width of 700 gives 233.
        TQty.Width = SubTotal.Width / 3
    End Sub
#End Region

#Region "FrmEleDelv_KeyDown"
    Private Sub FrmELE1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            ' Cancel tells the opener that nothing was chosen.
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
#End Region

#Region "FrmEleDelv_Load"
    Private Sub FrmELE1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Clears SSelect on every ACC_B row, so no marks are left from an earlier use. DG_Click
        ' instead passes a Where clause for a single row.
        Data_UpDate("ACC_B", "[SSelect] = ''", "")         '1
        Is_SP = False       '2
        TSFilter = ""       '3
        Ek = Users_Check(10)    '5
        Users_Check(10) = False
        Mos = gStr      '6
        SCode.Text = tCode     '7
        SName.Text = tName      '8
        Is_SP = True       '9
        Flex_Ref()      '10
    End Sub
#End Region

#Region "FrmEleDelv_FormClosing"
    Private Sub FrmELE1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Users_Check(10) = Ek        '1
    End Sub
#End Region

#Region " AddNew DataSource  "
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        ' Sets T_NumRec to 150 before FrmFilterE opens.
        T_NumRec = 150
        FrmFilterE.ShowDialog(Me)
        ' In a single-line If, both statements after the colon run only when PassGo is true.
        If PassGo Then TSFilter = SFilter : Flex_Ref()
    End Sub

    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        If DG.RowCount > 0 Then
            ' Returns Yes rather than the OK used by Enter and double-click, so the opener can
            ' tell the two actions apart.
            Me.DialogResult = Windows.Forms.DialogResult.Yes
            DG.Focus()
            Me.Close()
        End If
    End Sub

    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click
        On Error Resume Next
        Dim T As New FrmENE1
        tCodeR = "" : DG.Focus() : GSearch(4) = ""
        ' Takes the record Number from hidden column 0. Ni keeps it so that, after a save, only
        ' this row is redrawn and no full reload is needed.
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        New_Edit(23) = P04.Enabled : Is_Save(23) = False : Ni = T_NumRec
        T.ShowDialog(Me) : If Is_Save(23) Then Write_DG()
    End Sub

    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim T As New FrmENE1
        ' T_NumRec = 0 and New_Edit(23) = True open FrmENE1 for a new record. A full reload
        ' follows, because the new row's position in the Code order is not known here.
        T_NumRec = 0 : GSearch(4) = "" : Is_Save(23) = False : New_Edit(23) = True
        T.ShowDialog(Me) : If Is_Save(23) Then Flex_Ref()
    End Sub

    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Flex_Ref()
    End Sub
#End Region

#Region "SearchChange_Event"
    Private Sub SCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SCode.TextChanged, SName.TextChanged
        Flex_Ref()
    End Sub

    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown
        ' Moves focus to the grid, where Enter confirms the current row.
        If e.KeyCode = Keys.Enter Then DG.Focus()
    End Sub
#End Region

#Region "DG_Key_MouseDoubleClick"
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Keeps the grid from moving to the next row on Enter, so the row the user saw is the
            ' one returned.
            e.SuppressKeyPress = True       '1
            Me.DialogResult = Windows.Forms.DialogResult.OK     '2
            Me.Close()      '3
        End If
    End Sub

    Private Sub DG_MouseDoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG.MouseDoubleClick
        If DG.RowCount > 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub DG_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG.Click
        On Error Resume Next        '1
        If DG.RowCount = 0 Then Exit Sub        '3
        ' Only a click on a cell or a row header toggles the mark. Clicks on column headers,
        ' scroll bars or empty space do nothing.
        Dim HT As DataGridViewHitTestType = DG.HitTest(DG.PointToClient(Control.MousePosition).X, DG.PointToClient(Control.MousePosition).Y).Type
        If HT <> DataGridViewHitTestType.Cell AndAlso HT <> DataGridViewHitTestType.RowHeader Then Exit Sub
        ' ColumnCount - 2 is SSelect (index 8 of the ten columns). The table and the grid cell are
        ' changed together, so the grid matches the table without a reload.
        If DG.Item(DG.ColumnCount - 2, DG.CurrentRow.Index).Value = "" Then        '4
            Data_UpDate("ACC_B", "[SSelect] = " + "'" + "X" + "'", " Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value))
            DG.Item(DG.ColumnCount - 2, DG.CurrentRow.Index).Value = "X"
        Else
            Data_UpDate("ACC_B", "[SSelect] = ''", " Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value))
            DG.Item(DG.ColumnCount - 2, DG.CurrentRow.Index).Value = ""
        End If
    End Sub
#End Region
End Class
