' Shows a filtered list of payment entries from ACC_D_E joined to Stock_L, with totals, for SQL
' Server, Access or MySQL. Reading_Record turns the filter controls into a WHERE clause kept in
' SWhere, and Flex_Ref uses it twice: once to load the grid through DT and once to compute the
' sums in the footer labels. The handlers for adding, editing and deleting all refresh or
' recompute from that same SWhere. Column 0 of the grid holds the hidden entry Number, which edit
' and delete use as the record key. P10 builds its own separate filters to feed a report instead
' of the grid.
Option Explicit On
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Math
Public Class FrmSPA6
    ''' <summary>
    ''' Scratch value for SizeChanged: first the old GroupBox1 width, then how much it grew or
    ''' shrank.
    ''' </summary>
    Dim Xi As Integer
    'DataTable اللازم لفتح ReadOnly
    Private DT As New DataTable
    ''' <summary>
    ''' Holds the ACC_D_E and Stock_L tables for the P10 report only, and is cleared after each
    ''' print.
    ''' </summary>
    Private DS As New DataSet
    ''' <summary>
    ''' Stays False during Load until the dates are set; while False, the combo handler skips
    ''' refreshing and Reading_Record adds the Number = 0 condition.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' True only while P03 deletes rows, so the form's Escape/F5 keys, which Application.DoEvents
    ''' could let through, cannot close or reload the form mid-loop.
    ''' </summary>
    Dim Is_Del As Boolean = False
    '----------
    Private SWhere As String, STable As String
    '----------
    Private Function Sql_Text(ByVal S As String) As String
        ' Doubles each single quote so user text stays inside the quoted SQL literal, e.g. a'b
        ' becomes a''b.
        S = Replace(S, "'", "''")
        ' MySQL also treats a backslash as an escape inside string literals, so it is doubled
        ' there only.
        If DatabaseType = DatabaseTypes.MySql Then S = Replace(S, "\", "\\")
        Return S
    End Function
    ''' <summary>
    ''' Fills S1 (called with SWhere) with the full WHERE clause shared by the grid query and both
    ''' totals queries; the column prefixes are needed because those queries join ACC_D_E with
    ''' Stock_L.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next

        ' Access needs # around date literals; SQL Server and MySQL take quoted strings. All three
        ' use the R_Date format and drop zero-amount entries.
        If DatabaseType = DatabaseTypes.SQLServer Then
            S1 = " Where ACC_D_E.E_Date Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And ACC_D_E.Amount <> 0"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            S1 = " Where ACC_D_E.E_Date Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# And ACC_D_E.Amount <> 0"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            S1 = " Where ACC_D_E.E_Date Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And ACC_D_E.Amount <> 0"
        End If

        ' Each text box becomes a contains match; an empty box gives a pattern of only two
        ' wildcards, which matches any non-null value. Code = 2 and Type = 1 are fixed and apply
        ' to every search.
        S1 = S1 & " And ACC_D_E.E_Code Like '%" & Sql_Text(SCode.Text) & "%'" & _
                  " And ACC_D_E.Name Like '%" & Sql_Text(SName.Text) & "%'" & _
                  " And ACC_D_E.CodeD Like '%" & Sql_Text(CodeD.Text) & "%'" & _
                  " And ACC_D_E.NameD Like '%" & Sql_Text(NameD.Text) & "%'" & _
                  " And ACC_D_E.E_Note Like '%" & Sql_Text(Note.Text) & "%'" & _
                  " And Stock_L.NoInv Like '%" & Sql_Text(NoInv.Text) & "%'" & _
                  " And Stock_L.NumInv Like '%" & Sql_Text(SNumDoc.Text) & "%'" & _
                  " And ACC_D_E.Note Like '%" & Sql_Text(Note.Text) & "%'" & _
                  " And ACC_D_E.Code = 2 And ACC_D_E.Type = 1"

        ' The payment-method combo limits CodeD to one account code per method; any other text
        ' adds no condition.
        Select Case CCode.Text
            Case " Cheques" : S1 = S1 & " And ACC_D_E.CodeD = '" & Users_Code11 & "'"
            Case "Cash" : S1 = S1 & " And ACC_D_E.CodeD = '" & Users_Code1 & "'"
            Case "Bank" : S1 = S1 & " And ACC_D_E.CodeD = '" & Users_Text05 & "'"
            Case Else
        End Select
        ' Drops rows whose Stock_L.NoInv is one of three purchase or expense document types, so
        ' only the other invoice kinds are listed.
        S1 = S1 & " And (Stock_L.NoInv <> 'فاتورة شراء' And Stock_L.NoInv <> 'فاتورة مصروف' And Stock_L.NoInv <> 'مرتجع شراء')"

        ' The SP flag is compared as the string 'True' on SQL Server and as a boolean literal on
        ' the other databases.
        If CheckBox5.Checked And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And Stock_L.SP = 'True'"
        If CheckBox5.Checked And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And Stock_L.SP = True"
        ' Applies only when Flex_Ref runs while Is_SP is still False during Load.
        If Not Is_SP Then S1 = S1 & " And ACC_D_E.Number = 0"

    End Sub
    Private Sub Auto_Size()
        'تصغير تكبير الشاشة
        On Error Resume Next

        Me.Top = 20 : Me.Left = 20 'المسافة من أعلى وأسفل النافذة
        ' Sizes the form against the main window: 40 pixels narrower than its tool strip and 40
        ' shorter than its height, placed 20 pixels from the top left.
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
    End Sub
    ''' <summary>
    ''' Resizes the filter panel and passes its width change on to the grid and controls. Example:
    ''' form widened to 1000 with GroupBox1 at 900 gives a new width of 960 and Xi = 60, so DG grows
    ''' by 60 and the listed labels and fields shift by 60.
    ''' </summary>
    Private Sub FrmSPA6_SizeChanged(sender As Object, e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next

        ' The old width must be read before GroupBox1 is resized, because Xi is the difference
        ' between the two.
        Xi = GroupBox1.Width

        GroupBox1.Width = Me.Width - 40

        'هذا لازم يحسب لأن GroupBoxe1.Width هكذا
        Xi = GroupBox1.Width - Xi
        DG.Width = DG.Width + Xi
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

        'SubTotal
        SubTotal.Width = SubTotal.Width + Xi
        ' The grid takes the height left after the tool strip, filter panel and totals strip, less
        ' a 62 pixel margin.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        '--------
        TQty.Width = CInt(SubTotal.Width / 4)
        TotalIn.Width = CInt(SubTotal.Width / 4)
        TotalOut.Width = CInt(SubTotal.Width / 4)
        Total.Width = CInt(SubTotal.Width / 4)
    End Sub
    ''' <summary>
    ''' Sets the toolbar buttons from permission flags. Adding depends only on its flag; delete,
    ''' edit, print and export also need at least one row, and are turned off otherwise.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next

        P05.Enabled = Users_CheckL(33) 'قبض
        If DG.RowCount > 0 Then
            P03.Enabled = Users_CheckL(34)
            P04.Enabled = Users_CheckL(32)
            P06.Enabled = Users_CheckL(35) 'print
            P09.Enabled = Users_CheckL(35) 'print
            P10.Enabled = Users_CheckL(35) 'print
        Else
            P03.Enabled = False : P04.Enabled = False
            P06.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
        End If
    End Sub
    '----------
    '--------------
    Private Sub Flex_Ref()
        ' Rebuilds SWhere, reloads the grid and recomputes the totals. Errors are skipped line by
        ' line, so a failed query leaves the grid empty and one message is shown from Err.
        On Error Resume Next

        Me.Cursor = Cursors.WaitCursor '---
        Reading_Record(SWhere)
        '-----------
        DG.DataBindings.Clear() 'لازم
        ' The grid's binding is fully detached before DT is cleared and reloaded, then DT is bound
        ' again after the load.
        DG.DataMember = "" 'لازم
        DG.ClearSelection() 'لازم
        DG.DataSource = Nothing
        '----------
        DT.Clear()
        ' Clears any earlier error so that the check after the load reports only an error from
        ' this query.
        Err.Clear()

        ' The three branches run the same SELECT and differ only in connection, command and reader
        ' objects. The command object is kept and reused for the totals query below and in P03.
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New SqlCommand("SELECT ACC_D_E.Number, Stock_L.NumInv, Stock_L.NoInv, Stock_L.Code, Stock_L.Name, ACC_D_E.Amount, ACC_D_E.NameD, ACC_D_E.E_Note, ACC_D_E.Note, ACC_D_E.E_Date FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere & " Order By ACC_D_E.E_Date, ACC_D_E.NumB", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("SELECT ACC_D_E.Number, Stock_L.NumInv, Stock_L.NoInv, Stock_L.Code, Stock_L.Name, ACC_D_E.Amount, ACC_D_E.NameD, ACC_D_E.E_Note, ACC_D_E.Note, ACC_D_E.E_Date FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere & " Order By ACC_D_E.E_Date, ACC_D_E.NumB", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT ACC_D_E.Number, Stock_L.NumInv, Stock_L.NoInv, Stock_L.Code, Stock_L.Name, ACC_D_E.Amount, ACC_D_E.NameD, ACC_D_E.E_Note, ACC_D_E.Note, ACC_D_E.E_Date FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere & " Order By ACC_D_E.E_Date, ACC_D_E.NumB", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
            S_Enabled()
        End If

        ' Header indexes follow the SELECT column order, so reordering the SELECT means updating
        ' these indexes and widths.
        DG.Columns(1).HeaderText = "رقم الفاتورة"
        DG.Columns(2).HeaderText = "نوع الفاتورة"
        DG.Columns(3).HeaderText = "رمز الحساب"
        DG.Columns(4).HeaderText = "إسم الحساب"
        DG.Columns(5).HeaderText = "قيمة الدفعة"
        DG.Columns(6).HeaderText = "حساب التسديد"
        DG.Columns(7).HeaderText = "ملاحظات"
        DG.Columns(8).HeaderText = "المرجع"
        DG.Columns(9).HeaderText = "التاريخ"

        ' Column 0 is the ACC_D_E Number; it stays hidden but is read as the key by edit and
        ' delete.
        DG.Columns(0).Visible = False
        DG.Columns(1).Width = 90
        DG.Columns(2).Width = 90
        DG.Columns(3).Width = 100
        DG.Columns(4).Width = 250
        DG.Columns(5).Width = 80
        DG.Columns(6).Width = 100

        DG.Columns(8).Width = 150
        DG.Columns(9).Width = 90

        'Autosize ملاحظات
        DG.Columns(7).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        'SubTotal
        If DG.RowCount > 0 Then
            TQty.Text = "عدد الدفعات : " & DG.Rows.Count

            '-----------
            'على حسب المدفوع في الجدول
            '-----------
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' Sums are taken with the same SWhere, not from the grid. Users_Check(33) picks
                ' multiplying or dividing each amount by SolM, e.g. Maden 100 with SolM 2 adds 200
                ' in one mode and 50 in the other.
                If Users_Check(33) Then
                    GSQLCmd.CommandText = "Select Sum(ACC_D_E.Maden * ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen * ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                Else
                    GSQLCmd.CommandText = "Select Sum(ACC_D_E.Maden / ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen / ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                End If
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()

                '===========
#Disable Warning BC42016 ' Conversion from Object to String
                '===========
                TotalOut.Text = "إجمالي المدفوع : " & Math.Round(GDR("SDaen"), Users_Digits)
                TotalIn.Text = "إجمالي المقبوض : " & Math.Round(GDR("SMaden"), Users_Digits)
                ' Net total is the Maden sum minus the Daen sum, rounded to Users_Digits places,
                ' e.g. 500 - 120 = 380.
                Total.Text = "المبلغ الإجمالي : " & Math.Round(GDR("SMaden") - GDR("SDaen"), Users_Digits)
#Enable Warning BC42016 ' Conversion from Object to String
                '-----------
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                If Users_Check(33) Then
                    AccessCmd.CommandText = "Select Sum(ACC_D_E.Maden * ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen * ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                Else
                    AccessCmd.CommandText = "Select Sum(ACC_D_E.Maden / ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen / ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                End If
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()

                '===========
#Disable Warning BC42016 ' Conversion from Object to String
                '===========
                TotalOut.Text = "إجمالي المدفوع : " & Math.Round(AccessDR("SDaen"), Users_Digits)
                TotalIn.Text = "إجمالي المقبوض : " & Math.Round(AccessDR("SMaden"), Users_Digits)
                Total.Text = "المبلغ الإجمالي : " & Math.Round(AccessDR("SMaden") - AccessDR("SDaen"), Users_Digits)
#Enable Warning BC42016 ' Conversion from Object to String
                '-----------
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                If Users_Check(33) Then
                    MySQLCmd.CommandText = "Select Sum(ACC_D_E.Maden * ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen * ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                Else
                    MySQLCmd.CommandText = "Select Sum(ACC_D_E.Maden / ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen / ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                End If
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()

                '===========
#Disable Warning BC42016 ' Conversion from Object to String
                '===========
                TotalOut.Text = "إجمالي المدفوع : " & Math.Round(MyDR("SDaen"), Users_Digits)
                TotalIn.Text = "إجمالي المقبوض : " & Math.Round(MyDR("SMaden"), Users_Digits)
                Total.Text = "المبلغ الإجمالي : " & Math.Round(MyDR("SMaden") - MyDR("SDaen"), Users_Digits)
#Enable Warning BC42016 ' Conversion from Object to String
                '-----------
                MyDR.Close()
            End If
            '-----------
        Else
            ' With no rows the sums query is skipped and every label shows zero.
            TQty.Text = "عدد الدفعات : 0"
            TotalOut.Text = "إجمالي المدفوع : 0"
            TotalIn.Text = "إجمالي المقبوض : 0"
            Total.Text = "المبلغ الإجمالي : 0"
        End If
        Me.Cursor = Cursors.Default '---
    End Sub
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Runs for every cell being formatted and gives the grid pink rows alternating with white
        ' ones.
        DG.DefaultCellStyle.BackColor = Color.LightPink
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub FrmSPA6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Ignored while P03's delete loop is running.
        If Is_Del Then Exit Sub
        If e.KeyCode = Keys.Escape Then
            Me.Close() : Exit Sub
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Get_Dates fills the date range before Is_SP is set to True, so refreshing happens once,
    ''' after Auto_Size, with the final dates.
    ''' </summary>
    Private Sub FrmSPA6_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Is_SP = False
        Get_Dates(FDate.Value, TDate.Value, "ACC_D") 'أول يوم وآخر يوم من الشهر الحالي

        Auto_Size()
        Is_SP = True
        Flex_Ref()
    End Sub
    Private Sub FrmSPA6_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Releases the loaded rows when the form closes.
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        'Quit
        Me.Close() : Exit Sub

    End Sub
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        'إلغاء الحركة
        On Error Resume Next

        ' Asks for confirmation only when Users_Check(1) is set; otherwise it acts as if Yes was
        ' chosen. 6 is the Yes result of MsgBox.
        If Users_Check(1) Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle)
        Else
            T_NumRec = 6
        End If

        If T_NumRec = 6 Then
            Dim MyRow As DataGridViewRow
            '---- 
            Me.Cursor = Cursors.WaitCursor
            ' The deletes run between Open_Net and Close_Net.
            Call Open_Net()
            '----
            Is_Del = True
            ' For each selected row, the voucher balance is adjusted first, then the ACC_D row
            ' with that Number is deleted, then the Stock_D rows whose UPrice holds that same
            ' number (with NumInv = 0 and the CodeA condition), and finally the grid row is
            ' removed. The first database error stops the loop.
            For Each MyRow In DG.SelectedRows
                '--- قم بتقليل قيم الرصيد الافتتاحي أولاً
                RemoveMasterVouchersBalance(CInt(DG(0, MyRow.Index).Value))


                'قم بحذف الحركة من الجدول 
                Err.Clear()
                Call Data_Delete("ACC_D", " Where [Number] = " & DG(0, MyRow.Index).Value)
                If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle) : Exit For
                '--- حذف السجلات التي تعود لهذه الفاتورة 
                Call Data_Delete("Stock_D", " Where [NumInv] = 0 And [CodeA] = '' And [UPrice] = " & DG(0, MyRow.Index).Value)
                If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle) : Exit For
                '---
                'قم بحذف السطر من DataGridView
                DG.Rows.RemoveAt(MyRow.Index)

                ' Lets the UI repaint between rows; Is_Del keeps form-level keys from acting
                ' meanwhile.
                Application.DoEvents()
            Next
            Is_Del = False
            '----
            Me.Cursor = Cursors.Default
            Call S_Enabled()
            ' Buttons are re-evaluated against the reduced row count before the connection is
            ' closed.
            Call Close_Net()

            '===========
#Disable Warning BC42016 ' Conversion from Object to String
            '===========
            If DG.RowCount > 0 Then
                ' The totals are recomputed with the SWhere and command objects from the last
                ' Flex_Ref, so they follow the filter as it was at the last refresh, not any
                ' unsaved edits in the filter boxes.
                TQty.Text = "عدد الدفعات : " & DG.Rows.Count

                '----------
                'على حسب المدفوع في الجدول
                '----------
                If DatabaseType = DatabaseTypes.SQLServer Then
                    If Users_Check(33) Then
                        GSQLCmd.CommandText = "Select Sum(ACC_D_E.Maden * ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen * ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                    Else
                        GSQLCmd.CommandText = "Select Sum(ACC_D_E.Maden / ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen / ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                    End If
                    GDR = GSQLCmd.ExecuteReader()
                    GDR.Read()


                    TotalOut.Text = "إجمالي المدفوع : " & Math.Round(GDR("SDaen"), Users_Digits)
                    TotalIn.Text = "إجمالي المقبوض : " & Math.Round(GDR("SMaden"), Users_Digits)
                    Total.Text = "المبلغ الإجمالي : " & Math.Round(GDR("SMaden") - GDR("SDaen"), Users_Digits)
                    GDR.Close()
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    If Users_Check(33) Then
                        AccessCmd.CommandText = "Select Sum(ACC_D_E.Maden * ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen * ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                    Else
                        AccessCmd.CommandText = "Select Sum(ACC_D_E.Maden / ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen / ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                    End If
                    AccessDR = AccessCmd.ExecuteReader()
                    AccessDR.Read()


                    TotalOut.Text = "إجمالي المدفوع : " & Math.Round(AccessDR("SDaen"), Users_Digits)
                    TotalIn.Text = "إجمالي المقبوض : " & Math.Round(AccessDR("SMaden"), Users_Digits)
                    Total.Text = "المبلغ الإجمالي : " & Math.Round(AccessDR("SMaden") - AccessDR("SDaen"), Users_Digits)
                    AccessDR.Close()
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    If Users_Check(33) Then
                        MySQLCmd.CommandText = "Select Sum(ACC_D_E.Maden * ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen * ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                    Else
                        MySQLCmd.CommandText = "Select Sum(ACC_D_E.Maden / ACC_D_E.SolM) AS SMaden, Sum(ACC_D_E.Daen / ACC_D_E.SolM) AS SDaen FROM ACC_D_E INNER JOIN Stock_L ON ACC_D_E.NumDoc = Stock_L.Number" & SWhere
                    End If
                    MyDR = MySQLCmd.ExecuteReader()
                    MyDR.Read()


                    TotalOut.Text = "إجمالي المدفوع : " & Math.Round(MyDR("SDaen"), Users_Digits)
                    TotalIn.Text = "إجمالي المقبوض : " & Math.Round(MyDR("SMaden"), Users_Digits)
                    Total.Text = "المبلغ الإجمالي : " & Math.Round(MyDR("SMaden") - MyDR("SDaen"), Users_Digits)
                    MyDR.Close()
                End If
            Else
                TQty.Text = "عدد الدفعات : 0"
                TotalOut.Text = "إجمالي المدفوع : 0"
                TotalIn.Text = "إجمالي المقبوض : 0"
                Total.Text = "المبلغ الإجمالي : 0"
            End If
#Enable Warning BC42016 ' Conversion from Object to String
        End If

    End Sub
    ''' <summary>
    ''' Also handles a double-click on the grid. Opens FrmQNA3 on the current row's hidden Number,
    ''' passed through T_NumRec.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next

        'Edit
        If DG.RowCount = 0 Then Exit Sub

        Dim FF As New FrmQNA3

        DG.Focus()
        ' Slot 12 of New_Edit gets P04's enabled state, so a double-click passes the same edit
        ' permission as the button.
        New_Edit(12) = P04.Enabled
        Is_Save(12) = False

        T_NumRec = CInt(Val(DG.Item(0, DG.CurrentRow.Index).Value))
        ' Users_Check(10) picks a modeless or a modal editor. With Show the call returns at once,
        ' so the Is_Save(12) test below sees the flag as it stands at that moment.
        If Users_Check(10) Then
            FF.Show(Me)
        Else
            FF.ShowDialog(Me)
        End If

        ' Reloads only when the editor set its save flag.
        If Is_Save(12) Then Call Flex_Ref()

    End Sub
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next

        'Add
        Dim FF As New FrmSQA6

        ' Slot 19 with T_NumRec = 0 opens FrmSQA6 for a new entry; the list reloads only if
        ' Is_Save(19) is set once the call returns.
        New_Edit(19) = True
        T_NumRec = 0
        Is_Save(19) = False
        If Users_Check(10) Then
            FF.Show(Me)
        Else
            FF.ShowDialog(Me)
        End If
        If Is_Save(19) Then Call Flex_Ref()
    End Sub
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        'Print
        Header = "* قائمة الفواتير المسددة *"
        ' The printout footer repeats the four summary labels exactly as they are shown.
        Footer = TQty.Text & "    " & TotalOut.Text & "    " & TotalIn.Text & "    " & Total.Text
        Call ClassPrinterA.Print_DataGridView(DG)
    End Sub
    ''' <summary>
    ''' Resets the date range through Get_Dates, then reloads with the other filters unchanged.
    ''' </summary>
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        'Flex_Ref
        Get_Dates(FDate.Value, TDate.Value, "ACC_D") 'أول يوم وآخر يوم من الشهر الحالي
        Call Flex_Ref()
    End Sub
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ' The export dialog is handed this form's grid before it opens.
        ExpExcelA.DG = DG : ExpExcelA.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Builds a report instead of filling the grid. The filter is split: ACC_D_E conditions go in S
    ''' and Stock_L conditions in S1, with no table prefixes and no join. Each table is loaded
    ''' separately into DS under its own name.
    ''' </summary>
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        On Error Resume Next

        Dim S$ = "", S1$ = ""

        ' Uses the same date and zero-amount rules as Reading_Record.
        If DatabaseType = DatabaseTypes.SQLServer Then
            S = " Where E_Date Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And Amount <> 0"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            S = " Where E_Date Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# And Amount <> 0"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            S = " Where E_Date Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And Amount <> 0"
        End If


        ' Matches Reading_Record's ACC_D_E conditions, except that NumDoc <> 0 is required and no
        ' Number = 0 condition is added.
        S = S & " And E_Code Like '%" & Sql_Text(SCode.Text) & "%'" & _
                " And Name Like '%" & Sql_Text(SName.Text) & "%'" & _
                " And CodeD Like '%" & Sql_Text(CodeD.Text) & "%'" & _
                " And NameD Like '%" & Sql_Text(NameD.Text) & "%'" & _
                " And E_Note Like '%" & Sql_Text(Note.Text) & "%'" & _
                " And Note Like '%" & Sql_Text(Note.Text) & "%'" & _
                " And Type = 1 And NumDoc <> 0 And Code = 2"

        Select Case CCode.Text
            Case " Cheques" : S = S & " And CodeD = '" & Users_Code11 & "'"
            Case "Cash" : S = S & " And CodeD = '" & Users_Code1 & "'"
            Case "Bank" : S = S & " And CodeD = '" & Users_Text05 & "'"
            Case Else
        End Select

        ' The Stock_L part holds the invoice text filters, the three excluded invoice types and
        ' the optional SP flag.
        S1 = " Where NoInv Like '%" & Sql_Text(NoInv.Text) & "%' And NumInv Like '%" & Sql_Text(SNumDoc.Text) & "%'"
        S1 = S1 & " And (NoInv <> 'فاتورة شراء' And NoInv <> 'فاتورة مصروف' And NoInv <> 'مرتجع شراء')"

        If CheckBox5.Checked And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And SP = 'True'"
        If CheckBox5.Checked And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And SP = True"

        ' The table names given here become the DataTable names in DS.
        Call Read_To_DataSet("SELECT * FROM [ACC_D_E]" & S, "ACC_D_E", DS)
        Call Read_To_DataSet("SELECT * FROM [Stock_L]" & S1, "Stock_L", DS)

        ' Hands both tables to the report printer with layout 74.
        Call ClassReportA.Print_Crystal(DS, 74, True)
        ' Empties DS so the next print starts without the previous rows.
        DS.Clear()
    End Sub

    Private Sub NoInv_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoInv.SelectedIndexChanged, CCode.SelectedIndexChanged
        ' Either combo reloads the list once Is_SP is True.
        If Not Is_SP Then Exit Sub
        Flex_Ref()
    End Sub
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown, CodeD.KeyDown, NameD.KeyDown, Note.KeyDown, _
        SNumDoc.KeyDown, FDate.KeyDown, TDate.KeyDown

        ' Pressing Enter in any text or date filter reloads the list; typing alone does not.
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Each toggle of CheckBox5 adds or removes the SP condition and reloads the list.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged
        Flex_Ref()
    End Sub
    Private Sub DG_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next

        ' Enter on a non-empty grid opens the same editor as P04, using the same slots and refresh
        ' rule.
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Stops the grid from handling Enter itself, so the current row stays where it is.
            e.SuppressKeyPress = True
            Dim FF As New FrmQNA3

            New_Edit(12) = P04.Enabled
            Is_Save(12) = False

            T_NumRec = CInt(Val(DG.Item(0, DG.CurrentRow.Index).Value))
            If Users_Check(10) Then
                FF.Show(Me)
            Else
                FF.ShowDialog(Me)
            End If

            If Is_Save(12) Then Call Flex_Ref()

        End If
    End Sub
End Class
