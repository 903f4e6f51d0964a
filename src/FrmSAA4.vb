Imports System.Drawing.Printing
Imports MySql.Data.MySqlClient

Public Class FrmSAA4
    Dim Xi As Integer
    Dim DS As New DataSet
    Dim DT As New DataTable
    ''' <summary>
    ''' Gates Flex_Ref. It stays False while the form loads, so events raised before the dates and
    ''' field lists are ready run no query.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Field_List, Width_List, Caption1_List and Caption2_List are kept parallel by index.
    ''' Get_Fields fills all four and Flex_Ref passes three of them to Flex_Size_Caption.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' Extra condition text placed after SWhere and before Order By. It is empty on load and
    ''' replaced only from P02.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' Rebuilt by Reading_Record on each Flex_Ref and reused unchanged by the total queries in
    ''' Flex_Ref and P03.
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' Column list spliced into every SELECT right after [Number], and the source Read_Records uses
    ''' to fill the field lists.
    ''' </summary>
    Dim STable As String
    ''' <summary>
    ''' Builds the WHERE clause into S1 from the date range, the Note and NumInv text and the
    ''' permission and check-box flags. Backslashes are doubled for MySQL before quotes are doubled,
    ''' so a Note of O'Ne\x becomes O''Ne\\x. The MySQL text still carries bracketed names until
    ''' Replace_MySql runs last, after every condition is appended.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        Dim SNote As String = Note.Text
        Dim SNumInv As String = NumInv.Text
        If DatabaseType = DatabaseTypes.MySql Then
            SNote = Replace(SNote, "\", "\\")
            SNumInv = Replace(SNumInv, "\", "\\")
        End If
        SNote = Replace(SNote, "'", "''")
        SNumInv = Replace(SNumInv, "'", "''")
        '=================
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Both ends of the range are inclusive. Access wraps the dates in # and the other two
            ' types wrap them in quotes, each formatted with R_Date.
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' Because of the surrounding %, an empty Note or NumInv box matches every non-null value.
        ' [CodeInv] = 7 limits the list to one kind of record.
        S1 = S1 & " And [CodeInv] = 7 And [Note] Like '%" & SNote & "%' And [NumInv] Like '%" & SNumInv & "%'" & SSP(9)
        '=================
        If Users_CheckL(97) = False And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'False'"
        If Users_CheckL(97) = False And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = False"
        '=================
        If Users_CheckL(98) = False And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'True'"
        If Users_CheckL(98) = False And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = True"
        '=================
        If Users_CheckL(100) = False And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Audit] = 'False'"
        If Users_CheckL(100) = False And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Audit] = False"
        '=================
        If CheckBox1.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'True'"
        If CheckBox1.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = True"
        '=================
        If CheckBox2.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'False'"
        If CheckBox2.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = False"
        '=================
        If CheckBox5.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [SP] = 'True'"
        If CheckBox5.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [SP] = True"
        '=================
        If Is_SP = False Then S1 = S1 & " And [Number] = 0"
        '=================
        If DatabaseType = DatabaseTypes.MySql Then S1 = Replace_MySql(S1)
    End Sub
    ''' <summary>
    ''' Clears the four parallel lists and seeds index 0 with Number, width "0" and blank captions.
    ''' That entry lines up with the [Number] column that Flex_Ref always selects first.
    ''' Read_Records then appends the remaining fields.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        '========================
        Field_List.Items.Add("Number")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        '========================
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 20)
    End Sub
    ''' <summary>
    ''' Places the form 20 from the top-left and 40 smaller than the main window's toolbar width and
    ''' height. Changing Width and Height raises SizeChanged, which lays out the controls.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Get_Fields()
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        '========================
        CheckBox5.Visible = Users_CheckL(96)
        '========================
    End Sub
    ''' <summary>
    ''' Relayout works by deltas. GroupBox1 is set to form width minus 40, and Xi is how much it
    ''' grew. For example, if GroupBox1 goes from 900 to 960, then Xi is 60: DG, Note and SubTotal
    ''' widen by 60 and the date and NumInv controls shift right by 60.
    ''' </summary>
    Private Sub FrmSAA4_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi
        '========================
        DG.Width = DG.Width + Xi
        '========================
        Label8.Left = Label8.Left + Xi
        FDate.Left = FDate.Left + Xi
        '========================
        Label7.Left = Label7.Left + Xi
        TDate.Left = TDate.Left + Xi
        '=================
        Label2.Left = Label2.Left + Xi
        NumInv.Left = NumInv.Left + Xi
        '=================
        Label3.Left = Label3.Left + Xi
        Note.Width = Note.Width + Xi
        '========================
        SubTotal.Width = SubTotal.Width + Xi
        '========================
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        ' Each label gets a third of SubTotal, so a width of 960 gives 320 each.
        TQty.Width = SubTotal.Width / 3
        STotal.Width = SubTotal.Width / 3
        '========================
    End Sub
    ''' <summary>
    ''' P05 depends only on permission 93, while the other buttons also need at least one row.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        Me.P05.Enabled = Users_CheckL(93)
        '=================
        If DG.RowCount > 0 Then
            Me.P11.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
            Me.P03.Enabled = Users_CheckL(94)
            Me.P04.Enabled = Users_CheckL(92)
            Me.P06.Enabled = Users_CheckL(95)
            Me.P09.Enabled = Users_CheckL(95)
            Me.P10.Enabled = Users_CheckL(95)
        Else
            Me.P03.Enabled = False
            Me.P04.Enabled = False
            Me.P06.Enabled = False
            Me.P08.Enabled = False
            Me.P09.Enabled = False
            Me.P10.Enabled = False
            Me.P11.Enabled = False
        End If
        ' Set after the If, so it overrides the False from the Else branch. P08 follows only the
        ' permission.
        Me.P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub
    ''' <summary>
    ''' Reloads the list. It rebuilds SWhere, detaches the data source and empties DT before loading
    ''' again. Err.Clear ensures the message below reports only errors from this load, since On
    ''' Error Resume Next keeps running after a failure.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        Err.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' [Number] is selected first because P03, P04 and DG_KeyDown read the record key from
            ' column 0.
            GSQLCmd = New SqlClient.SqlCommand("SELECT [Number], " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader()
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New System.Data.OleDb.OleDbCommand("SELECT [Number], " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader()
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            ' MySQL receives unbracketed names written directly here.
            MySQLCmd = New MySqlCommand("SELECT Number, " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By Date, NumB", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader()
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            S_Enabled()
        End If
        If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
        '=================
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)
        '=================
        If DG.RowCount > 0 Then
            TQty.Text = "عدد البطاقات : " & DG.Rows.Count
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "Select Sum([Total]) AS STotal From [Stock_F]" & SWhere & TSFilter
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                STotal.Text = "إجمالي البطاقات : " & Math.Round(GDR("STotal"), Users_Digits)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "Select Sum([Total]) AS STotal From [Stock_F]" & SWhere & TSFilter
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                STotal.Text = "إجمالي البطاقات : " & Math.Round(AccessDR("STotal"), Users_Digits)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "Select Sum(Total) AS STotal From Stock_F" & SWhere & TSFilter
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                STotal.Text = "إجمالي البطاقات : " & Math.Round(MyDR("STotal"), Users_Digits)
                MyDR.Close()
            End If
        Else
            TQty.Text = "عدد البطاقات : " & "0"
            STotal.Text = "إجمالي البطاقات : " & "0"
        End If
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Applied on every formatting event. Rows alternate between Chartreuse and White.
        DG.DefaultCellStyle.BackColor = Color.Chartreuse
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub FrmSAA4_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' The order matters. Is_SP is held False while Get_Dates and Auto_Size change the date pickers
    ''' and size, then the filter is reset and a single Flex_Ref runs.
    ''' </summary>
    Private Sub FrmSAA4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        '=================
        Is_SP = False
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Call Auto_Size()
        TSFilter = ""
        Is_SP = True
        Call Flex_Ref()
    End Sub
    Private Sub FrmSAA4_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        ' Uses the same value 20 that Get_Fields passes to Read_Records.
        T_NumRec = 20
        FrmFilterA.ShowDialog(Me)
        ' When PassGo is False after the dialog, both the filter and the list stay as they were.
        If PassGo = False Then Exit Sub
        ' Appended between SWhere and Order By, so SFilter must be empty or begin with its own
        ' connector such as And.
        TSFilter = SFilter
        Call Flex_Ref()
    End Sub
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next
        ' The confirmation is asked only when Users_Check(1) is True. Otherwise deletion proceeds
        ' directly. T_NumRec first holds the answer and later each record number.
        If Users_Check(1) = True Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle)
        Else
            T_NumRec = MsgBoxResult.Yes
        End If
        If T_NumRec <> MsgBoxResult.Yes Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Call Open_Net()
        For Each DGR As DataGridViewRow In DG.SelectedRows
            ' Column 0 is [Number]. RemoveTransferItemsBalance runs before the row is deleted from
            ' Stock_F, and then the row leaves the list without a reload.
            T_NumRec = DG.Item(0, DGR.Index).Value
            Call RemoveTransferItemsBalance(T_NumRec)
            Data_Delete("Stock_F", " Where [Number] = " & T_NumRec)
            Application.DoEvents()
            DG.Rows.RemoveAt(DGR.Index)
        Next
        Me.Cursor = Cursors.Default
        S_Enabled()
        Call Close_Net()
        ' The count and total are recomputed without reloading. The command objects left from the
        ' last Flex_Ref are reused with the same clause.
        If DG.RowCount > 0 Then
            TQty.Text = "عدد البطاقات : " & DG.Rows.Count
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "Select Sum([Total]) AS STotal From [Stock_F]" & SWhere & TSFilter
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                STotal.Text = "إجمالي البطاقات : " & Math.Round(GDR("STotal"), Users_Digits)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "Select Sum([Total]) AS STotal From [Stock_F]" & SWhere & TSFilter
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                STotal.Text = "إجمالي البطاقات : " & Math.Round(AccessDR("STotal"), Users_Digits)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "Select Sum(Total) AS STotal From Stock_F" & SWhere & TSFilter
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                STotal.Text = "إجمالي البطاقات : " & Math.Round(MyDR("STotal"), Users_Digits)
                MyDR.Close()
            End If
        Else
            TQty.Text = "عدد البطاقات : " & "0"
            STotal.Text = "إجمالي البطاقات : " & "0"
        End If
    End Sub
    ''' <summary>
    ''' Also handles a double-click on DG. Is_Save(16) is reset so that only a save in FrmSNA4
    ''' triggers a refresh, and T_NumRec carries the current row's [Number].
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim FNT4 As New FrmSNA4
        Is_Save(16) = False
        DG.Focus()
        New_Edit(16) = Me.P04.Enabled
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        ' In the modeless path the check below runs right after Show while Is_Save(16) is still
        ' False. The refresh then comes from FNT4_Closed.
        If Users_Check(10) = True Then
            AddHandler FNT4.FormClosed, AddressOf FNT4_Closed
            FNT4.Show(Me)
        Else
            FNT4.ShowDialog(Me)
        End If
        '=================
        If Is_Save(16) = True Then Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Opens FrmSNA4 for a new record, signalled by New_Edit(16) = True and T_NumRec = 0. It
    ''' refreshes the same way as P04.
    ''' </summary>
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim FNT4 As New FrmSNA4
        Is_Save(16) = False
        New_Edit(16) = True
        T_NumRec = 0
        If Users_Check(10) = True Then
            AddHandler FNT4.FormClosed, AddressOf FNT4_Closed
            FNT4.Show(Me)
        Else
            FNT4.ShowDialog(Me)
        End If
        '=================
        If Is_Save(16) = True Then Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Attached only in the modeless paths. It refreshes once the editor closes if it saved.
    ''' </summary>
    Private Sub FNT4_Closed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        If Is_Save(16) = True Then Call Flex_Ref()
    End Sub
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' Header and Footer are set before printing. The footer joins the current count and total
        ' labels.
        Header = "* قائمة بطاقات مناقلة المواد *"
        Footer = Me.TQty.Text & "    " & Me.STotal.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        ' Restores the default dates and reloads.
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Call Flex_Ref()
    End Sub
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 20
        FrmFixedA.ShowDialog(Me)
        If PassGo = False Then Exit Sub
        ' Rebuilds the field lists after FrmFixedA so the columns and captions match the next
        ' query.
        Call Get_Fields()
        Call Flex_Ref()
    End Sub
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ' Hands over the DG instance currently shown.
        ExpExcelA.DG = Me.DG
        ExpExcelA.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Renumbers every CodeInv 7 record, ignoring the current filters. Records are read in Date
    ''' then NumB order, and NumB becomes 1, 2, 3 in that order. The local NumInv hides the NumInv
    ''' text box within this method.
    ''' </summary>
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        Dim NumInv As String = ""
        Dim K As Integer
        Dim RecCount As Integer
        '=================
        If MsgBox(LMessage(19), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.No Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Call Open_Net()
        '=================
        RecCount = 1
        Read_To_DataSet("SELECT * FROM [Stock_F] Where [CodeInv] = 7 Order By [Date], [NumB]", "Stock_F", DS)
        For K = 0 To DS.Tables("Stock_F").Rows.Count - 1
            ' With Users_Check(4), NumInv is regenerated from the running count. With the format
            ' "000", record 5 becomes "005", and a nonzero year value Y becomes Y followed by
            ' "005". Without a format the count is used plainly. Otherwise the stored NumInv is
            ' kept.
            If Users_Check(4) = True Then
                If (Users_ACC_T_Year <> 0) And (tUsers_ACC_T_InvDigit <> "") Then
                    NumInv = Users_ACC_T_Year & RecCount.ToString(tUsers_ACC_T_InvDigit)
                ElseIf (Users_ACC_T_Year = 0) And (tUsers_ACC_T_InvDigit <> "") Then
                    NumInv = RecCount.ToString(tUsers_ACC_T_InvDigit)
                ElseIf (Users_ACC_T_Year <> 0) And (tUsers_ACC_T_InvDigit = "") Then
                    NumInv = Users_ACC_T_Year & RecCount
                Else
                    NumInv = RecCount
                End If
            Else
                NumInv = DS.Tables("Stock_F").Rows(K).Item("NumInv").ToString()
            End If
            T_NumRec = DS.Tables("Stock_F").Rows(K).Item("Number").ToString()
            ' Quotes in NumInv are doubled before the value goes into the update text.
            Data_UpDate("Stock_F", "[NumB] = " & RecCount & ", [NumInv] = '" & Replace(NumInv, "'", "''") & "'", " Where [Number] = " & T_NumRec)
            Application.DoEvents()
            RecCount = RecCount + 1
        Next
        ' DS is emptied so that a later renumbering does not mix in old rows. The list then
        ' reloads before the connection closes.
        DS.Clear()
        Call Flex_Ref()
        Call Close_Net()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub Note_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Note.KeyDown, FDate.KeyDown, TDate.KeyDown, NumInv.KeyDown
        ' Enter in the Note, date or NumInv boxes applies the filters at once.
        If e.KeyCode = Keys.Enter Then Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Any of the three boxes changing reloads the list. This also happens when CheckBox5 is
    ''' hidden.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox5.CheckedChanged
        Call Flex_Ref()
    End Sub
    Private Sub DG_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key stops DG from moving to the next row, so CurrentRow is still the
            ' row the user pressed Enter on.
            e.SuppressKeyPress = True
            Dim FNT4 As New FrmSNA4
            New_Edit(16) = Me.P04.Enabled
            Is_Save(16) = False
            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            If Users_Check(10) = True Then
                AddHandler FNT4.FormClosed, AddressOf FNT4_Closed
                FNT4.Show(Me)
            Else
                FNT4.ShowDialog(Me)
            End If
            '=================
            If Is_Save(16) = True Then Call Flex_Ref()
        End If
    End Sub
End Class
