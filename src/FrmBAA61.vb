Imports System.Data.OleDb
Imports System.Data.SqlClient
''' <summary>
''' The grid lists rows of Stock_F_G grouped by stock, group, code, name, unit, type and G_NumCode,
''' keeping only groups whose movement count in the date window is at most Text1's number. Is_SP
''' does two jobs here: it gates the change handlers, and inside Reading_Record it decides whether
''' rows are limited to G_NumCode = 0.
''' </summary>
Public Class FrmBAA61
    ''' <summary>
    ''' Holds the change in GroupBox1's width during one SizeChanged pass. Controls to its right are
    ''' shifted by this amount and stretchable ones are grown by it.
    ''' </summary>
    Dim Xi As Integer
    ''' <summary>
    ''' One table is reused by every refresh. It is cleared before each load and again when the form
    ''' closes.
    ''' </summary>
    Dim DT As New DataTable
    Dim Ok As Boolean = False
    ''' <summary>
    ''' While False, the combo and List1 handlers skip refreshing, and Reading_Record adds the
    ''' G_NumCode = 0 condition. Load sets it to True just before its first Flex_Ref.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' True from the moment an ItemCheck queues a refresh through BeginInvoke until List1_Ref runs.
    ''' Later ItemCheck events in the same burst see it and post nothing more.
    ''' </summary>
    Dim List1_Posted As Boolean = False
    '-------------------------------------------------------------------
    Dim Width_List As New ListBox       ' List For Width Columns
    Dim Field_List As New ListBox       ' List For Fields DB
    Dim Caption1_List As New ListBox    ' List For Caption Columns
    Dim Caption2_List As New ListBox    ' List For Caption Columns
    '-------------------------------------------------------------------
    Dim TSFilter, SWhere, STable As String
    Dim SParams As New List(Of String)  ' Values For Query Parameters

    '-------------------------------------------------------------------
    Private Function Add_Param(ByVal Value As String) As String
        SParams.Add(Value)
        If DatabaseType = DatabaseTypes.Access Then Return "?"
        Return "@p" & (SParams.Count - 1)
    End Function
    ''' <summary>
    ''' Builds the complete WHERE clause into SS, which Flex_Ref passes as SWhere. User text goes
    ''' through Add_Param, while dates, invoice-type names and the fixed exclusions are written into
    ''' the text as literals. The same SS is reused by the totals query, so SParams must not change
    ''' between the two queries.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        On Error Resume Next
        Dim J, I As Integer
        ' Placeholders are numbered from the list, so it is emptied before the clause is rebuilt.
        ' Otherwise stale values would shift every index.
        SParams.Clear()
        '---------------------------------------------------------
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Both date bounds are formatted with R_Date and quoted. Access wraps them in #
            ' instead, since it reads # as a date literal. Between includes both ends.
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            SS = " Where [Date] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        End If
        '---------------------------------------------------------
        For I = 0 To List1.Items.Count - 1
            ' Each unchecked entry adds one exclusion by its text. A type unchecked in either
            ' List1 or List2 is left out.
            If Not List1.GetItemChecked(I) Then SS = SS & " And [NoInv] <> '" & List1.Items.Item(I) & "'"
        Next
        '---------------------------------------------------------
        For J = 0 To List2.Items.Count - 1
            ' Types that Add_List1 puts in List2 unchecked, for users without the matching right,
            ' are excluded until someone checks them.
            If Not List2.GetItemChecked(J) Then SS = SS & " And [NoInv] <> '" & List2.Items.Item(J) & "'"
        Next
        '---------------------------------------------------------
        SS = SS & " And ([Code] Like " & Add_Param("%" & SCode.Text & "%") & " OR [Name] Like " & Add_Param("%" & SCode.Text & "%") & ") And "
        ' The customer box works like the code box. One text matches either CCode or Customer.
        SS = SS & "([CCode] Like " & Add_Param("%" & CCode.Text & "%") & " OR [Customer] Like " & Add_Param("%" & CCode.Text & "%") & ") And [Money] Like "
        ' CodeInv 4 is excluded in every case, whatever the lists say.
        SS = SS & Add_Param("%" & SMoney.Text & "%") & " And [NumInv] Like " & Add_Param("%" & NumInv.Text & "%") & " And [CodeInv] <> 4 And [G_Name] Like "
        ' These two invoice types are always excluded, whether or not they appear in the lists.
        SS = SS & Add_Param("%" & BName.Text & "%") & " And [NoInv] <> 'نموذج صنع' And [NoInv] <> 'تصحيح'"
        '---------------------------------------------------------
        If Not Trim(F_Code.Text) = "" And Trim(T_Code.Text) = "" Then SS = SS & " And G_Code >= " & Add_Param(F_Code.Text)
        If Trim(F_Code.Text) = "" And Not Trim(T_Code.Text) = "" Then SS = SS & " And G_Code <= " & Add_Param(T_Code.Text)
        If Not Trim(F_Code.Text) = "" And Not Trim(T_Code.Text) = "" Then
            SS = SS & " And G_Code >= " & Add_Param(F_Code.Text)
            SS = SS & " And G_Code <= " & Add_Param(T_Code.Text)
        End If
        '---------------------------------------------------------
        If Not Users_Check(34) And DatabaseType = DatabaseTypes.SQLServer Then
            SS = SS & " And [SP] = 'False'"
        ElseIf Not Users_Check(34) And Not DatabaseType = DatabaseTypes.SQLServer Then
            SS = SS & " And [SP] = False"
        End If
        '---------------------------------------------------------
        If Not (SGroup.Text = "") Then
            SS = SS & " And [SGroup] = " & Add_Param(SGroup.Text)
        End If
        '---------------------------------------------------------
        If Not (Mensure.Text = "") Then
            SS = SS & " And [Mensure] = " & Add_Param(Mensure.Text)
        End If
        '---------------------------------------------------------
        If Not (SStock.Text = "") Then
            SS = SS & " And [Stock] = " & Add_Param(SStock.Text)
        End If
        '---------------------------------------------------------
        If Not (Is_SP) Then SS = SS & " And [G_NumCode] = 0"
        '---------------------------------------------------------
        If (DatabaseType = DatabaseTypes.MySql) Then SS = Replace_MySql(SS)
        '---------------------------------------------------------
    End Sub
    ''' <summary>
    ''' Rebuilds the column layout for report 40. The lists are emptied first, so calling this again
    ''' (as P08 does) replaces the layout instead of appending to it.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Dim I As Integer
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        '------------------------------------------------------------------------------------------------
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 40)
        ' G_NumCode is appended after the configured fields with width 0 and blank captions. It
        ' stays hidden but gives the last grid column that P04, Enter and double-click read as the
        ' record number.
        Field_List.Items.Add("G_NumCode")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        '------------------------------------------------------------------------------------------------
        For I = 0 To Field_List.Items.Count - 1
            ' A width of 0 hides the cost and value columns from users lacking the matching right.
            ' The four lists are parallel by index, so each width lines up with its field.
            If Not Users_CheckL(17) And (Field_List.Items(I) = "SFQty") Then Width_List.Items.Item(I) = 0
            If Not Users_CheckL(17) And (Field_List.Items(I) = "SumIn1") Then Width_List.Items.Item(I) = 0
            If Not Users_CheckL(17) And (Field_List.Items(I) = "SumIn2") Then Width_List.Items.Item(I) = 0
            If Not Users_CheckL(17) And (Field_List.Items(I) = "SumIn3") Then Width_List.Items.Item(I) = 0
            If Not Users_CheckL(18) And (Field_List.Items(I) = "SumOut") Then Width_List.Items.Item(I) = 0
            If Not Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) And (Field_List.Items(I) = "SG_SolRet") Then Width_List.Items.Item(I) = 0
        Next
    End Sub
    ''' <summary>
    ''' Loads the column layout, then fits the form 20 pixels inside the main window. Setting Width
    ''' raises SizeChanged, which moves the controls.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Call Get_Fields()
        Top = 20 : Left = 20
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40
    End Sub
    ''' <summary>
    ''' Resizes by difference rather than absolute position. GroupBox1 is set to the form width
    ''' minus 40, and every dependent control moves or grows by the same Xi. For example, widening
    ''' the form from 1000 to 1100 takes GroupBox1 from 960 to 1060, so Xi is 100. Shrinking gives a
    ''' negative Xi.
    ''' </summary>
    Private Sub FrmBAA61_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        '----------------------------------------------------------------------------------
        Xi = GroupBox1.Width : GroupBox1.Width = Width - 40 : Xi = GroupBox1.Width - Xi
        '----------------------------------------------------------------------------
        DG.Width = DG.Width + Xi
        '----------------------------------------------------------------------------
        Label3.Left = Label3.Left + Xi
        FDate.Left = FDate.Left + Xi
        Label4.Left = Label4.Left + Xi
        TDate.Left = TDate.Left + Xi
        '--------------------------------------------------------
        Label2.Left = Label2.Left + Xi
        SMoney.Left = SMoney.Left + Xi
        Label6.Left = Label6.Left + Xi
        NumInv.Left = NumInv.Left + Xi
        Label1.Left = Label1.Left + Xi
        SCode.Width = SCode.Width + Xi
        Label11.Left = Label11.Left + Xi
        CCode.Width = CCode.Width + Xi
        Label9.Left = Label9.Left + Xi
        SGroup.Width = SGroup.Width + Xi
        Label8.Left = Label8.Left + Xi
        SStock.Width = SStock.Width + Xi
        '--------------------------------------------------------
        SubTotal.Width = SubTotal.Width + Xi
        '--------------------------------------------------------
        DG.Height = Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        '----------------------------------------------------------------------------
        SFQty.Width = SubTotal.Width / 6
        SumIn1.Width = SubTotal.Width / 6
        SumIn2.Width = SubTotal.Width / 6
        SumIn3.Width = SubTotal.Width / 6
        SumOut.Width = SubTotal.Width / 6
        SG_SolRet.Width = SubTotal.Width / 6
        '----------------------------------------------------------------------------
    End Sub
    ''' <summary>
    ''' With rows, the buttons follow the user's rights. With an empty grid they are all disabled.
    ''' The totals labels and P08 are then set from rights alone, whether or not there are rows.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P04.Enabled = Users_CheckL(12)
            P06.Enabled = Users_CheckL(166)
            P09.Enabled = Users_CheckL(166)
            P10.Enabled = Users_CheckL(166)
            P11.Enabled = Users_CheckL(161)
        Else
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P11.Enabled = False
        End If
        '---------------------------------------------------------------------------------------------
        P08.Enabled = Users_CheckL(17)
        SFQty.Visible = Users_CheckL(17) : SumIn1.Visible = Users_CheckL(17) : SumIn2.Visible = Users_CheckL(17)
        SumIn3.Visible = Users_CheckL(17)
        SumOut.Visible = Users_CheckL(18) : SG_SolRet.Visible = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        '---------------------------------------------------------------------------------------------
    End Sub
    ''' <summary>
    ''' Rebuilds the WHERE clause and loads the grouped rows into DT. It then lays out the columns
    ''' and, when rows exist, runs a second query that sums six columns over the same grouped result
    ''' to fill the total labels. Every filter control, button and key handler ends up here.
    ''' </summary>
    Private Sub Flex_Ref()
        ' On any error the first message is shown once through Err_Shown, and Resume Next carries
        ' on with the following statement. The wait cursor is still reset at the end.
        On Error GoTo Flex_Err
        Dim I As Integer
        Dim Err_Shown As Boolean = False
        Cursor = Cursors.WaitCursor
        Call Reading_Record(SWhere)
        '--------------------------------------------------------------------------
        DG.DataBindings.Clear() : DG.DataMember = "" : DG.ClearSelection() : DG.DataSource = Nothing : DT.Clear()
        '--------------------------------------------------------------------------
        If (DatabaseType = DatabaseTypes.SQLServer) Then
            ' Slow-moving means each Stock/Group/Code/Unit/Type group has at most Val(Text1.Text)
            ' counted movements. An empty or non-numeric box gives 0. A leading number is kept, so
            ' "3 x" gives 3. TSFilter is placed after the HAVING count, so it must begin with "
            ' And" and be valid there.
            GSQLCmd = New SqlCommand("SELECT " & STable & ", [G_NumCode] FROM Stock_F_G" & SWhere & " Group By [Stock], SGroup , [G_Code], [G_Name], [Mensure], [Type], [G_NumCode] Having Count([Number]) <= " & Val(Text1.Text) & TSFilter & " Order By SGroup, [G_Code], [Stock], [Type]", GSQLConnection)
            ' SQL Server binds by name, so each value is paired with @pI from its index.
            For I = 0 To SParams.Count - 1
                GSQLCmd.Parameters.AddWithValue("@p" & I, SParams(I))
            Next
            GDR = GSQLCmd.ExecuteReader() : DT.Load(GDR) : DG.DataSource = DT : GDR.Close() : Call S_Enabled()
        ElseIf (DatabaseType = DatabaseTypes.Access) Then
            AccessCmd = New OleDbCommand("SELECT " & STable & ", [G_NumCode] FROM Stock_F_G" & SWhere & " Group By [Stock], SGroup , [G_Code], [G_Name], [Mensure], [Type], [G_NumCode] Having Count([Number]) <= " & Val(Text1.Text) & TSFilter & " Order By SGroup, [G_Code], [Stock], [Type]", AccessConnection)
            ' OleDb ignores the name "?" and binds by position. That is why SParams is filled in
            ' the same order as the placeholders in SWhere.
            For I = 0 To SParams.Count - 1
                AccessCmd.Parameters.AddWithValue("?", SParams(I))
            Next
            AccessDR = AccessCmd.ExecuteReader() : DT.Load(AccessDR) : DG.DataSource = DT : AccessDR.Close() : Call S_Enabled()
        ElseIf (DatabaseType = DatabaseTypes.MySql) Then 'MySql
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT " & STable & ", G_NumCode FROM Stock_F_G" & SWhere & " Group By Stock, SGroup, G_Code, G_Name, Mensure, Type, G_NumCode Having Count(Number) <= " & Val(Text1.Text) & TSFilter & " Order By SGroup, G_Code, Stock, Type", MySQLConnection)
            ' MySQL uses the same @pI names as SQL Server, but the column names are unbracketed.
            For I = 0 To SParams.Count - 1
                MySQLCmd.Parameters.AddWithValue("@p" & I, SParams(I))
            Next
            MyDR = MySQLCmd.ExecuteReader() : DT.Load(MyDR) : DG.DataSource = DT : MyDR.Close() : Call S_Enabled()
        End If

        '--------------------------------------------------------------------------
        Call Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)
        '-------------------------------------------------------------------------------------------------
        SFQty.Text = "كلفة أول المدة : 0" : SumIn1.Text = "كلفة الإدخال : 0" : SumIn2.Text = "كلفة الإخراج : 0"
        SumOut.Text = "قيمة الإخراج : 0" : SumIn3.Text = "كلفة المتبقي : 0" : SG_SolRet.Text = "قيمة الربح : 0"
        '-------------------------------------------------------------------------------------------------
        If DG.RowCount > 0 Then
            If DatabaseType = DatabaseTypes.SQLServer Then 'SQL Express
                ' This reuses the command that already holds the bound SParams values, so the same
                ' WHERE placeholders still resolve. A new command object would need the parameters
                ' added again.
                GSQLCmd.CommandText = "Select Sum(SFQty) AS SSFQty, Sum(SumIn1) AS SSumIn1, Sum(SumIn2) AS SSumIn2, Sum(SumIn3) AS SSumIn3, Sum(SumOut) AS SSumOut, Sum(SG_SolRet) AS SSG_SolRet From (SELECT " & STable & ", [G_NumCode] FROM Stock_F_G" & SWhere & " Group By [Stock], SGroup , [G_Code], [G_Name], [Mensure], [Type], [G_NumCode] Having Count([Number]) <= " & Val(Text1.Text) & TSFilter & ") AS STable"
                GDR = GSQLCmd.ExecuteReader() : GDR.Read()
                ' Each sum is rounded to Users_Digits places. For example, 1234.5678 with 2 digits
                ' shows 1234.57.
                SFQty.Text = "كلفة أول المدة : " & Math.Round(GDR("SSFQty" & ""), Users_Digits)
                SumIn1.Text = "كلفة الإدخال : " & Math.Round(GDR("SSumIn1" & ""), Users_Digits)
                SumIn2.Text = "كلفة الإخراج : " & Math.Round(GDR("SSumIn2" & ""), Users_Digits)
                SumOut.Text = "قيمة الإخراج : " & Math.Round(GDR("SSumOut" & ""), Users_Digits)
                SumIn3.Text = "كلفة المتبقي : " & Math.Round(GDR("SSumIn3" & ""), Users_Digits)
                SG_SolRet.Text = "قيمة الربح : " & Math.Round(GDR("SSG_SolRet" & ""), Users_Digits)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then 'Access
                ' Access gets no alias on the derived table. SQL Server and MySQL are given "AS
                ' STable".
                AccessCmd.CommandText = "Select Sum(SFQty) AS SSFQty, Sum(SumIn1) AS SSumIn1, Sum(SumIn2) AS SSumIn2, Sum(SumIn3) AS SSumIn3, Sum(SumOut) AS SSumOut, Sum(SG_SolRet) AS SSG_SolRet From (SELECT " & STable & ", [G_NumCode] FROM Stock_F_G" & SWhere & " Group By [Stock], SGroup , [G_Code], [G_Name], [Mensure], [Type], [G_NumCode] Having Count([Number]) <= " & Val(Text1.Text) & TSFilter & ")"
                ' Read is called once, because an aggregate query with no GROUP BY returns a
                ' single row.
                AccessDR = AccessCmd.ExecuteReader() : AccessDR.Read()
                SFQty.Text = "كلفة أول المدة : " & Math.Round(AccessDR("SSFQty" & ""), Users_Digits)
                SumIn1.Text = "كلفة الإدخال : " & Math.Round(AccessDR("SSumIn1" & ""), Users_Digits)
                SumIn2.Text = "كلفة الإخراج : " & Math.Round(AccessDR("SSumIn2" & ""), Users_Digits)
                SumOut.Text = "قيمة الإخراج : " & Math.Round(AccessDR("SSumOut" & ""), Users_Digits)
                SumIn3.Text = "كلفة المتبقي : " & Math.Round(AccessDR("SSumIn3" & ""), Users_Digits)
                SG_SolRet.Text = "قيمة الربح : " & Math.Round(AccessDR("SSG_SolRet" & ""), Users_Digits)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then 'MySql
                ' This is the MySQL form of the same derived-table query, with unbracketed names
                ' and the STable alias.
                MySQLCmd.CommandText = "Select Sum(SFQty) AS SSFQty, Sum(SumIn1) AS SSumIn1, Sum(SumIn2) AS SSumIn2, Sum(SumIn3) AS SSumIn3, Sum(SumOut) AS SSumOut, Sum(SG_SolRet) AS SSG_SolRet From (SELECT " & STable & ", G_NumCode FROM Stock_F_G" & SWhere & " Group By Stock, SGroup, G_Code, G_Name, Mensure, Type, G_NumCode Having Count(Number) <= " & Val(Text1.Text) & TSFilter & ") AS STable"
                MyDR = MySQLCmd.ExecuteReader() : MyDR.Read()
                SFQty.Text = "كلفة أول المدة : " & Math.Round(MyDR("SSFQty" & ""), Users_Digits)
                SumIn1.Text = "كلفة الإدخال : " & Math.Round(MyDR("SSumIn1" & ""), Users_Digits)
                SumIn2.Text = "كلفة الإخراج : " & Math.Round(MyDR("SSumIn2" & ""), Users_Digits)
                SumOut.Text = "قيمة الإخراج : " & Math.Round(MyDR("SSumOut" & ""), Users_Digits)
                SumIn3.Text = "كلفة المتبقي : " & Math.Round(MyDR("SSumIn3" & ""), Users_Digits)
                SG_SolRet.Text = "قيمة الربح : " & Math.Round(MyDR("SSG_SolRet" & ""), Users_Digits)
                MyDR.Close()
            End If
        End If
        '--------------------------------------------------------------------------
        Cursor = Cursors.Default
        '--------------------------------------------------------------------------
        Exit Sub
