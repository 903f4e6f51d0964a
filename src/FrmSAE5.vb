''' <summary>
''' Lists the Stock_F rows whose [CodeInv] is 4 in DG, filtered by a date range, text boxes, check
''' boxes and an optional extra filter, and shows a row count and a [SolNet] total. Reading_Record
''' builds the WHERE clause into SWhere, and Flex_Ref runs it against whichever database type is
''' active, loads the result into DT, binds it and runs a second sum query with the same conditions.
''' Is_SP stays False during loading so that control events fire no queries until the form is ready.
''' The editor FrmSNE5 receives its record through shared globals (T_NumRec, New_Edit(17),
''' Is_Save(17), tNoInv), and the list is refreshed when Is_Save(17) comes back True.
''' </summary>
Public Class FrmSAE5
    ''' <summary>
    ''' Xi first holds GroupBox1's old width and then the change in width; growing from 800 to 900
    ''' gives Xi = 100, which is added to each stretched control.
    ''' </summary>
    Dim Xi As Integer
    Dim DS As New DataSet
    Dim DT As New DataTable
    ''' <summary>
    ''' Stays False while the form loads, so Flex_Ref and the combo box handler do nothing until the
    ''' one deliberate refresh at the end of Load.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' These four lists run in parallel: index i in each one describes the same grid column, and
    ''' index 0 is always [Number].
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' Extra condition text appended after SWhere in every query; it starts empty at load and is
    ''' replaced only when the filter dialog returns PassGo.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' SWhere is rebuilt on each Flex_Ref and reused by the sum queries, P03 and P10; STable is
    ''' passed to Read_Records and spliced into the SELECT list after [Number].
    ''' </summary>
    Dim SWhere, STable As String

    ''' <summary>
    ''' Builds the whole WHERE clause into S1 by reference. An empty text box yields Like '%%',
    ''' which places no limit on that column's text.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        '* Are you sure for any change *
        On Error Resume Next
        ' Only the date delimiters differ by database: quotes for SQL Server and MySQL, # for
        ' Access.
        Select Case DatabaseType
            Case DatabaseTypes.SQLServer
                S1 = " Where [Date] >= '" + Format(FDate.Value, R_Date) + "' And [Date] <= '" + Format(TDate.Value, R_Date) + "'"
            Case DatabaseTypes.Access
                S1 = " Where [Date] >= #" + Format(FDate.Value, R_Date) + "# And [Date] <= #" + Format(TDate.Value, R_Date) + "#"
            Case DatabaseTypes.MySql
                S1 = " Where [Date] >= '" + Format(FDate.Value, R_Date) + "' And [Date] <= '" + Format(TDate.Value, R_Date) + "'"
        End Select
        S1 += " And [Code] Like '%" + Sql_Text(SCode.Text) + "%' And [Name] Like '%" +
            Sql_Text(SName.Text) + "%' And [Note] Like '%" + Sql_Text(Note.Text) +
            "%' And [CCode] Like '%" + Sql_Text(CCode.Text) +
            "%' And [Customer] Like '%" + Sql_Text(Customer.Text) + "%' And [SalesMan] Like '%" + Sql_Text(SalesMan.Text) +
            "%' And [NumInv] Like '%" + Sql_Text(NumInv.Text) + "%' And [CodeInv] = 4" + SSP(11)
        ' The invoice type is an exact match, unlike the Like searches above, and is skipped when
        ' blank.
        If NoInv.Text <> "" Then
            S1 += " And [NoInvE] = '" + Sql_Text(NoInv.Text) + "'"
        End If
        ' SQL Server compares [Audit] with a quoted 'True'/'False' string, while the other types
        ' use a bare boolean literal, so each Audit and SP condition comes in two forms.
        If Not Users_CheckL(118) And DatabaseType = DatabaseTypes.SQLServer Then
            S1 += " And [Audit] = 'False'"
        End If
        If Not Users_CheckL(118) And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 += " And [Audit] = False"
        End If
        If CheckBox3.Checked And DatabaseType = DatabaseTypes.SQLServer Then
            S1 += " And [Audit] = 'True'"
        End If
        If CheckBox3.Checked And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 += " And [Audit] = True"
        End If

        If CheckBox4.Checked And DatabaseType = DatabaseTypes.SQLServer Then
            S1 += " And [Audit] = 'False'"
        End If
        If CheckBox4.Checked And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 += " And [Audit] = False"
        End If

        If CheckBox5.Checked And DatabaseType = DatabaseTypes.SQLServer Then
            S1 += " And [SP] = 'True'"
        End If
        If CheckBox5.Checked And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 += " And [SP] = True"
        End If
        ' When Is_SP is False the clause also requires [Number] = 0.
        If Is_SP = False Then
            S1 += " And [Number] = 0"
        End If
        ' The clause is written in bracketed form for every database and passed through
        ' Replace_MySql only once it is complete.
        If DatabaseType = DatabaseTypes.MySql Then
            S1 = Replace_MySql(S1)
        End If
    End Sub

    ''' <summary>
    ''' Doubles single quotes so typed text stays inside its SQL string literal, for example O'Brien
    ''' becomes O''Brien. On MySQL, backslashes are doubled first, so a\b' becomes a\\b''. Nothing
    ''' returns an empty string.
    ''' </summary>
    Private Function Sql_Text(ByVal S As String) As String
        If S Is Nothing Then
            Return ""
        End If
        If DatabaseType = DatabaseTypes.MySql Then
            S = Replace(S, "\", "\\")
        End If
        Return Replace(S, "'", "''")
    End Function

    ''' <summary>
    ''' Resets the four column lists and seeds entry 0 as [Number] with width 0 and blank captions,
    ''' matching the column that Flex_Ref always selects first. Read_Records then appends the
    ''' remaining columns for layout 122, the same number that P02 and P08 pass through T_NumRec.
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
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 122)
    End Sub
    ''' <summary>
    ''' Loads the column layout, then places the form 20 pixels inside FrmMain. Resizing the form
    ''' raises SizeChanged, which stretches the inner controls.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Get_Fields()
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        ' CheckBox5, the SP filter, is shown only to users with check 116.
        CheckBox5.Visible = Users_CheckL(116)
    End Sub

    ''' <summary>
    ''' Spreads the change in GroupBox1's width over the stretchable controls and shifts the check
    ''' boxes right by the same amount, then gives DG the height left below the fixed parts.
    ''' </summary>
    Private Sub FrmSAE5_SizeChanged(sender As Object, e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi
        DG.Width = DG.Width + Xi
        CheckBox3.Left = CheckBox3.Left + Xi
        CheckBox4.Left = CheckBox4.Left + Xi
        CheckBox5.Left = CheckBox5.Left + Xi
        SName.Width = SName.Width + Xi
        Customer.Width = Customer.Width + Xi
        SalesMan.Width = SalesMan.Width + Xi
        Note.Width = Note.Width + Xi
        SubTotal.Width = SubTotal.Width + Xi
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        ' TQty and STotal each get a third of SubTotal's width, for example 200 each when SubTotal
        ' is 600.
        TQty.Width = SubTotal.Width / 3
        STotal.Width = SubTotal.Width / 3
    End Sub

    ''' <summary>
    ''' Enables the buttons from the user's checks. Buttons that act on rows are disabled when DG is
    ''' empty.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(113)
        If DG.RowCount > 0 Then
            P11.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
            P03.Enabled = Users_CheckL(114)
            P04.Enabled = Users_CheckL(112)
            P06.Enabled = Users_CheckL(115)
            P09.Enabled = Users_CheckL(115)
            P10.Enabled = Users_CheckL(115)
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P11.Enabled = False
        End If
        ' This runs after both branches, so P08 depends only on the check, whatever the row count.
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        ' P05 also needs an invoice type selected, and this overrides the earlier check-based
        ' setting.
        If NoInv.Text = "" Then
            P05.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Re-queries and redraws the list. It returns at once while Is_SP is False.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        ' DG is detached from DT before DT's rows and columns are cleared, so the next Load builds
        ' the column set afresh from the current STable.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        DT.Columns.Clear()
        Select Case DatabaseType
            Case DatabaseTypes.SQLServer
                ' Each branch sends the same SELECT with [Number] first and rows ordered by date
                ' and then NumB; only the quoting style and the connection objects differ.
                GSQLCmd = New SqlClient.SqlCommand("SELECT [Number], " + STable +
                                      " FROM Stock_F" + SWhere + TSFilter + " Order By [Date], [NumB]", GSQLConnection)
                GDR = GSQLCmd.ExecuteReader
                DT.Load(GDR)
                DG.DataSource = DT
                GDR.Close()
                S_Enabled()
            Case DatabaseTypes.Access
                AccessCmd = New OleDb.OleDbCommand("SELECT [Number], " + STable +
                               " FROM Stock_F" + SWhere + TSFilter + " Order By [Date], [NumB]", AccessConnection)
                AccessDR = AccessCmd.ExecuteReader
                DT.Load(AccessDR)
                DG.DataSource = DT
                AccessDR.Close()
                S_Enabled()
            Case DatabaseTypes.MySql
                MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT Number, " + STable +
                       " FROM Stock_F" + SWhere + TSFilter + " Order By Date, NumB", MySQLConnection)
                MyDR = MySQLCmd.ExecuteReader
                DT.Load(MyDR)
                DG.DataSource = DT
                MyDR.Close()
                S_Enabled()
        End Select
        ' Applies the widths and captions by position, which relies on column 0 being [Number], as
        ' seeded in Get_Fields.
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)
        If DG.RowCount > 0 Then
            TQty.Text = "Cards Total : " & DG.Rows.Count
            Select Case DatabaseType
                Case DatabaseTypes.SQLServer
                    ' The total reuses the command object created above, with the same SWhere and
                    ' TSFilter, so the sum covers exactly the listed rows.
                    GSQLCmd.CommandText = "Select Sum([SolNet]) AS STotal From [Stock_F]" + SWhere + TSFilter
                    GDR = GSQLCmd.ExecuteReader
                    GDR.Read()
                    ' Rounded to Users_Digits places, for example 1234.5678 with 2 digits shows
                    ' 1234.57.
                    STotal.Text = "Total Amount : " & Math.Round(GDR!STotal, Users_Digits)
                    GDR.Close()
                Case DatabaseTypes.Access
                    AccessCmd.CommandText = "Select Sum([SolNet]) AS STotal From [Stock_F]" + SWhere + TSFilter
                    AccessDR = AccessCmd.ExecuteReader
                    AccessDR.Read()
                    STotal.Text = "Total Amount : " & Math.Round(AccessDR!STotal, Users_Digits)
                    AccessDR.Close()
                Case DatabaseTypes.MySql
                    MySQLCmd.CommandText = "Select Sum(SolNet) AS STotal From Stock_F" + SWhere + TSFilter
                    MyDR = MySQLCmd.ExecuteReader
                    MyDR.Read()
                    STotal.Text = "Total Amount : " & Math.Round(MyDR!STotal, Users_Digits)
                    MyDR.Close()
            End Select
        Else
            TQty.Text = "Cards Total : 0"
            STotal.Text = "Total Amount : 0"
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Sets the same two row colours on every cell formatting event.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub FrmSAE5_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Is_SP is held False so that filling SalesMan and selecting NoInv fire no queries. Auto_Size
    ''' must run before the first query, because it fills STable's column lists. NoInv starts on its
    ''' second item.
    ''' </summary>
    Private Sub FrmSAE5_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Is_SP = False
        Read_Text(SalesMan, "Stock_F", "SalesMan")
        Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Auto_Size()
        NoInv.Text = NoInv.Items(1)
        TSFilter = ""
        Is_SP = True
        Flex_Ref()
    End Sub

    Private Sub FrmSAE5_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(sender As System.Object, e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' T_NumRec carries layout 122 into the filter dialog, and the returned SFilter is kept only
    ''' when PassGo is True.
    ''' </summary>
    Private Sub P02_Click(sender As System.Object, e As System.EventArgs) Handles P02.Click
        T_NumRec = 122
        FrmFilterE.ShowDialog(Me)
        If PassGo = True Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Deletes every selected row from Stock_D, Stock_F and Stock_G, keyed by the [Number] in
    ''' column 0. The confirmation is asked only when Users_Check(1) is True.
    ''' </summary>
    Private Sub P03_Click(sender As System.Object, e As System.EventArgs) Handles P03.Click
        '* Are you sure for any change *
        On Error Resume Next
        If Users_Check(1) = True Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle)
        Else
            T_NumRec = vbYes
        End If
        If T_NumRec = vbNo Then
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        Open_Net()
        Dim DR As System.Windows.Forms.DataGridViewRow
        For Each DR In DG.SelectedRows
            T_NumRec = DG.Item(0, DR.Index).Value
            ' Err is cleared per row, so a grid row is removed only if its own deletes raised no
            ' error.
            Err.Clear()
            Data_Delete("Stock_D", " Where [NumInv] <> 0 And [NumInv] = " & T_NumRec)
            Data_Delete("Stock_F", " Where [Number] = " & T_NumRec)
            Data_Delete("Stock_G", " Where [Number] = " & T_NumRec)
            Application.DoEvents()
            If Err.Number = 0 Then
                DG.Rows.RemoveAt(DR.Index)
            End If
        Next DR
        Me.Cursor = Cursors.Default
        S_Enabled()
        Close_Net()
        ' The count comes from the remaining grid rows, and the total is re-queried with the
        ' command object from the last Flex_Ref.
        If DG.RowCount > 0 Then
            TQty.Text = "Cards Total : " & DG.Rows.Count
            Select Case DatabaseType
                Case DatabaseTypes.SQLServer
                    GSQLCmd.CommandText = "Select Sum([SolNet]) AS STotal From [Stock_F]" + SWhere + TSFilter
                    GDR = GSQLCmd.ExecuteReader
                    GDR.Read()
                    STotal.Text = "Total Amount : " & Math.Round(GDR!STotal, Users_Digits)
                    GDR.Close()
                Case DatabaseTypes.Access
                    AccessCmd.CommandText = "Select Sum([SolNet]) AS STotal From [Stock_F]" + SWhere + TSFilter
                    AccessDR = AccessCmd.ExecuteReader
                    AccessDR.Read()
                    STotal.Text = "Total Amount : " & Math.Round(AccessDR!STotal, Users_Digits)
                    AccessDR.Close()
                Case DatabaseTypes.MySql
                    MySQLCmd.CommandText = "Select Sum(SolNet) AS STotal From Stock_F" + SWhere + TSFilter
                    MyDR = MySQLCmd.ExecuteReader
                    MyDR.Read()
                    STotal.Text = "Total Amount : " & Math.Round(MyDR!STotal, Users_Digits)
                    MyDR.Close()
            End Select
        Else
            TQty.Text = "Cards Total : 0"
            STotal.Text = "Total Amount : 0"
        End If
    End Sub

    ''' <summary>
    ''' Also handles a double-click on DG. It passes the current row's [Number] and the edit
    ''' permission to FrmSNE5 through the shared globals.
    ''' </summary>
    Private Sub P04_Click(sender As System.Object, e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then
            Exit Sub
        End If
        Dim FrmSNE5 As New FrmSNE5
        Is_Save(17) = False
        tNoInv = NoInv.Text

        DG.Focus()
        New_Edit(17) = P04.Enabled
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        ' With Show the method continues at once, so the Is_Save(17) check runs while the editor
        ' is still open; only ShowDialog waits for it to close.
        If Users_Check(10) = True Then
            FrmSNE5.Show(Me)
        Else
            FrmSNE5.ShowDialog(Me)
        End If
        If Is_Save(17) = True Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Opens FrmSNE5 for a new record: T_NumRec 0 and New_Edit(17) True.
    ''' </summary>
    Private Sub P05_Click(sender As System.Object, e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim FrmSNE5 As New FrmSNE5
        Is_Save(17) = False
        tNoInv = NoInv.Text
        New_Edit(17) = True
        T_NumRec = 0
        If Users_Check(10) = True Then
            FrmSNE5.Show(Me)
        Else
            FrmSNE5.ShowDialog(Me)
        End If
        If Is_Save(17) = True Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' The printed footer repeats the current count and total labels.
    ''' </summary>
    Private Sub P06_Click(sender As System.Object, e As System.EventArgs) Handles P06.Click
        Header = "* Purchase Orders & Quotes ... *"
        Footer = TQty.Text + "    " + STotal.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(sender As System.Object, e As System.EventArgs) Handles P07.Click
        Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' After the column setup dialog for layout 122 passes, the column lists are rebuilt before the
    ''' query, so the new column set and captions take effect.
    ''' </summary>
    Private Sub P08_Click(sender As System.Object, e As System.EventArgs) Handles P08.Click
        T_NumRec = 122
        FrmFixedE.ShowDialog(Me)
        If PassGo = True Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(sender As System.Object, e As System.EventArgs) Handles P09.Click
        ExpExcelE.DG = DG
        ExpExcelE.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Reports from Stock_F_G with the same SWhere and TSFilter as the list, then empties DS so
    ''' that it is not reused.
    ''' </summary>
    Private Sub P10_Click(sender As System.Object, e As System.EventArgs) Handles P10.Click
        Read_To_DataSet("SELECT * FROM Stock_F_G" + SWhere + TSFilter + " Order By [Date], [NumB]",
                        "Stock_F_G", DS)
        ClassReportE.Print_Crystal(DS, 164, True)
        DS.Clear()
    End Sub

    ''' <summary>
    ''' Renumbers every Stock_F row with [CodeInv] 4, ignoring the form's filters, by writing NumB
    ''' as 1, 2, 3 and so on in date then NumB order.
    ''' </summary>
    Private Sub P11_Click(sender As System.Object, e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        Dim No_Inv As String = ""
        If MsgBox(LMessage(19), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = vbNo Then
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        Open_Net()
        Dim Num, I, In_N As Integer
        In_N = 1
        Read_To_DataSet("SELECT * FROM [Stock_F] Where [CodeInv] = 4 Order By [Date], [NumB]", "Stock_F", DS)
        For I = 0 To DS.Tables("Stock_F").Rows.Count - 1
            ' With Users_Check(4), NumInv is rebuilt from [Number]: year 5, format "0000" and
            ' Number 37 give "560037"; without the format, "5637"; with year 0 and no format,
            ' "37". Otherwise the stored NumInv is written back unchanged.
            If Users_Check(4) = True Then
                Num = DS.Tables("Stock_F").Rows(I).Item("Number").ToString
                If Users_ACC_T_Year <> 0 And tUsers_ACC_T_InvDigit <> "" Then
                    No_Inv = CStr(Users_ACC_T_Year) + "6" + Num.ToString(tUsers_ACC_T_InvDigit)
                ElseIf Users_ACC_T_Year = 0 And tUsers_ACC_T_InvDigit <> "" Then
                    No_Inv = "6" + Num.ToString(tUsers_ACC_T_InvDigit)
                ElseIf Users_ACC_T_Year <> 0 And tUsers_ACC_T_InvDigit = "" Then
                    No_Inv = CStr(Users_ACC_T_Year) + "6" + CStr(Num)
                Else
                    No_Inv = CStr(Num)
                End If
            Else
                No_Inv = DS.Tables("Stock_F").Rows(I).Item("NumInv").ToString
            End If
            T_NumRec = DS.Tables("Stock_F").Rows(I).Item("Number").ToString
            Data_UpDate("Stock_F", "[NumB] = " + CStr(In_N) +
                        ", [NumInv] = '" + Sql_Text(No_Inv) + "'",
                        " Where [Number] = " & T_NumRec)
            Application.DoEvents()
            In_N += 1
        Next
        ' Flex_Ref runs before Close_Net, so the refreshed list shows the new NumB and NumInv
        ' values.
        DS.Clear()
        Flex_Ref()
        Close_Net()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Handles both NoInv and SalesMan and is gated by Is_SP, so the selections made during Load
    ''' fire no queries.
    ''' </summary>
    Private Sub SalesMan_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles NoInv.SelectedIndexChanged, SalesMan.SelectedIndexChanged
        If Is_SP = False Then
            Exit Sub
        End If
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter in any filter box or date picker re-runs the query.
    ''' </summary>
    Private Sub SName_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles SName.KeyDown, SCode.KeyDown, Note.KeyDown, CCode.KeyDown, NumInv.KeyDown, FDate.KeyDown, TDate.KeyDown, Customer.KeyDown, SalesMan.KeyDown
        If e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox5.CheckedChanged, CheckBox4.CheckedChanged, CheckBox3.CheckedChanged
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' SuppressKeyPress stops DG from moving down a row on Enter, so CurrentRow is still the row
    ''' the user chose when it opens FrmSNE5, as P04 does.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim FrmSNE5 As New FrmSNE5
            New_Edit(17) = P04.Enabled
            Is_Save(17) = False
            tNoInv = NoInv.Text

            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            If Users_Check(10) = True Then
                FrmSNE5.Show(Me)
            Else
                FrmSNE5.ShowDialog(Me)
            End If
            If Is_Save(17) = True Then
                Flex_Ref()
            End If
        End If
    End Sub

End Class
