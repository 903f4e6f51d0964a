' Lists the records of table ACC_Y in grid DG and lets the user add, edit, delete and reload them.
' Flex_Ref fills the shared DataTable DT from whichever database DatabaseType selects, binds it to
' the grid and then sets which buttons are enabled. Adding and editing open FrmCNA4 modally and
' pass data through shared slots: New_Edit(5), Is_Save(5) and T_NumRec. The grid is reloaded only
' when Is_Save(5) comes back True. Column 0 holds the hidden Number key that every handler reads.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Public Class FrmCAA4
    ''' <summary>
    ''' Filled by Flex_Ref and bound to DG. It is cleared before each reload so Load does not append
    ''' to the previous rows, and it is cleared again on closing.
    ''' </summary>
    Dim DT As New DataTable
    ''' <summary>
    ''' P04 depends only on Users_CheckL(141). P02 and P03 also need at least one row, so an empty
    ''' grid disables them whatever Users_CheckL returns.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P04.Enabled = Users_CheckL(141)

        If DG.RowCount > 0 Then
            P02.Enabled = Users_CheckL(142)
            P03.Enabled = Users_CheckL(140)
        Else
            P02.Enabled = False
            P03.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' The grid is unbound before DT is cleared and reloaded. The same seven columns are selected
    ''' in the same order for all three providers; only the name quoting differs, with brackets for
    ''' SQL Server and Access and plain names for MySQL.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        Cursor = Cursors.WaitCursor
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then 'database
            GSQLCmd = New SqlCommand("SELECT [Number], [Money], [RMoney], [SolM], [SolN], [PMoney], [SolO] FROM ACC_Y Order By [Number]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader()
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then 'database
            AccessCmd = New OleDbCommand("SELECT [Number], [Money], [RMoney], [SolM], [SolN], [PMoney], [SolO] FROM ACC_Y Order By [Number]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader()
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then 'database
            MySQLCmd = New MySqlCommand("SELECT Number, Money, RMoney, SolM, SolN, PMoney, SolO FROM ACC_Y Order By Number", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader()
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
        End If
        ' Called after binding, so the row count tested there is that of the new data.
        S_Enabled()
        ' The formatting below is by position and relies on the SELECT order: Number is first and
        ' stays hidden because it is only a key.
        DG.Columns(0).Visible = False
        DG.Columns(1).HeaderText = "العملة"
        DG.Columns(2).HeaderText = "رمزها"
        DG.Columns(3).HeaderText = "التعادل"
        DG.Columns(4).HeaderText = "المكافئ"
        DG.Columns(5).HeaderText = "الجزء"
        DG.Columns(6).HeaderText = "الدقة"

        DG.Columns(1).Width = 70
        DG.Columns(2).Width = 70
        DG.Columns(3).Width = 70
        DG.Columns(4).Width = 70
        DG.Columns(5).Width = 70
        DG.Columns(6).Width = 70
        ' Column 1 takes the remaining width, while the other columns keep their fixed width of
        ' 70.
        DG.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Runs on every cell formatting event and sets the rows to alternate between cyan and white.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Escape closes the form and F5 reloads the grid.
    ''' </summary>
    Private Sub FrmCAA4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    Private Sub FrmCAA4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Flex_Ref()
    End Sub

    Private Sub FrmCAA4_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        On Error Resume Next
        ' The confirmation prompt appears only when Users_Check(1) is True; otherwise the delete
        ' goes ahead as if Yes had been chosen.
        If Users_Check(1) = True Then
            T_NumRec = MsgBox(LMessage(6), vbYesNo + vbCritical, STitle)
        Else
            T_NumRec = vbYes
        End If
        If T_NumRec = vbYes Then
            Dim MySelectedRow As DataGridViewRow

            Cursor = Cursors.WaitCursor
            Open_Net()
            For Each MySelectedRow In DG.SelectedRows
                ' Rows whose Number is 1 or less are refused with a message instead of being
                ' deleted.
                If DG.Item(0, MySelectedRow.Index).Value > 1 Then
                    ' Under On Error Resume Next, clearing Err here makes the test below reflect
                    ' only this row's Data_Delete call.
                    Err.Clear()
                    Data_Delete("ACC_Y", " Where [Number] = " & DG.Item(0, MySelectedRow.Index).Value)
                    ' Removes the row from the grid directly when the delete succeeded, so no
                    ' reload is needed after deleting.
                    If Err.Number = 0 Then DG.Rows.RemoveAt(MySelectedRow.Index)
                Else
                    MsgBox("لا تستطيع حذف هذه العملة !", vbExclamation, STitle)
                End If
            Next MySelectedRow
            Cursor = Cursors.Default
            S_Enabled()
            Close_Net()
        End If
    End Sub

    Private Sub P03_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P03.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Return
        DG.Focus()
        ' The editor gets the key of the current row. Val followed by CInt turns an empty or
        ' non-numeric key into 0, the same value P04 passes for a new record.
        New_Edit(5) = P03.Enabled
        Is_Save(5) = False
        T_NumRec = CInt(Val(DG.Item(0, DG.CurrentRow.Index).Value))
        FrmCNA4.ShowDialog(Me)
        If Is_Save(5) = True Then Flex_Ref()
    End Sub

    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click
        On Error Resume Next
        ' Unlike editing, New_Edit(5) is forced to True and T_NumRec is 0 instead of a row key.
        New_Edit(5) = True

        T_NumRec = 0
        Is_Save(5) = False
        FrmCNA4.ShowDialog(Me)
        If Is_Save(5) = True Then Flex_Ref()
    End Sub

    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        Flex_Ref()
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key stops the grid's default Enter handling, so the grid does not
            ' move down before CurrentRow is read; the steps then match P03_Click.
            e.SuppressKeyPress = True
            New_Edit(5) = P03.Enabled
            Is_Save(5) = False
            T_NumRec = CInt(Val(DG.Item(0, DG.CurrentRow.Index).Value))
            FrmCNA4.ShowDialog(Me)
            If Is_Save(5) = True Then Flex_Ref()
        End If
    End Sub
End Class
