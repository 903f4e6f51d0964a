Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient

Public Class FrmSAA1
    ''' <summary>
    ''' Holds GroupBox1's width before a resize, then the width change, which FrmSAA1_SizeChanged
    ''' adds to the grid, the text boxes and the label and input positions.
    ''' </summary>
    Private Xi As Integer
    ''' <summary>
    ''' Copied from FoFo on load. A value of 3 leaves CodeInv open to 0, 1 and 2, and any other
    ''' value is appended as [CodeInv] = F. It also decides which NoInv entries Load offers.
    ''' </summary>
    Private F As Integer
    ''' <summary>
    ''' Scratch DataSet shared by delete, preview and post. Each caller clears it after use so that
    ''' rows from one query do not carry over into the next.
    ''' </summary>
    Private DS As New DataSet
    ''' <summary>
    ''' Backing table for the grid. Flex_Ref reloads it and the form clears it on closing.
    ''' </summary>
    Private DT As New DataTable

    ' ListBox
    Private Is_SP As Boolean = False
    ''' <summary>
    ''' Four parallel lists that are never shown. Index i in each describes the same grid column.
    ''' Get_Fields fills them, and Flex_Size_Caption reads the field, second caption and width
    ''' lists.
    ''' </summary>
    Private Width_List As New ListBox
    Private Field_List As New ListBox
    Private Caption1_List As New ListBox
    Private Caption2_List As New ListBox

    ''' <summary>
    ''' Appended directly after SWhere and before Order By in every query, so it has to read as a
    ''' continuation of the WHERE clause. Load sets it to "".
    ''' </summary>
    Private TSFilter As String    ' متغير حفظ الفلتر المحدد
    Private SWhere As String      ' متغير حفظ جملة الاختيار
    ''' <summary>
    ''' Inserted into the SELECT list right after [Number]. It is also passed to Read_Records in
    ''' Get_Fields.
    ''' </summary>
    Private STable As String

    ''' <summary>
    ''' Escapes a value for use inside a quoted SQL literal. On MySQL it first doubles backslashes,
    ''' so a\b becomes a\\b. It then doubles single quotes on every database, so O'Neil becomes
    ''' O''Neil.
    ''' </summary>
    Private Function SqlText(ByVal S As String) As String
        If DatabaseType = DatabaseTypes.MySql Then S = Replace(S, "\", "\\")
        Return Replace(S, "'", "''")
    End Function

    ''' <summary>
    ''' Builds the full WHERE clause into the ByRef S1 from the date pickers, the text boxes, the
    ''' check boxes, Is_SP and the Users_CheckL permissions, joining every condition with And. The
    ''' date literals are quoted for SQL Server and MySQL but wrapped in # for Access.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) &
                 "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) &
                 "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) &
                "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If

        ' Every text box is matched with Like '%text%'. An empty box therefore becomes Like '%%',
        ' which matches any non-null value, and SName "ab" becomes [Name] Like '%ab%'. CodeInv < 3
        ' keeps only codes 0, 1 and 2.
        S1 = S1 & " And [Code] Like '%" & SqlText(SCode.Text) & "%' And [Name] Like '%" & SqlText(SName.Text) & "%' And [Note] Like '%" & SqlText(Note.Text) & "%' And [CCode] Like '%" & SqlText(CCode.Text) & "%' And [Customer] Like '%" & SqlText(Customer.Text) & "%' And [SalesMan] Like '%" & SqlText(SalesMan.Text) & "%' And [NumInv] Like '%" & SqlText(NumInv.Text) & "%' And [CodeInv] < 3"

        ' F = 3 keeps all three codes, while 0, 1 or 2 pins the list to that one code.
        If F <> 3 Then
            S1 = S1 & " And [CodeInv] = " & F
        End If

        ' The blank first NoInv item skips this exact match, so all invoice types inside the
        ' CodeInv limits are listed.
        If NoInv.Text <> "" Then
            S1 = S1 & " And [NoInv] = '" & SqlText(NoInv.Text) & "'"
        End If

        ' Each failed check removes one CodeInv value, and these combine with F. For example, F =
        ' 1 with Users_CheckL(51) false yields [CodeInv] = 1 And [CodeInv] <> 1, which returns no
        ' rows.
        If Not Users_CheckL(51) Then
            S1 = S1 & " And [CodeInv] <> 1"
        End If
        If Not Users_CheckL(61) Then
            S1 = S1 & " And [CodeInv] <> 0"
        End If
        If Not Users_CheckL(71) Then
            S1 = S1 & " And [CodeInv] <> 2"
        End If

        ' SP rows are hidden unless at least one of the three checks passes, the same test that
        ' decides CheckBox5's visibility in Auto_Size. SQL Server compares against the string
        ' 'False', and the others use a bare boolean literal.
        If Not (Users_CheckL(56) Or Users_CheckL(66) Or Users_CheckL(76)) Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                S1 = S1 & " And [SP] = 'False'"
            Else
                S1 = S1 & " And [SP] = False"
            End If
        End If

        ' This condition is true as soon as any one of the three checks fails, not only when all
        ' of them fail.
        If Not Users_CheckL(57) Or Not Users_CheckL(67) Or Not Users_CheckL(77) Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                S1 = S1 & " And [Send] = 'False'"
            Else
                S1 = S1 & " And [Send] = False"
            End If
        End If

        ' This is evaluated independently of the block above. If both conditions hold, the clause
        ' holds both [Send] = 'False' and [Send] = 'True', and no rows match.
        If Not Users_CheckL(58) Or Not Users_CheckL(68) Or Not Users_CheckL(78) Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                S1 = S1 & " And [Send] = 'True'"
            Else
                S1 = S1 & " And [Send] = True"
            End If
        End If

        ' CheckBox1 and CheckBox2 add opposite Send conditions, so ticking both returns an empty
        ' list. The same applies to CheckBox3 and CheckBox4 with Audit.
        If CheckBox1.Checked And DatabaseType = DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Send] = 'True'"
        ElseIf CheckBox1.Checked And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Send] = True"
        End If

        If CheckBox2.Checked And DatabaseType = DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Send] = 'False'"
        ElseIf CheckBox2.Checked And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Send] = False"
        End If

        If CheckBox3.Checked And DatabaseType = DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Audit] = 'True'"
        ElseIf CheckBox3.Checked And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Audit] = True"
        End If

        If CheckBox4.Checked And DatabaseType = DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Audit] = 'False'"
        ElseIf CheckBox4.Checked And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Audit] = False"
        End If

        If CheckBox5.Checked And DatabaseType = DatabaseTypes.SQLServer Then
            S1 = S1 & " And [SP] = 'True'"
        ElseIf CheckBox5.Checked And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 = S1 & " And [SP] = True"
        End If

        ' Keeps only invoices whose net total differs from the amount paid, comparing two columns
        ' rather than a literal.
        If CheckBox6.Checked Then
            S1 = S1 & " And [SolNet] <> [SolPay]"
        End If

        ' Flex_Ref leaves early while Is_SP is False. Any other caller building the clause in that
        ' state gets [Number] = 0 added.
        If Not Is_SP Then
            S1 = S1 & " And [Number] = 0"
        End If

        ' Replace_MySql runs once on the finished clause, so it sees the date part and every added
        ' condition.
        If DatabaseType = DatabaseTypes.MySql Then S1 = Replace_MySql(S1)
    End Sub

    ''' <summary>
    ''' Rebuilds the column description lists. A Number column with width 0 and blank captions
    ''' always comes first, which is why the delete and view handlers read the record number from
    ''' grid column 0. Read_Records then appends the remaining columns for list 7.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()

        Field_List.Items.Add("Number")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 7)
    End Sub

    ''' <summary>
    ''' Loads the field lists, then places the form 20 px from the top-left and 40 px smaller than
    ''' the main toolbar width and main form height. Setting Width and Height raises SizeChanged,
    ''' which reflows the controls.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Get_Fields()

        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40

        CheckBox5.Visible = Users_CheckL(56) Or Users_CheckL(66) Or Users_CheckL(76)
    End Sub

    ''' <summary>
    ''' Works by difference rather than absolute positions. If GroupBox1 was 760 px and the form
    ''' grows to 900, GroupBox1 becomes 860 and Xi = 100. The grid, SubTotal and the name text boxes
    ''' widen by 100, and the labels and small inputs shift right by 100.
    ''' </summary>
    Private Sub FrmSAA1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40 : Xi = GroupBox1.Width - Xi

        DG.Width = DG.Width + Xi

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
        ' The grid takes whatever height is left after the toolbar, the filter group and the
        ' totals strip, less a fixed 62 px margin.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62

        ' The four total labels each get a quarter of SubTotal's width. Dividing gives a Double,
        ' which is rounded when assigned, so 1001 / 4 = 250.25 becomes 250.
        TQty.Width = SubTotal.Width / 4 : STotal.Width = SubTotal.Width / 4
        SPaid.Width = SubTotal.Width / 4 : SBalance.Width = SubTotal.Width / 4
    End Sub

    ''' <summary>
    ''' Recomputes which toolbar buttons are enabled from the permissions, whether the grid has rows
    ''' and whether NoInv is set. Flex_Ref and the delete handler call it after changing the rows.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(53) Or Users_CheckL(63) Or Users_CheckL(73)
        If DG.RowCount > 0 Then
            P11.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
            P03.Enabled = Users_CheckL(54) Or Users_CheckL(64) Or Users_CheckL(74)
            P04.Enabled = Users_CheckL(52) Or Users_CheckL(62) Or Users_CheckL(72)
            P06.Enabled = Users_CheckL(55) Or Users_CheckL(65) Or Users_CheckL(75)
            P09.Enabled = Users_CheckL(55) Or Users_CheckL(65) Or Users_CheckL(75)
            P10.Enabled = Users_CheckL(55) Or Users_CheckL(65) Or Users_CheckL(75)
        Else
            P03.Enabled = False : P04.Enabled = False : P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False : P10.Enabled = False : P11.Enabled = False
        End If

        ' This is assigned after the If block, so P08's final state depends only on this
        ' permission, even when the grid is empty.
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        ' Adding (P05) passes NoInv.Text on as tNoInv, and posting (P11) picks its query from
        ' NoInv.Text, so both stay disabled while the blank type is selected.
        If NoInv.Text = "" Then P05.Enabled = False
        If NoInv.Text = "" Then P11.Enabled = False
    End Sub

    ''' <summary>
    ''' Reloads the grid and the totals from the current filter. The Is_SP guard keeps it idle while
    ''' Load fills controls, because their change events call it. It builds SWhere, unbinds and
    ''' clears DT, queries Stock_F for the active database type, binds the result, applies captions
    ''' and widths, and then sums the totals.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Not Is_SP Then Exit Sub

        Me.Cursor = Cursors.WaitCursor
        Call Reading_Record(SWhere)

        ' Detaches every binding before DT is cleared and reloaded, so the grid is rebound to a
        ' fresh result each time.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()

        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Selects Number plus the STable columns. A Number-only copy of the same statement,
            ' with the same WHERE and ORDER BY, is stored in GSearch(3).
            GSQLCmd = New SqlCommand("SELECT [Number], " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", GSQLConnection)
            GSearch(3) = "SELECT [Number] FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]"

            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close() : Call S_Enabled()

        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("SELECT [Number], " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", AccessConnection)
            GSearch(3) = "SELECT [Number] FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]"

            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close() : Call S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            ' The MySQL statement leaves the brackets out of its own text. The SWhere part was
            ' already passed through Replace_MySql.
            MySQLCmd = New MySqlCommand("SELECT Number, " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By Date, NumB", MySQLConnection)
            GSearch(3) = "SELECT Number FROM Stock_F" & SWhere & TSFilter & " Order By Date, NumB"

            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close() : Call S_Enabled()
        End If
        ' Must run after DataSource is set, because it sizes and captions the generated columns
        ' from Field_List, Caption2_List and Width_List.
        Call Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)

        ' The count comes from the grid. The sums reuse the same command object with new
        ' CommandText over the same SWhere and TSFilter, so they cover exactly the listed rows.
        ' Balance is STotal minus SSolPay: 1500.456 and 1000 with Users_Digits = 2 show 1500.46,
        ' 1000 and 500.46.
        If DG.RowCount > 0 Then
            TQty.Text = "عدد الفواتير : " & CStr(DG.Rows.Count)

            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "Select Sum([SolNet]) AS STotal, Sum([SolPay]) AS SSolPay From [Stock_F]" & SWhere & TSFilter
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()

                STotal.Text = "إجمالي الفواتير : " & CStr(Math.Round(GDR.Item("STotal"), Users_Digits))
                SPaid.Text = "إجمالي المسدد : " & CStr(Math.Round(GDR.Item("SSolPay"), Users_Digits))
                SBalance.Text = "إجمالي المتبقي : " & CStr(Math.Round(GDR.Item("STotal") - GDR.Item("SSolPay"), Users_Digits))
                GDR.Close()

            ElseIf DatabaseType = DatabaseTypes.Access Then

                AccessCmd.CommandText = "Select Sum([SolNet]) AS STotal, Sum([SolPay]) AS SSolPay From [Stock_F]" & SWhere & TSFilter
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()

                STotal.Text = "إجمالي الفواتير : " & CStr(Math.Round(AccessDR.Item("STotal"), Users_Digits))
                SPaid.Text = "إجمالي المسدد : " & CStr(Math.Round(AccessDR.Item("SSolPay"), Users_Digits))
                SBalance.Text = "إجمالي المتبقي : " & CStr(Math.Round(AccessDR.Item("STotal") - AccessDR.Item("SSolPay"), Users_Digits))
                AccessDR.Close()

            ElseIf DatabaseType = DatabaseTypes.MySql Then

                MySQLCmd.CommandText = "Select Sum(SolNet) AS STotal, Sum(SolPay) AS SSolPay From Stock_F" & SWhere & TSFilter

                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()

                STotal.Text = "إجمالي الفواتير : " & Math.Round(MyDR.Item("STotal"), Users_Digits)
                SPaid.Text = "إجمالي المسدد : " & Math.Round(MyDR.Item("SSolPay"), Users_Digits)
                SBalance.Text = "إجمالي المتبقي : " & Math.Round(MyDR.Item("STotal") - MyDR.Item("SSolPay"), Users_Digits)
                MyDR.Close()
            End If

        Else
            ' With no rows, all four labels are reset to zero instead of being queried.
            TQty.Text = "عدد الفواتير : 0"
            STotal.Text = "إجمالي الفواتير : 0"
            SPaid.Text = "إجمالي المسدد : 0"
            SBalance.Text = "إجمالي المتبقي : 0"
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Gives the rows alternating colours, cyan by default and white for alternating rows.
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub FrmSAA1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Key code 27 is Escape, which closes the form. F5 reloads it.
        If e.KeyCode = 27 Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Is_SP is forced False first, so the SelectedIndexChanged events raised while NoInv and
    ''' SalesMan are filled do not query. The blank NoInv item always goes first. Further types are
    ''' added only when the matching permission holds and F is that group's code or 3.
    ''' </summary>
    Private Sub FrmSAA1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim T_Combo As ComboBox
        Is_SP = False
        NoInv.Items.Clear()
        NoInv.Items.Add("")
        F = FoFo
        If Users_CheckL(61) And (F = 0 Or F = 3) Then NoInv.Items.Add("مبيعات")
        If Users_CheckL(61) And (F = 0 Or F = 3) Then NoInv.Items.Add("مر.مبيعات")
        If Users_CheckL(61) And (F = 0 Or F = 3) Then NoInv.Items.Add("مبيعات نقدية")
        If Users_CheckL(61) And (F = 0 Or F = 3) Then NoInv.Items.Add("مر.مبيعات نقدية")
        If Users_CheckL(51) And (F = 1 Or F = 3) Then NoInv.Items.Add("مشتريات") : If Users_CheckL(51) And (F = 1 Or F = 3) Then NoInv.Items.Add("مر.مشتريات")
        If Users_CheckL(71) And (F = 2 Or F = 3) Then NoInv.Items.Add("إخراج") : If Users_CheckL(71) And (F = 2 Or F = 3) Then NoInv.Items.Add("مر.إخراج")
        If Users_CheckL(71) And (F = 2 Or F = 3) Then NoInv.Items.Add("إدخال")
        If Users_CheckL(71) And (F = 2 Or F = 3) Then NoInv.Items.Add("إخراج أمانات") : If Users_CheckL(71) And (F = 2 Or F = 3) Then NoInv.Items.Add("إدخال أمانات")

        ' SalesMan goes through the local T_Combo for Read_Text and is then assigned back.
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F") : T_Combo = SalesMan
        Call Read_Text(T_Combo, "Stock_F", "SalesMan") : SalesMan = T_Combo
        Call Auto_Size()

        ' F = 3 selects the blank item, which lists every type. Any other F selects item 1, the
        ' first type offered.
        If F = 3 Then
            NoInv.Text = NoInv.Items(0)
        Else
            NoInv.Text = NoInv.Items(1)
        End If
        ' The filter is reset and Is_SP is switched on only now, so this is the first real load.
        TSFilter = "" : Is_SP = True : Call Flex_Ref()
    End Sub

    Private Sub FrmSAA1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P01.Click  'خروج
        Me.Close()
    End Sub

    Private Sub P02_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P02.Click  'استعلام
        ' T_NumRec is a shared value that FrmFilterA reads. Here 7 is the same list number that
        ' Get_Fields passes to Read_Records.
        T_NumRec = 7
        FrmFilterA.ShowDialog(Me)
        ' PassGo and SFilter are read after the dialog closes. SFilter replaces TSFilter rather
        ' than adding to it.
        If PassGo Then
            TSFilter = SFilter : Call Flex_Ref()
        End If
    End Sub

    Private Sub P03_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P03.Click  'حذف
        On Error Resume Next
        ' T_NumRec first holds the message box answer. When Users_Check(1) is false, no
        ' confirmation is asked and Yes is assumed.
        If Users_Check(1) Then T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle) Else T_NumRec = MsgBoxResult.Yes
        If T_NumRec = MsgBoxResult.Yes Then
            Me.Cursor = Cursors.WaitCursor : Call Open_Net()
            For Each R As DataGridViewRow In DG.SelectedRows
                ' The record number comes from grid column 0, which Get_Fields reserves for
                ' Number.
                T_NumRec = CInt(DG(0, R.Index).Value)
                tNumInv = 0
                ' Loads the invoice row to read NumRec, the Number of the linked ACC_D row. DS is
                ' cleared at the end of each pass, so Rows(0) belongs to this invoice.
                Call Read_To_DataSet("SELECT * FROM [Stock_F] Where [Number] = " & T_NumRec, "Stock_F", DS)
                tNumInv = CInt(DS.Tables("Stock_F").Rows(0).Item("NumRec").ToString)

                ' Runs before the Stock_F, Stock_I and Stock_D deletes below.
                Call RemoveItemsAndAccountsBalance(T_NumRec, tNumInv, 0, 0)
                ' A NumRec of 0 means no linked ACC_D row, so both the ACC_D delete and the
                ' Stock_D delete keyed on it are skipped.
                If tNumInv <> 0 Then Call Data_Delete("ACC_D", " Where [Number] = " & CStr(tNumInv))
                Call Data_Delete("Stock_F", " Where [Number] = " & T_NumRec)
                Call Data_Delete("Stock_I", " Where [Number] = " & T_NumRec)
                If tNumInv <> 0 Then Call Data_Delete("Stock_D", " Where [NumInv] = 0 And [CodeA] = '' And [UPrice] = " & CStr(tNumInv))

                Call RemoveVouchersBalance(T_NumRec, 0)

                DS.Clear() : Application.DoEvents()
                ' The grid row is removed directly instead of reloading, and the totals are
                ' recomputed below.
                DG.Rows.RemoveAt(R.Index)
            Next
            Me.Cursor = Cursors.Default : Call S_Enabled() : Call Close_Net()

            ' Recomputes the summary labels the same way Flex_Ref does, using the unchanged SWhere
            ' and TSFilter.
            If DG.RowCount > 0 Then
                TQty.Text = "عدد الفواتير : " & CStr(DG.Rows.Count)

                If DatabaseType = DatabaseTypes.SQLServer Then
                    GSQLCmd.CommandText = "Select Sum([SolNet]) AS STotal, Sum([SolPay]) AS SSolPay From [Stock_F]" & SWhere & TSFilter
                    GDR = GSQLCmd.ExecuteReader
                    GDR.Read()

                    STotal.Text = "إجمالي الفواتير : " & CStr(Math.Round(GDR.Item("STotal"), Users_Digits))
                    SPaid.Text = "إجمالي المسدد : " & CStr(Math.Round(GDR.Item("SSolPay"), Users_Digits))
                    SBalance.Text = "إجمالي المتبقي : " & CStr(Math.Round(GDR.Item("STotal") - GDR.Item("SSolPay"), Users_Digits))
                    GDR.Close()

                ElseIf DatabaseType = DatabaseTypes.Access Then
                    AccessCmd.CommandText = "Select Sum([SolNet]) AS STotal, Sum([SolPay]) AS SSolPay From [Stock_F]" & SWhere & TSFilter
                    AccessDR = AccessCmd.ExecuteReader
                    AccessDR.Read()

                    STotal.Text = "إجمالي الفواتير : " & CStr(Math.Round(AccessDR.Item("STotal"), Users_Digits))
                    SPaid.Text = "إجمالي المسدد : " & CStr(Math.Round(AccessDR.Item("SSolPay"), Users_Digits))
                    SBalance.Text = "إجمالي المتبقي : " & CStr(Math.Round(AccessDR.Item("STotal") - AccessDR.Item("SSolPay"), Users_Digits))
                    AccessDR.Close()

                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySQLCmd.CommandText = "Select Sum(SolNet) AS STotal, Sum(SolPay) AS SSolPay From Stock_F" & SWhere & TSFilter

                    MyDR = MySQLCmd.ExecuteReader
                    MyDR.Read()

                    STotal.Text = "إجمالي الفواتير : " & Math.Round(MyDR.Item("STotal"), Users_Digits)
                    SPaid.Text = "إجمالي المسدد : " & Math.Round(MyDR.Item("SSolPay"), Users_Digits)
                    SBalance.Text = "إجمالي المتبقي : " & Math.Round(MyDR.Item("STotal") - MyDR.Item("SSolPay"), Users_Digits)
                    MyDR.Close()
                End If

            Else
                TQty.Text = "عدد الفواتير : 0" : STotal.Text = "إجمالي الفواتير : 0"
                SPaid.Text = "إجمالي المسدد : 0" : SBalance.Text = "إجمالي المتبقي : 0"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the current row in FrmSNA1, also on a double-click. New_Edit(9) follows P04's enabled
    ''' state and T_NumRec carries the row's Number. Only the modal path waits for FrmSNA1 before
    ''' Is_Save(9) is tested.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick  'عرض

        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim Frm As New FrmSNA1

        DG.Focus()
        New_Edit(9) = P04.Enabled
        Is_Save(9) = False
        tNoInv = NoInv.Text
        T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)
        If Users_Check(10) Then
            Frm.Show(Me)
        Else
            Frm.ShowDialog(Me)
        End If
        If Is_Save(9) Then
            Call Flex_Ref()
        End If
    End Sub

    Private Sub P05_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P05.Click  'إضافة
        On Error Resume Next
        Dim Frm As New FrmSNA1

        ' Unlike viewing, this passes T_NumRec = 0 and New_Edit(9) = True, and the selected type
        ' goes along in tNoInv.
        New_Edit(9) = True : T_NumRec = 0 : Is_Save(9) = False : tNoInv = NoInv.Text
        If Users_Check(10) Then
            Frm.Show(Me)
        Else
            Frm.ShowDialog(Me)
        End If
        If Is_Save(9) Then
            Call Flex_Ref()
        End If
    End Sub

    Private Sub P06_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P06.Click  'طباعة
        ' Header and Footer are shared values set before printing. The footer joins the four
        ' summary labels with four spaces.
        Header = "* قائمة فواتير المواد اليومية *" : Footer = TQty.Text &
                                                            "    " & STotal.Text &
                                                            "    " & SPaid.Text &
                                                            "    " & SBalance.Text
        Call ClassPrinterA.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P07.Click  'إعادة الأساس
        ' Resets the date range through Get_Dates, then reloads.
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F") : Call Flex_Ref()
    End Sub

    Private Sub P08_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P08.Click  'تحديد الأعمدة
        ' In a single-line If, both calls after Then are conditional. Get_Fields must come first
        ' so the captions and widths match the new column set.
        T_NumRec = 7 : FrmFixedA.ShowDialog(Me)
        If PassGo Then Call Get_Fields() : Call Flex_Ref()
    End Sub

    Private Sub P09_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P09.Click  'تصدير
        ExpExcelA.DG = DG : ExpExcelA.ShowDialog(Me)
    End Sub

    Private Sub P10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P10.Click  'معاينة
        ' Uses the SWhere and TSFilter from the last Flex_Ref, so the preview matches the listed
        ' filter. The Stock_F_G rows feed report 53.
        Call Read_To_DataSet("SELECT * FROM Stock_F_G" & SWhere & TSFilter & " Order By [Date], [NumB]", "Stock_F_G", DS)
        Call ClassReportA.Print_Crystal(DS, 53, True) : DS.Clear()
    End Sub

    ''' <summary>
    ''' Posts every invoice of the selected group. The group's Stock_F rows are renumbered in Date,
    ''' NumB order, each row gets a document number, and each row is linked to an ACC_D row that is
    ''' created when missing or updated when present.
    ''' </summary>
    Private Sub P11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P11.Click  'ترحيل
        On Error Resume Next
        Dim T_Code As Integer, z As Integer, S1 As String = ""
        Dim tNumB As Integer
        If MsgBox(LMessage(19), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            Me.Cursor = Cursors.WaitCursor : Call Open_Net()
            ' z is the running sequence number. It starts at 1, grows by one per row and becomes
            ' the row's new NumB.
            z = 1
            ' The NoInv text picks the group: the four sales types read CodeInv 0 or 8 and above,
            ' the purchase types read CodeInv 1, and everything else reads CodeInv 2.
            If NoInv.Text = "مبيعات" Or NoInv.Text = "مر.مبيعات" Or NoInv.Text = "مبيعات نقدية" Or NoInv.Text = "مر.مبيعات نقدية" Then
                Call Read_To_DataSet("SELECT * FROM [Stock_F] Where [CodeInv] = 0 Or [CodeInv] >= 8 Order By [Date], [NumB]", "Stock_F", DS)

            ElseIf NoInv.Text = "مشتريات" Or NoInv.Text = "مر.مشتريات" Then
                Call Read_To_DataSet("SELECT * FROM [Stock_F] Where [CodeInv] = 1 Order By [Date], [NumB]", "Stock_F", DS)
            Else
                Call Read_To_DataSet("SELECT * FROM [Stock_F] Where [CodeInv] = 2 Order By [Date], [NumB]", "Stock_F", DS)
            End If

            For ix As Integer = 0 To DS.Tables("Stock_F").Rows.Count - 1
                ' Codes 0, 1, 8, 9 and 10 get no prefix. Stock movement rows get a prefix of 1 to
                ' 5 from their NoInv text, and z jumps to the row's own Number. For example, an
                ' "إدخال" row with Number 57 gives prefix "3" and z = 57.
                If DS.Tables("Stock_F").Rows(ix).Item("CodeInv").ToString = 0 Or DS.Tables("Stock_F").Rows(ix).Item("CodeInv").ToString = 1 Or DS.Tables("Stock_F").Rows(ix).Item("CodeInv").ToString = 8 Or DS.Tables("Stock_F").Rows(ix).Item("CodeInv").ToString = 9 Or DS.Tables("Stock_F").Rows(ix).Item("CodeInv").ToString = 10 Then
                    S1 = ""
                ElseIf DS.Tables("Stock_F").Rows(ix).Item("NoInv").ToString = "إخراج" Then
                    S1 = "1" : z = CInt(DS.Tables("Stock_F").Rows(ix).Item("Number").ToString)
                ElseIf DS.Tables("Stock_F").Rows(ix).Item("NoInv").ToString = "مر.إخراج" Then
                    S1 = "2" : z = CInt(DS.Tables("Stock_F").Rows(ix).Item("Number").ToString)
                ElseIf DS.Tables("Stock_F").Rows(ix).Item("NoInv").ToString = "إدخال" Then
                    S1 = "3" : z = CInt(DS.Tables("Stock_F").Rows(ix).Item("Number").ToString)
                ElseIf DS.Tables("Stock_F").Rows(ix).Item("NoInv").ToString = "إخراج أمانات" Then
                    S1 = "4" : z = CInt(DS.Tables("Stock_F").Rows(ix).Item("Number").ToString)
                ElseIf DS.Tables("Stock_F").Rows(ix).Item("NoInv").ToString = "إدخال أمانات" Then
                    S1 = "5" : z = CInt(DS.Tables("Stock_F").Rows(ix).Item("Number").ToString)
                End If

                ' T_Code is 8 for any code of 8 or above. Otherwise it is the code plus 5, so 0, 1
                ' and 2 become 5, 6 and 7.
                If DS.Tables("Stock_F").Rows(ix).Item("CodeInv").ToString >= 8 Then
                    T_Code = 8
                Else
                    T_Code = Val(DS.Tables("Stock_F").Rows(ix).Item("CodeInv").ToString) + 5
                End If

                ' With Users_Check(4), the number is built as year, prefix and z. Year 7, prefix
                ' "3", format "0000" and z = 57 give "730057". Without Users_Check(4), the
                ' existing NumInv is kept.
                If Users_Check(4) Then
                    If Users_ACC_T_Year <> 0 And tUsers_ACC_T_InvDigit <> "" Then
                        S1 = CStr(Users_ACC_T_Year) & S1 & CStr(z.ToString(tUsers_ACC_T_InvDigit))
                    ElseIf Users_ACC_T_Year = 0 And tUsers_ACC_T_InvDigit <> "" Then
                        S1 = S1 & CStr(z.ToString(tUsers_ACC_T_InvDigit))
                    ElseIf Users_ACC_T_Year <> 0 And tUsers_ACC_T_InvDigit = "" Then
                        S1 = CStr(Users_ACC_T_Year) & S1 & z
                    Else
                        S1 = CStr(z)
                    End If
                Else
                    S1 = DS.Tables("Stock_F").Rows(ix).Item("NumInv").ToString
                End If

                ' Looks for the ACC_D row whose Number equals this invoice's NumRec.
                Call Read_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & CStr(DS.Tables("Stock_F").Rows(ix).Item("NumRec").ToString), "ACC_D", DS)

                If DS.Tables("ACC_D").Rows.Count = 0 Then
                    ' With no linked row, the next NumB comes from Read_NumB_ACC_D, and
                    ' Add_Rec_Empty returns the Number of a new ACC_D row in tNumInv. That row is
                    ' then filled from the invoice's fields, including Code = T_Code and NumInv =
                    ' the invoice Number.
                    Call Read_NumB_ACC_D(DS.Tables("Stock_F").Rows(ix).Item("NoInv").ToString, tNumB, TTi) : tNumInv = Add_Rec_Empty(12, "ACC_D")
                    Call Data_UpDate("ACC_D", "[NumB] = " & CStr(tNumB) & ", [Code] = " & CStr(T_Code) & ", [NumRec] = '" & SqlText(S1) & "', [Date] = '" & Format(CDate(DS.Tables("Stock_F").Rows(ix).Item("Date").ToString), S_Date) & "', [NumInv] = " & DS.Tables("Stock_F").Rows(ix).Item("Number").ToString & ", [NoInv] = '" & SqlText(DS.Tables("Stock_F").Rows(ix).Item("NoInv").ToString) & "', [NoInvE] = '" & SqlText(DS.Tables("Stock_F").Rows(ix).Item("NoInvE").ToString) & "', [Money] = '" & SqlText(DS.Tables("Stock_F").Rows(ix).Item("Money").ToString) & "', [RMoney] = '" & SqlText(DS.Tables("Stock_F").Rows(ix).Item("RMoney").ToString) & "', [SolM] = " & DS.Tables("Stock_F").Rows(ix).Item("SolM").ToString & ", [Note] = '" & SqlText(DS.Tables("Stock_F").Rows(ix).Item("Note").ToString) & "', [SSend] = '" & SqlText(DS.Tables("Stock_F").Rows(ix).Item("SSend").ToString) & "', [SSendE] = '" & SqlText(DS.Tables("Stock_F").Rows(ix).Item("SSendE").ToString) & "', [SP] = " & Change_To_String(CBool(DS.Tables("Stock_F").Rows(ix).Item("SP").ToString)) & ", [Send] = " & Change_To_String(CBool(DS.Tables("Stock_F").Rows(ix).Item("Send").ToString)), " Where [Number] = " & CStr(tNumInv))
                Else
                    ' With an existing link, only the document number and note are refreshed.
                    ' ACC_E rows pointing at this invoice with Type 1 get the same document
                    ' number.
                    tNumInv = CInt(DS.Tables("Stock_F").Rows(ix).Item("NumRec").ToString)
                    Call Data_UpDate("ACC_D", "[NumRec] = '" & SqlText(S1) & "', [Note] = '" & SqlText(DS.Tables("Stock_F").Rows(ix).Item("Note").ToString) & "'", " Where [Number] = " & CStr(tNumInv))
                    Call Data_UpDate("ACC_E", "[SNumDoc] = '" & SqlText(S1) & "'", " Where [NumDoc] = " & DS.Tables("Stock_F").Rows(ix).Item("Number").ToString & " And [Type] = 1")
                End If
                T_NumRec = CInt(DS.Tables("Stock_F").Rows(ix).Item("Number").ToString)
                ' Writes back the new NumB, the document number and the ACC_D link, so a later
                ' delete can find and remove the ACC_D row.
                Call Data_UpDate("Stock_F", "[NumB] = " & CStr(z) & ", [NumInv] = '" & SqlText(S1) & "', [NumRec] = " & CStr(tNumInv), " Where [Number] = " & T_NumRec)
                ' ACC_D is cleared each pass, so the Rows.Count test for the next invoice is not
                ' affected by rows from an earlier one.
                DS.Tables("ACC_D").Clear() : Application.DoEvents() : z += 1
            Next
            DS.Clear() : Call Flex_Ref() : Call Close_Net()
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub SalesMan_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SalesMan.SelectedIndexChanged, NoInv.SelectedIndexChanged
        ' Ignores the index changes raised while Load populates NoInv and SalesMan.
        If Not Is_SP Then Exit Sub
        Call Flex_Ref()
    End Sub

    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown, Customer.KeyDown, CCode.KeyDown, FDate.KeyDown, TDate.KeyDown, SalesMan.KeyDown, NumInv.KeyDown, Note.KeyDown
        ' Key code 13 is Enter. Pressing it in any filter field reloads the list with the current
        ' values.
        If e.KeyCode = 13 Then Call Flex_Ref()
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged, CheckBox6.CheckedChanged
        ' Every check box reloads at once. Flex_Ref's own Is_SP guard covers changes made before
        ' Load finishes.
        Call Flex_Ref()
    End Sub

    Private Sub DG_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key stops the grid from moving to the next row, so CurrentRow is
            ' still the row Enter was pressed on.
            e.SuppressKeyPress = True
            Dim Frm As New FrmSNA1

            New_Edit(9) = P04.Enabled
            Is_Save(9) = False
            tNoInv = NoInv.Text
            T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)
            If Users_Check(10) Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
            If Is_Save(9) Then
                Call Flex_Ref()
            End If
        End If
    End Sub

End Class
