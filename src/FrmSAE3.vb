Imports MySql.Data.MySqlClient
Imports System.Data.OleDb
Imports System.Data.SqlClient

''' <summary>
''' Lists records from the Stock_F table for a date range and a chosen NoInv value, and lets the
''' user delete, edit, add, print, export and renumber them. Nearly every action ends by calling
''' Flex_Ref, which rebuilds the WHERE text, reloads the grid and recomputes the totals.
''' </summary>
Public Class FrmSAE3
    ''' <summary>
    ''' Scratch value used only by the resize handler to hold how much GroupBox1's width changed.
    ''' </summary>
    Dim Xi As Integer
    ' Variables For Dataset and DataTable .......................................................
    Dim DS As New DataSet, DT As New DataTable
    ''' <summary>
    ''' Guard flag: while it is False, Flex_Ref returns at once, so events raised while the form
    ''' loads do not trigger queries. Load sets it True just before the first refresh.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' The four list boxes act as parallel lists: entry i of each describes the same grid column.
    ''' Get_Fields fills them, and Flex_Ref passes three of them to Flex_Size_Caption.
    ''' </summary>
    Dim Width_List As New ListBox            ' Width for Column in Flex
    Dim Field_List As New ListBox            ' Field For Value
    Dim Caption1_List As New ListBox        ' Caption1 For Columns
    Dim Caption2_List As New ListBox        ' Caption2 For Columns
    '............................................................................................
    Dim TSFilter, SWhere, STable As String

    ''' <summary>
    ''' Builds the WHERE clause into the ByRef argument. Flex_Ref passes SWhere, so each refresh
    ''' replaces the stored clause. Date delimiters and Boolean literals differ per database engine.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String) 'Begin Sub Reading_Record = ok......
        On Error Resume Next

        ' SQL Server and MySQL take quoted date strings, while Access needs #...# delimiters. Both
        ' ends of the range are inclusive.
        If DatabaseType = DatabaseTypes.SQLServer Then
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If

        ' The Note and NumInv boxes match anywhere in the field, with apostrophes doubled. An
        ' empty box gives Like '%%', which matches every non-null value.
        S1 = S1 & " And [CodeInv] = 6 And [Note] Like '%" & Replace(Note.Text, "'", "''") & "%' And [NumInv] Like '%" & Replace(NumInv.Text, "'", "''") & "%'" & SSP(8)
        ' The NoInv filter is an exact match and is added only when a value is selected.
        If NoInv.Text <> "" Then S1 = S1 & " And [NoInvE] = '" & NoInv.Text & "'"

        ' Without a permission, a fixed condition is forced on [Send] or [Audit]. SQL Server gets
        ' the quoted 'True'/'False' form, and the other engines get bare True/False literals.
        If Users_CheckL(87) = False And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'False'"
        If Users_CheckL(87) = False And Not DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = False"

        If Users_CheckL(88) = False And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'True'"
        If Users_CheckL(88) = False And Not DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = True"

        If Users_CheckL(90) = False And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Audit] = 'False'"
        If Users_CheckL(90) = False And Not DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Audit] = False"


        ' The check boxes narrow the list further, using the same per-engine Boolean syntax as the
        ' permission conditions above.
        If CheckBox1.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'True'"
        If CheckBox1.Checked = True And Not DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = True"

        If CheckBox2.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'False'"
        If CheckBox2.Checked = True And Not DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = False"

        If CheckBox5.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [SP] = 'True'"
        If CheckBox5.Checked = True And Not DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [SP] = True"

        If Not Is_SP Then S1 = S1 & " And [Number] = 0"

        ' For MySQL, the finished clause is passed through Replace_MySql last, after all the
        ' conditions have been appended.
        If DatabaseType = DatabaseTypes.MySql Then S1 = Replace_MySql(S1)
    End Sub ' End Sub Reading_Record = ok ..................................................................

    ''' <summary>
    ''' Rebuilds the four column lists. Number is inserted first with width "0" and empty captions
    ''' so that it lines up with the [Number] column that every SELECT in Flex_Ref puts first.
    ''' Read_Records then appends the remaining columns.
    ''' </summary>
    Private Sub Get_Fields() 'Begin Sub Get_Fields.............................................................
        On Error Resume Next

        ' Clearing all four lists together keeps their indexes aligned.
        Field_List.Items.Clear() : Width_List.Items.Clear() : Caption1_List.Items.Clear() : Caption2_List.Items.Clear()


        Field_List.Items.Add("Number") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")

        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 118)
    End Sub ' End Sub Get_Fields = ok .........................................................................

    ''' <summary>
    ''' Sizes the form to the main window: 20 pixels in from the top and left, and 40 pixels
    ''' narrower and shorter. The column lists must be ready before the first refresh, so Get_Fields
    ''' runs here.
    ''' </summary>
    Private Sub Auto_Size() 'Begin Sub Auto_Size...............................................................
        On Error Resume Next
        Get_Fields()
        Top = 20 : Left = 20 : Width = My.Forms.FrmMain.ToolStrip1.Width - 40 : Height = My.Forms.FrmMain.Height - 40

        ' CheckBox5 is shown only to users who pass permission check 86.
        CheckBox5.Visible = Users_CheckL(86)
    End Sub ' End Sub Auto_Size = ok ..........................................................................

    ''' <summary>
    ''' Stretches the controls by the change in GroupBox1's width instead of by absolute sizes.
    ''' </summary>
    Private Sub FrmSAE3_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next

        ' Example: GroupBox1 is 800 wide and the form becomes 1000 wide. The group box is set to
        ' 960, Xi becomes 160, the grid grows by 160, and the right-hand controls below move 160
        ' to the right.
        Xi = GroupBox1.Width : GroupBox1.Width = Me.Width - 40 : Xi = GroupBox1.Width - Xi : DG.Width = DG.Width + Xi
        CheckBox1.Left = CheckBox1.Left + Xi
        CheckBox2.Left = CheckBox2.Left + Xi
        CheckBox5.Left = CheckBox5.Left + Xi

        Label6.Left = Label6.Left + Xi : NoInv.Left = NoInv.Left + Xi
        Note.Width = Note.Width + Xi
        SubTotal.Width = SubTotal.Width + Xi

        ' The grid takes the height left after the toolbar, the filter group and the totals strip,
        ' less 62 pixels of margin.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62

        ' The three totals labels split the strip equally. For example, a width of 301 gives 301/3
        ' = 100.33, which is stored as 100.
        TQty.Width = SubTotal.Width / 3 : STotal1.Width = SubTotal.Width / 3 : STotal2.Width = SubTotal.Width / 3
    End Sub

    ''' <summary>
    ''' Enables the toolbar buttons from user permissions, whether the grid has rows, and whether a
    ''' NoInv value is chosen. Flex_Ref and P03 call it after the grid changes.
    ''' </summary>
    Private Sub S_Enabled() 'Begin Sub S_Enabled...............................................................
        On Error Resume Next

        P05.Enabled = Users_CheckL(83)

        ' Buttons that act on existing rows are enabled only when the grid has rows. Otherwise
        ' they are disabled outright, whatever the permissions.
        If DG.RowCount > 0 Then
            P11.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
            P03.Enabled = Users_CheckL(84)
            P04.Enabled = Users_CheckL(82)
            P06.Enabled = Users_CheckL(85)
            P09.Enabled = Users_CheckL(85)
            P10.Enabled = Users_CheckL(85)
        Else
            P03.Enabled = False : P04.Enabled = False : P06.Enabled = False : P08.Enabled = False : P09.Enabled = False : P10.Enabled = False : P11.Enabled = False
        End If

        ' P08 is set after the branch, so its final state depends only on this permission and not
        ' on the row count.
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)

        ' Adding (P05) and renumbering (P11) both use the selected NoInv value, so they stay
        ' disabled while it is empty.
        If NoInv.Text = "" Then P05.Enabled = False
        If NoInv.Text = "" Then P11.Enabled = False
    End Sub ' End Sub S_Enabled = ok ..........................................................................

    ''' <summary>
    ''' Reloads the grid and the totals labels. The steps run in this order: build the WHERE text,
    ''' unbind and clear the grid, run the engine-specific SELECT into DT, rebind, size the columns,
    ''' then run a SUM query with the same WHERE text and filter.
    ''' </summary>
    Private Sub Flex_Ref() 'Begin Sub Flex_Ref.................................................................
        On Error Resume Next

        If Is_SP = False Then Exit Sub
        Cursor = Cursors.WaitCursor

        Reading_Record(SWhere)

        ' The grid is unbound and DT cleared before loading, so the new rows replace the old ones.
        ' Err is cleared so that the message below reports only errors from the query.
        DG.DataBindings.Clear() : DG.DataMember = "" : DG.ClearSelection() : DG.DataSource = Nothing : DT.Clear() : Err.Clear()


        If DatabaseType = DatabaseTypes.SQLServer Then
            ' [Number] is selected first, which makes column 0 of the grid the record number read
            ' by the edit and delete handlers. Rows are ordered by date, then NumB.
            GSQLCmd = New SqlCommand("SELECT [Number], " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader : DT.Load(GDR) : DG.DataSource = DT : GDR.Close() : S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("SELECT [Number], " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader : DT.Load(AccessDR) : DG.DataSource = DT : AccessDR.Close() : S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySqlCommand("SELECT Number, " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By Date, NumB", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader : DT.Load(MyDR) : DG.DataSource = DT : MyDR.Close() : S_Enabled()
        End If
        If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)

        ' Column widths and captions are applied after binding, because the columns exist only
        ' once the grid has its data source.
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)


        ' The totals reuse the command object created for the listing and only change its text.
        ' The WHERE text and filter are the same, so the sums cover exactly the rows shown.
        If DG.RowCount > 0 Then
            TQty.Text = "Cards Total : " & DG.Rows.Count
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "Select Sum([Total]) AS STotal1, Sum([SolNet]) AS STotal2 From [Stock_F]" & SWhere & TSFilter : GDR = GSQLCmd.ExecuteReader : GDR.Read()
                STotal1.Text = "Total Amount (1) : " & Math.Round(GDR("STotal1"), Users_Digits)
                STotal2.Text = "Total Amount (2) : " & Math.Round(GDR("STotal2"), Users_Digits)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "Select Sum([Total]) AS STotal1, Sum([SolNet]) AS STotal2 From [Stock_F]" & SWhere & TSFilter : AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                STotal1.Text = "Total Amount (1) : " & Math.Round(AccessDR("STotal1"), Users_Digits)
                STotal2.Text = "Total Amount (2) : " & Math.Round(AccessDR("STotal2"), Users_Digits)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "Select Sum(Total) AS STotal1, Sum(SolNet) AS STotal2 From Stock_F" & SWhere & TSFilter : MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
                STotal1.Text = "Total Amount (1) : " & Math.Round(MyDR("STotal1"), Users_Digits)
                STotal2.Text = "Total Amount (2) : " & Math.Round(MyDR("STotal2"), Users_Digits)
                MyDR.Close()
            End If
        Else
            ' With no rows, fixed zero labels are written instead of querying.
            TQty.Text = "Cards Total : 0" : STotal1.Text = "Total Amount (1) : 0" : STotal2.Text = "Total Amount (2) : 0"
        End If

        Cursor = Cursors.Default
    End Sub ' End Sub Flex_Ref = ok .........................................................................

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting

        ' Sets alternating row colours: pale turquoise for ordinary rows and white for alternate
        ' rows.
        DG.DefaultCellStyle.BackColor = Color.PaleTurquoise
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub FrmSAE3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' Escape closes the form, and F5 reloads the list with the current filters.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub 'End Sub Form_KeyDown.....................................................................

    Private Sub FrmSAE3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Refreshes are blocked until setup is done, because setting the dates and NoInv below can
        ' raise change events.
        Is_SP = False

        ' Get_Dates fills the two date pickers using the Stock_F table.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F")

        ' NoInv.Items(1) needs at least two entries in the list, and there is no error handler
        ' here. Is_SP is set True only after the selection, so exactly one refresh runs, on the
        ' next line.
        Auto_Size() : NoInv.Text = NoInv.Items(1) : TSFilter = "" : Is_SP = True
        Flex_Ref()
    End Sub ' End Sub Form_Load ..................................................................

    Private Sub FrmSAE3_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        DT.Clear()
    End Sub ' End Sub FrmSAE3_FormClosing ......................................................

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click

        Me.Close()
    End Sub  ' End Private Sub P01_Click(ByVal sender As.......................................................

    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click

        ' 118 is passed to the filter dialog through the shared T_NumRec, the same value
        ' Get_Fields gives Read_Records. The dialog's SFilter is taken only when it sets PassGo.
        T_NumRec = 118

        My.Forms.FrmFilterE.ShowDialog(Me)

        If PassGo Then TSFilter = SFilter : Flex_Ref()
    End Sub  ' End Private Sub P02_Click(ByVal sender As .......................................................

    ''' <summary>
    ''' Deletes the selected records. For each record, the stock effect of its lines is reversed,
    ''' then its rows are removed from Stock_D, Stock_F, Stock_G and Stock_I, and finally the grid
    ''' row goes.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next

        ' A confirmation is asked only when Users_Check(1) is True. MsgBox returns 6 for Yes, so
        ' setting T_NumRec to 6 skips the question and proceeds.
        If Users_Check(1) = True Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle)
        Else
            T_NumRec = 6
        End If

        If T_NumRec = 6 Then

            Cursor = Cursors.WaitCursor

            Open_Net()

            ' Err is cleared per record so that an error can be traced to the record being
            ' processed.
            For Each DGR As DataGridViewRow In DG.SelectedRows

                Err.Clear()
                ' Column 0 holds [Number], the key used for every read and delete below.
                T_NumRec = DG.Item(0, DGR.Index).Value
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [Number] = " & T_NumRec, "Stock_F", DS) 'Reading...
                Read_To_DataSet("SELECT * FROM [Stock_G] Where [Number] = " & T_NumRec & " Order By [Num]", "Stock_G", DS) 'Reading...

                ' Records whose NoInv equals this fixed text skip the stock reversal and are only
                ' deleted.
                If DS.Tables("Stock_F").Rows(0).Item("NoInv").ToString <> "نموذج صنع" Then

                    For I As Integer = 0 To DS.Tables("Stock_G").Rows.Count - 1

                        ' A line with an empty TypeE is reversed through Remove_Balance_Items. Any
                        ' other line goes through Remove_Gather_Items, which also takes its Gather
                        ' value.
                        If DS.Tables("Stock_G").Rows(I).Item("TypeE").ToString = "" Then
                            Remove_Balance_Items(DS.Tables("Stock_G").Rows(I).Item("VAT").ToString, DS.Tables("Stock_F").Rows(0).Item("SolNet").ToString, DS.Tables("Stock_F").Rows(0).Item("SolOther").ToString, DS.Tables("Stock_F").Rows(0).Item("Send").ToString, DS.Tables("Stock_G").Rows(I).Item("Code").ToString, DS.Tables("Stock_G").Rows(I).Item("Stock").ToString, DS.Tables("Stock_G").Rows(I).Item("Mensure").ToString, DS.Tables("Stock_G").Rows(I).Item("Color").ToString, DS.Tables("Stock_G").Rows(I).Item("Type").ToString, CDbl(DS.Tables("Stock_G").Rows(I).Item("Qty").ToString), DS.Tables("Stock_G").Rows(I).Item("Total").ToString, DS.Tables("Stock_F").Rows(0).Item("Money").ToString, DS.Tables("Stock_F").Rows(0).Item("SolM").ToString, DS.Tables("Stock_F").Rows(0).Item("Number").ToString)
                        Else
                            Remove_Gather_Items(DS.Tables("Stock_F").Rows(0).Item("Send").ToString, DS.Tables("Stock_G").Rows(I).Item("Code").ToString, DS.Tables("Stock_G").Rows(I).Item("Stock").ToString, DS.Tables("Stock_G").Rows(I).Item("Mensure").ToString, DS.Tables("Stock_G").Rows(I).Item("Color").ToString, DS.Tables("Stock_G").Rows(I).Item("Type").ToString, DS.Tables("Stock_G").Rows(I).Item("Qty").ToString, DS.Tables("Stock_G").Rows(I).Item("Total").ToString, DS.Tables("Stock_G").Rows(I).Item("Gather").ToString, DS.Tables("Stock_F").Rows(0).Item("Money").ToString, DS.Tables("Stock_F").Rows(0).Item("SolM").ToString, DS.Tables("Stock_F").Rows(0).Item("Number").ToString)
                        End If

                    Next
                End If

                ' If anything failed while reading or reversing this record, its rows are not
                ' deleted and it stays in the grid. DS is cleared so that the next record starts
                ' with empty tables.
                If Err.Number <> 0 Then DS.Clear() : Continue For
                ' The [NumInv] <> 0 condition means a record number of 0 deletes nothing from
                ' Stock_D.
                Data_Delete("Stock_D", " Where [NumInv] <> 0 And [NumInv] = " & T_NumRec)
                Data_Delete("Stock_F", " Where [Number] = " & T_NumRec)
                Data_Delete("Stock_G", " Where [Number] = " & T_NumRec)
                Data_Delete("Stock_I", " Where [Number] = " & T_NumRec)

                DS.Clear() : Application.DoEvents() : DG.Rows.RemoveAt(DGR.Index)
            Next

            Cursor = Cursors.Default : S_Enabled() : Close_Net()

            ' The totals are recomputed from the WHERE text stored by the last refresh, instead of
            ' calling Flex_Ref, so the remaining grid rows are not reloaded.
            If DG.RowCount > 0 Then
                TQty.Text = "Cards Total : " & DG.Rows.Count
                If DatabaseType = DatabaseTypes.SQLServer Then
                    GSQLCmd.CommandText = "Select Sum([Total]) AS STotal1, Sum([SolNet]) AS STotal2 From [Stock_F]" & SWhere & TSFilter : GDR = GSQLCmd.ExecuteReader : GDR.Read()
                    STotal1.Text = "Total Amount (1) : " & Math.Round(GDR("STotal1"), Users_Digits)
                    STotal2.Text = "Total Amount (2) : " & Math.Round(GDR("STotal2"), Users_Digits)
                    GDR.Close()
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    AccessCmd.CommandText = "Select Sum([Total]) AS STotal1, Sum([SolNet]) AS STotal2 From [Stock_F]" & SWhere & TSFilter : AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                    STotal1.Text = "Total Amount (1) : " & Math.Round(AccessDR("STotal1"), Users_Digits)
                    STotal2.Text = "Total Amount (2) : " & Math.Round(AccessDR("STotal2"), Users_Digits)
                    AccessDR.Close()
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySQLCmd.CommandText = "Select Sum(Total) AS STotal1, Sum(SolNet) AS STotal2 From Stock_F" & SWhere & TSFilter : MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
                    STotal1.Text = "Total Amount (1) : " & Math.Round(MyDR("STotal1"), Users_Digits)
                    STotal2.Text = "Total Amount (2) : " & Math.Round(MyDR("STotal2"), Users_Digits)
                    MyDR.Close()
                End If
            Else
                TQty.Text = "Cards Total : 0" : STotal1.Text = "Total Amount (1) : 0" : STotal2.Text = "Total Amount (2) : 0"
            End If
        End If
    End Sub 'End Sub P03_Click.............................................................................................

    ''' <summary>
    ''' Opens the editor for the current row. Both the button and a double-click on the grid lead
    ''' here.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub

        Dim FrmS3AER3 As New FrmSNE3

        ' State reaches FrmSNE3 through shared values. Slot 15 of Is_Save and New_Edit belongs to
        ' this editor, New_Edit follows whether P04 is enabled, and T_NumRec is the row's
        ' [Number].
        Is_Save(15) = False : tNoInv = NoInv.Text : DG.Focus() : New_Edit(15) = P04.Enabled : T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)

        ' With Show the call returns at once, so the Is_Save check below runs before any save.
        ' With ShowDialog it runs after the editor closes.
        If Users_Check(10) = True Then
            FrmS3AER3.Show(Me)
        Else
            FrmS3AER3.ShowDialog(Me)
        End If

        ' The list is reloaded only when the editor reports a save.
        If Is_Save(15) Then Flex_Ref()

    End Sub  ' End Private Sub P04_Click(By val sender As System.Object, ...........................

    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next

        Dim FrmS3AER3 As New FrmSNE3

        ' T_NumRec = 0 tells the editor there is no existing record to load.
        Is_Save(15) = False : tNoInv = NoInv.Text : New_Edit(15) = True : T_NumRec = 0

        If Users_Check(10) = True Then
            FrmS3AER3.Show(Me)
        Else
            FrmS3AER3.ShowDialog(Me)
        End If

        If Is_Save(15) Then Flex_Ref()
    End Sub  ' End Private Sub P05_Click(By val sender As System.Object, ...........................

    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click

        ' Header and Footer are set before printing. The footer repeats the three totals labels as
        ' currently shown.
        Header = "* Collection & Dismantling *" : Footer = TQty.Text & "    " & STotal1.Text & "    " & STotal2.Text

        ClassPrinterE.Print_DataGridView(DG)
    End Sub  ' End Private Sub P06_Click(By val sender As System.Object, ................................

    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click

        ' Resets the date range from Stock_F and reloads.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F") : Flex_Ref()
    End Sub  ' End Private Sub P07_Click(By val sender As System.Object, ...............................

    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click

        ' 118 is passed through T_NumRec, as for the filter dialog.
        T_NumRec = 118

        My.Forms.FrmFixedE.ShowDialog(Me)

        ' After the dialog succeeds, the column lists are rebuilt before refreshing so that the
        ' grid picks up its changes.
        If PassGo Then Get_Fields() : Flex_Ref()
    End Sub ' End Sub P08_Click(By val sender As System.Object, ...................................

    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click

        ' The export form is handed this grid before it is shown.
        My.Forms.ExpExcelE.DG = DG

        My.Forms.ExpExcelE.ShowDialog(Me)
    End Sub ' End Sub P09_Click(By val sender As System.Object, ...................................

    ''' <summary>
    ''' Renumbers every Stock_F record whose NoInvE equals the selected NoInv value, in date then
    ''' NumB order. Each record's NumB is set to 1, 2, 3 and so on. The query ignores the date range
    ''' and other filters.
    ''' </summary>
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        ' Inside this method, this local hides the NumInv text box.
        Dim NumInv As String = ""

        If MsgBox(LMessage(19), MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = MsgBoxResult.Yes Then

            Cursor = Cursors.WaitCursor : Open_Net()

            Dim TNb As Integer = 1

            Read_To_DataSet("SELECT * FROM [Stock_F] Where [NoInvE] = '" & NoInv.Text & "' Order By [Date], [NumB]", "Stock_F", DS) 'Reading...

            For I As Integer = 0 To DS.Tables("Stock_F").Rows.Count - 1
                ' When Users_Check(4) is True, a new NumInv is built from the year value and the
                ' sequence number, with the number formatted by tUsers_ACC_T_InvDigit when that is
                ' set. Otherwise each record keeps its NumInv.
                If Users_Check(4) = True Then
                    If Not Users_ACC_T_Year = 0 And tUsers_ACC_T_InvDigit <> "" Then
                        ' Example: with year 7 and format "000", TNb = 5 gives "7" & "005" =
                        ' "7005". Without a format it gives "75", and with neither value it gives
                        ' "5".
                        NumInv = Users_ACC_T_Year & TNb.ToString(tUsers_ACC_T_InvDigit)
                    ElseIf Users_ACC_T_Year = 0 And tUsers_ACC_T_InvDigit <> "" Then
                        NumInv = TNb.ToString(tUsers_ACC_T_InvDigit)
                    ElseIf Not Users_ACC_T_Year = 0 And tUsers_ACC_T_InvDigit = "" Then
                        NumInv = Users_ACC_T_Year & TNb
                    Else
                        NumInv = TNb
                    End If
                Else
                    NumInv = DS.Tables("Stock_F").Rows(I).Item("NumInv").ToString
                End If
                T_NumRec = DS.Tables("Stock_F").Rows(I).Item("Number").ToString


                ' NumB gets the sequence number and NumInv the value above, with apostrophes
                ' doubled.
                Data_UpDate("Stock_F", "[NumB] = " & TNb & ", [NumInv] = '" & Replace(NumInv, "'", "''") & "'", " Where [Number] = " & T_NumRec)

                Application.DoEvents()

                TNb += 1
            Next
            ' DS is cleared and the list reloaded so the grid shows the new numbers.
            DS.Clear() : Flex_Ref() : Close_Net() : Cursor = Cursors.Default
        End If

    End Sub ' End Sub P11_Click...........................................................

    Private Sub NoInv_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoInv.SelectedIndexChanged

        ' Changing the NoInv selection reloads only after loading has finished.
        If Is_SP = False Then
        Else
            Flex_Ref()
        End If

    End Sub 'End Sub Private NoInv_SelectedIndexChanged.........................................................................

    Private Sub Note_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Note.KeyDown, NumInv.KeyDown, FDate.KeyDown, TDate.KeyDown
        ' Enter in the note, number or date boxes applies the filters.
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Each of the three check boxes reloads the list as soon as it changes.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox5.CheckedChanged

        Flex_Ref()
    End Sub

    Private Sub DG_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next

        ' Enter on the grid opens the current row in the editor, like P04.
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then

            ' The key press is suppressed so the grid does not also handle Enter.
            e.SuppressKeyPress = True

            Dim Frm3AER3 As New FrmSNE3

            ' The same shared values are set as in P04, so the editor opens the current row.
            New_Edit(15) = P04.Enabled : Is_Save(15) = False : tNoInv = NoInv.Text : T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)

            If Users_Check(10) = True Then
                Frm3AER3.Show(Me)
            Else
                Frm3AER3.ShowDialog(Me)
            End If

            If Is_Save(15) Then Flex_Ref()
        End If
    End Sub ' End Sub .............................................................................
End Class
