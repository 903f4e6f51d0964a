Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient

''' <summary>
''' Lists the purchase invoices, purchase returns and expense invoices stored in Stock_L in a
''' filterable grid, with count, total, paid and remaining figures underneath. Every refresh goes
''' through Flex_Ref, which asks Reading_Record for a WHERE clause built from the on-screen filters,
''' permissions and the mode in F, then appends the extra filter TSFilter and loads the rows into DT
''' for the grid. The buttons open editor and filter forms by setting shared globals such as
''' T_NumRec, tNoInv, New_Edit(13) and Is_Save(13) first, then refresh if the editor reports a save.
''' Load must finish setting up before Is_SP turns true, because Flex_Ref does nothing while it is
''' false.
''' </summary>
Public Class FrmSAA7

    ''' <summary>
    ''' Xi holds the pixel change in width during a resize; F holds the document-kind mode copied
    ''' from FoFo on load (0, 1 or 2 for a single kind, 3 for all three).
    ''' </summary>
    Dim Xi, F As Integer
    Dim DS As New DataSet
    Dim DT As New DataTable
    ''' <summary>
    ''' Stays False while the form loads, so events fired by setting NoInv.Text or the check boxes
    ''' do not run queries against half-initialised filters.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Parallel lists kept index for index: entry 0 is always the hidden Number column, and the
    ''' rest come from Read_Records for the grid's columns.
    ''' </summary>
    Dim Width_List As New ListBox, Field_List As New ListBox
    Dim Caption1_List As New ListBox, Caption2_List As New ListBox
    ''' <summary>
    ''' SWhere is the last clause from Reading_Record, and the totals, delete and report code reuse
    ''' it; TSFilter is text from the filter dialog appended after it; STable is the column list
    ''' placed after [Number] in the SELECT.
    ''' </summary>
    Dim TSFilter, SWhere, STable As String

    ''' <summary>
    ''' Builds the complete WHERE clause into S1, starting with the date range, so it replaces
    ''' whatever S1 held before.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        ' SQL Server and MySQL compare dates as quoted strings, while Access needs #-delimited
        ' date literals.
        If DatabaseType = DatabaseTypes.SQLServer Then S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        If DatabaseType = DatabaseTypes.Access Then S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        If DatabaseType = DatabaseTypes.MySql Then S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"

        ' Single quotes are doubled so the text fits inside a quoted literal; an empty box gives
        ' Like '%%', which leaves that column unfiltered.
        S1 = S1 & " And [Code] Like '%" & Replace(SCode.Text, "'", "''") & "%' And [Name] Like '%" & Replace(SName.Text, "'", "''") & "%'" & " And [Note] Like '%" & Replace(Note.Text, "'", "''") & "%' And [Customer] Like '%" & Replace(Customer.Text, "'", "''") & "%' And [SalesMan] Like '%" & Replace(SalesMan.Text, "'", "''") & "%' And [NumInv] Like '%" & Replace(NumInv.Text, "'", "''") & "%'" & SSP(12)

        ' Modes 0 to 2 pin the clause to one document kind; mode 3 adds nothing here and relies on
        ' the three-kind condition further down.
        If F = 0 Then S1 = S1 & " And ([NoInv] = 'فاتورة شراء')"
        If F = 1 Then S1 = S1 & " And ([NoInv] = 'مرتجع شراء')"
        If F = 2 Then S1 = S1 & " And ([NoInv] = 'فاتورة مصروف')"
        If NoInv.Text <> "" Then S1 = S1 & " And [NoInv] = '" & NoInv.Text & "'"

        ' SQL Server stores the flag as text-comparable 'True'/'False', the other engines as a
        ' bare boolean; when permissions 127 and 128 are both missing, both conditions are added
        ' and no row can match.
        If Users_CheckL(127) = False And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'False'"
        If Users_CheckL(127) = False And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = False"
        If Users_CheckL(128) = False And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'True'"
        If Users_CheckL(128) = False And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = True"

        ' CheckBox1 and CheckBox2 work the same way; checking both produces opposite conditions
        ' and an empty result.
        If CheckBox1.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'True'"
        If CheckBox1.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = True"
        If CheckBox2.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'False'"
        If CheckBox2.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = False"

        ' CheckBox3 keeps rows where Total does not exceed SolD, CheckBox4 keeps the rest, e.g.
        ' Total 500 and SolD 300 passes only CheckBox4.
        If CheckBox3.Checked = True Then S1 = S1 & " And [Total] <= [SolD]"
        If CheckBox4.Checked = True Then S1 = S1 & " And [Total] > [SolD]"

        If CheckBox5.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [SP] = 'True'"
        If CheckBox5.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [SP] = True"

        ' Appended in every case, so even mode 3 with a blank NoInv never shows kinds outside
        ' these three.
        S1 = S1 & " And ([NoInv] = 'فاتورة شراء' Or [NoInv] = 'فاتورة مصروف' Or [NoInv] = 'مرتجع شراء')"

        If Is_SP = False Then S1 = S1 & " And [Number] = 0"

        ' The clause is written with bracketed names first, then rewritten once for MySQL.
        If DatabaseType = DatabaseTypes.MySql Then S1 = Replace_MySql(S1)
    End Sub

    ''' <summary>
    ''' Rebuilds the column layout lists; called on load and again after the layout dialog in P08
    ''' reports a change.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next

        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()

        ' Number is added first with width 0 so the grid keeps the record key in column 0, which
        ' the delete and edit code read, without showing it.
        Field_List.Items.Add("Number")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 55)

    End Sub

    ''' <summary>
    ''' Loads the column layout, then sizes the form 20 pixels inside the main window and shows
    ''' CheckBox5 only to users holding permission 126.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next

        Get_Fields()

        Top = 20
        Left = 20
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40

        CheckBox5.Visible = Users_CheckL(126)
    End Sub

    ''' <summary>
    ''' Keeps the filter panel 40 pixels narrower than the form and moves or widens its controls by
    ''' the same amount; e.g. a panel going from 800 to 960 gives Xi = 160, so right-side labels
    ''' shift 160 right and the text boxes grow 160.
    ''' </summary>
    Private Sub FrmSAA7_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi

        DG.Width = DG.Width + Xi
        Label8.Left = Label8.Left + Xi
        FDate.Left = FDate.Left + Xi
        Label7.Left = Label7.Left + Xi
        TDate.Left = TDate.Left + Xi
        Label6.Left = Label6.Left + Xi
        NoInv.Left = NoInv.Left + Xi
        Label2.Left = Label2.Left + Xi
        NumInv.Left = NumInv.Left + Xi
        Label4.Left = Label4.Left + Xi
        SCode.Left = SCode.Left + Xi
        SName.Width = SName.Width + Xi
        Label5.Left = Label5.Left + Xi
        Customer.Width = Customer.Width + Xi
        Label1.Left = Label1.Left + Xi
        SalesMan.Width = SalesMan.Width + Xi
        Label3.Left = Label3.Left + Xi
        Note.Width = Note.Width + Xi

        SubTotal.Width = SubTotal.Width + Xi

        ' The grid fills the height left after the tool strip, filter panel and footer, with 62
        ' pixels reserved for borders and spacing.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62

        ' The four footer labels share the footer width equally, e.g. 960 wide gives 240 each.
        TQty.Width = System.Math.Round(SubTotal.Width / 4)
        STotal.Width = System.Math.Round(SubTotal.Width / 4)
        SPaid.Width = System.Math.Round(SubTotal.Width / 4)
        SBalance.Width = System.Math.Round(SubTotal.Width / 4)
    End Sub

    ''' <summary>
    ''' Sets button availability from user permissions; buttons that act on rows are disabled
    ''' whenever the grid is empty.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(123)
        P12.Enabled = Users_CheckL(123)

        If DG.RowCount > 0 Then
            P11.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
            P03.Enabled = Users_CheckL(124)
            P04.Enabled = Users_CheckL(122)
            P06.Enabled = Users_CheckL(125)
            P09.Enabled = Users_CheckL(125)
            P10.Enabled = Users_CheckL(125)
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P11.Enabled = False
        End If
        ' Runs after the row check, so P08 follows its permission even when the grid is empty.
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)

        ' The new-record and renumber buttons need one specific document kind, so a blank NoInv
        ' disables them whatever the permissions allow.
        If NoInv.Text = "" Then P05.Enabled = False
        If NoInv.Text = "" Then P11.Enabled = False
        If NoInv.Text = "" Then P12.Enabled = False
    End Sub

    ''' <summary>
    ''' Reloads the grid and footer totals for the current filters; every filter change, save and
    ''' button that alters data ends here.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next

        If Is_SP = False Then Exit Sub
        Cursor = System.Windows.Forms.Cursors.WaitCursor

        Reading_Record(SWhere)

        ' The grid is unbound before DT is cleared so it does not react to the table emptying,
        ' then DT is refilled and rebound.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()

        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Rows are ordered by date and then NumB, the sequence number that P11 assigns.
            GSQLCmd = New SqlCommand("SELECT [Number], " & STable & " FROM Stock_L" & SWhere & TSFilter & " Order By [Date], [NumB]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader()
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()

            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("SELECT [Number], " & STable & " FROM Stock_L" & SWhere & TSFilter & " Order By [Date], [NumB]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader()
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()

            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySqlCommand("SELECT Number, " & STable & " FROM Stock_L" & SWhere & TSFilter & " Order By Date, NumB", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader()
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()

            S_Enabled()
        End If

        ' Applies captions and widths by matching Field_List entries to the grid columns, which is
        ' why Number stays at index 0.
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)

        If DG.RowCount > 0 Then
            TQty.Text = "عدد الفواتير : " & DG.Rows.Count
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' Reuses the command just executed, with the same WHERE and extra filter, so the
                ' sums cover exactly the rows listed; the remaining figure is total minus paid,
                ' e.g. 1500 - 900 = 600, each rounded to Users_Digits places.
                GSQLCmd.CommandText = "Select Sum([Total]) AS STotal, Sum([SolD]) AS SSolPay From [Stock_L]" & SWhere & TSFilter
                GDR = GSQLCmd.ExecuteReader()
                GDR.Read()
                STotal.Text = "إجمالي الفواتير : " & Math.Round(GDR("STotal"), Users_Digits)
                SPaid.Text = "إجمالي المسدد : " & Math.Round(GDR("SSolPay"), Users_Digits)
                SBalance.Text = "إجمالي المتبقي : " & Math.Round(GDR("STotal") - GDR("SSolPay"), Users_Digits)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "Select Sum([Total]) AS STotal, Sum([SolD]) AS SSolPay From [Stock_L]" & SWhere & TSFilter
                AccessDR = AccessCmd.ExecuteReader()
                AccessDR.Read()
                STotal.Text = "إجمالي الفواتير : " & Math.Round(AccessDR("STotal"), Users_Digits)
                SPaid.Text = "إجمالي المسدد : " & Math.Round(AccessDR("SSolPay"), Users_Digits)
                SBalance.Text = "إجمالي المتبقي : " & Math.Round(AccessDR("STotal") - AccessDR("SSolPay"), Users_Digits)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "Select Sum(Total) AS STotal, Sum(SolD) AS SSolPay From Stock_L" & SWhere & TSFilter
                MyDR = MySQLCmd.ExecuteReader()
                MyDR.Read()
                STotal.Text = "إجمالي الفواتير : " & Math.Round(MyDR("STotal"), Users_Digits)
                SPaid.Text = "إجمالي المسدد : " & Math.Round(MyDR("SSolPay"), Users_Digits)
                SBalance.Text = "إجمالي المتبقي : " & Math.Round(MyDR("STotal") - MyDR("SSolPay"), Users_Digits)
                MyDR.Close()
            End If
        Else
            TQty.Text = "عدد الفواتير : 0"
            STotal.Text = "إجمالي الفواتير : 0"
            SPaid.Text = "إجمالي المسدد : 0"
            SBalance.Text = "إجمالي المتبقي : 0"
        End If

        Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Sets the alternating light blue and white row colours; it runs on every cell format event.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting

        DG.DefaultCellStyle.BackColor = System.Drawing.Color.LightBlue
        DG.AlternatingRowsDefaultCellStyle.BackColor = System.Drawing.Color.White

    End Sub

    Private Sub FrmSAA7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' F is set from FoFo before NoInv is filled, so the list holds a blank entry plus only the
    ''' kinds the mode allows.
    ''' </summary>
    Private Sub FrmSAA7_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Is_SP = False
        NoInv.Items.Clear()
        NoInv.Items.Add("")

        F = FoFo
        If F = 0 Or F = 3 Then NoInv.Items.Add("فاتورة شراء")
        If F = 1 Or F = 3 Then NoInv.Items.Add("مرتجع شراء")
        If F = 2 Or F = 3 Then NoInv.Items.Add("فاتورة مصروف")

        Get_Dates(FDate.Value, TDate.Value, "Stock_L")
        ' Mode 3 starts on the blank entry, showing all three kinds; any other mode starts on its
        ' single kind at index 1.
        If F = 3 Then
            NoInv.Text = NoInv.Items(0)
        Else
            NoInv.Text = NoInv.Items(1)
        End If

        Auto_Size()

        TSFilter = ""

        ' Only now, with dates, layout and filters in place, are queries allowed, and the first
        ' load runs.
        Is_SP = True
        Call Flex_Ref()
    End Sub

    Private Sub FrmSAA7_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The filter dialog reads T_NumRec = 55 as its context and reports acceptance through PassGo;
    ''' the returned SFilter is kept in TSFilter for later refreshes.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 55
        FrmFilterA.ShowDialog(Me)
        If PassGo = True Then
            TSFilter = SFilter
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Deletes every selected document and its linked records, asking first only when
    ''' Users_Check(1) is on.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next

        If Users_Check(1) = True Then
            T_NumRec = MsgBox(LMessage(6), vbYesNo + vbCritical, STitle)
        Else : T_NumRec = vbYes
        End If
        If T_NumRec = vbYes Then
            Cursor = System.Windows.Forms.Cursors.WaitCursor

            Open_Net()

            For Each D As DataGridViewRow In DG.SelectedRows
                ' Column 0 is the hidden Number key; NumRec on that Stock_L row gives the linked
                ' ACC_D record number.
                T_NumRec = DG.Item(0, D.Index).Value

                ' The error state is reset before each row, so Err.Number reflects only that row's
                ' read and deletes; a failed read skips the row without deleting anything.
                Err.Clear()
                Read_To_DataSet("SELECT * FROM [Stock_L] Where [Number] = " & T_NumRec, "Stock_L", DS)
                tNumInv = DS.Tables("Stock_L").Rows(0)("NumRec").ToString
                If Err.Number <> 0 Then
                    DS.Clear()
                    Continue For
                End If

                ' The account balances are reversed before the ACC_D record and the Stock_L row
                ' are deleted.
                RemoveAccountsBalance(T_NumRec, tNumInv, 0, 0)

                Data_Delete("ACC_D", " Where [Number] = " & tNumInv)
                Data_Delete("Stock_L", " Where [Number] = " & T_NumRec)
                ' Removes the Stock_D lines tied to this document through UPrice = the ACC_D
                ' number with NumInv 0 and blank CodeA, and the Stock_I rows marked with Amount
                ' -1.
                Data_Delete("Stock_D", " Where [NumInv] = 0 And [CodeA] = '' And [UPrice] = " & tNumInv)
                Data_Delete("Stock_I", " Where [Amount] = -1 And [Number] = " & T_NumRec)
                Dim Del_Failed As Boolean = (Err.Number <> 0)
                DS.Clear()

                Application.DoEvents()

                ' The grid row is removed only when none of the deletes raised an error, so failed
                ' rows stay listed.
                If Not Del_Failed Then DG.Rows.RemoveAt(D.Index)
            Next
            Cursor = System.Windows.Forms.Cursors.Default

            Call S_Enabled()

            Close_Net()

            ' The count comes from the rows left in the grid, while the sums are queried again
            ' with the last SWhere and TSFilter.
            If DG.RowCount > 0 Then
                TQty.Text = "عدد الفواتير : " & DG.Rows.Count
                If DatabaseType = DatabaseTypes.SQLServer Then
                    GSQLCmd.CommandText = "Select Sum([Total]) AS STotal, Sum([SolD]) AS SSolPay From [Stock_L]" & SWhere & TSFilter
                    GDR = GSQLCmd.ExecuteReader()
                    GDR.Read()
                    STotal.Text = "إجمالي الفواتير : " & Math.Round(GDR("STotal"), Users_Digits)
                    SPaid.Text = "إجمالي المسدد : " & Math.Round(GDR("SSolPay"), Users_Digits)
                    SBalance.Text = "إجمالي المتبقي : " & Math.Round(GDR("STotal") - GDR("SSolPay"), Users_Digits)
                    GDR.Close()
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    AccessCmd.CommandText = "Select Sum([Total]) AS STotal, Sum([SolD]) AS SSolPay From [Stock_L]" & SWhere & TSFilter
                    AccessDR = AccessCmd.ExecuteReader()
                    AccessDR.Read()
                    STotal.Text = "إجمالي الفواتير : " & Math.Round(AccessDR("STotal"), Users_Digits)
                    SPaid.Text = "إجمالي المسدد : " & Math.Round(AccessDR("SSolPay"), Users_Digits)
                    SBalance.Text = "إجمالي المتبقي : " & Math.Round(AccessDR("STotal") - AccessDR("SSolPay"), Users_Digits)
                    AccessDR.Close()
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySQLCmd.CommandText = "Select Sum(Total) AS STotal, Sum(SolD) AS SSolPay From Stock_L" & SWhere & TSFilter
                    MyDR = MySQLCmd.ExecuteReader()
                    MyDR.Read()
                    STotal.Text = "إجمالي الفواتير : " & Math.Round(MyDR("STotal"), Users_Digits)
                    SPaid.Text = "إجمالي المسدد : " & Math.Round(MyDR("SSolPay"), Users_Digits)
                    SBalance.Text = "إجمالي المتبقي : " & Math.Round(MyDR("STotal") - MyDR("SSolPay"), Users_Digits)
                    MyDR.Close()
                End If
            Else
                TQty.Text = "عدد الفواتير : 0"
                STotal.Text = "إجمالي الفواتير : 0"
                SPaid.Text = "إجمالي المسدد : 0"
                SBalance.Text = "إجمالي المتبقي : 0"
            End If

        End If
    End Sub

    ''' <summary>
    ''' Opens the document editor for the current row; New_Edit(13) copies P04's state, so the
    ''' editor's edit mode follows the same permission.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub

        Dim FI As New FrmSNA7()

        Is_Save(13) = False
        tNoInv = NoInv.Text
        DG.Focus()
        New_Edit(13) = P04.Enabled
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)

        ' Users_Check(10) chooses a modeless editor instead of a modal one; with Show the
        ' Is_Save(13) check below runs straight away instead of after the editor closes.
        If Users_Check(10) = True Then FI.Show(Me) Else FI.ShowDialog(Me)

        If Is_Save(13) Then Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Opens FrmSMA7 for a new document of the kind in NoInv; T_NumRec = 0 tells it there is no
    ''' existing record.
    ''' </summary>
    Private Sub P05_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim FI As New FrmSMA7()

        Is_Save(13) = False
        tNoInv = NoInv.Text
        New_Edit(13) = True
        T_NumRec = 0

        If Users_Check(10) = True Then FI.Show(Me) Else FI.ShowDialog(Me)

        If Is_Save(13) Then Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Prints the grid with the four footer figures as the page footer.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = "* فواتير المشتريات والمصاريف *"
        Footer = TQty.Text & "    " & STotal.Text & "    " & SPaid.Text & "    " & SBalance.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub

    ''' <summary>
    ''' Resets the date range from Stock_L and reloads.
    ''' </summary>
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Get_Dates(FDate.Value, TDate.Value, "Stock_L")
        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' After the layout dialog accepts, the column lists are rebuilt before reloading so captions
    ''' and widths match the new column set.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 55
        FrmFixedA.ShowDialog(Me)
        If PassGo = True Then
            Call Get_Fields()
            Call Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelA.DG = DG
        ExpExcelA.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Reads the full rows for the current filters and picks report 69 for purchase invoices and
    ''' returns, 70 for expense invoices and 71 when no kind is chosen.
    ''' </summary>
    Private Sub P10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P10.Click
        Read_To_DataSet("SELECT * FROM Stock_L" & SWhere & TSFilter & " Order By [Date], [NumB]", "Stock_L", DS)
        If NoInv.Text = "فاتورة شراء" Or NoInv.Text = "مرتجع شراء" Then
            ClassReportA.Print_Crystal(DS, 69, True)
            DS.Clear()
        ElseIf NoInv.Text = "فاتورة مصروف" Then
            ClassReportA.Print_Crystal(DS, 70, True)
            DS.Clear()
        Else
            ClassReportA.Print_Crystal(DS, 71, True)
            DS.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Renumbers every document of the chosen kind in date order, giving NumB values 1, 2, 3 and so
    ''' on, and keeps the linked ACC_D records in step.
    ''' </summary>
    Private Sub P11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next

        Dim tNumInvE As String = ""
        If MsgBox(LMessage(19), vbQuestion + vbYesNo, STitle) = vbYes Then
            Cursor = System.Windows.Forms.Cursors.WaitCursor

            Open_Net()

            Dim tNumb, tNb As Integer
            tNumb = 1

            ' The whole kind is read, ignoring the grid's other filters; NoInv is never blank here
            ' because S_Enabled disables P11 in that case.
            Read_To_DataSet("SELECT * FROM [Stock_L] Where [NoInv] = '" & NoInv.Text & "' Order By [Date], [NumB]", "Stock_L", DS)
            For tNb = 0 To DS.Tables("Stock_L").Rows.Count - 1
                ' With Users_Check(4) on, new numbers are built from the counter, e.g. year value
                ' 7 and format "000" make the third document "7003"; otherwise each keeps its
                ' current NumInv.
                If Users_Check(4) = True Then
                    If Users_ACC_T_Year <> 0 And tUsers_ACC_T_InvDigit <> "" Then tNumInvE = Users_ACC_T_Year & tNumb.ToString(tUsers_ACC_T_InvDigit)
                    If Users_ACC_T_Year = 0 And tUsers_ACC_T_InvDigit <> "" Then tNumInvE = tNumb.ToString(tUsers_ACC_T_InvDigit)
                    If Users_ACC_T_Year <> 0 And tUsers_ACC_T_InvDigit = "" Then tNumInvE = Users_ACC_T_Year & tNumb
                    If Users_ACC_T_Year = 0 And tUsers_ACC_T_InvDigit = "" Then tNumInvE = tNumb
                Else
                    tNumInvE = DS.Tables("Stock_L").Rows(tNb)("NumInv").ToString
                End If

                Read_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & DS.Tables("Stock_L").Rows(tNb)("NumRec").ToString, "ACC_D", DS)
                ' A document with no ACC_D record gets a new one, filled from the Stock_L row with
                ' Code 9 and a NumB from Read_NumB_ACC_D; an existing record only gets the new
                ' number and note, and its ACC_E rows of Type 3 take the new document number.
                If DS.Tables("ACC_D").Rows.Count = 0 Then
                    Dim Number_B As Integer

                    Read_NumB_ACC_D(NoInv.Text, Number_B, TTi)

                    tNumInv = Add_Rec_Empty(12, "ACC_D")
                    Data_UpDate("ACC_D", "[NumB] = " & Number_B & ", [NumRec] = '" & Replace(tNumInvE, "'", "''") & "', [Date] = '" & Format(CDate(DS.Tables("Stock_L").Rows(tNb)("Date").ToString), S_Date) & "', [NumInv] = " & DS.Tables("Stock_L").Rows(tNb)("Number").ToString & ", [Code] = 9, [NoInv] = '" & Replace(DS.Tables("Stock_L").Rows(tNb)("NoInv").ToString, "'", "''") & "', [NoInvE] = '" & Replace(DS.Tables("Stock_L").Rows(tNb)("NoInvE").ToString, "'", "''") & "', [Money] = '" & Replace(DS.Tables("Stock_L").Rows(tNb)("Money").ToString, "'", "''") & "', [RMoney] = '" & Replace(DS.Tables("Stock_L").Rows(tNb)("RMoney").ToString, "'", "''") & "', [SolM] = " & DS.Tables("Stock_L").Rows(tNb)("SolM").ToString & ", [Note] = '" & Replace(DS.Tables("Stock_L").Rows(tNb)("Note").ToString, "'", "''") & "', [SSend] = '" & Replace(DS.Tables("Stock_L").Rows(tNb)("SSend").ToString, "'", "''") & "', [SSendE] = '" & Replace(DS.Tables("Stock_L").Rows(tNb)("SSendE").ToString, "'", "''") & "', [SP] = " & Change_To_String(CBool(DS.Tables("Stock_L").Rows(tNb)("SP").ToString)) & ", [Send] = " & Change_To_String(CBool(DS.Tables("Stock_L").Rows(tNb)("Send").ToString)), " Where [Number] = " & tNumInv)
                Else
                    tNumInv = DS.Tables("Stock_L").Rows(tNb)("NumRec").ToString
                    Data_UpDate("ACC_D", "[NumRec] = '" & Replace(tNumInvE, "'", "''") & "', [Note] = '" & Replace(DS.Tables("Stock_L").Rows(tNb)("Note").ToString, "'", "''") & "'", " Where [Number] = " & tNumInv)

                    Data_UpDate("ACC_E", "[SNumDoc] = '" & Replace(tNumInvE, "'", "''") & "'", " Where [NumDoc] = " & DS.Tables("Stock_L").Rows(tNb)("Number").ToString & " And [Type] = 3")
                End If

                T_NumRec = DS.Tables("Stock_L").Rows(tNb)("Number").ToString
                ' The Stock_L row stores the sequence, the new number and the ACC_D record number,
                ' so later deletes find the link through NumRec.
                Data_UpDate("Stock_L", "[NumB] = " & tNumb & ", [NumInv] = '" & Replace(tNumInvE, "'", "''") & "', [NumRec] = " & tNumInv, " Where [Number] = " & T_NumRec)

                ' The ACC_D table is emptied on each pass so the next document's record check
                ' starts from an empty table.
                DS.Tables("ACC_D").Clear()
                Application.DoEvents()
                tNumb = tNumb + 1

            Next
            DS.Clear()
            Call Flex_Ref()
            Close_Net()
            Cursor = System.Windows.Forms.Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Opens FrmSNA7 for a new document, marked by T_NumRec = 0, and reloads if the editor reports
    ''' a save.
    ''' </summary>
    Private Sub P12_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P12.Click
        On Error Resume Next
        Dim FI As New FrmSNA7()

        Is_Save(13) = False
        tNoInv = NoInv.Text
        New_Edit(13) = True
        T_NumRec = 0

        If Users_Check(10) = True Then FI.Show(Me) Else FI.ShowDialog(Me)

        If Is_Save(13) Then Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Changing the document kind reloads the grid, but not while Load is still setting NoInv.
    ''' </summary>
    Private Sub NoInv_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoInv.SelectedIndexChanged
        If Is_SP = False Then Exit Sub
        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter in any filter box or date picker applies the filters.
    ''' </summary>
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SName.KeyDown, SCode.KeyDown, FDate.KeyDown, TDate.KeyDown, Note.KeyDown, NumInv.KeyDown, Customer.KeyDown, SalesMan.KeyDown

        If e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If

    End Sub

    ''' <summary>
    ''' Any check box change reloads immediately; during load Flex_Ref's own Is_SP check stops the
    ''' query.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged

        Call Flex_Ref()
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        ' Enter opens the editor like a double-click; the key is suppressed so the grid does not
        ' first move to the next row and open the wrong document.
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True : Dim FI As New FrmSNA7()

            New_Edit(13) = P04.Enabled
            Is_Save(13) = False

            tNoInv = NoInv.Text
            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)

            If Users_Check(10) = True Then FI.Show(Me) Else FI.ShowDialog(Me)

            If Is_Save(13) Then Call Flex_Ref()
        End If
    End Sub

End Class
