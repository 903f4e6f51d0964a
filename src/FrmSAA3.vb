Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
''' <summary>
''' The form lists Stock_F records with CodeInv 6 inside a date range and lets the user filter, add,
''' edit, delete, renumber, print and export them. Reading_Record turns the form controls and user
''' permissions into a WHERE clause in SWhere. Flex_Ref runs it with the command for the active
''' backend, binds the rows to DG through DT, then queries the sums shown under the grid. Is_SP
''' gates refreshing: it stays False while Load fills the dates and NoInv, so change events raised
''' during setup run no query. Add and edit go through FrmSNA3 via the shared T_NumRec, tNoInv,
''' New_Edit(15) and Is_Save(15).
''' </summary>
Public Class FrmSAA3
    ''' <summary>
    ''' Holds two things: the width change in the resize handler, and the row index in P03's loop
    ''' over Stock_G lines.
    ''' </summary>
    Dim Xi As Integer
    ''' <summary>
    ''' A scratch dataset filled by Read_To_DataSet for one record at a time. It is cleared after
    ''' each record so the table rows read next start empty.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' The grid's data source. Flex_Ref clears and reloads this same table rather than creating a
    ''' new one.
    ''' </summary>
    Dim DT As New DataTable
    ''' <summary>
    ''' Flex_Ref runs only while this is True. While it is False, Reading_Record also adds [Number]
    ''' = 0 to the clause.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' The four hidden lists are parallel: entry i in each describes the same grid column.
    ''' Get_Fields keeps them aligned.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    '===================================================================================
    Dim TSFilter As String
    ''' <summary>
    ''' The WHERE clause from the last Reading_Record call. It is reused by the total queries in
    ''' Flex_Ref and P03.
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' Filled through Read_Records in Get_Fields. It is spliced in as the column list after
    ''' [Number] in every grid query.
    ''' </summary>
    Dim STable As String
    ''' <summary>
    ''' Writes the whole clause into S1, replacing any earlier value. Every condition is joined with
    ''' And, so each checked option only narrows the result.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next

        ' Date literals are quoted for SQL Server and MySQL and wrapped in # for Access. For the
        ' same day in both pickers this gives " Where [Date] >= '<d>' And [Date] <= '<d>'".
        If DatabaseType = DatabaseTypes.SQLServer Then
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' Single quotes in the text boxes are doubled, and the text is wrapped in % for a
        ' substring match. An empty box gives Like '%%', which matches any non-null value.
        S1 = S1 & " And [CodeInv] = 6 And [Note] Like '%" & Replace(Note.Text, "'", "''") & "%' And [NumInv] Like '%" & Replace(NumInv.Text, "'", "''") & "%'" & SSP(8)
        ' The NoInv match is exact and is added only when a value is selected.
        If NoInv.Text <> "" Then S1 = S1 & " And [NoInv] = '" & NoInv.Text & "'"
        ' Boolean literals are quoted for SQL Server and bare for the other backends, hence the
        ' paired lines below.
        If Users_CheckL(87) = False And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'False'"
        If Users_CheckL(87) = False And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = False"
        If Users_CheckL(88) = False And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'True'"
        If Users_CheckL(88) = False And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = True"
        If Users_CheckL(90) = False And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Audit] = 'False'"
        If Users_CheckL(90) = False And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Audit] = False"
        ' If both CheckBox1 and CheckBox2 are ticked, the clause asks for Send True and Send False
        ' together, so no rows come back.
        If CheckBox1.Checked And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'True'"
        If CheckBox1.Checked And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = True"
        If CheckBox2.Checked And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'False'"
        If CheckBox2.Checked And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = False"
        If CheckBox5.Checked And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [SP] = 'True'"
        If CheckBox5.Checked And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [SP] = True"
        '---------------------------------------------------
        If Is_SP = False Then S1 = S1 & " And [Number] = 0"
        '---------------------------------------------------
        If DatabaseType = DatabaseTypes.MySql Then S1 = Replace_MySql(S1)
    End Sub
    ''' <summary>
    ''' Rebuilds the column description from scratch. Entry 0 is always the Number column, with
    ''' width "0" and empty captions, to match the [Number] that every query selects first.
    ''' Read_Records then appends the remaining columns for record set 18, the same id that P02 and
    ''' P08 put in T_NumRec before their dialogs.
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

        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 18)
    End Sub
    ''' <summary>
    ''' Loads the columns before any query needs STable, then places the form inside the main
    ''' window.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next

        Get_Fields()
        Me.Top = 20
        Me.Left = 20
        ' With Left = 20, subtracting 40 leaves a 20 pixel margin on each side of the main
        ' toolbar's width.
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40

        CheckBox5.Visible = Users_CheckL(86)
    End Sub

    ''' <summary>
    ''' Xi first saves the old GroupBox width and then becomes the change. Example: a GroupBox of
    ''' 800 on a form resized to 1000 becomes 960, so Xi is 160. DG and the note and subtotal boxes
    ''' widen by 160, and the right-side labels and pickers move 160 to the right.
    ''' </summary>
    Private Sub FrmSAA3_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next

        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi
        DG.Width += Xi
        Label8.Left += Xi
        FDate.Left += Xi
        Label7.Left += Xi
        TDate.Left += Xi
        Label2.Left += Xi
        NumInv.Left += Xi
        Label3.Left += Xi
        Note.Width += Xi
        SubTotal.Width += Xi
        ' DG takes the height left after the toolbar, the filter group and the subtotal strip,
        ' minus a 62 pixel allowance.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        ' The three total labels split the subtotal strip equally. A width of 900 gives 300 each.
        TQty.Width = SubTotal.Width / 3
        STotal1.Width = SubTotal.Width / 3
        STotal2.Width = SubTotal.Width / 3
    End Sub
    ''' <summary>
    ''' Button states depend on permissions, on whether the grid has rows and on NoInv. The later
    ''' assignments override the earlier ones.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next

        P05.Enabled = Users_CheckL(83)
        ' Buttons that act on existing rows are switched off when the grid is empty.
        If DG.RowCount > 0 Then
            P11.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
            P03.Enabled = Users_CheckL(84)
            P04.Enabled = Users_CheckL(82)
            P06.Enabled = Users_CheckL(85)
            P09.Enabled = Users_CheckL(85)
            P10.Enabled = Users_CheckL(85)
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P11.Enabled = False
        End If
        ' This runs after both branches, so P08's final state depends only on the permission,
        ' whatever the row count.
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        ' An empty NoInv disables add and renumber, whatever the permissions.
        If NoInv.Text = "" Then P05.Enabled = False
        If NoInv.Text = "" Then P11.Enabled = False
    End Sub

    ''' <summary>
    ''' Rebuilds SWhere, reloads DT and recomputes the totals. Under On Error Resume Next a failed
    ''' step does not stop the steps after it. Any error from the grid query is shown once, at the
    ''' check below.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next

        If Is_SP = False Then Exit Sub
        Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        ' DG is detached from DT before DT is cleared, so the grid does not react to each removed
        ' row.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        ' Clears earlier errors so the check after the query reports only this load.
        Err.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Rows are ordered by Date, then NumB. NumB is the sequence P11 rewrites.
            GSQLCmd = New SqlCommand("SELECT [Number], " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()

            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("SELECT [Number], " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()

            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            ' MySQL gets unbracketed names here. SWhere itself was converted by Replace_MySql in
            ' Reading_Record.
            MySQLCmd = New MySqlCommand("SELECT Number, " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By Date, NumB", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()

            S_Enabled()
        End If
        If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
        ' Applies captions and widths from the parallel lists to the freshly bound columns.
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)
        ' The sums reuse the command object from the branch above with new CommandText and the
        ' same SWhere and TSFilter, so they cover exactly the listed rows. Both sums are rounded
        ' to Users_Digits places.
        If DG.RowCount > 0 Then
            TQty.Text = "عدد البطاقات : " & DG.Rows.Count
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "Select Sum([Total]) AS STotal1, Sum([SolNet]) AS STotal2 From [Stock_F]" & SWhere & TSFilter
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                STotal1.Text = "إجمالي البطاقات (1) : " & Math.Round(GDR("STotal1"), Users_Digits)
                STotal2.Text = "إجمالي البطاقات (2) : " & Math.Round(GDR("STotal2"), Users_Digits)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "Select Sum([Total]) AS STotal1, Sum([SolNet]) AS STotal2 From [Stock_F]" & SWhere & TSFilter
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                STotal1.Text = "إجمالي البطاقات (1) : " & Math.Round(AccessDR("STotal1"), Users_Digits)
                STotal2.Text = "إجمالي البطاقات (2) : " & Math.Round(AccessDR("STotal2"), Users_Digits)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "Select Sum(Total) AS STotal1, Sum(SolNet) AS STotal2 From Stock_F" & SWhere & TSFilter
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                STotal1.Text = "إجمالي البطاقات (1) : " & Math.Round(MyDR("STotal1"), Users_Digits)
                STotal2.Text = "إجمالي البطاقات (2) : " & Math.Round(MyDR("STotal2"), Users_Digits)
                MyDR.Close()
            End If
        Else
            TQty.Text = "عدد البطاقات : 0"
            STotal1.Text = "إجمالي البطاقات (1) : 0"
            STotal2.Text = "إجمالي البطاقات (2) : 0"
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.PaleTurquoise
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Key code 27 is Escape, which closes the form. Key code 116 is F5, which refreshes.
    ''' </summary>
    Private Sub FrmSAA3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = 27 Then
            Me.Close()

        ElseIf e.KeyCode = 116 Then
            Flex_Ref()

        End If
    End Sub

    ''' <summary>
    ''' The order matters. Is_SP stays False while the dates are set and NoInv is assigned, so no
    ''' query runs. Auto_Size fills STable before the single Flex_Ref at the end.
    ''' </summary>
    Private Sub FrmSAA3_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Is_SP = False
        Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Auto_Size()
        ' Selects the second entry, so NoInv must hold at least two items.
        NoInv.Text = NoInv.Items.Item(1)
        TSFilter = ""
        Is_SP = True
        Flex_Ref()
    End Sub

    Private Sub FrmSAA3_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' PassGo is False when the filter dialog is cancelled. Otherwise SFilter is kept in TSFilter
    ''' and applied to every later refresh until it is replaced.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 18
        FrmFilterA.ShowDialog(Me)
        If PassGo = False Then Exit Sub
        TSFilter = SFilter
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Deletes every selected record: it reverses the record's stock effects, then deletes its rows
    ''' from four tables. T_NumRec first holds the prompt answer and then each record number.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next

        If Users_Check(1) = True Then
            ' 6 is the value MsgBox returns for Yes, so skipping the prompt when Users_Check(1) is
            ' False counts as a confirmed delete.
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle)
        Else
            T_NumRec = 6
        End If
        If T_NumRec <> 6 Then Exit Sub
        Cursor = Cursors.WaitCursor

        Open_Net()

        For Each oItem As DataGridViewRow In DG.SelectedRows
            ' Column 0 of the grid is always [Number], as seeded by Get_Fields.
            T_NumRec = DG.Item(0, oItem.Index).Value
            Err.Clear()
            Read_To_DataSet("SELECT * FROM [Stock_F] Where [Number] = " & T_NumRec, "Stock_F", DS)
            Read_To_DataSet("SELECT * FROM [Stock_G] Where [Number] = " & T_NumRec & " Order By [Num]", "Stock_G", DS)
            ' Records whose NoInv equals this literal are deleted without reversing any stock
            ' lines.
            If DS.Tables("Stock_F").Rows(0).Item("NoInv").ToString <> "نموذج صنع" Then
                For Xi = 0 To DS.Tables("Stock_G").Rows.Count - 1
                    ' Lines with an empty TypeE are reversed through Remove_Balance_Items, which
                    ' also receives the header's VAT and totals. Other lines go through
                    ' Remove_Gather_Items, which receives their Gather value.
                    If DS.Tables("Stock_G").Rows(Xi).Item("TypeE").ToString = "" Then
                        Remove_Balance_Items(DS.Tables("Stock_G").Rows(Xi).Item("VAT").ToString, _
                                             DS.Tables("Stock_F").Rows(0).Item("SolNet").ToString, _
                                             DS.Tables("Stock_F").Rows(0).Item("SolOther").ToString, _
                                             DS.Tables("Stock_F").Rows(0).Item("Send").ToString, _
                                             DS.Tables("Stock_G").Rows(Xi).Item("Code").ToString, _
                                             DS.Tables("Stock_G").Rows(Xi).Item("Stock").ToString, _
                                             DS.Tables("Stock_G").Rows(Xi).Item("Mensure").ToString, _
                                             DS.Tables("Stock_G").Rows(Xi).Item("Color").ToString, _
                                             DS.Tables("Stock_G").Rows(Xi).Item("Type").ToString, _
                                             DS.Tables("Stock_G").Rows(Xi).Item("Qty").ToString, _
                                             DS.Tables("Stock_G").Rows(Xi).Item("Total").ToString, _
                                             DS.Tables("Stock_F").Rows(0).Item("Money").ToString, _
                                             DS.Tables("Stock_F").Rows(0).Item("SolM").ToString, _
                                             DS.Tables("Stock_F").Rows(0).Item("Number").ToString)
                    Else
                        Remove_Gather_Items(DS.Tables("Stock_F").Rows(0).Item("Send").ToString, _
                                            DS.Tables("Stock_G").Rows(Xi).Item("Code").ToString, _
                                            DS.Tables("Stock_G").Rows(Xi).Item("Stock").ToString, _
                                            DS.Tables("Stock_G").Rows(Xi).Item("Mensure").ToString, _
                                            DS.Tables("Stock_G").Rows(Xi).Item("Color").ToString, _
                                            DS.Tables("Stock_G").Rows(Xi).Item("Type").ToString, _
                                            DS.Tables("Stock_G").Rows(Xi).Item("Qty").ToString, _
                                            DS.Tables("Stock_G").Rows(Xi).Item("Total").ToString, _
                                            DS.Tables("Stock_G").Rows(Xi).Item("Gather").ToString, _
                                            DS.Tables("Stock_F").Rows(0).Item("Money").ToString, _
                                            DS.Tables("Stock_F").Rows(0).Item("SolM").ToString, _
                                            DS.Tables("Stock_F").Rows(0).Item("Number").ToString)
                    End If
                Next
            End If
            ' An error during the reversal stops the loop before this record's rows are deleted.
            ' Records handled in earlier passes stay deleted.
            If Err.Number <> 0 Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
                DS.Clear()
                Exit For
            End If
            ' The [NumInv] <> 0 guard keeps a record number of 0 from matching unrelated Stock_D
            ' rows.
            Data_Delete("Stock_D", " Where [NumInv] <> 0 And [NumInv] = " & T_NumRec)
            Data_Delete("Stock_F", " Where [Number] = " & T_NumRec)
            Data_Delete("Stock_G", " Where [Number] = " & T_NumRec)
            Data_Delete("Stock_I", " Where [Number] = " & T_NumRec)
            DS.Clear()
            Application.DoEvents()
            ' Removes the row from the grid directly instead of reloading it.
            DG.Rows.RemoveAt(oItem.Index)
        Next

        Cursor = Cursors.Default
        S_Enabled()
        Close_Net()
        ' Recomputes the totals with the last SWhere and TSFilter, the same way Flex_Ref does,
        ' without requerying the grid.
        If DG.RowCount > 0 Then
            TQty.Text = "عدد البطاقات : " & DG.Rows.Count
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "Select Sum([Total]) AS STotal1, Sum([SolNet]) AS STotal2 From [Stock_F]" & SWhere & TSFilter
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                STotal1.Text = "إجمالي البطاقات (1) : " & Math.Round(GDR("STotal1"), Users_Digits)
                STotal2.Text = "إجمالي البطاقات (2) : " & Math.Round(GDR("STotal2"), Users_Digits)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "Select Sum([Total]) AS STotal1, Sum([SolNet]) AS STotal2 From [Stock_F]" & SWhere & TSFilter
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                STotal1.Text = "إجمالي البطاقات (1) : " & Math.Round(AccessDR("STotal1"), Users_Digits)
                STotal2.Text = "إجمالي البطاقات (2) : " & Math.Round(AccessDR("STotal2"), Users_Digits)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "Select Sum(Total) AS STotal1, Sum(SolNet) AS STotal2 From Stock_F" & SWhere & TSFilter
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                STotal1.Text = "إجمالي البطاقات (1) : " & Math.Round(MyDR("STotal1"), Users_Digits)
                STotal2.Text = "إجمالي البطاقات (2) : " & Math.Round(MyDR("STotal2"), Users_Digits)
                MyDR.Close()
            End If
        Else
            TQty.Text = "عدد البطاقات : 0"
            STotal1.Text = "إجمالي البطاقات (1) : 0"
            STotal2.Text = "إجمالي البطاقات (2) : 0"
        End If
    End Sub

    ''' <summary>
    ''' Opens the current row in FrmSNA3. New_Edit(15) follows P04's enabled state. Only with
    ''' ShowDialog does the Is_Save(15) check at the end run after the edit form has closed.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next

        If DG.RowCount = 0 Then Exit Sub
        Dim Frm As New FrmSNA3
        Is_Save(15) = False
        tNoInv = NoInv.Text
        DG.Focus()
        New_Edit(15) = P04.Enabled
        ' Val turns the row's Number into the record id that FrmSNA3 reads from T_NumRec.
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        If Users_Check(10) = True Then
            Frm.Show(Me)
        Else
            Frm.ShowDialog(Me)
        End If
        If Is_Save(15) = False Then Exit Sub Else Flex_Ref()
    End Sub

    ''' <summary>
    ''' T_NumRec = 0 with New_Edit(15) = True tells FrmSNA3 to start a new record under the current
    ''' NoInv.
    ''' </summary>
    Private Sub P05_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next

        Dim Frm As New FrmSNA3
        Is_Save(15) = False
        tNoInv = NoInv.Text
        New_Edit(15) = True
        T_NumRec = 0
        If Users_Check(10) = True Then
            Frm.Show(Me)
        Else
            Frm.ShowDialog(Me)
        End If

        If Is_Save(15) = False Then Exit Sub Else Flex_Ref()
    End Sub

    ''' <summary>
    ''' Header and Footer are shared values for the printer class. The footer repeats the three
    ''' total labels.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = "* قائمة بطاقات تجميع وتفكيك المواد *"
        Footer = TQty.Text & "    " & STotal1.Text & "    " & STotal2.Text

        ClassPrinterA.Print_DataGridView(DG)
    End Sub

    ''' <summary>
    ''' Resets the date range through Get_Dates, then reloads.
    ''' </summary>
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' The fixed-columns dialog can change which columns exist, so Get_Fields rebuilds STable and
    ''' the lists before the refresh.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 18
        FrmFixedA.ShowDialog(Me)
        If PassGo = False Then Exit Sub
        Get_Fields()
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Hands the grid itself to the export dialog, so it exports the rows as currently listed.
    ''' </summary>
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelA.DG = DG
        ExpExcelA.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Renumbers every Stock_F record with the selected NoInv, not only the listed rows. Records
    ''' are taken in Date and NumB order, and NumB becomes 1, 2, 3 and so on.
    ''' </summary>
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next

        Dim SNum As String = ""
        If MsgBox(LMessage(19), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            Cursor = Cursors.WaitCursor
            Open_Net()
            Dim N As Integer = 1
            Read_To_DataSet("SELECT * FROM [Stock_F] Where [NoInv] = '" & NoInv.Text & "' Order By [Date], [NumB]", "Stock_F", DS)
            For I As Integer = 0 To DS.Tables("Stock_F").Rows.Count - 1
                If Users_Check(4) = True Then
                    ' With Users_Check(4), NumInv is rebuilt from N. For year 5 and digit format
                    ' "000", N = 7 gives "5007". Without a format it gives "57", and with neither
                    ' it gives "7". Otherwise the existing NumInv is kept.
                    If Users_ACC_T_Year <> 0 And tUsers_ACC_T_InvDigit <> "" Then
                        SNum = Users_ACC_T_Year & N.ToString(tUsers_ACC_T_InvDigit)
                    ElseIf Users_ACC_T_Year = 0 And tUsers_ACC_T_InvDigit <> "" Then
                        SNum = N.ToString(tUsers_ACC_T_InvDigit)
                    ElseIf Users_ACC_T_Year <> 0 And tUsers_ACC_T_InvDigit = "" Then
                        SNum = Users_ACC_T_Year & N
                    Else
                        SNum = CStr(N)
                    End If
                Else
                    SNum = DS.Tables("Stock_F").Rows(I).Item("NumInv").ToString
                End If
                T_NumRec = DS.Tables("Stock_F").Rows(I).Item("Number").ToString
                Data_UpDate("Stock_F", "[NumB] = " & N & ", [NumInv] = '" & SNum & "'", " Where [Number] = " & T_NumRec)
                Application.DoEvents()
                N += 1
            Next
            ' DS is cleared before the refresh so the next Read_To_DataSet starts empty.
            DS.Clear()
            Flex_Ref()
            Close_Net()
            Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Ignored until Load finishes, then each new NoInv reloads the grid.
    ''' </summary>
    Private Sub NoInv_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoInv.SelectedIndexChanged
        If Is_SP = False Then Exit Sub
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter in any text or date filter reloads the grid with the new values.
    ''' </summary>
    Private Sub Note_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Note.KeyDown, NumInv.KeyDown, FDate.KeyDown, TDate.KeyDown
        If e.KeyCode = Keys.Return Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Each tick or untick reloads the grid at once.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox5.CheckedChanged
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter on a row opens it for editing, as in P04, and reloads only if FrmSNA3 reports a save.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next

        If e.KeyCode = Keys.Return And DG.RowCount > 0 Then
            ' Suppressing the key stops the grid's own Enter handling from moving to the next row
            ' before the current row is read.
            e.SuppressKeyPress = True
            Dim Frm As New FrmSNA3
            New_Edit(15) = P04.Enabled
            Is_Save(15) = False
            tNoInv = NoInv.Text
            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
            If Is_Save(15) = True Then Flex_Ref()
        End If
    End Sub
End Class
