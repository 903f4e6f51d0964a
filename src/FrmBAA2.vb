''' <summary>
''' Shows rows from the Stock_0 or Stock_1 table in the grid DG, filtered by the search boxes, check
''' boxes and option buttons, with a row count and a total value underneath. Get_Fields fills four
''' parallel list boxes with the column layout. Read_Table turns that layout into the SELECT column
''' list STable. Reading_Record builds the WHERE text and its parameter values. Flex_Ref joins these
''' with any TSFilter text, runs the query on the active database and binds the result to DG. Is_SP
''' stays False while Load fills the combo boxes, so their change events cannot query before the
''' layout and column list exist.
''' </summary>
Public Class FrmBAA2
    ''' <summary>
    ''' Reused on every refresh; Flex_Ref clears both its rows and its columns so that DT.Load
    ''' rebuilds the schema to match the current STable.
    ''' </summary>
    Dim DT As New DataTable
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Xi holds the last change in grid width during a resize. W1, W2 and W3 keep the widths that
    ''' Get_Fields found for the Stock, Mensure and Color columns, after permission hiding has been
    ''' applied.
    ''' </summary>
    Dim Xi, W1, W2, W3 As Integer
    ''' <summary>
    ''' The four lists run in parallel: item K of each describes the same grid column. Item 0 is
    ''' always the Number column, with width 0.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' SWhere is written by Reading_Record, STable by Read_Table, and TSFilter by the filter dialog
    ''' in P02. Flex_Ref places TSFilter directly after SWhere.
    ''' </summary>
    Dim TSFilter, SWhere, STable As String
    Dim SValues As New List(Of String)
    Private Function Add_Value(ByVal Value As String) As String
        SValues.Add(Value)
        Return "@P" & (SValues.Count - 1)
    End Function
    ''' <summary>
    ''' Adds one parameter per stored value, named to match its placeholder. Reading_Record adds
    ''' values in the same order their placeholders appear in the text, so the parameters also line
    ''' up for a provider that matches them by position.
    ''' </summary>
    Private Sub Bind_Values(ByVal Cmd As System.Data.Common.DbCommand)
        For I As Integer = 0 To SValues.Count - 1
            Dim Prm As System.Data.Common.DbParameter = Cmd.CreateParameter()
            Prm.ParameterName = "@P" & I
            Prm.Value = SValues(I)
            Cmd.Parameters.Add(Prm)
        Next
    End Sub
    ''' <summary>
    ''' Builds the WHERE text into S1 (Flex_Ref passes SWhere) and refills SValues. Each text box is
    ''' wrapped in % wildcards, so SCode "12" gives Like '%12%'. An empty box gives '%%', which
    ''' matches any non-null value.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        ' Restarts placeholder numbering at @P0, so the names match the fresh parameters that
        ' Bind_Values will create.
        SValues.Clear()
        ' A single search box is tested against two columns, such as NameA or NameE. Its value is
        ' therefore added twice, because each placeholder gets its own parameter.
        S1 = " Where [Code] Like " & Add_Value("%" & SCode.Text & "%") & _
             " And ([NameA] Like " & Add_Value("%" & SName.Text & "%") & _
             " Or [NameE] Like " & Add_Value("%" & SName.Text & "%") & ") And ([Type1] Like " & Add_Value("%" & SType.Text & "%") & _
             " Or [Type2] Like " & Add_Value("%" & SType.Text & "%") & ") And ([Serial1] Like " & Add_Value("%" & Serial.Text & "%") & _
             " Or [Serial2] Like " & Add_Value("%" & Serial.Text & "%") & ")" & _
             " And [NoPec] = 'مخزنية'"

        If Users_CheckL(19) = False Then S1 &= " And [Style] = ''"

        ' Keeps only rows where either column of the pair picked by Option1–Option4 is nonzero. US
        ' chooses between the S… and SU… column sets.
        If Check1.Checked = True Then
            If Option1.Checked = True Then
                S1 &= " And ([S" & US & "FNum1] <> 0 OR [S" & US & "FNum2] <> 0)"
            ElseIf Option2.Checked = True Then
                S1 &= " And ([S" & US & "NumIn1] <> 0 OR [S" & US & "NumIn2] <> 0)"
            ElseIf Option3.Checked = True Then
                S1 &= " And ([S" & US & "NumOut1] <> 0 OR [S" & US & "NumOut2] <> 0)"
            ElseIf Option4.Checked = True Then
                S1 &= " And ([S" & US & "NumNow1] <> 0 OR [S" & US & "NumNow2] <> 0)"
            End If
        End If

        ' If Check2 and Check5 are both checked, Style must be both empty and non-empty, so no
        ' rows come back.
        If Check2.Checked = True Then S1 &= " And Style = ''"
        If Check5.Checked = True Then S1 &= " And Style <> ''"

        ' On SQL Server, Gather is compared with the text 'True'. On the other engines it is
        ' compared with a boolean literal.
        If Check3.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then S1 &= " And [Gather] = 'True'"
        If Check3.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then S1 &= " And [Gather] = True"

        If SGroup.Text <> "" Then S1 &= " And [SGroup] = " & Add_Value(SGroup.Text)
        ' The Stock filter is skipped under Option5, which reads Stock_0. Read_Table also hides
        ' the Stock column in that case.
        If SStock.Text <> "" And Option5.Checked = False Then S1 &= " And [Stock] = " & Add_Value(SStock.Text)
        If Mensure.Text <> "" Then S1 &= " And [Mensure] = " & Add_Value(Mensure.Text)

        If Is_SP = False Then S1 &= " And [Number] = 0"
        If DatabaseType = DatabaseTypes.MySql Then S1 = Replace_MySql(S1)
    End Sub
    ''' <summary>
    ''' Builds STable from Field_List, starting at index 1 because Flex_Ref selects [Number] itself.
    ''' Price and quantity fields are mapped to the real columns chosen by PriceType, US and
    ''' Option1–Option4. Field names marked "N" in Caption1_List are rounded to Users_Digits.
    ''' </summary>
    Private Sub Read_Table()
        STable = ""
        ' Must run first: SPrice1 and SPrice2 are used below and again in Flex_Ref's summary
        ' query.
        Call Get_Prices(PriceType.Text)

        ' If none of Option1–Option4 is checked, SQty1 and SQty2 keep the values they had before.
        If Option1.Checked Then
            SQty1 = "S" & US & "FNum1"
            SQty2 = "S" & US & "FNum2"
        ElseIf Option2.Checked Then
            SQty1 = "S" & US & "NumIn1"
            SQty2 = "S" & US & "NumIn2"
        ElseIf Option3.Checked Then
            SQty1 = "S" & US & "NumOut1"
            SQty2 = "S" & US & "NumOut2"
        ElseIf Option4.Checked Then
            SQty1 = "S" & US & "NumNow1"
            SQty2 = "S" & US & "NumNow2"
        End If

        For K As Integer = 1 To Field_List.Items.Count - 1
            ' Adds a comma only between items, so the list never starts with one.
            If STable <> "" Then STable &= ", "

            If Field_List.Items(K) = "Price1" Then
                STable &= "Round([" & SPrice1 & "], " & Users_Digits & ") AS Price1"
                Caption2_List.Items(K) = PriceType.Text
            ElseIf Field_List.Items(K) = "Price2" Then
                STable &= "Round([" & SPrice2 & "], " & Users_Digits & ") AS Price2"
                Caption2_List.Items(K) = PriceType.Text
            ElseIf Field_List.Items(K) = "Qty1" Then
                STable &= "Round([" & SQty1 & "], " & Users_Digits & ") AS Qty1"
            ElseIf Field_List.Items(K) = "Qty2" Then
                STable &= "Round([" & SQty2 & "], " & Users_Digits & ") AS Qty2"
            ElseIf Field_List.Items(K) = "Total" Then
                STable &= "Round(([" & SQty1 & "] * [" & SPrice1 & "]) + " & _
                          "([" & SQty2 & "] * [" & SPrice2 & "]), " & Users_Digits & ") AS Total"
            ElseIf Caption1_List.Items(K) = "N" Then
                STable &= "Round([" & Field_List.Items(K) & "], " & Users_Digits & ")"
            Else
                STable &= "[" & Field_List.Items(K) & "]"
            End If

            ' Option5 hides the Stock column by setting its width to 0, and Option6 restores the
            ' W1 width saved by Get_Fields. This means Get_Fields must have run before Read_Table.
            If Option5.Checked = True Then
                If Field_List.Items(K) = "Stock" Then Width_List.Items(K) = 0
            ElseIf Option6.Checked = True Then
                If Field_List.Items(K) = "Stock" Then Width_List.Items(K) = W1
            End If
            If Field_List.Items(K) = "Mensure" Then Width_List.Items(K) = W2

        Next

        If DatabaseType = DatabaseTypes.MySql Then STable = Replace_MySql(STable)
    End Sub
    ''' <summary>
    ''' Resets the four layout lists, seeds item 0 as a hidden Number column, and loads layout 16
    ''' through Read_Records. It then hides columns by setting their width to 0 according to the
    ''' user's checks.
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
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 16)

        For J As Integer = 0 To Field_List.Items.Count - 1
            ' When Balance_Stock is False, every quantity column is hidden.
            If Users_CheckL(Enum_CheckL.Balance_Stock) = False Then
                If Field_List.Items(J) = "SNumIn1" Or Field_List.Items(J) = "SNumOut1" Or Field_List.Items(J) = "SNumNow1" Or Field_List.Items(J) = "SFNum1" Or Field_List.Items(J) = "SNumIn2" Or Field_List.Items(J) = "SNumOut2" Or Field_List.Items(J) = "SNumNow2" Or Field_List.Items(J) = "SFNum2" Or Field_List.Items(J) = "Qty1" Or Field_List.Items(J) = "Qty2" Then Width_List.Items(J) = 0
            End If

            ' SSolRet appears in both this list and the Users_CheckL(18) list, so either check
            ' being False hides it.
            If Users_CheckL(17) = False Then
                If Field_List.Items(J) = "Pur01" Or Field_List.Items(J) = "Pur02" Or Field_List.Items(J) = "Pur03" Or Field_List.Items(J) = "Pur04" Or Field_List.Items(J) = "Pur05" Or Field_List.Items(J) = "Pur06" Or Field_List.Items(J) = "Pur11" Or Field_List.Items(J) = "Pur12" Or Field_List.Items(J) = "Pur13" Or Field_List.Items(J) = "Pur14" Or Field_List.Items(J) = "Pur15" Or Field_List.Items(J) = "Pur16" Or Field_List.Items(J) = "PurF11" Or Field_List.Items(J) = "PurF12" Or Field_List.Items(J) = "PurF21" Or Field_List.Items(J) = "PurF22" Or Field_List.Items(J) = "SRased1" Or Field_List.Items(J) = "SSolRet" Then Width_List.Items(J) = 0
            End If

            If Users_CheckL(18) = False Then
                If Field_List.Items(J) = "Sale01" Or Field_List.Items(J) = "Sale02" Or Field_List.Items(J) = "Sale03" Or Field_List.Items(J) = "Sale04" Or Field_List.Items(J) = "Sale05" Or Field_List.Items(J) = "Sale06" Or Field_List.Items(J) = "Sale11" Or Field_List.Items(J) = "Sale12" Or Field_List.Items(J) = "Sale13" Or Field_List.Items(J) = "Sale14" Or Field_List.Items(J) = "Sale15" Or Field_List.Items(J) = "Sale16" Or Field_List.Items(J) = "LSale1" Or Field_List.Items(J) = "OSale1" Or Field_List.Items(J) = "WSale1" Or Field_List.Items(J) = "ASale1" Or Field_List.Items(J) = "LSale2" Or Field_List.Items(J) = "OSale2" Or Field_List.Items(J) = "WSale2" Or Field_List.Items(J) = "ASale2" Or Field_List.Items(J) = "SRased2" Or Field_List.Items(J) = "SSolRet" Then Width_List.Items(J) = 0
            End If

            ' Price1, Price2 and Total are hidden only when both checks are False.
            If Users_CheckL(17) = False And Users_CheckL(18) = False Then
                If Field_List.Items(J) = "Price1" Or Field_List.Items(J) = "Price2" Or Field_List.Items(J) = "Total" Then Width_List.Items(J) = 0
            End If

            ' Hides Type2 and the columns whose names end in 2.
            If Users_Check(9) = False Then
                If Field_List.Items(J) = "SNumIn2" Or Field_List.Items(J) = "SNumOut2" Or Field_List.Items(J) = "SNumNow2" Or Field_List.Items(J) = "SFNum2" Or Field_List.Items(J) = "Price2" Or Field_List.Items(J) = "Type2" Or Field_List.Items(J) = "Qty2" Then Width_List.Items(J) = 0
            End If

            ' Widths are captured after hiding, so a Stock column hidden by permission stays at
            ' width 0 even when Option6 restores W1.
            If Field_List.Items(J) = "Stock" Then W1 = Width_List.Items(J)
            If Field_List.Items(J) = "Mensure" Then W2 = Width_List.Items(J)
            If Field_List.Items(J) = "Color" Then W3 = Width_List.Items(J)
        Next
    End Sub
    ''' <summary>
    ''' Loads the layout through Get_Fields, which Read_Table depends on, then fits the form inside
    ''' the main window.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next

        Call Get_Fields()

        Me.Top = 5
        Me.Left = 5
        Me.Width = FrmMain.ToolStrip1.Width - 10
        Me.Height = FrmMain.Height - 20

        Check2.Visible = Users_CheckL(19)
    End Sub
    ''' <summary>
    ''' Xi is the change in grid width, and most controls shift by that amount. For example, if the
    ''' grid grows by 100, GroupBox3 moves 100 to the right while Label4 and Mensure move 50.
    ''' </summary>
    Private Sub FrmBAA2_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        Xi = DG.Width
        DG.Width = Me.Width - 40
        Xi = DG.Width - Xi

        GroupBox1.Width += Xi
        GroupBox2.Width += Xi
        GroupBox3.Left += Xi
        GroupBox4.Left += Xi
        Label2.Left += Xi
        SGroup.Left += Xi
        Label5.Left += Xi
        SStock.Left += Xi
        Label3.Left += Xi
        Serial.Left += Xi
        Label4.Left += Xi / 2
        Mensure.Left += Xi / 2
        Label14.Left += Xi / 2
        SType.Left += Xi / 2
        Label11.Left += Xi
        SCode.Left += Xi
        Label12.Left += Xi
        SName.Width += Xi
        SubTotal.Width += Xi
        ' Gives the grid the height left after the tool strip, both group boxes and the SubTotal
        ' bar, less a fixed margin of 68.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - GroupBox2.Height - 68
        TQty.Width = SubTotal.Width / 3
        STotal.Width = SubTotal.Width / 3
    End Sub

    ''' <summary>
    ''' P08 is set after the If, so it follows its check even when the grid is empty, replacing the
    ''' False set inside the Else branch.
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
    ''' Rebuilds the filter, reloads DT from Stock_0 (Option5) or Stock_1 (Option6) on the active
    ''' engine, then runs a second query on the same command for the count and total value.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error GoTo Flex_Err
        Dim SCmd As String = "", ErrText As String = ""
        ' Returns without querying while Load is still filling the combo boxes.
        If Is_SP = False Then Exit Sub

        Me.Cursor = Cursors.WaitCursor
        Call Reading_Record(SWhere)
        ' Detaches the grid before clearing DT. Dropping the columns lets DT.Load create columns
        ' for the current STable.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        DT.Columns.Clear()

        If DatabaseType = DatabaseTypes.SQLServer Then
            If Option5.Checked = True Then
                GSQLCmd = New SqlClient.SqlCommand("SELECT [Number], " & STable & " FROM Stock_0" & SWhere & TSFilter & " Order By [SGroup], [Code]", GSQLConnection)
            ElseIf Option6.Checked = True Then
                GSQLCmd = New SqlClient.SqlCommand("SELECT [Number], " & STable & " FROM Stock_1" & SWhere & TSFilter & " Order By [SGroup], [Code], [Stock]", GSQLConnection)
            End If
            ' Parameters must be bound before ExecuteReader. The summary query below reuses this
            ' command, and its parameters, because it repeats the same SWhere placeholders.
            Call Bind_Values(GSQLCmd)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            Call S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            If Option5.Checked = True Then
                AccessCmd = New OleDb.OleDbCommand("SELECT [Number], " & STable & " FROM Stock_0" & SWhere & TSFilter & " Order By [SGroup], [Code]", AccessConnection)
            ElseIf Option6.Checked = True Then
                AccessCmd = New OleDb.OleDbCommand("SELECT [Number], " & STable & " FROM Stock_1" & SWhere & TSFilter & " Order By [SGroup], [Code], [Stock]", AccessConnection)
            End If
            Call Bind_Values(AccessCmd)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            Call S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            If Option5.Checked = True Then
                MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT Number, " & STable & " FROM Stock_0" & SWhere & TSFilter & " Order By SGroup, Code", MySQLConnection)
            ElseIf Option6.Checked = True Then
                MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT Number, " & STable & " FROM Stock_1" & SWhere & TSFilter & " Order By SGroup, Code, Stock", MySQLConnection)
            End If
            Call Bind_Values(MySQLCmd)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            Call S_Enabled()
        End If

        Call Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)

        ' The summary runs only when there are rows. An empty result shows 0 in both labels.
        If DG.RowCount > 0 Then
            ' SCmd first holds only the table suffix, then is replaced by the full summary query.
            If Option5.Checked = True Then SCmd = "0"
            If Option6.Checked = True Then SCmd = "1"

            ' Users_Check(33) decides whether the value is multiplied or divided by SolM. For
            ' example, qty 10 at price 2 with SolM 5 gives 100 when multiplied and 4 when divided.
            If Users_Check(33) = True Then
                SCmd = "Select Count([Number]) AS CNumber, Sum(((" & SQty1 & " * " & SPrice1 & ") + (" & SQty2 & " * " & SPrice2 & ")) * [SolM]) AS STotal From Stock_" & SCmd & SWhere & TSFilter
            Else
                SCmd = "Select Count([Number]) AS CNumber, Sum(((" & SQty1 & " * " & SPrice1 & ") + (" & SQty2 & " * " & SPrice2 & ")) / [SolM]) AS STotal From Stock_" & SCmd & SWhere & TSFilter
            End If

            If DatabaseType = DatabaseTypes.SQLServer Then
                ' Changing only CommandText keeps the parameters bound above, which the summary's
                ' SWhere placeholders need.
                GSQLCmd.CommandText = SCmd
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                TQty.Text = "عدد المواد : " & GDR.Item("CNumber")
                STotal.Text = "القيمة الإجمالية : " & Math.Round(GDR.Item("STotal"), Users_Digits) & " " & Users_Money
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = SCmd
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                TQty.Text = "عدد المواد : " & AccessDR.Item("CNumber")
                STotal.Text = "القيمة الإجمالية : " & Math.Round(AccessDR.Item("STotal"), Users_Digits) & " " & Users_Money
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                ' The summary text is passed through Replace_MySql, as SWhere and STable were.
                MySQLCmd.CommandText = Replace_MySql(SCmd)
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                TQty.Text = "عدد المواد : " & MyDR.Item("CNumber")
                STotal.Text = "القيمة الإجمالية : " & Math.Round(MyDR.Item("STotal"), Users_Digits) & " " & Users_Money
                MyDR.Close()
            End If
        Else
            TQty.Text = "عدد المواد : 0"
            STotal.Text = "القيمة الإجمالية : 0"
        End If

        ' Empties the collection so the next Bind_Values starts with no parameters from this run.
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.Parameters.Clear()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.Parameters.Clear()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.Parameters.Clear()
        End If

        Me.Cursor = Cursors.Default
        Exit Sub
Flex_Err:
        ' The reader is closed before the message, whose wait lets other refreshes run.
        ErrText = Err.Description
        ' Resume clears the error state before the cleanup code runs.
        Resume Flex_Close
Flex_Close:
        ' Cleanup continues even if a reader was never opened or is already closed.
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then
            GDR.Close()
            GSQLCmd.Parameters.Clear()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessDR.Close()
            AccessCmd.Parameters.Clear()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MyDR.Close()
            MySQLCmd.Parameters.Clear()
        End If
        Me.Cursor = Cursors.Default
        MsgBox(ErrText, MsgBoxStyle.Critical)
    End Sub
    ''' <summary>
    ''' Sets the grid-wide colours on every formatting call: pink rows alternating with white.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Pink
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub FrmBAA2_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Order matters here. Auto_Size runs Get_Fields, then the combo boxes are filled while Is_SP
    ''' is False, then Read_Table and Flex_Ref run. PriceType is set before Is_SP becomes True, so
    ''' its change handler does not rebuild the table.
    ''' </summary>
    Private Sub FrmBAA2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Is_SP = False
        ' Starts with the S… column set, which matches the Check4-checked state.
        US = ""
        TSFilter = ""

        Call Auto_Size()
        Call Read_SType(SType)
        Call Read_Text(Mensure, "Stock_B", "Mensure")
        Call Read_Group(SGroup)
        Call Read_Stock(SStock)
        Call Read_TSale(PriceType)
        PriceType.Text = Users_PurPrice

        Is_SP = True
        Call Read_Table()
        Call Flex_Ref()
    End Sub
    Private Sub FrmBAA2_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' The dialog reads T_NumRec 16 and reports back through the shared PassGo and SFilter, which
    ''' become TSFilter.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        T_NumRec = 16
        FrmFilterA.ShowDialog(Me)

        If PassGo = True Then
            TSFilter = SFilter
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Runs for both the button and a double-click on the grid. The selected row's Number, in
    ''' column 0, is passed through T_NumRec, and P04.Enabled decides New_Edit(3).
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub

        Dim MyFrm As New FrmBNA1
        DG.Focus()

        tGroup = SGroup.Text
        GSearch(1) = ""

        New_Edit(3) = P04.Enabled
        Is_Save(3) = False
        ' Val turns the cell into a number; an empty cell gives 0.
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        ' With Show, the call returns at once while Is_Save(3) is still False, so the refresh
        ' below happens only after a modal edit.
        If Users_Check(10) = True Then
            MyFrm.Show(Me)
        Else
            MyFrm.ShowDialog(Me)
        End If

        If Is_Save(3) = True Then Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Header and Footer are shared values set before printing; the footer joins the count and
    ''' total labels.
    ''' </summary>
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Header = "* جرد المستودعات *"
        Footer = TQty.Text & "    " & STotal.Text
        Call ClassPrinterA.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' After the layout dialog succeeds, the order Get_Fields, Read_Table, Flex_Ref is needed
    ''' because Read_Table reads the lists and W1/W2 that Get_Fields fills.
    ''' </summary>
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 16
        FrmFixedA.ShowDialog(Me)

        If PassGo = True Then
            Call Get_Fields()
            Call Read_Table()
            Call Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelA.DG = DG
        ExpExcelA.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Looks up Code and SGroup for the selected Number in Stock_A by reusing the shared command.
    ''' If no row matches, tCode and tGroup keep their previous values.
    ''' </summary>
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount <= 0 Then Exit Sub
        Dim MyFrm As New FrmBAA44
        DG.Focus()

        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM [Stock_A] Where [Number] = " & DG.Item(0, DG.CurrentRow.Index).Value
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            If GDR.HasRows = True Then
                tCode = GDR.Item("Code")
                tGroup = GDR.Item("SGroup")
            End If
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [Stock_A] Where [Number] = " & DG.Item(0, DG.CurrentRow.Index).Value
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If AccessDR.HasRows = True Then
                tCode = AccessDR.Item("Code")
                tGroup = AccessDR.Item("SGroup")
            End If
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM Stock_A Where Number = " & DG.Item(0, DG.CurrentRow.Index).Value
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            If MyDR.HasRows = True Then
                tCode = MyDR.Item("Code")
                tGroup = MyDR.Item("SGroup")
            End If
            MyDR.Close()
        End If

        tColor = "" : tMensure = ""
        If Users_Check(10) = True Then
            MyFrm.Show(Me)
        Else
            MyFrm.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' The grid is handed over through TempDG, and the view is refreshed after the dialog closes,
    ''' whatever its result.
    ''' </summary>
    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        Dim MyFrm As New FrmBNA2
        TempDG = DG
        MyFrm.ShowDialog(Me)
        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Pressing Enter in any of the seven search boxes refreshes; Flex_Ref itself skips the refresh
    ''' during load.
    ''' </summary>
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown, SType.KeyDown, Mensure.KeyDown, Serial.KeyDown, SGroup.KeyDown, SStock.KeyDown
        If e.KeyCode = Keys.Enter Then Call Flex_Ref()
    End Sub


    Private Sub Check1_CheckedChanged(sender As Object, e As EventArgs) Handles Check1.CheckedChanged, Check2.CheckedChanged, Check3.CheckedChanged, Check5.CheckedChanged
        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Switching US renames every quantity column, for example SFNum1 to SUFNum1 when Check4 is
    ''' cleared. Read_Table must rebuild STable before the refresh.
    ''' </summary>
    Private Sub Check4_CheckedChanged(sender As Object, e As EventArgs) Handles Check4.CheckedChanged
        If Check4.Checked = True Then
            US = ""
        Else
            US = "U"
        End If

        Call Read_Table()
        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Each radio change raises the event for both the cleared and the newly checked button. Acting
    ''' only for the checked one avoids a double refresh.
    ''' </summary>
    Private Sub Option1_CheckedChanged(sender As Object, e As EventArgs) Handles Option1.CheckedChanged, Option2.CheckedChanged, Option3.CheckedChanged, Option4.CheckedChanged, Option5.CheckedChanged, Option6.CheckedChanged
        If Is_SP And sender.checked Then
            Call Read_Table()
            Call Flex_Ref()
        End If
    End Sub

    Private Sub SGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SGroup.SelectedIndexChanged, SStock.SelectedIndexChanged, SType.SelectedIndexChanged, Mensure.SelectedIndexChanged
        If Is_SP = False Then Exit Sub
        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' The price type sets SPrice1 and SPrice2, which are built into STable, so Read_Table must run
    ''' before the refresh.
    ''' </summary>
    Private Sub PriceType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles PriceType.SelectedIndexChanged
        If Is_SP = False Then Exit Sub
        Call Read_Table()
        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' This repeats P04's open-for-edit steps. SuppressKeyPress stops the grid from moving to the
    ''' next row, so CurrentRow stays on the selected item.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True

            Dim MyFrm As New FrmBNA1
            tGroup = SGroup.Text
            GSearch(1) = ""

            New_Edit(3) = P04.Enabled
            Is_Save(3) = False

            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            If Users_Check(10) = True Then
                MyFrm.Show(Me)
            Else
                MyFrm.ShowDialog(Me)
            End If

            If Is_Save(3) = True Then Call Flex_Ref()
        End If
    End Sub
End Class
