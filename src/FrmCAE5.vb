''' <summary>
''' Shows the rows of table ACC_X in the DG grid and lets the user delete, edit, add or batch-create
''' them. Flex_Ref reloads DT from whichever database is configured (SQL Server, Access or MySQL),
''' rebinds it and then calls S_Enabled to set the buttons. The edit and add paths share
''' New_Edit(6), Is_Save(6) and T_NumRec with FrmCNE5. These must be set before ShowDialog, and the
''' grid is reloaded only if Is_Save(6) comes back True. F5 and P05 reload the grid, and Escape and
''' P01 close the form.
''' </summary>
Public Class FrmCAE5
    ''' <summary>
    ''' DT lives as long as the form and is cleared, not replaced, on each reload and on closing.
    ''' </summary>
    Dim DT As New DataTable

    Private Sub S_Enabled()
        On Error Resume Next
        ' P04 and P06 depend only on Users_CheckL(149). P02 and P03 also need at least one row, so
        ' an empty grid disables them whatever the checks return.
        P04.Enabled = Users_CheckL(149)
        P06.Enabled = Users_CheckL(149)
        If DG.RowCount > 0 Then
            P02.Enabled = Users_CheckL(150)
            P03.Enabled = Users_CheckL(148)
        Else
            P02.Enabled = False
            P03.Enabled = False
        End If
    End Sub

    Private Sub Flex_Ref()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        ' The grid is detached from DT before DT is emptied and refilled, then bound again after
        ' Load.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New SqlClient.SqlCommand("SELECT [Number], [UserName], [Note] FROM ACC_X Order By [Number]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDb.OleDbCommand("SELECT [Number], [UserName], [Note] FROM ACC_X Order By [Number]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            ' MySQL does not accept square-bracket quoting, so this query names the columns bare.
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT Number, UserName, Note FROM ACC_X Order By Number", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
        End If
        ' This runs after the load so that S_Enabled reads the new row count.
        S_Enabled()
        ' Column indexes follow the SELECT order: 0 is Number, which is hidden but still read as
        ' the key by the edit and delete handlers; 1 is UserName, shown as "Table"; 2 is Note,
        ' shown as "Persons".
        DG.Columns(2).Width = 250
        DG.Columns(0).Visible = False
        DG.Columns(1).HeaderText = "Table"
        DG.Columns(2).HeaderText = "Persons"
        DG.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub FrmCAE5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    Private Sub FrmCAE5_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Flex_Ref()
    End Sub

    Private Sub FrmCAE5_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    Private Sub P02_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P02.Click
        On Error Resume Next
        ' Confirmation is asked only when Users_Check(1) is true. Otherwise deletion goes ahead as
        ' if Yes had been answered.
        If Users_Check(1) Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle)
        Else
            T_NumRec = MsgBoxResult.Yes
        End If
        If T_NumRec = MsgBoxResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            Dim Row As DataGridViewRow
            For Each Row In DG.SelectedRows
                ' Under On Error Resume Next, Err is reset for each row. A row leaves the grid
                ' only if no error was raised while deleting it.
                Err.Clear()
                Data_Delete("ACC_X", " Where [Number] = " & DG.Item(0, Row.Index).Value)
                If Err.Number = 0 Then DG.Rows.RemoveAt(Row.Index)
            Next
            Me.Cursor = Cursors.Default
            S_Enabled()
            Close_Net()
        End If
    End Sub

    Private Sub P03_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P03.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        DG.Focus()
        ' The key of the current row goes to FrmCNE5 through T_NumRec. The add path in P04 instead
        ' passes New_Edit(6) True and T_NumRec 0.
        New_Edit(6) = P03.Enabled
        Is_Save(6) = False
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        FrmCNE5.ShowDialog(Me)
        If Is_Save(6) Then
            Flex_Ref()
        End If
    End Sub

    Private Sub P04_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P04.Click
        On Error Resume Next
        New_Edit(6) = True
        T_NumRec = 0
        Is_Save(6) = False
        FrmCNE5.ShowDialog(Me)
        If Is_Save(6) Then
            Flex_Ref()
        End If
    End Sub

    Private Sub P05_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P05.Click
        Flex_Ref()
    End Sub

    Private Sub P06_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P06.Click
        On Error Resume Next
        Dim I, T_NumRn As Integer
        Dim T_Name As String = ""
        ' Val turns a cancelled or non-numeric answer into 0, so nothing is created. For example,
        ' count 3, name "Table" and first number 5 give Table5, Table6 and Table7.
        T_NumRn = Val(InputBox("Type Numbers Of Tables ...", STitle, 1))
        If T_NumRn > 0 Then
            T_Name = InputBox("Type Name Of Table ...", STitle, "Table")
            I = Val(InputBox("Type Fist Number Of Table ...", STitle, 1))
            If I > 0 Then
                For K As Integer = 1 To T_NumRn
                    ' The value returned by Add_Rec_Empty is used as the Number of the new row
                    ' when its UserName is set.
                    T_NumRec = Add_Rec_Empty(18, "ACC_X")
                    ' Apostrophes in the name are doubled so the SQL string literal stays intact.
                    Data_UpDate("ACC_X", "[UserName] = '" & T_Name.Replace("'", "''") & I & "'", " Where [Number] = " & T_NumRec)
                    I += 1
                Next
                Flex_Ref()
            End If
        End If
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Enter acts like P03. SuppressKeyPress stops the key from also being handled as a
            ' normal key press.
            e.SuppressKeyPress = True
            New_Edit(6) = P03.Enabled
            Is_Save(6) = False
            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            FrmCNE5.ShowDialog(Me)
            If Is_Save(6) Then
                Flex_Ref()
            End If
        End If
    End Sub
End Class
