Imports ADODB
Public Class FrmANA3
    ''' <summary>
    ''' Xi holds how far GroupBox1's width changed during the current resize, so the other controls
    ''' can be shifted by the same amount.
    ''' </summary>
    Dim i, Xi As Integer
    ''' <summary>
    ''' DataSet1 backs the grid. DataSet2 receives the one-row totals query and is emptied after
    ''' each read.
    ''' </summary>
    Dim DataSet1, DataSet2 As New DataSet
    Dim TableName As String = ""
    ''' <summary>
    ''' Field_List, Width_List, Caption1_List and Caption2_List are parallel lists: entry n of each
    ''' describes the same grid column.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    ''' <summary>
    ''' TSFilter is appended verbatim after each WHERE clause, so it must be empty or start with its
    ''' own connective. STable is passed to Read_Records in Get_Fields and then placed after
    ''' [Number] in the grid SELECT.
    ''' </summary>
    Dim TSFilter, STable As String
    Dim LastCol, LastRow As Integer
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    Dim DataRc As New OleDb.OleDbDataAdapter

    ''' <summary>
    ''' Entry 0 is added here with width "0" and empty captions. This matches the [Number] column
    ''' that Flex_Ref always selects first, and Read_Records, given 17, appends the remaining
    ''' columns.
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

        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 17)
    End Sub

    Private Sub Auto_Size()
        On Error Resume Next
        ' Fields must be loaded before Flex_Ref runs, because its query uses STable.
        Get_Fields()

        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
    End Sub

    Private Sub FrmANA3_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        ' Xi is measured as the difference in GroupBox1's width. For example, a form going from
        ' 800 to 1000 wide with GroupBox1 at 760 sets GroupBox1 to 960 and Xi to 200, and DG,
        ' SMoney and SubTotal move or grow by 200.
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi

        DG.Width = DG.Width + Xi
        SMoney.Left = SMoney.Left + Xi
        SubTotal.Width = SubTotal.Width + Xi

        ' DG takes the height left after the tool strip, the group box, the totals strip and a
        ' 62-pixel margin.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62

        ' Each total label gets a quarter of SubTotal's width, and CInt rounds the quarter. For
        ' example, 1001 / 4 = 250.25 becomes 250.
        Maden.Width = CInt(SubTotal.Width / 4)
        Daen.Width = CInt(SubTotal.Width / 4)
        RMaden.Width = CInt(SubTotal.Width / 4)
        RDaen.Width = CInt(SubTotal.Width / 4)
    End Sub

    Private Sub S_Enabled()
        On Error Resume Next
        ' With rows, each button takes its state from Users_CheckL; with no rows, they are all
        ' switched off.
        If DG.RowCount > 0 Then
            P04.Enabled = Users_CheckL(2)
            P06.Enabled = Users_CheckL(158)
            P09.Enabled = Users_CheckL(158)
            P10.Enabled = Users_CheckL(153)
            P12.Enabled = Users_CheckL(158)
        Else
            P04.Enabled = False
            P12.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
        End If

        ' P08 is set outside the If, so this value replaces the False given in the empty branch.
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub

    Private Sub Flex_Ref()
        ' Any error jumps to Flex_Err, which clears DataSet2, closes TempCon and restores the
        ' cursor before showing the message.
        On Error GoTo Flex_Err
        Me.Cursor = Cursors.WaitCursor

        DataSet1.Clear()

        TempCon.Open()
        ' The grid is unbound before the new query fills DataSet1, then rebound to the same table
        ' name.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        ' The grid shows [Number] plus the STable columns, only for rows with [Number] > 0,
        ' narrowed by TSFilter and sorted by [Code].
        DataRc = New OleDb.OleDbDataAdapter("SELECT [Number], " & STable & " FROM [" & TableName & "] Where [Number] > 0" & TSFilter & " Order By [Code]", TempCon)
        DataRc.Fill(DataSet1, TableName)
        DG.DataSource = DataSet1
        DG.DataMember = TableName

        ' Button states and column layout depend on the freshly bound rows, so they must follow
        ' the bind.
        S_Enabled()
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)

        If DG.RowCount > 0 Then
            ' Users_Check(33) decides whether each amount is multiplied or divided by [SolM]
            ' before summing. The totals skip rows where [NoName] is true, rather than using the
            ' grid's [Number] > 0 condition.
            If Users_Check(33) = True Then
                DataRc = New OleDb.OleDbDataAdapter("Select Sum([Maden] * [SolM]) AS SMaden, Sum([Daen] * [SolM]) AS SDaen, Sum([RMaden] * [SolM]) AS SRMaden, Sum([RDaen] * [SolM]) AS SRDaen FROM [" & TableName & "] Where [NoName] = False" & TSFilter, TempCon)
                DataRc.Fill(DataSet2, TableName)
            Else
                DataRc = New OleDb.OleDbDataAdapter("Select Sum([Maden] / [SolM]) AS SMaden, Sum([Daen] / [SolM]) AS SDaen, Sum([RMaden] / [SolM]) AS SRMaden, Sum([RDaen] / [SolM]) AS SRDaen FROM [" & TableName & "] Where [NoName] = False" & TSFilter, TempCon)
                DataRc.Fill(DataSet2, TableName)
            End If

            ' A NULL sum turns into an empty string, which Val reads as 0. The result is rounded
            ' to Users_Digits places, so 1234.5678 with 2 digits shows 1234.57.
            Maden.Text = "مجموع مدين : " & Math.Round(Val(DataSet2.Tables(TableName).Rows(0).Item("SMaden").ToString), Users_Digits)
            Daen.Text = "مجموع دائن : " & Math.Round(Val(DataSet2.Tables(TableName).Rows(0).Item("SDaen").ToString), Users_Digits)
            RMaden.Text = "رصيد مدين : " & Math.Round(Val(DataSet2.Tables(TableName).Rows(0).Item("SRMaden").ToString), Users_Digits)
            RDaen.Text = "رصيد دائن : " & Math.Round(Val(DataSet2.Tables(TableName).Rows(0).Item("SRDaen").ToString), Users_Digits)

            ' Clearing DataSet2 ensures the next refresh's Fill leaves one row, so Rows(0) holds
            ' the new sums.
            DataSet2.Clear()
        Else
            Maden.Text = "مجموع مدين : 0"
            Daen.Text = "مجموع دائن : 0"
            RMaden.Text = "رصيد مدين : 0"
            RDaen.Text = "رصيد دائن : 0"
        End If

        TempCon.Close()

        Me.Cursor = Cursors.Default
        Exit Sub
