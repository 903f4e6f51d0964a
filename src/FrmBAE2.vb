Imports System.Math
Imports System.Convert
Imports System.Data.SQLite
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient

Public Class FrmBAE2


    Dim DT As New DataTable
    Dim Is_SP As Boolean = False
    Dim Xi As Integer
    ''' <summary>
    ''' W1, W2 and W3 keep the Stock, Mensure and Color widths captured at the end of Get_Fields;
    ''' Read_Table reads W1 and W2 back when it rebuilds the select list.
    ''' </summary>
    Dim W1 As Integer
    Dim W2 As Integer
    Dim W3 As Integer
    ''' <summary>
    ''' The four list boxes are parallel lists, so item i of each gives the field name, width, type
    ''' flag and header caption of grid column i; Get_Fields puts Number at index 0 with width 0.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' TSFilter is the extra SQL returned by the filter dialog; it is appended straight after
    ''' SWhere with no separator added, and Load resets it to empty.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' SWhere is rebuilt by Reading_Record on every refresh, and STable is the column list built by
    ''' Read_Table; both are concatenated into every query Flex_Ref sends.
    ''' </summary>
    Dim SWhere As String
    Dim STable As String

    ''' <summary>
    ''' Makes a value usable inside a single-quoted SQL literal by doubling quotes, and on MySql
    ''' also doubles backslashes, which MySql treats as an escape in strings; for example O'Ne\x
    ''' becomes O''Ne\\x on MySql and O''Ne\x elsewhere.
    ''' </summary>
    Private Function Sql_Text(ByVal Value As String) As String
        Sql_Text = Replace(Value, "'", "''")
        If DatabaseType = DatabaseTypes.MySql Then Sql_Text = Replace(Sql_Text, "\", "\\")
    End Function

    ''' <summary>
    ''' Builds the WHERE clause into S1 from the search controls; a blank text box yields Like '%%',
    ''' which matches any non-null value, so empty boxes do not narrow the result, and On Error
    ''' Resume Next keeps whatever part was built if a step fails.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        ' Name, type and serial each match either of a pair of columns, while the NoPec comparison
        ' is a fixed condition applied on every search.
        S1 = " Where [Code] Like '%" & Sql_Text(SCode.Text) & "%' And ([NameA] Like '%" & Sql_Text(SName.Text) & "%' Or [NameE] Like '%" & Sql_Text(SName.Text) & "%') And ([Type1] Like '%" & Sql_Text(SType.Text) & "%' Or [Type2] Like '%" & Sql_Text(SType.Text) & "%') And ([Serial1] Like '%" & Sql_Text(Serial.Text) & "%' Or [Serial2] Like '%" & Sql_Text(Serial.Text) & "%') And [NoPec] = 'مخزنية'"
        ' When Users_CheckL(19) is False only rows with an empty Style can appear, whatever Check2
        ' and Check5 say.
        If Users_CheckL(19) = False Then S1 = S1 & " And [Style] = ''"

        ' With Check1 set, rows whose two quantity columns for the selected option are both zero
        ' are dropped; US is spliced into the name, so with US = "U" and Option4 the columns are
        ' SUNumNow1 and SUNumNow2.
        If Check1.Checked = True Then
            If Option1.Checked = True Then
                S1 = S1 & " And ([S" & US & "FNum1] <> 0 OR [S" & US & "FNum2] <> 0)"
            ElseIf Option2.Checked = True Then
                S1 = S1 & " And ([S" & US & "NumIn1] <> 0 OR [S" & US & "NumIn2] <> 0)"
            ElseIf Option3.Checked = True Then
                S1 = S1 & " And ([S" & US & "NumOut1] <> 0 OR [S" & US & "NumOut2] <> 0)"
            ElseIf Option4.Checked = True Then
                S1 = S1 & " And ([S" & US & "NumNow1] <> 0 OR [S" & US & "NumNow2] <> 0)"
            End If
        End If

        ' Check2 and Check5 are independent; ticking both adds Style = '' And Style <> '', which
        ' matches no row.
        If Check2.Checked = True Then S1 = S1 & " And Style = ''"
        If Check5.Checked = True Then S1 = S1 & " And Style <> ''"
        ' On SQL Server Gather is compared with the string 'True', on the other engines with the
        ' boolean literal True.
        If Check3.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Gather] = 'True'"
        If Check3.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Gather] = True"
        If SGroup.Text <> "" Then S1 = S1 & " And [SGroup] = '" & Sql_Text(SGroup.Text) & "'"
        ' The Stock filter is skipped when Option5 is selected, the same case in which Read_Table
        ' hides the Stock column.
        If SStock.Text <> "" And Option5.Checked = False Then S1 = S1 & " And [Stock] = '" & Sql_Text(SStock.Text) & "'"
        If Mensure.Text <> "" Then S1 = S1 & " And [Mensure] = '" & Sql_Text(Mensure.Text) & "'"
        If Is_SP = False Then S1 = S1 & " And [Number] = 0"

        If DatabaseType = DatabaseTypes.MySql Then S1 = Replace_MySql(S1)
    End Sub

    ''' <summary>
    ''' Builds STable, the select list for the grid, from the field lists, and picks SQty1 and SQty2
    ''' from Option1 to Option4; it must run after Get_Fields and again whenever the price type, US
    ''' or the options change, since the column names depend on them.
    ''' </summary>
    Private Sub Read_Table()
        STable = ""
        ' Get_Prices is called with the price type first because the Price and Total expressions
        ' below read SPrice1 and SPrice2.
        Get_Prices(PriceType.Text)

        ' If none of Option1 to Option4 is checked, SQty1 and SQty2 keep the values from the
        ' previous call.
        If Option1.Checked = True Then
            SQty1 = "S" & US & "FNum1"
            SQty2 = "S" & US & "FNum2"
        ElseIf Option2.Checked = True Then
            SQty1 = "S" & US & "NumIn1"
            SQty2 = "S" & US & "NumIn2"
        ElseIf Option3.Checked = True Then
            SQty1 = "S" & US & "NumOut1"
            SQty2 = "S" & US & "NumOut2"
        ElseIf Option4.Checked = True Then
            SQty1 = "S" & US & "NumNow1"
            SQty2 = "S" & US & "NumNow2"
        End If

        ' The loop starts at 1 because item 0 is Number, which every SELECT in Flex_Ref already
        ' places first.
        For Xi = 1 To Field_List.Items.Count - 1
            If STable <> "" Then STable = STable & ", "

            ' Price1, Price2, Qty1, Qty2 and Total are computed columns under fixed aliases; for
            ' example with Option4 and US = "U", Qty1 becomes Round([SUNumNow1], Users_Digits) AS
            ' Qty1, and price headers take the price type text.
            If Field_List.Items(Xi) = "Price1" Then
                STable = STable & "Round([" & SPrice1 & "], " & Users_Digits & ") AS Price1"
                Caption2_List.Items(Xi) = PriceType.Text

            ElseIf Field_List.Items(Xi) = "Price2" Then
                STable = STable & "Round([" & SPrice2 & "], " & Users_Digits & ") AS Price2"
                Caption2_List.Items(Xi) = PriceType.Text

            ElseIf Field_List.Items(Xi) = "Qty1" Then
                STable = STable & "Round([" & SQty1 & "], " & Users_Digits & ") AS Qty1"

            ElseIf Field_List.Items(Xi) = "Qty2" Then
                STable = STable & "Round([" & SQty2 & "], " & Users_Digits & ") AS Qty2"

            ElseIf Field_List.Items(Xi) = "Total" Then
                ' Total is each row's Qty1 * Price1 + Qty2 * Price2; quantities 3 and 2 at prices
                ' 10 and 4 give 3*10 + 2*4 = 38 before rounding.
                STable = STable & "Round(([" & SQty1 & "] * [" & SPrice1 & "]) + ([" & SQty2 & "] * [" & SPrice2 & "]), " & Users_Digits & ") AS Total"

            ElseIf Caption1_List.Items(Xi) = "N" Then
                STable = STable & "Round([" & Field_List.Items(Xi) & "], " & Users_Digits & ")"

            Else
                STable = STable & "[" & Field_List.Items(Xi) & "]"
            End If

            ' Option5 queries Stock_0 and gives the Stock column width 0; Option6 queries Stock_1,
            ' ordered by Stock, and restores the width W1 saved by Get_Fields.
            If Option5.Checked = True Then
                If Field_List.Items(Xi) = "Stock" Then Width_List.Items(Xi) = 0
            ElseIf Option6.Checked = True Then
                If Field_List.Items(Xi) = "Stock" Then Width_List.Items(Xi) = W1
            End If

            If Field_List.Items(Xi) = "Mensure" Then Width_List.Items(Xi) = W2
        Next Xi

        If DatabaseType = DatabaseTypes.MySql Then STable = Replace_MySql(STable)
    End Sub

    ''' <summary>
    ''' Reloads the four parallel lists from the layout for record 116, then zeroes the widths of
    ''' columns the user flags do not allow and saves three widths for Read_Table; On Error Resume
    ''' Next skips any failing comparison or assignment.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()

        ' Number is kept at index 0 with width 0 so it is in every grid but hidden; P04, P11 and
        ' DG_KeyDown read column 0 as the record key.
        Field_List.Items.Add("Number")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 116)

        ' Columns are hidden by width 0 rather than removed, which keeps the four lists aligned
        ' index by index.
        For Xi = 0 To Field_List.Items.Count - 1
            If Users_CheckL(Enum_CheckL.Balance_Stock) = False Then
                If Field_List.Items(Xi) = "SNumIn1" Or Field_List.Items(Xi) = "SNumOut1" Or Field_List.Items(Xi) = "SNumNow1" Or Field_List.Items(Xi) = "SFNum1" Or Field_List.Items(Xi) = "SNumIn2" Or Field_List.Items(Xi) = "SNumOut2" Or Field_List.Items(Xi) = "SNumNow2" Or Field_List.Items(Xi) = "SFNum2" Or Field_List.Items(Xi) = "Qty1" Or Field_List.Items(Xi) = "Qty2" Then Width_List.Items(Xi) = 0
            End If

            If Users_CheckL(17) = False Then
                If Field_List.Items(Xi) = "Pur01" Or Field_List.Items(Xi) = "Pur02" Or Field_List.Items(Xi) = "Pur03" Or Field_List.Items(Xi) = "Pur04" Or Field_List.Items(Xi) = "Pur05" Or Field_List.Items(Xi) = "Pur06" Or Field_List.Items(Xi) = "Pur11" Or Field_List.Items(Xi) = "Pur12" Or Field_List.Items(Xi) = "Pur13" Or Field_List.Items(Xi) = "Pur14" Or Field_List.Items(Xi) = "Pur15" Or Field_List.Items(Xi) = "Pur16" Or Field_List.Items(Xi) = "PurF11" Or Field_List.Items(Xi) = "PurF12" Or Field_List.Items(Xi) = "PurF21" Or Field_List.Items(Xi) = "PurF22" Or Field_List.Items(Xi) = "SRased1" Or Field_List.Items(Xi) = "SSolRet" Then Width_List.Items(Xi) = 0
            End If

            If Users_CheckL(18) = False Then
                If Field_List.Items(Xi) = "Sale01" Or Field_List.Items(Xi) = "Sale02" Or Field_List.Items(Xi) = "Sale03" Or Field_List.Items(Xi) = "Sale04" Or Field_List.Items(Xi) = "Sale05" Or Field_List.Items(Xi) = "Sale06" Or Field_List.Items(Xi) = "Sale11" Or Field_List.Items(Xi) = "Sale12" Or Field_List.Items(Xi) = "Sale13" Or Field_List.Items(Xi) = "Sale14" Or Field_List.Items(Xi) = "Sale15" Or Field_List.Items(Xi) = "Sale16" Or Field_List.Items(Xi) = "LSale1" Or Field_List.Items(Xi) = "OSale1" Or Field_List.Items(Xi) = "WSale1" Or Field_List.Items(Xi) = "ASale1" Or Field_List.Items(Xi) = "LSale2" Or Field_List.Items(Xi) = "OSale2" Or Field_List.Items(Xi) = "WSale2" Or Field_List.Items(Xi) = "ASale2" Or Field_List.Items(Xi) = "SRased2" Or Field_List.Items(Xi) = "SSolRet" Then Width_List.Items(Xi) = 0
            End If

            ' Price1, Price2 and Total are hidden only when both Users_CheckL(17) and
            ' Users_CheckL(18) are False.
            If Users_CheckL(17) = False And Users_CheckL(18) = False Then
                If Field_List.Items(Xi) = "Price1" Or Field_List.Items(Xi) = "Price2" Or Field_List.Items(Xi) = "Total" Then Width_List.Items(Xi) = 0
            End If

            ' When Users_Check(9) is False the columns ending in 2, and Type2, are hidden.
            If Users_Check(9) = False Then
                If Field_List.Items(Xi) = "SNumIn2" Or Field_List.Items(Xi) = "SNumOut2" Or Field_List.Items(Xi) = "SNumNow2" Or Field_List.Items(Xi) = "SFNum2" Or Field_List.Items(Xi) = "Price2" Or Field_List.Items(Xi) = "Type2" Or Field_List.Items(Xi) = "Qty2" Then Width_List.Items(Xi) = 0
            End If

            ' These widths are read after the hiding above, so a Stock column zeroed by a flag
            ' stores 0 in W1, and Read_Table's Option6 branch then keeps it hidden.
            If Field_List.Items(Xi) = "Stock" Then W1 = Width_List.Items(Xi)
            If Field_List.Items(Xi) = "Mensure" Then W2 = Width_List.Items(Xi)
            If Field_List.Items(Xi) = "Color" Then W3 = Width_List.Items(Xi)
        Next Xi
    End Sub

    ''' <summary>
    ''' Loads the field lists, then places the form near the top-left and sizes it from FrmMain;
    ''' setting Width and Height raises SizeChanged, which lays out the grid and group boxes.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Get_Fields()

        Me.Top = 5
        Me.Left = 5
        Me.Width = My.Forms.FrmMain.ToolStrip1.Width - 10
        Me.Height = My.Forms.FrmMain.Height - 20

        Check2.Visible = Users_CheckL(19)
    End Sub

    ''' <summary>
    ''' Moves and stretches controls by the change in grid width: Xi first holds the old DG width,
    ''' then the difference; if DG was 800 and the form is now 1040, DG becomes 1000 and Xi is 200,
    ''' so group boxes widen by 200, right-hand controls shift 200 and middle controls shift 100.
    ''' </summary>
    Private Sub FrmBAE2_SizeChanged(sender As Object, e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        Xi = DG.Width
        DG.Width = Me.Width - 40
        Xi = DG.Width - Xi

        GroupBox1.Width = GroupBox1.Width + Xi
        GroupBox2.Width = GroupBox2.Width + Xi

        GroupBox3.Left = GroupBox3.Left + Xi
        GroupBox4.Left = GroupBox4.Left + Xi

        Option1.Left = Option1.Left + Xi
        Option2.Left = Option2.Left + Xi
        Option3.Left = Option3.Left + Xi
        Option4.Left = Option4.Left + Xi

        Label4.Left = Label4.Left + (Xi / 2)
        Mensure.Left = Mensure.Left + (Xi / 2)
        Label14.Left = Label14.Left + (Xi / 2)
        SType.Left = SType.Left + (Xi / 2)

        Label8.Left = Label8.Left + Xi
        PriceType.Left = PriceType.Left + Xi

        SName.Width = SName.Width + Xi

        SubTotal.Width = SubTotal.Width + Xi

        ' The grid takes the height left after the toolbar, both group boxes, the subtotal strip
        ' and a 68 pixel margin.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - GroupBox2.Height - 68

        ' The count and total labels each take a third of the subtotal strip's width.
        TQty.Width = SubTotal.Width / 3
        STotal.Width = SubTotal.Width / 3
    End Sub

    ''' <summary>
    ''' Enables the row actions from user flags only when the grid has rows; P08 is set afterwards
    ''' from its own flag in both cases, so the False given to it for an empty grid does not last.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P04.Enabled = Users_CheckL(12)
            P06.Enabled = Users_CheckL(166)
            P09.Enabled = Users_CheckL(166)
            P11.Enabled = Users_CheckL(161)
            P12.Enabled = Users_CheckL(72)
        Else
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P11.Enabled = False
            P12.Enabled = False
        End If

        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub

    ''' <summary>
    ''' Refreshes the grid: builds SWhere, clears the grid and DT, runs the SELECT on the active
    ''' engine, applies widths and captions, then runs an aggregate query for the count and total;
    ''' STable, SQty1, SQty2 and the price names must already be set by Read_Table.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error GoTo Flex_Err
        Dim Sqls As String = "", ErrText As String = ""

        ' Nothing runs until Load sets Is_SP, so events raised while the combos are being filled
        ' do not query.
        If Is_SP = False Then Exit Sub

        Me.Cursor = Cursors.WaitCursor

        Reading_Record(SWhere)

        ' The grid is unbound before DT is emptied and its columns dropped, so the next load can
        ' bring a different column set.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        DT.Columns.Clear()

        If DatabaseType = DatabaseTypes.SQLServer Then
            If Option5.Checked = True Then
                ' Option5 reads Stock_0 ordered by group and code; Option6 reads Stock_1 and also
                ' orders by Stock.
                GSQLCmd = New SqlCommand("SELECT [Number]," & " " & STable & " FROM Stock_0" & SWhere & TSFilter & " Order By [SGroup], [Code]", GSQLConnection)

            ElseIf Option6.Checked = True Then
                GSQLCmd = New SqlCommand("SELECT [Number]," & " " & STable & " FROM Stock_1" & SWhere & TSFilter & " Order By [SGroup], [Code], [Stock]", GSQLConnection)
            End If

            ' The reader is loaded into DT and closed before the same command object is reused for
            ' the aggregate query.
            GDR = GSQLCmd.ExecuteReader

            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()

            S_Enabled()

        ElseIf DatabaseType = DatabaseTypes.Access Then
            If Option5.Checked = True Then
                AccessCmd = New OleDbCommand("SELECT [Number]," & " " & STable & " FROM Stock_0" & SWhere & TSFilter & " Order By [SGroup], [Code]", AccessConnection)

            ElseIf Option6.Checked = True Then
                AccessCmd = New OleDbCommand("SELECT [Number]," & " " & STable & " FROM Stock_1" & SWhere & TSFilter & " Order By [SGroup], [Code], [Stock]", AccessConnection)
            End If
            AccessDR = AccessCmd.ExecuteReader

            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()

            S_Enabled()

        ElseIf DatabaseType = DatabaseTypes.MySql Then
            If Option5.Checked = True Then
                MySQLCmd = New MySqlCommand("SELECT Number," & " " & STable & " FROM Stock_0" & SWhere & TSFilter & " Order By SGroup, Code", MySQLConnection)

            ElseIf Option6.Checked = True Then
                MySQLCmd = New MySqlCommand("SELECT Number," & " " & STable & " FROM Stock_1" & SWhere & TSFilter & " Order By SGroup, Code, Stock", MySQLConnection)
            End If

            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()

            S_Enabled()
        End If

        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)

        If DG.RowCount > 0 Then
            If Option5.Checked = True Then
                ' Sqls first holds the table suffix "0" or "1" and is then overwritten with the
                ' whole aggregate query.
                Sqls = "0"
            End If

            If Option6.Checked = True Then
                Sqls = "1"
            End If

            ' Users_Check(33) decides whether each row's value is multiplied or divided by SolM; a
            ' row worth 38 with SolM 2 adds 76 in the first case and 19 in the second.
            If Users_Check(33) = True Then
                ' The aggregate uses the same SWhere and TSFilter as the grid, so the count and
                ' total describe the rows shown.
                Sqls = "Select Count([Number]) AS CNumber, Sum(((" & SQty1 & " * " & SPrice1 & ") + (" & SQty2 & " * " & SPrice2 & ")) * [SolM]) AS STotal From Stock_" & Sqls & SWhere & TSFilter
            Else
                Sqls = "Select Count([Number]) AS CNumber, Sum(((" & SQty1 & " * " & SPrice1 & ") + (" & SQty2 & " * " & SPrice2 & ")) / [SolM]) AS STotal From Stock_" & Sqls & SWhere & TSFilter
            End If

            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = Sqls
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()

                TQty.Text = "Products Total : " & GDR("CNumber")
                STotal.Text = "Total Amount : " & Round(GDR("STotal"), Users_Digits) & " " & Users_Money
                GDR.Close()

            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = Sqls
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()

                TQty.Text = "Products Total : " & AccessDR("CNumber")
                STotal.Text = "Total Amount : " & Round(AccessDR("STotal"), Users_Digits) & " " & Users_Money
                AccessDR.Close()

            ElseIf DatabaseType = DatabaseTypes.MySql Then
                ' Only the MySql branch passes the aggregate through Replace_MySql, as was done
                ' for SWhere and STable when they were built.
                MySQLCmd.CommandText = Replace_MySql(Sqls)
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()

                TQty.Text = "Products Total : " & MyDR("CNumber")
                STotal.Text = "Total Amount : " & Round(MyDR("STotal"), Users_Digits) & " " & Users_Money
                MyDR.Close()
            End If
        Else
            ' With no rows the totals are set to zero without a second query.
            TQty.Text = "Products Total : 0"
            STotal.Text = "Total Amount : 0"
        End If

        Me.Cursor = Cursors.Default
        Exit Sub

' On any error the description is saved and Resume clears the error state; the cleanup then closes
' the active engine's reader with errors ignored, since it may already be closed, and shows zero
' totals.
Flex_Err:
        ' The reader is closed before the message, whose wait lets other refreshes run.
        ErrText = Err.Description
        Resume Flex_Close
Flex_Close:
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MyDR.Close()
        End If
        Me.Cursor = Cursors.Default
        TQty.Text = "Products Total : 0"
        STotal.Text = "Total Amount : 0"
        MsgBox(ErrText, MsgBoxStyle.Critical)
    End Sub

    ''' <summary>
    ''' Runs for every formatted cell, setting pink for ordinary rows and white for alternating
    ''' rows.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Pink
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub FrmBAE2_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then 'يستخدم مفتاح الهروب لغلق النافذة
            Me.Close()

        ElseIf e.KeyCode = Keys.F5 Then 'يستخدم مفتاح F5 لتحديث النافذة
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Load keeps Is_SP False while the combos are filled and PriceType is set, so their change
    ''' handlers return early; Read_Table and Flex_Ref then run once, after Auto_Size has loaded the
    ''' field lists.
    ''' </summary>
    Private Sub FrmBAE2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Is_SP = False
        US = ""
        TSFilter = ""

        Auto_Size()

        Read_SType(SType)
        Read_Text(Mensure, "Stock_B", "Mensure")
        Read_Group(SGroup)
        Read_Stock(SStock)
        Read_TSale(PriceType)
        PriceType.Text = Users_PurPriceE

        Is_SP = True

        Read_Table()
        Flex_Ref()
    End Sub

    Private Sub FrmBAE2_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens the filter dialog for layout 116; when it returns PassGo, its SFilter replaces
    ''' TSFilter and the grid is reloaded.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        T_NumRec = 116
        My.Forms.FrmFilterE.ShowDialog(Me)

        If PassGo = True Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Opens the item form for the selected row's Number from hidden column 0; New_Edit(3) follows
    ''' whether P04 is enabled, and Is_Save(3) is cleared so a save can be seen afterwards.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub

        Dim FB4 As New FrmBNE1

        DG.Focus()

        tGroup = SGroup.Text
        GSearch(1) = ""
        New_Edit(3) = P04.Enabled
        Is_Save(3) = False
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)

        ' With Show the call returns at once and Is_Save(3) is read immediately; with ShowDialog
        ' it is read after the form closes.
        If Users_Check(10) = True Then
            FB4.Show(Me)
        Else
            FB4.ShowDialog(Me)
        End If

        If Is_Save(3) = True Then Flex_Ref()
    End Sub

    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Header and Footer are set before printing so the printout carries the title and the
        ' current count and total.
        Header = "* Warehouse Inventory *"
        Footer = TQty.Text & "    " & STotal.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' After the layout dialog for 116 confirms, the field lists, the select list and the grid are
    ''' rebuilt in that order, each step reading what the previous one built.
    ''' </summary>
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 116
        My.Forms.FrmFixedE.ShowDialog(Me)

        If PassGo = True Then
            Get_Fields()
            Read_Table()
            Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        My.Forms.ExpExcelE.DG = DG
        My.Forms.ExpExcelE.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Looks up the selected row in Stock_A by its Number to fill tCode and tGroup before opening
    ''' FrmBAE44; if no row is found they keep their earlier values, while tColor and tMensure are
    ''' always cleared.
    ''' </summary>
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount > 0 Then
            Dim FB44 As New FrmBAE44

            DG.Focus()

            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [Stock_A] Where [Number] = " & DG.Item(0, DG.CurrentRow.Index).Value
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()

                If GDR.HasRows Then
                    tCode = GDR("Code")
                    tGroup = GDR("SGroup")
                End If

                GDR.Close()

            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [Stock_A] Where [Number] = " & DG.Item(0, DG.CurrentRow.Index).Value
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()

                If AccessDR.HasRows Then
                    tCode = AccessDR("Code")
                    tGroup = AccessDR("SGroup")
                End If

                AccessDR.Close()

            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM Stock_A Where Number = " & DG.Item(0, DG.CurrentRow.Index).Value
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()

                If MyDR.HasRows Then
                    tCode = MyDR("Code")
                    tGroup = MyDR("SGroup")
                End If

                MyDR.Close()
            End If

            tColor = ""
            tMensure = ""

            If Users_Check(10) = True Then
                FB44.Show(Me)
            Else
                FB44.ShowDialog(Me)
            End If
        End If
    End Sub

    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        Dim FB7 As New FrmBNE2

        ' The edit form receives the grid through TempDG, and the grid is reloaded whenever that
        ' dialog closes.
        TempDG = DG
        FB7.ShowDialog(Me)
        Flex_Ref()
    End Sub

    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown, SGroup.KeyDown, SName.KeyDown, SStock.KeyDown, SType.KeyDown, Serial.KeyDown, Mensure.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' These checkboxes call Flex_Ref without testing Is_SP, relying on the test inside Flex_Ref.
    ''' </summary>
    Private Sub Check1_CheckedChanged(sender As Object, e As EventArgs) Handles Check1.CheckedChanged, Check2.CheckedChanged, Check3.CheckedChanged, Check5.CheckedChanged
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Check4 switches US between "" and "U", which changes the quantity and filter column names,
    ''' so the select list is rebuilt before reloading.
    ''' </summary>
    Private Sub Check4_CheckedChanged(sender As Object, e As EventArgs) Handles Check4.CheckedChanged
        If Check4.Checked = True Then
            US = ""
        Else
            US = "U"
        End If

        Read_Table()
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Switching options raises this once for the option losing its check and once for the one
    ''' gaining it; testing sender.checked keeps only the second call.
    ''' </summary>
    Private Sub Option1_CheckedChanged(sender As Object, e As EventArgs) Handles Option1.CheckedChanged, Option2.CheckedChanged, Option3.CheckedChanged, Option4.CheckedChanged, Option5.CheckedChanged, Option6.CheckedChanged
        If Is_SP And sender.checked Then
            Read_Table()
            Flex_Ref()
        End If
    End Sub

    Private Sub SGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SGroup.SelectedIndexChanged, SStock.SelectedIndexChanged, SType.SelectedIndexChanged, Mensure.SelectedIndexChanged
        If Is_SP = False Then Exit Sub
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' A new price type changes SPrice1 and SPrice2, so Read_Table must run before reloading.
    ''' </summary>
    Private Sub PriceType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles PriceType.SelectedIndexChanged
        If Is_SP = False Then Exit Sub
        Read_Table()
        Flex_Ref()
    End Sub

    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        ' Enter opens the same item form as P04; SuppressKeyPress stops the grid from also moving
        ' to the next row.
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim FB4 As New FrmBNE1
            tGroup = SGroup.Text
            GSearch(1) = ""
            New_Edit(3) = P04.Enabled
            Is_Save(3) = False
            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)

            If Users_Check(10) = True Then
                FB4.Show(Me)
            Else
                FB4.ShowDialog(Me)
            End If

            If Is_Save(3) = True Then Flex_Ref()
        End If
    End Sub

End Class
