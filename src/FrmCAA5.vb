' Lists ACC_X records (Number, UserName, Note) in the grid DG, loading them through the backend
' chosen by DatabaseType into the reused DataTable DT. Adding and editing go through the FrmCNA5
' dialog, with the record number passed in the shared T_NumRec and with New_Edit(6) and Is_Save(6)
' set first; the grid reloads only when the dialog leaves Is_Save(6) True. P02 deletes the
' selected rows, and P06 creates a run of sequentially numbered rows. S_Enabled sets button
' availability from Users_CheckL results and runs again after every load and every delete.
#Region " Imports "
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Data
Imports MySql.Data.MySqlClient
#End Region

Public Class FrmCAA5
#Region " Variables Data "

    ''' <summary>
    ''' One table is kept for the form's whole life, and it is emptied and reloaded rather than
    ''' replaced.
    ''' </summary>
    Dim DT As New DataTable

#End Region
#Region " Sub Enabled "

    ''' <summary>
    ''' P04 and P06 depend only on Users_CheckL(149). P02 and P03 also need at least one grid row,
    ''' so an empty grid disables them whatever the check returns.
    ''' </summary>
    Private Sub S_Enabled()

        On Error Resume Next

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

#End Region
#Region " Sub Flex_Ref "

    Private Sub Flex_Ref()

        On Error Resume Next

        Cursor = Cursors.WaitCursor

        With DG
            ' The grid is unbound before DT is emptied, so it is not bound while the table is
            ' being cleared.
            .DataBindings.Clear()
            .DataMember = ""
            .ClearSelection()
            .DataSource = Nothing
        End With

        DT.Clear()

        ' Each branch runs the same query on the shared, already-open connection. The MySQL text
        ' drops the square brackets because MySQL does not accept that quoting. Any other
        ' DatabaseType leaves the grid unbound, so the column setup below fails silently under On
        ' Error Resume Next.
        If DatabaseType = DatabaseTypes.SQLServer Then

            GSQLCmd = New SqlCommand("SELECT [Number], [UserName], [Note] FROM ACC_X Order By [Number]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            ' Load
            DT.Load(GDR)
            ' Put To Flex
            DG.DataSource = DT
            ' close Data Reader
            GDR.Close()

        ElseIf DatabaseType = DatabaseTypes.Access Then

            AccessCmd = New OleDbCommand("SELECT [Number], [UserName], [Note] FROM ACC_X Order By [Number]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            ' Load
            DT.Load(AccessDR)
            ' Put To Flex
            DG.DataSource = DT
            ' close Data Reader
            AccessDR.Close()

        ElseIf DatabaseType = DatabaseTypes.MySql Then

            MySQLCmd = New MySqlCommand("SELECT Number, UserName, Note FROM ACC_X Order By Number", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            ' Load
            DT.Load(MyDR)
            ' Put To Flex
            DG.DataSource = DT
            ' close Data Reader
            MyDR.Close()

        End If
        S_Enabled()

        ' Resize Flex

        DG.Columns(2).Width = 250
        ' Number stays in column 0, although hidden, because delete and edit read the record key
        ' from cell 0.
        DG.Columns(0).Visible = False
        DG.Columns(1).HeaderText = "الطاولة"
        DG.Columns(2).HeaderText = "الأشخاص"
        DG.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        Me.Cursor = Cursors.Default

    End Sub

#End Region
#Region " Handles Sub "

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting

        With DG
            ' These constant colours are reapplied on every formatting event; nothing depends on
            ' the cell being formatted.
            .DefaultCellStyle.BackColor = Color.Cyan
            .AlternatingRowsDefaultCellStyle.BackColor = Color.White
        End With

    End Sub

    Private Sub FrmCAA5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.Escape Then

            Close()

        ElseIf e.KeyCode = Keys.F5 Then

            Flex_Ref()

        End If

    End Sub

    Private Sub FrmCAA5_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Flex_Ref()

    End Sub

    Private Sub FrmCAA5_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        DT.Clear()

    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click

        Close()

    End Sub

    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click

        On Error Resume Next

            ' The confirmation box is shown only when Users_Check(1) is True; otherwise deletion
            ' goes ahead. The value 6 is the Yes result.
            If Users_Check(1) = True Then

                T_NumRec = MsgBox(LMessage(6), vbYesNo + vbCritical, STitle)

            Else

                T_NumRec = 6

            End If
            ' Delete
            If T_NumRec = 6 Then

                Cursor = Cursors.WaitCursor

                Open_Net()
                ' Delete
                Dim R As DataGridViewRow

                For Each R In DG.SelectedRows

                    ' Err is cleared before each row, so an error left from the previous row
                    ' cannot block this row's removal from the grid.
                    Err.Clear()
                    Data_Delete("ACC_X", " Where [Number] = " & DG.Item(0, R.Index).Value)
                    If Err.Number = 0 Then DG.Rows.RemoveAt(R.Index)

                Next

                Me.Cursor = Cursors.Default
                S_Enabled()
                Close_Net()

            End If

    End Sub

    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click, DG.MouseDoubleClick

        On Error Resume Next

        If DG.RowCount = 0 Then Exit Sub

        DG.Focus()

        ' Is_Save(6) is reset so the grid reloads only if the dialog marks a save.
        New_Edit(6) = P03.Enabled
        Is_Save(6) = False
        ' Record Number
        T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)
        ' Show Form
        FrmCNA5.ShowDialog(Me)
        ' Update Data
        If Is_Save(6) Then Flex_Ref()

    End Sub

    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click

        On Error Resume Next

        ' T_NumRec = 0 together with New_Edit(6) = True opens the dialog for a new record.
        New_Edit(6) = True
        ' Record Number
        T_NumRec = 0
        Is_Save(6) = False
        FrmCNA5.ShowDialog(Me)

        If Is_Save(6) Then Flex_Ref()

    End Sub

    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click

        Flex_Ref()

    End Sub

    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click

        On Error Resume Next

        Dim Table_ID As Integer
        Dim Table_Order As Integer
        Dim Table_User As String = ""

        ' Val turns a cancelled or non-numeric answer into 0, which skips the whole batch.
        Table_Order = Val(InputBox("... أدخل عدد الطاولات", STitle, 1))

        If Table_Order > 0 Then

            Table_User = InputBox("... أدخل إسم الطاولة", STitle, "طاولة")

            Table_ID = Val(InputBox("... أدخل رقم أول طاولة", STitle, 1))

            If Table_ID > 0 Then

                ' Each pass adds an empty row, then sets its UserName to the name plus the running
                ' number. For example, count 3, name "T" and first number 5 give T5, T6 and T7.
                ' Quotes in the name are doubled for the SQL text.
                For i As Integer = 1 To Table_Order

                    T_NumRec = Add_Rec_Empty(18, "ACC_X")

                    Data_UpDate("ACC_X", "[UserName] = '" & Replace(Table_User, "'", "''") & Table_ID & "'", " Where [Number] = " & T_NumRec)

                    Table_ID += 1

                Next

                Flex_Ref()

            End If

        End If

    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown

        On Error Resume Next

        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then

            ' Suppressing Enter keeps the grid from moving to the next row, so CurrentRow is still
            ' the row the user pressed Enter on.
            e.SuppressKeyPress = True
            New_Edit(6) = P03.Enabled
            Is_Save(6) = False

            ' Record Number
            T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)
            ' Show Form
            FrmCNA5.ShowDialog(Me)
            ' Update Data
            If Is_Save(6) Then Flex_Ref()

        End If

    End Sub

#End Region
    
End Class
