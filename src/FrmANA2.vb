Imports ADODB
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient

Public Class FrmANA2
    ''' <summary>
    ''' Selects which grid the print, export and report actions work on: 0 for DG, 1 for OldDG and 2
    ''' for NewDG. New_Ref reads this value before it is switched to 2, so a value of 1 sends the
    ''' detail query to TableName1.
    ''' </summary>
    Dim Index As Byte = 0
    ''' <summary>
    ''' DataSet1 holds both the DG table (TableName) and the OldDG table (TableName1) under separate
    ''' names. DataSet2 holds only the one-row sum query, and DataSet3 holds the detail rows for
    ''' NewDG.
    ''' </summary>
    Dim DataSet1 As New DataSet
    Dim DataSet2 As New DataSet
    Dim DataSet3 As New DataSet
    ''' <summary>
    ''' TableName and TableName1 name temporary tables in Temp.mdb. They are taken from TTi and TTi1
    ''' on load and dropped when the form closes. NumCode keeps the account number that T_NumRec had
    ''' at load, because later actions overwrite T_NumRec.
    ''' </summary>
    Dim TableName As String = "", TableName1 As String = "", i As Integer, Xi As Integer, NumCode As Integer
    ''' <summary>
    ''' Width_List, Field_List, Caption1_List and Caption2_List are parallel lists: entry n of each
    ''' describes the same grid column, so they must always be added to together. TSFilter is
    ''' appended verbatim right after each WHERE condition, so when it is non-empty it must begin
    ''' with a connector such as " And".
    ''' </summary>
    Dim Width_List As New ListBox, Field_List As New ListBox, TSFilter As String
    Dim STable As String, LastCol As Integer, LastRow As Integer
    ''' <summary>
    ''' DataRc is reused by every query in the form, and each Fill reads through whichever adapter
    ''' was last assigned to it.
    ''' </summary>
    Dim Caption1_List As New ListBox, Caption2_List As New ListBox, DataRc As New OleDbDataAdapter
    ''' <summary>
    ''' Rebuilds the four parallel lists in the same order as the columns that Flex_Ref selects.
    ''' Number comes first, then whatever Read_Records appends for STable, then NumInv and Code, and
    ''' IsInvoice only when Checks(2) and Checks(3) are both True. Flex_Size_Caption later applies
    ''' the lists by position, so this order must stay in step with the SELECT lists.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next

        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()

        ' Number, NumInv and Code get width 0, so they stay in the grid without being shown.
        ' Open_Form and the click handlers read NumInv and Code by position.
        Field_List.Items.Add("Number")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 13)

        Field_List.Items.Add("NumInv")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        Field_List.Items.Add("Code")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        ' IsInvoice is the only appended column with a visible width and captions. When it is
        ' present it becomes the last grid column, which the cell-click handlers test.
        If Checks(2) = True And Checks(3) = True Then
            Field_List.Items.Add("IsInvoice")
            Width_List.Items.Add("30")
            Caption1_List.Items.Add("#")
            Caption2_List.Items.Add("#")
        End If

        ' Each check can only set a width to 0 and never restores one, so a column stays visible
        ' only if every condition in its case passes. For example, Stock shows only when Checks(5)
        ' and Checks(2) are True and Checks(3) is False. Fields not listed keep the width that
        ' Read_Records gave them.
        For i = 0 To Field_List.Items.Count - 1
            Select Case Field_List.Items(i)
                Case "Ccode", "Customer"
                    If Checks(1) = False Then
                        Width_List.Items(i) = 0
                    End If
                Case "Stock"
                    If Checks(5) = False Then
                        Width_List.Items(i) = 0
                    End If
                    If Checks(2) = False Then
                        Width_List.Items(i) = 0
                    End If
                    If Checks(3) = True Then
                        Width_List.Items(i) = 0
                    End If
                Case "SGroup"
                    If Checks(4) = False Then
                        Width_List.Items(i) = 0
                    End If
                    If Checks(2) = False Then
                        Width_List.Items(i) = 0
                    End If
                    If Checks(3) = True Then
                        Width_List.Items(i) = 0
                    End If
                Case "Discount"
                    If Users_Check(20) = False Then
                        Width_List.Items(i) = 0
                    End If
                    If Checks(2) = False Then
                        Width_List.Items(i) = 0
                    End If
                    If Checks(3) = True Then
                        Width_List.Items(i) = 0
                    End If
                Case "VAT"
                    If Users_Check(17) = False Then
                        Width_List.Items(i) = 0
                    End If
                    If Checks(2) = False Then
                        Width_List.Items(i) = 0
                    End If
                    If Checks(3) = True Then
                        Width_List.Items(i) = 0
                    End If
                Case "Note"
                    If Checks(12) = False Then
                        Width_List.Items(i) = 0
                    End If
                    If Checks(2) = False Then
                        Width_List.Items(i) = 0
                    End If
                    If Checks(3) = True Then
                        Width_List.Items(i) = 0
                    End If
                Case "CodeI", "NameI", "Qty", "Type", "Uprice", "Total"
                    If Checks(2) = False Then
                        Width_List.Items(i) = 0
                    End If
                    If Checks(3) = True Then
                        Width_List.Items(i) = 0
                    End If
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds the column lists, then sizes the form to the main window minus a 20-pixel margin on
    ''' each side. Changing Width raises SizeChanged, which lays out the child controls.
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
    ''' Xi first holds the old group box width and then the change in width. That same change is
    ''' added to the grid and SubTotal widths and to the SName and SMoney positions. Example: a box
    ''' 900 wide with the form resized to 1040 gives a box of 1000 and Xi of 100, so every grid
    ''' widens by 100.
    ''' </summary>
    Private Sub FrmANA2_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi
        DG.Width = DG.Width + Xi
        NewDG.Width = NewDG.Width + Xi
        OldDG.Width = OldDG.Width + Xi
        SName.Left = SName.Left + Xi
        SMoney.Left = SMoney.Left + Xi
        SubTotal.Width = SubTotal.Width + Xi
        ' With OldDG shown, DG is placed 10 pixels below it. DG's height then also loses OldDG's
        ' height and a margin 10 pixels larger (72 instead of 62), so both grids fit.
        If OldDG.Visible = True Then
            DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - OldDG.Height - 72
            DG.Top = OldDG.Top + OldDG.Height + 10
        Else
            DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        End If
        ' The three totals labels split SubTotal's width equally.
        Maden.Width = SubTotal.Width / 3
        Daen.Width = SubTotal.Width / 3
        Rased.Width = SubTotal.Width / 3
    End Sub
    ''' <summary>
    ''' Enables the toolbar actions from permission checks only when DG has rows; with an empty grid
    ''' they are set to disabled.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P04.Enabled = Users_CheckL(2)
            P06.Enabled = Users_CheckL(154)
            P09.Enabled = Users_CheckL(154)
            P10.Enabled = Users_CheckL(2)
            P12.Enabled = Users_CheckL(154)
        Else
            P04.Enabled = False
            P12.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
        End If
        ' This line runs after both branches, so P08 follows its permission even when DG is empty,
        ' and the False set above is overwritten.
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub
    ''' <summary>
    ''' Reloads both statement grids and the totals from the temp tables through TempCon, which is
    ''' opened here and closed at the end. Load, F5, P02, P07 and P08 all call it. DG and OldDG rows
    ''' land in DataSet1 under their own table names, so the whole DataSet1 is cleared first.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        DataSet1.Clear()
        TempCon.Open()
        ' OldDG is loaded only when it is shown, and Load sets that from Checks(19).
        If OldDG.Visible = True Then
            OldDG.DataBindings.Clear()
            OldDG.DataMember = ""
            OldDG.ClearSelection()
            OldDG.DataSource = Nothing
            ' With Checks(2) and Checks(3) both True, the grid lists rows with Detail False and
            ' includes the IsInvoice column. Otherwise it lists every row with Number above 0 and
            ' has no IsInvoice column. The trailing columns therefore differ between the two
            ' setups, and Open_Form allows for this.
            If Checks(2) = True And Checks(3) = True Then
                DataRc = New OleDbDataAdapter("SELECT [Number], " & STable & ", [NumInv], [Code], [IsInvoice] FROM [" & TableName1 & "] Where [Detail] = False" & TSFilter & " Order By [Number]", TempCon)
            Else
                DataRc = New OleDbDataAdapter("SELECT [Number], " & STable & ", [NumInv], [Code] FROM [" & TableName1 & "] Where [Number] > 0" & TSFilter & " Order By [Number]", TempCon)
            End If
            DataRc.Fill(DataSet1, TableName1)
            OldDG.DataSource = DataSet1
            OldDG.DataMember = TableName1
            Flex_Size_Caption(OldDG, Field_List, Caption2_List, Width_List)
        End If
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        If Checks(2) = True And Checks(3) = True Then
            DataRc = New OleDbDataAdapter("SELECT [Number], " & STable & ", [NumInv], [Code], [IsInvoice] FROM [" & TableName & "] Where [Detail] = False" & TSFilter & " Order By [Number]", TempCon)
        Else
            DataRc = New OleDbDataAdapter("SELECT [Number], " & STable & ", [NumInv], [Code] FROM [" & TableName & "] Where [Number] > 0" & TSFilter & " Order By [Number]", TempCon)
        End If
        DataRc.Fill(DataSet1, TableName)
        DG.DataSource = DataSet1
        DG.DataMember = TableName
        S_Enabled()
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)
        ' The balance label uses the Rased and SRased values of the last row in Number order, so
        ' it shows the running balance of the final row.
        If DG.RowCount > 0 Then
            Rased.Text = "الرصيد : " & DataSet1.Tables(TableName).Rows(DataSet1.Tables(TableName).Rows.Count - 1)("Rased").ToString & " " & DataSet1.Tables(TableName).Rows(DataSet1.Tables(TableName).Rows.Count - 1)("SRased").ToString
            ' Users_Check(33) decides whether each Maden and Daen value is multiplied or divided
            ' by SolM before summing. Example: Maden 100 with SolM 4 adds 400 in the first case
            ' and 25 in the second.
            If Users_Check(33) = True Then
                DataRc = New OleDbDataAdapter("Select Sum([Maden] * [SolM]) AS SMaden, Sum([Daen] * [SolM]) AS SDaen FROM [" & TableName & "] Where [Number] > 0" & TSFilter, TempCon)
                DataRc.Fill(DataSet2, TableName)
            Else
                DataRc = New OleDbDataAdapter("Select Sum([Maden] / [SolM]) AS SMaden, Sum([Daen] / [SolM]) AS SDaen FROM [" & TableName & "] Where [Number] > 0" & TSFilter, TempCon)
                DataRc.Fill(DataSet2, TableName)
            End If
            ' Val turns an empty sum text, such as a null sum, into 0, and the result is rounded
            ' to Users_Digits places. DataSet2 is cleared after reading because Fill appends rows,
            ' and Rows(0) must hold the current sums on the next refresh.
            Maden.Text = "مجموع مدين : " & Math.Round(Val(DataSet2.Tables(TableName).Rows(0)("SMaden").ToString), Users_Digits)
            Daen.Text = "مجموع دائن : " & Math.Round(Val(DataSet2.Tables(TableName).Rows(0)("SDaen").ToString), Users_Digits)
            DataSet2.Clear()
        Else
            ' With no rows, all three labels show 0 and no sum query runs.
            Rased.Text = "الرصيد : " & "0"
            Maden.Text = "مجموع مدين : " & "0"
            Daen.Text = "مجموع دائن : " & "0"
        End If
        TempCon.Close()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Loads the detail lines of one entry into NewDG: rows with Detail True whose NumInv equals
    ''' T_NumRec and whose Code equals tNumInv. The click handlers set both values from the clicked
    ''' row just before calling. An Index of 1 reads the OldDG table; any other value reads the DG
    ''' table.
    ''' </summary>
    Private Sub New_Ref()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        NewDG.DataBindings.Clear()
        TempCon.Open()
        NewDG.DataMember = ""
        NewDG.ClearSelection()
        NewDG.DataSource = Nothing
        DataSet3.Clear()
        If Index = 1 Then
            DataRc = New OleDbDataAdapter("SELECT [Number], [Stock], SGroup , [CodeI], [NameI], [Serial], [Mensure], [Color], [Qty], [Type], [Discount], [VAT], [UPrice], [Total], [Note], [Date1], [Date2], [Detail] FROM [" & TableName1 & "] Where [NumInv] = " & T_NumRec & " And [Code] = " & tNumInv & " And [Detail] = True" & TSFilter & " Order By [Number]", TempCon)
            DataRc.Fill(DataSet3, TableName1)
            NewDG.DataSource = DataSet3
            NewDG.DataMember = TableName1
        Else
            DataRc = New OleDbDataAdapter("SELECT [Number], [Stock], SGroup , [CodeI], [NameI], [Serial], [Mensure], [Color], [Qty], [Type], [Discount], [VAT], [UPrice], [Total], [Note], [Date1], [Date2], [Detail] FROM [" & TableName & "] Where [NumInv] = " & T_NumRec & " And [Code] = " & tNumInv & " And [Detail] = True" & TSFilter & " Order By [Number]", TempCon)
            DataRc.Fill(DataSet3, TableName)
            NewDG.DataSource = DataSet3
            NewDG.DataMember = TableName
        End If
        ' Column positions 0 to 17 follow the SELECT list above, so every header and width setting
        ' below depends on that order.
        NewDG.Columns(1).HeaderText = "المستودع"
        NewDG.Columns(2).HeaderText = "المجموعة"
        NewDG.Columns(3).HeaderText = "رمز المادة"
        ' A Code value of 9 switches to a reduced layout. Stock, SGroup, CodeI, Serial, Mensure,
        ' Color, Type, Discount, VAT, Date1 and Date2 are all hidden, and Qty, UPrice, Total and
        ' Note get wider.
        If tNumInv = 9 Then
            NewDG.Columns(4).HeaderText = "البيــــــان"
        Else
            NewDG.Columns(4).HeaderText = "إسم المادة"
        End If
        NewDG.Columns(5).HeaderText = "Serial No"
        NewDG.Columns(6).HeaderText = "القياس"
        NewDG.Columns(7).HeaderText = "اللون"
        NewDG.Columns(8).HeaderText = "الكمية"
        NewDG.Columns(9).HeaderText = "الوحدة"
        NewDG.Columns(10).HeaderText = "الحسم"
        NewDG.Columns(11).HeaderText = "الضريبة"
        NewDG.Columns(12).HeaderText = "السعر الإفرادي"
        NewDG.Columns(13).HeaderText = "السعر الإجمالي"
        NewDG.Columns(14).HeaderText = "ملاحظات"
        NewDG.Columns(15).HeaderText = "تاريخ الإنتاج"
        NewDG.Columns(16).HeaderText = "تاريخ الصلاحية"
        NewDG.Columns(0).Visible = False
        ' Each optional column is either given a width or hidden. The Checks and Users_Check
        ' switches used here match the ones Get_Fields uses for the same fields.
        If Checks(5) = True And tNumInv <> 9 Then
            NewDG.Columns(1).Width = 100
        Else
            NewDG.Columns(1).Visible = False
        End If
        If Checks(4) = True And tNumInv <> 9 Then
            NewDG.Columns(2).Width = 100
        Else
            NewDG.Columns(2).Visible = False
        End If
        If tNumInv <> 9 Then
            NewDG.Columns(3).Width = 100
        Else
            NewDG.Columns(3).Visible = False
        End If
        If Checks(9) = True And tNumInv <> 9 Then
            NewDG.Columns(5).Width = 100
        Else
            NewDG.Columns(5).Visible = False
        End If
        If Checks(7) = True And tNumInv <> 9 Then
            NewDG.Columns(6).Width = 100
        Else
            NewDG.Columns(6).Visible = False
        End If
        If Checks(8) = True And tNumInv <> 9 Then
            NewDG.Columns(7).Width = 100
        Else
            NewDG.Columns(7).Visible = False
        End If
        If tNumInv <> 9 Then
            NewDG.Columns(8).Width = 70
            NewDG.Columns(9).Width = 55
        Else
            NewDG.Columns(8).Width = 100
            NewDG.Columns(9).Visible = False
        End If
        If Users_Check(20) = True And tNumInv <> 9 Then
            NewDG.Columns(10).Width = 60
        Else
            NewDG.Columns(10).Visible = False
        End If
        If Users_Check(17) = True And tNumInv <> 9 Then
            NewDG.Columns(11).Width = 60
        Else
            NewDG.Columns(11).Visible = False
        End If
        If tNumInv <> 9 Then
            NewDG.Columns(12).Width = 80
            NewDG.Columns(13).Width = 80
        Else
            NewDG.Columns(12).Width = 100
            NewDG.Columns(13).Width = 110
        End If
        ' Note is shown only when Checks(12) is True: 150 wide for Code 9 and 110 otherwise.
        If Checks(12) = True And tNumInv <> 9 Then
            NewDG.Columns(14).Width = 110
        ElseIf Checks(12) = True And tNumInv = 9 Then
            NewDG.Columns(14).Width = 150
        Else
            NewDG.Columns(14).Visible = False
        End If
        If Checks(11) = True And tNumInv <> 9 Then
            NewDG.Columns(15).Width = 90
            NewDG.Columns(16).Width = 90
        Else
            NewDG.Columns(15).Visible = False
            NewDG.Columns(16).Visible = False
        End If
        ' Column 17 (Detail) serves only as a filter value and stays hidden, while column 4
        ' (NameI) fills the remaining width.
        NewDG.Columns(17).Visible = False
        NewDG.Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        TempCon.Close()
        Me.Cursor = Cursors.Default
        NewDG.Focus()
    End Sub
    ''' <summary>
    ''' Escape closes the form; F5 hides the detail grid and reloads the statement.
    ''' </summary>
    Private Sub FrmANA2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            NewDG.Visible = False
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' The table names and OldDG visibility must be set before Auto_Size and Flex_Ref, because both
    ''' read them. NumCode is captured from T_NumRec here because later actions reuse T_NumRec for
    ''' other values.
    ''' </summary>
    Private Sub FrmANA2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        NewDG.Visible = False
        OldDG.Visible = Checks(19)
        TSFilter = "" : TableName = TTi : TableName1 = TTi1
        Auto_Size()
        SMoney.Text = SMoney.Text & tCodeR : AMoney.Text = AMoney.Text & tMoney
        NumCode = T_NumRec
        Flex_Ref()
        SName.Text = SName.Text & tCode & " - " & tName
        Text = "حركة حساب محدد - خلال الفترة من " & F_Date & " ولغاية " & T_Date
    End Sub
    ''' <summary>
    ''' Drops the temp tables this form read, using a fresh connection to Temp.mdb. A State of 1
    ''' means the ADODB connection is already open, so it is closed before being reopened on this
    ''' file. TableName1 is dropped only when OldDG is shown, matching when it was read.
    ''' </summary>
    Private Sub FrmANA2_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        dbTemp.Execute("Drop table [" & TableName & "]")
        If OldDG.Visible = True Then dbTemp.Execute("Drop table [" & TableName1 & "]")
        dbTemp.Close()
        DataSet1.Clear()
        DataSet3.Clear()
    End Sub
    Private Sub P01_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' T_NumRec is set to 13 before the filter dialog opens; the account number survives in
    ''' NumCode. The new filter is applied only when the dialog sets PassGo, and from then on every
    ''' query in this form uses it.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 13
        NewDG.Visible = False
        FrmFilterA.ShowDialog(Me)
        If PassGo = True Then
            TSFilter = SFilter : Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Restores T_NumRec to the account number before opening the account form. Users_Check(10)
    ''' decides whether that form opens modeless or modal, as in Open_Form.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P04.Click
        On Error Resume Next
        Dim FrmOb As New FrmANA1
        tCodeR = ""
        New_Edit(0) = P04.Enabled : Is_Save(0) = False : T_NumRec = NumCode
        If Users_Check(10) = True Then
            GSearch(0) = "" : FrmOb.Show(Me)
        Else
            GSearch(0) = "" : FrmOb.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' Header and Footer are shared values set here before printing. Only the main grid gets the
    ''' totals footer.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = "كشف " & SName.Text & " - خلال الفترة من " & F_Date & " ولغاية " & T_Date
        If Index = 0 Then
            Footer = Maden.Text & "   " & Daen.Text & "   " & Rased.Text
            ClassPrinterA.Print_DataGridView(DG)
        ElseIf Index = 1 Then
            Footer = "" : ClassPrinterA.Print_DataGridView(OldDG)
        ElseIf Index = 2 Then
            Footer = "" : ClassPrinterA.Print_DataGridView(NewDG)
        End If
    End Sub
    ''' <summary>
    ''' Index 2 is reset to 0 because NewDG is now hidden, so print and export target DG rather than
    ''' an invisible grid.
    ''' </summary>
    Private Sub P07_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P07.Click
        NewDG.Visible = False : If Index = 2 Then Index = 0
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Get_Fields runs again before the reload, so the column widths follow the settings as they
    ''' stand after the dialog.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 13
        NewDG.Visible = False
        FrmFixedA.ShowDialog(Me)
        If PassGo = True Then
            Get_Fields() : Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' The export dialog receives the grid chosen by Index.
    ''' </summary>
    Private Sub P09_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P09.Click
        If Index = 0 Then
            ExpExcelA.DG = DG : ExpExcelA.ShowDialog(Me)
        ElseIf Index = 1 Then
            ExpExcelA.DG = OldDG : ExpExcelA.ShowDialog(Me)
        ElseIf Index = 2 Then
            ExpExcelA.DG = NewDG : ExpExcelA.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' After confirmation, this sets the account's Date in ACC_A to T_Date. It also sets Abeer on
    ''' ACC_D rows (matched by NumCodeD) and ACC_E rows (matched by NumCode) dated from F_Date to
    ''' T_Date. Only the literal syntax differs by DatabaseType: SQL Server gets quoted dates and
    ''' the string 'True', Access gets #-delimited dates as Jet uses, and MySQL gets quoted dates
    ''' with True.
    ''' </summary>
    Private Sub P10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P10.Click
        On Error Resume Next
        If MsgBox("مطابقة رصيد " & SName.Text & " بتاريخ : " & T_Date & vbCr & "فهل أنت متأكد من المطابقة ؟", MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = MsgBoxResult.Yes Then
            Me.Cursor = Cursors.WaitCursor : Open_Net()
            Data_UpDate("ACC_A", "[Date] = '" & Format(T_Date, S_Date) & "'", " Where [Number] = " & NumCode)
            If DatabaseType = DatabaseTypes.SQLServer Then
                Data_UpDate("ACC_D", "[Abeer] = 'True'", " Where [Date] >= '" & Format(F_Date, R_Date) & "' And [Date] <= '" & Format(T_Date, R_Date) & "' And [NumCodeD] = " & NumCode)
                Data_UpDate("ACC_E", "[Abeer] = 'True'", " Where [Date] >= '" & Format(F_Date, R_Date) & "' And [Date] <= '" & Format(T_Date, R_Date) & "' And [NumCode] = " & NumCode)
            ElseIf DatabaseType = DatabaseTypes.Access Then
                Data_UpDate("ACC_D", "[Abeer] = True", " Where [Date] >= #" & Format(F_Date, R_Date) & "# And [Date] <= #" & Format(T_Date, R_Date) & "# And [NumCodeD] = " & NumCode)
                Data_UpDate("ACC_E", "[Abeer] = True", " Where [Date] >= #" & Format(F_Date, R_Date) & "# And [Date] <= #" & Format(T_Date, R_Date) & "# And [NumCode] = " & NumCode)
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                Data_UpDate("ACC_D", "[Abeer] = True", " Where [Date] >= '" & Format(F_Date, R_Date) & "' And [Date] <= '" & Format(T_Date, R_Date) & "' And [NumCodeD] = " & NumCode)
                Data_UpDate("ACC_E", "[Abeer] = True", " Where [Date] >= '" & Format(F_Date, R_Date) & "' And [Date] <= '" & Format(T_Date, R_Date) & "' And [NumCode] = " & NumCode)
            End If
            Me.Cursor = Cursors.Default : Close_Net()
        End If
    End Sub
    ''' <summary>
    ''' Builds the report data in Report.mdb and prints it. The three report tables are emptied, one
    ''' Save row receives the period and the label texts, and the account's ACC_A row is copied
    ''' field by field. The statement rows are then copied into FrmAN2, read back into DataReportSet
    ''' and printed with layout 9 or 10 depending on Checks(2).
    ''' </summary>
    Private Sub P12_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P12.Click
        On Error Resume Next
        Dim DS1 As New DataSet, RC As New Recordset
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb")
        dbTemp.Execute("Delete * From ACC_A")
        dbTemp.Execute("Delete * From [Save]")
        dbTemp.Execute("Delete * From FrmAN2")
        ' A new row is added only when Open_Rec returns 0.
        If Open_Rec(dbTemp, RC, "Select * From [Save]") = 0 Then
            With RC : .AddNew()
                .Fields("FDate").Value = F_Date
                .Fields("TDate").Value = T_Date
                .Fields("SMoney").Value = SMoney.Text
                .Fields("AMoney").Value = AMoney.Text
                .Fields("SName").Value = SName.Text
                .Fields("Text01").Value = Maden.Text
                .Fields("Text02").Value = Daen.Text
                .Fields("Text03").Value = Rased.Text
                .Update()
            End With
        End If
        ' The account row is read from the main database by Number equal to NumCode, and only
        ' Rows(0) is copied.
        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Number] = " & NumCode, "ACC_A", DS1)
        If Open_Rec(dbTemp, RC, "Select * From ACC_A") = 0 Then
            With RC : .AddNew()
                .Fields("Number").Value = NumCode
                .Fields("Code").Value = DS1.Tables("ACC_A").Rows(0)("Code").ToString
                .Fields("Name").Value = DS1.Tables("ACC_A").Rows(0)("Name").ToString
                .Fields("CodeR").Value = DS1.Tables("ACC_A").Rows(0)("CodeR").ToString
                .Fields("NameR").Value = DS1.Tables("ACC_A").Rows(0)("NameR").ToString
                .Fields("Maden").Value = DS1.Tables("ACC_A").Rows(0)("Maden").ToString
                .Fields("Daen").Value = DS1.Tables("ACC_A").Rows(0)("Daen").ToString
                .Fields("Sol").Value = DS1.Tables("ACC_A").Rows(0)("Sol").ToString
                .Fields("Bak").Value = DS1.Tables("ACC_A").Rows(0)("Bak").ToString
                .Fields("Rased").Value = DS1.Tables("ACC_A").Rows(0)("Rased").ToString
                .Fields("SRased").Value = DS1.Tables("ACC_A").Rows(0)("SRased").ToString
                .Fields("SRasedE").Value = DS1.Tables("ACC_A").Rows(0)("SRasedE").ToString
                .Fields("Money").Value = DS1.Tables("ACC_A").Rows(0)("Money").ToString
                .Fields("RMoney").Value = DS1.Tables("ACC_A").Rows(0)("RMoney").ToString
                .Fields("Kind").Value = DS1.Tables("ACC_A").Rows(0)("Kind").ToString
                .Fields("KindE").Value = DS1.Tables("ACC_A").Rows(0)("KindE").ToString
                .Fields("KindR").Value = DS1.Tables("ACC_A").Rows(0)("KindR").ToString
                .Fields("Note").Value = DS1.Tables("ACC_A").Rows(0)("Note").ToString
                .Fields("Nationality").Value = DS1.Tables("ACC_A").Rows(0)("Nationality").ToString
                .Fields("Phone1").Value = DS1.Tables("ACC_A").Rows(0)("Phone1").ToString
                .Fields("Phone2").Value = DS1.Tables("ACC_A").Rows(0)("Phone2").ToString
                .Fields("Phone3").Value = DS1.Tables("ACC_A").Rows(0)("Phone3").ToString
                .Fields("Fax").Value = DS1.Tables("ACC_A").Rows(0)("Fax").ToString
                .Fields("Identity").Value = DS1.Tables("ACC_A").Rows(0)("Identity").ToString
                .Fields("EMail").Value = DS1.Tables("ACC_A").Rows(0)("EMail").ToString
                .Fields("Web").Value = DS1.Tables("ACC_A").Rows(0)("Web").ToString
                .Fields("Addr1").Value = DS1.Tables("ACC_A").Rows(0)("Addr1").ToString
                .Fields("Addr2").Value = DS1.Tables("ACC_A").Rows(0)("Addr2").ToString
                .Fields("Addr3").Value = DS1.Tables("ACC_A").Rows(0)("Addr3").ToString
                .Fields("Addr4").Value = DS1.Tables("ACC_A").Rows(0)("Addr4").ToString
                .Fields("Addr5").Value = DS1.Tables("ACC_A").Rows(0)("Addr5").ToString
                .Fields("Addr6").Value = DS1.Tables("ACC_A").Rows(0)("Addr6").ToString
                .Update()
            End With
        End If
        ' dbTemp switches to Temp.mdb because the statement rows live there. The Jet IN clause
        ' writes them straight into FrmAN2 in Report.mdb without a second connection. Index 1
        ' copies the OldDG table, while 0 and 2 both copy the DG table.
        RC.Close() : DS1.Clear() : dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        If Index = 1 Then
            dbTemp.Execute("INSERT INTO FrmAN2 IN '" & Application.StartupPath & "\Report\Report.mdb' SELECT * FROM [" & TableName1 & "] Where [Number] > 0" & TSFilter & " Order By [Number]")
        Else
            dbTemp.Execute("INSERT INTO FrmAN2 IN '" & Application.StartupPath & "\Report\Report.mdb' SELECT * FROM [" & TableName & "] Where [Number] > 0" & TSFilter & " Order By [Number]")
        End If
        dbTemp.Close()
        ReportCon.Open()
        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM ACC_A", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "ACC_A")
        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [FrmAN2]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "FrmAN2")
        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [Save]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "Save")
        ReportCon.Close()
        If Checks(2) = False Then
            ClassReportA.Print_Crystal(DataReportSet, 9, False)
        Else
            ClassReportA.Print_Crystal(DataReportSet, 10, False)
        End If
        ' DataReportSet is cleared after printing because Fill appends, so the next report does
        ' not repeat these rows.
        DataReportSet.Clear()
    End Sub
    ''' <summary>
    ''' Opens the form for the entry in the current DG row, chosen by that row's Code value. NumInv
    ''' goes to T_NumRec and Code to tNumInv for that form. When IsInvoice is the last column, Code
    ''' and NumInv are second and third from last; otherwise they are last and second from last.
    ''' Example: with ten columns ending NumInv, Code, IsInvoice, Code is at index 8.
    ''' </summary>
    Private Sub Open_Form()
        On Error Resume Next
        If Checks(2) = True And Checks(3) = True Then
            tNumInv = DG(DG.ColumnCount - 2, DG.CurrentRow.Index).Value
            T_NumRec = DG(DG.ColumnCount - 3, DG.CurrentRow.Index).Value
        Else
            tNumInv = DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value
            T_NumRec = DG(DG.ColumnCount - 2, DG.CurrentRow.Index).Value
        End If
        ' Each case clears an Is_Save slot and sets the matching New_Edit slot from a permission
        ' before showing its form. Users_Check(10) chooses modeless Show or modal ShowDialog.
        ' Codes not listed, such as 3 or 4, open nothing.
        Select Case tNumInv
            Case 0
                Dim FrmOb As New FrmQNA1
                Is_Save(10) = False : New_Edit(10) = Users_CheckL(22)
                If Users_Check(10) = True Then
                    FrmOb.Show(Me)
                Else
                    FrmOb.ShowDialog(Me)
                End If
            Case 1
                Dim FrmOb As New FrmQNA2
                Is_Save(11) = False : New_Edit(11) = Users_CheckL(22)
                If Users_Check(10) = True Then
                    FrmOb.Show(Me)
                Else
                    FrmOb.ShowDialog(Me)
                End If
            Case 2
                Dim FrmOb As New FrmQNA3
                Is_Save(12) = False : New_Edit(12) = Users_CheckL(32)
                If Users_Check(10) = True Then
                    FrmOb.Show(Me)
                Else
                    FrmOb.ShowDialog(Me)
                End If
            ' Codes 5, 6 and 7 share one form and differ only in the permission that sets
            ' New_Edit(9).
            Case 5, 6, 7
                Dim FrmOb As New FrmSNA1
                Is_Save(9) = False : GSearch(3) = ""
                If tNumInv = 5 Then
                    New_Edit(9) = Users_CheckL(62)
                ElseIf tNumInv = 6 Then
                    New_Edit(9) = Users_CheckL(52)
                ElseIf tNumInv = 7 Then
                    New_Edit(9) = Users_CheckL(72)
                End If
                If Users_Check(10) = True Then
                    FrmOb.Show(Me)
                Else
                    FrmOb.ShowDialog(Me)
                End If
            Case 8
                Dim FrmOb As New FrmSNA2
                New_Edit(18) = Users_CheckL(102) : Is_Save(18) = False : GSearch(5) = ""
                If Users_Check(10) = True Then
                    FrmOb.Show(Me)
                Else
                    FrmOb.ShowDialog(Me)
                End If
            ' This local DataSet1 shadows the class field, so filling and clearing it here leaves
            ' the grid data untouched. The Stock_L row with Number equal to T_NumRec is read
            ' through the adapter for the configured database type. The MySQL query leaves out the
            ' square brackets.
            Case 9
                Dim DataSet1 As New DataSet
                Dim SqlDRC As New SqlDataAdapter
                Dim AccessDRC As New OleDbDataAdapter
                Dim MySqlDRC As New MySqlDataAdapter
                If DatabaseType = DatabaseTypes.SQLServer Then
                    SqlDRC = New SqlDataAdapter("SELECT * FROM [Stock_L] Where [Number] = " & T_NumRec, GSQLConnection)
                    SqlDRC.Fill(DataSet1, "Stock_L")
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    AccessDRC = New OleDbDataAdapter("SELECT * FROM [Stock_L] Where [Number] = " & T_NumRec, AccessConnection)
                    AccessDRC.Fill(DataSet1, "Stock_L")
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySqlDRC = New MySqlDataAdapter("SELECT * FROM Stock_L Where Number = " & T_NumRec, MySQLConnection)
                    MySqlDRC.Fill(DataSet1, "Stock_L")
                End If
                Is_Save(13) = False : New_Edit(13) = Users_CheckL(122)
                ' The NoInv text of that row picks the form: three specific texts open FrmSNA7,
                ' and anything else opens FrmSNA6.
                If DataSet1.Tables("Stock_L").Rows(0)("NoInv").ToString = "فاتورة شراء" Or DataSet1.Tables("Stock_L").Rows(0)("NoInv").ToString = "مرتجع شراء" Or DataSet1.Tables("Stock_L").Rows(0)("NoInv").ToString = "فاتورة مصروف" Then
                    Dim FrmOb As New FrmSNA7
                    If Users_Check(10) = True Then
                        FrmOb.Show(Me)
                    Else
                        FrmOb.ShowDialog(Me)
                    End If
                Else
                    Dim FrmOb As New FrmSNA6
                    If Users_Check(10) = True Then
                        FrmOb.Show(Me)
                    Else
                        FrmOb.ShowDialog(Me)
                    End If
                End If
                DataSet1.Clear()
            Case 10
                Dim FrmOb As New FrmBNA3
                Is_Save(2) = False : New_Edit(2) = Users_CheckL(52)
                If Users_Check(10) = True Then
                    FrmOb.Show(Me)
                Else
                    FrmOb.ShowDialog(Me)
                End If
            Case 11
                Dim FrmOb As New FrmENA4
                Is_Save(26) = False : New_Edit(26) = Users_EmpChk(32)
                If Users_Check(10) = True Then
                    FrmOb.Show(Me)
                Else
                    FrmOb.ShowDialog(Me)
                End If
            Case 12
                Dim FrmOb As New FrmENA5
                Is_Save(27) = False : New_Edit(27) = Users_EmpChk(42)
                If Users_Check(10) = True Then
                    FrmOb.Show(Me)
                Else
                    FrmOb.ShowDialog(Me)
                End If
            Case 13
                Dim FrmOb As New FrmENA6
                Is_Save(28) = False : New_Edit(28) = Users_EmpChk(52)
                If Users_Check(10) = True Then
                    FrmOb.Show(Me)
                Else
                    FrmOb.ShowDialog(Me)
                End If
        End Select
    End Sub
    ''' <summary>
    ''' SuppressKeyPress stops Enter from moving the selection to the next row, so Open_Form reads
    ''' the row the user was on.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True : Open_Form()
        End If
    End Sub
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 Then Open_Form()
    End Sub

    ''' <summary>
    ''' A click anywhere in DG makes it the target grid and hides the detail grid. Clicking the
    ''' IsInvoice column of a row where it is True opens NewDG just below that cell and loads its
    ''' detail lines. If NewDG would pass DG's bottom edge, it is moved up to end there.
    ''' </summary>
    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        Index = 0 : NewDG.Visible = False
        If e.ColumnIndex = DG.ColumnCount - 1 And Checks(2) = True And Checks(3) = True And e.RowIndex >= 0 Then
            If DG(DG.ColumnCount - 1, e.RowIndex).Value = True Then
                Dim oneCell As DataGridViewCell = DG.CurrentCell
                Dim oneCellRect As Rectangle = DG.GetCellDisplayRectangle(oneCell.ColumnIndex, oneCell.RowIndex, True)
                NewDG.Top = oneCellRect.Top + DG.Top + oneCellRect.Height
                If NewDG.Bottom > DG.Bottom Then NewDG.Top = DG.Top + DG.Height - NewDG.Height
                tNumInv = DG(DG.ColumnCount - 2, e.RowIndex).Value
                T_NumRec = DG(DG.ColumnCount - 3, e.RowIndex).Value
                ' Index becomes 2 only after New_Ref, because New_Ref reads Index 0 here to query
                ' the DG table.
                NewDG.Visible = True : New_Ref() : Index = 2
            End If
        End If
    End Sub
    ''' <summary>
    ''' Works like the DG handler but for OldDG. Index 1 is set first so that New_Ref reads
    ''' TableName1. The overflow check still compares against DG's bottom edge.
    ''' </summary>
    Private Sub OldDG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles OldDG.CellClick
        Index = 1 : NewDG.Visible = False
        If e.ColumnIndex = OldDG.ColumnCount - 1 And Checks(2) = True And Checks(3) = True And e.RowIndex >= 0 Then
            If OldDG(OldDG.ColumnCount - 1, e.RowIndex).Value = True Then
                Dim oneCell As DataGridViewCell = OldDG.CurrentCell
                Dim oneCellRect As Rectangle = OldDG.GetCellDisplayRectangle(oneCell.ColumnIndex, oneCell.RowIndex, True)
                NewDG.Top = oneCellRect.Top + OldDG.Top + oneCellRect.Height
                If NewDG.Bottom > DG.Bottom Then NewDG.Top = DG.Top + DG.Height - NewDG.Height
                tNumInv = OldDG(OldDG.ColumnCount - 2, e.RowIndex).Value
                T_NumRec = OldDG(OldDG.ColumnCount - 3, e.RowIndex).Value
                NewDG.Visible = True : New_Ref() : Index = 2
            End If
        End If
    End Sub
    Private Sub NewDG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles NewDG.CellClick
        Index = 2
    End Sub
    ''' <summary>
    ''' Handles formatting for both DG and OldDG, and sets both grids' row colours on each call,
    ''' with alternating rows white.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting, OldDG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.PaleTurquoise : OldDG.DefaultCellStyle.BackColor = Color.PaleTurquoise
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White : OldDG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' NewDG rows get a yellow background, unlike the statement grids, with alternating rows white.
    ''' </summary>
    Private Sub NewDG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles NewDG.CellFormatting
        NewDG.DefaultCellStyle.BackColor = Color.Yellow
        NewDG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
End Class
