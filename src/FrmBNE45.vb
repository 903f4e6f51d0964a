''' <summary>
''' Shows a category statement in two grids, DG and an optional OldDG. Each grid is filled from its
''' own temporary table in the temp database, and labels below show totals of quantities and values
''' plus a profit figure. Load sets the table names from shared values, builds the column lists and
''' calls Flex_Ref. Flex_Ref rebinds both grids through the shared DataSet1 and recomputes the
''' labels. The filter and field dialogs change TSFilter or the column lists and then refresh again.
''' Index remembers which grid was clicked last and steers printing, export and the report. Closing
''' the form drops the temporary tables.
''' </summary>
Public Class FrmBNE45
    ''' <summary>
    ''' i is the loop counter in Get_Fields, and Xi holds the width change computed in the
    ''' SizeChanged handler.
    ''' </summary>
    Dim i, Xi As Integer
    ''' <summary>
    ''' 0 means DG was clicked last and 1 means OldDG. The CellClick handlers set it, and P06, P09
    ''' and P12 read it to pick which grid or table to use.
    ''' </summary>
    Dim Index As Byte = 0
    Dim DataSet1 As New DataSet
    Dim DataSet2 As New DataSet
    ''' <summary>
    ''' TableName feeds DG and TableName1 feeds OldDG. Both are set in Load and both are dropped
    ''' from Temp.mdb on close.
    ''' </summary>
    Dim TableName As String = "", TableName1 As String = ""
    ''' <summary>
    ''' Field_List, Width_List and the two caption lists are parallel lists: entry i in each one
    ''' describes the same grid column.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    ''' <summary>
    ''' TSFilter is appended right after "[Number] &gt; 0" in every query, so it must be empty or
    ''' begin with a connective such as " And". STable is spliced into each SELECT between [Number]
    ''' and [NumInv].
    ''' </summary>
    Dim TSFilter, STable As String
    Dim LastCol, LastRow As Integer
    Dim Caption1_List, Caption2_List As New ListBox
    Dim DataRc As New OleDb.OleDbDataAdapter
    ''' <summary>
    ''' Qn and Qt hold the quantity in and out sums, Sn and St the input and output values, and SR
    ''' the profit sum. Flex_Ref resets them on each run.
    ''' </summary>
    Dim Qn, Qt, SR, Sn, St As Double

    ''' <summary>
    ''' Rebuilds the column lists in a fixed order: Number first, then what Read_Records adds for
    ''' record set 130, then NumInv and CodeInv last. Open_Form depends on these last two positions.
    ''' The fixed columns are all given width 0.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Field_List.Items.Clear() : Width_List.Items.Clear()
        Caption1_List.Items.Clear() : Caption2_List.Items.Clear()
        Field_List.Items.Add("Number") : Width_List.Items.Add("0")
        Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 130)
        Field_List.Items.Add("NumInv") : Width_List.Items.Add("0")
        Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        Field_List.Items.Add("CodeInv") : Width_List.Items.Add("0")
        Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        ' Sets the width to 0 for columns whose Checks flag is off.
        For i = 0 To Field_List.Items.Count - 1
            Select Case Field_List.Items(i)
                Case "SolRet"
                    ' SolRet needs the same Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) right that shows the profit labels in
                    ' S_Enabled.
                    If Not Checks(1) Or Not Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) Then Width_List.Items(i) = 0
                Case "Total"
                    If Not Checks(2) Then Width_List.Items(i) = 0
                Case "Stock"
                    If Not Checks(6) Then Width_List.Items(i) = 0
                Case "Ccode", "Customer"
                    If Not Checks(10) Then Width_List.Items(i) = 0
                    If Not Checks(10) Then Width_List.Items(i) = 0
            End Select
        Next i
    End Sub

    ''' <summary>
    ''' Setting Width and Height here raises SizeChanged, which lays out the grids and labels.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Get_Fields()
        Me.Top = 20 : Me.Left = 20 : Me.Width = FrmMain.ToolStrip1.Width - 40 : Me.Height = FrmMain.Height - 40
    End Sub
    Private Sub FrmBNE45_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        ' The width change of GroupBox1 is applied to both grids and the totals strip. For
        ' example, a form resized to 1000 gives GroupBox1 a width of 960; if it was 900 before, Xi
        ' is 60 and DG grows by 60.
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi
        DG.Width = DG.Width + Xi
        OldDG.Width = OldDG.Width + Xi
        SubTotal.Width = SubTotal.Width + Xi
        If OldDG.Visible Then
            ' With OldDG shown, DG sits below it with a 10-pixel gap. That is why the margin here
            ' is 72 instead of the 62 used when OldDG is hidden.
            DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - OldDG.Height - 72
            DG.Top = OldDG.Top + OldDG.Height + 10
        Else
            DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        End If
        ' Each of the six summary labels gets a sixth of the strip, so a 600-wide strip gives 100
        ' each.
        TQtyIn.Width = SubTotal.Width / 6
        TQtyOut.Width = SubTotal.Width / 6
        SumIn.Width = SubTotal.Width / 6
        SumOut.Width = SubTotal.Width / 6
        SumRet.Width = SubTotal.Width / 6
        NH.Width = SubTotal.Width / 6
    End Sub

    ''' <summary>
    ''' P06, P09 and P12 follow right 162 only while DG has rows. P08 is set after the If, so it
    ''' follows the profit right even when the grid is empty, overriding the False set in the Else
    ''' branch.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P06.Enabled = Users_CheckL(162) : P09.Enabled = Users_CheckL(162)
            P12.Enabled = Users_CheckL(162)
        Else
            P12.Enabled = False : P06.Enabled = False : P08.Enabled = False
            P09.Enabled = False
        End If
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        NH.Visible = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) : SumRet.Visible = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub
    Private Sub Flex_Ref()
        On Error Resume Next
        ' DataSet1.Clear removes the rows of both grid tables before they are refilled. With On
        ' Error Resume Next, a failure still reaches the Close at the end.
        Me.Cursor = Cursors.WaitCursor : DataSet1.Clear()
        TempCon.Open()
        If OldDG.Visible Then
            ' The grid is unbound before Fill so it does not react while its table is being
            ' reloaded. Both grids use the same column list and filter.
            OldDG.DataBindings.Clear()
            OldDG.DataMember = "" : OldDG.ClearSelection() : OldDG.DataSource = Nothing
            DataRc = New OleDb.OleDbDataAdapter("SELECT [Number], " & STable & ", [NumInv], [CodeInv] FROM [" & TableName1 & "] Where [Number] > 0" & TSFilter & " Order By [Number]", TempCon)
            DataRc.Fill(DataSet1, TableName1)
            OldDG.DataSource = DataSet1 : OldDG.DataMember = TableName1
            Call Flex_Size_Caption(OldDG, Field_List, Caption2_List, Width_List)
        End If
        DG.DataBindings.Clear()
        DG.DataMember = "" : DG.ClearSelection() : DG.DataSource = Nothing
        DataRc = New OleDb.OleDbDataAdapter("SELECT [Number], " & STable & ", [NumInv], [CodeInv] FROM [" & TableName & "] Where [Number] > 0" & TSFilter & " Order By [Number]", TempCon)
        DataRc.Fill(DataSet1, TableName)
        DG.DataSource = DataSet1 : DG.DataMember = TableName
        Call S_Enabled()
        Call Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)
        ' These zero texts stay in place when DG has no rows.
        TQtyIn.Text = "Total In : 0" : SumIn.Text = "Input Value : 0"
        TQtyOut.Text = "Total Out : 0" : SumOut.Text = "Output Value : 0"
        SumRet.Text = "Profit Value : 0" : NH.Text = "Profit Ratio : 0"
        If DG.RowCount > 0 Then
            ' Users_Check(33) decides whether values are multiplied or divided by SolM. Both
            ' queries skip 'Correction Items' rows. TotalIn counts rows with QtyOut = 0 and
            ' TotalOut counts rows with QtyIn = 0, and both leave out 'Transfers Of Items'.
            If Users_Check(33) Then
                DataRc = New OleDb.OleDbDataAdapter("Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([SolRet] * [SolM]) AS SumRet, Sum(IIf ([QtyOut] = 0 And [NoInv] <> 'Transfers Of Items', [Total] * [SolM], 0)) AS TotalIn, Sum(IIf ([QtyIn] = 0 And [NoInv] <> 'Transfers Of Items', [Total] * [SolM], 0)) AS TotalOut From [" & TableName & "] Where [Number] > 0" & TSFilter & " And [NoInv] <> 'Correction Items'", TempCon)
            Else
                DataRc = New OleDb.OleDbDataAdapter("Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([SolRet] / [SolM]) AS SumRet, Sum(IIf ([QtyOut] = 0 And [NoInv] <> 'Transfers Of Items', [Total] / [SolM], 0)) AS TotalIn, Sum(IIf ([QtyIn] = 0 And [NoInv] <> 'Transfers Of Items', [Total] / [SolM], 0)) AS TotalOut From [" & TableName & "] Where [Number] > 0" & TSFilter & " And [NoInv] <> 'Correction Items'", TempCon)
            End If
            ' The sums go into a separate DataSet2 so their table does not clash with DataSet1's
            ' table of the same name. DataSet2 is cleared after use.
            DataRc.Fill(DataSet2, TableName)
            Qn = 0 : Qt = 0 : Sn = 0 : St = 0 : SR = 0
            If DataSet2.Tables(TableName).Rows.Count > 0 Then
                ' Val of ToString turns a null sum, which occurs when no rows match, into 0.
                Qn = Math.Round(Val(DataSet2.Tables(TableName).Rows(0).Item("SQtyIn").ToString), Users_Digits)
                Qt = Math.Round(Val(DataSet2.Tables(TableName).Rows(0).Item("SQtyOut").ToString), Users_Digits)
                Sn = Math.Round(Val(DataSet2.Tables(TableName).Rows(0).Item("TotalIn").ToString), Users_Digits)
                St = Math.Round(Val(DataSet2.Tables(TableName).Rows(0).Item("TotalOut").ToString), Users_Digits)
                SR = Math.Round(Val(DataSet2.Tables(TableName).Rows(0).Item("SumRet").ToString), Users_Digits)
            End If
            TQtyIn.Text = "Total In : " & Qn
            TQtyOut.Text = "Total Out : " & Qt
            SumIn.Text = "Input Value : " & Format(Math.Round(Sn, Users_Digits), "0.00")
            SumOut.Text = "Output Value : " & Format(Math.Round(St, Users_Digits), "0.00")
            SumRet.Text = "Profit Value : " & Format(Math.Round(SR, Users_Digits), "0.00")
            ' The ratio is (St/(St−SR) − 1)×100, which equals SR/(St−SR)×100. For example, St =
            ' 1200 and SR = 200 give 1200/1000 = 1.2, that is 20 %. When St equals SR the ratio
            ' text is left at 0.
            If St - SR <> 0 Then NH.Text = "Profit Ratio : " & Math.Round(((St / (St - SR)) - 1) * 100, Users_Digits) & " %"
            DataSet2.Clear()
        End If
        TempCon.Close() : Me.Cursor = Cursors.Default
    End Sub
    Private Sub FrmBNE45_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    Private Sub FrmBNE45_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Each label's design text is extended with a shared value.
        NameI.Text = NameI.Text & tGroup : SMoney.Text = SMoney.Text & tCodeR
        SName.Text = SName.Text & tColor : Customer.Text = Customer.Text & tMensure
        ' OldDG visibility must be set before Flex_Ref and before closing, because both check
        ' OldDG.Visible to decide whether TableName1 is used.
        OldDG.Visible = Checks(19) : TSFilter = ""
        Call Auto_Size() : TableName = TTi : TableName1 = TTi1
        Call Flex_Ref() : Me.Text = "Category Statement - From " & F_Date & " To " & T_Date
    End Sub
    Private Sub FrmBNE45_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Reopens dbTemp on Temp.mdb to drop the temporary tables. TableName1 is dropped only when
        ' OldDG is visible, matching Load.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        dbTemp.Execute("Drop table [" & TableName & "]")
        If OldDG.Visible Then dbTemp.Execute("Drop table [" & TableName1 & "]")
        dbTemp.Close() : DataSet1.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Close()
    End Sub
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        ' T_NumRec passes record set 130, the same one Get_Fields reads. In the one-line If below,
        ' both the assignment and Flex_Ref run only when PassGo is set.
        T_NumRec = 130 : FrmFilterE.ShowDialog(Me)
        If PassGo Then TSFilter = SFilter : Flex_Ref()
    End Sub


    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' Header and Footer are shared values used by the printer class. The totals footer goes
        ' only with DG.
        Header = "Statement For " & NameI.Text & " - From " & F_Date & " To " & T_Date
        If Index = 0 Then
            Footer = TQtyIn.Text & "    " & SumIn.Text & "    " & TQtyOut.Text & "    " & SumOut.Text & "    " & SumRet.Text & "    " & NH.Text
            ClassPrinterE.Print_DataGridView(DG)
        ElseIf Index = 1 Then
            Footer = ""
            ClassPrinterE.Print_DataGridView(OldDG)
        End If
    End Sub

    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub

    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        ' Both Get_Fields and Flex_Ref run only when PassGo is set, so the column lists are
        ' rebuilt before the reload.
        T_NumRec = 130 : FrmFixedE.ShowDialog(Me)
        If PassGo Then Call Get_Fields() : Call Flex_Ref()
    End Sub
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        If Index = 0 Then
            ' Exports whichever grid Index points to.
            ExpExcelE.DG = DG : ExpExcelE.ShowDialog(Me)
        ElseIf Index = 1 Then
            ExpExcelE.DG = OldDG : ExpExcelE.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' Clears Save and FrmIN24 in Report.mdb and writes one Save row holding the dates and the
    ''' current label texts, including their prefixes. It then copies the selected table's filtered
    ''' rows into FrmIN24 using Jet's IN clause. Finally it loads both tables into DataReportSet for
    ''' report 167.
    ''' </summary>
    Private Sub P12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P12.Click
        On Error Resume Next
        Dim Rs As New ADODB.Recordset
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb")
        dbTemp.Execute("Delete * From [Save]") : dbTemp.Execute("Delete * From FrmIN24")
        ' The Save row is added only when Open_Rec returns 0.
        If Open_Rec(dbTemp, Rs, "Select * From [Save]") = 0 Then
            Rs.AddNew()
            Rs.Fields("FDate").Value = F_Date
            Rs.Fields("TDate").Value = T_Date
            Rs.Fields("SMoney").Value = SMoney.Text
            Rs.Fields("SName").Value = NameI.Text
            Rs.Fields("Text01").Value = TQtyIn.Text
            Rs.Fields("Text02").Value = TQtyOut.Text
            Rs.Fields("Text03").Value = SumIn.Text
            Rs.Fields("Text04").Value = SumOut.Text
            Rs.Fields("Text05").Value = SumRet.Text
            Rs.Fields("Text06").Value = NH.Text
            Rs.Update()
        End If
        Rs.Close() : dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        If Index = 1 Then
            dbTemp.Execute("INSERT INTO FrmIN24 IN '" & Application.StartupPath & "\Report\Report.mdb' SELECT * FROM [" & TableName1 & "] Where [Number] > 0" & TSFilter & " Order By [Number]")
        Else
            dbTemp.Execute("INSERT INTO FrmIN24 IN '" & Application.StartupPath & "\Report\Report.mdb' SELECT * FROM [" & TableName & "] Where [Number] > 0" & TSFilter & " Order By [Number]")
        End If
        dbTemp.Close()
        ReportCon.Open()
        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [FrmIN24]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "FrmIN24")
        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [Save]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "Save")
        ReportCon.Close() : ClassReportE.Print_Crystal(DataReportSet, 167, False) : DataReportSet.Clear()
    End Sub


    Private Sub Open_Form()
        On Error Resume Next
        ' The last column, CodeInv, goes to tNumInv, and the one before it, NumInv, goes to
        ' T_NumRec. This relies on the column order built in Get_Fields.
        tNumInv = DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value
        T_NumRec = DG.Item(DG.ColumnCount - 2, DG.CurrentRow.Index).Value
        ' tNumInv picks the form to open. Values outside the listed cases, such as 3, open
        ' nothing. Users_Check(10) chooses a modeless Show over a modal ShowDialog.
        Select Case tNumInv
            Case 0, 1, 2
                Dim FR As New FrmSNE1 : Is_Save(9) = False : GSearch(3) = ""
                If tNumInv = 0 Then
                    New_Edit(9) = Users_CheckL(62)
                ElseIf tNumInv = 1 Then
                    New_Edit(9) = Users_CheckL(52)
                ElseIf tNumInv = 2 Then
                    New_Edit(9) = Users_CheckL(72)
                End If
                If Users_Check(10) Then FR.Show(Me) Else FR.ShowDialog(Me)
            Case 4
                Dim FR As New FrmSNE5 : New_Edit(17) = Users_CheckL(112)
                If Users_Check(10) Then FR.Show(Me) Else FR.ShowDialog(Me)
            Case 5
                Dim FR As New FrmBNE3 : New_Edit(2) = Users_CheckL(52)
                If Users_Check(10) Then FR.Show(Me) Else FR.ShowDialog(Me)
            Case 6
                Dim FR As New FrmSNE3 : New_Edit(15) = Users_CheckL(82)
                If Users_Check(10) Then FR.Show(Me) Else FR.ShowDialog(Me)
            Case 7
                Dim FR As New FrmSNE4 : New_Edit(16) = Users_CheckL(92)
                If Users_Check(10) Then FR.Show(Me) Else FR.ShowDialog(Me)
            Case 8, 9, 10
                Dim Fr As New FrmSNE2 : New_Edit(18) = Users_CheckL(102)
                Is_Save(18) = False : GSearch(5) = "" : If Users_Check(10) Then Fr.Show(Me) Else Fr.ShowDialog(Me)
        End Select
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        ' SuppressKeyPress stops Enter from moving to the next row, so CurrentRow is still the row
        ' the user pressed Enter on.
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then e.SuppressKeyPress = True : Call Open_Form()
    End Sub
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 Then Call Open_Form()
    End Sub

    Private Sub DG_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        Index = 0
    End Sub
    Private Sub OldDG_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles OldDG.CellClick
        Index = 1
    End Sub
    ''' <summary>
    ''' One handler serves both grids and resets their default and alternating row colours on every
    ''' cell it formats.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting, OldDG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LavenderBlush : OldDG.DefaultCellStyle.BackColor = Color.LavenderBlush
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White : OldDG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
End Class
