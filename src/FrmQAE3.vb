' Lists the Code 2 rows of the ACC_D_E source between two dates, narrowed by text boxes,
' permission flags, check boxes and an optional extra filter, and shows receivable and payable
' totals under the grid. Flex_Ref is the hub: Reading_Record rebuilds SWhere, a SELECT with Number
' followed by the STable column list fills DT bound to DG, and a second aggregate query with the
' same clause fills the total labels. Get_Fields must run before the first refresh because it
' fills the column lists that both the query and Flex_Size_Caption rely on. Toolbar handlers edit,
' add, delete, renumber, filter, print and export the listed rows, mostly finishing with another
' refresh.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports MySql.Data.Types
Imports CrystalDecisions.CrystalReports.Engine
Public Class FrmQAE3
    ''' <summary>
    ''' Holds the GroupBox1 width change in SizeChanged so the other controls can be shifted or
    ''' widened by the same amount.
    ''' </summary>
    Dim Xi As Integer
    Private DT As New DataTable
    Dim DS As New DataSet
    ''' <summary>
    ''' While False, Reading_Record adds a [Number] = 0 clause and NoInv changes do not refresh;
    ''' Load clears it during setup and sets it before the first refresh.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Parallel lists: item i of each describes the same grid column (field name, captions, width),
    ''' so they must always be added to and cleared together.
    ''' </summary>
    Private Width_List, Field_List, Caption1_List, Caption2_List As New ListBox
    ''' <summary>
    ''' Extra SQL text from the filter dialog, appended directly after SWhere in every query; Load
    ''' resets it to empty.
    ''' </summary>
    Private TSFilter As String
    ''' <summary>
    ''' Built by Reading_Record on each Flex_Ref and reused unchanged by the totals queries in
    ''' P03_Click and by the report query in P10_Click.
    ''' </summary>
    Private SWhere As String
    Private STable As String
    ''' <summary>
    ''' Makes user text usable inside a quoted SQL literal: O'Brien becomes O''Brien, and on MySQL a
    ''' backslash is doubled as well, because MySQL treats it as an escape character by default.
    ''' </summary>
    Private Function SqlText(ByVal S As String) As String
        If DatabaseType = DatabaseTypes.MySql Then S = Replace(S, "\", "\\")
        Return Replace(S, "'", "''")
    End Function
    ''' <summary>
    ''' Writes the complete WHERE clause into S1 by reference; the date literal uses # delimiters
    ''' for Access and quotes for the other engines, and Code = 2 is always required.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        ' Any error from here on leaves S1 holding only the part built so far.
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then
            S1 = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And [Code] = 2"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            S1 = " Where [Date] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# And [Code] = 2"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            S1 = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And [Code] = 2"
        End If
        ' Each box becomes a contains match, so an empty box gives Like '%%', which matches every
        ' non-null value of that column.
        S1 = S1 & " And E_Code Like '%" & SqlText(SCode.Text) & "%' And [Name] Like '%" & SqlText(SName.Text) & "%' And [CodeD] Like '%" & SqlText(CodeD.Text) _
        & "%' And [NameD] Like '%" & SqlText(NameD.Text) & "%' And [CCode] Like '%" & SqlText(CCode.Text) & "%' And [Customer] Like '%" & SqlText(Customer.Text) _
        & "%' And [NoInvE] Like '%" & SqlText(NoInv.Text) & "%' And [NumRec] Like '%" & SqlText(SNumRec.Text) & "%'"
        ' The document-number match is applied only when text is entered, and it also limits the
        ' rows to Type = 0.
        If SNumInv.Text <> "" Then
            S1 = S1 & " And [SNumDoc] Like '%" & SqlText(SNumInv.Text) & "%' And [Type] = 0"
        End If
        S1 = S1 & SSP(3)
        ' Permission flags 37, 38 and 40 narrow the rows when false; SQL Server compares the flag
        ' columns with quoted 'True'/'False', while the other engines use bare boolean literals.
        If Users_CheckL(37) = False And DatabaseType = DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Send] = 'False'"
        End If
        If Users_CheckL(37) = False And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Send] = False"
        End If
        If Users_CheckL(38) = False And DatabaseType = DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Send] = 'True'"
        End If
        If Users_CheckL(38) = False And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Send] = True"
        End If
        If Users_CheckL(40) = False And DatabaseType = DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Audit] = 'False'"
        End If
        If Users_CheckL(40) = False And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Audit] = False"
        End If
        ' Check boxes 1 to 5 each add one more equality test on Send, Audit or SP, so several
        ' checked boxes combine with And.
        If CheckBox1.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Send] = 'True'"
        End If
        If CheckBox1.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Send] = True"
        End If
        If CheckBox2.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Send] = 'False'"
        End If
        If CheckBox2.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Send] = False"
        End If
        If CheckBox3.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Audit] = 'True'"
        End If
        If CheckBox3.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Audit] = True"
        End If
        If CheckBox4.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Audit] = 'False'"
        End If
        If CheckBox4.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Audit] = False"
        End If
        If CheckBox5.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then
            S1 = S1 & " And [SP] = 'True'"
        End If
        If CheckBox5.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 = S1 & " And [SP] = True"
        End If
        If Is_SP = False Then
            S1 = S1 & " And [Number] = 0"
        End If
        ' Runs last so the rewrite covers every clause added above, including the text returned by
        ' SSP(3).
        If DatabaseType = DatabaseTypes.MySql Then ' MYSQL
            S1 = Replace_MySql(S1)
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the column lists, seeding Number as item 0 with width 0 so it lines up with the
    ''' Number column that Flex_Ref always selects first; Read_Records then adds the columns for
    ''' layout 109.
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
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 109)
    End Sub
    ''' <summary>
    ''' Reloads the column lists, then sizes the form to the main window less a 20-pixel margin on
    ''' each side; CheckBox5 is shown only to users with permission 36.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Get_Fields()
        Top = 20
        Left = 20
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40
        CheckBox5.Visible = Users_CheckL(36)
    End Sub
    ''' <summary>
    ''' Applies the change in group box width to the dependent controls: for example, a box 800 wide
    ''' on a form now 1000 wide becomes 960, so Xi = 160, the grid and the name boxes widen by 160,
    ''' and the right-hand check boxes and labels move right by 160.
    ''' </summary>
    Private Sub FrmQAE3_SizeChanged(sender As Object, e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi
        DG.Width = DG.Width + Xi
        CheckBox1.Left = CheckBox1.Left + Xi
        CheckBox2.Left = CheckBox2.Left + Xi
        CheckBox3.Left = CheckBox3.Left + Xi
        CheckBox4.Left = CheckBox4.Left + Xi
        CheckBox5.Left = CheckBox5.Left + Xi
        Label7.Left = Label7.Left + Xi
        SNumRec.Left = SNumRec.Left + Xi
        Label8.Left = Label8.Left + Xi
        SNumInv.Left = SNumInv.Left + Xi
        SName.Width = SName.Width + Xi
        NameD.Width = NameD.Width + Xi
        Customer.Width = Customer.Width + Xi
        SubTotal.Width = SubTotal.Width + Xi
        ' The grid takes the height left over after the toolbar, group box and totals strip, less
        ' a fixed 62-pixel allowance.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        ' Splits the totals strip into thirds; the Double result is rounded when assigned, so a
        ' width of 500 gives 167 for each label.
        TQty.Width = SubTotal.Width / 3
        Daen.Width = SubTotal.Width / 3
        Maden.Width = SubTotal.Width / 3
    End Sub
    ''' <summary>
    ''' Enables toolbar buttons from user permissions; buttons that act on rows stay disabled on an
    ''' empty grid, and P05 and P11 also need an invoice chosen in NoInv.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(33)
        If DG.RowCount > 0 Then
            P03.Enabled = Users_CheckL(34)
            P04.Enabled = Users_CheckL(32)
            P06.Enabled = Users_CheckL(35)
            P09.Enabled = Users_CheckL(35)
            P10.Enabled = Users_CheckL(35)
            P11.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P11.Enabled = False
        End If
        ' Set after the row check, so P08 follows its permission even when the grid is empty.
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        If NoInv.Text = "" Then
            P05.Enabled = False
            P11.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Reloads the grid and totals; SWhere is rebuilt first, and the grid is detached before DT is
    ''' cleared so that the binding does not react to the table emptying.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        ' The three branches run the same query; only the connection types differ, and MySQL drops
        ' the bracketed names.
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New SqlCommand("SELECT [Number], " & STable & " FROM ACC_D_E" & SWhere & TSFilter & " Order By [Date], [NumB]", _
                                         GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("SELECT [Number], " & STable & " FROM ACC_D_E" & SWhere & TSFilter & " Order By [Date], [NumB]", _
                                         AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySqlCommand("SELECT Number, " & STable & " FROM ACC_D_E" & SWhere & TSFilter & " Order By Date, NumB", _
                                        MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            S_Enabled()
        End If
        ' Applies captions and widths from the lists; this works because the column order matches
        ' Field_List, with Number first.
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)
        ' Totals are queried only when rows exist; otherwise the labels are set to zero directly.
        If DG.RowCount > 0 Then
            TQty.Text = "Receipts Total : " & DG.Rows.Count
            If DatabaseType = DatabaseTypes.SQLServer Then
                If Users_Check(33) = True Then
                    ' Users_Check(33) chooses whether each amount is multiplied or divided by
                    ' SolM: a Maden of 100 with SolM 1.5 adds 150 in the first case and about
                    ' 66.67 in the second.
                    GSQLCmd.CommandText = "Select Sum([Maden] * [SolM]) AS SMaden, Sum([Daen] * [SolM]) AS SDaen From [ACC_D_E]" & SWhere & TSFilter
                Else
                    GSQLCmd.CommandText = "Select Sum([Maden] / [SolM]) AS SMaden, Sum([Daen] / [SolM]) AS SDaen From [ACC_D_E]" & SWhere & TSFilter
                End If
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                Maden.Text = "Receivable Total : " & Math.Round(GDR.Item("SMaden"), Users_Digits)
                Daen.Text = "Payable Total : " & Math.Round(GDR.Item("SDaen"), Users_Digits)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                If Users_Check(33) = True Then
                    AccessCmd.CommandText = "Select Sum([Maden] * [SolM]) AS SMaden, Sum([Daen] * [SolM]) AS SDaen From [ACC_D_E]" & SWhere & TSFilter
                Else
                    AccessCmd.CommandText = "Select Sum([Maden] / [SolM]) AS SMaden, Sum([Daen] / [SolM]) AS SDaen From [ACC_D_E]" & SWhere & TSFilter
                End If
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                Maden.Text = "Receivable Total : " & Math.Round(AccessDR.Item("SMaden"), Users_Digits)
                Daen.Text = "Payable Total : " & Math.Round(AccessDR.Item("SDaen"), Users_Digits)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                If Users_Check(33) = True Then
                    MySQLCmd.CommandText = "Select Sum(Maden * SolM) AS SMaden, Sum(Daen * SolM) AS SDaen From ACC_D_E" & SWhere & TSFilter
                Else
                    MySQLCmd.CommandText = "Select Sum(Maden / SolM) AS SMaden, Sum(Daen / SolM) AS SDaen From ACC_D_E" & SWhere & TSFilter
                End If
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                Maden.Text = "Receivable Total : " & Math.Round(MyDR.Item("SMaden"), Users_Digits)
                Daen.Text = "Payable Total : " & Math.Round(MyDR.Item("SDaen"), Users_Digits)
                MyDR.Close()
            End If
        Else
            TQty.Text = "Receipts Total : 0"
            Maden.Text = "Receivable Total : 0"
            Daen.Text = "Payable Total : 0"
        End If
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Sets the base and alternating row colours, giving pink and white bands; it reapplies them on
    ''' every cell formatting event.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightPink
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub FrmQAE3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Loads the default date range for ACC_D and builds the columns while Is_SP is False, then
    ''' enables it and runs the first refresh.
    ''' </summary>
    Private Sub FrmQAE3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Is_SP = False
        Get_Dates(FDate.Value, TDate.Value, "ACC_D")
        TSFilter = ""
        Auto_Size()
        Is_SP = True
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Empties the table when the form closes.
    ''' </summary>
    Private Sub FrmQAE3_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Close()
    End Sub
    ''' <summary>
    ''' Layout number 109 is the same one Get_Fields reads; PassGo tells whether the dialog was
    ''' confirmed, and SFilter then replaces the extra filter.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 109
        FrmFilterE.ShowDialog(Me)
        If PassGo = True Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Deletes the selected rows; confirmation is asked only when Users_Check(1) is set, and MsgBox
    ''' returns 6 for Yes, which the else branch imitates.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next
        If Users_Check(1) = True Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle)
        Else
            T_NumRec = 6
        End If
        If T_NumRec = 6 Then
            Cursor = Cursors.WaitCursor
            Open_Net()
            For Each SelRow As DataGridViewRow In DG.SelectedRows
                ' Err.Clear comes after this call, so an error raised here is discarded and does
                ' not stop the loop.
                RemoveMasterVouchersBalance(DG.Item(0, SelRow.Index).Value)
                Err.Clear()
                ' A failed delete shows its message and ends the loop; rows already handled stay
                ' deleted.
                Data_Delete("ACC_D", " Where [Number] = " & DG.Item(0, SelRow.Index).Value)
                If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle) : Exit For
                ' Also removes Stock_D rows whose UPrice equals the deleted record number,
                ' provided NumInv is 0 and CodeA is empty.
                Data_Delete("Stock_D", " Where [NumInv] = 0 And [CodeA] = '' And [UPrice] = " & DG.Item(0, SelRow.Index).Value)
                DG.Rows.RemoveAt(SelRow.Index)
                Application.DoEvents()
            Next
            Cursor = Cursors.Default
            S_Enabled()
            Close_Net()
            ' The totals are recomputed with the SWhere from the last refresh, while the grid
            ' keeps its remaining rows without being reloaded.
            If DG.RowCount > 0 Then
                TQty.Text = "Receipts Total : " & DG.Rows.Count
                If DatabaseType = DatabaseTypes.SQLServer Then
                    If Users_Check(33) = True Then
                        GSQLCmd.CommandText = "Select Sum([Maden] * [SolM]) AS SMaden, Sum([Daen] * [SolM]) AS SDaen From [ACC_D_E]" & SWhere & TSFilter
                    Else
                        GSQLCmd.CommandText = "Select Sum([Maden] / [SolM]) AS SMaden, Sum([Daen] / [SolM]) AS SDaen From [ACC_D_E]" & SWhere & TSFilter
                    End If
                    GDR = GSQLCmd.ExecuteReader
                    GDR.Read()
                    Maden.Text = "Receivable Total : " & Math.Round(GDR.Item("SMaden"), Users_Digits)
                    Daen.Text = "Payable Total : " & Math.Round(GDR.Item("SDaen"), Users_Digits)
                    GDR.Close()
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    If Users_Check(33) = True Then
                        AccessCmd.CommandText = "Select Sum([Maden] * [SolM]) AS SMaden, Sum([Daen] * [SolM]) AS SDaen From [ACC_D_E]" & SWhere & TSFilter
                    Else
                        AccessCmd.CommandText = "Select Sum([Maden] / [SolM]) AS SMaden, Sum([Daen] / [SolM]) AS SDaen From [ACC_D_E]" & SWhere & TSFilter
                    End If
                    AccessDR = AccessCmd.ExecuteReader
                    AccessDR.Read()
                    Maden.Text = "Receivable Total : " & Math.Round(AccessDR.Item("SMaden"), Users_Digits)
                    Daen.Text = "Payable Total : " & Math.Round(AccessDR.Item("SDaen"), Users_Digits)
                    AccessDR.Close()
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    If Users_Check(33) = True Then
                        MySQLCmd.CommandText = "Select Sum(Maden * SolM) AS SMaden, Sum(Daen * SolM) AS SDaen From ACC_D_E" & SWhere & TSFilter
                    Else
                        MySQLCmd.CommandText = "Select Sum(Maden / SolM) AS SMaden, Sum(Daen / SolM) AS SDaen From ACC_D_E" & SWhere & TSFilter
                    End If
                    MyDR = MySQLCmd.ExecuteReader
                    MyDR.Read()
                    Maden.Text = "Receivable Total : " & Math.Round(MyDR.Item("SMaden"), Users_Digits)
                    Daen.Text = "Payable Total : " & Math.Round(MyDR.Item("SDaen"), Users_Digits)
                    MyDR.Close()
                End If
            Else
                TQty.Text = "Receipts Total : 0"
                Maden.Text = "Receivable Total : 0"
                Daen.Text = "Payable Total : 0"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens the editor on the current row, also reached by double-clicking the grid; the record
    ''' number comes from hidden column 0, and edit mode depends on whether P04 is enabled.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then
            Exit Sub
        End If
        Dim F As New FrmQNE3
        DG.Focus()
        New_Edit(12) = P04.Enabled
        Is_Save(12) = False
        tNoInv = NoInv.Text
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        ' Show returns at once, so in that mode Is_Save(12) is checked again when the form
        ' closes.
        If Users_Check(10) Then
            AddHandler F.FormClosed, AddressOf QNE3_FormClosed
            F.Show(Me)
        Else
            F.ShowDialog(Me)
        End If
        ' Refreshes only after a save; this check is effective in the ShowDialog case.
        If Is_Save(12) Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Opens the editor for a new record: T_NumRec 0 with New_Edit(12) True, passing the selected
    ''' invoice through tNoInv.
    ''' </summary>
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim F As New FrmQNE3
        New_Edit(12) = True
        tNoInv = NoInv.Text
        T_NumRec = 0
        Is_Save(12) = False
        If Users_Check(10) Then
            AddHandler F.FormClosed, AddressOf QNE3_FormClosed
            F.Show(Me)
        Else
            F.ShowDialog(Me)
        End If
        If Is_Save(12) Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Used for modeless editors so that the grid is refreshed once the editor closes after a save.
    ''' </summary>
    Private Sub QNE3_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        If Is_Save(12) Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Header and Footer are set before printing; the footer repeats the three total labels.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = "* Receiving & Payment Receipts *"
        Footer = TQty.Text & "    " & Maden.Text & "    " & Daen.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub
    ''' <summary>
    ''' Restores the default dates and reloads.
    ''' </summary>
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Get_Dates(FDate.Value, TDate.Value, "ACC_D")
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' When the column-layout dialog is confirmed, the column lists are rebuilt before the refresh,
    ''' since the lists supply the selected columns and their captions.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 109
        FrmFixedE.ShowDialog(Me)
        If PassGo = True Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Passes the grid itself to the export dialog.
    ''' </summary>
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelE.DG = DG
        ExpExcelE.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Reads all columns with the current filter into DS for report 105, then empties DS so that
    ''' the next run starts with no old rows.
    ''' </summary>
    Private Sub P10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P10.Click
        Read_To_DataSet("SELECT * FROM [ACC_D_E]" & SWhere & TSFilter & " Order By [Date], [NumB]", "ACC_D_E", DS)
        ClassReportE.Print_Crystal(DS, 105, True)
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Renumbers NumRec for every Code 2 row in ACC_D that carries the selected NoInvE, in Date and
    ''' Number order, ignoring the other filters; for example, with year 7 and digit format "000"
    ''' the third row gets "7003", and with neither set it gets "3".
    ''' </summary>
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next
        Dim IsNumber As String = ""
        If MsgBox(LMessage(19), MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = 6 Then
            Cursor = Cursors.WaitCursor
            Open_Net()
            Read_To_DataSet("SELECT * FROM [ACC_D] Where [Code] = 2 And NoInvE = '" & SqlText(NoInv.Text) & "' Order By [Date], [Number]", _
                            "ACC_D", DS)
            For X As Integer = 0 To DS.Tables("ACC_D").Rows.Count - 1
                If Users_ACC_T_Year <> 0 And tUsers_ACC_T_InvDigit <> "" Then
                    IsNumber = Users_ACC_T_Year & (X + 1).ToString(tUsers_ACC_T_InvDigit)
                ElseIf Users_ACC_T_Year = 0 And tUsers_ACC_T_InvDigit <> "" Then
                    IsNumber = (X + 1).ToString(tUsers_ACC_T_InvDigit)
                ElseIf Users_ACC_T_Year <> 0 And tUsers_ACC_T_InvDigit = "" Then
                    IsNumber = Users_ACC_T_Year & (X + 1)
                Else
                    IsNumber = (X + 1)
                End If
                Err.Clear()
                Data_UpDate("ACC_D", "[NumRec] = '" & IsNumber & "'", " Where [Number] = " & DS.Tables("ACC_D").Rows(X).Item("Number").ToString)
                ' Stops at the first failed update, leaving the earlier rows already renumbered.
                If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle) : Exit For
                Application.DoEvents()
            Next
            Cursor = Cursors.Default
            Close_Net()
            DS.Clear()
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Changing the invoice reloads at once, except during Load while Is_SP is False.
    ''' </summary>
    Private Sub NoInv_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles NoInv.SelectedIndexChanged
        If Is_SP = False Then
            Exit Sub
        Else
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Enter in any filter box or date picker applies the filters.
    ''' </summary>
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NameD.KeyDown, SName.KeyDown, FDate.KeyDown, _
    TDate.KeyDown, Customer.KeyDown, SCode.KeyDown, CCode.KeyDown, CodeD.KeyDown, SNumInv.KeyDown, SNumRec.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Any check box change reloads immediately, with no Is_SP check.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox1.CheckedChanged, _
    CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter on the grid opens the current row like P04; suppressing the key keeps the grid from
    ''' moving to the next row before the record number is read.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim F As New FrmQNE3
            New_Edit(12) = P04.Enabled
            Is_Save(12) = False
            tNoInv = NoInv.Text
            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            If Users_Check(10) Then
                AddHandler F.FormClosed, AddressOf QNE3_FormClosed
                F.Show(Me)
            Else
                F.ShowDialog(Me)
            End If
            If Is_Save(12) Then
                Flex_Ref()
            End If
        End If
    End Sub
End Class
