' Shows a per-product movement statement read from temporary tables in the Temp.mdb database,
' whose names arrive through shared globals when the form loads. Load fills the header labels,
' sizes the form (which builds the parallel column lists through Get_Fields) and then calls
' Flex_Ref, which binds the main grid DG, optionally a second grid OldDG, and computes the totals
' shown in the bottom labels. The filter, column-setup, print, export and report buttons reuse the
' same TSFilter and column lists, and most of them call Flex_Ref again. Index records which grid
' was clicked last, so print, export and report act on that grid. Closing the form drops the
' temporary tables.
Imports System.Data.OleDb
Public Class FrmBNE44
    ''' <summary>
    ''' 0 means DG was the last grid clicked and 1 means OldDG. P06, P09 and P12 branch on it, and
    ''' it starts at 0.
    ''' </summary>
    Private Index As Byte = 0
    ''' <summary>
    ''' DataSet1 holds the rows of both grids under their table names. DataSet2 and DataSet3 hold
    ''' only the aggregate results and are cleared after each summary.
    ''' </summary>
    Private DataSet1 As New DataSet
    Private DataSet2 As New DataSet
    Private DataSet3 As New DataSet
    ''' <summary>
    ''' Copied from TTi and TTi1 on load. They name the temporary tables that are queried, exported
    ''' and dropped on close.
    ''' </summary>
    Private TableName As String = "", TableName1 As String = ""
    Private i As Integer, Xi As Integer, NumCode As Integer
    ''' <summary>
    ''' The four list boxes are parallel lists. Entry i of Field_List pairs with entry i of
    ''' Width_List, Caption1_List and Caption2_List, so every add must touch all four in step.
    ''' </summary>
    Private Width_List As New ListBox
    Private Field_List As New ListBox
    ''' <summary>
    ''' TSFilter is appended right after "Where [Number] &gt; 0", so it must be empty or start with
    ''' its own connective such as " And ...". STable is the column list placed between [Number] and
    ''' [NumInv] in each grid query.
    ''' </summary>
    Private TSFilter As String, STable As String, LastCol As Integer, LastRow As Integer
    Private Caption1_List As New ListBox
    Private Caption2_List As New ListBox
    Private DataRc As New OleDbDataAdapter
    ''' <summary>
    ''' Summary accumulators: Qn and Qt are in and out quantities, Sn and St are in and out values,
    ''' and SR is profit. Suffix 1 takes row 0 of the grouped summary and suffix 2 takes row 1.
    ''' </summary>
    Private Qn1 As Double, Qn2 As Double, Qt1 As Double, Qt2 As Double, SR1 As Double
    Private Sn1 As Double, Sn2 As Double, St1 As Double, St2 As Double, SR2 As Double
#Region "Properties"
    ''' <summary>
    ''' Builds the column lists in the same order as the grid SELECT in Flex_Ref: Number first, then
    ''' what Read_Records adds for code 129, then NumInv and CodeInv last. A width of 0 hides a
    ''' column, and the loop below hides optional columns whose Checks flag is off.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        ' Number starts the list with width 0 because every grid query starts with [Number], so it
        ' is fetched but kept hidden.
        Field_List.Items.Add("Number")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 129)
        ' These two must stay last. Open_Form reads the current row's last column into tNumInv and
        ' the one before it into T_NumRec by position.
        Field_List.Items.Add("NumInv")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        Field_List.Items.Add("CodeInv")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        ' Matching is on the exact field name text, and hiding only sets the list width to 0 while
        ' the column is still queried. For example, with Checks(2) off, both Uprice and Total get
        ' width 0.
        For i As Integer = 0 To Field_List.Items.Count - 1
            Select Case Field_List.Items(i)
                Case "SolRet"
                    ' SolRet stays visible only when Checks(1) is on and the user also holds the
                    ' Can_Sell_Price_Less_BuyPrice right.
                    If Not Checks(1) Or Not Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) Then
                        Width_List.Items(i) = 0
                    End If
                Case "Uprice", "Total"
                    If Not Checks(2) Then
                        Width_List.Items(i) = 0
                    End If
                Case "Note"
                    If Not Checks(3) Then
                        Width_List.Items(i) = 0
                    End If
                Case "VAT", "Discount"
                    If Not Checks(4) Then
                        Width_List.Items(i) = 0
                    End If
                Case "Serial"
                    If Not Checks(5) Then
                        Width_List.Items(i) = 0
                    End If
                Case "Stock"
                    If Not Checks(6) Then
                        Width_List.Items(i) = 0
                    End If
                Case "Color", "Mensure"
                    If Not Checks(7) Then
                        Width_List.Items(i) = 0
                    End If
                    If Not Checks(7) Then
                        Width_List.Items(i) = 0
                    End If
                Case "Rased2"
                    If Not Checks(8) Then
                        Width_List.Items(i) = 0
                    End If
                Case "Ccode", "Customer"
                    If Not Checks(10) Then
                        Width_List.Items(i) = 0
                    End If
                    If Not Checks(10) Then
                        Width_List.Items(i) = 0
                    End If
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Get_Fields runs here so the lists are ready before Load calls Flex_Ref. The form is then
    ''' placed 20 px from the top-left, 40 px narrower than the main tool strip and 40 px shorter
    ''' than the main form, and that resize raises SizeChanged.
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
    ''' Other controls follow the change in GroupBox1's width. Example: if GroupBox1 goes from 760
    ''' to 860, Xi is 100, so DG, OldDG and SubTotal each gain 100 and AMoney moves 100 to the
    ''' right.
    ''' </summary>
    Private Sub FrmBNE44_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles Me.SizeChanged
        On Error Resume Next
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi
        DG.Width = DG.Width + Xi
        OldDG.Width = OldDG.Width + Xi
        AMoney.Left = AMoney.Left + Xi
        SubTotal.Width = SubTotal.Width + Xi
        ' With OldDG shown, DG is placed 10 px below it and its height also loses OldDG's height
        ' plus 10 more px of margin (72 instead of 62).
        If OldDG.Visible Then
            DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - _
                        SubTotal.Height - OldDG.Height - 72
            DG.Top = OldDG.Top + OldDG.Height + 10
        Else
            DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        End If
        ' Each of the six summary labels gets one sixth of SubTotal's width. The Double result is
        ' converted to the Integer width.
        TQtyIn.Width = SubTotal.Width / 6
        TQtyOut.Width = SubTotal.Width / 6
        SumIn.Width = SubTotal.Width / 6
        SumOut.Width = SubTotal.Width / 6
        SumRet.Width = SubTotal.Width / 6
        NH.Width = SubTotal.Width / 6
    End Sub
    ''' <summary>
    ''' Enables the edit, print, export and report buttons only when DG has rows and the user holds
    ''' the matching rights. Flex_Ref calls it right after binding DG, so RowCount reflects the
    ''' fresh data.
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
        ' This follows the If, so P08, SumRet and NH depend only on Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice), whatever the
        ' row count.
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        NH.Visible = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        SumRet.Visible = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub
    ''' <summary>
    ''' Reloads both grids and recomputes the totals over one open TempCon. The order is: clear
    ''' DataSet1, bind OldDG if shown, bind DG, set buttons and captions, then run the summary
    ''' queries. The cursor shows a wait state until TempCon is closed.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        DataSet1.Clear()
        TempCon.Open()
        If OldDG.Visible Then
            ' The grid is detached from its old source, then rebound to DataSet1 after the Fill so
            ' it shows the refilled table.
            OldDG.DataBindings.Clear()
            OldDG.DataMember = ""
            OldDG.ClearSelection()
            OldDG.DataSource = Nothing
            ' Uses the same SELECT shape as DG, so one Field_List layout fits both grids. OldDG
            ' takes its captions from Caption2_List.
            DataRc = New OleDbDataAdapter("SELECT [Number], " & STable & ", " & _
                                          "[NumInv], [CodeInv] FROM [" & TableName1 & _
                                          "] Where [Number] > 0" & TSFilter & _
                                          " Order By [Number]", TempCon)
            DataRc.Fill(DataSet1, TableName1)
            OldDG.DataSource = DataSet1
            OldDG.DataMember = TableName1
            Flex_Size_Caption(OldDG, Field_List, Caption2_List, Width_List)
        End If
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DataRc = New OleDbDataAdapter("SELECT [Number], " & STable & ", " & _
                                      "[NumInv], [CodeInv] FROM [" & TableName & _
                                      "] Where [Number] > 0" & TSFilter & _
                                      " Order By [Number]", TempCon)
        DataRc.Fill(DataSet1, TableName)
        DG.DataSource = DataSet1
        DG.DataMember = TableName
        S_Enabled()
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)
        ' The labels are reset first, so an empty DG shows zero totals rather than figures left
        ' from an earlier filter.
        TQtyIn.Text = "Total In : 0"
        SumIn.Text = "Input Value : 0"
        TQtyOut.Text = "Total Out : 0"
        SumOut.Text = "Output Value : 0"
        SumRet.Text = "Profit Value : 0"
        NH.Text = "Profit Ratio : 0"
        If DG.RowCount > 0 Then
            ' Users_Check(33) decides whether [Total] and [SolRet] are multiplied or divided by
            ' [SolM]; the queries are otherwise identical. Example: Total 50 with SolM 2 gives 100
            ' with the flag on and 25 with it off.
            If Users_Check(33) Then
                ' Excludes correction rows and groups by [Type], giving one row per distinct Type.
                ' A row's value counts as input when QtyOut is 0 and as output when QtyIn is 0.
                ' Rows marked 'Transfers Of Items' add to quantities but not to values.
                DataRc = New OleDbDataAdapter("Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, " & _
                                              "Sum([SolRet] * [SolM]) AS SumRet, Sum(IIf ([QtyOut] = 0 And " & _
                                              "[NoInv] <> 'Transfers Of Items', [Total] * [SolM], 0)) AS " & _
                                              "TotalIn, Sum(IIf ([QtyIn] = 0 And [NoInv] <> 'Transfers Of " & _
                                              "Items', [Total] * [SolM], 0)) AS TotalOut, [Type] From [" & TableName & _
                                              "] Where [Number] > 0" & TSFilter & _
                                              " And [NoInv] <> 'Correction Items' Group By [Type]", TempCon)
            Else
                DataRc = New OleDbDataAdapter("Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, " & _
                                              "Sum([SolRet] / [SolM]) AS SumRet, Sum(IIf ([QtyOut] = 0 And " & _
                                              "[NoInv] <> 'Transfers Of Items', [Total] / [SolM], 0)) AS " & _
                                              "TotalIn, Sum(IIf ([QtyIn] = 0 And [NoInv] <> 'Transfers Of " & _
                                              "Items', [Total] / [SolM], 0)) AS TotalOut, [Type] From [" & TableName & _
                                              "] Where [Number] > 0" & TSFilter & _
                                              " And [NoInv] <> 'Correction Items' Group By [Type]", TempCon)
            End If
            DataRc.Fill(DataSet2, TableName)
            If Users_Check(33) Then
                ' Takes only correction rows and splits each by direction. Example: QtyIn 2 and
                ' QtyOut 5 adds 2 to SQtyIn1, 5 to SQtyOut2, and the value to TotalIn1 and
                ' TotalOut2. Equal quantities go to SQtyIn2, SQtyOut2, TotalIn2 and TotalOut2.
                DataRc = New OleDbDataAdapter("Select Sum(IIf ([QtyOut] > [QtyIn], [QtyIn], 0)) AS SQtyIn1, " & _
                                              "Sum(IIf ([QtyOut] > [QtyIn], 0, [QtyIn])) AS SQtyIn2, Sum(IIf " & _
                                              "([QtyOut] < [QtyIn], [QtyOut], 0)) AS SQtyOut1, Sum(IIf ([QtyOut] " & _
                                              "< [QtyIn], 0, [QtyOut])) AS SQtyOut2, Sum(IIf ([QtyOut] > [QtyIn]" & _
                                              ", [Total] * [SolM], 0)) AS TotalIn1, Sum(IIf ([QtyOut] > [QtyIn]" & _
                                              ", 0, [Total] * [SolM])) AS TotalIn2, Sum(IIf ([QtyOut] < [QtyIn]" & _
                                              ", [Total] * [SolM], 0)) AS TotalOut1, Sum(IIf ([QtyOut] < [QtyIn]" & _
                                              ", 0, [Total] * [SolM])) AS TotalOut2 From [" & TableName & _
                                              "] Where [Number] > 0" & TSFilter & " And [NoInv] = 'Correction Items'", TempCon)
            Else
                DataRc = New OleDbDataAdapter("Select Sum(IIf ([QtyOut] > [QtyIn], [QtyIn], 0)) AS SQtyIn1, " & _
                                              "Sum(IIf ([QtyOut] > [QtyIn], 0, [QtyIn])) AS SQtyIn2, Sum(IIf " & _
                                              "([QtyOut] < [QtyIn], [QtyOut], 0)) AS SQtyOut1, Sum(IIf ([QtyOut] " & _
                                              "< [QtyIn], 0, [QtyOut])) AS SQtyOut2, Sum(IIf ([QtyOut] > [QtyIn]" & _
                                              ", [Total] / [SolM], 0)) AS TotalIn1, Sum(IIf ([QtyOut] > [QtyIn]" & _
                                              ", 0, [Total] / [SolM])) AS TotalIn2, Sum(IIf ([QtyOut] < [QtyIn]" & _
                                              ", [Total] / [SolM], 0)) AS TotalOut1, Sum(IIf ([QtyOut] < [QtyIn]" & _
                                              ", 0, [Total] / [SolM])) AS TotalOut2 From [" & TableName & _
                                              "] Where [Number] > 0" & TSFilter & " And [NoInv] = 'Correction Items'", TempCon)
            End If
            DataRc.Fill(DataSet3, TableName)
            ' All ten accumulators are zeroed first, so a missing summary row leaves its set at
            ' zero.
            Qn1 = 0 : Qn2 = 0 : Qt1 = 0 : Qt2 = 0 : Sn1 = 0 : Sn2 = 0 : St1 = 0 _
                  : St2 = 0 : SR1 = 0 : SR2 = 0
            ' Row 0 of the grouped result fills the "1" set and row 1 fills the "2" set. Each
            ' value is rounded to Users_Digits.
            If DataSet2.Tables(TableName).Rows.Count > 0 Then
                Qn1 = Math.Round(Val(DataSet2.Tables(TableName).Rows(0).Item("SQtyIn").ToString), Users_Digits)
                Qt1 = Math.Round(Val(DataSet2.Tables(TableName).Rows(0).Item("SQtyOut").ToString), Users_Digits)
                Sn1 = Math.Round(Val(DataSet2.Tables(TableName).Rows(0).Item("TotalIn").ToString), Users_Digits)
                St1 = Math.Round(Val(DataSet2.Tables(TableName).Rows(0).Item("TotalOut").ToString), Users_Digits)
                SR1 = Math.Round(Val(DataSet2.Tables(TableName).Rows(0).Item("SumRet").ToString), Users_Digits)
            End If
            If DataSet2.Tables(TableName).Rows.Count > 1 Then
                Qn2 = Math.Round(Val(DataSet2.Tables(TableName).Rows(1).Item("SQtyIn").ToString), Users_Digits)
                Qt2 = Math.Round(Val(DataSet2.Tables(TableName).Rows(1).Item("SQtyOut").ToString), Users_Digits)
                Sn2 = Math.Round(Val(DataSet2.Tables(TableName).Rows(1).Item("TotalIn").ToString), Users_Digits)
                St2 = Math.Round(Val(DataSet2.Tables(TableName).Rows(1).Item("TotalOut").ToString), Users_Digits)
                SR2 = Math.Round(Val(DataSet2.Tables(TableName).Rows(1).Item("SumRet").ToString), Users_Digits)
            End If
            ' The correction sums are added on: the "1" columns to the first set and the "2"
            ' columns to the second, with each sum rounded again.
            If DataSet3.Tables(TableName).Rows.Count > 0 Then
                Qn1 = Math.Round(Qn1 + Val(DataSet3.Tables(TableName).Rows(0).Item("SQtyIn1").ToString), Users_Digits)
                Qt1 = Math.Round(Qt1 + Val(DataSet3.Tables(TableName).Rows(0).Item("SQtyOut1").ToString), Users_Digits)
                Sn1 = Math.Round(Sn1 + Val(DataSet3.Tables(TableName).Rows(0).Item("TotalIn1").ToString), Users_Digits)
                St1 = Math.Round(St1 + Val(DataSet3.Tables(TableName).Rows(0).Item("TotalOut1").ToString), Users_Digits)
                Qn2 = Math.Round(Qn2 + Val(DataSet3.Tables(TableName).Rows(0).Item("SQtyIn2").ToString), Users_Digits)
                Qt2 = Math.Round(Qt2 + Val(DataSet3.Tables(TableName).Rows(0).Item("SQtyOut2").ToString), Users_Digits)
                Sn2 = Math.Round(Sn2 + Val(DataSet3.Tables(TableName).Rows(0).Item("TotalIn2").ToString), Users_Digits)
                St2 = Math.Round(St2 + Val(DataSet3.Tables(TableName).Rows(0).Item("TotalOut2").ToString), Users_Digits)
            End If
            ' With an empty second set, each quantity label shows one figure. Otherwise it shows
            ' "first/second", for example "Total In : 10/3".
            If Qn2 = 0 And Qt2 = 0 Then
                TQtyIn.Text = "Total In : " & Qn1
                TQtyOut.Text = "Total Out : " & Qt1
            Else
                TQtyIn.Text = "Total In : " & Qn1 & "/" & Qn2
                TQtyOut.Text = "Total Out : " & Qt1 & "/" & Qt2
            End If
            ' Values are summed across both sets, rounded to Users_Digits and then shown with two
            ' decimals.
            SumIn.Text = "Input Value : " & Format(Math.Round(Sn1 + Sn2, Users_Digits), "0.00")
            SumOut.Text = "Output Value : " & Format(Math.Round(St1 + St2, Users_Digits), "0.00")
            SumRet.Text = "Profit Value : " & Format(Math.Round(SR1 + SR2, Users_Digits), "0.00")
            If St1 + St2 <> 0 Then
                ' Ratio = output / (output - profit) - 1, as a percentage. Example: output 120 and
                ' profit 20 give 120/100 - 1 = 0.2, shown as 20 %. It is skipped when the output
                ' total is 0, leaving the reset text.
                NH.Text = "Profit Ratio : " & Math.Round(((St1 + St2) / (St1 + St2 - (SR1 + SR2)) - 1) * 100, Users_Digits) & " %"
            End If
            ' These are cleared so the next Fill into the same table name starts from empty rather
            ' than adding to the old rows.
            DataSet2.Clear() : DataSet3.Clear()
        End If
        TempCon.Close()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub FrmBNE44_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
    Handles Me.KeyDown
        ' Escape closes the form, and F5 reloads with the current filter.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Order matters here. OldDG visibility, the empty filter and the column lists are set before
    ''' the first Flex_Ref, and so are the table names it queries. NumCode keeps T_NumRec because
    ''' P02, P08 and Open_Form later overwrite T_NumRec, and P04 restores it from NumCode.
    ''' </summary>
    Private Sub FrmBNE44_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Each label keeps its designer text as a prefix and gets the shared value appended.
        NameI.Text = NameI.Text & tGroup & " - " & tCode & " - " & tName
        SMoney.Text = SMoney.Text & tCodeR
        AMoney.Text = AMoney.Text & tMoney
        SName.Text = SName.Text & tColor
        Customer.Text = Customer.Text & tMensure
        OldDG.Visible = Checks(19)
        TSFilter = ""
        Auto_Size()
        TableName = TTi
        TableName1 = TTi1
        NumCode = T_NumRec
        Flex_Ref()
        Me.Text = "Product Statement - From " & F_Date & " To " & T_Date
    End Sub
    ''' <summary>
    ''' Reopens dbTemp on Temp.mdb, closing it first if its state is 1 (open), and drops this form's
    ''' tables. The second table is dropped only when OldDG was shown.
    ''' </summary>
    Private Sub FrmBNE44_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) _
    Handles Me.FormClosing
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        dbTemp.Execute("Drop table [" & TableName & "]")
        If OldDG.Visible Then dbTemp.Execute("Drop table [" & TableName1 & "]")
        dbTemp.Close()
        DataSet1.Clear()
    End Sub
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        ' 129 is the same code Get_Fields passes to Read_Records. The filter dialog reports
        ' through PassGo and SFilter, and the filter is kept and the grids reloaded only when
        ' PassGo is set.
        T_NumRec = 129
        FrmFilterE.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Restores T_NumRec from NumCode before opening FrmBNE1. Edit permission follows P04.Enabled,
    ''' and Users_Check(10) chooses a modeless or a modal window.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click
        On Error Resume Next
        Dim FrmBNE1 As New FrmBNE1
        New_Edit(3) = P04.Enabled
        GSearch(1) = ""
        Is_Save(3) = False
        T_NumRec = NumCode
        If Users_Check(10) = True Then
            FrmBNE1.Show(Me)
        Else
            FrmBNE1.ShowDialog(Me)
        End If
    End Sub
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' Header and Footer are set before printing. Only DG's printout carries the totals in its
        ' footer.
        Header = "Statement For " & NameI.Text & " - From " & F_Date & " To " & T_Date
        If Index = 0 Then
            Footer = TQtyIn.Text & "    " & SumIn.Text & "    " & TQtyOut.Text & "    " & _
                     SumOut.Text & "    " & SumRet.Text & "    " & NH.Text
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
        ' After the column-setup dialog succeeds, the lists are rebuilt and the grids reloaded so
        ' the new widths and captions apply.
        T_NumRec = 129
        FrmFixedE.ShowDialog(Me)
        If PassGo Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ' Exports whichever grid was clicked last.
        If Index = 0 Then
            ExpExcelE.DG = DG
            ExpExcelE.ShowDialog(Me)
        ElseIf Index = 1 Then
            ExpExcelE.DG = OldDG
            ExpExcelE.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' Clears the Save and FrmIN24 tables in Report.mdb and writes one header row with the dates,
    ''' labels and totals. It then copies the selected temp table's rows across with the same
    ''' filter, loads both tables into DataReportSet and prints report 166.
    ''' </summary>
    Private Sub P12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles P12.Click
        On Error Resume Next
        Dim rs As New ADODB.Recordset
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb")
        dbTemp.Execute("Delete * From [Save]")
        dbTemp.Execute("Delete * From FrmIN24")
        ' A return of 0 from Open_Rec is treated as success before the header row is added.
        If Open_Rec(dbTemp, rs, "Select * From [Save]") = 0 Then
            rs.AddNew()
            rs.Fields("FDate").Value = F_Date
            rs.Fields("TDate").Value = T_Date
            rs.Fields("SMoney").Value = SMoney.Text
            rs.Fields("AMoney").Value = AMoney.Text
            rs.Fields("SName").Value = NameI.Text
            rs.Fields("Text01").Value = TQtyIn.Text
            rs.Fields("Text02").Value = TQtyOut.Text
            rs.Fields("Text03").Value = SumIn.Text
            rs.Fields("Text04").Value = SumOut.Text
            rs.Fields("Text05").Value = SumRet.Text
            rs.Fields("Text06").Value = NH.Text
            rs.Update()
        End If
        rs.Close()
        dbTemp.Close()
        ' Reopened on Temp.mdb because the source table lives there. The IN clause names
        ' Report.mdb as the destination of the INSERT.
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        If Index = 1 Then
            dbTemp.Execute("INSERT INTO FrmIN24 IN '" & Application.StartupPath & "\Report\Report.mdb" _
                           & "' SELECT * FROM [" & TableName1 & "] Where [Number] > 0" _
                           & TSFilter & " Order By [Number]")
        Else
            dbTemp.Execute("INSERT INTO FrmIN24 IN '" & Application.StartupPath & "\Report\Report.mdb" _
                           & "' SELECT * FROM [" & TableName & "] Where [Number] > 0" _
                           & TSFilter & " Order By [Number]")
        End If
        dbTemp.Close()
        ReportCon.Open()
        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [FrmIN24]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "FrmIN24")
        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [Save]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "Save")
        ReportCon.Close()
        ClassReportE.Print_Crystal(DataReportSet, 166, False)
        ' DataReportSet is cleared so the next report does not carry these rows.
        DataReportSet.Clear()
    End Sub
