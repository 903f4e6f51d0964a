Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient

''' <summary>
''' Lists stock items from table Stock_A in a grid, filtered by the search boxes, combo boxes and
''' check boxes, and lets the user add, edit, delete, print, export and mark items. Get_Fields
''' builds parallel lists of field names, captions and widths, and hides columns the user may not
''' see. Read_Table turns those lists into a SELECT column list, mapping Price1 and Price2 to the
''' columns of the chosen sale price, and Reading_Record turns the filter controls into a WHERE
''' clause. Flex_Ref joins both with any extra filter, runs the query on whichever of SQL Server,
''' Access or MySQL is active, and binds the result. Is_SP stays False while Load fills the
''' controls, so events raised during filling do not query before Read_Table has run.
''' </summary>
Public Class FrmBAA1
    ''' <summary>
    ''' Shared loop counter, also reused in FrmBAA1_SizeChanged to hold the change in width.
    ''' </summary>
    Dim Xi As Integer
    Dim DS As New DataSet
    ''' <summary>
    ''' Result table bound to the grid; Flex_Ref replaces it on each refresh and FormClosing clears
    ''' it.
    ''' </summary>
    Dim DT As New DataTable
    ''' <summary>
    ''' Gate for refreshing: Flex_Ref and the selection handlers return at once while it is False,
    ''' which Load relies on while it fills the combo boxes.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' These four ListBoxes serve only as parallel lists: index i of each describes the same grid
    ''' column, so their items must be added, cleared and reordered together.
    ''' </summary>
    Dim Width_List As New System.Windows.Forms.ListBox
    Dim Field_List As New System.Windows.Forms.ListBox
    Dim Caption1_List As New System.Windows.Forms.ListBox
    Dim Caption2_List As New System.Windows.Forms.ListBox
    ''' <summary>
    ''' Extra condition from the filter dialog (P02); it is appended as is right after SWhere, with
    ''' no separator added.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' WHERE clause from the last refresh; P12 and P13 reuse it, so they follow the filter as last
    ''' queried rather than any later edits to the controls.
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' Column list without Number, which Flex_Ref puts first itself.
    ''' </summary>
    Dim STable As String
    Private Sub Reading_Record(ByRef S1 As String)
        '  ================================================= 
        On Error Resume Next

        ' Every text filter is wrapped in Like '%...%', so an empty box matches any value, and
        ' single quotes are doubled; SCode "A'1" gives [Code] Like '%A''1%'. The name is tried
        ' against NameA or NameE, the type against Type1 or Type2, the serial against Serial1 or
        ' Serial2.
        S1 = " Where [Code] Like '%" & Replace(SCode.Text, "'", "''") & "%'" &
             " And ([NameA] Like '%" & Replace(SName.Text, "'", "''") & "%'" &
             " Or [NameE] Like '%" & Replace(SName.Text, "'", "''") & "%')" &
             " And [Quality] Like '%" & Replace(Quality.Text, "'", "''") & "%'" &
             " And ([Type1] Like '%" & Replace(SType.Text, "'", "''") & "%'" &
             " Or [Type2] Like '%" & Replace(SType.Text, "'", "''") & "%')" &
             " And ([Serial1] Like '%" & Replace(Serial.Text, "'", "''") & "%'" &
             " Or [Serial2] Like '%" & Replace(Serial.Text, "'", "''") & "%')"

        If Style.Checked Then
            S1 = S1 & " And Style = ''"
        End If

        ' Without permission 19 only rows with an empty Style are listed, whatever the Style box
        ' says; Auto_Size also hides that box for such users.
        If Users_CheckL(19) = False Then S1 = S1 & " And [Style] = ''"

        If Check1.Checked Then
            S1 = S1 & " And ([NumNow1] <> 0 Or [NumNow2] <> 0)"
        End If
        ' The Boolean is concatenated as text: on SQL Server it is quoted, giving [Gather] =
        ' 'True', on the other engines it stays bare, giving [Gather] = True.
        If Check3.Checked And DatabaseType = DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Gather] = '" & True & "'"
        End If
        If Check3.Checked And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Gather] = " & True
        End If
        If Check4.Checked Then
            S1 = S1 & " And [SSelect] = '" & "X" & "'"
        End If
        If Check5.Checked Then
            ' Keeps rows whose NoPec equals the fixed text and whose total quantity is below
            ' NumLow, where total is NumNow1 + NumNow2 * NumType; with NumNow1 = 2, NumNow2 = 3
            ' and NumType = 12 the total is 38, so the row shows only if NumLow is above 38.
            S1 = S1 & " And [NoPec] = '" & "مخزنية" & "'" & " And ([NumNow1] + ([NumNow2] * [NumType])) < [NumLow]"
        End If

        ' Combo filters use exact equality and are added only when a value is chosen, unlike the
        ' Like filters above.
        If Place.Text <> "" Then
            S1 = S1 & " And [Place] = '" & Replace(Place.Text, "'", "''") & "'"
        End If

        If SGroup.Text <> "" Then
            S1 = S1 & " And [SGroup] = '" & Replace(SGroup.Text, "'", "''") & "'"
        End If
        If Mensure.Text <> "" Then
            S1 = S1 & " And [Mensure] = '" & Replace(Mensure.Text, "'", "''") & "'"
        End If

        If Is_SP = False Then S1 = S1 & " And [Number] = " & 0

        ' MySQL queries in this form are written without square brackets, so the bracketed clause
        ' is passed through Replace_MySql on that engine.
        If DatabaseType = DatabaseTypes.MySql Then S1 = Replace_MySql(S1)
    End Sub
    ''' <summary>
    ''' Builds STable from Field_List; Get_Fields must have run first, and Read_Table must run again
    ''' whenever the fields or the sale price change.
    ''' </summary>
    Private Sub Read_Table()
        '  =====================================================
        STable = ""
        ' SPrice1 and SPrice2 are read right after this call, so the call must come before the
        ' loop.
        Get_Prices(SalePrice.Text)
        ' Starts at 1 because index 0 is the Number entry that Get_Fields always adds first and
        ' Flex_Ref selects separately.
        For Xi = 1 To Field_List.Items.Count - 1
            If STable <> "" Then STable = STable & ", "
            ' The chosen price column is aliased back to Price1 or Price2, so grid column names
            ' stay the same for any sale price, and its caption becomes the sale price name; with
            ' fields Number, Code, Price1 the result is "[Code], [<SPrice1 column>] AS Price1".
            If Field_List.Items(Xi) = "Price1" Then
                STable = STable & "[" & SPrice1 & "] AS Price1"
                Caption2_List.Items(Xi) = SalePrice.Text
            Else
                If Field_List.Items(Xi) = "Price2" Then
                    STable = STable & "[" & SPrice2 & "] AS Price2"
                    Caption2_List.Items(Xi) = SalePrice.Text
                Else
                    STable = STable & "[" & Field_List.Items(Xi) & "]"
                End If
            End If
        Next Xi

        If DatabaseType = DatabaseTypes.MySql Then
            STable = Replace_MySql(STable)
        End If
    End Sub
    Private Sub Get_Fields()
        ' ==================================================
        ' يبني هذا الاجراء قائمة باسماء الحقول المراد عرضها باالجدول
        '  ================================================= 
        On Error Resume Next
        ' The four lists are cleared and filled in step so their indexes keep matching.
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        ' Index 0 is the Number key with width 0 and empty captions: it is fetched for every row
        ' but not shown.
        Field_List.Items.Add("Number")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 3)

        ' Columns are hidden by setting their width to 0 rather than removed, so the indexes stay
        ' aligned and Read_Table still selects them.
        For Xi = 0 To Field_List.Items.Count - 1
            If Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = False And Field_List.Items(Xi) = "SolRet" Then
                Width_List.Items(Xi) = 0
            End If
            If Users_CheckL(Enum_CheckL.Balance_Stock) = False Then
                If Field_List.Items(Xi) = "NumIn1" Or Field_List.Items(Xi) = "NumOut1" Or
                      Field_List.Items(Xi) = "NumNow1" Or Field_List.Items(Xi) = "FNum1" Or
                      Field_List.Items(Xi) = "NumIn2" Or Field_List.Items(Xi) = "NumOut2" Or
                      Field_List.Items(Xi) = "NumNow2" Or Field_List.Items(Xi) = "FNum2" Then
                    Width_List.Items(Xi) = 0
                End If
            End If
            If Users_CheckL(17) = False Then
                If Field_List.Items(Xi) = "Pur01" Or
                       Field_List.Items(Xi) = "Pur02" Or
                       Field_List.Items(Xi) = "Pur03" Or
                       Field_List.Items(Xi) = "Pur04" Or
                       Field_List.Items(Xi) = "Pur05" Or
                       Field_List.Items(Xi) = "Pur06" Or
                       Field_List.Items(Xi) = "Pur11" Or
                       Field_List.Items(Xi) = "Pur12" Or
                       Field_List.Items(Xi) = "Pur13" Or
                       Field_List.Items(Xi) = "Pur14" Or
                       Field_List.Items(Xi) = "Pur15" Or
                       Field_List.Items(Xi) = "Pur16" Or
                       Field_List.Items(Xi) = "PurF11" Or
                       Field_List.Items(Xi) = "PurF12" Or
                       Field_List.Items(Xi) = "PurF21" Or
                       Field_List.Items(Xi) = "PurF22" Or
                       Field_List.Items(Xi) = "Rased1" Then
                    Width_List.Items(Xi) = 0
                End If
            End If
            If Users_CheckL(18) = False Then
                If Field_List.Items(Xi) = "Sale01" Or
                       Field_List.Items(Xi) = "Sale02" Or
                       Field_List.Items(Xi) = "Sale03" Or
                       Field_List.Items(Xi) = "Sale04" Or
                       Field_List.Items(Xi) = "Sale05" Or
                       Field_List.Items(Xi) = "Sale06" Or
                       Field_List.Items(Xi) = "Sale11" Or
                       Field_List.Items(Xi) = "Sale12" Or
                       Field_List.Items(Xi) = "Sale13" Or
                       Field_List.Items(Xi) = "Sale14" Or
                       Field_List.Items(Xi) = "Sale15" Or
                       Field_List.Items(Xi) = "Sale16" Or
                       Field_List.Items(Xi) = "LSale1" Or
                       Field_List.Items(Xi) = "OSale1" Or
                       Field_List.Items(Xi) = "WSale1" Or
                       Field_List.Items(Xi) = "ASale1" Or
                       Field_List.Items(Xi) = "LSale2" Or
                       Field_List.Items(Xi) = "OSale2" Or
                       Field_List.Items(Xi) = "WSale2" Or
                       Field_List.Items(Xi) = "ASale2" Or
                       Field_List.Items(Xi) = "Rased2" Then
                    Width_List.Items(Xi) = 0
                End If
            End If

            ' Price columns are hidden only when both permission 17 and permission 18 are denied;
            ' either one alone keeps them visible.
            If Users_CheckL(17) = False And Users_CheckL(18) = False Then
                If Field_List.Items(Xi) = "Price1" Or Field_List.Items(Xi) = "Price2" Then
                    Width_List.Items(Xi) = 0
                End If
            End If

            ' Users_Check(9), not Users_CheckL, controls the group of columns ending in 2,
            ' including Price2 and Type2.
            If Users_Check(9) = False Then
                If Field_List.Items(Xi) = "NumIn2" Or
                   Field_List.Items(Xi) = "NumOut2" Or
                   Field_List.Items(Xi) = "NumNow2" Or
                   Field_List.Items(Xi) = "FNum2" Or
                   Field_List.Items(Xi) = "Price2" Or
                   Field_List.Items(Xi) = "Type2" Then
                    Width_List.Items(Xi) = 0
                End If
            End If
        Next Xi
    End Sub
    ''' <summary>
    ''' Get_Fields runs first so the field lists exist before Load calls Read_Table; setting Width
    ''' and Height then raises SizeChanged, which lays out the controls.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next

        Get_Fields()

        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        Style.Visible = Users_CheckL(19)
    End Sub
    ''' <summary>
    ''' Works from the change in GroupBox1 width rather than absolute positions: if GroupBox1 goes
    ''' from 760 to 860, Xi is 100, so DG, SName, Quality and SubTotal grow by 100 and the labels
    ''' and SCode shift right by 100.
    ''' </summary>
    Private Sub FrmBAA1_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        '  ================================================= 
        On Error Resume Next
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi
        ' ==================================
        DG.Width = DG.Width + Xi
        Label4.Left = Label4.Left + Xi
        SCode.Left = SCode.Left + Xi
        Label5.Left = Label5.Left + Xi
        SName.Width = SName.Width + Xi
        Label3.Left = Label3.Left + Xi
        Quality.Width = Quality.Width + Xi
        SubTotal.Width = SubTotal.Width + Xi
        ' ==================================
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        ' ==================================
        TQty.Width = SubTotal.Width / 3
        ' ==================================
    End Sub
    ''' <summary>
    ''' Row actions stay disabled when the grid is empty; adding (P05) depends only on its
    ''' permission.
    ''' </summary>
    Private Sub S_Enabled()
        '  ================================================= 
        On Error Resume Next

        P05.Enabled = Users_CheckL(13)
        If DG.RowCount > 0 Then
            P03.Enabled = Users_CheckL(14)

            P04.Enabled = Users_CheckL(12)
            P06.Enabled = Users_CheckL(15)

            P09.Enabled = Users_CheckL(15)
            P11.Enabled = Users_CheckL(161)
            P12.Enabled = Users_CheckL(15)

            P13.Enabled = Users_CheckL(12)
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P13.Enabled = False
            P11.Enabled = False
            P12.Enabled = False
        End If
        ' Assigned after the If, so P08 ends up depending only on its permission, even when the
        ' grid is empty.
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)

    End Sub
    Private Sub Flex_Ref()
        ' ==================================================
        ' يقوم هذا الاجراء بملئ الجدول بالبيانات
        ' ==================================================
        On Error Resume Next
        Dim ErrText As String = ""
        ' Returns while Load is still filling the controls, before STable exists.
        If Is_SP = False Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        '=======================

        Reading_Record(SWhere)

        ' The old binding is removed before DT is replaced, so the grid is never bound to a table
        ' that is being reloaded.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        DT = New DataTable
        ' Cleared so that only an error raised by the query below reaches ErrText.
        Err.Clear()
        '  ============================================
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Query = Number + STable + SWhere + TSFilter, ordered by group then code; GSearch(1)
            ' gets the same query with Number alone.
            GSQLCmd = New SqlCommand("SELECT [Number], " & STable & " FROM Stock_A" & SWhere & TSFilter & " Order By [SGroup], [Code]", GSQLConnection)
            GSearch(1) = "SELECT [Number] FROM Stock_A" & SWhere & TSFilter & " Order By [SGroup], [Code]"

            GDR = GSQLCmd.ExecuteReader
            ' Taken right after ExecuteReader because, under Resume Next, a later failing line
            ' would overwrite Err; the grid is still bound to whatever loaded.
            If Err.Number <> 0 Then ErrText = Err.Description
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()

            S_Enabled()

        Else
            If DatabaseType = DatabaseTypes.Access Then
                AccessCmd = New OleDbCommand("SELECT [Number], " & STable & " FROM Stock_A" & SWhere & TSFilter & " Order By [SGroup], [Code]", AccessConnection)
                GSearch(1) = "SELECT [Number] FROM Stock_A" & SWhere & TSFilter & " Order By [SGroup], [Code]"

                AccessDR = AccessCmd.ExecuteReader
                If Err.Number <> 0 Then ErrText = Err.Description
                DT.Load(AccessDR)
                DG.DataSource = DT
                AccessDR.Close()

                S_Enabled()
            Else
                If DatabaseType = DatabaseTypes.MySql Then

                    MySQLCmd = New MySqlCommand("SELECT Number, " & STable & " FROM Stock_A" & SWhere & TSFilter & " Order By SGroup, Code", MySQLConnection)
                    GSearch(1) = "SELECT Number FROM Stock_A" & SWhere & TSFilter & " Order By SGroup, Code"

                    MyDR = MySQLCmd.ExecuteReader
                    If Err.Number <> 0 Then ErrText = Err.Description
                    DT.Load(MyDR)
                    DG.DataSource = DT
                    MyDR.Close()

                    S_Enabled()
                End If
            End If
        End If
        '  ============================================
        If ErrText <> "" Then MsgBox(ErrText, MsgBoxStyle.Critical, STitle)
        ' Applies Caption2_List, including sale price captions set by Read_Table, and Width_List,
        ' which turns hidden columns to width 0.
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)
        '  ============================================
        If DG.RowCount > 0 Then
            TQty.Text = "عدد المواد : " & DG.Rows.Count
        Else
            TQty.Text = "عدد المواد : 0"
        End If
        Me.Cursor = Cursors.Default
        '  ============================================
    End Sub


    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting

        ' Sets the grid colors on every cell format: plain rows violet, alternate rows white.
        DG.DefaultCellStyle.BackColor = Color.Violet
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Escape closes the form and F5 reruns Flex_Ref.
    ''' </summary>
    Private Sub FrmBAA1_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        Else
            If e.KeyCode = Keys.F5 Then Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Order matters: SSelect marks are cleared first, Is_SP is False while the combos and
    ''' SalePrice are filled so their events do nothing, Auto_Size builds the fields, and only then
    ''' are Is_SP set, the columns built and the grid filled.
    ''' </summary>
    Private Sub FrmBAA1_Load(sender As Object, e As EventArgs) Handles Me.Load
        '  ============================================
        Data_UpDate("Stock_A", "[SSelect] = ''", "")
        Is_SP = False
        TSFilter = ""
        Read_Group(SGroup)
        Read_Mensure(Mensure)
        Read_SType(SType)
        Read_TSale(SalePrice)
        Auto_Size()
        SalePrice.Text = Users_SalePrice
        Read_Text(Place, "Stock_W", "UserName")
        Is_SP = True
        Read_Table()
        Flex_Ref()
        '  ============================================
    End Sub

    Private Sub FrmBAA1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Me.DT.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' T_NumRec = 3 is passed to the filter form through the shared variable; on PassGo its SFilter
    ''' becomes TSFilter and stays in effect for every later refresh.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        T_NumRec = 3
        FrmFilterA.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        On Error Resume Next

        ' MsgBox returns 6 for Yes; without confirmation enabled T_NumRec is set to 6 directly so
        ' both paths run the same deletion.
        If Users_Check(1) = True Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle)
        Else
            T_NumRec = 6
        End If

        If T_NumRec = 6 Then
            '======================================
            Me.Cursor = Cursors.WaitCursor

            Open_Net()
            Dim dr As DataGridViewRow
            ' Each selected row is checked in Stock_G by the code in column 1; an item found there
            ' is kept and a message shown, otherwise it is deleted. An error during the check
            ' stops the loop.
            For Each dr In DG.SelectedRows
                ' =========================================
                ' ============================
                PassGo = True
                If PassGo Then
                    Err.Clear()
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = "SELECT * FROM Stock_G" & " Where [Code] = '" & Replace(DG.Item(1, dr.Index).Value & "", "'", "''") & "'"
                        GDR = GSQLCmd.ExecuteReader
                        GDR.Read()
                        If GDR.HasRows Then PassGo = False
                        GDR.Close()
                    Else
                        If DatabaseType = DatabaseTypes.Access Then
                            AccessCmd.CommandText = "SELECT * FROM Stock_G" & " Where [Code] = '" & Replace(DG.Item(1, dr.Index).Value & "", "'", "''") & "'"
                            AccessDR = AccessCmd.ExecuteReader
                            AccessDR.Read()
                            If AccessDR.HasRows Then PassGo = False
                            AccessDR.Close()
                        Else
                            If DatabaseType = DatabaseTypes.MySql Then
                                MySQLCmd.CommandText = "SELECT * FROM Stock_G" & " Where Code = '" & Replace(DG.Item(1, dr.Index).Value & "", "'", "''") & "'"
                                MyDR = MySQLCmd.ExecuteReader
                                MyDR.Read()
                                If MyDR.HasRows Then PassGo = False
                                MyDR.Close()
                            End If
                        End If
                    End If
                    If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle) : Exit For
                End If
                ' ============================
                If PassGo Then
                    ' Column 0 is Number; the item is removed from Stock_A, Stock_B, Stock_C (by
                    ' Number and by NumCode) and Stock_D (by code), then from the grid without
                    ' requerying.
                    Data_Delete("Stock_A", " Where [Number] = " & DG.Item(0, dr.Index).Value)
                    Data_Delete("Stock_B", " Where [Number] = " & DG.Item(0, dr.Index).Value)
                    Data_Delete("Stock_C", " Where [Number] = " & DG.Item(0, dr.Index).Value)
                    Data_Delete("Stock_C", " Where [NumCode] = " & DG.Item(0, dr.Index).Value)
                    Data_Delete("Stock_D", " Where [CodeB] = '" & Replace(DG.Item(1, dr.Index).Value & "", "'", "''") & "'")
                    '  ============================================
                    DG.Rows.RemoveAt(dr.Index)
                Else
                    MsgBox("لا تستطيع حذف مادة مرتبط بعمليات حسابية", MsgBoxStyle.Exclamation, STitle)
                End If
                ' Lets the window repaint between rows while many rows are deleted.
                Application.DoEvents()

            Next
            S_Enabled()
            Close_Net()
            Me.Cursor = Cursors.Default
            If DG.RowCount > 0 Then
                TQty.Text = "عدد المواد : " & DG.Rows.Count
            Else
                TQty.Text = "عدد المواد : 0"
            End If
            '========================================================
        End If
    End Sub
    ''' <summary>
    ''' Also handles double-click on the grid. The editor gets its input through shared variables:
    ''' T_NumRec is the row's Number, New_Edit(3) follows P04.Enabled, and Is_Save(3) is reset so
    ''' the editor can report a save.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles DG.MouseDoubleClick, P04.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim FrmMyBNA1 As New FrmBNA1
        DG.Focus()
        tGroup = SGroup.Text
        New_Edit(3) = P04.Enabled
        Is_Save(3) = False
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        ' Show returns at once, so the Is_Save check below reads the flag as it is just after the
        ' editor opens; only ShowDialog waits for the editor to close.
        If Users_Check(10) Then
            FrmMyBNA1.Show(Me)
        Else
            FrmMyBNA1.ShowDialog(Me)
        End If
        If Is_Save(3) Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Opens the same editor for a new item: T_NumRec = 0 and New_Edit(3) = True.
    ''' </summary>
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim FrmMyBNA1 As New FrmBNA1
        Is_Save(3) = False
        New_Edit(3) = True
        T_NumRec = 0
        tGroup = SGroup.Text

        If Users_Check(10) Then
            FrmMyBNA1.Show(Me)
        Else
            FrmMyBNA1.ShowDialog(Me)
        End If

        If Is_Save(3) Then
            Flex_Ref()
        End If
    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Header and Footer are set before printing so the printout carries the title and the item
        ' count.
        Header = "* قائمة بطاقات المواد *"
        Footer = TQty.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' After the column setup form reports PassGo, the fields, then the column list, then the data
    ''' are rebuilt, in that order, since each step reads the one before.
    ''' </summary>
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 3
        FrmFixedA.ShowDialog(Me)
        If PassGo Then
            Get_Fields()
            Read_Table()
            Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelA.DG = DG
        ExpExcelA.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Looks up Code and SGroup of the current row by its Number and passes them to FrmBAA44 in
    ''' tCode and tGroup; if no record matches, these keep their earlier values.
    ''' </summary>
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next
        '  ============================================
        If DG.RowCount > 0 Then
            '  ============================================
            Dim FrmMyBAA44 As New FrmBAA44
            '  ============================================
            DG.Focus()
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [Stock_A] Where [Number] = " & DG.Item(0, DG.CurrentRow.Index).Value

                GDR = GSQLCmd.ExecuteReader

                GDR.Read()
                If GDR.HasRows Then

                    tCode = GDR.Item("Code")
                    tGroup = GDR.Item("SGroup")

                End If
                GDR.Close()
            Else
                If DatabaseType = DatabaseTypes.Access Then
                    AccessCmd.CommandText = "SELECT * FROM [Stock_A] Where [Number] = " & DG.Item(0, DG.CurrentRow.Index).Value

                    AccessDR = AccessCmd.ExecuteReader

                    AccessDR.Read()
                    If AccessDR.HasRows Then

                        tCode = AccessDR.Item("Code")
                        tGroup = AccessDR.Item("SGroup")

                    End If
                    AccessDR.Close()
                Else
                    If DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM Stock_A Where Number = " & DG.Item(0, DG.CurrentRow.Index).Value

                        MyDR = MySQLCmd.ExecuteReader

                        MyDR.Read()
                        If MyDR.HasRows Then

                            tCode = MyDR.Item("Code")
                            tGroup = MyDR.Item("SGroup")

                        End If
                        MyDR.Close()
                    End If
                End If
            End If
            ' ==================================
            tColor = ""
            tMensure = ""
            '  ============================================
            If Users_Check(10) = True Then
                FrmMyBAA44.Show(Me)
            Else
                FrmMyBAA44.ShowDialog(Me)
            End If
            '  ============================================
        End If
        '  ============================================
    End Sub
    ''' <summary>
    ''' Reads full rows with the last SWhere and TSFilter, writes the chosen sale price into the
    ''' user's Constants row for the report, prints report 51, then writes Users_Money1 into that
    ''' field.
    ''' </summary>
    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        '  =====================================================
        Dim DS As New DataSet
        Read_To_DataSet("SELECT * FROM Stock_A" & SWhere & TSFilter & " Order By [SGroup], [Code]", "Stock_A", DS)
        '  ====================================================
        Data_UpDate("Constants", "[SalePriceE] = '" & Replace(SalePrice.Text, "'", "''") & "'", " Where [Number] = " & Users_Number)
        ClassReportA.Print_Crystal(DS, 51, True)
        DS.Clear()
        Data_UpDate("Constants", "[SalePriceE] = '" & Replace(Users_Money1 & "", "'", "''") & "'", " Where [Number] = " & Users_Number)
    End Sub
    ''' <summary>
    ''' Passes the current filter to FrmChangeA through SFilter and refreshes only when that form
    ''' returns Yes.
    ''' </summary>
    Private Sub P13_Click(sender As Object, e As EventArgs) Handles P13.Click
        Dim FrmChange As New FrmChangeA
        '  ============================================
        SFilter = SWhere & TSFilter
        If FrmChange.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then Flex_Ref()
        '  ============================================
    End Sub
    ''' <summary>
    ''' Enter in any search box reruns the query with the current values.
    ''' </summary>
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles Quality.KeyDown, SType.KeyDown, SName.KeyDown, SCode.KeyDown, Serial.KeyDown, SGroup.KeyDown, Mensure.KeyDown
        If e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Each check box refreshes at once; Flex_Ref itself still returns if Is_SP is False.
    ''' </summary>
    Private Sub Check1_CheckedChanged(sender As Object, e As EventArgs) Handles Check1.CheckedChanged, Check4.CheckedChanged, Check3.CheckedChanged, Check5.CheckedChanged, Style.CheckedChanged
        Flex_Ref()
    End Sub
    Private Sub SGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SType.SelectedIndexChanged, SGroup.SelectedIndexChanged, Place.SelectedIndexChanged, Mensure.SelectedIndexChanged
        If Is_SP = False Then Exit Sub
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' A new sale price changes which price columns are selected, so the column list is rebuilt
    ''' before the data.
    ''' </summary>
    Private Sub SalePrice_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SalePrice.SelectedIndexChanged
        If Is_SP = False Then Exit Sub
        Read_Table()
        Flex_Ref()
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        '  ============================================
        On Error Resume Next
        ' Same editing path as P04_Click; SuppressKeyPress keeps Enter from also moving the grid
        ' to the next row.
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim FrmMyBNA1 As New FrmBNA1
            tGroup = SGroup.Text
            New_Edit(3) = P04.Enabled
            Is_Save(3) = False
            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            If Users_Check(10) Then
                FrmMyBNA1.Show(Me)
            Else
                FrmMyBNA1.ShowDialog(Me)
            End If
            If Is_Save(3) Then
                Flex_Ref()
            End If
        End If
        '  ============================================
    End Sub
    ''' <summary>
    ''' Toggles the SSelect mark of the clicked row between "" and "X", in the database and in the
    ''' last grid column, which is read as that mark; Check4 lists only marked rows and Load clears
    ''' all marks.
    ''' </summary>
    Private Sub DG_Click(sender As Object, e As EventArgs) Handles DG.Click
        '  ============================================
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        ' Clicks on headers or empty space are ignored, so only a click on a cell toggles the
        ' mark.
        If DG.HitTest(DG.PointToClient(Control.MousePosition).X, DG.PointToClient(Control.MousePosition).Y).Type <> DataGridViewHitTestType.Cell Then Exit Sub
        '  ============================================
        If DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "" Then
            Data_UpDate("Stock_A", "[SSelect] = '" & "X" & "'", " Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value))
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "X"
        Else
            Data_UpDate("Stock_A", "[SSelect] = ''", " Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value))
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = ""
        End If
        '  ============================================
    End Sub
End Class
