''' <summary>
''' Shows a sales summary for a date range, grouped by item group and by invoice type, with payment,
''' discount, tax and total figures underneath. Any filter change leads to Flex_Ref. Flex_Ref calls
''' Reading_Record to rebuild the shared WHERE clause in SWhere, loads the grouped rows into DT,
''' which is bound to DG, and then fills the Cash…Total fields from a second aggregate query.
''' PrintPageHandler reuses SWhere, the grid rows and those fields, so it reflects the most recent
''' refresh. Is_SP stays False while Load sets up the controls, so their change events don't start a
''' refresh until setup is done.
''' </summary>
Public Class FrmBAA72
    ''' <summary>
    ''' SWhere is written by Reading_Record and read again by the totals query and by
    ''' PrintPageHandler. STable and SGroupBy hold the select list and the grouping for the grid
    ''' query. Is_SP gates event-driven refreshes and also decides whether the [Number] = 0
    ''' condition is added.
    ''' </summary>
    Private SWhere As String, DT As New DataTable, STable As String, SGroupBy As String, Is_SP As Boolean = False
    ''' <summary>
    ''' Totals from the last refresh after the payment checkbox adjustments. They drive the label
    ''' captions, label visibility, label widths and the bottom block of the printed report.
    ''' </summary>
    Private Cash As Double, Credit As Double, Debit As Double, Discount As Double, VAT As Double, Other As Double, Total As Double

    ''' <summary>
    ''' Writes the full WHERE clause into SS by reference. It always starts with " Where" and a date
    ''' range, and every later condition is appended as " And …", so callers can add further " And"
    ''' terms after it.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        On Error Resume Next

        ' Both date bounds are inclusive, and the literal syntax depends on the engine: quoted
        ' strings for SQL Server and MySQL, #…# for Access.
        If DatabaseType = DatabaseTypes.SQLServer Then
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            SS = " Where [Date] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        End If

        ' An unchecked box drops its invoice type (8, 9 or 10). No box excludes codes above 10,
        ' because the later condition only requires CodeInv >= 8.
        If CheckBox1.Checked = False Then SS &= " And [CodeInv] <> 8"
        If CheckBox2.Checked = False Then SS &= " And [CodeInv] <> 9"
        If CheckBox3.Checked = False Then SS &= " And [CodeInv] <> 10"

        ' Payment parts: CheckBox6 stands for the cash part SolD, CheckBox7 for SolPay − SolD, and
        ' CheckBox8 for SolNet − SolPay. A row is kept if any checked part is non-zero. When all
        ' three boxes are checked, or none is, no condition is added. For example, with 6 off and
        ' 7 and 8 on, a row with SolD 30, SolPay 30 and SolNet 30 is dropped, because both checked
        ' parts are zero.
        If CheckBox6.Checked = False And CheckBox7.Checked = True And CheckBox8.Checked = True Then
            SS &= " And ([SolPay] - [SolD] <> 0 Or [SolNet] - [SolPay] <> 0)"
        ElseIf CheckBox6.Checked = True And CheckBox7.Checked = False And CheckBox8.Checked = True Then
            SS &= " And ([SolD] <> 0 Or [SolNet] - [SolPay] <> 0)"
        ElseIf CheckBox6.Checked = True And CheckBox7.Checked = True And CheckBox8.Checked = False Then
            SS &= " And ([SolD] <> 0 Or [SolPay] - [SolD] <> 0)"
        ElseIf CheckBox6.Checked = False And CheckBox7.Checked = False And CheckBox8.Checked = True Then
            SS &= " And [SolNet] - [SolPay] <> 0"
        ElseIf CheckBox6.Checked = False And CheckBox7.Checked = True And CheckBox8.Checked = False Then
            SS &= " And [SolPay] - [SolD] <> 0"
        ElseIf CheckBox6.Checked = True And CheckBox7.Checked = False And CheckBox8.Checked = False Then
            SS &= " And [SolD] <> 0"
        End If

        ' On SQL Server the Send comparison uses the string 'True' or 'False'; the other engines
        ' compare against a bare boolean literal. CheckBox4 and CheckBox5 each add their condition
        ' on their own.
        If CheckBox4.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then
            SS &= " And [Send] = 'True'"
        End If
        If CheckBox4.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then
            SS &= " And [Send] = True"
        End If

        If CheckBox5.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then
            SS &= " And [Send] = 'False'"
        End If
        If CheckBox5.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then
            SS &= " And [Send] = False"
        End If

        ' An empty TPay matches every non-null TPay. Single quotes, and for MySQL backslashes, are
        ' doubled inside the literal.
        SS &= " And [TPay] Like '%" & Replace(If(DatabaseType = DatabaseTypes.MySql, Replace(TPay.Text, "\", "\\"), TPay.Text), "'", "''") & "%'" & " And [CodeInv] >= 8"
        ' An empty UserName, including the blank entry Load adds to the list, adds no user
        ' condition. Quotes and backslashes are escaped the same way as for TPay.
        If UserName.Text <> "" Then
            SS &= " And [UserName] = " & "'" & Replace(If(DatabaseType = DatabaseTypes.MySql, Replace(UserName.Text, "\", "\\"), UserName.Text), "'", "''") & "'"
        End If

        ' Added only while Is_SP is False. Load sets Is_SP to True before its own refresh.
        If Is_SP = False Then
            SS &= " And [Number] = " & 0
        End If

        ' The finished MySQL clause goes through Replace_MySql, like every other MySQL fragment
        ' built in this form.
        If DatabaseType = DatabaseTypes.MySql Then
            SS = Replace_MySql(SS)
        End If
    End Sub

    ''' <summary>
    ''' The print, export and receipt buttons are enabled only when the grid has rows, and then only
    ''' if Users_CheckL(162) allows them.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next

        If DG.RowCount > 0 Then
            P06.Enabled = Users_CheckL(162)
            P09.Enabled = Users_CheckL(162)
            P10.Enabled = Users_CheckL(162)
        Else
            P06.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the whole report: the WHERE clause, the grid query and binding, the column layout,
    ''' the totals, and the visibility and width of the total labels. The handlers call it after any
    ''' filter change, so it must not depend on earlier grid state.
    ''' </summary>
    Private Sub Flex_Ref()
        ' Any failing statement is skipped and the next one runs. This is why the cursor is still
        ' reset at the end even if a query fails.
        On Error Resume Next

        Cursor = Cursors.WaitCursor

        ' SWhere has to be rebuilt before either query. Both queries here, and the later printing,
        ' depend on it.
        Reading_Record(SWhere)

        ' The grid is detached from DT before DT is emptied and reloaded. It is bound again after
        ' the new rows are loaded.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        DT.Clear()

        If DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql Then
            ' SQtyOut sums QtyOut only for outgoing lines: QtyIn must be 0, and NoInv must not
            ' equal the fixed marker text. The result is rounded to Users_Digits decimals.
            STable = "[SGroup], Round(Sum(CASE WHEN [NoInv] <> 'أول المدة' And [QtyIn] = 0 THEN [QtyOut] ELSE 0 END), " & Users_Digits & ") AS SQtyOut"

        ElseIf DatabaseType = DatabaseTypes.Access Then
            STable = "[SGroup], Round(Sum(IIf([NoInv] <> 'أول المدة' And [QtyIn] = 0, [QtyOut], 0)), " & Users_Digits & ") AS SQtyOut"
        End If

        If DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql Then
            ' Users_Check(33) decides whether SumOut multiplies or divides GG_Total by SolM. With
            ' GG_Total 10 and SolM 2, a line contributes 20 in the first case and 5 in the second.
            If Users_Check(33) = True Then
                STable &= ", Round(Sum(CASE WHEN [NoInv] <> 'أول المدة' And [QtyIn] = 0 THEN GG_Total * [SolM] ELSE 0 END), " & Users_Digits & ") AS SumOut"
            Else
                STable &= ", Round(Sum(CASE WHEN [NoInv] <> 'أول المدة' And [QtyIn] = 0 THEN GG_Total / [SolM] ELSE 0 END), " & Users_Digits & ") AS SumOut"
            End If
        ElseIf DatabaseType = DatabaseTypes.Access Then
            If Users_Check(33) = True Then
                STable &= ", Round(Sum(IIf([NoInv] <> 'أول المدة' And [QtyIn] = 0, GG_Total * [SolM], 0)), " & Users_Digits & ") AS SumOut"
            Else
                STable &= ", Round(Sum(IIf([NoInv] <> 'أول المدة' And [QtyIn] = 0, GG_Total / [SolM], 0)), " & Users_Digits & ") AS SumOut"
            End If
        End If

        If DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql Then
            ' CodeInv 8 and 9 get their own labels, and every other code gets the third label. The
            ' raw CodeInv is appended as the fifth column so printing can query totals per type.
            STable &= ", CASE WHEN [CodeInv] = 8 THEN 'طاولات' WHEN [CodeInv] = 9 THEN 'سفري' ELSE 'توصيل' END AS SCodeInv"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            STable &= ", IIf([CodeInv] = 8, 'طاولات', IIf ([CodeInv] = 9, 'سفري', 'توصيل')) AS SCodeInv"
        End If
        STable &= ", [CodeInv]"

        If DatabaseType = DatabaseTypes.MySql Then
            STable = Replace_MySql(STable)
        End If

        ' The label expression is repeated in Group By because it is not an aggregate in the
        ' select list. It must stay identical to the expression in STable.
        If DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql Then
            SGroupBy = " Group By [SGroup], CASE WHEN [CodeInv] = 8 THEN 'طاولات' WHEN [CodeInv] = 9 THEN 'سفري' ELSE 'توصيل' END, [CodeInv]"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            SGroupBy = " Group By [SGroup], IIf([CodeInv] = 8, 'طاولات', IIf([CodeInv] = 9, 'سفري', 'توصيل')), [CodeInv]"
        End If
        If DatabaseType = DatabaseTypes.MySql Then
            SGroupBy = Replace_MySql(SGroupBy)
        End If

        ' Grid rows come from Stock_F_G with an extra TypeE = '' condition. They are ordered by
        ' CodeInv first, so the rows of each invoice type are contiguous, which PrintPageHandler
        ' needs for its section breaks.
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New SqlClient.SqlCommand("SELECT " & STable & " FROM Stock_F_G" & SWhere & " And TypeE = ''" & SGroupBy & " Order By [CodeInv], [SGroup]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            S_Enabled()

        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDb.OleDbCommand("SELECT " & STable & " FROM Stock_F_G" & SWhere & " And TypeE = ''" & SGroupBy & " Order By [CodeInv], [SGroup]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            S_Enabled()

        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT " & STable & " FROM Stock_F_G" & SWhere & " And TypeE = ''" & SGroupBy & " Order By CodeInv, SGroup", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            S_Enabled()
        End If

        ' The column indexes follow the select order: SGroup, SQtyOut, SumOut, SCodeInv, CodeInv.
        ' PrintPageHandler reads the rows by these same indexes.
        DG.Columns(0).HeaderText = "المجموعة"
        DG.Columns(1).HeaderText = "الكمية"
        DG.Columns(2).HeaderText = "القيمة الإجمالية"
        DG.Columns(3).HeaderText = "نوع الفاتورة"
        DG.Columns(4).HeaderText = "CodeInv"

        DG.Columns(4).Visible = False

        DG.Columns(1).Width = 70
        DG.Columns(2).Width = 120

        ' Sorting is disabled, so the grid keeps the query order that groups rows by invoice type.
        DG.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
        DG.Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable
        DG.Columns(2).SortMode = DataGridViewColumnSortMode.NotSortable
        DG.Columns(3).SortMode = DataGridViewColumnSortMode.NotSortable
        DG.Columns(4).SortMode = DataGridViewColumnSortMode.NotSortable

        DG.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        ' Reset first. When the grid is empty the totals block is skipped, every value stays 0,
        ' and every label is hidden below.
        Cash = 0 : Credit = 0 : Debit = 0 : Discount = 0 : VAT = 0 : Other = 0 : Total = 0
        If DG.RowCount > 0 Then
            ' Totals come from Stock_F under the same SWhere, without the TypeE condition. Cash is
            ' SolD, Credit is SolPay − SolD and Debit is SolNet − SolPay, so the three add up to
            ' SolNet. For example, SolD 30, SolPay 50 and SolNet 80 give cash 30, credit 20, debit
            ' 30 and total 80.
            Dim SS3 As String = "Select Sum(SolNet) AS STotal, Sum(SolH) AS SSolH, Sum(MVAT) AS SMVAT, Sum(SolOther) AS SSolOther, Sum(SolD) AS SCash, Sum(SolPay - SolD) As SCredit, Sum(SolNet - SolPay) As SDebit From Stock_F" & SWhere

            If DatabaseType = DatabaseTypes.SQLServer Then
                ' This reuses the command object created for the grid query a few lines above,
                ' only replacing its text.
                GSQLCmd.CommandText = SS3
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()

                Cash = Math.Round(GDR("SCash"), Users_Digits)
                Credit = Math.Round(GDR("SCredit"), Users_Digits)
                Debit = Math.Round(GDR("SDebit"), Users_Digits)

                Discount = Math.Round(GDR("SSolH"), Users_Digits)
                VAT = Math.Round(GDR("SMVAT"), Users_Digits)
                Other = Math.Round(GDR("SSolOther"), Users_Digits)
                Total = Math.Round(GDR("STotal"), Users_Digits)

                GDR.Close()

            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = SS3
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()

                Cash = Math.Round(AccessDR("SCash"), Users_Digits)
                Credit = Math.Round(AccessDR("SCredit"), Users_Digits)
                Debit = Math.Round(AccessDR("SDebit"), Users_Digits)

                Discount = Math.Round(AccessDR("SSolH"), Users_Digits)
                VAT = Math.Round(AccessDR("SMVAT"), Users_Digits)
                Other = Math.Round(AccessDR("SSolOther"), Users_Digits)
                Total = Math.Round(AccessDR("STotal"), Users_Digits)

                AccessDR.Close()

            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = SS3
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()

                Cash = Math.Round(MyDR("SCash"), Users_Digits)
                Credit = Math.Round(MyDR("SCredit"), Users_Digits)
                Debit = Math.Round(MyDR("SDebit"), Users_Digits)

                Discount = Math.Round(MyDR("SSolH"), Users_Digits)
                VAT = Math.Round(MyDR("SMVAT"), Users_Digits)
                Other = Math.Round(MyDR("SSolOther"), Users_Digits)
                Total = Math.Round(MyDR("STotal"), Users_Digits)

                MyDR.Close()
            End If

            ' Mirrors the payment filter in Reading_Record. A kept row can still carry amounts in
            ' an unchecked part, so each unchecked part's sum is taken out of Total and zeroed.
            ' With the example above and only CheckBox6 off, Total becomes 80 − 30 = 50 and Cash
            ' becomes 0.
            If CheckBox6.Checked = False And CheckBox7.Checked = True And CheckBox8.Checked = True Then
                Total = Math.Round(Total - Cash, Users_Digits)
                Cash = 0
            ElseIf CheckBox6.Checked = True And CheckBox7.Checked = False And CheckBox8.Checked = True Then
                Total = Math.Round(Total - Credit, Users_Digits)
                Credit = 0
            ElseIf CheckBox6.Checked = True And CheckBox7.Checked = True And CheckBox8.Checked = False Then
                Total = Math.Round(Total - Debit, Users_Digits)
                Debit = 0
            ElseIf CheckBox6.Checked = False And CheckBox7.Checked = False And CheckBox8.Checked = True Then
                Total = Math.Round(Total - Cash - Credit, Users_Digits)
                Cash = 0 : Credit = 0
            ElseIf CheckBox6.Checked = False And CheckBox7.Checked = True And CheckBox8.Checked = False Then
                Total = Math.Round(Total - Cash - Debit, Users_Digits)
                Cash = 0 : Debit = 0
            ElseIf CheckBox6.Checked = True And CheckBox7.Checked = False And CheckBox8.Checked = False Then
                Total = Math.Round(Total - Credit - Debit, Users_Digits)
                Credit = 0 : Debit = 0
            End If

            ' Each label shows a fixed caption followed by the rounded value. The labels are
            ' refreshed only when rows exist.
            TCash.Text = "نقداً : " & Cash
            TCredit.Text = "بطاقة إئتمان : " & Credit
            TDebit.Text = "على الحساب : " & Debit
            TDiscount.Text = "الحسميات : " & Discount
            TVAT.Text = "الضرائب : " & VAT
            TOther.Text = "الإضافي : " & Other
            TTotal.Text = "الإجمالي : " & Total
        End If

        ' KK counts the labels left visible. A label is shown only when its value is non-zero.
        Dim KK As Byte = 0
        If Cash = 0 Then
            TCash.Visible = False
        Else
            TCash.Visible = True
            KK += 1
        End If
        If Credit = 0 Then
            TCredit.Visible = False
        Else
            TCredit.Visible = True
            KK += 1
        End If
        If Debit = 0 Then
            TDebit.Visible = False
        Else
            TDebit.Visible = True
            KK += 1
        End If
        If Discount = 0 Then
            TDiscount.Visible = False
        Else
            TDiscount.Visible = True
            KK += 1
        End If
        If VAT = 0 Then
            TVAT.Visible = False
        Else
            TVAT.Visible = True
            KK += 1
        End If
        If Other = 0 Then
            TOther.Visible = False
        Else
            TOther.Visible = True
            KK += 1
        End If
        If Total = 0 Then
            TTotal.Visible = False
        Else
            TTotal.Visible = True
            KK += 1
        End If

        ' The visible labels share SubTotal's width equally. For example, a width of 700 with KK 5
        ' gives each label 140. Hidden labels get the same width. The KK check avoids dividing by
        ' zero when every value is 0.
        If KK <> 0 Then
            TCash.Width = SubTotal.Width / KK
            TCredit.Width = SubTotal.Width / KK
            TDebit.Width = SubTotal.Width / KK
            TVAT.Width = SubTotal.Width / KK
            TDiscount.Width = SubTotal.Width / KK
            TOther.Width = SubTotal.Width / KK
            TTotal.Width = SubTotal.Width / KK
        End If

        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Runs on every cell formatting event and sets grid-wide colours: rows alternate between cyan
    ''' and white.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Escape closes the form, and F5 runs a full refresh.
    ''' </summary>
    Private Sub FrmBAA72_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Is_SP is held False while the checkboxes are set. Setting Checked raises CheckedChanged, and
    ''' the handler refreshes only when Is_SP is True, so Load ends with exactly one refresh.
    ''' </summary>
    Private Sub FrmBAA72_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Is_SP = False

        ' The date pickers and the table name Stock_F are passed to Get_Dates before the first
        ' query reads FDate and TDate.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F")

        CheckBox1.Checked = True
        CheckBox2.Checked = True
        CheckBox3.Checked = True
        CheckBox6.Checked = True
        CheckBox7.Checked = True
        CheckBox8.Checked = True

        ' The user list is filled from the Users table, and a blank item is added so the user can
        ' go back to "no user filter".
        Read_Text(UserName, "Users", "UserName")
        UserName.Items.Add("")

        Is_SP = True

        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Clears the loaded rows when the form closes.
    ''' </summary>
    Private Sub FrmBAA72_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sets the shared Header and Footer for ClassPrinterA before printing the grid. The Footer
    ''' joins all seven label texts, including those of hidden labels.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = "تقرير المبيعات اليومي (إجمالي) - خلال الفترة من " & FDate.Value & " ولغاية " & TDate.Value
        Footer = TCash.Text & "    " & TCredit.Text & "    " & TDebit.Text & "    " & TDiscount.Text & "    " & TVAT.Text & "    " & TOther.Text & "    " & TTotal.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Passes the grid to the export dialog and shows the dialog modally over this form.
    ''' </summary>
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelA.DG = DG
        ExpExcelA.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Prints the narrow report drawn by PrintPageHandler on the printer named in Users_Text01. The
    ''' handler is attached only for the duration of this Print call.
    ''' </summary>
    Private Sub P10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P10.Click
        Dim P As New Printing.PrintDocument
        P.PrinterSettings.PrinterName = Users_Text01

        AddHandler P.PrintPage, AddressOf PrintPageHandler
        P.Print()

        RemoveHandler P.PrintPage, AddressOf PrintPageHandler
    End Sub

    ''' <summary>
    ''' Changing the selection in the payment-type or user list refreshes the report, but only after
    ''' Load has finished.
    ''' </summary>
    Private Sub TPay_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TPay.SelectedIndexChanged, UserName.SelectedIndexChanged
        If Is_SP = True Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' One handler serves all eight checkboxes. Refreshing is skipped while Load sets their initial
    ''' states.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged, CheckBox6.CheckedChanged, CheckBox7.CheckedChanged, CheckBox8.CheckedChanged
        If Is_SP = True Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Enter in the payment, user or date fields forces a refresh, with no Is_SP check.
    ''' </summary>
    Private Sub TPay_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TPay.KeyDown, UserName.KeyDown, FDate.KeyDown, TDate.KeyDown
        If e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Draws the report on a single page, 265 units wide. Xx is the running vertical position, and
    ''' every element drawn moves it down. The page shows: optional logo and header lines, the date
    ''' range, the title box, the TPay text, one section per invoice type with its group rows and
    ''' per-type totals, and finally the overall payment block from the fields.
    ''' </summary>
    Private Sub PrintPageHandler(sender As Object, e As Printing.PrintPageEventArgs)
        On Error Resume Next

        Dim Font1 As New Font("Tahoma", 8)
        Dim Font2 As New Font("Tahoma", 8, FontStyle.Bold)
        Dim Font3 As New Font("Tahoma", 14, FontStyle.Bold)

        Dim SF As New StringFormat
        SF.Alignment = StringAlignment.Center
        SF.LineAlignment = StringAlignment.Center
        SF.Trimming = StringTrimming.EllipsisCharacter
        SF.FormatFlags = StringFormatFlags.DirectionRightToLeft

        Dim Xx As Integer

        ' With a logo, text starts at 110, below the image drawn from 5 to 105. Without one, text
        ' starts at 10.
        If System.IO.File.Exists(Application.StartupPath & "\Logo.Png") = True Then
            Dim Logo As Image = Image.FromFile(Application.StartupPath & "\Logo.Png")
            e.Graphics.DrawImage(Logo, 70, 5, 135, 100)
            Logo.Dispose()
            Xx = 110
        Else
            Xx = 10
        End If

        SF.Alignment = StringAlignment.Center
        ' The first header line, in the large font, is printed only when there is no logo, which
        ' is what Xx = 10 indicates.
        If Users_ACC_T_Users_Header(0) <> "" And Xx = 10 Then
            e.Graphics.DrawString(Users_ACC_T_Users_Header(0), Font3, Brushes.Black, New RectangleF(5, Xx, 265, 20), SF)
            Xx += 20
        End If
        If Users_ACC_T_Users_Header(1) <> "" Then
            e.Graphics.DrawString(Users_ACC_T_Users_Header(1), Font1, Brushes.Black, New RectangleF(5, Xx, 265, 15), SF)
            Xx += 15
        End If
        If Users_ACC_T_Users_Header(2) <> "" Then
            e.Graphics.DrawString(Users_ACC_T_Users_Header(2), Font1, Brushes.Black, New RectangleF(5, Xx, 265, 15), SF)
            Xx += 15
        End If
        If Users_ACC_T_Users_Header(3) <> "" Then
            e.Graphics.DrawString(Users_ACC_T_Users_Header(3), Font1, Brushes.Black, New RectangleF(5, Xx, 265, 15), SF)
            Xx += 15
        End If
        If Users_ACC_T_Users_Header(4) <> "" Then
            e.Graphics.DrawString(Users_ACC_T_Users_Header(4), Font1, Brushes.Black, New RectangleF(5, Xx, 265, 15), SF)
            Xx += 15
        End If
        SF.Alignment = StringAlignment.Center

        Xx += 10

        e.Graphics.DrawString("من " & FDate.Value & " لغاية " & TDate.Value, Font2, Brushes.Black, New RectangleF(5, Xx, 265, 20), SF)

        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, Xx + 20, 265, 20))
        e.Graphics.DrawString("تقرير المبيعات اليومي - إجمالي", Font2, Brushes.Black, New RectangleF(5, Xx + 20, 265, 20), SF)

        SF.Alignment = StringAlignment.Far

        e.Graphics.DrawString(TPay.Text, Font2, Brushes.Black, New RectangleF(5, Xx + 40, 50, 20), SF)
        Xx += 60

        ' SS holds the label of the current invoice type, Su holds its CodeInv for the per-type
        ' query, and FG marks the last row of the type.
        Dim SS As String = "", Su As Integer = 0, FG As Boolean = False

        For I = 0 To DG.RowCount - 1
            ' A new section heading is printed each time the type label changes. This works
            ' because the grid query orders rows by CodeInv.
            If SS <> DG(3, I).Value Then
                SS = DG(3, I).Value
                Su = Val(DG(4, I).Value)
                SF.Alignment = StringAlignment.Near
                e.Graphics.DrawString(DG(3, I).Value, Font2, Brushes.Black, New RectangleF(5, Xx, 265, 20), SF)
                Xx += 20
            End If
            SF.Alignment = StringAlignment.Near
            ' Each row has three columns: the group name from 115 (width 155), the quantity from
            ' 75 (width 40) and the value from 5 (width 70).
            e.Graphics.DrawString(DG(0, I).Value, Font1, Brushes.Black, New RectangleF(115, Xx, 155, 20), SF)
            e.Graphics.DrawString(DG(1, I).Value, Font2, Brushes.Black, New RectangleF(75, Xx, 40, 20), SF)
            e.Graphics.DrawString(DG(2, I).Value, Font2, Brushes.Black, New RectangleF(5, Xx, 70, 20), SF)

            ' The row closes its section if it is the last grid row, or if the next row has a
            ' different type label.
            If I + 1 = DG.RowCount Then
                FG = True
            ElseIf SS <> DG(3, I + 1).Value Then
                FG = True
            Else
                FG = False
            End If

            If FG = True Then
                ' Per-type totals use the SWhere from the last refresh, narrowed to CodeInv = Su.
                ' Each non-zero discount, tax, extra and total figure gets its own line, and the
                ' discount is printed with a trailing minus.
                Dim SS3 As String = "Select Sum(SolNet) AS STotal, Sum(SolH) AS SSolH, Sum(MVAT) AS SMVAT, Sum(SolOther) AS SSolOther From Stock_F" & SWhere & " And CodeInv = " & Su

                If DatabaseType = DatabaseTypes.SQLServer Then
                    ' This reuses the command objects created in Flex_Ref, so a refresh must have
                    ' run before printing.
                    GSQLCmd.CommandText = SS3
                    GDR = GSQLCmd.ExecuteReader
                    GDR.Read()

                    If Math.Round(GDR("SSolH"), Users_Digits) <> 0 Then
                        Xx += 20

                        e.Graphics.DrawString("حسم", Font2, Brushes.Black, New RectangleF(115, Xx, 155, 20), SF)
                        e.Graphics.DrawString(Math.Round(GDR("SSolH"), Users_Digits) & "-", Font2, Brushes.Black, New RectangleF(5, Xx, 70, 20), SF)
                    End If

                    If Math.Round(GDR("SMVAT"), Users_Digits) <> 0 Then
                        Xx += 20

                        e.Graphics.DrawString("ضريبة", Font2, Brushes.Black, New RectangleF(115, Xx, 155, 20), SF)
                        e.Graphics.DrawString(Math.Round(GDR("SMVAT"), Users_Digits), Font2, Brushes.Black, New RectangleF(5, Xx, 70, 20), SF)
                    End If

                    If Math.Round(GDR("SSolOther"), Users_Digits) <> 0 Then
                        Xx += 20

                        e.Graphics.DrawString("إضافي", Font2, Brushes.Black, New RectangleF(115, Xx, 155, 20), SF)
                        e.Graphics.DrawString(Math.Round(GDR("SSolOther"), Users_Digits), Font2, Brushes.Black, New RectangleF(5, Xx, 70, 20), SF)
                    End If

                    If Math.Round(GDR("STotal"), Users_Digits) <> 0 Then
                        Xx += 20

                        e.Graphics.DrawString("المجموع", Font2, Brushes.Black, New RectangleF(115, Xx, 155, 20), SF)
                        e.Graphics.DrawString(Math.Round(GDR("STotal"), Users_Digits), Font2, Brushes.Black, New RectangleF(5, Xx, 70, 20), SF)
                    End If

                    GDR.Close()
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    AccessCmd.CommandText = SS3
                    AccessDR = AccessCmd.ExecuteReader
                    AccessDR.Read()

                    If Math.Round(AccessDR("SSolH"), Users_Digits) <> 0 Then
                        Xx += 20

                        e.Graphics.DrawString("حسم", Font2, Brushes.Black, New RectangleF(115, Xx, 155, 20), SF)
                        e.Graphics.DrawString(Math.Round(AccessDR("SSolH"), Users_Digits) & "-", Font2, Brushes.Black, New RectangleF(5, Xx, 70, 20), SF)
                    End If

                    If Math.Round(AccessDR("SMVAT"), Users_Digits) <> 0 Then
                        Xx += 20

                        e.Graphics.DrawString("ضريبة", Font2, Brushes.Black, New RectangleF(115, Xx, 155, 20), SF)
                        e.Graphics.DrawString(Math.Round(AccessDR("SMVAT"), Users_Digits), Font2, Brushes.Black, New RectangleF(5, Xx, 70, 20), SF)
                    End If

                    If Math.Round(AccessDR("SSolOther"), Users_Digits) <> 0 Then
                        Xx += 20

                        e.Graphics.DrawString("إضافي", Font2, Brushes.Black, New RectangleF(115, Xx, 155, 20), SF)
                        e.Graphics.DrawString(Math.Round(AccessDR("SSolOther"), Users_Digits), Font2, Brushes.Black, New RectangleF(5, Xx, 70, 20), SF)
                    End If

                    If Math.Round(AccessDR("STotal"), Users_Digits) <> 0 Then
                        Xx += 20

                        e.Graphics.DrawString("المجموع", Font2, Brushes.Black, New RectangleF(115, Xx, 155, 20), SF)
                        e.Graphics.DrawString(Math.Round(AccessDR("STotal"), Users_Digits), Font2, Brushes.Black, New RectangleF(5, Xx, 70, 20), SF)
                    End If

                    AccessDR.Close()
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySQLCmd.CommandText = SS3
                    MyDR = MySQLCmd.ExecuteReader
                    MyDR.Read()

                    If Math.Round(MyDR("SSolH"), Users_Digits) <> 0 Then
                        Xx += 20

                        e.Graphics.DrawString("حسم", Font2, Brushes.Black, New RectangleF(115, Xx, 155, 20), SF)
                        e.Graphics.DrawString(Math.Round(MyDR("SSolH"), Users_Digits) & "-", Font2, Brushes.Black, New RectangleF(5, Xx, 70, 20), SF)
                    End If

                    If Math.Round(MyDR("SMVAT"), Users_Digits) <> 0 Then
                        Xx += 20

                        e.Graphics.DrawString("ضريبة", Font2, Brushes.Black, New RectangleF(115, Xx, 155, 20), SF)
                        e.Graphics.DrawString(Math.Round(MyDR("SMVAT"), Users_Digits), Font2, Brushes.Black, New RectangleF(5, Xx, 70, 20), SF)
                    End If

                    If Math.Round(MyDR("SSolOther"), Users_Digits) <> 0 Then
                        Xx += 20

                        e.Graphics.DrawString("إضافي", Font2, Brushes.Black, New RectangleF(115, Xx, 155, 20), SF)
                        e.Graphics.DrawString(Math.Round(MyDR("SSolOther"), Users_Digits), Font2, Brushes.Black, New RectangleF(5, Xx, 70, 20), SF)
                    End If

                    If Math.Round(MyDR("STotal"), Users_Digits) <> 0 Then
                        Xx += 20

                        e.Graphics.DrawString("المجموع", Font2, Brushes.Black, New RectangleF(115, Xx, 155, 20), SF)
                        e.Graphics.DrawString(Math.Round(MyDR("STotal"), Users_Digits), Font2, Brushes.Black, New RectangleF(5, Xx, 70, 20), SF)
                    End If

                    MyDR.Close()
                End If
            End If

            ' Advances one line after every row, including after any per-type totals printed for
            ' it.
            Xx += 20
        Next

        ' A rectangle one unit high serves as a separator line between the grid rows and the
        ' payment block.
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, Xx, 265, 1)) : Xx += 1

        ' Overall cash, credit and debit come from the fields after the checkbox adjustments in
        ' Flex_Ref. Zero amounts are left out.
        If Not Cash = 0 Then
            e.Graphics.DrawString("نقداً", Font2, Brushes.Black, New RectangleF(115, Xx, 155, 20), SF)
            e.Graphics.DrawString(Cash, Font2, Brushes.Black, New RectangleF(5, Xx, 70, 20), SF)
            Xx += 20
        End If

        If Not Credit = 0 Then
            e.Graphics.DrawString("بطاقة إئتمان", Font2, Brushes.Black, New RectangleF(115, Xx, 155, 20), SF)
            e.Graphics.DrawString(Credit, Font2, Brushes.Black, New RectangleF(5, Xx, 70, 20), SF)
            Xx += 20
        End If

        If Not Debit = 0 Then
            e.Graphics.DrawString("على الحساب", Font2, Brushes.Black, New RectangleF(115, Xx, 155, 20), SF)
            e.Graphics.DrawString(Debit, Font2, Brushes.Black, New RectangleF(5, Xx, 70, 20), SF)
            Xx += 20
        End If

        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, Xx, 265, 1)) : Xx += 1

        If Not Total = 0 Then
            e.Graphics.DrawString("المجموع العام", Font2, Brushes.Black, New RectangleF(115, Xx, 155, 20), SF)
            e.Graphics.DrawString(Total, Font2, Brushes.Black, New RectangleF(5, Xx, 70, 20), SF)
            Xx += 20
        End If

        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, Xx, 265, 1))
        ' Everything is drawn on this one page; no further page is requested.
        e.HasMorePages = False
        ' Releases the fonts and the StringFormat created for this page.
        Font1.Dispose() : Font2.Dispose() : Font3.Dispose() : SF.Dispose()
    End Sub

End Class
