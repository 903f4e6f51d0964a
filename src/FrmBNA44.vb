Imports System.Data.OleDb
Imports System.Math
Imports ADODB
Imports ADODB.DataTypeEnum
Public Class FrmBNA44
    ''' <summary>
    ''' Which grid the print, export and report buttons act on: 0 for DG, 1 for OldDG. It is set by
    ''' the last cell click in either grid.
    ''' </summary>
    Dim Index As Byte = 0
    ''' <summary>
    ''' DataSet1 holds the rows for both grids, each under its own table name. DataSet2 holds the
    ''' grouped totals and DataSet3 holds the totals of the 'تصحيح' rows; both are cleared after
    ''' each refresh.
    ''' </summary>
    Dim DataSet1 As New DataSet, DataSet2 As New DataSet, DataSet3 As New DataSet, TableName As String = "", TableName1 As String = ""
    Dim i As Integer, Xi As Integer, NumCode As Integer, Width_List As New ListBox, Field_List As New ListBox
    ''' <summary>
    ''' TSFilter is appended right after "Where [Number] &gt; 0" in every query, so it must be empty
    ''' or start with " And". STable is placed between [Number] and [NumInv] in the grid SELECTs.
    ''' </summary>
    Dim TSFilter As String, STable As String, LastCol As Integer, LastRow As Integer
    ''' <summary>
    ''' The pairs ending in 1 and 2 hold the totals from the first and second Type group. Qn is
    ''' quantity in, Qt is quantity out, Sn is value in, St is value out and SR is profit.
    ''' </summary>
    Dim Caption1_List As New ListBox, Caption2_List As New ListBox, DataRc As New OleDbDataAdapter, Qn1 As Double, Qn2 As Double
    Dim Qt1 As Double, Qt2 As Double, SR1 As Double, Sn1 As Double, Sn2 As Double, St1 As Double, St2 As Double, SR2 As Double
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
        Call Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 29)
        Field_List.Items.Add("NumInv")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        Field_List.Items.Add("CodeInv")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        ' Zeroes the width entry of a column when its Checks option is off. The SolRet column also
        ' needs the price permission, the same one S_Enabled uses to show the profit labels.
        For I As Integer = 0 To Field_List.Items.Count - 1
            Select Case Field_List.Items(I)
                Case "SolRet"
                    If Not (Checks(1) And Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)) Then
                        Width_List.Items(I) = 0
                    End If
                Case "Uprice", "Total"
                    If Not Checks(2) Then
                        Width_List.Items(I) = 0
                    End If
                Case "Note"
                    If Not Checks(3) Then
                        Width_List.Items(I) = 0
                    End If
                Case "VAT", "Discount"
                    If Not Checks(4) Then
                        Width_List.Items(I) = 0
                    End If
                Case "Stock"
                    If Not Checks(6) Then
                        Width_List.Items(I) = 0
                    End If
                Case "Rased2"
                    If Not Checks(8) Then
                        Width_List.Items(I) = 0
                    End If
                Case "Ccode", "Customer"
                    If Not Checks(10) Then
                        Width_List.Items(I) = 0
                    End If
                    If Not Checks(10) Then Width_List.Items(I) = 0
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Loads the field lists before the form is sized. The form then fills the main window, leaving
    ''' a 20-pixel margin at the top and left.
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
    ''' Keeps GroupBox1 40 pixels narrower than the form and moves the other controls by the same
    ''' change in width (Xi). For example, if the box was 900 and the form becomes 1000, the box
    ''' becomes 960 and Xi is 60. The grids and SubTotal widen by 60 and the four labels shift right
    ''' by 60.
    ''' </summary>
    Private Sub FrmBNA44_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi
        DG.Width = DG.Width + Xi
        OldDG.Width = OldDG.Width + Xi
        NameI.Left = NameI.Left + Xi
        SName.Left = SName.Left + Xi
        Customer.Left = Customer.Left + Xi
        SMoney.Left = SMoney.Left + Xi
        SubTotal.Width = SubTotal.Width + Xi
        If OldDG.Visible Then
            ' When OldDG is shown, DG sits 10 pixels below it, so this margin is 72 instead of the
            ' 62 used when only DG is shown.
            DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - OldDG.Height - 72
            DG.Top = OldDG.Top + OldDG.Height + 10
        Else
            DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        End If
        ' The six summary labels split the SubTotal width equally.
        TQtyIn.Width = SubTotal.Width / 6
        TQtyOut.Width = SubTotal.Width / 6
        SumIn.Width = SubTotal.Width / 6
        SumOut.Width = SubTotal.Width / 6
        SumRet.Width = SubTotal.Width / 6
        NH.Width = SubTotal.Width / 6
    End Sub
    ''' <summary>
    ''' The print, export and edit buttons need at least one row. P08 and the profit labels depend
    ''' only on the price permission, set after the row check.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P04.Enabled = Users_CheckL(12)
            P06.Enabled = Users_CheckL(162)
            P09.Enabled = Users_CheckL(162)
            P12.Enabled = Users_CheckL(162)
        Else
            P04.Enabled = False
            P12.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
        End If
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        NH.Visible = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        SumRet.Visible = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub
    ''' <summary>
    ''' Reloads both grids from the temporary tables with the current filter, then recomputes the
    ''' summary labels. The labels are reset to zero first, so an empty result still shows zeros.
    ''' TempCon is opened for the whole method and closed at its end.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        ' Clears both tables before refilling, because Fill would otherwise append rows to the
        ' previous result.
        DataSet1.Clear()
        TempCon.Open()
        If OldDG.Visible Then
            ' Each grid is unbound before its table is refilled, then bound again to the same
            ' DataSet1 under its own table name.
            OldDG.DataBindings.Clear()
            OldDG.DataMember = ""
            OldDG.ClearSelection()
            OldDG.DataSource = Nothing
            DataRc = New OleDbDataAdapter("SELECT [Number], " & STable & ", [NumInv], [CodeInv] FROM [" & TableName1 & "] Where [Number] > 0" & TSFilter & " Order By [Number]", TempCon)
            DataRc.Fill(DataSet1, TableName1)
            OldDG.DataSource = DataSet1
            OldDG.DataMember = TableName1
            Call Flex_Size_Caption(OldDG, Field_List, Caption2_List, Width_List)
        End If
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DataRc = New OleDbDataAdapter("SELECT [Number], " & STable & ", [NumInv], [CodeInv] FROM [" & TableName & "] Where [Number] > 0" & TSFilter & " Order By [Number]", TempCon)
        DataRc.Fill(DataSet1, TableName)
        DG.DataSource = DataSet1
        DG.DataMember = TableName
        Call S_Enabled()
        Call Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)

        TQtyIn.Text = "مجموع الإدخال : 0"
        SumIn.Text = "قيمة الإدخال : 0"
        TQtyOut.Text = "مجموع الإخراج : 0"
        SumOut.Text = "قيمة الإخراج : 0"
        SumRet.Text = "قيمة الربح : 0"
        NH.Text = "نسبة الربح : 0"
        If DG.RowCount > 0 Then
            ' Users_Check(33) chooses whether Total and SolRet are multiplied or divided by SolM.
            ' Rows marked 'تصحيح' are left out here and summed separately below. Rows marked
            ' 'مناقلة' count toward quantities but not toward the in or out values.
            If Users_Check(33) Then
                DataRc = New OleDbDataAdapter("Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([SolRet] * [SolM]) AS SumRet, Sum(IIf ([QtyOut] = 0 And [NoInv] <> 'مناقلة', [Total] * [SolM], 0)) AS TotalIn, Sum(IIf ([QtyIn] = 0 And [NoInv] <> 'مناقلة', [Total] * [SolM], 0)) AS TotalOut, [Type] From [" & TableName & "] Where [Number] > 0" & TSFilter & " And [NoInv] <> 'تصحيح' Group By [Type]", TempCon)
            Else
                DataRc = New OleDbDataAdapter("Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([SolRet] / [SolM]) AS SumRet, Sum(IIf ([QtyOut] = 0 And [NoInv] <> 'مناقلة', [Total] / [SolM], 0)) AS TotalIn, Sum(IIf ([QtyIn] = 0 And [NoInv] <> 'مناقلة', [Total] / [SolM], 0)) AS TotalOut, [Type] From [" & TableName & "] Where [Number] > 0" & TSFilter & " And [NoInv] <> 'تصحيح' Group By [Type]", TempCon)
            End If
            DataRc.Fill(DataSet2, TableName)

            If Users_Check(33) Then
                ' Sums only the 'تصحيح' rows, with no grouping. A row where QtyOut > QtyIn sends
                ' its QtyIn to SQtyIn1 and its value to TotalIn1; otherwise these go to SQtyIn2
                ' and TotalIn2. The out side is split the same way on QtyOut < QtyIn.
                DataRc = New OleDbDataAdapter("Select Sum(IIf ([QtyOut] > [QtyIn], [QtyIn], 0)) AS SQtyIn1, Sum(IIf ([QtyOut] > [QtyIn], 0, [QtyIn])) AS SQtyIn2, Sum(IIf ([QtyOut] < [QtyIn], [QtyOut], 0)) AS SQtyOut1, Sum(IIf ([QtyOut] < [QtyIn], 0, [QtyOut])) AS SQtyOut2, Sum(IIf ([QtyOut] > [QtyIn], [Total] * [SolM], 0)) AS TotalIn1, Sum(IIf ([QtyOut] > [QtyIn], 0, [Total] * [SolM])) AS TotalIn2, Sum(IIf ([QtyOut] < [QtyIn], [Total] * [SolM], 0)) AS TotalOut1, Sum(IIf ([QtyOut] < [QtyIn], 0, [Total] * [SolM])) AS TotalOut2 From [" & TableName & "] Where [Number] > 0" & TSFilter & " And [NoInv] = 'تصحيح'", TempCon)
            Else
                DataRc = New OleDbDataAdapter("Select Sum(IIf ([QtyOut] > [QtyIn], [QtyIn], 0)) AS SQtyIn1, Sum(IIf ([QtyOut] > [QtyIn], 0, [QtyIn])) AS SQtyIn2, Sum(IIf ([QtyOut] < [QtyIn], [QtyOut], 0)) AS SQtyOut1, Sum(IIf ([QtyOut] < [QtyIn], 0, [QtyOut])) AS SQtyOut2, Sum(IIf ([QtyOut] > [QtyIn], [Total] / [SolM], 0)) AS TotalIn1, Sum(IIf ([QtyOut] > [QtyIn], 0, [Total] / [SolM])) AS TotalIn2, Sum(IIf ([QtyOut] < [QtyIn], [Total] / [SolM], 0)) AS TotalOut1, Sum(IIf ([QtyOut] < [QtyIn], 0, [Total] / [SolM])) AS TotalOut2 From [" & TableName & "] Where [Number] > 0" & TSFilter & " And [NoInv] = 'تصحيح'", TempCon)
            End If
            DataRc.Fill(DataSet3, TableName)
            ' Reset so that a missing second group leaves its slots at zero instead of the values
            ' from the previous refresh.
            Qn1 = 0 : Qn2 = 0 : Qt1 = 0 : Qt2 = 0 : Sn1 = 0 : Sn2 = 0 : St1 = 0 : St2 = 0 : SR1 = 0 : SR2 = 0

            If DataSet2.Tables(TableName).Rows.Count > 0 Then
                ' Val of the text handles a null Sum (empty string) as 0. Each value is rounded to
                ' Users_Digits.
                Qn1 = Round(Val(DataSet2.Tables(TableName).Rows(0).Item("SQtyIn").ToString), Users_Digits)
                Qt1 = Round(Val(DataSet2.Tables(TableName).Rows(0).Item("SQtyOut").ToString), Users_Digits)
                Sn1 = Round(Val(DataSet2.Tables(TableName).Rows(0).Item("TotalIn").ToString), Users_Digits)
                St1 = Round(Val(DataSet2.Tables(TableName).Rows(0).Item("TotalOut").ToString), Users_Digits)
                SR1 = Round(Val(DataSet2.Tables(TableName).Rows(0).Item("SumRet").ToString), Users_Digits)
            End If
            If DataSet2.Tables(TableName).Rows.Count > 1 Then
                Qn2 = Round(Val(DataSet2.Tables(TableName).Rows(1).Item("SQtyIn").ToString), Users_Digits)
                Qt2 = Round(Val(DataSet2.Tables(TableName).Rows(1).Item("SQtyOut").ToString), Users_Digits)
                Sn2 = Round(Val(DataSet2.Tables(TableName).Rows(1).Item("TotalIn").ToString), Users_Digits)
                St2 = Round(Val(DataSet2.Tables(TableName).Rows(1).Item("TotalOut").ToString), Users_Digits)
                SR2 = Round(Val(DataSet2.Tables(TableName).Rows(1).Item("SumRet").ToString), Users_Digits)
            End If
            ' The correction sums are added to the group totals: the 1 columns go to the first
            ' slot and the 2 columns go to the second.
            If DataSet3.Tables(TableName).Rows.Count > 0 Then
                Qn1 = Round(Qn1 + Val(DataSet3.Tables(TableName).Rows(0).Item("SQtyIn1").ToString), Users_Digits)
                Qt1 = Round(Qt1 + Val(DataSet3.Tables(TableName).Rows(0).Item("SQtyOut1").ToString), Users_Digits)
                Sn1 = Round(Sn1 + Val(DataSet3.Tables(TableName).Rows(0).Item("TotalIn1").ToString), Users_Digits)
                St1 = Round(St1 + Val(DataSet3.Tables(TableName).Rows(0).Item("TotalOut1").ToString), Users_Digits)
                Qn2 = Round(Qn2 + Val(DataSet3.Tables(TableName).Rows(0).Item("SQtyIn2").ToString), Users_Digits)
                Qt2 = Round(Qt2 + Val(DataSet3.Tables(TableName).Rows(0).Item("SQtyOut2").ToString), Users_Digits)
                Sn2 = Round(Sn2 + Val(DataSet3.Tables(TableName).Rows(0).Item("TotalIn2").ToString), Users_Digits)
                St2 = Round(St2 + Val(DataSet3.Tables(TableName).Rows(0).Item("TotalOut2").ToString), Users_Digits)
            End If
            ' Shows a single figure when the second slot is empty, otherwise both as
            ' "first/second".
            If Qn2 = 0 And Qt2 = 0 Then
                TQtyIn.Text = "مجموع الإدخال : " & Qn1
                TQtyOut.Text = "مجموع الإخراج : " & Qt1
            Else
                TQtyIn.Text = "مجموع الإدخال : " & Qn1 & "/" & Qn2
                TQtyOut.Text = "مجموع الإخراج : " & Qt1 & "/" & Qt2
            End If
            SumIn.Text = "قيمة الإدخال : " & Round(Sn1 + Sn2, Users_Digits)
            SumOut.Text = "قيمة الإخراج : " & Round(St1 + St2, Users_Digits)
            SumRet.Text = "قيمة الربح : " & Round(SR1 + SR2, Users_Digits)
            ' The ratio is value out divided by its cost (value out minus profit), minus one, as a
            ' percent. For example, St = 150 and SR = 50 gives 150 / 100 − 1 = 0.5, shown as "50
            ' %". When value out is zero, the label keeps its reset text.
            If St1 + St2 <> 0 Then
                NH.Text = "نسبة الربح : " & Round(((St1 + St2) / ((St1 + St2) - (SR1 + SR2)) - 1) * 100, Users_Digits) & " %"
            End If
            ' Cleared now so that the next refresh reads only fresh rows at index 0 and 1.
            DataSet2.Clear()
            DataSet3.Clear()
        End If
        TempCon.Close()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Escape closes the form and F5 reloads it with the current filter.
    ''' </summary>
    Private Sub FrmBNA44_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Appends the shared item values to the header labels. It takes the temporary table names from
    ''' TTi and TTi1. NumCode keeps T_NumRec as it is on entry, because P02, P08 and Open_Form later
    ''' overwrite T_NumRec.
    ''' </summary>
    Private Sub FrmBNA44_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        NameI.Text = NameI.Text & tGroup & " - " & tCode & " - " & tName
        SMoney.Text = SMoney.Text & tCodeR
        AMoney.Text = AMoney.Text & tMoney
        SName.Text = SName.Text & tColor
        Customer.Text = Customer.Text & tMensure
        ' OldDG visibility is decided before Auto_Size and Flex_Ref, since both branch on it.
        OldDG.Visible = Checks(19)
        TSFilter = ""
        Call Auto_Size()
        TableName = TTi
        TableName1 = TTi1
        NumCode = T_NumRec
        Call Flex_Ref()
        Me.Text = "حركة مادة محددة - خلال الفترة من " & F_Date & " ولغاية " & T_Date
    End Sub

    ''' <summary>
    ''' Drops the temporary tables in Temp.mdb that this form read from. TableName1 is dropped only
    ''' when OldDG is visible, the same condition under which Flex_Ref reads it.
    ''' </summary>
    Private Sub FrmBNA44_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' State 1 is the ADO open state. The shared connection is closed first so it can be
        ' reopened on Temp.mdb.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        dbTemp.Execute("Drop table [" & TableName & "]")
        If OldDG.Visible Then dbTemp.Execute("Drop table [" & TableName1 & "]")
        dbTemp.Close()
        DataSet1.Clear()
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Close()
    End Sub
    ''' <summary>
    ''' Opens the filter dialog with T_NumRec set to 29, the same number given to Read_Records. The
    ''' filter is applied only when the dialog sets PassGo.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        T_NumRec = 29
        FrmFilterA.ShowDialog(Me)
        If PassGo = True Then
            TSFilter = SFilter
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Restores T_NumRec to the value captured at load before opening FrmBNA1. Users_Check(10)
    ''' chooses a modeless window over a modal one.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click
        On Error Resume Next
        Dim FrmBNA1 As New FrmBNA1
        New_Edit(3) = P04.Enabled
        GSearch(1) = ""
        Is_Save(3) = False
        T_NumRec = NumCode
        If Users_Check(10) = True Then
            FrmBNA1.Show(Me)
        Else
            FrmBNA1.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Prints the grid chosen by Index. Only the main grid gets the summary labels as a footer.
    ''' </summary>
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Header = "حركة " & NameI.Text & " - خلال الفترة من " & F_Date & " ولغاية " & T_Date
        If Index = 0 Then
            Footer = TQtyIn.Text & "    " & SumIn.Text & "    " & TQtyOut.Text & "    " & SumOut.Text & "    " & SumRet.Text & "    " & NH.Text
            Call ClassPrinterA.Print_DataGridView(DG)
        ElseIf Index = 1 Then
            Footer = "" : Call ClassPrinterA.Print_DataGridView(OldDG)
        End If
    End Sub

    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' After the column dialog succeeds, the field lists are rebuilt before the reload, so the
    ''' grids pick up the new columns.
    ''' </summary>
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 29
        FrmFixedA.ShowDialog(Me)
        If PassGo = True Then
            Call Get_Fields()
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Exports whichever grid was clicked last.
    ''' </summary>
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        If Index = 0 Then
            ExpExcelA.DG = DG : ExpExcelA.ShowDialog(Me)
        ElseIf Index = 1 Then
            ExpExcelA.DG = OldDG : ExpExcelA.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Prepares Report.mdb for the report. It empties Save and FrmIN24, writes one Save row with
    ''' the dates, header texts and summary labels, and copies the active grid's filtered rows into
    ''' FrmIN24. Both tables are then read into DataReportSet, which is passed to Print_Crystal with
    ''' report number 66 and cleared afterwards.
    ''' </summary>
    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        On Error Resume Next
        Dim Rs As New ADODB.Recordset
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb")
        dbTemp.Execute("Delete * From [Save]")
        dbTemp.Execute("Delete * From FrmIN24")
        ' The header row is written only when Open_Rec returns 0.
        If Open_Rec(dbTemp, Rs, "Select * From [Save]") = 0 Then
            Rs.AddNew()
            Rs("FDate").Value = F_Date
            Rs("TDate").Value = T_Date
            Rs("SMoney").Value = SMoney.Text
            Rs("AMoney").Value = AMoney.Text
            Rs("SName").Value = NameI.Text
            Rs("Text01").Value = TQtyIn.Text
            Rs("Text02").Value = TQtyOut.Text
            Rs("Text03").Value = SumIn.Text
            Rs("Text04").Value = SumOut.Text
            Rs("Text05").Value = SumRet.Text
            Rs("Text06").Value = NH.Text & "ِ"
            Rs.Update()
        End If
        Rs.Close() : dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        If Index = 1 Then
            ' The INSERT ... IN form copies rows from Temp.mdb straight into FrmIN24 in Report.mdb
            ' through a single connection.
            dbTemp.Execute("INSERT INTO FrmIN24 IN '" & Application.StartupPath & "\Report\Report.mdb' SELECT * FROM [" & TableName1 & "] Where [Number] > 0" & TSFilter & " Order By [Number]")
        Else
            dbTemp.Execute("INSERT INTO FrmIN24 IN '" & Application.StartupPath & "\Report\Report.mdb' SELECT * FROM [" & TableName & "] Where [Number] > 0" & TSFilter & " Order By [Number]")
        End If
        dbTemp.Close() : ReportCon.Open()
        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [FrmIN24]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "FrmIN24")
        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [Save]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "Save")
        ReportCon.Close() : Call ClassReportA.Print_Crystal(DataReportSet, 66, False) : DataReportSet.Clear()
    End Sub
    ''' <summary>
    ''' Opens the source document of the current row. The last column (CodeInv) picks the form and
    ''' the one before it (NumInv) goes to T_NumRec. Each case sets the New_Edit slot of its target
    ''' form from its own permission, and some also reset Is_Save and GSearch. Codes with no
    ''' matching case open nothing.
    ''' </summary>
    Private Sub Open_Form()
        On Error Resume Next
        tNumInv = DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value
        T_NumRec = DG(DG.ColumnCount - 2, DG.CurrentRow.Index).Value
        Select Case tNumInv
            Case 0, 1, 2
                Dim FrmSNA1 As New FrmSNA1
                Is_Save(9) = False : GSearch(3) = ""
                If tNumInv = 0 Then
                    New_Edit(9) = Users_CheckL(62)
                ElseIf tNumInv = 1 Then
                    New_Edit(9) = Users_CheckL(52)
                ElseIf tNumInv = 2 Then
                    New_Edit(9) = Users_CheckL(72)
                End If
                If Users_Check(10) = True Then
                    FrmSNA1.Show(Me)
                Else
                    FrmSNA1.ShowDialog(Me)
                End If
            Case 4
                Dim FrmSNA5 As New FrmSNA5 : New_Edit(17) = Users_CheckL(112)
                If Users_Check(10) = True Then
                    FrmSNA5.Show(Me)
                Else
                    FrmSNA5.ShowDialog(Me)
                End If
            Case 5
                Dim FrmBNA3 As New FrmBNA3 : New_Edit(2) = Users_CheckL(52)
                If Users_Check(10) = True Then
                    FrmBNA3.Show(Me)
                Else
                    FrmBNA3.ShowDialog(Me)
                End If
            Case 6
                Dim FrmSNA3 As New FrmSNA3 : New_Edit(15) = Users_CheckL(82)
                If Users_Check(10) = True Then
                    FrmSNA3.Show(Me)
                Else
                    FrmSNA3.ShowDialog(Me)
                End If
            Case 7
                Dim FrmSNA4 As New FrmSNA4 : New_Edit(16) = Users_CheckL(92)
                If Users_Check(10) = True Then
                    FrmSNA4.Show(Me)
                Else
                    FrmSNA4.ShowDialog(Me)
                End If
            Case 8, 9, 10
                Dim FrmSNA2 As New FrmSNA2
                New_Edit(18) = Users_CheckL(102) : Is_Save(18) = False : GSearch(5) = ""
                If Users_Check(10) = True Then
                    FrmSNA2.Show(Me)
                Else
                    FrmSNA2.ShowDialog(Me)
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Enter is suppressed so the grid does not move to the next row before Open_Form reads the
    ''' current one.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Call Open_Form()
        End If
    End Sub
    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 Then Call Open_Form()
    End Sub

    Private Sub DG_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellClick
        Index = 0
    End Sub
    Private Sub OldDG_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles OldDG.CellClick
        Index = 1
    End Sub
    ''' <summary>
    ''' Shared by both grids; each formatting event gives both of them cyan rows alternating with
    ''' white.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting, OldDG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Cyan : OldDG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
        OldDG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
End Class
