Option Explicit On
Imports System.Data.OleDb

''' <summary>
''' Form that shows a statement as rows from one temporary table, optionally above a second table,
''' with balance and totals, a drill-down detail grid, and buttons that open source documents,
''' print, export or build a report. Index, the table names, TSFilter and the column lists are
''' shared by all of its handlers.
''' </summary>
Public Class FrmANE7
    ''' <summary>
    ''' Records which grid was clicked last: 0 for DG, 1 for OldDG, 2 for NewDG. P06, P09 and P12
    ''' choose their source grid or table by it, and New_Ref chooses its table by it.
    ''' </summary>
    Dim Index As Byte = 0
    ''' <summary>
    ''' DataSet1 holds both main grid tables at once, under TableName and TableName1, so one Clear
    ''' at the start of Flex_Ref empties both before refilling.
    ''' </summary>
    Dim DataSet1 As New DataSet
    ''' <summary>
    ''' Scratch set for the totals query in Flex_Ref and the single-row lookup in P10. Each user
    ''' clears it after reading, because Fill appends rows and Rows.Item(0) would otherwise still
    ''' return the earlier result.
    ''' </summary>
    Dim DataSet2 As New DataSet
    Dim DataSet3 As New DataSet
    ''' <summary>
    ''' Both names are taken from TTi and TTi1 at load and spliced into every query as bracketed
    ''' table names. They are dropped from Temp.mdb when the form closes.
    ''' </summary>
    Dim TableName As String = ""
    Dim TableName1 As String = ""
    ''' <summary>
    ''' Xi holds the width change of GroupBox1 during a resize.
    ''' </summary>
    Dim i, Xi As Integer
    ''' <summary>
    ''' Keeps the T_NumRec value seen at load. Several handlers overwrite the shared T_NumRec, so
    ''' P04 restores it from here and P12 uses it to look up the ACC_B row.
    ''' </summary>
    Dim NumCode As Integer
    ''' <summary>
    ''' Field_List, Width_List, Caption1_List and Caption2_List are parallel lists: item i of each
    ''' describes column i of the grid query, so entries must always be added to all four together.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    ''' <summary>
    ''' Appended straight after a WHERE condition and before Order By, so it must be empty or begin
    ''' with a connective clause such as " And ...". It stays in force for Flex_Ref, New_Ref and P12
    ''' until P02 replaces it.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' Spliced as a column list between [Number] and [NumInv] in the grid queries, so its columns
    ''' must line up with the entries Read_Records adds to Field_List.
    ''' </summary>
    Dim STable As String
    Dim LastCol, LastRow As Integer
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' Reused for every query in the form; each use replaces it with a new adapter.
    ''' </summary>
    Dim DataRc As New OleDbDataAdapter

    ''' <summary>
    ''' Rebuilds the column metadata in the same order as the SELECT in Flex_Ref: [Number], the
    ''' STable columns, [NumInv], [Code], then [IsInvoice] when both Checks(2) and Checks(3) are
    ''' set. Open_Form and the CellClick handlers find Code, NumInv and IsInvoice by counting back
    ''' from the last column, so this trailing order must not change.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        '///////////Check Data Header///////////////////
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        ' Width 0 keeps the Number key column loaded but hidden.
        Field_List.Items.Add("Number")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 114)
        ' NumInv and Code are added with width 0. They stay hidden, yet Open_Form and the detail
        ' lookup still read them.
        Field_List.Items.Add("NumInv")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        Field_List.Items.Add("Code")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        ' Same condition that makes Flex_Ref select [IsInvoice] and only the rows with [Detail] =
        ' False, so the column lists and the query keep the same column count.
        If Checks(2) And Checks(3) Then
            Field_List.Items.Add("IsInvoice")
            Width_List.Items.Add("30")
            Caption1_List.Items.Add("#")
            Caption2_List.Items.Add("#")
        End If
        '///////////////////////////////////////////////
        For I As Integer = 0 To Field_List.Items.Count - 1
            Select Case Field_List.Items.Item(I)
                Case "CodeA", "NameA"
                    If Not Checks(1) Then Width_List.Items.Item(I) = 0
                Case "SNumInv", "SNumDoc"
                    If Not Checks(14) Then Width_List.Items.Item(I) = 0
                Case "Tdate"
                    If Not Checks(13) Then Width_List.Items.Item(I) = 0
                Case "Stock"
                    If Not Checks(5) Then Width_List.Items.Item(I) = 0
                    If Not Checks(2) Then Width_List.Items.Item(I) = 0
                    If Checks(3) Then Width_List.Items.Item(I) = 0
                Case "SGroup"
                    If Not Checks(4) Then Width_List.Items.Item(I) = 0
                    If Not Checks(2) Then Width_List.Items.Item(I) = 0
                    If Checks(3) Then Width_List.Items.Item(I) = 0
                Case "Serial"
                    If Not Checks(9) Then Width_List.Items.Item(I) = 0
                    If Not Checks(2) Then Width_List.Items.Item(I) = 0
                    If Checks(3) Then Width_List.Items.Item(I) = 0
                Case "Mensure"
                    If Not Checks(7) Then Width_List.Items.Item(I) = 0
                    If Not Checks(2) Then Width_List.Items.Item(I) = 0
                    If Checks(3) Then Width_List.Items.Item(I) = 0
                Case "Color"
                    If Not Checks(8) Then Width_List.Items.Item(I) = 0
                    If Not Checks(2) Then Width_List.Items.Item(I) = 0
                    If Checks(3) Then Width_List.Items.Item(I) = 0
                Case "Discount"
                    If Not Users_Check(20) Then Width_List.Items.Item(I) = 0
                    If Not Checks(2) Then Width_List.Items.Item(I) = 0
                    If Checks(3) Then Width_List.Items.Item(I) = 0
                Case "VAT"
                    If Not Users_Check(17) Then Width_List.Items.Item(I) = 0
                    If Not Checks(2) Then Width_List.Items.Item(I) = 0
                    If Checks(3) Then Width_List.Items.Item(I) = 0
                Case "Note"
                    If Not Checks(12) Then Width_List.Items.Item(I) = 0
                    If Not Checks(2) Then Width_List.Items.Item(I) = 0
                    If Checks(3) Then Width_List.Items.Item(I) = 0
                Case "Date1", "Date2"
                    If Not Checks(11) Then Width_List.Items.Item(I) = 0
                    If Not Checks(2) Then Width_List.Items.Item(I) = 0
                    If Checks(3) Then Width_List.Items.Item(I) = 0
                ' Item columns with no option of their own are still shown only when Checks(2) is
                ' True and Checks(3) is False.
                Case "CodeI", "NameI", "Qty", "Type", "Uprice", "Total"
                    If Not Checks(2) Then Width_List.Items.Item(I) = 0
                    If Checks(3) Then Width_List.Items.Item(I) = 0
            End Select
        Next
        '///////////////////////////////////////////////
    End Sub
    ''' <summary>
    ''' Rebuilds the column lists, then places the form 20 pixels inside the main window. Changing
    ''' Width and Height raises SizeChanged, which lays out the controls.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Get_Fields()
        '//////////////////
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        '////////////////////////////
    End Sub
    ''' <summary>
    ''' Works with the width change rather than absolute sizes, so designer positions are kept.
    ''' Example: GroupBox1 at 900 on a form resized to 1000 becomes 960, so Xi is 60; the three
    ''' grids and SubTotal grow by 60 and AMoney moves 60 to the right.
    ''' </summary>
    Private Sub FrmANE7_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi
        '//////////////////
        DG.Width = DG.Width + Xi
        NewDG.Width = NewDG.Width + Xi
        OldDG.Width = OldDG.Width + Xi
        AMoney.Left = AMoney.Left + Xi
        SubTotal.Width = SubTotal.Width + Xi
        '////////////////////////////
        If OldDG.Visible Then
            DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - OldDG.Height - 72
            DG.Top = OldDG.Top + OldDG.Height + 10
        Else
            DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        End If
        ' The three total labels split SubTotal's width equally; the division result is rounded
        ' when it is stored in the Integer Width.
        Maden.Width = SubTotal.Width / 3
        Daen.Width = SubTotal.Width / 3
        Rased.Width = SubTotal.Width / 3
    End Sub
    ''' <summary>
    ''' Enables the action buttons from permission checks only when DG has rows, and disables them
    ''' otherwise.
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
        ' Runs after both branches, so P08's enabled state always follows this permission, even
        ' when DG is empty.
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub
    ''' <summary>
    ''' Reloads OldDG (when visible) and DG from the temp tables, then sets the balance and
    ''' debit/credit totals. TempCon is opened here and closed at the end; On Error Resume Next lets
    ''' the Close and cursor reset still run when a step fails.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        '/////////////////////////////////////////////////////////
        DataSet1.Clear()
        TempCon.Open()
        '/////////////////////////////////////////////////////////
        If OldDG.Visible Then
            ' Binding is cleared before the refill so the grid is not bound to a table while its
            ' rows are being replaced.
            OldDG.DataBindings.Clear()
            OldDG.DataMember = ""
            OldDG.ClearSelection()
            OldDG.DataSource = Nothing
            ' With IsInvoice present, only rows with [Detail] = False are listed and their detail
            ' lines load on demand into NewDG. Otherwise every row with Number above 0 is listed.
            If Checks(2) And Checks(3) Then
                DataRc = New OleDbDataAdapter("SELECT [Number], " & STable & ", [NumInv], [Code], [IsInvoice] FROM [" & TableName1 & "] Where [Detail] = False" & TSFilter & " Order By [Number]", TempCon)
            Else
                DataRc = New OleDbDataAdapter("SELECT [Number], " & STable & ", [NumInv], [Code] FROM [" & TableName1 & "] Where [Number] > 0" & TSFilter & " Order By [Number]", TempCon)
            End If
            DataRc.Fill(DataSet1, TableName1)
            OldDG.DataSource = DataSet1
            OldDG.DataMember = TableName1
            ' Applies widths and captions from the parallel lists, which must match the columns
            ' just selected.
            Flex_Size_Caption(OldDG, Field_List, Caption2_List, Width_List)
        End If
        '/////////////////////////////////////////////////////////
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        If Checks(2) And Checks(3) Then
            DataRc = New OleDbDataAdapter("SELECT [Number], " & STable & ", [NumInv], [Code], [IsInvoice] FROM [" & TableName & "] Where [Detail] = False" & TSFilter & " Order By [Number]", TempCon)
        Else
            DataRc = New OleDbDataAdapter("SELECT [Number], " & STable & ", [NumInv], [Code] FROM [" & TableName & "] Where [Number] > 0" & TSFilter & " Order By [Number]", TempCon)
        End If
        DataRc.Fill(DataSet1, TableName)
        DG.DataSource = DataSet1
        DG.DataMember = TableName
        S_Enabled()
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)
        '/////////////////////////////////////////////////////////
        If DG.RowCount > 0 Then
            ' Rows are ordered by Number, so the last row carries the final running balance in
            ' Rased and its text part in SRased. Val turns an empty value into 0.
            Rased.Text = "Balance : " & Format(Val(DataSet1.Tables(TableName).Rows.Item(DataSet1.Tables(TableName).Rows.Count - 1)("Rased").ToString), "0.00") & " " & DataSet1.Tables(TableName).Rows.Item(DataSet1.Tables(TableName).Rows.Count - 1)("SRased").ToString
            '//////////////////////////////////
            If Users_Check(33) Then
                DataRc = New OleDbDataAdapter("Select Sum([Maden] * [SolM]) AS SMaden, Sum([Daen] * [SolM]) AS SDaen FROM [" & TableName & "] Where [Number] > 0" & TSFilter, TempCon)
                DataRc.Fill(DataSet2, TableName)
            Else
                DataRc = New OleDbDataAdapter("Select Sum([Maden] / [SolM]) AS SMaden, Sum([Daen] / [SolM]) AS SDaen FROM [" & TableName & "] Where [Number] > 0" & TSFilter, TempCon)
                DataRc.Fill(DataSet2, TableName)
            End If
            ' Rounded to Users_Digits places, then always shown with two decimals by the "0.00"
            ' format.
            Maden.Text = "Debits Total : " & Format(System.Math.Round(Val(DataSet2.Tables(TableName).Rows.Item(0)("SMaden").ToString), Users_Digits), "0.00")
            Daen.Text = "Credits Total : " & Format(System.Math.Round(Val(DataSet2.Tables(TableName).Rows.Item(0)("SDaen").ToString), Users_Digits), "0.00")
            DataSet2.Clear()
        Else
            Rased.Text = "Balance : 0"
            Maden.Text = "Debits Total : 0"
            Daen.Text = "Credits Total : 0"
        End If
        TempCon.Close()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Loads the detail lines of one clicked row into NewDG: rows whose NumInv equals T_NumRec,
    ''' whose Code equals tNumInv and whose Detail is True. The caller must set T_NumRec and tNumInv
    ''' first and leave Index at 0 or 1, which picks TableName or TableName1.
    ''' </summary>
    Private Sub New_Ref()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        '/////////////////////////////////////////////////////////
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
        ' Headers, widths and visibility are set by column position, so they depend on the exact
        ' column order of the SELECT above (0 Number through 17 Detail).
        NewDG.Columns.Item(1).HeaderText = "Warehouse"
        NewDG.Columns.Item(2).HeaderText = "Group"
        NewDG.Columns.Item(3).HeaderText = "Product Code"
        ' When tNumInv is 9, column 4 is headed "Description" and the item-specific columns below
        ' are hidden.
        If tNumInv = 9 Then
            NewDG.Columns.Item(4).HeaderText = "Description"
        Else
            NewDG.Columns.Item(4).HeaderText = "Product Name"
        End If
        NewDG.Columns.Item(5).HeaderText = "Serial No"
        NewDG.Columns.Item(6).HeaderText = "Size"
        NewDG.Columns.Item(7).HeaderText = "Color"
        NewDG.Columns.Item(8).HeaderText = "Qty"
        NewDG.Columns.Item(9).HeaderText = "Type"
        NewDG.Columns.Item(10).HeaderText = "Discount"
        NewDG.Columns.Item(11).HeaderText = "VAT"
        NewDG.Columns.Item(12).HeaderText = "Unit Price"
        NewDG.Columns.Item(13).HeaderText = "Total Amount"
        NewDG.Columns.Item(14).HeaderText = "Notes"
        NewDG.Columns.Item(15).HeaderText = "Date Of Production"
        NewDG.Columns.Item(16).HeaderText = "Expiry Date"
        NewDG.Columns.Item(0).Visible = False
        ' Single-line If/Else: the column gets width 100 when its option is on and tNumInv is not
        ' 9; otherwise it is hidden.
        If Checks(5) And Not tNumInv = 9 Then NewDG.Columns.Item(1).Width = 100 Else NewDG.Columns.Item(1).Visible = False
        If Checks(4) And Not tNumInv = 9 Then NewDG.Columns.Item(2).Width = 100 Else NewDG.Columns.Item(2).Visible = False
        If Not tNumInv = 9 Then NewDG.Columns.Item(3).Width = 100 Else NewDG.Columns.Item(3).Visible = False
        If Checks(9) And Not tNumInv = 9 Then NewDG.Columns.Item(5).Width = 100 Else NewDG.Columns.Item(5).Visible = False
        If Checks(7) And Not tNumInv = 9 Then NewDG.Columns.Item(6).Width = 100 Else NewDG.Columns.Item(6).Visible = False
        If Checks(8) And Not tNumInv = 9 Then NewDG.Columns.Item(7).Width = 100 Else NewDG.Columns.Item(7).Visible = False
        If Not tNumInv = 9 Then
            NewDG.Columns.Item(8).Width = 70
            NewDG.Columns.Item(9).Width = 55
        Else
            NewDG.Columns.Item(8).Width = 100
            NewDG.Columns.Item(9).Visible = False
        End If
        If Users_Check(20) And Not tNumInv = 9 Then NewDG.Columns.Item(10).Width = 60 Else NewDG.Columns.Item(10).Visible = False
        If Users_Check(17) And Not tNumInv = 9 Then NewDG.Columns.Item(11).Width = 60 Else NewDG.Columns.Item(11).Visible = False
        If Not tNumInv = 9 Then
            NewDG.Columns.Item(12).Width = 80
            NewDG.Columns.Item(13).Width = 80
        Else
            NewDG.Columns.Item(12).Width = 100
            NewDG.Columns.Item(13).Width = 110
        End If
        ' Notes are 110 wide normally, 150 wide when tNumInv is 9, and hidden whenever Checks(12)
        ' is off.
        If Checks(12) And Not tNumInv = 9 Then
            NewDG.Columns.Item(14).Width = 110
        Else
            If Checks(12) And tNumInv = 9 Then NewDG.Columns.Item(14).Width = 150 Else NewDG.Columns.Item(14).Visible = False
        End If
        If Checks(11) And Not tNumInv = 9 Then
            NewDG.Columns.Item(15).Width = 90
            NewDG.Columns.Item(16).Width = 90
        Else
            NewDG.Columns.Item(15).Visible = False
            NewDG.Columns.Item(16).Visible = False
        End If
        NewDG.Columns.Item(17).Visible = False
        ' The name column takes whatever width the visible columns leave.
        NewDG.Columns.Item(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        '/////////////////////////////////////////////////////////
        TempCon.Close()
        Me.Cursor = Cursors.Default
        ' Focus moves to the detail grid so it is ready for keyboard use.
        NewDG.Focus()
    End Sub
    ''' <summary>
    ''' Escape closes the form. F5 hides the detail grid and reloads the main grids, keeping the
    ''' current filter.
    ''' </summary>
    Private Sub FrmANE7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            NewDG.Visible = False
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Order matters here. OldDG visibility is set before layout and loading, which both test it.
    ''' The table names are set before Flex_Ref queries them. NumCode saves T_NumRec before any
    ''' handler can overwrite it.
    ''' </summary>
    Private Sub FrmANE7_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        NewDG.Visible = False
        OldDG.Visible = Checks(19)
        TSFilter = ""
        TableName = TTi
        TableName1 = TTi1
        '/////////////////////////////////////////////////////////
        Call Auto_Size()
        ' These labels append the shared values to their designer text, so the text holds both.
        SMoney.Text = SMoney.Text & tCodeR
        AMoney.Text = AMoney.Text & tMoney
        NumCode = T_NumRec
        Flex_Ref()
        SName.Text = SName.Text & tCode & " - " & tName
        Me.Text = "Customer Statement - From " & F_Date & " To " & T_Date
    End Sub
    ''' <summary>
    ''' Drops the temporary tables from Temp.mdb on close. TableName1 is dropped only when OldDG is
    ''' visible, the same condition under which it was loaded.
    ''' </summary>
    Private Sub FrmANE7_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' State 1 is the ADO open state; the connection is closed first because Open fails on a
        ' connection that is already open.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\" & "Temp.mdb")
        dbTemp.Execute("Drop table [" & TableName & "]")
        If OldDG.Visible Then
            dbTemp.Execute("Drop table [" & TableName1 & "]")
        End If
        dbTemp.Close()
        DataSet1.Clear()
        DataSet3.Clear()
    End Sub
    Private Sub P01_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Sets T_NumRec before showing the filter dialog modally. When PassGo is set after it closes,
    ''' SFilter becomes the filter for all later queries and the grids reload.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 114
        NewDG.Visible = False
        FrmFilterE.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Opens FrmANE5 for the account loaded at start. T_NumRec is restored from NumCode because
    ''' Open_Form, P02, P08 and the cell clicks overwrite it.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P04.Click
        On Error Resume Next
        Dim FormN As New FrmANE5
        tCodeR = ""
        '///////////////////////////////
        New_Edit(1) = P04.Enabled
        Is_Save(1) = False
        '//////////////////////
        T_NumRec = NumCode
        ' Users_Check(10) chooses a modeless window; otherwise the form opens as a modal dialog.
        If Users_Check(10) Then
            GSearch(2) = ""
            FormN.Show(Me)
        Else
            GSearch(2) = ""
            FormN.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' Prints the grid last clicked. Only the main grid gets the totals footer.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = "Customer Statement For " & SName.Text & " - From " & F_Date & " To " & T_Date
        If Index = 0 Then
            Footer = Maden.Text & "   " & Daen.Text & "   " & Rased.Text
            ClassPrinterE.Print_DataGridView(DG)
        ElseIf Index = 1 Then
            Footer = ""
            ClassPrinterE.Print_DataGridView(OldDG)
        ElseIf Index = 2 Then
            Footer = ""
            ClassPrinterE.Print_DataGridView(NewDG)
        End If
    End Sub
    ''' <summary>
    ''' Refresh hides the detail grid. Index 2 falls back to 0 because NewDG is no longer shown,
    ''' while Index 1 is kept.
    ''' </summary>
    Private Sub P07_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P07.Click
        NewDG.Visible = False
        If Index = 2 Then Index = 0
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' After the dialog returns with PassGo set, the column lists are rebuilt before the reload, so
    ''' the grid is sized from the current lists.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 114
        NewDG.Visible = False
        FrmFixedE.ShowDialog(Me)
        If PassGo Then
            Call Get_Fields()
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Sends the grid last clicked to the export dialog.
    ''' </summary>
    Private Sub P09_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P09.Click
        If Index = 0 Then
            ExpExcelE.DG = DG
            ExpExcelE.ShowDialog(Me)
        ElseIf Index = 1 Then
            ExpExcelE.DG = OldDG
            ExpExcelE.ShowDialog(Me)
        ElseIf Index = 2 Then
            ExpExcelE.DG = NewDG
            ExpExcelE.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' Reads the full record of DG's current row, found by the Number in column 0, to get NumCodeA,
    ''' and opens FrmANE1 for it. When NumCodeA is 0, the flags are reset but no form opens.
    ''' </summary>
    Private Sub P10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P10.Click
        On Error Resume Next
        TempCon.Open()
        DG.Focus()
        '////////////////////////////////////////////////////////
        New_Edit(0) = P10.Enabled
        '/////////////////////////////////////////////////////////////
        DataRc = New OleDbDataAdapter("Select * FROM [" & TableName & "] Where [Number] = " & Val(DG(0, DG.CurrentRow.Index).Value), TempCon)
        DataRc.Fill(DataSet2, TableName)
        TempCon.Close()
        '/////////////////////////////////////////////////////////////
        T_NumRec = DataSet2.Tables(TableName).Rows.Item(0)("NumCodeA").ToString
        DataSet2.Clear()
        '////////////////////////////////////////////////////////
        tCodeR = ""
        Is_Save(0) = False
        GSearch(0) = ""
        If T_NumRec = 0 Then Exit Sub
        Dim FormN As New FrmANE1
        If Users_Check(10) Then
            FormN.Show(Me)
        Else
            FormN.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' Fills Report.mdb for the report. It empties three tables, writes one Save row with the
    ''' period and the label texts, writes one ACC_A row copied from the ACC_B record for NumCode,
    ''' and copies the statement rows into FrmAN2. Then it loads those tables into DataReportSet and
    ''' prints.
    ''' </summary>
    Private Sub P12_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P12.Click
        On Error Resume Next
        Dim Data As New DataSet
        Dim Rc As New ADODB.Recordset
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\" & "Report.mdb")
        dbTemp.Execute("Delete * From ACC_A")
        dbTemp.Execute("Delete * From [Save]")
        dbTemp.Execute("Delete * From FrmAN2")
        '/////////////////////////////////////////////////////////////
        If Open_Rec(dbTemp, Rc, "Select * From [Save]") = 0 Then
            Rc.AddNew()
            Rc.Fields.Item("FDate").Value = F_Date
            Rc.Fields.Item("TDate").Value = T_Date
            Rc.Fields.Item("SMoney").Value = SMoney.Text
            Rc.Fields.Item("AMoney").Value = AMoney.Text
            Rc.Fields.Item("SName").Value = SName.Text
            Rc.Fields.Item("Text01").Value = Maden.Text
            Rc.Fields.Item("Text02").Value = Daen.Text
            Rc.Fields.Item("Text03").Value = Rased.Text
            Rc.Update()
        End If
        '/////////////////////////////////////////////////////////////
        Read_To_DataSet("SELECT * FROM [ACC_B] Where [Number] = " & NumCode, "ACC_B", Data)
        If Open_Rec(dbTemp, Rc, "Select * From ACC_A") = 0 Then
            Rc.AddNew()
            Rc.Fields.Item("Number").Value = NumCode
            ' Only the first ACC_B row matching NumCode is copied.
            Rc.Fields.Item("Code").Value = Data.Tables("ACC_B").Rows.Item(0)("Code").ToString
            Rc.Fields.Item("Name").Value = Data.Tables("ACC_B").Rows.Item(0)("Name").ToString
            Rc.Fields.Item("CodeR").Value = Data.Tables("ACC_B").Rows.Item(0)("CodeR").ToString
            Rc.Fields.Item("NameR").Value = Data.Tables("ACC_B").Rows.Item(0)("NameR").ToString
            Rc.Fields.Item("Maden").Value = Data.Tables("ACC_B").Rows.Item(0)("Maden").ToString
            Rc.Fields.Item("Daen").Value = Data.Tables("ACC_B").Rows.Item(0)("Daen").ToString
            Rc.Fields.Item("Rased").Value = Data.Tables("ACC_B").Rows.Item(0)("Rased").ToString
            Rc.Fields.Item("SRased").Value = Data.Tables("ACC_B").Rows.Item(0)("SRased").ToString
            Rc.Fields.Item("SRasedE").Value = Data.Tables("ACC_B").Rows.Item(0)("SRasedE").ToString
            Rc.Fields.Item("Money").Value = Data.Tables("ACC_B").Rows.Item(0)("Money").ToString
            Rc.Fields.Item("RMoney").Value = Data.Tables("ACC_B").Rows.Item(0)("RMoney").ToString
            Rc.Fields.Item("KindR").Value = Data.Tables("ACC_B").Rows.Item(0)("KindR").ToString
            Rc.Fields.Item("Note").Value = Data.Tables("ACC_B").Rows.Item(0)("Note").ToString
            Rc.Fields.Item("Nationality").Value = Data.Tables("ACC_B").Rows.Item(0)("Nationality").ToString
            Rc.Fields.Item("Phone1").Value = Data.Tables("ACC_B").Rows.Item(0)("Phone1").ToString
            Rc.Fields.Item("Phone2").Value = Data.Tables("ACC_B").Rows.Item(0)("Phone2").ToString
            Rc.Fields.Item("Phone3").Value = Data.Tables("ACC_B").Rows.Item(0)("Phone3").ToString
            Rc.Fields.Item("Fax").Value = Data.Tables("ACC_B").Rows.Item(0)("Fax").ToString
            Rc.Fields.Item("Identity").Value = Data.Tables("ACC_B").Rows.Item(0)("Identity").ToString
            Rc.Fields.Item("Addr1").Value = Data.Tables("ACC_B").Rows.Item(0)("Addr1").ToString
            Rc.Fields.Item("Addr2").Value = Data.Tables("ACC_B").Rows.Item(0)("Addr2").ToString
            Rc.Fields.Item("Addr3").Value = Data.Tables("ACC_B").Rows.Item(0)("Addr3").ToString
            Rc.Fields.Item("Addr4").Value = Data.Tables("ACC_B").Rows.Item(0)("Addr4").ToString
            Rc.Fields.Item("Addr5").Value = Data.Tables("ACC_B").Rows.Item(0)("Addr5").ToString
            Rc.Fields.Item("Addr6").Value = Data.Tables("ACC_B").Rows.Item(0)("Addr6").ToString
            Rc.Update()
        End If
        '/////////////////////////////////////////////////////////////
        Rc.Close()
        Data.Clear()
        '/////////////////////////////////////////////////////////////
        dbTemp.Close()
        ' Jet's INSERT INTO ... IN 'path' writes into the table of another database file, so the
        ' rows move from Temp.mdb to Report.mdb without reading them into memory.
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\" & "Temp.mdb")
        ' The rows come from TableName1 when OldDG was clicked last, otherwise from TableName. The
        ' [Number] > 0 filter includes detail rows as well as header rows.
        If Index = 1 Then
            dbTemp.Execute("INSERT INTO FrmAN2 IN '" & Application.StartupPath & "\Report\" & "Report.mdb' SELECT * FROM [" & TableName1 & "] Where [Number] > 0" & TSFilter & " Order By [Number]")
        Else
            dbTemp.Execute("INSERT INTO FrmAN2 IN '" & Application.StartupPath & "\Report\" & "Report.mdb' SELECT * FROM [" & TableName & "] Where [Number] > 0" & TSFilter & " Order By [Number]")
        End If
        dbTemp.Close()
        '/////////////////////////////////////////////////////////////
        ReportCon.Open()
        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM ACC_A", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "ACC_A")
        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [FrmAN2]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "FrmAN2")
        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [Save]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "Save")
        ReportCon.Close()
        '/////////////////////////////////////////////////////////////
        If Not Checks(2) Then
            ClassReportE.Print_Crystal(DataReportSet, 112, False)
        Else
            ClassReportE.Print_Crystal(DataReportSet, 113, False)
        End If
        '/////////////////////////////////////////////////////////////
        DataReportSet.Clear()
    End Sub
    ''' <summary>
    ''' Opens the source document of DG's current row. Code (tNumInv) and NumInv (T_NumRec) are read
    ''' from the trailing hidden columns. With IsInvoice last they sit at ColumnCount-2 and
    ''' ColumnCount-3; without it they are the last two.
    ''' </summary>
    Private Sub Open_Form()
        On Error Resume Next
        If Checks(2) And Checks(3) Then
            tNumInv = DG(DG.ColumnCount - 2, DG.CurrentRow.Index).Value
            T_NumRec = DG(DG.ColumnCount - 3, DG.CurrentRow.Index).Value
        Else
            tNumInv = DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value
            T_NumRec = DG(DG.ColumnCount - 2, DG.CurrentRow.Index).Value
        End If
        ' Each case resets its own Is_Save slot and sets its New_Edit slot from a permission
        ' before showing the form. Codes 5 to 7 share FrmSNE1 but take different permissions.
        ' Codes not listed open nothing.
        Select Case tNumInv
            Case 0
                Dim FormN As New FrmQNE1
                Is_Save(10) = False
                New_Edit(10) = Users_CheckL(22)
                If Users_Check(10) Then
                    FormN.Show(Me)
                Else
                    FormN.ShowDialog(Me)
                End If
            Case 1
                Dim FormN As New FrmQNE2
                Is_Save(11) = False
                New_Edit(11) = Users_CheckL(22)
                If Users_Check(10) Then
                    FormN.Show(Me)
                Else
                    FormN.ShowDialog(Me)
                End If
            Case 2
                Dim FormN As New FrmQNE3
                Is_Save(12) = False
                New_Edit(12) = Users_CheckL(32)
                If Users_Check(10) Then
                    FormN.Show(Me)
                Else
                    FormN.ShowDialog(Me)
                End If
            Case 5 To 7
                Dim FormN As New FrmSNE1
                Is_Save(9) = False
                GSearch(3) = ""
                If tNumInv = 5 Then
                    New_Edit(9) = Users_CheckL(62)
                ElseIf tNumInv = 6 Then
                    New_Edit(9) = Users_CheckL(52)
                ElseIf tNumInv = 7 Then
                    New_Edit(9) = Users_CheckL(72)
                End If
                If Users_Check(10) Then
                    FormN.Show(Me)
                Else
                    FormN.ShowDialog(Me)
                End If
            Case 8
                Dim FormN As New FrmSNE2
                New_Edit(18) = Users_CheckL(102)
                Is_Save(18) = False
                GSearch(5) = ""
                If Users_Check(10) Then
                    FormN.Show(Me)
                Else
                    FormN.ShowDialog(Me)
                End If
            Case 9
                Dim FormN As New FrmSNE6
                Is_Save(13) = False
                New_Edit(13) = Users_CheckL(122)
                If Users_Check(10) Then
                    FormN.Show(Me)
                Else
                    FormN.ShowDialog(Me)
                End If
            Case 11
                Dim FormN As New FrmENE4
                Is_Save(26) = False
                New_Edit(26) = Users_EmpChk(32)
                If Users_Check(10) Then
                    FormN.Show(Me)
                Else
                    FormN.ShowDialog(Me)
                End If
            Case 12
                Dim FormN As New FrmENE5
                Is_Save(27) = False
                New_Edit(27) = Users_EmpChk(42)
                If Users_Check(10) Then
                    FormN.Show(Me)
                Else
                    FormN.ShowDialog(Me)
                End If
            Case 13
                Dim FormN As New FrmENE6
                Is_Save(28) = False
                New_Edit(28) = Users_EmpChk(52)
                If Users_Check(10) Then
                    FormN.Show(Me)
                Else
                    FormN.ShowDialog(Me)
                End If
        End Select
    End Sub
    ''' <summary>
    ''' SuppressKeyPress stops Enter from moving to the next row, so Open_Form reads the row the
    ''' user pressed Enter on.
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
    ''' Any click selects DG as the print/export source and hides the detail grid. The detail opens
    ''' only for a click on the last column (IsInvoice when both checks are set), on a data row
    ''' (header clicks have RowIndex -1), and where that cell is True.
    ''' </summary>
    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        Index = 0
        NewDG.Visible = False
        If e.ColumnIndex = DG.ColumnCount - 1 And Checks(2) And Checks(3) And e.RowIndex >= 0 Then
            If DG(DG.ColumnCount - 1, e.RowIndex).Value Then
                Dim ColHeaderBounds As Rectangle = DG.GetCellDisplayRectangle(DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex, True)
                '/////////////////////////////////
                NewDG.Top = ColHeaderBounds.Top + DG.Top + ColHeaderBounds.Height
                If NewDG.Bottom > DG.Bottom Then NewDG.Top = DG.Top + DG.Height - NewDG.Height
                tNumInv = DG(DG.ColumnCount - 2, e.RowIndex).Value
                T_NumRec = DG(DG.ColumnCount - 3, e.RowIndex).Value
                NewDG.Visible = True
                '///////////////////
                Call New_Ref()
                ' Set only after New_Ref, because New_Ref uses Index to pick the table; then print
                ' and export target the detail grid.
                Index = 2
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same drill-down as DG_CellClick but for OldDG. Index is 1 while New_Ref runs, so the detail
    ''' is read from TableName1; the position is still limited by DG's bottom edge.
    ''' </summary>
    Private Sub OldDG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles OldDG.CellClick
        Index = 1
        NewDG.Visible = False
        If e.ColumnIndex = OldDG.ColumnCount - 1 And Checks(2) And Checks(3) And e.RowIndex >= 0 Then
            If OldDG(OldDG.ColumnCount - 1, e.RowIndex).Value Then
                Dim ColHeaderBounds As Rectangle = OldDG.GetCellDisplayRectangle(OldDG.CurrentCell.ColumnIndex, OldDG.CurrentCell.RowIndex, True)
                '/////////////////////////////////
                NewDG.Top = ColHeaderBounds.Top + OldDG.Top + ColHeaderBounds.Height
                If NewDG.Bottom > DG.Bottom Then NewDG.Top = DG.Top + DG.Height - NewDG.Height
                tNumInv = OldDG(OldDG.ColumnCount - 2, e.RowIndex).Value
                T_NumRec = OldDG(OldDG.ColumnCount - 3, e.RowIndex).Value
                NewDG.Visible = True
                '///////////////////
                Call New_Ref()
                Index = 2
            End If
        End If
    End Sub
    ''' <summary>
    ''' Makes the detail grid the source for print, export and P07's reset.
    ''' </summary>
    Private Sub NewDG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles NewDG.CellClick
        Index = 2
    End Sub
    ''' <summary>
    ''' Shared by both main grids. It sets turquoise and white alternating row colors each time a
    ''' cell is formatted.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting, OldDG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.PaleTurquoise
        OldDG.DefaultCellStyle.BackColor = Color.PaleTurquoise
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
        OldDG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' The detail grid uses yellow and white alternating rows, which sets it apart from the main
    ''' grids.
    ''' </summary>
    Private Sub NewDG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles NewDG.CellFormatting
        NewDG.DefaultCellStyle.BackColor = Color.Yellow
        NewDG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
End Class
