Public Class FrmENA2
    ''' <summary>
    ''' Selects the grid that P06 and P09 act on (0 for DG, 1 for OldDG) and the temp table that P12
    ''' copies into the report. Nothing in this class assigns it after its initial 0.
    ''' </summary>
    Dim Index As Byte = 0
    ''' <summary>
    ''' Holds both grid tables, keyed by TableName and TableName1. Flex_Ref clears it and refills
    ''' both before rebinding.
    ''' </summary>
    Dim DataSet1 As New DataSet
    ''' <summary>
    ''' Scratch set for one-row queries: the totals in Flex_Ref and the selected-row lookup in P10.
    ''' It is cleared after each read, so Rows(0) always refers to the latest query.
    ''' </summary>
    Dim DataSet2 As New DataSet
    ''' <summary>
    ''' Temp table names are copied from TTi and TTi1 on Load, and FormClosing drops the same
    ''' tables.
    ''' </summary>
    Dim TableName As String = ""
    Dim TableName1 As String = ""
    Dim i, Xi As Integer
    Dim NumCode As Integer
    ''' <summary>
    ''' Field_List, Width_List, Caption1_List and Caption2_List are parallel lists. Entry k in each
    ''' describes the same grid column, so every add must touch all four to keep them the same
    ''' length.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    ''' <summary>
    ''' Appended directly after "Where [Number] &gt; 0" in every query. It must therefore be empty
    ''' or start with a space and a connector such as " And ...".
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' Spliced as raw SQL between [Number] and [NumInv] in the SELECT list of Flex_Ref.
    ''' </summary>
    Dim STable As String
    Dim LastCol, LastRow As Integer
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' A new adapter is created for each query and assigned here, replacing the previous one.
    ''' </summary>
    Dim DataRc As New OleDb.OleDbDataAdapter

    ''' <summary>
    ''' Rebuilds the column metadata in grid order: Number first, then the entries Read_Records adds
    ''' for code 52, then NumInv and Code last. This matches the SELECT in Flex_Ref, which ends with
    ''' [NumInv], [Code]. Open_Form reads the last two columns by position.
    ''' </summary>
    Private Sub Get_Fields()
        ' If any statement fails, execution moves to the next one. A failed Read_Records therefore
        ' leaves only the three fixed entries.
        On Error Resume Next
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()

        ' The fixed columns get width "0" and empty captions.
        Field_List.Items.Add("Number")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 52)

        Field_List.Items.Add("NumInv")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        Field_List.Items.Add("Code")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        ' The Select Case compares each item as an Object against string literals. Only the CodeA
        ' and NameA widths change, and only when Checks(1) is False. Every other field keeps the
        ' width it was given.
        For i = 0 To Field_List.Items.Count - 1
            Select Case Field_List.Items(i)
                Case "CodeA", "NameA"
                    If Not Checks(1) Then Width_List.Items(i) = 0
                Case Else
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Get_Fields runs before the form is moved and resized. Setting Width and Height raises
    ''' SizeChanged, which lays out the child controls from the new size.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Get_Fields()
        Me.Top = 20
        Me.Left = 20
        ' Insets the form 20 pixels from frmMain on each side.
        Me.Width = frmMain.ToolStrip1.Width - 40
        Me.Height = frmMain.Height - 40
    End Sub

    ''' <summary>
    ''' Xi is how far GroupBox1 grew. For example, GroupBox1 at 900 and a new form width of 1000
    ''' give a new width of 960, so Xi = 60. DG, OldDG and SubTotal each widen by 60, and SName and
    ''' SMoney move 60 to the right.
    ''' </summary>
    Private Sub FrmENA2_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi
        DG.Width += Xi
        OldDG.Width += Xi
        SName.Left += Xi
        SMoney.Left += Xi
        SubTotal.Width += Xi

        ' When OldDG is shown, DG sits 10 pixels below it. This is why the height margin is 72
        ' here and 62 when OldDG is hidden.
        If OldDG.Visible Then
            DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - OldDG.Height - 72
            DG.Top = OldDG.Top + OldDG.Height + 10
        Else
            DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        End If

        ' Each of the three labels gets a third of SubTotal. The Double result is converted to an
        ' Integer width, so 1000 / 3 = 333.33 becomes 333.
        Maden.Width = SubTotal.Width / 3
        Daen.Width = SubTotal.Width / 3
        Rased.Width = SubTotal.Width / 3
    End Sub

    ''' <summary>
    ''' With no rows, every button in the list is disabled. With rows, each button takes its enabled
    ''' state from its own permission check.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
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

        ' Runs after both branches, so P08 always follows this check, even when the grid is empty.
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub

    ''' <summary>
    ''' Loads OldDG when it is visible, then DG, from the temp tables with the same column list and
    ''' filter. It then recomputes the balance and totals. Each grid is unbound before its Fill, so
    ''' it is not bound to a table while that table is refilled.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        ' Empties the rows of both tables so the refill starts from empty tables and does not
        ' stack on the previous load.
        DataSet1.Clear()
        ' Because of On Error Resume Next, a failure after Open still reaches TempCon.Close and
        ' the cursor reset at the end.
        TempCon.Open()

        If OldDG.Visible Then
            OldDG.DataBindings.Clear()
            OldDG.DataMember = ""
            OldDG.ClearSelection()
            OldDG.DataSource = Nothing
            DataRc = New OleDb.OleDbDataAdapter("SELECT [Number], " & STable & ", [NumInv], [Code] FROM [" & TableName1 & "] Where [Number] > 0" & TSFilter & " Order By [Number]", TempCon)
            DataRc.Fill(DataSet1, TableName1)
            OldDG.DataSource = DataSet1
            OldDG.DataMember = TableName1
            Flex_Size_Caption(OldDG, Field_List, Caption2_List, Width_List)
        End If
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        DataRc = New OleDb.OleDbDataAdapter("SELECT [Number], " & STable & ", [NumInv], [Code] FROM [" & TableName & "] Where [Number] > 0" & TSFilter & " Order By [Number]", TempCon)
        DataRc.Fill(DataSet1, TableName)
        DG.DataSource = DataSet1
        DG.DataMember = TableName

        ' Runs after binding because it reads DG.RowCount.
        S_Enabled()

        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)

        ' The balance text comes from the Rased and SRased columns of the last row in [Number]
        ' order.
        If DG.RowCount > 0 Then
            Rased.Text = "الرصيد : " & DataSet1.Tables(TableName).Rows(DataSet1.Tables(TableName).Rows.Count - 1).Item("Rased").ToString & " " & _
                DataSet1.Tables(TableName).Rows(DataSet1.Tables(TableName).Rows.Count - 1).Item("SRased").ToString
            ' Users_Check(33) chooses whether each row's Maden and Daen are multiplied or divided
            ' by SolM before summing. For example, Maden 100 with SolM 2 adds 200 when multiplying
            ' and 50 when dividing.
            If Users_Check(33) Then
                DataRc = New OleDb.OleDbDataAdapter("Select Sum([Maden] * [SolM]) AS SMaden, Sum([Daen] * [SolM]) AS SDaen FROM [" & TableName & "] Where [Number] > 0" & TSFilter, TempCon)
                DataRc.Fill(DataSet2, TableName)
            Else
                DataRc = New OleDb.OleDbDataAdapter("Select Sum([Maden] / [SolM]) AS SMaden, Sum([Daen] / [SolM]) AS SDaen FROM [" & TableName & "] Where [Number] > 0" & TSFilter, TempCon)
                DataRc.Fill(DataSet2, TableName)
            End If
            ' If Sum returns null, ToString gives "" and Val("") gives 0, so the label shows 0.
            ' The result is rounded to Users_Digits decimals.
            Maden.Text = "مجموع مدين : " & Math.Round(Val(DataSet2.Tables(TableName).Rows(0).Item("SMaden").ToString), Users_Digits)
            Daen.Text = "مجموع دائن : " & Math.Round(Val(DataSet2.Tables(TableName).Rows(0).Item("SDaen").ToString), Users_Digits)
            ' Clearing here keeps the next Fill into the same table name from adding a second row
            ' behind Rows(0).
            DataSet2.Clear()
        Else
            Rased.Text = "الرصيد : 0"
            Maden.Text = "مجموع مدين : 0"
            Daen.Text = "مجموع دائن : 0"
        End If

        TempCon.Close()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Escape closes the form and F5 reloads both grids.
    ''' </summary>
    Private Sub FrmENA2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' OldDG visibility is set first because Auto_Size, Flex_Ref and FormClosing all branch on it.
    ''' </summary>
    Private Sub FrmENA2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        OldDG.Visible = Checks(19)
        TSFilter = ""
        TableName = TTi
        ' TTi and TTi1 are read only once, here.
        TableName1 = TTi1
        Auto_Size()
        ' Appends to the label text already on the control.
        SMoney.Text += tCodeR
        AMoney.Text += tMoney
        ' Saves T_NumRec before anything else changes it. P02 and P08 set it to 52, and P10 and
        ' Open_Form overwrite it. P04 and P12 use this saved copy.
        NumCode = T_NumRec
        Flex_Ref()

        SName.Text += tCode & " - " & tName
        Me.Text = "كشف حساب الموظف - خلال الفترة من " & F_Date & " ولغاية " & T_Date
    End Sub

    ''' <summary>
    ''' State = 1 is ADODB's open state. The connection is reopened on Temp.mdb so the temp tables
    ''' can be dropped.
    ''' </summary>
    Private Sub FrmENA2_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        dbTemp.Execute("Drop table [" & TableName & "]")

        ' Drops TableName1 only under the same condition that made Flex_Ref load it. This handler
        ' has no On Error Resume Next, so a failed drop raises an error.
        If OldDG.Visible Then
            dbTemp.Execute("Drop table [" & TableName1 & "]")
        End If

        dbTemp.Close()
        DataSet1.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sets T_NumRec to 52 for the filter dialog. When PassGo comes back True, the returned SFilter
    ''' becomes the filter for every later query.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 52
        FrmFilterA.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Opens FrmENA1 for the saved NumCode with the shared flags for slot 23 reset. Users_Check(10)
    ''' chooses between modeless Show and modal ShowDialog, and the same choice appears in P10 and
    ''' Open_Form.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P04.Click
        On Error Resume Next
        Dim FrmENA1 As New FrmENA1

        tCodeR = ""
        New_Edit(23) = P04.Enabled
        Is_Save(23) = False
        T_NumRec = NumCode
        If Users_Check(10) Then
            GSearch(4) = ""
            FrmENA1.Show(Me)
        Else
            GSearch(4) = ""
            FrmENA1.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Only the DG printout gets the totals footer. The OldDG printout gets an empty footer.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = "كشف " & SName.Text & " - خلال الفترة من " & F_Date & " ولغاية " & T_Date
        If Index = 0 Then
            Footer = Maden.Text & "   " & Daen.Text & "   " & Rased.Text
            ClassPrinterA.Print_DataGridView(DG)
        ElseIf Index = 1 Then
            Footer = ""
            ClassPrinterA.Print_DataGridView(OldDG)
        End If
    End Sub
    Private Sub P07_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' The dialog can change the column set, so the field lists are rebuilt before reloading.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 52
        FrmFixedA.ShowDialog(Me)
        If PassGo Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P09.Click
        If Index = 0 Then
            ExpExcelA.DG = DG
            ExpExcelA.ShowDialog(Me)
        ElseIf Index = 1 Then
            ExpExcelA.DG = OldDG
            ExpExcelA.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Finds the full temp row whose [Number] matches the first column of DG's current row and
    ''' reads its NumCodeA. FrmANA1 opens only when that value is non-zero.
    ''' </summary>
    Private Sub P10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P10.Click
        On Error Resume Next
        TempCon.Open()
        DG.Focus()
        New_Edit(0) = P10.Enabled
        ' Val turns the cell value into a number for the WHERE clause.
        DataRc = New OleDb.OleDbDataAdapter("Select * FROM [" & TableName & "] Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value), TempCon)
        DataRc.Fill(DataSet2, TableName)
        TempCon.Close()
        T_NumRec = DataSet2.Tables(TableName).Rows(0).Item("NumCodeA").ToString
        DataSet2.Clear()

        tCodeR = ""
        Is_Save(0) = False
        GSearch(0) = ""
        If T_NumRec <> 0 Then
            Dim FrmANA1 As New FrmANA1

            If Users_Check(10) Then
                FrmANA1.Show(Me)
            Else
                FrmANA1.ShowDialog(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the report data in Report.mdb. It empties ACC_A, Save, FrmAN2 and Employee, then
    ''' writes one Save row with the on-screen header and totals, one ACC_A row copied from ACC_B
    ''' for NumCode, and one Employee row matched by that account's Code. It then copies the
    ''' filtered temp rows into FrmAN2, loads all four tables into DataReportSet and prints with
    ''' code 92.
    ''' </summary>
    Private Sub P12_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P12.Click
        On Error Resume Next
        Dim DataSet As New DataSet
        Dim Rc As New ADODB.Recordset

        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb")
        dbTemp.Execute("Delete * From ACC_A")
        dbTemp.Execute("Delete * From [Save]")
        dbTemp.Execute("Delete * From FrmAN2")
        dbTemp.Execute("Delete * From Employee")

        ' Each insert block runs only when Open_Rec returns 0.
        If Open_Rec(dbTemp, Rc, "Select * From [Save]") = 0 Then
            Rc.AddNew()
            Rc.Fields("FDate").Value = F_Date
            Rc.Fields("TDate").Value = T_Date
            Rc.Fields("SMoney").Value = SMoney.Text
            Rc.Fields("AMoney").Value = AMoney.Text
            Rc.Fields("SName").Value = SName.Text

            Rc.Fields("Text01").Value = Maden.Text
            Rc.Fields("Text02").Value = Daen.Text
            Rc.Fields("Text03").Value = Rased.Text

            Rc.Update()
        End If

        Read_To_DataSet("SELECT * FROM [ACC_B] Where [Number] = " & NumCode, "ACC_B", DataSet)
        ' Single quotes in Code are doubled so the value stays inside the SQL string literal. This
        ' query depends on the ACC_B row read above.
        Read_To_DataSet("SELECT * FROM Employee Where [Code] = '" & DataSet.Tables("ACC_B").Rows(0).Item("Code").ToString.Replace("'", "''") & "'", "Employee", DataSet)

        If Open_Rec(dbTemp, Rc, "Select * From ACC_A") = 0 Then
            Rc.AddNew()
            Rc.Fields("Number").Value = NumCode
            Rc.Fields("Code").Value = DataSet.Tables("ACC_B").Rows(0).Item("Code").ToString
            Rc.Fields("Name").Value = DataSet.Tables("ACC_B").Rows(0).Item("Name").ToString
            Rc.Fields("CodeR").Value = DataSet.Tables("ACC_B").Rows(0).Item("CodeR").ToString
            Rc.Fields("NameR").Value = DataSet.Tables("ACC_B").Rows(0).Item("NameR").ToString
            Rc.Fields("Maden").Value = DataSet.Tables("ACC_B").Rows(0).Item("Maden").ToString
            Rc.Fields("Daen").Value = DataSet.Tables("ACC_B").Rows(0).Item("Daen").ToString
            Rc.Fields("Rased").Value = DataSet.Tables("ACC_B").Rows(0).Item("Rased").ToString
            Rc.Fields("SRased").Value = DataSet.Tables("ACC_B").Rows(0).Item("SRased").ToString
            Rc.Fields("SRasedE").Value = DataSet.Tables("ACC_B").Rows(0).Item("SRasedE").ToString
            Rc.Fields("Money").Value = DataSet.Tables("ACC_B").Rows(0).Item("Money").ToString
            Rc.Fields("RMoney").Value = DataSet.Tables("ACC_B").Rows(0).Item("RMoney").ToString
            Rc.Fields("KindR").Value = DataSet.Tables("ACC_B").Rows(0).Item("KindR").ToString
            Rc.Fields("Note").Value = DataSet.Tables("ACC_B").Rows(0).Item("Note").ToString
            Rc.Fields("Nationality").Value = DataSet.Tables("ACC_B").Rows(0).Item("Nationality").ToString
            Rc.Fields("Phone1").Value = DataSet.Tables("ACC_B").Rows(0).Item("Phone1").ToString
            Rc.Fields("Phone2").Value = DataSet.Tables("ACC_B").Rows(0).Item("Phone2").ToString
            Rc.Fields("Phone3").Value = DataSet.Tables("ACC_B").Rows(0).Item("Phone3").ToString
            Rc.Fields("Fax").Value = DataSet.Tables("ACC_B").Rows(0).Item("Fax").ToString
            Rc.Fields("Identity").Value = DataSet.Tables("ACC_B").Rows(0).Item("Identity").ToString
            Rc.Fields("Addr1").Value = DataSet.Tables("ACC_B").Rows(0).Item("Addr1").ToString
            Rc.Fields("Addr2").Value = DataSet.Tables("ACC_B").Rows(0).Item("Addr2").ToString
            Rc.Fields("Addr3").Value = DataSet.Tables("ACC_B").Rows(0).Item("Addr3").ToString
            Rc.Fields("Addr4").Value = DataSet.Tables("ACC_B").Rows(0).Item("Addr4").ToString
            Rc.Fields("Addr5").Value = DataSet.Tables("ACC_B").Rows(0).Item("Addr5").ToString
            Rc.Fields("Addr6").Value = DataSet.Tables("ACC_B").Rows(0).Item("Addr6").ToString
            Rc.Update()
        End If

        If Open_Rec(dbTemp, Rc, "Select * From Employee") = 0 Then
            Rc.AddNew()
            Rc.Fields("Number").Value = NumCode
            Rc.Fields("Mos").Value = DataSet.Tables("Employee").Rows(0).Item("Mos").ToString
            Rc.Fields("Code").Value = DataSet.Tables("Employee").Rows(0).Item("Code").ToString
            Rc.Fields("NameA").Value = DataSet.Tables("Employee").Rows(0).Item("NameA").ToString
            Rc.Fields("NameE").Value = DataSet.Tables("Employee").Rows(0).Item("NameE").ToString
            Rc.Fields("Salary").Value = DataSet.Tables("Employee").Rows(0).Item("Salary").ToString
            Rc.Fields("JobType").Value = DataSet.Tables("Employee").Rows(0).Item("JobType").ToString
            Rc.Fields("Nationality").Value = DataSet.Tables("Employee").Rows(0).Item("Nationality").ToString
            Rc.Fields("PassportNo").Value = DataSet.Tables("Employee").Rows(0).Item("PassportNo").ToString
            Rc.Fields("IDNumber").Value = DataSet.Tables("Employee").Rows(0).Item("IDNumber").ToString
            Rc.Fields("ResidentFileNo").Value = DataSet.Tables("Employee").Rows(0).Item("ResidentFileNo").ToString
            Rc.Fields("JoiningDate").Value = DataSet.Tables("Employee").Rows(0).Item("JoiningDate").ToString
            Rc.Fields("LeavingDate").Value = DataSet.Tables("Employee").Rows(0).Item("LeavingDate").ToString
            Rc.Fields("PassportIssueDate").Value = DataSet.Tables("Employee").Rows(0).Item("PassportIssueDate").ToString
            Rc.Fields("PassportExpiryDate").Value = DataSet.Tables("Employee").Rows(0).Item("PassportExpiryDate").ToString
            Rc.Fields("ResidentIssueDate").Value = DataSet.Tables("Employee").Rows(0).Item("ResidentIssueDate").ToString
            Rc.Fields("ResidentExpiryDate").Value = DataSet.Tables("Employee").Rows(0).Item("ResidentExpiryDate").ToString
            Rc.Fields("IDIssueDate").Value = DataSet.Tables("Employee").Rows(0).Item("IDIssueDate").ToString
            Rc.Fields("IDExpiryDate").Value = DataSet.Tables("Employee").Rows(0).Item("IDExpiryDate").ToString

            Rc.Fields("Notes").Value = DataSet.Tables("Employee").Rows(0).Item("Notes").ToString

            Rc.Fields("Text01").Value = DataSet.Tables("Employee").Rows(0).Item("Text01").ToString
            Rc.Fields("Text02").Value = DataSet.Tables("Employee").Rows(0).Item("Text02").ToString
            Rc.Fields("Text03").Value = DataSet.Tables("Employee").Rows(0).Item("Text03").ToString
            Rc.Fields("Text04").Value = DataSet.Tables("Employee").Rows(0).Item("Text04").ToString
            Rc.Fields("Text05").Value = DataSet.Tables("Employee").Rows(0).Item("Text05").ToString
            Rc.Fields("Text06").Value = DataSet.Tables("Employee").Rows(0).Item("Text06").ToString
            Rc.Fields("Text07").Value = DataSet.Tables("Employee").Rows(0).Item("Text07").ToString
            Rc.Fields("Text08").Value = DataSet.Tables("Employee").Rows(0).Item("Text08").ToString
            Rc.Fields("Text09").Value = DataSet.Tables("Employee").Rows(0).Item("Text09").ToString
            Rc.Fields("Text10").Value = DataSet.Tables("Employee").Rows(0).Item("Text10").ToString

            Rc.Fields("UserName").Value = DataSet.Tables("Employee").Rows(0).Item("UserName").ToString
            Rc.Fields("LastDate").Value = DataSet.Tables("Employee").Rows(0).Item("LastDate").ToString

            Rc.Update()
        End If
        Rc.Close()
        DataSet.Clear()

        ' The source temp tables live in Temp.mdb, so the connection switches there. Jet's "INSERT
        ' INTO ... IN 'path'" then writes into FrmAN2 in Report.mdb. The same filter and order as
        ' the grids keep the report matching the screen.
        dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        If Index = 1 Then
            dbTemp.Execute("INSERT INTO FrmAN2 IN '" & Application.StartupPath & "\Report\Report.mdb' SELECT * FROM [" & TableName1 & "] Where [Number] > 0" & TSFilter & " Order By [Number]")
        Else
            dbTemp.Execute("INSERT INTO FrmAN2 IN '" & Application.StartupPath & "\Report\Report.mdb' SELECT * FROM [" & TableName & "] Where [Number] > 0" & TSFilter & " Order By [Number]")
        End If
        dbTemp.Close()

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
        ClassReportA.Print_Crystal(DataReportSet, 92, False)
        ' Clears DataReportSet after printing so the next report starts from empty tables.
        DataReportSet.Clear()

    End Sub

    ''' <summary>
    ''' Reads the last and second-to-last cells of DG's current row into tNumInv and T_NumRec.
    ''' tNumInv chooses the form to open. Each branch resets that form's Is_Save slot and sets its
    ''' New_Edit slot from a permission check. A value with no Case, such as 3, 4 or 10, opens
    ''' nothing.
    ''' </summary>
    Private Sub Open_Form()
        On Error Resume Next
        tNumInv = DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value
        T_NumRec = DG.Item(DG.ColumnCount - 2, DG.CurrentRow.Index).Value

        Select Case tNumInv
            Case 0
                Dim FrmQNA1 As New FrmQNA1

                Is_Save(10) = False
                New_Edit(10) = Users_CheckL(22)
                If Users_Check(10) Then
                    FrmQNA1.Show(Me)
                Else
                    FrmQNA1.ShowDialog(Me)
                End If
            Case 1
                Dim FrmQNA2 As New FrmQNA2

                Is_Save(11) = False
                New_Edit(11) = Users_CheckL(22)
                If Users_Check(10) Then
                    FrmQNA2.Show(Me)
                Else
                    FrmQNA2.ShowDialog(Me)
                End If
            Case 2
                Dim FrmQNA3 As New FrmQNA3

                Is_Save(12) = False
                New_Edit(12) = Users_CheckL(32)
                If Users_Check(10) Then
                    FrmQNA3.Show(Me)
                Else
                    FrmQNA3.ShowDialog(Me)
                End If
            ' Values 5, 6 and 7 all open FrmSNA1, each with a different permission check for
            ' New_Edit(9).
            Case 5, 6, 7
                Dim FrmSNA1 As New FrmSNA1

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
                    FrmSNA1.Show(Me)
                Else
                    FrmSNA1.ShowDialog(Me)
                End If
            Case 8
                Dim FrmSNA2 As New FrmSNA2

                New_Edit(18) = Users_CheckL(102)
                Is_Save(18) = False
                GSearch(5) = ""
                If Users_Check(10) Then
                    FrmSNA2.Show(Me)
                Else
                    FrmSNA2.ShowDialog(Me)
                End If
            Case 9
                Dim FrmSNA6 As New FrmSNA6

                Is_Save(13) = False
                New_Edit(13) = Users_CheckL(122)
                If Users_Check(10) Then
                    FrmSNA6.Show(Me)
                Else
                    FrmSNA6.ShowDialog(Me)
                End If
            Case 11
                Dim FrmENA4 As New FrmENA4

                Is_Save(26) = False
                New_Edit(26) = Users_EmpChk(32)
                If Users_Check(10) Then
                    FrmENA4.Show(Me)
                Else
                    FrmENA4.ShowDialog(Me)
                End If
            Case 12
                Dim FrmENA5 As New FrmENA5

                Is_Save(27) = False
                New_Edit(27) = Users_EmpChk(42)
                If Users_Check(10) Then
                    FrmENA5.Show(Me)
                Else
                    FrmENA5.ShowDialog(Me)
                End If
            Case 13
                Dim FrmENA6 As New FrmENA6

                Is_Save(28) = False
                New_Edit(28) = Users_EmpChk(52)
                If Users_Check(10) Then
                    FrmENA6.Show(Me)
                Else
                    FrmENA6.ShowDialog(Me)
                End If
        End Select
    End Sub
    ''' <summary>
    ''' SuppressKeyPress stops Enter from moving DG to the next row, so Open_Form reads the row the
    ''' user pressed Enter on.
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
    ''' Handles formatting for both grids. Every call sets the grid-wide default back color and a
    ''' white alternating-row color on both grids, not just the cell being formatted.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting, OldDG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.PaleTurquoise
        OldDG.DefaultCellStyle.BackColor = Color.PaleTurquoise
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
        OldDG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
End Class
