' A warehouse list form that loads Number, Code, Name and Note from Stock_V into a grid ordered by
' Code. It uses whichever of the SQL Server, Access or MySQL connections DatabaseType selects.
' Adding and editing go through FrmCNE6 as a modal dialog, and the shared T_NumRec, New_Edit(8)
' and Is_Save(8) pass the record and the outcome back and forth. After a saved edit only the
' current row is re-read, while an add reloads the whole grid. Deleting is refused for any
' warehouse whose name appears in Stock_B or Stock_G, and S_Enabled recomputes button availability
' after each load and delete.
Imports System.Drawing.Color
Public Class FrmCAE6
    ''' <summary>
    ''' Ni holds the record number that Write_DG looks up.
    ''' </summary>
    Dim Xi, Ni As Integer
    ''' <summary>
    ''' DT stays the same object for the form's lifetime; it is emptied and refilled in place on
    ''' each refresh.
    ''' </summary>
    Dim DT As New DataTable
    ''' <summary>
    ''' Re-reads the current row's record from Stock_V by its hidden Number and copies Code, Name
    ''' and Note into cells 1 to 3, so a saved edit shows without reloading the grid. If the record
    ''' is missing, the failed field reads are skipped by On Error Resume Next and the cells keep
    ''' their old values.
    ''' </summary>
    Private Sub Write_DG()
        On Error Resume Next
        ' Val before CInt turns a blank or non-numeric cell into 0, so "17" gives 17 and "" gives
        ' 0.
        Ni = CInt(Val(DG(0, DG.CurrentRow.Index).Value))
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM [Stock_V] Where [Number] = " & Ni
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            DG(1, DG.CurrentRow.Index).Value = GDR!Code
            DG(2, DG.CurrentRow.Index).Value = GDR!Name
            DG(3, DG.CurrentRow.Index).Value = GDR!Note
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [Stock_V] Where [Number] = " & Ni
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            DG(1, DG.CurrentRow.Index).Value = AccessDR!Code
            DG(2, DG.CurrentRow.Index).Value = AccessDR!Name
            DG(3, DG.CurrentRow.Index).Value = AccessDR!Note
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM Stock_V Where Number = " & Ni
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            DG(1, DG.CurrentRow.Index).Value = MyDR!Code
            DG(2, DG.CurrentRow.Index).Value = MyDR!Name
            DG(3, DG.CurrentRow.Index).Value = MyDR!Note
            MyDR.Close()
        End If
    End Sub
    ''' <summary>
    ''' Add depends only on right 133. Delete, edit, print and export also need at least one row,
    ''' and delete and edit are further gated by rights 134 and 132. On an empty grid all four are
    ''' disabled.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(133)
        If DG.RowCount > 0 Then
            P03.Enabled = Users_CheckL(134)
            P04.Enabled = Users_CheckL(132)
            P06.Enabled = True
            P09.Enabled = True
        Else
            P03.Enabled = False : P04.Enabled = False : P06.Enabled = False : P09.Enabled = False
        End If
    End Sub
    Private Sub Flex_Ref()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        ' The grid is detached before DT is cleared, and it is rebound only after Load has
        ' refilled the table.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' A new command is created on the shared connection each time, replacing whatever text
            ' and parameters the delete checks left on it.
            GSQLCmd = New SqlClient.SqlCommand("SELECT [Number], [Code], [Name], [Note] FROM Stock_V Order By [Code]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDb.OleDbCommand("SELECT [Number], [Code], [Name], [Note] FROM Stock_V Order By [Code]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT Number, Code, Name, Note FROM Stock_V Order By Code", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
        End If
        S_Enabled()
        ' These indexes follow the SELECT column order: 0 is Number (hidden key), 1 is Code, 2 is
        ' Name and 3 is Note. Write_DG and the delete checks depend on the same order.
        DG.Columns(1).HeaderText = "Warehouses Code" : DG.Columns(2).HeaderText = "Warehouses Name" : DG.Columns(3).HeaderText = "Notes"
        DG.Columns(0).Visible = False : DG.Columns(1).Width = 100 : DG.Columns(2).Width = 200 : DG.Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Grid-wide styles are set on every formatting event, giving rows that alternate between
        ' cyan and white.
        DG.DefaultCellStyle.BackColor = Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = White
    End Sub
    ''' <summary>
    ''' Escape closes the form and F5 reloads the list.
    ''' </summary>
    Private Sub FrmCAE6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    Private Sub FrmCAE6_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Flex_Ref()
    End Sub
    Private Sub FrmCAE6_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next
        ' A confirmation is asked only when Users_Check(1) is true; otherwise deletion proceeds as
        ' if Yes (6) had been chosen.
        If Users_Check(1) = True Then
            T_NumRec = MsgBox(LMessage(6), vbYesNo + vbCritical, STitle)
        Else
            T_NumRec = 6
        End If
        If T_NumRec = 6 Then
            Me.Cursor = Cursors.WaitCursor
            ' The network connection is opened for the whole batch and closed after the loop.
            Open_Net()
            ' Each selected row is handled on its own. Err is cleared first, so a failure on an
            ' earlier row does not block this one.
            For Each DgvRow As DataGridViewRow In DG.SelectedRows
                Err.Clear()
                PassGo = True
                If PassGo = True Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM Stock_B Where [Stock] = @Stock"
                        GSQLCmd.Parameters.Clear()
                        ' Stock is matched against column 2, the warehouse Name, not its Number.
                        GSQLCmd.Parameters.AddWithValue("@Stock", DG(2, DgvRow.Index).Value)
                        GDR = GSQLCmd.ExecuteReader
                        GDR.Read()
                        ' A single matching row in Stock_B is enough to refuse the delete.
                        If GDR.HasRows Then
                            PassGo = False
                        End If
                        GDR.Close()
                        GSQLCmd.Parameters.Clear()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        ' OleDb binds parameters by position at ?, so the name given to
                        ' AddWithValue is not used for matching.
                        AccessCmd.CommandText = "SELECT * FROM Stock_B Where [Stock] = ?"
                        AccessCmd.Parameters.Clear()
                        AccessCmd.Parameters.AddWithValue("@Stock", DG(2, DgvRow.Index).Value)
                        AccessDR = AccessCmd.ExecuteReader
                        AccessDR.Read()
                        If AccessDR.HasRows Then
                            PassGo = False
                        End If
                        AccessDR.Close()
                        AccessCmd.Parameters.Clear()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM Stock_B Where Stock = @Stock"
                        MySQLCmd.Parameters.Clear()
                        MySQLCmd.Parameters.AddWithValue("@Stock", DG(2, DgvRow.Index).Value)
                        MyDR = MySQLCmd.ExecuteReader
                        MyDR.Read()
                        If MyDR.HasRows Then
                            PassGo = False
                        End If
                        MyDR.Close()
                        MySQLCmd.Parameters.Clear()
                    End If
                End If
                ' Stock_G is checked only if Stock_B had no reference, saving a query when the
                ' answer is already no.
                If PassGo = True Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM Stock_G Where [Stock] = @Stock"
                        GSQLCmd.Parameters.Clear()
                        GSQLCmd.Parameters.AddWithValue("@Stock", DG(2, DgvRow.Index).Value)
                        GDR = GSQLCmd.ExecuteReader
                        GDR.Read()
                        If GDR.HasRows Then
                            PassGo = False
                        End If
                        GDR.Close()
                        GSQLCmd.Parameters.Clear()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM Stock_G Where [Stock] = ?"
                        AccessCmd.Parameters.Clear()
                        AccessCmd.Parameters.AddWithValue("@Stock", DG(2, DgvRow.Index).Value)
                        AccessDR = AccessCmd.ExecuteReader
                        AccessDR.Read()
                        If AccessDR.HasRows Then
                            PassGo = False
                        End If
                        AccessDR.Close()
                        AccessCmd.Parameters.Clear()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM Stock_G Where Stock = @Stock"
                        MySQLCmd.Parameters.Clear()
                        MySQLCmd.Parameters.AddWithValue("@Stock", DG(2, DgvRow.Index).Value)
                        MyDR = MySQLCmd.ExecuteReader
                        MyDR.Read()
                        If MyDR.HasRows Then
                            PassGo = False
                        End If
                        MyDR.Close()
                        MySQLCmd.Parameters.Clear()
                    End If
                End If
                ' Any error during the two checks counts as a reference, so a failed lookup never
                ' leads to a delete.
                If Err.Number <> 0 Then PassGo = False
                If PassGo = True Then
                    Data_Delete("Stock_V", " Where [Number] = " & DG(0, DgvRow.Index).Value)
                    ' The row leaves the grid only when Data_Delete raised no error; otherwise it
                    ' stays visible.
                    If Err.Number = 0 Then DG.Rows.RemoveAt(DgvRow.Index)
                Else
                    MsgBox("You can't delete warehouse of related substances", MsgBoxStyle.Exclamation, STitle)
                End If
                ' DoEvents lets the form repaint between rows of a long selection.
                Application.DoEvents()
            Next
            Me.Cursor = Cursors.Default
            S_Enabled()
            Close_Net()
        End If
    End Sub
    ''' <summary>
    ''' Double-clicking the grid takes the same path as the edit button.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then
            Exit Sub
        End If
        DG.Focus()
        ' New_Edit(8) receives the edit right, so the dialog opens editable only when P04 is
        ' enabled. T_NumRec carries the row's Number, and Is_Save(8) is reset so only a save made
        ' in this dialog triggers the refresh.
        New_Edit(8) = P04.Enabled : Is_Save(8) = False : T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)
        FrmCNE6.ShowDialog(Me) : If Is_Save(8) Then Write_DG()
    End Sub
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        ' T_NumRec 0 with New_Edit(8) True asks the dialog for a new record. The whole grid
        ' reloads after a save, because the new row's place in Code order is not known here.
        T_NumRec = 0 : Is_Save(8) = False : New_Edit(8) = True
        FrmCNE6.ShowDialog(Me) : If Is_Save(8) Then Flex_Ref()
    End Sub
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' Header and footer are blanked before printing the grid.
        Header = ""
        Footer = ""
        ClassPrinterE.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ' The export dialog is handed the grid itself rather than DT.
        ExpExcelE.DG = DG
        ExpExcelE.ShowDialog(Me)
    End Sub
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        ' Enter opens the same edit dialog as P04. SuppressKeyPress keeps the grid from also
        ' moving to the next row.
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            New_Edit(8) = P04.Enabled : Is_Save(8) = False : T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)
            FrmCNE6.ShowDialog(Me) : If Is_Save(8) Then Write_DG()
        End If
    End Sub
End Class
