''' <summary>
''' Shows the Stock_W records (Number, Code, Name, UserName, Note) in the grid DG, reading them
''' through whichever of the SQL Server, Access or MySQL back ends DatabaseType selects, into the
''' form-level DataTable DT. Flex_Ref reloads the whole list on load, on F5, from P07 and after an
''' add, while Write_DG refreshes only the current row after an edit. Adding and editing go through
''' FrmCNE3 using shared globals: T_NumRec carries the record number (0 for a new one), New_Edit(7)
''' the edit permission, and Is_Save(7) is cleared before the dialog and read after it to decide
''' whether to refresh. Deleting in P03 first checks Stock_A and Stock_G for references to each
''' selected row, and S_Enabled recomputes the buttons after every reload or delete.
''' </summary>
Public Class FrmCAE3
    '=============================================================================================
    Private Sub Write_DG()
        On Error Resume Next
        ' Column 0 is the hidden Number column; Val turns an empty or non-numeric cell into 0.
        Ni = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Ni is an Integer, so only digits are joined into the SQL text. Only the first
            ' matching row is read.
            GSQLCmd.CommandText = "SELECT * FROM [Stock_W] Where [Number] = " & Ni
            GDR = GSQLCmd.ExecuteReader : GDR.Read()
            '=========================================================================================
            DG.Item(1, DG.CurrentRow.Index).Value = GDR.Item("Code")
            DG.Item(2, DG.CurrentRow.Index).Value = GDR.Item("Name")
            DG.Item(3, DG.CurrentRow.Index).Value = GDR.Item("UserName")
            DG.Item(4, DG.CurrentRow.Index).Value = GDR.Item("Note")
            ' The reader is closed before the shared command runs again, because SqlClient allows
            ' only one open reader per connection by default.
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [Stock_W] Where [Number] = " & Ni
            AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
            '=========================================================================================
            DG.Item(1, DG.CurrentRow.Index).Value = AccessDR.Item("Code")
            DG.Item(2, DG.CurrentRow.Index).Value = AccessDR.Item("Name")
            DG.Item(3, DG.CurrentRow.Index).Value = AccessDR.Item("UserName")
            DG.Item(4, DG.CurrentRow.Index).Value = AccessDR.Item("Note")
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            ' MySQL does not accept square brackets as identifier quotes, so this branch uses bare
            ' names.
            MySQLCmd.CommandText = "SELECT * FROM Stock_W Where Number = " & Ni
            MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
            '=========================================================================================
            DG.Item(1, DG.CurrentRow.Index).Value = MyDR.Item("Code")
            DG.Item(2, DG.CurrentRow.Index).Value = MyDR.Item("Name")
            DG.Item(3, DG.CurrentRow.Index).Value = MyDR.Item("UserName")
            DG.Item(4, DG.CurrentRow.Index).Value = MyDR.Item("Note")
            MyDR.Close()
        End If
    End Sub
    '=============================================================================================
    Private Sub S_Enabled()
        On Error Resume Next
        ' Adding depends only on permission 137 and does not need any existing rows.
        P05.Enabled = Users_CheckL(137)
        '============================================================================================
        If DG.RowCount > 0 Then
            ' Delete (P03) is tied to permission 138 and edit (P04) to permission 136, but only
            ' while there are rows.
            P03.Enabled = Users_CheckL(138)
            P04.Enabled = Users_CheckL(136)
            ' Print (P06) and export (P09) need rows but no permission check.
            P06.Enabled = True
            P09.Enabled = True
        Else
            ' An empty grid turns off every action that works on existing rows.
            P03.Enabled = False : P04.Enabled = False : P06.Enabled = False : P09.Enabled = False
        End If
    End Sub

    Private Sub Flex_Ref()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        ' The grid is unbound before DT is emptied and refilled, and it is bound again after Load.
        DG.DataBindings.Clear() : DG.DataMember = ""
        DG.ClearSelection() : DG.DataSource = Nothing : DT.Clear()
        '============================================================================================
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Each reload creates a new shared command on the shared connection. Write_DG and P03
            ' reuse it by changing only CommandText, so Flex_Ref has to run first, which the Load
            ' handler ensures.
            GSQLCmd = New SqlClient.SqlCommand("SELECT [Number], [Code], [Name], [UserName], [Note] FROM Stock_W Order By [Code]", GSQLConnection)
            ' DT.Load reads the whole result set before the grid is bound. The rows come back
            ' sorted by Code.
            GDR = GSQLCmd.ExecuteReader : DT.Load(GDR) : DG.DataSource = DT : GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDb.OleDbCommand("SELECT [Number], [Code], [Name], [UserName], [Note] FROM Stock_W Order By [Code]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader : DT.Load(AccessDR) : DG.DataSource = DT : AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT Number, Code, Name, UserName, Note FROM Stock_W Order By Code", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader : DT.Load(MyDR) : DG.DataSource = DT : MyDR.Close()
        End If
        ' This runs after the load because S_Enabled depends on DG.RowCount.
        S_Enabled()
        '============================================================================================
        DG.Columns(1).HeaderText = "Code"
        DG.Columns(2).HeaderText = "Category Name"
        DG.Columns(3).HeaderText = "Category Main"
        DG.Columns(4).HeaderText = "Images Filename"
        '=========================================================================================
        DG.Columns(0).Visible = False
        DG.Columns(1).Width = 60
        DG.Columns(2).Width = 150
        ' The Note column takes up whatever width is left after the fixed-width columns.
        DG.Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        DG.Columns(3).Width = 150
        Me.Cursor = Cursors.Default
    End Sub
    '=============================================================================================
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Sets cyan and white alternating row colours. It runs on every cell-formatting event, not
        ' just once.
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    '=============================================================================================
    Private Sub FrmCAE3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Escape closes the form and F5 reloads the list.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    Private Sub FrmCAE3_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Flex_Ref()
    End Sub

    Private Sub FrmCAE3_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        DT.Clear()
    End Sub
    '=============================================================================================
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    '=============================================================================================
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next
        If Users_Check(1) = True Then
            ' MsgBox returns 6 for Yes. When Users_Check(1) is False, T_NumRec is set to 6
            ' directly, so the delete goes ahead without asking.
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle)
        Else : T_NumRec = 6
        End If
        '============================================================================================
        If T_NumRec = 6 Then
            Me.Cursor = Cursors.WaitCursor
            ' Open_Net and Close_Net wrap the whole delete loop.
            Open_Net()
            '=========================================================================================
            Dim TargetRow As DataGridViewRow
            For Each TargetRow In DG.SelectedRows
                ' Err is reset for each row so an error on one row does not block the rows after
                ' it.
                Err.Clear()
                PassGo = True
                '==================================================================================
                If PassGo = True Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        ' First check: any Stock_A row whose GCode equals this row's Code (column
                        ' 1) blocks deletion.
                        GSQLCmd.CommandText = "SELECT * FROM Stock_A Where [GCode] = @GCode"
                        GSQLCmd.Parameters.Clear() : GSQLCmd.Parameters.AddWithValue("@GCode", DG.Item(1, TargetRow.Index).Value)
                        GDR = GSQLCmd.ExecuteReader : GDR.Read()
                        ' HasRows is True if the query returned at least one row, whatever the
                        ' Read result.
                        If GDR.HasRows() Then PassGo = False
                        GDR.Close() : GSQLCmd.Parameters.Clear()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        ' OleDb matches ? placeholders by position, so the parameter name here has
                        ' no effect.
                        AccessCmd.CommandText = "SELECT * FROM Stock_A Where [GCode] = ?"
                        AccessCmd.Parameters.Clear() : AccessCmd.Parameters.AddWithValue("@GCode", DG.Item(1, TargetRow.Index).Value)
                        AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                        If AccessDR.HasRows() Then PassGo = False
                        AccessDR.Close() : AccessCmd.Parameters.Clear()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM Stock_A Where GCode = @GCode"
                        MySQLCmd.Parameters.Clear() : MySQLCmd.Parameters.AddWithValue("@GCode", DG.Item(1, TargetRow.Index).Value)
                        MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
                        If MyDR.HasRows() Then PassGo = False
                        MyDR.Close() : MySQLCmd.Parameters.Clear()
                    End If
                End If
                '==================================================================================
                If PassGo = True Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        ' Second check, run only if the first passed: any Stock_G row whose SGroup
                        ' equals this row's Name (column 2) blocks deletion.
                        GSQLCmd.CommandText = "SELECT * FROM Stock_G Where [SGroup] = @SGroup"
                        GSQLCmd.Parameters.Clear() : GSQLCmd.Parameters.AddWithValue("@SGroup", DG.Item(2, TargetRow.Index).Value)
                        GDR = GSQLCmd.ExecuteReader : GDR.Read()
                        If GDR.HasRows() Then PassGo = False
                        GDR.Close() : GSQLCmd.Parameters.Clear()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM Stock_G Where [SGroup] = ?"
                        AccessCmd.Parameters.Clear() : AccessCmd.Parameters.AddWithValue("@SGroup", DG.Item(2, TargetRow.Index).Value)
                        AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                        If AccessDR.HasRows() Then PassGo = False
                        AccessDR.Close() : AccessCmd.Parameters.Clear()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM Stock_G Where SGroup = @SGroup"
                        MySQLCmd.Parameters.Clear() : MySQLCmd.Parameters.AddWithValue("@SGroup", DG.Item(2, TargetRow.Index).Value)
                        MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
                        If MyDR.HasRows() Then PassGo = False
                        MyDR.Close() : MySQLCmd.Parameters.Clear()
                    End If
                End If
                '==================================================================================
                If Err.Number <> 0 Then PassGo = False
                If PassGo = True Then
                    ' The record is deleted by its hidden Number. The grid row is removed only if
                    ' that delete raised no error.
                    Call Data_Delete("Stock_W", " Where [Number] = " & DG.Item(0, TargetRow.Index).Value)
                    If Err.Number = 0 Then DG.Rows.RemoveAt(TargetRow.Index)
                Else
                    ' This message appears once for each blocked row.
                    MsgBox("You can't delete category of related substances", MsgBoxStyle.Exclamation, STitle)
                End If
                ' Lets the form repaint between rows during a long multi-row delete.
                Application.DoEvents()
            Next TargetRow
            '------------------------------------------------------------------------------------------
            Me.Cursor = Cursors.Default
            ' Buttons are recomputed in case the deletes emptied the grid.
            S_Enabled()
            Close_Net()
        End If
    End Sub
    '=============================================================================================
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        ' This handler also runs on a double-click in the grid.
        On Error Resume Next
        ' With no rows there is no CurrentRow to read the record number from.
        If DG.RowCount = 0 Then Exit Sub
        DG.Focus()
        '=========================================================================================
        New_Edit(7) = P04.Enabled
        Is_Save(7) = False
        ' FrmCNE3 receives the record to open through T_NumRec.
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        FrmCNE3.ShowDialog(Me)
        '=========================================================================================
        If Is_Save(7) = True Then Write_DG()
    End Sub
    '=============================================================================================
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        ' T_NumRec = 0 tells FrmCNE3 this is a new record. After a save the whole list is reloaded
        ' so the new row appears in its Code order.
        T_NumRec = 0 : Is_Save(7) = False : New_Edit(7) = True
        FrmCNE3.ShowDialog(Me)
        If Is_Save(7) = True Then Flex_Ref()
    End Sub
    '=============================================================================================
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' The shared Header and Footer are reset to empty before the grid is printed.
        Header = ""
        Footer = ""
        ClassPrinterE.Print_DataGridView(DG)
    End Sub
    '=============================================================================================
    Private Sub P07_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub
    '=============================================================================================
    Private Sub P09_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P09.Click
        ' The export form is given a reference to this grid before it is shown.
        ExpExcelE.DG = DG : ExpExcelE.ShowDialog(Me)
    End Sub
    '=============================================================================================
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        ' Same flow as P04_Click, started with Enter.
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' SuppressKeyPress stops the grid from handling Enter, which would otherwise move to
            ' the next row, so the row opened is the one under the cursor.
            e.SuppressKeyPress = True
            New_Edit(7) = P04.Enabled
            Is_Save(7) = False
            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            FrmCNE3.ShowDialog(Me)
            If Is_Save(7) = True Then Write_DG()
        End If
    End Sub
    '=============================================================================================
    Dim Xi, Ni As Integer : Dim DT As New DataTable
End Class
