''' <summary>
''' Shows, for a chosen period, the movement rows held in one or two temporary tables, with totals
''' and a profit ratio in the labels under the grids. On load, Get_Fields builds four parallel lists
''' (field, width, two captions) and STable. Flex_Ref then uses these to query TableName into DG
''' and, when OldDG is shown, TableName1 into OldDG, sharing TSFilter between both queries. The
''' filter, column, print, Excel and report buttons read Index, set by the last grid clicked, to
''' pick which grid or table they use. Enter or a double-click on a DG row opens another form chosen
''' by that row's last column. Closing the form drops the temporary tables.
''' </summary>
Public Class FrmBNA45
    Dim i As Integer
    Dim Xi As Integer
    Dim Index As Byte = 0
    Private DataSet1 As New DataSet, DataSet2 As New DataSet
    Private TableName As String = "", TableName1 As String = ""
    Private Width_List As New ListBox, Field_List As New ListBox
    Private TSFilter As String
    Private STable As String
    Private LastCol As Integer
    Private LastRow As Integer
    Private Caption1_List As New ListBox
    Private Caption2_List As New ListBox
    Private DataRc As New System.Data.OleDb.OleDbDataAdapter
    Private Qn As Double, Qt As Double, SR As Double, Sn As Double, St As Double

    ''' <summary>
    ''' Rebuilds the column lists so that item i in Field_List, Width_List, Caption1_List and
    ''' Caption2_List describes the same column. Number goes first and NumInv and CodeInv go last,
    ''' matching the column order of the SELECT in Flex_Ref. Open_Form depends on that order,
    ''' because it reads the last two grid columns. Every width entry is reset to 0 for a column
    ''' whose check or permission is off.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Field_List.Items.Clear()
        Width_List.Items.Clear() : Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        Field_List.Items.Add("Number")
        Width_List.Items.Add("0") : Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        ' The 30 passed here is the same value that P02 and P08 put in T_NumRec before opening
        ' their dialogs.
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 30)
        Field_List.Items.Add("NumInv")
        Width_List.Items.Add("0") : Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        Field_List.Items.Add("CodeInv")
        Width_List.Items.Add("0") : Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        For i = 0 To Field_List.Items.Count - 1
            Select Case Field_List.Items(i)
                Case "SolRet"
                    If Checks(1) = False Or Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = False Then
                        Width_List.Items(i) = 0
                    End If
                Case "Total"
                    If Checks(2) = False Then
                        Width_List.Items(i) = 0
                    End If
                Case "Stock"
                    If Checks(6) = False Then
                        Width_List.Items(i) = 0
                    End If
                Case "Ccode", "Customer"
                    If Checks(10) = False Then
                        Width_List.Items(i) = 0
                    End If

                    If Checks(10) = False Then
                        Width_List.Items(i) = 0
                    End If
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Fields are rebuilt before the form is resized, and resizing fires SizeChanged.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Get_Fields()
        Me.Top = 20
        Me.Left = 20
        Me.Width = My.Forms.FrmMain.ToolStrip1.Width - 40
        Me.Height = My.Forms.FrmMain.Height - 40
    End Sub
    ''' <summary>
    ''' Xi first holds GroupBox1's old width and then the change in that width. The same change is
    ''' applied to the grids, the right-hand labels and SubTotal. For example, a form 100 wider
    ''' makes GroupBox1 100 wider, widens DG and OldDG by 100 and shifts NameI, SName, Customer and
    ''' SMoney right by 100.
    ''' </summary>
    Private Sub FrmBNA45_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        Xi = GroupBox1.Width : GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi : DG.Width = DG.Width + Xi
        OldDG.Width = OldDG.Width + Xi
        NameI.Left = NameI.Left + Xi : SName.Left = SName.Left + Xi
        Customer.Left = Customer.Left + Xi : SMoney.Left = SMoney.Left + Xi
        SubTotal.Width = SubTotal.Width + Xi
        ' When OldDG is shown, DG sits 10 below it and loses OldDG's height from its own.
        ' Otherwise DG fills the space above SubTotal.
        If OldDG.Visible = True Then
            DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - OldDG.Height - 72
            DG.Top = OldDG.Top + OldDG.Height + 10
        Else
            DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        End If
        ' The six summary labels each take one sixth of SubTotal's width.
        TQtyIn.Width = SubTotal.Width / 6 : TQtyOut.Width = SubTotal.Width / 6
        SumIn.Width = SubTotal.Width / 6 : SumOut.Width = SubTotal.Width / 6
        SumRet.Width = SubTotal.Width / 6 : NH.Width = SubTotal.Width / 6
    End Sub
    ''' <summary>
    ''' P06, P09 and P12 act on grid rows. They are enabled only when DG has rows, and then only if
    ''' Users_CheckL(162) allows it.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P06.Enabled = Users_CheckL(162)
            P09.Enabled = Users_CheckL(162)
            P12.Enabled = Users_CheckL(162)
        Else
            P12.Enabled = False : P06.Enabled = False
            P08.Enabled = False : P09.Enabled = False
        End If
        ' P08 and the profit labels follow Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) whatever the row count.
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        NH.Visible = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) : SumRet.Visible = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub
    ''' <summary>
    ''' Reloads both grids and the summary labels. Each grid is unbound before its table is refilled
    ''' into DataSet1. TSFilter is appended straight after "[Number] &gt; 0", so it must be empty or
    ''' begin with its own connective.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        ' Clearing DataSet1 first keeps the Fill calls from adding rows on top of an earlier
        ' refresh.
        Me.Cursor = Cursors.WaitCursor : DataSet1.Clear()
        TempCon.Open()
        If OldDG.Visible = True Then
            OldDG.DataBindings.Clear()
            OldDG.DataMember = "" : OldDG.ClearSelection()
            OldDG.DataSource = Nothing
            DataRc = New System.Data.OleDb.OleDbDataAdapter _
                ("SELECT [Number], " & STable & ", [NumInv], " & _
                "[CodeInv] FROM [" & TableName1 & "] Where " & _
                "[Number] > 0" & TSFilter & " Order By [Number]", TempCon)
            DataRc.Fill(DataSet1, TableName1)
            OldDG.DataSource = DataSet1
            OldDG.DataMember = TableName1
            ' OldDG gets the same field, caption and width lists as DG, so both tables must share
            ' the STable columns.
            Flex_Size_Caption(OldDG, Field_List, Caption2_List, Width_List)
        End If
        DG.DataBindings.Clear()
        DG.DataMember = "" : DG.ClearSelection()
        DG.DataSource = Nothing
        DataRc = New System.Data.OleDb.OleDbDataAdapter _
            ("SELECT [Number], " & STable & ", [NumInv], " & _
            "[CodeInv] FROM [" & TableName & "] Where " & _
            "[Number] > 0" & TSFilter & " Order By [Number]", TempCon)
        DataRc.Fill(DataSet1, TableName)
        DG.DataSource = DataSet1
        DG.DataMember = TableName
        S_Enabled()
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)
        ' The labels are reset to zero here, so an empty DG still shows zeros rather than old
        ' totals.
        TQtyIn.Text = "مجموع الإدخال : 0"
        SumIn.Text = "قيمة الإدخال : 0"
        TQtyOut.Text = "مجموع الإخراج : 0"
        SumOut.Text = "قيمة الإخراج : 0"
        SumRet.Text = "قيمة الربح : 0"
        NH.Text = "نسبة الربح : 0"
        If DG.RowCount > 0 Then
            ' Users_Check(33) decides whether SolRet and Total are multiplied or divided by SolM.
            ' TotalIn counts only rows with QtyOut 0 and TotalOut only rows with QtyIn 0. Both
            ' skip one NoInv value, and the whole query skips another.
            If Users_Check(33) = True Then
                DataRc = New System.Data.OleDb.OleDbDataAdapter _
                ("Select Sum([QtyIn]) AS SQtyIn, " & _
                "Sum([QtyOut]) AS SQtyOut, " & _
                "Sum([SolRet] * [SolM]) AS SumRet, " & _
                "Sum(IIf ([QtyOut] = 0 And [NoInv] <> 'مناقلة', [Total] * [SolM], 0)) AS TotalIn, " & _
                "Sum(IIf ([QtyIn] = 0 And [NoInv] <> 'مناقلة', [Total] * [SolM], 0)) AS TotalOut " & _
                "From [" & TableName & "] Where [Number] > 0" & _
                TSFilter & " And [NoInv] <> 'تصحيح'", TempCon)
            Else
                DataRc = New System.Data.OleDb.OleDbDataAdapter _
                ("Select Sum([QtyIn]) AS SQtyIn, " & _
                "Sum([QtyOut]) AS SQtyOut, " & _
                "Sum([SolRet] / [SolM]) AS SumRet, " & _
                "Sum(IIf ([QtyOut] = 0 And [NoInv] <> 'مناقلة', [Total] / [SolM], 0)) AS TotalIn, " & _
                "Sum(IIf ([QtyIn] = 0 And [NoInv] <> 'مناقلة', [Total] / [SolM], 0)) AS TotalOut " & _
                "From [" & TableName & "] Where [Number] > 0" & _
                TSFilter & " And [NoInv] <> 'تصحيح'", TempCon)
            End If
            ' DataSet2 receives its single summary row under TableName. It is cleared after
            ' reading, so the next refresh starts empty.
            DataRc.Fill(DataSet2, TableName)
            Qn = 0 : Qt = 0 : Sn = 0 : St = 0 : SR = 0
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
            ' The ratio is St/(St−SR)−1 as a percentage. For example, St 150 and SR 50 give
            ' 150/100−1 = 0.5, shown as 50 %. When St equals SR the division is skipped and NH
            ' keeps its 0 text.
            If St - SR <> 0 Then _
                NH.Text = "نسبة الربح : " & Math.Round((St / (St - SR) - 1) * 100, Users_Digits) & " %"
            DataSet2.Clear()
        End If
        TempCon.Close()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub FrmBNA45_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' OldDG's visibility and the table names must be set before Auto_Size and Flex_Ref.
    ''' SizeChanged and Flex_Ref both test OldDG.Visible, and Flex_Ref queries TableName and
    ''' TableName1.
    ''' </summary>
    Private Sub FrmBNA45_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        NameI.Text = NameI.Text & tGroup : SMoney.Text = SMoney.Text & tCodeR
        SName.Text = SName.Text & tColor : Customer.Text = Customer.Text & tMensure
        OldDG.Visible = Checks(19) : TSFilter = ""
        Auto_Size() : TableName = TTi : TableName1 = TTi1
        Flex_Ref() : Me.Text = "حركة مجموعة محددة - خلال الفترة من " & F_Date & " ولغاية " & T_Date
    End Sub
    ''' <summary>
    ''' Reopens dbTemp on Temp.mdb and drops this form's tables. TableName1 is dropped only when
    ''' OldDG is visible, the same Checks(19) condition that decided at load whether it was queried.
    ''' </summary>
    Private Sub FrmBNA45_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        dbTemp.Execute("Drop table [" & TableName & "]")
        If OldDG.Visible = True Then dbTemp.Execute("Drop table [" & TableName1 & "]")
        dbTemp.Close() : DataSet1.Clear()
    End Sub
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' The new filter is taken from SFilter and the grids are refreshed only when PassGo is set
    ''' after the dialog closes.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 30
        My.Forms.FrmFilterA.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Index picks the grid to print. Only DG's printout carries the totals footer, since the
    ''' labels are computed from TableName alone.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = "حركة " & NameI.Text & " - خلال الفترة من " & F_Date & " ولغاية " & T_Date
        If Index = 0 Then
            Footer = TQtyIn.Text & "    " & SumIn.Text & "    " & _
                     TQtyOut.Text & "    " & SumOut.Text & "    " & _
                     SumRet.Text & "    " & NH.Text
            ClassPrinterA.Print_DataGridView(DG)
        ElseIf Index = 1 Then
            Footer = ""
            ClassPrinterA.Print_DataGridView(OldDG)
        End If
    End Sub
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Get_Fields runs before Flex_Ref because the rebuilt STable is the column list of the new
    ''' queries.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 30
        My.Forms.FrmFixedA.ShowDialog(Me)
        If PassGo Then
            Get_Fields() : Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        If Index = 0 Then
            My.Forms.ExpExcelA.DG = DG
            My.Forms.ExpExcelA.ShowDialog(Me)
        ElseIf Index = 1 Then
            My.Forms.ExpExcelA.DG = OldDG
            My.Forms.ExpExcelA.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' Empties the Save and FrmIN24 tables in Report.mdb. It writes one Save row holding the period
    ''' and the current label texts. Then it copies the filtered rows of the table for the chosen
    ''' grid from Temp.mdb into FrmIN24 with INSERT INTO … IN. Both tables are loaded into
    ''' DataReportSet for report 67, and the set is cleared afterwards.
    ''' </summary>
    Private Sub P12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P12.Click
        On Error Resume Next
        Dim rs1 As New ADODB.Recordset
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb")
        dbTemp.Execute("Delete * From [Save]") : dbTemp.Execute("Delete * From FrmIN24")
        ' The header row is added only when Open_Rec returns 0.
        If Open_Rec(dbTemp, rs1, "Select * From [Save]") = 0 Then
            rs1.AddNew()
            rs1.Fields("FDate").Value = F_Date
            rs1.Fields("TDate").Value = T_Date
            rs1.Fields("SMoney").Value = SMoney.Text
            rs1.Fields("SName").Value = NameI.Text
            rs1.Fields("Text01").Value = TQtyIn.Text
            rs1.Fields("Text02").Value = TQtyOut.Text
            rs1.Fields("Text03").Value = SumIn.Text
            rs1.Fields("Text04").Value = SumOut.Text
            rs1.Fields("Text05").Value = SumRet.Text
            rs1.Fields("Text06").Value = NH.Text & "ِ"
            rs1.Update()
        End If
        rs1.Close() : dbTemp.Close()
        ' The copy runs on a connection to Temp.mdb, where TableName and TableName1 live, and
        ' writes into Report.mdb through the IN clause.
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        If Index = 1 Then
            dbTemp.Execute("INSERT INTO FrmIN24 IN '" & _
              Application.StartupPath & "\Report\Report.mdb'" & _
              " SELECT * FROM [" & TableName1 & "] Where [Number] > 0" _
            & TSFilter & " Order By [Number]")
        Else
            dbTemp.Execute("INSERT INTO FrmIN24 IN '" & _
              Application.StartupPath & "\Report\Report.mdb'" & _
              " SELECT * FROM [" & TableName & "] Where [Number] > 0" _
            & TSFilter & " Order By [Number]")
        End If
        dbTemp.Close()
        ReportCon.Open() : DataReportAdapter = _
        New System.Data.OleDb.OleDbDataAdapter _
        ("SELECT * FROM [FrmIN24]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "FrmIN24")
        DataReportAdapter = _
        New System.Data.OleDb.OleDbDataAdapter _
        ("SELECT * FROM [Save]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "Save")
        ReportCon.Close() : ClassReportA.Print_Crystal(DataReportSet, 67, False)
        DataReportSet.Clear()
    End Sub
    ''' <summary>
    ''' Reads the current DG row: the last column (CodeInv in the query order) goes to tNumInv and
    ''' chooses the form, and the one before it (NumInv) goes to T_NumRec. Values not listed here
    ''' open nothing. Users_Check(10) decides whether the chosen form opens modeless or modal.
    ''' </summary>
    Private Sub Open_Form()
        On Error Resume Next
        tNumInv = DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value
        T_NumRec = DG.Item(DG.ColumnCount - 2, DG.CurrentRow.Index).Value
        Select Case tNumInv
            Case 0, 1, 2
                Dim Frm As New FrmSNA1
                Is_Save(9) = False : GSearch(3) = ""
                ' For 0, 1 and 2 the same form opens, but the New_Edit(9) permission comes from a
                ' different Users_CheckL entry for each value.
                If tNumInv = 0 Then
                    New_Edit(9) = Users_CheckL(62)
                ElseIf tNumInv = 1 Then
                    New_Edit(9) = Users_CheckL(52)
                ElseIf tNumInv = 2 Then
                    New_Edit(9) = Users_CheckL(72)
                End If
                If Users_Check(10) = True Then
                    Frm.Show(Me)
                Else
                    Frm.ShowDialog(Me)
                End If
            Case 4
                Dim Frm As New FrmSNA5
                New_Edit(17) = Users_CheckL(112)
                If Users_Check(10) = True Then
                    Frm.Show(Me)
                Else
                    Frm.ShowDialog(Me)
                End If
            Case 5
                Dim Frm As New FrmBNA3
                New_Edit(2) = Users_CheckL(52)
                If Users_Check(10) = True Then
                    Frm.Show(Me)
                Else
                    Frm.ShowDialog(Me)
                End If
            Case 6
                Dim Frm As New FrmSNA3
                New_Edit(15) = Users_CheckL(82)
                If Users_Check(10) = True Then
                    Frm.Show(Me)
                Else
                    Frm.ShowDialog(Me)
                End If
            Case 7
                Dim Frm As New FrmSNA4
                New_Edit(16) = Users_CheckL(92)
                If Users_Check(10) = True Then
                    Frm.Show(Me)
                Else
                    Frm.ShowDialog(Me)
                End If
            Case 8, 9, 10
                Dim Frm As New FrmSNA2
                New_Edit(18) = Users_CheckL(102)
                Is_Save(18) = False : GSearch(5) = ""
                If Users_Check(10) = True Then
                    Frm.Show(Me)
                Else
                    Frm.ShowDialog(Me)
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Suppressing the key stops the grid from moving to the next row on Enter, so Open_Form reads
    ''' the row the user was on.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Open_Form()
        End If
    End Sub
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 Then Open_Form()
    End Sub
    ''' <summary>
    ''' Index is read by P06, P09 and P12 to pick DG (0) or OldDG (1).
    ''' </summary>
    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        Index = 0
    End Sub
    Private Sub OldDG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles OldDG.CellClick
        Index = 1
    End Sub
    ''' <summary>
    ''' Handles both grids, and each call sets the row colours of both.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting, OldDG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LavenderBlush
        OldDG.DefaultCellStyle.BackColor = Color.LavenderBlush
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
        OldDG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
End Class
