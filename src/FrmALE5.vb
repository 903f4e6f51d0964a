''' <summary>
''' Lists ACC_B account rows in a grid, filtered by code and name text plus optional extra WHERE
''' text, and lets the user pick, tick, add or edit a row. Load clears the SSelect marks, parks
''' permission flag Users_Check(10), copies the incoming search text, and only then lets Flex_Ref
''' query; FormClosing puts the flag back. Flex_Ref rebuilds the shared DataTable from whichever
''' database type is configured, and Write_DG refreshes just the current row after an edit dialog
''' saves. The chosen row is left as the grid's current row, and DialogResult tells the caller how
''' the form ended: OK for Enter or double-click, Yes for P03, Cancel for Escape or P01.
''' </summary>
Public Class FrmALE5

    ''' <summary>
    ''' Ek keeps the value Users_Check(10) had at load so FormClosing can restore it, Xi is scratch
    ''' for the width change in SizeChanged, and Ni is the Number of the record Write_DG reloads.
    ''' </summary>
    Dim Ek As Boolean, Xi As Integer, Ni As Integer
    ''' <summary>
    ''' DT is reused across refreshes, cleared rather than recreated; TSFilter is extra SQL placed
    ''' right after the name condition, taken from SFilter when the filter dialog succeeds.
    ''' </summary>
    Dim DT As New DataTable, TSFilter As String
    ''' <summary>
    ''' Concatenated directly after TSFilter inside the WHERE clause, so any non-empty value must be
    ''' text that continues that clause.
    ''' </summary>
    Public SAllow As String = ""
    ''' <summary>
    ''' Gates Flex_Ref so that filling SCode and SName in Load, which fires their TextChanged
    ''' handlers, runs no query until both are set.
    ''' </summary>
    Dim Is_SP As Boolean = False

    ''' <summary>
    ''' Reloads record Ni and copies its fields into columns 1 to 9 of the current grid row, in the
    ''' same order as Flex_Ref's SELECT list; column 0, the Number key, is left alone. Under On
    ''' Error Resume Next a missing record makes the Item reads fail and each assignment is skipped,
    ''' leaving the row as it was.
    ''' </summary>
    Private Sub Write_DG()
        On Error Resume Next

        ' The three branches differ only in provider and quoting, so a column change has to be
        ' made in all of them.
        If DatabaseType = DatabaseTypes.SQLServer Then

            GSQLCmd.CommandText = "SELECT * FROM [ACC_B] Where [Number] = " & Ni
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()

            Me.DG.Item(1, Me.DG.CurrentRow.Index).Value = GDR.Item("Code")
            Me.DG.Item(2, Me.DG.CurrentRow.Index).Value = GDR.Item("Name")
            Me.DG.Item(3, Me.DG.CurrentRow.Index).Value = GDR.Item("SNoNameE")
            Me.DG.Item(4, Me.DG.CurrentRow.Index).Value = GDR.Item("Rased")
            Me.DG.Item(5, Me.DG.CurrentRow.Index).Value = GDR.Item("RMoney")
            Me.DG.Item(6, Me.DG.CurrentRow.Index).Value = GDR.Item("SRasedE")
            Me.DG.Item(7, Me.DG.CurrentRow.Index).Value = GDR.Item("Phone3")
            Me.DG.Item(8, Me.DG.CurrentRow.Index).Value = GDR.Item("SSelect")
            Me.DG.Item(9, Me.DG.CurrentRow.Index).Value = GDR.Item("Allow")

            GDR.Close()

        ElseIf DatabaseType = DatabaseTypes.Access Then

            AccessCmd.CommandText = "SELECT * FROM [ACC_B] Where [Number] = " & Ni
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()

            Me.DG.Item(1, Me.DG.CurrentRow.Index).Value = AccessDR.Item("Code")
            Me.DG.Item(2, Me.DG.CurrentRow.Index).Value = AccessDR.Item("Name")
            Me.DG.Item(3, Me.DG.CurrentRow.Index).Value = AccessDR.Item("SNoNameE")
            Me.DG.Item(4, Me.DG.CurrentRow.Index).Value = AccessDR.Item("Rased")
            Me.DG.Item(5, Me.DG.CurrentRow.Index).Value = AccessDR.Item("RMoney")
            Me.DG.Item(6, Me.DG.CurrentRow.Index).Value = AccessDR.Item("SRasedE")
            Me.DG.Item(7, Me.DG.CurrentRow.Index).Value = AccessDR.Item("Phone3")
            Me.DG.Item(8, Me.DG.CurrentRow.Index).Value = AccessDR.Item("SSelect")
            Me.DG.Item(9, Me.DG.CurrentRow.Index).Value = AccessDR.Item("Allow")

            AccessDR.Close()

        ElseIf DatabaseType = DatabaseTypes.MySql Then

            MySQLCmd.CommandText = "SELECT * FROM ACC_B Where Number = " & Ni
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()

            Me.DG.Item(1, Me.DG.CurrentRow.Index).Value = MyDR.Item("Code")
            Me.DG.Item(2, Me.DG.CurrentRow.Index).Value = MyDR.Item("Name")
            Me.DG.Item(3, Me.DG.CurrentRow.Index).Value = MyDR.Item("SNoNameE")
            Me.DG.Item(4, Me.DG.CurrentRow.Index).Value = MyDR.Item("Rased")
            Me.DG.Item(5, Me.DG.CurrentRow.Index).Value = MyDR.Item("RMoney")
            Me.DG.Item(6, Me.DG.CurrentRow.Index).Value = MyDR.Item("SRasedE")
            Me.DG.Item(7, Me.DG.CurrentRow.Index).Value = MyDR.Item("Phone3")
            Me.DG.Item(8, Me.DG.CurrentRow.Index).Value = MyDR.Item("SSelect")
            Me.DG.Item(9, Me.DG.CurrentRow.Index).Value = MyDR.Item("Allow")

            MyDR.Close()

        End If

    End Sub

    ''' <summary>
    ''' Add (P05) follows permission 3 whether or not rows exist; select (P03) needs at least one
    ''' row, and edit (P04) needs a row plus permission 2.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next

        Me.P05.Enabled = Users_CheckL(3)
        If Me.DG.RowCount > 0 Then
            Me.P03.Enabled = True
            Me.P04.Enabled = Users_CheckL(2)
        Else
            Me.P03.Enabled = False
            Me.P04.Enabled = False
        End If

    End Sub

    Private Sub Flex_Ref()
        On Error Resume Next

        If Not Is_SP Then Exit Sub

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' Detaches the grid from DT before the table is cleared, so it is rebound to the reloaded
        ' table below.
        With DG
            .DataBindings.Clear()
            .DataMember = ""
        End With

        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        ' Clears errors left over from unbinding so the check after loading reports only a failure
        ' of the query itself.
        Err.Clear()

        If DatabaseType = DatabaseTypes.SQLServer Then

            ' Each search box is wrapped in '%...%' to match anywhere, with single quotes doubled
            ' for the string literal: SCode "O'B" becomes Like '%O''B%'. Empty boxes give Like
            ' '%%', which matches every non-null value.
            GSQLCmd = New SqlClient.SqlCommand("SELECT [Number], [Code], [Name], [SNoNameE], [Rased], [RMoney], [SRasedE], [Phone3], [SSelect], [Allow] FROM ACC_B Where [Code] Like '%" & Replace(Me.SCode.Text, "'", "''") & "%' And [Name] Like '%" & Replace(Me.SName.Text, "'", "''") & "%'" & TSFilter & SAllow & " Order By [Code]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()

            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            S_Enabled()

        ElseIf DatabaseType = DatabaseTypes.Access Then

            AccessCmd = New OleDb.OleDbCommand("SELECT [Number], [Code], [Name], [SNoNameE], [Rased], [RMoney], [SRasedE], [Phone3], [SSelect], [Allow] FROM ACC_B Where [Code] Like '%" & Replace(Me.SCode.Text, "'", "''") & "%' And [Name] Like '%" & Replace(Me.SName.Text, "'", "''") & "%'" & TSFilter & SAllow & " Order By [Code]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()

            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            S_Enabled()

        ElseIf DatabaseType = DatabaseTypes.MySql Then

            ' MySQL also doubles backslashes, since its string literals treat backslash as an
            ' escape by default: "a\b" is sent as 'a\\b'.
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT Number, Code, Name, SNoNameE, Rased, RMoney, SRasedE, Phone3, SSelect, Allow FROM ACC_B Where Code Like '%" & Replace(Replace(Me.SCode.Text, "\", "\\"), "'", "''") & "%' And Name Like '%" & Replace(Replace(Me.SName.Text, "\", "\\"), "'", "''") & "%'" & TSFilter & SAllow & " Order By Code", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()

            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            S_Enabled()

        End If

        ' Column indexes follow the SELECT list order: 0 is Number (hidden, used as the row key),
        ' 8 is SSelect and 9 is Allow (hidden).
        Me.DG.Columns(1).HeaderText = "Customer Code"
        Me.DG.Columns(2).HeaderText = "Customer Name"
        Me.DG.Columns(3).HeaderText = "Type"
        Me.DG.Columns(4).HeaderText = "Balance"
        Me.DG.Columns(5).HeaderText = "Curr Code"
        Me.DG.Columns(6).HeaderText = "BLNC Type"
        Me.DG.Columns(7).HeaderText = "Mobile No."
        Me.DG.Columns(8).HeaderText = "#"

        Me.DG.Columns(9).Visible = False
        Me.DG.Columns(0).Visible = False

        Me.DG.Columns(1).Width = 80
        Me.DG.Columns(3).Width = 55
        Me.DG.Columns(4).Width = 100
        Me.DG.Columns(5).Width = 45
        Me.DG.Columns(6).Width = 40
        Me.DG.Columns(7).Width = 180
        Me.DG.Columns(8).Width = 20

        ' Balance and balance-type columns are shown only to users holding permission 6.
        Me.DG.Columns(4).Visible = Users_CheckL(6)
        Me.DG.Columns(6).Visible = Users_CheckL(6)

        Me.DG.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        If DG.RowCount > 0 Then
            TQty.Text = "Customers Total : " & DG.Rows.Count
        Else
            TQty.Text = "Customers Total : " & 0
        End If

        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub FrmALE5_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next

        ' Xi records how much the grid widened, so SName and SubTotal grow by the same amount.
        GroupBox1.Width = Me.Width - 40
        Xi = Me.DG.Width
        Me.DG.Width = GroupBox1.Width
        Xi = Me.DG.Width - Xi
        Me.SName.Width = Me.SName.Width + Xi

        SubTotal.Width = SubTotal.Width + Xi
        DG.Height = Me.Height - Me.ToolStrip1.Height - Me.GroupBox1.Height - Me.SubTotal.Height - 62

        TQty.Width = SubTotal.Width / 3

    End Sub

    Private Sub FrmALE5_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    Private Sub FrmALE5_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Resets SSelect with an empty third argument, unlike the per-row Where text DG_Click
        ' passes, so marks left from an earlier opening are cleared.
        Call Data_UpDate("ACC_B", "[SSelect] = ''", "")

        Is_SP = False
        TSFilter = ""
        ' Users_Check(10) stays off while this form is open.
        Ek = Users_Check(10)
        Users_Check(10) = False

        Me.SCode.Text = tCode
        Me.SName.Text = tName

        ' Turned on only after both boxes are filled, so the single Flex_Ref below runs with both
        ' search values.
        Is_SP = True
        Flex_Ref()

    End Sub

    Private Sub FrmALE5_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Users_Check(10) = Ek
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click

        ' After FrmFilterE closes, PassGo decides whether its SFilter is adopted as TSFilter and
        ' the grid reloaded; a cancelled filter keeps the previous one.
        T_NumRec = 102
        FrmFilterE.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If

    End Sub

    ''' <summary>
    ''' Returns Yes rather than the OK used by Enter and double-click, so the caller can tell the
    ''' two apart.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click

        If Me.DG.RowCount > 0 Then
            DialogResult = Windows.Forms.DialogResult.Yes
            Me.DG.Focus()
            Me.Close()
        End If

    End Sub

    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click
        On Error Resume Next

        tCodeR = ""
        Me.DG.Focus()
        GSearch(2) = "" : GSearch(4) = ""

        ' Column 0 holds Number; Val turns an empty cell into 0.
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)

        ' The hidden Allow column chooses the editor: 0 opens FrmANE5 using slot 1 of New_Edit and
        ' Is_Save, any other value opens FrmENE1 using slot 23.
        If Val(DG.Item(9, DG.CurrentRow.Index).Value) = 0 Then

            Dim SF As New FrmANE5

            New_Edit(1) = P04.Enabled
            ' Reset before the dialog so only a save made in this dialog triggers the row refresh.
            Is_Save(1) = False

            ' Write_DG reads Ni, so it must be set to the edited record before the dialog runs.
            Ni = T_NumRec
            SF.ShowDialog(Me)
            SF.Dispose()

            ' Only the current row is refreshed, keeping the grid position and filters instead of
            ' reloading.
            If Is_Save(1) Then
                Call Write_DG()
            End If

        Else

            Dim SF As New FrmENE1

            New_Edit(23) = P04.Enabled
            Is_Save(23) = False

            Ni = T_NumRec
            SF.ShowDialog(Me)
            SF.Dispose()

            If Is_Save(23) Then
                Call Write_DG()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Opens FrmANE5 for a new record (T_NumRec 0, New_Edit(1) True); when rows exist, the CodeR of
    ''' the current row is handed over in tCodeR, otherwise tCodeR stays empty.
    ''' </summary>
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next

        Dim SF As New FrmANE5

        tCodeR = ""
        T_NumRec = 0

        If DG.RowCount > 0 Then
            DG.Focus()

            If DatabaseType = DatabaseTypes.SQLServer Then

                GSQLCmd.CommandText = "SELECT * FROM [ACC_B] Where [Number] = " & DG.Item(0, DG.CurrentRow.Index).Value
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                ' If the Number no longer matches a record, HasRows is false and tCodeR keeps its
                ' empty value.
                If GDR.HasRows Then tCodeR = GDR.Item("CodeR")
                GDR.Close()

            ElseIf DatabaseType = DatabaseTypes.Access Then

                AccessCmd.CommandText = "SELECT * FROM [ACC_B] Where [Number] = " & DG.Item(0, DG.CurrentRow.Index).Value
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows Then tCodeR = AccessDR.Item("CodeR")
                AccessDR.Close()

            ElseIf DatabaseType = DatabaseTypes.MySql Then

                MySQLCmd.CommandText = "SELECT * FROM ACC_B Where Number = " & DG.Item(0, DG.CurrentRow.Index).Value
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows Then tCodeR = MyDR.Item("CodeR")
                MyDR.Close()

            End If
        End If

        Is_Save(1) = False
        New_Edit(1) = True
        GSearch(2) = ""

        SF.ShowDialog(Me)
        SF.Dispose()
        ' Reloads the whole grid because the new record may sort anywhere by Code or fall outside
        ' the current filters.
        If Is_Save(1) Then
            Call Flex_Ref()
        End If

    End Sub

    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Both boxes share this handler, so every keystroke in either reruns the query.
    ''' </summary>
    Private Sub SCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SCode.TextChanged, SName.TextChanged
        Call Flex_Ref()
    End Sub

    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown
        If e.KeyCode = Keys.Enter Then
            DG.Focus()
        End If
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown

        ' SuppressKeyPress keeps the grid from moving to the next row on Enter, so the row that
        ' was current when Enter was pressed is the one chosen.
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If

    End Sub

    Private Sub DG_MouseDoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG.MouseDoubleClick
        If Me.DG.RowCount > 0 Then
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub DG_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        ' Only clicks that land on a cell toggle the mark, so header or scrollbar clicks change
        ' nothing.
        If DG.HitTest(DG.PointToClient(Control.MousePosition).X, DG.PointToClient(Control.MousePosition).Y).Type <> DataGridViewHitTestType.Cell Then Exit Sub
        ' ColumnCount - 2 is SSelect (column 8 of the ten selected). The database is updated
        ' first, then the cell, so marks persist until the next Load clears them all.
        If DG.Item(DG.ColumnCount - 2, DG.CurrentRow.Index).Value = "" Then
            Call Data_UpDate("ACC_B", "[SSelect] = 'X'", " Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value))
            DG.Item(DG.ColumnCount - 2, DG.CurrentRow.Index).Value = "X"
        Else
            Call Data_UpDate("ACC_B", "[SSelect] = ''", " Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value))
            DG.Item(DG.ColumnCount - 2, DG.CurrentRow.Index).Value = ""
        End If
    End Sub

End Class
