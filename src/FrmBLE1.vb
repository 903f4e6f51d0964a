Option Explicit On
Public Class FrmBLE1
    ''' <summary>
    ''' Holds the Users_Check(10) value read at load. The form sets that entry to False while it is
    ''' open, and FormClosing puts this saved value back.
    ''' </summary>
    Dim Ek As Boolean
    ''' <summary>
    ''' Record number of the row sent to the edit dialog. Write_DG reloads only that record after a
    ''' save.
    ''' </summary>
    Dim Ni As Integer = 0
    ''' <summary>
    ''' Data source for the grid. Each refresh clears and reloads this same table instance instead
    ''' of creating a new one.
    ''' </summary>
    Dim DT As New DataTable
    ''' <summary>
    ''' Extra condition text from the filter dialog, appended as is after the search conditions. It
    ''' stays empty until that dialog returns with PassGo set.
    ''' </summary>
    Dim TSFilter As String
    Dim S1 As String
    ''' <summary>
    ''' Gate that stops Flex_Ref from querying while Load fills the search controls. Each of those
    ''' assignments fires a change handler that would otherwise run a query with partial criteria.
    ''' </summary>
    Dim Is_SP As Boolean = False

    ''' <summary>
    ''' Doubles single quotes so the text can sit inside a '...' SQL literal. On MySQL it also
    ''' doubles backslashes, because MySQL treats a backslash as an escape in literals. Example:
    ''' O'Neil becomes O''Neil, and A\B becomes A\\B only on MySQL.
    ''' </summary>
    Private Function Sql_Text(ByVal S As String) As String
        S = Replace(S, "'", "''")
        If DatabaseType = DatabaseTypes.MySql Then S = Replace(S, "\", "\\")
        Return S
    End Function

    ''' <summary>
    ''' Updates only the current row after an edit. It reads the record numbered Ni and copies six
    ''' fields into columns 1–4, 7 and 8. Columns 5 and 6, the rounded quantities, keep their old
    ''' values. The three branches differ only in their command and reader objects.
    ''' </summary>
    Private Sub Write_DG()
        On Error GoTo Write_Err
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM [Stock_A] Where [Number] = " & Ni
            GDR = GSQLCmd.ExecuteReader
            ' The result of Read is not checked. If the record is missing, the next field access
            ' raises an error and the handler below falls back to a full refresh.
            GDR.Read()
            DG(1, DG.CurrentRow.Index).Value = GDR("Code")
            DG(2, DG.CurrentRow.Index).Value = GDR("NameA")
            DG(3, DG.CurrentRow.Index).Value = GDR("SGroup")
            DG(4, DG.CurrentRow.Index).Value = GDR("NameE")
            DG(7, DG.CurrentRow.Index).Value = GDR("NoPecE")
            DG(8, DG.CurrentRow.Index).Value = GDR("SSelect")
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [Stock_A] Where [Number] = " & Ni
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            DG(1, DG.CurrentRow.Index).Value = AccessDR("Code")
            DG(2, DG.CurrentRow.Index).Value = AccessDR("NameA")
            DG(3, DG.CurrentRow.Index).Value = AccessDR("SGroup")
            DG(4, DG.CurrentRow.Index).Value = AccessDR("NameE")
            DG(7, DG.CurrentRow.Index).Value = AccessDR("NoPecE")
            DG(8, DG.CurrentRow.Index).Value = AccessDR("SSelect")
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM Stock_A Where Number = " & Ni
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            DG(1, DG.CurrentRow.Index).Value = MyDR("Code")
            DG(2, DG.CurrentRow.Index).Value = MyDR("NameA")
            DG(3, DG.CurrentRow.Index).Value = MyDR("SGroup")
            DG(4, DG.CurrentRow.Index).Value = MyDR("NameE")
            DG(7, DG.CurrentRow.Index).Value = MyDR("NoPecE")
            DG(8, DG.CurrentRow.Index).Value = MyDR("SSelect")
            MyDR.Close()
        End If
        Exit Sub
Write_Err:
        ' Resume clears the error state before the cleanup runs. The cleanup then closes the
        ' reader of the active backend and rebuilds the whole grid.
        Resume Write_Ref
