Imports System.Data.OleDb
Imports System.Data.DataTable
Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.VisualBasic


Public Class FrmALA1

    ''' <summary>
    ''' Ek keeps the value of Users_Check(10) from Load until FormClosing. Xi is the width change
    ''' used while resizing. Ni is the Number of the record that Write_DG reloads. DT is the one
    ''' table bound to DG, cleared and refilled on every refresh.
    ''' </summary>
    Dim Ek As Boolean, Xi As Integer, Ni As Integer, DT As New DataTable
    ''' <summary>
    ''' Extra condition text from the filter dialog, appended as it stands after all other
    ''' conditions; it stays empty until P02 sets it.
    ''' </summary>
    Private TSFilter As String
    ''' <summary>
    ''' Holds the extra Where conditions for one refresh. It is rebuilt from SSP(0) each time.
    ''' </summary>
    Private S1 As String
    ''' <summary>
    ''' Flex_Ref does nothing while this is False. Load keeps it False while filling the search
    ''' boxes, so their TextChanged events don't run queries.
    ''' </summary>
    Private Is_SP As Boolean = False

    ''' <summary>
    ''' Re-reads the ACC_A row whose Number is Ni and writes its fields into cells 1 to 8 of the
    ''' current grid row, in the same column order as Flex_Ref's SELECT. This shows an edited record
    ''' without reloading the list. If the read fails, On Error Resume Next skips the assignments
    ''' and the cells keep their old values.
    ''' </summary>
    Private Sub Write_DG()
        On Error Resume Next
        ' The three branches differ only in the provider objects, and in MySQL dropping the square
        ' brackets around names.
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Number] = " & Ni
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            DG(1, DG.CurrentRow.Index).Value = GDR("Code")
            DG(2, DG.CurrentRow.Index).Value = GDR("Name")
            DG(3, DG.CurrentRow.Index).Value = GDR("SNoName")
            DG(4, DG.CurrentRow.Index).Value = GDR("Rased")
            DG(5, DG.CurrentRow.Index).Value = GDR("RMoney")
            DG(6, DG.CurrentRow.Index).Value = GDR("SRased")
            DG(7, DG.CurrentRow.Index).Value = GDR("Phone3")
            DG(8, DG.CurrentRow.Index).Value = GDR("SSelect")
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Number] = " & Ni
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            DG(1, DG.CurrentRow.Index).Value = AccessDR("Code")
            DG(2, DG.CurrentRow.Index).Value = AccessDR("Name")
            DG(3, DG.CurrentRow.Index).Value = AccessDR("SNoName")
            DG(4, DG.CurrentRow.Index).Value = AccessDR("Rased")
            DG(5, DG.CurrentRow.Index).Value = AccessDR("RMoney")
            DG(6, DG.CurrentRow.Index).Value = AccessDR("SRased")
            DG(7, DG.CurrentRow.Index).Value = AccessDR("Phone3")
            DG(8, DG.CurrentRow.Index).Value = AccessDR("SSelect")
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Number = " & Ni
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            DG(1, DG.CurrentRow.Index).Value = MyDR("Code")
            DG(2, DG.CurrentRow.Index).Value = MyDR("Name")
            DG(3, DG.CurrentRow.Index).Value = MyDR("SNoName")
            DG(4, DG.CurrentRow.Index).Value = MyDR("Rased")
            DG(5, DG.CurrentRow.Index).Value = MyDR("RMoney")
            DG(6, DG.CurrentRow.Index).Value = MyDR("SRased")
            DG(7, DG.CurrentRow.Index).Value = MyDR("Phone3")
            DG(8, DG.CurrentRow.Index).Value = MyDR("SSelect")
            MyDR.Close()
        End If

    End Sub
    ''' <summary>
    ''' P05 depends only on permission 3. P03 needs at least one row. P04 needs a row and permission
    ''' 2.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(3)
        If DG.RowCount > 0 Then
            P03.Enabled = True
            P04.Enabled = Users_CheckL(2)
        Else
            P03.Enabled = False
            P04.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Prepares text for a single-quoted SQL literal by doubling each quote. Under MySQL,
    ''' backslashes are doubled as well. For example, O'B\x becomes O''B\\x under MySQL and O''B\x
    ''' for the other databases.
    ''' </summary>
    Private Function SqlText(ByVal S As String) As String
        If DatabaseType = DatabaseTypes.MySql Then S = Replace(S, "\", "\\")
        Return Replace(S, "'", "''")
    End Function
    ''' <summary>
    ''' Rebuilds the list from the four search boxes, the two check boxes and TSFilter, then binds
    ''' it to DG. It also stores in GSearch(0) a query with the same Where and order that selects
    ''' only Number.
    ''' </summary>
    Private Sub Flex_Ref()

        On Error Resume Next


        If Is_SP = False Then Exit Sub

        Me.Cursor = Cursors.WaitCursor
        ' Starting again from SSP(0) on every call keeps the check-box conditions from piling up
        ' across refreshes.
        S1 = SSP(0)

        ' DT is reused, so the grid is detached before the table is cleared and refilled. It is
        ' bound again only after the load.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()


        ' SQL Server compares SP with the string 'True'; Access and MySQL compare it with the
        ' literal True.
        If CheckBox1.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And SP = 'True'"
        If CheckBox1.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And SP = True"
        ' With CheckBox2 checked, only accounts whose Rased is not zero are listed.
        If CheckBox2.Checked = True Then S1 = S1 & " And Rased <> 0"
        ' Clears any earlier error so the check after ExecuteReader reflects only this query.
        Err.Clear()

        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Code, Name and NameKh match anywhere in the field, while Kind matches only as a
            ' prefix. For example, Kind "1" matches "12" but not "21". Rows are ordered by Code.
            GSQLCmd = New SqlClient.SqlCommand("SELECT [Number], [Code], [Name], [SNoName], [Rased], [RMoney], [SRased], [Phone3], [SSelect] FROM ACC_A Where [Code] Like '%" & SqlText(SCode.Text) & "%' And [Name] Like '%" & SqlText(SName.Text) & "%' And [Kind] Like '" & SqlText(Kind.Text) & "%' And [NameKh] Like '%" & SqlText(NameKh.Text) & "%'" & S1 & TSFilter & " Order By [Code]", GSQLConnection)
            GSearch(0) = "SELECT [Number] FROM ACC_A Where [Code] Like '%" & SqlText(SCode.Text) & "%' And [Name] Like '%" & SqlText(SName.Text) & "%' And [Kind] Like '" & SqlText(Kind.Text) & "%' And [NameKh] Like '%" & SqlText(NameKh.Text) & "%'" & S1 & TSFilter & " Order By [Code]"
            GDR = GSQLCmd.ExecuteReader
            ' On failure the message is shown, the cursor is restored and the grid is left unbound
            ' and empty.
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical) : Me.Cursor = Cursors.Default : Exit Sub
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("SELECT [Number], [Code], [Name], [SNoName], [Rased], [RMoney], [SRased], [Phone3], [SSelect] FROM ACC_A Where [Code] Like '%" & SqlText(SCode.Text) & "%' And [Name] Like '%" & SqlText(SName.Text) & "%' And [Kind] Like '" & SqlText(Kind.Text) & "%' And [NameKh] Like '%" & SqlText(NameKh.Text) & "%'" & S1 & TSFilter & " Order By [Code]", AccessConnection)
            GSearch(0) = "SELECT [Number] FROM ACC_A Where [Code] Like '%" & SqlText(SCode.Text) & "%' And [Name] Like '%" & SqlText(SName.Text) & "%' And [Kind] Like '" & SqlText(Kind.Text) & "%' And [NameKh] Like '%" & SqlText(NameKh.Text) & "%'" & S1 & TSFilter & " Order By [Code]"
            AccessDR = AccessCmd.ExecuteReader
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical) : Me.Cursor = Cursors.Default : Exit Sub
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT Number, Code, Name, SNoName, Rased, RMoney, SRased, Phone3, SSelect FROM ACC_A Where Code Like '%" & SqlText(SCode.Text) & "%' And Name Like '%" & SqlText(SName.Text) & "%' And Kind Like '" & SqlText(Kind.Text) & "%' And NameKh Like '%" & SqlText(NameKh.Text) & "%'" & S1 & TSFilter & " Order By Code", MySQLConnection)
            GSearch(0) = "SELECT Number FROM ACC_A Where Code Like '%" & SqlText(SCode.Text) & "%' And Name Like '%" & SqlText(SName.Text) & "%' And Kind Like '" & SqlText(Kind.Text) & "%' And NameKh Like '%" & SqlText(NameKh.Text) & "%'" & S1 & TSFilter & " Order By Code"
            MyDR = MySQLCmd.ExecuteReader
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical) : Me.Cursor = Cursors.Default : Exit Sub
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            S_Enabled()
        End If


            ' Column indexes follow the SELECT order: 0 is Number, 1 Code, 2 Name, 3 SNoName, 4
            ' Rased, 5 RMoney, 6 SRased, 7 Phone3 and 8 SSelect.
            DG.Columns(1).HeaderText = "رمز الحساب"
            DG.Columns(2).HeaderText = "إسم الحساب"
            DG.Columns(3).HeaderText = "نوعه"
            DG.Columns(4).HeaderText = "الرصيد"
            DG.Columns(5).HeaderText = "العملة"
            DG.Columns(6).HeaderText = "نوعه"
            DG.Columns(7).HeaderText = "رقم الموبايل"
            DG.Columns(8).HeaderText = "#"

            ' Number is hidden but still read by P04, P05 and DG_Click to identify the row.
            DG.Columns(0).Visible = False
            DG.Columns(1).Width = 80
            DG.Columns(3).Width = 55
            DG.Columns(4).Width = 100
            DG.Columns(5).Width = 45
            DG.Columns(6).Width = 40
            DG.Columns(7).Width = 180
            DG.Columns(8).Width = 20


            ' The Rased and SRased columns are shown only to users with permission 6.
            DG.Columns(4).Visible = Users_CheckL(6)
            DG.Columns(6).Visible = Users_CheckL(6)


            ' The Name column takes up whatever width the other columns leave.
            DG.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            If DG.RowCount > 0 Then TQty.Text = "عدد الحسابات : " & DG.Rows.Count Else TQty.Text = "عدد الحسابات : 0"

            Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Runs for every formatted cell and only resets grid-wide styles: rows are yellow, alternating
    ''' with white.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Yellow
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Xi is how much DG's width changed once it matches GroupBox1. Controls on the right shift by
    ''' Xi, and SName and SubTotal widen by Xi. For example, if DG goes from 600 to 700, Xi is 100
    ''' and Label1 moves 100 pixels right.
    ''' </summary>
    Private Sub FrmALA1_SizeChanged(sender As Object, e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        GroupBox1.Width = Me.Width - 40

        Xi = DG.Width
        DG.Width = GroupBox1.Width
        Xi = DG.Width - Xi

        Label1.Left = Label1.Left + Xi
        SCode.Left = SCode.Left + Xi

        Label2.Left = Label2.Left + Xi
        SName.Width = SName.Width + Xi

        SubTotal.Width = SubTotal.Width + Xi

        ' The grid takes the height left after the toolbar, group box and SubTotal, minus a fixed
        ' 62 pixels.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62

        ' TQty gets a third of SubTotal's width, rounded when assigned to the integer Width.
        TQty.Width = SubTotal.Width / 3
    End Sub

    ''' <summary>
    ''' Escape closes the form with Cancel; F5 reloads the list.
    ''' </summary>
    Private Sub FrmALA1_KeyDown(sender As Object, e As Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If

    End Sub

    Private Sub FrmALA1_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' Sets SSelect to empty with no Where condition, so the X marks start cleared each time
        ' the form opens.
        Call Data_UpDate("ACC_A", "[SSelect] = ''", "")
        Is_SP = False

        TSFilter = ""
        ' The value of Users_Check(10) is saved into Ek and switched off while the form is open.
        ' FormClosing puts it back.
        Ek = Users_Check(10)
        Users_Check(10) = False

        ' Pre-fills the search boxes from tCode and tName. Is_SP is still False, so no query runs
        ' until the explicit Flex_Ref below.
        SCode.Text = tCode
        SName.Text = tName
        Is_SP = True
        Flex_Ref()

    End Sub
    Private Sub FrmALA1_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Users_Check(10) = Ek
    End Sub
    Private Sub P01_Click(sender As Object, e As System.EventArgs) Handles P01.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    ''' <summary>
    ''' T_NumRec is set to 1 before the filter dialog opens. Only if PassGo is set does SFilter
    ''' replace TSFilter; otherwise the previous filter stays in effect.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        T_NumRec = 1
        FrmFilterA.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Closes with Yes, which differs from the OK result that Enter and double-click return.
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        If DG.RowCount > 0 Then
            DialogResult = System.Windows.Forms.DialogResult.Yes
            DG.Focus()
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Opens the record form for the current row, passing its hidden Number through T_NumRec and
    ''' Ni. After a save, only that row is reloaded through Write_DG.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click
        On Error Resume Next

        Dim IR As New FrmANA1
        tCodeR = ""
        DG.Focus()
        New_Edit(0) = Me.P04.Enabled
        Is_Save(0) = False
        T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)
        Ni = T_NumRec
        IR.ShowDialog(Me)
        If Is_Save(0) = True Then Write_DG()

    End Sub
    ''' <summary>
    ''' Opens the record form for a new record (T_NumRec = 0). If a row is current, its CodeR is
    ''' passed through tCodeR. After a save the whole list is reloaded, because the new row can fall
    ''' anywhere in Code order.
    ''' </summary>
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim IR As New FrmANA1
        tCodeR = ""
        T_NumRec = 0

        If DG.RowCount > 0 Then
            DG.Focus()
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Number] = " & DG(0, DG.CurrentRow.Index).Value
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                ' If no row is found, tCodeR keeps the empty value set above.
                If GDR.HasRows Then tCodeR = GDR("CodeR")
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Number] = " & DG(0, DG.CurrentRow.Index).Value
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows Then tCodeR = AccessDR("CodeR")
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Number = " & DG(0, DG.CurrentRow.Index).Value
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows Then tCodeR = MyDR("CodeR")
                MyDR.Close()
            End If
        End If

        Is_Save(0) = False
        New_Edit(0) = True
        IR.ShowDialog(Me)
        If Is_Save(0) = True Then Flex_Ref()

    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Every keystroke in any search box runs a new query.
    ''' </summary>
    Private Sub SCode_TextChanged(sender As Object, e As EventArgs) Handles Kind.TextChanged, NameKh.TextChanged, SName.TextChanged, SCode.TextChanged
        Flex_Ref()
    End Sub
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter moves focus to the grid, where a second Enter picks the current row.
    ''' </summary>
    Private Sub SCode_KeyDown(sender As Object, e As Windows.Forms.KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown, Kind.KeyDown, NameKh.KeyDown
        If e.KeyCode = Keys.Enter Then DG.Focus()
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key stops the grid from moving to the next row before closing, so
            ' the row the user saw stays current.
            e.SuppressKeyPress = True
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub
    Private Sub DG_MouseDoubleClick(sender As Object, e As EventArgs) Handles DG.MouseDoubleClick
        If DG.RowCount > 0 Then
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Toggles the mark in the last column (SSelect) between "" and "X", both in ACC_A and in the
    ''' cell. It acts only when the click landed on a cell, not on a header or empty space. For
    ''' example, "" becomes "X", and a second click clears it.
    ''' </summary>
    Private Sub DG_Click(sender As Object, e As EventArgs) Handles DG.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        If DG.HitTest(DG.PointToClient(Control.MousePosition).X, DG.PointToClient(Control.MousePosition).Y).Type <> DataGridViewHitTestType.Cell Then Exit Sub
        If DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "" Then
            Data_UpDate("ACC_A", "[SSelect] = 'X'", " Where [Number] = " & Val(DG(0, DG.CurrentRow.Index).Value))
            DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "X"
        Else
            Data_UpDate("ACC_A", "[SSelect] = ''", " Where [Number] = " & Val(DG(0, DG.CurrentRow.Index).Value))
            DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = ""
        End If
    End Sub
End Class
