Imports System.Data
Imports System.Math
Imports System.Data.SqlClient
Imports System.Data.SQLite
''' <summary>
''' Form that lists the Stock_F transfer records with CodeInv 7 in the grid DG. It filters them by
''' date range, note, invoice number, send state and user permissions, and shows a card count and
''' amount total under the grid. Toolbar buttons P01 to P11 open, edit, delete, renumber, print and
''' export those records.
''' </summary>
Public Class FrmSAE4
    ''' <summary>
    ''' Holds the old GroupBox1 width, then the change in width that SizeChanged adds to the
    ''' dependent controls.
    ''' </summary>
    Dim Xi As Integer
    ''' <summary>
    ''' Scratch DataSet that only P11 uses to load every CodeInv 7 row for renumbering; it is
    ''' cleared afterwards.
    ''' </summary>
    Private DS As DataSet = New DataSet
    ''' <summary>
    ''' Backs the grid; Flex_Ref refers to it as Dt, which is the same field because Visual Basic
    ''' names are case-insensitive.
    ''' </summary>
    Private DT As DataTable = New DataTable
    ''' <summary>
    ''' Flex_Ref returns at once while this is False, so Load keeps it False until dates, field
    ''' lists and layout are ready.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' These four lists run in parallel: index 0 is always the Number key column, and the rest come
    ''' from Read_Records for STable.
    ''' </summary>
    Dim Width_List As ListBox = New ListBox
    Dim Field_List As ListBox = New ListBox
    Dim Caption1_List As ListBox = New ListBox
    Dim Caption2_List As ListBox = New ListBox
    ''' <summary>
    ''' SWhere is rebuilt by Reading_Record on each refresh. TSFilter is the extra condition from
    ''' the filter dialog and is appended straight after SWhere, so it must continue that WHERE
    ''' clause. STable is the column list placed after "[Number], " in the SELECT.
    ''' </summary>
    Dim TSFilter, SWhere, STable As String
    ''' <summary>
    ''' Doubles single quotes for a SQL string literal, so O'Neil becomes O''Neil; on MySQL it first
    ''' doubles backslashes as well.
    ''' </summary>
    Private Function Sql_Text(ByVal S As String) As String
        If DatabaseType = DatabaseTypes.MySql Then S = Replace(S, "\", "\\")
        Return Replace(S, "'", "''")
    End Function
    ''' <summary>
    ''' On MySQL, backslashes are doubled here and again inside Sql_Text, so a\b becomes a\\\\b;
    ''' other databases get only quote doubling.
    ''' </summary>
    Private Function Sql_Like(ByVal S As String) As String
        If DatabaseType = DatabaseTypes.MySql Then S = Replace(S, "\", "\\")
        Return Sql_Text(S)
    End Function
    ''' <summary>
    ''' Writes the full WHERE clause into S1. Access takes the dates between # marks and the others
    ''' between quotes, both formatted with R_Date.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & _
            "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & _
            "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & _
            "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' An empty Note or NumInv gives '%%', which matches any non-null value, so a blank box
        ' does not narrow the list.
        S1 = S1 & " And [CodeInv] = 7 And [Note] Like '%" & Sql_Like(Note.Text) & "%' And [NumInv] Like '%" & Sql_Like(NumInv.Text) & "%'" & SSP(9)
        ' Permissions 97, 98 and 100 hide rows the user may not see: without 97 only unsent rows,
        ' without 98 only sent rows, without 100 only unaudited rows. SQL Server compares with
        ' 'True'/'False' strings, the others with bare booleans.
        If Not Users_CheckL(97) And DatabaseType = DatabaseTypes.SQLServer Then S1 += " And [Send] = 'False'"
        If Not Users_CheckL(97) And Not (DatabaseType = DatabaseTypes.SQLServer) Then S1 += " And [Send] = False"
        If Not Users_CheckL(98) And DatabaseType = DatabaseTypes.SQLServer Then S1 += " And [Send] = 'True'"

        If Not Users_CheckL(98) And Not (DatabaseType = DatabaseTypes.SQLServer) Then S1 += " And [Send] = True"
        If Not Users_CheckL(100) And DatabaseType = DatabaseTypes.SQLServer Then S1 += " And [Audit] = 'False'"
        If Not Users_CheckL(100) And Not (DatabaseType = DatabaseTypes.SQLServer) Then S1 += " And [Audit] = False"
        ' CheckBox1 keeps sent rows and CheckBox2 unsent rows; with both ticked, both conditions
        ' are ANDed and no row matches.
        If CheckBox1.Checked And DatabaseType = DatabaseTypes.SQLServer Then S1 += " And [Send] = 'True'"
        If CheckBox1.Checked And Not (DatabaseType = DatabaseTypes.SQLServer) Then S1 += " And [Send] = True"
        If CheckBox2.Checked And DatabaseType = DatabaseTypes.SQLServer Then S1 += " And [Send] = 'False'"
        If CheckBox2.Checked And Not (DatabaseType = DatabaseTypes.SQLServer) Then S1 += " And [Send] = False"
        If CheckBox5.Checked And DatabaseType = DatabaseTypes.SQLServer Then S1 += " And [SP] = 'True'"
        If CheckBox5.Checked And Not (DatabaseType = DatabaseTypes.SQLServer) Then S1 += " And [SP] = True"
        If Not Is_SP Then S1 += " And [Number] = 0"
        ' The MySQL clause is built with the same bracketed names as the others and then passed as
        ' a whole through Replace_MySql.
        If DatabaseType = DatabaseTypes.MySql Then S1 = Replace_MySql(S1)
    End Sub
    ''' <summary>
    ''' Resets the column lists. Number goes in first with width "0", and the grid handlers read
    ''' column 0 as the record key.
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
        ' 120 is also the value placed in T_NumRec before the filter and column dialogs open.
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 120)
    End Sub
    ''' <summary>
    ''' Loads the column definitions and fits the form inside the main window, 20 pixels from its
    ''' top-left corner.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Get_Fields()
        Top = 20
        Left = 20
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40
        CheckBox5.Visible = Users_CheckL(96)
    End Sub

    ''' <summary>
    ''' Example: GroupBox1 at 800 and the form widened to 1000 gives 960 - 800 = 160, so DG, Note
    ''' and SubTotal grow by 160 and the three check boxes shift right by 160.
    ''' </summary>
    Private Sub FrmSAE4_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi
        DG.Width = DG.Width + Xi
        CheckBox1.Left = CheckBox1.Left + Xi
        CheckBox2.Left = CheckBox2.Left + Xi
        CheckBox5.Left = CheckBox5.Left + Xi
        Note.Width = Note.Width + Xi
        SubTotal.Width = SubTotal.Width + Xi
        ' The grid takes whatever height remains after the toolbar, filter group and totals bar,
        ' less a 62-pixel margin.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        ' The count and total labels each take a third of the totals bar.
        TQty.Width = SubTotal.Width / 3
        STotal.Width = SubTotal.Width / 3
    End Sub
    ''' <summary>
    ''' Sets button availability from permissions. The row-dependent buttons are disabled when the
    ''' grid is empty, but P08 is set after the If, so its final state follows only the permission.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(93)
        If DG.RowCount > 0 Then
            P11.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
            P03.Enabled = Users_CheckL(94)
            P04.Enabled = Users_CheckL(92)
            P06.Enabled = Users_CheckL(95)
            P09.Enabled = Users_CheckL(95)
            P10.Enabled = Users_CheckL(95)
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P11.Enabled = False
        End If
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub
    ''' <summary>
    ''' Reloads the grid and the totals. It runs on Load, F5, Enter in a filter box, check box
    ''' changes, and after saves, deletes and renumbering.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Not Is_SP Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        ' The grid is unbound and Dt emptied before reloading, so Dt.Load does not merge the new
        ' rows into the old ones.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Dt.Clear()
        ' Under On Error Resume Next, this clear lets the check after the Select detect a failure
        ' in the query or load.
        Err.Clear()
        Select Case DatabaseType
            Case DatabaseTypes.SQLServer
                ' Rows come ordered by date, then by NumB, the sequence number that P11 rewrites.
                GSQLCmd = New SqlCommand("SELECT [Number], " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", GSQLConnection)
                GDR = GSQLCmd.ExecuteReader
                Dt.Load(GDR)
                DG.DataSource = Dt
                GDR.Close()
                S_Enabled()
            Case DatabaseTypes.Access
                AccessCmd = New OleDb.OleDbCommand("SELECT [Number], " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", AccessConnection)
                AccessDR = AccessCmd.ExecuteReader
                Dt.Load(AccessDR)
                DG.DataSource = Dt
                AccessDR.Close()
                S_Enabled()
            Case DatabaseTypes.MySql
                MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT Number, " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By Date, NumB", MySQLConnection)
                MyDR = MySQLCmd.ExecuteReader
                Dt.Load(MyDR)
                DG.DataSource = Dt
                MyDR.Close()
                S_Enabled()
        End Select
        ' On error the message is shown, the totals read zero, and the buttons are set for
        ' whatever rows remain.
        If Err.Number <> 0 Then
            MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
            TQty.Text = "Cards Total : 0"
            STotal.Text = "Total Amount : 0"
            S_Enabled()
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)
        If DG.RowCount > 0 Then
            TQty.Text = "Cards Total : " & DG.Rows.Count
            Select Case DatabaseType
                Case DatabaseTypes.SQLServer
                    ' The sum reuses the command object just built, with the same WHERE and
                    ' filter, and rounds to Users_Digits places.
                    GSQLCmd.CommandText = "Select Sum([Total]) AS STotal From [Stock_F]" & SWhere & TSFilter
                    GDR = GSQLCmd.ExecuteReader
                    GDR.Read()
                    STotal.Text = "Total Amount : " & Math.Round(GDR.Item("STotal"), Users_Digits)
                    GDR.Close()
                Case DatabaseTypes.Access
                    AccessCmd.CommandText = "Select Sum([Total]) AS STotal From [Stock_F]" & SWhere & TSFilter
                    AccessDR = AccessCmd.ExecuteReader
                    AccessDR.Read()
                    STotal.Text = "Total Amount : " & Math.Round(AccessDR.Item("STotal"), Users_Digits)
                    AccessDR.Close()
                Case DatabaseTypes.MySql
                    MySQLCmd.CommandText = "Select Sum(Total) AS STotal From Stock_F" & SWhere & TSFilter
                    MyDR = MySQLCmd.ExecuteReader
                    MyDR.Read()
                    STotal.Text = "Total Amount : " & Math.Round(MyDR.Item("STotal"), Users_Digits)
                    MyDR.Close()
            End Select
        Else
            TQty.Text = "Cards Total : 0"
            STotal.Text = "Total Amount : 0"
        End If
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Sets chartreuse rows alternating with white; it reassigns these styles on every cell
    ''' formatting event.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Chartreuse
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub FrmSAE4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close() : Exit Sub
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref() : Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Load order matters: the dates and columns must be in place before Is_SP becomes True and the
    ''' single initial Flex_Ref runs.
    ''' </summary>
    Private Sub FrmSAE4_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Is_SP = False
        Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Auto_Size()
        TSFilter = ""
        Is_SP = True
        Flex_Ref()
    End Sub

    Private Sub FrmSAE4_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' PassGo tells whether the filter dialog was accepted; only then does its SFilter replace
    ''' TSFilter and the list reload.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 120
        FrmFilterE.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Deletes the selected rows. A confirmation is asked only when Users_Check(1) is on; otherwise
    ''' deletion goes ahead directly. T_NumRec holds first the answer, then each record number.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next
        If Users_Check(1) Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle)
        Else
            T_NumRec = MsgBoxResult.Yes
        End If
        If T_NumRec = MsgBoxResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            For Each row As DataGridViewRow In DG.SelectedRows
                T_NumRec = DG.Item(0, row.Index).Value
                ' Balances are reversed through RemoveTransferItemsBalance before the Stock_F row
                ' is deleted, then the row is removed from the grid without a full reload.
                RemoveTransferItemsBalance(T_NumRec)
                Data_Delete("Stock_F", " Where [Number] = " & T_NumRec)
                Application.DoEvents()
                DG.Rows.RemoveAt(row.Index)
            Next
            Me.Cursor = Cursors.Default
            S_Enabled()
            Close_Net()
            If DG.RowCount > 0 Then
                TQty.Text = "Cards Total : " & DG.Rows.Count
                Select Case DatabaseType
                    Case DatabaseTypes.SQLServer
                        ' The totals reuse the command objects created by the last Flex_Ref, so a
                        ' grid load must have run before this point.
                        GSQLCmd.CommandText = "Select Sum([Total]) AS STotal From [Stock_F]" & SWhere & TSFilter
                        GDR = GSQLCmd.ExecuteReader
                        GDR.Read()
                        STotal.Text = "Total Amount : " & Math.Round(GDR.Item("STotal"), Users_Digits)
                        GDR.Close()
                    Case DatabaseTypes.Access
                        AccessCmd.CommandText = "Select Sum([Total]) AS STotal From [Stock_F]" & SWhere & TSFilter
                        AccessDR = AccessCmd.ExecuteReader
                        AccessDR.Read()
                        STotal.Text = "Total Amount : " & Math.Round(AccessDR.Item("STotal"), Users_Digits)
                        AccessDR.Close()
                    Case DatabaseTypes.MySql
                        MySQLCmd.CommandText = "Select Sum(Total) AS STotal From Stock_F" & SWhere & TSFilter
                        MyDR = MySQLCmd.ExecuteReader
                        MyDR.Read()
                        STotal.Text = "Total Amount : " & Math.Round(MyDR.Item("STotal"), Users_Digits)
                        MyDR.Close()
                End Select
            Else
                TQty.Text = "Cards Total : 0"
                STotal.Text = "Total Amount : 0"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the editor FrmSNE4 on the current row's Number; a double-click on the grid does the
    ''' same. New_Edit(16) follows P04.Enabled, so a user without edit rights still opens the editor
    ''' but with that flag off.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim TForm As New FrmSNE4
        Is_Save(16) = False
        DG.Focus()
        New_Edit(16) = P04.Enabled
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        ' With Users_Check(10) the editor is modeless. The Is_Save check below then runs while it
        ' is still False, so TForm_Closed does the refresh; in the modal case the check below does
        ' it.
        If Users_Check(10) Then
            AddHandler TForm.FormClosed, AddressOf TForm_Closed
            TForm.Show(Me)
        Else
            TForm.ShowDialog(Me)
        End If
        If Is_Save(16) Then Flex_Ref()
    End Sub
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim TForm As New FrmSNE4
        Is_Save(16) = False
        New_Edit(16) = True
        ' A T_NumRec of 0 with New_Edit(16) True asks the editor for a new record.
        T_NumRec = 0
        If Users_Check(10) Then
            AddHandler TForm.FormClosed, AddressOf TForm_Closed
            TForm.Show(Me)
        Else
            TForm.ShowDialog(Me)
        End If
        If Is_Save(16) Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Refreshes once a modeless editor closes, but only if it reported a save through Is_Save(16).
    ''' </summary>
    Private Sub TForm_Closed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        If Is_Save(16) Then Flex_Ref()
    End Sub

    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' Header and Footer must be set before Print_DataGridView, which prints the grid with the
        ' current totals as footer.
        Header = "* Transfers Of Products *"
        Footer = TQty.Text & "    " & STotal.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        ' Get_Dates resets the two date pickers for Stock_F before reloading.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Flex_Ref()
    End Sub

    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 120
        FrmFixedE.ShowDialog(Me)
        ' After an accepted column setup, the field lists are reloaded before the grid, so
        ' captions and widths match the new STable.
        If PassGo Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelE.DG = DG
        ExpExcelE.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Renumbers every CodeInv 7 record, not just the filtered ones, in date then NumB order,
    ''' writing NumB = 1, 2, 3 and so on.
    ''' </summary>
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        Dim I As Integer
        Dim MaxV As Integer
        Dim NC As String = ""
        If MsgBox(LMessage(19), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            MaxV = 1
            Read_To_DataSet("SELECT * FROM [Stock_F] Where [CodeInv] = 7 Order By [Date], [NumB]", "Stock_F", DS)
            For I = 0 To DS.Tables("Stock_F").Rows.Count - 1
                ' With Users_Check(4) the invoice number is regenerated: a nonzero
                ' Users_ACC_T_Year is prefixed, and tUsers_ACC_T_InvDigit formats the counter. For
                ' example, prefix 7, format "000" and counter 12 give "7012". Without
                ' Users_Check(4), the stored NumInv is kept.
                If Users_Check(4) Then
                    If Not Users_ACC_T_Year = 0 And Not tUsers_ACC_T_InvDigit = "" Then
                        NC = Users_ACC_T_Year & MaxV.ToString(tUsers_ACC_T_InvDigit)
                    ElseIf Users_ACC_T_Year = 0 And Not tUsers_ACC_T_InvDigit = "" Then
                        NC = MaxV.ToString(tUsers_ACC_T_InvDigit)
                    ElseIf Not Users_ACC_T_Year = 0 And tUsers_ACC_T_InvDigit = "" Then
                        NC = Users_ACC_T_Year & MaxV
                    Else
                        NC = CStr(MaxV)
                    End If
                Else
                    NC = DS.Tables("Stock_F").Rows(I)("NumInv").ToString
                End If
                T_NumRec = DS.Tables("Stock_F").Rows(I)("Number").ToString
                Data_UpDate("Stock_F", "[NumB] = " & MaxV & ", [NumInv] = '" & Sql_Text(NC) & "'", " Where [Number] = " & T_NumRec)
                Application.DoEvents()
                MaxV = MaxV + 1
            Next I
            ' The loaded rows are dropped and the grid reloaded, so it shows the new NumB order
            ' and numbers.
            DS.Clear()
            Flex_Ref()
            Close_Net()
            Me.Cursor = Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' Enter in any filter input (note, either date, invoice number) applies the filter.
    ''' </summary>
    Private Sub Note_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Note.KeyDown, FDate.KeyDown, TDate.KeyDown, NumInv.KeyDown
        If e.KeyCode = Keys.Return Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Ticking or unticking any of the three filter check boxes reloads the list.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox5.CheckedChanged
        Flex_Ref()
    End Sub
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Return And DG.RowCount > 0 Then
            ' Suppressing the key stops the grid moving down a row, so CurrentRow stays the row
            ' the user pressed Enter on.
            e.SuppressKeyPress = True
            Dim TForm As New FrmSNE4
            New_Edit(16) = P04.Enabled
            Is_Save(16) = False
            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            If Users_Check(10) Then
                AddHandler TForm.FormClosed, AddressOf TForm_Closed
                TForm.Show(Me)
            Else
                TForm.ShowDialog(Me)
            End If
            If Is_Save(16) Then Flex_Ref()
        End If
    End Sub
End Class
