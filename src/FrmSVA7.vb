Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient

''' <summary>
''' Shows a filtered grid of stock records (table Stock_L) limited to three invoice kinds, with a
''' count, a net total and a tax total underneath, and lets the user open, print, export or report
''' the listed rows. Reading_Record turns the date pickers, text boxes and check boxes into a WHERE
''' clause in SWhere. Flex_Ref runs that clause plus the extra filter TSFilter on whichever database
''' engine is active, binds the result to DG and fills the totals. Is_SP must be True before
''' Flex_Ref does anything, so Load sets it only after the dates and layout are ready. The four
''' ListBoxes are used only as parallel lists of column settings.
''' </summary>
Public Class FrmSVA7
    ''' <summary>
    ''' Width change of GroupBox1 in the last resize, in pixels; every control moved or stretched by
    ''' that handler uses this same delta.
    ''' </summary>
    Private Xi As Integer
    Private DS As New DataSet                             'إنشاء مجموعة البيانات
    Private DT As New DataTable
    ''' <summary>
    ''' Gate for Flex_Ref and NoInv_SelectedIndexChanged; False while the form is still loading, so
    ''' no query runs before the dates and columns are set.
    ''' </summary>
    Private Is_SP As Boolean = False
    ''' <summary>
    ''' Index i of Width_List, Field_List, Caption1_List and Caption2_List describes the same grid
    ''' column, so the four lists must always be filled and cleared together.
    ''' </summary>
    Private Width_List As New ListBox
    Private Field_List As New ListBox
    Private Caption1_List As New ListBox
    Private Caption2_List As New ListBox
    ''' <summary>
    ''' Extra condition text from the filter dialog (P02), appended after SWhere in every query;
    ''' empty until the user applies a filter.
    ''' </summary>
    Private TSFilter As String                            'متغير حفظ المستوى
    ''' <summary>
    ''' WHERE clause written by Reading_Record and reused by the totals query and the Crystal
    ''' report, so all three work on the same rows.
    ''' </summary>
    Private SWhere As String                            'متغير شرط تحديد البيانات
    ''' <summary>
    ''' Column list placed after [Number] in the grid SELECT and passed to Read_Records along with
    ''' the column lists.
    ''' </summary>
    Private STable As String                            'متغير إسم الجدول

    ''' <summary>
    ''' Builds the WHERE clause into S1, replacing its old contents. Text boxes become LIKE
    ''' '%text%', so an empty box adds no restriction. Rows with [SolH] = 0 are always left out.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        'Access علامات تحديد البيانات لقواعد
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' SQL Server and MySQL take quoted date literals, while Access (the next branch) needs
            ' #date# delimiters.
            S1 = " Where [Date] >= '" & Format$(FDate.Value, R_Date) & "' And [Date] <= '" & Format$(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            S1 = " Where [Date] >= #" & Format$(FDate.Value, R_Date) & "# And [Date] <= #" & Format$(TDate.Value, R_Date) & "#"
            'MySQl علامات تحديد البيانات لقاعدة
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            S1 = " Where [Date] >= '" & Format$(FDate.Value, R_Date) & "' And [Date] <= '" & Format$(TDate.Value, R_Date) & "'"
        End If

        S1 = S1 & " And [Code] Like '%" & Sql_Text(SCode.Text) & "%' And [Name] Like '%" & _
             Sql_Text(SName.Text) & "%' And [Note] Like '%" & Sql_Text(Note.Text) & "%' And [Customer] Like '%" & _
             Sql_Text(Customer.Text) & "%' And [SalesMan] Like '%" & Sql_Text(SalesMan.Text) & "%' And [NumInv] Like '%" & _
             Sql_Text(NumInv.Text) & "%' And [SolH] <> 0" & SSP(12)

        ' Unlike the other text fields, NoInv is an exact match and is applied only when it has a
        ' value.
        If NoInv.Text <> "" Then S1 = S1 & " And [NoInv] = '" & Sql_Text(NoInv.Text) & "'"

        'قراءة الفواتير المرفوعة إلكترونيا 
        '--------------------------------------------------------------
        If Not Users_CheckL(127) And (DatabaseType = DatabaseTypes.SQLServer) Then S1 = S1 & " And [Send] = 'False'"
        If Not Users_CheckL(127) And Not (DatabaseType = DatabaseTypes.SQLServer) Then S1 = S1 & " And [Send] = False"

        If Not Users_CheckL(128) And (DatabaseType = DatabaseTypes.SQLServer) Then S1 = S1 & " And [Send] = 'True'"
        If Not Users_CheckL(128) And Not (DatabaseType = DatabaseTypes.SQLServer) Then S1 = S1 & " And [Send] = True"

        If CheckBox1.Checked And (DatabaseType = DatabaseTypes.SQLServer) Then S1 = S1 & " And [Send] = 'True'"
        If CheckBox1.Checked And Not (DatabaseType = DatabaseTypes.SQLServer) Then S1 = S1 & " And [Send] = True"

        If CheckBox2.Checked And (DatabaseType = DatabaseTypes.SQLServer) Then S1 = S1 & " And [Send] = 'False'"
        If CheckBox2.Checked And Not (DatabaseType = DatabaseTypes.SQLServer) Then S1 = S1 & " And [Send] = False"
        '--------------------------------------------------------------------------------

        If CheckBox3.Checked And (DatabaseType = DatabaseTypes.SQLServer) Then S1 = S1 & " And [Audit] = 'True'"
        If CheckBox3.Checked And Not (DatabaseType = DatabaseTypes.SQLServer) Then S1 = S1 & " And [Audit] = True"

        If CheckBox4.Checked And (DatabaseType = DatabaseTypes.SQLServer) Then S1 = S1 & " And [Audit] = 'False'"
        If CheckBox4.Checked And Not (DatabaseType = DatabaseTypes.SQLServer) Then S1 = S1 & " And [Audit] = False"

        If CheckBox5.Checked And (DatabaseType = DatabaseTypes.SQLServer) Then S1 = S1 & " And [SP] = 'True'"
        If CheckBox5.Checked And Not (DatabaseType = DatabaseTypes.SQLServer) Then S1 = S1 & " And [SP] = True"

        ' Whatever NoInv holds, rows are also limited to these three literal invoice kinds, so a
        ' NoInv value outside them returns nothing.
        S1 = S1 & " And ([NoInv] = 'فاتورة شراء' Or [NoInv] = 'فاتورة مصروف' Or [NoInv] = 'مرتجع شراء')"
        If Not Is_SP Then S1 = S1 & " And [Number] = 0"
        If DatabaseType = DatabaseTypes.MySql Then S1 = Replace_MySql(S1)
    End Sub

    ''' <summary>
    ''' Escapes text for use inside a single-quoted SQL literal. Quotes are doubled, so O'Neil
    ''' becomes O''Neil. On MySQL, backslashes are also doubled first, so a\b becomes a\\b.
    ''' </summary>
    Private Function Sql_Text(ByVal S As String) As String
        If DatabaseType = DatabaseTypes.MySql Then S = Replace(S, "\", "\\")
        Return Replace(S, "'", "''")
    End Function

    ''' <summary>
    ''' Rebuilds the column settings for screen 55. Entry 0 is seeded as Number with width 0 and
    ''' empty captions, because every grid query selects [Number] first. That keeps list indices
    ''' aligned with grid columns and keeps the key column hidden.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        'قراءة إعدادات الشاشة
        '---------------------
        Field_List.Items.Add("Number")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 55)
    End Sub

    ''' <summary>
    ''' Loads the column layout, then sizes the form to nearly fill the main window, leaving a
    ''' 20-pixel margin at the top-left.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        'حجم وموقع النافذة
        '---------------------
        Get_Fields()
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40

        CheckBox5.Visible = Users_CheckL(126)

    End Sub

    ''' <summary>
    ''' Xi is the change in GroupBox1's width. Example: a width going from 800 to 1000 gives Xi =
    ''' 200. Labels and short fields shift 200 to the right, keeping their distance from the right
    ''' edge, and the long text boxes, grid and totals strip grow by 200.
    ''' </summary>
    Private Sub FrmSVA7_SizeChanged(sender As Object, e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        'حجم وموقع العناصر داخل الشاشة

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

        ' The grid takes the remaining height after the toolbar, filter box and totals strip, less
        ' a fixed 62-pixel margin.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        ' The three total labels share the totals strip equally.
        TQty.Width = SubTotal.Width / 3
        STotal.Width = SubTotal.Width / 3
        MVAT.Width = SubTotal.Width / 3
    End Sub

    ''' <summary>
    ''' With rows present, buttons follow the user's rights. With none, print, export and report are
    ''' disabled. P04 is left unchanged in that case, and P04_Click checks the row count itself.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        'التحكم في إظهار الأزرار
        If DG.RowCount > 0 Then
            P04.Enabled = Users_CheckL(122)
            P06.Enabled = Users_CheckL(125)
            P09.Enabled = Users_CheckL(125)
            P10.Enabled = Users_CheckL(125)
        Else
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
        End If

        ' Applied after the If block, so P08 depends only on this right even when the grid is
        ' empty.
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub

    ''' <summary>
    ''' Rebuilds SWhere and reloads the grid, then runs a second query over the same WHERE and
    ''' TSFilter for the totals.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Not Is_SP Then Exit Sub
        Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        ' The old binding is removed before DT is cleared, so the grid does not redraw rows that
        ' are being removed.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        ' Under On Error Resume Next, errors are only seen through Err. Clearing it here makes the
        ' check after the query report only this load's failure.
        Err.Clear()

        'Access تهيئة طلب مجموعة السجلات لقواعد
        If DatabaseType = DatabaseTypes.SQLServer Then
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
        ' Shows the first error from the query or load, if any; the rest of the routine still
        ' runs.
        If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)

        ' Applies widths and captions from the parallel lists. Their order must match the SELECT
        ' column order.
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)

        If DG.RowCount > 0 Then

            TQty.Text = "عدد الفواتير : " & DG.Rows.Count

            If DatabaseType = DatabaseTypes.SQLServer Then

                If Users_Check(33) Then
                    ' The same command object is reused with new text. With right 33, amounts are
                    ' multiplied by [SolM], otherwise divided. Example: SolNet 100 and SolM 2 give
                    ' 200 in the first case and 50 in the second.
                    GSQLCmd.CommandText = "Select Sum([SolNet] * [SolM]) AS STotal, Sum([SolH] * [SolM]) AS SMVAT From [Stock_L]" & SWhere & TSFilter
                Else
                    GSQLCmd.CommandText = "Select Sum([SolNet] / [SolM]) AS STotal, Sum([SolH] / [SolM]) AS SMVAT From [Stock_L]" & SWhere & TSFilter
                End If

                GDR = GSQLCmd.ExecuteReader
                GDR.Read()

                ' Totals are rounded to Users_Digits places before display.
                STotal.Text = "صافي الفواتير : " & Math.Round(GDR("STotal"), Users_Digits)
                MVAT.Text = "إجمالي الضريبة : " & Math.Round(GDR("SMVAT"), Users_Digits)
                GDR.Close()

            ElseIf DatabaseType = DatabaseTypes.Access Then

                If Users_Check(33) Then
                    AccessCmd.CommandText = "Select Sum([SolNet] * [SolM]) AS STotal, Sum([SolH] * [SolM]) AS SMVAT From [Stock_L]" & SWhere & TSFilter
                Else
                    AccessCmd.CommandText = "Select Sum([SolNet] / [SolM]) AS STotal, Sum([SolH] / [SolM]) AS SMVAT From [Stock_L]" & SWhere & TSFilter
                End If

                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()

                STotal.Text = "صافي الفواتير : " & Math.Round(AccessDR("STotal"), Users_Digits)
                MVAT.Text = "إجمالي الضريبة : " & Math.Round(AccessDR("SMVAT"), Users_Digits)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then

                If Users_Check(33) Then
                    MySQLCmd.CommandText = "Select Sum(SolNet * SolM) AS STotal, Sum(SolH * SolM) AS SMVAT From Stock_L" & SWhere & TSFilter
                Else
                    MySQLCmd.CommandText = "Select Sum(SolNet / SolM) AS STotal, Sum(SolH / SolM) AS SMVAT From Stock_L" & SWhere & TSFilter
                End If

                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()

                STotal.Text = "صافي الفواتير : " & Math.Round(MyDR("STotal"), Users_Digits)
                MVAT.Text = "إجمالي الضريبة : " & Math.Round(MyDR("SMVAT"), Users_Digits)
                MyDR.Close()

            End If
        Else
            TQty.Text = "عدد الفواتير : 0"
            STotal.Text = "صافي الفواتير : 0"
            MVAT.Text = "إجمالي الضريبة : 0"
        End If
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Used only when the edit form is opened modeless; it refreshes after the form closes if that
    ''' form set Is_Save(13).
    ''' </summary>
    Private Sub Card_Closed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        If Is_Save(13) Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Runs for every formatted cell and just reapplies alternating row colours: light blue, then
    ''' white.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightBlue
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub FrmSVA7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Is_SP stays False until the layout, dates and filter are set, so Flex_Ref cannot run early;
    ''' it is then called once explicitly.
    ''' </summary>
    Private Sub FrmSVA7_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Is_SP = False

        Auto_Size()

        ' Get_Dates fills both pickers for Stock_L; P07 calls it again to reset the range.
        Get_Dates(FDate.Value, TDate.Value, "Stock_L")
        TSFilter = ""

        Is_SP = True
        Flex_Ref()

    End Sub

    ''' <summary>
    ''' Empties the grid's table when the form closes.
    ''' </summary>
    Private Sub FrmSVA7_FormClosing(ByVal sender As Object, _
                                ByVal e As System.Windows.Forms.FormClosingEventArgs) _
                                Handles MyBase.FormClosing

        DT.Clear()

    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Screen number 55 and the results PassGo/SFilter travel through shared variables. A confirmed
    ''' dialog replaces TSFilter rather than adding to it.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 55
        FrmFilterA.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Also runs on a grid double-click. The record key goes to FrmSNA7 through T_NumRec, taken
    ''' from column 0 ([Number]).
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim Frm As New FrmSNA7
        ' Cleared before opening, so a later True can only come from this edit.
        Is_Save(13) = False
        tNoInv = NoInv.Text
        DG.Focus()

        ' The edit form opens in edit mode only if the open button is enabled for this user.
        New_Edit(13) = P04.Enabled
        T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)
        If Users_Check(10) Then
            AddHandler Frm.FormClosed, AddressOf Card_Closed
            Frm.Show(Me)
        Else
            Frm.ShowDialog(Me)
        End If

        ' After ShowDialog this sees the saved state. After a modeless Show it runs at once, so
        ' Card_Closed handles the refresh instead.
        If Is_Save(13) Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Prints the grid as shown, with the count and net total as footer; the tax total is not
    ''' included.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = "* قائمة الضريبة *"
        Footer = TQty.Text & "    " & STotal.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Get_Dates(FDate.Value, TDate.Value, "Stock_L")
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' After the column-layout dialog for screen 55 is confirmed, the column lists are reread
    ''' before reloading, so widths and captions match the new layout.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 55
        FrmFixedA.ShowDialog(Me)
        If PassGo Then
            Get_Fields()
            Flex_Ref()
        End If

    End Sub

    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelA.DG = DG
        ExpExcelA.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Loads every column of the listed rows into DS for report 72, then clears DS so the next
    ''' report starts empty.
    ''' </summary>
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        Read_To_DataSet("SELECT * FROM Stock_L" & SWhere & TSFilter & " Order By [Date], [NumB]", "Stock_L", DS)
        ClassReportA.Print_Crystal(DS, 72, True)
        DS.Clear()

    End Sub

    ''' <summary>
    ''' Guarded by Is_SP so list changes made during loading do not start a query.
    ''' </summary>
    Private Sub NoInv_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoInv.SelectedIndexChanged
        If Not Is_SP Then Exit Sub
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter in any filter box or date picker reruns the query.
    ''' </summary>
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Customer.KeyDown, Note.KeyDown, NumInv.KeyDown, SalesMan.KeyDown, SCode.KeyDown, SName.KeyDown, FDate.KeyDown, TDate.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Any filter check box change reloads at once; both the Send pair and the Audit pair can be
    ''' ticked together.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged,
                                                                                                             CheckBox2.CheckedChanged,
                                                                                                             CheckBox3.CheckedChanged,
                                                                                                             CheckBox4.CheckedChanged,
                                                                                                             CheckBox5.CheckedChanged
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Same opening logic as P04_Click, triggered by Enter.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Stops the grid from also moving to the next row, so the row read below is the one
            ' the user pressed Enter on.
            e.SuppressKeyPress = True
            Dim Frm As New FrmSNA7
            New_Edit(13) = P04.Enabled
            Is_Save(13) = False
            tNoInv = NoInv.Text
            T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)

            If Users_Check(10) Then
                AddHandler Frm.FormClosed, AddressOf Card_Closed
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If

            If Is_Save(13) Then
                Flex_Ref()
            End If
        End If
    End Sub

End Class
