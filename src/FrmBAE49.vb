' Shows one row per Stock value of the movement view Stock_F_G, with six summed totals below the
' rows, for SQL Server, Access or MySQL connections. Every refresh goes through Flex_Ref. It
' rebuilds the WHERE text in SWhere through Reading_Record, runs the grouped query with the column
' list STable and the HAVING text TSFilter, binds the result to DG and then sums the same grouped
' query for the labels. The Load handler fills the filter controls while Is_SP is False, which
' keeps their change events from refreshing. Get_Fields must run before the first refresh, because
' Flex_Size_Caption reads the lists it fills.
Imports MySql.Data.MySqlClient
Imports System.Data.OleDb
Imports System.Data.SqlClient
Public Class FrmBAE49
    ''' <summary>
    ''' Holds GroupBox1's width before a resize, then the change in width that the right-hand
    ''' controls are moved or widened by.
    ''' </summary>
    Dim Xi As Int32
    Dim DT As New DataTable
    Dim Ok As Boolean = False
    ''' <summary>
    ''' False only during Load. While it is False, the list and combo handlers do not refresh and
    ''' Reading_Record limits rows to an empty [Stock].
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' True while a List1 refresh is queued with BeginInvoke, so a burst of ItemCheck events queues
    ''' only one refresh.
    ''' </summary>
    Dim List1_Posted As Boolean = False
    ''' <summary>
    ''' The four lists are kept parallel by index and filled by Read_Records for record 134.
    ''' Flex_Size_Caption uses Field_List, Caption2_List and Width_List to lay out DG's columns.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox

    ''' <summary>
    ''' Either empty or a " HAVING ..." clause built in P02. It is appended after Group By in both
    ''' the row query and the totals query, so the totals obey it too.
    ''' </summary>
    Dim TSFilter As String
    Dim SWhere As String
    Dim STable As String
    ''' <summary>
    ''' Builds the full WHERE clause into the ByRef argument, starting with the date range. The date
    ''' literals are quoted for SQL Server and MySQL and wrapped in # for Access, and both ends are
    ''' inclusive under Between.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        On Error Resume Next
        Dim i As Int32
        If DatabaseType = DatabaseTypes.SQLServer Then
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            SS = " Where [Date] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' Each unchecked entry adds an exclusion on [NoInvE]. For example, unchecking "Purchases"
        ' appends " And [NoInvE] <> 'Purchases'". The entries are fixed strings from Add_List1, so
        ' they are not quote-escaped.
        For i = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(i) = False Then
                SS = SS & " And [NoInvE] <> '" & List1.Items(i) & "'"
            End If
        Next
        ' List2 holds every type, and the types the user lacks permission for are unchecked there,
        ' so those types are always excluded whatever List1 shows.
        For i = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(i) = False Then
                SS = SS & " And [NoInvE] <> '" & List2.Items(i) & "'"
            End If
        Next
        ' The text filters use LIKE '%text%' with apostrophes doubled. An empty box gives LIKE
        ' '%%', which matches any non-null value. Code/Name and CCode/Customer each match on
        ' either column. Rows with CodeInv 4 and the two listed NoInv values are always left out.
        SS = SS & " And ([Code] Like '%" & Replace(SCode.Text, "'", "''") & "%' OR [Name] Like '%" & Replace(SCode.Text, "'", "''") & "%')" & _
                  " And ([CCode] Like '%" & Replace(CCode.Text, "'", "''") & "%' OR [Customer] Like '%" & Replace(CCode.Text, "'", "''") & "%')" & _
                  " And [Money] Like '%" & Replace(SMoney.Text, "'", "''") & "%' And [NumInv] Like '%" & Replace(NumInv.Text, "'", "''") & "%' And [CodeInv] <> 4 And [G_Name] Like '%" & Replace(BName.Text, "'", "''") & "%' And [NoInv] <> 'نموذج صنع' And [NoInv] <> 'تصحيح'"
        ' Code range on G_Code: "from" alone gives >=, "to" alone gives <=, and both give an
        ' inclusive range. With both boxes blank, no condition is added.
        If Trim(F_Code.Text) <> "" And Trim(T_Code.Text) = "" Then
            SS = SS & " And G_Code >= '" & Replace(F_Code.Text, "'", "''") & "'"
        ElseIf Trim(F_Code.Text) = "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code <= '" & Replace(T_Code.Text, "'", "''") & "'"
        ElseIf Trim(F_Code.Text) <> "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code >= '" & Replace(F_Code.Text, "'", "''") & "' And G_Code <= '" & Replace(T_Code.Text, "'", "''") & "'"
        End If
        ' Only when Users_Check(34) is False are [SP] rows limited to false. SQL Server gets the
        ' quoted 'False', the others a bare False.
        If Users_Check(34) = False And DatabaseType = DatabaseTypes.SQLServer Then
            SS = SS & " And [SP] = 'False'"
        ElseIf Users_Check(34) = False And DatabaseType <> DatabaseTypes.SQLServer Then
            SS = SS & " And [SP] = False"
        End If
        ' Each combo adds an exact-match condition only when it is not empty.
        If SGroup.Text <> "" Then
            SS = SS & " And [SGroup] = '" & Replace(SGroup.Text, "'", "''") & "'"
        End If
        If Mensure.Text <> "" Then
            SS = SS & " And [Mensure] = '" & Replace(Mensure.Text, "'", "''") & "'"
        End If
        If SStock.Text <> "" Then
            SS = SS & " And [Stock] = '" & Replace(SStock.Text, "'", "''") & "'"
        End If
        If Is_SP = False Then
            SS = SS & " And [Stock] = ''"
        End If
        ' The clause is built in bracketed form for every engine, and the finished text is passed
        ' through Replace_MySql for MySQL.
        If DatabaseType = DatabaseTypes.MySql Then
            SS = Replace_MySql(SS)
        End If
    End Sub

    ''' <summary>
    ''' Reloads the column setup for record 134 and then hides columns by setting their width to 0.
    ''' It is called from Auto_Size at load and after the P08 dialog.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next

        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 134)
        For i As Integer = 0 To Field_List.Items.Count - 1
            ' These permission checks match the ones S_Enabled uses for the summary labels, so a
            ' column hidden here also has its total label hidden.
            If Users_CheckL(17) = False And Field_List.Items(i) = "SFQty" Then Width_List.Items(i) = 0
            If Users_CheckL(17) = False And Field_List.Items(i) = "SumIn1" Then Width_List.Items(i) = 0
            If Users_CheckL(17) = False And Field_List.Items(i) = "SumIn2" Then Width_List.Items(i) = 0
            If Users_CheckL(17) = False And Field_List.Items(i) = "SumIn3" Then Width_List.Items(i) = 0
            If Users_CheckL(18) = False And Field_List.Items(i) = "SumOut" Then Width_List.Items(i) = 0
            If Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = False And Field_List.Items(i) = "SG_SolRet" Then Width_List.Items(i) = 0
        Next
    End Sub

    ''' <summary>
    ''' Loads the column setup, then places the form at 20,20 and sizes it from FrmMain minus 40.
    ''' The size change raises SizeChanged, which lays out the controls.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next

        Get_Fields()
        Top = 20
        Left = 20
        Width = (FrmMain.ToolStrip1.Width - 40)
        Height = (FrmMain.Height - 40)
    End Sub


    ''' <summary>
    ''' Works by difference, not by absolute position. For example, if GroupBox1 goes from 960 to
    ''' 1160, Xi becomes 200, so List1, List2, the code boxes and their labels move 200 right while
    ''' SCode, CCode, SGroup, SStock and SubTotal grow by 200.
    ''' </summary>
    Private Sub FrmBAE49_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next

        Xi = GroupBox1.Width
        GroupBox1.Width = (Me.Width - 40)
        Xi = GroupBox1.Width - Xi
        DG.Width = DG.Width + Xi
        List1.Left = List1.Left + Xi
        List2.Left = List2.Left + Xi
        Label10.Left = Label10.Left + Xi
        F_Code.Left = F_Code.Left + Xi
        Label13.Left = Label13.Left + Xi
        T_Code.Left = T_Code.Left + Xi
        Label5.Left = Label5.Left + Xi
        BName.Left = BName.Left + Xi
        Label7.Left = Label7.Left + Xi
        Mensure.Left = Mensure.Left + Xi
        SCode.Width = SCode.Width + Xi
        CCode.Width = CCode.Width + Xi
        SGroup.Width = SGroup.Width + Xi
        SStock.Width = SStock.Width + Xi
        SubTotal.Width = SubTotal.Width + Xi
        ' DG takes the height left after the toolbar, the filter box and the totals strip, less a
        ' 62-pixel margin.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62

        ' The six total labels share SubTotal's width equally; a SubTotal width of 1200 gives each
        ' label 200.
        SFQty.Width = SubTotal.Width / 6
        SumIn1.Width = SubTotal.Width / 6
        SumIn2.Width = SubTotal.Width / 6
        SumIn3.Width = SubTotal.Width / 6
        SumOut.Width = SubTotal.Width / 6
        SG_SolRet.Width = SubTotal.Width / 6
    End Sub

    ''' <summary>
    ''' With rows present, the print, export and detail buttons follow their permissions. With no
    ''' rows, they are all disabled.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next

        If DG.RowCount > 0 Then
            P06.Enabled = Users_CheckL(162)
            P09.Enabled = Users_CheckL(162)
            P10.Enabled = Users_CheckL(162)
            P11.Enabled = Users_CheckL(161)
        Else
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P11.Enabled = False
        End If
        ' P08 is set after the If, so its state follows Users_CheckL(17) alone, whatever the row
        ' count.
        P08.Enabled = Users_CheckL(17)
        SFQty.Visible = Users_CheckL(17)
        SumIn1.Visible = Users_CheckL(17)
        SumIn2.Visible = Users_CheckL(17)
        SumIn3.Visible = Users_CheckL(17)
        SumOut.Visible = Users_CheckL(18)
        SG_SolRet.Visible = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub

    ''' <summary>
    ''' Refreshes the whole display. DG is first detached and DT emptied so the new load does not
    ''' merge with the old rows. Err.Clear means the message box after the load reports only errors
    ''' raised from the query, the load or the binding.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next

        Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)

        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        Err.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' The query is "SELECT <STable> FROM Stock_F_G <WHERE> Group By [Stock] <HAVING> Order
            ' By [Stock]", giving one row per Stock value.
            GSQLCmd = New SqlCommand("SELECT " & STable & " FROM Stock_F_G" & SWhere & " Group By [Stock]" & TSFilter & " Order By [Stock]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader

            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()

            If Err.Number <> 0 Then MsgBox(Err.Description)
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("SELECT " & STable & " FROM Stock_F_G" & SWhere & " Group By [Stock]" & TSFilter & " Order By [Stock]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader

            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()

            If Err.Number <> 0 Then MsgBox(Err.Description)
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            ' The MySQL branch writes Stock without brackets in Group By and Order By. Those parts
            ' are not passed through Replace_MySql.
            MySQLCmd = New MySqlCommand("SELECT " & STable & " FROM Stock_F_G" & SWhere & " Group By Stock" & TSFilter & " Order By Stock", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader

            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()

            If Err.Number <> 0 Then MsgBox(Err.Description)
            S_Enabled()
        End If
        ' Captions and widths are applied after binding because DG's columns exist only once
        ' DataSource is set.
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)

        ' The labels are reset first, so an empty result shows zero totals.
        SFQty.Text = "Opening Cost : 0"
        SumIn1.Text = "Input Cost : 0"
        SumIn2.Text = "Output Cost : 0"
        SumOut.Text = "Output Value : 0"
        SumIn3.Text = "Balance Cost : 0"
        SG_SolRet.Text = "Profit Value : 0"
        ' The totals run only when there are rows. They reuse the command object of the row query
        ' with new CommandText.
        If DG.RowCount > 0 Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' The grouped query is wrapped as a derived table and its six columns are summed,
                ' so the totals match exactly the rows shown, including any HAVING filter. SQL
                ' Server needs the alias on the derived table.
                GSQLCmd.CommandText = "Select Sum(SFQty) AS SSFQty, Sum(SumIn1) AS SSumIn1, Sum(SumIn2) AS SSumIn2, Sum(SumIn3) AS SSumIn3, Sum(SumOut) AS SSumOut, Sum(SG_SolRet) AS SSG_SolRet From " & _
                                      "(SELECT " & STable & " FROM Stock_F_G" & SWhere & " Group By [Stock]" & TSFilter & ") AS STable"
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()

                ' Each sum is rounded to Users_Digits places. A null sum fails to convert, and On
                ' Error Resume Next then skips the line, leaving that label at its zero text.
                SFQty.Text = "Opening Cost : " & Math.Round(GDR("SSFQty"), Users_Digits)
                SumIn1.Text = "Input Cost : " & Math.Round(GDR("SSumIn1"), Users_Digits)
                SumIn2.Text = "Output Cost : " & Math.Round(GDR("SSumIn2"), Users_Digits)
                SumOut.Text = "Output Value : " & Math.Round(GDR("SSumOut"), Users_Digits)
                SumIn3.Text = "Balance Cost : " & Math.Round(GDR("SSumIn3"), Users_Digits)
                SG_SolRet.Text = "Profit Value : " & Math.Round(GDR("SSG_SolRet"), Users_Digits)

                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                ' The Access form of the totals query gives the derived table no alias.
                AccessCmd.CommandText = "Select Sum(SFQty) AS SSFQty, Sum(SumIn1) AS SSumIn1, Sum(SumIn2) AS SSumIn2, Sum(SumIn3) AS SSumIn3, Sum(SumOut) AS SSumOut, Sum(SG_SolRet) AS SSG_SolRet From " & _
                                        "(SELECT " & STable & " FROM Stock_F_G" & SWhere & " Group By [Stock]" & TSFilter & ")"
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()

                SFQty.Text = "Opening Cost : " & Math.Round(AccessDR("SSFQty"), Users_Digits)
                SumIn1.Text = "Input Cost : " & Math.Round(AccessDR("SSumIn1"), Users_Digits)
                SumIn2.Text = "Output Cost : " & Math.Round(AccessDR("SSumIn2"), Users_Digits)
                SumOut.Text = "Output Value : " & Math.Round(AccessDR("SSumOut"), Users_Digits)
                SumIn3.Text = "Balance Cost : " & Math.Round(AccessDR("SSumIn3"), Users_Digits)
                SG_SolRet.Text = "Profit Value : " & Math.Round(AccessDR("SSG_SolRet"), Users_Digits)

                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "Select Sum(SFQty) AS SSFQty, Sum(SumIn1) AS SSumIn1, Sum(SumIn2) AS SSumIn2, Sum(SumIn3) AS SSumIn3, Sum(SumOut) AS SSumOut, Sum(SG_SolRet) AS SSG_SolRet From " & _
                                        "(SELECT " & STable & " FROM Stock_F_G" & SWhere & " Group By Stock" & TSFilter & ") AS STable"
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()

                SFQty.Text = "Opening Cost : " & Math.Round(MyDR("SSFQty"), Users_Digits)
                SumIn1.Text = "Input Cost : " & Math.Round(MyDR("SSumIn1"), Users_Digits)
                SumIn2.Text = "Output Cost : " & Math.Round(MyDR("SSumIn2"), Users_Digits)
                SumOut.Text = "Output Value : " & Math.Round(MyDR("SSumOut"), Users_Digits)
                SumIn3.Text = "Balance Cost : " & Math.Round(MyDR("SSumIn3"), Users_Digits)
                SG_SolRet.Text = "Profit Value : " & Math.Round(MyDR("SSG_SolRet"), Users_Digits)

                MyDR.Close()
            End If
        End If

        ' Because errors resume, this line is reached even after a failed query, so the wait
        ' cursor is always restored.
        Cursor = Cursors.Default
    End Sub


    ''' <summary>
    ''' Runs for every cell formatted and sets the row colours: Aquamarine, alternating with White.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Aquamarine
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Fills both document-type lists. List1 gets only the permitted types, all checked, as the
    ''' user's toggles. List2 gets every type, checked if permitted and unchecked otherwise.
    ''' Users_CheckL(51) is tested twice, covering both purchases and opening inventory.
    ''' </summary>
    Private Sub Add_List1()
        On Error Resume Next

        List1.Items.Clear()
        List2.Items.Clear()

        If Users_CheckL(61) = True Then
            List1.Items.Add("Sales", True)
            List1.Items.Add("Returned Sales", True)
            List1.Items.Add("Cash Sales", True)
            List1.Items.Add("Returned Cash Sales", True)

            List2.Items.Add("Sales", True)
            List2.Items.Add("Returned Sales", True)
            List2.Items.Add("Cash Sales", True)
            List2.Items.Add("Returned Cash Sales", True)
        Else
            List2.Items.Add("Sales", False)
            List2.Items.Add("Returned Sales", False)
            List2.Items.Add("Cash Sales", False)
            List2.Items.Add("Returned Cash Sales", False)
        End If
        If Users_CheckL(51) = True Then
            List1.Items.Add("Purchases", True)
            List1.Items.Add("Returned Purchases", True)

            List2.Items.Add("Purchases", True)
            List2.Items.Add("Returned Purchases", True)
        Else
            List2.Items.Add("Purchases", False)
            List2.Items.Add("Returned Purchases", False)
        End If
        If Users_CheckL(71) = True Then
            List1.Items.Add("Products Out", True)
            List1.Items.Add("Returned Out", True)
            List1.Items.Add("Products In", True)
            List1.Items.Add("Secretariats Out", True)
            List1.Items.Add("Secretariats In", True)

            List2.Items.Add("Products Out", True)
            List2.Items.Add("Returned Out", True)
            List2.Items.Add("Products In", True)
            List2.Items.Add("Secretariats Out", True)
            List2.Items.Add("Secretariats In", True)
        Else
            List2.Items.Add("Products Out", False)
            List2.Items.Add("Returned Out", False)
            List2.Items.Add("Products In", False)
            List2.Items.Add("Secretariats Out", False)
            List2.Items.Add("Secretariats In", False)
        End If
        If Users_CheckL(101) = True Then
            List1.Items.Add("POS Cash", True)
            List2.Items.Add("POS Cash", True)
        Else
            List2.Items.Add("POS Cash", False)
        End If

        If Users_CheckL(51) = True Then
            List1.Items.Add("Opening Inventory", True)
            List2.Items.Add("Opening Inventory", True)
        Else
            List2.Items.Add("Opening Inventory", False)
        End If
        If Users_CheckL(81) = True Then
            List1.Items.Add("Collection Of Items", True)
            List1.Items.Add("Dismantling Items", True)

            List2.Items.Add("Collection Of Items", True)
            List2.Items.Add("Dismantling Items", True)
        Else
            List2.Items.Add("Collection Of Items", False)
            List2.Items.Add("Dismantling Items", False)
        End If
        If Users_CheckL(91) = True Then
            List1.Items.Add("Transfers Of Items", True)
            List2.Items.Add("Transfers Of Items", True)
        Else
            List2.Items.Add("Transfers Of Items", False)
        End If

        ' With List1 empty this line fails and is skipped by On Error Resume Next.
        List1.SelectedIndex = 0
        List2.SelectedIndex = 0
    End Sub

    Private Sub FrmBAE49_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the form and F5 refreshes it.
        If e.KeyCode = Keys.Escape Then Close() Else If e.KeyCode = Keys.F5 Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Is_SP stays False while the combos are filled, so their SelectedIndexChanged events do not
    ''' run a refresh against half-filled filters. After that come the last-used dates for
    ''' "Stock_F", a blank SMoney entry that lets the money filter be cleared, an empty HAVING and
    ''' the column setup. Only then is Is_SP set and one refresh run.
    ''' </summary>
    Private Sub FrmBAE49_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Is_SP = False
        Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Add_List1()
        Read_SMoney(SMoney)
        SMoney.Items.Add("")
        Read_Text(Mensure, "Stock_B", "Mensure")
        Read_Group(SGroup)
        Read_Stock(SStock)
        TSFilter = ""
        Auto_Size()
        Is_SP = True
        Flex_Ref()
    End Sub

    Private Sub FrmBAE49_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Close()
    End Sub

    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        ' Tells the filter dialog to work on record 134. The dialog's result comes back through
        ' PassGo and SFilter.
        T_NumRec = 134
        FrmFilterE.ShowDialog(Me)
        If PassGo = True Then
            ' Mid(SFilter, 6) drops the first five characters before HAVING is prefixed. For
            ' example, " And [SumIn3] > 0" becomes " HAVING [SumIn3] > 0". An empty SFilter clears
            ' the HAVING clause.
            If SFilter <> "" Then SFilter = " HAVING " & Mid(SFilter, 6, Len(SFilter))
            TSFilter = SFilter

            Flex_Ref()
        End If
    End Sub

    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' Header and Footer are set before printing: the date range and the six current totals
        ' texts.
        Header = "Total Warehouses Movement - From " & FDate.Value & " To " & TDate.Value
        Footer = SFQty.Text & "    " & SumIn1.Text & "    " & SumIn2.Text & "    " & SumOut.Text _
                 & "    " & SumIn3.Text & "    " & SG_SolRet.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        ' Reloads the dates for "Stock_F" and refreshes with them.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Flex_Ref()
    End Sub

    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 134
        ' After the column-setup dialog, Get_Fields reloads widths and captions before the refresh
        ' so the grid uses the new layout.
        FrmFixedE.ShowDialog(Me)
        If PassGo = True Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ' Gives the export dialog DG before showing it.
        ExpExcelE.DG = DG
        ExpExcelE.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Opens FrmBAE46 for the current row, passing the first cell's value through tGroup.
    ''' Users_Check(10) chooses a modeless window or a modal one.
    ''' </summary>
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount > 0 Then
            Dim Frm_D As FrmBAE46 = New FrmBAE46
            DG.Focus()
            tGroup = DG.Item(0, DG.CurrentRow.Index).Value
            If Users_Check(10) = True Then
                Frm_D.Show(Me)
            Else
                Frm_D.ShowDialog(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles ItemCheck, which fires before the item's checked state changes. Reading the list
    ''' here would see the old state.
    ''' </summary>
    Private Sub List1_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles List1.ItemCheck
        If Is_SP = False Or List1_Posted Then Exit Sub
        ' ItemCheck comes before the check changes, once for each item that Shift+click flips, so a
        ' single refresh is posted to run after them all.
        List1_Posted = True
        ' The queued call runs after the check has been applied, so Reading_Record sees the new
        ' state.
        Me.BeginInvoke(New MethodInvoker(AddressOf List1_Ref))
    End Sub

    Private Sub List1_Ref()
        ' The flag is cleared before refreshing, so the next check can queue a refresh again.
        List1_Posted = False
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Any change in the four filter combos refreshes at once, except during Load.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SGroup.SelectedIndexChanged, Mensure.SelectedIndexChanged, SMoney.SelectedIndexChanged, SStock.SelectedIndexChanged
        If Is_SP = False Then Exit Sub
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter in the date pickers and text filters refreshes. These handlers do not check Is_SP.
    ''' </summary>
    Private Sub SName_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles FDate.KeyDown, TDate.KeyDown, BName.KeyDown, SGroup.KeyDown, Mensure.KeyDown, SStock.KeyDown, NumInv.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub

    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next

        ' F4 opens the FrmALE1 lookup, seeded through tName with the current text. A result of 1
        ' or 6 (OK or Yes) copies the third cell of the lookup's current row into SCode.
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim Ffrm As New FrmALE1
            tName = SCode.Text
            tCode = ""
            Dim Iv As Integer = Ffrm.ShowDialog(Me)
            If Iv = 1 Or Iv = 6 Then
                SCode.Text = Ffrm.DG.Item(2, Ffrm.DG.CurrentRow.Index).Value
            End If
            Ffrm.Dispose()
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub

    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next

        ' Same pattern as SCode, using the FrmALE5 lookup for CCode.
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim Ffrm As New FrmALE5
            tName = CCode.Text
            tCode = ""
            Dim Iv As Integer = Ffrm.ShowDialog(Me)
            If Iv = 1 Or Iv = 6 Then
                CCode.Text = Ffrm.DG.Item(2, Ffrm.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub

    Private Sub F_Code_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles F_Code.KeyDown
        On Error Resume Next

        ' F4 opens FrmBLE1, seeded with the current code and the selected group. A result of 1 or
        ' 6 copies the second cell of its current row into the "from" code.
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim Frm As New FrmBLE1
            tCode = F_Code.Text
            tName = ""
            tGroup = SGroup.Text
            Dim Iv As Integer = Frm.ShowDialog(Me)
            If Iv = 1 Or Iv = 6 Then
                F_Code.Text = Frm.DG.Item(1, Frm.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub

    Private Sub T_Code_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles T_Code.KeyDown
        On Error Resume Next

        ' Same lookup as the "from" code, filling the "to" end of the range.
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim Frm As New FrmBLE1
            tCode = T_Code.Text
            tName = ""
            tGroup = SGroup.Text
            Dim Iv As Integer = Frm.ShowDialog(Me)
            If Iv = 1 Or Iv = 6 Then
                T_Code.Text = Frm.DG.Item(1, Frm.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        ' Every key pressed in DG is marked handled and its KeyPress is suppressed.
        e.SuppressKeyPress = True
    End Sub

    Private Sub List1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
        ' With Shift held, a left click passes List1 to Change_CheckedListBox and assigns the
        ' result back. The several ItemCheck events this can raise are merged into one refresh by
        ' List1_Posted.
        MyBase.OnMouseDown(e)

        If e.Button = MouseButtons.Left Then
            If ModifierKeys And Keys.Shift Then
                List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub
End Class
