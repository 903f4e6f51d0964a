' Lists active Employee rows (Mos = 1) in a grid, filtered by a date range on a column chosen with
' five option buttons, by LIKE patterns from the code, name and job type boxes, and by an optional
' extra fragment from the filter dialog. Flex_Ref takes the WHERE text from Reading_Record, runs
' it on whichever of SQL Server, Access or MySQL is configured, and binds a fresh DataTable to DG.
' Get_Fields fills the hidden column, caption and width lists used for sizing. Is_SP blocks every
' refresh until Load has finished. Editing talks to FrmZNE6 only through the shared T_NumRec,
' New_Edit(29) and Is_Save(29) values.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient

Public Class FrmZAE6
    ''' <summary>
    ''' Holds the width change of GroupBox1 during one SizeChanged pass.
    ''' </summary>
    Private Xi As Integer
    Private DT As New DataTable
    ''' <summary>
    ''' While False, Flex_Ref returns at once, so events raised while Load is still filling controls
    ''' run no query.
    ''' </summary>
    Private Is_SP As Boolean = False
    ''' <summary>
    ''' The four hidden lists run in parallel: the same index describes one grid column in each.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' SQL fragment from FrmFilterE, appended right after the built WHERE; empty until the filter
    ''' dialog returns PassGo.
    ''' </summary>
    Dim TSFilter As String
    Dim SWhere As String, STable As String, SS_Date As String
    ''' <summary>
    ''' Writes the WHERE clause into S1. Date bounds are inclusive and quoted for SQL Server and
    ''' MySQL but wrapped in # for Access.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then
            S1 = " Where [" & SS_Date & "] >= '" & Format(FDate.Value, R_Date) & "' And [" & SS_Date & "] <= '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            S1 = " Where [" & SS_Date & "] >= #" & Format(FDate.Value, R_Date) & "# And [" & SS_Date & "] <= #" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            S1 = " Where [" & SS_Date & "] >= '" & Format(FDate.Value, R_Date) & "' And [" & SS_Date & "] <= '" & Format(TDate.Value, R_Date) & "'"
        End If

        ' Access gets positional ? markers, so the four parameters in Flex_Ref must be added in
        ' the order Code, NameA, NameE, JobType; the names given there are ignored.
        If DatabaseType = DatabaseTypes.Access Then
            S1 &= " And [Code] Like ? And [NameA] Like ? And [NameE] Like ? And [JobType] Like ? And [Mos] = 1"
        Else
            S1 &= " And [Code] Like @PCode And [NameA] Like @PNameA And [NameE] Like @PNameE And [JobType] Like @PJobType And [Mos] = 1"
        End If

        If DatabaseType = DatabaseTypes.MySql Then S1 = Replace_MySql(S1)
    End Sub
    ''' <summary>
    ''' Seeds index 0 with the Number key at width 0, so the first grid column stays hidden but
    ''' remains readable as DG.Item(0, ...) by delete and edit. Read_Records then appends the rest
    ''' using the same 153 that P02 and P08 place in T_NumRec.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        Field_List.Items.Add("Number")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        Call Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 153)
    End Sub
    Private Sub Auto_Size()
        On Error Resume Next
        Call Get_Fields()
        Me.Top = 20
        Me.Left = 20
        ' Resizing here raises SizeChanged, which lays out the child controls.
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
    End Sub
    Private Sub FrmZAE6_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        ' Example: GroupBox1 at 900 and the form now 1040 make the box 1000, so Xi = 100. The date
        ' and option controls move right by 100, and the grid and name boxes grow by 100.
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi
        DG.Width = DG.Width + Xi
        Label8.Left = Label8.Left + Xi
        FDate.Left = FDate.Left + Xi
        Label7.Left = Label7.Left + Xi
        TDate.Left = TDate.Left + Xi
        Option1.Left = Option1.Left + Xi
        Option2.Left = Option2.Left + Xi
        Option3.Left = Option3.Left + Xi
        Option4.Left = Option4.Left + Xi
        Option5.Left = Option5.Left + Xi
        NameA.Width = NameA.Width + Xi
        NameE.Width = NameE.Width + Xi
        SubTotal.Width = SubTotal.Width + Xi
        ' The grid takes the height left after the toolbar, the group box, the subtotal strip and
        ' a fixed 62 margin.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        TQty.Width = CInt(SubTotal.Width / 3)
    End Sub
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P03.Enabled = True
            P04.Enabled = True
            P06.Enabled = True
            P09.Enabled = True
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
        End If
        ' Runs after both branches, so P08 depends only on the user's permission and never on the
        ' row count.
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub
        Cursor = Cursors.WaitCursor
        Call Reading_Record(SWhere)
        ' Unbinds and replaces DT before loading, so a changed column set starts from an empty
        ' table.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        DT = New DataTable
        ' Clears any earlier error so that the check after the query reports only failures of this
        ' load.
        Err.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New SqlCommand("SELECT [Number], " & STable & " FROM Employee" & SWhere & TSFilter & " Order By [" & SS_Date & "], [Code]", GSQLConnection)
            ' Code and NameA match anywhere in the value; NameE and JobType below match only as
            ' prefixes. For example, NameA "ali" becomes "%ali%" and NameE "Jo" becomes "Jo%".
            GSQLCmd.Parameters.AddWithValue("@PCode", "%" & SCode.Text & "%")
            GSQLCmd.Parameters.AddWithValue("@PNameA", "%" & NameA.Text & "%")
            GSQLCmd.Parameters.AddWithValue("@PNameE", NameE.Text & "%")
            GSQLCmd.Parameters.AddWithValue("@PJobType", JobType.Text & "%")
            GDR = GSQLCmd.ExecuteReader()
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            Call S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("SELECT [Number], " & STable & " FROM Employee" & SWhere & TSFilter & " Order By [" & SS_Date & "], [Code]", AccessConnection)
            AccessCmd.Parameters.AddWithValue("@PCode", "%" & SCode.Text & "%")
            AccessCmd.Parameters.AddWithValue("@PNameA", "%" & NameA.Text & "%")
            AccessCmd.Parameters.AddWithValue("@PNameE", NameE.Text & "%")
            AccessCmd.Parameters.AddWithValue("@PJobType", JobType.Text & "%")
            AccessDR = AccessCmd.ExecuteReader()
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            Call S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySqlCommand("SELECT Number, " & STable & " FROM Employee" & SWhere & TSFilter & " Order By " & SS_Date & ", Code", MySQLConnection)
            MySQLCmd.Parameters.AddWithValue("@PCode", "%" & SCode.Text & "%")
            MySQLCmd.Parameters.AddWithValue("@PNameA", "%" & NameA.Text & "%")
            MySQLCmd.Parameters.AddWithValue("@PNameE", NameE.Text & "%")
            MySQLCmd.Parameters.AddWithValue("@PJobType", JobType.Text & "%")
            MyDR = MySQLCmd.ExecuteReader()
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            Call S_Enabled()
        End If
        ' Under On Error Resume Next a failed query falls through to here. The grid is then left
        ' empty, and the message is shown once.
        If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)
        If DG.RowCount > 0 Then TQty.Text = "Records Total : " & DG.Rows.Count Else TQty.Text = "Records Total : 0"
        Cursor = Cursors.Default
    End Sub
    Private Sub Card_Closed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        ' Used only when the editor opens modeless; refreshes after it closes if it saved.
        If Is_Save(29) Then Flex_Ref()
    End Sub
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Yellow
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub FrmZAE6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    Private Sub FrmZAE6_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Setting Option1 last raises CheckedChanged, which picks the date column, fetches its
        ' date range and runs the first query now that Is_SP is True.
        Is_SP = False
        TSFilter = ""
        Call Auto_Size()
        Call Read_Text_Where(JobType, "Employee", "JobType", " Where Mos = 1")
        Is_SP = True
        Option1.Checked = True
    End Sub
    Private Sub FrmZAE6_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        ' The filter dialog reads this shared value to learn which field set to offer.
        T_NumRec = 153
        FrmFilterE.ShowDialog(Me)
        If PassGo = True Then
            TSFilter = SFilter
            Call Flex_Ref()
        End If
    End Sub
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next
        ' Users with check 1 are asked first; 6 is the Yes result of MsgBox. Everyone else
        ' proceeds as if they had answered Yes.
        If Users_Check(1) = True Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle)
        Else
            T_NumRec = 6
        End If

        If T_NumRec = 6 Then
            Cursor = Cursors.WaitCursor
            Call Open_Net()
            ' Deletes each selected row by its Number key. A row leaves the grid only after its
            ' delete raised no error, and the loop stops at the first failure.
            For Each DGR As DataGridViewRow In DG.SelectedRows
                Err.Clear()
                Call Data_Delete("Employee", " Where [Number] = " & DG.Item(0, DGR.Index).Value)
                If Err.Number <> 0 Then
                    MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
                    Exit For
                End If
                DG.Rows.RemoveAt(DGR.Index)
                Application.DoEvents()
            Next
            Cursor = Cursors.Default
            Call S_Enabled()
            Call Close_Net()
            If DG.RowCount > 0 Then TQty.Text = "Records Total : " & DG.Rows.Count Else TQty.Text = "Records Total : 0"
        End If
    End Sub
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim frmtmp As New FrmZNE6()
        DG.Focus()
        ' The editor opens writable only when P04 is enabled.
        New_Edit(29) = P04.Enabled
        Is_Save(29) = False
        ' The editor loads the record whose Number is in the hidden first column of the current
        ' row.
        T_NumRec = CInt(Val(DG.Item(0, DG.CurrentRow.Index).Value))
        ' Users with check 10 get a modeless editor that refreshes through Card_Closed. Otherwise
        ' the modal call waits, and the check after it refreshes.
        If Users_Check(10) Then
            AddHandler frmtmp.FormClosed, AddressOf Card_Closed
            frmtmp.Show(Me)
        Else
            frmtmp.ShowDialog(Me)
        End If
        If Is_Save(29) Then Call Flex_Ref()
    End Sub
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim frmtmp As New FrmZNE6()
        ' Zero tells the editor to start a new record instead of loading one.
        T_NumRec = 0
        Is_Save(29) = False
        New_Edit(29) = True
        If Users_Check(10) Then
            AddHandler frmtmp.FormClosed, AddressOf Card_Closed
            frmtmp.Show(Me)
        Else
            frmtmp.ShowDialog(Me)
        End If
        If Is_Save(29) Then Call Flex_Ref()
    End Sub
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = "* Machines Table *"
        Footer = TQty.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Call Flex_Ref()
    End Sub
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 153
        ' After FrmFixedE confirms, the column lists are rebuilt before requerying so that
        ' captions and widths match the new columns.
        FrmFixedE.ShowDialog(Me)
        If PassGo = True Then
            Call Get_Fields()
            Call Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelE.DG = DG
        ExpExcelE.ShowDialog(Me)
    End Sub
    Private Sub JobType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles JobType.SelectedIndexChanged
        Call Flex_Ref()
    End Sub
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown, NameA.KeyDown, FDate.KeyDown, TDate.KeyDown, JobType.KeyDown, NameE.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    Private Sub Option1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option1.CheckedChanged, Option2.CheckedChanged, Option3.CheckedChanged, Option4.CheckedChanged, Option5.CheckedChanged
        ' Maps the checked option to the column used both for the date range and as the first sort
        ' key.
        If Option1.Checked = True Then SS_Date = "JoiningDate"
        If Option2.Checked = True Then SS_Date = "PassportIssueDate"
        If Option3.Checked = True Then SS_Date = "PassportExpiryDate"
        If Option4.Checked = True Then SS_Date = "ResidentIssueDate"
        If Option5.Checked = True Then SS_Date = "ResidentExpiryDate"
        ' Hands the date pickers and the chosen column to Get_Dates_As_Name before requerying.
        Call Get_Dates_As_Name(FDate.Value, TDate.Value, "Employee", SS_Date, " Where Mos = 1")
        Call Flex_Ref()
    End Sub
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key keeps the grid from moving to the next row, so CurrentRow is
            ' still the row the user pressed Enter on; the steps then mirror P04.
            e.SuppressKeyPress = True
            Dim frmtmp As New FrmZNE6()
            T_NumRec = CInt(Val(DG.Item(0, DG.CurrentRow.Index).Value))
            New_Edit(29) = P04.Enabled
            Is_Save(29) = False
            If Users_Check(10) Then
                AddHandler frmtmp.FormClosed, AddressOf Card_Closed
                frmtmp.Show(Me)
            Else
                frmtmp.ShowDialog(Me)
            End If
            If Is_Save(29) Then Call Flex_Ref()
        End If
    End Sub
End Class
