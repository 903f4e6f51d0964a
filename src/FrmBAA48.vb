' Shows a per-stock, per-group cost and profit summary from Stock_F_G over a date range, on SQL
' Server, Access or MySQL. Reading_Record turns the on-screen filters into a WHERE clause and puts
' the typed values in SParams. Add_Params copies those values onto whichever provider command
' Flex_Ref builds. Flex_Ref loads the grouped rows into DT, then reruns the same grouped query
' inside SUM to fill the six total labels. Get_Fields must fill the field, caption and width lists
' before a refresh, and Is_SP stays False while Load fills the filter controls.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient


Public Class FrmBAA48
    ''' <summary>
    ''' Holds GroupBox1's old width and then the change in width, for use by the SizeChanged
    ''' handler.
    ''' </summary>
    Dim Xi As Integer
    ''' <summary>
    ''' One table reused by every refresh; Flex_Ref unbinds the grid and clears it before loading
    ''' new rows.
    ''' </summary>
    Dim DT As New DataTable
    Dim Ok As Boolean = False

    ''' <summary>
    ''' False while Load fills the filter controls, so their change events skip the refresh; Load
    ''' sets it True just before the first Flex_Ref.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' True while a List1 refresh is queued with BeginInvoke, so further ItemCheck events do not
    ''' queue another.
    ''' </summary>
    Dim List1_Posted As Boolean = False
    ''' <summary>
    ''' These hidden ListBoxes are used only as lists filled by Read_Records. Items at the same
    ''' index describe the same grid column: field name, two captions and width.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' A HAVING clause built in P02, or empty; Flex_Ref puts it after GROUP BY, so it filters
    ''' groups rather than rows.
    ''' </summary>
    Dim TSFilter As String
    Dim SWhere As String
    Dim STable As String
    ''' <summary>
    ''' Name/value pairs for the parameters in SWhere; their list order is the order the
    ''' placeholders appear in the text.
    ''' </summary>
    Dim SParams As New List(Of KeyValuePair(Of String, String))
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Private Function Add_Param(ByVal Value As String) As String
        ' Names come from the current count, so they run @P0, @P1, and so on. Reading_Record
        ' clears the list first, so each rebuild starts again at @P0 and stays in step with its
        ' own text.
        Dim PName As String = "@P" & SParams.Count
        SParams.Add(New KeyValuePair(Of String, String)(PName, Value))
        Return PName
    End Function

    ''' <summary>
    ''' Parameters are added in list order, which is also their order in the SQL text. That matters
    ''' for OleDb, which binds parameters by position rather than by name.
    ''' </summary>
    Private Sub Add_Params(ByVal Cmd As IDbCommand)
        For Each P As KeyValuePair(Of String, String) In SParams
            Dim Prm As IDbDataParameter = Cmd.CreateParameter()
            Prm.ParameterName = P.Key
            Prm.Value = P.Value
            Cmd.Parameters.Add(Prm)
        Next
    End Sub
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Private Sub Reading_Record(ByRef SS As String)
        ' With Resume Next, a failing step is skipped and SS keeps whatever was appended up to
        ' that point.
        On Error Resume Next

        Dim K1, K2 As Integer

        SParams.Clear()

        ' The date range is inlined as text formatted with R_Date. Access needs # delimiters,
        ' while SQL Server and MySQL take quoted strings; BETWEEN includes both end dates.
        If DatabaseType = DatabaseTypes.SQLServer Then
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            SS = " Where [Date] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        End If

        '--------------------------
        For K1 = 0 To List1.Items.Count - 1
            ' Each unchecked entry in List1 or List2 adds an exclusion on NoInv. A type left
            ' unchecked in List2 is therefore excluded even if it is checked in List1.
            If List1.GetItemChecked(K1) = False Then
                SS = SS & " And [NoInv] <> '" & List1.Items.Item(K1) & "'"
            End If
        Next K1
        '--------------------------
        For K2 = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(K2) = False Then
                SS = SS & " And [NoInv] <> '" & List2.Items.Item(K2) & "'"
            End If
        Next K2
        '--------------------------

        SS = SS & " And ([Code] Like " & Add_Param("%" & SCode.Text & "%") & " OR [Name] Like " & Add_Param("%" & SCode.Text & "%") & ")" & _
                              " And ([CCode] Like " & Add_Param("%" & CCode.Text & "%") & " OR [Customer] Like " & Add_Param("%" & CCode.Text & "%") & ") And [Money] Like " & _
                              Add_Param("%" & SMoney.Text & "%") & " And [NumInv] Like " & Add_Param("%" & NumInv.Text & "%") & _
                              " And [CodeInv] <> 4 And [G_Name] Like " & Add_Param("%" & BName.Text & "%") & _
                              " And [NoInv] <> 'نموذج صنع' And [NoInv] <> 'تصحيح'"

        ' The G_Code range is open on whichever side is blank. For example, From "100" and To
        ' blank gives "G_Code >= @Pn"; both filled gives an inclusive range. The values are bound
        ' as strings.
        If Trim(F_Code.Text) <> "" And Trim(T_Code.Text) = "" Then
            SS = SS & " And G_Code >= " & Add_Param(F_Code.Text)
        ElseIf Trim(F_Code.Text) = "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code <= " & Add_Param(T_Code.Text)
        ElseIf Trim(F_Code.Text) <> "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code >= " & Add_Param(F_Code.Text) & " And G_Code <= " & Add_Param(T_Code.Text)
        End If
        '----------------------------------------------------------------
        If Users_Check(34) = False And DatabaseType = DatabaseTypes.SQLServer Then
            SS = SS & " And [SP] = 'False'"
        ElseIf Users_Check(34) = False And DatabaseType <> DatabaseTypes.SQLServer Then
            SS = SS & " And [SP] = False"
        End If
        '-----------------------
        If SGroup.Text <> "" Then
            SS = SS & " And [SGroup] = " & Add_Param(SGroup.Text)
        End If
        '---------------
        If Mensure.Text <> "" Then
            SS = SS & " And [Mensure] = " & Add_Param(Mensure.Text)
        End If
        '----------------------
        If SStock.Text <> "" Then
            SS = SS & " And [Stock] = " & Add_Param(SStock.Text)
        End If
        '----------------------
        If Is_SP = False Then
            SS = SS & " And [Stock] = ''"
        End If

        ' Replace_MySql runs only after every part is appended, so it receives the whole clause,
        ' including the bracketed names.
        If DatabaseType = DatabaseTypes.MySql Then SS = Replace_MySql(SS)

    End Sub
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

    Private Sub Get_Fields()
        On Error Resume Next
        Dim K As Integer
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()

        ' Read_Records is called with record number 33, the same number P02 and P08 set in
        ' T_NumRec before opening the filter and column forms.
        Call Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 33)
        '----------------------------------------

        For K = 0 To Field_List.Items.Count - 1
            ' Columns are hidden by setting their width to 0 rather than removing them, so all the
            ' lists keep the same indexes. Flag 17 hides the four cost columns, flag 18 hides
            ' SumOut, and the sell-price flag hides SG_SolRet.
            If Users_CheckL(17) = False And Field_List.Items(K) = "SFQty" Then
                Width_List.Items(K) = 0
            End If
            If Users_CheckL(17) = False And Field_List.Items(K) = "SumIn1" Then
                Width_List.Items(K) = 0
            End If
            If Users_CheckL(17) = False And Field_List.Items(K) = "SumIn2" Then
                Width_List.Items(K) = 0
            End If
            If Users_CheckL(17) = False And Field_List.Items(K) = "SumIn3" Then
                Width_List.Items(K) = 0
            End If
            If Users_CheckL(18) = False And Field_List.Items(K) = "SumOut" Then
                Width_List.Items(K) = 0
            End If
            If Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = False And Field_List.Items(K) = "SG_SolRet" Then
                Width_List.Items(K) = 0
            End If
        Next
        '---------------------------

    End Sub
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Private Sub Auto_Size()
        On Error Resume Next
        ' Get_Fields runs here so the column lists are ready before Load's first Flex_Ref.
        Call Get_Fields()

        Me.Top = 20
        Me.Left = 20

        ' The form fills the main window, inset by 20 on the left and top.
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40

    End Sub

    Private Sub FrmBAA48_SizeChanged(sender As Object, e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        ' Xi becomes the change in GroupBox1's width. For example, going from 900 to 1000 gives Xi
        ' = 100, so each label and picker moves right by 100 and each wide box grows by 100.
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi
        '--------------------------
        DG.Width = DG.Width + Xi
        Label3.Left = Label3.Left + Xi
        FDate.Left = FDate.Left + Xi
        Label4.Left = Label4.Left + Xi
        TDate.Left = TDate.Left + Xi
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
        SubTotal.Width = SubTotal.Width + Xi
        '----------------------------
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        '-----------------------------

        SFQty.Width = SubTotal.Width / 6
        SumIn1.Width = SubTotal.Width / 6
        SumIn2.Width = SubTotal.Width / 6
        SumIn3.Width = SubTotal.Width / 6
        SumOut.Width = SubTotal.Width / 6
        SG_SolRet.Width = SubTotal.Width / 6
    End Sub

    Private Sub S_Enabled()
        On Error Resume Next
        ' The print, export and P10 buttons depend on flag 162, and P11 on flag 161. All of them
        ' are disabled when the grid is empty.
        If DG.RowCount > 0 Then
            P06.Enabled = Users_CheckL(162)
            P09.Enabled = Users_CheckL(162)
            P10.Enabled = Users_CheckL(162)
            P11.Enabled = Users_CheckL(161)
        Else
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P11.Enabled = False
        End If

        ' P08 is set after the If, so its state depends only on flag 17, whatever the row count;
        ' the False in the Else branch is overwritten.
        P08.Enabled = Users_CheckL(17)

        ' The visibility of the total labels uses the same flags that Get_Fields uses for the
        ' matching grid columns.
        SFQty.Visible = Users_CheckL(17)
        SumIn1.Visible = Users_CheckL(17)
        SumIn2.Visible = Users_CheckL(17)
        SumIn3.Visible = Users_CheckL(17)
        SumOut.Visible = Users_CheckL(18)
        SG_SolRet.Visible = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub

    Private Sub Flex_Ref()
        ' Errors jump to Flex_Ref_Err, which closes any open reader and reports the message;
        ' otherwise a failure could leave a reader open on the shared connection.
        On Error GoTo Flex_Ref_Err
        Me.Cursor = Cursors.WaitCursor
        '-----------------------
        Call Reading_Record(SWhere)

        ' The grid is unbound before DT is cleared, so the grid does not react to the rows being
        ' removed.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()

        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Rows are grouped by Stock and SGroup, and TSFilter's HAVING sits between GROUP BY
            ' and ORDER BY, as SQL requires. The provider branches differ only in their command
            ' and reader objects and in quoting.
            GSQLCmd = New SqlCommand("SELECT " & STable & " FROM " & "Stock_F_G" & _
                             SWhere & " Group By [Stock], [SGroup]" & TSFilter & " Order By [SGroup], [Stock]", GSQLConnection)
            Call Add_Params(GSQLCmd)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            ' S_Enabled runs after binding because it reads DG.RowCount.
            Call S_Enabled()

        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("SELECT " & STable & " FROM " & "Stock_F_G" & _
                             SWhere & " Group By [Stock], [SGroup]" & TSFilter & " Order By [SGroup], [Stock]", AccessConnection)
            Call Add_Params(AccessCmd)
            AccessDR = AccessCmd.ExecuteReader()
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            Call S_Enabled()

        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySqlCommand("SELECT " & STable & " FROM " & "Stock_F_G" & _
                             SWhere & " Group By Stock, SGroup" & TSFilter & " Order By SGroup, Stock", MySQLConnection)
            Call Add_Params(MySQLCmd)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            Call S_Enabled()

        End If

        ' Applies the captions and widths prepared by Get_Fields, including the zero widths that
        ' hide columns.
        Call Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)
        ' The totals are reset to 0 first, so an empty result or a failed totals query does not
        ' leave the previous figures showing.
        SFQty.Text = "كلفة أول المدة : 0"
        SumIn1.Text = "كلفة الإدخال : 0"
        SumIn2.Text = "كلفة الإخراج : 0"
        SumOut.Text = "قيمة الإخراج : 0"
        SumIn3.Text = "كلفة المتبقي : 0"
        SG_SolRet.Text = "قيمة الربح : 0"

        If DG.RowCount > 0 Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' The totals query reuses the same command object. The parameters added earlier
                ' stay attached, and the placeholders are the same because SWhere and TSFilter are
                ' unchanged. SQL Server and MySQL require an alias for the derived table, while
                ' the Access version omits one.
                GSQLCmd.CommandText = "Select Sum(SFQty) AS SSFQty, Sum(SumIn1) AS SSumIn1, Sum(SumIn2) AS SSumIn2," & _
            " Sum(SumIn3) AS SSumIn3, Sum(SumOut) AS SSumOut, Sum(SG_SolRet) AS SSG_SolRet" & _
            " From (SELECT " & STable & " FROM " & "Stock_F_G" & _
            SWhere & " Group By [Stock], [SGroup]" & TSFilter & ") AS STable"
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                ' Each sum is rounded to Users_Digits decimal places.
                SFQty.Text = "كلفة أول المدة : " & Math.Round(GDR.Item("SSFQty"), Users_Digits)
                SumIn1.Text = "كلفة الإدخال : " & Math.Round(GDR.Item("SSumIn1"), Users_Digits)
                SumIn2.Text = "كلفة الإخراج : " & Math.Round(GDR.Item("SSumIn2"), Users_Digits)
                SumOut.Text = "قيمة الإخراج : " & Math.Round(GDR.Item("SSumOut"), Users_Digits)
                SumIn3.Text = "كلفة المتبقي : " & Math.Round(GDR.Item("SSumIn3"), Users_Digits)
                SG_SolRet.Text = "قيمة الربح : " & Math.Round(GDR.Item("SSG_SolRet"), Users_Digits)
                GDR.Close()

            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "Select Sum(SFQty) AS SSFQty, Sum(SumIn1) AS SSumIn1, Sum(SumIn2) AS SSumIn2," & _
            " Sum(SumIn3) AS SSumIn3, Sum(SumOut) AS SSumOut, Sum(SG_SolRet) AS SSG_SolRet" & _
            " From (SELECT " & STable & " FROM " & "Stock_F_G" & _
           SWhere & " Group By [Stock], [SGroup]" & TSFilter & ")"
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                SFQty.Text = "كلفة أول المدة : " & Math.Round((AccessDR.Item("SSFQty")), Users_Digits)
                SumIn1.Text = "كلفة الإدخال : " & Math.Round((AccessDR.Item("SSumIn1")), Users_Digits)
                SumIn2.Text = "كلفة الإخراج : " & Math.Round((AccessDR.Item("SSumIn2")), Users_Digits)
                SumOut.Text = "قيمة الإخراج : " & Math.Round((AccessDR.Item("SSumOut")), Users_Digits)
                SumIn3.Text = "كلفة المتبقي : " & Math.Round((AccessDR.Item("SSumIn3")), Users_Digits)
                SG_SolRet.Text = "قيمة الربح : " & Math.Round((AccessDR.Item("SSG_SolRet")), Users_Digits)
                AccessDR.Close()

            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "Select Sum(SFQty) AS SSFQty, Sum(SumIn1) AS SSumIn1, Sum(SumIn2) AS SSumIn2," & _
            " Sum(SumIn3) AS SSumIn3, Sum(SumOut) AS SSumOut, Sum(SG_SolRet) AS SSG_SolRet" & _
            " From (SELECT " & STable & " FROM " & "Stock_F_G" & _
           SWhere & " Group By Stock, SGroup" & TSFilter & ") AS STable"
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                SFQty.Text = "كلفة أول المدة : " & Math.Round(MyDR.Item("SSFQty"), Users_Digits)
                SumIn1.Text = "كلفة الإدخال : " & Math.Round(MyDR.Item("SSumIn1"), Users_Digits)
                SumIn2.Text = "كلفة الإخراج : " & Math.Round(MyDR.Item("SSumIn2"), Users_Digits)
                SumOut.Text = "قيمة الإخراج : " & Math.Round(MyDR.Item("SSumOut"), Users_Digits)
                SumIn3.Text = "كلفة المتبقي : " & Math.Round(MyDR.Item("SSumIn3"), Users_Digits)
                SG_SolRet.Text = "قيمة الربح : " & Math.Round(MyDR.Item("SSG_SolRet"), Users_Digits)
                MyDR.Close()

            End If
        End If

        Me.Cursor = Cursors.Default
        Exit Sub