Flex_Err:
        DataSet2.Clear()
        TempCon.Close()
        Me.Cursor = Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub FrmANA3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub

    Private Sub FrmANA3_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' TTi names the temporary table this form reads, and FormClosing drops that table.
        TableName = TTi

        Call Auto_Size()

        TSFilter = ""

        ' tCodeR is appended to SMoney's existing caption once, at load.
        SMoney.Text = SMoney.Text & tCodeR

        Call Flex_Ref()

        Me.Text = "ميزان المراجعة - خلال الفترة من " & F_Date & " ولغاية " & T_Date
    End Sub

    Private Sub FrmANA3_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The ADODB connection is closed first if its State is 1 (open), since Open on an already
        ' open connection raises an error.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb", "", "", -1)
        dbTemp.Execute("Drop table [" & TableName & "]")
        dbTemp.Close()
        DataSet1.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        ' The number 17 matches the one Get_Fields passes to Read_Records. The filter returned in
        ' SFilter is only applied when PassGo is set.
        T_NumRec = 17

        FrmFilterA.ShowDialog(Me)

        If PassGo Then
            TSFilter = SFilter
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' This handler also runs on a grid double-click. It passes the current row's [Number] in
    ''' T_NumRec and shows FrmANA1 modeless or modal depending on Users_Check(10). Unlike the Enter
    ''' key handler, it does not refresh afterwards.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DG.MouseDoubleClick, P04.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub

        Dim Fra As New FrmANA1
        tCodeR = ""

        DG.Focus()

        GSearch(0) = ""
        New_Edit(0) = P04.Enabled
        Is_Save(0) = False

        T_NumRec = CInt(Val(DG(0, DG.CurrentRow.Index).Value))

        If Users_Check(10) = True Then
            Fra.Show(Me)
        Else
            Fra.ShowDialog(Me)
        End If
    End Sub

    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' Header and Footer are set before printing so the page carries the period title and the
        ' current total labels.
        Header = "ميزان المراجعة - خلال الفترة من " & F_Date & " ولغاية " & T_Date
        Footer = Maden.Text & "    " & Daen.Text & "    " & RMaden.Text & "    " & RDaen.Text

        ClassPrinterA.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Call Flex_Ref()
    End Sub

    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 17

        FrmFixedA.ShowDialog(Me)

        If PassGo Then
            ' Fields are reread before refreshing, so STable and the column lists are rebuilt
            ' before the query runs.
            Call Get_Fields()
            Call Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelA.DG = DG
        ExpExcelA.ShowDialog(Me)
    End Sub

    Private Sub P10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P10.Click
        ' This looks up [Code] in ACC_A for the current row's [Number], using whichever provider
        ' DatabaseType selects. tCode keeps its previous value when no row matches.
        If DG.RowCount > 0 Then
            Dim Fr As New FrmAAA2

            DG.Focus()

            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Number] = " & DG(0, DG.CurrentRow.Index).Value
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                If GDR.HasRows Then tCode = GDR("Code")
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Number] = " & DG(0, DG.CurrentRow.Index).Value
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows Then tCode = AccessDR("Code")
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Number = " & DG(0, DG.CurrentRow.Index).Value
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows Then tCode = MyDR("Code")
                MyDR.Close()
            End If

            If Users_Check(10) = True Then
                Fr.Show(Me)
            Else
                Fr.ShowDialog(Me)
            End If
        End If
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next

        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key stops the grid from moving to the next row, so the current row's
            ' [Number] is the one read.
            e.SuppressKeyPress = True
            Dim Frac As New FrmANA1

            T_NumRec = CInt(Val(DG(0, DG.CurrentRow.Index).Value))
            tCodeR = ""
            New_Edit(0) = P04.Enabled

            Is_Save(0) = False

            If Users_Check(10) = True Then
                GSearch(0) = ""
                Frac.Show(Me)
            Else
                GSearch(0) = ""
                Frac.ShowDialog(Me)
            End If

            ' Refreshes only when FrmANA1 set Is_Save(0). With the modeless Show, this check runs
            ' immediately after the form opens.
            If Is_Save(0) Then Call Flex_Ref()
        End If
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Sets the yellow row and white alternating row colours on every formatting call.
        DG.DefaultCellStyle.BackColor = Color.Yellow
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
End Class
