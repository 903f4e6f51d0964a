''' <summary>
''' Lists Stock_F records in the grid DG, filtered by the date range, the text boxes, the CodeInv
''' choice and the check boxes, and shows summed cash, credit card, credit and total amounts under
''' the grid. Reading_Record builds the WHERE text into SWhere. Flex_Ref appends TSFilter from the
''' filter dialog, loads the rows into DT bound to DG, then runs a Sum query over the same WHERE
''' text for the totals. Is_SP stays False while Load sets default control values, so the change
''' handlers that call Flex_Ref do nothing until one explicit load at the end. The edit, new and
''' delete buttons pass their data to other forms through shared globals such as T_NumRec,
''' New_Edit(18) and Is_Save(18), and reload the grid when those forms report a save.
''' </summary>
Public Class FrmSAE2

    Dim Xi As Integer
    Dim DS As New DataSet
    Dim DT As New DataTable

    Dim Is_SP As Boolean = False
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    Dim TSFilter As String
    Dim SWhere As String
    Dim STable As String

    ''' <summary>
    ''' Builds the WHERE clause into the ByRef S1, overwriting any earlier value. Flex_Ref and the
    ''' totals queries reuse it as SWhere. Date literals use # delimiters for Access and quotes for
    ''' the other two types. If DatabaseType matches none of the three, S1 gets no "Where" and the
    ''' appended "And" terms follow the table name directly.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next

        If DatabaseType = DatabaseTypes.SQLServer Then
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If

        ' Quotes in the typed text are doubled so they stay inside the literal. An empty box gives
        ' Like '%%', which keeps every row whose column is not NULL.
        S1 &= " And [Name] Like '%" & Replace(SName.Text, "'", "''") & "%' And [Note] Like '%" & Replace(Note.Text, "'", "''") & "%' And [Customer] Like '%" & Replace(Customer.Text, "'", "''") & "%' And [NumInv] Like '%" & Replace(NumInv.Text, "'", "''") & "%' And [TPayE] Like '%" & Replace(TPay.Text, "'", "''") & "%'"

        ' CodeInv index 1, 2 and 3 select CodeInv 8, 9 and 10. Index 0, handled below, takes the
        ' whole 8 to 10 range. Any other index adds no CodeInv condition.
        If CodeInv.SelectedIndex = 1 Then S1 = S1 & " And [CodeInv] = 8"
        If CodeInv.SelectedIndex = 2 Then S1 = S1 & " And [CodeInv] = 9"
        If CodeInv.SelectedIndex = 3 Then S1 = S1 & " And [CodeInv] = 10"

        ' Val returns 0 for empty or non-numeric text, so PayTime only filters when it holds a
        ' non-zero number.
        If Val(PayTime.Text) <> 0 Then S1 = S1 & " And [PayTime] = " & Val(PayTime.Text)

        If CodeInv.SelectedIndex = 0 Then S1 = S1 & " And [CodeInv] >= 8 And [CodeInv] <= 10"

        ' SQL Server compares Send with the strings 'True' and 'False', and the other databases
        ' compare with boolean literals. If both Users_CheckL(107) and Users_CheckL(108) return
        ' False, both opposite conditions are added and no row can match. The same holds when
        ' CheckBox1 and CheckBox2 are both checked.
        If Not Users_CheckL(107) And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'False'"
        If Not Users_CheckL(107) And Not DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = False"

        If Not Users_CheckL(108) And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'True'"
        If Not Users_CheckL(108) And Not DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = True"

        If CheckBox1.Checked And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'True'"
        If CheckBox1.Checked And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = True"

        If CheckBox2.Checked And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'False'"
        If CheckBox2.Checked And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = False"

        If CheckBox3.Checked And DatabaseType = DatabaseTypes.Access Then S1 = S1 & " And [FPay] = #" & Format(FPay.Value, R_Date) & "#"
        If CheckBox3.Checked And DatabaseType <> DatabaseTypes.Access Then S1 = S1 & " And [FPay] = '" & Format(FPay.Value, R_Date) & "'"

        If CheckBox4.Checked And DatabaseType = DatabaseTypes.Access Then S1 = S1 & " And [FPay] <> #" & Format(FPay.Value, R_Date) & "#"
        If CheckBox4.Checked And DatabaseType <> DatabaseTypes.Access Then S1 = S1 & " And [FPay] <> '" & Format(FPay.Value, R_Date) & "'"

        ' CheckBox6, 7 and 8 stand for the parts SolD, SolPay - SolD and SolNet - SolPay, the same
        ' parts summed as cash, credit card and credit in Flex_Ref. A row is kept if any checked
        ' part is non-zero. With all three checked, or none, no condition is added.
        If Not CheckBox6.Checked And CheckBox7.Checked And CheckBox8.Checked Then
            S1 = S1 & " And ([SolPay] - [SolD] <> 0 Or [SolNet] - [SolPay] <> 0)"
        ElseIf CheckBox6.Checked And Not CheckBox7.Checked And CheckBox8.Checked Then
            S1 = S1 & " And ([SolD] <> 0 Or [SolNet] - [SolPay] <> 0)"
        ElseIf CheckBox6.Checked And CheckBox7.Checked And Not CheckBox8.Checked Then
            S1 = S1 & " And ([SolD] <> 0 Or [SolPay] - [SolD] <> 0)"
        ElseIf Not CheckBox6.Checked And Not CheckBox7.Checked And CheckBox8.Checked Then
            S1 = S1 & " And [SolNet] - [SolPay] <> 0"
        ElseIf Not CheckBox6.Checked And CheckBox7.Checked And Not CheckBox8.Checked Then
            S1 = S1 & " And [SolPay] - [SolD] <> 0"
        ElseIf CheckBox6.Checked And Not CheckBox7.Checked And Not CheckBox8.Checked Then
            S1 = S1 & " And [SolD] <> 0"
        End If

        If Not Is_SP Then S1 = S1 & " And [Number] = 0"

        ' For MySQL, the finished text goes through Replace_MySql after every condition has been
        ' appended, so the conversion covers the whole clause.
        If DatabaseType = DatabaseTypes.MySql Then S1 = Replace_MySql(S1)
    End Sub

    ''' <summary>
    ''' Rebuilds the four parallel lists that Flex_Size_Caption later uses to name and size the grid
    ''' columns. Entries at the same index describe the same column.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next

        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()

        ' Adds the Number column first, with width "0" and empty captions, so index 0 lines up
        ' with the [Number] column that Flex_Ref always selects ahead of STable.
        Field_List.Items.Add("Number")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 124)
    End Sub

    ''' <summary>
    ''' Reads the column lists, then places the form inside FrmMain with a 20-pixel margin. Setting
    ''' Width and Height raises SizeChanged, which lays out the controls inside the form.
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
    ''' Works out how far GroupBox1 grew or shrank and moves the right-hand controls by that amount.
    ''' For example, widening the form from 1000 to 1200 takes GroupBox1 from 960 to 1160, so Xi is
    ''' 200: DG and the text boxes gain 200 and the listed labels and check boxes shift 200 to the
    ''' right.
    ''' </summary>
    Private Sub FrmSAE2_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        On Error Resume Next

        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi

        DG.Width = DG.Width + Xi

        Label1.Left = Label1.Left + Xi
        CodeInv.Left = CodeInv.Left + Xi

        Label9.Left = Label9.Left + Xi
        Label6.Left = Label6.Left + Xi
        TPay.Left = TPay.Left + Xi
        CheckBox1.Left = CheckBox1.Left + Xi
        CheckBox2.Left = CheckBox2.Left + Xi
        CheckBox3.Left = CheckBox3.Left + Xi
        CheckBox4.Left = CheckBox4.Left + Xi
        CheckBox6.Left = CheckBox6.Left + Xi
        CheckBox7.Left = CheckBox7.Left + Xi
        CheckBox8.Left = CheckBox8.Left + Xi

        SName.Width = SName.Width + Xi
        Customer.Width = Customer.Width + Xi
        Note.Width = Note.Width + Xi

        SubTotal.Width = SubTotal.Width + Xi
        ' The grid height is whatever is left after the tool strip, the filter box and the totals
        ' strip, less a fixed 62.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62

        ' The five total labels split SubTotal's width equally. A width of 1000 gives each label
        ' 200.
        TQty.Width = SubTotal.Width / 5
        TCash.Width = SubTotal.Width / 5
        TCredit.Width = SubTotal.Width / 5
        TDebit.Width = SubTotal.Width / 5
        STotal.Width = SubTotal.Width / 5
    End Sub

    ''' <summary>
    ''' Enables the toolbar buttons from Users_CheckL results. Buttons that act on existing rows
    ''' stay disabled while the grid is empty. Flex_Ref and the delete handler call this after the
    ''' grid changes.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next

        P05.Enabled = Users_CheckL(103)

        If DG.RowCount > 0 Then
            P03.Enabled = Users_CheckL(104)
            P04.Enabled = Users_CheckL(102)

            P06.Enabled = Users_CheckL(105)
            P09.Enabled = Users_CheckL(105)
            P12.Enabled = Users_CheckL(105)

            P10.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
            P11.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        Else
            P03.Enabled = False
            P04.Enabled = False

            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False

            P10.Enabled = False
            P11.Enabled = False
            P12.Enabled = False
        End If
        ' Because this runs after the branch, P08 follows Users_CheckL even when the grid is
        ' empty, replacing the False set there.
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)

        ' An empty CodeInv text turns P05 and P10 off, overriding the values set above.
        If CodeInv.Text = "" Then P05.Enabled = False
        If CodeInv.Text = "" Then P10.Enabled = False

    End Sub

    ''' <summary>
    ''' Reloads the grid and the totals. It returns at once while Is_SP is False, so control changes
    ''' made during Load don't start queries.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next

        If Not Is_SP Then Exit Sub

        Me.Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)

        ' The binding is removed and DT emptied before the reload so that DT.Load fills a clean
        ' table rather than merging with the old rows.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()

        On Error GoTo Flex_Err
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New SqlClient.SqlCommand("SELECT [Number], " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", GSQLConnection)
            ' GSearch(5) keeps the same WHERE and ORDER BY but selects only Number.
            GSearch(5) = "SELECT [Number] FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]"
            GDR = GSQLCmd.ExecuteReader

            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            S_Enabled()

        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDb.OleDbCommand("SELECT [Number], " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", AccessConnection)
            GSearch(5) = "SELECT [Number] FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]"
            AccessDR = AccessCmd.ExecuteReader

            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            S_Enabled()

        ElseIf DatabaseType = DatabaseTypes.MySql Then
            ' The MySQL query leaves out the square brackets here, while the WHERE text has
            ' already been through Replace_MySql.
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT Number, " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By Date, NumB", MySQLConnection)
            GSearch(5) = "SELECT Number FROM Stock_F" & SWhere & TSFilter & " Order By Date, NumB"
            MyDR = MySQLCmd.ExecuteReader

            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            S_Enabled()
        End If
' Both the normal path and the error path reach this label, so column captions and totals are
' refreshed even after a failed load.
Flex_Next:
        On Error Resume Next

        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)

        TQty.Text = "Invoices Total : 0"
        STotal.Text = "Total Amount : 0"
        TCash.Text = "Cash : 0"
        TCredit.Text = "Credit Card : 0"
        TDebit.Text = "Credit : 0"

        ' Totals come from a Sum query over the same SWhere and TSFilter, reusing the command
        ' object created above, whose reader has already been closed. They are only queried when
        ' the grid has rows. Under Resume Next, a failed read leaves that figure at 0.
        If DG.RowCount > 0 Then
            TQty.Text = "Invoices Total : " & DG.Rows.Count
            Dim S1 As String = "Select Sum(SolNet) AS STotal, Sum(SolD) AS SCash, Sum(SolPay - SolD) As SCredit, Sum(SolNet - SolPay) As SDebit From Stock_F" & SWhere & TSFilter
            Dim TC As Double = 0
            Dim TT As Double = 0
            Dim TP As Double = 0
            Dim TD As Double = 0

            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = S1
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                TC = Math.Round(GDR.Item("SCash"), Users_Digits)
                TP = Math.Round(GDR.Item("SCredit"), Users_Digits)
                TD = Math.Round(GDR.Item("SDebit"), Users_Digits)
                TT = Math.Round(GDR.Item("STotal"), Users_Digits)
                GDR.Close()

            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = S1
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                TC = Math.Round(AccessDR.Item("SCash"), Users_Digits)
                TP = Math.Round(AccessDR.Item("SCredit"), Users_Digits)
                TD = Math.Round(AccessDR.Item("SDebit"), Users_Digits)
                TT = Math.Round(AccessDR.Item("STotal"), Users_Digits)
                AccessDR.Close()

            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = S1
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                TC = Math.Round(MyDR.Item("SCash"), Users_Digits)
                TP = Math.Round(MyDR.Item("SCredit"), Users_Digits)
                TD = Math.Round(MyDR.Item("SDebit"), Users_Digits)
                TT = Math.Round(MyDR.Item("STotal"), Users_Digits)
                MyDR.Close()
            End If

            ' Parts whose check box is cleared are taken out of the total and shown as 0, matching
            ' the row filter in Reading_Record. For example, STotal 100, SCash 60, SCredit 30 and
            ' SDebit 10 with only CheckBox6 checked give a total of 100 - 30 - 10 = 60, with
            ' credit card and credit shown as 0.
            If Not CheckBox6.Checked And CheckBox7.Checked And CheckBox8.Checked Then
                TT = Math.Round(TT - TC, Users_Digits) : TC = 0

            ElseIf CheckBox6.Checked And Not CheckBox7.Checked And CheckBox8.Checked Then
                TT = Math.Round(TT - TP, Users_Digits) : TP = 0

            ElseIf CheckBox6.Checked And CheckBox7.Checked And Not CheckBox8.Checked Then
                TT = Math.Round(TT - TD, Users_Digits) : TD = 0

            ElseIf Not CheckBox6.Checked And Not CheckBox7.Checked And CheckBox8.Checked Then
                TT = Math.Round(TT - TC - TP, Users_Digits) : TC = 0 : TP = 0

            ElseIf Not CheckBox6.Checked And CheckBox7.Checked And Not CheckBox8.Checked Then
                TT = Math.Round(TT - TC - TD, Users_Digits) : TC = 0 : TD = 0

            ElseIf CheckBox6.Checked And Not CheckBox7.Checked And Not CheckBox8.Checked Then
                TT = Math.Round(TT - TP - TD, Users_Digits) : TP = 0 : TD = 0
            End If


            TDebit.Text = "Credit : " & TD
            TCash.Text = "Cash : " & TC
            TCredit.Text = "Credit Card : " & TP
            STotal.Text = "Total Amount : " & TT
        End If
        Me.Cursor = Cursors.Default
        Exit Sub
' After showing the error, execution resumes at Flex_Fail. That code closes the reader for the
' active database type, updates the buttons and jumps back to Flex_Next.
Flex_Err:
        MsgBox(Err.Description, vbCritical, STitle)
        Resume Flex_Fail
Flex_Fail:
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then GDR.Close()
        If DatabaseType = DatabaseTypes.Access Then AccessDR.Close()
        If DatabaseType = DatabaseTypes.MySql Then MyDR.Close()
        S_Enabled()
        GoTo Flex_Next
    End Sub

    ''' <summary>
    ''' Runs for each cell as it is formatted and sets grid-wide styles, giving the rows alternating
    ''' PowderBlue and White backgrounds.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.PowderBlue
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub FrmSAE2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Is_SP is held False while dates, check boxes, CodeInv and TPay are set, because their change
    ''' handlers call Flex_Ref. After that, it is set True and the grid loads once.
    ''' </summary>
    Private Sub FrmSAE2_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Is_SP = False
        TSFilter = ""
        Auto_Size()
        Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        CheckBox6.Checked = True
        CheckBox7.Checked = True
        CheckBox8.Checked = True

        CodeInv.SelectedIndex = FoFo
        TPay.Text = To_English(Users_Kind)
        Is_SP = True
        Flex_Ref()
    End Sub

    Private Sub FrmSAE2_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    ''' <summary>
    ''' Closes the form.
    ''' </summary>
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens FrmFilterE with T_NumRec set to 124. If PassGo is True afterwards, SFilter becomes
    ''' TSFilter, which every query appends directly after SWhere.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 124
        FrmFilterE.ShowDialog(Me)
        If PassGo = True Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected invoices and their linked rows. A confirmation is asked only when
    ''' Users_Check(1) is True, and otherwise the delete goes ahead as if Yes (6) had been answered.
    ''' T_NumRec holds the answer first and then each record Number.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next

        If Users_Check(1) Then
            T_NumRec = MsgBox(LMessage(6), vbYesNo + vbCritical, STitle)
        Else
            T_NumRec = 6
        End If

        If T_NumRec = 6 Then
            Me.Cursor = Cursors.WaitCursor

            Open_Net()

            On Error GoTo P03_Err
            Dim MyRow As DataGridViewRow
            ' For each selected row, column 0 holds the Stock_F Number. NumRec from that record
            ' gives the ACC_D Number, which is removed along with the Stock_F, Stock_I and Stock_D
            ' rows. RemoveItemsAndAccountsBalance is called before any of the deletes.
            For Each MyRow In DG.SelectedRows
                T_NumRec = DG(0, MyRow.Index).Value
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [Number] = " & T_NumRec, "Stock_F", DS)

                tNumInv = DS.Tables("Stock_F").Rows(0).Item("NumRec").ToString

                RemoveItemsAndAccountsBalance(T_NumRec, tNumInv, 0, 0)

                Data_Delete("ACC_D", " Where [Number] = " & tNumInv)
                Data_Delete("Stock_F", " Where [Number] = " & T_NumRec)
                Data_Delete("Stock_I", " Where [Number] = " & T_NumRec)
                Data_Delete("Stock_D", " Where [NumInv] = 0 And [CodeA] = '' And [UPrice] = " & tNumInv)
                RemoveVouchersBalance(T_NumRec, 0)
                ' DS is cleared each pass so that Rows(0) on the next pass reads the record just
                ' fetched.
                DS.Clear()
                Application.DoEvents()
                DG.Rows.RemoveAt(MyRow.Index)
            Next
            On Error Resume Next
            Me.Cursor = Cursors.Default

            S_Enabled()

            Close_Net()

            TQty.Text = "Invoices Total : 0"
            STotal.Text = "Total Amount : 0"
            TCash.Text = "Cash : 0"
            TCredit.Text = "Credit Card : 0"
            TDebit.Text = "Credit : 0"

            ' Recomputes the totals the same way Flex_Ref does. SWhere is not rebuilt, so it uses
            ' the filter from the last reload.
            If DG.RowCount > 0 Then
                TQty.Text = "Invoices Total : " & DG.Rows.Count
                Dim S1 As String = "Select Sum(SolNet) AS STotal, Sum(SolD) AS SCash, Sum(SolPay - SolD) As SCredit, Sum(SolNet - SolPay) As SDebit From Stock_F" & SWhere & TSFilter
                Dim TC As Double = 0
                Dim TT As Double = 0
                Dim TP As Double = 0
                Dim TD As Double = 0

                If DatabaseType = DatabaseTypes.SQLServer Then
                    GSQLCmd.CommandText = S1
                    GDR = GSQLCmd.ExecuteReader
                    GDR.Read()
                    TC = Math.Round(GDR.Item("SCash"), Users_Digits)
                    TP = Math.Round(GDR.Item("SCredit"), Users_Digits)
                    TD = Math.Round(GDR.Item("SDebit"), Users_Digits)
                    TT = Math.Round(GDR.Item("STotal"), Users_Digits)
                    GDR.Close()

                ElseIf DatabaseType = DatabaseTypes.Access Then
                    AccessCmd.CommandText = S1
                    AccessDR = AccessCmd.ExecuteReader
                    AccessDR.Read()
                    TC = Math.Round(AccessDR.Item("SCash"), Users_Digits)
                    TP = Math.Round(AccessDR.Item("SCredit"), Users_Digits)
                    TD = Math.Round(AccessDR.Item("SDebit"), Users_Digits)
                    TT = Math.Round(AccessDR.Item("STotal"), Users_Digits)
                    AccessDR.Close()

                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySQLCmd.CommandText = S1
                    MyDR = MySQLCmd.ExecuteReader
                    MyDR.Read()
                    TC = Math.Round(MyDR.Item("SCash"), Users_Digits)
                    TP = Math.Round(MyDR.Item("SCredit"), Users_Digits)
                    TD = Math.Round(MyDR.Item("SDebit"), Users_Digits)
                    TT = Math.Round(MyDR.Item("STotal"), Users_Digits)
                    MyDR.Close()
                End If

                If Not CheckBox6.Checked And CheckBox7.Checked And CheckBox8.Checked Then
                    TT = Math.Round(TT - TC, Users_Digits) : TC = 0

                ElseIf CheckBox6.Checked And Not CheckBox7.Checked And CheckBox8.Checked Then
                    TT = Math.Round(TT - TP, Users_Digits) : TP = 0

                ElseIf CheckBox6.Checked And CheckBox7.Checked And Not CheckBox8.Checked Then
                    TT = Math.Round(TT - TD, Users_Digits) : TD = 0

                ElseIf Not CheckBox6.Checked And Not CheckBox7.Checked And CheckBox8.Checked Then
                    TT = Math.Round(TT - TC - TP, Users_Digits) : TC = 0 : TP = 0

                ElseIf Not CheckBox6.Checked And CheckBox7.Checked And Not CheckBox8.Checked Then
                    TT = Math.Round(TT - TC - TD, Users_Digits) : TC = 0 : TD = 0

                ElseIf CheckBox6.Checked And Not CheckBox7.Checked And Not CheckBox8.Checked Then
                    TT = Math.Round(TT - TP - TD, Users_Digits) : TP = 0 : TD = 0
                End If

                TDebit.Text = "Credit : " & TD
                TCash.Text = "Cash : " & TC
                TCredit.Text = "Credit Card : " & TP
                STotal.Text = "Total Amount : " & TT
            End If
        End If
        Exit Sub
