''' <summary>
''' Lists the shift rows of the Emp_S table in the grid DG and lets the user add, edit or delete
''' them. Flex_Ref reads the table through whichever of the three database providers DatabaseType
''' selects, then relabels the columns and calls S_Enabled to set the buttons from permission
''' checks. Editing and adding both open FrmENE7 modally and pass data through shared slots:
''' New_Edit(25), T_NumRec and Is_Save(25). When the dialog leaves Is_Save(25) True, the grid is
''' reloaded.
''' </summary>
Public Class FrmEAE7
    ''' <summary>
    ''' Reused on every refresh: it is cleared, refilled by DT.Load and bound again as the grid's
    ''' data source.
    ''' </summary>
    Dim DT As New DataTable
    ''' <summary>
    ''' New depends only on its permission check, while Delete and Edit also need at least one row;
    ''' runs after each load and after deletions.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P04.Enabled = Users_EmpChk(63) ' New
        If Me.DG.RowCount > 0 Then
            P02.Enabled = Users_EmpChk(64) ' Delete
            P03.Enabled = Users_EmpChk(62) ' Edit
        Else
            P02.Enabled = False 'Delete
            P03.Enabled = False 'Edit
        End If
    End Sub
    Private Sub Flex_Ref()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        ' Unbinds the grid before DT is emptied, so the grid is not showing the table while it
        ' changes.
        Me.DG.DataBindings.Clear()
        Me.DG.DataMember = ""
        Me.DG.ClearSelection()
        Me.DG.DataSource = Nothing
        DT.Clear()
        ' Only the branch matching DatabaseType runs; any other value leaves DT empty and the grid
        ' unbound.
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New SqlClient.SqlCommand("SELECT [Number], [Shift], [Hour1], [Hour2], [Times], [Hours], [Rate1], [Rate2] FROM Emp_S Order By [Number]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            Me.DG.DataSource = DT
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDb.OleDbCommand("SELECT [Number], [Shift], [Hour1], [Hour2], [Times], [Hours], [Rate1], [Rate2] FROM Emp_S Order By [Number]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            Me.DG.DataSource = DT
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT Number, Shift, Hour1, Hour2, Times, Hours, Rate1, Rate2 FROM Emp_S Order By Number", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            Me.DG.DataSource = DT
            MyDR.Close()
        End If
        ' Under On Error Resume Next, a failed query or read falls through to here and is shown
        ' once, then cleared.
        If Err.Number <> 0 Then
            MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
            Err.Clear()
        End If
        Call S_Enabled()

        ' Indexes follow the SELECT order; column 0 holds Number, which is hidden but read as the
        ' record key by delete and edit.
        Me.DG.Columns(0).Visible = False
        Me.DG.Columns(1).HeaderText = "Shift"
        Me.DG.Columns(2).HeaderText = "Time In"
        Me.DG.Columns(3).HeaderText = "Time Out"
        Me.DG.Columns(4).HeaderText = "Working Minutes"
        Me.DG.Columns(5).HeaderText = "Working Hours"
        Me.DG.Columns(6).HeaderText = "Extra Rate"
        Me.DG.Columns(7).HeaderText = "Delay Rate"

        Me.DG.Columns(2).Width = 60
        Me.DG.Columns(3).Width = 60
        Me.DG.Columns(4).Width = 60
        Me.DG.Columns(5).Width = 60
        Me.DG.Columns(6).Width = 60
        Me.DG.Columns(7).Width = 60

        ' The Shift column takes whatever width the six fixed 60-pixel columns leave.
        Me.DG.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        Me.Cursor = Cursors.Default
    End Sub
    Private Sub DG_CellFormatting(ByVal sender As Object, _
ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) _
Handles DG.CellFormatting

        Me.DG.DefaultCellStyle.BackColor = Color.Cyan
        Me.DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White

    End Sub

    Private Sub FrmEAE7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub
    Private Sub FrmEAE7_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call Flex_Ref()
    End Sub
    Private Sub FrmEAE7_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        On Error Resume Next
        ' When Users_Check(1) is True the user must confirm; otherwise the deletion goes ahead
        ' without asking.
        If Users_Check(1) Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle) ' Delete 
        Else
            T_NumRec = vbYes
        End If
        If T_NumRec = vbYes Then
            Me.Cursor = Cursors.WaitCursor
            ' Open_Net and Close_Net surround the whole deletion loop, not each row.
            Call Open_Net()
            For Each Dr As DataGridViewRow In DG.SelectedRows
                ' Resetting Err for each row lets a failure be reported for that row alone while
                ' the loop continues.
                Err.Clear()
                ' For a key value of "12" this passes " Where [Number] = 12".
                Call Data_Delete("Emp_S", " Where [Number] = " & CLng(Val(DG(0, Dr.Index).Value)))
                If Err.Number = 0 Then
                    ' The row leaves the grid only if its delete raised no error, so no reload is
                    ' needed.
                    DG.Rows.RemoveAt(Dr.Index)
                Else
                    MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
                End If
            Next
            Me.Cursor = Cursors.Default
            Call S_Enabled()
            Call Close_Net()
        End If
    End Sub

    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then
            Exit Sub
        End If
        DG.Focus()
        ' The dialog opens for editing only if the Edit button is enabled; T_NumRec carries the
        ' current row's Number.
        New_Edit(25) = Me.P03.Enabled ' Permission
        Is_Save(25) = False
        T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)
        FrmENE7.ShowDialog(Me)
        If Is_Save(25) Then Call Flex_Ref()
    End Sub

    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click
        On Error Resume Next
        New_Edit(25) = True
        ' True with a key of 0 asks the dialog for a new record.
        T_NumRec = 0
        Is_Save(25) = False
        FrmENE7.ShowDialog(Me)
        If Is_Save(25) Then Call Flex_Ref()
    End Sub
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        Call Flex_Ref()
    End Sub
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key keeps Enter from moving the grid to the next row before the
            ' dialog opens for the current one.
            e.SuppressKeyPress = True
            New_Edit(25) = Me.P03.Enabled ' Permission
            Is_Save(25) = False
            T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)
            FrmENE7.ShowDialog(Me)
            If Is_Save(25) Then Call Flex_Ref()
        End If
    End Sub

End Class