' Err_Shown is local, so each refresh shows at most one message, and later errors in the same call
' are skipped without a message.
Flex_Err:
        If Not Err_Shown Then Err_Shown = True : MsgBox(Err.Description)
        Resume Next
    End Sub
    ''' <summary>
    ''' Sets the grid-wide styles on every formatting event, giving violet rows alternating with
    ''' white ones.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Violet
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' List1 receives only the invoice types the user holds rights for, all checked. List2 receives
    ''' every type, checked only where the right is held. Reading_Record excludes a type that is
    ''' unchecked in either list.
    ''' </summary>
    Private Sub Add_List1()
        On Error Resume Next
        List1.Items.Clear() : List2.Items.Clear()
        '-------------------------------------------------------------------------------------------
        If Users_CheckL(61) Then '"61","الفواتير"    
            List1.Items.Add("مبيعات", True) : List1.Items.Add("مر.مبيعات", True)
            List1.Items.Add("مبيعات نقدية", True) : List1.Items.Add("مر.مبيعات نقدية", True)
            List2.Items.Add("مبيعات", True) : List2.Items.Add("مر.مبيعات", True)
            List2.Items.Add("مبيعات نقدية", True) : List2.Items.Add("مر.مبيعات نقدية", True)
        Else
            List2.Items.Add("مبيعات", False) : List2.Items.Add("مر.مبيعات", False)
            List2.Items.Add("مبيعات نقدية", False) : List2.Items.Add("مر.مبيعات نقدية", False)
        End If
        '----------------------------------------------------------------------------
        If Users_CheckL(51) Then '"51","المشتريات"  
            List1.Items.Add("مشتريات", True) : List1.Items.Add("مر.مشتريات", True)
            List2.Items.Add("مشتريات", True) : List2.Items.Add("مر.مشتريات", True)
        Else
            List2.Items.Add("مشتريات", False) : List2.Items.Add("مر.مشتريات", False)
        End If
        '----------------------------------------------------------------------------
        If Users_CheckL(71) Then '"71","المخازن"
            List1.Items.Add("إخراج", True) : List1.Items.Add("مر.إخراج", True)
            List1.Items.Add("إدخال", True) : List1.Items.Add("إخراج أمانات", True)
            List1.Items.Add("إدخال أمانات", True)
            List2.Items.Add("إخراج", True) : List2.Items.Add("مر.إخراج", True)
            List2.Items.Add("إدخال", True) : List2.Items.Add("إخراج أمانات", True)
            List2.Items.Add("إدخال أمانات", True)
        Else
            List2.Items.Add("إخراج", False) : List2.Items.Add("مر.إخراج", False) : List2.Items.Add("إدخال", False)
            List2.Items.Add("إخراج أمانات", False) : List2.Items.Add("إدخال أمانات", False)
        End If
        '-------------------------------------------------------------------------
        If Users_CheckL(101) Then '"101","نقاط البيع"
            List1.Items.Add("نقاط البيع", True)
            List2.Items.Add("نقاط البيع", True)
        Else
            List2.Items.Add("نقاط البيع", False)
        End If
        '-------------------------------------------------------------------------
        If Users_CheckL(51) Then '"51","المشتريات"
            List1.Items.Add("أول المدة", True)
            List2.Items.Add("أول المدة", True)
        Else
            List2.Items.Add("أول المدة", False)
        End If
        '----------------------------------------------------------------------------
        If Users_CheckL(81) Then '"81","التصنيع"
            List1.Items.Add("تجميع", True) : List1.Items.Add("تفكيك", True)
            List2.Items.Add("تجميع", True) : List2.Items.Add("تفكيك", True)
        Else
            List2.Items.Add("تجميع", False) : List2.Items.Add("تفكيك", False)
        End If
        '----------------------------------------------------------------------------
        If Users_CheckL(91) Then
            List1.Items.Add("مناقلة", True)
            List2.Items.Add("مناقلة", True)
        Else
            List2.Items.Add("مناقلة", False)
        End If
        ' If List1 is empty, the error is skipped.
        List1.SelectedIndex = 0 : List2.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Escape closes the form and F5 reruns the query with the current filters.
    ''' </summary>
    Private Sub FrmBAA61_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Fills the filter controls, lays out the form and then runs the first query. The order
    ''' matters because Flex_Ref needs both the lists and the column layout.
    ''' </summary>
    Private Sub FrmBAA61_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Is_SP stays False while the lists and combos are filled, so their change handlers do not
        ' query half-filled filters.
        Is_SP = False
        ' Get_Dates sets the default period for "Stock_F". Add_List1 then fills the invoice-type
        ' lists that Reading_Record reads.
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F") : Call Add_List1()
        ' The added empty entry lets the user clear the currency filter, since the list is
        ' DropDownList.
        Call Read_SMoney(SMoney) : SMoney.Items.Add("")  ' Fill Money
        Call Read_Text(Mensure, "Stock_B", "Mensure")    ' Fill Mensure
        Call Read_Group(SGroup) : Call Read_Stock(SStock)
        ' A fresh form starts with no extra HAVING filter.
        TSFilter = ""
        ' Auto_Size runs Get_Fields, which fills the field, width and caption lists that Flex_Ref
        ' needs for column layout. Only then is refreshing enabled.
        Call Auto_Size() : Is_SP = True : Call Flex_Ref()
    End Sub
    Private Sub FrmBAA61_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' This empties the table on close. The form's controls are released by Dispose.
        DT.Clear()
    End Sub
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        ' T_NumRec 40 tells the shared dialog which report's settings to use, matching the 40
        ' passed to Read_Records. The filter is kept only when PassGo is set.
        T_NumRec = 40 : FrmFilterA.ShowDialog(Me)
        If PassGo Then
            ' The dialog's SFilter replaces any earlier TSFilter rather than adding to it.
            TSFilter = SFilter : Call Flex_Ref()
        End If
    End Sub
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click
        On Error Resume Next
        ' An empty grid exits before CurrentRow is read.
        If DG.RowCount = 0 Then Exit Sub
        Dim SSave As New FrmBNA1
        ' The opened record is editable only when P04 itself is enabled for this user.
        New_Edit(3) = P04.Enabled : GSearch(1) = ""
        ' The last grid column is the hidden G_NumCode that Get_Fields appends and the query
        ' selects last, so it must stay the final column for this record lookup to work.
        DG.Focus() : Is_Save(3) = False : T_NumRec = Val(DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value)
        ' Right 10 opens the record modeless; otherwise it opens as a modal dialog.
        If Users_Check(10) Then
            SSave.Show(Me)
        Else
            SSave.ShowDialog(Me)
        End If
    End Sub
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' The header carries the date range and the footer copies the six total labels as they
        ' stand, so the printout matches the last refresh.
        Header = "المواد الجامدة - خلال الفترة من " & FDate.Value & " ولغاية " & TDate.Value
        Footer = SFQty.Text & "    " & SumIn1.Text & "    " & SumIn2.Text & "    " & SumOut.Text & "    " & SumIn3.Text & "    " & SG_SolRet.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P07.Click
        ' Only the dates are reset; the other filters keep their values.
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F") : Call Flex_Ref()
    End Sub
    Private Sub P08_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P08.Click
        ' The column-layout dialog uses report number 40, the same one Get_Fields reads.
        T_NumRec = 40 : FrmFixedA.ShowDialog(Me)
        If PassGo Then
            ' The field lists are reloaded first, so the refresh uses the new column settings.
            Call Get_Fields() : Call Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P09.Click
        ' Export is given the grid itself, so it works on whatever rows and columns are currently
        ' shown.
        ExpExcelA.DG = DG : ExpExcelA.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Opens FrmBAA44 for the current row. The color and unit globals are cleared first, so only
    ''' the code and group pass a value.
    ''' </summary>
    Private Sub P11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount <= 0 Then Exit Sub
        Dim SAEdit As New FrmBAA44
        DG.Focus() : tColor = "" : tMensure = ""
        ' Grid columns 2 and 1 are read as code and group, which depends on the field order
        ' returned by Read_Records.
        tCode = DG(2, DG.CurrentRow.Index).Value
        tGroup = DG(1, DG.CurrentRow.Index).Value
        If Users_Check(10) Then
            SAEdit.Show(Me)
        Else
            SAEdit.ShowDialog(Me)
        End If
    End Sub
    Private Sub List1_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles List1.ItemCheck
        ' This is guarded by Is_SP, so checking a type during Load does not trigger a query.
        If Is_SP = False Or List1_Posted Then Exit Sub
        ' ItemCheck comes before the check changes, once for each item that Shift+click flips, so a
        ' single refresh is posted to run after them all.
        List1_Posted = True
        Me.BeginInvoke(New MethodInvoker(AddressOf List1_Ref))
    End Sub
    ''' <summary>
    ''' The flag is cleared before refreshing, so a check made during the refresh can post another
    ''' one.
    ''' </summary>
    Private Sub List1_Ref()
        List1_Posted = False
        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' One handler serves all four combo boxes.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged, SStock.SelectedIndexChanged, SGroup.SelectedIndexChanged, Mensure.SelectedIndexChanged
        ' Once Load has finished, any selection change in these combos reruns the query at once.
        If Not Is_SP Then Exit Sub Else Call Flex_Ref()
    End Sub
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SStock.KeyDown, Text1.KeyDown, SGroup.KeyDown, Mensure.KeyDown, NumInv.KeyDown, FDate.KeyDown, TDate.KeyDown, BName.KeyDown
        ' Enter refreshes without the Is_SP guard.
        If e.KeyCode = Keys.Return Then Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' With right 1, F4 opens a lookup seeded through tName from the box's text. Only an OK or Yes
    ''' result copies a value back, and the query is not rerun until Enter.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim SGR As New FrmALA1
            tName = SCode.Text : tCode = ""
            Dim SRes As DialogResult = SGR.ShowDialog(Me)
            If SRes = Windows.Forms.DialogResult.OK Or SRes = Windows.Forms.DialogResult.Yes Then
                ' The lookup form's column 2 is copied back into the search box.
                SCode.Text = SGR.DG.Item(2, SGR.DG.CurrentRow.Index).Value
            End If
            SGR.Dispose()
        ElseIf e.KeyCode = Keys.Return Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' This works like SCode's lookup, but uses FrmALA5 for the customer box.
    ''' </summary>
    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim SGR As New FrmALA5
            tName = CCode.Text : tCode = ""
            Dim SRes As DialogResult = SGR.ShowDialog(Me)
            If SRes = Windows.Forms.DialogResult.OK Or SRes = Windows.Forms.DialogResult.Yes Then
                CCode.Text = SGR.DG.Item(2, SGR.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Return Then
            Call Flex_Ref()
        End If
    End Sub
    '---------------------------------------------------------------------------------------
    Private Sub F_Code_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles F_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim SBSR As New FrmBLA1
            tCode = F_Code.Text : tName = "" : tGroup = SGroup.Text
            Dim SRes As DialogResult = SBSR.ShowDialog(Me)
            If SRes = Windows.Forms.DialogResult.OK Or SRes = Windows.Forms.DialogResult.Yes Then
                ' Item lookups copy column 1 of FrmBLA1, limited to the currently chosen group
                ' through tGroup.
                F_Code.Text = SBSR.DG.Item(1, SBSR.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Return Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' This mirrors F_Code for the upper bound of the code range.
    ''' </summary>
    Private Sub T_Code_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles T_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim SBSR As New FrmBLA1
            tCode = T_Code.Text : tName = "" : tGroup = SGroup.Text
            Dim SRes As DialogResult = SBSR.ShowDialog(Me)
            If SRes = Windows.Forms.DialogResult.OK Or SRes = Windows.Forms.DialogResult.Yes Then
                T_Code.Text = SBSR.DG.Item(1, SBSR.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Return Then
            Call Flex_Ref()
        End If
    End Sub
    '---------------------------------------------------------------------------------------
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        Dim SSave As FrmBNA1
        If e.KeyCode = Keys.Return And DG.RowCount > 0 Then
            ' SuppressKeyPress stops Enter from also moving the grid to the next row before the
            ' record opens.
            SSave = New FrmBNA1 : e.SuppressKeyPress = True : GSearch(1) = "" : T_NumRec = Val(DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value)
            New_Edit(3) = P04.Enabled : Is_Save(3) = False
            If Users_Check(10) Then
                SSave.Show(Me)
            Else
                SSave.ShowDialog(Me)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Uses the current row rather than the clicked cell's index, so the record opened is whichever
    ''' row is current after the click.
    ''' </summary>
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        Dim SSave As FrmBNA1
        If DG.RowCount > 0 Then
            SSave = New FrmBNA1 : T_NumRec = Val(DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value)
            New_Edit(3) = P04.Enabled : Is_Save(3) = False
            If Users_Check(10) Then
                GSearch(1) = "" : SSave.Show(Me)
            Else
                GSearch(1) = "" : SSave.ShowDialog(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only a Shift+left click passes List1 to Change_CheckedListBox. Any checks this produces go
    ''' through the ItemCheck handler, which queues one refresh.
    ''' </summary>
    Private Sub List1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
        Call MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Shift with the left button hands the list to Change_CheckedListBox, and the returned
            ' list replaces it.
            If (Control.ModifierKeys And Keys.Shift) <> 0 Then List1 = Change_CheckedListBox(List1)
        End If
    End Sub
End Class
