' Lists the ACC_Z records (section and printer) in a grid and lets the user add, edit or delete
' them according to permission checks. Flex_Ref reloads the grid from whichever of the three
' configured database backends is active, then calls S_Enabled to set which buttons can be used.
' Adding and editing open FrmCNE7 as a modal dialog, passing the record number in T_NumRec and the
' edit flag in New_Edit(4). The grid is reloaded only when that dialog sets Is_Save(4). Deleting
' checks each selected row's section against Stock_A and Stock_G before removing it.
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient


Public Class FrmCAE7
    ''' <summary>
    ''' Form-level table reused across refreshes: Flex_Ref clears and refills it, and closing the
    ''' form clears it.
    ''' </summary>
    Dim DT As New DataTable

    ''' <summary>
    ''' P04 depends only on its permission, while P02 and P03 also need at least one grid row, so an
    ''' empty grid disables them whatever the permission.
    ''' </summary>
    Private Sub S_Enabled()

        On Error Resume Next
        P04.Enabled = Users_CheckL(145)
        If DG.RowCount > 0 Then
            P02.Enabled = Users_CheckL(146)
            P03.Enabled = Users_CheckL(144)
        Else
            P02.Enabled = False
            P03.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The grid is detached before DT is cleared, so it is not bound to rows while they are being
    ''' removed.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next

        Me.Cursor = Cursors.WaitCursor
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()

        ' Only the branch matching DatabaseType runs. Each query sorts by Ras, so rows appear in
        ' section order. This method does not call Open_Net, so it relies on the shared connection
        ' already being usable.
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New SqlCommand("SELECT [Number], [Ras], [UserName] FROM ACC_Z Order By [Ras]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader()
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("SELECT [Number], [Ras], [UserName] FROM ACC_Z Order By [Ras]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader()
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySqlCommand("SELECT Number, Ras, UserName FROM ACC_Z Order By Ras", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader()
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
        End If

        ' Runs after the load so its RowCount test sees the new rows.
        S_Enabled()
        ' Columns are addressed by position. Column 0 is Number, hidden but used as the key by
        ' delete and edit. Column 1 is Ras, headed Section and filling the spare width. Column 2
        ' is UserName, headed Printer, at 250 pixels.
        DG.Columns(2).Width = 250
        DG.Columns(0).Visible = False
        DG.Columns(1).HeaderText = "Section"
        DG.Columns(2).HeaderText = "Printer"
        DG.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        Me.Cursor = Cursors.Default
    End Sub


    ''' <summary>
    ''' Resetting the grid-wide styles on each formatting event gives alternating cyan and white
    ''' rows.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub


    Private Sub FrmCAE7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then

            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then

            Call Flex_Ref()
        End If
    End Sub

    Private Sub FrmCAE7_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Call Flex_Ref()

    End Sub


    Private Sub FrmCAE7_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        On Error Resume Next
        ' Users_Check(1) decides whether a confirmation is shown; without it the delete proceeds
        ' as if Yes were chosen.
        If Users_Check(1) = True Then
            'رسالة تأكيد
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle)
        Else
            T_NumRec = MsgBoxResult.Yes
        End If


        If T_NumRec <> MsgBoxResult.Yes Then Exit Sub


        Me.Cursor = Cursors.WaitCursor
        Call Open_Net()
        For Each dr As DataGridViewRow In DG.SelectedRows

            Err.Clear()
            ' PassGo is reset for each row so that one blocked row does not block the rows after
            ' it.
            PassGo = True

            If PassGo = True Then


                ' Any Stock_A row whose Mensure equals this row's section text (column 1) blocks
                ' the deletion. Appending "" turns a null cell into an empty string.
                If DatabaseType = DatabaseTypes.SQLServer Then
                    GSQLCmd.Parameters.Clear()
                    GSQLCmd.CommandText = "SELECT * FROM Stock_A Where [Mensure] = @Mensure"
                    GSQLCmd.Parameters.AddWithValue("@Mensure", DG(1, dr.Index).Value & "")
                    GDR = GSQLCmd.ExecuteReader()
                    GDR.Read()
                    If GDR.HasRows Then
                        PassGo = False

                    End If
                    GDR.Close()
                    GSQLCmd.Parameters.Clear()

                ElseIf DatabaseType = DatabaseTypes.Access Then
                    AccessCmd.Parameters.Clear()
                    ' OLE DB binds ? placeholders by position, so the parameter name here is not
                    ' used for matching.
                    AccessCmd.CommandText = "SELECT * FROM Stock_A Where [Mensure] = ?"
                    AccessCmd.Parameters.AddWithValue("@Mensure", DG(1, dr.Index).Value & "")
                    AccessDR = AccessCmd.ExecuteReader()
                    AccessDR.Read()
                    If AccessDR.HasRows Then
                        PassGo = False

                    End If
                    AccessDR.Close()
                    AccessCmd.Parameters.Clear()
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySQLCmd.Parameters.Clear()
                    MySQLCmd.CommandText = "SELECT * FROM Stock_A Where Mensure = @Mensure"
                    MySQLCmd.Parameters.AddWithValue("@Mensure", DG(1, dr.Index).Value & "")
                    MyDR = MySQLCmd.ExecuteReader()
                    MyDR.Read()
                    If MyDR.HasRows Then
                        PassGo = False

                    End If
                    MyDR.Close()
                    MySQLCmd.Parameters.Clear()
                End If
            End If

            ' Stock_G is queried only when Stock_A had no match.
            If PassGo = True Then

                If DatabaseType = DatabaseTypes.SQLServer Then
                    GSQLCmd.Parameters.Clear()
                    GSQLCmd.CommandText = "SELECT * FROM Stock_G Where [Mensure] = @Mensure"
                    GSQLCmd.Parameters.AddWithValue("@Mensure", DG(1, dr.Index).Value & "")
                    GDR = GSQLCmd.ExecuteReader()
                    GDR.Read()
                    If GDR.HasRows Then
                        PassGo = False

                    End If
                    GDR.Close()
                    GSQLCmd.Parameters.Clear()

                ElseIf DatabaseType = DatabaseTypes.Access Then
                    AccessCmd.Parameters.Clear()
                    AccessCmd.CommandText = "SELECT * FROM Stock_G Where [Mensure] = ?"
                    AccessCmd.Parameters.AddWithValue("@Mensure", DG(1, dr.Index).Value & "")
                    AccessDR = AccessCmd.ExecuteReader()
                    AccessDR.Read()
                    If AccessDR.HasRows Then
                        PassGo = False

                    End If
                    AccessDR.Close()
                    AccessCmd.Parameters.Clear()
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySQLCmd.Parameters.Clear()
                    MySQLCmd.CommandText = "SELECT * FROM Stock_G Where Mensure = @Mensure"
                    MySQLCmd.Parameters.AddWithValue("@Mensure", DG(1, dr.Index).Value & "")
                    MyDR = MySQLCmd.ExecuteReader()
                    MyDR.Read()
                    If MyDR.HasRows Then
                        PassGo = False

                    End If
                    MyDR.Close()
                    MySQLCmd.Parameters.Clear()
                End If
            End If

            ' Errors skipped by On Error Resume Next during the checks block the deletion instead
            ' of letting the row be deleted unchecked.
            If Err.Number <> 0 Then PassGo = False
            If PassGo = True Then

                ' For example, with Number 7 and section "Kitchen" and no matching Mensure in
                ' either stock table, "Where [Number] = 7" is deleted. The grid row is removed
                ' only if the delete raised no error, keeping the grid in step with the table.
                Data_Delete("ACC_Z", " Where [Number] = " & DG(0, dr.Index).Value)
                If Err.Number = 0 Then DG.Rows.RemoveAt(dr.Index)

            Else
                MsgBox("You can't delete section of related substances", MsgBoxStyle.Exclamation, STitle)
            End If
            ' Lets the form repaint between rows during a long multi-row delete.
            Application.DoEvents()
        Next
        Me.Cursor = Cursors.Default
        ' Re-evaluates the buttons, so deleting the last row disables edit and delete.
        S_Enabled()
        Call Close_Net()
    End Sub

    ''' <summary>
    ''' Also handles a double-click, passing P03's enabled state as the edit flag, so a user without
    ''' edit permission still opens the record with that flag False.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        DG.Focus()
        New_Edit(4) = P03.Enabled
        Is_Save(4) = False

        ' Val gives 0 if the Number cell is not numeric.
        T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)
        FrmCNE7.ShowDialog(Me)
        If Is_Save(4) = True Then Call Flex_Ref()
    End Sub

    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click
        On Error Resume Next
        New_Edit(4) = True

        ' A record number of 0 tells FrmCNE7 that no existing record is being opened.
        T_NumRec = 0
        Is_Save(4) = False
        FrmCNE7.ShowDialog(Me)
        If Is_Save(4) = True Then Call Flex_Ref()
    End Sub

    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        Call Flex_Ref()
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        ' Enter mirrors P03. SuppressKeyPress stops the grid moving to the next row before the
        ' current row's Number is read.
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            New_Edit(4) = P03.Enabled
            Is_Save(4) = False

            T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)
            FrmCNE7.ShowDialog(Me)
            If Is_Save(4) = True Then Call Flex_Ref()
        End If


    End Sub

End Class
