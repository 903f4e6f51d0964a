' Shows date-bounded, filtered rows from ACC_D_E in the grid DG, with movement, debit and credit
' totals, for SQL Server, Access or MySQL depending on DatabaseType. Load fills the date range,
' the two checked type lists and the money list, builds the column lists with Get_Fields, then
' runs Flex_Ref. Flex_Ref calls Reading_Record to rebuild SWhere and the Filter_Values parameters
' before each query. Filter changes, Enter in a filter box, F5 and the toolbar buttons all lead
' back to Flex_Ref, while Is_SP stops list events from refreshing before Load finishes. Opening a
' row goes through Open_Form, P04 or P11, which re-read the row by its Number and Num (the first
' and last grid columns) and pass values on through shared globals such as T_NumRec, tNumInv and
' tCode.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
Public Class FrmQAE4
    ''' <summary>
    ''' Used only by the SizeChanged handler: it first holds the old GroupBox1 width, then the
    ''' change in that width, which is applied to the other controls.
    ''' </summary>
    Private Xi As Integer

    ''' <summary>
    ''' Reused for every refresh: Flex_Ref clears it and reloads it from a data reader, and it stays
    ''' bound as DG's data source.
    ''' </summary>
    Private DT As New DataTable

    Private Ok As Boolean = False

    ''' <summary>
    ''' False while Load is running, so the list and combo selection events that fire as the
    ''' controls are filled do not trigger Flex_Ref. Load sets it to True just before the first
    ''' refresh.
    ''' </summary>
    Private Is_SP As Boolean = False

    ''' <summary>
    ''' These four lists run in parallel: item i in each one describes the same grid column (field
    ''' name, width and two captions). Their order has to match the SELECT column order that
    ''' Flex_Ref builds.
    ''' </summary>
    Private Width_List As New ListBox
    Private Field_List As New ListBox
    Private Caption1_List As New ListBox
    Private Caption2_List As New ListBox

    ''' <summary>
    ''' Extra filter text returned by FrmFilterE. It is appended straight after SWhere in both the
    ''' grid query and the totals query.
    ''' </summary>
    Private TSFilter As String

    ''' <summary>
    ''' SWhere is the WHERE clause rebuilt by Reading_Record on every refresh. STable is the column
    ''' list placed between [Number] and [Num] in the grid SELECT.
    ''' </summary>
    Private SWhere As String
    Private STable As String

    Private Filter_Values As New System.Collections.Generic.List(Of String)

    Private Function Sql_Text(ByVal S As String) As String
        ' Doubles each single quote so the text can sit inside a quoted SQL literal, for example
        ' O'Neil becomes O''Neil.
        Return Replace(S, "'", "''")
    End Function

    Private Function Sql_Param(ByVal S As String) As String
        ' Wraps the value as a contains-pattern. An empty text box gives "%%", so that filter does
        ' not narrow the result.
        Filter_Values.Add("%" & S & "%")
        ' OleDb binds parameters by position, so Access gets a bare "?" and relies on
        ' Filter_Values being added in the same order the placeholders appear in the SQL text.
        If DatabaseType = DatabaseTypes.Access Then Return "?"
        ' Numbers the placeholder by its position in Filter_Values: the first call after a Clear
        ' returns "@F0", the second "@F1", and so on.
        Return "@F" & (Filter_Values.Count - 1)
    End Function

    Private Sub Reading_Record(ByRef SS As String)
        On Error Resume Next

        Dim I As Integer
        Dim J As Integer

        ' Clearing first restarts placeholder numbering at @F0, so that each rebuild yields
        ' exactly the parameters Flex_Ref will bind.
        Filter_Values.Clear()

        If DatabaseType = DatabaseTypes.SQLServer Then
            ' The date range is written as literals in the R_Date format. Access needs #
            ' delimiters, while SQL Server and MySQL use quoted strings.
            SS = " Where E_Date Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            SS = " Where E_Date Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            SS = " Where E_Date Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        End If

        ' Each unchecked entry excludes its NoInvE value. List1 and List2 are scanned
        ' independently, so an entry unchecked in both lists adds the same condition twice, which
        ' gives the same result.
        For I = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(I) = False Then
                SS = SS & " And [NoInvE] <> '" & List1.Items(I) & "'"
            End If
        Next

        For J = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(J) = False Then
                SS = SS & " And [NoInvE] <> '" & List2.Items(J) & "'"
            End If
        Next

        ' Adds ten placeholders in order: SCode twice, SName twice, then SMoney, SNumRec, E_Note,
        ' Note, CCode and Customer, so they become @F0 to @F9. Rows whose E_Maden + E_Daen is zero
        ' are always dropped.
        SS = SS & " And (E_Maden + E_Daen) <> 0 And ([CodeD] Like " & Sql_Param(SCode.Text) & " OR E_Code Like " & Sql_Param(SCode.Text) & ") And ([NameD] Like " & Sql_Param(SName.Text) & " OR [Name] Like " & Sql_Param(SName.Text) & ") And E_Money Like " & Sql_Param(SMoney.Text) & " And [NumRec] Like " & Sql_Param(SNumRec.Text) & " And E_Note Like " & Sql_Param(E_Note.Text) & " And Note Like " & Sql_Param(Note.Text) & " And [CCode] Like " & Sql_Param(CCode.Text) & " And [Customer] Like " & Sql_Param(Customer.Text)

        ' When a Users_CheckL flag is false, rows of the matching Code are removed: 61 removes
        ' Code 5, 51 removes Code 6 and 121 removes Code 9.
        If Users_CheckL(61) = False Then
            SS = SS & " And [Code] <> 5"
        End If

        If Users_CheckL(51) = False Then
            SS = SS & " And [Code] <> 6"
        End If

        If Users_CheckL(121) = False Then
            SS = SS & " And [Code] <> 9"
        End If

        ' Without option 36 the private-movements filter SSP(2) is added to the clause, as the
        ' statements add it.
        If Users_Check(36) = False Then
            SS = SS & SSP(2)
        End If

        ' While Is_SP is False the clause is limited to [Number] = 0.
        If Is_SP = False Then
            SS = SS & " And [Number] = 0"
        End If

        ' The clause above is written with bracketed names, so for MySQL it is passed through
        ' Replace_MySql before use.
        If DatabaseType = DatabaseTypes.MySql Then
            SS = Replace_MySql(SS)
        End If
    End Sub

    Private Sub Get_Fields()
        On Error Resume Next

        ' All four lists are rebuilt together so their indexes stay aligned.
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()

        ' Number is always the first column, with width 0 and empty captions. Open_Form, P04 and
        ' P11 read the record key from grid column 0, so this position must not change.
        Field_List.Items.Add("Number")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        ' Read_Records receives STable and the four lists. The entries added here fill the middle
        ' columns, which Flex_Ref selects through STable.
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 115)

        ' Num is always the last column, also with width 0. The row lookups read it from
        ' DG.ColumnCount - 1.
        Field_List.Items.Add("Num")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
    End Sub

    Private Sub Auto_Size()
        On Error Resume Next

        ' The column lists must exist before the first Flex_Ref, which Load calls right after
        ' this.
        Call Get_Fields()

        ' Changing Width and Height here raises SizeChanged, which stretches the controls inside
        ' the form.
        Top = 20
        Left = 20
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40
    End Sub

    Private Sub FrmQAE4_SizeChanged(sender As Object, e As System.EventArgs) Handles MyBase.SizeChanged
        On Error Resume Next

        Xi = GroupBox1.Width
        ' Keeps a 40-pixel margin. For example, at a form width of 1000 the group box becomes 960;
        ' if it was 900 before, Xi is 60 and every adjusted control below grows or shifts by 60.
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi

        DG.Width = DG.Width + Xi

        List1.Left = List1.Left + Xi
        List2.Left = List2.Left + Xi
        SName.Width = SName.Width + Xi
        Customer.Width = Customer.Width + Xi
        E_Note.Width = E_Note.Width + Xi
        Note.Width = Note.Width + Xi

        SubTotal.Width = SubTotal.Width + Xi

        ' The grid takes all the height left after the tool strip, the filter group box, the
        ' totals strip and a fixed 62-pixel allowance.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62

        ' The three total labels share SubTotal's width equally. The division result is converted
        ' to an Integer width, so a width of 1000 gives each label 333.
        TQty.Width = SubTotal.Width / 3
        Daen.Width = SubTotal.Width / 3
        Maden.Width = SubTotal.Width / 3
    End Sub

    Private Sub S_Enabled()
        On Error Resume Next

        ' Action buttons are enabled only when the grid has rows. Their permissions are P04 from
        ' Users_CheckL(2), P06, P09 and P10 from Users_CheckL(152), and P11 from
        ' Users_CheckL(153).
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

        ' This runs after the If, so P08 follows Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) even when the grid is empty.
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub

    Private Sub Flex_Ref()
        On Error Resume Next

        ' On Error Resume Next lets a failing step be skipped, so the cursor reset at the end
        ' still runs.
        Me.Cursor = Cursors.WaitCursor

        ' Rebuilds SWhere and Filter_Values before any command is created, so the placeholders in
        ' the text and the bound values match.
        Call Reading_Record(SWhere)

        ' The grid is fully detached and DT is emptied before reloading, so the new rows are not
        ' merged into the previous result.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()

        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Column order is Number, the STable fields, then Num, which matches the order of
            ' Field_List. Rows are sorted by date, then NumB, Number and Num.
            GSQLCmd = New SqlCommand("SELECT [Number], " & STable & ", [Num] FROM ACC_D_E" & SWhere & TSFilter & " Order By [E_Date], [NumB], [Number], [Num]", GSQLConnection)

            ' Binds one value per placeholder, in Filter_Values order. With Access, the names are
            ' ignored and only the order counts.
            For P As Integer = 0 To Filter_Values.Count - 1
                GSQLCmd.Parameters.AddWithValue("@F" & P, Filter_Values(P))
            Next

            GDR = GSQLCmd.ExecuteReader

            DT.Load(GDR)

            DG.DataSource = DT

            ' The reader must be closed before the same command and connection run the totals
            ' query below.
            GDR.Close()

            Call S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("SELECT [Number], " & STable & ", [Num] FROM ACC_D_E" & SWhere & TSFilter & " Order By [E_Date], [NumB], [Number], [Num]", AccessConnection)

            For P As Integer = 0 To Filter_Values.Count - 1
                AccessCmd.Parameters.AddWithValue("@F" & P, Filter_Values(P))
            Next

            AccessDR = AccessCmd.ExecuteReader

            DT.Load(AccessDR)

            DG.DataSource = DT

            AccessDR.Close()

            Call S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySqlCommand("SELECT Number, " & STable & ", Num FROM ACC_D_E" & SWhere & TSFilter & " Order By E_Date, NumB, Number, Num", MySQLConnection)

            For P As Integer = 0 To Filter_Values.Count - 1
                MySQLCmd.Parameters.AddWithValue("@F" & P, Filter_Values(P))
            Next

            MyDR = MySQLCmd.ExecuteReader

            DT.Load(MyDR)

            DG.DataSource = DT

            MyDR.Close()

            Call S_Enabled()
        End If

        ' Applies widths and captions from Field_List, Caption2_List and Width_List to the columns
        ' just bound.
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)

        If DG.RowCount > 0 Then
            TQty.Text = "Movement Total : " & DG.Rows.Count

            ' The totals query reuses the same command object, so the parameters bound above still
            ' supply the @F placeholders inside SWhere. They are cleared only after this block.
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' Users_Check(33) decides whether each amount is multiplied or divided by E_SolM.
                ' For Code 1 or 2, a row's amount from the opposite column is also added to each
                ' sum. Example: a Code 1 row with E_Maden 100, E_Daen 0 and E_SolM 2, multiplying,
                ' adds 200 to SMaden and 200 to SDaen; the same row with Code 5 adds 200 to SMaden
                ' and 0 to SDaen.
                If Users_Check(33) = True Then
                    GSQLCmd.CommandText = "Select Sum(([E_Maden] * [E_SolM]) + (CASE [Code] WHEN 1 THEN E_Daen WHEN 2 THEN E_Daen ELSE 0 END * [E_SolM])) AS SMaden, Sum(([E_Daen] * [E_SolM]) + (CASE [Code] WHEN 1 THEN E_Maden WHEN 2 THEN E_Maden ELSE 0 END * [E_SolM])) AS SDaen From ACC_D_E" & SWhere & TSFilter
                Else
                    GSQLCmd.CommandText = "Select Sum(([E_Maden] / [E_SolM]) + (CASE [Code] WHEN 1 THEN E_Daen WHEN 2 THEN E_Daen ELSE 0 END / [E_SolM])) AS SMaden, Sum(([E_Daen] / [E_SolM]) + (CASE [Code] WHEN 1 THEN E_Maden WHEN 2 THEN E_Maden ELSE 0 END / [E_SolM])) AS SDaen From ACC_D_E" & SWhere & TSFilter
                End If

                GDR = GSQLCmd.ExecuteReader

                GDR.Read()

                ' Both sums are rounded to Users_Digits decimal places for display.
                Maden.Text = "Debits Total : " & Math.Round(GDR.Item("SMaden"), Users_Digits)
                Daen.Text = "Credits Total : " & Math.Round(GDR.Item("SDaen"), Users_Digits)

                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                If Users_Check(33) = True Then
                    AccessCmd.CommandText = "Select Sum(([E_Maden] * [E_SolM]) + (IIf ([Code] = 1 Or [Code] = 2, E_Daen, 0) * [E_SolM])) AS SMaden, Sum(([E_Daen] * [E_SolM]) + (IIf ([Code] = 1 Or [Code] = 2, E_Maden, 0) * [E_SolM])) AS SDaen From ACC_D_E" & SWhere & TSFilter
                Else
                    AccessCmd.CommandText = "Select Sum(([E_Maden] / [E_SolM]) + (IIf ([Code] = 1 Or [Code] = 2, E_Daen, 0) / [E_SolM])) AS SMaden, Sum(([E_Daen] / [E_SolM]) + (IIf ([Code] = 1 Or [Code] = 2, E_Maden, 0) / [E_SolM])) AS SDaen From ACC_D_E" & SWhere & TSFilter
                End If

                AccessDR = AccessCmd.ExecuteReader

                AccessDR.Read()

                Maden.Text = "Debits Total : " & Math.Round(AccessDR.Item("SMaden"), Users_Digits)
                Daen.Text = "Credits Total : " & Math.Round(AccessDR.Item("SDaen"), Users_Digits)

                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                If Users_Check(33) = True Then
                    MySQLCmd.CommandText = "Select Sum((E_Maden * E_SolM) + (CASE Code WHEN 1 THEN E_Daen WHEN 2 THEN E_Daen ELSE 0 END * E_SolM)) AS SMaden, Sum((E_Daen * E_SolM) + (CASE Code WHEN 1 THEN E_Maden WHEN 2 THEN E_Maden ELSE 0 END * E_SolM)) AS SDaen From ACC_D_E" & SWhere & TSFilter
                Else
                    MySQLCmd.CommandText = "Select Sum((E_Maden / E_SolM) + (CASE Code WHEN 1 THEN E_Daen WHEN 2 THEN E_Daen ELSE 0 END / E_SolM)) AS SMaden, Sum((E_Daen / E_SolM) + (CASE Code WHEN 1 THEN E_Maden WHEN 2 THEN E_Maden ELSE 0 END / E_SolM)) AS SDaen From ACC_D_E" & SWhere & TSFilter
                End If

                MyDR = MySQLCmd.ExecuteReader

                MyDR.Read()

                Maden.Text = "Debits Total : " & Math.Round(MyDR.Item("SMaden"), Users_Digits)
                Daen.Text = "Credits Total : " & Math.Round(MyDR.Item("SDaen"), Users_Digits)

                MyDR.Close()
            End If
        Else
            ' With no rows, the totals query is not run and all three labels show zero.
            TQty.Text = "Movement Total : 0"
            Maden.Text = "Debits Total : 0"
            Daen.Text = "Credits Total : 0"
        End If

        ' Parameters are cleared only now, so later calls that reuse the shared command with plain
        ' SQL text do not carry stale values.
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.Parameters.Clear()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.Parameters.Clear()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.Parameters.Clear()
        End If

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Gives the grid yellow rows alternating with white rows. It is reapplied on every cell
        ' formatting event.
        DG.DefaultCellStyle.BackColor = Color.Yellow
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub Add_List1()
        On Error Resume Next

        ' List1 gets only the voucher types the user is allowed to see, all checked. List2 gets
        ' every type, checked where allowed and unchecked otherwise. Reading_Record excludes every
        ' unchecked NoInvE value from either list.
        List1.Items.Clear()
        List2.Items.Clear()

        If Users_CheckL(21) = True Then
            List1.Items.Add("Journal Voucher", True)
            List1.Items.Add("Cash Voucher", True)

            List2.Items.Add("Journal Voucher", True)
            List2.Items.Add("Cash Voucher", True)
        Else
            List2.Items.Add("Journal Voucher", False)
            List2.Items.Add("Cash Voucher", False)
        End If

        If Users_CheckL(31) = True Then
            List1.Items.Add("Receipt Voucher", True)
            List1.Items.Add("Payment Voucher", True)

            List2.Items.Add("Receipt Voucher", True)
            List2.Items.Add("Payment Voucher", True)
        Else
            List2.Items.Add("Receipt Voucher", False)
            List2.Items.Add("Payment Voucher", False)
        End If

        ' Sales types depend on three flags. If Users_CheckL(61) is set they are added checked.
        ' Otherwise, if Users_CheckL(121) is set, nothing is added here and the block further down
        ' may add them. Otherwise they go into List2 unchecked.
        If Users_CheckL(61) = True Then
            List1.Items.Add("Sales", True)
            List1.Items.Add("Returned Sales", True)
            List1.Items.Add("Cash Sales", True)
            List1.Items.Add("Returned Cash Sales", True)

            List2.Items.Add("Sales", True)
            List2.Items.Add("Returned Sales", True)
            List2.Items.Add("Cash Sales", True)
            List2.Items.Add("Returned Cash Sales", True)
        ElseIf Users_CheckL(121) = True Then
        Else
            List2.Items.Add("Sales", False)
            List2.Items.Add("Returned Sales", False)
            List2.Items.Add("Cash Sales", False)
            List2.Items.Add("Returned Cash Sales", False)
        End If

        If Users_CheckL(51) = True Then
            List1.Items.Add("Purchases", True)
            List1.Items.Add("Returned Purchases", True)

            List2.Items.Add("Purchases", True)
            List2.Items.Add("Returned Purchases", True)
        ElseIf Users_CheckL(121) = True Then
        Else
            List2.Items.Add("Purchases", False)
            List2.Items.Add("Returned Purchases", False)
        End If

        ' Covers the case where only Users_CheckL(121) is set: the sales and purchase types
        ' skipped above are then added checked to both lists.
        If Users_CheckL(121) = True And Users_CheckL(61) = False And Users_CheckL(51) = False Then
            List1.Items.Add("Sales", True)
            List1.Items.Add("Returned Sales", True)
            List1.Items.Add("Cash Sales", True)
            List1.Items.Add("Returned Cash Sales", True)

            List2.Items.Add("Sales", True)
            List2.Items.Add("Returned Sales", True)
            List2.Items.Add("Cash Sales", True)
            List2.Items.Add("Returned Cash Sales", True)

            List1.Items.Add("Purchases", True)
            List1.Items.Add("Returned Purchases", True)

            List2.Items.Add("Purchases", True)
            List2.Items.Add("Returned Purchases", True)
        End If

        If Users_CheckL(71) = True Then
            List1.Items.Add("Products Out", True)
            List1.Items.Add("Returned Out", True)
            List1.Items.Add("Products In", True)
            List1.Items.Add("Secretariats Out", True)
            List1.Items.Add("Secretariats In", True)

            List2.Items.Add("Products Out", True)
            List2.Items.Add("Returned Out", True)
            List2.Items.Add("Products In", True)
            List2.Items.Add("Secretariats Out", True)
            List2.Items.Add("Secretariats In", True)
        Else
            List2.Items.Add("Products Out", False)
            List2.Items.Add("Returned Out", False)
            List2.Items.Add("Products In", False)
            List2.Items.Add("Secretariats Out", False)
            List2.Items.Add("Secretariats In", False)
        End If

        If Users_CheckL(101) = True Then
            List1.Items.Add("POS Cash", True)

            List2.Items.Add("POS Cash", True)
        Else
            List2.Items.Add("POS Cash", False)
        End If

        If Users_CheckL(51) = True Then
            List1.Items.Add("Opening Inventory", True)

            List2.Items.Add("Opening Inventory", True)
        Else
            List2.Items.Add("Opening Inventory", False)
        End If

        If Users_CheckL(121) = True Then
            List1.Items.Add("Purchase Invoice", True)
            List1.Items.Add("Purchase Return", True)
            List1.Items.Add("Expenses Invoice", True)

            List2.Items.Add("Purchase Invoice", True)
            List2.Items.Add("Purchase Return", True)
            List2.Items.Add("Expenses Invoice", True)
        Else
            List2.Items.Add("Purchase Invoice", False)
            List2.Items.Add("Purchase Return", False)
            List2.Items.Add("Expenses Invoice", False)
        End If

        If Users_EmpChk(31) = True Then
            List1.Items.Add("Credit Wages", True)

            List2.Items.Add("Credit Wages", True)
        Else
            List2.Items.Add("Credit Wages", False)
        End If

        If Users_CheckL(41) = True Then
            List1.Items.Add("Pay Wages", True)

            List2.Items.Add("Pay Wages", True)
        Else
            List2.Items.Add("Pay Wages", False)
        End If

        If Users_EmpChk(51) = True Then
            List1.Items.Add("Advances", True)

            List2.Items.Add("Advances", True)
        Else
            List2.Items.Add("Advances", False)
        End If

        ' Setting SelectedIndex raises SelectedValueChanged, which is ignored during Load because
        ' Is_SP is still False. If List1 ended up empty, On Error Resume Next lets the method
        ' carry on.
        List1.SelectedIndex = 0
        List2.SelectedIndex = 0
    End Sub

    Private Sub FrmQAE4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Key code 27 is Escape, which closes the form. F5 reruns the query.
        If e.KeyCode = 27 Then
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub

    Private Sub FrmQAE4_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Keeps the selection events raised while the controls are filled from starting a refresh.
        Is_SP = False

        Call Get_Dates(FDate.Value, TDate.Value, "ACC_E")

        Call Add_List1()

        Call Read_SMoney(SMoney)

        ' Adds an empty choice to SMoney; with it selected, the money filter becomes "%%" and does
        ' not narrow the result.
        SMoney.Items.Add("")

        TSFilter = ""

        ' Auto_Size builds the column lists before the first refresh needs them.
        Call Auto_Size()

        ' Event-driven refreshes are allowed only from here on, just before the first explicit
        ' load.
        Is_SP = True

        Call Flex_Ref()
    End Sub

    Private Sub FrmQAE4_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Close()
    End Sub

    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        ' The shared T_NumRec is set before the dialog opens. PassGo and SFilter are read back
        ' from shared state after it closes.
        T_NumRec = 115
        FrmFilterE.ShowDialog(Me)
        If PassGo = True Then
            ' TSFilter is appended directly after SWhere, so it has to read as a continuation of
            ' that clause.
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click
        On Error Resume Next

        If DG.RowCount = 0 Then
            Exit Sub
        End If

        ' Everything the editor needs is passed through shared state before it is shown: tCodeR,
        ' New_Edit(0), GSearch(0), Is_Save(0) and T_NumRec.
        Dim New_Fm As New FrmANE1
        tCodeR = ""
        DG.Focus()
        New_Edit(0) = P04.Enabled
        GSearch(0) = ""

        If DatabaseType = DatabaseTypes.SQLServer Then
            ' The row is found by the first grid column (Number) and the last one (Num). Val turns
            ' a blank or non-numeric cell into 0.
            GSQLCmd.CommandText = "SELECT * FROM [ACC_D_E] Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value) & " And [Num] = " & Val(DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value)
            GDR = GSQLCmd.ExecuteReader

            GDR.Read()
            ' If no row matches, T_NumRec keeps its previous value.
            If GDR.HasRows Then
                T_NumRec = GDR.Item("NumCode")
            End If
            GDR.Close()
            Is_Save(0) = False
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [ACC_D_E] Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value) & " And [Num] = " & Val(DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value)
            AccessDR = AccessCmd.ExecuteReader

            AccessDR.Read()
            If AccessDR.HasRows Then
                T_NumRec = AccessDR.Item("NumCode")
            End If
            AccessDR.Close()
            Is_Save(0) = False
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM ACC_D_E Where Number = " & Val(DG.Item(0, DG.CurrentRow.Index).Value) & " And Num = " & Val(DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value)
            MyDR = MySQLCmd.ExecuteReader

            MyDR.Read()
            If MyDR.HasRows Then
                T_NumRec = MyDR.Item("NumCode")
            End If
            MyDR.Close()
            Is_Save(0) = False
        End If

        ' Users_Check(10) chooses a modeless window; otherwise the form opens as a modal dialog.
        If Users_Check(10) = True Then
            New_Fm.Show(Me)
        Else
            New_Fm.ShowDialog(Me)
        End If
    End Sub

    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' Header and Footer are shared values read by the printer class, so they are set before
        ' printing. The footer repeats the three total labels as currently shown.
        Header = "Daily Movement Of Accounts - From " & FDate.Value & " To " & TDate.Value
        Footer = TQty.Text & "    " & Maden.Text & "    " & Daen.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        ' Resets the date range to the values Get_Dates provides for ACC_E, then requeries.
        Call Get_Dates(FDate.Value, TDate.Value, "ACC_E")

        Call Flex_Ref()
    End Sub

    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 115
        ' If the dialog reports PassGo, the column lists are rebuilt first, because Flex_Ref
        ' selects STable and sizes the grid from those lists.
        FrmFixedE.ShowDialog(Me)
        If PassGo = True Then
            Call Get_Fields()
            Call Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ' The grid is handed to the export form before it opens.
        ExpExcelE.DG = DG
        ExpExcelE.ShowDialog(Me)
    End Sub

    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        If DG.RowCount > 0 Then
            Dim Vo_Fm As New FrmAAE2
            DG.Focus()
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' Reads E_Code from the current row into the shared tCode, using the same Number
                ' and Num lookup as P04. If no row matches, tCode keeps its old value.
                GSQLCmd.CommandText = "SELECT * FROM [ACC_D_E] Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value) & " And [Num] = " & Val(DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value)
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                If GDR.HasRows Then
                    tCode = GDR.Item("E_Code")
                End If
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [ACC_D_E] Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value) & " And [Num] = " & Val(DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value)
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows Then
                    tCode = AccessDR.Item("E_Code")
                End If
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_D_E Where Number = " & Val(DG.Item(0, DG.CurrentRow.Index).Value) & " And Num = " & Val(DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value)
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows Then
                    tCode = MyDR.Item("E_Code")
                End If
                MyDR.Close()
            End If
            If Users_Check(10) = True Then
                Vo_Fm.Show(Me)
            Else
                Vo_Fm.ShowDialog(Me)
            End If
        End If
    End Sub
    
    Private Sub List1_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles List1.SelectedValueChanged
        ' Ignored while Load is running.
        If Is_SP = False Then Exit Sub

        Call Flex_Ref()
    End Sub

    Private Sub SMoney_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        If Is_SP = False Then Exit Sub

        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Pressing Enter in any text or date filter reruns the query with the new values.
    ''' </summary>
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SNumRec.KeyDown, SName.KeyDown, SCode.KeyDown, CCode.KeyDown, Customer.KeyDown, E_Note.KeyDown, TDate.KeyDown, FDate.KeyDown, Note.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key stops the grid from moving to the next row on Enter, so the form
            ' opens for the row that was current.
            e.SuppressKeyPress = True

            Call Open_Form()
        End If
    End Sub

    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 Then
            Call Open_Form()
        End If
    End Sub

    Private Sub Open_Form()
        On Error Resume Next

        ' Reads the row's Code into tNumInv and its NumInv into T_NumRec. If no row is found, both
        ' keep their previous values, and the Select below acts on them.
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM [ACC_D_E] Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value) & " And [Num] = " & Val(DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value)
            GDR = GSQLCmd.ExecuteReader

            GDR.Read()

            If GDR.HasRows Then
                tNumInv = GDR.Item("Code")
                T_NumRec = GDR.Item("NumInv")
            End If

            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [ACC_D_E] Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value) & " And [Num] = " & Val(DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value)
            AccessDR = AccessCmd.ExecuteReader

            AccessDR.Read()

            If AccessDR.HasRows Then
                tNumInv = AccessDR.Item("Code")
                T_NumRec = AccessDR.Item("NumInv")
            End If

            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM ACC_D_E Where Number = " & Val(DG.Item(0, DG.CurrentRow.Index).Value) & " And Num = " & Val(DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value)
            MyDR = MySQLCmd.ExecuteReader

            MyDR.Read()

            If MyDR.HasRows Then
                tNumInv = MyDR.Item("Code")
                T_NumRec = MyDR.Item("NumInv")
            End If

            MyDR.Close()
        End If

        ' tNumInv picks the editor form. Codes 0, 1 and 2 replace T_NumRec with the grid's Number.
        ' Codes 5, 6 and 7 share FrmSNE1, with the edit right taken from Users_CheckL 62, 52 or 72
        ' respectively. Any code with no Case opens nothing.
        Select Case tNumInv
            Case 0
                Dim Jo_Fm As New FrmQNE1
                Is_Save(10) = False
                New_Edit(10) = Users_CheckL(22)
                T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)

                If Users_Check(10) = True Then
                    Jo_Fm.Show(Me)
                Else
                    Jo_Fm.ShowDialog(Me)
                End If
            Case 1
                Dim Jo_Fm As New FrmQNE2
                Is_Save(11) = False
                New_Edit(11) = Users_CheckL(22)
                T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)

                If Users_Check(10) = True Then
                    Jo_Fm.Show(Me)
                Else
                    Jo_Fm.ShowDialog(Me)
                End If
            Case 2
                Dim Jo_Fm As New FrmQNE3
                Is_Save(12) = False
                New_Edit(12) = Users_CheckL(32)
                T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)

                If Users_Check(10) = True Then
                    Jo_Fm.Show(Me)
                Else
                    Jo_Fm.ShowDialog(Me)
                End If
            Case 5, 6, 7
                Dim Jo_Fm As New FrmSNE1
                Is_Save(9) = False
                GSearch(3) = ""

                If tNumInv = 5 Then
                    New_Edit(9) = Users_CheckL(62)
                ElseIf tNumInv = 6 Then
                    New_Edit(9) = Users_CheckL(52)
                ElseIf tNumInv = 7 Then
                    New_Edit(9) = Users_CheckL(72)
                End If

                If Users_Check(10) = True Then
                    Jo_Fm.Show(Me)
                Else
                    Jo_Fm.ShowDialog(Me)
                End If
            Case 8
                Dim Jo_Fm As New FrmSNE2
                New_Edit(18) = Users_CheckL(102)
                Is_Save(18) = False
                GSearch(5) = ""

                If Users_Check(10) = True Then
                    Jo_Fm.Show(Me)
                Else
                    Jo_Fm.ShowDialog(Me)
                End If
            ' For Code 9, the Stock_L row matching T_NumRec decides the form. The three purchase
            ' and expense NoInvE values open FrmSNE7, and any other value opens FrmSNE6.
            Case 9
                Dim GDs As New DataSet
                Dim GDa As New SqlDataAdapter
                Dim AccessDa As New OleDbDataAdapter
                Dim GDM As New MySqlDataAdapter

                If DatabaseType = DatabaseTypes.SQLServer Then
                    GDa = New SqlDataAdapter("SELECT * FROM [Stock_L] Where [Number] = " & T_NumRec, GSQLConnection)
                    GDa.Fill(GDs, "Stock_L")
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    AccessDa = New OleDbDataAdapter("SELECT * FROM [Stock_L] Where [Number] = " & T_NumRec, AccessConnection)
                    AccessDa.Fill(GDs, "Stock_L")
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    GDM = New MySqlDataAdapter("SELECT * FROM Stock_L Where Number = " & T_NumRec, MySQLConnection)
                    GDM.Fill(GDs, "Stock_L")
                End If

                Is_Save(13) = False
                New_Edit(13) = Users_CheckL(122)

                If GDs.Tables("Stock_L").Rows(0).Item("NoInvE").ToString = "Purchase Invoice" Or GDs.Tables("Stock_L").Rows(0).Item("NoInvE").ToString = "Purchase Return" Or GDs.Tables("Stock_L").Rows(0).Item("NoInvE").ToString = "Expenses Invoice" Then
                    Dim Di_Fm As New FrmSNE7

                    If Users_Check(10) = True Then
                        Di_Fm.Show(Me)
                    Else
                        Di_Fm.ShowDialog(Me)
                    End If
                Else
                    Dim Di_Fm As New FrmSNE6

                    If Users_Check(10) = True Then
                        Di_Fm.Show(Me)
                    Else
                        Di_Fm.ShowDialog(Me)
                    End If
                End If

                ' The temporary data set is emptied once the chosen form has been shown.
                GDs.Clear()
            Case 10
                Dim Do_Fm As New FrmBNE3
                Is_Save(2) = False
                New_Edit(2) = Users_CheckL(52)
                If Users_Check(10) = True Then
                    Do_Fm.Show(Me)
                Else
                    Do_Fm.ShowDialog(Me)
                End If
            Case 11
                Dim Do_Fm As New FrmENE4
                Is_Save(26) = False
                New_Edit(26) = Users_EmpChk(32)
                If Users_Check(10) = True Then
                    Do_Fm.Show(Me)
                Else
                    Do_Fm.ShowDialog(Me)
                End If
            Case 12
                Dim Do_Fm As New FrmENE5
                Is_Save(27) = False
                New_Edit(27) = Users_EmpChk(42)
                If Users_Check(10) = True Then
                    Do_Fm.Show(Me)
                Else
                    Do_Fm.ShowDialog(Me)
                End If
            Case 13
                Dim Do_Fm As New FrmENE6
                Is_Save(28) = False
                New_Edit(28) = Users_EmpChk(52)
                If Users_Check(10) = True Then
                    Do_Fm.Show(Me)
                Else
                    Do_Fm.ShowDialog(Me)
                End If
        End Select
    End Sub

    Private Sub List1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
        ' The event is also forwarded to the form's OnMouseDown.
        MyBase.OnMouseDown(e)

        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            ' Only a Shift+left click on List1 calls Change_CheckedListBox, and the list it
            ' returns replaces List1.
            If (System.Windows.Forms.Control.ModifierKeys And System.Windows.Forms.Keys.Shift) Then
                List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub
End Class
