''' <summary>
''' A lookup dialog over the Stock_A table that lists items matching the code, name, quality, group,
''' Style and extra-filter criteria in grid DG, lets the user toggle a per-row SSelect mark, and
''' closes with a DialogResult for the current row. Flex_Ref builds the query for whichever of SQL
''' Server, Access or MySQL is active, reloads DT and stores a matching Number-only query in
''' GSearch(1); most control events call it. Is_SP gates it so Load can fill the controls without a
''' reload on each change. Editing through FrmBNA1 exchanges state through shared globals (T_NumRec,
''' New_Edit(3), Is_Save(3), tGroup), after which Write_DG patches one row or Flex_Ref reloads all
''' rows. Users_Check(10) is saved in Ek on load, cleared, and restored on closing.
''' </summary>
Public Class FrmBLA1
    ''' <summary>
    ''' Holds the Users_Check(10) value found at load so FormClosing can put it back.
    ''' </summary>
    Private Ek As Boolean
    ''' <summary>
    ''' Number of the record being edited; P04 sets it before FrmBNA1 opens and Write_DG reads it
    ''' afterwards.
    ''' </summary>
    Private Ni As Integer = 0
    Private DT As New DataTable
    ''' <summary>
    ''' Extra condition text from FrmFilterA, appended verbatim after S1; empty means no extra
    ''' filter.
    ''' </summary>
    Private TSFilter As String
    Private S1 As String
    ''' <summary>
    ''' False while Load sets the search controls, so their change events reach Flex_Ref but return
    ''' at once.
    ''' </summary>
    Private Is_SP As Boolean = False

    ''' <summary>
    ''' Escapes text for a single-quoted SQL literal by doubling quotes, and on MySQL also doubling
    ''' backslashes, which MySQL reads as escapes; e.g. O'Brien becomes O''Brien, and on MySQL a\b
    ''' becomes a\\b.
    ''' </summary>
    Private Function SqlText(ByVal Value As String) As String
        If DatabaseType = DatabaseTypes.MySql Then Value = Replace(Value, "\", "\\")
        Return Replace(Value, "'", "''")
    End Function

    ''' <summary>
    ''' Refreshes only the current grid row from record Ni after an edit, without reloading the
    ''' whole grid, unless the record cannot be read. Quantity columns 5 and 6 are not refreshed here.
    ''' </summary>
    Private Sub Write_DG()
        ' If the read fails, for example because Read finds no row and the field access throws,
        ' control goes to Write_Err, which falls back to a full reload.
        On Error GoTo Write_Err
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM [Stock_A] Where [Number] = " & Ni
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            ' Column indexes follow the Flex_Ref SELECT order: 0 Number, 1 Code, 2 NameA, 3
            ' SGroup, 4 NameE, 5 Exp1, 6 Exp2, 7 NoPec, 8 SSelect.
            DG.Item(1, DG.CurrentRow.Index).Value = GDR("Code")
            DG.Item(2, DG.CurrentRow.Index).Value = GDR("NameA")
            DG.Item(3, DG.CurrentRow.Index).Value = GDR("SGroup")
            DG.Item(4, DG.CurrentRow.Index).Value = GDR("NameE")
            DG.Item(7, DG.CurrentRow.Index).Value = GDR("NoPec")
            DG.Item(8, DG.CurrentRow.Index).Value = GDR("SSelect")

            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [Stock_A] Where [Number] = " & Ni
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            DG.Item(1, DG.CurrentRow.Index).Value = AccessDR("Code")
            DG.Item(2, DG.CurrentRow.Index).Value = AccessDR("NameA")
            DG.Item(3, DG.CurrentRow.Index).Value = AccessDR("SGroup")
            DG.Item(4, DG.CurrentRow.Index).Value = AccessDR("NameE")
            DG.Item(7, DG.CurrentRow.Index).Value = AccessDR("NoPec")
            DG.Item(8, DG.CurrentRow.Index).Value = AccessDR("SSelect")


            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM Stock_A Where Number = " & Ni
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            DG.Item(1, DG.CurrentRow.Index).Value = MyDR("Code")
            DG.Item(2, DG.CurrentRow.Index).Value = MyDR("NameA")
            DG.Item(3, DG.CurrentRow.Index).Value = MyDR("SGroup")
            DG.Item(4, DG.CurrentRow.Index).Value = MyDR("NameE")
            DG.Item(7, DG.CurrentRow.Index).Value = MyDR("NoPec")
            DG.Item(8, DG.CurrentRow.Index).Value = MyDR("SSelect")

            MyDR.Close()
        End If
        Exit Sub
Write_Err:
        ' Resume clears the pending error before the cleanup, so the reader closes and Flex_Ref
        ' runs under a fresh handler.
        Resume Write_Ref
Write_Ref:
        ' The reader may already be closed or never opened, so errors while closing are ignored.
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then GDR.Close()
        If DatabaseType = DatabaseTypes.Access Then AccessDR.Close()
        If DatabaseType = DatabaseTypes.MySql Then MyDR.Close()
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' P03 (choose) and P04 (edit) need at least one row; P04 and P05 (new) also depend on
    ''' Users_CheckL(12) and Users_CheckL(13).
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(13)
        If DG.RowCount > 0 Then
            P03.Enabled = True
            P04.Enabled = Users_CheckL(12)
        Else
            P03.Enabled = False
            P04.Enabled = False
        End If
    End Sub

    Private Sub Flex_Ref()
        On Error GoTo Flex_Err
        If Is_SP = False Then Exit Sub
        Cursor = Cursors.WaitCursor

        ' The grid is unbound before DT is emptied, so it doesn't react row by row while the table
        ' clears.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()

        S1 = ""
        ' Each optional condition in S1 starts with " And " so it can follow the Quality test
        ' directly; group A with Style ticked gives " And SGroup = 'A' And Style = ''".
        If SGroup.Text <> "" Then S1 = " And SGroup = '" & SqlText(SGroup.Text) & "'"

        ' While Style is ticked, only rows whose Style is empty (not cancelled) are listed.
        If Style.Checked Then
            S1 = S1 & " And Style = ''"
        End If
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' US prefixes the quantity columns: "" reads NumNow1/NumNow2 and "U" reads
            ' UNumNow1/UNumNow2, rounded to Users_Digits places. An empty search box gives Like
            ' '%%', which matches any non-null value.
            GSQLCmd = New SqlClient.SqlCommand("SELECT [Number], [Code], [NameA], [SGroup], [NameE], Round([" & US & "NumNow1], " & Users_Digits & ") AS Exp1, Round([" & US & "NumNow2], " & Users_Digits & ") AS Exp2, [NoPec], SSelect FROM Stock_A Where [Code] Like '%" & SqlText(SCode.Text) & "%' And ([NameA] Like '%" & SqlText(NameA.Text) & "%' Or [NameE] Like '%" & SqlText(NameA.Text) & "%') And [Quality] Like '%" & SqlText(Quality.Text) & "%'" & S1 & TSFilter & " Order By [Code]", GSQLConnection)

            ' Same WHERE clause and order as the grid query, but returning Number only.
            GSearch(1) = "SELECT [Number] FROM Stock_A Where [Code] Like '%" & SqlText(SCode.Text) & "%' And ([NameA] Like '%" & SqlText(NameA.Text) & "%' Or [NameE] Like '%" & SqlText(NameA.Text) & "%') And [Quality] Like '%" & SqlText(Quality.Text) & "%'" & S1 & TSFilter & " Order By [Code]"

            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            S_Enabled()

        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDb.OleDbCommand("SELECT [Number], [Code], [NameA], [SGroup], [NameE], Round([" & US & "NumNow1], " & Users_Digits & ") AS Exp1, Round([" & US & "NumNow2], " & Users_Digits & ") AS Exp2, [NoPec], SSelect FROM Stock_A Where [Code] Like '%" & SqlText(SCode.Text) & "%' And ([NameA] Like '%" & SqlText(NameA.Text) & "%' Or [NameE] Like '%" & SqlText(NameA.Text) & "%') And [Quality] Like '%" & SqlText(Quality.Text) & "%'" & S1 & TSFilter & " Order By [Code]", AccessConnection)

            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)

            GSearch(1) = "SELECT [Number] FROM Stock_A Where [Code] Like '%" & SqlText(SCode.Text) & "%' And ([NameA] Like '%" & SqlText(NameA.Text) & "%' Or [NameE] Like '%" & SqlText(NameA.Text) & "%') And [Quality] Like '%" & SqlText(Quality.Text) & "%'" & S1 & TSFilter & " Order By [Code]"

            DG.DataSource = DT
            AccessDR.Close()
            S_Enabled()

        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT Number, Code, NameA, SGroup, NameE, Round(" & US & "NumNow1, " & Users_Digits & ") AS Exp1, Round(" & US & "NumNow2, " & Users_Digits & ") AS Exp2, NoPec, SSelect FROM Stock_A Where Code Like '%" & SqlText(SCode.Text) & "%' And (NameA Like '%" & SqlText(NameA.Text) & "%' Or NameE Like '%" & SqlText(NameA.Text) & "%') And Quality Like '%" & SqlText(Quality.Text) & "%'" & S1 & TSFilter & " Order By Code", MySQLConnection)

            GSearch(1) = "SELECT Number FROM Stock_A Where Code Like '%" & SqlText(SCode.Text) & "%' And (NameA Like '%" & SqlText(NameA.Text) & "%' Or NameE Like '%" & SqlText(NameA.Text) & "%') And Quality Like '%" & SqlText(Quality.Text) & "%'" & S1 & TSFilter & " Order By Code"

            MyDR = MySQLCmd.ExecuteReader

            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            S_Enabled()
        End If

        ' Headers and widths are set by position after every load because rebinding the DataSource
        ' regenerates the columns.
        DG.Columns(1).HeaderText = "رمز المادة"
        DG.Columns(2).HeaderText = "إسم المادة"
        DG.Columns(3).HeaderText = "المجموعة"
        DG.Columns(4).HeaderText = "إسم المادة الثاني"
        DG.Columns(5).HeaderText = "الكمية المتبقية"
        DG.Columns(6).HeaderText = "الكمية المتبقية"
        DG.Columns(7).HeaderText = "النوع"
        DG.Columns(8).HeaderText = "#"

        DG.Columns(0).Visible = False
        DG.Columns(1).Width = 80 'الرمز
        DG.Columns(3).Width = 120 ' المجموعة
        DG.Columns(4).Width = 240 ' الإسم
        DG.Columns(5).Width = 60 '  الكمية
        DG.Columns(6).Width = 60
        DG.Columns(7).Width = 60
        DG.Columns(8).Width = 20

        DG.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        If DG.RowCount > 0 Then
            TQty.Text = "عدد المواد : " & DG.Rows.Count()
        Else
            TQty.Text = "عدد المواد : 0"
        End If

        Cursor = Cursors.Default
        Exit Sub
' An error shows its message and restores the cursor; the grid may stay unbound if the failure
' came after it was cleared.
Flex_Err:
        Cursor = Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Critical)
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Resetting these styles on each formatting event gives alternating violet and white rows.
        Me.DG.DefaultCellStyle.BackColor = Color.Violet
        Me.DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White

    End Sub

    Private Sub FrmBLA1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape cancels the dialog and F5 reloads the list.
        If e.KeyCode = Keys.Escape Then
            DialogResult = Windows.Forms.DialogResult.Cancel

            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub


    Private Sub FrmBLA1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Clears SSelect with an empty condition argument, unlike the calls in DG_Click, which
        ' pass a Where clause for one row, so marks start blank when the form opens.
        Data_UpDate("Stock_A", "[SSelect] = ''", "")

        Is_SP = False
        Call Read_Group(SGroup)

        Ek = Users_Check(10)
        TSFilter = ""
        US = ""
        ' Cleared for the life of the form; FormClosing restores the value saved in Ek.
        Users_Check(10) = False

        ' These assignments fire TextChanged, but Flex_Ref returns early because Is_SP is still
        ' False.
        Me.SCode.Text = tCode
        Me.SGroup.Text = tGroup
        Me.NameA.Text = tName
        Style.Checked = True

        ' Setup is done, so exactly one load follows.
        Is_SP = True

        Flex_Ref()


    End Sub

    Private Sub FrmBLA1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Users_Check(10) = Ek
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        DialogResult = Windows.Forms.DialogResult.Cancel

        Me.Close()
    End Sub

    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        ' Set before FrmFilterA opens; its outcome comes back through PassGo and SFilter.
        T_NumRec = 3
        FrmFilterA.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()

        End If
    End Sub

    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        If DG.RowCount > 0 Then
            ' Yes marks the choose button, while Enter and double-click close with OK.
            DialogResult = Windows.Forms.DialogResult.Yes
            DG.Focus()
            Me.Close()
        End If
    End Sub

    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click
        On Error Resume Next

        If DG.RowCount = 0 Then Exit Sub
        Dim ADD_EditA As New FrmBNA1
        tGroup = Me.SGroup.Text
        DG.Focus()

        ' The editor receives the edit permission through New_Edit(3), and Is_Save(3) tells this
        ' form whether it saved.
        New_Edit(3) = P04.Enabled

        Is_Save(3) = False
        ' Column 0 is the hidden Number; Val gives 0 for an empty cell.
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        Ni = T_NumRec
        ADD_EditA.ShowDialog(Me)
        ' Only a saved edit refreshes, and only the current row is patched.
        If Is_Save(3) Then
            Write_DG()

        End If
    End Sub

    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim ADD_EditA As New FrmBNA1
        Is_Save(3) = False
        ' T_NumRec = 0 with New_Edit(3) = True opens the editor for a new record; a full reload
        ' follows because the new row's place in Code order isn't known.
        T_NumRec = 0
        tGroup = Me.SGroup.Text
        New_Edit(3) = True
        ADD_EditA.ShowDialog(Me)
        If Is_Save(3) Then
            Flex_Ref()

        End If
    End Sub

    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Flex_Ref()
    End Sub

    Private Sub Style_CheckedChanged(sender As Object, e As EventArgs) Handles Style.CheckedChanged
        Flex_Ref()
    End Sub

    Private Sub CHK_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK.CheckedChanged
        If CHK.Checked Then
            CHK.Text = "مرحل وغير مرحل"
            ' "U" switches the quantity columns to UNumNow1/UNumNow2; each toggle reloads.
            US = "U"
        Else
            CHK.Text = "مرحل فقط"
            US = ""

        End If
        Call Flex_Ref()

    End Sub

    Private Sub SGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SGroup.SelectedIndexChanged
        ' Guarded by Is_SP; SGroup also raises TextChanged, so a group change may reload twice.
        If Is_SP = False Then
        Else
            Call Flex_Ref()

        End If

    End Sub

    Private Sub SCode_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SCode.TextChanged, NameA.TextChanged, Quality.TextChanged, SGroup.TextChanged
        Call Flex_Ref()

    End Sub

    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles SCode.KeyDown, NameA.KeyDown, Quality.KeyDown, SGroup.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter moves focus to the next control, as Tab does.
            SendKeys.Send("{TAB}")
        End If
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key keeps the grid from moving to the next row before the form
            ' closes.
            e.SuppressKeyPress = True
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub DG_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DG.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        ' Only clicks on a cell toggle the mark; headers and empty grid space are ignored.
        If DG.HitTest(DG.PointToClient(Control.MousePosition).X, DG.PointToClient(Control.MousePosition).Y).Type <> DataGridViewHitTestType.Cell Then Exit Sub

        ' The last column is SSelect; a blank cell becomes 'X' in the database and the grid, and
        ' 'X' becomes blank, with no reload.
        If DG.Item((DG.ColumnCount - 1), DG.CurrentRow.Index).Value = "" Then
            Call Data_UpDate("Stock_A", "[SSelect] = 'X'", " Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value))

            DG.Item((DG.ColumnCount - 1), DG.CurrentRow.Index).Value = "X"
        Else
            Call Data_UpDate("Stock_A", "[SSelect] = ''", " Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value))

            DG.Item((DG.ColumnCount - 1), DG.CurrentRow.Index).Value = ""
        End If

    End Sub

    Private Sub DG_MouseDoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles DG.MouseDoubleClick
        If DG.RowCount > 0 Then
            ' Double-clicking a row closes with OK, the same as pressing Enter in the grid.
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub
End Class
