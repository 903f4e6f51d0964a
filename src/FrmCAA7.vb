' Shows the rows of ACC_Z (Number, Ras, UserName) in the DG grid, sorted by Ras and read through
' whichever of the SQL Server, Access or MySQL objects DatabaseType selects. Flex_Ref reloads the
' shared DataTable DT and then calls S_Enabled, which sets the P02–P04 buttons from Users_CheckL
' results and the row count. Adding and editing open FrmCNA7 modally after setting the shared
' T_NumRec and New_Edit(4); Is_Save(4) is read afterwards to decide whether to reload. Deleting a
' selected row first checks that no Stock_A or Stock_G row has a Mensure equal to its Ras value.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Public Class FrmCAA7
    ''' <summary>
    ''' DT is kept for the life of the form and only cleared between loads, so every reload rebinds
    ''' the same table object.
    ''' </summary>
    Dim DT As New DataTable
#Region "Refresh Data"
    ''' <summary>
    ''' P04 depends only on Users_CheckL(145), while P02 and P03 also need at least one row, so an
    ''' empty list always disables them.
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

    Private Sub Flex_Ref()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        ' The grid is detached from DT before the rows are cleared, and each provider branch
        ' rebinds it after its Load.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()

        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New SqlCommand("SELECT [Number], [Ras], [UserName] FROM ACC_Z Order By [Ras]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()

        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("SELECT [Number], [Ras], [UserName] FROM ACC_Z Order By [Ras]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()

        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT Number, Ras, UserName FROM ACC_Z Order By Ras", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
        End If
        ' Columns are addressed by position: 0 is Number (hidden), 1 is Ras (fills the spare
        ' width) and 2 is UserName (250 wide). If no provider branch ran, these lines fail and are
        ' skipped under On Error Resume Next.
        S_Enabled()
        DG.Columns(2).Width = 250
        DG.Columns(0).Visible = False
        DG.Columns(1).HeaderText = "القسم"
        DG.Columns(2).HeaderText = "الطابعة"
        DG.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' This runs for each cell being formatted and sets the same two colors each time, giving cyan
    ''' rows that alternate with white ones.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
#End Region

    ''' <summary>
    ''' Esc closes the form and F5 reloads the list.
    ''' </summary>
    Private Sub FrmCAA7_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub

    Private Sub FrmCAA7_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Call Flex_Ref()
    End Sub

    Private Sub FrmCAA7_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    Private Sub P02_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P02.Click
        On Error Resume Next
        ' When Users_Check(1) is true, the user must confirm, and No is the default button.
        ' Otherwise T_NumRec is set to 6, which equals vbYes, so the deletion goes ahead without a
        ' prompt.
        If Users_Check(1) Then T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, STitle) Else T_NumRec = 6
        If T_NumRec = vbYes Then
            Me.Cursor = Cursors.WaitCursor
            Call Open_Net()
            For Each DGR As DataGridViewRow In DG.SelectedRows
                ' The Ras value in column 1 is the match key. Single quotes are doubled for SQL
                ' Server and Access (O'Neil becomes O''Neil), and MySqlHelper.EscapeString is used
                ' for MySQL.
                Dim MensureSql As String = Replace(Convert.ToString(DG(1, DGR.Index).Value), "'", "''")
                Dim MensureMy As String = MySql.Data.MySqlClient.MySqlHelper.EscapeString(Convert.ToString(DG(1, DGR.Index).Value))
                PassGo = True
                ' Clearing Err here lets the test below see only errors raised while checking this
                ' row.
                Err.Clear()
                If PassGo Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        ' A single matching row is enough to set PassGo to False and block the
                        ' delete.
                        GSQLCmd.CommandText = "SELECT * FROM Stock_A Where [Mensure] = '" & MensureSql & "'"
                        GDR = GSQLCmd.ExecuteReader
                        GDR.Read()
                        If GDR.HasRows Then PassGo = False
                        GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM Stock_A Where [Mensure] = '" & MensureSql & "'"
                        AccessDR = AccessCmd.ExecuteReader
                        AccessDR.Read()
                        If AccessDR.HasRows Then PassGo = False
                        AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM Stock_A Where Mensure = '" & MensureMy & "'"
                        MyDR = MySQLCmd.ExecuteReader
                        MyDR.Read()
                        If MyDR.HasRows Then PassGo = False
                        MyDR.Close()
                    End If
                End If

                ' Stock_G is queried only if Stock_A found no match.
                If PassGo Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM Stock_G Where [Mensure] = '" & MensureSql & "'"
                        GDR = GSQLCmd.ExecuteReader
                        GDR.Read()
                        If GDR.HasRows Then PassGo = False
                        GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM Stock_G Where [Mensure] = '" & MensureSql & "'"
                        AccessDR = AccessCmd.ExecuteReader
                        AccessDR.Read()
                        If AccessDR.HasRows Then PassGo = False
                        AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM Stock_G Where Mensure = '" & MensureMy & "'"
                        MyDR = MySQLCmd.ExecuteReader
                        MyDR.Read()
                        If MyDR.HasRows Then PassGo = False
                        MyDR.Close()
                    End If
                End If
                
                ' Any error during either check also blocks the delete, and the same warning is
                ' shown.
                If Err.Number <> 0 Then PassGo = False
                If PassGo Then
                    ' The key comes from the hidden Number column. The grid row is removed only if
                    ' Data_Delete raised no error.
                    Call Data_Delete("ACC_Z", " Where [Number] = " & DG(0, DGR.Index).Value & "")
                    If Err.Number = 0 Then DG.Rows.RemoveAt(DGR.Index)
                Else
                    MsgBox("لا تستطيع حذف القسم لوجود مواد مرتبطة به", MsgBoxStyle.Exclamation, STitle)
                End If
                ' Lets the UI repaint between rows of a multi-row delete.
                Application.DoEvents()
            Next
            Me.Cursor = Cursors.Default
            S_Enabled()
            Close_Net()
        End If
    End Sub

    ''' <summary>
    ''' Edits the current row on a button click or a double-click. Is_Save(4) is reset beforehand,
    ''' so the list reloads only if the dialog set it to True.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P03.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Call DG.Focus()
        New_Edit(4) = P03.Enabled
        Is_Save(4) = False
        ' Val turns the Number cell into the value FrmCNA7 is opened with through T_NumRec.
        T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)
        FrmCNA7.ShowDialog(Me)
        If Is_Save(4) Then Call Flex_Ref()
    End Sub

    Private Sub P04_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P04.Click
        On Error Resume Next
        ' Opens FrmCNA7 with T_NumRec set to 0 instead of a row's Number.
        New_Edit(4) = True
        T_NumRec = 0
        Is_Save(4) = False
        FrmCNA7.ShowDialog(Me)
        If Is_Save(4) Then Call Flex_Ref()
    End Sub

    Private Sub P05_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P05.Click
        Call Flex_Ref()
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key stops the grid's default Enter action of moving to the next row
            ' before the current row's Number is read.
            e.SuppressKeyPress = True
            New_Edit(4) = P03.Enabled
            Is_Save(4) = False
            T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)
            FrmCNA7.ShowDialog(Me)
            If Is_Save(4) Then Call Flex_Ref()
        End If
    End Sub


End Class
