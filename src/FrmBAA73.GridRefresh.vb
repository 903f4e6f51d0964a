' Rebuilds the DG grid for the invoice number in NumInv, either from lines already stored for it
' or from live sales aggregates. When ACC_S has a row for that invoice, Ref copies its Stock_J
' lines into the grid as saved. Otherwise it groups Stock_F_G sales by group, service code,
' payment kind and VAT, and merges groups that share a display name from Stock_W. After each
' service and payment run it appends totals rows summed from Stock_F. Every exit path clears DS,
' sets Is_SP back to True and calls S_Enabled and then SumNumbers.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Partial Public Class FrmBAA73
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each grid row uses seven columns: 0 service label, 1 group or note name, 2 amount, 3 VAT or
    ''' Code value, 4 payment label, 5 two-digit service code ("08", "09" or "10"), and 6 payment
    ''' code 0, 1 or 2 for Cash, Credit and Debit. Both branches below write this same layout.
    ''' </summary>
    Private Sub Ref()
        ' Any runtime error, a failed query or conversion, is reported and the grid is then
        ' emptied, so no partly filled grid is totalled.
        On Error GoTo Ref_Err
        Dim I As Integer, Y As Integer
        Dim Chk As Boolean, Flag As Boolean
        ' Zero_Pay, C_NS and Check_Zero hold the service label, CodeInv and PayE of the run now
        ' being read. NS is the display name of the current group, NRw2 the search index and NRw3
        ' the grid row being written.
        Dim Check_Zero As String, Zero_Pay As String, NS As String, C_NS As Integer, NRw2 As Integer, NRw3 As Integer
        ' Str_RW is used twice: first as the payment label matched against column 4, then as the
        ' text of the per-run totals query. The three Tot_ doubles only carry the rounded amounts
        ' of the last three totals rows into their cells.
        Dim Str_RW As String, Tot_Hsm As Double, Tot_VAT As Double, Tot_ExVAT As Double
        With DG
            ' The upper bound is fixed when the loop starts, so removing index 0 on each pass
            ' removes every row present at entry.
            For I = 0 To .RowCount - 1 : .Rows.RemoveAt(0) : Next
        End With
        DG_Size()
        ' Is_SP stays False for the whole rebuild and is set back to True at the normal end and in
        ' Ref_Err alike.
        Is_SP = False
        ' Single quotes in NumInv.Text are doubled so the value stays inside the SQL string
        ' literal.
        Call Read_To_DataSet("SELECT * FROM [ACC_S] Where [NumInv] = '" & Replace(NumInv.Text, "'", "''") & "'", "ACC_S", DS)
        ' A stored header for this invoice means the saved lines are shown as they are; only when
        ' none exists are amounts computed from sales.
        If DS.Tables("ACC_S").Rows.Count > 0 Then
            ' Only the first ACC_S row is read; its Number is the key the stored lines are filed
            ' under.
            T_NumRec = DS.Tables("ACC_S").Rows(0).Item("Number").ToString
            SDate.Value = DS.Tables("ACC_S").Rows(0).Item("Date").ToString
            ' Number goes into the query unquoted, as a numeric key. Ordering by NumDoc keeps the
            ' grid in document order.
            Call Read_To_DataSet("SELECT * FROM [Stock_J] Where [NumInv] = " & DS.Tables("ACC_S").Rows(0).Item("Number").ToString & " Order By [NumDoc]", "Stock_J", DS)
            For I = 0 To DS.Tables("Stock_J").Rows.Count - 1
                ' The grid was emptied above, so after each growth the new row's index equals I.
                With DG : .RowCount = .RowCount + 1
                    ' Only CCode "08", "09" and "10" get a service label; any other code leaves
                    ' column 0 empty while column 5 still shows the raw code.
                    If DS.Tables("Stock_J").Rows(I).Item("CCode").ToString = "08" Then : .Item(0, I).Value = "طاولات"
                    ElseIf DS.Tables("Stock_J").Rows(I).Item("CCode").ToString = "09" Then : .Item(0, I).Value = "سفري"
                    ElseIf DS.Tables("Stock_J").Rows(I).Item("CCode").ToString = "10" Then : .Item(0, I).Value = "توصيل"
                    End If
                    .Item(1, I).Value = DS.Tables("Stock_J").Rows(I).Item("Note").ToString
                    ' The stored Payment amount goes to column 2 and the stored Code to column 3,
                    ' the column that holds the VAT value in the computed branch.
                    .Item(2, I).Value = DS.Tables("Stock_J").Rows(I).Item("Payment").ToString
                    .Item(3, I).Value = DS.Tables("Stock_J").Rows(I).Item("Code").ToString
                    ' VB converts the NumCode text to a number for these comparisons, so 0, 1 and
                    ' 2 select the Cash, Credit and Debit labels. Any other value leaves column 4
                    ' blank.
                    If DS.Tables("Stock_J").Rows(I).Item("NumCode").ToString = 0 Then : .Item(4, I).Value = "نقداً"
                    ElseIf DS.Tables("Stock_J").Rows(I).Item("NumCode").ToString = 1 Then : .Item(4, I).Value = "بطاقة إئتمان"
                    ElseIf DS.Tables("Stock_J").Rows(I).Item("NumCode").ToString = 2 Then : .Item(4, I).Value = "على الحساب"
                    End If
                    ' The raw CCode and NumCode are kept beside their labels in columns 5 and 6.
                    .Item(5, I).Value = DS.Tables("Stock_J").Rows(I).Item("CCode").ToString
                    .Item(6, I).Value = DS.Tables("Stock_J").Rows(I).Item("NumCode").ToString
                End With
            Next
            ' The Stock_J rows are no longer needed once they have been copied into the grid.
            DS.Tables("Stock_J").Clear()
        Else
            ' Zero_Pay starts empty and C_NS at 0, which no DT row has, since SCodeInv is never
            ' empty. The checks at the top of the loop therefore load the first row's values.
            NRw3 = -1 : Check_Zero = "" : Flag = False : C_NS = 0 : Zero_Pay = "" : Chk = False
            ' Every query below appends " And ..." straight after SWhere. SWhere must therefore
            ' already hold a WHERE clause, or the query fails and control goes to Ref_Err.
            Call Reading_Record(SWhere)
            If DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql Then
                ' Users_Check(33) picks whether each GG_Total is multiplied or divided by SolM
                ' before summing. For GG_Total 50 and SolM 2 that gives 100 or 25.
                If Users_Check(33) Then
                    ' SumOut counts only rows whose NoInv is not the opening label and whose QtyIn
                    ' is 0. Every other row adds 0. The sum is rounded to Users_Digits places.
                    STable = "[SGroup], Round(Sum(CASE WHEN [NoInv] <> 'أول المدة' And [QtyIn] = 0 THEN GG_Total * [SolM] ELSE 0 END), " & Users_Digits & ") AS SumOut"
                Else
                    STable = "[SGroup], Round(Sum(CASE WHEN [NoInv] <> 'أول المدة' And [QtyIn] = 0 THEN GG_Total / [SolM] ELSE 0 END), " & Users_Digits & ") AS SumOut"
                End If
            ElseIf DatabaseType = DatabaseTypes.Access Then
                If Users_Check(33) Then
                    ' Access has no CASE, so the same condition is written with IIf.
                    STable = "[SGroup], Round(Sum(IIf([NoInv] <> 'أول المدة' And [QtyIn] = 0, GG_Total * [SolM], 0)), " & Users_Digits & ") AS SumOut"
                Else
                    STable = "[SGroup], Round(Sum(IIf([NoInv] <> 'أول المدة' And [QtyIn] = 0, GG_Total / [SolM], 0)), " & Users_Digits & ") AS SumOut"
                End If
            End If
            If DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql Then
                ' CodeInv 8 and 9 get their own labels, and every other CodeInv falls into the
                ' third label. SCodeInv is never empty as a result.
                STable = STable & ", CASE WHEN [CodeInv] = 8 THEN 'طاولات' WHEN [CodeInv] = 9 THEN 'سفري' ELSE 'توصيل' END AS SCodeInv"
            ElseIf DatabaseType = DatabaseTypes.Access Then
                STable = STable & ", IIf([CodeInv] = 8, 'طاولات', IIf ([CodeInv] = 9, 'سفري', 'توصيل')) AS SCodeInv"
            End If
            ' CodeInv, PayE and VAT are selected raw, so the loop can compare them between
            ' neighbouring rows and against grid cells.
            STable = STable & ", [CodeInv], [PayE], [VAT]"
            ' The statement text uses bracketed names, and only for MySQL is it passed through
            ' Replace_MySql.
            If DatabaseType = DatabaseTypes.MySql Then STable = Replace_MySql(STable)
            If DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql Then
                ' The GROUP BY repeats the whole CASE expression, because SQL Server only lets a
                ' non-aggregated select expression appear when it is grouped on.
                SGroupBy = " Group By [SGroup], CASE WHEN [CodeInv] = 8 THEN 'طاولات' WHEN [CodeInv] = 9 THEN 'سفري' ELSE 'توصيل' END, [CodeInv], [PayE], [VAT]"
            ElseIf DatabaseType = DatabaseTypes.Access Then
                SGroupBy = " Group By [SGroup], IIf([CodeInv] = 8, 'طاولات', IIf([CodeInv] = 9, 'سفري', 'توصيل')), [CodeInv], [PayE], [VAT]"
            End If
            If DatabaseType = DatabaseTypes.MySql Then SGroupBy = Replace_MySql(SGroupBy)
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' Ordering by CodeInv and then PayE puts each service and payment run in
                ' consecutive rows, which the run-end test in the loop relies on. Only rows whose
                ' TypeE is empty are summed.
                GSQLCmd = New SqlClient.SqlCommand("SELECT " & STable & " FROM Stock_F_G" & SWhere & " And TypeE = ''" & SGroupBy & " Order By [CodeInv], [PayE], [SGroup]", GSQLConnection)
                ' The whole result is loaded into DT and the reader is closed before any other
                ' query runs. GSQLCmd is kept, because the totals query reuses it with new text.
                GDR = GSQLCmd.ExecuteReader
                DT.Load(GDR)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                ' This mirrors the SQL Server branch, using the Access command and reader instead.
                AccessCmd = New OleDb.OleDbCommand("SELECT " & STable & " FROM Stock_F_G" & SWhere & " And TypeE = ''" & SGroupBy & " Order By [CodeInv], [PayE], [SGroup]", AccessConnection)
                AccessDR = AccessCmd.ExecuteReader
                DT.Load(AccessDR)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                ' The MySQL ORDER BY is written without brackets, since it is not passed through
                ' Replace_MySql.
                MySQLCmd = New MySqlCommand("SELECT " & STable & " FROM Stock_F_G" & SWhere & " And TypeE = ''" & SGroupBy & " Order By CodeInv, PayE, SGroup", MySQLConnection)
                MyDR = MySQLCmd.ExecuteReader
                DT.Load(MyDR)
                MyDR.Close()
            End If
            ' Each DT row is one group within a service, payment and VAT combination. Grid rows
            ' are merged or added per row, and totals rows are added at the end of each run.
            For Y = 0 To DT.Rows.Count - 1
                ' Zero_Pay and C_NS change when the service label or the CodeInv changes. C_NS is
                ' the CodeInv passed to the totals query for the run.
                If Zero_Pay <> DT.Rows(Y).Item("SCodeInv").ToString Or C_NS <> Val(DT.Rows(Y).Item("CodeInv").ToString) Then
                    Zero_Pay = DT.Rows(Y).Item("SCodeInv").ToString
                    ' The CodeInv text is converted to the integer C_NS, which is placed unquoted
                    ' in the totals query.
                    C_NS = DT.Rows(Y).Item("CodeInv").ToString
                End If
                ' Check_Zero tracks the run's PayE. The totals query filters on it, and the
                ' run-end test compares the next row against it.
                If Check_Zero <> DT.Rows(Y).Item("PayE").ToString Then
                    Check_Zero = DT.Rows(Y).Item("PayE").ToString
                End If
                NS = DT.Rows(Y).Item("SGroup").ToString
                ' The group name is looked up in Stock_W by Name, with single quotes doubled for
                ' the SQL literal.
                Call Read_To_DataSet("SELECT * FROM Stock_W Where [Name] = '" & Replace(NS, "'", "''") & "'", "Stock_W", DS)
                If DS.Tables("Stock_W").Rows.Count > 0 Then
                    ' A non-empty UserName replaces the group name in the grid. A missing Stock_W
                    ' row or an empty UserName keeps SGroup as the name.
                    If DS.Tables("Stock_W").Rows(0).Item("UserName").ToString <> "" Then
                        NS = DS.Tables("Stock_W").Rows(0).Item("UserName").ToString
                    End If
                End If
                ' Flag is reset for every DT row, so an earlier match cannot carry over into this
                ' search.
                DS.Tables("Stock_W").Clear() : Flag = False : Str_RW = ""
                ' Only Cash, Credit and Debit give a payment label. Any other PayE leaves Str_RW
                ' empty, and it then matches only rows whose column 4 is empty.
                If DT.Rows(Y).Item("PayE").ToString = "Cash" Then : Str_RW = "نقداً"
                End If
                If DT.Rows(Y).Item("PayE").ToString = "Credit" Then : Str_RW = "بطاقة إئتمان"
                End If
                If DT.Rows(Y).Item("PayE").ToString = "Debit" Then : Str_RW = "على الحساب"
                End If
                With DG
                    ' The grid is scanned from the top for a row already holding this name,
                    ' payment label, service label, VAT and CodeInv.
                    For NRw2 = 0 To .RowCount - 1
                        ' VAT and CodeInv are compared numerically against Val of the cells. Two
                        ' groups that map to the same Stock_W UserName therefore land on one row.
                        ' For example, groups A (30) and B (20) that both show X give a single row
                        ' of 50.
                        If NS = .Item(1, NRw2).Value And Str_RW = .Item(4, NRw2).Value And DT.Rows(Y).Item("SCodeInv").ToString = .Item(0, NRw2).Value And DT.Rows(Y).Item("VAT").ToString = Val(.Item(3, NRw2).Value) And DT.Rows(Y).Item("CodeInv").ToString = Val(.Item(5, NRw2).Value) Then
                            NRw3 = NRw2 : Flag = True
                            Exit For
                        End If
                    Next
                    ' With no match, a row is appended and NRw3 points at it. With a match, NRw3
                    ' is the matched row, and the amount below adds onto it.
                    If Flag = False Then
                        .RowCount = .RowCount + 1
                        NRw3 = .RowCount - 1
                    End If
                    .Item(1, NRw3).Value = NS
                    .Item(0, NRw3).Value = DT.Rows(Y).Item("SCodeInv").ToString
                    ' Val of an empty new cell is 0, so a new row simply takes SumOut. A matched
                    ' row holding 30 plus a SumOut of 20 becomes 50, rounded to Users_Digits.
                    .Item(2, NRw3).Value = Math.Round(Val(.Item(2, NRw3).Value) + Val(DT.Rows(Y).Item("SumOut").ToString), Users_Digits)
                    ' Column 3 receives the VAT text. A merged row keeps the same value, since VAT
                    ' was part of the match.
                    .Item(3, NRw3).Value = DT.Rows(Y).Item("VAT").ToString
                    ' The payment label and its code 0, 1 or 2 are written together. Any other
                    ' PayE leaves both cells as they were.
                    If DT.Rows(Y).Item("PayE").ToString = "Cash" Then : .Item(4, NRw3).Value = "نقداً"
                        .Item(6, NRw3).Value = 0
                    ElseIf DT.Rows(Y).Item("PayE").ToString = "Credit" Then : .Item(4, NRw3).Value = "بطاقة إئتمان"
                        .Item(6, NRw3).Value = 1
                    ElseIf DT.Rows(Y).Item("PayE").ToString = "Debit" Then : .Item(4, NRw3).Value = "على الحساب"
                        .Item(6, NRw3).Value = 2
                    End If
                    ' The numeric CodeInv is stored as a two-digit string. A CodeInv other than 8,
                    ' 9 or 10 leaves column 5 unset, even though column 0 shows the third label.
                    If DT.Rows(Y).Item("CodeInv").ToString = 8 Then
                        .Item(5, NRw3).Value = "08"
                    ElseIf DT.Rows(Y).Item("CodeInv").ToString = 9 Then
                        .Item(5, NRw3).Value = "09"
                    ElseIf DT.Rows(Y).Item("CodeInv").ToString = 10 Then
                        .Item(5, NRw3).Value = "10"
                    End If
                    ' Chk is true on the last group row of a service and payment run. That is the
                    ' last row of DT, or the next row has a different service label, CodeInv or
                    ' PayE. The totals rows for the run are added only then, so they follow that
                    ' run's group rows.
                    If Y + 1 = DT.Rows.Count Then
                        ' On the last DT row there is no next row to compare, so the run always
                        ' ends here.
                        Chk = True
                    ElseIf Zero_Pay <> DT.Rows(Y + 1).Item("SCodeInv").ToString Or C_NS <> Val(DT.Rows(Y + 1).Item("CodeInv").ToString) Then
                        Chk = True
                    ElseIf Check_Zero <> DT.Rows(Y + 1).Item("PayE").ToString Then
                        Chk = True
                    Else
                        Chk = False
                    End If
                    If Chk Then
                        ' The three amounts are cleared before each run's totals are read.
                        Tot_Hsm = 0 : Tot_VAT = 0 : Tot_ExVAT = 0
                        ' The totals come from Stock_F under the same SWhere, limited to the run's
                        ' CodeInv and PayE. Credit is the sum of SolPay minus SolD, and Debit is
                        ' the sum of SolNet minus SolPay.
                        Str_RW = "Select Sum(SolH) AS SSolH, Sum(MVAT) AS SMVAT, Sum(SolOther) AS SSolOther, Sum(SolD) AS SSolD, Sum(SolPay - SolD) AS Credit, Sum(SolNet - SolPay) AS Debit From Stock_F" & SWhere & " And CodeInv = " & C_NS & " And PayE = '" & Replace(Check_Zero, "'", "''") & "'"
                        If DatabaseType = DatabaseTypes.SQLServer Then
                            ' This reuses the command created for the group query, and so the same
                            ' connection, with only its text replaced.
                            GSQLCmd.CommandText = Str_RW
                            GDR = GSQLCmd.ExecuteReader
                            ' An aggregate query with no GROUP BY returns exactly one row, so the
                            ' result of Read is not checked.
                            GDR.Read()
                            ' A totals row is added only if the amount is non-zero after rounding.
                            ' With Users_Digits 2, a sum of 0.004 rounds to 0 and adds no row.
                            If Math.Round(GDR("SSolH"), Users_Digits) <> 0 Then
                                .RowCount = .RowCount + 1
                                NRw3 = .RowCount - 1
                                .Item(0, NRw3).Value = DT.Rows(Y).Item("SCodeInv").ToString
                                ' The SSolH sum is entered as a negative amount, so it reduces the
                                ' grid total.
                                .Item(2, NRw3).Value = -Math.Round(GDR("SSolH"), Users_Digits)
                                ' Totals rows carry VAT 0 in column 3 and take the run's service
                                ' label, payment label and codes.
                                .Item(3, NRw3).Value = 0
                                .Item(1, NRw3).Value = "حسم"
                                If DT.Rows(Y).Item("PayE").ToString = "Cash" Then : .Item(4, NRw3).Value = "نقداً"
                                    .Item(6, NRw3).Value = 0
                                ElseIf DT.Rows(Y).Item("PayE").ToString = "Credit" Then : .Item(4, NRw3).Value = "بطاقة إئتمان"
                                    .Item(6, NRw3).Value = 1
                                ElseIf DT.Rows(Y).Item("PayE").ToString = "Debit" Then : .Item(4, NRw3).Value = "على الحساب"
                                    .Item(6, NRw3).Value = 2
                                End If
                                If DT.Rows(Y).Item("CodeInv").ToString = 8 Then
                                    .Item(5, NRw3).Value = "08"
                                ElseIf DT.Rows(Y).Item("CodeInv").ToString = 9 Then
                                    .Item(5, NRw3).Value = "09"
                                ElseIf DT.Rows(Y).Item("CodeInv").ToString = 10 Then
                                    .Item(5, NRw3).Value = "10"
                                End If
                            End If
                            ' The SMVAT sum is entered as a positive amount on its own row.
                            If Math.Round(GDR("SMVAT"), Users_Digits) <> 0 Then
                                .RowCount = .RowCount + 1
                                NRw3 = .RowCount - 1
                                .Item(0, NRw3).Value = DT.Rows(Y).Item("SCodeInv").ToString
                                .Item(2, NRw3).Value = Math.Round(GDR("SMVAT"), Users_Digits)
                                .Item(3, NRw3).Value = 0
                                .Item(1, NRw3).Value = "ضريبة"
                                If DT.Rows(Y).Item("PayE").ToString = "Cash" Then : .Item(4, NRw3).Value = "نقداً"
                                    .Item(6, NRw3).Value = 0
                                ElseIf DT.Rows(Y).Item("PayE").ToString = "Credit" Then : .Item(4, NRw3).Value = "بطاقة إئتمان"
                                    .Item(6, NRw3).Value = 1
                                ElseIf DT.Rows(Y).Item("PayE").ToString = "Debit" Then : .Item(4, NRw3).Value = "على الحساب"
                                    .Item(6, NRw3).Value = 2
                                End If
                                If DT.Rows(Y).Item("CodeInv").ToString = 8 Then
                                    .Item(5, NRw3).Value = "08"
                                ElseIf DT.Rows(Y).Item("CodeInv").ToString = 9 Then
                                    .Item(5, NRw3).Value = "09"
                                ElseIf DT.Rows(Y).Item("CodeInv").ToString = 10 Then
                                    .Item(5, NRw3).Value = "10"
                                End If
                            End If
                            ' The SSolOther sum is entered as a positive amount on its own row.
                            If Math.Round(GDR("SSolOther"), Users_Digits) <> 0 Then
                                .RowCount = .RowCount + 1
                                NRw3 = .RowCount - 1
                                .Item(0, NRw3).Value = DT.Rows(Y).Item("SCodeInv").ToString
                                .Item(2, NRw3).Value = Math.Round(GDR("SSolOther"), Users_Digits)
                                .Item(3, NRw3).Value = 0
                                .Item(1, NRw3).Value = "إضافي"
                                If DT.Rows(Y).Item("PayE").ToString = "Cash" Then : .Item(4, NRw3).Value = "نقداً"
                                    .Item(6, NRw3).Value = 0
                                ElseIf DT.Rows(Y).Item("PayE").ToString = "Credit" Then : .Item(4, NRw3).Value = "بطاقة إئتمان"
                                    .Item(6, NRw3).Value = 1
                                ElseIf DT.Rows(Y).Item("PayE").ToString = "Debit" Then : .Item(4, NRw3).Value = "على الحساب"
                                    .Item(6, NRw3).Value = 2
                                End If
                                If DT.Rows(Y).Item("CodeInv").ToString = 8 Then
                                    .Item(5, NRw3).Value = "08"
                                ElseIf DT.Rows(Y).Item("CodeInv").ToString = 9 Then
                                    .Item(5, NRw3).Value = "09"
                                ElseIf DT.Rows(Y).Item("CodeInv").ToString = 10 Then
                                    .Item(5, NRw3).Value = "10"
                                End If
                            End If
                            ' The last three totals rows exist only for Debit runs. Each is filed
                            ' under a fixed payment kind, not the run's own: SolD goes under code
                            ' 0 (Cash).
                            If Math.Round(GDR("SSolD"), Users_Digits) <> 0 And DT.Rows(Y).Item("PayE").ToString = "Debit" Then
                                Tot_ExVAT = Math.Round(GDR("SSolD"), Users_Digits)
                                .RowCount = .RowCount + 1
                                NRw3 = .RowCount - 1
                                .Item(0, NRw3).Value = DT.Rows(Y).Item("SCodeInv").ToString
                                ' Tot_ExVAT only carries the rounded SolD sum into the amount
                                ' cell.
                                .Item(2, NRw3).Value = Tot_ExVAT
                                .Item(3, NRw3).Value = 0
                                .Item(1, NRw3).Value = "مسدد نقداً"
                                .Item(4, NRw3).Value = "نقداً"
                                .Item(6, NRw3).Value = 0
                                If DT.Rows(Y).Item("CodeInv").ToString = 8 Then
                                    .Item(5, NRw3).Value = "08"
                                ElseIf DT.Rows(Y).Item("CodeInv").ToString = 9 Then
                                    .Item(5, NRw3).Value = "09"
                                ElseIf DT.Rows(Y).Item("CodeInv").ToString = 10 Then
                                    .Item(5, NRw3).Value = "10"
                                End If
                            End If
                            ' SolPay minus SolD is filed under code 1 (Credit).
                            If Math.Round(GDR("Credit"), Users_Digits) <> 0 And DT.Rows(Y).Item("PayE").ToString = "Debit" Then
                                Tot_VAT = Math.Round(GDR("Credit"), Users_Digits)
                                .RowCount = .RowCount + 1
                                NRw3 = .RowCount - 1
                                .Item(0, NRw3).Value = DT.Rows(Y).Item("SCodeInv").ToString
                                .Item(2, NRw3).Value = Tot_VAT
                                .Item(3, NRw3).Value = 0
                                .Item(1, NRw3).Value = "مسدد بطاقة إئتمان"
                                .Item(4, NRw3).Value = "بطاقة إئتمان"
                                .Item(6, NRw3).Value = 1
                                If DT.Rows(Y).Item("CodeInv").ToString = 8 Then
                                    .Item(5, NRw3).Value = "08"
                                ElseIf DT.Rows(Y).Item("CodeInv").ToString = 9 Then
                                    .Item(5, NRw3).Value = "09"
                                ElseIf DT.Rows(Y).Item("CodeInv").ToString = 10 Then
                                    .Item(5, NRw3).Value = "10"
                                End If
                            End If
                            ' SolNet minus SolPay is filed under code 2 (Debit). For a Debit run
                            ' with SolNet 100, SolPay 70 and SolD 40, the three rows are 40, 30
                            ' and 30, which add back up to SolNet.
                            If Math.Round(GDR("Debit"), Users_Digits) <> 0 And DT.Rows(Y).Item("PayE").ToString = "Debit" Then
                                Tot_Hsm = Math.Round(GDR("Debit"), Users_Digits)
                                .RowCount = .RowCount + 1
                                NRw3 = .RowCount - 1
                                .Item(0, NRw3).Value = DT.Rows(Y).Item("SCodeInv").ToString
                                .Item(2, NRw3).Value = Tot_Hsm
                                .Item(3, NRw3).Value = 0
                                .Item(1, NRw3).Value = "غير مسدد"
                                .Item(4, NRw3).Value = "على الحساب"
                                .Item(6, NRw3).Value = 2
                                If DT.Rows(Y).Item("CodeInv").ToString = 8 Then
                                    .Item(5, NRw3).Value = "08"
                                ElseIf DT.Rows(Y).Item("CodeInv").ToString = 9 Then
                                    .Item(5, NRw3).Value = "09"
                                ElseIf DT.Rows(Y).Item("CodeInv").ToString = 10 Then
                                    .Item(5, NRw3).Value = "10"
                                End If
                            End If
                            ' The reader is closed before the next loop pass runs its Stock_W
                            ' lookup and, at a run end, reuses the command.
                            GDR.Close()
                        ElseIf DatabaseType = DatabaseTypes.Access Then
                            ' This mirrors the SQL Server totals block, using the Access command
                            ' built for the group query.
                            AccessCmd.CommandText = Str_RW
                            AccessDR = AccessCmd.ExecuteReader
                            AccessDR.Read()
                            ' The SSolH sum is entered as a negative amount, and only when it
                            ' rounds to a non-zero value.
                            If Math.Round(AccessDR("SSolH"), Users_Digits) <> 0 Then
                                .RowCount = .RowCount + 1
                                NRw3 = .RowCount - 1
                                .Item(0, NRw3).Value = DT.Rows(Y).Item("SCodeInv").ToString
                                .Item(2, NRw3).Value = -Math.Round(AccessDR("SSolH"), Users_Digits)
                                .Item(3, NRw3).Value = 0
                                .Item(1, NRw3).Value = "حسم"
                                If DT.Rows(Y).Item("PayE").ToString = "Cash" Then : .Item(4, NRw3).Value = "نقداً"
                                    .Item(6, NRw3).Value = 0
                                ElseIf DT.Rows(Y).Item("PayE").ToString = "Credit" Then : .Item(4, NRw3).Value = "بطاقة إئتمان"
                                    .Item(6, NRw3).Value = 1
                                ElseIf DT.Rows(Y).Item("PayE").ToString = "Debit" Then : .Item(4, NRw3).Value = "على الحساب"
                                    .Item(6, NRw3).Value = 2
                                End If
                                If DT.Rows(Y).Item("CodeInv").ToString = 8 Then
                                    .Item(5, NRw3).Value = "08"
                                ElseIf DT.Rows(Y).Item("CodeInv").ToString = 9 Then
                                    .Item(5, NRw3).Value = "09"
                                ElseIf DT.Rows(Y).Item("CodeInv").ToString = 10 Then
                                    .Item(5, NRw3).Value = "10"
                                End If
                            End If
                            If Math.Round(AccessDR("SMVAT"), Users_Digits) <> 0 Then
                                .RowCount = .RowCount + 1
                                NRw3 = .RowCount - 1
                                .Item(0, NRw3).Value = DT.Rows(Y).Item("SCodeInv").ToString
                                .Item(2, NRw3).Value = Math.Round(AccessDR("SMVAT"), Users_Digits)
                                .Item(3, NRw3).Value = 0
                                .Item(1, NRw3).Value = "ضريبة"
                                If DT.Rows(Y).Item("PayE").ToString = "Cash" Then : .Item(4, NRw3).Value = "نقداً"
                                    .Item(6, NRw3).Value = 0
                                ElseIf DT.Rows(Y).Item("PayE").ToString = "Credit" Then : .Item(4, NRw3).Value = "بطاقة إئتمان"
                                    .Item(6, NRw3).Value = 1
                                ElseIf DT.Rows(Y).Item("PayE").ToString = "Debit" Then : .Item(4, NRw3).Value = "على الحساب"
                                    .Item(6, NRw3).Value = 2
                                End If
                                If DT.Rows(Y).Item("CodeInv").ToString = 8 Then
                                    .Item(5, NRw3).Value = "08"
                                ElseIf DT.Rows(Y).Item("CodeInv").ToString = 9 Then
                                    .Item(5, NRw3).Value = "09"
                                ElseIf DT.Rows(Y).Item("CodeInv").ToString = 10 Then
                                    .Item(5, NRw3).Value = "10"
                                End If
                            End If
                            If Math.Round(AccessDR("SSolOther"), Users_Digits) <> 0 Then
                                .RowCount = .RowCount + 1
                                NRw3 = .RowCount - 1
                                .Item(0, NRw3).Value = DT.Rows(Y).Item("SCodeInv").ToString
                                .Item(2, NRw3).Value = Math.Round(AccessDR("SSolOther"), Users_Digits)
                                .Item(3, NRw3).Value = 0
                                .Item(1, NRw3).Value = "إضافي"
                                If DT.Rows(Y).Item("PayE").ToString = "Cash" Then : .Item(4, NRw3).Value = "نقداً"
                                    .Item(6, NRw3).Value = 0
                                ElseIf DT.Rows(Y).Item("PayE").ToString = "Credit" Then : .Item(4, NRw3).Value = "بطاقة إئتمان"
                                    .Item(6, NRw3).Value = 1
                                ElseIf DT.Rows(Y).Item("PayE").ToString = "Debit" Then : .Item(4, NRw3).Value = "على الحساب"
                                    .Item(6, NRw3).Value = 2
                                End If
                                If DT.Rows(Y).Item("CodeInv").ToString = 8 Then
                                    .Item(5, NRw3).Value = "08"
                                ElseIf DT.Rows(Y).Item("CodeInv").ToString = 9 Then
                                    .Item(5, NRw3).Value = "09"
                                ElseIf DT.Rows(Y).Item("CodeInv").ToString = 10 Then
                                    .Item(5, NRw3).Value = "10"
                                End If
                            End If
                            ' As in the SQL Server block, this row and the next two are added only
                            ' for Debit runs, under fixed payment codes.
                            If Math.Round(AccessDR("SSolD"), Users_Digits) <> 0 And DT.Rows(Y).Item("PayE").ToString = "Debit" Then
                                Tot_ExVAT = Math.Round(AccessDR("SSolD"), Users_Digits)
                                .RowCount = .RowCount + 1
                                NRw3 = .RowCount - 1
                                .Item(0, NRw3).Value = DT.Rows(Y).Item("SCodeInv").ToString
                                .Item(2, NRw3).Value = Tot_ExVAT
                                .Item(3, NRw3).Value = 0
                                .Item(1, NRw3).Value = "مسدد نقداً"
                                .Item(4, NRw3).Value = "نقداً"
                                .Item(6, NRw3).Value = 0
                                If DT.Rows(Y).Item("CodeInv").ToString = 8 Then
                                    .Item(5, NRw3).Value = "08"
                                ElseIf DT.Rows(Y).Item("CodeInv").ToString = 9 Then
                                    .Item(5, NRw3).Value = "09"
                                ElseIf DT.Rows(Y).Item("CodeInv").ToString = 10 Then
                                    .Item(5, NRw3).Value = "10"
                                End If
                            End If
                            If Math.Round(AccessDR("Credit"), Users_Digits) <> 0 And DT.Rows(Y).Item("PayE").ToString = "Debit" Then
                                Tot_VAT = Math.Round(AccessDR("Credit"), Users_Digits)
                                .RowCount = .RowCount + 1
                                NRw3 = .RowCount - 1
                                .Item(0, NRw3).Value = DT.Rows(Y).Item("SCodeInv").ToString
                                .Item(2, NRw3).Value = Tot_VAT
                                .Item(3, NRw3).Value = 0
                                .Item(1, NRw3).Value = "مسدد بطاقة إئتمان"
                                .Item(4, NRw3).Value = "بطاقة إئتمان"
                                .Item(6, NRw3).Value = 1
                                If DT.Rows(Y).Item("CodeInv").ToString = 8 Then
                                    .Item(5, NRw3).Value = "08"
                                ElseIf DT.Rows(Y).Item("CodeInv").ToString = 9 Then
                                    .Item(5, NRw3).Value = "09"
                                ElseIf DT.Rows(Y).Item("CodeInv").ToString = 10 Then
                                    .Item(5, NRw3).Value = "10"
                                End If
                            End If
                            ' SolNet minus SolPay is filed as the Debit row with code 2.
                            If Math.Round(AccessDR("Debit"), Users_Digits) <> 0 And DT.Rows(Y).Item("PayE").ToString = "Debit" Then
                                Tot_Hsm = Math.Round(AccessDR("Debit"), Users_Digits)
                                .RowCount = .RowCount + 1
                                NRw3 = .RowCount - 1
                                .Item(0, NRw3).Value = DT.Rows(Y).Item("SCodeInv").ToString
                                .Item(2, NRw3).Value = Tot_Hsm
                                .Item(3, NRw3).Value = 0
                                .Item(1, NRw3).Value = "غير مسدد"
                                .Item(4, NRw3).Value = "على الحساب"
                                .Item(6, NRw3).Value = 2
                                If DT.Rows(Y).Item("CodeInv").ToString = 8 Then
                                    .Item(5, NRw3).Value = "08"
                                ElseIf DT.Rows(Y).Item("CodeInv").ToString = 9 Then
                                    .Item(5, NRw3).Value = "09"
                                ElseIf DT.Rows(Y).Item("CodeInv").ToString = 10 Then
                                    .Item(5, NRw3).Value = "10"
                                End If
                            End If
                            ' The Access reader must be closed before the command runs again for
                            ' the next run.
                            AccessDR.Close()
                        ElseIf DatabaseType = DatabaseTypes.MySql Then
                            ' This mirrors the SQL Server totals block, using the MySQL command
                            ' built for the group query.
                            MySQLCmd.CommandText = Str_RW
                            MyDR = MySQLCmd.ExecuteReader
                            MyDR.Read()
                            ' The SSolH sum is entered as a negative amount, and only when it
                            ' rounds to a non-zero value.
                            If Math.Round(MyDR("SSolH"), Users_Digits) <> 0 Then
                                .RowCount = .RowCount + 1
                                NRw3 = .RowCount - 1
                                .Item(0, NRw3).Value = DT.Rows(Y).Item("SCodeInv").ToString
                                .Item(2, NRw3).Value = -Math.Round(MyDR("SSolH"), Users_Digits)
                                .Item(3, NRw3).Value = 0
                                .Item(1, NRw3).Value = "حسم"
                                If DT.Rows(Y).Item("PayE").ToString = "Cash" Then : .Item(4, NRw3).Value = "نقداً"
                                    .Item(6, NRw3).Value = 0
                                ElseIf DT.Rows(Y).Item("PayE").ToString = "Credit" Then : .Item(4, NRw3).Value = "بطاقة إئتمان"
                                    .Item(6, NRw3).Value = 1
                                ElseIf DT.Rows(Y).Item("PayE").ToString = "Debit" Then : .Item(4, NRw3).Value = "على الحساب"
                                    .Item(6, NRw3).Value = 2
                                End If
                                If DT.Rows(Y).Item("CodeInv").ToString = 8 Then
                                    .Item(5, NRw3).Value = "08"
                                ElseIf DT.Rows(Y).Item("CodeInv").ToString = 9 Then
                                    .Item(5, NRw3).Value = "09"
                                ElseIf DT.Rows(Y).Item("CodeInv").ToString = 10 Then
                                    .Item(5, NRw3).Value = "10"
                                End If
                            End If
                            If Math.Round(MyDR("SMVAT"), Users_Digits) <> 0 Then
                                .RowCount = .RowCount + 1
                                NRw3 = .RowCount - 1
                                .Item(0, NRw3).Value = DT.Rows(Y).Item("SCodeInv").ToString
                                .Item(2, NRw3).Value = Math.Round(MyDR("SMVAT"), Users_Digits)
                                .Item(3, NRw3).Value = 0
                                .Item(1, NRw3).Value = "ضريبة"
                                If DT.Rows(Y).Item("PayE").ToString = "Cash" Then : .Item(4, NRw3).Value = "نقداً"
                                    .Item(6, NRw3).Value = 0
                                ElseIf DT.Rows(Y).Item("PayE").ToString = "Credit" Then : .Item(4, NRw3).Value = "بطاقة إئتمان"
                                    .Item(6, NRw3).Value = 1
                                ElseIf DT.Rows(Y).Item("PayE").ToString = "Debit" Then : .Item(4, NRw3).Value = "على الحساب"
                                    .Item(6, NRw3).Value = 2
                                End If
                                If DT.Rows(Y).Item("CodeInv").ToString = 8 Then
                                    .Item(5, NRw3).Value = "08"
                                ElseIf DT.Rows(Y).Item("CodeInv").ToString = 9 Then
                                    .Item(5, NRw3).Value = "09"
                                ElseIf DT.Rows(Y).Item("CodeInv").ToString = 10 Then
                                    .Item(5, NRw3).Value = "10"
                                End If
                            End If
                            If Math.Round(MyDR("SSolOther"), Users_Digits) <> 0 Then
                                .RowCount = .RowCount + 1
                                NRw3 = .RowCount - 1
                                .Item(0, NRw3).Value = DT.Rows(Y).Item("SCodeInv").ToString
                                .Item(2, NRw3).Value = Math.Round(MyDR("SSolOther"), Users_Digits)
                                .Item(3, NRw3).Value = 0
                                .Item(1, NRw3).Value = "إضافي"
                                If DT.Rows(Y).Item("PayE").ToString = "Cash" Then : .Item(4, NRw3).Value = "نقداً"
                                    .Item(6, NRw3).Value = 0
                                ElseIf DT.Rows(Y).Item("PayE").ToString = "Credit" Then : .Item(4, NRw3).Value = "بطاقة إئتمان"
                                    .Item(6, NRw3).Value = 1
                                ElseIf DT.Rows(Y).Item("PayE").ToString = "Debit" Then : .Item(4, NRw3).Value = "على الحساب"
                                    .Item(6, NRw3).Value = 2
                                End If
                                If DT.Rows(Y).Item("CodeInv").ToString = 8 Then
                                    .Item(5, NRw3).Value = "08"
                                ElseIf DT.Rows(Y).Item("CodeInv").ToString = 9 Then
                                    .Item(5, NRw3).Value = "09"
                                ElseIf DT.Rows(Y).Item("CodeInv").ToString = 10 Then
                                    .Item(5, NRw3).Value = "10"
                                End If
                            End If
                            ' Only Debit runs split their payments into the three fixed-code rows
                            ' that follow.
                            If Math.Round(MyDR("SSolD"), Users_Digits) <> 0 And DT.Rows(Y).Item("PayE").ToString = "Debit" Then
                                Tot_ExVAT = Math.Round(MyDR("SSolD"), Users_Digits)
                                .RowCount = .RowCount + 1
                                NRw3 = .RowCount - 1
                                .Item(0, NRw3).Value = DT.Rows(Y).Item("SCodeInv").ToString
                                .Item(2, NRw3).Value = Tot_ExVAT
                                .Item(3, NRw3).Value = 0
                                .Item(1, NRw3).Value = "مسدد نقداً"
                                .Item(4, NRw3).Value = "نقداً"
                                .Item(6, NRw3).Value = 0
                                If DT.Rows(Y).Item("CodeInv").ToString = 8 Then
                                    .Item(5, NRw3).Value = "08"
                                ElseIf DT.Rows(Y).Item("CodeInv").ToString = 9 Then
                                    .Item(5, NRw3).Value = "09"
                                ElseIf DT.Rows(Y).Item("CodeInv").ToString = 10 Then
                                    .Item(5, NRw3).Value = "10"
                                End If
                            End If
                            If Math.Round(MyDR("Credit"), Users_Digits) <> 0 And DT.Rows(Y).Item("PayE").ToString = "Debit" Then
                                Tot_VAT = Math.Round(MyDR("Credit"), Users_Digits)
                                .RowCount = .RowCount + 1
                                NRw3 = .RowCount - 1
                                .Item(0, NRw3).Value = DT.Rows(Y).Item("SCodeInv").ToString
                                .Item(2, NRw3).Value = Tot_VAT
                                .Item(3, NRw3).Value = 0
                                .Item(1, NRw3).Value = "مسدد بطاقة إئتمان"
                                .Item(4, NRw3).Value = "بطاقة إئتمان"
                                .Item(6, NRw3).Value = 1
                                If DT.Rows(Y).Item("CodeInv").ToString = 8 Then
                                    .Item(5, NRw3).Value = "08"
                                ElseIf DT.Rows(Y).Item("CodeInv").ToString = 9 Then
                                    .Item(5, NRw3).Value = "09"
                                ElseIf DT.Rows(Y).Item("CodeInv").ToString = 10 Then
                                    .Item(5, NRw3).Value = "10"
                                End If
                            End If
                            ' SolNet minus SolPay is filed as the Debit row with code 2.
                            If Math.Round(MyDR("Debit"), Users_Digits) <> 0 And DT.Rows(Y).Item("PayE").ToString = "Debit" Then
                                Tot_Hsm = Math.Round(MyDR("Debit"), Users_Digits)
                                .RowCount = .RowCount + 1
                                NRw3 = .RowCount - 1
                                .Item(0, NRw3).Value = DT.Rows(Y).Item("SCodeInv").ToString
                                .Item(2, NRw3).Value = Tot_Hsm
                                .Item(3, NRw3).Value = 0
                                .Item(1, NRw3).Value = "غير مسدد"
                                .Item(4, NRw3).Value = "على الحساب"
                                .Item(6, NRw3).Value = 2
                                If DT.Rows(Y).Item("CodeInv").ToString = 8 Then
                                    .Item(5, NRw3).Value = "08"
                                ElseIf DT.Rows(Y).Item("CodeInv").ToString = 9 Then
                                    .Item(5, NRw3).Value = "09"
                                ElseIf DT.Rows(Y).Item("CodeInv").ToString = 10 Then
                                    .Item(5, NRw3).Value = "10"
                                End If
                            End If
                            ' The MySQL reader is closed before the next loop pass.
                            MyDR.Close()
                        End If
                    End If
                End With
            Next
            ' DT is emptied so that the next DT.Load into this shared table starts from no rows.
            DT.Clear()
        End If
        ' Both branches end here: the shared DataSet is emptied and Is_SP returns to True before
        ' the enabling and totalling calls.
        DS.Clear() : Is_SP = True
        Call S_Enabled() : SumNumbers()
        ' Without this exit, control would fall through into the error handler after a successful
        ' rebuild.
        Exit Sub
Ref_Err:
        ' An error can arrive while a reader is still open. Each reader is closed only if it
        ' exists and is open, since some may never have been assigned.
        If GDR IsNot Nothing AndAlso Not GDR.IsClosed Then GDR.Close()
        If AccessDR IsNot Nothing AndAlso Not AccessDR.IsClosed Then AccessDR.Close()
        If MyDR IsNot Nothing AndAlso Not MyDR.IsClosed Then MyDR.Close()
        MsgBox(Err.Description)
        ' DG.Rows.Clear discards any rows added before the error. DT and DS are emptied so the
        ' next Ref starts clean, and Is_SP is reset exactly as on the normal path.
        DG.Rows.Clear() : DT.Clear() : DS.Clear() : Is_SP = True
        Call S_Enabled() : SumNumbers()
    End Sub
End Class
