Imports System.Data.SqlClient 'Microsoft SQL Server ,Microsoft SQL Server Compact
Imports System.Data.OleDb ' MS Access
Imports MySql.Data.MySqlClient 'MySQL Server

''' <summary>
''' Searchable account list over table ACC_A that runs the same steps against SQL Server, Access or
''' MySQL, chosen by DatabaseType. The caller learns how it closed from DialogResult: OK on a picked
''' row, Yes from P03, Cancel from P01 or Escape.
''' </summary>
Public Class FrmALE1
    ''' <summary>
    ''' Ek holds Users_Check(10) from Load until FormClosing. Ni is the record number that Write_DG
    ''' re-reads. DT is one table reused by every refresh. TSFilter keeps the extra condition text
    ''' from the filter dialog. Is_SP must be True before Flex_Ref does any work.
    ''' </summary>
    Dim Ek As Boolean, Xi As Integer, Ni As Integer, DT As New DataTable, TSFilter As String, S1 As String, Is_SP As Boolean = False
    ''' <summary>
    ''' Doubles single quotes so typed text stays inside a quoted SQL literal; on MySQL backslashes
    ''' are doubled as well, e.g. a\b'c becomes a\\b''c, while elsewhere only the quote is doubled
    ''' to a\b''c. Nothing gives "".
    ''' </summary>
    Private Function SqlStr(ByVal Txt As String) As String
        If Txt Is Nothing Then Return ""
        If DatabaseType = DatabaseTypes.MySql Then Txt = Txt.Replace("\", "\\")
        Return Txt.Replace("'", "''")
    End Function
    '-----------------------------------------------------------------
    Private Sub Write_DG()
        ' Any failing step, such as no current row or no matching record, is skipped and the next
        ' one runs, so the row may be left partly or wholly unchanged.
        On Error Resume Next
        ' Re-reads the single record whose Number equals Ni and copies eight fields into columns 1
        ' to 8 of the current row, so one edited row is refreshed without reloading the grid; this
        ' column order must match the select list in Flex_Ref.
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Number] = " & Ni
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            DG.Item(1, DG.CurrentRow.Index).Value = GDR.Item("Code")   'ÑÞã ÇáÍÓÇÈ:
            DG.Item(2, DG.CurrentRow.Index).Value = GDR.Item("Name")   'ÇÓã ÇáÍÓÇÈ:
            DG.Item(3, DG.CurrentRow.Index).Value = GDR.Item("SNoNameE")   'äæÚ ÇáÍÓÇÈ:
            DG.Item(4, DG.CurrentRow.Index).Value = GDR.Item("Rased")   'ÇáÑÕíÏ ÇáÍÇáí:
            DG.Item(5, DG.CurrentRow.Index).Value = GDR.Item("RMoney")   'ÇáÚãáÉ:
            DG.Item(6, DG.CurrentRow.Index).Value = GDR.Item("SRasedE")   'äæÚ ÇáÑÕíÏ:
            DG.Item(7, DG.CurrentRow.Index).Value = GDR.Item("Phone3")  'ÇáåÇÊÝ 3:
            DG.Item(8, DG.CurrentRow.Index).Value = GDR.Item("SSelect")  'ÇáÊÕäíÝ ÇáËÇäí:
            ' The reader is closed before leaving because the shared command and connection are
            ' used again by later queries.
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Number] = " & Ni
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            DG.Item(1, DG.CurrentRow.Index).Value = AccessDR.Item("Code")   'ÑÞã ÇáÍÓÇÈ:
            DG.Item(2, DG.CurrentRow.Index).Value = AccessDR.Item("Name")   'ÇÓã ÇáÍÓÇÈ:
            DG.Item(3, DG.CurrentRow.Index).Value = AccessDR.Item("SNoNameE")   'äæÚ ÇáÍÓÇÈ:
            DG.Item(4, DG.CurrentRow.Index).Value = AccessDR.Item("Rased")   'ÇáÑÕíÏ ÇáÍÇáí:
            DG.Item(5, DG.CurrentRow.Index).Value = AccessDR.Item("RMoney")   'ÇáÚãáÉ:
            DG.Item(6, DG.CurrentRow.Index).Value = AccessDR.Item("SRasedE")   'äæÚ ÇáÑÕíÏ:
            DG.Item(7, DG.CurrentRow.Index).Value = AccessDR.Item("Phone3")  'ÇáåÇÊÝ 3:
            DG.Item(8, DG.CurrentRow.Index).Value = AccessDR.Item("SSelect")  'ÇáÊÕäíÝ ÇáËÇäí:
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Number = " & Ni
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            DG.Item(1, DG.CurrentRow.Index).Value = MyDR.Item("Code")   'ÑÞã ÇáÍÓÇÈ:
            DG.Item(2, DG.CurrentRow.Index).Value = MyDR.Item("Name")   'ÇÓã ÇáÍÓÇÈ:
            DG.Item(3, DG.CurrentRow.Index).Value = MyDR.Item("SNoNameE")   'äæÚ ÇáÍÓÇÈ:
            DG.Item(4, DG.CurrentRow.Index).Value = MyDR.Item("Rased")   'ÇáÑÕíÏ ÇáÍÇáí:
            DG.Item(5, DG.CurrentRow.Index).Value = MyDR.Item("RMoney")   'ÇáÚãáÉ:
            DG.Item(6, DG.CurrentRow.Index).Value = MyDR.Item("SRasedE")   'äæÚ ÇáÑÕíÏ:
            DG.Item(7, DG.CurrentRow.Index).Value = MyDR.Item("Phone3")  'ÇáåÇÊÝ 3:
            DG.Item(8, DG.CurrentRow.Index).Value = MyDR.Item("SSelect")  'ÇáÊÕäíÝ ÇáËÇäí:
            MyDR.Close()
        End If
    End Sub
    '-----------------------------------------------------------------
    Private Sub S_Enabled()
        ' The Add button depends only on Users_CheckL(3); the view and edit buttons also need at
        ' least one row, and edit additionally needs Users_CheckL(2).
        On Error Resume Next
        P05.Enabled = Users_CheckL(3)
        If DG.RowCount > 0 Then
            P03.Enabled = True
            P04.Enabled = Users_CheckL(2)
        Else
            P03.Enabled = False : P04.Enabled = False
        End If
    End Sub
    '-----------------------------------------------------------------
    Private Sub Flex_Ref()
        On Error Resume Next
        ' Load keeps Is_SP False while it fills SCode and SName, whose TextChanged events call
        ' here, so the list is queried once instead of on every assignment.
        If Not Is_SP Then Exit Sub
        Me.Cursor = Cursors.WaitCursor 'ÇáãÄÔÑ ÇáãäÔØ
        ' S1 is rebuilt from SSP(0) on each call, so the checkbox clauses below never pile up
        ' across refreshes.
        S1 = SSP(0)

        ' The grid is unbound and DT emptied first, so loading the new result does not add to the
        ' previous rows.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()

        ' SQL Server compares SP with the quoted text 'True'; the other two engines use the
        ' boolean literal True.
        If CheckBox1.Checked And DatabaseType = DatabaseTypes.SQLServer Then S1 += " And SP = 'True'"
        If CheckBox1.Checked And DatabaseType <> DatabaseTypes.SQLServer Then S1 += " And SP = True"
        If CheckBox2.Checked Then S1 += " And Rased <> 0"
        ' Clearing Err here makes the check after ExecuteReader react only to a failure of the
        ' query itself, not to earlier steps passed over by Resume Next.
        Err.Clear()

        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Code, Name and NameKhE match anywhere in the value, while KindE matches only as a
            ' prefix. For example, SCode "12" gives Code Like '%12%', which matches both A120 and
            ' 312. An empty box gives '%%', which matches any non-null value. S1 and TSFilter are
            ' appended, and rows are sorted by Code.
            GSQLCmd = New SqlCommand("SELECT [Number], [Code], [Name], [SNoNameE], [Rased], [RMoney], [SRasedE], [Phone3], [SSelect] FROM ACC_A" & _
                                     " Where [Code] Like '%" & SqlStr(SCode.Text) & "%'" & _
                                     " And [Name] Like '%" & SqlStr(SName.Text) & "%'" & _
                                     " And [KindE] Like '" & SqlStr(KindE.Text) & "%'" & _
                                     " And [NameKhE] Like '%" & SqlStr(NameKhE.Text) & "%'" & S1 & TSFilter & _
                                     " Order By [Code]", GSQLConnection)
            ' GSearch(0) receives a copy of the same query that selects only Number, with
            ' identical conditions and order, so it yields the same records in the same sequence
            ' as the grid.
            GSearch(0) = "SELECT [Number] FROM ACC_A" & _
                         " Where [Code] Like '%" & SqlStr(SCode.Text) & "%'" & _
                         " And [Name] Like '%" & SqlStr(SName.Text) & "%'" & _
                         " And [KindE] Like '" & SqlStr(KindE.Text) & "%'" & _
                         " And [NameKhE] Like '%" & SqlStr(NameKhE.Text) & "%'" & S1 & TSFilter & _
                         " Order By [Code]"
            GDR = GSQLCmd.ExecuteReader
            ' On a query error the message is shown, the cursor is restored and the grid is left
            ' unbound and empty.
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical) : Me.Cursor = Cursors.Default : Exit Sub
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            ' Same query through OleDb for Access, with identical conditions, appended clauses and
            ' ordering.
            AccessCmd = New OleDbCommand("SELECT [Number], [Code], [Name], [SNoNameE], [Rased], [RMoney], [SRasedE], [Phone3], [SSelect] FROM ACC_A" & _
                                         " Where [Code] Like '%" & SqlStr(SCode.Text) & "%'" & _
                                         " And [Name] Like '%" & SqlStr(SName.Text) & "%'" & _
                                         " And [KindE] Like '" & SqlStr(KindE.Text) & "%'" & _
                                         " And [NameKhE] Like '%" & SqlStr(NameKhE.Text) & "%'" & S1 & TSFilter & _
                                         " Order By [Code]", AccessConnection)
            GSearch(0) = "SELECT [Number] FROM ACC_A" & _
                         " Where [Code] Like '%" & SqlStr(SCode.Text) & "%'" & _
                         " And [Name] Like '%" & SqlStr(SName.Text) & "%'" & _
                         " And [KindE] Like '" & SqlStr(KindE.Text) & "%'" & _
                         " And [NameKhE] Like '%" & SqlStr(NameKhE.Text) & "%'" & S1 & TSFilter & _
                         " Order By [Code]"
            AccessDR = AccessCmd.ExecuteReader
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical) : Me.Cursor = Cursors.Default : Exit Sub
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            ' MySQL form of the same query, written without square-bracket quoting.
            MySQLCmd = New MySqlCommand("SELECT Number, Code, Name, SNoNameE, Rased, RMoney, SRasedE, Phone3, SSelect FROM ACC_A" & _
                                         " Where Code Like '%" & SqlStr(SCode.Text) & "%'" & _
                                         " And Name Like '%" & SqlStr(SName.Text) & "%'" & _
                                         " And KindE Like '" & SqlStr(KindE.Text) & "%'" & _
                                         " And NameKhE Like '%" & SqlStr(NameKhE.Text) & "%'" & S1 & TSFilter & _
                                         " Order By Code", MySQLConnection)
            GSearch(0) = "SELECT Number FROM ACC_A" & _
                         " Where Code Like '%" & SqlStr(SCode.Text) & "%'" & _
                         " And Name Like '%" & SqlStr(SName.Text) & "%'" & _
                         " And KindE Like '" & SqlStr(KindE.Text) & "%'" & _
                         " And NameKhE Like '%" & SqlStr(NameKhE.Text) & "%'" & S1 & TSFilter & _
                         " Order By Code"
            MyDR = MySQLCmd.ExecuteReader
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical) : Me.Cursor = Cursors.Default : Exit Sub
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            S_Enabled()
        End If
        ' Column indexes follow the select list: 0 Number, 1 Code, 2 Name, 3 SNoNameE, 4 Rased, 5
        ' RMoney, 6 SRasedE, 7 Phone3, 8 SSelect.
        DG.Columns(1).HeaderText = "Account Code"
        DG.Columns(2).HeaderText = "Account Name"
        DG.Columns(3).HeaderText = "AC Type"
        DG.Columns(4).HeaderText = "Balance"
        DG.Columns(5).HeaderText = "Curr Code"
        DG.Columns(6).HeaderText = "BLNC Type"
        DG.Columns(7).HeaderText = "Mobile No."
        DG.Columns(8).HeaderText = "#"

        ' Number stays in the grid, hidden, because P04, P05 and DG_Click read the record key from
        ' column 0.
        DG.Columns(0).Visible = False 'ÑÞã ÇáãÓÊÎÏã
        DG.Columns(1).Width = 80 'ÑÞã ÇáÍÓÇÈ
        DG.Columns(3).Width = 55 'äæÚ ÇáÍÓÇÈ
        DG.Columns(4).Width = 100 'ÇáÑÕíÏ ÇáÍÇáí
        DG.Columns(5).Width = 45 'ÇáÚãáÉ
        DG.Columns(6).Width = 40 'äæÚ ÇáÑÕíÏ
        DG.Columns(7).Width = 180 'ÇáåÇÊÝ 3
        DG.Columns(8).Width = 20 'ÇáÊÔíÐ ÇáËÇäí
        ' Both balance columns, 4 and 6, are shown or hidden together by Users_CheckL(6).
        DG.Columns(4).Visible = Users_CheckL(6)
        DG.Columns(6).Visible = Users_CheckL(6)
        DG.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        ' The total counts the rows currently loaded, so it reflects every active filter.
        If DG.RowCount > 0 Then
            TQty.Text = "Accounts Total : " & DG.Rows.Count
        Else : TQty.Text = "Accounts Total : 0"
        End If
        Me.Cursor = Cursors.Default 'ÇáãÄÔÑ ÇáÚÇÏí
    End Sub
    '-----------------------------------------------------------------
    ' CELL_FORMATTING (áÊáæíä ÇáÎáíÉ ÇáãÎÊÇÑÉ)
    '-----------------------------------------------------------------
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Runs for each formatted cell but only sets grid-wide styles: yellow rows alternating
        ' with white ones.
        DG.DefaultCellStyle.BackColor = Color.Yellow
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    '-----------------------------------------------------------------
    ' SizeChanged (ÊÚÏíá ÃÈÚÇÏ ÇáÚäÇÕÑ ÇáãÄÞÊÉ åäÇ)
    '-----------------------------------------------------------------
    Private Sub FrmALE1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        ' Xi measures how much the grid widened. For example, a width of 600 becoming 700 gives Xi
        ' = 100, so the labels, boxes and checkboxes shift 100 right and SName and SubTotal grow
        ' by 100. A shrink gives a negative Xi.
        GroupBox1.Width = Me.Width - 40
        Xi = DG.Width
        DG.Width = GroupBox1.Width
        Xi = DG.Width - Xi
        Label5.Left = Label5.Left + Xi
        KindE.Left = KindE.Left + Xi
        Label6.Left = Label6.Left + Xi
        NameKhE.Left = NameKhE.Left + Xi
        SName.Width = SName.Width + Xi
        CheckBox1.Left = CheckBox1.Left + Xi
        CheckBox2.Left = CheckBox2.Left + Xi
        SubTotal.Width = SubTotal.Width + Xi
        ' The grid takes the form height left after the toolstrip, group box, subtotal strip and a
        ' fixed 62.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        ' TQty gets a third of SubTotal, rounded by CInt, e.g. 500 / 3 = 166.67 becomes 167.
        TQty.Width = CInt(SubTotal.Width / 3)
    End Sub
    '-----------------------------------------------------------------
    Private Sub FrmALE1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes with Cancel; F5 reruns the query with the current filters.
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    '-----------------------------------------------------------------
    ' هذاالأمر لتحميل نموذج العميل
    '-----------------------------------------------------------------
    Private Sub FrmALE1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' SSelect is reset to '' through Data_UpDate with no Where text, unlike the per-row calls
        ' in DG_Click, so earlier marks do not show in the new list.
        Data_UpDate("ACC_A", "[SSelect] = ''", "")
        Me.Is_SP = False
        TSFilter = ""
        ' Users_Check(10) is forced False while this form is open; its previous value is saved in
        ' Ek and put back by FormClosing.
        Ek = Users_Check(10)
        Users_Check(10) = False
        ' tCode and tName prefill the filters while Is_SP is still False, then a single Flex_Ref
        ' loads the list.
        SCode.Text = tCode   'ÑÞã ÇáÍÓÇÈ
        SName.Text = tName   'ÇÓã ÇáÍÓÇÈ
        Me.Is_SP = True
        Flex_Ref()
    End Sub
    '-----------------------------------------------------------------
    Private Sub FrmALE1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Restores the value of Users_Check(10) that Load saved in Ek.
        Users_Check(10) = Ek
    End Sub
    '-----------------------------------------------------------------
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        ' Closing with Cancel tells the caller that no row was chosen.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click '«· ’›Ì…
        ' T_NumRec is set to 101 before FrmFilterE opens. When PassGo is set afterwards, SFilter
        ' becomes TSFilter and stays in every later query until the form closes.
        T_NumRec = 101
        FrmFilterE.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click 'P03  ÚÑÖ «·ÕÝ
        ' Yes is returned only when at least one row exists.
        If DG.RowCount > 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.Yes
            DG.Focus()
            Me.Close()
        End If
    End Sub
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click 'P04  --- Edit ---
        ' Opens FrmANE1 for the current row. The record number comes from hidden column 0 through
        ' Val then CInt, so an empty cell gives 0. Is_Save(0) is cleared first so that only a save
        ' in the dialog sets it. Afterwards just this row is refreshed by Write_DG, using Ni.
        On Error Resume Next
        Dim FE04 As New FrmANE1
        tCodeR = ""
        DG.Focus()
        New_Edit(0) = P04.Enabled
        Is_Save(0) = False
        T_NumRec = CInt(Val(DG.Item(0, DG.CurrentRow.Index).Value))
        Ni = T_NumRec
        FE04.ShowDialog(Me)
        If Is_Save(0) Then Write_DG()
    End Sub
    '-----------------------------------------------------------------
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click                  '  --- Add ---
        ' Opens FrmANE1 with T_NumRec 0 and New_Edit(0) True. tCodeR starts empty and takes the
        ' CodeR of the current row's record only when rows exist and the record is found. After a
        ' save the whole list is reloaded so the new record appears in its sorted place.
        On Error Resume Next
        Dim FE05 As New FrmANE1
        tCodeR = ""
        T_NumRec = 0
        If DG.RowCount > 0 Then
            DG.Focus()
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Number] = " & DG.Item(0, DG.CurrentRow.Index).Value
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                ' Read is called before HasRows is tested; on an empty result both are false and
                ' tCodeR stays "".
                If GDR.HasRows Then tCodeR = GDR.Item("CodeR")
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Number] = " & DG.Item(0, DG.CurrentRow.Index).Value
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows Then tCodeR = AccessDR.Item("CodeR")
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Number = " & DG.Item(0, DG.CurrentRow.Index).Value
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows Then tCodeR = MyDR.Item("CodeR")
                MyDR.Close()
            End If
        End If
        Is_Save(0) = False
        New_Edit(0) = True
        FE05.ShowDialog(Me)
        If Is_Save(0) Then Flex_Ref()
    End Sub
    '-----------------------------------------------------------------
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click '«· ÕœÌÀ
        ' Reloads the list with all current filters.
        Flex_Ref()
    End Sub
    '-----------------------------------------------------------------
    Private Sub SCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SCode.TextChanged, SName.TextChanged, KindE.TextChanged, NameKhE.TextChanged
        ' Every keystroke in any of the four filter boxes reruns the full query.
        Flex_Ref()
    End Sub
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged
        ' Toggling either checkbox adds or drops its clause on the next query.
        Flex_Ref()
    End Sub
    '-----------------------------------------------------------------
    Private Sub SCode_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown, KindE.KeyDown, NameKhE.KeyDown
        ' Enter in a filter box moves focus to the grid, where a second Enter picks the row.
        If e.KeyCode = Keys.Enter Then DG.Focus()
    End Sub
    '-----------------------------------------------------------------
    Private Sub DG_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        ' SuppressKeyPress stops the grid from moving to the next row before the form closes with
        ' OK.
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub
    Private Sub DG_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DG.MouseDoubleClick
        ' A double click returns OK only when the grid has rows.
        If DG.RowCount > 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub
    Private Sub DG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DG.Click
        ' Toggles the mark in the last column (SSelect, header "#") between "" and "X", writing it
        ' to ACC_A by Number and then setting the cell to match without a reload. The hit test
        ' turns the mouse position into grid coordinates so that clicks on headers or empty space
        ' change nothing.
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        If DG.HitTest(DG.PointToClient(Control.MousePosition).X, DG.PointToClient(Control.MousePosition).Y).Type <> DataGridViewHitTestType.Cell Then Exit Sub
        ' A blank cell becomes "X" and a marked cell becomes "", so clicking the same row twice
        ' leaves it unmarked.
        If DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "" Then
            Data_UpDate("ACC_A", "[SSelect] = '" & "X" & "'", " Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value))
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "X"
        Else
            Data_UpDate("ACC_A", "[SSelect] = ''", " Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value))
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = ""
        End If
    End Sub
End Class
