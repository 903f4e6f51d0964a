Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient

Public Class FrmBAE1

    ''' <summary>
    ''' Doubles every single quote so the value can sit inside a '...' literal; on MySQL backslashes
    ''' are doubled as well, because MySQL reads them as escapes inside strings. Example: O'Neil\A
    ''' becomes O''Neil\\A on MySQL and O''Neil\A elsewhere. Concatenating with "" turns Nothing
    ''' into an empty string first.
    ''' </summary>
    Private Function Sql_Text(ByVal S As Object) As String
        Sql_Text = Replace(S & "", "'", "''")
        If DatabaseType = DatabaseTypes.MySql Then Sql_Text = Replace(Sql_Text, "\", "\\")
    End Function

    ''' <summary>
    ''' Builds the WHERE clause into S1, which the caller stores in SWhere. Each search box becomes
    ''' a Like '%text%' contains-test, so an empty box matches every non-null value. Name, type and
    ''' serial each match either of their two columns.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        S1 = " Where [Code] Like '%" & Sql_Text(SCode.Text) & "%'" & _
           " And ([NameA] Like '%" & Sql_Text(SName.Text) & "%' Or [NameE] Like '%" & Sql_Text(SName.Text) & "%')" & _
           " And [Quality] Like '%" & Sql_Text(Quality.Text) & "%'" & _
           " And ([Type1] Like '%" & Sql_Text(SType.Text) & "%' Or [Type2] Like '%" & Sql_Text(SType.Text) & "%')" & _
           " And ([Serial1] Like '%" & Sql_Text(Serial.Text) & "%' Or [Serial2] Like '%" & Sql_Text(Serial.Text) & "%')"

        ' When the Style box is ticked and permission 19 is also missing, the same test is
        ' appended twice, which does not change the result.
        If Style.Checked = True Then S1 = S1 & " And Style = ''"
        If Users_CheckL(19) = False Then S1 = S1 & " And [Style] = ''"

        If Check1.Checked = True Then S1 = S1 & " And ([NumNow1] <> 0 Or [NumNow2] <> 0)"

        ' Gather is compared with the string 'True' on SQL Server and with a boolean literal on
        ' the other engines.
        If Check3.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Gather] = 'True'"
        If Check3.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Gather] = True"

        If Check4.Checked = True Then S1 = S1 & " And [SSelect] = 'X'"
        ' Keeps rows of one fixed NoPec value whose stock, counted in first units, is below
        ' NumLow. Example: NumNow1 = 3, NumNow2 = 2 and NumType = 12 give 3 + 24 = 27, so the row
        ' is listed when NumLow is 30.
        If Check5.Checked = True Then S1 = S1 & " And [NoPec] = 'مخزنية' And ([NumNow1] + ([NumNow2] * [NumType])) < [NumLow]"

        ' The three combo filters need an exact match and are skipped when the combo is empty.
        If Place.Text <> "" Then S1 = S1 & " And [Place] = '" & Sql_Text(Place.Text) & "'"
        If SGroup.Text <> "" Then S1 = S1 & " And [SGroup] = '" & Sql_Text(SGroup.Text) & "'"
        If Mensure.Text <> "" Then S1 = S1 & " And [Mensure] = '" & Sql_Text(Mensure.Text) & "'"

        ' While Is_SP is False, only rows with Number 0 can match.
        If Is_SP = False Then S1 = S1 & " And [Number] = 0"

        ' The finished clause goes through Replace_MySql for MySQL; the other engines use it as
        ' built.
        If DatabaseType = DatabaseTypes.MySql Then S1 = Replace_MySql(S1)
    End Sub

    ''' <summary>
    ''' Width change of GroupBox1 during a resize, used to shift the right-hand controls.
    ''' </summary>
    Dim Xi As Integer
    Dim DS As New DataSet
    ''' <summary>
    ''' Rows shown in DG. Flex_Ref replaces it with a new table on every refresh.
    ''' </summary>
    Dim DT As New DataTable
    ''' <summary>
    ''' False while Load fills the combos, so their change events and Flex_Ref return early until
    ''' the column list has been built.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Four parallel lists: one index describes one grid column (field name, width, two captions).
    ''' Entry 0 is always the Number column, which Get_Fields adds itself.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox

    ''' <summary>
    ''' TSFilter holds extra conditions from the filter dialog and is appended right after SWhere.
    ''' SWhere is the last clause built by Reading_Record. STable is the column list that Read_Table
    ''' builds.
    ''' </summary>
    Dim TSFilter, SWhere, STable As String

    ''' <summary>
    ''' Builds STable from Field_List, starting at index 1 because Flex_Ref selects Number
    ''' explicitly. Price1 and Price2 are read from the columns that Get_Prices picks for the chosen
    ''' sale price. They are aliased back to Price1/Price2 so the grid column names stay fixed.
    ''' Example: fields Number, Code, Price1 give "[Code], [&lt;SPrice1&gt;] AS Price1".
    ''' </summary>
    Private Sub Read_Table()
        STable = ""

        Get_Prices(SalePrice.Text)

        For Cnt As Integer = 1 To Field_List.Items.Count - 1
            If STable <> "" Then STable = STable & ", "
            If Field_List.Items(Cnt) = "Price1" Then
                STable = STable & "[" & SPrice1 & "] AS Price1"
                ' Changes the caption of the price column to the selected price name. This needs
                ' Caption2_List to have as many entries as Field_List.
                Caption2_List.Items(Cnt) = SalePrice.Text
            ElseIf Field_List.Items(Cnt) = "Price2" Then
                STable = STable & "[" & SPrice2 & "] AS Price2"
                Caption2_List.Items(Cnt) = SalePrice.Text
            Else
                STable = STable & "[" & Field_List.Items(Cnt) & "]"
            End If
        Next

        If DatabaseType = DatabaseTypes.MySql Then STable = Replace_MySql(STable)
    End Sub

    ''' <summary>
    ''' Rebuilds the four lists: Number first with width 0, then layout 103 from Read_Records.
    ''' Columns are then hidden by setting their width to 0, based on permissions. Hidden columns
    ''' are still queried and only left invisible by Flex_Size_Caption.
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

        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 103)

        For Cnt As Integer = 0 To Field_List.Items.Count - 1

            ' SolRet is visible only with the permission to sell below the buy price.
            If Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = False And Field_List.Items(Cnt) = "SolRet" Then Width_List.Items(Cnt) = 0

            ' Without Balance_Stock, every in, out, current and first-quantity column for both
            ' units is hidden.
            If Users_CheckL(Enum_CheckL.Balance_Stock) = False Then
                If Field_List.Items(Cnt) = "NumIn1" Or _
                   Field_List.Items(Cnt) = "NumOut1" Or _
                   Field_List.Items(Cnt) = "NumNow1" Or _
                   Field_List.Items(Cnt) = "FNum1" Or _
                   Field_List.Items(Cnt) = "NumIn2" Or _
                   Field_List.Items(Cnt) = "NumOut2" Or _
                   Field_List.Items(Cnt) = "NumNow2" Or _
                   Field_List.Items(Cnt) = "FNum2" Then Width_List.Items(Cnt) = 0
            End If

            ' Check 17 controls the purchase columns and check 18 the sale columns. The plain
            ' price columns are hidden only when both are missing.
            If Users_CheckL(17) = False Then
                If Field_List.Items(Cnt) = "Pur01" Or _
                   Field_List.Items(Cnt) = "Pur02" Or _
                   Field_List.Items(Cnt) = "Pur03" Or _
                   Field_List.Items(Cnt) = "Pur04" Or _
                   Field_List.Items(Cnt) = "Pur05" Or _
                   Field_List.Items(Cnt) = "Pur06" Or _
                   Field_List.Items(Cnt) = "Pur11" Or _
                   Field_List.Items(Cnt) = "Pur12" Or _
                   Field_List.Items(Cnt) = "Pur13" Or _
                   Field_List.Items(Cnt) = "Pur14" Or _
                   Field_List.Items(Cnt) = "Pur15" Or _
                   Field_List.Items(Cnt) = "Pur16" Or _
                   Field_List.Items(Cnt) = "PurF11" Or _
                   Field_List.Items(Cnt) = "PurF12" Or _
                   Field_List.Items(Cnt) = "PurF21" Or _
                   Field_List.Items(Cnt) = "PurF22" Or _
                   Field_List.Items(Cnt) = "Rased1" Then Width_List.Items(Cnt) = 0
            End If


            If Users_CheckL(18) = False Then
                If Field_List.Items(Cnt) = "Sale01" Or _
                   Field_List.Items(Cnt) = "Sale02" Or _
                   Field_List.Items(Cnt) = "Sale03" Or _
                   Field_List.Items(Cnt) = "Sale04" Or _
                   Field_List.Items(Cnt) = "Sale05" Or _
                   Field_List.Items(Cnt) = "Sale06" Or _
                   Field_List.Items(Cnt) = "Sale11" Or _
                   Field_List.Items(Cnt) = "Sale12" Or _
                   Field_List.Items(Cnt) = "Sale13" Or _
                   Field_List.Items(Cnt) = "Sale14" Or _
                   Field_List.Items(Cnt) = "Sale15" Or _
                   Field_List.Items(Cnt) = "Sale16" Or _
                   Field_List.Items(Cnt) = "LSale1" Or _
                   Field_List.Items(Cnt) = "OSale1" Or _
                   Field_List.Items(Cnt) = "WSale1" Or _
                   Field_List.Items(Cnt) = "ASale1" Or _
                   Field_List.Items(Cnt) = "LSale2" Or _
                   Field_List.Items(Cnt) = "OSale2" Or _
                   Field_List.Items(Cnt) = "WSale2" Or _
                   Field_List.Items(Cnt) = "ASale2" Or _
                   Field_List.Items(Cnt) = "Rased2" Then Width_List.Items(Cnt) = 0
            End If

            If Users_CheckL(17) = False And Users_CheckL(18) = False Then
                If Field_List.Items(Cnt) = "Price1" Or _
                    Field_List.Items(Cnt) = "Price2" Then Width_List.Items(Cnt) = 0
            End If

            ' Without Users_Check(9), every column tied to the second unit is hidden, including
            ' Price2 and Type2.
            If Users_Check(9) = False Then
                If Field_List.Items(Cnt) = "NumIn2" Or _
                   Field_List.Items(Cnt) = "NumOut2" Or _
                   Field_List.Items(Cnt) = "NumNow2" Or _
                   Field_List.Items(Cnt) = "FNum2" Or _
                   Field_List.Items(Cnt) = "Price2" Or _
                   Field_List.Items(Cnt) = "Type2" Then Width_List.Items(Cnt) = 0
            End If

        Next
    End Sub

    ''' <summary>
    ''' Must run before Read_Table, because it fills Field_List, which Read_Table walks. Fits the
    ''' form to the main window with a 20-pixel margin. The Style box is shown only to users with
    ''' permission 19; users without it always get the Style = '' filter.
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
    ''' Sets GroupBox1 to the form width minus 40 and takes the change as Xi. It then moves the
    ''' right-hand controls by Xi and widens the grid and the stretchable fields. Example: the group
    ''' box goes from 960 to 1160, so Xi = 200 and each listed control moves 200 pixels right.
    ''' Because the moves are relative, a new right-side control must be added here or it will not
    ''' follow.
    ''' </summary>
    Private Sub FrmBAE1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi
        DG.Width = DG.Width + Xi

        Label1.Left = Label1.Left + Xi
        SType.Left = SType.Left + Xi
        Label6.Left = Label6.Left + Xi
        Serial.Left = Serial.Left + Xi
        Label7.Left = Label7.Left + Xi
        SalePrice.Left = SalePrice.Left + Xi
        Check1.Left = Check1.Left + Xi
        Style.Left = Style.Left + Xi
        Check3.Left = Check3.Left + Xi
        Check4.Left = Check4.Left + Xi
        Check5.Left = Check5.Left + Xi
        Label2.Left = Label2.Left + Xi
        SGroup.Left = SGroup.Left + Xi
        Label9.Left = Label9.Left + Xi
        Place.Left = Place.Left + Xi
        Label8.Left = Label8.Left + Xi
        Mensure.Left = Mensure.Left + Xi

        SName.Width = SName.Width + Xi
        Quality.Width = Quality.Width + Xi

        SubTotal.Width = SubTotal.Width + Xi

        ' Gives the grid whatever height is left below the toolbar, the search box and the total
        ' bar, less a fixed margin of 62.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62

        TQty.Width = SubTotal.Width / 3

    End Sub

    ''' <summary>
    ''' P05 (new product) depends only on its permission. The row-based buttons are enabled by their
    ''' permissions only when the grid has rows. P08 is set again after the If, so only its
    ''' permission decides it.
    ''' </summary>
    Private Sub S_Enabled()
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

        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)

    End Sub

    ''' <summary>
    ''' Main refresh. Needs STable from Read_Table, and does nothing while Is_SP is False. Rebuilds
    ''' SWhere, unbinds the grid and loads a new DataTable from the same query for the active
    ''' engine. A Number-only copy of the query is kept in GSearch(1) for use elsewhere.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        Dim ErrText As String = ""
        If Is_SP = False Then Exit Sub
        Me.Cursor = Cursors.WaitCursor

        Reading_Record(SWhere)

        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT = New DataTable
        ' Clears any earlier error so that ErrText reflects only this query.
        Err.Clear()

        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New SqlCommand("SELECT [Number], " & STable & " FROM Stock_A" & SWhere & TSFilter & " Order By [SGroup], [Code]", GSQLConnection)
            GSearch(1) = "SELECT [Number] FROM Stock_A" & SWhere & TSFilter & " Order By [SGroup], [Code]"

            GDR = GSQLCmd.ExecuteReader()
            ' With Resume Next, a failed ExecuteReader does not stop the method. The message is
            ' kept and shown at the end, and the caption and total steps are skipped.
            If Err.Number <> 0 Then ErrText = Err.Description
            DT.Load(GDR)
            DG.DataSource = DT

            GDR.Close()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("SELECT [Number], " & STable & " FROM Stock_A" & SWhere & TSFilter & " Order By [SGroup], [Code]", AccessConnection)
            GSearch(1) = "SELECT [Number] FROM Stock_A" & SWhere & TSFilter & " Order By [SGroup], [Code]"

            AccessDR = AccessCmd.ExecuteReader()
            If Err.Number <> 0 Then ErrText = Err.Description
            DT.Load(AccessDR)
            DG.DataSource = DT

            AccessDR.Close()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            ' MySQL takes unbracketed names here; STable and SWhere were already converted.
            MySQLCmd = New MySqlCommand("SELECT Number, " & STable & " FROM Stock_A" & SWhere & TSFilter & " Order By SGroup, Code", MySQLConnection)
            GSearch(1) = "SELECT Number FROM Stock_A" & SWhere & TSFilter & " Order By SGroup, Code"

            MyDR = MySQLCmd.ExecuteReader()
            If Err.Number <> 0 Then ErrText = Err.Description
            DT.Load(MyDR)
            DG.DataSource = DT

            MyDR.Close()
            S_Enabled()
        End If

        If ErrText <> "" Then
            Me.Cursor = Cursors.Default
            MsgBox(ErrText, MsgBoxStyle.Critical, STitle)
            Exit Sub
        End If

        ' Applies the widths and captions; a width of 0 hides the column.
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)

        If DG.RowCount > 0 Then
            TQty.Text = "Products Total : " & DG.Rows.Count
        Else
            TQty.Text = "Products Total : 0"
        End If

        Me.Cursor = Cursors.Default
    End Sub


    ''' <summary>
    ''' Sets violet rows alternating with white. It is applied again on each cell-format event.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Violet
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Escape closes the form and F5 refreshes it.
    ''' </summary>
    Private Sub FrmBAE1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' The order matters. SSelect marks are cleared on every Stock_A row (the where clause is
    ''' empty). The combos are filled while Is_SP is False, so their events do nothing. Get_Fields
    ''' runs through Auto_Size before Read_Table. Only then is Is_SP set and the first query run.
    ''' </summary>
    Private Sub FrmBAE1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Data_UpDate("Stock_A", "[SSelect] = ''", "")
        Is_SP = False
        TSFilter = ""

        Read_Group(SGroup)
        Read_Mensure(Mensure)
        Read_SType(SType)
        Read_TSale(SalePrice)

        Auto_Size()

        SalePrice.Text = Users_SalePriceE

        Read_Text(Place, "Stock_W", "UserName")

        Is_SP = True
        Read_Table()

        Flex_Ref()

    End Sub

    Private Sub FrmBAE1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Close()
    End Sub

    ''' <summary>
    ''' Opens the shared filter dialog for layout 103. On PassGo its SFilter becomes TSFilter. It is
    ''' placed right after the WHERE conditions, so it must be empty or continue them, such as text
    ''' starting with And.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 103

        FrmFilterE.ShowDialog(Me)

        If PassGo = True Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected products. When Users_Check(1) is set the user confirms, and MsgBox
    ''' returns 6 for Yes. Otherwise 6 is set to go straight on. T_NumRec is reused to hold the
    ''' answer.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next
        If Users_Check(1) = True Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle)
        Else
            T_NumRec = 6
        End If

        If T_NumRec = 6 Then
            Me.Cursor = Cursors.WaitCursor
            ' Open_Net here is paired with Close_Net after the loop.
            Open_Net()
            Dim Rw As DataGridViewRow
            For Each Rw In DG.SelectedRows
                ' PassGo is reset for each row; a match in Stock_G then blocks that row.
                PassGo = True

                If PassGo = True Then
                    Err.Clear()
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        ' Any Stock_G row with this Code blocks the delete. The code is read from
                        ' grid column 1, which must hold Code.
                        GSQLCmd.CommandText = "SELECT * FROM Stock_G Where [Code] = '" & Sql_Text(DG.Item(1, Rw.Index).Value) & "'"
                        GDR = GSQLCmd.ExecuteReader()
                        GDR.Read()
                        If GDR.HasRows = True Then PassGo = False
                        GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = "SELECT * FROM Stock_G Where [Code] = '" & Sql_Text(DG.Item(1, Rw.Index).Value) & "'"
                        AccessDR = AccessCmd.ExecuteReader()
                        AccessDR.Read()
                        If AccessDR.HasRows = True Then PassGo = False
                        AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = "SELECT * FROM Stock_G Where Code = '" & Sql_Text(DG.Item(1, Rw.Index).Value) & "'"
                        MyDR = MySQLCmd.ExecuteReader()
                        MyDR.Read()
                        If MyDR.HasRows = True Then PassGo = False
                        MyDR.Close()
                    End If
                    ' A database error shows its message and stops the whole loop.
                    If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle) : Exit For
                End If

                If PassGo = True Then
                    ' Removes the product from each related table: Stock_A, Stock_B and Stock_C by
                    ' Number, Stock_C again by NumCode, and Stock_D by code. It then removes the
                    ' grid row. Column 0 holds Number.
                    Data_Delete("Stock_A", " Where [Number] = " & DG.Item(0, Rw.Index).Value)
                    Data_Delete("Stock_B", " Where [Number] = " & DG.Item(0, Rw.Index).Value)
                    Data_Delete("Stock_C", " Where [Number] = " & DG.Item(0, Rw.Index).Value)
                    Data_Delete("Stock_C", " Where [NumCode] = " & DG.Item(0, Rw.Index).Value)
                    Data_Delete("Stock_D", " Where [CodeB] = '" & Sql_Text(DG.Item(1, Rw.Index).Value) & "'")
                    DG.Rows.RemoveAt(Rw.Index)
                Else
                    MsgBox("You can't delete a product related with journal entry", MsgBoxStyle.Exclamation, STitle)
                End If
                ' Lets the form repaint between rows of a long delete.
                Application.DoEvents()
            Next
            S_Enabled()
            Close_Net()
            Me.Cursor = Cursors.Default

            If DG.RowCount > 0 Then
                TQty.Text = "Products Total : " & DG.Rows.Count
            Else
                TQty.Text = "Products Total : 0"
            End If
        End If

    End Sub

    ''' <summary>
    ''' Edits the current product; double-click does the same. Passes state through shared
    ''' variables: tGroup, whether editing is allowed (from P04.Enabled), a cleared Is_Save(3) flag,
    ''' and the row Number in T_NumRec. Users_Check(10) picks a modeless or a modal editor. Only in
    ''' the modal case is the editor done when Is_Save(3) is checked below.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim F As New FrmBNE1
        DG.Focus()

        tGroup = SGroup.Text
        New_Edit(3) = P04.Enabled
        Is_Save(3) = False
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)

        If Users_Check(10) = True Then
            F.Show(Me)
        Else
            F.ShowDialog(Me)
        End If

        If Is_Save(3) = True Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Opens the same editor for a new product: T_NumRec = 0 and New_Edit(3) = True. The grid
    ''' refreshes only if the editor sets Is_Save(3).
    ''' </summary>
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim F As New FrmBNE1

        Is_Save(3) = False
        New_Edit(3) = True
        T_NumRec = 0
        tGroup = SGroup.Text

        If Users_Check(10) = True Then
            F.Show(Me)
        Else
            F.ShowDialog(Me)
        End If

        If Is_Save(3) = True Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Sets the shared header and footer (the product count) before printing the grid.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = "* Products Table *"
        Footer = TQty.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' After the column layout dialog, Get_Fields, Read_Table and Flex_Ref must run in this order,
    ''' since each one uses the lists or the column list built by the step before.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 103
        FrmFixedE.ShowDialog(Me)
        If PassGo = True Then
            Get_Fields()
            Read_Table()
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Hands the grid itself to the Excel export dialog.
    ''' </summary>
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        With ExpExcelE
            .DG = DG
            .ShowDialog(Me)
        End With
    End Sub

    ''' <summary>
    ''' Reads Code and SGroup of the current row by Number into tCode/tGroup, clears tColor/tMensure
    ''' and opens FrmBAE44. If no row matches, tCode and tGroup keep their earlier values.
    ''' </summary>
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount > 0 Then
            Dim F As New FrmBAE44
            DG.Focus()

            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [Stock_A] Where [Number] = " & DG.Item(0, DG.CurrentRow.Index).Value
                GDR = GSQLCmd.ExecuteReader()
                GDR.Read()
                If GDR.HasRows = True Then
                    tCode = GDR("Code")
                    tGroup = GDR("SGroup")
                End If
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [Stock_A] Where [Number] = " & DG.Item(0, DG.CurrentRow.Index).Value
                AccessDR = AccessCmd.ExecuteReader()
                AccessDR.Read()
                If AccessDR.HasRows = True Then
                    tCode = AccessDR("Code")
                    tGroup = AccessDR("SGroup")
                End If
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM Stock_A Where Number = " & DG.Item(0, DG.CurrentRow.Index).Value
                MyDR = MySQLCmd.ExecuteReader()
                MyDR.Read()
                If MyDR.HasRows = True Then
                    tCode = MyDR("Code")
                    tGroup = MyDR("SGroup")
                End If
                MyDR.Close()
            End If

            tColor = "" : tMensure = ""

            If Users_Check(10) = True Then
                F.Show(Me)
            Else
                F.ShowDialog(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads every Stock_A column under the current filters for report 151. The user's SalePriceE
    ''' in Constants holds the chosen sale price while the report is printed. It is then set back to
    ''' Users_Money1.
    ''' </summary>
    Private Sub P12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P12.Click
        Dim DS As New DataSet
        Read_To_DataSet("SELECT * FROM Stock_A" & SWhere & TSFilter & " Order By [SGroup], [Code]", "Stock_A", DS)
        Data_UpDate("Constants", "[SalePriceE] = '" & Sql_Text(SalePrice.Text) & "'", " Where [Number] = " & Users_Number)
        ClassReportE.Print_Crystal(DS, 151, True)
        DS.Clear()
        Data_UpDate("Constants", "[SalePriceE] = '" & Sql_Text(Users_Money1) & "'", " Where [Number] = " & Users_Number)
    End Sub

    ''' <summary>
    ''' Hands the current combined filter to FrmChangeE through SFilter, and refreshes only when the
    ''' dialog returns Yes.
    ''' </summary>
    Private Sub P13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P13.Click
        Dim F As New FrmChangeE
        SFilter = SWhere & TSFilter

        If F.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter in any search box runs the query; Place and SalePrice refresh through their own change
    ''' events.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SType.KeyDown, SName.KeyDown, SCode.KeyDown, SGroup.KeyDown, Mensure.KeyDown, Serial.KeyDown, Quality.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Every filter checkbox refreshes at once. Flex_Ref itself returns while Is_SP is False.
    ''' </summary>
    Private Sub Check1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check1.CheckedChanged, Style.CheckedChanged, Check3.CheckedChanged, Check4.CheckedChanged, Check5.CheckedChanged
        Flex_Ref()
    End Sub

    Private Sub SGroup_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SGroup.SelectedIndexChanged, SType.SelectedIndexChanged, Mensure.SelectedIndexChanged, Place.SelectedIndexChanged
        If Is_SP = False Then Exit Sub
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' A new sale price changes the column list, so STable is rebuilt before the query.
    ''' </summary>
    Private Sub SalePrice_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalePrice.SelectedIndexChanged
        If Is_SP = False Then Exit Sub
        Read_Table()
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter on the grid opens the editor as P04 does. SuppressKeyPress stops the grid from also
    ''' moving to the next row.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True

            Dim F As New FrmBNE1

            tGroup = SGroup.Text

            New_Edit(3) = P04.Enabled
            Is_Save(3) = False
            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)

            If Users_Check(10) = True Then
                F.Show(Me)
            Else
                F.ShowDialog(Me)
            End If

            If Is_Save(3) = True Then
                Flex_Ref()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Toggles the SSelect mark ('X' or empty) of the clicked product, both in Stock_A and in the
    ''' grid. Only clicks on a cell count, and the last grid column must be SSelect. Check4 then
    ''' lists only marked rows, and Load clears every mark.
    ''' </summary>
    Private Sub DG_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        If DG.HitTest(DG.PointToClient(Control.MousePosition).X, DG.PointToClient(Control.MousePosition).Y).Type <> DataGridViewHitTestType.Cell Then Exit Sub

        If DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "" Then
            Data_UpDate("Stock_A", "[SSelect] = 'X'", " Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value))
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "X"
        Else
            Data_UpDate("Stock_A", "[SSelect] = ''", " Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value))
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = ""
        End If

    End Sub

End Class
