Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports System.Data.OleDb
Public Class FrmBAA52
    ''' <summary>
    ''' Xi first holds GroupBox1's old width and then the change in that width, which becomes the
    ''' offset applied to the other controls during one resize.
    ''' </summary>
    Dim Xi As Integer
    ''' <summary>
    ''' DT is the one result table for the form: each refresh clears and reloads it and binds it to
    ''' DG, and closing the form clears it again.
    ''' </summary>
    Dim DT As New DataTable
    Dim Ok As Boolean = False
    ''' <summary>
    ''' Is_SP is False while the load fills the combo boxes, so the change handlers return early.
    ''' Reading_Record also adds NumCode = 0 to the clause whenever it is False.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' List1_Posted is True from the moment List1_Ref is posted until it runs, so a burst of
    ''' ItemCheck events queues only one refresh.
    ''' </summary>
    Dim List1_Posted As Boolean = False
    ''' <summary>
    ''' These four hidden lists work as parallel arrays: index i in each describes the same result
    ''' column (width, field name, first caption, second caption). Get_Fields fills them and
    ''' Flex_Size_Caption reads them.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' TSFilter holds either an empty string or a HAVING clause built by P02_Click. It is placed
    ''' right after GROUP BY in both the row query and the totals query, and it stays in force until
    ''' replaced.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' Reading_Record rebuilds SWhere on every refresh. STable is spliced verbatim into both select
    ''' lists and is also passed to Read_Records.
    ''' </summary>
    Dim SWhere, STable As String
    ''' <summary>
    ''' Builds the whole WHERE clause into SS, replacing anything SS held before. Date literals are
    ''' quoted for SQL Server and MySQL and wrapped in # for Access, and both ends of the range are
    ''' inclusive through Between.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        On Error Resume Next
        Dim I, J As Integer
        If DatabaseType = DatabaseTypes.SQLServer Then
            SS = " Where [Date] Between '" & Format$(FDate.Value, R_Date) & "' And '" & Format$(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            SS = " Where [Date] Between #" & CStr(Format$(FDate.Value, R_Date)) & "# And #" & CStr(Format$(TDate.Value, R_Date)) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            SS = " Where [Date] Between '" & CStr(Format$(FDate.Value, R_Date)) & "' And '" & CStr(Format$(TDate.Value, R_Date)) & "'"
        End If
        ' Each unchecked item excludes its NoInv value, and a checked item adds nothing. Both
        ' lists are applied, so an item unchecked in either List1 or List2 removes that invoice
        ' kind.
        For I = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(I) = False Then
                SS = SS & " And [NoInv] <> '" & List1.Items(I) & "'"
            End If
        Next
        For J = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(J) = False Then
                SS = SS & " And [NoInv] <> '" & List2.Items(J) & "'"
            End If
        Next
        ' Text filters use Like '%text%', so an empty box matches every non-null value. Single
        ' quotes are doubled so a typed apostrophe stays inside the literal. CodeInv is kept to 0,
        ' 1, 2, 8 or 9, and the two fixed NoInv values are always excluded.
        SS = SS & " And [Money] Like '%" & Replace(SMoney.Text, "'", "''") & "%'" & _
        " And [NumInv] Like '%" & Replace(NumInv.Text, "'", "''") & "%'" & _
        " And ([CodeInv] = 0 Or [CodeInv] = 1 Or [CodeInv] = 2 Or [CodeInv] = 8 Or [CodeInv] = 9)" & _
        " And [NoInv] <> 'إدخال أمانات' And [NoInv] <> 'إخراج أمانات'" & _
        " And [G_Name] Like '%" & Replace(BName.Text, "'", "''") & "%'"
        ' Range rule: the from box alone gives >=, the to box alone gives <=, both give a closed
        ' range, and both empty add nothing. Comparison is on strings, so for example '9' sorts
        ' after '10'. With SCode '100' and CCode empty, the clause gains " And [Code] >= '100'".
        If Trim$(SCode.Text) <> "" And Trim(CCode.Text) = "" Then
            SS = SS & " And [Code] >= '" & Replace(SCode.Text, "'", "''") & "'"
        ElseIf Trim$(SCode.Text) = "" And Trim(CCode.Text) <> "" Then
            SS = SS & " And [Code] <= '" & Replace(CCode.Text, "'", "''") & "'"
        ElseIf Trim$(SCode.Text) <> "" And Trim(CCode.Text) <> "" Then
            SS = SS & " And [Code] >= '" & Replace(SCode.Text, "'", "''") & "' And [Code] <= '" & Replace(CCode.Text, "'", "''") & "'"
        End If
        ' G_Code follows the same three-way pattern using F_Code and T_Code.
        If Trim$(F_Code.Text) <> "" And Trim(T_Code.Text) = "" Then
            SS = SS & " And G_Code >= '" & Replace(F_Code.Text, "'", "''") & "'"
        ElseIf Trim$(F_Code.Text) = "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code <= '" & Replace(T_Code.Text, "'", "''") & "'"
        ElseIf Trim$(F_Code.Text) <> "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code >= '" & Replace(F_Code.Text, "'", "''") & "' And G_Code <= '" & Replace(T_Code.Text, "'", "''") & "'"
        End If
        ' The combo filters are exact matches and are skipped only when the text is empty. The
        ' test is not trimmed, so a value of spaces still filters.
        If SGroup.Text <> "" Then SS = SS & " And [SGroup] = '" & Replace(SGroup.Text, "'", "''") & "'"
        If Mensure.Text <> "" Then SS = SS & " And [Mensure] = '" & Replace(Mensure.Text, "'", "''") & "'"
        If SStock.Text <> "" Then SS = SS & " And [Stock] = '" & Replace(SStock.Text, "'", "''") & "'"
        If Is_SP = False Then
            SS = SS & " And [NumCode] = 0"
        End If
        ' The clause is written with square brackets for all engines. For MySQL the finished
        ' string goes through Replace_MySql as the last step.
        If DatabaseType = DatabaseTypes.MySql Then
            SS = Replace_MySql(SS)
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the column description lists. NumCode is forced in as the first entry with width 0
    ''' and blank captions, matching the select list that begins with NumCode. That keeps NumCode in
    ''' column 0 of DG, which is where P04, P11 and DG_KeyDown read it. Read_Records appends the
    ''' rest for number 36, the same number P02 and P08 put in T_NumRec.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Dim I As Integer
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        Field_List.Items.Add("NumCode")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 36)
        ' Users without Can_Sell_Price_Less_BuyPrice get width 0 for the SSolRet column, and
        ' S_Enabled also hides SumRet for them.
        For I = 0 To Field_List.Items.Count - 1
            If Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = False And Field_List.Items(I) = "SSolRet" Then
                Width_List.Items(I) = 0
            End If
        Next
    End Sub
    ''' <summary>
    ''' Reloads the column lists and then places the form 20 pixels inside the main window. Changing
    ''' Width or Height raises SizeChanged, which lays out the controls.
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
    ''' Layout works by delta rather than absolute positions. Controls on one side of the filter box
    ''' move by the full change Xi, the middle column moves by two thirds and the other column by
    ''' one third, so the columns spread evenly. For example, widening by 100 moves the three groups
    ''' by 100, 67 and 33, after rounding to integer pixels.
    ''' </summary>
    Private Sub FrmBAA52_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi
        DG.Width = DG.Width + Xi
        Label3.Left = Label3.Left + Xi
        FDate.Left = FDate.Left + Xi
        Label4.Left = Label4.Left + Xi
        TDate.Left = TDate.Left + Xi
        Label2.Left = Label2.Left + Xi
        SMoney.Left = SMoney.Left + Xi
        Label6.Left = Label6.Left + Xi
        NumInv.Left = NumInv.Left + Xi
        Label1.Left = Label1.Left + Xi / 3 * 2
        SCode.Left = SCode.Left + Xi / 3 * 2
        Label11.Left = Label11.Left + Xi / 3 * 2
        CCode.Left = CCode.Left + Xi / 3 * 2
        Label9.Left = Label9.Left + Xi / 3 * 2
        SGroup.Left = SGroup.Left + Xi / 3 * 2
        Label8.Left = Label8.Left + Xi / 3 * 2
        SStock.Left = SStock.Left + Xi / 3 * 2
        Label10.Left = Label10.Left + Xi / 3
        F_Code.Left = F_Code.Left + Xi / 3
        Label13.Left = Label13.Left + Xi / 3
        T_Code.Left = T_Code.Left + Xi / 3
        Label5.Left = Label5.Left + Xi / 3
        BName.Left = BName.Left + Xi / 3
        Label7.Left = Label7.Left + Xi / 3
        Mensure.Left = Mensure.Left + Xi / 3
        SubTotal.Width = SubTotal.Width + Xi
        ' DG's height is computed from scratch from the form and fixed parts, so it cannot drift
        ' over repeated resizes.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        ' The three total labels split SubTotal's width equally.
        Maden.Width = SubTotal.Width / 3
        Daen.Width = SubTotal.Width / 3
        SumRet.Width = SubTotal.Width / 3
    End Sub
    ''' <summary>
    ''' Button states depend on whether rows exist and on permissions. P08 and SumRet are set after
    ''' the If, so they follow the permission even when there are no rows, and that overrides the
    ''' False given to P08 in the Else branch.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P04.Enabled = Users_CheckL(2)
            P06.Enabled = Users_CheckL(164)
            P09.Enabled = Users_CheckL(164)
            P10.Enabled = Users_CheckL(164)
            P11.Enabled = Users_CheckL(153)
        Else
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P11.Enabled = False
        End If
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        SumRet.Visible = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub
    ''' <summary>
    ''' Refresh: rebuilds SWhere, detaches DG, clears DT, runs the grouped select for the active
    ''' engine, binds DT and sets the buttons. It then applies captions and widths and finally runs
    ''' a second query for the totals. Rows are grouped by NumCode, Code and Name, so the columns in
    ''' STable must be aggregates or one of those.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error GoTo Err_Ref
        Me.Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        ' DG is detached from DT before DT is cleared and reloaded, and is rebound only after the
        ' load.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New SqlCommand("SELECT [NumCode], " & STable & _
            " FROM Stock_F_G" & SWhere & " Group By [NumCode], [Code], [Name]" & TSFilter & _
            " Order By [Code]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("SELECT [NumCode], " & STable & _
            " FROM Stock_F_G" & SWhere & " Group By [NumCode], [Code], [Name]" & TSFilter & _
            " Order By [Code]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySqlCommand("SELECT NumCode, " & STable & _
            " FROM Stock_F_G" & SWhere & " Group By NumCode, Code, Name" & TSFilter & _
            " Order By Code", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            S_Enabled()
        End If
        ' Captions and widths are applied after binding, because the bound columns exist only once
        ' DataSource is set.
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)
        ' The totals are reset to zero first, so an empty result, or an error before the totals
        ' query, leaves zeros showing.
        Maden.Text = "إجمالي المشتريات : 0"
        Daen.Text = "إجمالي المبيعات : 0"
        SumRet.Text = "إجمالي الربح : 0"
        ' The totals query wraps the same grouped select as a derived table and sums Maden, Daen
        ' and SSolRet, so STable must expose columns with those names. It uses the same SWhere and
        ' TSFilter, so the totals match the rows shown. Access takes the subquery without an
        ' alias.
        If DG.RowCount > 0 Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "Select Sum(Maden) AS SMaden, Sum(Daen) AS SDaen, Sum(SSolRet) AS SumRet From (SELECT " & STable & ", [NumCode] FROM Stock_F_G" & SWhere _
                                      & " Group By [Code], [Name], [NumCode]" & TSFilter & ") AS STable"
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                ' Each sum is rounded to Users_Digits decimal places before being added to its
                ' label.
                Maden.Text = "إجمالي المشتريات : " & Math.Round(GDR("SMaden"), Users_Digits)
                Daen.Text = "إجمالي المبيعات : " & Math.Round(GDR("SDaen"), Users_Digits)
                SumRet.Text = "إجمالي الربح : " & Math.Round(GDR("SumRet"), Users_Digits)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "Select Sum(Maden) AS SMaden, Sum(Daen) AS SDaen, Sum(SSolRet) AS SumRet From (SELECT " & STable & ", [NumCode] FROM Stock_F_G" & SWhere _
                                      & " Group By [Code], [Name], [NumCode]" & TSFilter & ")"
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                Maden.Text = "إجمالي المشتريات : " & Math.Round(AccessDR("SMaden"), Users_Digits)
                Daen.Text = "إجمالي المبيعات : " & Math.Round(AccessDR("SDaen"), Users_Digits)
                SumRet.Text = "إجمالي الربح : " & Math.Round(AccessDR("SumRet"), Users_Digits)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "Select Sum(Maden) AS SMaden, Sum(Daen) AS SDaen, Sum(SSolRet) AS SumRet From (SELECT " & STable & ", NumCode FROM Stock_F_G" & SWhere _
                                      & " Group By Code, Name, NumCode" & TSFilter & ") AS STable"
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                Maden.Text = "إجمالي المشتريات : " & Math.Round(MyDR("SMaden"), Users_Digits)
                Daen.Text = "إجمالي المبيعات : " & Math.Round(MyDR("SDaen"), Users_Digits)
                SumRet.Text = "إجمالي الربح : " & Math.Round(MyDR("SumRet"), Users_Digits)
                MyDR.Close()
            End If
        End If
        Me.Cursor = Cursors.Default
        Exit Sub
' On error, whichever reader is still open is closed, so the next command on the same connection
' can run. The cursor is then restored and the error text is shown.
Err_Ref:
        Dim ErrText As String = Err.Description
        If Not GDR Is Nothing AndAlso Not GDR.IsClosed Then GDR.Close()
        If Not AccessDR Is Nothing AndAlso Not AccessDR.IsClosed Then AccessDR.Close()
        If Not MyDR Is Nothing AndAlso Not MyDR.IsClosed Then MyDR.Close()
        Me.Cursor = Cursors.Default
        MsgBox(ErrText, MsgBoxStyle.Critical)
    End Sub
    ''' <summary>
    ''' Runs on every cell format event and sets the same two row colours each time.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Yellow
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Fills both check lists. List1 gets only the invoice kinds the user may see, checked. List2
    ''' always gets every kind, checked only when permitted. Because Reading_Record excludes
    ''' unchecked List2 items, a kind without permission is filtered out even though List1 does not
    ''' show it.
    ''' </summary>
    Private Sub Add_List1()
        On Error Resume Next
        List1.Items.Clear()
        List2.Items.Clear()
        If Users_CheckL(61) Then
            List1.Items.Add("مبيعات", True)
            List1.Items.Add("مر.مبيعات", True)
            List1.Items.Add("مبيعات نقدية", True)
            List1.Items.Add("مر.مبيعات نقدية", True)
            List2.Items.Add("مبيعات", True)
            List2.Items.Add("مر.مبيعات", True)
            List2.Items.Add("مبيعات نقدية", True)
            List2.Items.Add("مر.مبيعات نقدية", True)
        Else
            List2.Items.Add("مبيعات", False)
            List2.Items.Add("مر.مبيعات", False)
            List2.Items.Add("مبيعات نقدية", False)
            List2.Items.Add("مر.مبيعات نقدية", False)
        End If
        If Users_CheckL(51) Then
            List1.Items.Add("مشتريات", True)
            List1.Items.Add("مر.مشتريات", True)
            List2.Items.Add("مشتريات", True)
            List2.Items.Add("مر.مشتريات", True)
        Else
            List2.Items.Add("مشتريات", False)
            List2.Items.Add("مر.مشتريات", False)
        End If
        If Users_CheckL(71) Then
            List1.Items.Add("إخراج", True)
            List1.Items.Add("مر.إخراج", True)
            List1.Items.Add("إدخال", True)
            List2.Items.Add("إخراج", True)
            List2.Items.Add("مر.إخراج", True)
            List2.Items.Add("إدخال", True)
        Else
            List2.Items.Add("إخراج", False)
            List2.Items.Add("مر.إخراج", False)
            List2.Items.Add("إدخال", False)
        End If
        If Users_CheckL(101) Then
            List1.Items.Add("نقاط البيع", True)
            List2.Items.Add("نقاط البيع", True)
        Else
            List2.Items.Add("نقاط البيع", False)
        End If
        List1.SelectedIndex = 0
        List2.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Esc closes the form and F5 refreshes it.
    ''' </summary>
    Private Sub FrmBAA52_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Order matters here. Is_SP is False while the combo boxes are filled, so their
    ''' SelectedIndexChanged handlers do not refresh. Auto_Size loads the column lists before the
    ''' first query. Is_SP is set to True just before Flex_Ref, so the NumCode = 0 clause is not
    ''' added.
    ''' </summary>
    Private Sub FrmBAA52_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Is_SP = False
        Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Add_List1()
        Read_SMoney(SMoney)
        ' An empty entry is appended to SMoney so the user can pick blank, which makes the Like
        ' '%%' filter match every value.
        SMoney.Items.Add("")
        Read_Text(Mensure, "Stock_B", "Mensure")
        Read_Group(SGroup)
        Read_Stock(SStock)
        TSFilter = ""
        Auto_Size()
        Is_SP = True
        Flex_Ref()
    End Sub

    Private Sub FrmBAA52_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Opens the filter dialog with number 36. When PassGo is set, a non-empty SFilter loses its
    ''' first five characters and becomes a HAVING clause. For example, " And [Maden] &gt; 5" would
    ''' become " HAVING [Maden] &gt; 5". An empty SFilter clears TSFilter.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 36
        FrmFilterA.ShowDialog(Me)
        If PassGo Then
            If SFilter <> "" Then SFilter = " HAVING " & Mid$(SFilter, 6, Len(SFilter))
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Also handles a double-click on DG. The value in column 0 of the current row (NumCode) goes
    ''' into T_NumRec along with the other shared values, and then FrmANA1 opens. Users_Check(10)
    ''' chooses between a modeless and a modal window.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim S_Form As New FrmANA1
        tCodeR = ""
        DG.Focus()
        GSearch(0) = ""
        New_Edit(0) = P04.Enabled
        Is_Save(0) = False
        T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)
        If Users_Check(10) Then
            S_Form.Show(Me)
        Else
            S_Form.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' The print header is built from the two dates and the footer from the three total labels'
    ''' current text.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = "قائمة الحسابات والأرباح - خلال الفترة من " & FDate.Value & " ولغاية " & TDate.Value
        Footer = Maden.Text & "    " & Daen.Text & "    " & SumRet.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub
    ''' <summary>
    ''' Calls Get_Dates on the two dates, as the load does, and then refreshes.
    ''' </summary>
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Opens the column setup dialog for number 36. If PassGo is set, the column lists are reloaded
    ''' before the refresh so that the new widths and captions apply.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 36
        FrmFixedA.ShowDialog(Me)
        If PassGo Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Hands DG to the export dialog and shows it modally.
    ''' </summary>
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelA.DG = DG
        ExpExcelA.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Looks up ACC_A by Number using the current row's column 0 value. tCode is set to that row's
    ''' Code when a row is found and otherwise stays empty, and then FrmAAA2 opens modeless or modal
    ''' according to Users_Check(10).
    ''' </summary>
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim S_Form As New FrmAAA2
        DG.Focus()
        tCode = ""
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' The value is concatenated without quotes, so Number is compared as a number.
            GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Number] = " & DG(0, DG.CurrentRow.Index).Value
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            If GDR.HasRows Then
                tCode = GDR("Code")
            End If
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Number] = " & DG(0, DG.CurrentRow.Index).Value
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If AccessDR.HasRows Then
                tCode = AccessDR("Code")
            End If
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Number = " & DG(0, DG.CurrentRow.Index).Value
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            If MyDR.HasRows Then
                tCode = MyDR("Code")
            End If
            MyDR.Close()
        End If
        If Users_Check(10) Then
            S_Form.Show(Me)
        Else
            S_Form.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' Runs on ItemCheck despite its name, and does nothing while Is_SP is False.
    ''' </summary>
    Private Sub List1_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles List1.ItemCheck
        If Is_SP = False Or List1_Posted Then Exit Sub
        ' ItemCheck comes before the check changes, once for each item that Shift+click flips, so a
        ' single refresh is posted to run after them all.
        List1_Posted = True
        Me.BeginInvoke(New MethodInvoker(AddressOf List1_Ref))
    End Sub
    ''' <summary>
    ''' Runs after the queued ItemCheck events, so the new check states are in place when
    ''' Reading_Record reads them. The flag is cleared first so that a later click can post a new
    ''' refresh.
    ''' </summary>
    Private Sub List1_Ref()
        List1_Posted = False
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Selecting a value in any of these four combo boxes refreshes at once, but only after the
    ''' load has finished.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged, SStock.SelectedIndexChanged, SGroup.SelectedIndexChanged, Mensure.SelectedIndexChanged
        If Is_SP = False Then Exit Sub
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' In these fields only Enter refreshes, so typing alone does not query.
    ''' </summary>
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NumInv.KeyDown, BName.KeyDown, FDate.KeyDown, TDate.KeyDown, Mensure.KeyDown, SStock.KeyDown, SGroup.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' F4, with permission 1, opens FrmALA1 seeded with the current text. Results 1 and 6 (OK and
    ''' Yes) copy column 1 of that form's current row into SCode. Enter refreshes.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim F_Code As New FrmALA1
            tCode = SCode.Text
            tName = ""
            Select Case F_Code.ShowDialog(Me)
                Case 1, 6
                    SCode.Text = F_Code.DG(1, F_Code.DG.CurrentRow.Index).Value
            End Select
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Same as SCode_KeyDown but for the upper bound in CCode.
    ''' </summary>
    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim F_Code As New FrmALA1
            tCode = CCode.Text
            tName = ""
            Select Case F_Code.ShowDialog(Me)
                Case 1, 6
                    CCode.Text = F_Code.DG(1, F_Code.DG.CurrentRow.Index).Value
            End Select
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' F4, with permission 11, opens FrmBLA1 seeded with F_Code's text and SGroup's text. Results 1
    ''' or 6 copy column 1 of that form's current row into F_Code.
    ''' </summary>
    Private Sub F_Code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles F_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim S_Form As New FrmBLA1
            tCode = F_Code.Text
            tName = ""
            tGroup = SGroup.Text
            Select Case S_Form.ShowDialog(Me)
                Case 1, 6
                    F_Code.Text = S_Form.DG(1, S_Form.DG.CurrentRow.Index).Value
            End Select
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Same as F_Code_KeyDown but for the upper bound in T_Code.
    ''' </summary>
    Private Sub T_Code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles T_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim S_Form As New FrmBLA1
            tCode = T_Code.Text
            tName = ""
            tGroup = SGroup.Text
            Select Case S_Form.ShowDialog(Me)
                Case 1, 6
                    T_Code.Text = S_Form.DG(1, S_Form.DG.CurrentRow.Index).Value
            End Select
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Enter on DG opens FrmANA1 the same way P04 does. SuppressKeyPress keeps DG from moving to
    ''' the next row, so the row that was opened stays current.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim S_Form As New FrmANA1
            T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)
            tCodeR = ""
            New_Edit(0) = P04.Enabled
            Is_Save(0) = False
            If Users_Check(10) Then
                GSearch(0) = ""
                S_Form.Show(Me)
            Else
                GSearch(0) = ""
                S_Form.ShowDialog(Me)
            End If
        End If
    End Sub
    ''' <summary>
    ''' A left click while Shift is held passes List1 through Change_CheckedListBox and assigns the
    ''' result back to List1.
    ''' </summary>
    Private Sub List1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If (System.Windows.Forms.Control.ModifierKeys And Windows.Forms.Keys.Shift) Then
                List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub
End Class
