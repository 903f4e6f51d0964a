Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
Public Class FrmCAE4
    ''' <summary>
    ''' Holds the ACC_Y rows bound to DG. Flex_Ref clears and refills this same table on every
    ''' refresh rather than creating a new one.
    ''' </summary>
    Private DT As New DataTable
    ''' <summary>
    ''' Enables buttons through Users_CheckL permission checks. P02 and P03 act on a selected row,
    ''' so they stay disabled whenever the grid is empty, whatever the permission.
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
    ''' Unbinds the grid before clearing DT, reloads ACC_Y ordered by Number from whichever backend
    ''' DatabaseType selects, then restyles the columns. Any error is skipped, so a failed query
    ''' leaves an empty grid.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        Cursor = Cursors.WaitCursor
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        ' The three branches run the same query. Only the MySQL text drops the square-bracket
        ' quoting.
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New System.Data.SqlClient.SqlCommand("SELECT " & _
                                          "[Number], [Money], [RMoney], [SolM], [SolN], [PMoney], [SolO] FROM ACC_Y Order By [Number]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("SELECT " & _
                                          "[Number], [Money], [RMoney], [SolM], [SolN], [PMoney], [SolO] FROM ACC_Y Order By [Number]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySqlCommand("SELECT " & _
                                          "Number, Money, RMoney, SolM, SolN, PMoney, SolO FROM ACC_Y Order By Number", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
        End If
        ' Called after loading so the button states match the new row count.
        S_Enabled()
        ' Columns are addressed by their position in the SELECT list. Column 0 is the hidden
        ' Number key that the delete and edit handlers read, so reordering the query shifts every
        ' header and width.
        DG.Columns(0).Visible = False
        DG.Columns(1).HeaderText = "Currency"
        DG.Columns(2).HeaderText = "Code"
        DG.Columns(3).HeaderText = "Unit"
        DG.Columns(4).HeaderText = "Equality"
        DG.Columns(5).HeaderText = "Part"
        DG.Columns(6).HeaderText = "Smallness"
        DG.Columns(1).Width = 70
        DG.Columns(2).Width = 70
        DG.Columns(3).Width = 70
        DG.Columns(4).Width = 70
        DG.Columns(5).Width = 70
        DG.Columns(6).Width = 70
        ' The first visible column takes whatever width the five fixed 70-pixel columns leave.
        DG.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Cursor = Cursors.Default
    End Sub
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub FrmCAE4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    Private Sub FrmCAE4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Flex_Ref()
    End Sub
    Private Sub FrmCAE4_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Close()
    End Sub
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        Dim DGR As DataGridViewRow

        On Error Resume Next
        ' The confirmation box appears only when Users_Check(1) is true; otherwise the delete goes
        ' ahead as if Yes was chosen. T_NumRec is reused here to hold the answer.
        If Users_Check(1) Then T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle) Else T_NumRec = vbYes
        If T_NumRec = vbYes Then
            Cursor = Cursors.WaitCursor
            Open_Net()
            For Each DGR In DG.SelectedRows
                ' A row whose Number is 1 or less is refused with a message. For example, selected
                ' rows with Number 1 and Number 4 give one refusal and one deletion.
                If DG.Item(0, DGR.Index).Value > 1 Then
                    ' Err is reset so that Err.Number afterwards reflects only this Data_Delete.
                    ' The grid row is removed only when the database delete raised no error.
                    Err.Clear()
                    Data_Delete("ACC_Y", " Where [Number] = " & DG.Item(0, DGR.Index).Value)
                    If Err.Number = 0 Then DG.Rows.RemoveAt(DGR.Index)
                Else
                    MsgBox("You can't delete this currency !", MsgBoxStyle.Exclamation, STitle)
                End If
            Next
            Cursor = Cursors.Default
            S_Enabled()
            Close_Net()
        End If
    End Sub
    ''' <summary>
    ''' Opens FrmCNE4 for the current row, from either the button or a double-click on the grid.
    ''' New_Edit(5), Is_Save(5) and T_NumRec are shared state that the dialog reads; T_NumRec
    ''' carries the row's Number.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        DG.Focus()
        New_Edit(5) = P03.Enabled
        ' Reset before showing the dialog, so the grid reloads only if Is_Save(5) became true
        ' while the dialog was open.
        Is_Save(5) = False
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        FrmCNE4.ShowDialog(Me)
        If Is_Save(5) Then
            Flex_Ref()
        End If
    End Sub
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click
        On Error Resume Next
        New_Edit(5) = True
        ' A T_NumRec of 0 with New_Edit(5) set to True opens FrmCNE4 for a new record instead of
        ' an existing one.
        T_NumRec = 0
        Is_Save(5) = False
        FrmCNE4.ShowDialog(Me)
        If Is_Save(5) Then
            Flex_Ref()
        End If
    End Sub
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        Flex_Ref()
    End Sub
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Stops the grid from also handling Enter and moving to the next row. Enter then acts
            ' like a double-click on the current row.
            e.SuppressKeyPress = True
            New_Edit(5) = P03.Enabled
            Is_Save(5) = False
            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            FrmCNE4.ShowDialog(Me)
            If Is_Save(5) Then
                Flex_Ref()
            End If
        End If
    End Sub
End Class
