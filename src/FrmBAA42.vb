' Filters stock movement rows from Stock_F_G by date range, document type, item, customer, group,
' unit, stock and code range, then shows them grouped in DG with totals of quantities, values and
' a profit ratio. Load fills the filter controls while Is_SP is False, sizes the form, then sets
' Is_SP and calls Flex_Ref. Flex_Ref asks Reading_Record for the WHERE clause in SWhere, runs one
' grouped SELECT for SQL Server, Access or MySQL, binds the result through DT and lays out columns
' from the four parallel lists that Get_Fields fills. A second aggregate query, built from the
' same SWhere and TSFilter, fills the total labels. Open_Form looks up the selected row's Number
' and opens an editor form chosen by its CodeInv.
Imports System.Globalization.CultureInfo
Imports System.Data.SQLite
Imports System.Data.SqlClient
Imports System.Drawing.Color

Public Class FrmBAA42

    ''' <summary>
    ''' Holds the change in GroupBox1 width during one SizeChanged call, so every other control can
    ''' move or stretch by the same amount.
    ''' </summary>
    Dim Xi As Integer
    ''' <summary>
    ''' Reused by every refresh: Flex_Ref clears its rows and columns before each load, because the
    ''' column set can change after P08 rebuilds the field lists.
    ''' </summary>
    Dim DT As New DataTable
    Dim Ok As Boolean = False

    ''' <summary>
    ''' False while Load fills the combo boxes, so the change handlers skip Flex_Ref. It also
    ''' decides whether Reading_Record adds the [Number] = 0 clause.
    ''' </summary>
    Dim Is_SP As Boolean = False

    ''' <summary>
    ''' These four lists run in parallel: entry i of each describes the same grid column. Get_Fields
    ''' adds to all four together so their lengths stay equal.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox

    ''' <summary>
    ''' HAVING clause from the P02 filter dialog, or empty. Both queries in Flex_Ref place it after
    ''' Group By and before Order By.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' WHERE clause that Reading_Record rebuilds, with a leading " Where", at the start of each
    ''' Flex_Ref.
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' Passed to Read_Records along with the field lists, and spliced into each SELECT as the
    ''' column list between [Number] and [TypeE].
    ''' </summary>
    Dim STable As String

    ''' <summary>
    ''' Doubles single quotes so typed text can sit inside a '...' literal; for example O'Neil
    ''' becomes O''Neil. For MySQL it also doubles backslashes, since MySQL string literals treat
    ''' backslash as an escape. Nothing gives "".
    ''' </summary>
    Private Function SqlText(ByVal S As String) As String
        If S Is Nothing Then Return ""
        S = S.Replace("'", "''")
        If DatabaseType = DatabaseTypes.MySql Then S = S.Replace("\", "\\")
        Return S
    End Function

    ''' <summary>
    ''' Builds the full WHERE clause into SS. The date branch assigns rather than appends, so a
    ''' clause left over from the last refresh is replaced, and every later part is added with " And
    ''' ".
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        ' If a step raises an error it is skipped and the remaining conditions are still appended.
        On Error Resume Next

        ' Between includes both ends. The date literal uses quotes on SQL Server and MySQL and #
        ' delimiters on Access, and R_Date sets the format in each case.
        If DatabaseType = DatabaseTypes.SQLServer Then
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            SS = " Where [Date] Between #" & Format(FDate.Value, R_Date) & "# And" & " #" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        End If

        Dim i As Integer
        ' Each unchecked List1 item adds an exclusion on [NoInv] and checked items add nothing, so
        ' a fully checked list puts no limit on document type.
        For i = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(i) = False Then
                SS += " And [NoInv] <> '" & List1.Items(i) & "'"
            End If
        Next

        Dim y As Integer
        ' List2 works the same way. Add_List1 adds the types the user has no right to as unchecked
        ' items, so those types stay excluded unless someone checks them.
        For y = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(y) = False Then
                SS += " And [NoInv] <> '" & List2.Items(y) & "'"
            End If
        Next

        ' Each text filter becomes LIKE '%text%'; an empty box gives '%%', which matches any
        ' non-null value but not NULL. SCode searches Code or Name and CCode searches CCode or
        ' Customer. CodeInv 4 and one fixed NoInv value are always left out.
        SS += " And ([Code] Like '%" & SqlText(SCode.Text) & "%' OR [Name] Like '%" & SqlText(SCode.Text) & "%')" & _
        " And ([CCode] Like '%" & SqlText(CCode.Text) & "%' OR [Customer] Like '%" & SqlText(CCode.Text) & "%')" & _
        " And [Money] Like '%" & SqlText(SMoney.Text) & "%' And [NumInv] Like '%" & SqlText(NumInv.Text) & "%'" + _
        " And [CodeInv] <> 4 And [G_Name] Like '%" + SqlText(BName.Text) + "%'" & _
        " And [NoInv] <> 'نموذج صنع'"

        ' Builds the G_Code range from whichever bounds are filled: From alone gives >=, To alone
        ' gives <=, both give an inclusive range, and neither adds nothing. Text that is only
        ' spaces counts as empty. With From "A100" and To empty, the clause is G_Code >= 'A100'.
        If Trim(F_Code.Text) <> "" And Trim(T_Code.Text) = "" Then
            SS += " And G_Code >= '" & SqlText(F_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) = "" And Trim(T_Code.Text) <> "" Then
            SS += " And G_Code <= '" & SqlText(T_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) <> "" And Trim(T_Code.Text) <> "" Then
            SS += " And G_Code >= '" & SqlText(F_Code.Text) & "' And G_Code <= '" & SqlText(T_Code.Text) & "'"
        End If

        ' When Users_Check(34) is False, rows with SP set are hidden. SQL Server compares the
        ' column to the string 'False' and the other engines use a boolean literal.
        If Users_Check(34) = False And DatabaseType = DatabaseTypes.SQLServer Then
            SS += " And [SP] = 'False'"
        ElseIf Users_Check(34) = False And DatabaseType <> DatabaseTypes.SQLServer Then
            SS += " And [SP] = False"
        End If

        ' The combo filters match exactly and are added only when their text is not empty.
        If SGroup.Text <> "" Then SS += " And [SGroup] = '" & SqlText(SGroup.Text) & "'"

        If Mensure.Text <> "" Then SS += " And [Mensure] = '" & SqlText(Mensure.Text) & "'"

        If SStock.Text <> "" Then SS += " And [Stock] = '" & SqlText(SStock.Text) & "'"

        If Is_SP = False Then SS += " And [Number] = 0"

        ' Replace_MySql runs last, over the finished clause, so it sees every condition appended
        ' above.
        If DatabaseType = DatabaseTypes.MySql Then SS = Replace_MySql(SS)

    End Sub
    ''' <summary>
    ''' Rebuilds the column lists in the same order as the SELECT columns in Flex_Ref: a hidden
    ''' Number first, then the columns Read_Records supplies for record 27, then hidden TypeE,
    ''' Gather and SVAT at the end.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next

        ' Clears all four lists first, because Auto_Size and P08 both call this and would
        ' otherwise add duplicate entries.
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()

        ' Width 0 and blank captions keep Number in the grid for Open_Form and P11 to read,
        ' without it taking up space.
        Field_List.Items.Add("Number")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 27)

        Dim i As Integer
        For i = 0 To Field_List.Items.Count - 1
            ' Without Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice), the SG_SolRet column gets width 0. The same right hides the
            ' profit labels in S_Enabled.
            If Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = False And Field_List.Items(i) = "SG_SolRet" Then Width_List.Items(i) = 0
        Next

        ' These three trailing entries match the [TypeE], [Gather] and SVAT columns the SELECT
        ' appends after STable, and are given width 0.
        Field_List.Items.Add("TypeE")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        Field_List.Items.Add("Gather")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        Field_List.Items.Add("SVAT")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

    End Sub
    ''' <summary>
    ''' Loads the column lists, then places the form 20 pixels in from FrmMain: its width is
    ''' FrmMain.ToolStrip1's width less 40 and its height is FrmMain's height less 40. Setting Width
    ''' and Height raises SizeChanged, which lays out the controls.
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
    ''' Works by difference. Xi is GroupBox1's new width minus its old width, so each right-side
    ''' control moves by Xi and each input stretches by Xi. For example, if GroupBox1 goes from 760
    ''' to 860, Xi is 100, DG widens by 100 and Label3 moves 100 to the right. Positions build on
    ''' earlier calls, so this handler must see every resize.
    ''' </summary>
    Private Sub FrmBAA42_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        On Error Resume Next

        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi

        DG.Width += Xi

        Label3.Left += Xi
        FDate.Left += Xi
        Label4.Left += Xi
        TDate.Left += Xi
        Label2.Left += Xi
        SMoney.Left += Xi
        Label6.Left += Xi
        NumInv.Left += Xi
        Label1.Left += Xi

        SCode.Width += Xi
        Label11.Left += Xi
        CCode.Width += Xi

        Label9.Left += Xi
        SGroup.Width += Xi
        Label8.Left += Xi
        SStock.Width += Xi

        SubTotal.Width += Xi

        ' DG takes the height left after the tool strip, filter group and totals strip, less a
        ' fixed 62 pixels.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62

        ' Splits SubTotal equally among six labels; for example, a width of 900 gives 150 each. A
        ' fractional result is rounded when it is assigned to the Integer width.
        TQtyIn.Width = SubTotal.Width / 6
        TQtyOut.Width = SubTotal.Width / 6
        SumIn.Width = SubTotal.Width / 6
        SumOut.Width = SubTotal.Width / 6
        SumRet.Width = SubTotal.Width / 6
        NH.Width = SubTotal.Width / 6

    End Sub
    ''' <summary>
    ''' With rows in DG, P06, P09 and P10 follow Users_CheckL(162) and P11 follows
    ''' Users_CheckL(161). With no rows they are all off, and P08 is set again just below either
    ''' way.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next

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

        ' P08 follows Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) alone, whether or not the grid has rows.
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)

        NH.Visible = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        SumRet.Visible = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub
    ''' <summary>
    ''' Refreshes DG and the totals in a fixed order: build SWhere, detach and empty the grid, run
    ''' the grouped query, bind, apply column sizes and captions, reset the totals to zero, stop on
    ''' a query error, then compute totals only if there are rows.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        ' On Error Resume Next would carry on silently, so the error from the main query is kept
        ' here and shown after the labels are reset.
        Dim ErrText As String = ""

        Me.Cursor = Cursors.WaitCursor

        Reading_Record(Me.SWhere)

        ' DG is detached from DT before DT loses its rows and columns. Err.Clear then makes sure
        ' only an error from the query itself reaches ErrText.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        DT.Columns.Clear()
        Err.Clear()

        If DatabaseType = DatabaseTypes.SQLServer Then

            ' Every displayed column is grouped, plus SVAT, which is VAT when CodeInv is 6 and 0
            ' otherwise. TSFilter's HAVING must follow Group By and come before Order By, and rows
            ' are sorted by Date and then Number.
            GSQLCmd = New SqlCommand("SELECT [Number], " & STable & ", [TypeE], [Gather], CASE WHEN [CodeInv] = 6 THEN [VAT] ELSE 0 END AS SVAT FROM Stock_F_G" _
               & SWhere & " Group By [Number], [Rmoney], [Stock], [SGroup], [NoInv] , [NumInv], [Date], [Code], [Name], [Ccode], [Customer], [Ssend] , [TypeE], [Gather], CASE WHEN [CodeInv] = 6 THEN [VAT] ELSE 0 END" & TSFilter & " Order By [Date], [Number]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            ' Checked right after ExecuteReader. If it failed, the Load and Close lines that
            ' follow fail as well and are skipped.
            If Err.Number <> 0 Then ErrText = Err.Description
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()

            ' Called after binding so the button states reflect the new row count.
            S_Enabled()

        ElseIf DatabaseType = DatabaseTypes.Access Then

            ' Same query for Access, with IIf in place of CASE.
            AccessCmd = New OleDb.OleDbCommand("SELECT [Number], " & STable & ", [TypeE], [Gather], IIf([CodeInv] = 6, [VAT], 0) AS SVAT FROM Stock_F_G" _
               & SWhere & " Group By [Number], [Rmoney], [Stock], [SGroup], [NoInv] , [NumInv], [Date], [Code], [Name], [Ccode], [Customer], [Ssend] , [TypeE], [Gather], IIf([CodeInv] = 6, [VAT], 0)" & TSFilter & " Order By [Date], [Number]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            If Err.Number <> 0 Then ErrText = Err.Description
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()

            S_Enabled()

        ElseIf DatabaseType = DatabaseTypes.MySql Then

            ' Same query for MySQL, written without brackets.
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT Number, " & STable & ", TypeE, Gather, CASE WHEN CodeInv = 6 THEN VAT ELSE 0 END AS SVAT FROM Stock_F_G" _
               & SWhere & " Group By Number, Rmoney, Stock, SGroup, NoInv , NumInv, Date, Code, Name, Ccode, Customer, Ssend , TypeE, Gather, CASE WHEN CodeInv = 6 THEN VAT ELSE 0 END" & TSFilter & " Order By Date, Number", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            If Err.Number <> 0 Then ErrText = Err.Description
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()

            S_Enabled()

        End If

        ' Only Caption2_List is used for the headers here; Caption1_List is filled but not passed.
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)

        ' Reset before any early exit, so totals from an earlier refresh never stay on screen
        ' after an error or an empty result.
        TQtyIn.Text = "مجموع الإدخال : 0"
        SumIn.Text = "قيمة الإدخال : 0"
        TQtyOut.Text = "مجموع الإخراج : 0"
        SumOut.Text = "قيمة الإخراج : 0"
        SumRet.Text = "قيمة الربح : 0"
        NH.Text = "نسبة الربح : 0"

        ' The cursor is restored before the message box, and the totals stay at zero.
        If ErrText <> "" Then
            Me.Cursor = Cursors.Default
            MsgBox(ErrText, MsgBoxStyle.Critical)
            Exit Sub
        End If
        If DG.RowCount > 0 Then

            If DatabaseType = DatabaseTypes.SQLServer Then

                ' The inner query groups exactly like the grid and sums each group, and the outer
                ' query adds the groups up, so TSFilter's HAVING drops the same groups here as in
                ' the grid. Users_Check(33) chooses whether values are multiplied or divided by
                ' SolM. For a row with QtyIn 5, QtyOut 0, GG_Total 100 and SolM 2, TotalIn gains
                ' 200 in one branch and 50 in the other. TotalIn counts only rows with no outgoing
                ' quantity and TotalOut only rows with no incoming quantity, both skipping one
                ' fixed NoInv value, and the inner WHERE drops one more NoInv value, so totals can
                ' leave out rows the grid shows.
                If Users_Check(33) = True Then
                    GSQLCmd.CommandText = "Select Sum([SQtyIn]) AS SSQtyIn, Sum([SQtyOut]) AS SSQtyOut, Sum([SG_SolRet]) AS SumRet, Sum(TotalIn) AS STotalIn, Sum(TotalOut) AS STotalOut From " & _
                                "(Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([G_SolRet] * [SolM]) AS SG_SolRet, Sum(CASE WHEN [QtyOut] = 0 And [NoInv] <> 'مناقلة' THEN [GG_Total] * [SolM] ELSE 0 END) AS TotalIn, Sum(CASE WHEN [QtyIn] = 0 And [NoInv] <> 'مناقلة' THEN [GG_Total] * [SolM] ELSE 0 END) AS TotalOut, [Number], [Rmoney], [Stock], SGroup , [NoInv], [NumInv], [Date], [Code], [Name], [Ccode], [Customer], [Ssend], [TypeE], [Gather], CASE WHEN [CodeInv] = 6 THEN [VAT] ELSE 0 END AS SVAT From Stock_F_G" & SWhere & " And [NoInv] <> 'تصحيح' Group By [Number], [Rmoney], [Stock], SGroup, [NoInv], [NumInv], [Date], [Code], [Name], [Ccode], [Customer], [Ssend], [TypeE], [Gather], CASE WHEN [CodeInv] = 6 THEN [VAT] ELSE 0 END" & TSFilter & ") AS STable"
                Else
                    GSQLCmd.CommandText = "Select Sum([SQtyIn]) AS SSQtyIn, Sum([SQtyOut]) AS SSQtyOut, Sum([SG_SolRet]) AS SumRet, Sum(TotalIn) AS STotalIn, Sum(TotalOut) AS STotalOut From " & _
                                "(Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([G_SolRet] / [SolM]) AS SG_SolRet, Sum(CASE WHEN [QtyOut] = 0 And [NoInv] <> 'مناقلة' THEN [GG_Total] / [SolM] ELSE 0 END) AS TotalIn, Sum(CASE WHEN [QtyIn] = 0 And [NoInv] <> 'مناقلة' THEN [GG_Total] / [SolM] ELSE 0 END) AS TotalOut, [Number], [Rmoney], [Stock], SGroup , [NoInv], [NumInv], [Date], [Code], [Name], [Ccode], [Customer], [Ssend], [TypeE], [Gather], CASE WHEN [CodeInv] = 6 THEN [VAT] ELSE 0 END AS SVAT From Stock_F_G" & SWhere & " And [NoInv] <> 'تصحيح' Group By [Number], [Rmoney], [Stock], SGroup, [NoInv], [NumInv], [Date], [Code], [Name], [Ccode], [Customer], [Ssend], [TypeE], [Gather], CASE WHEN [CodeInv] = 6 THEN [VAT] ELSE 0 END" & TSFilter & ") AS STable"
                End If

                GDR = GSQLCmd.ExecuteReader
                ' An aggregate with no outer Group By returns one row even when nothing matches.
                ' In that case the sums are NULL, Math.Round fails on them, and On Error Resume
                ' Next leaves the labels at their reset "0" text.
                GDR.Read()

                TQtyIn.Text = "مجموع الإدخال : " & Math.Round(GDR("SSQtyIn"), Users_Digits)
                SumIn.Text = "قيمة الإدخال : " & Math.Round(GDR("STotalIn"), Users_Digits)
                TQtyOut.Text = "مجموع الإخراج : " & Math.Round(GDR("SSQtyOut"), Users_Digits)
                SumOut.Text = "قيمة الإخراج : " & Math.Round(GDR("STotalOut"), Users_Digits)
                SumRet.Text = "قيمة الربح : " & Math.Round(GDR("SumRet"), Users_Digits)

                ' Profit ratio is STotalOut / (STotalOut − SumRet) − 1, times 100. For example,
                ' 1200 out with 200 profit gives 1200 / 1000 − 1 = 0.2, shown as 20 %. A zero
                ' denominator shows 0 instead.
                If GDR("STotalOut") - GDR("SumRet") <> 0 Then
                    NH.Text = "نسبة الربح : " & Math.Round(((GDR("STotalOut") / (GDR("STotalOut") - GDR("SumRet"))) - 1) * 100, Users_Digits) & " %"
                Else
                    NH.Text = "نسبة الربح : 0"
                End If

                ' The reader is closed so the shared command and connection can be used for later
                ' queries.
                GDR.Close()


            ElseIf DatabaseType = DatabaseTypes.Access Then

                ' Access form of the totals query: IIf replaces CASE, and the derived table has no
                ' alias.
                If Users_Check(33) = True Then
                    AccessCmd.CommandText = "Select Sum([SQtyIn]) AS SSQtyIn, Sum([SQtyOut]) AS SSQtyOut, Sum([SG_SolRet]) AS SumRet, Sum(TotalIn) AS STotalIn, Sum(TotalOut) AS STotalOut From " & _
                                "(Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([G_SolRet] * [SolM]) AS SG_SolRet, Sum(IIf ([QtyOut] = 0 And [NoInv] <> 'مناقلة', [GG_Total] * [SolM], 0)) AS TotalIn, Sum(IIf ([QtyIn] = 0 And [NoInv] <> 'مناقلة', [GG_Total] * [SolM], 0)) AS TotalOut, [Number], [Rmoney], [Stock], SGroup , [NoInv], [NumInv], [Date], [Code], [Name], [Ccode], [Customer], [Ssend], [TypeE], [Gather], IIf([CodeInv] = 6, [VAT], 0) From Stock_F_G" & SWhere & " And [NoInv] <> 'تصحيح' Group By [Number], [Rmoney], [Stock], SGroup, [NoInv], [NumInv], [Date], [Code], [Name], [Ccode], [Customer], [Ssend], [TypeE], [Gather], IIf([CodeInv] = 6, [VAT], 0)" & TSFilter & ")"
                Else
                    AccessCmd.CommandText = "Select Sum([SQtyIn]) AS SSQtyIn, Sum([SQtyOut]) AS SSQtyOut, Sum([SG_SolRet]) AS SumRet, Sum(TotalIn) AS STotalIn, Sum(TotalOut) AS STotalOut From " & _
                                "(Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([G_SolRet] / [SolM]) AS SG_SolRet, Sum(IIf ([QtyOut] = 0 And [NoInv] <> 'مناقلة', [GG_Total] / [SolM], 0)) AS TotalIn, Sum(IIf ([QtyIn] = 0 And [NoInv] <> 'مناقلة', [GG_Total] / [SolM], 0)) AS TotalOut, [Number], [Rmoney], [Stock], SGroup , [NoInv], [NumInv], [Date], [Code], [Name], [Ccode], [Customer], [Ssend], [TypeE], [Gather], IIf([CodeInv] = 6, [VAT], 0) From Stock_F_G" & SWhere & " And [NoInv] <> 'تصحيح' Group By [Number], [Rmoney], [Stock], SGroup, [NoInv], [NumInv], [Date], [Code], [Name], [Ccode], [Customer], [Ssend], [TypeE], [Gather], IIf([CodeInv] = 6, [VAT], 0)" & TSFilter & ")"
                End If

                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()

                TQtyIn.Text = "مجموع الإدخال : " & Math.Round(AccessDR("SSQtyIn"), Users_Digits)
                SumIn.Text = "قيمة الإدخال : " & Math.Round(AccessDR("STotalIn"), Users_Digits)
                TQtyOut.Text = "مجموع الإخراج : " & Math.Round(AccessDR("SSQtyOut"), Users_Digits)
                SumOut.Text = "قيمة الإخراج : " & Math.Round(AccessDR("STotalOut"), Users_Digits)
                SumRet.Text = "قيمة الربح : " & Math.Round(AccessDR("SumRet"), Users_Digits)

                ' Same profit-ratio rule as the SQL Server branch, with the same guard against a
                ' zero denominator.
                If AccessDR("STotalOut") - AccessDR("SumRet") <> 0 Then
                    NH.Text = "نسبة الربح : " & Math.Round(((AccessDR("STotalOut") / (AccessDR("STotalOut") - AccessDR("SumRet"))) - 1) * 100, Users_Digits) & " %"
                Else
                    NH.Text = "نسبة الربح : 0"
                End If

                AccessDR.Close()

            ElseIf DatabaseType = DatabaseTypes.MySql Then

                ' MySQL form of the totals query, without brackets and with the derived table
                ' aliased.
                If Users_Check(33) = True Then
                    MySQLCmd.CommandText = "Select Sum(SQtyIn) AS SSQtyIn, Sum(SQtyOut) AS SSQtyOut, Sum(SG_SolRet) AS SumRet, Sum(TotalIn) AS STotalIn, Sum(TotalOut) AS STotalOut From " & _
                                "(Select Sum(QtyIn) AS SQtyIn, Sum(QtyOut) AS SQtyOut, Sum(G_SolRet * SolM) AS SG_SolRet, Sum(CASE WHEN QtyOut = 0 And NoInv <> 'مناقلة' THEN GG_Total * SolM ELSE 0 END) AS TotalIn, Sum(CASE WHEN QtyIn = 0 And NoInv <> 'مناقلة' THEN GG_Total * SolM ELSE 0 END) AS TotalOut, Number, Rmoney, Stock, SGroup, NoInv, NumInv, Date, Code, Name, Ccode, Customer, Ssend, TypeE, Gather, CASE WHEN CodeInv = 6 THEN VAT ELSE 0 END AS SVAT From Stock_F_G" & SWhere & " And NoInv <> 'تصحيح' Group By Number, Rmoney, Stock, SGroup, NoInv, NumInv, Date, Code, Name, Ccode, Customer, Ssend, TypeE, Gather, CASE WHEN CodeInv = 6 THEN VAT ELSE 0 END" & TSFilter & ") AS STable"
                Else
                    MySQLCmd.CommandText = "Select Sum(SQtyIn) AS SSQtyIn, Sum(SQtyOut) AS SSQtyOut, Sum(SG_SolRet) AS SumRet, Sum(TotalIn) AS STotalIn, Sum(TotalOut) AS STotalOut From " & _
                                "(Select Sum(QtyIn) AS SQtyIn, Sum(QtyOut) AS SQtyOut, Sum(G_SolRet / SolM) AS SG_SolRet, Sum(CASE WHEN QtyOut = 0 And NoInv <> 'مناقلة' THEN GG_Total / SolM ELSE 0 END) AS TotalIn, Sum(CASE WHEN QtyIn = 0 And NoInv <> 'مناقلة' THEN GG_Total / SolM ELSE 0 END) AS TotalOut, Number, Rmoney, Stock, SGroup, NoInv, NumInv, Date, Code, Name, Ccode, Customer, Ssend, TypeE, Gather, CASE WHEN CodeInv = 6 THEN VAT ELSE 0 END AS SVAT From Stock_F_G" & SWhere & " And NoInv <> 'تصحيح' Group By Number, Rmoney, Stock, SGroup, NoInv, NumInv, Date, Code, Name, Ccode, Customer, Ssend, TypeE, Gather, CASE WHEN CodeInv = 6 THEN VAT ELSE 0 END" & TSFilter & ") AS STable"
                End If

                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()

                TQtyIn.Text = "مجموع الإدخال : " & Math.Round(MyDR("SSQtyIn"), Users_Digits)
                SumIn.Text = "قيمة الإدخال : " & Math.Round(MyDR("STotalIn"), Users_Digits)
                TQtyOut.Text = "مجموع الإخراج : " & Math.Round(MyDR("SSQtyOut"), Users_Digits)
                SumOut.Text = "قيمة الإخراج : " & Math.Round(MyDR("STotalOut"), Users_Digits)
                SumRet.Text = "قيمة الربح : " & Math.Round(MyDR("SumRet"), Users_Digits)

                If MyDR("STotalOut") - MyDR("SumRet") <> 0 Then
                    NH.Text = "نسبة الربح : " & Math.Round(((MyDR("STotalOut") / (MyDR("STotalOut") - MyDR("SumRet"))) - 1) * 100, Users_Digits) & " %"
                Else
                    NH.Text = "نسبة الربح : 0"
                End If

                MyDR.Close()
            End If

        End If

        Me.Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' Runs for every formatted cell. It sets the default row colour to LightGreen and the
    ''' alternating rows to White, so rows 0, 2, 4 are green and rows 1, 3, 5 are white.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = White
    End Sub
    ''' <summary>
    ''' List1 holds only the document types the user has rights to, all checked. List2 holds every
    ''' type, checked only when the user has the right. Users_CheckL(51) gates both the purchase
    ''' items and the last single item added under it.
    ''' </summary>
    Private Sub Add_List1()
        On Error Resume Next

        List1.Items.Clear()
        List2.Items.Clear()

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

        If Users_CheckL(51) = True Then
            List1.Items.Add("مشتريات", True)
            List1.Items.Add("مر.مشتريات", True)
            List2.Items.Add("مشتريات", True)
            List2.Items.Add("مر.مشتريات", True)
        Else
            List2.Items.Add("مشتريات", False)
            List2.Items.Add("مر.مشتريات", False)
        End If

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

        If Users_CheckL(101) = True Then
            List1.Items.Add("نقاط البيع", True)
            List2.Items.Add("نقاط البيع", True)
        Else
            List2.Items.Add("نقاط البيع", False)
        End If

        If Users_CheckL(51) = True Then
            List1.Items.Add("أول المدة", True)
            List2.Items.Add("أول المدة", True)
        Else
            List2.Items.Add("أول المدة", False)
        End If

        If Users_CheckL(81) = True Then
            List1.Items.Add("تجميع", True)
            List1.Items.Add("تفكيك", True)
            List1.Items.Add("تصحيح", True)
            List2.Items.Add("تجميع", True)
            List2.Items.Add("تفكيك", True)
            List2.Items.Add("تصحيح", True)
        Else
            List2.Items.Add("تجميع", False)
            List2.Items.Add("تفكيك", False)
            List2.Items.Add("تصحيح", False)
        End If

        If Users_CheckL(91) = True Then
            List1.Items.Add("مناقلة", True)
            List2.Items.Add("مناقلة", True)
        Else
            List2.Items.Add("مناقلة", False)
        End If

        ' If List1 is empty because the user has none of the rights, setting index 0 fails and is
        ' skipped. During Load the selection-change handler returns early because Is_SP is False.
        List1.SelectedIndex = 0
        List2.SelectedIndex = 0
    End Sub
    Private Sub FrmBAA42_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Is_SP stays False while the combo boxes are filled, so their change events do not each run a
    ''' query; it is set True just before the single Flex_Ref at the end.
    ''' </summary>
    Private Sub FrmBAA42_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Is_SP = False

        Get_Dates(FDate.Value, TDate.Value, "Stock_F")

        Add_List1()

        Read_SMoney(SMoney)
        ' The blank entry lets the user clear the money filter, which then becomes LIKE '%%'.
        SMoney.Items.Add("")

        Read_Text(Mensure, "Stock_B", "Mensure")

        Read_Group(SGroup)

        Read_Stock(SStock)

        ' Starts with no HAVING clause; P02 is the only place that sets one.
        TSFilter = ""
        Auto_Size()

        Is_SP = True
        Flex_Ref()

    End Sub
    Private Sub FrmBAA42_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Record number 27 matches the one Get_Fields passes to Read_Records. FrmFilterA returns its
    ''' result through PassGo and SFilter. The first five characters of SFilter are dropped and
    ''' HAVING is put in front, and an empty SFilter clears the filter.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        T_NumRec = 27
        FrmFilterA.ShowDialog(Me)

        If PassGo = True Then
            If SFilter <> "" Then SFilter = " HAVING " & Mid(SFilter, 6, Len(SFilter))
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Header and Footer are set before printing, so the printout carries the date range and the
    ''' current total label texts.
    ''' </summary>
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Header = "الحركة اليومية للمجموعات - خلال الفترة من " & FDate.Value & " ولغاية " & TDate.Value
        Footer = TQtyIn.Text & "    " & SumIn.Text & "    " & TQtyOut.Text & "    " & SumOut.Text & "    " & SumRet.Text & "    " & NH.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub
    ''' <summary>
    ''' Get_Dates resets the date range, and the refresh then applies it.
    ''' </summary>
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' After FrmFixedA changes the column setup for record 27, Get_Fields must run before Flex_Ref
    ''' so the lists match the new SELECT columns.
    ''' </summary>
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 27
        FrmFixedA.ShowDialog(Me)
        If PassGo = True Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' The grid is handed to ExpExcelA before the dialog opens.
    ''' </summary>
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelA.DG = Me.DG
        ExpExcelA.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' tGroup is read from column index 8 of the current row by position, so it depends on the
    ''' column order that Get_Fields and STable produce. Users_Check(10) chooses between a modeless
    ''' and a modal window.
    ''' </summary>
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next

        If DG.RowCount > 0 Then
            Dim NewForm = New FrmBAA45
            Me.DG.Focus()

            tGroup = DG.Item(8, DG.CurrentRow.Index).Value
            If Users_Check(10) = True Then
                NewForm.Show(Me)
            Else
                NewForm.ShowDialog(Me)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Ignored while Load is filling the lists.
    ''' </summary>
    Private Sub List1_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles List1.SelectedValueChanged
        If Is_SP = False Then Exit Sub
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' One handler serves four combo boxes, and any selection change reruns the query.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SGroup.SelectedIndexChanged, SMoney.SelectedIndexChanged, Mensure.SelectedIndexChanged, SStock.SelectedIndexChanged
        If Is_SP = False Then Exit Sub
        Flex_Ref()
    End Sub
    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles FDate.KeyDown, TDate.KeyDown, Mensure.KeyDown, NumInv.KeyDown, SStock.KeyDown, SGroup.KeyDown, BName.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' F4 opens the FrmALA1 lookup only when Users_CheckL(1) is set, seeding it through tName. A
    ''' result of OK (1) or Yes (6) copies column 2 of the chosen row into SCode. F4 does not
    ''' refresh; Enter does.
    ''' </summary>
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next

        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim MyFrm As New FrmALA1
            tName = SCode.Text
            tCode = ""
            Dim Rul As Integer = MyFrm.ShowDialog(Me)
            If Rul = 1 Or Rul = 6 Then
                SCode.Text = MyFrm.DG.Item(2, MyFrm.DG.CurrentRow.Index).Value
            End If
        Else
            If e.KeyCode = Keys.Enter Then
                Flex_Ref()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same pattern as SCode_KeyDown, using FrmALA5 for CCode.
    ''' </summary>
    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next

        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim MyFrm As New FrmALA5
            tName = CCode.Text
            tCode = ""
            Dim Rul As Integer = MyFrm.ShowDialog(Me)
            If Rul = 1 Or Rul = 6 Then
                CCode.Text = MyFrm.DG.Item(2, MyFrm.DG.CurrentRow.Index).Value
            End If
        Else
            If e.KeyCode = Keys.Enter Then
                Flex_Ref()
            End If
        End If
    End Sub
    ''' <summary>
    ''' F4 opens FrmBLA1 with tCode and the current group in tGroup, then copies column 1 of the
    ''' chosen row into F_Code. This needs Users_CheckL(11).
    ''' </summary>
    Private Sub F_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles F_Code.KeyDown
        On Error Resume Next

        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim MyFrm As New FrmBLA1
            tCode = F_Code.Text
            tName = ""
            tGroup = SGroup.Text
            Dim Rul As Integer = MyFrm.ShowDialog(Me)
            If Rul = 1 Or Rul = 6 Then
                F_Code.Text = MyFrm.DG.Item(1, MyFrm.DG.CurrentRow.Index).Value
            End If
        Else
            If e.KeyCode = Keys.Enter Then
                Flex_Ref()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same as F_Code_KeyDown, but fills the upper bound of the code range.
    ''' </summary>
    Private Sub T_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles T_Code.KeyDown
        On Error Resume Next

        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim MyFrm As New FrmBLA1
            tCode = T_Code.Text
            tName = ""
            tGroup = SGroup.Text
            Dim Rul As Integer = MyFrm.ShowDialog(Me)
            If Rul = 1 Or Rul = 6 Then
                T_Code.Text = MyFrm.DG.Item(1, MyFrm.DG.CurrentRow.Index).Value
            End If
        Else
            If e.KeyCode = Keys.Enter Then
                Flex_Ref()
            End If
        End If
    End Sub
    ''' <summary>
    ''' SuppressKeyPress keeps Enter from moving to the next row, so Open_Form acts on the row that
    ''' had focus.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Open_Form()
        End If
    End Sub
    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 Then
            Open_Form()
        End If
    End Sub
    ''' <summary>
    ''' Re-reads Stock_F_G by the Number in hidden column 0. Val turns it into a number, so it needs
    ''' no quotes. The match's CodeInv and Number go into the shared tNumInv and T_NumRec before the
    ''' editor opens.
    ''' </summary>
    Private Sub Open_Form()
        On Error Resume Next
        Dim Found As Boolean = False
        Err.Clear()

        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM [Stock_F_G] Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value)
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            ' When no row matches, no form opens.
            If GDR.HasRows Then
                Found = True
                tNumInv = GDR("CodeInv")
                T_NumRec = GDR("Number")
            End If
            GDR.Close()
            Is_Save(3) = False
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [Stock_F_G] Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value)
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If AccessDR.HasRows Then
                Found = True
                tNumInv = AccessDR("CodeInv")
                T_NumRec = AccessDR("Number")
            End If
            AccessDR.Close()
            Is_Save(3) = False
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM Stock_F_G Where Number = " & Val(DG.Item(0, DG.CurrentRow.Index).Value)
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            If MyDR.HasRows Then
                Found = True
                tNumInv = MyDR("CodeInv")
                T_NumRec = MyDR("Number")
            End If
            MyDR.Close()
            Is_Save(3) = False
        End If
        ' An error from any step above is shown, and no form opens.
        If Err.Number <> 0 Then
            MsgBox(Err.Description, MsgBoxStyle.Critical)
            Exit Sub
        End If
        If Not Found Then Exit Sub

        ' CodeInv chooses the editor form, and values not listed here open nothing. Each case sets
        ' its New_Edit slot from a right before opening, and Users_Check(10) chooses modeless or
        ' modal.
        Select Case tNumInv

            ' CodeInv 0, 1 and 2 share FrmSNA1, with edit rights taken from Users_CheckL 62, 52
            ' and 72 respectively.
            Case 0, 1, 2
                Dim NewForm = New FrmSNA1
                Is_Save(9) = False
                GSearch(3) = ""
                If tNumInv = 0 Then
                    New_Edit(9) = Users_CheckL(62)
                ElseIf tNumInv = 1 Then
                    New_Edit(9) = Users_CheckL(52)
                ElseIf tNumInv = 2 Then
                    New_Edit(9) = Users_CheckL(72)
                End If
                If Users_Check(10) = True Then
                    NewForm.Show(Me)
                Else
                    NewForm.ShowDialog(Me)
                End If

            Case 4
                Dim NewForm = New FrmSNA5
                New_Edit(17) = Users_CheckL(112)
                If Users_Check(10) = True Then
                    NewForm.Show(Me)
                Else
                    NewForm.ShowDialog(Me)
                End If

            Case 5
                Dim NewForm = New FrmBNA3
                New_Edit(2) = Users_CheckL(52)
                If Users_Check(10) = True Then
                    NewForm.Show(Me)
                Else
                    NewForm.ShowDialog(Me)
                End If

            Case 6
                Dim NewForm = New FrmSNA3
                New_Edit(15) = Users_CheckL(82)
                If Users_Check(10) = True Then
                    NewForm.Show(Me)
                Else
                    NewForm.ShowDialog(Me)
                End If

            Case 7
                Dim NewForm = New FrmSNA4
                New_Edit(16) = Users_CheckL(92)
                If Users_Check(10) = True Then
                    NewForm.Show(Me)
                Else
                    NewForm.ShowDialog(Me)
                End If

            ' CodeInv 8, 9 and 10 share FrmSNA2 and clear GSearch(5) first.
            Case 8, 9, 10
                Dim NewForm = New FrmSNA2
                New_Edit(18) = Users_CheckL(102)
                Is_Save(18) = False
                GSearch(5) = ""
                If Users_Check(10) = True Then
                    NewForm.Show(Me)
                Else
                    NewForm.ShowDialog(Me)
                End If


        End Select
    End Sub

    ''' <summary>
    ''' A left click with Shift held replaces List1 with what Change_CheckedListBox returns.
    ''' </summary>
    Private Sub List1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If (ModifierKeys And Keys.Shift) <> 0 Then
                List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub
End Class
