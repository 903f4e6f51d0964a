Imports System.Data.OleDb
Imports ADODB

''' <summary>
''' Shows one account's entry rows from a per-window temp table (and optionally a second table in
''' OldDG), with debit, credit and balance labels, and hands rows off to the matching entry form. On
''' load, TableName and TableName1 come from TTi and TTi1. Auto_Size then calls Get_Fields to build
''' four parallel column lists, and Flex_Ref fills both grids into DataSet1 and the totals through
''' DataSet2. Every query shares STable as its column list and TSFilter as its extra condition, so
''' changing either and calling Flex_Ref reshapes both grids. Closing the form drops the temp tables
''' the grids were read from.
''' </summary>
Public Class FrmENE2

    'Inialize 

    Dim Index As Byte = 0
    ''' <summary>
    ''' Holds both grid tables, keyed by TableName and TableName1. Flex_Ref clears it before each
    ''' fill.
    ''' </summary>
    Dim DataSet1 As New DataSet
    ''' <summary>
    ''' Scratch set for the totals query and single-row lookups. It is cleared after each use so the
    ''' following Fill into the same table name starts empty, which the Rows(0) reads depend on.
    ''' </summary>
    Dim DataSet2 As New DataSet
    Dim TableName As String = ""
    Dim TableName1 As String = ""
    ''' <summary>
    ''' Xi carries the width change between resizes. NumCode keeps T_NumRec as it was at load,
    ''' because later handlers overwrite that global.
    ''' </summary>
    Dim i, Xi, NumCode As Integer
    ''' <summary>
    ''' The four list boxes work as parallel string lists: entry k in each holds the field name,
    ''' width and two captions of the same grid column, so every add must touch all four.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    ''' <summary>
    ''' Appended right after "[Number] &gt; 0" in every query, so it must be empty or begin with a
    ''' space and a connective.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' Spliced verbatim into each SELECT between [Number] and [NumInv], so it must be a
    ''' comma-separated column list. It is also passed to Read_Records.
    ''' </summary>
    Dim STable As String
    Dim LastCol, LastRow As Integer
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    Dim DataRc As New OleDb.OleDbDataAdapter


    'End Inialize

    'Get Data Prop
    Private Sub Get_Fields()
        ' Rebuilds the column lists in the same order as the Flex_Ref SELECT: Number first, the
        ' Read_Records columns next, then NumInv and Code, with the fixed columns given width 0.
        On Error Resume Next
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()

        Field_List.Items.Add("Number")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        ' Read_Records fills the middle columns from STable with the code 152, the same value P02
        ' and P08 place in T_NumRec.
        Call Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 152)

        Field_List.Items.Add("NumInv")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        Field_List.Items.Add("Code")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        ' Any CodeA or NameA column gets width 0 when Checks(1) is false. Its position comes from
        ' Field_List, so it stays aligned with the other three lists.
        For i As Integer = 0 To Field_List.Items.Count - 1
            Select Case Field_List.Items(i)

                Case "CodeA", "NameA"
                    If Not Checks(1) Then
                        Width_List.Items(i) = 0
                    End If

            End Select
        Next i

    End Sub
    'End Data 

    Private Sub Auto_Size()
        ' Fills the column lists, then places the form 20 px from the top-left corner and 40 px
        ' smaller than the main toolstrip width and main form height. Setting Width and Height
        ' raises SizeChanged, which lays out the controls.
        On Error Resume Next
        'Get Data
        Call Get_Fields()

        'Set Form Proporties
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40

    End Sub

    Private Sub FrmENE2_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next

        ' Stores the old group width and sets the new one, so Xi becomes the growth. For example,
        ' a group box going from 760 to 860 gives Xi = 100: both grids and SubTotal widen by 100
        ' and AMoney shifts right by 100. Each call applies only the change since the previous
        ' call.
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40

        'Fix Form
        Xi = GroupBox1.Width - Xi
        DG.Width = DG.Width + Xi
        OldDG.Width = OldDG.Width + Xi
        AMoney.Left = AMoney.Left + Xi
        SubTotal.Width = SubTotal.Width + Xi

        ' When OldDG is shown, DG sits 10 px below it and gives up OldDG's height plus 10 more px
        ' (72 against 62).
        If OldDG.Visible = True Then
            DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - OldDG.Height - 72
            DG.Top = OldDG.Top + OldDG.Height + 10
        Else
            DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        End If

        ' Splits SubTotal's width into three equal label widths. An odd result such as 901 / 3 is
        ' rounded on assignment to the Integer width.
        Maden.Width = SubTotal.Width / 3
        Daen.Width = SubTotal.Width / 3
        Rased.Width = SubTotal.Width / 3

    End Sub
    'End Form

    'Set Enabled
    Private Sub S_Enabled()

        On Error Resume Next
        ' With rows present, each button follows its own permission check. With an empty grid,
        ' every button is disabled.
        If DG.RowCount > 0 Then

            P04.Enabled = Users_EmpChk(2)

            P06.Enabled = Users_EmpChk(12)

            P09.Enabled = Users_EmpChk(12)

            P10.Enabled = Users_CheckL(2)
            P12.Enabled = Users_EmpChk(12)

        Else
            P04.Enabled = False
            P12.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
        End If

        ' Runs after the If, so P08 follows its permission even when the grid is empty and
        ' overrides the False set above.
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub
    'End Enabled

    'Flex Refresh
    Private Sub Flex_Ref()
        On Error Resume Next
        Cursor = Cursors.WaitCursor

        ' DataSet.Clear removes the rows but keeps the tables. Without it, each refresh would
        ' append a second copy of every row.
        DataSet1.Clear()

        ' TempCon stays open for every query below and is closed at the end of this method.
        TempCon.Open()
        If OldDG.Visible = True Then


            ' Unbinds the grid before refilling so it does not read the table while its rows are
            ' replaced.
            OldDG.DataBindings.Clear()
            OldDG.DataMember = ""
            OldDG.ClearSelection()
            OldDG.DataSource = Nothing
            ' OldDG is loaded only while visible, from TableName1, with the same columns, filter
            ' and Number order as DG.
            DataRc = New OleDb.OleDbDataAdapter("SELECT [Number], " & STable & ", [NumInv], [Code] FROM [" & TableName1 & "] Where [Number] > 0" & TSFilter & " Order By [Number]", TempCon)
            ' Add Table To DataSet1
            DataRc.Fill(DataSet1, TableName1)

            ' Add Table To DataGrid
            OldDG.DataSource = DataSet1

            OldDG.DataMember = TableName1
            ' OldDG uses the same field and width lists as DG, with Caption2_List for its headers.
            Flex_Size_Caption(OldDG, Field_List, Caption2_List, Width_List)
        End If
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        DataRc = New OleDb.OleDbDataAdapter("SELECT [Number], " & STable & ", [NumInv], [Code] FROM [" & TableName & "] Where [Number] > 0" & TSFilter & " Order By [Number]", TempCon)

        ' Add Table To DataSet1
        DataRc.Fill(DataSet1, TableName)

        ' Add Table To DataGrid
        DG.DataSource = DataSet1

        'Set Properties , Captions , Width , ReadOnly
        DG.DataMember = TableName


        ' Called after binding because S_Enabled decides from DG.RowCount.
        Call S_Enabled()

        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)

        If DG.RowCount > 0 Then
            ' Balance comes from the last row, which has the highest Number because of the Order
            ' By. A Rased of 1250.5 shows as "Balance : 1250.50 " followed by that row's SRased
            ' text.
            Rased.Text = "Balance : " & Format(Val(DataSet1.Tables(TableName).Rows(DataSet1.Tables(TableName).Rows.Count - 1).Item("Rased").ToString), "0.00") & " " & DataSet1.Tables(TableName).Rows(DataSet1.Tables(TableName).Rows.Count - 1).Item("SRased").ToString

            'SubTotal
            If Users_Check(33) Then
                DataRc = New OleDb.OleDbDataAdapter("Select Sum([Maden] * [SolM]) AS SMaden, Sum([Daen] * [SolM]) AS SDaen FROM [" & TableName & "] Where [Number] > 0" & TSFilter, TempCon)
                DataRc.Fill(DataSet2, TableName)
            Else
                DataRc = New OleDb.OleDbDataAdapter("Select Sum([Maden] / [SolM]) AS SMaden, Sum([Daen] / [SolM]) AS SDaen FROM [" & TableName & "] Where [Number] > 0" & TSFilter, TempCon)
                DataRc.Fill(DataSet2, TableName)
            End If
            ' Rounds to Users_Digits, then always shows two decimals. With Users_Digits 0, a sum
            ' of 12.6 becomes 13 and displays as "13.00".
            Maden.Text = "Debits Total : " & Format(Math.Round(Val(DataSet2.Tables(TableName).Rows(0).Item("SMaden").ToString), Users_Digits), "0.00")
            Daen.Text = "Credits Total : " & Format(Math.Round(Val(DataSet2.Tables(TableName).Rows(0).Item("SDaen").ToString), Users_Digits), "0.00")

            ' Empties the totals table so the next refresh's Fill leaves one row at Rows(0).
            DataSet2.Clear()
        Else
            ' With no rows, the three labels show a plain 0 instead of reading a last row or a
            ' sum.
            Rased.Text = "Balance : " & 0
            Maden.Text = "Debits Total : " & 0
            Daen.Text = "Credits Total : " & 0
        End If

        'Disconnect 
        TempCon.Close()
        'Reset Mouse Icon
        Cursor = Cursors.Default

    End Sub
    'End Ref

    Private Sub FrmENE2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' Escape closes the form; F5 reloads both grids and the totals.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If

    End Sub

    'Load Form
    Private Sub FrmENE2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Must be set before Auto_Size and Flex_Ref, because the layout, the second query and
        ' FormClosing all branch on OldDG.Visible.
        OldDG.Visible = Checks(19)
        'Search 

        TSFilter = ""

        ' The grid tables are named by the globals TTi and TTi1 at load time. FormClosing drops
        ' these tables.
        TableName = TTi
        TableName1 = TTi1

        'Size Form
        Call Auto_Size()

        ' Captions are built by appending to the designer text, so running Load a second time
        ' would append again.
        SMoney.Text = SMoney.Text & tCodeR
        AMoney.Text = AMoney.Text & tMoney

        'Keep Record Number
        NumCode = T_NumRec

        'Refresh DataGrid
        Call Flex_Ref()

        ' The title and name label use global dates and codes. They are set after the first
        ' refresh.
        SName.Text = SName.Text & tCode & " - " & tName

        Me.Text = "Individual Account - From " & F_Date & " To " & T_Date
    End Sub
    'End Form

    'UnLoad Form
    Private Sub FrmENE2_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' State 1 is the ADO open state. Closing first lets the connection be reopened on Temp.mdb
        ' below.
        If dbTemp.State = 1 Then
            dbTemp.Close()
        End If

        ' Uses a connection to Temp.mdb, where the per-window grid tables live, and drops them so
        ' each window's temp tables end with it.
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")

        'Drop Tables  

        dbTemp.Execute("Drop table [" & TableName & "]")
        ' TableName1 is dropped only when OldDG is visible, the same case in which it was read.
        If OldDG.Visible = True Then
            dbTemp.Execute("Drop table [" & TableName1 & "]")
        End If
        dbTemp.Close()
        DataSet1.Clear()
    End Sub

    ''' <summary>
    ''' Closing runs FormClosing, which drops the temp tables.
    ''' </summary>
    Private Sub P01_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    'Open Filter Form
    Private Sub P02_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P02.Click

        ' Puts 152 in T_NumRec before the filter dialog. The dialog reports back through PassGo
        ' and SFilter.
        T_NumRec = 152

        ' The filter is adopted and the grids reloaded only when the dialog sets PassGo.
        FrmFilterE.ShowDialog(Me)

        If PassGo Then
            TSFilter = SFilter
            Call Flex_Ref()
        End If

    End Sub

    Private Sub P04_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P04.Click
        On Error Resume Next
        ' Opens FrmENE1 through shared globals: T_NumRec goes back to the account's NumCode saved
        ' at load, and New_Edit(23) copies P04's enabled state.
        Dim ANE1 As New FrmENE1

        tCodeR = ""
        New_Edit(23) = P04.Enabled
        Is_Save(23) = False
        T_NumRec = NumCode
        ' Users_Check(10) picks modeless Show over modal ShowDialog. The same choice is repeated
        ' in every handler that opens a form.
        If Users_Check(10) = True Then
            GSearch(4) = ""
            ANE1.Show(Me)
        Else
            GSearch(4) = ""
            ANE1.ShowDialog(Me)
        End If
    End Sub

    Private Sub P06_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P06.Click

        ' Header and Footer are globals that Print_DataGridView reads. Only the DG printout gets
        ' the totals as its footer.
        Header = "Individual Account " & SName.Text & " - From " & F_Date & " To " & T_Date

        If Index = 0 Then
            Footer = Maden.Text & "   " & Daen.Text & "   " & Rased.Text
            ClassPrinterE.Print_DataGridView(DG)
        ElseIf Index = 1 Then
            Footer = ""
            ClassPrinterE.Print_DataGridView(OldDG)
        End If

    End Sub

    ''' <summary>
    ''' Same refresh as F5.
    ''' </summary>
    Private Sub P07_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P07.Click
        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Puts 152 in T_NumRec before showing FrmFixedE.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 152
        'Open Form & Wait to answer
        FrmFixedE.ShowDialog(Me)

        'Refresh if PassGo = True
        If PassGo = True Then
            ' The column lists are rebuilt before the refresh so the grids pick up whatever layout
            ' Read_Records now returns.
            Call Get_Fields()
            Call Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P09.Click

        If Index = 0 Then
            ' The export dialog works on whichever grid is assigned to its DG field before it
            ' opens.
            ExpExcelE.DG = DG
            ExpExcelE.ShowDialog(Me)
        ElseIf Index = 1 Then
            ExpExcelE.DG = OldDG
            ExpExcelE.ShowDialog(Me)
        End If
    End Sub

    Private Sub P10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P10.Click
        On Error Resume Next
        ' Reads the full temp row whose Number matches column 0 of DG's current row, to get its
        ' NumCodeA.
        TempCon.Open()
        DG.Focus()

        New_Edit(0) = P10.Enabled
        DataRc = New OleDb.OleDbDataAdapter("Select * FROM [" & TableName & "] Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value), TempCon)
        DataRc.Fill(DataSet2, TableName)
        TempCon.Close()
        ' NumCodeA goes into T_NumRec, and FrmANE1 opens only when it is not 0.
        T_NumRec = DataSet2.Tables(TableName).Rows(0).Item("NumCodeA").ToString
        DataSet2.Clear()

        tCodeR = ""

        Is_Save(0) = False
        GSearch(0) = ""

        If Not T_NumRec = 0 Then
            Dim AM As New FrmANE1
            If Users_Check(10) = True Then
                AM.Show(Me)
            Else
                AM.ShowDialog(Me)
            End If
        End If
    End Sub

    Private Sub P12_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P12.Click
        ' Builds the report data in Report.mdb. It empties four tables, writes one Save row with
        ' this form's labels, copies the ACC_B row for NumCode and that account's Employee row,
        ' and copies the grid rows into FrmAN2. It then loads all four tables into DataReportSet
        ' and prints them.
        On Error Resume Next
        Dim DataSet As New DataSet
        Dim rc As New ADODB.Recordset

        'Open Report Connection 
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb")

        'Clear Tables 

        dbTemp.Execute("Delete * From ACC_A")
        dbTemp.Execute("Delete * From [Save]")
        dbTemp.Execute("Delete * From FrmAN2")
        dbTemp.Execute("Delete * From Employee")

        ' Each insert runs only when Open_Rec returns 0 for the opened recordset.
        If Open_Rec(dbTemp, rc, "Select * From [Save]") = 0 Then
            rc.AddNew()
            rc.Fields("FDate").Value = F_Date
            rc.Fields("TDate").Value = T_Date
            rc.Fields("SMoney").Value = SMoney.Text
            rc.Fields("AMoney").Value = AMoney.Text
            rc.Fields("SName").Value = SName.Text
            rc.Fields("Text01").Value = Maden.Text
            rc.Fields("Text02").Value = Daen.Text
            rc.Fields("Text03").Value = Rased.Text
            rc.Update()
        End If


        Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Number] = " & NumCode, "ACC_B", DataSet)
        ' The Employee row is matched on the Code of the ACC_B row, with single quotes doubled so
        ' that a code such as A'1 becomes the literal 'A''1'.
        Call Read_To_DataSet("SELECT * FROM Employee Where [Code] = '" & Replace(DataSet.Tables("ACC_B").Rows(0).Item("Code").ToString, "'", "''") & "'", "Employee", DataSet)

        If Open_Rec(dbTemp, rc, "Select * From ACC_A") = 0 Then
            rc.AddNew()

            rc.Fields("Number").Value = NumCode
            rc.Fields("Code").Value = DataSet.Tables("ACC_B").Rows(0).Item("Code").ToString
            rc.Fields("Name").Value = DataSet.Tables("ACC_B").Rows(0).Item("Name").ToString
            rc.Fields("CodeR").Value = DataSet.Tables("ACC_B").Rows(0).Item("CodeR").ToString
            rc.Fields("NameR").Value = DataSet.Tables("ACC_B").Rows(0).Item("NameR").ToString
            rc.Fields("Maden").Value = DataSet.Tables("ACC_B").Rows(0).Item("Maden").ToString
            rc.Fields("Daen").Value = DataSet.Tables("ACC_B").Rows(0).Item("Daen").ToString
            rc.Fields("Rased").Value = DataSet.Tables("ACC_B").Rows(0).Item("Rased").ToString
            rc.Fields("SRased").Value = DataSet.Tables("ACC_B").Rows(0).Item("SRased").ToString
            rc.Fields("SRasedE").Value = DataSet.Tables("ACC_B").Rows(0).Item("SRasedE").ToString
            rc.Fields("Money").Value = DataSet.Tables("ACC_B").Rows(0).Item("Money").ToString
            rc.Fields("RMoney").Value = DataSet.Tables("ACC_B").Rows(0).Item("RMoney").ToString
            rc.Fields("KindR").Value = DataSet.Tables("ACC_B").Rows(0).Item("KindR").ToString
            rc.Fields("Note").Value = DataSet.Tables("ACC_B").Rows(0).Item("Note").ToString
            rc.Fields("Nationality").Value = DataSet.Tables("ACC_B").Rows(0).Item("Nationality").ToString
            rc.Fields("Phone1").Value = DataSet.Tables("ACC_B").Rows(0).Item("Phone1").ToString
            rc.Fields("Phone2").Value = DataSet.Tables("ACC_B").Rows(0).Item("Phone2").ToString
            rc.Fields("Phone3").Value = DataSet.Tables("ACC_B").Rows(0).Item("Phone3").ToString
            rc.Fields("Fax").Value = DataSet.Tables("ACC_B").Rows(0).Item("Fax").ToString
            rc.Fields("Identity").Value = DataSet.Tables("ACC_B").Rows(0).Item("Identity").ToString
            rc.Fields("Addr1").Value = DataSet.Tables("ACC_B").Rows(0).Item("Addr1").ToString
            rc.Fields("Addr2").Value = DataSet.Tables("ACC_B").Rows(0).Item("Addr2").ToString
            rc.Fields("Addr3").Value = DataSet.Tables("ACC_B").Rows(0).Item("Addr3").ToString
            rc.Fields("Addr4").Value = DataSet.Tables("ACC_B").Rows(0).Item("Addr4").ToString
            rc.Fields("Addr5").Value = DataSet.Tables("ACC_B").Rows(0).Item("Addr5").ToString
            rc.Fields("Addr6").Value = DataSet.Tables("ACC_B").Rows(0).Item("Addr6").ToString
            rc.Update()
        End If

        If Open_Rec(dbTemp, rc, "Select * From Employee") = 0 Then
            rc.AddNew()

            rc.Fields("Number").Value = NumCode
            rc.Fields("Mos").Value = DataSet.Tables("Employee").Rows(0).Item("Mos").ToString
            rc.Fields("Code").Value = DataSet.Tables("Employee").Rows(0).Item("Code").ToString
            rc.Fields("NameA").Value = DataSet.Tables("Employee").Rows(0).Item("NameA").ToString
            rc.Fields("NameE").Value = DataSet.Tables("Employee").Rows(0).Item("NameE").ToString
            rc.Fields("Salary").Value = DataSet.Tables("Employee").Rows(0).Item("Salary").ToString
            rc.Fields("JobType").Value = DataSet.Tables("Employee").Rows(0).Item("JobType").ToString
            rc.Fields("Nationality").Value = DataSet.Tables("Employee").Rows(0).Item("Nationality").ToString
            rc.Fields("PassportNo").Value = DataSet.Tables("Employee").Rows(0).Item("PassportNo").ToString
            rc.Fields("IDNumber").Value = DataSet.Tables("Employee").Rows(0).Item("IDNumber").ToString
            rc.Fields("ResidentFileNo").Value = DataSet.Tables("Employee").Rows(0).Item("ResidentFileNo").ToString
            rc.Fields("JoiningDate").Value = DataSet.Tables("Employee").Rows(0).Item("JoiningDate").ToString
            rc.Fields("LeavingDate").Value = DataSet.Tables("Employee").Rows(0).Item("LeavingDate").ToString
            rc.Fields("PassportIssueDate").Value = DataSet.Tables("Employee").Rows(0).Item("PassportIssueDate").ToString
            rc.Fields("PassportExpiryDate").Value = DataSet.Tables("Employee").Rows(0).Item("PassportExpiryDate").ToString
            rc.Fields("ResidentIssueDate").Value = DataSet.Tables("Employee").Rows(0).Item("ResidentIssueDate").ToString
            rc.Fields("ResidentExpiryDate").Value = DataSet.Tables("Employee").Rows(0).Item("ResidentExpiryDate").ToString
            rc.Fields("IDIssueDate").Value = DataSet.Tables("Employee").Rows(0).Item("IDIssueDate").ToString
            rc.Fields("IDExpiryDate").Value = DataSet.Tables("Employee").Rows(0).Item("IDExpiryDate").ToString
            rc.Fields("Notes").Value = DataSet.Tables("Employee").Rows(0).Item("Notes").ToString
            rc.Fields("Text01").Value = DataSet.Tables("Employee").Rows(0).Item("Text01").ToString
            rc.Fields("Text02").Value = DataSet.Tables("Employee").Rows(0).Item("Text02").ToString
            rc.Fields("Text03").Value = DataSet.Tables("Employee").Rows(0).Item("Text03").ToString
            rc.Fields("Text04").Value = DataSet.Tables("Employee").Rows(0).Item("Text04").ToString
            rc.Fields("Text05").Value = DataSet.Tables("Employee").Rows(0).Item("Text05").ToString
            rc.Fields("Text06").Value = DataSet.Tables("Employee").Rows(0).Item("Text06").ToString
            rc.Fields("Text07").Value = DataSet.Tables("Employee").Rows(0).Item("Text07").ToString
            rc.Fields("Text08").Value = DataSet.Tables("Employee").Rows(0).Item("Text08").ToString
            rc.Fields("Text09").Value = DataSet.Tables("Employee").Rows(0).Item("Text09").ToString
            rc.Fields("Text10").Value = DataSet.Tables("Employee").Rows(0).Item("Text10").ToString
            rc.Fields("UserName").Value = DataSet.Tables("Employee").Rows(0).Item("UserName").ToString
            rc.Fields("LastDate").Value = DataSet.Tables("Employee").Rows(0).Item("LastDate").ToString
            rc.Update()
        End If
        rc.Close()

        DataSet.Clear()

        'Close 
        dbTemp.Close()
        ' Reopens on Temp.mdb because the grid tables live there. The INSERT ... IN clause writes
        ' into Report.mdb's FrmAN2 table.
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")

        ' Uses the same filter and Number order as the grids, so the report lists the rows shown
        ' on screen. Index 1 takes OldDG's table.
        If Index = 1 Then
            dbTemp.Execute("INSERT INTO FrmAN2 IN '" & Application.StartupPath & "\Report\Report.mdb' " & "SELECT * FROM [" & TableName1 & "] Where [Number] > 0" & TSFilter & " Order By [Number]")
        Else
            dbTemp.Execute("INSERT INTO FrmAN2 IN '" & Application.StartupPath & "\Report\Report.mdb' " & "SELECT * FROM [" & TableName & "] Where [Number] > 0" & TSFilter & " Order By [Number]")
        End If

        dbTemp.Close()


        ' ReportCon reads back the four tables just written, each into its own table in
        ' DataReportSet.
        ReportCon.Open()

        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM ACC_A", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "ACC_A")

        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM Employee", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "Employee")


        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [FrmAN2]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "FrmAN2")

        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [Save]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "Save")

        ReportCon.Close()

        ' The layout code 192 and the four table names must match what Print_Crystal expects.
        ClassReportE.Print_Crystal(DataReportSet, 192, False)

        ' Cleared after printing so the next report does not add to these rows.
        DataReportSet.Clear()

    End Sub

    Private Sub Open_Form()

        On Error Resume Next

        ' Reads the last grid column into tNumInv and the one before it into T_NumRec. This
        ' depends on the column order built by Flex_Ref and Get_Fields.
        tNumInv = DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value
        T_NumRec = DG.Item(DG.ColumnCount - 2, DG.CurrentRow.Index).Value

        ' Each case resets its Is_Save slot, sets its New_Edit slot from a permission, then opens
        ' the form. Values 3, 4, 10 and anything outside 0–13 open nothing.
        Select Case tNumInv
            Case 0 'الفواتير

                'Create And Open Form
                Dim QF As New FrmQNE1

                Is_Save(10) = False

                New_Edit(10) = Users_CheckL(22)

                If Users_Check(10) = True Then
                    QF.Show(Me)
                Else
                    QF.ShowDialog(Me)
                End If

            Case 1 'الفواتير

                'Create And Open Form
                Dim QF As New FrmQNE2

                Is_Save(11) = False

                New_Edit(11) = Users_CheckL(22)

                If Users_Check(10) = True Then
                    QF.Show(Me)
                Else
                    QF.ShowDialog(Me)
                End If

            Case 2 'فواتير الصيانة

                'Create And Open Form
                Dim PQ As New FrmQNE3

                'Set Form Proporties
                Is_Save(12) = False

                New_Edit(12) = Users_CheckL(32)

                If Users_Check(10) = True Then
                    PQ.Show(Me)
                Else
                    PQ.ShowDialog(Me)
                End If

            Case 5, 6, 7 'Salles Normal

                'Create And Open Form
                Dim PS As New FrmSNE1

                'Reset Form Proporties
                Is_Save(9) = False
                GSearch(3) = ""

                ' Values 5, 6 and 7 share FrmSNE1 but each takes its edit right from a different
                ' permission.
                If tNumInv = 5 Then 'Sales Normal
                    New_Edit(9) = Users_CheckL(62)
                ElseIf tNumInv = 6 Then 'Services
                    New_Edit(9) = Users_CheckL(52)
                ElseIf tNumInv = 7 Then 'Services Bouquet
                    New_Edit(9) = Users_CheckL(72)
                End If

                If Users_Check(10) = True Then
                    PS.Show(Me)
                Else
                    PS.ShowDialog(Me)
                End If

            Case 8 'Sales Tickets

                'Create And Open Form
                Dim PT As New FrmSNE2

                'Reset Form Proporties
                New_Edit(18) = Users_CheckL(102)
                Is_Save(18) = False
                GSearch(5) = ""

                If Users_Check(10) = True Then
                    PT.Show(Me)
                Else
                    PT.ShowDialog(Me)
                End If

            Case 9 'Sales Gifts

                'Create And Open Form
                Dim GE As New FrmSNE6

                Is_Save(13) = False

                New_Edit(13) = Users_CheckL(122)

                If Users_Check(10) = True Then
                    GE.Show(Me)
                Else
                    GE.ShowDialog(Me)
                End If


            ' Values 11, 12 and 13 open FrmENE4, FrmENE5 and FrmENE6, with rights from
            ' Users_EmpChk instead of Users_CheckL.
            Case 11 'Moneay Cash

                'Create And Open Form
                Dim MCE5 As New FrmENE4

                'Set Form Proporties
                Is_Save(26) = False

                New_Edit(26) = Users_EmpChk(32)

                If Users_Check(10) = True Then
                    MCE5.Show(Me)
                Else
                    MCE5.ShowDialog(Me)
                End If

            Case 12 'Moneay Cheques

                'Create And Open Form
                Dim MCE6 As New FrmENE5

                'Set Form Proporties
                Is_Save(27) = False

                New_Edit(27) = Users_EmpChk(42)

                If Users_Check(10) = True Then
                    MCE6.Show(Me)
                Else
                    MCE6.ShowDialog(Me)
                End If

            Case 13 'Moneay Visa Card

                'Create And Open Form
                Dim MCE7 As New FrmENE6

                'Set Form Proporties
                Is_Save(28) = False

                New_Edit(28) = Users_EmpChk(52)

                If Users_Check(10) = True Then
                    MCE7.Show(Me)
                Else
                    MCE7.ShowDialog(Me)
                End If

        End Select

    End Sub
    'End Open Form

    'DataGrid Events
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown

        ' SuppressKeyPress stops Enter from moving the current row down, so Open_Form reads the
        ' row the user pressed Enter on.
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True

            'Open Form
            Call Open_Form()
        End If

    End Sub
    ''' <summary>
    ''' Double-click opens the same form as Enter. The RowCount check keeps an empty grid from doing
    ''' anything.
    ''' </summary>
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick

        'Open Form
        If DG.RowCount > 0 Then Call Open_Form()

    End Sub


    ''' <summary>
    ''' One handler serves both grids and sets the default and alternating colours on both,
    ''' whichever grid raised the event.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting, OldDG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.PaleTurquoise
        OldDG.DefaultCellStyle.BackColor = Color.PaleTurquoise

        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
        OldDG.AlternatingRowsDefaultCellStyle.BackColor = Color.White

    End Sub

End Class
