''' <summary>
''' Maintains a grid list of stock records read from the Stock_V view, with the same queries written
''' for SQL Server, Access and MySQL according to DatabaseType. Flex_Ref reloads the whole list into
''' the shared DataTable DT. The add, edit and delete buttons, the double click and the Enter key
''' all hand control to FrmCNA6 or to Data_Delete. Afterwards, Is_Save(8) decides whether to reload
''' everything (after an add) or only the current row (after an edit, through Write_DG). S_Enabled
''' is rerun after each load or delete, so the buttons follow the row count and the Users_CheckL
''' values.
''' </summary>
Public Class FrmCAA6
    Dim Xi As Integer
    ''' <summary>
    ''' Number of the row being refreshed by Write_DG, taken from hidden column 0.
    ''' </summary>
    Dim Ni As Integer
    ''' <summary>
    ''' Backing table for the grid, kept across reloads: Flex_Ref empties and refills it, and
    ''' closing the form empties it.
    ''' </summary>
    Dim DT As New DataTable

    ''' <summary>
    ''' Re-reads one record by its Number and copies Code, Name and Note into columns 1 to 3 of the
    ''' current row, so an edit shows without reloading the list. Under On Error Resume Next, if no
    ''' record matches, Read returns False and each failing Item call is skipped, so those cells
    ''' keep their old values.
    ''' </summary>
    Private Sub Write_DG()
        On Error Resume Next
        ' Val turns a blank or non-numeric cell into 0, so Ni is 0 rather than an error.
        Ni = CInt(Val(DG.Item(0, DG.CurrentRow.Index).Value))
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM [Stock_V] Where [Number] = " & Ni
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()

            DG.Item(1, DG.CurrentRow.Index).Value = GDR.Item("Code")
            DG.Item(2, DG.CurrentRow.Index).Value = GDR.Item("Name")
            DG.Item(3, DG.CurrentRow.Index).Value = GDR.Item("Note")

            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [Stock_V] Where [Number] = " & Ni
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()

            DG.Item(1, DG.CurrentRow.Index).Value = AccessDR.Item("Code")
            DG.Item(2, DG.CurrentRow.Index).Value = AccessDR.Item("Name")
            DG.Item(3, DG.CurrentRow.Index).Value = AccessDR.Item("Note")

            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM Stock_V Where Number = " & Ni
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()

            DG.Item(1, DG.CurrentRow.Index).Value = MyDR.Item("Code")
            DG.Item(2, DG.CurrentRow.Index).Value = MyDR.Item("Name")
            DG.Item(3, DG.CurrentRow.Index).Value = MyDR.Item("Note")

            MyDR.Close()
        End If
    End Sub

    Private Sub S_Enabled()

        On Error Resume Next
        ' The add button depends only on Users_CheckL(133). The other buttons also need at least
        ' one row in the grid.
        P05.Enabled = Users_CheckL(133)
        If DG.RowCount > 0 Then
            P03.Enabled = Users_CheckL(134)
            P04.Enabled = Users_CheckL(132)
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
    ''' Reloads the grid, ordered by Code, from whichever provider DatabaseType selects. The column
    ''' order Number, Code, Name, Note fixes the indexes 0 to 3 that every other method uses.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor

        ' The grid is detached from DT before DT is cleared and reloaded, so it is not redrawn
        ' against a half-filled table.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()

        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New SqlClient.SqlCommand("SELECT [Number], [Code], [Name], [Note] FROM Stock_V Order By [Code]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            Me.DG.DataSource = DT
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDb.OleDbCommand("SELECT [Number], [Code], [Name], [Note] FROM Stock_V Order By [Code]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            Me.DG.DataSource = DT
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT Number, Code, Name, Note FROM Stock_V Order By Code", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            Me.DG.DataSource = DT
            MyDR.Close()
        End If

        ' Runs after the load, so DG.RowCount reflects the new data when buttons are enabled.
        S_Enabled()
        ' The header texts and widths are reapplied after each rebind, because resetting
        ' DataSource rebuilds the columns.
        DG.Columns(1).HeaderText = "رمز المستودع"
        DG.Columns(2).HeaderText = "إسم المستودع"
        DG.Columns(3).HeaderText = "ملاحظات"

        ' Column 0 holds the Number key; it stays in the grid for lookups and deletes but is
        ' hidden.
        DG.Columns(0).Visible = False
        DG.Columns(1).Width = 80
        DG.Columns(2).Width = 200
        DG.Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Resetting the grid-wide styles on each formatting event gives cyan rows alternating with
        ' white ones.
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub FrmCAA6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    Private Sub FrmCAA6_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Flex_Ref()
    End Sub

    Private Sub FrmCAA6_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Deletes every selected stock after an optional confirmation. A row is deleted only if no
    ''' Stock_B or Stock_G row refers to it and no error has occurred.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        Dim ClSel As DataGridViewRow
        On Error Resume Next

        ' When Users_Check(1) is False the prompt is skipped and the delete is treated as
        ' confirmed.
        If Users_Check(1) = True Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle)
        Else
            T_NumRec = MsgBoxResult.Yes
        End If
        ' 6 is the value of MsgBoxResult.Yes.
        If T_NumRec = 6 Then
            Me.Cursor = Cursors.WaitCursor
            Call Open_Net()

            For Each ClSel In DG.SelectedRows
                ' Each row starts with a cleared error and PassGo True. Either check below, or any
                ' error, turns PassGo False for that row only.
                Err.Clear()
                PassGo = True

                'Check Stock in Bills
                If PassGo = True Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM Stock_B Where [Stock] = @Stock"
                        GSQLCmd.Parameters.Clear()
                        ' The value looked up in Stock_B is the grid's column 2 (Name), while the
                        ' delete below uses column 0 (Number).
                        GSQLCmd.Parameters.AddWithValue("@Stock", DG.Item(2, ClSel.Index).Value)
                        GDR = GSQLCmd.ExecuteReader
                        GDR.Read()

                        ' HasRows is True whenever the query returned at least one row, whatever
                        ' Read did.
                        If GDR.HasRows = True Then
                            PassGo = False
                        End If

                        GDR.Close()
                        GSQLCmd.Parameters.Clear()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        ' The OleDb provider binds by position with ?, so the parameter name here
                        ' has no effect.
                        AccessCmd.CommandText = "SELECT * FROM Stock_B Where [Stock] = ?"
                        AccessCmd.Parameters.Clear()
                        AccessCmd.Parameters.AddWithValue("@Stock", DG.Item(2, ClSel.Index).Value)
                        AccessDR = AccessCmd.ExecuteReader
                        AccessDR.Read()

                        If AccessDR.HasRows = True Then
                            PassGo = False
                        End If

                        AccessDR.Close()
                        AccessCmd.Parameters.Clear()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM Stock_B Where Stock = @Stock"
                        MySQLCmd.Parameters.Clear()
                        MySQLCmd.Parameters.AddWithValue("@Stock", DG.Item(2, ClSel.Index).Value)
                        MyDR = MySQLCmd.ExecuteReader
                        MyDR.Read()

                        If MyDR.HasRows = True Then
                            PassGo = False
                        End If

                        MyDR.Close()
                        MySQLCmd.Parameters.Clear()
                    End If
                End If

                'Check Stock in Gard
                If PassGo = True Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM Stock_G Where [Stock] = @Stock"
                        GSQLCmd.Parameters.Clear()
                        GSQLCmd.Parameters.AddWithValue("@Stock", DG.Item(2, ClSel.Index).Value)
                        GDR = GSQLCmd.ExecuteReader
                        GDR.Read()

                        If GDR.HasRows = True Then
                            PassGo = False
                        End If

                        GDR.Close()
                        GSQLCmd.Parameters.Clear()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM Stock_G Where [Stock] = ?"
                        AccessCmd.Parameters.Clear()
                        AccessCmd.Parameters.AddWithValue("@Stock", DG.Item(2, ClSel.Index).Value)
                        AccessDR = AccessCmd.ExecuteReader
                        AccessDR.Read()

                        If AccessDR.HasRows = True Then
                            PassGo = False
                        End If

                        AccessDR.Close()
                        AccessCmd.Parameters.Clear()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM Stock_G Where Stock = @Stock"
                        MySQLCmd.Parameters.Clear()
                        MySQLCmd.Parameters.AddWithValue("@Stock", DG.Item(2, ClSel.Index).Value)
                        MyDR = MySQLCmd.ExecuteReader
                        MyDR.Read()

                        If MyDR.HasRows = True Then
                            PassGo = False
                        End If

                        MyDR.Close()
                        MySQLCmd.Parameters.Clear()
                    End If
                End If

                ' Under On Error Resume Next a failed query leaves PassGo as it was, so the error
                ' itself blocks the delete.
                If Err.Number <> 0 Then PassGo = False
                If PassGo = True Then
                    Data_Delete("Stock_V", " Where [Number] = " & DG.Item(0, ClSel.Index).Value)
                    ' The grid row is removed only if Data_Delete raised no error, so the grid
                    ' matches the database.
                    If Err.Number = 0 Then DG.Rows.RemoveAt(ClSel.Index)
                Else
                    MsgBox("لا تستطيع حذف المستودع لوجود فواتير مرتبطة به", MsgBoxStyle.Exclamation, STitle)
                End If
                ' Lets the form repaint between rows during a long multi-row delete.
                Application.DoEvents()
            Next
            Me.Cursor = Cursors.Default
            S_Enabled()
            Call Close_Net()

        End If
    End Sub

    ''' <summary>
    ''' Also handles double click on the grid. The grid must have a row, because the current row's
    ''' Number is passed to FrmCNA6.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub

        DG.Focus()
        ' Editing in the dialog is allowed only when the edit button is enabled, which follows
        ' Users_CheckL(132) in S_Enabled.
        New_Edit(8) = P04.Enabled
        ' Reset before the dialog opens, so a True left from an earlier dialog cannot trigger a
        ' refresh.
        Is_Save(8) = False
        T_NumRec = CInt(Val(DG.Item(0, DG.CurrentRow.Index).Value))
        FrmCNA6.ShowDialog(Me)
        If Is_Save(8) = True Then
            ' Only the current row is refreshed; its place in the Code order is not recalculated.
            Call Write_DG()
        End If
    End Sub

    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        ' T_NumRec 0 with New_Edit(8) True opens FrmCNA6 for a new record.
        T_NumRec = 0
        Is_Save(8) = False
        New_Edit(8) = True
        FrmCNA6.ShowDialog(Me)
        If Is_Save(8) = True Then
            ' A full reload places the new record in Code order.
            Call Flex_Ref()
        End If
    End Sub

    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' Header and Footer are emptied before printing the grid.
        Header = ""
        Footer = ""
        Call ClassPrinterA.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub

    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ' The export dialog receives this grid before it is shown.
        ExpExcelA.DG = DG
        ExpExcelA.ShowDialog(Me)
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing Enter stops the grid from moving to the next row, so CurrentRow is still
            ' the row the user pressed Enter on.
            e.SuppressKeyPress = True
            New_Edit(8) = P04.Enabled
            Is_Save(8) = False
            T_NumRec = CInt(Val(DG.Item(0, DG.CurrentRow.Index).Value))
            FrmCNA6.ShowDialog(Me)
            If Is_Save(8) = True Then
                Call Write_DG()
            End If
        End If
    End Sub

End Class