Write_Ref:
        ' Errors are ignored here because the reader may already be closed.
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then GDR.Close()
        If DatabaseType = DatabaseTypes.Access Then AccessDR.Close()
        If DatabaseType = DatabaseTypes.MySql Then MyDR.Close()
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' P05 depends only on Users_CheckL(13). P03 and P04 need at least one row, and P04 also needs
    ''' Users_CheckL(12). Each grid load calls this afterwards.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(13)
        If DG.RowCount > 0 Then
            P03.Enabled = True
            P04.Enabled = Users_CheckL(12)
        Else
            P03.Enabled = False
            P04.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the grid from Stock_A using the search boxes, the conditions in S1 and TSFilter,
    ''' and the current US prefix. It then sets column headers and widths and the row total. Each
    ''' branch also stores in GSearch(1) the same query reduced to [Number], with identical
    ''' conditions and order.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error GoTo Flex_Err
        ' Exits while Is_SP is False, which covers every change made during Load before its final
        ' call.
        If Not Is_SP Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        ' The grid is detached from DT before the table is cleared, then rebound after DT.Load
        ' fills it again.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        S1 = ""
        ' Empty group text adds no condition. Otherwise it requires an exact match. Example: group
        ' Tools gives " And SGroup = 'Tools'".
        If SGroup.Text <> "" Then
            S1 = " And SGroup = '" & Sql_Text(SGroup.Text) & "'"
        End If
        ' When Style is checked, only rows whose Style is the empty string are shown. Load checks
        ' it by default.
        If Style.Checked Then
            S1 = S1 & " And Style = ''"
        End If
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Each box is a contains match ('%text%'), so an empty box places no limit on that
            ' column. The NameA text is tested against both NameA and NameE. The US prefix picks
            ' which NumNow1/NumNow2 columns are read; they are rounded to Users_Digits places and
            ' returned as Exp1 and Exp2. This column order fixes the indexes used later: 0 Number,
            ' 1 Code, 2 NameA, 3 SGroup, 4 NameE, 5 Exp1, 6 Exp2, 7 NoPecE, 8 SSelect.
            GSQLCmd = New SqlClient.SqlCommand("SELECT [Number], [Code], [NameA], [SGroup], [NameE], Round([" & US & "NumNow1], " & Users_Digits & ") AS Exp1, Round([" & US & "NumNow2], " & Users_Digits & ") AS Exp2, NoPecE , SSelect FROM Stock_A Where [Code] Like '%" & Sql_Text(SCode.Text) & "%' And ([NameA] Like '%" & Sql_Text(NameA.Text) & "%' Or [NameE] Like '%" & Sql_Text(NameA.Text) & "%') And [Quality] Like '%" & Sql_Text(Quality.Text) & "%'" & S1 & TSFilter & " Order By [Code]", GSQLConnection)
            Dim argExp_CmdStr = "SELECT [Number] FROM Stock_A Where [Code] Like '%" & Sql_Text(SCode.Text) & "%' And ([NameA] Like '%" & Sql_Text(NameA.Text) & "%' Or [NameE] Like '%" & Sql_Text(NameA.Text) & "%') And [Quality] Like '%" & Sql_Text(Quality.Text) & "%'" & S1 & TSFilter & " Order By [Code]"
            GSearch(1) = argExp_CmdStr
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then

            AccessCmd = New OleDb.OleDbCommand("SELECT [Number], [Code], [NameA], [SGroup], [NameE], Round([" & US & "NumNow1], " & Users_Digits & ") AS Exp1, Round([" & US & "NumNow2], " & Users_Digits & ") AS Exp2, NoPecE , SSelect FROM Stock_A Where [Code] Like '%" & Sql_Text(SCode.Text) & "%' And ([NameA] Like '%" & Sql_Text(NameA.Text) & "%' Or [NameE] Like '%" & Sql_Text(NameA.Text) & "%') And [Quality] Like '%" & Sql_Text(Quality.Text) & "%'" & S1 & TSFilter & " Order By [Code]", AccessConnection)
            Dim argExp_CmdStr = "SELECT [Number] FROM Stock_A Where [Code] Like '%" & Sql_Text(SCode.Text) & "%' And ([NameA] Like '%" & Sql_Text(NameA.Text) & "%' Or [NameE] Like '%" & Sql_Text(NameA.Text) & "%') And [Quality] Like '%" & Sql_Text(Quality.Text) & "%'" & S1 & TSFilter & " Order By [Code]"
            GSearch(1) = argExp_CmdStr
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            ' The same query as the other branches, written without bracketed identifiers.
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT Number, Code, NameA, SGroup, NameE, Round(" & US & "NumNow1, " & Users_Digits & ") AS Exp1, Round(" & US & "NumNow2, " & Users_Digits & ") AS Exp2, NoPecE,SSelect FROM Stock_A Where Code Like '%" & Sql_Text(SCode.Text) & "%' And (NameA Like '%" & Sql_Text(NameA.Text) & "%' Or NameE Like '%" & Sql_Text(NameA.Text) & "%') And Quality Like '%" & Sql_Text(Quality.Text) & "%'" & S1 & TSFilter & " Order By Code", MySQLConnection)
            Dim argExp_CmdStr = "SELECT Number FROM Stock_A Where Code Like '%" & Sql_Text(SCode.Text) & "%' And (NameA Like '%" & Sql_Text(NameA.Text) & "%' Or NameE Like '%" & Sql_Text(NameA.Text) & "%') And Quality Like '%" & Sql_Text(Quality.Text) & "%'" & S1 & TSFilter & " Order By Code"
            GSearch(1) = argExp_CmdStr
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            S_Enabled()
        End If
        DG.Columns(1).HeaderText = "Product Code"
        DG.Columns(2).HeaderText = "Product Name"
        DG.Columns(3).HeaderText = "Group"
        DG.Columns(4).HeaderText = "Secund Product Name"
        DG.Columns(5).HeaderText = "Qty Now"
        DG.Columns(6).HeaderText = "Qty Now"
        DG.Columns(7).HeaderText = "Type"
        DG.Columns(8).HeaderText = "#"

        ' Number is hidden but is still read from column 0 as the record key by P04_Click and
        ' DG_Click.
        DG.Columns(0).Visible = False

        DG.Columns(1).Width = 80
        DG.Columns(3).Width = 120
        DG.Columns(4).Width = 240
        DG.Columns(5).Width = 60
        DG.Columns(6).Width = 60
        DG.Columns(7).Width = 60
        DG.Columns(8).Width = 20
        ' The name column takes whatever width the fixed columns leave.
        DG.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        If DG.RowCount > 0 Then
            TQty.Text = "Products Total : " & DG.Rows.Count
        Else
            TQty.Text = "Products Total : 0"
        End If
        Me.Cursor = Cursors.Default
        Exit Sub
