Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient

''' <summary>
''' Lists Stock_F records in the grid DG and shows an invoice count, a net total and a profit total
''' under it. Rows are filtered by a date range, the text boxes, the NoInv choice, six check boxes
''' and the current user's Users_CheckL flags. Load fills the NoInv choices, the salesman list and
''' the dates, sizes the form and builds the column lists, then sets Is_SP so that Flex_Ref may
''' query. Flex_Ref rebuilds the Where clause through Reading_Record, reloads DT from SQL Server,
''' Access or MySQL as DatabaseType selects, and runs a second Sum query for the totals. Opening a
''' row looks up its CodeInv, picks an edit form from it, and refreshes the grid after a save.
''' </summary>
Public Class FrmBAA54

    ''' <summary>
    ''' Width change of GroupBox1 during one SizeChanged pass, which is added to the positions and
    ''' widths of the dependent controls.
    ''' </summary>
    Dim Xi As Integer
    Dim DS As New DataSet
    Dim DT As New DataTable
    ''' <summary>
    ''' Stays False while Load fills the combo boxes, so their change events and Flex_Ref do not
    ''' query before the form is ready.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Hidden ListBoxes used only as string lists. Together with the caption lists below they run
    ''' in parallel, one index per grid column, and index 0 is always Number.
    ''' </summary>
    Dim Width_List As New ListBox, Field_List As New ListBox
    Dim Adapt As New SqlDataAdapter
    Dim Caption1_List As New ListBox, Caption2_List As New ListBox
    Dim AAdapt As New OleDbDataAdapter, MAdapt As New MySqlDataAdapter
    ''' <summary>
    ''' Extra clause from the filter dialog. Every query appends it directly after SWhere, and it
    ''' stays empty until P02 accepts a filter.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' SWhere is rebuilt by Reading_Record on each refresh. STable is inserted after [Number] in
    ''' the SELECT list, so it must hold column names, and it is the table argument given to
    ''' Read_Records in Get_Fields.
    ''' </summary>
    Dim SWhere As String, STable As String

    ''' <summary>
    ''' Doubles single quotes so that typed text stays inside a '...' literal, so O'Neil becomes
    ''' O''Neil. MySQL also treats a backslash as an escape inside strings, so backslashes are
    ''' doubled there too.
    ''' </summary>
    Private Function Sql_Text(ByVal S As String) As String
        S = Replace(S, "'", "''")
        If DatabaseType = DatabaseTypes.MySql Then S = Replace(S, "\", "\\")
        Return S
    End Function

    ''' <summary>
    ''' Builds the whole Where clause into S1 (ByRef), always starting with the date range. On Error
    ''' Resume Next means a failing step is skipped and the clause built so far is kept.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' SQL Server and MySQL take dates as quoted strings, while Access needs #...#
            ' literals. All three use the R_Date format.
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "'" & _
                 " And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "#" & _
                  " And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "'" & _
                 " And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If

        ' Each text box adds a Like '%text%' test, so an empty box matches any value that is not
        ' NULL. CodeInv values 3 to 7 are always excluded.
        S1 &= " And [Code] Like '%" & Sql_Text(SCode.Text) & "%'" & _
              " And [Name] Like '%" & Sql_Text(SName.Text) & "%'" & _
              " And [Note] Like '%" & Sql_Text(Note.Text) & "%'" & _
              " And [CCode] Like '%" & Sql_Text(CCode.Text) & "%'" & _
              " And [Customer] Like '%" & Sql_Text(Customer.Text) & "%'" & _
              " And [SalesMan] Like '%" & Sql_Text(SalesMan.Text) & "%'" & _
              " And [NumInv] Like '%" & Sql_Text(NumInv.Text) & "%'" & _
              " And ([CodeInv] < 3 or [CodeInv] > 7)"

        ' An exact match is applied only when an invoice kind is chosen. The empty first item that
        ' Load adds leaves the kind unfiltered.
        If NoInv.Text <> "" Then S1 &= " And [NoInv] = '" & Sql_Text(NoInv.Text) & "'"

        ' Each missing permission flag removes its CodeInv values. Load uses the same flags (51,
        ' 61, 71, 101) to decide which NoInv labels to offer.
        If Not Users_CheckL.Item(51) Then S1 &= " And [CodeInv] <> 1"

        If Not Users_CheckL.Item(61) Then S1 &= " And [CodeInv] <> 0"

        If Not Users_CheckL.Item(71) Then S1 &= " And [CodeInv] <> 2"

        If Not Users_CheckL.Item(101) Then S1 &= " And [CodeInv] <> 8 And [CodeInv] <> 9"

        ' If any one of the four flags is false, only rows with SP false are kept. SQL Server
        ' receives the boolean as the quoted string 'False', and the other databases receive the
        ' bare keyword.
        If (Not Users_CheckL.Item(56) Or Not Users_CheckL.Item(66) Or _
            Not Users_CheckL.Item(76) Or Not Users_CheckL.Item(106)) And DatabaseType = DatabaseTypes.SQLServer Then
            S1 &= " And [SP] = 'False'"
        End If
        If (Not Users_CheckL.Item(56) Or Not Users_CheckL.Item(66) Or _
            Not Users_CheckL.Item(76) Or Not Users_CheckL.Item(106)) And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 &= " And [SP] = False"
        End If

        ' Same pattern for Send, driven by flags 57, 67, 77 and 107. The clauses are only And-ed,
        ' so if this and the Send = True clause below both apply, no row matches.
        If (Not Users_CheckL.Item(57) Or Not Users_CheckL.Item(67) Or _
            Not Users_CheckL.Item(77) Or Not Users_CheckL.Item(107)) And DatabaseType = DatabaseTypes.SQLServer Then
            S1 &= " And [Send] = 'False'"
        End If
        If (Not Users_CheckL.Item(57) Or Not Users_CheckL.Item(67) Or _
            Not Users_CheckL.Item(77) Or Not Users_CheckL.Item(107)) And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 &= " And [Send] = False"
        End If

        If (Not Users_CheckL.Item(58) Or Not Users_CheckL.Item(68) Or _
            Not Users_CheckL.Item(78) Or Not Users_CheckL.Item(108)) And DatabaseType = DatabaseTypes.SQLServer Then
            S1 &= " And [Send] = 'True'"
        End If
        If (Not Users_CheckL.Item(58) Or Not Users_CheckL.Item(68) Or _
            Not Users_CheckL.Item(78) Or Not Users_CheckL.Item(108)) And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 &= " And [Send] = True"
        End If

        ' CheckBox1 and CheckBox2 each add their own Send condition. With both checked the
        ' conditions contradict and the grid comes back empty, and the same holds for CheckBox3
        ' and CheckBox4 on Audit.
        If CheckBox1.Checked And DatabaseType = DatabaseTypes.SQLServer Then
            S1 &= " And [Send] = 'True'"
        End If
        If CheckBox1.Checked And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 &= " And [Send] = True"
        End If

        If CheckBox2.Checked And DatabaseType = DatabaseTypes.SQLServer Then
            S1 &= " And [Send] = 'False'"
        End If
        If CheckBox2.Checked And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 &= " And [Send] = False"
        End If

        If CheckBox3.Checked And DatabaseType = DatabaseTypes.SQLServer Then
            S1 &= " And [Audit] = 'True'"
        End If
        If CheckBox3.Checked And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 &= " And [Audit] = True"
        End If

        If CheckBox4.Checked And DatabaseType = DatabaseTypes.SQLServer Then
            S1 &= " And [Audit] = 'False'"
        End If
        If CheckBox4.Checked And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 &= " And [Audit] = False"
        End If

        If CheckBox5.Checked And DatabaseType = DatabaseTypes.SQLServer Then
            S1 &= " And [SP] = 'True'"
        End If
        If CheckBox5.Checked And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 &= " And [SP] = True"
        End If

        If CheckBox6.Checked Then
            ' Compares two columns of the same row, keeping rows where SolNet differs from SolPay.
            S1 &= " And [SolNet] <> [SolPay]"
        End If

        ' Flex_Ref returns before calling this method while Is_SP is False, so this clause is
        ' reached only through another caller.
        If Is_SP = False Then
            S1 &= " And [Number] = 0"
        End If

        ' The clause is written in bracket syntax throughout and is handed to Replace_MySql when
        ' the database is MySQL.
        If DatabaseType = DatabaseTypes.MySql Then S1 = Replace_MySql(S1)
    End Sub

    ''' <summary>
    ''' Rebuilds the four parallel lists. Number goes first with width 0 and empty captions, so grid
    ''' column 0 is always Number, which P04 and DG_KeyDown read with DG.Item(0, ...).
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next

        Field_List.Items.Clear() : Width_List.Items.Clear()
        Caption1_List.Items.Clear() : Caption2_List.Items.Clear()


        Field_List.Items.Add("Number") : Width_List.Items.Add("0")
        Caption1_List.Items.Add("") : Caption2_List.Items.Add("")

        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 38)
    End Sub

    ''' <summary>
    ''' Places the form at 20,20 and sizes it from the main form. Changing Width and Height raises
    ''' SizeChanged, which lays out the controls.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next

        Get_Fields()
        Top = 20 : Left = 20
        With My.Forms.FrmMain
            Width = .ToolStrip1.Width - 40 : Height = .Height - 40
        End With

        ' The SP filter box is offered when any of the four SP flags is set.
        CheckBox5.Visible = Users_CheckL.Item(56) Or _
            Users_CheckL.Item(66) Or Users_CheckL.Item(76) Or Users_CheckL.Item(106)
    End Sub

    Private Sub FrmBAA54_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged

        On Error Resume Next

        ' Xi becomes the new width minus the old one. For example, GroupBox1 at 900 on a form now
        ' 1000 wide becomes 960, so Xi = 60 and each control below moves or widens by 60.
        Xi = GroupBox1.Width : GroupBox1.Width = Width - 40 : Xi = GroupBox1.Width - Xi

        DG.Width += Xi

        ' Labels and short inputs shift with the group box's changing edge, while the long text
        ' boxes widen instead.
        Label8.Left += Xi : FDate.Left += Xi
        Label7.Left += Xi : TDate.Left += Xi
        Label6.Left += Xi : NoInv.Left += Xi
        Label2.Left += Xi : NumInv.Left += Xi
        Label4.Left += Xi : SCode.Left += Xi
        SName.Width += Xi : Label5.Left += Xi
        CCode.Left += Xi : Customer.Width += Xi
        Label1.Left += Xi : SalesMan.Width += Xi
        Label3.Left += Xi : Note.Width += Xi

        SubTotal.Width += Xi

        ' The grid takes whatever height is left after the toolbar, the group box and the totals
        ' strip, minus a 62-pixel margin.
        DG.Height = Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        ' The three total labels share the strip equally, so a 900-wide strip gives 300 each.
        TQty.Width = SubTotal.Width / 3
        STotal.Width = SubTotal.Width / 3
        SolRet.Width = SubTotal.Width / 3

    End Sub

    ''' <summary>
    ''' Enables row actions only when the grid has rows. P08 is set last from flag 0 alone, so it
    ''' overrides the False given in the Else branch.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P06.Enabled = Users_CheckL.Item(164)
            P09.Enabled = Users_CheckL.Item(164)

            P04.Enabled = Users_CheckL.Item(52) Or Users_CheckL.Item(62) Or _
                Users_CheckL.Item(72) Or Users_CheckL.Item(102)

        Else
            P04.Enabled = False : P09.Enabled = False
            P06.Enabled = False : P08.Enabled = False
        End If

        P08.Enabled = Users_CheckL.Item(0)
    End Sub

    ''' <summary>
    ''' Steps run in order: guard, rebuild the clause, unbind the grid, reload DT, apply captions,
    ''' then compute the totals. Any error jumps to Flex_Ref_Err.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error GoTo Flex_Ref_Err
        If Is_SP = False Then Exit Sub
        Me.Cursor = Cursors.WaitCursor

        Reading_Record(SWhere)

        ' Detaches the grid before DT.Clear so that the grid does not redraw against rows being
        ' removed.
        DG.DataBindings.Clear() : DG.DataMember = ""
        DG.ClearSelection() : DG.DataSource = Nothing : DT.Clear()

        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Number is selected first so that column 0 matches Field_List index 0. Rows are
            ' ordered by Date, then by NumB.
            GSQLCmd = New SqlCommand("SELECT [Number], " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", GSQLConnection)

            GDR = GSQLCmd.ExecuteReader

            ' S_Enabled runs after the load so that RowCount reflects the new rows.
            DT.Load(GDR) : DG.DataSource = DT : GDR.Close() : S_Enabled()

        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("SELECT [Number], " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", AccessConnection)

            AccessDR = AccessCmd.ExecuteReader

            DT.Load(AccessDR) : DG.DataSource = DT : AccessDR.Close() : S_Enabled()

        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySqlCommand("SELECT Number, " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By Date, NumB", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader

            DT.Load(MyDR) : DG.DataSource = DT : MyDR.Close()

            S_Enabled()

        End If


        ' Applies the Caption2_List headers and the Width_List widths, index by index, to the
        ' reloaded columns.
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)

        If DG.RowCount > 0 Then

            TQty.Text = "عدد الفواتير : " & CStr(DG.Rows.Count)

            If DatabaseType = DatabaseTypes.SQLServer Then
                ' Users_Check(33) chooses whether SolM multiplies or divides each amount: SolNet
                ' 100 with SolM 2 sums as 200 or as 50. The command object from the load is reused
                ' with new text.
                If Users_Check.Item(33) Then
                    GSQLCmd.CommandText = "Select Sum([SolNet] * [SolM]) AS STotal, Sum([SolRet] * [SolM]) AS SSolRet From [Stock_F]" & SWhere & TSFilter
                Else
                    GSQLCmd.CommandText = "Select Sum([SolNet] / [SolM]) AS STotal, Sum([SolRet] / [SolM]) AS SSolRet From [Stock_F]" & SWhere & TSFilter
                End If

                GDR = GSQLCmd.ExecuteReader

                ' Both totals are rounded to Users_Digits places before display.
                GDR.Read() : STotal.Text = "صافي الفواتير : " & Math.Round(GDR.Item("STotal"), Users_Digits)
                SolRet.Text = "إجمالي الأرباح : " & Math.Round(GDR.Item("SSolRet"), Users_Digits)

                GDR.Close()

            ElseIf DatabaseType = DatabaseTypes.Access Then
                If Users_Check.Item(33) Then
                    AccessCmd.CommandText = "Select Sum([SolNet] * [SolM]) AS STotal, Sum([SolRet] * [SolM]) AS SSolRet From [Stock_F]" & SWhere & TSFilter
                Else
                    AccessCmd.CommandText = "Select Sum([SolNet] / [SolM]) AS STotal, Sum([SolRet] / [SolM]) AS SSolRet From [Stock_F]" & SWhere & TSFilter
                End If

                AccessDR = AccessCmd.ExecuteReader

                AccessDR.Read() : STotal.Text = "صافي الفواتير : " & Math.Round(AccessDR.Item("STotal"), Users_Digits)
                SolRet.Text = "إجمالي الأرباح : " & Math.Round(AccessDR.Item("SSolRet"), Users_Digits)

                AccessDR.Close()

            ElseIf DatabaseType = DatabaseTypes.MySql Then
                If Users_Check.Item(33) Then
                    MySQLCmd.CommandText = "Select Sum(SolNet * SolM) AS STotal, Sum(SolRet * SolM) AS SSolRet From Stock_F" & SWhere & TSFilter
                Else
                    MySQLCmd.CommandText = "Select Sum(SolNet / SolM) AS STotal, Sum(SolRet / SolM) AS SSolRet From Stock_F" & SWhere & TSFilter
                End If

                MyDR = MySQLCmd.ExecuteReader

                MyDR.Read() : STotal.Text = "صافي الفواتير : " & Math.Round(MyDR.Item("STotal"), Users_Digits)
                SolRet.Text = "إجمالي الأرباح : " & Math.Round(MyDR.Item("SSolRet"), Users_Digits)

                MyDR.Close()

            End If

        Else
            ' With no rows the labels are set to zero and no Sum query runs.
            TQty.Text = "عدد الفواتير : 0" : STotal.Text = "صافي الفواتير : 0"
            SolRet.Text = "إجمالي الأرباح : 0"
        End If

        Me.Cursor = Cursors.Default
        Exit Sub

Flex_Ref_Err:
        ' Restores the cursor and shows the error text. The grid may stay unbound after a failure.
        Me.Cursor = Cursors.Default
        MsgBox(Err.Description)
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Runs for every formatted cell and sets rows to cyan, alternating with white.
        DG.DefaultCellStyle.BackColor = Color.Cyan : DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub FrmBAA54_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    Private Sub FrmBAA54_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Kept False until the end of Load, so that filling NoInv and SalesMan below does not
        ' trigger refreshes.
        Is_SP = False

        ' Each label is added only under the flag whose absence makes Reading_Record exclude those
        ' CodeInv values, so offered kinds stay within reach of the filter.
        NoInv.Items.Clear() : NoInv.Items.Add("")
        If Users_CheckL.Item(61) Then NoInv.Items.Add("مبيعات")
        If Users_CheckL.Item(61) Then NoInv.Items.Add("مر.مبيعات")
        If Users_CheckL.Item(61) Then NoInv.Items.Add("مبيعات نقدية")
        If Users_CheckL.Item(61) Then NoInv.Items.Add("مر.مبيعات نقدية")
        If Users_CheckL.Item(51) Then NoInv.Items.Add("مشتريات")
        If Users_CheckL.Item(51) Then NoInv.Items.Add("مر.مشتريات")
        If Users_CheckL.Item(71) Then NoInv.Items.Add("إخراج")
        If Users_CheckL.Item(71) Then NoInv.Items.Add("إدخال")
        If Users_CheckL.Item(71) Then NoInv.Items.Add("إخراج أمانات")
        If Users_CheckL.Item(71) Then NoInv.Items.Add("إدخال أمانات")
        If Users_CheckL.Item(101) Then NoInv.Items.Add("نقاط البيع")

        ' Fills the salesman combo from the SalesMan column of Stock_F.
        Read_Text(SalesMan, "Stock_F", "SalesMan")

        ' Get_Dates receives both date pickers' values for Stock_F before the first query.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F")

        Auto_Size()

        TSFilter = ""

        ' The guard is lifted only after sizing and the column lists are ready, and then the first
        ' load runs.
        Is_SP = True

        Flex_Ref()

    End Sub

    Private Sub FrmBAA54_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click

        ' T_NumRec = 38 is shared state read by the filter dialog. PassGo reports acceptance and
        ' SFilter holds the new clause.
        T_NumRec = 38 : My.Forms.FrmFilterA.ShowDialog(Me)

        If PassGo Then
            TSFilter = SFilter : Flex_Ref()
        End If

    End Sub

    ''' <summary>
    ''' Also handles a double-click on the grid. The row's Number goes to T_NumRec and its CodeInv
    ''' is read into tNumInv, which picks FrmSNA2 for values 8 and up and FrmSNA1 otherwise.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error GoTo P04_Err
        If DG.RowCount = 0 Then Exit Sub
        tNoInv = NoInv.Text : DG.Focus()
        ' Val yields 0 when the cell is not numeric.
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)

        If DatabaseType = DatabaseTypes.SQLServer Then ' SQL Server
            GSQLCmd.CommandText = "SELECT * FROM [Stock_F] Where [Number] = " & DG.Item(0, DG.CurrentRow.Index).Value
            GDR = GSQLCmd.ExecuteReader : GDR.Read()
            ' If no row matches, tNumInv keeps its previous value.
            If GDR.HasRows Then tNumInv = GDR("CodeInv")
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then ' MS Access
            AccessCmd.CommandText = "SELECT * FROM [Stock_F] Where [Number] = " & DG.Item(0, DG.CurrentRow.Index).Value
            AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
            If AccessDR.HasRows Then tNumInv = AccessDR("CodeInv")
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then ' MySQL
            MySQLCmd.CommandText = "SELECT * FROM Stock_F Where Number = " & DG.Item(0, DG.CurrentRow.Index).Value
            MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
            If MyDR.HasRows Then tNumInv = MyDR("CodeInv")
            MyDR.Close()
        End If

        If tNumInv >= 8 Then
            Dim FrmPOS1 As New FrmSNA2
            ' FrmSNA2 uses slots 18 of New_Edit and Is_Save and slot 5 of GSearch. Is_Save is
            ' reset to False, so True afterwards means the form saved.
            New_Edit.Item(18) = Users_CheckL.Item(102) : Is_Save.Item(18) = False
            GSearch.Item(5) = ""
            ' When Users_Check(10) is set, the form opens modelessly and Edit_Closed refreshes on
            ' close. Otherwise it opens modally and the save flag is checked right after.
            If Users_Check.Item(10) Then
                AddHandler FrmPOS1.FormClosed, AddressOf Edit_Closed
                FrmPOS1.Show(Me)
            Else
                FrmPOS1.ShowDialog(Me)
                If Is_Save.Item(18) Then Flex_Ref()
            End If
        Else
            Dim FrmPOS1 As New FrmSNA1
            ' FrmSNA1 uses slot 9 of Is_Save and New_Edit and slot 3 of GSearch. Edit permission
            ' copies P04's enabled state.
            Is_Save.Item(9) = False : GSearch.Item(3) = "" : New_Edit.Item(9) = P04.Enabled
            If Users_Check.Item(10) Then
                AddHandler FrmPOS1.FormClosed, AddressOf Edit_Closed
                FrmPOS1.Show(Me)
            Else
                FrmPOS1.ShowDialog(Me)
                If Is_Save.Item(9) Then Flex_Ref()
            End If
        End If
        Exit Sub

P04_Err:
        MsgBox(Err.Description)
    End Sub

    Private Sub Edit_Closed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        ' Picks the same Is_Save slot that P04 reset, 18 for FrmSNA2 and 9 for FrmSNA1, using the
        ' type of the closing form.
        If Is_Save.Item(If(TypeOf sender Is FrmSNA2, 18, 9)) Then Flex_Ref()
    End Sub

    Private Sub P06_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P06.Click
        Dim Quantities As String
        ' Header and Footer are shared state read by Print_DataGridView. The footer repeats the
        ' three total labels.
        Header = "* قائمة الفواتير وأرباحها *"

        Quantities = TQty.Text & "    " & STotal.Text & "    " & SolRet.Text
        Footer = Quantities

        ClassPrinterA.Print_DataGridView(DG)

    End Sub


    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        ' Get_Dates receives both date pickers' values again, and then the grid reloads.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F") : Flex_Ref()
    End Sub

    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click

        ' Opens the column setup for record set 38. When it is accepted, the column lists are
        ' rebuilt before the refresh so the new captions and widths apply.
        T_NumRec = 38 : My.Forms.FrmFixedA.ShowDialog(Me)

        If PassGo Then Get_Fields() : Flex_Ref()

    End Sub

    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ' Hands the grid itself to the export form before showing it.
        My.Forms.ExpExcelA.DG = DG : My.Forms.ExpExcelA.ShowDialog(Me)
    End Sub

    Private Sub SalesMan_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoInv.SelectedIndexChanged, SalesMan.SelectedIndexChanged
        ' Load changes both combo boxes before Is_SP is set, and this guard skips those changes.
        If Is_SP = False Then Exit Sub
        Flex_Ref()
    End Sub

    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown, Note.KeyDown, CCode.KeyDown, Customer.KeyDown, SalesMan.KeyDown, NumInv.KeyDown, FDate.KeyDown, TDate.KeyDown
        ' Only Enter refreshes, so typing into a box does not query on every key.
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, _
    CheckBox4.CheckedChanged, CheckBox5.CheckedChanged, CheckBox6.CheckedChanged
        ' Any check box toggle refreshes at once. Flex_Ref's own Is_SP guard covers toggles made
        ' during Load.
        Flex_Ref()
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        ' Follows P04's lookup and form choice for Enter, but errors are skipped silently rather
        ' than shown.
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Stops the grid from also handling Enter, which would otherwise move to the next row.
            e.SuppressKeyPress = True
            tNoInv = NoInv.Text
            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)

            If DatabaseType = DatabaseTypes.SQLServer Then ' SQL Server
                GSQLCmd.CommandText = "SELECT * FROM [Stock_F] Where [Number] = " & DG.Item(0, DG.CurrentRow.Index).Value
                GDR = GSQLCmd.ExecuteReader : GDR.Read()
                If GDR.HasRows Then tNumInv = GDR("CodeInv")
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then ' MS Access
                AccessCmd.CommandText = "SELECT * FROM [Stock_F] Where [Number] = " & DG.Item(0, DG.CurrentRow.Index).Value
                AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                If AccessDR.HasRows Then tNumInv = AccessDR("CodeInv")
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then ' MySQL
                MySQLCmd.CommandText = "SELECT * FROM Stock_F Where Number = " & DG.Item(0, DG.CurrentRow.Index).Value
                MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
                If MyDR.HasRows Then tNumInv = MyDR("CodeInv")
                MyDR.Close()
            End If

            If tNumInv >= 8 Then
                Dim FrmPOS1 As New FrmSNA2
                New_Edit.Item(18) = Users_CheckL.Item(102) : Is_Save.Item(18) = False
                GSearch.Item(5) = ""
                If Users_Check.Item(10) Then
                    FrmPOS1.Show(Me)
                Else
                    FrmPOS1.ShowDialog(Me)
                End If
                ' The save flag is checked as soon as Show or ShowDialog returns, and no close
                ' handler is attached.
                If Is_Save.Item(18) Then Flex_Ref()
            Else
                Dim FrmPOS1 As New FrmSNA1
                Is_Save.Item(9) = False : GSearch.Item(3) = "" : New_Edit.Item(9) = P04.Enabled
                If Users_Check.Item(10) Then
                    FrmPOS1.Show(Me)
                Else
                    FrmPOS1.ShowDialog(Me)
                End If
                If Is_Save.Item(9) Then Flex_Ref()
            End If
        End If
    End Sub
End Class
