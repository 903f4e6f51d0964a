Imports System.Management
Imports System.Security.Cryptography
Imports Analog
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
Imports System.Data.SQLite
''' <summary>
''' Customer picker dialog over ACC_B. It lists the rows whose Code and Name contain the two search
''' texts, lets the user mark rows, and opens the edit and add forms. It closes with DialogResult
''' Yes from P03, or OK from Enter or a double-click, so the caller can tell which way a row was
''' chosen.
''' </summary>
Public Class FrmALA5
    ''' <summary>
    ''' Holds the value Users_Check(10) had at load. The form sets that flag to False while it is
    ''' open and restores it on closing.
    ''' </summary>
    Dim Ek As Boolean
    ''' <summary>
    ''' Xi is the width change used only inside SizeChanged. Ni is the Number of the row that
    ''' Write_DG re-reads.
    ''' </summary>
    Dim Xi, Ni As Integer
    ''' <summary>
    ''' One table is reused for every refresh. Flex_Ref clears its rows and reloads it, then rebinds
    ''' the grid to it.
    ''' </summary>
    Dim DT As New DataTable
    ''' <summary>
    ''' Extra condition text set from SFilter after the filter dialog. It is concatenated straight
    ''' after the Name condition, so it has to carry its own leading space and connective.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' Public so a caller can add its own condition before showing the form. Like TSFilter, it is
    ''' appended as raw SQL, and an empty string adds nothing.
    ''' </summary>
    Public SAllow As String = ""
    ''' <summary>
    ''' Gate for Flex_Ref. Load assigns SCode and SName, which raises TextChanged twice; keeping
    ''' this False until afterwards turns those into no-ops, so only one query runs.
    ''' </summary>
    Dim Is_SP As Boolean = False

    ''' <summary>
    ''' Re-reads the single ACC_B row whose Number is Ni and copies its fields into columns 1 to 9
    ''' of the current grid row. After an edit only that row is refreshed, without a full requery.
    ''' The current row must still be the one that was edited.
    ''' </summary>
    Private Sub Write_DG()
        ' If no row matches, each failing field read is skipped and the grid cell keeps its old
        ' value.
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Reuses the shared command object by changing only its text. Flex_Ref clears its
            ' parameters, so none are left attached here.
            GSQLCmd.CommandText = "SELECT * FROM [ACC_B] Where [Number] = " & Ni
            GDR = GSQLCmd.ExecuteReader()
            GDR.Read()
            DG(1, DG.CurrentRow.Index).Value = GDR("Code")
            DG(2, DG.CurrentRow.Index).Value = GDR("Name")
            DG(3, DG.CurrentRow.Index).Value = GDR("SNoName")
            DG(4, DG.CurrentRow.Index).Value = GDR("Rased")
            DG(5, DG.CurrentRow.Index).Value = GDR("RMoney")
            DG(6, DG.CurrentRow.Index).Value = GDR("SRased")
            DG(7, DG.CurrentRow.Index).Value = GDR("Phone3")
            DG(8, DG.CurrentRow.Index).Value = GDR("SSelect")
            DG(9, DG.CurrentRow.Index).Value = GDR("Allow")
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [ACC_B] Where [Number] = " & Ni
            AccessDR = AccessCmd.ExecuteReader()
            AccessDR.Read()
            DG(1, DG.CurrentRow.Index).Value = AccessDR("Code")
            DG(2, DG.CurrentRow.Index).Value = AccessDR("Name")
            DG(3, DG.CurrentRow.Index).Value = AccessDR("SNoName")
            DG(4, DG.CurrentRow.Index).Value = AccessDR("Rased")
            DG(5, DG.CurrentRow.Index).Value = AccessDR("RMoney")
            DG(6, DG.CurrentRow.Index).Value = AccessDR("SRased")
            DG(7, DG.CurrentRow.Index).Value = AccessDR("Phone3")
            DG(8, DG.CurrentRow.Index).Value = AccessDR("SSelect")
            DG(9, DG.CurrentRow.Index).Value = AccessDR("Allow")
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM ACC_B Where Number = " & Ni
            MyDR = MySQLCmd.ExecuteReader()
            MyDR.Read()
            DG(1, DG.CurrentRow.Index).Value = MyDR("Code")
            DG(2, DG.CurrentRow.Index).Value = MyDR("Name")
            DG(3, DG.CurrentRow.Index).Value = MyDR("SNoName")
            DG(4, DG.CurrentRow.Index).Value = MyDR("Rased")
            DG(5, DG.CurrentRow.Index).Value = MyDR("RMoney")
            DG(6, DG.CurrentRow.Index).Value = MyDR("SRased")
            DG(7, DG.CurrentRow.Index).Value = MyDR("Phone3")
            DG(8, DG.CurrentRow.Index).Value = MyDR("SSelect")
            DG(9, DG.CurrentRow.Index).Value = MyDR("Allow")
            MyDR.Close()
        End If
    End Sub

    ''' <summary>
    ''' P05 depends only on permission 3. P03 and P04 need at least one row, and P04 also needs
    ''' permission 2.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(3)
        If DG.RowCount > 0 Then
            P03.Enabled = True
            P04.Enabled = Users_CheckL(2)
        Else
            P03.Enabled = False
            P04.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the list: it unbinds the grid, clears DT, runs a LIKE query for the active database
    ''' type, loads the reader into DT and rebinds. It then styles the columns by position. For
    ''' example, SCode "12" becomes the pattern "%12%" and matches any code containing 12, while an
    ''' empty box gives "%%".
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub
        Cursor = Cursors.WaitCursor
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New SqlCommand("SELECT [Number], [Code], [Name], [SNoName], [Rased], [RMoney], [SRased], [Phone3], [SSelect], [Allow] FROM ACC_B Where [Code] Like @SCode And [Name] Like @SName" & TSFilter & SAllow & " Order By [Code]", GSQLConnection)
            GSQLCmd.Parameters.AddWithValue("@SCode", "%" & SCode.Text & "%")
            GSQLCmd.Parameters.AddWithValue("@SName", "%" & SName.Text & "%")
            GDR = GSQLCmd.ExecuteReader()
            ' An error from ExecuteReader is reported here. Later steps still run under On Error
            ' Resume Next.
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            ' Later code reuses this command object with only a new CommandText, so clearing the
            ' parameters keeps them from carrying over.
            GSQLCmd.Parameters.Clear()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            ' OleDb binds "?" placeholders by position, so the order of the two AddWithValue calls
            ' decides which pattern goes to Code and which to Name; the names given are not used
            ' for binding.
            AccessCmd = New OleDbCommand("SELECT [Number], [Code], [Name], [SNoName], [Rased], [RMoney], [SRased], [Phone3], [SSelect], [Allow] FROM ACC_B Where [Code] Like ? And [Name] Like ?" & TSFilter & SAllow & " Order By [Code]", AccessConnection)
            AccessCmd.Parameters.AddWithValue("@SCode", "%" & SCode.Text & "%")
            AccessCmd.Parameters.AddWithValue("@SName", "%" & SName.Text & "%")
            AccessDR = AccessCmd.ExecuteReader()
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            AccessCmd.Parameters.Clear()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySqlCommand("SELECT Number, Code, Name, SNoName, Rased, RMoney, SRased, Phone3, SSelect, Allow FROM ACC_B Where Code Like @SCode And Name Like @SName" & TSFilter & SAllow & " Order By Code", MySQLConnection)
            MySQLCmd.Parameters.AddWithValue("@SCode", "%" & SCode.Text & "%")
            MySQLCmd.Parameters.AddWithValue("@SName", "%" & SName.Text & "%")
            MyDR = MySQLCmd.ExecuteReader()
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            MySQLCmd.Parameters.Clear()
            S_Enabled()
        End If
        ' Column indexes follow the SELECT order: 0 is Number, 1 Code, 2 Name, up to 9 Allow.
        ' Number and Allow are hidden but stay in the grid because P04 and DG_Click read them by
        ' index.
        DG.Columns(1).HeaderText = "رمز الزبون"
        DG.Columns(2).HeaderText = "إسم الزبون"
        DG.Columns(3).HeaderText = "نوعه"
        DG.Columns(4).HeaderText = "الرصيد"
        DG.Columns(5).HeaderText = "العملة"
        DG.Columns(6).HeaderText = "نوعه"
        DG.Columns(7).HeaderText = "رقم الموبايل"
        DG.Columns(8).HeaderText = "#"
        DG.Columns(9).Visible = False
        DG.Columns(0).Visible = False
        DG.Columns(1).Width = 80
        DG.Columns(3).Width = 55
        DG.Columns(4).Width = 100
        DG.Columns(5).Width = 45
        DG.Columns(6).Width = 40
        DG.Columns(7).Width = 180
        DG.Columns(8).Width = 20
        ' The balance column and the column beside it are shown only with permission 6.
        DG.Columns(4).Visible = Users_CheckL(6)
        DG.Columns(6).Visible = Users_CheckL(6)
        DG.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        If DG.RowCount > 0 Then
            TQty.Text = "عدد الزبائن : " & DG.Rows.Count
        Else
            TQty.Text = "عدد الزبائن : 0"
        End If
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Resets the row colours on every cell-format event: plain rows light green, alternate rows
    ''' white.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Widens the group box to the form, then measures how much the grid grew as Xi. Labels and
    ''' SCode move right by Xi, while SName and SubTotal stretch by Xi. For example, widening the
    ''' form by 100 gives Xi = 100. The grid height takes what remains after the other controls and
    ''' a 62-pixel margin.
    ''' </summary>
    Private Sub FrmALA5_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        GroupBox1.Width = Me.Width - 40
        Xi = DG.Width
        DG.Width = GroupBox1.Width
        Xi = DG.Width - Xi
        Label1.Left = Label1.Left + Xi
        SCode.Left = SCode.Left + Xi
        Label2.Left = Label2.Left + Xi
        SName.Width = SName.Width + Xi
        SubTotal.Width = SubTotal.Width + Xi
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        TQty.Width = SubTotal.Width / 3
    End Sub

    ''' <summary>
    ''' Escape cancels like P01; F5 requeries like P06.
    ''' </summary>
    Private Sub FrmALA5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Load order matters: reset the marks, save and clear flag 10, fill the search boxes while
    ''' Is_SP is False, then enable and run one refresh.
    ''' </summary>
    Private Sub FrmALA5_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Sets [SSelect] to empty with an empty third argument, whereas DG_Click passes a Where
        ' clause that limits the update to one Number.
        Call Data_UpDate("ACC_B", "[SSelect] = ''", "")
        Is_SP = False
        TSFilter = ""
        Ek = Users_Check(10)
        Users_Check(10) = False
        SCode.Text = tCode
        SName.Text = tName
        Is_SP = True
        Flex_Ref()
    End Sub

    Private Sub FrmALA5_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Users_Check(10) = Ek
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' T_NumRec is set to 2 before the filter dialog opens. Only when PassGo comes back True is
    ''' SFilter adopted and the list refreshed; otherwise the previous filter stays.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 2
        FrmFilterA.ShowDialog(Me)
        If PassGo = True Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Returns Yes rather than the OK used by Enter and double-click.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        If DG.RowCount > 0 Then
            Me.DialogResult = DialogResult.Yes
            DG.Focus()
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Chooses the editor from the hidden Allow column: Val gives 0 for 0 or empty, which opens
    ''' FrmANA5 using slot 1 of New_Edit and Is_Save; anything else opens FrmENA1 using slot 23. Ni
    ''' is set so that Write_DG updates only this row when the editor reports a save.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click
        On Error Resume Next
        tCodeR = ""
        DG.Focus()
        GSearch(2) = ""
        GSearch(4) = ""
        T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)
        If Val(DG(9, DG.CurrentRow.Index).Value) = 0 Then
            Dim Adg As New FrmANA5
            New_Edit(1) = P04.Enabled
            Is_Save(1) = False
            Ni = T_NumRec
            Adg.ShowDialog(Me)
            Adg.Dispose()
            If Is_Save(1) = True Then Write_DG()
        Else
            Dim Adg As New FrmENA1
            New_Edit(23) = P04.Enabled
            Is_Save(23) = False
            Ni = T_NumRec
            Adg.ShowDialog(Me)
            Adg.Dispose()
            If Is_Save(23) = True Then Write_DG()
        End If
    End Sub

    ''' <summary>
    ''' Opens FrmANA5 for a new record with T_NumRec 0. When rows exist, tCodeR is first seeded from
    ''' the CodeR of the current row. A save triggers a full refresh.
    ''' </summary>
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim Adg As New FrmANA5
        tCodeR = ""
        T_NumRec = 0
        If DG.RowCount > 0 Then
            DG.Focus()
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_B] Where [Number] = " & DG(0, DG.CurrentRow.Index).Value
                GDR = GSQLCmd.ExecuteReader()
                GDR.Read()
                ' HasRows is checked after Read; with no match, tCodeR stays empty.
                If GDR.HasRows = True Then
                    tCodeR = GDR("CodeR")
                End If
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [ACC_B] Where [Number] = " & DG(0, DG.CurrentRow.Index).Value
                AccessDR = AccessCmd.ExecuteReader()
                AccessDR.Read()
                If AccessDR.HasRows = True Then
                    tCodeR = AccessDR("CodeR")
                End If
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_B Where Number = " & DG(0, DG.CurrentRow.Index).Value
                MyDR = MySQLCmd.ExecuteReader()
                MyDR.Read()
                If MyDR.HasRows = True Then
                    tCodeR = MyDR("CodeR")
                End If
                MyDR.Close()
            End If
        End If
        Is_Save(1) = False
        New_Edit(1) = True
        GSearch(2) = ""
        Adg.ShowDialog(Me)
        Adg.Dispose()
        If Is_Save(1) = True Then Flex_Ref()
    End Sub

    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Both search boxes share this handler, so every keystroke in either one requeries.
    ''' </summary>
    Private Sub SCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SCode.TextChanged, SName.TextChanged
        Flex_Ref()
    End Sub

    Private Sub SCode_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown
        If e.KeyCode = Keys.Enter Then DG.Focus()
    End Sub

    ''' <summary>
    ''' SuppressKeyPress stops the grid from moving to the next row on Enter, so the caller reads
    ''' the row the user was on.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub DG_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DG.MouseDoubleClick
        If DG.RowCount > 0 Then
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Toggles the mark column, which is second from the end (index 8 when there are 10 columns),
    ''' between "X" and empty, in both the database and the grid cell. The hit test ignores clicks
    ''' on headers and empty space, so only a click on a cell toggles.
    ''' </summary>
    Private Sub DG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DG.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        If DG.HitTest(DG.PointToClient(Control.MousePosition).X, DG.PointToClient(Control.MousePosition).Y).Type <> DataGridViewHitTestType.Cell Then Exit Sub

        If DG(DG.ColumnCount - 2, DG.CurrentRow.Index).Value = "" Then
            Call Data_UpDate("ACC_B", "[SSelect] = 'X'", " Where [Number] = " & Val(DG(0, DG.CurrentRow.Index).Value))
            DG(DG.ColumnCount - 2, DG.CurrentRow.Index).Value = "X"
        Else
            Call Data_UpDate("ACC_B", "[SSelect] = ''", " Where [Number] = " & Val(DG(0, DG.CurrentRow.Index).Value))
            DG(DG.ColumnCount - 2, DG.CurrentRow.Index).Value = ""
        End If
    End Sub

End Class
