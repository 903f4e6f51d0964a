Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
Public Class FrmSLA1
    ''' <summary>
    ''' Ek keeps the value Users_Check(10) had at load; the form sets that flag to False while it is
    ''' open, and FormClosing writes Ek back.
    ''' </summary>
    Dim Ek As Boolean
    ''' <summary>
    ''' Xi is the width the grid gained in a resize. Ni is the record Number that Write_DG reloads,
    ''' set by P04_Click before the edit form opens.
    ''' </summary>
    Dim Xi, Ni As Integer
    ''' <summary>
    ''' DT is reused by every refresh: Flex_Ref clears it, loads it from a reader and binds it to DG
    ''' again.
    ''' </summary>
    Dim DT As New DataTable
    ''' <summary>
    ''' Is_SP gates refreshing: Flex_Ref exits while it is False, so filling controls during load
    ''' does not run one query per change event.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' TSFilter holds extra SQL text from the filter dialog, appended after SWhere; an empty string
    ''' adds no condition.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' SWhere receives the WHERE clause that Reading_Record rebuilds on each refresh.
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' Reading_Record writes a full WHERE clause into S1 by reference. The date range is inclusive
    ''' at both ends and formatted with R_Date; Access delimits dates with #, the other backends
    ''' with quotes.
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

        ' Each text box becomes a Like '%…%' match, so an empty box puts no limit on its column.
        ' Values pass through Sql_Text first; for example SName "O'Neil" becomes [Name] Like
        ' '%O''Neil%' on SQL Server and Access.
        S1 = S1 & " And [Code] Like '%" & Sql_Text(SCode.Text) & "%' And [Name] Like '%" & Sql_Text(SName.Text) & "%' And [Note] Like '%" & Sql_Text(Note.Text) & "%' And [CCode] Like '%" & Sql_Text(CCode.Text) & "%' And [Customer] Like '%" & Sql_Text(Customer.Text) & "%' And [SalesMan] Like '%" & Sql_Text(SalesMan.Text) & "%' And [NumInv] Like '%" & Sql_Text(NumInv.Text) & "%' And [CodeInv] < 2"

        ' NoInv is matched exactly and only when something is chosen; the blank first item leaves
        ' the invoice type open.
        If NoInv.Text <> "" Then
            S1 = S1 & " And [NoInv] = '" & Sql_Text(NoInv.Text) & "'"
        End If
        ' Without right 51, rows with CodeInv 1 are dropped; without right 61, rows with CodeInv
        ' 0. With CodeInv < 2 above, lacking both rights leaves no rows.
        If Users_CheckL(51) = False Then S1 = S1 & " And [CodeInv] <> 1"
        If Users_CheckL(61) = False Then S1 = S1 & " And [CodeInv] <> 0"
        ' The SQL Server branch compares boolean columns with quoted 'True'/'False' text, while
        ' Access and MySql use bare True/False literals.
        If Users_CheckL(56) = False Or Users_CheckL(66) = False Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                S1 = S1 & " And [SP] = 'False'"
            Else
                S1 = S1 & " And [SP] = False"
            End If
        End If
        If Users_CheckL(57) = False Or Users_CheckL(67) = False Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                S1 = S1 & " And [Send] = 'False'"
            Else
                S1 = S1 & " And [Send] = False"
            End If
        End If
        If Users_CheckL(58) = False Or Users_CheckL(68) = False Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                S1 = S1 & " And [Send] = 'True'"
            Else
                S1 = S1 & " And [Send] = True"
            End If
        End If
        ' The check boxes are joined with And. Checking both CheckBox1 and CheckBox2, or both
        ' CheckBox3 and CheckBox4, asks for one column to be True and False at once and returns no
        ' rows.
        If CheckBox1.Checked = True Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                S1 = S1 & " And [Send] = 'True'"
            Else
                S1 = S1 & " And [Send] = True"
            End If
        End If
        If CheckBox2.Checked = True Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                S1 = S1 & " And [Send] = 'False'"
            Else
                S1 = S1 & " And [Send] = False"
            End If
        End If
        If CheckBox3.Checked = True Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                S1 = S1 & " And [Audit] = 'True'"
            Else
                S1 = S1 & " And [Audit] = True"
            End If
        End If
        If CheckBox4.Checked = True Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                S1 = S1 & " And [Audit] = 'False'"
            Else
                S1 = S1 & " And [Audit] = False"
            End If
        End If
        If CheckBox5.Checked = True Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                S1 = S1 & " And [SP] = 'True'"
            Else
                S1 = S1 & " And [SP] = True"
            End If
        End If
        ' CheckBox6 keeps only invoices whose SolNet differs from SolPay, that is, those with a
        ' nonzero balance.
        If CheckBox6.Checked = True Then
            S1 = S1 & " And [SolNet] <> [SolPay]"
        End If
        If Is_SP = False Then S1 = S1 & " And [Number] = 0"
        ' The clause is built with bracketed column names for every backend; for MySql it is
        ' passed through Replace_MySql only after it is complete.
        If DatabaseType = DatabaseTypes.MySql Then S1 = Replace_MySql(S1)
    End Sub

    ''' <summary>
    ''' Sql_Text escapes a value for use inside a quoted SQL literal: MySqlHelper.EscapeString on
    ''' MySql, doubled single quotes elsewhere.
    ''' </summary>
    Private Function Sql_Text(ByVal S As String) As String
        If DatabaseType = DatabaseTypes.MySql Then Return MySqlHelper.EscapeString(S)
        Return Replace(S, "'", "''")
    End Function

    ''' <summary>
    ''' Write_DG refreshes only the current grid row after an edit. It reads the Stock_F record
    ''' whose Number is Ni and fills columns 1 to 9 in the order of Flex_Ref's SELECT; column 0
    ''' (Number) is left unchanged.
    ''' </summary>
    Private Sub Write_DG()
        On Error Resume Next

        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM [Stock_F] Where [Number] = " & Ni
            GDR = GSQLCmd.ExecuteReader

            GDR.Read()
            DG(1, DG.CurrentRow.Index).Value = GDR("NumB")
            DG(2, DG.CurrentRow.Index).Value = GDR("NumInv")
            DG(3, DG.CurrentRow.Index).Value = GDR("NoInv")
            DG(4, DG.CurrentRow.Index).Value = GDR("Name")
            DG(5, DG.CurrentRow.Index).Value = GDR("Customer")
            DG(6, DG.CurrentRow.Index).Value = GDR("SolNet")
            ' Column 7 is SolNet − SolPay rounded to Users_Digits. Here AwayFromZero turns 2.5 at
            ' 0 digits into 3. The Access and MySql branches use Math.Round's default to-even
            ' rounding, which gives 2.
            DG(7, DG.CurrentRow.Index).Value = Math.Round(GDR("SolNet") - GDR("SolPay"), Users_Digits, MidpointRounding.AwayFromZero)
            DG(8, DG.CurrentRow.Index).Value = GDR("Date")
            DG(9, DG.CurrentRow.Index).Value = GDR("SSend")

            ' The reader is closed so the shared command and connection can run the next query.
            GDR.Close()

        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [Stock_F] Where [Number] = " & Ni
            AccessDR = AccessCmd.ExecuteReader

            AccessDR.Read()
            DG(1, DG.CurrentRow.Index).Value = AccessDR("NumB")
            DG(2, DG.CurrentRow.Index).Value = AccessDR("NumInv")
            DG(3, DG.CurrentRow.Index).Value = AccessDR("NoInv")
            DG(4, DG.CurrentRow.Index).Value = AccessDR("Name")
            DG(5, DG.CurrentRow.Index).Value = AccessDR("Customer")
            DG(6, DG.CurrentRow.Index).Value = AccessDR("SolNet")
            DG(7, DG.CurrentRow.Index).Value = Math.Round(AccessDR("SolNet") - AccessDR("SolPay"), Users_Digits)
            DG(8, DG.CurrentRow.Index).Value = AccessDR("Date")
            DG(9, DG.CurrentRow.Index).Value = AccessDR("SSend")

            AccessDR.Close()

        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM Stock_F Where Number = " & Ni
            MyDR = MySQLCmd.ExecuteReader

            MyDR.Read()
            DG(1, DG.CurrentRow.Index).Value = MyDR("NumB")
            DG(2, DG.CurrentRow.Index).Value = MyDR("NumInv")
            DG(3, DG.CurrentRow.Index).Value = MyDR("NoInv")
            DG(4, DG.CurrentRow.Index).Value = MyDR("Name")
            DG(5, DG.CurrentRow.Index).Value = MyDR("Customer")
            DG(6, DG.CurrentRow.Index).Value = MyDR("SolNet")
            DG(7, DG.CurrentRow.Index).Value = Math.Round(MyDR("SolNet") - MyDR("SolPay"), Users_Digits)
            DG(8, DG.CurrentRow.Index).Value = MyDR("Date")
            DG(9, DG.CurrentRow.Index).Value = MyDR("SSend")

            MyDR.Close()
        End If

    End Sub
    ''' <summary>
    ''' P05 needs right 53 or 63 and a chosen invoice type. P03 needs at least one row. P04 needs
    ''' rows and right 52 or 62.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = (Users_CheckL(53) Or Users_CheckL(63))
        If DG.RowCount > 0 Then
            P03.Enabled = True
            P04.Enabled = Users_CheckL(52) Or Users_CheckL(62)
        Else
            P03.Enabled = False : P04.Enabled = False
        End If
        If NoInv.Text = "" Then P05.Enabled = False
    End Sub
    ''' <summary>
    ''' Flex_Ref rebuilds the grid. It makes a new WHERE clause, unbinds DG, clears DT, runs the
    ''' backend's SELECT, then rebinds DG and restores captions, widths and the row count.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub

        Me.Cursor = Windows.Forms.Cursors.WaitCursor

        Reading_Record(SWhere)

        DG.DataBindings.Clear()
        DG.DataMember = ""

        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        ' Err is cleared so the check after loading reports only a failure of the query or load,
        ' not one left from the unbinding steps.
        Err.Clear()

        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Balance is rounded in SQL to Users_Digits, matching the column 7 value that Write_DG
            ' computes.
            GSQLCmd = New SqlClient.SqlCommand("SELECT [Number], [NumB], [NumInv], [NoInv], [Name], [Customer], [SolNet], Round([SolNet] - [SolPay], " & Users_Digits & ") AS Balance, [Date], [SSend] FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", GSQLConnection)
            ' GSearch(3) gets a Number-only query with the same filter and ordering, giving the
            ' same record sequence the grid shows.
            GSearch(3) = "SELECT [Number] FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]"

            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            ' Under On Error Resume Next a failing statement is skipped silently. This reports the
            ' error's description once the load steps are done.
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDb.OleDbCommand("SELECT [Number], [NumB], [NumInv], [NoInv], [Name], [Customer], [SolNet], Round([SolNet] - [SolPay], " & Users_Digits & ") AS Balance, [Date], [SSend] FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", AccessConnection)
            GSearch(3) = "SELECT [Number] FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]"

            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT Number, NumB, NumInv, NoInv, Name, Customer, SolNet, Round(SolNet - SolPay, " & Users_Digits & ") AS Balance, Date, SSend FROM Stock_F" & SWhere & TSFilter & " Order By Date, NumB", MySQLConnection)
            GSearch(3) = "SELECT Number FROM Stock_F" & SWhere & TSFilter & " Order By Date, NumB"

            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            S_Enabled()
        End If

        ' Captions and widths are set by index after every rebind, so they depend on the SELECT
        ' order: 0 Number (hidden), 1 NumB, 2 NumInv, 3 NoInv, 4 Name, 5 Customer, 6 SolNet, 7
        ' Balance, 8 Date, 9 SSend.
        DG.Columns(1).HeaderText = "رقم متسلسل"
        DG.Columns(2).HeaderText = "رقم الفاتورة"
        DG.Columns(3).HeaderText = "نوعها"
        DG.Columns(4).HeaderText = "الحساب"
        DG.Columns(5).HeaderText = "إسم الزبون"
        DG.Columns(6).HeaderText = "صافي الفاتورة"
        DG.Columns(7).HeaderText = "المبلغ المتبقي"
        DG.Columns(8).HeaderText = "التاريخ"
        DG.Columns(9).HeaderText = "#"

        DG.Columns(0).Visible = False
        DG.Columns(1).Width = 70
        DG.Columns(2).Width = 80
        DG.Columns(3).Width = 70
        DG.Columns(5).Width = 150
        DG.Columns(6).Width = 90
        DG.Columns(7).Width = 90
        DG.Columns(8).Width = 80
        DG.Columns(9).Width = 50
        ' Column 4 takes the leftover width, so widening the form stretches only that column.
        DG.Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        If DG.RowCount > 0 Then
            TQty.Text = "عدد الفواتير : " & DG.Rows.Count
        Else : TQty.Text = "عدد الفواتير : 0"
        End If
        Me.Cursor = Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Each formatting event sets the grid-wide base and alternating row colours.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = System.Drawing.Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = System.Drawing.Color.White
    End Sub

    ''' <summary>
    ''' Resizing widens the group box, and Xi becomes the width the grid gained. Listed labels and
    ''' pickers move right by Xi and some text boxes widen by Xi. For example, a grid going from 600
    ''' to 700 gives Xi = 100. The grid height takes what remains after the tool strip, group box,
    ''' SubTotal and a 62-pixel margin.
    ''' </summary>
    Private Sub FrmSLA1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next

        GroupBox1.Width = Me.Width - 40

        Xi = DG.Width
        DG.Width = GroupBox1.Width
        Xi = DG.Width - Xi

        Label8.Left = Label8.Left + Xi : FDate.Left = FDate.Left + Xi
        Label7.Left = Label7.Left + Xi : TDate.Left = TDate.Left + Xi
        Label6.Left = Label6.Left + Xi : NoInv.Left = NoInv.Left + Xi
        Label2.Left = Label2.Left + Xi : NumInv.Left = NumInv.Left + Xi
        Label4.Left = Label4.Left + Xi : SCode.Left = SCode.Left + Xi
        SName.Width = SName.Width + Xi : Label5.Left = Label5.Left + Xi
        CCode.Left = CCode.Left + Xi : Customer.Width = Customer.Width + Xi
        Label1.Left = Label1.Left + Xi : SalesMan.Width = SalesMan.Width + Xi
        Label3.Left = Label3.Left + Xi : Note.Width = Note.Width + Xi

        SubTotal.Width = SubTotal.Width + Xi
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        TQty.Width = SubTotal.Width / 3
        ' CheckBox5 is shown only with right 56 or 66. Without one of them, Reading_Record already
        ' forces [SP] = False.
        CheckBox5.Visible = Users_CheckL(56) Or Users_CheckL(66)
    End Sub

    ''' <summary>
    ''' Escape closes the form with Cancel; F5 runs the query again.
    ''' </summary>
    Private Sub FrmSLA1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            DialogResult = System.Windows.Forms.DialogResult.Cancel
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Is_SP stays False while NoInv, SalesMan, the dates and the text boxes are filled, and then
    ''' one Flex_Ref runs. NoInv offers a blank item plus the types allowed by rights 61 and 51, and
    ''' the first real type is preselected when one exists.
    ''' </summary>
    Private Sub FrmSLA1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Is_SP = False

        NoInv.Items.Clear()
        NoInv.Items.Add("")
        If Users_CheckL(61) = True Then NoInv.Items.Add("مبيعات")
        If Users_CheckL(61) = True Then NoInv.Items.Add("مر.مبيعات")
        If Users_CheckL(51) = True Then NoInv.Items.Add("مشتريات")
        If Users_CheckL(51) = True Then NoInv.Items.Add("مر.مشتريات")
        Read_Text(SalesMan, "Stock_F", "SalesMan")
        Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        If NoInv.Items.Count > 1 Then NoInv.Text = NoInv.Items(1)

        ' Flag 10 is saved in Ek and turned off for the life of this form; FormClosing puts it
        ' back.
        Ek = Users_Check(10)
        Users_Check(10) = False
        TSFilter = ""

        ' The search boxes start from the shared values gStr, tCode, tName, tGroup and tCodeR.
        NumInv.Text = gStr
        SCode.Text = tCode : SName.Text = tName
        CCode.Text = tGroup : Customer.Text = tCodeR

        Is_SP = True
        Flex_Ref()

    End Sub

    Private Sub FrmSLA1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Users_Check(10) = Ek
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    ''' <summary>
    ''' P02 opens the filter dialog with T_NumRec 7. Only when PassGo is True is SFilter adopted as
    ''' TSFilter and the grid queried again.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 7
        FrmFilterA.ShowDialog(Me)
        If PassGo = True Then
            TSFilter = SFilter : Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' P03 closes with OK; it does nothing while the grid is empty.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        If DG.RowCount <= 0 Then Exit Sub
        DialogResult = System.Windows.Forms.DialogResult.OK
        DG.Focus() : Close()
    End Sub

    ''' <summary>
    ''' P04 opens FrmSNA1 on the selected record, whose Number comes from hidden column 0 into both
    ''' T_NumRec and Ni. Is_Save(9) is reset before the form opens and tested after it, so only that
    ''' row is reloaded, and only when a save was flagged.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim FrmV As New FrmSNA1
        Is_Save(9) = False

        tNoInv = NoInv.Text : DG.Focus()
        New_Edit(9) = P04.Enabled

        T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)
        Ni = T_NumRec

        If Users_Check(10) = True Then
            FrmV.Show(Me)
        Else : FrmV.ShowDialog(Me)
        End If

        If Is_Save(9) = True Then Write_DG()

    End Sub

    ''' <summary>
    ''' P05 opens FrmSNA1 for a new record, with T_NumRec 0 and New_Edit(9) True. After a save the
    ''' whole grid is queried again, because the new row is not in DT.
    ''' </summary>
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim FrmV As New FrmSNA1
        Is_Save(9) = False

        tNoInv = NoInv.Text
        New_Edit(9) = True
        T_NumRec = 0

        If Users_Check(10) = True Then
            FrmV.Show(Me)
        Else : FrmV.ShowDialog(Me)
        End If

        If Is_Save(9) = True Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' P06 resets the date pickers through Get_Dates and then requeries.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' A change in the NoInv or SalesMan selection requeries, once load has set Is_SP.
    ''' </summary>
    Private Sub SalesMan_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoInv.SelectedIndexChanged, SalesMan.SelectedIndexChanged
        If Is_SP = True Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Every keystroke in these boxes runs a full query once load has finished.
    ''' </summary>
    Private Sub SName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SName.TextChanged, NumInv.TextChanged, SCode.TextChanged, CCode.TextChanged, Customer.TextChanged, Note.TextChanged
        If Is_SP = True Then Flex_Ref()
    End Sub

    Private Sub FDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FDate.ValueChanged, TDate.ValueChanged
        If Is_SP = True Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' These handlers do not test Is_SP themselves; Flex_Ref returns early while Is_SP is False.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged, CheckBox6.CheckedChanged
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter accepts the current row. SuppressKeyPress stops the grid from moving to the next row
    ''' before the form closes.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            DialogResult = System.Windows.Forms.DialogResult.OK : Close()
        End If
    End Sub
    ''' <summary>
    ''' A double-click accepts the current row, but only when the grid has rows.
    ''' </summary>
    Private Sub DG_MouseDoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG.MouseDoubleClick
        If DG.RowCount > 0 Then
            DialogResult = System.Windows.Forms.DialogResult.OK : Close()
        End If
    End Sub
End Class