' On error, the grid is reloaded from the database so it shows what was actually deleted before
' the failure, and the connection is closed.
P03_Err:
        MsgBox(Err.Description, vbCritical, STitle)
        Resume P03_Fail
P03_Fail:
        On Error Resume Next
        DS.Clear()
        Flex_Ref()
        Close_Net()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Opens FrmSNE2 on the current row, from either the button or a double-click on the grid. The
    ''' row Number, CodeInv text, TPay text and P04's enabled state reach FrmSNE2 through globals.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next

        If DG.RowCount = 0 Then Exit Sub

        Dim Frm As FrmSNE2
        Frm = New FrmSNE2
        Is_Save(18) = False
        tNoInv = CodeInv.Text

        DG.Focus()

        New_Edit(18) = P04.Enabled

        tTPay = TPay.Text

        T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)
        ' Users_Check(10) picks a modeless or a modal form. Only with ShowDialog does the
        ' Is_Save(18) check below run after FrmSNE2 has closed.
        If Users_Check(10) Then
            Frm.Show(Me)
        Else
            Frm.ShowDialog(Me)
        End If
        If Is_Save(18) Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Opens FrmSNE2 for a new record: T_NumRec is 0 and New_Edit(18) is True. The grid reloads if
    ''' Is_Save(18) comes back True.
    ''' </summary>
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next

        Dim Frm As FrmSNE2
        Frm = New FrmSNE2

        tNoInv = CodeInv.Text
        New_Edit(18) = True
        T_NumRec = 0
        Is_Save(18) = False

        tTPay = TPay.Text
        If Users_Check(10) Then
            Frm.Show(Me)
        Else
            Frm.ShowDialog(Me)
        End If
        If Is_Save(18) Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Header and Footer are globals read by the printer class. The footer repeats the current
    ''' total labels, so it shows the figures from the last reload.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = "* Point of Sale Cash *"
        Footer = TQty.Text & "    " & TCash.Text & "    " & TCredit.Text & "    " & TDebit.Text & "    " & STotal.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub

    ''' <summary>
    ''' Calls Get_Dates with the two date values and Stock_F, then reloads.
    ''' </summary>
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Opens FrmFixedE with T_NumRec set to 124. If it is accepted, the column lists are rebuilt
    ''' before the reload so captions and widths match the new layout.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 124
        FrmFixedE.ShowDialog(Me)

        If PassGo = True Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelE.DG = DG
        ExpExcelE.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Passes the date range to FrmCollE through globals. FoFo is CodeInv's index plus 7, so
    ''' indexes 1, 2 and 3 give 8, 9 and 10, the same codes Reading_Record filters on, and index 0
    ''' gives 7.
    ''' </summary>
    Private Sub P10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P10.Click
        Dim Frm As FrmCollE
        Frm = New FrmCollE
        F_Date = FDate.Value
        T_Date = TDate.Value
        FoFo = CodeInv.SelectedIndex + 7
        Frm.ShowDialog(Me)
        If PassGo = True Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Renumbers every Stock_F record with CodeInv 0 or 8 and above, in date and NumB order,
    ''' starting NumB at 1. It then creates or updates the linked ACC_D row and writes the new
    ''' numbers back to Stock_F. The local tNoInv hides any outer variable of that name within this
    ''' method.
    ''' </summary>
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next

        Dim TDoc As String = ""
        Dim tNumB, i As Integer
        Dim tNoInv As Integer

        If MsgBox(LMessage(19), vbYesNo + vbQuestion, STitle) = vbYes Then
            Me.Cursor = Cursors.WaitCursor

            Open_Net()

            tNumB = 1
            On Error GoTo P11_Err
            Read_To_DataSet("SELECT * FROM [Stock_F] Where [CodeInv] = 0 Or [CodeInv] >= 8 Order By [Date], [NumB]", "Stock_F", DS)

            For i = 0 To DS.Tables("Stock_F").Rows.Count - 1
                ' The CodeInv text is compared with 8 as a number. Codes 8 and above give ACC_D
                ' code 8, and code 0 gives 0 + 5 = 5.
                If DS.Tables("Stock_F").Rows(i).Item("CodeInv").ToString >= 8 Then
                    tNoInv = 8
                Else
                    tNoInv = Val(DS.Tables("Stock_F").Rows(i).Item("CodeInv").ToString) + 5
                End If

                ' When Users_Check(4) is True, the document number is rebuilt from the counter,
                ' with an optional Users_ACC_T_Year prefix and an optional format. For example, a
                ' prefix of 7, a format of "0000" and tNumB 3 give "70003". Otherwise the existing
                ' NumInv is kept.
                If Users_Check(4) Then
                    If Users_ACC_T_Year <> 0 And tUsers_ACC_T_InvDigit <> "" Then
                        TDoc = Users_ACC_T_Year & tNumB.ToString(tUsers_ACC_T_InvDigit)

                    ElseIf Users_ACC_T_Year = 0 And tUsers_ACC_T_InvDigit <> "" Then
                        TDoc = tNumB.ToString(tUsers_ACC_T_InvDigit)

                    ElseIf Users_ACC_T_Year <> 0 And tUsers_ACC_T_InvDigit = "" Then
                        TDoc = Users_ACC_T_Year & tNumB

                    Else
                        TDoc = tNumB
                    End If
                Else
                    TDoc = DS.Tables("Stock_F").Rows(i).Item("NumInv").ToString
                End If

                Read_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & DS.Tables("Stock_F").Rows(i).Item("NumRec").ToString, "ACC_D", DS)

                ' If no ACC_D row has this record's NumRec, a new one is added with Add_Rec_Empty
                ' and filled from the Stock_F row. tNumInv takes the new row's Number so Stock_F
                ' can be linked to it below.
                If DS.Tables("ACC_D").Rows.Count = 0 Then
                    Dim NumBI As Integer
                    Read_NumB_ACC_D(DS.Tables("Stock_F").Rows(i).Item("NoInv").ToString, NumBI, TTi)
                    tNumInv = Add_Rec_Empty(12, "ACC_D")
                    Data_UpDate("ACC_D", "[NumB] = " & NumBI & _
                                       ", [Code] = " & tNoInv & _
                                       ", [NumRec] = '" & Replace(TDoc, "'", "''") & _
                                       "', [Date] = '" & Format(CDate(DS.Tables("Stock_F").Rows(i).Item("Date").ToString), S_Date) & _
                                       "', [NumInv] = " & DS.Tables("Stock_F").Rows(i).Item("Number").ToString & _
                                       ", [NoInv] = '" & Replace(DS.Tables("Stock_F").Rows(i).Item("NoInv").ToString, "'", "''") & _
                                       "', [NoInvE] = '" & Replace(DS.Tables("Stock_F").Rows(i).Item("NoInvE").ToString, "'", "''") & _
                                       "', [Money] = '" & Replace(DS.Tables("Stock_F").Rows(i).Item("Money").ToString, "'", "''") & _
                                       "', [RMoney] = '" & Replace(DS.Tables("Stock_F").Rows(i).Item("RMoney").ToString, "'", "''") & _
                                       "', [SolM] = " & DS.Tables("Stock_F").Rows(i).Item("SolM").ToString & _
                                       ", [Note] = '" & Replace(DS.Tables("Stock_F").Rows(i).Item("Note").ToString, "'", "''") & _
                                       "', [SSend] = '" & Replace(DS.Tables("Stock_F").Rows(i).Item("SSend").ToString, "'", "''") & _
                                       "', [SSendE] = '" & Replace(DS.Tables("Stock_F").Rows(i).Item("SSendE").ToString, "'", "''") & _
                                       "', [SP] = " & _
                       Change_To_String(CBool(DS.Tables("Stock_F").Rows(i).Item("SP").ToString)) & _
                                       ", [Send] = " & _
                 Change_To_String(CBool(DS.Tables("Stock_F").Rows(i).Item("Send").ToString)), _
                                       " Where [Number] = " & tNumInv)
                Else
                    ' If the ACC_D row exists, only its document number and note are refreshed,
                    ' along with SNumDoc in the ACC_E rows of Type 0 for this record.
                    tNumInv = DS.Tables("Stock_F").Rows(i).Item("NumRec").ToString
                    Data_UpDate("ACC_D", "[NumRec] = '" & Replace(TDoc, "'", "''") & _
                                         "', [Note] = '" & Replace(DS.Tables("Stock_F").Rows(i).Item("Note").ToString, "'", "''") & "'", _
                                         " Where [Number] = " & tNumInv)

                    Data_UpDate("ACC_E", "[SNumDoc] = '" & Replace(TDoc, "'", "''") & "'", " Where [NumDoc] = " & _
                DS.Tables("Stock_F").Rows(i).Item("Number").ToString & " And [Type] = 0")
                End If

                T_NumRec = DS.Tables("Stock_F").Rows(i).Item("Number").ToString
                ' Writes the new sequence number, the document text and the ACC_D link back to the
                ' Stock_F record.
                Data_UpDate("Stock_F", "[NumB] = " & tNumB & _
                                       ", [NumInv] = '" & Replace(TDoc, "'", "''") & _
                                       "', [NumRec] = " & tNumInv, " Where [Number] = " & T_NumRec)
                ' The ACC_D table is emptied each pass before the next lookup into the same
                ' DataSet table.
                DS.Tables("ACC_D").Clear()
                Application.DoEvents()
                tNumB = tNumB + 1
            Next
            On Error Resume Next
            DS.Clear()
            Flex_Ref()

            Close_Net()
            Me.Cursor = Cursors.Default
        End If
        Exit Sub
' On error, the grid is reloaded from the database so it reflects the rows already renumbered, and
' the connection is closed.
P11_Err:
        MsgBox(Err.Description, vbCritical, STitle)
        Resume P11_Fail
P11_Fail:
        On Error Resume Next
        DS.Clear()
        Flex_Ref()
        Close_Net()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Reads the full rows for the current filter into DS, prints them with ClassReportE using
    ''' report number 157, then clears DS.
    ''' </summary>
    Private Sub P12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P12.Click
        Read_To_DataSet("SELECT * FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", "Stock_F", DS)
        ClassReportE.Print_Crystal(DS, 157, True)

        DS.Clear()
    End Sub

    ''' <summary>
    ''' Pressing Enter in any of these filter controls reloads the grid.
    ''' </summary>
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SName.KeyDown, Customer.KeyDown, Note.KeyDown, NumInv.KeyDown, FDate.KeyDown, TDate.KeyDown, PayTime.KeyDown, TPay.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Any change to these check boxes reloads the grid. During Load this has no effect until Is_SP
    ''' is True.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox6.CheckedChanged, CheckBox7.CheckedChanged, CheckBox8.CheckedChanged
        Flex_Ref()
    End Sub

    Private Sub TPay_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TPay.SelectedIndexChanged, CodeInv.SelectedIndexChanged
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Pressing Enter on a row opens FrmSNE2 in the same way as P04_Click. The key is suppressed so
    ''' the grid takes no other action on it.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim Frm As FrmSNE2
            Frm = New FrmSNE2
            Is_Save(18) = False
            tNoInv = CodeInv.Text
            New_Edit(18) = P04.Enabled

            tTPay = TPay.Text

            T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)
            If Users_Check(10) Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If

            If Is_Save(18) Then Flex_Ref()
        End If
    End Sub
End Class
