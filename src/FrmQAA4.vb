' The form lists rows of ACC_D_E between two dates in a grid and shows a row count and two rounded
' sums under it. The rows are narrowed by the checked entries of two lists, by several text boxes,
' by user permissions and by an optional extra filter. Load sets the dates, fills the lists and
' the SMoney combo, and loads the column layout; it then sets Is_SP to True and calls Flex_Ref,
' and after that most filter edits call Flex_Ref again. Flex_Ref gets its clause from
' Reading_Record and appends TSFilter. It queries whichever of SQL Server, Access or MySQL
' DatabaseType names, binds DT, then runs a sum query with the same clause. Row actions re-read
' the selected row by its first and last grid columns, Number and Num. They leave what they read
' in shared globals such as T_NumRec, tCode and tNumInv, then open another form.
Imports System.Data.SqlClient
Imports System.Data.OleDb

Imports MySql.Data.MySqlClient

Public Class FrmQAA4

    ''' <summary>
    ''' Scratch value for FrmQAA4_SizeChanged: it holds the old width of GroupBox1, then the change
    ''' in that width.
    ''' </summary>
    Dim Xi As Integer
    ''' <summary>
    ''' The one table the grid is bound to. Flex_Ref empties and reloads it on each refresh instead
    ''' of creating a new one.
    ''' </summary>
    Dim DT As New DataTable
    Dim Ok As Boolean = False
    ''' <summary>
    ''' Stays False during Load so that change events raised while the lists and combo are filled do
    ''' not start a refresh. While it is False, Reading_Record also adds "[Number] = 0" to the
    ''' clause.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Four parallel lists: index i in each one describes grid column i. They hold the field name,
    ''' width and two captions. Get_Fields fills them, and Flex_Size_Caption reads three of them.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' Extra condition text taken from SFilter after FrmFilterA. It is appended straight after
    ''' SWhere, so it must be text that can continue a WHERE clause. It starts empty and is kept
    ''' across date resets.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' SWhere is rebuilt by Reading_Record on every refresh. STable forms the middle of the SELECT
    ''' column list between [Number] and [Num]; Get_Fields passes it to Read_Records.
    ''' </summary>
    Dim SWhere As String, STable As String
    '=============================================
    Private Function Sql_Text(ByVal S As String) As String
        If DatabaseType = DatabaseTypes.MySql Then S = Replace(S, "\", "\\")
        Return Replace(S, "'", "''")
    End Function
    ''' <summary>
    ''' Writes the whole WHERE clause into SS, which is ByRef, so the caller's SWhere is replaced.
    ''' The date range comes first, then type exclusions, text filters, permission exclusions and
    ''' the private-movement part, in that order.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        On Error Resume Next
        Dim I As Integer, J As Integer
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' SQL Server and MySQL take the dates as quoted strings in the R_Date format; Access
            ' needs # delimiters instead.
            SS = " Where E_Date Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            SS = " Where E_Date Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            SS = " Where E_Date Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' Each unchecked entry adds one exclusion on its item text, so unchecking one entry adds "
        ' And [NoInv] <> '<text>'". Checked entries add nothing, and the item text is not passed
        ' through Sql_Text.
        For I = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(I) = False Then
                SS = SS & " And [NoInv] <> '" & List1.Items(I) & "'"
            End If
        Next
        ' List2 holds the types the user lacks permission for as unchecked entries. This loop
        ' therefore removes those types, while List1 carries the user's own choices.
        For J = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(J) = False Then
                SS = SS & " And [NoInv] <> '" & List2.Items(J) & "'"
            End If
        Next
        ' Each box is matched with Like '%text%', so an empty box matches any non-null value. A
        ' row whose column is NULL fails the test. Rows where E_Maden plus E_Daen is zero are
        ' dropped. SCode may match either CodeD or E_Code, and SName either NameD or Name.
        SS = SS & " And (E_Maden + E_Daen) <> 0 And ([CodeD] Like '%" & Sql_Text(SCode.Text) & "%' OR E_Code Like '%" & Sql_Text(SCode.Text) & "%')" &
            " And ([NameD] Like '%" & Sql_Text(SName.Text) & "%' OR [Name] Like '%" & Sql_Text(SName.Text) & "%')" &
            " And E_Money Like '%" & Sql_Text(SMoney.Text) & "%' And [NumRec] Like '%" & Sql_Text(SNumRec.Text) & "%' And E_Note Like '%" & Sql_Text(E_Note.Text) & "%' And Note Like '%" & Sql_Text(Note.Text) & "%'" &
            " And [CCode] Like '%" & Sql_Text(CCode.Text) & "%' And [Customer] Like '%" & Sql_Text(Customer.Text) & "%'"
        ' Without permissions 61, 51 or 121, rows with Code 5, 6 or 9 are dropped whatever the
        ' lists hold. Add_List1 uses the same three permission numbers to gate list entries.
        If Users_CheckL(61) = False Then SS = SS & " And [Code] <> 5"
        If Users_CheckL(51) = False Then SS = SS & " And [Code] <> 6"
        If Users_CheckL.Item(121) = False Then SS = SS & " And [Code] <> 9"
        ' Without option 36 the private-movements filter SSP(2) is added to the clause, as the
        ' statements add it.
        If Users_Check(36) = False Then
            SS = SS & SSP(2)
        End If
        If Is_SP = False Then SS = SS & " And [Number] = 0"
        ' The clause is built with bracketed names for all three engines. For MySQL, every part,
        ' SSP(2) included, is appended first and only then is the whole text passed to
        ' Replace_MySql.
        If DatabaseType = DatabaseTypes.MySql Then SS = Replace_MySql(SS)
    End Sub
    ''' <summary>
    ''' Rebuilds the four layout lists so that Number is first and Num is last, both with width "0".
    ''' This matches the SELECT order in Flex_Ref, so list index i lines up with grid column i. P04,
    ''' P11 and Open_Form rely on this, reading column 0 as Number and the last column as Num. The
    ''' 15 passed here is the same value P02 and P08 put in T_NumRec before their dialogs.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Field_List.Items.Clear() : Width_List.Items.Clear() : Caption1_List.Items.Clear() : Caption2_List.Items.Clear()
        Field_List.Items.Add("Number") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        Call Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 15)
        Field_List.Items.Add("Num") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
    End Sub
    ''' <summary>
    ''' Loads the column layout before any query, then places the form 20 pixels in and sizes it to
    ''' the main window less 40. The size change raises FrmQAA4_SizeChanged, which lays out the
    ''' controls.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Get_Fields()
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
    End Sub
    Private Sub FrmQAA4_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        ' Only the change in width is applied below. For example, if GroupBox1 goes from 760 to
        ' 860, Xi is 100: DG and the wide boxes grow by 100, and the right-hand labels and inputs
        ' move 100 to the right.
        Xi = GroupBox1.Width : GroupBox1.Width = Me.Width - 40 : Xi = GroupBox1.Width - Xi
        DG.Width = DG.Width + Xi
        Label3.Left = Label3.Left + Xi : FDate.Left = FDate.Left + Xi : Label4.Left = Label4.Left + Xi : TDate.Left = TDate.Left + Xi
        Label2.Left = Label2.Left + Xi : SMoney.Left = SMoney.Left + Xi : Label6.Left = Label6.Left + Xi : SNumRec.Left = SNumRec.Left + Xi
        Label1.Left = Label1.Left + Xi : SCode.Left = SCode.Left + Xi : SName.Width = SName.Width + Xi
        Label11.Left = Label11.Left + Xi : CCode.Left = CCode.Left + Xi : Customer.Width = Customer.Width + Xi
        Label12.Left = Label12.Left + Xi : E_Note.Width = E_Note.Width + Xi
        Label5.Left = Label5.Left + Xi : Note.Width = Note.Width + Xi
        SubTotal.Width = SubTotal.Width + Xi

        ' Unlike the widths, the grid height is set outright from the space left by the toolbar,
        ' filter box and footer.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        ' Each of the three footer labels gets a third of SubTotal's width. The Double result is
        ' rounded to an Integer, so a width of 1000 gives 333 each.
        TQty.Width = SubTotal.Width / 3
        Daen.Width = SubTotal.Width / 3
        Maden.Width = SubTotal.Width / 3
    End Sub
    '=============================================
    Private Sub S_Enabled()
        On Error Resume Next
        ' Action buttons need at least one row as well as their own permission. Permission 152
        ' controls printing, export and P10 together.
        If DG.RowCount > 0 Then
            P04.Enabled = Users_CheckL(2)
            P06.Enabled = Users_CheckL(152)
            P09.Enabled = Users_CheckL(152)
            P10.Enabled = Users_CheckL(152)
            P11.Enabled = Users_CheckL(153)
        Else
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P11.Enabled = False
        End If
        ' P08 depends only on Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice), whatever the row count.
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub
    '=============================================
    Private Sub Flex_Ref()
        ' Errors inside the refresh are skipped line by line, so the cursor is still reset at the
        ' end even if a query fails.
        On Error Resume Next
        Cursor = Cursors.WaitCursor
        Call Reading_Record(SWhere)
        ' The grid is detached from DT before DT.Clear and rebound only after the new rows are
        ' loaded.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' The order E_Date, NumB, Number, Num keeps rows of one entry together and in a stable
            ' order across refreshes.
            GSQLCmd = New SqlCommand("SELECT [Number], " & STable & ", [Num] FROM ACC_D_E" & SWhere & TSFilter & " Order By [E_Date], [NumB], [Number], [Num]",
                                                                                                GSQLConnection)
            ' GDR is a shared reader and is closed right after loading, because the same
            ' connection is used again below for the sums. S_Enabled runs after binding because it
            ' checks DG.RowCount.
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("SELECT [Number], " & STable & ", [Num] FROM ACC_D_E" & SWhere & TSFilter & " Order By [E_Date], [NumB], [Number], [Num]",
                                                                                                    AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySqlCommand("SELECT Number, " & STable & ", Num FROM ACC_D_E" & SWhere & TSFilter & " Order By E_Date, NumB, Number, Num",
                                                                                                MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close() : S_Enabled()
        End If
        ' Applies captions and widths from the parallel lists to the columns just bound.
        Call Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)
        ' Sums are queried only when rows exist; otherwise the zero texts below are shown.
        If DG.RowCount > 0 Then
            TQty.Text = "عدد الحركات : " & DG.Rows.Count
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' Option 33 decides whether amounts are multiplied or divided by E_SolM. For Code
                ' 1 or 2 both amounts count in both sums. Example: a Code 1 row with E_Maden 100,
                ' E_Daen 0 and E_SolM 2 adds 200 to SMaden and 200 to SDaen with option 33 on, and
                ' 50 to each with it off. A Code 3 row adds 200 to SMaden only.
                If Users_Check(33) = True Then
                    GSQLCmd.CommandText = "Select Sum(([E_Maden] * [E_SolM]) + (CASE [Code] WHEN 1 THEN E_Daen WHEN 2 THEN E_Daen ELSE 0 END * [E_SolM])) AS SMaden, Sum(([E_Daen] * [E_SolM]) + (CASE [Code] WHEN 1 THEN E_Maden WHEN 2 THEN E_Maden ELSE 0 END * [E_SolM])) AS SDaen From ACC_D_E" & SWhere & TSFilter
                Else
                    GSQLCmd.CommandText = "Select Sum(([E_Maden] / [E_SolM]) + (CASE [Code] WHEN 1 THEN E_Daen WHEN 2 THEN E_Daen ELSE 0 END / [E_SolM])) AS SMaden, Sum(([E_Daen] / [E_SolM]) + (CASE [Code] WHEN 1 THEN E_Maden WHEN 2 THEN E_Maden ELSE 0 END / [E_SolM])) AS SDaen From ACC_D_E" & SWhere & TSFilter
                End If
                ' GSQLCmd is reused from the grid query with new text, so it runs on the same
                ' connection. The sum query returns a single row, which is read once and rounded
                ' to Users_Digits places.
                GDR = GSQLCmd.ExecuteReader : GDR.Read()
                Maden.Text = "مجموع مدين : " & Math.Round(GDR("SMaden"), Users_Digits)
                Daen.Text = "مجموع دائن : " & Math.Round(GDR("SDaen"), Users_Digits)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                If Users_Check(33) = True Then
                    ' The same sums in Access syntax: IIf stands in for CASE.
                    AccessCmd.CommandText = "Select Sum(([E_Maden] * [E_SolM]) + (IIf ([Code] = 1 Or [Code] = 2, E_Daen, 0) * [E_SolM])) AS SMaden, Sum(([E_Daen] * [E_SolM]) + (IIf ([Code] = 1 Or [Code] = 2, E_Maden, 0) * [E_SolM])) AS SDaen From ACC_D_E" & SWhere & TSFilter
                Else
                    AccessCmd.CommandText = "Select Sum(([E_Maden] / [E_SolM]) + (IIf ([Code] = 1 Or [Code] = 2, E_Daen, 0) / [E_SolM])) AS SMaden, Sum(([E_Daen] / [E_SolM]) + (IIf ([Code] = 1 Or [Code] = 2, E_Maden, 0) / [E_SolM])) AS SDaen From ACC_D_E" & SWhere & TSFilter
                End If
                AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                Maden.Text = "مجموع مدين : " & Math.Round(AccessDR("SMaden"), Users_Digits)
                Daen.Text = "مجموع دائن : " & Math.Round(AccessDR("SDaen"), Users_Digits)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                If Users_Check(33) = True Then
                    MySQLCmd.CommandText = "Select Sum((E_Maden * E_SolM) + (CASE Code WHEN 1 THEN E_Daen WHEN 2 THEN E_Daen ELSE 0 END * E_SolM)) AS SMaden, Sum((E_Daen * E_SolM) + (CASE Code WHEN 1 THEN E_Maden WHEN 2 THEN E_Maden ELSE 0 END * E_SolM)) AS SDaen From ACC_D_E" & SWhere & TSFilter
                Else
                    MySQLCmd.CommandText = "Select Sum((E_Maden / E_SolM) + (CASE Code WHEN 1 THEN E_Daen WHEN 2 THEN E_Daen ELSE 0 END / E_SolM)) AS SMaden, Sum((E_Daen / E_SolM) + (CASE Code WHEN 1 THEN E_Maden WHEN 2 THEN E_Maden ELSE 0 END / E_SolM)) AS SDaen From ACC_D_E" & SWhere & TSFilter
                End If
                MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
                Maden.Text = "مجموع مدين : " & Math.Round(MyDR("SMaden"), Users_Digits)
                Daen.Text = "مجموع دائن : " & Math.Round(MyDR("SDaen"), Users_Digits)
                MyDR.Close()
            End If
        Else
            TQty.Text = "عدد الحركات : 0" : Maden.Text = "مجموع مدين : 0" : Daen.Text = "مجموع دائن : 0"
        End If
        Cursor = Cursors.Default
    End Sub
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' These styles are set again on each formatting event, which gives yellow rows alternating
        ' with white.
        DG.DefaultCellStyle.BackColor = Color.Yellow
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    '=============================================
    Private Sub Add_List1()
        On Error Resume Next
        List1.Items.Clear() : List2.Items.Clear()
        If Users_CheckL(21) = True Then
            List1.Items.Add("سند قيد", True)
            List1.Items.Add("سند نقدي", True)
            '-----------------------
            List2.Items.Add("سند قيد", True)
            List2.Items.Add("سند نقدي", True)
        Else
            List2.Items.Add("سند قيد", False)
            List2.Items.Add("سند نقدي", False)
        End If
        If Users_CheckL(31) = True Then
            List1.Items.Add("إيصال قبض", True)
            List1.Items.Add("إيصال دفع", True)
            '-----------------------
            List2.Items.Add("إيصال قبض", True)
            List2.Items.Add("إيصال دفع", True)
        Else
            List2.Items.Add("إيصال قبض", False)
            List2.Items.Add("إيصال دفع", False)
        End If
        If Users_CheckL(61) = True Then
            List1.Items.Add("مبيعات", True)
            List1.Items.Add("مر.مبيعات", True)
            List1.Items.Add("مبيعات نقدية", True)
            List1.Items.Add("مر.مبيعات نقدية", True)
            '------------------------------------
            List2.Items.Add("مبيعات", True)
            List2.Items.Add("مر.مبيعات", True)
            List2.Items.Add("مبيعات نقدية", True)
            List2.Items.Add("مر.مبيعات نقدية", True)
        Else
            ' With 121 granted and 61 denied, the sales entries go into neither list here.
            If Users_CheckL.Item(121) = False Then
                List2.Items.Add("مبيعات", False)
                List2.Items.Add("مر.مبيعات", False)
                List2.Items.Add("مبيعات نقدية", False)
                List2.Items.Add("مر.مبيعات نقدية", False)
            End If
        End If
        If Users_CheckL(51) = True Then
            List1.Items.Add("مشتريات", True)
            List1.Items.Add("مر.مشتريات", True)
            '-------------------------------
            List2.Items.Add("مشتريات", True)
            List2.Items.Add("مر.مشتريات", True)
        Else
            If Users_CheckL.Item(121) = False Then
                List2.Items.Add("مشتريات", False)
                List2.Items.Add("مر.مشتريات", False)
            End If
        End If
        ' This block adds the sales and purchase entries, checked, when 121 is the only one of the
        ' three permissions granted. If 121 and 51 are granted but 61 is not, sales entries appear
        ' in neither list, and only Reading_Record's Code 5 exclusion applies to them.
        If Users_CheckL.Item(121) = True And Users_CheckL(61) = False And Users_CheckL(51) = False Then
            List1.Items.Add("مبيعات", True)
            List1.Items.Add("مر.مبيعات", True)
            List1.Items.Add("مبيعات نقدية", True)
            List1.Items.Add("مر.مبيعات نقدية", True)
            '------------------------------------
            List2.Items.Add("مبيعات", True)
            List2.Items.Add("مر.مبيعات", True)
            List2.Items.Add("مبيعات نقدية", True)
            List2.Items.Add("مر.مبيعات نقدية", True)
            '------------------------------------
            List1.Items.Add("مشتريات", True)
            List1.Items.Add("مر.مشتريات", True)
            '-------------------------------
            List2.Items.Add("مشتريات", True)
            List2.Items.Add("مر.مشتريات", True)
        End If
        If Users_CheckL(71) = True Then
            List1.Items.Add("إخراج", True)
            List1.Items.Add("مر.إخراج", True)
            '-----------------------
            List1.Items.Add("إدخال", True)
            '------
            List1.Items.Add("إخراج أمانات", True)
            List1.Items.Add("إدخال أمانات", True)
            '-----------------------
            List2.Items.Add("إخراج", True)
            List2.Items.Add("مر.إخراج", True)
            '------
            List2.Items.Add("إدخال", True)
            '------
            List2.Items.Add("إخراج أمانات", True)
            List2.Items.Add("إدخال أمانات", True)
            '---------------------------
        Else
            List2.Items.Add("إخراج", False) : List2.Items.Add("مر.إخراج", False)
            List2.Items.Add("إدخال", False)
            List2.Items.Add("إخراج أمانات", False) : List2.Items.Add("إدخال أمانات", False)
        End If
        If Users_CheckL(101) = True Then
            List1.Items.Add("نقاط البيع", True)
            '---------------------------
            List2.Items.Add("نقاط البيع", True)
            '------------------------
        Else
            List2.Items.Add("نقاط البيع", False)
            '------------------------
        End If
        If Users_CheckL(51) = True Then
            List1.Items.Add("أول المدة", True)
            '---------------------------
            List2.Items.Add("أول المدة", True)
            '------------------------
        Else
            List2.Items.Add("أول المدة", False)
            '------------------------
        End If
        If Users_CheckL(121) = True Then
            List1.Items.Add("فاتورة شراء", True)
            List1.Items.Add("مرتجع شراء", True)
            List1.Items.Add("فاتورة مصروف", True)
            '-----------------------
            List2.Items.Add("فاتورة شراء", True)
            List2.Items.Add("مرتجع شراء", True)
            List2.Items.Add("فاتورة مصروف", True)
            '--------------------------
        Else
            List2.Items.Add("فاتورة شراء", False)
            List2.Items.Add("مرتجع شراء", False)
            List2.Items.Add("فاتورة مصروف", False)
        End If
        If Users_EmpChk(31) = True Then
            List1.Items.Add("ترحيل أجور", True)
            '---------------------------
            List2.Items.Add("ترحيل أجور", True)
            '------------------------
        Else
            List2.Items.Add("ترحيل أجور", False)
            '------------------------
        End If
        If Users_CheckL(41) = True Then
            List1.Items.Add("تسديد رواتب", True)
            '---------------------------
            List2.Items.Add("تسديد رواتب", True)
            '------------------------
        Else
            List2.Items.Add("تسديد رواتب", False)
            '------------------------
        End If
        If Users_EmpChk(51) = True Then
            List1.Items.Add("سلفة", True)
            '---------------------------
            List2.Items.Add("سلفة", True)
            '------------------------
        Else
            List2.Items.Add("سلفة", False)
            '------------------------
        End If
        ' Setting SelectedIndex raises List1_SelectedValueChanged, but Is_SP is still False during
        ' Load, so no refresh follows. If List1 is empty the error this raises is skipped by On
        ' Error Resume Next.
        List1.SelectedIndex = 0 : List2.SelectedIndex = 0
    End Sub
    Private Sub FrmQAA4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the form and F5 reruns the query with the current filters.
        If e.KeyCode = Keys.Escape Then Call Close()
        If e.KeyCode = Keys.F5 Then Call Flex_Ref()
    End Sub
    Private Sub FrmQAA4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Is_SP is held False while the dates, lists and combo are filled, so their change events
        ' do nothing. It is set True only just before the first Flex_Ref.
        Is_SP = False
        Call Get_Dates(FDate.Value, TDate.Value, "ACC_E")
        Add_List1() : Call Read_SMoney(SMoney)
        ' The empty item lets the money filter be cleared, since an empty text makes its Like
        ' condition match any non-null value.
        SMoney.Items.Add("")
        ' Auto_Size runs before Flex_Ref because the query needs STable and the layout lists from
        ' Get_Fields.
        TSFilter = "" : Call Auto_Size() : Is_SP = True
        Call Flex_Ref()
    End Sub
    Private Sub FrmQAA4_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        DT.Clear()
    End Sub
    '=============================================
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Call Close()
    End Sub
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        ' FrmFilterA reports through the globals PassGo and SFilter. When PassGo is False the old
        ' TSFilter stays and no refresh happens.
        T_NumRec = 15
        FrmFilterA.ShowDialog(Me)
        If PassGo = True Then
            TSFilter = SFilter
            Call Flex_Ref()
        End If
    End Sub
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click
        On Error Resume Next
        ' The selected row is found again by its Number (first column) and Num (last column). Its
        ' NumCode goes into T_NumRec for FrmANA1. If no row matches, T_NumRec keeps whatever value
        ' it held before.
        If DG.RowCount = 0 Then Exit Sub
        Dim ANA1_F As New FrmANA1
        tCodeR = ""
        DG.Focus()
        ' New_Edit(0) copies P04's enabled state, and GSearch(0) and tCodeR are blanked before the
        ' lookup.
        New_Edit(0) = P04.Enabled : GSearch(0) = ""
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM [ACC_D_E] Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value) & " And [Num] = " & Val(DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value)
            GDR = GSQLCmd.ExecuteReader : GDR.Read()
            If GDR.HasRows = True Then T_NumRec = GDR("NumCode")
            GDR.Close() : Is_Save(0) = False
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [ACC_D_E] Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value) & " And [Num] = " & Val(DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value)
            AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
            If AccessDR.HasRows = True Then T_NumRec = AccessDR("NumCode")
            AccessDR.Close() : Is_Save(0) = False
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM ACC_D_E Where Number = " & Val(DG.Item(0, DG.CurrentRow.Index).Value) & " And Num = " & Val(DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value)
            MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
            If MyDR.HasRows = True Then T_NumRec = MyDR("NumCode")
            MyDR.Close() : Is_Save(0) = False
        End If
        ' Option 10 picks a modeless window, where this form keeps running, or a modal one, where
        ' this handler waits until it closes. The same choice is made for every form opened below.
        If Users_Check(10) = True Then ANA1_F.Show(Me) Else ANA1_F.ShowDialog(Me)
    End Sub
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' Header and Footer are globals read by the printer class. The footer reuses the label
        ' texts, so it shows the totals from the last refresh.
        Header = "الحركة اليومية للحسابات - خلال الفترة من " & FDate.Value & " ولغاية " & TDate.Value
        Footer = TQty.Text & "    " & Maden.Text & "    " & Daen.Text
        Call ClassPrinterA.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        ' Resets both dates to the values Get_Dates gives and refreshes. TSFilter and the text
        ' boxes are kept.
        Call Get_Dates(FDate.Value, TDate.Value, "ACC_E")
        Call Flex_Ref()
    End Sub
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        ' After FrmFixedA the layout lists and STable are reloaded before refreshing, so the new
        ' column choice reaches the SELECT.
        T_NumRec = 15
        FrmFixedA.ShowDialog(Me)
        If PassGo = True Then
            Call Get_Fields()
            Call Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ' The export dialog gets this grid itself and works from its current rows.
        ExpExcelA.DG = DG
        ExpExcelA.ShowDialog(Me)
    End Sub
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        ' Like P04, but this reads E_Code into tCode for FrmAAA2. There is no On Error Resume Next
        ' here, so a database error surfaces as an exception.
        If DG.RowCount > 0 Then
            Dim AAA2_F As New FrmAAA2
            DG.Focus()
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_D_E] Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value) & " And [Num] = " & Val(DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value)
                GDR = GSQLCmd.ExecuteReader : GDR.Read()
                If GDR.HasRows = True Then tCode = GDR("E_Code")
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [ACC_D_E] Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value) & " And [Num] = " & Val(DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value)
                AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                If AccessDR.HasRows = True Then tCode = AccessDR("E_Code")
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_D_E Where Number = " & Val(DG.Item(0, DG.CurrentRow.Index).Value) & " And Num = " & Val(DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value)
                MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
                If MyDR.HasRows = True Then tCode = MyDR("E_Code")
                MyDR.Close()
            End If
            If Users_Check(10) = True Then
                AAA2_F.Show(Me)
            Else
                AAA2_F.ShowDialog(Me)
            End If
        End If
    End Sub
    Private Sub List1_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles List1.SelectedValueChanged
        ' A change of selection in List1 reruns the query. List2 has no such handler, so changes
        ' there show at the next refresh.
        If Is_SP = False Then Exit Sub
        Call Flex_Ref()
    End Sub
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        If Is_SP = False Then Exit Sub
        Call Flex_Ref()
    End Sub
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown, SNumRec.KeyDown,
        FDate.KeyDown, TDate.KeyDown, E_Note.KeyDown, Note.KeyDown, Customer.KeyDown, CCode.KeyDown
        ' Enter in any filter box or date picker reruns the query; edits there do nothing until
        ' then.
        If e.KeyCode = Keys.Enter Then Call Flex_Ref()
    End Sub
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        ' KeyCode 13 is Enter. Suppressing the key stops the grid from moving to the next row
        ' before Open_Form reads CurrentRow.
        If e.KeyCode = 13 And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Call Open_Form()
        End If
    End Sub
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 Then Call Open_Form()
    End Sub
    ''' <summary>
    ''' Reads the selected row's Code into tNumInv and its NumInv into T_NumRec, then opens the form
    ''' matching Code. If no row is found, both keep their earlier values. A Code with no Case, such
    ''' as 3 or 4, opens nothing.
    ''' </summary>
    Private Sub Open_Form()
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM [ACC_D_E] Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value) & " And [Num] = " & Val(DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value)
            GDR = GSQLCmd.ExecuteReader : GDR.Read()
            ' In a single-line If, both statements after Then run only when a row was read.
            If GDR.HasRows = True Then tNumInv = GDR("Code") : T_NumRec = GDR("NumInv")
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [ACC_D_E] Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value) & " And [Num] = " & Val(DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value)
            AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
            If AccessDR.HasRows = True Then tNumInv = AccessDR("Code") : T_NumRec = AccessDR("NumInv")
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM ACC_D_E Where Number = " & Val(DG.Item(0, DG.CurrentRow.Index).Value) & " And Num = " & Val(DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value)
            MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
            If MyDR.HasRows = True Then tNumInv = MyDR("Code") : T_NumRec = MyDR("NumInv")
            MyDR.Close()
        End If
        Select Case tNumInv
            Case 0
                Dim QNA1_F As New FrmQNA1
                ' Codes 0 to 2 replace T_NumRec with the row's Number from column 0; the other
                ' cases keep NumInv.
                Is_Save(10) = False : New_Edit(10) = Users_CheckL(22) : T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
                If Users_Check(10) = True Then QNA1_F.Show(Me) Else QNA1_F.ShowDialog(Me)
            Case 1
                Dim QNA2_F As New FrmQNA2
                Is_Save(11) = False : New_Edit(11) = Users_CheckL(22) : T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
                If Users_Check(10) = True Then QNA2_F.Show(Me) Else QNA2_F.ShowDialog(Me)
            Case 2
                Dim QNA3_F As New FrmQNA3
                Is_Save(12) = False : New_Edit(12) = Users_CheckL(32) : T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
                If Users_Check(10) = True Then QNA3_F.Show(Me) Else QNA3_F.ShowDialog(Me)
            Case 5, 6, 7
                Dim SNA1_F As New FrmSNA1
                Is_Save(9) = False : GSearch(3) = ""
                ' Codes 5, 6 and 7 share FrmSNA1 but take their edit right from different
                ' permissions: 62, 52 and 72.
                If tNumInv = 5 Then
                    New_Edit(9) = Users_CheckL(62)
                ElseIf tNumInv = 6 Then
                    New_Edit(9) = Users_CheckL(52)
                ElseIf tNumInv = 7 Then
                    New_Edit(9) = Users_CheckL(72)
                End If
                If Users_Check(10) = True Then SNA1_F.Show(Me) Else SNA1_F.ShowDialog(Me)
            Case 8
                Dim SNA2_F As New FrmSNA2
                New_Edit(18) = Users_CheckL(102) : Is_Save(18) = False
                GSearch(5) = ""
                If Users_Check(10) = True Then SNA2_F.Show(Me) Else SNA2_F.ShowDialog(Me)
            Case 9
                ' All three adapters are created, but only the one matching DatabaseType is
                ' rebuilt and used. T_NumRec here still holds NumInv.
                Dim ShDS As New DataSet, GDA As New SqlDataAdapter, ADA As New OleDbDataAdapter, MDA As New MySqlDataAdapter
                If DatabaseType = DatabaseTypes.SQLServer Then
                    GDA = New SqlDataAdapter("SELECT * FROM [Stock_L] Where [Number] = " & T_NumRec, GSQLConnection)
                    GDA.Fill(ShDS, "Stock_L")
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    ADA = New OleDbDataAdapter("SELECT * FROM [Stock_L] Where [Number] = " & T_NumRec, AccessConnection)
                    ADA.Fill(ShDS, "Stock_L")
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MDA = New MySqlDataAdapter("SELECT * FROM Stock_L Where Number = " & T_NumRec, MySQLConnection)
                    MDA.Fill(ShDS, "Stock_L")
                End If
                Is_Save(13) = False : New_Edit(13) = Users_CheckL(122)
                ' The first Stock_L row decides the form. The three NoInv texts that open FrmSNA7
                ' are the same entries Add_List1 gates with permission 121.
                If ShDS.Tables("Stock_L").Rows(0).Item("NoInv").ToString = "فاتورة شراء" Or ShDS.Tables("Stock_L").Rows(0).Item("NoInv").ToString = "مرتجع شراء" Or ShDS.Tables("Stock_L").Rows(0).Item("NoInv").ToString = "فاتورة مصروف" Then
                    Dim SNA7_F As New FrmSNA7
                    If Users_Check(10) = True Then SNA7_F.Show(Me) Else SNA7_F.ShowDialog(Me)
                Else
                    Dim SNA6_F As New FrmSNA6
                    If Users_Check(10) = True Then SNA6_F.Show(Me) Else SNA6_F.ShowDialog(Me)
                End If
                ' With a modeless Show this runs at once; with ShowDialog it runs after the dialog
                ' closes.
                ShDS.Clear()
            Case 10
                Dim QNA3_F As New FrmBNA3
                Is_Save(2) = False : New_Edit(2) = Users_CheckL(52)
                If Users_Check(10) = True Then QNA3_F.Show(Me) Else QNA3_F.ShowDialog(Me)
            Case 11
                Dim ENA4_F As New FrmENA4
                Is_Save(26) = False : New_Edit(26) = Users_EmpChk(32)
                If Users_Check(10) = True Then ENA4_F.Show(Me) Else ENA4_F.ShowDialog(Me)
            Case 12
                Dim ENA5_F As New FrmENA5
                Is_Save(27) = False : New_Edit(27) = Users_EmpChk(42)
                If Users_Check(10) = True Then ENA5_F.Show(Me) Else ENA5_F.ShowDialog(Me)
            Case 13
                Dim ENA6_F As New FrmENA6
                Is_Save(28) = False : New_Edit(28) = Users_EmpChk(52)
                If Users_Check(10) = True Then ENA6_F.Show(Me) Else ENA6_F.ShowDialog(Me)
        End Select
    End Sub
    Private Sub List1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
        ' Also raises the form's own MouseDown for this click.
        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' ModifierKeys And Keys.Shift is non-zero only while Shift is held, so this runs only
            ' on a Shift plus left click. Assigning to List1 moves its Handles wiring to the
            ' returned list.
            If Control.ModifierKeys And Keys.Shift Then
                List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub
End Class
