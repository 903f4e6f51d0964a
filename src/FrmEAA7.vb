''' <summary>
''' Lists the rows of table Emp_S in a grid and lets the user add, edit or delete them, with each
''' button enabled by a permission check. Flex_Ref refills the form's one DataTable through the SQL
''' Server, Access or MySQL connection that DatabaseType selects, then labels and sizes the columns
''' and calls S_Enabled. Add and edit both set T_NumRec, New_Edit(25) and Is_Save(25) and then open
''' FrmENA7 modally. The grid reloads only if Is_Save(25) is True once that dialog closes. Delete
''' removes the selected rows from the database and the grid directly, without reloading.
''' </summary>
Public Class FrmEAA7
    Dim DT As New DataTable

    Private Sub S_Enabled()
        On Error Resume Next

        ' Add depends only on its permission, while delete and edit also need at least one row.
        P04.Enabled = Users_EmpChk(63)

        If DG.RowCount > 0 Then
            P02.Enabled = Users_EmpChk(64)
            P03.Enabled = Users_EmpChk(62)
        Else
            P02.Enabled = False
            P03.Enabled = False
        End If
    End Sub

    Private Sub Flex_Ref()
        On Error Resume Next

        Me.Cursor = Cursors.WaitCursor

        ' The grid is detached from DT before DT is cleared, and DT is rebound after each Load.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        DT.Clear()

        ' Only these three types load anything. Any other value leaves DT empty and the grid
        ' unbound.
        If DatabaseType = DatabaseTypes.SQLServer Then

            GSQLCmd = New SqlClient.SqlCommand("SELECT [Number], [Shift], [Hour1], [Hour2], [Times], [Hours], [Rate1], [Rate2] FROM Emp_S Order By [Number]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()

        ElseIf DatabaseType = DatabaseTypes.Access Then

            AccessCmd = New OleDb.OleDbCommand("SELECT [Number], [Shift], [Hour1], [Hour2], [Times], [Hours], [Rate1], [Rate2] FROM Emp_S Order By [Number]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()

        ElseIf DatabaseType = DatabaseTypes.MySql Then

            ' Same query without square brackets, which MySQL does not accept as identifier
            ' quotes.
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT Number, Shift, Hour1, Hour2, Times, Hours, Rate1, Rate2 FROM Emp_S Order By Number", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()

        End If
        ' Under On Error Resume Next, a failed query or load shows up only here, and the column
        ' setup below still runs.
        If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)

        S_Enabled()

        ' Indexes 0 to 7 follow the SELECT order. Column 0 is Number: it is hidden but still read
        ' by delete and edit as the row key.
        DG.Columns(0).Visible = False

        DG.Columns(1).HeaderText = "الوردية"
        DG.Columns(2).HeaderText = "ساعة دخول"
        DG.Columns(3).HeaderText = "ساعة خروج"
        DG.Columns(4).HeaderText = "الدقائق"
        DG.Columns(5).HeaderText = "الساعات"
        DG.Columns(6).HeaderText = "عامل الإضافي"
        DG.Columns(7).HeaderText = "عامل التأخير"

        DG.Columns(2).Width = 60
        DG.Columns(3).Width = 60
        DG.Columns(4).Width = 60
        DG.Columns(5).Width = 60
        DG.Columns(6).Width = 60
        DG.Columns(7).Width = 60

        DG.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting

        ' These are grid-wide styles, set again on every formatting event.
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White

    End Sub

    Private Sub FrmEAA7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub

    Private Sub FrmEAA7_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call Flex_Ref()
    End Sub

    Private Sub FrmEAA7_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        On Error Resume Next

        If Users_Check(1) = True Then
            ' If Users_Check(1) is True the user must confirm, otherwise deletion goes ahead
            ' unasked. T_NumRec is reused here to hold the message box result.
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, STitle)
        Else
            T_NumRec = MsgBoxResult.Yes
        End If

        If T_NumRec = MsgBoxResult.Yes Then

            Me.Cursor = Cursors.WaitCursor

            Call Open_Net()
            For Each row As DataGridViewRow In DG.SelectedRows
                ' Each selected row is deleted in the database by its Number, then removed from
                ' the grid only if that delete raised no error, without reloading.
                Err.Clear()
                Call Data_Delete("Emp_S", " Where [Number] = " & DG.Item(0, row.Index).Value)
                If Err.Number = 0 Then DG.Rows.RemoveAt(row.Index) Else MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
            Next

            Me.Cursor = Cursors.Default
            ' Rerun so that delete and edit are disabled once the last row is removed.
            Call S_Enabled()
            Call Close_Net()

        End If
    End Sub

    ''' <summary>
    ''' Also runs on a double-click in the grid. Edit mode follows the edit button's own enabled
    ''' state.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click, DG.MouseDoubleClick
        On Error Resume Next

        If DG.RowCount = 0 Then Exit Sub

        DG.Focus()
        New_Edit(25) = P03.Enabled
        ' Reset before the dialog opens, so a True left over from an earlier dialog cannot cause a
        ' reload.
        Is_Save(25) = False

        ' Val then CInt turns the hidden Number cell into an integer. A cell holding 12 gives
        ' T_NumRec 12.
        T_NumRec = CInt(Val(DG.Item(0, DG.CurrentRow.Index).Value))

        FrmENA7.ShowDialog(Me)
        If Is_Save(25) = True Then Call Flex_Ref()

    End Sub

    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click
        On Error Resume Next

        New_Edit(25) = True
        ' T_NumRec 0 with New_Edit(25) True is the add case. Edit passes the row's Number instead.
        T_NumRec = 0
        Is_Save(25) = False
        FrmENA7.ShowDialog(Me)
        If Is_Save(25) = True Then Call Flex_Ref()

    End Sub

    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        Call Flex_Ref()
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next

        ' Enter on a non-empty grid takes the same edit path as P03_Click. SuppressKeyPress stops
        ' the grid from moving to the next row.
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then

            e.SuppressKeyPress = True

            New_Edit(25) = P03.Enabled
            Is_Save(25) = False

            T_NumRec = CInt(Val(DG.Item(0, DG.CurrentRow.Index).Value))

            FrmENA7.ShowDialog(Me)
            If Is_Save(25) = True Then Call Flex_Ref()

        End If
    End Sub
End Class