Flex_Ref_Err:
        ' The description is copied first because the On Error statements that follow reset Err.
        Dim Ref_Msg As String = Err.Description
        ' GoTo -1 ends the active handler so that the Resume Next below takes effect during
        ' cleanup.
        On Error GoTo -1
        On Error Resume Next
        If GDR IsNot Nothing Then GDR.Close()
        If AccessDR IsNot Nothing Then AccessDR.Close()
        If MyDR IsNot Nothing Then MyDR.Close()
        Call S_Enabled()
        Me.Cursor = Cursors.Default
        MsgBox(Ref_Msg, MsgBoxStyle.Critical)
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As System.Object, _
                                   ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Sets the grid-wide row colours, light green with white alternating rows.
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub Add_List1()
        On Error Resume Next
        ' List1 gets only the invoice types allowed by each flag, all checked. List2 gets every
        ' type, checked only when its flag allows it. With flag 61 off, for example, the four
        ' sales types appear only in List2, unchecked, so Reading_Record excludes them.
        List1.Items.Clear()
        List2.Items.Clear()
        '----------------------------------------
        If Users_CheckL(61) = True Then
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
        '---------------------------------------
        If Users_CheckL(51) = True Then
            List1.Items.Add("مشتريات", True)
            List1.Items.Add("مر.مشتريات", True)

            List2.Items.Add("مشتريات", True)
            List2.Items.Add("مر.مشتريات", True)
        Else
            List2.Items.Add("مشتريات", False)
            List2.Items.Add("مر.مشتريات", False)
        End If
        '--------------------------------
        If Users_CheckL(71) = True Then
            List1.Items.Add("إخراج", True)
            List1.Items.Add("مر.إخراج", True)
            List1.Items.Add("إدخال", True)
            List1.Items.Add("إخراج أمانات", True)
            List1.Items.Add("إدخال أمانات", True)

            List2.Items.Add("إخراج", True)
            List2.Items.Add("مر.إخراج", True)
            List2.Items.Add("إدخال", True)
            List2.Items.Add("إخراج أمانات", True)
            List2.Items.Add("إدخال أمانات", True)
        Else
            List2.Items.Add("إخراج", False)
            List2.Items.Add("مر.إخراج", False)
            List2.Items.Add("إدخال", False)
            List2.Items.Add("إخراج أمانات", False)
            List2.Items.Add("إدخال أمانات", False)
        End If
        '------------------------------
        If Users_CheckL(101) = True Then
            List1.Items.Add("نقاط البيع", True)
            List2.Items.Add("نقاط البيع", True)
        Else
            List2.Items.Add("نقاط البيع", False)
        End If
        '-------------------------------
        If Users_CheckL(51) = True Then
            List1.Items.Add("أول المدة", True)
            List2.Items.Add("أول المدة", True)
        Else
            List2.Items.Add("أول المدة", False)
        End If
        '-------------------------------
        If Users_CheckL(81) = True Then
            List1.Items.Add("تجميع", True)
            List1.Items.Add("تفكيك", True)

            List2.Items.Add("تجميع", True)
            List2.Items.Add("تفكيك", True)
        Else
            List2.Items.Add("تجميع", False)
            List2.Items.Add("تفكيك", False)
        End If
        '----------------------------------
        If Users_CheckL(91) = True Then
            List1.Items.Add("مناقلة", True)
            List2.Items.Add("مناقلة", True)
        Else
            List2.Items.Add("مناقلة", False)
        End If
        '----------------------------------
        List1.SelectedIndex = 0
        List2.SelectedIndex = 0

    End Sub

    Private Sub FrmBAA48_KeyDown(sender As Object, _
                            e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub
    
    Private Sub FrmBAA48_Load(sender As Object, _
                            e As System.EventArgs) Handles Me.Load

        ' Is_SP is False while the dates, lists and combos are filled, so
        ' SMoney_SelectedIndexChanged and the List1 handler return without refreshing.
        Is_SP = False
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Call Add_List1()
        Call Read_SMoney(SMoney)
        ' An empty entry is added to SMoney so the currency filter can be cleared back to '%%'.
        SMoney.Items.Add("")
        '-------------------------
        Call Read_Text(Mensure, "Stock_B", "Mensure")
        '-----------------------------------
        Call Read_Group(SGroup)
        '-------------------------
        Call Read_Stock(SStock)
        '-----------------------------------
        TSFilter = ""

        Call Auto_Size()
        Is_SP = True
        Call Flex_Ref()

    End Sub

    Private Sub FrmBAA48_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Empties the shared table when the form closes.
        DT.Clear()
    End Sub


    Private Sub P01_Click(sender As System.Object, e As System.EventArgs) Handles P01.Click
        Close()
    End Sub

    Private Sub P02_Click(sender As System.Object, e As System.EventArgs) Handles P02.Click
        T_NumRec = 33
        FrmFilterA.ShowDialog(Me)
        If PassGo = True Then
            If SFilter <> "" Then
                ' Mid from position 6 drops the first five characters of SFilter and puts HAVING
                ' in its place. TSFilter keeps the result for every later refresh until P02
                ' changes it again.
                SFilter = " HAVING " & Mid(SFilter, 6, Len(SFilter))
            End If
            TSFilter = SFilter

            Call Flex_Ref()
        End If
    End Sub

    Private Sub P06_Click(sender As System.Object, e As System.EventArgs) Handles P06.Click
        ' Header and Footer are set before printing, so the printout shows the totals from the
        ' last refresh.
        Header = "حركة إجمالي المجموعات - خلال الفترة من " & FDate.Value & " ولغاية " & TDate.Value
        Footer = SFQty.Text & "    " & SumIn1.Text & "    " & SumIn2.Text _
            & "    " & SumOut.Text & "    " & SumIn3.Text & "    " & SG_SolRet.Text
        Call ClassPrinterA.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(sender As System.Object, e As System.EventArgs) Handles P07.Click
        ' Restores the default date range from Stock_F, then refreshes with the other filters left
        ' as they are.
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Call Flex_Ref()
    End Sub

    Private Sub P08_Click(sender As Object, e As System.EventArgs) Handles P08.Click
        T_NumRec = 33
        FrmFixedA.ShowDialog(Me)
        If PassGo = True Then
            ' The column forms may have changed field widths or captions, so the lists are
            ' reloaded before the refresh.
            Call Get_Fields()
            Call Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(sender As Object, e As System.EventArgs) Handles P09.Click
        ExpExcelA.DG = DG
        ExpExcelA.ShowDialog(Me)
    End Sub

    Private Sub P11_Click(sender As Object, e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount > 0 Then
            Dim Frm As New FrmBAA45
            DG.Focus()
            ' Passes the second grid column of the current row in tGroup to FrmBAA45.
            ' Users_Check(10) chooses a modeless window (True) or a modal one (False).
            tGroup = DG(1, DG.CurrentRow.Index).Value
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        End If
    End Sub

    Private Sub List1_SelectedValueChanged(sender As Object, e As System.EventArgs) Handles List1.ItemCheck
        ' During Load, Add_List1 checks the items, and this guard keeps those changes from
        ' starting a refresh.
        If Is_SP = False Or List1_Posted Then Exit Sub
        ' ItemCheck comes before the check changes, once for each item that Shift+click flips, so a
        ' single refresh is posted to run after them all.
        List1_Posted = True
        ' List1_Ref runs after every pending ItemCheck has been applied, so Reading_Record sees
        ' the final checked states.
        Me.BeginInvoke(New MethodInvoker(AddressOf List1_Ref))
    End Sub
    Private Sub List1_Ref()
        ' The flag is cleared before refreshing, so a check made during the refresh can queue a
        ' new one.
        List1_Posted = False
        Call Flex_Ref()
    End Sub
    
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged, Mensure.SelectedIndexChanged, SGroup.SelectedIndexChanged, SStock.SelectedIndexChanged
        ' One handler serves all four filter combos; it does nothing until Load sets Is_SP.
        If Is_SP = False Then Exit Sub
        Call Flex_Ref()
    End Sub

    Private Sub SName_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles FDate.KeyDown, TDate.KeyDown, BName.KeyDown, NumInv.KeyDown, Mensure.KeyDown, SStock.KeyDown, SGroup.KeyDown
        If e.KeyCode = Keys.Enter Then Call Flex_Ref()
    End Sub

    Private Sub SCode_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        ' F4 opens a lookup seeded with the typed text. Return values 1 and 6 are DialogResult.OK
        ' and DialogResult.Yes, and only these copy the lookup's third column back.
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim Frm As New FrmALA1
            tName = SCode.Text
            tCode = ""

            Dim RT As Integer = Frm.ShowDialog(Me)
            If RT = 1 Or RT = 6 Then
                SCode.Text = Frm.DG(2, Frm.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub

    Private Sub CCode_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim Frm As New FrmALA5
            tName = CCode.Text
            tCode = ""

            Dim RT As Integer = Frm.ShowDialog(Me)
            If RT = 1 Or RT = 6 Then
                CCode.Text = Frm.DG(2, Frm.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub

    Private Sub F_Code_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles F_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim Frm As New FrmBLA1
            tCode = F_Code.Text
            tName = ""
            ' The code lookup is also given the current group, through tGroup, along with the
            ' typed code; this one copies back the second column.
            tGroup = SGroup.Text

            Dim RT As Integer = Frm.ShowDialog(Me)
            If RT = 1 Or RT = 6 Then
                F_Code.Text = Frm.DG(1, Frm.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub

    Private Sub T_Code_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles T_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim Frm As New FrmBLA1
            tCode = T_Code.Text
            tName = ""
            tGroup = SGroup.Text

            Dim RT As Integer = Frm.ShowDialog(Me)
            If RT = 1 Or RT = 6 Then
                T_Code.Text = Frm.DG(1, Frm.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub


    Private Sub DG_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        ' Every key pressed in the grid has SuppressKeyPress set, so no KeyPress follows it.
        e.SuppressKeyPress = True
    End Sub

    Private Sub List1_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left Then
            ' Only a Shift+left click replaces List1 with the result of Change_CheckedListBox.
            If (Control.ModifierKeys And Keys.Shift) <> 0 Then
                List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub
End Class
