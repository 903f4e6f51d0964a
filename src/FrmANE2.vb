Imports System.Data.OleDb
Imports System.Data.SqlClient

''' <summary>
''' Account statement form. It reads statement rows from one or two temporary tables whose names
''' come from TTi and TTi1. It binds them to DG and, when Checks(19) is on, to OldDG above it.
''' Clicking a set IsInvoice cell pops up NewDG with that document's detail lines. Closing the form
''' drops the temporary tables.
''' </summary>
Public Class FrmANE2
    ''' <summary>
    ''' Records which grid was clicked last: 0 for DG, 1 for OldDG, 2 for the NewDG popup. New_Ref
    ''' reads it to pick the table, and P06, P09 and P12 read it to pick the grid to print or
    ''' export.
    ''' </summary>
    Dim Index As Byte = 0
    ''' <summary>
    ''' Holds both the main table and the OldDG table, each filled under its own temporary table
    ''' name, so one Clear in Flex_Ref empties both.
    ''' </summary>
    Dim DataSet1 As New DataSet
    ''' <summary>
    ''' Only used for the debit and credit totals query; it is cleared right after its single row is
    ''' read.
    ''' </summary>
    Dim DataSet2 As New DataSet
    Dim DataSet3 As New DataSet
    ''' <summary>
    ''' Copied from TTi and TTi1 in Load. They name tables in the temporary database that are read
    ''' here and dropped in FormClosing.
    ''' </summary>
    Dim TableName As String = ""
    Dim TableName1 As String = ""
    ''' <summary>
    ''' NumCode keeps the statement's account number taken from T_NumRec at load. The shared
    ''' T_NumRec is later overwritten by the filter and fixed-fields dialogs (set to 113) and by row
    ''' clicks, so the account number must be held here.
    ''' </summary>
    Dim i As Integer, Xi As Integer, NumCode As Integer
    ''' <summary>
    ''' These four lists are parallel: entry k of Field_List, Width_List, Caption1_List and
    ''' Caption2_List all describe the same column. They must always be added to and cleared
    ''' together.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    ''' <summary>
    ''' Appended directly after an existing WHERE condition in every query, so it must be either
    ''' empty or start with its own conjunction such as " And ...".
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' Spliced into every SELECT column list between [Number] and [NumInv]. Its columns must come
    ''' in the same order as the entries Read_Records puts between "Number" and "NumInv" in
    ''' Field_List.
    ''' </summary>
    Dim STable As String
    Dim LastCol As Integer, LastRow As Integer
    Dim Caption1_List As New ListBox, Caption2_List As New ListBox
    ''' <summary>
    ''' Shared adapter that is replaced by a new one for each query.
    ''' </summary>
    Dim DataRc As New OleDbDataAdapter
    ''' <summary>
    ''' Rebuilds the column lists in the exact order of Flex_Ref's SELECT: Number, the entries
    ''' Read_Records adds for 113, NumInv, Code, and IsInvoice only when Checks(2) and Checks(3) are
    ''' both on. It then sets the width to 0 for columns the current settings or user rights hide.
    ''' </summary>
    Private Sub Get_Fields()
        ' Any failing statement is skipped. A failure in Read_Records therefore leaves the lists
        ' with only the fixed entries, but still aligned.
        On Error Resume Next

        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()

        ' Number is always the first column and has width 0, so it stays in the result without
        ' being shown.
        Field_List.Items.Add("Number")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        Module1.Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 113)

        ' NumInv and Code are hidden but must stay near the end of the row. Open_Form and the
        ' cell-click handlers read them by their offset from the last column.
        Field_List.Items.Add("NumInv")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        Field_List.Items.Add("Code")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        ' Only in this combined mode does the grid get a visible 30-pixel IsInvoice column.
        ' Flex_Ref then lists only header rows, and details open in NewDG.
        If MdlConnection.Checks(2) And MdlConnection.Checks(3) Then
            Field_List.Items.Add("IsInvoice")
            Width_List.Items.Add("30")
            Caption1_List.Items.Add("#")
            Caption2_List.Items.Add("#")
        End If

        ' Each test can only set a width to 0, never restore it, so a column stays visible only if
        ' every condition for it passes. For example, Stock shows only when Checks(5) and
        ' Checks(2) are on and Checks(3) is off.
        For i As Integer = 0 To Field_List.Items.Count - 1
            Select Case Field_List.Items(i)
                Case "Ccode", "Customer"

                    If Not MdlConnection.Checks(1) Then Width_List.Items(i) = 0
                Case "Stock"

                    If Not MdlConnection.Checks(5) Then Width_List.Items(i) = 0

                    If Not MdlConnection.Checks(2) Then Width_List.Items(i) = 0

                    If MdlConnection.Checks(3) Then Width_List.Items(i) = 0
                Case "SGroup"

                    If Not MdlConnection.Checks(4) Then Width_List.Items(i) = 0

                    If Not MdlConnection.Checks(2) Then Width_List.Items(i) = 0

                    If MdlConnection.Checks(3) Then Width_List.Items(i) = 0
                Case "Discount"

                    If Not MdlConnection.Users_Check(20) Then Width_List.Items(i) = 0

                    If Not MdlConnection.Checks(2) Then Width_List.Items(i) = 0

                    If MdlConnection.Checks(3) Then Width_List.Items(i) = 0
                Case "VAT"

                    If Not MdlConnection.Users_Check(17) Then Width_List.Items(i) = 0

                    If Not MdlConnection.Checks(2) Then Width_List.Items(i) = 0

                    If MdlConnection.Checks(3) Then Width_List.Items(i) = 0
                Case "Note"

                    If Not MdlConnection.Checks(12) Then Width_List.Items(i) = 0

                    If Not MdlConnection.Checks(2) Then Width_List.Items(i) = 0


                    If MdlConnection.Checks(3) Then Width_List.Items(i) = 0
                ' Item columns appear in the main grid only when Checks(2) is on and Checks(3) is
                ' off. In the combined mode they are hidden here and shown through NewDG instead.
                Case "CodeI", "NameI", "Qty", "Type", "Uprice", "Total"

                    If Not MdlConnection.Checks(2) Then Width_List.Items(i) = 0

                    If MdlConnection.Checks(3) Then Width_List.Items(i) = 0
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the field lists, then places the form 20 pixels inside the main window. Changing
    ''' Width and Height raises SizeChanged, which lays out the grids.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next

        Get_Fields()

        Top = 20
        Left = 20
        Width = FrmMain.ToolStrip1.Width - 40

        Height = FrmMain.Height - 40
    End Sub

    ''' <summary>
    ''' Widens GroupBox1 to the form width minus 40 and applies the same change, Xi, to the grids,
    ''' the subtotal bar and AMoney's position. Example: the box was 800 and the form is now 1000,
    ''' so the box becomes 960, Xi is 160, each grid grows by 160 and AMoney moves right by 160.
    ''' </summary>
    Private Sub FrmANE2_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        On Error Resume Next
        Xi = GroupBox1.Width
        GroupBox1.Width = Width - 40
        Xi = GroupBox1.Width - Xi

        DG.Width = DG.Width + Xi
        NewDG.Width = NewDG.Width + Xi
        OldDG.Width = OldDG.Width + Xi
        AMoney.Left = AMoney.Left + Xi
        SubTotal.Width = SubTotal.Width + Xi

        ' When OldDG is shown, DG is placed 10 pixels below it and loses OldDG's height. The
        ' constant is 72 instead of 62 to allow for that 10-pixel gap.
        If OldDG.Visible Then
            DG.Height = Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - OldDG.Height - 72
            DG.Top = OldDG.Top + OldDG.Height + 10
        Else
            DG.Height = Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        End If

        ' Splits the subtotal bar into three equal labels. The fractional result of the division
        ' is rounded when it is assigned to the integer Width.
        Maden.Width = SubTotal.Width / 3
        Daen.Width = SubTotal.Width / 3
        Rased.Width = SubTotal.Width / 3
    End Sub

    ''' <summary>
    ''' Enables the row-dependent buttons from the user's rights only when DG has rows, and disables
    ''' them when it is empty.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next

        If DG.RowCount > 0 Then
            P04.Enabled = MdlConnection.Users_CheckL(2)
            P06.Enabled = MdlConnection.Users_CheckL(154)
            P09.Enabled = MdlConnection.Users_CheckL(154)
            P10.Enabled = MdlConnection.Users_CheckL(2)
            P12.Enabled = MdlConnection.Users_CheckL(154)
        Else
            P04.Enabled = False
            P12.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
        End If

        ' Runs after both branches, so P08 always follows only its permission, whatever the row
        ' count.
        P08.Enabled = MdlConnection.Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub

    ''' <summary>
    ''' Reloads everything on one TempCon session. It fills the OldDG table (when shown) and the DG
    ''' table into DataSet1, rebinds and sizes both grids, refreshes the buttons, then fills the
    ''' balance and totals labels from the main table.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next

        Cursor = Cursors.WaitCursor

        ' Clearing first is required because Fill appends rows. Without it every refresh would
        ' duplicate the statement.
        DataSet1.Clear()
        TempCon.Open()

        ' Each grid is unbound before its table is refilled and bound again afterwards, so the
        ' grid is not attached while rows are loading.
        If OldDG.Visible Then
            OldDG.DataBindings.Clear()
            OldDG.DataMember = ""

            OldDG.ClearSelection()
            OldDG.DataSource = Nothing

            ' In combined mode only rows with [Detail] = False are listed and IsInvoice is added
            ' as the last column. Otherwise every row with [Number] > 0 is listed. Both forms
            ' apply TSFilter and sort by Number.
            If MdlConnection.Checks(2) And MdlConnection.Checks(3) Then
                DataRc = New OleDbDataAdapter("SELECT [Number], " & STable & ", [NumInv], [Code], [IsInvoice] FROM [" & TableName1 & "] Where [Detail] = False" & TSFilter & " Order By [Number]", TempCon)
            Else
                DataRc = New OleDbDataAdapter("SELECT [Number], " & STable & ", [NumInv], [Code] FROM [" & TableName1 & "] Where [Number] > 0" & TSFilter & " Order By [Number]", TempCon)
            End If

            DataRc.Fill(DataSet1, TableName1)

            OldDG.DataSource = DataSet1
            OldDG.DataMember = TableName1

            ' Called only after binding, so the grid's columns exist when the widths and captions
            ' from the parallel lists are applied.
            Module1.Flex_Size_Caption(OldDG, Field_List, Caption2_List, Width_List)

        End If

        DG.DataBindings.Clear()
        DG.DataMember = ""

        DG.ClearSelection()
        DG.DataSource = Nothing

        If MdlConnection.Checks(2) And MdlConnection.Checks(3) Then
            DataRc = New OleDbDataAdapter("SELECT [Number], " & STable & ", [NumInv], [Code], [IsInvoice] FROM [" & TableName & "] Where [Detail] = False" & TSFilter & " Order By [Number]", TempCon)
        Else
            DataRc = New OleDbDataAdapter("SELECT [Number], " & STable & ", [NumInv], [Code] FROM [" & TableName & "] Where [Number] > 0" & TSFilter & " Order By [Number]", TempCon)
        End If

        DataRc.Fill(DataSet1, TableName)

        DG.DataSource = DataSet1
        DG.DataMember = TableName

        ' Must follow the binding because it enables buttons based on DG.RowCount.
        S_Enabled()

        Module1.Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)

        ' The balance is the Rased and SRased of the last table row in Number order. Val turns a
        ' blank or non-numeric start into 0, so "1234.5" shows as "Balance : 1234.50".
        If DG.RowCount > 0 Then
            Rased.Text = "Balance : " & Format(Val(DataSet1.Tables(TableName).Rows(DataSet1.Tables(TableName).Rows.Count - 1)("Rased").ToString), "0.00") & " " & DataSet1.Tables(TableName).Rows(DataSet1.Tables(TableName).Rows.Count - 1)("SRased").ToString

            ' Users_Check(33) chooses whether each amount is multiplied or divided by SolM before
            ' summing. In both modes the sums cover all rows with [Number] > 0 that match
            ' TSFilter.
            If MdlConnection.Users_Check(33) Then
                DataRc = New OleDbDataAdapter("Select Sum([Maden] * [SolM]) AS SMaden, Sum([Daen] * [SolM]) AS SDaen FROM [" & TableName & "] Where [Number] > 0" & TSFilter, TempCon)
                DataRc.Fill(DataSet2, TableName)
            Else
                DataRc = New OleDbDataAdapter("Select Sum([Maden] / [SolM]) AS SMaden, Sum([Daen] / [SolM]) AS SDaen FROM [" & TableName & "] Where [Number] > 0" & TSFilter, TempCon)
                DataRc.Fill(DataSet2, TableName)
            End If

            ' The sum is rounded to Users_Digits and then shown with two decimals. With 3 digits,
            ' 10.4567 becomes 10.457 and shows as "10.46"; with 0 digits it shows as "10.00".
            Maden.Text = "Debits Total : " & Format(Math.Round(Val(DataSet2.Tables(TableName).Rows(0)("SMaden").ToString), MdlConnection.Users_Digits), "0.00")
            Daen.Text = "Credits Total : " & Format(Math.Round(Val(DataSet2.Tables(TableName).Rows(0)("SDaen").ToString), MdlConnection.Users_Digits), "0.00")
            ' Emptied so the next Fill produces a fresh single row at Rows(0) instead of appending
            ' after the old one.
            DataSet2.Clear()
        Else
            ' An empty grid resets all three labels, because no last row exists to read.
            Rased.Text = "Balance : 0.00"
            Maden.Text = "Debits Total : 0.00"
            Daen.Text = "Credits Total : 0.00"
        End If

        TempCon.Close()
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Loads the detail lines ([Detail] = True) for the document whose NumInv equals T_NumRec and
    ''' whose Code equals tNumInv. The cell-click handlers set both values just before calling.
    ''' Columns are then titled and sized by position.
    ''' </summary>
    Private Sub New_Ref()
        On Error Resume Next

        Cursor = Cursors.WaitCursor

        NewDG.DataBindings.Clear()

        TempCon.Open()

        NewDG.DataMember = ""

        NewDG.ClearSelection()
        NewDG.DataSource = Nothing
        DataSet3.Clear()

        ' Index is still 1 here when the click came from OldDG, because the handler sets it to 2
        ' only after this method returns. That picks OldDG's table.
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

        ' Headers are set by position, so they depend on the fixed column order of the SELECT
        ' above: 0 is Number and 17 is Detail, and both are hidden.
        NewDG.Columns(1).HeaderText = "Warehouse"
        NewDG.Columns(2).HeaderText = "Category"
        NewDG.Columns(3).HeaderText = "Product Code"
        ' When Code is 9, the layout changes: column 4 is titled Description, most item columns
        ' are hidden, and quantity, price and total are widened.
        If tNumInv = 9 Then
            NewDG.Columns(4).HeaderText = "Description"
        Else
            NewDG.Columns(4).HeaderText = "Product Name"
        End If
        NewDG.Columns(5).HeaderText = "Serial No"
        NewDG.Columns(6).HeaderText = "Size"
        NewDG.Columns(7).HeaderText = "Color"
        NewDG.Columns(8).HeaderText = "Qty"
        NewDG.Columns(9).HeaderText = "Type"
        NewDG.Columns(10).HeaderText = "Discount"
        NewDG.Columns(11).HeaderText = "VAT"
        NewDG.Columns(12).HeaderText = "Unit Price"
        NewDG.Columns(13).HeaderText = "Total Amount"
        NewDG.Columns(14).HeaderText = "Notes"
        NewDG.Columns(15).HeaderText = "Date Of Production"
        NewDG.Columns(16).HeaderText = "Expiry Date"
        NewDG.Columns(0).Visible = False
        If Checks(5) And Not tNumInv = 9 Then
            NewDG.Columns(1).Width = 100
        Else
            NewDG.Columns(1).Visible = False
        End If

        If Checks(4) And Not tNumInv = 9 Then
            NewDG.Columns(2).Width = 100
        Else
            NewDG.Columns(2).Visible = False
        End If

        If Not tNumInv = 9 Then
            NewDG.Columns(3).Width = 100
        Else
            NewDG.Columns(3).Visible = False
        End If

        If Checks(9) And Not tNumInv = 9 Then
            NewDG.Columns(5).Width = 100
        Else
            NewDG.Columns(5).Visible = False
        End If

        If Checks(7) And Not tNumInv = 9 Then
            NewDG.Columns(6).Width = 100
        Else
            NewDG.Columns(6).Visible = False
        End If

        If Checks(8) And Not tNumInv = 9 Then
            NewDG.Columns(7).Width = 100
        Else
            NewDG.Columns(7).Visible = False
        End If

        If Not tNumInv = 9 Then
            NewDG.Columns(8).Width = 70
            NewDG.Columns(9).Width = 55
        Else
            NewDG.Columns(8).Width = 100
            NewDG.Columns(9).Visible = False
        End If
        If Users_Check(20) And Not tNumInv = 9 Then
            NewDG.Columns(10).Width = 60
        Else
            NewDG.Columns(10).Visible = False
        End If
        If Users_Check(17) And Not tNumInv = 9 Then
            NewDG.Columns(11).Width = 60
        Else
            NewDG.Columns(11).Visible = False
        End If
        If Not tNumInv = 9 Then
            NewDG.Columns(12).Width = 80
            NewDG.Columns(13).Width = 80
        Else
            NewDG.Columns(12).Width = 100
            NewDG.Columns(13).Width = 110
        End If
        ' Notes are 110 wide normally, 150 wide when Code is 9, and hidden whenever Checks(12) is
        ' off.
        If Checks(12) And Not tNumInv = 9 Then
            NewDG.Columns(14).Width = 110
        Else
            If Checks(12) And tNumInv = 9 Then
                NewDG.Columns(14).Width = 150
            Else
                NewDG.Columns(14).Visible = False
            End If
        End If
        If Checks(11) And Not tNumInv = 9 Then
            NewDG.Columns(15).Width = 90
            NewDG.Columns(16).Width = 90
        Else
            NewDG.Columns(15).Visible = False
            NewDG.Columns(16).Visible = False
        End If

        NewDG.Columns(17).Visible = False

        ' The name or description column takes up whatever width the other visible columns leave.
        NewDG.Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        TempCon.Close()
        Cursor = Cursors.Default

        ' Moves focus into the popup so keyboard navigation works in the detail lines.
        NewDG.Focus()
    End Sub

    ''' <summary>
    ''' Escape closes the form. F5 hides any open popup and reloads both grids with the current
    ''' filter.
    ''' </summary>
    Private Sub FrmANE2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            NewDG.Visible = False
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Order matters here. OldDG's visibility must be set before Auto_Size and Flex_Ref, which both
    ''' test it, and NumCode must capture T_NumRec before any dialog or click overwrites it.
    ''' </summary>
    Private Sub FrmANE2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        NewDG.Visible = False

        OldDG.Visible = MdlConnection.Checks(19)

        TSFilter = ""

        TableName = TTi
        TableName1 = TTi1

        Auto_Size()

        ' Appends to the design-time label text rather than replacing it.
        SMoney.Text += MdlConnection.tCodeR
        AMoney.Text += MdlConnection.tMoney

        NumCode = T_NumRec

        Flex_Ref()

        SName.Text += MdlConnection.tCode & " - " & MdlConnection.tName

        Text = "Account Statement - From " & F_Date & " To " & T_Date
    End Sub

    ''' <summary>
    ''' Drops the temporary tables this form read. TableName1 is dropped only when OldDG is visible,
    ''' the same condition under which it was used. The ADO connection is closed first if it is open
    ''' (state 1), since opening an already open connection fails.
    ''' </summary>
    Private Sub FrmANE2_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If MdlConnection.dbTemp.State = 1 Then MdlConnection.dbTemp.Close()
        MdlConnection.dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        MdlConnection.dbTemp.Execute("Drop table [" & TableName & "]")
        If OldDG.Visible Then MdlConnection.dbTemp.Execute("Drop table [" & TableName1 & "]")
        MdlConnection.dbTemp.Close()

        DataSet1.Clear()


        DataSet3.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Close()
    End Sub

    ''' <summary>
    ''' T_NumRec is set to 113 for the filter dialog. The account itself survives in NumCode. The
    ''' filter is applied and the grids reloaded only when the dialog sets PassGo.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P02.Click
        MdlConnection.T_NumRec = 113
        NewDG.Visible = False
        FrmFilterE.ShowDialog(Me)
        If MdlConnection.PassGo Then
            TSFilter = MdlConnection.SFilter
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Restores T_NumRec from NumCode, because row clicks and dialogs may have overwritten it.
    ''' Users_Check(10) chooses a modeless window over a modal one, the same as in Open_Form.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P04.Click
        On Error Resume Next

        Dim FrmP As New FrmANE1

        tCodeR = ""
        New_Edit(0) = P04.Enabled
        Is_Save(0) = False

        T_NumRec = NumCode

        If Users_Check(10) Then
            GSearch(0) = ""
            FrmP.Show(Me)
        Else
            GSearch(0) = ""
            FrmP.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Prints the last-clicked grid. Only the main grid gets the totals and balance as its footer.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = "Statement For " & SName.Text & " - From " & F_Date & " To " & T_Date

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
    ''' Hides the popup and moves Index back to 0 if it pointed at the popup, so print and export do
    ''' not target a hidden grid. Index 1 is kept.
    ''' </summary>
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        NewDG.Visible = False
        If Index = 2 Then Index = 0
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' After the fixed-fields dialog confirms, Get_Fields must run before Flex_Ref so the reload
    ''' uses the rebuilt column lists.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P08.Click
        MdlConnection.T_NumRec = 113
        NewDG.Visible = False
        FrmFixedE.ShowDialog(Me)

        If MdlConnection.PassGo Then
            Get_Fields()

            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Hands the last-clicked grid to the export dialog. An Index outside 0 to 2 opens nothing.
    ''' </summary>
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click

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
    ''' After confirmation, stamps ACC_A's [Date] with T_Date for this account. It then sets [Abeer]
    ''' on the ACC_D rows (by NumCodeD) and the ACC_E rows (by NumCode) dated from F_Date to T_Date
    ''' inclusive. Data_UpDate is given the table, the assignment and the WHERE clause.
    ''' </summary>
    Private Sub P10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P10.Click
        On Error Resume Next

        If MsgBox("Balance conformity for " & SName.Text & " in : " & MdlConnection.T_Date & Chr(13) & "Are you sure for conformity ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, MdlConnection.STitle) = MsgBoxResult.Yes Then
            Cursor = Cursors.WaitCursor

            MdlConnection.Open_Net()

            Module1.Data_UpDate("ACC_A", "[Date] = '" & Format(MdlConnection.T_Date, MdlConnection.S_Date) & "'", " Where [Number] = " & NumCode)

            ' The literal syntax depends on the backend. SQL Server and MySQL take quoted dates,
            ' Access takes #-delimited dates, and only SQL Server gets the boolean as the string
            ' 'True'.
            If MdlConnection.DatabaseType = DatabaseTypes.SQLServer Then
                Module1.Data_UpDate("ACC_D", "[Abeer] = 'True'", " Where [Date] >= '" & Format(F_Date, R_Date) & "' And [Date] <= '" & Format(T_Date, R_Date) & "' And [NumCodeD] = " & NumCode)
                Module1.Data_UpDate("ACC_E", "[Abeer] = 'True'", " Where [Date] >= '" & Format(F_Date, R_Date) & "' And [Date] <= '" & Format(T_Date, R_Date) & "' And [NumCode] = " & NumCode)
            ElseIf MdlConnection.DatabaseType = DatabaseTypes.Access Then
                Module1.Data_UpDate("ACC_D", "[Abeer] = True", " Where [Date] >= #" & Format(F_Date, R_Date) & "# And [Date] <= #" & Format(T_Date, R_Date) & "# And [NumCodeD] = " & NumCode)
                Module1.Data_UpDate("ACC_E", "[Abeer] = True", " Where [Date] >= #" & Format(F_Date, R_Date) & "# And [Date] <= #" & Format(T_Date, R_Date) & "# And [NumCode] = " & NumCode)
            ElseIf MdlConnection.DatabaseType = DatabaseTypes.MySql Then
                Module1.Data_UpDate("ACC_D", "[Abeer] = True", " Where [Date] >= '" & Format(F_Date, R_Date) & "' And [Date] <= '" & Format(T_Date, R_Date) & "' And [NumCodeD] = " & NumCode)
                Module1.Data_UpDate("ACC_E", "[Abeer] = True", " Where [Date] >= '" & Format(F_Date, R_Date) & "' And [Date] <= '" & Format(T_Date, R_Date) & "' And [NumCode] = " & NumCode)
            End If

            Cursor = Cursors.Default
            MdlConnection.Close_Net()
        End If

    End Sub

    ''' <summary>
    ''' Builds the report data in Report.mdb. It empties three tables, writes one Save row with the
    ''' on-screen header texts, and copies the account's ACC_A row. It then copies the statement
    ''' rows into FrmAN2, loads all three tables into DataReportSet, and prints report 109 or 110
    ''' depending on Checks(2).
    ''' </summary>
    Private Sub P12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P12.Click
        On Error Resume Next

        Dim DataReport As New DataSet
        Dim RecReport As New ADODB.Recordset

        If MdlConnection.dbTemp.State = 1 Then MdlConnection.dbTemp.Close()
        MdlConnection.dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb")

        MdlConnection.dbTemp.Execute("Delete * From ACC_A")
        MdlConnection.dbTemp.Execute("Delete * From [Save]")
        MdlConnection.dbTemp.Execute("Delete * From FrmAN2")
        ' A row is added only when Open_Rec returns 0.
        If MdlConnection.Open_Rec(MdlConnection.dbTemp, RecReport, "Select * From [Save]") = 0 Then
            RecReport.AddNew()
            RecReport.Fields("FDate").Value = F_Date
            RecReport.Fields("TDate").Value = T_Date
            RecReport.Fields("SMoney").Value = SMoney.Text
            RecReport.Fields("AMoney").Value = AMoney.Text
            RecReport.Fields("SName").Value = SName.Text
            RecReport.Fields("Text01").Value = Maden.Text
            RecReport.Fields("Text02").Value = Daen.Text
            RecReport.Fields("Text03").Value = Rased.Text

            RecReport.Update()
        End If

        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Number] = " & NumCode, "ACC_A", DataReport)

        If MdlConnection.Open_Rec(MdlConnection.dbTemp, RecReport, "Select * From ACC_A") = 0 Then
            RecReport.AddNew()
            RecReport.Fields("Number").Value = NumCode
            ' If ACC_A has no row for NumCode, every Rows(0) access raises an error that On Error
            ' Resume Next skips, so those fields stay unset.
            RecReport.Fields("Code").Value = DataReport.Tables("ACC_A").Rows(0)("Code").ToString
            RecReport.Fields("Name").Value = DataReport.Tables("ACC_A").Rows(0)("Name").ToString
            RecReport.Fields("CodeR").Value = DataReport.Tables("ACC_A").Rows(0)("CodeR").ToString
            RecReport.Fields("NameR").Value = DataReport.Tables("ACC_A").Rows(0)("NameR").ToString
            RecReport.Fields("Maden").Value = DataReport.Tables("ACC_A").Rows(0)("Maden").ToString
            RecReport.Fields("Daen").Value = DataReport.Tables("ACC_A").Rows(0)("Daen").ToString
            RecReport.Fields("Sol").Value = DataReport.Tables("ACC_A").Rows(0)("Sol").ToString
            RecReport.Fields("Bak").Value = DataReport.Tables("ACC_A").Rows(0)("Bak").ToString
            RecReport.Fields("Rased").Value = DataReport.Tables("ACC_A").Rows(0)("Rased").ToString
            RecReport.Fields("SRased").Value = DataReport.Tables("ACC_A").Rows(0)("SRased").ToString
            RecReport.Fields("SRasedE").Value = DataReport.Tables("ACC_A").Rows(0)("SRasedE").ToString
            RecReport.Fields("Money").Value = DataReport.Tables("ACC_A").Rows(0)("Money").ToString
            RecReport.Fields("RMoney").Value = DataReport.Tables("ACC_A").Rows(0)("RMoney").ToString
            RecReport.Fields("Kind").Value = DataReport.Tables("ACC_A").Rows(0)("Kind").ToString
            RecReport.Fields("KindE").Value = DataReport.Tables("ACC_A").Rows(0)("KindE").ToString
            RecReport.Fields("KindR").Value = DataReport.Tables("ACC_A").Rows(0)("KindR").ToString
            RecReport.Fields("Note").Value = DataReport.Tables("ACC_A").Rows(0)("Note").ToString
            RecReport.Fields("Nationality").Value = DataReport.Tables("ACC_A").Rows(0)("Nationality").ToString
            RecReport.Fields("Phone1").Value = DataReport.Tables("ACC_A").Rows(0)("Phone1").ToString
            RecReport.Fields("Phone2").Value = DataReport.Tables("ACC_A").Rows(0)("Phone2").ToString
            RecReport.Fields("Phone3").Value = DataReport.Tables("ACC_A").Rows(0)("Phone3").ToString
            RecReport.Fields("Fax").Value = DataReport.Tables("ACC_A").Rows(0)("Fax").ToString
            RecReport.Fields("Identity").Value = DataReport.Tables("ACC_A").Rows(0)("Identity").ToString
            RecReport.Fields("EMail").Value = DataReport.Tables("ACC_A").Rows(0)("EMail").ToString
            RecReport.Fields("Web").Value = DataReport.Tables("ACC_A").Rows(0)("Web").ToString
            RecReport.Fields("Addr1").Value = DataReport.Tables("ACC_A").Rows(0)("Addr1").ToString
            RecReport.Fields("Addr2").Value = DataReport.Tables("ACC_A").Rows(0)("Addr2").ToString
            RecReport.Fields("Addr3").Value = DataReport.Tables("ACC_A").Rows(0)("Addr3").ToString
            RecReport.Fields("Addr4").Value = DataReport.Tables("ACC_A").Rows(0)("Addr4").ToString
            RecReport.Fields("Addr5").Value = DataReport.Tables("ACC_A").Rows(0)("Addr5").ToString
            RecReport.Fields("Addr6").Value = DataReport.Tables("ACC_A").Rows(0)("Addr6").ToString

            RecReport.Update()
        End If

        RecReport.Close()

        DataReport.Clear()

        ' The source statement table lives in Temp.mdb, so dbTemp is switched back there. The IN
        ' clause sends the inserted rows into Report.mdb.
        MdlConnection.dbTemp.Close()
        MdlConnection.dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")

        ' Index 1 exports OldDG's table and any other value exports the main table. Both use the
        ' [Number] > 0 filter with TSFilter.
        If Index = 1 Then
            MdlConnection.dbTemp.Execute("INSERT INTO FrmAN2 IN '" & Application.StartupPath & "\Report\Report.mdb' SELECT * FROM [" & TableName1 & "] Where [Number] > 0" & TSFilter & " Order By [Number]")
        Else
            MdlConnection.dbTemp.Execute("INSERT INTO FrmAN2 IN '" & Application.StartupPath & "\Report\Report.mdb' SELECT * FROM [" & TableName & "] Where [Number] > 0" & TSFilter & " Order By [Number]")
        End If

        MdlConnection.dbTemp.Close()

        MdlConnection.ReportCon.Open()

        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM ACC_A", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "ACC_A")
        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [FrmAN2]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "FrmAN2")
        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [Save]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "Save")

        MdlConnection.ReportCon.Close()

        If Not Checks(2) Then
            ClassReportE.Print_Crystal(DataReportSet, 109, False)
        Else
            ClassReportE.Print_Crystal(DataReportSet, 110, False)
        End If

        ' Emptied after printing because Fill appends, and DataReportSet is reused on the next
        ' run.
        DataReportSet.Clear()
    End Sub


    ''' <summary>
    ''' Reads Code and NumInv from DG's current row by offset from the last column into tNumInv and
    ''' T_NumRec, then opens the entry form matching Code. The offset shifts by one when the
    ''' IsInvoice column exists. For example, with 8 columns Code is column 6 and NumInv is column
    ''' 5. Each case resets its Is_Save slot and sets its New_Edit slot from a permission before
    ''' showing the form.
    ''' </summary>
    Private Sub Open_Form()
        On Error Resume Next

        If MdlConnection.Checks(2) And MdlConnection.Checks(3) Then
            MdlConnection.tNumInv = DG(DG.ColumnCount - 2, DG.CurrentRow.Index).Value
            MdlConnection.T_NumRec = DG(DG.ColumnCount - 3, DG.CurrentRow.Index).Value
        Else
            MdlConnection.tNumInv = DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value
            MdlConnection.T_NumRec = DG(DG.ColumnCount - 2, DG.CurrentRow.Index).Value
        End If

        Select Case MdlConnection.tNumInv
            Case 0

                Dim FrmP As New FrmQNE1

                Is_Save(10) = False
                New_Edit(10) = Users_CheckL(22)


                If Users_Check(10) Then
                    FrmP.Show(Me)
                Else
                    FrmP.ShowDialog(Me)
                End If
            Case 1
                Dim FrmP As New FrmQNE2

                Is_Save(11) = False
                New_Edit(11) = Users_CheckL(22)

                If Users_Check(10) Then
                    FrmP.Show(Me)
                Else
                    FrmP.ShowDialog(Me)
                End If
            Case 2
                Dim FrmP As New FrmQNE3

                Is_Save(12) = False
                New_Edit(12) = Users_CheckL(32)

                If Users_Check(10) Then
                    FrmP.Show(Me)
                Else
                    FrmP.ShowDialog(Me)
                End If
            ' Codes 5, 6 and 7 share FrmSNE1 and differ only in which permission sets New_Edit(9).
            Case 5, 6, 7
                Dim FrmP As New FrmSNE1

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
                    FrmP.Show(Me)
                Else
                    FrmP.ShowDialog(Me)
                End If
            Case 8
                Dim FrmP As New FrmSNE2

                New_Edit(18) = Users_CheckL(102)
                Is_Save(18) = False
                GSearch(5) = ""

                If Users_Check(10) Then
                    FrmP.Show(Me)
                Else
                    FrmP.ShowDialog(Me)
                End If
            ' Looks up the Stock_L row whose Number is T_NumRec on whichever backend is active. It
            ' opens FrmSNE7 when NoInvE is one of the three listed texts and FrmSNE6 otherwise.
            Case 9
                Dim Stock_ck As New DataSet
                Dim DataSAdapter As New SqlDataAdapter
                Dim DataAAdapter As New OleDbDataAdapter
                Dim DataMAdapter As New MySql.Data.MySqlClient.MySqlDataAdapter

                If MdlConnection.DatabaseType = DatabaseTypes.SQLServer Then
                    DataSAdapter = New SqlDataAdapter("SELECT * FROM [Stock_L] Where [Number] = " & T_NumRec, GSQLConnection)
                    DataSAdapter.Fill(Stock_ck, "Stock_L")
                ElseIf MdlConnection.DatabaseType = DatabaseTypes.Access Then
                    DataAAdapter = New OleDbDataAdapter("SELECT * FROM [Stock_L] Where [Number] = " & T_NumRec, AccessConnection)
                    DataAAdapter.Fill(Stock_ck, "Stock_L")
                ElseIf MdlConnection.DatabaseType = DatabaseTypes.MySql Then
                    DataMAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter("SELECT * FROM Stock_L Where Number = " & T_NumRec, MySQLConnection)
                    DataMAdapter.Fill(Stock_ck, "Stock_L")
                End If
                Is_Save(13) = False
                New_Edit(13) = Users_CheckL(122)

                If Stock_ck.Tables("Stock_L").Rows(0)("NoInvE").ToString = "Purchase Invoice" Or Stock_ck.Tables("Stock_L").Rows(0)("NoInvE").ToString = "Purchase Return" Or Stock_ck.Tables("Stock_L").Rows(0)("NoInvE").ToString = "Expenses Invoice" Then
                    Dim FrmP As New FrmSNE7
                    If Users_Check(10) Then
                        FrmP.Show(Me)
                    Else
                        FrmP.ShowDialog(Me)
                    End If
                Else
                    Dim FrmP As New FrmSNE6
                    If Users_Check(10) Then
                        FrmP.Show(Me)
                    Else
                        FrmP.ShowDialog(Me)
                    End If
                End If

                Stock_ck.Clear()

            Case 10
                Dim FrmP As New FrmBNE3

                Is_Save(2) = False
                New_Edit(2) = Users_CheckL(52)

                If Users_Check(10) Then
                    FrmP.Show(Me)
                Else
                    FrmP.ShowDialog(Me)
                End If
            Case 11
                Dim FrmP As New FrmENE4

                Is_Save(26) = False
                New_Edit(26) = Users_EmpChk(32)
                If Users_Check(10) Then
                    FrmP.Show(Me)
                Else
                    FrmP.ShowDialog(Me)
                End If
            Case 12
                Dim FrmP As New FrmENE5

                Is_Save(27) = False
                New_Edit(27) = Users_EmpChk(42)
                If Users_Check(10) Then
                    FrmP.Show(Me)
                Else
                    FrmP.ShowDialog(Me)
                End If
            Case 13
                Dim FrmP As New FrmENE6

                Is_Save(28) = False
                New_Edit(28) = Users_EmpChk(52)
                If Users_Check(10) Then
                    FrmP.Show(Me)
                Else
                    FrmP.ShowDialog(Me)
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Suppressing the key stops the grid's own Enter handling from moving to the next row, so
    ''' Open_Form reads the row the user pressed Enter on.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Return And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Open_Form()
        End If
    End Sub

    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 Then Open_Form()
    End Sub


    ''' <summary>
    ''' Marks DG as last clicked and hides any popup. In combined mode, a click on a true IsInvoice
    ''' cell opens NewDG just below that cell. If that would pass DG's bottom, the popup is pulled
    ''' up to end there. Example: DG.Top 150, cell top 40, height 22 gives Top 212. With a 200-high
    ''' popup and DG bottom 380, the bottom would be 412, so Top becomes 180.
    ''' </summary>
    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        Index = 0
        NewDG.Visible = False

        If e.RowIndex >= 0 And e.ColumnIndex = DG.ColumnCount - 1 And MdlConnection.Checks(2) And MdlConnection.Checks(3) Then
            ' The cell value is used directly as the Boolean condition.
            If DG(DG.ColumnCount - 1, e.RowIndex).Value Then
                Dim cell As DataGridViewCell = DG.CurrentCell
                Dim r As Rectangle = Me.DG.GetCellDisplayRectangle(cell.ColumnIndex, cell.RowIndex, True)

                NewDG.Top = r.Top + DG.Top + r.Height

                If NewDG.Bottom > DG.Bottom Then
                    NewDG.Top = DG.Top + DG.Height - NewDG.Height
                End If

                ' These must be set before New_Ref, which uses them to select the detail lines.
                MdlConnection.tNumInv = DG(DG.ColumnCount - 2, e.RowIndex).Value
                MdlConnection.T_NumRec = DG(DG.ColumnCount - 3, e.RowIndex).Value

                NewDG.Visible = True
                New_Ref()

                ' Set only after New_Ref, which still needs the earlier Index to choose the table.
                Index = 2
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same as DG_CellClick but for OldDG. The popup is placed relative to OldDG but is still kept
    ''' from passing DG's bottom edge.
    ''' </summary>
    Private Sub OldDG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles OldDG.CellClick
        Index = 1
        NewDG.Visible = False

        If e.RowIndex >= 0 And e.ColumnIndex = OldDG.ColumnCount - 1 And MdlConnection.Checks(2) And MdlConnection.Checks(3) Then
            If OldDG(OldDG.ColumnCount - 1, e.RowIndex).Value Then
                Dim cell As DataGridViewCell = OldDG.CurrentCell
                Dim r As Rectangle = Me.OldDG.GetCellDisplayRectangle(cell.ColumnIndex, cell.RowIndex, True)

                NewDG.Top = r.Top + OldDG.Top + r.Height

                If NewDG.Bottom > DG.Bottom Then
                    NewDG.Top = DG.Top + DG.Height - NewDG.Height
                End If

                MdlConnection.tNumInv = OldDG(OldDG.ColumnCount - 2, e.RowIndex).Value
                MdlConnection.T_NumRec = OldDG(OldDG.ColumnCount - 3, e.RowIndex).Value

                NewDG.Visible = True
                New_Ref()

                ' Set after New_Ref, because New_Ref tests Index = 1 to read OldDG's table.
                Index = 2
            End If
        End If
    End Sub

    Private Sub NewDG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles NewDG.CellClick
        Index = 2
    End Sub

    ''' <summary>
    ''' One handler serves both grids. It reapplies pale turquoise rows alternating with white on
    ''' every formatting event.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting, OldDG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.PaleTurquoise
        OldDG.DefaultCellStyle.BackColor = Color.PaleTurquoise
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
        OldDG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Gives the detail popup yellow rows alternating with white, so it stands out from the
    ''' turquoise grids beneath it.
    ''' </summary>
    Private Sub NewDG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles NewDG.CellFormatting
        NewDG.DefaultCellStyle.BackColor = Color.Yellow
        NewDG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
End Class