' DT was cleared before the query, so after an error the grid can be left empty until the next
' refresh.
Flex_Err:
        Me.Cursor = Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Critical)
    End Sub

    ''' <summary>
    ''' Sets the same grid-wide colours on every formatting call, giving violet rows alternating
    ''' with white ones.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting

        DG.DefaultCellStyle.BackColor = Color.Violet
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Escape closes the form with Cancel. F5 runs the query again with the current criteria.
    ''' </summary>
    Private Sub FrmBLE1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    Private Sub FrmBLE1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Called with the assignment [SSelect] = '' and an empty condition string, before anything
        ' is shown.
        Call Data_UpDate("Stock_A", "[SSelect] = ''", "")
        ' Order matters: Is_SP stays False while the controls are filled from tCode, tGroup and
        ' tName. It is set True only before the single refresh at the end.
        Is_SP = False
        Call Read_Group(SGroup)
        Ek = Users_Check(10)
        TSFilter = ""
        ' Resets US to empty, the same value the CHK handler sets when unchecked.
        US = ""
        Users_Check(10) = False
        SCode.Text = tCode
        SGroup.Text = tGroup
        NameA.Text = tName
        Style.Checked = True
        Is_SP = True
        Flex_Ref()
    End Sub

    Private Sub FrmBLE1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Restores the value saved in Ek at load, whichever way the form closes.
        Users_Check(10) = Ek
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        ' T_NumRec is set to 103 before the filter dialog opens. A new filter replaces the old one
        ' only when PassGo comes back True.
        T_NumRec = 103
        FrmFilterE.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Closes with Yes, unlike Enter and double-click, which close with OK. Nothing happens while
    ''' the grid has no rows.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        If DG.RowCount > 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.Yes
            DG.Focus()
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Opens FrmBNE1 for the current row, using the record number from hidden column 0. Is_Save(3)
    ''' is reset first so a True left by an earlier dialog cannot trigger a reload. New_Edit(3)
    ''' receives P04's enabled state. After a save, only that row is refreshed through Write_DG
    ''' using Ni.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim FrmBNE As New FrmBNE1
        tGroup = SGroup.Text
        DG.Focus()
        New_Edit(3) = P04.Enabled
        Is_Save(3) = False
        T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)
        Ni = T_NumRec
        FrmBNE.ShowDialog(Me)
        If Is_Save(3) Then
            Write_DG()
        End If
    End Sub

    ''' <summary>
    ''' Opens the same dialog with T_NumRec = 0 and New_Edit(3) = True. After a save the whole grid
    ''' is queried again, because Write_DG only rewrites the current row.
    ''' </summary>
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim FrmBNE As New FrmBNE1
        Is_Save(3) = False
        T_NumRec = 0
        tGroup = SGroup.Text
        New_Edit(3) = True
        FrmBNE.ShowDialog(Me)
        If Is_Save(3) Then
            Flex_Ref()
        End If
    End Sub

    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Flex_Ref()
    End Sub

    Private Sub Style_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Style.CheckedChanged
        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Switches US between "U" and empty, which changes the quantity columns Flex_Ref reads, then
    ''' reloads.
    ''' </summary>
    Private Sub CHK_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK.CheckedChanged
        If CHK.Checked Then
            CHK.Text = "Draft && Confirm"
            US = "U"
        Else
            CHK.Text = "Confirm Only"
            US = ""
        End If
        Call Flex_Ref()
    End Sub

    Private Sub SGroup_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SGroup.SelectedIndexChanged
        ' SGroup.TextChanged is also routed to the handler below without this check, but Flex_Ref
        ' applies the same Is_SP test itself.
        If Not Is_SP Then Exit Sub
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Every edit in any of the four search controls runs the full query again.
    ''' </summary>
    Private Sub SCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SCode.TextChanged, NameA.TextChanged, Quality.TextChanged, SGroup.TextChanged
        Flex_Ref()
    End Sub

    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown, NameA.KeyDown, SGroup.KeyDown, Quality.KeyDown
        ' Enter moves focus onward by sending a Tab keystroke.
        If e.KeyCode = Keys.Return Then
            System.Windows.Forms.SendKeys.Send("{TAB}")
        End If
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Return And DG.RowCount > 0 Then
            ' Suppressing the key stops the grid's own Enter handling, so the row that is current
            ' stays selected when the form closes with OK.
            e.SuppressKeyPress = True
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Toggles the mark in the last column (SSelect) between "" and "X". It writes the new value to
    ''' Stock_A for that row's Number, then sets the cell directly so no requery is needed.
    ''' </summary>
    Private Sub DG_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        ' Uses the mouse position to ignore clicks that land on headers or empty grid area rather
        ' than a cell.
        If DG.HitTest(DG.PointToClient(Control.MousePosition).X, DG.PointToClient(Control.MousePosition).Y).Type <> DataGridViewHitTestType.Cell Then Exit Sub
        If DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "" Then
            Call Data_UpDate("Stock_A", "[SSelect] = 'X'", " Where [Number] = " & Val(DG(0, DG.CurrentRow.Index).Value))
            DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "X"
        Else
            Call Data_UpDate("Stock_A", "[SSelect] = ''", " Where [Number] = " & Val(DG(0, DG.CurrentRow.Index).Value))
            DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = ""
        End If
    End Sub

    ''' <summary>
    ''' A double-click with rows present closes with OK, the same as pressing Enter in the grid.
    ''' </summary>
    Private Sub DG_MouseDoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG.MouseDoubleClick
        If DG.RowCount > 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

End Class
