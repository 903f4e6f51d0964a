' Shows a warehouse statement read from temporary Jet tables named by TTi and TTi1, in grid DG
' and, when Checks(19) is set, in a second grid OldDG as well. Load sets the captions and sizes
' the form, and sizing builds the column lists through Get_Fields. Flex_Ref then binds both grids
' and fills the totals strip from a summary query. The filter TSFilter, the four parallel column
' lists and Index (the grid last clicked) are shared by refresh, printing, export and the report.
' Closing drops the temporary tables the grids were read from.
Imports System.Data.OleDb
Imports ADODB
Public Class FrmBNE46
    ''' <summary>
    ''' Index is 0 after a click in DG and 1 after a click in OldDG. P06, P09 and P12 use it to pick
    ''' their source grid.
    ''' </summary>
    Dim i, Xi As Integer, Index As Byte = 0
    Dim DataSet1, DataSet2 As New DataSet
    ''' <summary>
    ''' TSFilter is appended as written after "Where [Number] &gt; 0" in every query. It must
    ''' therefore be empty or begin with a conjunction such as " And".
    ''' </summary>
    Dim TableName As String = "", TableName1 As String = "", Width_List As New ListBox, Field_List As New ListBox, TSFilter As String
    ''' <summary>
    ''' STable is placed in each SELECT list between [Number] and [NumInv]. That order fixes the
    ''' grid column order that Get_Fields and Open_Form depend on.
    ''' </summary>
    Dim STable As String, LastCol, LastRow As Integer
    Dim Caption1_List, Caption2_List As New ListBox
    ''' <summary>
    ''' Qn, Qt, Sn, St and SR hold the rounded summary totals. Flex_Ref resets them to 0 before
    ''' reading, so a summary with no row shows zeros.
    ''' </summary>
    Dim DataRc As New OleDbDataAdapter, Qn, Qt, SR, Sn, St As Double

    ''' <summary>
    ''' Builds four parallel lists in which entry i of each describes grid column i. "Number" comes
    ''' first, then whatever Read_Records adds for 131, and NumInv and CodeInv come last. This
    ''' matches the SELECT order in Flex_Ref.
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
        Call Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 131)
        ' NumInv and CodeInv get width 0 so they stay hidden. They must stay the last two columns
        ' because Open_Form reads them by position from the end.
        Field_List.Items.Add("NumInv")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        Field_List.Items.Add("CodeInv")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        ' A column is switched off by setting its width entry to 0. SolRet needs both Checks(1)
        ' and Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice).
        For i = 0 To Field_List.Items.Count - 1
            Select Case Field_List.Items(i)
                Case "SolRet"
                    If Not Checks(1) Or Not Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) Then
                        Width_List.Items(i) = 0
                    End If
                Case "Total"
                    If Not Checks(2) Then
                        Width_List.Items(i) = 0
                    End If
                Case "SGroup"
                    If Not Checks(6) Then
                        Width_List.Items(i) = 0
                    End If
                Case "Ccode", "Customer"
                    If Not Checks(10) Then
                        Width_List.Items(i) = 0
                    End If
            End Select
        Next i
    End Sub
    ''' <summary>
    ''' Get_Fields runs before the resize so the lists exist before the first Flex_Ref. Changing
    ''' Width and Height raises SizeChanged, which lays out the controls inside the form.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Call Get_Fields()
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
    End Sub

    ''' <summary>
    ''' Grows GroupBox1 to the form width less 40 and gives the same change to both grids and
    ''' SubTotal. For example, if GroupBox1 was 900 and the form becomes 1240, GroupBox1 becomes
    ''' 1200, Xi becomes 300 and each grid widens by 300. DG takes the remaining height, and when
    ''' OldDG is shown DG sits 10 below it.
    ''' </summary>
    Private Sub FrmBNE46_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        On Error Resume Next
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi
        DG.Width = DG.Width + Xi
        OldDG.Width = OldDG.Width + Xi
        SubTotal.Width = SubTotal.Width + Xi
        If OldDG.Visible Then
            DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - OldDG.Height - 72
            DG.Top = OldDG.Top + OldDG.Height + 10
        Else
            DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        End If
        ' The six total labels share SubTotal's width equally: a 1200-wide strip gives each label
        ' 200.
        TQtyIn.Width = SubTotal.Width / 6
        TQtyOut.Width = SubTotal.Width / 6
        SumIn.Width = SubTotal.Width / 6
        SumOut.Width = SubTotal.Width / 6
        SumRet.Width = SubTotal.Width / 6
        NH.Width = SubTotal.Width / 6
    End Sub
    'Enabled Or Visible
    Private Sub S_Enabled()
        ' When DG has rows, printing, export and the report (P06, P09, P12) follow
        ' Users_CheckL(162). With no rows they are switched off.
        On Error Resume Next
        If DG.RowCount > 0 Then
            P06.Enabled = Users_CheckL(162)
            P09.Enabled = Users_CheckL(162)
            P12.Enabled = Users_CheckL(162)
        Else
            P12.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
        End If
        ' This runs after the empty-grid branch, so P08 follows only Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice), even when
        ' there are no rows.
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        NH.Visible = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        SumRet.Visible = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub
    ''' <summary>
    ''' Both grids are bound to DataSet1 under their own table names. Each grid is unbound before
    ''' its Fill so old columns and bindings do not carry over. The total labels are reset to zero
    ''' first, and the summary query runs only when DG has rows.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        Cursor = Cursors.WaitCursor
        DataSet1.Clear()
        TempCon.Open()
        If OldDG.Visible Then
            OldDG.DataBindings.Clear()
            OldDG.DataMember = ""
            OldDG.ClearSelection()
            OldDG.DataSource = Nothing
            ' OldDG uses the same column list and filter as DG but reads TableName1.
            DataRc = New OleDbDataAdapter("SELECT [Number], " & STable & ", [NumInv], [CodeInv] FROM [" & _
                                          TableName1 & "] Where [Number] > 0" & TSFilter & " Order By [Number]", TempCon)
            DataRc.Fill(DataSet1, TableName1)
            OldDG.DataSource = DataSet1
            OldDG.DataMember = TableName1
            Call Flex_Size_Caption(OldDG, Field_List, Caption2_List, Width_List)
        End If
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DataRc = New OleDbDataAdapter("SELECT [Number], " & STable & ", [NumInv], [CodeInv] FROM [" & _
                                      TableName & "] Where [Number] > 0" & TSFilter & " Order By [Number]", TempCon)
        DataRc.Fill(DataSet1, TableName)
        DG.DataSource = DataSet1
        DG.DataMember = TableName
        ' S_Enabled runs after binding so DG.RowCount reflects the new data.
        Call S_Enabled()
        Call Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)
        TQtyIn.Text = "Total In : 0"
        SumIn.Text = "Input Value : 0"
        TQtyOut.Text = "Total Out : 0"
        SumOut.Text = "Output Value : 0"
        SumRet.Text = "Profit Value : 0"
        NH.Text = "Profit Ratio : 0"
        If DG.RowCount > 0 Then
            ' Users_Check(33) decides whether values are multiplied or divided by [SolM]. Both
            ' queries skip 'Correction Items' rows. 'Transfers Of Items' rows count in the
            ' quantities but not in the values. TotalIn sums Total over rows with QtyOut 0, and
            ' TotalOut over rows with QtyIn 0.
            If Users_Check(33) Then
                DataRc = New OleDbDataAdapter("Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, " & _
                    "Sum([SolRet] * [SolM]) AS SumRet, Sum(IIf ([QtyOut] = 0 And [NoInv] <> 'Transfers Of Items', [Total] * " & _
                    "[SolM], 0)) AS TotalIn, Sum(IIf ([QtyIn] = 0 And [NoInv] <> 'Transfers Of Items', [Total] * [SolM], 0)) " & _
                    "AS TotalOut From [" & TableName & "] Where [Number] > 0" & TSFilter & _
                         " And [NoInv] <> 'Correction Items'", TempCon)
            Else
                DataRc = New OleDbDataAdapter("Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, " & _
                    "Sum([SolRet] / [SolM]) AS SumRet, Sum(IIf ([QtyOut] = 0 And [NoInv] <> 'Transfers Of Items', [Total] / " & _
                    "[SolM], 0)) AS TotalIn, Sum(IIf ([QtyIn] = 0 And [NoInv] <> 'Transfers Of Items', [Total] / [SolM], 0)) " & _
                    "AS TotalOut From [" & TableName & "] Where [Number] > 0" & TSFilter & _
                         " And [NoInv] <> 'Correction Items'", TempCon)
            End If
            DataRc.Fill(DataSet2, TableName)
            Qn = 0
            Qt = 0
            Sn = 0
            St = 0
            SR = 0
            If DataSet2.Tables(TableName).Rows.Count > 0 Then
                ' A Null sum turns into 0 through Val. Each figure is rounded to Users_Digits.
                Qn = Math.Round(Val(DataSet2.Tables(TableName).Rows(0)("SQtyIn").ToString), Users_Digits)
                Qt = Math.Round(Val(DataSet2.Tables(TableName).Rows(0)("SQtyOut").ToString), Users_Digits)
                Sn = Math.Round(Val(DataSet2.Tables(TableName).Rows(0)("TotalIn").ToString), Users_Digits)
                St = Math.Round(Val(DataSet2.Tables(TableName).Rows(0)("TotalOut").ToString), Users_Digits)
                SR = Math.Round(Val(DataSet2.Tables(TableName).Rows(0)("SumRet").ToString), Users_Digits)
            End If
            TQtyIn.Text = "Total In : " & Qn
            TQtyOut.Text = "Total Out : " & Qt
            SumIn.Text = "Input Value : " & Format(Math.Round(Sn, Users_Digits), "0.00")
            SumOut.Text = "Output Value : " & Format(Math.Round(St, Users_Digits), "0.00")
            SumRet.Text = "Profit Value : " & Format(Math.Round(SR, Users_Digits), "0.00")
            ' The ratio is St/(St-SR) - 1, shown as a percent. For example, St 1200 and SR 200
            ' give 1200/1000 - 1 = 0.2, so "20 %". When St equals SR the label keeps "Profit Ratio
            ' : 0".
            If St - SR <> 0 Then
                NH.Text = "Profit Ratio : " & Math.Round((St / (St - SR) - 1) * 100, Users_Digits) & " %"
            End If
            ' DataSet2 is cleared because Fill appends rows to an existing table. Without this,
            ' the next refresh would still read the old summary in Rows(0).
            DataSet2.Clear()
        End If
        TempCon.Close()
        Cursor = Cursors.Default
    End Sub


    Private Sub FrmBNE46_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' OldDG.Visible is set before Auto_Size and Flex_Ref because the layout, the refresh and the
    ''' drop on closing all branch on it. The table names must be set before Flex_Ref runs.
    ''' </summary>
    Private Sub FrmBNE46_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        NameI.Text = NameI.Text & tGroup
        SMoney.Text = SMoney.Text & tCodeR
        SName.Text = SName.Text & tColor
        Customer.Text = Customer.Text & tMensure
        OldDG.Visible = Checks(19)
        TSFilter = ""
        Call Auto_Size()
        TableName = TTi
        TableName1 = TTi1
        Call Flex_Ref()
        Me.Text = "Warehouse Statement - From " & F_Date & " To " & T_Date
    End Sub

    ''' <summary>
    ''' Reopens dbTemp on Temp.mdb and drops DG's table. OldDG's table is dropped too when OldDG is
    ''' visible, the same flag Load used.
    ''' </summary>
    Private Sub FrmBNE46_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        dbTemp.Execute("Drop table [" & TableName & "]")
        If OldDG.Visible Then
            dbTemp.Execute("Drop table [" & TableName1 & "]")
        End If
        dbTemp.Close()
        DataSet1.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' On PassGo the returned SFilter becomes TSFilter. It then applies to every later refresh and
    ''' to the report copy in P12.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 131
        FrmFilterE.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' The footer with the totals is printed only for DG. OldDG prints with an empty footer.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = "Statement For " & NameI.Text & " - From " & F_Date & " To " & T_Date
        If Index = 0 Then
            Footer = TQtyIn.Text & "    " & SumIn.Text & "    " & TQtyOut.Text & "    " & SumOut.Text & "    " & SumRet.Text & "    " & NH.Text
            Call ClassPrinterE.Print_DataGridView(DG)
        ElseIf Index = 1 Then
            Footer = ""
            Call ClassPrinterE.Print_DataGridView(OldDG)
        End If

    End Sub
    
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' The column lists are rebuilt before the refresh so the widths from the dialog take effect.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 131
        FrmFixedE.ShowDialog(Me)
        If PassGo Then
            Call Get_Fields()
            Call Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        If Index = 0 Then
            ExpExcelE.DG = DG
            ExpExcelE.ShowDialog(Me)
        ElseIf Index = 1 Then
            ExpExcelE.DG = OldDG
            ExpExcelE.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Empties [Save] and FrmIN24 in Report.mdb so only this run's data is printed. It writes one
    ''' header row of dates and totals into [Save], then copies the chosen grid's filtered rows from
    ''' Temp.mdb into FrmIN24 using INSERT ... IN. Both tables are loaded into DataReportSet for
    ''' report 168. With On Error Resume Next, a step that fails is skipped and the next one still
    ''' runs.
    ''' </summary>
    Private Sub P12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P12.Click
        On Error Resume Next
        Dim RsTmp As Recordset = New RecordsetClass
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb")
        dbTemp.Execute("Delete * From [Save]")
        dbTemp.Execute("Delete * From FrmIN24")
        ' The header row is written only when Open_Rec returns 0.
        If Open_Rec(dbTemp, RsTmp, "Select * From [Save]") = 0 Then
            RsTmp.AddNew()
            RsTmp.Fields("FDate").Value = F_Date
            RsTmp.Fields("TDate").Value = T_Date
            RsTmp.Fields("SMoney").Value = SMoney.Text
            RsTmp.Fields("SName").Value = NameI.Text
            RsTmp.Fields("Text01").Value = TQtyIn.Text
            RsTmp.Fields("Text02").Value = TQtyOut.Text
            RsTmp.Fields("Text03").Value = SumIn.Text
            RsTmp.Fields("Text04").Value = SumOut.Text
            RsTmp.Fields("Text05").Value = SumRet.Text
            RsTmp.Fields("Text06").Value = NH.Text
            RsTmp.Update()
        End If
        RsTmp.Close()
        dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        ' Index chooses the source table: TableName1 for OldDG, otherwise TableName.
        If Index = 1 Then
            dbTemp.Execute("INSERT INTO FrmIN24 IN '" & Application.StartupPath & "\Report\Report.mdb' SELECT * FROM [" & _
                          TableName1 & "] Where [Number] > 0" & TSFilter & " Order By [Number]")
        Else
            dbTemp.Execute("INSERT INTO FrmIN24 IN '" & Application.StartupPath & "\Report\Report.mdb' SELECT * FROM [" & _
                           TableName & "] Where [Number] > 0" & TSFilter & " Order By [Number]")
        End If
        dbTemp.Close()
        ReportCon.Open()
        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [FrmIN24]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "FrmIN24")
        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [Save]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "Save")
        ReportCon.Close()
        Call ClassReportE.Print_Crystal(DataReportSet, 168, False)
        ' DataReportSet is cleared so the next report's Fill does not add to these rows.
        DataReportSet.Clear()
    End Sub


    ''' <summary>
    ''' Reads the current row's last column into tNumInv and the one before it into T_NumRec, then
    ''' chooses an editor form by tNumInv. For example, 1 opens FrmSNE1 with New_Edit(9) set from
    ''' Users_CheckL(52). Value 3 and values outside the cases open nothing. Users_Check(10) selects
    ''' a modeless Show or a modal ShowDialog.
    ''' </summary>
    Private Sub Open_Form()
        On Error Resume Next
        tNumInv = DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value
        T_NumRec = DG.Item(DG.ColumnCount - 2, DG.CurrentRow.Index).Value
        Select Case tNumInv
            Case 0, 1, 2
                Dim FrmT02 As New FrmSNE1
                Is_Save(9) = False : GSearch(3) = ""
                If tNumInv = 0 Then
                    New_Edit(9) = Users_CheckL(62)
                ElseIf tNumInv = 1 Then
                    New_Edit(9) = Users_CheckL(52)
                ElseIf tNumInv = 2 Then
                    New_Edit(9) = Users_CheckL(72)
                End If
                If Users_Check(10) Then
                    FrmT02.Show(Me)
                Else
                    FrmT02.ShowDialog(Me)
                End If
            Case 4
                Dim FrmT05 As New FrmSNE5
                New_Edit(17) = Users_CheckL(112)
                If Users_Check(10) Then
                    FrmT05.Show(Me)
                Else
                    FrmT05.ShowDialog(Me)
                End If
            Case 5
                Dim FrmT06 As New FrmBNE3
                New_Edit(2) = Users_CheckL(52)
                If Users_Check(10) Then
                    FrmT06.Show(Me)
                Else
                    FrmT06.ShowDialog(Me)
                End If
            Case 6
                Dim FrmT07 As New FrmSNE3
                New_Edit(15) = Users_CheckL(82)
                If Users_Check(10) Then
                    FrmT07.Show(Me)
                Else
                    FrmT07.ShowDialog(Me)
                End If
            Case 7
                Dim FrmT08 As New FrmSNE4
                New_Edit(16) = Users_CheckL(92)
                If Users_Check(10) Then
                    FrmT08.Show(Me)
                Else
                    FrmT08.ShowDialog(Me)
                End If
            Case 8, 9, 10
                Dim FrmT04 As New FrmSNE2
                New_Edit(18) = Users_CheckL(102)
                Is_Save(18) = False : GSearch(5) = ""
                If Users_Check(10) Then
                    FrmT04.Show(Me)
                Else
                    FrmT04.ShowDialog(Me)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' SuppressKeyPress stops the grid's own Enter handling, so the current row stays the one that
    ''' Open_Form reads.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Call Open_Form()
        End If
    End Sub

    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 Then Call Open_Form()
    End Sub

    ''' <summary>
    ''' Only DG and OldDG cell clicks change Index, so print, export and report act on whichever
    ''' grid was clicked last.
    ''' </summary>
    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        Index = 0
    End Sub

    Private Sub OldDG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles OldDG.CellClick
        Index = 1
    End Sub

    ''' <summary>
    ''' One handler serves both grids and sets the colours of both each time any cell is formatted.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting, OldDG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Lavender
        OldDG.DefaultCellStyle.BackColor = Color.Lavender
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
        OldDG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

End Class
