' Shows one report table from the temporary database in a grid, with debit and credit totals and a
' result line worded for the statement named in NameKh. On load the form copies the shared report
' settings, builds the column lists through Get_Fields, sizes itself against the main form and
' calls Flex_Ref. Flex_Ref queries TableName, binds the grid, sets button rights and fills the
' totals. The filter button and F5 rerun Flex_Ref with TSFilter appended to its queries, and
' closing the form drops TableName from Temp.mdb.
Partial Public Class FrmANE4
    Inherits System.Windows.Forms.Form

    Private Sub Get_Fields()
        On Error Resume Next

        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        ' The first entry of each list pairs with [Number], which Flex_Ref always selects as the
        ' first column, ahead of the STable columns.
        Field_List.Items.Add("Number")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        ' The currency label decides whether Read_Records is given 149 or 148; P02_Click applies
        ' the same test before opening the filter dialog.
        If SMoney.Text = "Currency Used : Different" Then
            Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 149)
        Else
            Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 148)
        End If

    End Sub

    Private Sub Auto_Size()
        On Error Resume Next

        Get_Fields()

        Me.Top = 20
        Me.Left = 20
        ' Fits the form inside the main form with a 20-pixel margin, and the size change then lays
        ' out the controls through SizeChanged.
        Me.Width = My.Forms.FrmMain.ToolStrip1.Width - 40
        Me.Height = My.Forms.FrmMain.Height - 40

    End Sub

    Private Sub FrmANE4_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next

        ' Xi briefly holds the old group width, so growth from 800 to 1000 adds 200 to both the
        ' grid and the subtotal bar.
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi

        DG.Width = DG.Width + Xi
        SubTotal.Width = SubTotal.Width + Xi
        ' The grid takes the height left after the toolbar, group box, subtotal bar and a fixed
        ' 62-pixel allowance.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62

        Maden.Width = SubTotal.Width / 4
        Daen.Width = SubTotal.Width / 4
        Betwen.Width = SubTotal.Width / 4
        ToolText.Width = SubTotal.Width / 4
    End Sub

    Private Sub S_Enabled()

        On Error Resume Next

        ' With an empty grid the row actions are turned off; otherwise each follows the user's
        ' permission.
        If DG.RowCount > 0 Then
            P03.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)    'Search
            P04.Enabled = Users_CheckL(2)    'Edit
            P06.Enabled = Users_CheckL(160)    'Edit Expensive
            P09.Enabled = Users_CheckL(160)    'Delete Expensive
            P10.Enabled = Users_CheckL(153)    'Print2Laser
            P12.Enabled = Users_CheckL(160)    'Print
        Else
            P03.Enabled = False    'Search
            P04.Enabled = False    'Edit
            P12.Enabled = False    'Print
            P06.Enabled = False    'Edit Expensive
            P08.Enabled = False    'Refresh
            P09.Enabled = False    'Delete Expensive
            P10.Enabled = False    'Print2Laser
        End If

        ' Set after both branches, so Refresh follows the permission even when no rows were
        ' loaded.
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)    'Refresh
        If NameKh <> "Balance Sheet" Then
            P03.Enabled = False    'Search
        End If

    End Sub

    Private Sub Flex_Ref()

        On Error Resume Next

        Me.Cursor = Cursors.WaitCursor

        ' Unbinds the grid before DataSet1 is emptied and refilled, so it never shows rows from
        ' the previous query.
        DG.DataBindings.Clear()
        DG.DataMember = ""

        DG.ClearSelection()
        DG.DataSource = Nothing

        DataSet1.Clear()

        TempCon.Open()
        ' TSFilter is appended straight after the Number condition, so it must be empty or begin
        ' with a connector such as And.
        DataRc = New OleDb.OleDbDataAdapter("SELECT [Number], " & STable & " FROM [" & TableName & "] Where [Number] >= 0" & TSFilter & " Order By [Code]", TempCon)
        DataRc.Fill(DataSet1, TableName)

        DG.DataSource = DataSet1
        DG.DataMember = TableName

        S_Enabled()
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)

        If DG.RowCount > 0 Then
            ' The totals add only rows whose NoName is 0, under the same filter as the grid.
            DataRc = New OleDb.OleDbDataAdapter("Select Sum([Maden]) AS SMaden, Sum([Daen]) AS SDaen FROM [" & TableName & "] Where [NoName] = 0" & TSFilter, TempCon)
            DataRc.Fill(DataSet2, TableName)

            Maden.Text = "Debits Total : " & DataSet2.Tables(TableName).Rows(0).Item("SMaden").ToString
            Daen.Text = "Credits Total : " & DataSet2.Tables(TableName).Rows(0).Item("SDaen").ToString

            Select Case NameKh
                Case "Operating Account"
                    ' Shows the unsigned difference, so debits 900 with credits 400, or the
                    ' reverse, both give 500.
                    Betwen.Text = "Cost Of Manufacture : " & Math.Round(Math.Abs(Val(DataSet2.Tables(TableName).Rows(0).Item("SMaden").ToString) - Val(DataSet2.Tables(TableName).Rows(0).Item("SDaen").ToString)), Users_Digits)
                Case "Trading Account"
                    ' Credits above debits count as a gain. When the sums are equal, the label
                    ' shows a difference of 0.
                    If Val(DataSet2.Tables(TableName).Rows(0).Item("SMaden").ToString) < Val(DataSet2.Tables(TableName).Rows(0).Item("SDaen").ToString) Then
                        Betwen.Text = "Gross Gains : " & Math.Round(Math.Abs(Val(DataSet2.Tables(TableName).Rows(0).Item("SMaden").ToString) - Val(DataSet2.Tables(TableName).Rows(0).Item("SDaen").ToString)), Users_Digits)
                    ElseIf Val(DataSet2.Tables(TableName).Rows(0).Item("SMaden").ToString) > Val(DataSet2.Tables(TableName).Rows(0).Item("SDaen").ToString) Then
                        Betwen.Text = "Gross Losses : " & Math.Round(Math.Abs(Val(DataSet2.Tables(TableName).Rows(0).Item("SMaden").ToString) - Val(DataSet2.Tables(TableName).Rows(0).Item("SDaen").ToString)), Users_Digits)
                    Else
                        Betwen.Text = "Difference = 0"
                    End If
                Case "Gains & Losses", "Income Statement"
                    If Val(DataSet2.Tables(TableName).Rows(0).Item("SMaden").ToString) < Val(DataSet2.Tables(TableName).Rows(0).Item("SDaen").ToString) Then
                        Betwen.Text = "Net Gains : " & Math.Round(Math.Abs(Val(DataSet2.Tables(TableName).Rows(0).Item("SMaden").ToString) - Val(DataSet2.Tables(TableName).Rows(0).Item("SDaen").ToString)), Users_Digits)
                    ElseIf Val(DataSet2.Tables(TableName).Rows(0).Item("SMaden").ToString) > Val(DataSet2.Tables(TableName).Rows(0).Item("SDaen").ToString) Then
                        Betwen.Text = "Net Losses : " & Math.Round(Math.Abs(Val(DataSet2.Tables(TableName).Rows(0).Item("SMaden").ToString) - Val(DataSet2.Tables(TableName).Rows(0).Item("SDaen").ToString)), Users_Digits)
                    Else
                        Betwen.Text = "Difference = 0"
                    End If
                Case "Balance Sheet"
                    Betwen.Text = "Difference"
            End Select
            ' Fill appends to an existing table, so clearing it keeps Rows(0) holding the sums of
            ' the latest refresh.
            DataSet2.Clear()
        Else
            Maden.Text = "Debits Total : 0"
            Daen.Text = "Credits Total : 0"
            Betwen.Text = "Difference = 0"
        End If

        TempCon.Close()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub FrmANE4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub

    Private Sub FrmANE4_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SMoney.Text = SMoney.Text & CardG_Money
        ' These shared values must be copied before Auto_Size and Flex_Ref, which read NameKh and
        ' TableName.
        NameKh = tName
        TSale = CardG_Code
        TableName = TTi
        Call Auto_Size()

        ' Starts unfiltered; P02_Click replaces the filter only when the dialog sets PassGo.
        TSFilter = ""
        Call Flex_Ref()

        Me.Text = NameKh & " - From " & F_Date & " To " & T_Date
        TMoney1 = CardG_Money
        RMoney1 = CardG_RMoney
        SolM1 = CardG_SolM

    End Sub

    Private Sub FrmANE4_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' A State of 1 means the connection is already open, so it is closed before being reopened
        ' on Temp.mdb.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")

        Call dbTemp.Execute("Drop table [" & TableName & "]")
        dbTemp.Close()

        DataSet1.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        If SMoney.Text = "Currency Used : Different" Then
            T_NumRec = 149
            My.Forms.FrmFilterE.ShowDialog(Me)
        Else
            T_NumRec = 148
            My.Forms.FrmFilterE.ShowDialog(Me)
        End If

        If PassGo Then
            TSFilter = SFilter
            Call Flex_Ref()
        End If
    End Sub

    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DG.MouseDoubleClick, P04.Click
        On Error Resume Next

        If DG.RowCount = 0 Then Exit Sub

        tCodeR = ""
        DG.Focus()

        GSearch(0) = ""
        ' A double-click reaches here even when the Edit button is disabled, so that enabled state
        ' is passed on in New_Edit(0).
        New_Edit(0) = P04.Enabled
        Is_Save(0) = False

        ' Column 0 holds [Number], and a 0 or unreadable value leaves without opening the editor.
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        If T_NumRec = 0 Then Exit Sub

        Dim Frm As New FrmANE1
        ' Permission 10 decides whether the editor opens alongside this form or as a modal dialog.
        If Users_Check(10) Then
            Frm.Show(Me)
        Else
            Call Frm.ShowDialog(Me)
        End If

    End Sub

End Class
