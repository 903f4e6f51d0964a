''' <summary>
''' A Windows form that lists rows from ACC_D_E whose Code is 2, lets the user filter them, and
''' shows the row count plus two totals. Reading_Record turns the dates, text boxes, check boxes and
''' permission checks into a WHERE clause kept in SWhere. Flex_Ref runs that clause on SQL Server,
''' Access or MySQL, binds the result to DG and then reuses the same command object for the totals
''' query. The add, edit, filter, layout and renumber actions pass their inputs through shared
''' globals (T_NumRec, tNoInv, New_Edit(12), Is_Save(12), PassGo) and call Flex_Ref again
''' afterwards. Load must set Is_SP to True before the first refresh.
''' </summary>
Public Class FrmQAA3

    ''' <summary>
    ''' Width change of GroupBox1 between two SizeChanged events; every resized or moved control
    ''' shifts by this amount.
    ''' </summary>
    Private Xi As Integer
    ''' <summary>
    ''' Backs DG. Flex_Ref clears and reloads it, and FormClosing clears it again.
    ''' </summary>
    Private DT As New DataTable
    ''' <summary>
    ''' Scratch DataSet shared by the report (P10) and renumbering (P11) actions; each clears it
    ''' after use.
    ''' </summary>
    Private DS As New DataSet
    ''' <summary>
    ''' While False, Reading_Record adds "[Number] = 0" and NoInv changes do not refresh. Load sets
    ''' it to True before the first Flex_Ref.
    ''' </summary>
    Private Is_SP As Boolean = False
    ''' <summary>
    ''' Four parallel lists filled by Get_Fields: item i of each list describes grid column i, and
    ''' Flex_Size_Caption reads them by index.
    ''' </summary>
    Private Width_List As New ListBox
    Private Field_List As New ListBox
    Private Caption1_List As New ListBox
    Private Caption2_List As New ListBox
    ''' <summary>
    ''' Extra condition text from the filter dialog, appended verbatim after SWhere in every query
    ''' on this form.
    ''' </summary>
    Private TSFilter As String
    ''' <summary>
    ''' Last WHERE clause built by Reading_Record. The totals, delete and report queries reuse it so
    ''' they match the rows on screen.
    ''' </summary>
    Private SWhere As String
    ''' <summary>
    ''' Passed to Read_Records and then spliced into the SELECT as the column list after [Number].
    ''' </summary>
    Private STable As String

    ''' <summary>
    ''' Escapes text for a quoted SQL literal by doubling single quotes, so it's becomes it''s; on
    ''' MySQL a backslash is also doubled (a\b becomes a\\b).
    ''' </summary>
    Private Function SqlText(ByVal S As String) As String
        S = Replace(S, "'", "''")
        If DatabaseType = DatabaseTypes.MySql Then S = Replace(S, "\", "\\")
        Return S
    End Function

    ''' <summary>
    ''' Builds the full WHERE clause into S1. Dates and Code = 2 come first, then one LIKE '%text%'
    ''' per search box (an empty box matches any value), then flag clauses. The clauses are all
    ''' ANDed, so conflicting ones return no rows: if both permission 37 and 38 fail, or CheckBox1
    ''' and CheckBox2 are both ticked, Send must be both True and False.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next

        ' Access needs #...# date delimiters; SQL Server and MySQL take quoted date strings in the
        ' R_Date format.
        If DatabaseType = DatabaseTypes.SQLServer Then
            S1 = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And [Code] = 2"
        Else
            If DatabaseType = DatabaseTypes.Access Then
                S1 = " Where [Date] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# And [Code] = 2"
            Else
                If DatabaseType = DatabaseTypes.MySql Then
                    S1 = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And [Code] = 2"
                End If
            End If
        End If
        S1 &= " And E_Code Like '%" & SqlText(SCode.Text) & "%' And [Name] Like '%" & SqlText(SName.Text) & _
            "%' And [CodeD] Like '%" & SqlText(CodeD.Text) & "%' And [NameD] Like '%" & SqlText(NameD.Text) & _
            "%' And [CCode] Like '%" & SqlText(CCode.Text) & "%' And [Customer] Like '%" & SqlText(Customer.Text) & _
            "%' And [NoInv] Like '%" & SqlText(NoInv.Text) & "%' And [NumRec] Like '%" & SqlText(SNumRec.Text) & "%'"

        ' Document number filtering only applies when the box has text, and it also limits rows to
        ' Type 0.
        If SNumInv.Text <> "" Then
            S1 &= " And [SNumDoc] Like '%" & SqlText(SNumInv.Text) & "%' And [Type] = 0"
        End If

        S1 &= SSP(3)

        ' SQL Server compares these flags with the strings 'True' and 'False'; the other databases
        ' use bare True/False literals.
        If Not Users_CheckL(37) And DatabaseType = DatabaseTypes.SQLServer Then
            S1 &= " And [Send] = 'False'"
        End If

        If Not Users_CheckL(37) And Not DatabaseType = DatabaseTypes.SQLServer Then
            S1 &= " And [Send] = False"
        End If

        If Not Users_CheckL(38) And DatabaseType = DatabaseTypes.SQLServer Then
            S1 &= " And [Send] = 'True'"
        End If

        If Not Users_CheckL(38) And Not DatabaseType = DatabaseTypes.SQLServer Then
            S1 &= " And [Send] = True"
        End If

        If Not Users_CheckL(40) And DatabaseType = DatabaseTypes.SQLServer Then
            S1 &= " And [Audit] = 'False'"
        End If

        If Not Users_CheckL(40) And Not DatabaseType = DatabaseTypes.SQLServer Then
            S1 &= " And [Audit] = False"
        End If

        If CheckBox1.Checked And DatabaseType = DatabaseTypes.SQLServer Then
            S1 &= " And [Send] = 'True'"
        End If

        If CheckBox1.Checked And Not DatabaseType = DatabaseTypes.SQLServer Then
            S1 &= " And [Send] = True"
        End If

        If CheckBox2.Checked And DatabaseType = DatabaseTypes.SQLServer Then
            S1 &= " And [Send] = 'False'"
        End If

        If CheckBox2.Checked And Not DatabaseType = DatabaseTypes.SQLServer Then
            S1 &= " And [Send] = False"
        End If

        If CheckBox3.Checked And DatabaseType = DatabaseTypes.SQLServer Then
            S1 &= " And [Audit] = 'True'"
        End If

        If CheckBox3.Checked And Not DatabaseType = DatabaseTypes.SQLServer Then
            S1 &= " And [Audit] = True"
        End If
        If CheckBox4.Checked And DatabaseType = DatabaseTypes.SQLServer Then
            S1 &= " And [Audit] = 'False'"
        End If

        If CheckBox4.Checked And Not DatabaseType = DatabaseTypes.SQLServer Then
            S1 &= " And [Audit] = False"
        End If

        If CheckBox5.Checked And DatabaseType = DatabaseTypes.SQLServer Then
            S1 &= " And [SP] = 'True'"
        End If

        If CheckBox5.Checked And Not DatabaseType = DatabaseTypes.SQLServer Then
            S1 &= " And [SP] = True"
        End If

        ' Only during loading (Is_SP False) are rows limited to Number 0.
        If Not Is_SP Then
            S1 &= " And [Number] = 0"
        End If

        ' Must come after every append so the MySQL conversion sees the whole bracketed clause.
        If DatabaseType = DatabaseTypes.MySql Then S1 = Replace_MySql(S1)

    End Sub

    ''' <summary>
    ''' Rebuilds the column description lists. A hidden-width entry for Number goes first because
    ''' every SELECT here puts [Number] first, so list index 0 lines up with grid column 0.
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

        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 9)

    End Sub

    ''' <summary>
    ''' Reloads the column settings, then sizes the form to the main window less a 20-pixel margin
    ''' on each side. The size change raises SizeChanged, which lays out the child controls.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next

        Get_Fields()

        Me.Top = 20
        Me.Left = 20

        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        CheckBox5.Visible = Users_CheckL(36)

    End Sub

    ''' <summary>
    ''' Keeps the layout in step with the form width by moving or widening controls by the change in
    ''' GroupBox1 width. Example: the form widens so GroupBox1 goes from 960 to 1060. Xi becomes
    ''' 100, DG grows 100 wider, the right-side labels and boxes move 100 right, and the name boxes
    ''' grow by 100.
    ''' </summary>
    Private Sub FrmQAA3_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next

        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi

        DG.Width = DG.Width + Xi

        Label3.Left = Label3.Left + Xi
        FDate.Left = FDate.Left + Xi

        Label4.Left = Label4.Left + Xi
        TDate.Left = TDate.Left + Xi

        Label5.Left = Label5.Left + Xi
        NoInv.Left = NoInv.Left + Xi

        Label1.Left = Label1.Left + Xi
        SCode.Left = SCode.Left + Xi
        SName.Width = SName.Width + Xi

        Label2.Left = Label2.Left + Xi
        CodeD.Left = CodeD.Left + Xi
        NameD.Width = NameD.Width + Xi

        Label6.Left = Label6.Left + Xi
        CCode.Left = CCode.Left + Xi
        Customer.Width = Customer.Width + Xi

        SubTotal.Width = SubTotal.Width + Xi
        ' Grid height fills whatever the toolbar, filter group and totals strip leave, minus a
        ' fixed 62-pixel margin.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        ' The three total labels split the strip evenly. The Double result is converted back to an
        ' Integer width, so 901 / 3 gives 300.
        TQty.Width = SubTotal.Width / 3
        Daen.Width = SubTotal.Width / 3
        Maden.Width = SubTotal.Width / 3

    End Sub

    ''' <summary>
    ''' Sets which toolbar buttons are enabled from permission checks and grid contents. The order
    ''' matters: P08 is set after the row-count branch, so it follows its permission even when the
    ''' grid is empty. The NoInv check runs last, so an empty NoInv disables P05 and P11 whatever
    ''' the checks above set.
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

        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)

        If NoInv.Text = "" Then
            P05.Enabled = False
            P11.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds SWhere, unbinds and clears the grid, and loads the filtered rows sorted by Date
    ''' then NumB. It then fills the count and the two totals. With On Error Resume Next, a failed
    ''' query just leaves the grid empty or the labels unchanged, and the cursor is still reset at
    ''' the end.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next

        Cursor = Cursors.WaitCursor

        Reading_Record(SWhere)

        ' The grid is fully detached before DT is cleared, so it does not redraw from a table that
        ' is being emptied.
        DG.DataBindings.Clear()
        DG.DataMember = ""

        DG.ClearSelection()
        DG.DataSource = Nothing

        DT.Clear()

        If DatabaseType = DatabaseTypes.SQLServer Then

            GSQLCmd = New SqlClient.SqlCommand("SELECT [Number], " & STable & " FROM ACC_D_E" & SWhere & TSFilter & _
                                               " Order By [Date], [NumB]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()

            S_Enabled()

        Else

            If DatabaseType = DatabaseTypes.Access Then

                AccessCmd = New OleDb.OleDbCommand("SELECT [Number], " & STable & " FROM ACC_D_E" & SWhere & TSFilter & _
                                               " Order By [Date], [NumB]", AccessConnection)
                AccessDR = AccessCmd.ExecuteReader
                DT.Load(AccessDR)
                DG.DataSource = DT
                AccessDR.Close()

                S_Enabled()

            Else

                If DatabaseType = DatabaseTypes.MySql Then

                    MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT Number, " & STable & " FROM ACC_D_E" & SWhere & TSFilter & _
                                               " Order By Date, NumB", MySQLConnection)
                    MyDR = MySQLCmd.ExecuteReader
                    DT.Load(MyDR)
                    DG.DataSource = DT
                    MyDR.Close()

                    S_Enabled()

                End If
            End If
        End If

        ' Applies widths and captions by matching column index to the lists from Get_Fields.
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)

        If DG.RowCount > 0 Then

            ' The count comes from the grid rows; the totals below come from a separate aggregate
            ' query with the same WHERE and filter.
            TQty.Text = "عدد الإيصالات : " & DG.Rows.Count

            If DatabaseType = DatabaseTypes.SQLServer Then

                ' Check 33 picks how SolM is applied. A row with Maden 100 and SolM 2 adds 200
                ' when multiplying and 50 when dividing.
                If Users_Check(33) Then
                    ' Reuses the command object left by the list query above, changing only its
                    ' text, so the connection and provider already match.
                    GSQLCmd.CommandText = "Select Sum([Maden] * [SolM]) AS SMaden, Sum([Daen] * [SolM]) AS SDaen From [ACC_D_E]" & _
                                      SWhere & TSFilter
                Else
                    GSQLCmd.CommandText = "Select Sum([Maden] / [SolM]) AS SMaden, Sum([Daen] / [SolM]) AS SDaen From [ACC_D_E]" & _
                                      SWhere & TSFilter
                End If
                GDR = GSQLCmd.ExecuteReader()
                GDR.Read()

                Maden.Text = "مجموع المقبوضات : " & Math.Round(GDR("SMaden"), Users_Digits)
                Daen.Text = "مجموع المدفوعات : " & Math.Round(GDR("SDaen"), Users_Digits)
                GDR.Close()

            Else

                If DatabaseType = DatabaseTypes.Access Then

                    If Users_Check(33) Then
                        AccessCmd.CommandText = "Select Sum([Maden] * [SolM]) AS SMaden, Sum([Daen] * [SolM]) AS SDaen From [ACC_D_E]" & _
                                          SWhere & TSFilter
                    Else
                        AccessCmd.CommandText = "Select Sum([Maden] / [SolM]) AS SMaden, Sum([Daen] / [SolM]) AS SDaen From [ACC_D_E]" & _
                                          SWhere & TSFilter
                    End If
                    AccessDR = AccessCmd.ExecuteReader()
                    AccessDR.Read()

                    Maden.Text = "مجموع المقبوضات : " & Math.Round(AccessDR("SMaden"), Users_Digits)
                    Daen.Text = "مجموع المدفوعات : " & Math.Round(AccessDR("SDaen"), Users_Digits)
                    AccessDR.Close()

                Else

                    If DatabaseType = DatabaseTypes.MySql Then

                        If Users_Check(33) Then
                            MySQLCmd.CommandText = "Select Sum(Maden * SolM) AS SMaden, Sum(Daen * SolM) AS SDaen From ACC_D_E" & _
                                              SWhere & TSFilter
                        Else
                            MySQLCmd.CommandText = "Select Sum(Maden / SolM) AS SMaden, Sum(Daen / SolM) AS SDaen From ACC_D_E" & _
                                              SWhere & TSFilter
                        End If
                        MyDR = MySQLCmd.ExecuteReader()
                        MyDR.Read()

                        Maden.Text = "مجموع المقبوضات : " & Math.Round(MyDR("SMaden"), Users_Digits)
                        Daen.Text = "مجموع المدفوعات : " & Math.Round(MyDR("SDaen"), Users_Digits)
                        MyDR.Close()

                    End If
                End If
            End If
        Else
            TQty.Text = "عدد الإيصالات : 0"
            Maden.Text = "مجموع المقبوضات : 0"
            Daen.Text = "مجموع المدفوعات : 0"
        End If

        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' The grid alternates pink and white rows. This runs on every cell format event but only sets
    ''' the two styles.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightPink
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Escape closes the form and F5 reloads the list. This reaches the form only if KeyPreview is
    ''' enabled.
    ''' </summary>
    Private Sub FrmQAA3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = System.Windows.Forms.Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = System.Windows.Forms.Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    
    ''' <summary>
    ''' The order matters. Is_SP stays False while the dates and layout are set, so NoInv changes do
    ''' not query early, and it turns True just before the first load.
    ''' </summary>
    Private Sub FrmQAA3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Is_SP = False
        Get_Dates(FDate.Value, TDate.Value, "ACC_D")
        TSFilter = ""

        Auto_Size()

        Is_SP = True
        Flex_Ref()
    End Sub

    Private Sub FrmQAA3_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' T_NumRec = 9 tells the shared filter dialog which list it serves. The filter is kept only
    ''' when the dialog sets PassGo, and it must read as a continuation of the WHERE clause.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 9

        FrmFilterA.ShowDialog(Me)

        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected rows. T_NumRec is reused to hold the Yes/No answer; without check 1 no
    ''' question is asked and Yes is assumed.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next
        If Users_Check(1) Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle)
        Else
            T_NumRec = MsgBoxResult.Yes
        End If

        If T_NumRec = MsgBoxResult.Yes Then

            Cursor = Cursors.WaitCursor

            Open_Net()

            ' For each row, the voucher balance is removed first, then the ACC_D row, then Stock_D
            ' rows that point at it through UPrice. The loop stops at the first failed ACC_D
            ' delete, and rows already handled stay deleted.
            For Each R As DataGridViewRow In DG.SelectedRows
                RemoveMasterVouchersBalance(CInt(DG.Item(0, R.Index).Value))

                ' Clearing Err first means the test below reports only this delete, not an error
                ' left over from the balance call.
                Err.Clear()
                Data_Delete("ACC_D", " Where [Number] = " & DG.Item(0, R.Index).Value)
                If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle) : Exit For
                Data_Delete("Stock_D", " Where [NumInv] = 0 And [CodeA] = '' And [UPrice] = " & DG.Item(0, R.Index).Value)

                DG.Rows.RemoveAt(R.Index)

                ' Lets the window repaint between rows during a long delete.
                System.Windows.Forms.Application.DoEvents()
            Next

            Cursor = Cursors.Default

            S_Enabled()

            Close_Net()

            ' The grid is not reloaded. The count is taken from the rows left in the grid, and the
            ' totals are queried again with the command object from the last Flex_Ref.
            If DG.RowCount > 0 Then

                TQty.Text = "عدد الإيصالات : " & DG.Rows.Count

                If DatabaseType = DatabaseTypes.SQLServer Then

                    If Users_Check(33) Then
                        GSQLCmd.CommandText = "Select Sum([Maden] * [SolM]) AS SMaden, Sum([Daen] * [SolM]) AS SDaen From [ACC_D_E]" & _
                                          SWhere & TSFilter
                    Else
                        GSQLCmd.CommandText = "Select Sum([Maden] / [SolM]) AS SMaden, Sum([Daen] / [SolM]) AS SDaen From [ACC_D_E]" & _
                                          SWhere & TSFilter
                    End If
                    GDR = GSQLCmd.ExecuteReader()
                    GDR.Read()

                    Maden.Text = "مجموع المقبوضات : " & Math.Round(GDR("SMaden"), Users_Digits)
                    Daen.Text = "مجموع المدفوعات : " & Math.Round(GDR("SDaen"), Users_Digits)
                    GDR.Close()

                Else

                    If DatabaseType = DatabaseTypes.Access Then

                        If Users_Check(33) Then
                            AccessCmd.CommandText = "Select Sum([Maden] * [SolM]) AS SMaden, Sum([Daen] * [SolM]) AS SDaen From [ACC_D_E]" & _
                                              SWhere & TSFilter
                        Else
                            AccessCmd.CommandText = "Select Sum([Maden] / [SolM]) AS SMaden, Sum([Daen] / [SolM]) AS SDaen From [ACC_D_E]" & _
                                              SWhere & TSFilter
                        End If
                        AccessDR = AccessCmd.ExecuteReader()
                        AccessDR.Read()

                        Maden.Text = "مجموع المقبوضات : " & Math.Round(AccessDR("SMaden"), Users_Digits)
                        Daen.Text = "مجموع المدفوعات : " & Math.Round(AccessDR("SDaen"), Users_Digits)
                        AccessDR.Close()

                    Else

                        If DatabaseType = DatabaseTypes.MySql Then

                            If Users_Check(33) Then
                                MySQLCmd.CommandText = "Select Sum(Maden * SolM) AS SMaden, Sum(Daen * SolM) AS SDaen From ACC_D_E" & _
                                                  SWhere & TSFilter
                            Else
                                MySQLCmd.CommandText = "Select Sum(Maden / SolM) AS SMaden, Sum(Daen / SolM) AS SDaen From ACC_D_E" & _
                                                  SWhere & TSFilter
                            End If
                            MyDR = MySQLCmd.ExecuteReader()
                            MyDR.Read()

                            Maden.Text = "مجموع المقبوضات : " & Math.Round(MyDR("SMaden"), Users_Digits)
                            Daen.Text = "مجموع المدفوعات : " & Math.Round(MyDR("SDaen"), Users_Digits)
                            MyDR.Close()

                        End If
                    End If
                End If
            Else
                TQty.Text = "عدد الإيصالات : 0"
                Maden.Text = "مجموع المقبوضات : 0"
                Daen.Text = "مجموع المدفوعات : 0"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the current row in FrmQNA3 by clicking or double-clicking the grid. The row's Number
    ''' (column 0) goes in T_NumRec, and the form may edit only if P04 itself is enabled.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub

        Dim FrmQNA_3 As New FrmQNA3

        DG.Focus()

        New_Edit(12) = P04.Enabled
        Is_Save(12) = False
        tNoInv = NoInv.Text
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)

        ' Check 10 makes the edit form modeless, and the grid then refreshes from QNA3_FormClosed.
        ' Otherwise the form is modal and the check below sees the saved flag at once.
        If Users_Check(10) Then
            AddHandler FrmQNA_3.FormClosed, AddressOf QNA3_FormClosed
            FrmQNA_3.Show(Me)
        Else
            FrmQNA_3.ShowDialog(Me)
        End If

        ' Is_Save(12) is read as soon as the form call returns. After a modeless Show it is read
        ' again when the form closes.
        If Is_Save(12) Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Opens FrmQNA3 for a new record: T_NumRec 0 and New_Edit True, with the current NoInv passed
    ''' in tNoInv.
    ''' </summary>
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim FrmQNA_3 As New FrmQNA3

        New_Edit(12) = True
        tNoInv = NoInv.Text
        T_NumRec = 0
        Is_Save(12) = False

        If Users_Check(10) Then
            AddHandler FrmQNA_3.FormClosed, AddressOf QNA3_FormClosed
            FrmQNA_3.Show(Me)
        Else
            FrmQNA_3.ShowDialog(Me)
        End If

        If Is_Save(12) Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Close handler for the modeless edit form; it reloads only if that form set Is_Save(12).
    ''' </summary>
    Private Sub QNA3_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        If Is_Save(12) Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' The printer class reads the shared Header and Footer, so they must be set before printing;
    ''' the footer repeats the count and totals labels.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = "* قائمة إيصالات الدفع والقبض *"
        Footer = TQty.Text & "    " & Maden.Text & "    " & Daen.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub

    ''' <summary>
    ''' Resets the date range to the stored defaults for ACC_D and reloads.
    ''' </summary>
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Get_Dates(FDate.Value, TDate.Value, "ACC_D")
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Opens the column layout dialog for list 9. On PassGo the field lists are rebuilt before the
    ''' reload so the grid uses the new widths and captions.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 9

        FrmFixedA.ShowDialog(Me)

        If PassGo Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelA.DG = DG
        ExpExcelA.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Loads every column of the rows shown, in the same order, for report 5. DS is then cleared so
    ''' the next use starts empty.
    ''' </summary>
    Private Sub P10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P10.Click
        Read_To_DataSet("SELECT * FROM [ACC_D_E]" & SWhere & TSFilter & " Order By [Date], [NumB]", _
                        "ACC_D_E", DS)

        ClassReportA.Print_Crystal(DS, 5, True)
        DS.Clear()
    End Sub

    ''' <summary>
    ''' Renumbers NumRec for every ACC_D row with Code 2 and the chosen NoInv, in Date then Number
    ''' order. The running index is formatted by tUsers_ACC_T_InvDigit and prefixed by
    ''' Users_ACC_T_Year when that is not 0. With year 7 and format "000", the third row gets
    ''' "7003"; with neither set, it gets "3".
    ''' </summary>
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        Dim Str As String = ""
        If MsgBox(LMessage(19), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then

            Cursor = Cursors.WaitCursor
            Open_Net()

            Read_To_DataSet("SELECT * FROM [ACC_D] Where [Code] = 2 And NoInv = '" & SqlText(NoInv.Text) & "' Order By [Date], [Number]", "ACC_D", DS)
            For J As Integer = 0 To DS.Tables("ACC_D").Rows.Count - 1
                If Users_ACC_T_Year <> 0 And tUsers_ACC_T_InvDigit <> "" Then
                    Str = Users_ACC_T_Year & (J + 1).ToString(tUsers_ACC_T_InvDigit)
                Else
                    If Users_ACC_T_Year = 0 And tUsers_ACC_T_InvDigit <> "" Then
                        Str = (J + 1).ToString(tUsers_ACC_T_InvDigit)
                    Else
                        If Users_ACC_T_Year <> 0 And tUsers_ACC_T_InvDigit = "" Then
                            Str = Users_ACC_T_Year & CStr(J + 1)
                        Else
                            Str = CStr(J + 1)
                        End If
                    End If
                End If
                ' Err is cleared so only a failure of this update stops the loop; rows already
                ' renumbered keep their new values.
                Err.Clear()
                Data_UpDate("ACC_D", "[NumRec] = '" & Str & "'", _
                            " Where [Number] = " & DS.Tables("ACC_D").Rows(J).Item("Number").ToString)
                If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle) : Exit For

                System.Windows.Forms.Application.DoEvents()
            Next

            Cursor = Cursors.Default

            Close_Net()

            DS.Clear()
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Ignores selection changes raised while the form is loading (Is_SP False).
    ''' </summary>
    Private Sub NoInv_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoInv.SelectedIndexChanged
        If Is_SP = False Then Exit Sub
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Pressing Enter in any search box or date picker runs the search.
    ''' </summary>
    Private Sub SName_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SName.KeyDown, SNumInv.KeyDown, SCode.KeyDown, _
        NameD.KeyDown, FDate.KeyDown, TDate.KeyDown, CodeD.KeyDown, CCode.KeyDown, SNumRec.KeyDown, Customer.KeyDown

        If e.KeyCode = System.Windows.Forms.Keys.Enter Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Ticking or clearing any filter box reloads at once, since Reading_Record reads all five on
    ''' each call.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, _
        CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter on the grid opens the current row, the same as P04. Suppressing the key stops the grid
    ''' from moving down a row first, so the row read is the one the user chose.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = System.Windows.Forms.Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True

            Dim FrmQNA_3 As New FrmQNA3

            New_Edit(12) = P04.Enabled
            Is_Save(12) = False
            tNoInv = NoInv.Text
            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)

            If Users_Check(10) Then
                AddHandler FrmQNA_3.FormClosed, AddressOf QNA3_FormClosed
                FrmQNA_3.Show(Me)
            Else
                FrmQNA_3.ShowDialog(Me)
            End If

            If Is_Save(12) Then Flex_Ref()
        End If
    End Sub

End Class
