' Lists ACC_D_E entries joined to Stock_L by NumDoc for a date range and a set of filter fields,
' and shows them in DG with a count and sums, on SQL Server, Access or MySQL. Reading_Record
' builds the shared WHERE clause into SWhere. Flex_Ref runs the active provider's query with that
' clause, binds DT, labels the columns and re-queries the sums with the same clause. P03 deletes
' the selected entries and reuses SWhere to refresh the totals. The toolbar opens FrmQNA3 or
' FrmSQA7 through the shared globals T_NumRec, New_Edit and Is_Save, and it also prints, exports,
' or fills DS for a report. Load must set the dates and Is_SP before the first refresh runs.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient

Public Class FrmSPA7
    ''' <summary>
    ''' Width change of GroupBox1 during the last resize; the filter controls and grid are shifted
    ''' or widened by this amount.
    ''' </summary>
    Dim Xi As Integer
    ''' <summary>
    ''' Rows from the last Flex_Ref query; DG is bound to it, and it is cleared before each reload
    ''' and on close.
    ''' </summary>
    Dim DT As New DataTable
    ''' <summary>
    ''' Holds the two tables read for the P10 report; it is emptied after each print.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' False while Load sets up the form. While False, Reading_Record adds the Number = 0 test and
    ''' NoInv/CCode selection changes skip refreshing; Load sets it True before the first Flex_Ref.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Last WHERE clause built by Reading_Record; Flex_Ref and P03 reuse it so the sums query
    ''' matches the rows shown.
    ''' </summary>
    Dim SWhere As String
    Dim STable As String

    ''' <summary>
    ''' Escapes text for a single-quoted SQL literal. Single quotes are doubled for every provider,
    ''' so O'Neil becomes O''Neil. On MySQL backslashes are doubled first, so a\b becomes a\\b,
    ''' because MySQL reads a backslash in a string as an escape.
    ''' </summary>
    Private Function Sql_Text(ByVal S As String) As String
        If DatabaseType = DatabaseTypes.MySql Then S = Replace(S, "\", "\\")
        Return Replace(S, "'", "''")
    End Function
    ''' <summary>
    ''' Writes the full WHERE clause into S1, which is passed ByRef; Flex_Ref passes SWhere. Each
    ''' text box adds a Like '%text%' test, so an empty box gives '%%', which matches any non-null
    ''' value.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        ' Any failing step is skipped, and the clause built so far is kept.
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' SQL Server and MySQL take dates as quoted strings in R_Date format, while Access
            ' needs # delimiters. Amount <> 0 drops zero-value entries.
            S1 = " Where ACC_D_E.E_Date Between " & "'" & Format(FDate.Value, R_Date) & "' And " & "'" & Format(TDate.Value, R_Date) & "' And ACC_D_E.Amount <> 0"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            S1 = " Where ACC_D_E.E_Date Between " & "#" & Format(FDate.Value, R_Date) & "# And " & "#" & Format(TDate.Value, R_Date) & "# And ACC_D_E.Amount <> 0"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            S1 = " Where ACC_D_E.E_Date Between " & "'" & Format(FDate.Value, R_Date) & "' And " & "'" & Format(TDate.Value, R_Date) & "' And ACC_D_E.Amount <> 0"
        End If

        ' Columns are qualified by table because the query joins ACC_D_E and Stock_L. Code = 2 and
        ' Type = 3 fix which ACC_D_E rows can appear at all.
        S1 = S1 & " And ACC_D_E.E_Code Like '%" & Sql_Text(SCode.Text) & _
                  "%' And ACC_D_E.Name Like '%" & Sql_Text(SName.Text) & _
                  "%' And ACC_D_E.CodeD Like '%" & Sql_Text(CodeD.Text) & _
                  "%' And ACC_D_E.NameD Like '%" & Sql_Text(NameD.Text) & _
                  "%' And ACC_D_E.E_Note Like '%" & Sql_Text(Note.Text) & _
                  "%' And Stock_L.CCode Like '%" & Sql_Text(CCode.Text) & "%'" & _
                  " And Stock_L.NoInv Like '%" & Sql_Text(NoInv.Text) & _
                  "%' And Stock_L.NumInv Like '%" & Sql_Text(SNumDoc.Text) & _
                  "%' And ACC_D_E.Note Like '%" & Sql_Text(Note.Text) & _
                  "%' And ACC_D_E.Code = 2 And ACC_D_E.Type = 3"

        ' Only Stock_L rows whose NoInv is one of these three fixed labels are kept; the NoInv
        ' combo's Like test narrows within them.
        S1 = S1 & " And (Stock_L.NoInv = 'فاتورة شراء' Or " & _
                  "Stock_L.NoInv = 'فاتورة مصروف' Or Stock_L.NoInv = 'مرتجع شراء')"
        '--------------------------------------------------------
        If CheckBox5.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then
            S1 = S1 & " And Stock_L.SP = 'True'"
        End If
        If CheckBox5.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 = S1 & " And Stock_L.SP = True"
        End If
        '--------------------------------------------------------
        If Is_SP = False Then S1 = S1 & " And ACC_D_E.Number = 0"
    End Sub
    ''' <summary>
    ''' Places the form 20 pixels in from the top-left and makes it 40 pixels narrower than
    ''' FrmMain's ToolStrip1 and 40 pixels shorter than FrmMain. The size change raises SizeChanged,
    ''' which lays out the controls.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
    End Sub
    ''' <summary>
    ''' Stretches GroupBox1 to the form width less 40, then moves the right-side labels and boxes
    ''' and widens the stretchable ones by the same delta. Example: GroupBox1 is 800 wide and the
    ''' form is now 1000, so GroupBox1 becomes 960 and Xi = 160. Labels and boxes then move 160
    ''' right, and DG, SName, NameD, Note and SubTotal grow by 160.
    ''' </summary>
    Private Sub FrmSPA7_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        ' Xi now holds the change in width, not the width itself.
        Xi = GroupBox1.Width - Xi
        'الــــجريد
        DG.Width = Me.DG.Width + Xi
        'حجمالجروب بوكس
        Label3.Left = Label3.Left + Xi
        FDate.Left = FDate.Left + Xi
        Label4.Left = Label4.Left + Xi
        TDate.Left = TDate.Left + Xi
        Label5.Left = Label5.Left + Xi
        CCode.Left = CCode.Left + Xi
        Label1.Left = Label1.Left + Xi
        SCode.Left = SCode.Left + Xi
        SName.Width = SName.Width + Xi
        Label2.Left = Label2.Left + Xi
        CodeD.Left = CodeD.Left + Xi
        NameD.Width = NameD.Width + Xi
        Label6.Left = Label6.Left + Xi
        Note.Width = Note.Width + Xi
        SubTotal.Width = SubTotal.Width + Xi

        ' DG takes the height left after the toolstrip, filter box and totals bar, less a 62-pixel
        ' margin; for example 700 - 25 - 150 - 30 - 62 = 433.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        ' The four total labels share SubTotal's width equally, so a width of 800 gives 200 each.
        TQty.Width = SubTotal.Width / 4
        TotalIn.Width = SubTotal.Width / 4
        TotalOut.Width = SubTotal.Width / 4
        Total.Width = SubTotal.Width / 4
    End Sub
    ''' <summary>
    ''' P05 depends only on Users_CheckL(33). The buttons that act on listed rows (P03, P04, P06,
    ''' P09, P10) also need at least one row in DG, and P06, P09 and P10 share check 35.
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
    ''' Rebuilds SWhere, reloads DT through the active provider's command and reader, binds DG, then
    ''' labels the columns and fills the totals. Columns are addressed by position, so the SELECT
    ''' order must stay Number, NumInv, NoInv, Code, Name, Amount, CCode, E_Note, Note, E_Date.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Reading_Record(SWhere)

        ' Unbinding DG and clearing DT before the load keeps old rows and an old binding from
        ' surviving the reload.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Rows come sorted by E_Date, then NumB.
            GSQLCmd = New SqlCommand("SELECT ACC_D_E.Number, Stock_L.NumInv, Stock_L.NoInv, Stock_L.Code, Stock_L.Name, ACC_D_E.Amount, Stock_L.CCode," & _
                                " ACC_D_E.E_Note, ACC_D_E.Note, ACC_D_E.E_Date FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & _
                                SWhere & " Order By ACC_D_E.E_Date, ACC_D_E.NumB", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            ' DT.Load copies every row before the reader is closed, so the grid keeps its data
            ' after Close.
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            ' S_Enabled runs after binding because it reads DG.RowCount.
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("SELECT ACC_D_E.Number, Stock_L.NumInv, Stock_L.NoInv, Stock_L.Code, Stock_L.Name, ACC_D_E.Amount, Stock_L.CCode," & _
                                " ACC_D_E.E_Note, ACC_D_E.Note, ACC_D_E.E_Date FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & _
                                SWhere & " Order By ACC_D_E.E_Date, ACC_D_E.NumB", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySqlCommand("SELECT ACC_D_E.Number, Stock_L.NumInv, Stock_L.NoInv, Stock_L.Code, Stock_L.Name, ACC_D_E.Amount, Stock_L.CCode," & _
                                " ACC_D_E.E_Note, ACC_D_E.Note, ACC_D_E.E_Date FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & _
                                SWhere & " Order By ACC_D_E.E_Date, ACC_D_E.NumB", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            S_Enabled()
        End If


        DG.Columns(1).HeaderText = "رقم الفاتورة"
        DG.Columns(2).HeaderText = "نوع الفاتورة"
        DG.Columns(3).HeaderText = "رمز المورد"
        DG.Columns(4).HeaderText = "إسم المورد"
        DG.Columns(5).HeaderText = "قيمة الدفعة"
        DG.Columns(6).HeaderText = "طريقة الدفع"
        DG.Columns(7).HeaderText = "ملاحظات"
        DG.Columns(8).HeaderText = "المرجع"
        DG.Columns(9).HeaderText = "التاريخ"

        ' Column 0 (ACC_D_E.Number) is hidden but kept, because P03, P04 and DG_KeyDown read it as
        ' the record key.
        DG.Columns(0).Visible = False
        DG.Columns(1).Width = 90
        DG.Columns(2).Width = 90
        DG.Columns(3).Width = 100
        DG.Columns(4).Width = 250
        DG.Columns(5).Width = 80
        DG.Columns(6).Width = 70
        DG.Columns(8).Width = 150
        DG.Columns(9).Width = 90
        ' Column 7 fills whatever width the fixed columns leave.
        DG.Columns(7).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        If DG.RowCount > 0 Then
            TQty.Text = "عدد الدفعات : " & DG.Rows.Count

            If DatabaseType = DatabaseTypes.SQLServer Then
                If Users_Check(33) = True Then
                    ' The same command object is reused with a new CommandText and the same
                    ' SWhere, so the sums cover exactly the listed rows. Users_Check(33) decides
                    ' whether Maden and Daen are multiplied or divided by SolM.
                    GSQLCmd.CommandText = "Select Sum(ACC_D_E.Maden * ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen * " & _
                   "ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                Else
                    GSQLCmd.CommandText = "Select Sum(ACC_D_E.Maden / ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen / " & _
                   "ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                End If
                GDR = GSQLCmd.ExecuteReader()
                GDR.Read()
                TotalOut.Text = "إجمالي المدفوع : " & Math.Round(GDR.Item("SDaen"), Users_Digits)
                TotalIn.Text = "إجمالي المقبوض : " & Math.Round(GDR.Item("SMaden"), Users_Digits)
                ' The net total is SDaen minus SMaden, rounded to Users_Digits; for example SDaen
                ' 500 and SMaden 120 give 380.
                Total.Text = "المبلغ الإجمالي : " & Math.Round(GDR.Item("SDaen") - GDR.Item("SMaden"), Users_Digits)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                If Users_Check(33) = True Then
                    AccessCmd.CommandText = "Select Sum(ACC_D_E.Maden * ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen * " & _
                   "ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                Else
                    AccessCmd.CommandText = "Select Sum(ACC_D_E.Maden / ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen / " & _
                   "ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                End If
                AccessDR = AccessCmd.ExecuteReader()
                AccessDR.Read()
                TotalOut.Text = "إجمالي المدفوع : " & Math.Round(AccessDR.Item("SDaen"), Users_Digits)
                TotalIn.Text = "إجمالي المقبوض : " & Math.Round(AccessDR.Item("SMaden"), Users_Digits)
                Total.Text = "المبلغ الإجمالي : " & Math.Round(AccessDR.Item("SDaen") - AccessDR.Item("SMaden"), Users_Digits)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                If Users_Check(33) = True Then
                    MySQLCmd.CommandText = "Select Sum(ACC_D_E.Maden * ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen * " & _
                   "ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                Else
                    MySQLCmd.CommandText = "Select Sum(ACC_D_E.Maden / ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen / " & _
                   "ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                End If
                MyDR = MySQLCmd.ExecuteReader()
                MyDR.Read()
                TotalOut.Text = "إجمالي المدفوع : " & Math.Round(MyDR.Item("SDaen"), Users_Digits)
                TotalIn.Text = "إجمالي المقبوض : " & Math.Round(MyDR.Item("SMaden"), Users_Digits)
                Total.Text = "المبلغ الإجمالي : " & Math.Round(MyDR.Item("SDaen") - MyDR.Item("SMaden"), Users_Digits)
                MyDR.Close()
            End If

        Else
            ' With no rows, the sums query is skipped and every label shows 0.
            TQty.Text = "عدد الدفعات : 0"
            TotalOut.Text = "إجمالي المدفوع : 0"
            TotalIn.Text = "إجمالي المقبوض : 0"
            Total.Text = "المبلغ الإجمالي : 0"
        End If

        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' Reapplies the grid's row colours on every formatting event: default rows are pink and
    ''' alternate rows are white.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightPink
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Escape closes the form, and F5 reruns the query with the current filters.
    ''' </summary>
    Private Sub FrmSPA7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Order matters here. Is_SP stays False while Get_Dates fills FDate and TDate and Auto_Size
    ''' resizes, so combo selection events don't query early. It is then set True, and the first
    ''' Flex_Ref runs without the Number = 0 test.
    ''' </summary>
    Private Sub FrmSPA7_Load(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles Me.Load
        Is_SP = False
        Get_Dates(FDate.Value, TDate.Value, "ACC_D")
        Auto_Size()
        Is_SP = True
        Flex_Ref()
    End Sub
    Private Sub FrmSPA7_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Empties DT when the form closes.
        DT.Clear()
    End Sub
#Region " ToolStrip "
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Deletes each selected row's records, then refreshes the count and totals without reloading
    ''' the grid.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next
        ' When Users_Check(1) is True the user must confirm, and MsgBox returns 6 for Yes.
        ' Otherwise 6 is set directly, so the delete proceeds without asking.
        If Users_Check(1) = True Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, STitle)
        Else
            T_NumRec = 6
        End If

        If T_NumRec = 6 Then
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            ' One Open_Net/Close_Net pair wraps the whole loop.
            Open_Net()
            For Each To_D As DataGridViewRow In DG.SelectedRows
                ' Err is cleared for each row, so Err.Number reflects only that row's three steps;
                ' On Error Resume Next carries on past a failed step until the check below.
                Err.Clear()
                ' The row's Number from hidden column 0 keys all three steps:
                ' RemoveMasterVouchersBalance, the ACC_D delete, and the Stock_D delete matched on
                ' UPrice equal to that Number with NumInv 0 and an empty CodeA.
                RemoveMasterVouchersBalance(DG.Item(0, To_D.Index).Value)
                Data_Delete("ACC_D", " Where [Number] = " & DG.Item(0, To_D.Index).Value)
                Data_Delete("Stock_D", " Where [NumInv] = 0 And [CodeA] = '' And [UPrice] = " & DG.Item(0, To_D.Index).Value)
                ' On the first error the message is shown and the loop stops, which leaves that
                ' row and any later ones in the grid.
                If Err.Number <> 0 Then
                    MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
                    Exit For
                End If
                ' A row leaves the grid only after its deletes have run; DoEvents lets the form
                ' repaint during a long delete.
                DG.Rows.RemoveAt(To_D.Index)
                Application.DoEvents()
            Next
            Me.Cursor = System.Windows.Forms.Cursors.Default
            S_Enabled()
            Close_Net()

            ' The count comes from DG after the removals, and the sums rerun the Flex_Ref queries
            ' with the stored SWhere.
            If DG.RowCount > 0 Then
                TQty.Text = "عدد الدفعات : " & DG.Rows.Count

                If DatabaseType = DatabaseTypes.SQLServer Then
                    If Users_Check(33) = True Then
                        GSQLCmd.CommandText = "Select Sum(ACC_D_E.Maden * ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen * " & _
                       "ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                    Else
                        GSQLCmd.CommandText = "Select Sum(ACC_D_E.Maden / ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen / " & _
                       "ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                    End If
                    GDR = GSQLCmd.ExecuteReader()
                    GDR.Read()
                    TotalOut.Text = "إجمالي المدفوع : " & Math.Round(GDR.Item("SDaen"), Users_Digits)
                    TotalIn.Text = "إجمالي المقبوض : " & Math.Round(GDR.Item("SMaden"), Users_Digits)
                    Total.Text = "المبلغ الإجمالي : " & Math.Round(GDR.Item("SDaen") - GDR.Item("SMaden"), Users_Digits)
                    GDR.Close()
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    If Users_Check(33) = True Then
                        AccessCmd.CommandText = "Select Sum(ACC_D_E.Maden * ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen * " & _
                       "ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                    Else
                        AccessCmd.CommandText = "Select Sum(ACC_D_E.Maden / ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen / " & _
                       "ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                    End If
                    AccessDR = AccessCmd.ExecuteReader()
                    AccessDR.Read()
                    TotalOut.Text = "إجمالي المدفوع : " & Math.Round(AccessDR.Item("SDaen"), Users_Digits)
                    TotalIn.Text = "إجمالي المقبوض : " & Math.Round(AccessDR.Item("SMaden"), Users_Digits)
                    Total.Text = "المبلغ الإجمالي : " & Math.Round(AccessDR.Item("SDaen") - AccessDR.Item("SMaden"), Users_Digits)
                    AccessDR.Close()
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    If Users_Check(33) = True Then
                        MySQLCmd.CommandText = "Select Sum(ACC_D_E.Maden * ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen * " & _
                       "ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                    Else
                        MySQLCmd.CommandText = "Select Sum(ACC_D_E.Maden / ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen / " & _
                       "ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                    End If
                    MyDR = MySQLCmd.ExecuteReader()
                    MyDR.Read()
                    TotalOut.Text = "إجمالي المدفوع : " & Math.Round(MyDR.Item("SDaen"), Users_Digits)
                    TotalIn.Text = "إجمالي المقبوض : " & Math.Round(MyDR.Item("SMaden"), Users_Digits)
                    Total.Text = "المبلغ الإجمالي : " & Math.Round(MyDR.Item("SDaen") - MyDR.Item("SMaden"), Users_Digits)
                    MyDR.Close()
                End If

            Else
                TQty.Text = "عدد الدفعات : 0"
                TotalOut.Text = "إجمالي المدفوع : 0"
                TotalIn.Text = "إجمالي المقبوض : 0"
                Total.Text = "المبلغ الإجمالي : 0"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens FrmQNA3 for the current row, from the P04 button or a double-click on DG. Data passes
    ''' through shared globals: T_NumRec is the row's Number, New_Edit(12) carries whether P04 is
    ''' enabled, and Is_Save(12) starts False.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim FNew As New FrmQNA3
        DG.Focus()
        New_Edit(12) = P04.Enabled
        Is_Save(12) = False
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        ' Users_Check(10) picks either a modeless Show, which returns at once, or a modal
        ' ShowDialog, which waits for FrmQNA3 to close before Is_Save(12) is checked.
        If Users_Check(10) = True Then
            FNew.Show(Me)
        Else
            FNew.ShowDialog(Me)
        End If
        If Is_Save(12) = True Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Opens FrmSQA7 with T_NumRec 0 and New_Edit(19) True, using slot 19 of the shared arrays, and
    ''' reloads when Is_Save(19) comes back True.
    ''' </summary>
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim FNew As New FrmSQA7
        New_Edit(19) = True
        T_NumRec = 0
        Is_Save(19) = False
        If Users_Check(10) = True Then
            FNew.Show(Me)
        Else
            FNew.ShowDialog(Me)
        End If
        If Is_Save(19) = True Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Header and Footer are set before Print_DataGridView runs, and the footer joins the four
    ''' total labels, so the printout carries the same figures as the screen.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = "* قائمة الفواتير المسددة *"
        Footer = TQty.Text & "    " & TotalOut.Text & "    " & TotalIn.Text & "    " & Total.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub
    ''' <summary>
    ''' Resets FDate and TDate through Get_Dates for ACC_D, then reloads.
    ''' </summary>
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Get_Dates(FDate.Value, TDate.Value, "ACC_D")
        Flex_Ref()
    End Sub
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ' ExpExcelA is given DG before it is shown modally.
        ExpExcelA.DG = DG
        ExpExcelA.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Builds report data without SWhere. ACC_D_E and Stock_L are each filtered by their own clause
    ''' and read into DS as separate tables, and report 73 is printed from DS.
    ''' </summary>
    Private Sub P10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P10.Click
        On Error Resume Next
        Dim WhereACC_D_E As String = "", WhereStock_L As String = ""

        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Column names are unqualified because each query reads a single table. Unlike
            ' Reading_Record, this clause adds NumDoc <> 0 and has no Number = 0 test.
            WhereACC_D_E = " Where E_Date Between " & "'" & Format(FDate.Value, R_Date) & "' And " & "'" & Format(TDate.Value, R_Date) & "' And Amount <> 0"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            WhereACC_D_E = " Where E_Date Between " & "#" & Format(FDate.Value, R_Date) & "# And " & "#" & Format(TDate.Value, R_Date) & "# And Amount <> 0"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            WhereACC_D_E = " Where E_Date Between " & "'" & Format(FDate.Value, R_Date) & "' And " & "'" & Format(TDate.Value, R_Date) & "' And Amount <> 0"
        End If

        WhereACC_D_E = WhereACC_D_E & " And E_Code Like '%" & Sql_Text(SCode.Text) & _
                                        "%' And Name Like '%" & Sql_Text(SName.Text) & _
                                        "%' And CodeD Like '%" & Sql_Text(CodeD.Text) & _
                                        "%' And NameD Like '%" & Sql_Text(NameD.Text) & _
                                        "%' And E_Note Like '%" & Sql_Text(Note.Text) & _
                                        "%' And Note Like '%" & Sql_Text(Note.Text) & _
                                        "%' And Type = 3 And NumDoc <> 0 And Code = 2"

        ' These are the same Stock_L filters as in Reading_Record.
        WhereStock_L = " Where CCode Like '%" & Sql_Text(CCode.Text) & "%' And NoInv Like '%" & Sql_Text(NoInv.Text) & _
                       "%' And NumInv Like '%" & Sql_Text(SNumDoc.Text) & "%'"
        '----------------------------------------------------------
        WhereStock_L = WhereStock_L & " And (NoInv = 'فاتورة شراء' Or " & _
                  "NoInv = 'فاتورة مصروف' Or NoInv = 'مرتجع شراء')"
        '----------------------------------------------------------
        If CheckBox5.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then WhereStock_L = WhereStock_L & " And SP = 'True'"
        If CheckBox5.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then WhereStock_L = WhereStock_L & " And SP = True"
        '----------------------------------------------------------
        Read_To_DataSet("SELECT * FROM [ACC_D_E]" & WhereACC_D_E, "ACC_D_E", DS)
        ' The names ACC_D_E and Stock_L become the table names inside DS.
        Read_To_DataSet("SELECT * FROM [Stock_L]" & WhereStock_L, "Stock_L", DS)
        ClassReportA.Print_Crystal(DS, 73, True)
        ' DS is emptied after each print.
        DS.Clear()
    End Sub
#End Region
    ''' <summary>
    ''' Handles both NoInv and CCode selections; it does nothing until Load sets Is_SP True.
    ''' </summary>
    Private Sub NoInv_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoInv.SelectedIndexChanged, CCode.SelectedIndexChanged
        If Is_SP = False Then Exit Sub
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Pressing Enter (key code 13) in any listed filter box or date picker reruns the query.
    ''' </summary>
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SName.KeyDown, _
                        FDate.KeyDown, TDate.KeyDown, SCode.KeyDown, SNumDoc.KeyDown, CodeD.KeyDown, NameD.KeyDown, Note.KeyDown
        If e.KeyCode = 13 Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Handles CheckBox5; toggling it adds or drops the SP test and reloads at once.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter on a row opens FrmQNA3 the same way P04 does. SuppressKeyPress stops the grid from
    ''' moving to the next row, so CurrentRow is still the row where Enter was pressed.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = 13 And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim FNew As New FrmQNA3
            New_Edit(12) = P04.Enabled
            Is_Save(12) = False
            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            If Users_Check(10) = True Then
                FNew.Show(Me)
            Else
                FNew.ShowDialog(Me)
            End If
            If Is_Save(12) = True Then Flex_Ref()
        End If
    End Sub

End Class