#End Region
#Region "DataGridView"
    ''' <summary>
    ''' Opens the document behind the current DG row, chosen by tNumInv: 0–2 open FrmSNE1 (with a
    ''' different edit right for each), 4 opens FrmSNE5, 5 FrmBNE3, 6 FrmSNE3, 7 FrmSNE4, and 8–10
    ''' FrmSNE2. Any other value opens nothing. Users_Check(10) again picks a modeless or a modal
    ''' window.
    ''' </summary>
    Private Sub Open_Form()
        On Error Resume Next
        tNumInv = DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value
        T_NumRec = DG.Item(DG.ColumnCount - 2, DG.CurrentRow.Index).Value
        Select Case tNumInv
            Case 0, 1, 2
                Dim FrmSNE1 As New FrmSNE1
                Is_Save(9) = False
                GSearch(3) = ""
                If tNumInv = 0 Then
                    New_Edit(9) = Users_CheckL(62)
                ElseIf tNumInv = 1 Then
                    New_Edit(9) = Users_CheckL(52)
                ElseIf tNumInv = 2 Then
                    New_Edit(9) = Users_CheckL(72)
                End If
                If Users_Check(10) = True Then
                    FrmSNE1.Show(Me)
                Else
                    FrmSNE1.ShowDialog(Me)
                End If
            Case 4
                Dim FrmSNE5 As New FrmSNE5
                New_Edit(17) = Users_CheckL(112)
                If Users_Check(10) = True Then
                    FrmSNE5.Show(Me)
                Else
                    FrmSNE5.ShowDialog(Me)
                End If
            Case 5
                Dim FrmBNE3 As New FrmBNE3
                New_Edit(2) = Users_CheckL(52)
                If Users_Check(10) = True Then
                    FrmBNE3.Show(Me)
                Else
                    FrmBNE3.ShowDialog(Me)
                End If
            Case 6
                Dim FrmSNE3 As New FrmSNE3
                New_Edit(15) = Users_CheckL(82)
                If Users_Check(10) = True Then
                    FrmSNE3.Show(Me)
                Else
                    FrmSNE3.ShowDialog(Me)
                End If
            Case 7
                Dim FrmSNE4 As New FrmSNE4
                New_Edit(16) = Users_CheckL(92)
                If Users_Check(10) = True Then
                    FrmSNE4.Show(Me)
                Else
                    FrmSNE4.ShowDialog(Me)
                End If
            Case 8, 9, 10
                Dim FrmSNE2 As New FrmSNE2
                New_Edit(18) = Users_CheckL(102)
                Is_Save(18) = False
                GSearch(5) = ""
                If Users_Check(10) = True Then
                    FrmSNE2.Show(Me)
                Else
                    FrmSNE2.ShowDialog(Me)
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Key code 13 is Enter. SuppressKeyPress stops the grid's own Enter handling, so the current
    ''' row stays the one whose document opens.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = 13 And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Open_Form()
        End If
    End Sub
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 Then Open_Form()
    End Sub
    ''' <summary>
    ''' Marks DG as the target for print, export and report.
    ''' </summary>
    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        Index = 0
    End Sub
    Private Sub OldDG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles OldDG.CellClick
        Index = 1
    End Sub
    ''' <summary>
    ''' Shared by both grids. Each formatting event sets the same cyan and white row colours on both
    ''' grids.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting, OldDG.CellFormatting
        DG.DefaultCellStyle.BackColor = System.Drawing.Color.Cyan
        OldDG.DefaultCellStyle.BackColor = System.Drawing.Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = System.Drawing.Color.White
        OldDG.AlternatingRowsDefaultCellStyle.BackColor = System.Drawing.Color.White
    End Sub
#End Region
End Class
