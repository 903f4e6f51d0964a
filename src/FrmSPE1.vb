' Lists rows of ACC_D_E joined to Stock_F for four fixed Stock_F.NoInv values, filtered by a date
' range and several text boxes, and shows a count and money totals under the list. Reading_Record
' builds the WHERE clause into SWhere. Flex_Ref then uses SWhere for both the row query and the
' sum query, so the listed rows and the totals share one filter. Load, F5, Enter in a filter box,
' CheckBox5 and the combo changes all lead to Flex_Ref. Deleting works in place, while editing and
' adding go through other forms and refresh afterwards. Is_SP holds back combo-triggered refreshes
' until Load has set the dates.
Imports System.Data.OleDb
Public Class FrmSPE1
    ''' <summary>
    ''' Holds the change in GroupBox1's width during one resize, so the same delta can shift or
    ''' widen each dependent control.
    ''' </summary>
    Dim Xi As Integer
    ''' <summary>
    ''' Builds the WHERE clause into S1, which is ByRef, so the caller's variable receives it. Only
    ''' the date literal syntax differs per database: quotes for SQL Server and MySQL, # delimiters
    ''' for Access. Each text box is wrapped in Like '%…%', so an empty box matches any non-null
    ''' value.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        ' A failing step is skipped, and S1 keeps whatever had been built up to that point.
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then
            S1 = " Where ACC_D_E.E_Date Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And ACC_D_E.Amount <> 0"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            S1 = " Where ACC_D_E.E_Date Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# And ACC_D_E.Amount <> 0"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            S1 = " Where ACC_D_E.E_Date Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And ACC_D_E.Amount <> 0"
        End If
        ' Single quotes are doubled so typed text stays inside its literal. For example, SName
        ' holding O'Neil becomes Like '%O''Neil%'. Every query built here also fixes ACC_D_E.Code
        ' = 2 and Type = 0.
        S1 &= " And ACC_D_E.E_Code Like '%" & Replace(SCode.Text, "'", "''") & "%' And ACC_D_E.Name Like '%" & Replace(SName.Text, "'", "''") & "%' And ACC_D_E.CodeD Like '%" & Replace(CodeD.Text, "'", "''") & "%' And ACC_D_E.NameD Like '%" & Replace(NameD.Text, "'", "''") & "%' And ACC_D_E.E_Note Like '%" & Replace(Note.Text, "'", "''") & "%' And Stock_F.NoInvE Like '%" & Replace(NoInv.Text, "'", "''") & "%' And Stock_F.NumInv Like '%" & Replace(SNumDoc.Text, "'", "''") & "%' And ACC_D_E.Note Like '%" & Replace(Note.Text, "'", "''") & "%' And ACC_D_E.Code = 2 And ACC_D_E.Type = 0"

        ' The CCode choice narrows CodeD to one account value taken from the Users_ settings. Any
        ' other text, including no selection, adds no condition. The first case label starts with
        ' a space, so the combo text must match it exactly.
        Select Case CCode.Text
            Case " Cheques"
                S1 &= " And ACC_D_E.CodeD = '" & Users_Code11 & "'"
            Case "Cash"
                S1 &= " And ACC_D_E.CodeD = '" & Users_Code1 & "'"
            Case "Bank"
                S1 &= " And ACC_D_E.CodeD = '" & Users_Text05 & "'"
        End Select
        ' Limits Stock_F.NoInv to four fixed values, whatever the NoInv combo holds. The combo's
        ' own text is matched against Stock_F.NoInvE above.
        S1 &= " And (Stock_F.NoInv = 'مبيعات' Or Stock_F.NoInv = 'مشتريات' Or Stock_F.NoInv = 'مر.مبيعات' Or Stock_F.NoInv = 'مر.مشتريات')"

        ' SQL Server compares SP with the string 'True', the other two databases with the boolean
        ' literal True. Exactly one of these two branches runs when CheckBox5 is checked.
        If CheckBox5.Checked And DatabaseType = DatabaseTypes.SQLServer Then
            S1 &= " And Stock_F.SP = 'True'"
        End If
        If CheckBox5.Checked And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 &= " And Stock_F.SP = True"
        End If


        ' Added only while Is_SP is False, that is before Load finishes; it limits the result to
        ' rows whose Number is 0.
        If Not Is_SP Then S1 &= " And ACC_D_E.Number = 0"
    End Sub
    ''' <summary>
    ''' Places the form 20 pixels in from the top-left and makes it 40 smaller than FrmMain's
    ''' toolstrip width and FrmMain's height. When this changes the size, SizeChanged lays out the
    ''' controls.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40

    End Sub
    ''' <summary>
    ''' Works by delta: Xi records GroupBox1's old width, the box is set to the form width minus 40,
    ''' and the difference widens the stretchable boxes and moves the right-side controls. Example:
    ''' with GroupBox1 at 960 and the form widened to 1200, the box becomes 1160 and Xi = 200, so DG
    ''' widens by 200 and Label7 moves right by 200.
    ''' </summary>
    Private Sub FrmSPE1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next

        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi

        DG.Width = DG.Width + Xi
        Label7.Left = Label7.Left + Xi
        NoInv.Left = NoInv.Left + Xi
        Label9.Left = Label9.Left + Xi
        SNumDoc.Left = SNumDoc.Left + Xi
        CheckBox5.Left = CheckBox5.Left + Xi
        SName.Width = SName.Width + Xi
        NameD.Width = NameD.Width + Xi
        Note.Width = Note.Width + Xi
        SubTotal.Width = SubTotal.Width + Xi

        ' Height is recomputed from scratch rather than by delta: it is the form height minus the
        ' toolstrip, the filter group and the totals bar, minus 62.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        ' Each of the four total labels takes a quarter of SubTotal's width. Assigning the Double
        ' to an Integer rounds it, so 1001 / 4 = 250.25 becomes 250.
        TQty.Width = SubTotal.Width / 4
        TotalIn.Width = SubTotal.Width / 4
        TotalOut.Width = SubTotal.Width / 4
        Total.Width = SubTotal.Width / 4


    End Sub
    ''' <summary>
    ''' P05 follows only its Users_CheckL flag and needs no listed row. The other buttons act on
    ''' listed rows, so they are forced off when DG has no rows and otherwise follow their flags.
    ''' P06, P09 and P10 share flag 35.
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
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Rebuilds SWhere, reloads DT from the selected database, rebinds DG, then sets the columns
    ''' and computes totals with a second query over the same WHERE clause. The column setup uses
    ''' fixed indexes 0–9 that follow the SELECT list order, so adding or reordering selected
    ''' columns shifts every header and width below.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        Cursor = Cursors.WaitCursor

        Call Reading_Record(SWhere)

        ' DG is detached from DT before DT is cleared and refilled, and its DataSource is set
        ' again after Load.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        DT.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Rows are ordered by E_Date, then NumB. ACC_D_E.Number comes first, so column 0
            ' carries the value that P03, P04 and DG_KeyDown read.
            GSQLCmd = New SqlClient.SqlCommand("SELECT ACC_D_E.Number, Stock_F.NumInv, Stock_F.NoInvE, Stock_F.Code, Stock_F.Name, ACC_D_E.Amount, ACC_D_E.NameD, ACC_D_E.E_Note, ACC_D_E.Note, ACC_D_E.E_Date" & _
                                                " FROM ACC_D_E INNER JOIN Stock_F ON ACC_D_E.NumDoc = Stock_F.Number" & SWhere & " Order By ACC_D_E.E_Date, ACC_D_E.NumB", GSQLConnection)
            ' The reader is closed right after DT.Load, because the command object is reused for
            ' the totals query below.
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            ' Called after binding, so the button state reflects the new row count.
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("SELECT ACC_D_E.Number, Stock_F.NumInv, Stock_F.NoInvE, Stock_F.Code, Stock_F.Name, ACC_D_E.Amount, ACC_D_E.NameD, ACC_D_E.E_Note, ACC_D_E.Note, ACC_D_E.E_Date" & _
                                                " FROM ACC_D_E INNER JOIN Stock_F ON ACC_D_E.NumDoc = Stock_F.Number" & SWhere & " Order By ACC_D_E.E_Date, ACC_D_E.NumB", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT ACC_D_E.Number, Stock_F.NumInv, Stock_F.NoInvE, Stock_F.Code, Stock_F.Name, ACC_D_E.Amount, ACC_D_E.NameD, ACC_D_E.E_Note, ACC_D_E.Note, ACC_D_E.E_Date" & _
                                                " FROM ACC_D_E INNER JOIN Stock_F ON ACC_D_E.NumDoc = Stock_F.Number" & SWhere & " Order By ACC_D_E.E_Date, ACC_D_E.NumB", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            S_Enabled()
        End If

        DG.Columns(1).HeaderText = "Invoice No"
        DG.Columns(2).HeaderText = "Invoice Type"
        DG.Columns(3).HeaderText = "Account Code"
        DG.Columns(4).HeaderText = "Account Name"
        DG.Columns(5).HeaderText = "Payment"
        DG.Columns(6).HeaderText = "Payment Account"
        DG.Columns(7).HeaderText = "Notes"
        DG.Columns(8).HeaderText = "Reference"
        DG.Columns(9).HeaderText = "Date"

        ' Column 0 is hidden but is still read for delete and edit. Column 7 fills the remaining
        ' width, so it gets no fixed width.
        DG.Columns(0).Visible = False
        DG.Columns(1).Width = 90
        DG.Columns(2).Width = 120
        DG.Columns(3).Width = 100
        DG.Columns(4).Width = 250
        DG.Columns(5).Width = 80
        DG.Columns(6).Width = 100
        DG.Columns(8).Width = 150
        DG.Columns(9).Width = 90
        DG.Columns(7).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        ' Totals come from an aggregate query rather than from DG's cells. Users_Check(33) picks
        ' whether each row is multiplied or divided by SolM. For example, Maden 100 with SolM 4
        ' adds 400 in the first form and 25 in the second.
        If DG.RowCount > 0 Then
            TQty.Text = "Payments Total : " & DG.Rows.Count
            If DatabaseType = DatabaseTypes.SQLServer Then
                If Users_Check(33) Then
                    GSQLCmd.CommandText = "Select Sum(ACC_D_E.Maden * ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen * ACC_D_E.SolM) AS SDaen" & _
                                          " FROM ACC_D_E INNER JOIN Stock_F ON ACC_D_E.NumDoc = Stock_F.Number" & SWhere
                Else
                    GSQLCmd.CommandText = "Select Sum(ACC_D_E.Maden / ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen / ACC_D_E.SolM) AS SDaen" & _
                                          " FROM ACC_D_E INNER JOIN Stock_F ON ACC_D_E.NumDoc = Stock_F.Number" & SWhere
                End If

                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                ' Total Out is the Daen sum, Total In the Maden sum, and Total Amount their
                ' difference, each rounded to Users_Digits places. For example, with SMaden
                ' 1500.456, SDaen 300.1 and 2 digits, In shows 1500.46, Out 300.1 and Amount
                ' 1200.36.
                TotalOut.Text = "Total Out : " & Math.Round(GDR("SDaen"), Users_Digits)
                TotalIn.Text = "Total In : " & Math.Round(GDR("SMaden"), Users_Digits)
                Total.Text = "Total Amount : " & Math.Round(GDR("SMaden") - GDR("SDaen"), Users_Digits)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                If Users_Check(33) Then
                    AccessCmd.CommandText = "Select Sum(ACC_D_E.Maden * ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen * ACC_D_E.SolM) AS SDaen" & _
                                          " FROM ACC_D_E INNER JOIN Stock_F ON ACC_D_E.NumDoc = Stock_F.Number" & SWhere
                Else
                    AccessCmd.CommandText = "Select Sum(ACC_D_E.Maden / ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen / ACC_D_E.SolM) AS SDaen" & _
                                          " FROM ACC_D_E INNER JOIN Stock_F ON ACC_D_E.NumDoc = Stock_F.Number" & SWhere
                End If
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                TotalOut.Text = "Total Out : " & Math.Round(AccessDR("SDaen"), Users_Digits)
                TotalIn.Text = "Total In : " & Math.Round(AccessDR("SMaden"), Users_Digits)
                Total.Text = "Total Amount : " & Math.Round(AccessDR("SMaden") - AccessDR("SDaen"), Users_Digits)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                If Users_Check(33) Then
                    MySQLCmd.CommandText = "Select Sum(ACC_D_E.Maden * ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen * ACC_D_E.SolM) AS SDaen" & _
                                          " FROM ACC_D_E INNER JOIN Stock_F ON ACC_D_E.NumDoc = Stock_F.Number" & SWhere
                Else
                    MySQLCmd.CommandText = "Select Sum(ACC_D_E.Maden / ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen / ACC_D_E.SolM) AS SDaen" & _
                                          " FROM ACC_D_E INNER JOIN Stock_F ON ACC_D_E.NumDoc = Stock_F.Number" & SWhere
                End If
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                TotalOut.Text = "Total Out : " & Math.Round(MyDR("SDaen"), Users_Digits)
                TotalIn.Text = "Total In : " & Math.Round(MyDR("SMaden"), Users_Digits)
                Total.Text = "Total Amount : " & Math.Round(MyDR("SMaden") - MyDR("SDaen"), Users_Digits)
                MyDR.Close()
            End If
        Else
            ' With no rows, the aggregate query is skipped and all four labels show 0.
            TQty.Text = "Payments Total : 0"
            TotalOut.Text = "Total Out : 0"
            TotalIn.Text = "Total In : 0"
            Total.Text = "Total Amount : 0"
        End If

        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Runs for every formatted cell and assigns the same two row colours each time: LightPink by
    ''' default, White on alternate rows.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightPink
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Escape closes the form and F5 reruns the query with the current filters.
    ''' </summary>
    Private Sub FrmSPE1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Stays bound to DG across refreshes and is cleared when the form closes.
    ''' </summary>
    Dim DT As New DataTable
    ''' <summary>
    ''' Collects the two tables that P10 hands to the report and is cleared after printing.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Stays False until Load has set the dates. This keeps combo changes from querying early, and
    ''' any query built meanwhile gets Number = 0.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Last clause from Reading_Record. It is shared by the list query and every totals query,
    ''' including the recalculation after deletes.
    ''' </summary>
    Dim SWhere As String
    Dim STable As String
    ''' <summary>
    ''' Order matters: Get_Dates fills the range and the form is sized while Is_SP is still False,
    ''' and only then does the first query run.
    ''' </summary>
    Private Sub FrmSPE1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Is_SP = False
        Call Get_Dates(FDate.Value, TDate.Value, "ACC_D")
        Call Auto_Size()
        Is_SP = True
        Call Flex_Ref()
    End Sub
    Private Sub FrmSPE1_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Asks for confirmation only when Users_Check(1) is set. Otherwise T_NumRec is set to 6, the
    ''' MsgBox Yes result, so deletion goes ahead unasked. For each selected row it calls
    ''' RemoveMasterVouchersBalance with that row's Number, deletes the ACC_D record with that
    ''' Number and the Stock_D rows with NumInv 0, empty CodeA and UPrice equal to it, then removes
    ''' the row from DG.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next

        If Users_Check(1) Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle)
        Else
            T_NumRec = 6
        End If
        If T_NumRec = 6 Then
            Dim Cr As DataGridViewRow
            Cursor = Cursors.WaitCursor
            Call Open_Net()
            For Each Cr In DG.SelectedRows
                ' Err is reset before each row, so an earlier error does not stop this one. An
                ' error from any of the three calls shows its message, stops the loop and leaves
                ' that row in DG.
                Err.Clear()
                Call RemoveMasterVouchersBalance(DG.Item(0, Cr.Index).Value)
                Call Data_Delete("ACC_D", " Where [Number] = " & DG.Item(0, Cr.Index).Value)
                Call Data_Delete("Stock_D", " Where [NumInv] = 0 And [CodeA] = '' And [UPrice] = " & DG.Item(0, Cr.Index).Value)
                If Err.Number <> 0 Then
                    MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
                    Exit For
                End If
                DG.Rows.RemoveAt(Cr.Index)
                ' Lets the form repaint between rows during a long delete.
                Application.DoEvents()
            Next
            Cursor = Cursors.Default

            ' After the loop, the buttons are re-evaluated and the totals recomputed from SWhere
            ' without rerunning Flex_Ref, so the remaining rows stay as they are in DG.
            Call S_Enabled()
            Call Close_Net()
            ' Repeats the totals logic of Flex_Ref, so a change to one copy needs the same change
            ' in the other.
            If DG.RowCount > 0 Then
                TQty.Text = "Payments Total : " & DG.Rows.Count
                If DatabaseType = DatabaseTypes.SQLServer Then
                    If Users_Check(33) Then
                        GSQLCmd.CommandText = "Select Sum(ACC_D_E.Maden * ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen * ACC_D_E.SolM) AS SDaen" & _
                                              " FROM ACC_D_E INNER JOIN Stock_F ON ACC_D_E.NumDoc = Stock_F.Number" & SWhere
                    Else
                        GSQLCmd.CommandText = "Select Sum(ACC_D_E.Maden / ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen / ACC_D_E.SolM) AS SDaen" & _
                                              " FROM ACC_D_E INNER JOIN Stock_F ON ACC_D_E.NumDoc = Stock_F.Number" & SWhere
                    End If

                    GDR = GSQLCmd.ExecuteReader
                    GDR.Read()
                    TotalOut.Text = "Total Out : " & Math.Round(GDR("SDaen"), Users_Digits)
                    TotalIn.Text = "Total In : " & Math.Round(GDR("SMaden"), Users_Digits)
                    Total.Text = "Total Amount : " & Math.Round(GDR("SMaden") - GDR("SDaen"), Users_Digits)
                    GDR.Close()
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    If Users_Check(33) Then
                        AccessCmd.CommandText = "Select Sum(ACC_D_E.Maden * ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen * ACC_D_E.SolM) AS SDaen" & _
                                              " FROM ACC_D_E INNER JOIN Stock_F ON ACC_D_E.NumDoc = Stock_F.Number" & SWhere
                    Else
                        AccessCmd.CommandText = "Select Sum(ACC_D_E.Maden / ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen / ACC_D_E.SolM) AS SDaen" & _
                                              " FROM ACC_D_E INNER JOIN Stock_F ON ACC_D_E.NumDoc = Stock_F.Number" & SWhere
                    End If
                    AccessDR = AccessCmd.ExecuteReader
                    AccessDR.Read()
                    TotalOut.Text = "Total Out : " & Math.Round(AccessDR("SDaen"), Users_Digits)
                    TotalIn.Text = "Total In : " & Math.Round(AccessDR("SMaden"), Users_Digits)
                    Total.Text = "Total Amount : " & Math.Round(AccessDR("SMaden") - AccessDR("SDaen"), Users_Digits)
                    AccessDR.Close()
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    If Users_Check(33) Then
                        MySQLCmd.CommandText = "Select Sum(ACC_D_E.Maden * ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen * ACC_D_E.SolM) AS SDaen" & _
                                              " FROM ACC_D_E INNER JOIN Stock_F ON ACC_D_E.NumDoc = Stock_F.Number" & SWhere
                    Else
                        MySQLCmd.CommandText = "Select Sum(ACC_D_E.Maden / ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen / ACC_D_E.SolM) AS SDaen" & _
                                              " FROM ACC_D_E INNER JOIN Stock_F ON ACC_D_E.NumDoc = Stock_F.Number" & SWhere
                    End If
                    MyDR = MySQLCmd.ExecuteReader
                    MyDR.Read()
                    TotalOut.Text = "Total Out : " & Math.Round(MyDR("SDaen"), Users_Digits)
                    TotalIn.Text = "Total In : " & Math.Round(MyDR("SMaden"), Users_Digits)
                    Total.Text = "Total Amount : " & Math.Round(MyDR("SMaden") - MyDR("SDaen"), Users_Digits)
                    MyDR.Close()
                End If
            Else
                TQty.Text = "Payments Total : 0"
                TotalOut.Text = "Total Out : 0"
                TotalIn.Text = "Total In : 0"
                Total.Text = "Total Amount : 0"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Also handles a double-click on DG. New_Edit(12), Is_Save(12) and T_NumRec are set before
    ''' FrmQNE3 is shown, and edit permission follows P04.Enabled. With Users_Check(10) the form
    ''' opens modeless and Show returns at once, so Is_Save(12) is still False at the check below
    ''' and no refresh happens here. With ShowDialog, the list refreshes only if Is_Save(12) was set
    ''' by the time the dialog closed.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick

        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim FA As New FrmQNE3
        DG.Focus()
        New_Edit(12) = P04.Enabled
        Is_Save(12) = False
        ' Val turns the hidden column-0 cell into a number, so "42" gives 42.
        T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)

        If Users_Check(10) Then
            FA.Show(Me)
        Else
            FA.ShowDialog(Me)
        End If
        If Is_Save(12) Then
            Call Flex_Ref()
        End If


    End Sub
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        ' This local DT shadows the form's DT field inside this method and holds a FrmSQE1.
        Dim DT As New FrmSQE1
        ' Same pattern as P04, but with slot 19, T_NumRec 0 and FrmSQE1. A refresh follows only
        ' after a modal close with Is_Save(19) set.
        New_Edit(19) = True
        T_NumRec = 0
        Is_Save(19) = False

        If Users_Check(10) Then
            DT.Show(Me)
        Else
            DT.ShowDialog(Me)
        End If
        If Is_Save(19) Then
            Call Flex_Ref()
        End If
    End Sub
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = "* Paid Invoices List *"
        ' The footer copies the four summary labels as they stand, so it reflects the last refresh
        ' or delete.
        Footer = TQty.Text & "    " & TotalOut.Text & "    " & TotalIn.Text & "    " & Total.Text
        Call ClassPrinterE.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        ' Resets the date range through Get_Dates, then requeries with the other filters
        ' unchanged.
        Call Get_Dates(FDate.Value, TDate.Value, "ACC_D")
        Call Flex_Ref()
    End Sub
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ' DG is handed to ExpExcelE before the dialog opens.
        ExpExcelE.DG = DG
        ExpExcelE.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Builds a separate filter for each table, without table prefixes, because each SELECT reads
    ''' one table into DS. NumDoc &lt;&gt; 0 stands in for the join, and the Is_SP Number = 0 clause
    ''' is not added. The date, text, CCode and SP rules otherwise follow Reading_Record, so changes
    ''' there need the same change here.
    ''' </summary>
    Private Sub P10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P10.Click
        On Error Resume Next
        Dim S_ACC_D_E As String = ""
        Dim S_Stock_F As String = ""

        If DatabaseType = DatabaseTypes.SQLServer Then
            S_ACC_D_E = " Where E_Date Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And Amount <> 0"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            S_ACC_D_E = " Where E_Date Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# And Amount <> 0"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            S_ACC_D_E = " Where E_Date Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And Amount <> 0"
        End If

        S_ACC_D_E &= " And E_Code Like '%" & Replace(SCode.Text, "'", "''") & "%' And Name Like '%" & Replace(SName.Text, "'", "''") & "%' And CodeD Like '%" & Replace(CodeD.Text, "'", "''") & "%' And NameD Like '%" & Replace(NameD.Text, "'", "''") & "%' And E_Note Like '%" & Replace(Note.Text, "'", "''") & "%' And Note Like '%" & Replace(Note.Text, "'", "''") & "%' And Type = 0 And NumDoc <> 0 And Code = 2"
        Select Case CCode.Text
            Case " Cheques"
                S_ACC_D_E &= " And CodeD = '" & Users_Code11 & "'"
            Case "Cash"
                S_ACC_D_E &= " And CodeD = '" & Users_Code1 & "'"
            Case "Bank"
                S_ACC_D_E &= " And CodeD = '" & Users_Text05 & "'"
        End Select

        ' In this filter, the NoInv and SNumDoc boxes are matched against Stock_F.NoInv and
        ' Stock_F.NumInv.
        S_Stock_F = " Where NoInv Like '%" & Replace(NoInv.Text, "'", "''") & "%' And NumInv Like '%" & Replace(SNumDoc.Text, "'", "''") & "%'"

        S_Stock_F &= " And (NoInv = 'مبيعات' Or NoInv = 'مشتريات' Or NoInv = 'مر.مبيعات' Or NoInv = 'مر.مشتريات')"

        If CheckBox5.Checked And DatabaseType = DatabaseTypes.SQLServer Then
            S_Stock_F &= " And SP = 'True'"
        End If
        If CheckBox5.Checked And DatabaseType <> DatabaseTypes.SQLServer Then
            S_Stock_F &= " And SP = True"
        End If
        ' Both tables are loaded into DS under their own names and passed with 175 to
        ' ClassReportE.Print_Crystal. DS is cleared afterwards, so the next print starts empty.
        Call Read_To_DataSet("SELECT * FROM [ACC_D_E]" & S_ACC_D_E, "ACC_D_E", DS)
        Call Read_To_DataSet("SELECT * FROM [Stock_F]" & S_Stock_F, "Stock_F", DS)

        Call ClassReportE.Print_Crystal(DS, 175, True)
        DS.Clear()
    End Sub


    ''' <summary>
    ''' Shared by CCode and NoInv. It does nothing until Load sets Is_SP, so selection changes made
    ''' before then run no query.
    ''' </summary>
    Private Sub NoInv_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CCode.SelectedIndexChanged, NoInv.SelectedIndexChanged
        If Not Is_SP Then Exit Sub
        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter in any date or text filter reruns the query; typing alone does not.
    ''' </summary>
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles FDate.KeyDown, TDate.KeyDown, SName.KeyDown, SCode.KeyDown, Note.KeyDown, SNumDoc.KeyDown, CodeD.KeyDown, NameD.KeyDown
        If e.KeyCode = Keys.Enter Then Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Unlike the combo handler, this one has no Is_SP guard, so a change to CheckBox5 always
    ''' requeries.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged
        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter follows the same open-for-edit path as P04. SuppressKeyPress keeps DG from also acting
    ''' on the key.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next

        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim FA As New FrmQNE3
            New_Edit(12) = P04.Enabled
            Is_Save(12) = False
            T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)

            If Users_Check(10) Then
                FA.Show(Me)
            Else
                FA.ShowDialog(Me)
            End If
            If Is_Save(12) Then
                Call Flex_Ref()
            End If
        End If

    End Sub
End Class
