Imports MySql.Data.MySqlClient
Imports System.Data.OleDb
Imports System.Data.SqlClient

''' <summary>
''' شاشة بحث في جميع الحركات
''' </summary>
Public Class FrmBAA55
    ''' <summary>
    ''' Xi holds the change in GroupBox1 width during one resize, and each control on the right is
    ''' shifted or widened by that amount.
    ''' </summary>
    Dim Xi As Integer
    Dim DS As New DataSet
    Dim DT As New DataTable
    ''' <summary>
    ''' Is_SP stays False while Load fills the combo boxes, so selection events raised then do not
    ''' run queries, and Flex_Ref returns at once. Load sets it to True just before the first
    ''' refresh.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Field_List, Width_List and the two caption lists are parallel: entry i in each describes
    ''' grid column i, so they must always be cleared and filled together.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Adapt As New SqlDataAdapter
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    Dim AAdapt As New OleDb.OleDbDataAdapter
    Dim MAdapt As New MySqlDataAdapter
    ''' <summary>
    ''' TSFilter is the extra condition returned by the filter dialog. It is appended after SWhere
    ''' in both the grid query and the totals query, and Load resets it to an empty string.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' SWhere is rebuilt by Reading_Record on every refresh and reused unchanged for the totals
    ''' query, so the totals cover exactly the rows shown in the grid.
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' STable is the column list placed after [Number] in the SELECT, and Get_Fields passes it to
    ''' Read_Records with the screen's field settings.
    ''' </summary>
    Dim STable As String
    ''' <summary>
    ''' Makes user text safe to place inside a single-quoted literal. Each quote is doubled, so
    ''' O'Neil becomes O''Neil. On MySQL each backslash is also doubled, because MySQL treats the
    ''' backslash as an escape inside strings, so a\b becomes a\\b.
    ''' </summary>
    Private Function SqlText(ByVal S As String) As String
        S = Replace(S, "'", "''")
        If DatabaseType = DatabaseTypes.MySql Then S = Replace(S, "\", "\\")
        Return S
    End Function
    ''' <summary>
    ''' Builds the full WHERE clause into S1 (ByRef) from the date range, the text boxes, the check
    ''' boxes and the user's permissions. Only the date syntax and the boolean literal style change
    ''' between engines.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            ' Access needs #-delimited date literals, while SQL Server and MySQL accept quoted
            ' strings in the R_Date format.
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' With an empty box, Like '%%' matches any non-null value, so a blank filter does not
        ' narrow the result. The fixed tail drops CodeInv 3 through 7 and keeps only rows whose
        ' MVAT is non-zero.
        S1 = S1 & " And [Code] Like '%" & SqlText(SCode.Text) & "%' And [Name] Like '%" & SqlText(SName.Text) & "%' And [Note] Like '%" & SqlText(Note.Text) & "%' And [CCode] Like '%" & SqlText(CCode.Text) & "%' And [Customer] Like '%" & SqlText(Customer.Text) & "%' And [SalesMan] Like '%" & SqlText(SalesMan.Text) & "%' And [NumInv] Like '%" & SqlText(NumInv.Text) & "%' And ([CodeInv] < 3 or [CodeInv] > 7) And [MVAT] <> 0"
        ' The transaction type combo filters by exact match, and only when something other than
        ' its empty first entry is chosen.
        If NoInv.Text <> "" Then
            S1 = S1 & " And [NoInv] = '" & SqlText(NoInv.Text) & "'"
        End If
        ' Each permission check below removes the CodeInv values the user may not see. These are
        ' the same permission numbers that decide which types Load offers in the NoInv combo.
        If Not Users_CheckL(51) Then
            S1 = S1 & " And [CodeInv] <> 1"
        End If
        If Not Users_CheckL(61) Then
            S1 = S1 & " And [CodeInv] <> 0"
        End If
        If Not Users_CheckL(71) Then
            S1 = S1 & " And [CodeInv] <> 2"
        End If
        If Not Users_CheckL(101) Then
            S1 = S1 & " And [CodeInv] <> 8 And [CodeInv] <> 9"
        End If
        ' The row is restricted to [SP] = False if the user lacks any one of the four rights. SQL
        ' Server is given the quoted string 'False' for its bit column, while the other engines
        ' get a bare boolean literal.
        If (Not Users_CheckL(56) Or Not Users_CheckL(66) Or Not Users_CheckL(76) Or Not Users_CheckL(106)) And DatabaseType = DatabaseTypes.SQLServer Then
            S1 = S1 & " And [SP] = 'False'"
        End If
        If (Not Users_CheckL(56) Or Not Users_CheckL(66) Or Not Users_CheckL(76) Or Not Users_CheckL(106)) And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 = S1 & " And [SP] = False"
        End If
        If (Not Users_CheckL(57) Or Not Users_CheckL(67) Or Not Users_CheckL(77) Or Not Users_CheckL(107)) And DatabaseType = DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Send] = 'False'"
        End If
        If (Not Users_CheckL(57) Or Not Users_CheckL(67) Or Not Users_CheckL(77) Or Not Users_CheckL(107)) And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Send] = False"
        End If
        If (Not Users_CheckL(58) Or Not Users_CheckL(68) Or Not Users_CheckL(78) Or Not Users_CheckL(108)) And DatabaseType = DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Send] = 'True'"
        End If
        If (Not Users_CheckL(58) Or Not Users_CheckL(68) Or Not Users_CheckL(78) Or Not Users_CheckL(108)) And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Send] = True"
        End If
        ' Check boxes 1 and 2 add opposite conditions on [Send], and boxes 3 and 4 do the same on
        ' [Audit]. Checking both boxes of a pair therefore leaves the grid empty.
        If CheckBox1.Checked And DatabaseType = DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Send] = 'True'"
        End If
        If CheckBox1.Checked And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Send] = True"
        End If
        If CheckBox2.Checked And DatabaseType = DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Send] = 'False'"
        End If
        If CheckBox2.Checked And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Send] = False"
        End If
        If CheckBox3.Checked And DatabaseType = DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Audit] = 'True'"
        End If
        If CheckBox3.Checked And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Audit] = True"
        End If
        If CheckBox4.Checked And DatabaseType = DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Audit] = 'False'"
        End If
        If CheckBox4.Checked And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Audit] = False"
        End If
        If CheckBox5.Checked And DatabaseType = DatabaseTypes.SQLServer Then
            S1 = S1 & " And [SP] = 'True'"
        End If
        If CheckBox5.Checked And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 = S1 & " And [SP] = True"
        End If
        ' Check box 6 keeps only rows where [SolNet] and [SolPay] differ.
        If CheckBox6.Checked Then
            S1 = S1 & " And [SolNet] <> [SolPay]"
        End If

        If Not Is_SP Then
            S1 = S1 & " And [Number] = 0"
        End If
        ' Replace_MySql runs last so that it sees every clause appended above, including the
        ' bracketed column names.
        If DatabaseType = DatabaseTypes.MySql Then
            S1 = Replace_MySql(S1)
        End If
    End Sub
    ''' <summary>
    ''' Resets the four parallel lists and seeds column 0 as [Number] with width 0 and empty
    ''' captions. This hidden key column is what P04_Click and DG_KeyDown read with DG(0, ...). The
    ''' same 39 is also put in T_NumRec before the filter and column dialogs open.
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
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 39)
    End Sub
    ''' <summary>
    ''' Loads the column settings before the first query and sizes the form to the main window,
    ''' leaving a 20-pixel margin on each side. Moving the form also raises SizeChanged, which lays
    ''' out the controls.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Get_Fields()
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40

        ' Check box 5 is shown if the user holds at least one of the four rights whose absence
        ' makes Reading_Record force [SP] = False.
        CheckBox5.Visible = Users_CheckL(56) Or Users_CheckL(66) Or Users_CheckL(76) Or Users_CheckL(106)
    End Sub
    ''' <summary>
    ''' Stretches the layout by the change in width. For example, if GroupBox1 was 800 wide and the
    ''' form becomes 1000, GroupBox1 becomes 960 and Xi is 160. Right-side labels and the date, code
    ''' and number boxes then move 160 to the right, and the name, customer, salesman and note boxes
    ''' and the grid grow by 160.
    ''' </summary>
    Private Sub FrmBAA55_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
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
        CCode.Left = CCode.Left + Xi
        Customer.Width = Customer.Width + Xi

        Label1.Left = Label1.Left + Xi
        SalesMan.Width = SalesMan.Width + Xi

        Label3.Left = Label3.Left + Xi
        Note.Width = Note.Width + Xi

        SubTotal.Width = SubTotal.Width + Xi
        ' The grid takes the height left after the toolbar, the filter group and the totals strip,
        ' less a fixed margin of 62.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62

        ' Each of the three total labels gets a third of the strip. The Double result is rounded
        ' when stored in the Integer width, so 301 gives 100.
        TQty.Width = SubTotal.Width / 3
        STotal.Width = SubTotal.Width / 3
        MVAT.Width = SubTotal.Width / 3
    End Sub
    ''' <summary>
    ''' Enables toolbar buttons from the row count and the user's rights. P08 is assigned again
    ''' after the If, so its state depends only on its permission, even when the grid is empty.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P06.Enabled = Users_CheckL(164)
            P09.Enabled = Users_CheckL(164)
            P04.Enabled = Users_CheckL(52) Or Users_CheckL(62) Or Users_CheckL(72) Or Users_CheckL(102)
        Else
            P04.Enabled = False
            P09.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
        End If
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub
    ''' <summary>
    ''' Refreshes the grid. It rebuilds SWhere, detaches the grid, reloads DT through the current
    ''' engine's command and reader, applies the column sizes and captions, then runs a second
    ''' aggregate query for the totals.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error GoTo Flex_Err
        If Is_SP = False Then Exit Sub
        Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        ' The grid is detached before DT is cleared, so it is bound again to the reloaded table
        ' rather than following the rows as they are removed.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Rows are ordered by [Date], then [NumB]. Column 0 is always [Number], which lines up
            ' with the first entry that Get_Fields seeds.
            GSQLCmd = New SqlCommand("SELECT [Number], " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()

            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("SELECT [Number], " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()

            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySqlCommand("SELECT Number, " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By Date, NumB", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()

            S_Enabled()
        End If

        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)

        ' Totals are queried only when rows exist. With an empty grid, the three labels are simply
        ' set to zero.
        If DG.RowCount > 0 Then
            TQty.Text = "عدد الفواتير : " & DG.Rows.Count
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' Users_Check(33) decides whether each row's [SolNet] and [MVAT] are multiplied or
                ' divided by [SolM] before summing. The sums are rounded to Users_Digits decimals.
                If Users_Check(33) Then
                    ' The command object from the grid query is reused with new text, so it runs
                    ' on the same connection with the same WHERE and filter.
                    GSQLCmd.CommandText = "Select Sum([SolNet] * [SolM]) AS STotal, Sum([MVAT] * [SolM]) AS SMVAT From [Stock_F]" & SWhere & TSFilter
                Else
                    GSQLCmd.CommandText = "Select Sum([SolNet] / [SolM]) AS STotal, Sum([MVAT] / [SolM]) AS SMVAT From [Stock_F]" & SWhere & TSFilter
                End If
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                STotal.Text = "صافي الفواتير : " & Math.Round(GDR("STotal"), Users_Digits)
                MVAT.Text = "إجمالي الضريبة : " & Math.Round(GDR("SMVAT"), Users_Digits)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                If Users_Check(33) Then
                    AccessCmd.CommandText = "Select Sum([SolNet] * [SolM]) AS STotal, Sum([MVAT] * [SolM]) AS SMVAT From [Stock_F]" & SWhere & TSFilter
                Else
                    AccessCmd.CommandText = "Select Sum([SolNet] / [SolM]) AS STotal, Sum([MVAT] / [SolM]) AS SMVAT From [Stock_F]" & SWhere & TSFilter
                End If
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                STotal.Text = "صافي الفواتير : " & Math.Round(AccessDR("STotal"), Users_Digits)
                MVAT.Text = "إجمالي الضريبة : " & Math.Round(AccessDR("SMVAT"), Users_Digits)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                If Users_Check(33) Then
                    MySQLCmd.CommandText = "Select Sum(SolNet * SolM) AS STotal, Sum(MVAT * SolM) AS SMVAT From Stock_F" & SWhere & TSFilter
                Else
                    MySQLCmd.CommandText = "Select Sum(SolNet / SolM) AS STotal, Sum(MVAT / SolM) AS SMVAT From Stock_F" & SWhere & TSFilter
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
        Exit Sub
' Any reader left open is closed here, because an open reader on the shared connection would block
' the next command. The cursor is then restored and the error is shown.
Flex_Err:
        If GDR IsNot Nothing AndAlso Not GDR.IsClosed Then GDR.Close()
        If AccessDR IsNot Nothing AndAlso Not AccessDR.IsClosed Then AccessDR.Close()
        If MyDR IsNot Nothing AndAlso Not MyDR.IsClosed Then MyDR.Close()
        Cursor = Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Critical)
    End Sub

    ''' <summary>
    ''' Rows alternate between cyan and white. The styles are set again on every cell-format event.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Escape closes the screen and F5 runs the query again.
    ''' </summary>
    Private Sub FrmBAA55_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Fills the NoInv combo with an empty entry plus the types the user may see. It then loads the
    ''' salesmen list and the default date range, sizes the form, clears the extra filter, and only
    ''' then allows refreshes and runs the first one.
    ''' </summary>
    Private Sub FrmBAA55_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Is_SP = False
        NoInv.Items.Clear()
        NoInv.Items.Add("")
        If Users_CheckL(61) Then NoInv.Items.Add("مبيعات")
        If Users_CheckL(61) Then NoInv.Items.Add("مر.مبيعات")
        If Users_CheckL(61) Then NoInv.Items.Add("مبيعات نقدية")
        If Users_CheckL(61) Then NoInv.Items.Add("مر.مبيعات نقدية")
        If Users_CheckL(51) Then NoInv.Items.Add("مشتريات")
        If Users_CheckL(51) Then NoInv.Items.Add("مر.مشتريات")
        If Users_CheckL(71) Then NoInv.Items.Add("إخراج")
        If Users_CheckL(71) Then NoInv.Items.Add("إدخال")
        If Users_CheckL(71) Then NoInv.Items.Add("إخراج أمانات")
        If Users_CheckL(71) Then NoInv.Items.Add("إدخال أمانات")
        If Users_CheckL(101) Then NoInv.Items.Add("نقاط البيع")

        Read_Text(SalesMan, "Stock_F", "SalesMan")
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F")

        Auto_Size()
        TSFilter = ""
        Is_SP = True
        Flex_Ref()
    End Sub
    Private Sub FrmBAA55_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

#Region "Tool Bar"

    ''' <summary>
    ''' Closes the screen.
    ''' </summary>
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Close()
    End Sub
    ''' <summary>
    ''' Opens the shared filter dialog for record set 39. Only when it reports PassGo is the
    ''' returned SFilter kept in TSFilter and the grid refreshed. The filter stays in effect until
    ''' the next filter is chosen.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 39
        FrmFilterA.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Opens the selected transaction for viewing or editing, from the toolbar or a double-click.
    ''' The row's hidden [Number] is passed in T_NumRec, and [CodeInv] is read back from the table
    ''' to choose the form. Values of 8 and above open FrmSNA2 using slot 18, and lower values open
    ''' FrmSNA1 using slot 9.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        tNoInv = NoInv.Text
        DG.Focus()
        T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM [Stock_F] Where [Number] = " & DG(0, DG.CurrentRow.Index).Value
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            If GDR.HasRows Then
                tNumInv = GDR("CodeInv")
            End If
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [Stock_F] Where [Number] = " & DG(0, DG.CurrentRow.Index).Value
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If AccessDR.HasRows Then
                tNumInv = AccessDR("CodeInv")
            End If
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM Stock_F Where Number = " & DG(0, DG.CurrentRow.Index).Value
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            If MyDR.HasRows Then
                tNumInv = MyDR("CodeInv")
            End If
            MyDR.Close()
        End If

        ' Users_Check(10) picks a modeless form, which refreshes the grid through Edit_Closed once
        ' it closes. Otherwise a modal form is used and the grid is refreshed right away if
        ' Is_Save was set.
        If tNumInv >= 8 Then
            Dim DSH As New FrmSNA2
            New_Edit(18) = Users_CheckL(102)
            Is_Save(18) = False
            GSearch(5) = ""
            If Users_Check(10) Then
                AddHandler DSH.FormClosed, AddressOf Edit_Closed
                DSH.Show(Me)
            Else
                DSH.ShowDialog(Me)
                If Is_Save(18) Then Flex_Ref()
            End If
        Else
            Dim DSH1 As New FrmSNA1
            Is_Save(9) = False
            GSearch(3) = ""
            ' Whether FrmSNA1 may edit follows the current enabled state of P04, which S_Enabled
            ' set from the user's rights.
            New_Edit(9) = P04.Enabled
            If Users_Check(10) Then
                AddHandler DSH1.FormClosed, AddressOf Edit_Closed
                DSH1.Show(Me)
            Else
                DSH1.ShowDialog(Me)
                If Is_Save(9) Then Flex_Ref()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Picks the Is_Save slot from the type of the closed form, 18 for FrmSNA2 and 9 for FrmSNA1,
    ''' so each modeless form refreshes the grid only if it saved.
    ''' </summary>
    Private Sub Edit_Closed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        If Is_Save(If(TypeOf sender Is FrmSNA2, 18, 9)) Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Prints the grid, using the shared Header and Footer values. The footer repeats the count,
    ''' net and tax labels from the last refresh.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = "* ضريبة القيمة المضافة *"
        Footer = TQty.Text & "    " & STotal.Text & "    " & MVAT.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub
    ''' <summary>
    ''' Resets the date range to the defaults from Stock_F and queries again.
    ''' </summary>
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Opens the column settings dialog for record set 39. If it reports PassGo, the column lists
    ''' are rebuilt before the refresh so the new layout is used.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 39
        FrmFixedA.ShowDialog(Me)
        If PassGo Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Hands the grid to the Excel export dialog.
    ''' </summary>
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelA.DG = DG
        ExpExcelA.ShowDialog(Me)
    End Sub

#End Region
    ''' <summary>
    ''' Choosing a salesman or a transaction type refreshes the grid at once. The guard ignores
    ''' selections made while Load is still filling the combos.
    ''' </summary>
    Private Sub SalesMan_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SalesMan.SelectedIndexChanged, NoInv.SelectedIndexChanged
        If Is_SP = False Then Exit Sub
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Typed filters take effect only on Enter, so no query runs for each keystroke.
    ''' </summary>
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SName.KeyDown, SCode.KeyDown, FDate.KeyDown, TDate.KeyDown, Note.KeyDown, CCode.KeyDown, Customer.KeyDown, SalesMan.KeyDown, NumInv.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()

    End Sub
    ''' <summary>
    ''' Toggling any filter check box refreshes at once. During Load, Flex_Ref itself returns while
    ''' Is_SP is False.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged, CheckBox6.CheckedChanged
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter opens the current row in the same way as P04_Click.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key stops the grid from moving to the next row, so CurrentRow is
            ' still the row the user pressed Enter on.
            e.SuppressKeyPress = True
            tNoInv = NoInv.Text
            T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [Stock_F] Where [Number] = " & DG(0, DG.CurrentRow.Index).Value
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                If GDR.HasRows Then
                    tNumInv = GDR("CodeInv")
                End If
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [Stock_F] Where [Number] = " & DG(0, DG.CurrentRow.Index).Value
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows Then
                    tNumInv = AccessDR("CodeInv")
                End If
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM Stock_F Where Number = " & DG(0, DG.CurrentRow.Index).Value
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows Then
                    tNumInv = MyDR("CodeInv")
                End If
                MyDR.Close()
            End If

            If tNumInv >= 8 Then
                Dim DSH As New FrmSNA2
                New_Edit(18) = Users_CheckL(102)
                Is_Save(18) = False
                GSearch(5) = ""
                If Users_Check(10) Then
                    DSH.Show(Me)
                Else
                    DSH.ShowDialog(Me)
                End If
                If Is_Save(18) Then Flex_Ref()
            Else
                Dim DSH1 As New FrmSNA1
                Is_Save(9) = False
                GSearch(3) = ""
                New_Edit(9) = P04.Enabled
                If Users_Check(10) Then
                    DSH1.Show(Me)
                Else
                    DSH1.ShowDialog(Me)
                End If
                If Is_Save(9) Then Flex_Ref()
            End If
        End If
    End Sub

End Class
