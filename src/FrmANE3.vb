Imports ADODB
Imports System.Data.OleDb

''' <summary>
''' Form that lists the rows of a temporary table in the grid DG and shows four debit and credit
''' sums for them below it. Flex_Ref reloads the grid and the sums, and the form drops the temporary
''' table when it closes.
''' </summary>
Public Class FrmANE3
    Dim i As Integer
    ''' <summary>
    ''' Holds GroupBox1's width before a resize and then how much that width changed.
    ''' </summary>
    Dim Xi As Integer
    Dim DataSet1 As New DataSet
    Dim DataSet2 As New DataSet
    ''' <summary>
    ''' Set from TTi on load. It names both the table in the temp database and the DataTable inside
    ''' DataSet1 and DataSet2.
    ''' </summary>
    Dim TableName As String = ""
    ''' <summary>
    ''' Field_List, Width_List, Caption1_List and Caption2_List are parallel lists: the same index
    ''' describes the same column.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    ''' <summary>
    ''' Appended straight after the existing Where conditions in both queries, so any non-empty
    ''' filter must start with its own connector, such as " And ...".
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' Spliced into the grid query right after "[Number], " as the rest of the column list.
    ''' </summary>
    Dim STable As String
    Dim LastCol As Integer
    Dim LastRow As Integer
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    Dim DataRc As New OleDbDataAdapter
    ''' <summary>
    ''' Clears all four column lists and puts the Number column at index 0 with width "0" and empty
    ''' captions. Read_Records then appends the remaining columns under record 117, which keeps the
    ''' lists aligned with the query's column order.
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

        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 117)
    End Sub
    ''' <summary>
    ''' Loads the column lists first, then places the form 20 pixels inside the main window and
    ''' makes it 40 pixels narrower than FrmMain's tool strip.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Get_Fields()
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
    End Sub
    ''' <summary>
    ''' Widens DG and SubTotal by the same amount GroupBox1 grew. For example, if the form goes from
    ''' 940 to 1000 wide, GroupBox1 goes from 900 to 960, so Xi is 60 and both controls gain 60. The
    ''' grid height fills whatever space the tool strip, group box and subtotal area leave, less 62.
    ''' </summary>
    Private Sub FrmANE3_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        Xi = Me.GroupBox1.Width
        Me.GroupBox1.Width = Me.Width - 40
        Xi = Me.GroupBox1.Width - Xi

        Me.DG.Width = Me.DG.Width + Xi
        Me.SubTotal.Width = Me.SubTotal.Width + Xi
        Me.DG.Height = Me.Height - Me.ToolStrip1.Height - Me.GroupBox1.Height - Me.SubTotal.Height - 62
        ' Each of the four total labels takes a quarter of SubTotal's width.
        Maden.Width = SubTotal.Width / 4
        Daen.Width = SubTotal.Width / 4
        RMaden.Width = SubTotal.Width / 4
        RDaen.Width = SubTotal.Width / 4
    End Sub
    ''' <summary>
    ''' With rows present, each button follows its permission check. With no rows, they are all
    ''' switched off.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If Me.DG.RowCount > 0 Then
            Me.P04.Enabled = Users_CheckL(2)
            Me.P06.Enabled = Users_CheckL(158)
            Me.P09.Enabled = Users_CheckL(158)
            Me.P10.Enabled = Users_CheckL(153)
            Me.P12.Enabled = Users_CheckL(158)
        Else
            Me.P04.Enabled = False
            Me.P12.Enabled = False
            Me.P06.Enabled = False
            Me.P08.Enabled = False
            Me.P09.Enabled = False
            Me.P10.Enabled = False
        End If
        ' Runs after the If in both branches, so P08 follows its permission even when the grid is
        ' empty.
        Me.P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub
    ''' <summary>
    ''' Rebinds the grid to a fresh query of the temp table, then fills the four total labels. Every
    ''' path out closes TempCon and restores the cursor, including the error path.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error GoTo Flex_Err
        Me.Cursor = Cursors.WaitCursor
        DataSet1.Clear()

        TempCon.Open()
        ' The grid's old binding is cleared before DataSet1 is refilled and bound again under
        ' TableName.
        Me.DG.DataBindings.Clear()
        Me.DG.DataMember = ""
        Me.DG.ClearSelection()
        Me.DG.DataSource = Nothing
        DataRc = New OleDbDataAdapter("SELECT [Number], " & STable _
                                      & " FROM [" & TableName & "] Where [Number] > 0" _
                                      & TSFilter & " Order By [Code]", TempCon)
        DataRc.Fill(DataSet1, TableName)
        Me.DG.DataSource = DataSet1
        Me.DG.DataMember = TableName
        S_Enabled()
        Flex_Size_Caption(Me.DG, Field_List, Caption2_List, Width_List)
        If DG.RowCount > 0 Then
            ' The permission check chooses whether each amount is multiplied or divided by SolM
            ' before summing. Only rows with NoName = False are counted, and the [Number] > 0
            ' condition is not applied here.
            If Users_Check(33) Then
                DataRc = New OleDbDataAdapter("Select Sum([Maden] * [SolM]) AS SMaden, Sum([Daen] * [SolM]) AS SDaen, Sum([RMaden] * [SolM]) AS SRMaden, Sum([RDaen] * [SolM]) AS SRDaen FROM [" & TableName & "] Where [NoName] = False" & TSFilter, TempCon)
                DataRc.Fill(DataSet2, TableName)
            Else
                DataRc = New OleDbDataAdapter("Select Sum([Maden] / [SolM]) AS SMaden, Sum([Daen] / [SolM]) AS SDaen, Sum([RMaden] / [SolM]) AS SRMaden, Sum([RDaen] / [SolM]) AS SRDaen FROM [" & TableName & "] Where [NoName] = False" & TSFilter, TempCon)
                DataRc.Fill(DataSet2, TableName)
            End If
            ' Val of the text returns 0 for a null sum, which becomes an empty string. The result
            ' is rounded to Users_Digits places.
            Maden.Text = "Debits Total : " & Math.Round(Val(DataSet2.Tables(TableName).Rows(0).Item("SMaden").ToString), Users_Digits)
            Daen.Text = "Credits Total : " & Math.Round(Val(DataSet2.Tables(TableName).Rows(0).Item("SDaen").ToString), Users_Digits)
            RMaden.Text = "Debits Balance : " & Math.Round(Val(DataSet2.Tables(TableName).Rows(0).Item("SRMaden").ToString), Users_Digits)
            RDaen.Text = "Credits Balance : " & Math.Round(Val(DataSet2.Tables(TableName).Rows(0).Item("SRDaen").ToString), Users_Digits)
            ' Clearing DataSet2 after reading means the next fill again leaves its single sum row
            ' at Rows(0).
            DataSet2.Clear()
        Else
            Maden.Text = "Debits Total : 0"
            Daen.Text = "Credits Total : 0"
            RMaden.Text = "Debits Balance : 0"
            RDaen.Text = "Credits Balance : 0"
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

    Private Sub FrmANE3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    Private Sub FrmANE3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' TableName has to be set before Flex_Ref, and TSFilter is cleared so the first load is
        ' unfiltered.
        TableName = TTi
        Auto_Size()
        TSFilter = ""
        SMoney.Text = SMoney.Text & tCodeR

        Flex_Ref()
        Me.Text = "Trial Balance - From " & F_Date & " To " & T_Date
    End Sub

    Private Sub FrmANE3_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' A State of 1 is ADODB's open state. The connection is reopened on Temp.mdb in the
        ' application's Temp folder so the form's table can be dropped.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        dbTemp.Execute("Drop table [" & TableName & "]")
        dbTemp.Close()
        DataSet1.Clear()

    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' T_NumRec is set before the filter dialog opens. Only when PassGo comes back True does
    ''' SFilter become this form's filter and trigger a reload.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 117
        FrmFilterE.ShowDialog(Me)
        If PassGo = True Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Handles both the button and a double-click on the grid. The current row's Number, read from
    ''' column 0, goes into T_NumRec for FrmANE1, and New_Edit(0) passes along whether P04 is
    ''' enabled.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If Me.DG.RowCount = 0 Then Exit Sub
        Dim FrmAE2 As New FrmANE1
        tCodeR = ""
        DG.Focus()
        GSearch(0) = ""
        New_Edit(0) = Me.P04.Enabled
        Is_Save(0) = False
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        ' Users_Check(10) decides whether the editor opens modeless or modal.
        If Users_Check(10) Then
            FrmAE2.Show(Me)
        Else
            FrmAE2.ShowDialog(Me)
        End If

    End Sub
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' Header and Footer are set before printing, and the footer repeats the four total labels.
        Header = "Trial Balance - From " & F_Date & " To " & T_Date
        Footer = Me.Maden.Text & "    " & Me.Daen.Text & "    " & Me.RMaden.Text & "    " & Me.RDaen.Text
        ClassPrinterE.Print_DataGridView(Me.DG)
    End Sub

    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub

    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 117
        FrmFixedE.ShowDialog(Me)
        If PassGo = True Then
            ' The fixed-fields dialog can change the column setup, so the column lists are rebuilt
            ' before the reload.
            Get_Fields()
            Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelE.DG = DG
        ExpExcelE.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Looks up the current row's Code in ACC_A through the command object for the active database
    ''' type. If no row matches, tCode keeps its earlier value.
    ''' </summary>
    Private Sub P10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P10.Click
        If Me.DG.RowCount > 0 Then
            Dim FrmAA2 As New FrmAAE2
            DG.Focus()
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value)
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                If GDR.HasRows Then tCode = GDR("Code")
                GDR.Close()

            ElseIf DatabaseType = DatabaseTypes.Access Then

                AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value)
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows Then tCode = AccessDR("Code")
                AccessDR.Close()

            ElseIf DatabaseType = DatabaseTypes.MySql Then

                MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Number = " & Val(DG.Item(0, DG.CurrentRow.Index).Value)
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows Then tCode = MyDR("Code")
                MyDR.Close()
            End If
            If Users_Check(10) Then
                FrmAA2.Show(Me)
            Else
                FrmAA2.ShowDialog(Me)
            End If

        End If

    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key stops the grid from also moving to the next row on Enter.
            e.SuppressKeyPress = True
            Dim FrmAE2 As New FrmANE1
            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            tCodeR = ""
            New_Edit(0) = P04.Enabled
            Is_Save(0) = False
            If Users_Check(10) Then
                GSearch(0) = ""
                FrmAE2.Show(Me)
            Else
                GSearch(0) = ""
                FrmAE2.ShowDialog(Me)
            End If
            ' With ShowDialog, this check runs only after the editor closes, and the grid reloads
            ' only if Is_Save(0) came back True.
            If Is_Save(0) Then
                Flex_Ref()
            End If
        End If
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Sets the colours for the whole grid, so rows alternate between yellow and white.
        DG.DefaultCellStyle.BackColor = Color.Yellow
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
End Class
