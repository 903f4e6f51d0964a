' Lists the records of the Stock_W table in a grid, and lets the user add, edit, delete, print and
' export them against a SQL Server, Access or MySQL backend. The backend is chosen through the
' shared DatabaseType value. Flex_Ref reloads the whole table into DT and rebinds the grid. Add
' and edit both open FrmCNA3 modally and exchange state with it through the shared slots T_NumRec,
' New_Edit(7) and Is_Save(7). After an edit only the current row is re-read by Write_DG, while an
' addition triggers a full reload.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Public Class FrmCAA3
    ''' <summary>
    ''' Ni keeps the Number key of the row being edited, so Write_DG can fetch that same record
    ''' again after the dialog closes.
    ''' </summary>
    Dim Xi, Ni As Integer
    ''' <summary>
    ''' DT is the table the grid is bound to; it is cleared and refilled on every reload and cleared
    ''' again when the form closes.
    ''' </summary>
    Dim DT As New DataTable

    ''' <summary>
    ''' Refreshes only the current grid row after an edit. It reads the Stock_W record whose Number
    ''' equals Ni and copies Code, Name, UserName and Note into grid columns 1 to 4, the same order
    ''' Flex_Ref selects them in. The three branches differ only in provider and identifier quoting.
    ''' Errors are skipped, so a missing record leaves the row unchanged.
    ''' </summary>
    Private Sub Write_DG()
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM [Stock_W] Where [Number] = " & Ni
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            DG.Item(1, DG.CurrentRow.Index).Value = GDR.Item("Code")
            DG.Item(2, DG.CurrentRow.Index).Value = GDR.Item("Name")
            DG.Item(3, DG.CurrentRow.Index).Value = GDR.Item("UserName")
            DG.Item(4, DG.CurrentRow.Index).Value = GDR.Item("Note")
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [Stock_W] Where [Number] = " & Ni
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            DG.Item(1, DG.CurrentRow.Index).Value = AccessDR.Item("Code")
            DG.Item(2, DG.CurrentRow.Index).Value = AccessDR.Item("Name")
            DG.Item(3, DG.CurrentRow.Index).Value = AccessDR.Item("UserName")
            DG.Item(4, DG.CurrentRow.Index).Value = AccessDR.Item("Note")
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM Stock_W Where Number = " & Ni
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            DG.Item(1, DG.CurrentRow.Index).Value = MyDR.Item("Code")
            DG.Item(2, DG.CurrentRow.Index).Value = MyDR.Item("Name")
            DG.Item(3, DG.CurrentRow.Index).Value = MyDR.Item("UserName")
            DG.Item(4, DG.CurrentRow.Index).Value = MyDR.Item("Note")
            MyDR.Close()
        End If
    End Sub

    ''' <summary>
    ''' P05 depends only on the permission check, so adding stays possible on an empty grid. P03,
    ''' P04, P06 and P09 act on existing rows and are disabled whenever the grid has no rows.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(137)
        If DG.RowCount > 0 Then
            P03.Enabled = Users_CheckL(138)
            P04.Enabled = Users_CheckL(136)
            P06.Enabled = True
            P09.Enabled = True
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P09.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from scratch. The old binding is detached and DT is emptied before
    ''' loading, so rows are not appended onto the previous result. Rows come sorted by Code, and
    ''' each branch closes its reader only after DT.Load has consumed it.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New SqlCommand("SELECT [Number], [Code], [Name], [UserName], [Note] FROM Stock_W Order By [Code]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("SELECT [Number], [Code], [Name], [UserName], [Note] FROM Stock_W Order By [Code]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT Number, Code, Name, UserName, Note FROM Stock_W Order By Code", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
        End If
        ' Button states are set after loading, so they follow the new row count.
        S_Enabled()
        ' Column indexes follow the SELECT order: 0 Number, 1 Code, 2 Name, 3 UserName, 4 Note.
        DG.Columns(1).HeaderText = "الرمز"
        DG.Columns(2).HeaderText = "إسم المجموعة"
        DG.Columns(3).HeaderText = "مجموعة رئيسية"
        DG.Columns(4).HeaderText = "ملف الصورة"
        ' Number stays in the grid but hidden, because edit and delete read the record key from
        ' column 0.
        DG.Columns(0).Visible = False
        DG.Columns(1).Width = 60
        DG.Columns(2).Width = 150
        DG.Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        DG.Columns(3).Width = 150
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Reapplies the grid-wide colours on every formatting event, giving alternating cyan and white
    ''' rows.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Escape closes the form and F5 reloads, which matches P01 and P07.
    ''' </summary>
    Private Sub FrmCAA3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    Private Sub FrmCAA3_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Empties the data table when the form closes.
    ''' </summary>
    Private Sub FrmCAA3_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Deletes every selected row that nothing else references. Confirmation is asked only when
    ''' Users_Check(1) is True; otherwise 6 (the MsgBox Yes value) is assumed.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next
        If Users_Check(1) = True Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle)
        Else
            T_NumRec = 6
        End If
        If T_NumRec = 6 Then
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            ' Err is cleared per row, so a failure on one row does not block the rows after it.
            For Each ROW As DataGridViewRow In DG.SelectedRows
                Err.Clear()
                PassGo = True
                If PassGo = True Then
                    ' First check: any Stock_A record whose GCode equals this row's Code (column
                    ' 1) marks the row as in use.
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM Stock_A Where [GCode] = @Code"
                        GSQLCmd.Parameters.Clear()
                        GSQLCmd.Parameters.AddWithValue("@Code", Convert.ToString(DG.Item(1, ROW.Index).Value))
                        GDR = GSQLCmd.ExecuteReader
                        GDR.Read()
                        If GDR.HasRows = True Then
                            PassGo = False
                        End If
                        GDR.Close()
                        GSQLCmd.Parameters.Clear()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM Stock_A Where [GCode] = ?"
                        AccessCmd.Parameters.Clear()
                        AccessCmd.Parameters.AddWithValue("?", Convert.ToString(DG.Item(1, ROW.Index).Value))
                        AccessDR = AccessCmd.ExecuteReader
                        AccessDR.Read()
                        If AccessDR.HasRows = True Then
                            PassGo = False
                        End If
                        AccessDR.Close()
                        AccessCmd.Parameters.Clear()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM Stock_A Where GCode = @Code"
                        MySQLCmd.Parameters.Clear()
                        MySQLCmd.Parameters.AddWithValue("@Code", Convert.ToString(DG.Item(1, ROW.Index).Value))
                        MyDR = MySQLCmd.ExecuteReader
                        MyDR.Read()
                        If MyDR.HasRows = True Then
                            PassGo = False
                        End If
                        MyDR.Close()
                        MySQLCmd.Parameters.Clear()
                    End If
                End If

                ' Second check, run only if the first passed: any Stock_G record whose SGroup
                ' equals this row's Name (column 2) also blocks deletion.
                If PassGo = True Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM Stock_G Where [SGroup] = @Group"
                        GSQLCmd.Parameters.Clear()
                        GSQLCmd.Parameters.AddWithValue("@Group", Convert.ToString(DG.Item(2, ROW.Index).Value))
                        GDR = GSQLCmd.ExecuteReader
                        GDR.Read()
                        If GDR.HasRows = True Then
                            PassGo = False
                        End If
                        GDR.Close()
                        GSQLCmd.Parameters.Clear()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM Stock_G Where [SGroup] = ?"
                        AccessCmd.Parameters.Clear()
                        AccessCmd.Parameters.AddWithValue("?", Convert.ToString(DG.Item(2, ROW.Index).Value))
                        AccessDR = AccessCmd.ExecuteReader
                        AccessDR.Read()
                        If AccessDR.HasRows = True Then
                            PassGo = False
                        End If
                        AccessDR.Close()
                        AccessCmd.Parameters.Clear()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM Stock_G Where SGroup = @Group"
                        MySQLCmd.Parameters.Clear()
                        MySQLCmd.Parameters.AddWithValue("@Group", Convert.ToString(DG.Item(2, ROW.Index).Value))
                        MyDR = MySQLCmd.ExecuteReader
                        MyDR.Read()
                        If MyDR.HasRows = True Then
                            PassGo = False
                        End If
                        MyDR.Close()
                        MySQLCmd.Parameters.Clear()
                    End If
                End If

                ' Under Resume Next a failed lookup would leave PassGo True, so any pending error
                ' also blocks deletion.
                If Err.Number <> 0 Then PassGo = False
                If PassGo = True Then
                    ' The record is deleted by its hidden Number key. The grid row is removed only
                    ' if the delete raised no error, keeping the grid in step with the table. For
                    ' example, with two rows selected where only the first has Stock_A records,
                    ' the first stays and the message is shown, while the second is deleted.
                    Data_Delete("Stock_W", " Where [Number] = " & DG.Item(0, ROW.Index).Value)
                    If Err.Number = 0 Then DG.Rows.RemoveAt(ROW.Index)
                Else
                    MsgBox("لا تستطيع حذف المجموعة لوجود مواد مرتبطة بها", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, STitle)
                End If
                ' Lets the window repaint between rows during a long multi-row delete.
                Application.DoEvents()
            Next
            Me.Cursor = Cursors.Default
            S_Enabled()
            Close_Net()
        End If
    End Sub

    ''' <summary>
    ''' Serves both the edit button and a double-click on the grid, and returns early on an empty
    ''' grid.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        DG.Focus()
        ' The dialog opens editable only if the user may edit; otherwise it presumably opens
        ' read-only through the same slot.
        New_Edit(7) = P04.Enabled
        ' Is_Save(7) is reset first, so only a save made during this dialog triggers the row
        ' refresh.
        Is_Save(7) = False

        ' The hidden column 0 gives the record key. Val turns an empty cell into 0.
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        Ni = T_NumRec
        FrmCNA3.ShowDialog(Me)
        If Is_Save(7) = True Then
            Write_DG()
        End If
    End Sub

    ''' <summary>
    ''' T_NumRec 0 with New_Edit(7) True asks the dialog for a new record. After a save the whole
    ''' grid is reloaded, so the new row appears in its Code-sorted position.
    ''' </summary>
    Private Sub P05_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        T_NumRec = 0
        Is_Save(7) = False
        New_Edit(7) = True
        FrmCNA3.ShowDialog(Me)
        If Is_Save(7) = True Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Header and Footer are emptied before the grid is passed to the printing routine.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = ""
        Footer = ""
        ClassPrinterA.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Hands the live grid to the export dialog before showing it.
    ''' </summary>
    Private Sub P09_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelA.DG = DG
        ExpExcelA.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Enter (key code 13) repeats the double-click edit path. Suppressing the key press stops the
    ''' grid from moving to the next row, so CurrentRow still points at the record being edited when
    ''' Write_DG runs.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = 13 And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            New_Edit(7) = P04.Enabled
            Is_Save(7) = False

            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            Ni = T_NumRec
            FrmCNA3.ShowDialog(Me)
            If Is_Save(7) = True Then
                Write_DG()
            End If
        End If
    End Sub

End Class
