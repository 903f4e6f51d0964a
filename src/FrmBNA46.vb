' Shows the stock movement of one warehouse over a date range, read from the temp tables named by
' TTi and, when OldDG is shown, TTi1. On load the form builds the column lists in Get_Fields,
' sizes itself, then Flex_Ref fills DG (and OldDG) and works out the totals labels. The filter
' (P02) and column setup (P08) dialogs feed new state back into Flex_Ref. Index records which grid
' was clicked last; printing, Excel export and the report all act on that grid. Closing the form
' drops the temp tables it read.
Imports MySql.Data.MySqlClient
Imports MySql.Data
Imports System.Data.OleDb
Imports Analog
Public Class FrmBNA46
    ''' <summary>
    ''' Xi holds a width delta in the resize handler; i is the loop counter in Get_Fields.
    ''' </summary>
    Dim i, Xi As Integer
    ''' <summary>
    ''' 0 means DG was clicked last, 1 means OldDG; it starts at 0, so DG is the target until OldDG
    ''' is clicked.
    ''' </summary>
    Dim Index As Byte = 0

    ''' <summary>
    ''' Holds both grids' rows, under the table names TableName and TableName1.
    ''' </summary>
    Dim DataSet1 As New DataSet
    ''' <summary>
    ''' Holds only the one-row totals query and is cleared after each use.
    ''' </summary>
    Dim DataSet2 As New DataSet


    Dim TableName As String = ""
    Dim TableName1 As String = ""

    ''' <summary>
    ''' Width_List, Field_List and the two caption lists are parallel: item i of each describes the
    ''' same column.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox

    ''' <summary>
    ''' Appended straight after "Where [Number] &gt; 0" in every query, so it must be empty or begin
    ''' with a joining operator.
    ''' </summary>
    Dim TSFilter As String

    Dim STable As String
    Dim LastCol As Integer
    Dim LastRow As Integer

    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox

    Dim DataRc As New Data.OleDb.OleDbDataAdapter

    ''' <summary>
    ''' Totals from the last Flex_Ref: in and out quantity (Qn, Qt), in and out value (Sn, St) and
    ''' profit (SR).
    ''' </summary>
    Dim Qn, Qt, SR, Sn, St As Double


    ''' <summary>
    ''' Rebuilds the parallel column lists: Number first, then the columns read by Read_Records for
    ''' record 31, then NumInv and CodeInv last. A width of 0 hides a column, so the first and last
    ''' two stay hidden.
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

        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 31)
        Field_List.Items.Add("NumInv")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        Field_List.Items.Add("CodeInv")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        ' Hides columns the user's Checks settings switch off, by setting their width to 0.
        For i = 0 To Field_List.Items.Count - 1
            Select Case Field_List.Items(i)
                Case "SolRet"
                    ' A width of 0 hides the column. SolRet needs the same Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) right
                    ' that shows the profit labels in S_Enabled.
                    If Not (Checks(1) And Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)) Then Width_List.Items(i) = 0
                Case "Total"
                    If Not Checks(2) Then Width_List.Items(i) = 0
                Case "SGroup"
                    If Not Checks(6) Then Width_List.Items(i) = 0
                Case "Ccode", "Customer"
                    If Not Checks(10) Then Width_List.Items(i) = 0
                    If Not Checks(10) Then Width_List.Items(i) = 0
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Get_Fields runs here, so the lists are ready before Load calls Flex_Ref.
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
    ''' Xi first keeps the old GroupBox1 width, then the change. For example, if GroupBox1 goes from
    ''' 900 to 1000, the grids and SubTotal widen by 100 and the labels move right by 100.
    ''' </summary>
    Private Sub FrmBNA46_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        Xi = Me.GroupBox1.Width
        Me.GroupBox1.Width = Me.Width - 40

        Xi = Me.GroupBox1.Width - Xi
        Me.DG.Width = Me.DG.Width + Xi
        Me.OldDG.Width = Me.OldDG.Width + Xi
        Me.NameI.Left = Me.NameI.Left + Xi
        Me.SName.Left = Me.SName.Left + Xi
        Me.Customer.Left = Me.Customer.Left + Xi
        Me.SMoney.Left = Me.SMoney.Left + Xi
        Me.SubTotal.Width = Me.SubTotal.Width + Xi

        ' When OldDG is shown, DG sits below it and loses its height plus 10 more pixels of gap.
        If OldDG.Visible Then
            DG.Height = Me.Height - Me.ToolStrip1.Height - Me.GroupBox1.Height - Me.SubTotal.Height - Me.OldDG.Height - 72
            DG.Top = Me.OldDG.Top + Me.OldDG.Height + 10
        Else
            Me.DG.Height = Me.Height - Me.ToolStrip1.Height - Me.GroupBox1.Height - Me.SubTotal.Height - 62
        End If



        ' The six totals labels share SubTotal's width equally.
        TQtyIn.Width = SubTotal.Width / 6
        TQtyOut.Width = SubTotal.Width / 6
        SumIn.Width = SubTotal.Width / 6
        SumOut.Width = SubTotal.Width / 6
        SumRet.Width = SubTotal.Width / 6
        NH.Width = SubTotal.Width / 6

    End Sub

    ''' <summary>
    ''' Enables the print, export and report buttons only when DG has rows.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If Me.DG.RowCount > 0 Then
            P06.Enabled = Users_CheckL(162)
            P09.Enabled = Users_CheckL(162)
            P12.Enabled = Users_CheckL(162)
        Else
            P12.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
        End If

        ' Set outside the If, so P08 follows Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) whether or not there are rows.
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        Me.NH.Visible = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        Me.SumRet.Visible = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)

    End Sub

    ''' <summary>
    ''' Rebinds each grid to freshly filled data, then fills the totals labels. DataSet1 is cleared
    ''' first so a refresh does not append rows to the old ones. On Error Resume Next lets a failing
    ''' step fall through to the next one.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        DataSet1.Clear()
        TempCon.Open()
        If Me.OldDG.Visible Then
            ' Unbinds the grid before Fill so it does not redraw against a table being refilled.
            OldDG.DataBindings.Clear()
            OldDG.DataMember = ""
            OldDG.ClearSelection()
            OldDG.DataSource = Nothing
            ' STable is spliced in as the column list. NumInv and CodeInv come last, which is
            ' where Open_Form reads them.
            DataRc = New Data.OleDb.OleDbDataAdapter("SELECT [Number], " + STable + ", [NumInv], [CodeInv] FROM [" & TableName1 & "]" +
                                                     " Where [Number] > 0" + TSFilter + " Order By [Number]", TempCon)
            DataRc.Fill(DataSet1, TableName1)
            OldDG.DataSource = DataSet1
            OldDG.DataMember = TableName1
            Flex_Size_Caption(OldDG, Field_List, Caption2_List, Width_List)
        End If

        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DataRc = New Data.OleDb.OleDbDataAdapter("SELECT [Number], " + STable + ", [NumInv], [CodeInv] FROM [" & TableName & "]" +
                                                 " Where [Number] > 0" + TSFilter + " Order By [Number]", TempCon)
        DataRc.Fill(DataSet1, TableName)
        DG.DataSource = DataSet1
        DG.DataMember = TableName
        S_Enabled()
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)

        ' Labels are reset to 0 first, so an empty grid shows zeros rather than the last totals.
        TQtyIn.Text = "مجموع الإدخال : 0"
        SumIn.Text = "قيمة الإدخال : 0"
        TQtyOut.Text = "مجموع الإخراج : 0"
        SumOut.Text = "قيمة الإخراج : 0"
        SumRet.Text = "قيمة الربح : 0"
        NH.Text = "نسبة الربح : 0"

        If DG.RowCount > 0 Then
            ' Users_Check(33) chooses whether amounts are multiplied or divided by SolM. Rows with
            ' the 'تصحيح' NoInv are left out of all sums, and 'مناقلة' rows are left out of the in
            ' and out values only.
            If Users_Check(33) Then
                ' An in value is a row's Total when QtyOut = 0, and an out value is its Total when
                ' QtyIn = 0.
                DataRc = New Data.OleDb.OleDbDataAdapter("Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([SolRet] * [SolM]) AS SumRet, Sum(IIf ([QtyOut] = 0 And [NoInv] <> 'مناقلة', [Total] * [SolM], 0)) AS TotalIn, Sum(IIf ([QtyIn] = 0 And [NoInv] <> 'مناقلة', [Total] * [SolM], 0)) AS TotalOut" +
                                                         " From [" + TableName + "] Where [Number] > 0" + TSFilter + " And [NoInv] <> 'تصحيح'", TempCon)
            Else
                DataRc = New Data.OleDb.OleDbDataAdapter("Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([SolRet] / [SolM]) AS SumRet, Sum(IIf ([QtyOut] = 0 And [NoInv] <> 'مناقلة', [Total] / [SolM], 0)) AS TotalIn, Sum(IIf ([QtyIn] = 0 And [NoInv] <> 'مناقلة', [Total] / [SolM], 0)) AS TotalOut" +
                                                         " From [" + TableName + "] Where [Number] > 0" + TSFilter + " And [NoInv] <> 'تصحيح'", TempCon)

            End If
            DataRc.Fill(DataSet2, TableName)

            Qn = 0
            Qt = 0
            Sn = 0
            St = 0
            SR = 0

            ' Each sum is rounded to Users_Digits places.
            If DataSet2.Tables(TableName).Rows.Count > 0 Then
                Qn = Math.Round(Val(DataSet2.Tables(TableName).Rows(0).Item("SQtyIn").ToString), Users_Digits)
                Qt = Math.Round(Val(DataSet2.Tables(TableName).Rows(0).Item("SQtyOut").ToString), Users_Digits)
                Sn = Math.Round(Val(DataSet2.Tables(TableName).Rows(0).Item("TotalIn").ToString), Users_Digits)
                St = Math.Round(Val(DataSet2.Tables(TableName).Rows(0).Item("TotalOut").ToString), Users_Digits)
                SR = Math.Round(Val(DataSet2.Tables(TableName).Rows(0).Item("SumRet").ToString), Users_Digits)
            End If
            TQtyIn.Text = "مجموع الإدخال : " & Qn
            TQtyOut.Text = "مجموع الإخراج : " & Qt
            SumIn.Text = "قيمة الإدخال : " & Math.Round(Sn, Users_Digits)
            SumOut.Text = "قيمة الإخراج : " & Math.Round(St, Users_Digits)
            SumRet.Text = "قيمة الربح : " & Math.Round(SR, Users_Digits)
            ' Profit percent is (St / (St - SR) - 1) * 100. For example, St = 120 and SR = 20 give
            ' 120 / 100 - 1 = 0.2, so 20 %. The check skips the case St = SR, which would divide
            ' by zero.
            If St - SR <> 0 Then
                NH.Text = "نسبة الربح : " & Math.Round((St / (St - SR) - 1) * 100, Users_Digits) & " %"
            End If

            ' Cleared so the next refresh fills a fresh table rather than adding a second row.
            DataSet2.Clear()
        End If

        TempCon.Close()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub FrmBNA46_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' The label texts get suffixes from shared values. OldDG's visibility is set before Auto_Size
    ''' and Flex_Ref, because both use it.
    ''' </summary>
    Private Sub FrmBNA46_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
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

        ' The caption shows the F_Date to T_Date range.
        Me.Text = "حركة مستودع محدد - خلال الفترة من " & F_Date & " ولغاية " & T_Date


    End Sub

    ''' <summary>
    ''' Reopens dbTemp on Temp.mdb and drops the temp tables this form read. TableName1 is dropped
    ''' only when OldDG was shown, the same test Load used.
    ''' </summary>
    Private Sub FrmBNA46_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\" & "Temp\Temp.mdb")
        dbTemp.Execute("Drop table [" & TableName & "]")

        If OldDG.Visible Then dbTemp.Execute("Drop table [" & TableName1 & "]")

        dbTemp.Close()

        DataSet1.Clear()

    End Sub

    Private Sub P01_Click(sender As System.Object, e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' T_NumRec = 31 is set before the filter dialog opens. The grids refresh only when PassGo is
    ''' set after it closes.
    ''' </summary>
    Private Sub P02_Click(sender As System.Object, e As System.EventArgs) Handles P02.Click

        T_NumRec = 31
        FrmFilterA.ShowDialog(Me)

        If PassGo Then
            TSFilter = SFilter
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Prints the grid selected by Index. Only DG gets the totals line as its footer.
    ''' </summary>
    Private Sub P06_Click(sender As System.Object, e As System.EventArgs) Handles P06.Click

        Header = "حركة " + NameI.Text & " - خلال الفترة من " & F_Date & " ولغاية " & T_Date

        If Index = 0 Then
            Footer = TQtyIn.Text & "    " & SumIn.Text & "    " & TQtyOut.Text & "    " & SumOut.Text & "    " & SumRet.Text & "    " & NH.Text
            ClassPrinterA.Print_DataGridView(DG)
        ElseIf Index = 1 Then
            Footer = ""
            ClassPrinterA.Print_DataGridView(OldDG)
        End If

    End Sub

    Private Sub P07_Click(sender As System.Object, e As System.EventArgs) Handles P07.Click
        Call Flex_Ref()


    End Sub

    ''' <summary>
    ''' The column setup may change, so Get_Fields rebuilds the lists before the refresh.
    ''' </summary>
    Private Sub P08_Click(sender As System.Object, e As System.EventArgs) Handles P08.Click

        T_NumRec = 31
        FrmFixedA.ShowDialog(Me)

        If PassGo Then
            Get_Fields()
            Call Flex_Ref()
        End If

    End Sub

    ''' <summary>
    ''' Hands the grid selected by Index to the Excel export dialog.
    ''' </summary>
    Private Sub P09_Click(sender As System.Object, e As System.EventArgs) Handles P09.Click
        If Index = 0 Then
            ExpExcelA.DG = DG
            ExpExcelA.ShowDialog(Me)
        ElseIf Index = 1 Then
            ExpExcelA.DG = OldDG
            ExpExcelA.ShowDialog(Me)
        End If

    End Sub

    ''' <summary>
    ''' Builds report data in Report.mdb. Save and FrmIN24 are emptied, one Save row of header and
    ''' totals texts is written, and the selected grid's source rows are copied under the current
    ''' filter. Both tables are then loaded into DataReportSet for report 68.
    ''' </summary>
    Private Sub P12_Click(sender As System.Object, e As System.EventArgs) Handles P12.Click
        On Error Resume Next
        Dim DataRc As New ADODB.Recordset

        If dbTemp.State Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb")

        dbTemp.Execute("Delete * From [Save]")
        dbTemp.Execute("Delete * From FrmIN24")

        ' The header row is written only when Open_Rec returns 0.
        If Open_Rec(dbTemp, DataRc, "Select * From [Save]") = 0 Then
            DataRc.AddNew()
            DataRc.Fields("FDate").Value = F_Date
            DataRc.Fields("TDate").Value = T_Date
            DataRc.Fields("SMoney").Value = SMoney.Text
            DataRc.Fields("SName").Value = NameI.Text
            DataRc.Fields("Text01").Value = TQtyIn.Text
            DataRc.Fields("Text02").Value = TQtyOut.Text
            DataRc.Fields("Text03").Value = SumIn.Text
            DataRc.Fields("Text04").Value = SumOut.Text
            DataRc.Fields("Text05").Value = SumRet.Text
            DataRc.Fields("Text06").Value = NH.Text & "ِ"
            DataRc.Update()
        End If
        DataRc.Close()
        dbTemp.Close()


        ' The copy runs from Temp.mdb, where the source tables live, and writes into Report.mdb
        ' through INSERT ... IN.
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")

        If Index = 1 Then
            dbTemp.Execute("INSERT INTO FrmIN24 IN '" & System.Windows.Forms.Application.StartupPath & "\Report\Report.mdb' " +
                           "SELECT * FROM [" & TableName1 & "]" + " Where [Number] > 0" + TSFilter + " Order By [Number]")
        Else
            dbTemp.Execute("INSERT INTO FrmIN24 IN '" & System.Windows.Forms.Application.StartupPath & "\Report\Report.mdb' " +
                           "SELECT * FROM [" & TableName & "]" + " Where [Number] > 0" + TSFilter + " Order By [Number]")

        End If

        dbTemp.Close()

        ReportCon.Open()

        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [FrmIN24]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "FrmIN24")
        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [Save]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "Save")

        ReportCon.Close()

        Call ClassReportA.Print_Crystal(DataReportSet, 68, False)
        ' Cleared so the next report does not add rows to this one.
        DataReportSet.Clear()


    End Sub

    ''' <summary>
    ''' Reads the last two columns of the current DG row. The query puts NumInv and CodeInv there.
    ''' The last column's value then picks which document form to open.
    ''' </summary>
    Private Sub Open_Form()
        On Error Resume Next
        ' On Error Resume Next covers the case where there is no current row.
        tNumInv = DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value
        T_NumRec = DG.Item(DG.ColumnCount - 2, DG.CurrentRow.Index).Value

        Select Case tNumInv
            Case 0, 1, 2
                Dim FrmNew01 As New FrmSNA1

                Is_Save(9) = False
                GSearch(3) = ""
                If tNumInv = 0 Then New_Edit(9) = Users_CheckL(62)
                If tNumInv = 1 Then New_Edit(9) = Users_CheckL(52)
                If tNumInv = 2 Then New_Edit(9) = Users_CheckL(72)

                ' Users_Check(10) chooses a modeless form instead of a modal dialog; every case
                ' below does the same.
                If Users_Check(10) Then
                    FrmNew01.Show(Me)
                Else
                    FrmNew01.ShowDialog(Me)
                End If

            Case 4
                Dim FrmNew02 As New FrmSNA5

                New_Edit(17) = Users_CheckL(112)
                If Users_Check(10) Then
                    FrmNew02.Show(Me)
                Else
                    FrmNew02.ShowDialog(Me)
                End If

            Case 5
                Dim FrmNew03 As New FrmBNA3

                New_Edit(2) = Users_CheckL(52)
                If Users_Check(10) Then
                    FrmNew03.Show(Me)
                Else
                    FrmNew03.ShowDialog(Me)
                End If

            Case 6
                Dim FrmNew06 As New FrmSNA3
                New_Edit(15) = Users_CheckL(82)
                If Users_Check(10) Then
                    FrmNew06.Show(Me)
                Else
                    FrmNew06.ShowDialog(Me)
                End If

            Case 7
                Dim FrmNew07 As New FrmSNA4
                New_Edit(16) = Users_CheckL(92)
                If Users_Check(10) Then
                    FrmNew07.Show(Me)
                Else
                    FrmNew07.ShowDialog(Me)
                End If

            Case 8, 9, 10
                Dim FrmNew09 As New FrmSNA2

                New_Edit(18) = Users_CheckL(102)
                Is_Save(18) = False
                GSearch(5) = ""
                If Users_Check(10) Then
                    FrmNew09.Show(Me)
                Else
                    FrmNew09.ShowDialog(Me)
                End If
        End Select

    End Sub
    Private Sub DG_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        ' SuppressKeyPress stops Enter from also moving the grid to the next row.
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Call Open_Form()
        End If
    End Sub

    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 Then Call Open_Form()
    End Sub

    Private Sub DG_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        Index = 0
    End Sub
    Private Sub OldDG_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles OldDG.CellClick
        Index = 1
    End Sub

    ''' <summary>
    ''' One handler serves both grids. It sets the same back colors each time it runs, for any cell.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting, OldDG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Lavender
        OldDG.DefaultCellStyle.BackColor = Color.Lavender
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
        OldDG.AlternatingRowsDefaultCellStyle.BackColor = Color.White

    End Sub

End Class
