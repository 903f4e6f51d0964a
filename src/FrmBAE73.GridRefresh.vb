Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
Partial Public Class FrmBAE73
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Refills DG in one of two ways. If an ACC_S record exists for NumInv, its saved lines are
    ''' reloaded from Stock_J. Otherwise the day is totalled by service type, payment method and
    ''' item group. Both ways fill the same columns. Column 0 is the service label and column 1 the
    ''' name. Column 2 is the amount. Column 3 is the Code or VAT. Column 4 is the payment label.
    ''' Column 5 is the service code "08", "09" or "10", and column 6 the payment code 0, 1 or 2.
    ''' </summary>
    Private Sub Ref()
        ' Any runtime error, a failed query or conversion, is reported and the grid is then
        ' emptied, so no partly filled grid is totalled.
        On Error GoTo Ref_Err
        ' i walks the rows of DT in the computed branch, one row per combination of group, service
        ' label, CodeInv, PayE and VAT that the grouped query returns.
        Dim i As Integer
        ' pp holds the name for the current DT row. It starts as the SGroup value and is replaced
        ' by the Stock_W UserName when one is found, and it is the key matched against column 1.
        Dim pp As String
        Dim Line As Integer
        ' SPayE holds the payment label for the current DT row. It is compared with column 4 when
        ' looking for a grid row to reuse, so it must use the same labels that are written into
        ' that column.
        Dim SPayE As String
        ' I_NCust is both the Stock_J row index and the grid row index in the saved-record branch.
        Dim I_NCust As Integer
        ' Rs3 is rebuilt for every closing block, because its filter carries that block's CodeInv
        ' and PayE.
        Dim Rs3 As String
        ' All three are declared Double by this statement. They receive the rounded Cash Paid,
        ' Credit Card Paid and UnPaid amounts and are reset to 0 at the start of each closing
        ' block.
        Dim Val1, Val2, Val3 As Double

        ' Inside this With block every unqualified .Item, .RowCount and .Rows refers to DG, so the
        ' cell writes below all target the grid's columns 0 to 6.
        With DG
            '======= Clear Grid =========
            For Line = 0 To .RowCount - 1
                ' Index 0 is removed each time because the loop bound is fixed at the start and
                ' every removal shifts the remaining rows up.
                .Rows.RemoveAt(0)
            Next
            ' Column widths are set again after the rows are removed, and the three SubTotal
            ' labels are resized before the refill starts.
            DG_Size()
            '======= End Clear Grid =====
            Is_SP = False

            ' Apostrophes are doubled so that the NumInv text stays inside the SQL literal.
            Call Read_To_DataSet("SELECT * FROM [ACC_S] Where [NumInv] = '" & Replace(NumInv.Text, "'", "''") & "'", "ACC_S", DS)
            ' A matching ACC_S row means the invoice was already saved, so its stored lines are
            ' shown as they are and nothing is recomputed. With no match, the day is rebuilt from
            ' Stock_F_G and Stock_F.
            If DS.Tables("ACC_S").Rows.Count > 0 Then
                ' T_NumRec keeps the record's Number. Stock_J is matched on that Number, not on
                ' the NumInv text.
                T_NumRec = DS.Tables("ACC_S").Rows(0).Item("Number").ToString
                ' The Date text is converted implicitly, using the current culture.
                SDate.Value = DS.Tables("ACC_S").Rows(0).Item("Date").ToString

                ' Number is inserted without quotes, so it must be numeric text.
                Call Read_To_DataSet("SELECT * FROM [Stock_J] Where [NumInv] = " & DS.Tables("ACC_S").Rows(0).Item("Number").ToString & " Order By [NumDoc]", "Stock_J", DS)

                ' The grid was emptied above, so grid row I_NCust lines up with Stock_J row
                ' I_NCust.
                For I_NCust = 0 To DS.Tables("Stock_J").Rows.Count - 1
                    ' Each Stock_J row adds exactly one grid row, so after the loop the grid has
                    ' as many rows as Stock_J returned.
                    .RowCount = .RowCount + 1
                    ' A CCode other than 08, 09 or 10 leaves column 0 empty.
                    If DS.Tables("Stock_J").Rows(I_NCust).Item("CCode").ToString = "08" Then
                        ' CCode is compared as text, so a stored "8" without the leading zero
                        ' matches none of the three tests and leaves the service label empty.
                        .Item(0, I_NCust).Value = "Eat in"
                    Else
                        If DS.Tables("Stock_J").Rows(I_NCust).Item("CCode").ToString = "09" Then
                            .Item(0, I_NCust).Value = "Takeaway"
                        Else
                            If DS.Tables("Stock_J").Rows(I_NCust).Item("CCode").ToString = "10" Then
                                .Item(0, I_NCust).Value = "Delivery"
                            End If
                        End If
                    End If
                    ' Note fills the name column in this branch, which matches where the computed
                    ' branch puts the group or user name.
                    .Item(1, I_NCust).Value = DS.Tables("Stock_J").Rows(I_NCust).Item("Note").ToString
                    ' Payment goes straight into the amount column as stored. No rounding to
                    ' Users_Digits is applied here, unlike the computed branch.
                    .Item(2, I_NCust).Value = DS.Tables("Stock_J").Rows(I_NCust).Item("Payment").ToString
                    .Item(3, I_NCust).Value = DS.Tables("Stock_J").Rows(I_NCust).Item("Code").ToString
                    ' NumCode 0, 1 and 2 give the same labels the computed branch writes for Cash,
                    ' Credit and Debit, so both ways produce the same grid.
                    If DS.Tables("Stock_J").Rows(I_NCust).Item("NumCode").ToString = 0 Then
                        .Item(4, I_NCust).Value = "Cash"
                    Else
                        ' NumCode text is compared with a number, so it is converted first. An
                        ' empty or non-numeric NumCode fails that conversion and control jumps to
                        ' Ref_Err, which empties the whole grid.
                        If DS.Tables("Stock_J").Rows(I_NCust).Item("NumCode").ToString = 1 Then
                            .Item(4, I_NCust).Value = "Credit Card"
                        Else
                            If DS.Tables("Stock_J").Rows(I_NCust).Item("NumCode").ToString = 2 Then
                                .Item(4, I_NCust).Value = "Credit"
                            End If
                        End If
                    End If
                    ' Column 5 receives the raw CCode text, so it holds "08", "09" or "10" only
                    ' when the record stored them in that form.
                    .Item(5, I_NCust).Value = DS.Tables("Stock_J").Rows(I_NCust).Item("CCode").ToString
                    ' Column 6 keeps NumCode as text here, while the computed branch writes the
                    ' numbers 0, 1 and 2 into the same column.
                    .Item(6, I_NCust).Value = DS.Tables("Stock_J").Rows(I_NCust).Item("NumCode").ToString
                Next
                ' The Stock_J rows are dropped once they have been copied into the grid. DS.Clear
                ' at the end of Ref empties the remaining tables.
                DS.Tables("Stock_J").Clear()
            Else

                ' RLine is the grid row that the current DT row or summary line writes into. The
                ' -1 is always replaced before any write, either by a matched row or by a newly
                ' added row.
                Dim RLine As Integer = -1
                ' RNote starts empty, so the first DT row always sets it. It then holds the PayE
                ' of the current block for the totals query and for the look-ahead test.
                Dim RNote As String = ""
                ' Is_Find is True only on the last row of a block. It triggers the Stock_F totals
                ' query and the summary lines for that block.
                Dim Is_Find As Boolean = False
                ' I_NCode and Rj start at 0 and empty. The service label from the query is never
                ' empty, so the first DT row always starts a block.
                Dim I_NCode As Integer = 0
                Dim Rj As String = ""
                ' Rd_Rline records whether the current DT row matched an existing grid row. It is
                ' reset to False for every DT row before the search.
                Dim Rd_Rline As Boolean = False

                ' Both queries append " And ..." straight after SWhere. SWhere must therefore
                ' start the WHERE clause and already contain a condition.
                Call Reading_Record(SWhere)

                ' SQL Server and MySQL share the CASE WHEN form. Access has no CASE, so it gets an
                ' equivalent IIf form with the same meaning.
                If DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql Then
                    ' Users_Check(33) decides whether GG_Total is multiplied or divided by SolM.
                    ' Example: GG_Total 120 and SolM 4 give 480 when it is set and 30 when it is
                    ' not. Only rows with QtyIn = 0 and NoInv different from the fixed text are
                    ' summed; all other rows add 0. The total is rounded to Users_Digits in the
                    ' query.
                    If Users_Check(33) = True Then
                        ' Users_Digits is concatenated into the SQL as the precision argument of
                        ' Round, so each group's SumOut arrives already rounded. The grid rounds
                        ' again to the same digits when it adds a SumOut into a cell.
                        STable = "[SGroup], Round(Sum(CASE WHEN [NoInv] <> 'أول المدة' And [QtyIn] = 0 THEN GG_Total * [SolM] ELSE 0 END), " & Users_Digits & ") AS SumOut"
                    Else
                        STable = "[SGroup], Round(Sum(CASE WHEN [NoInv] <> 'أول المدة' And [QtyIn] = 0 THEN GG_Total / [SolM] ELSE 0 END), " & Users_Digits & ") AS SumOut"
                    End If
                Else
                    ' For a DatabaseType outside the three engines, STable keeps whatever text it
                    ' held before this call, and the column list that is appended below builds on
                    ' that text.
                    If DatabaseType = DatabaseTypes.Access Then
                        If Users_Check(33) = True Then
                            ' This is the Access form of the same rule. IIf returns the converted
                            ' total or 0 for each row, and Sum adds those values per group.
                            STable = "[SGroup], Round(Sum(IIf([NoInv] <> 'أول المدة' And [QtyIn] = 0, GG_Total * [SolM], 0)), " & Users_Digits & ") AS SumOut"
                        Else
                            STable = "[SGroup], Round(Sum(IIf([NoInv] <> 'أول المدة' And [QtyIn] = 0, GG_Total / [SolM], 0)), " & Users_Digits & ") AS SumOut"
                        End If
                    End If
                End If
                ' CodeInv 8 is labelled Eat in and 9 is labelled Takeaway. Every other value, not
                ' just 10, is labelled Delivery. Such a row still gets no code in column 5,
                ' because only 8, 9 and 10 are mapped further down.
                If DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql Then
                    ' The label text produced here is what column 0 is matched against later. If
                    ' these strings change, the labels written in the saved-record branch must
                    ' change with them.
                    STable = STable & _
                    ", CASE WHEN [CodeInv] = 8 THEN 'Eat in' WHEN [CodeInv] = 9 THEN 'Takeaway' ELSE 'Delivery' END AS SCodeInv"
                Else
                    If DatabaseType = DatabaseTypes.Access Then
                        ' The nested IIf gives the same three-way result as the CASE above: 8 and
                        ' 9 get their own labels and every other CodeInv falls to Delivery.
                        STable = STable & ", IIf([CodeInv] = 8, 'Eat in', IIf ([CodeInv] = 9, 'Takeaway', 'Delivery')) AS SCodeInv"
                    End If
                End If
                ' CodeInv, PayE and VAT are selected as well so that the loop can key rows and
                ' close blocks on them.
                STable = STable & ", [CodeInv], [PayE], [VAT]"

                ' STable and SGroupBy keep bracketed names and go through Replace_MySql for MySQL.
                ' The MySQL Order By is written without brackets because it does not pass through
                ' that call.
                If DatabaseType = DatabaseTypes.MySql Then
                    ' STable goes through Replace_MySql only after every column has been appended,
                    ' so the call sees the complete select list.
                    STable = Replace_MySql(STable)
                End If

                ' The Group By carries CodeInv, PayE and VAT as well as the label. Rows that
                ' differ in VAT therefore come back as separate DT rows, even when group, service
                ' and payment are the same.
                If DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql Then
                    ' The Group By repeats the whole CASE/IIf expression instead of the SCodeInv
                    ' alias, because SQL Server and Access do not accept a select alias there. It
                    ' must list exactly the non-aggregated columns of STable, so change both
                    ' together.
                    SGroupBy = " Group By [SGroup], CASE WHEN [CodeInv] = 8 THEN 'Eat in' WHEN [CodeInv] = 9 THEN 'Takeaway' ELSE 'Delivery' END, [CodeInv], [PayE], [VAT]"
                Else
                    ' The Access Group By must repeat the IIf exactly as written in STable, or
                    ' Access rejects the SCodeInv column as not grouped.
                    If DatabaseType = DatabaseTypes.Access Then
                        SGroupBy = " Group By [SGroup], IIf([CodeInv] = 8, 'Eat in', IIf([CodeInv] = 9, 'Takeaway', 'Delivery')), [CodeInv], [PayE], [VAT]"
                    End If
                End If
                ' SGroupBy is converted separately from STable because the two are built as
                ' separate strings and joined only inside the command text.
                If DatabaseType = DatabaseTypes.MySql Then
                    SGroupBy = Replace_MySql(SGroupBy)
                End If

                ' DatabaseType 0 runs on SqlClient, 1 on OleDb and 2 on MySQL Connector/NET. All
                ' three branches build the same text and load it the same way, so change them
                ' together.
                If DatabaseType = DatabaseTypes.SQLServer Then
                    ' The Order By on CodeInv and PayE keeps every block's rows next to each
                    ' other, and the look-ahead test further down depends on that. Dropping or
                    ' reordering these keys would close blocks early and repeat the summary lines.
                    ' The other two engines use the same order.
                    GSQLCmd = New SqlCommand("SELECT " & STable & " FROM Stock_F_G" & SWhere & " And TypeE = ''" & SGroupBy & " Order By [CodeInv], [PayE], [SGroup]", GSQLConnection)
                    ' The query runs on the shared GSQLConnection, so any reader still open on it
                    ' from an earlier call would make this ExecuteReader fail.
                    GDR = GSQLCmd.ExecuteReader
                    ' DT.Load adds to whatever DT already holds, and DT is cleared only at the end
                    ' of this branch. DT must therefore be empty when Ref is entered.
                    DT.Load(GDR)
                    ' The reader is closed before GSQLCmd is reused for the totals query. A
                    ' connection cannot run a second command while a reader is still open on it.
                    ' The same applies to AccessDR and MyDR.
                    GDR.Close()
                Else
                    ' The Access command text is the same as the SQL Server one, including the
                    ' filter TypeE = '' that keeps only rows whose TypeE is the empty string.
                    If DatabaseType = DatabaseTypes.Access Then
                        ' AccessCmd is created here with the grouped query and is reused below for
                        ' every block's totals by changing only its CommandText.
                        AccessCmd = New OleDbCommand("SELECT " & STable & " FROM Stock_F_G" & SWhere & " And TypeE = ''" & SGroupBy & " Order By [CodeInv], [PayE], [SGroup]", AccessConnection)
                        AccessDR = AccessCmd.ExecuteReader
                        DT.Load(AccessDR)
                        AccessDR.Close()
                    Else
                        If DatabaseType = DatabaseTypes.MySql Then
                            ' MySQLCmd is created here and reused for the totals of each block in
                            ' the same way as the other two command objects.
                            MySQLCmd = New MySqlCommand("SELECT " & STable & " FROM Stock_F_G" & SWhere & " And TypeE = ''" & SGroupBy & " Order By CodeInv, PayE, SGroup", MySQLConnection)
                            MyDR = MySQLCmd.ExecuteReader
                            DT.Load(MyDR)
                            ' MyDR is closed straight after loading DT, so MySQLCmd can run the
                            ' first block's totals query on the same connection.
                            MyDR.Close()
                        End If
                    End If
                End If

                ' When DT is empty, the loop body never runs and the grid stays empty. S_Enabled
                ' and SumNumbers still run after the With block.
                For i = 0 To DT.Rows.Count - 1
                    '
                    '======= Next inv =========
                    '
                    If Rj <> DT.Rows(i).Item("SCodeInv").ToString Or I_NCode <> Val(DT.Rows(i).Item("CodeInv").ToString) Then
                        ' Rj holds the service label of the current block. The look-ahead test
                        ' compares the next row's label with it to decide whether this block
                        ' closes.
                        Rj = DT.Rows(i).Item("SCodeInv").ToString
                        ' I_NCode keeps the CodeInv of the current block, and the Stock_F totals
                        ' query filters on that single value.
                        I_NCode = DT.Rows(i).Item("CodeInv").ToString
                    End If
                    ' RNote changes whenever PayE changes. The look-ahead compares against this
                    ' value, so it must be updated before that test runs.
                    If RNote <> DT.Rows(i).Item("PayE").ToString Then
                        RNote = DT.Rows(i).Item("PayE").ToString
                    End If
                    '
                    '====== Read Name ========
                    '
                    pp = DT.Rows(i).Item("SGroup").ToString
                    ' When Stock_W has an entry for the group name with a non-empty UserName, that
                    ' UserName is shown instead. Otherwise the SGroup value stays.
                    Call Read_To_DataSet("SELECT * FROM Stock_W Where [Name] = '" & Replace(pp, "'", "''") & "'", "Stock_W", DS)
                    ' Only the first Stock_W row for the name is used. Any further matches with
                    ' other UserName values are ignored.
                    If DS.Tables("Stock_W").Rows.Count > 0 Then
                        ' An empty UserName keeps the SGroup value. This way a Stock_W row with no
                        ' display name does not blank out column 1.
                        If DS.Tables("Stock_W").Rows(0).Item("UserName").ToString <> "" Then
                            pp = DS.Tables("Stock_W").Rows(0).Item("UserName").ToString
                        End If
                    End If
                    ' The Stock_W rows are cleared so that the next lookup is not read against
                    ' this group's result.
                    DS.Tables("Stock_W").Clear()
                    '
                    '======= Results =========
                    '
                    Rd_Rline = False
                    ' PayE "Cash" maps to Cash, "Credit" to Credit Card and "Debit" to Credit. Any
                    ' other PayE leaves SPayE empty and column 4 unset.
                    SPayE = ""
                    ' The three tests are independent, but PayE equals at most one of the strings,
                    ' so at most one assignment takes effect.
                    If DT.Rows(i).Item("PayE").ToString = "Cash" Then
                        SPayE = "Cash"
                    End If
                    If DT.Rows(i).Item("PayE").ToString = "Credit" Then
                        SPayE = "Credit Card"
                    End If
                    ' "Debit" maps to the label "Credit" and "Credit" maps to "Credit Card".
                    ' Column 4 therefore never shows the word Debit.
                    If DT.Rows(i).Item("PayE").ToString = "Debit" Then
                        SPayE = "Credit"
                    End If
                    '
                    '======= Find Name =========
                    '
                    For Line = 0 To .RowCount - 1
                        ' A grid row is reused only when all five keys match: name, payment label,
                        ' service label, VAT against column 3, and CodeInv against column 5. Val
                        ' turns "08" into 8 so it compares with CodeInv. Two SGroup values that
                        ' map to the same UserName merge into one row here.
                        If pp = .Item(1, Line).Value And SPayE = .Item(4, Line).Value And _
                        DT.Rows(i).Item("SCodeInv").ToString = .Item(0, Line).Value And DT.Rows(i).Item("VAT").ToString = Val(.Item(3, Line).Value) _
                        And DT.Rows(i).Item("CodeInv").ToString = Val(.Item(5, Line).Value) Then
                            ' The first matching grid row wins and the search stops there. If two
                            ' rows ever carried the same keys, later DT rows would only add to the
                            ' first of them.
                            RLine = Line
                            Rd_Rline = True
                            Exit For
                        End If
                    Next
                    ' With no match, a row is appended at the end of the grid, so item rows appear
                    ' in DT order interleaved with the summary lines of blocks that have already
                    ' closed.
                    If Rd_Rline = False Then
                        .RowCount = .RowCount + 1
                        RLine = .RowCount - 1
                    End If
                    ' On a reused row, pp and the service label are written again with the values
                    ' that were just matched, so the cell contents do not change.
                    .Item(1, RLine).Value = pp
                    ' Column 0 gets the label computed by the query, which is what the five-key
                    ' match compares against for later DT rows.
                    .Item(0, RLine).Value = DT.Rows(i).Item("SCodeInv").ToString
                    ' Val of an empty cell is 0, so a new row simply takes SumOut. A matched row
                    ' accumulates. Example: 12.5 already in the cell plus a SumOut of 7.25 with
                    ' Users_Digits 2 gives 19.75.
                    .Item(2, RLine).Value = Math.Round(Val(.Item(2, RLine).Value) + Val(DT.Rows(i).Item("SumOut").ToString), Users_Digits)
                    ' In this branch column 3 holds the VAT rate. In the saved-record branch it
                    ' holds Code.
                    .Item(3, RLine).Value = DT.Rows(i).Item("VAT").ToString
                    ' On a reused row the payment columns are rewritten with the same label,
                    ' because PayE was part of the match.
                    If DT.Rows(i).Item("PayE").ToString = "Cash" Then
                        .Item(4, RLine).Value = "Cash"
                        ' Column 6 receives the number 0 here, while the saved-record branch
                        ' stores NumCode as text in the same column.
                        .Item(6, RLine).Value = 0
                    Else
                        If DT.Rows(i).Item("PayE").ToString = "Credit" Then
                            .Item(4, RLine).Value = "Credit Card"
                            .Item(6, RLine).Value = 1
                        Else
                            If DT.Rows(i).Item("PayE").ToString = "Debit" Then
                                .Item(4, RLine).Value = "Credit"
                                .Item(6, RLine).Value = 2
                            End If
                        End If
                    End If
                    ' CodeInv text is compared with a number after conversion. A CodeInv of "8"
                    ' gives "08", keeping column 5 in the two-digit form the saved-record branch
                    ' stores.
                    If DT.Rows(i).Item("CodeInv").ToString = 8 Then
                        .Item(5, RLine).Value = "08"
                    Else
                        If DT.Rows(i).Item("CodeInv").ToString = 9 Then
                            .Item(5, RLine).Value = "09"
                        Else
                            If DT.Rows(i).Item("CodeInv").ToString = 10 Then
                                .Item(5, RLine).Value = "10"
                            End If
                        End If
                    End If
                    ' This decides whether the current row closes a block. A block is one run of
                    ' rows with the same service label, CodeInv and PayE. It closes on the last
                    ' row, or when the next row changes any of them. The per-block Discount, VAT,
                    ' Extra and settlement lines are then appended after that block's item rows.
                    ' Example: with rows (Eat in, Cash, A), (Eat in, Cash, B), (Eat in, Credit,
                    ' A), Is_Find is False at index 0 and True at indexes 1 and 2.
                    If i + 1 = DT.Rows.Count Then
                        ' The last DT row always closes its block, so every block gets its summary
                        ' lines even when nothing follows it.
                        Is_Find = True
                    Else
                        If Rj <> DT.Rows(i + 1).Item("SCodeInv").ToString Or I_NCode <> Val(DT.Rows(i + 1).Item("CodeInv").ToString) Then
                            ' A change of label or CodeInv closes the block even if PayE stays the
                            ' same. Example: (Eat in, 8, Cash) followed by (Takeaway, 9, Cash)
                            ' closes after the first row.
                            Is_Find = True
                        Else
                            If RNote <> DT.Rows(i + 1).Item("PayE").ToString Then
                                ' This test is reached only when label and CodeInv are unchanged,
                                ' so a PayE change alone is enough to close the block.
                                Is_Find = True
                            Else
                                Is_Find = False
                            End If
                        End If
                    End If

                    ' Summary lines are added once per block, right after that block's last item
                    ' row has been placed, so they follow the item rows already in the grid.
                    If Is_Find = True Then
                        ' Val1, Val2 and Val3 are reset here, so a block that skips a settlement
                        ' line leaves its value at 0 rather than at the previous block's amount.
                        Val1 = 0
                        Val2 = 0
                        Val3 = 0
                        ' These totals come from Stock_F, not Stock_F_G. They use the same SWhere,
                        ' limited to the block's CodeInv and PayE. Credit is SolPay minus SolD and
                        ' Debit is SolNet minus SolPay. Example: SolNet 100, SolPay 70 and SolD 40
                        ' give Cash Paid 40, Credit Card Paid 30 and UnPaid 30. With no matching
                        ' rows the SUMs come back as NULL rather than 0.
                        Rs3 = "Select Sum(SolH) AS SSolH, Sum(MVAT) AS SMVAT, Sum(SolOther) AS SSolOther, Sum(SolD) AS SSolD, " & _
                        "Sum(SolPay - SolD) AS Credit, Sum(SolNet - SolPay) AS Debit From Stock_F" & SWhere & " And CodeInv = " & I_NCode & " And PayE = '" & RNote & "'"
                        ' Only the command that matches DatabaseType runs. Each engine branch
                        ' reads the same six aliased sums and writes the same summary lines.
                        If DatabaseType = DatabaseTypes.SQLServer Then
                            ' GSQLCmd keeps its connection from the grouped query, so only the
                            ' text changes. The reader from that query was already closed, which
                            ' leaves the connection free.
                            GSQLCmd.CommandText = Rs3
                            GDR = GSQLCmd.ExecuteReader
                            ' A SUM query without Group By returns exactly one row, so a single
                            ' Read positions on it. The return value of Read is not checked.
                            GDR.Read()
                            ' A sum that rounds to 0 adds no line. Example: with Users_Digits 2,
                            ' an SSolH of 0.004 rounds to 0 and no Discount line appears. A NULL
                            ' sum cannot be converted for Math.Round, so control passes to
                            ' Ref_Err.
                            If Math.Round(GDR.Item("SSolH"), Users_Digits) <> 0 Then
                                ' Summary rows are always appended and never matched against
                                ' existing rows, so each closing block adds its own Discount, VAT
                                ' and Extra lines.
                                .RowCount = .RowCount + 1
                                RLine = .RowCount - 1
                                .Item(0, RLine).Value = DT.Rows(i).Item("SCodeInv").ToString
                                ' The discount is stored negative so that column 2 adds up to the
                                ' net amount. Example: an SSolH of 5.5 becomes -5.5.
                                .Item(2, RLine).Value = -Math.Round(GDR.Item("SSolH"), Users_Digits)
                                ' Summary lines carry VAT 0 in column 3 and a fixed label in
                                ' column 1, so they stand apart from the item rows.
                                .Item(3, RLine).Value = 0
                                ' Column 1 carries the fixed label, and column 3 is 0. An item row
                                ' whose VAT is 0 and whose name is also "Discount" would match
                                ' this row in a later search.
                                .Item(1, RLine).Value = "Discount"
                                If DT.Rows(i).Item("PayE").ToString = "Cash" Then
                                    .Item(4, RLine).Value = "Cash"
                                    .Item(6, RLine).Value = 0
                                Else
                                    If DT.Rows(i).Item("PayE").ToString = "Credit" Then
                                        .Item(4, RLine).Value = "Credit Card"
                                        .Item(6, RLine).Value = 1
                                    Else
                                        If DT.Rows(i).Item("PayE").ToString = "Debit" Then
                                            .Item(4, RLine).Value = "Credit"
                                            .Item(6, RLine).Value = 2
                                        End If
                                    End If
                                End If
                                If DT.Rows(i).Item("CodeInv").ToString = 8 Then
                                    .Item(5, RLine).Value = "08"
                                Else
                                    If DT.Rows(i).Item("CodeInv").ToString = 9 Then
                                        .Item(5, RLine).Value = "09"
                                    Else
                                        If DT.Rows(i).Item("CodeInv").ToString = 10 Then
                                            .Item(5, RLine).Value = "10"
                                        End If
                                    End If
                                End If
                            End If
                            ' VAT is added as a positive amount, so column 2 sums item totals
                            ' minus discount plus VAT and extra charges.
                            If Math.Round(GDR.Item("SMVAT"), Users_Digits) <> 0 Then
                                .RowCount = .RowCount + 1
                                RLine = .RowCount - 1
                                .Item(0, RLine).Value = DT.Rows(i).Item("SCodeInv").ToString
                                ' SMVAT is rounded to Users_Digits before it is written, in the
                                ' same way as every other amount placed in column 2.
                                .Item(2, RLine).Value = Math.Round(GDR.Item("SMVAT"), Users_Digits)
                                .Item(3, RLine).Value = 0
                                .Item(1, RLine).Value = "VAT"
                                If DT.Rows(i).Item("PayE").ToString = "Cash" Then
                                    .Item(4, RLine).Value = "Cash"
                                    .Item(6, RLine).Value = 0
                                Else
                                    If DT.Rows(i).Item("PayE").ToString = "Credit" Then
                                        .Item(4, RLine).Value = "Credit Card"
                                        .Item(6, RLine).Value = 1
                                    Else
                                        If DT.Rows(i).Item("PayE").ToString = "Debit" Then
                                            .Item(4, RLine).Value = "Credit"
                                            .Item(6, RLine).Value = 2
                                        End If
                                    End If
                                End If
                                If DT.Rows(i).Item("CodeInv").ToString = 8 Then
                                    .Item(5, RLine).Value = "08"
                                Else
                                    If DT.Rows(i).Item("CodeInv").ToString = 9 Then
                                        .Item(5, RLine).Value = "09"
                                    Else
                                        If DT.Rows(i).Item("CodeInv").ToString = 10 Then
                                            .Item(5, RLine).Value = "10"
                                        End If
                                    End If
                                End If
                            End If
                            ' Extra uses the SolOther sum for the same CodeInv and PayE and, like
                            ' VAT, is written with its sign unchanged.
                            If Math.Round(GDR.Item("SSolOther"), Users_Digits) <> 0 Then
                                .RowCount = .RowCount + 1
                                RLine = .RowCount - 1
                                .Item(0, RLine).Value = DT.Rows(i).Item("SCodeInv").ToString
                                .Item(2, RLine).Value = Math.Round(GDR.Item("SSolOther"), Users_Digits)
                                .Item(3, RLine).Value = 0
                                .Item(1, RLine).Value = "Extra"
                                If DT.Rows(i).Item("PayE").ToString = "Cash" Then
                                    .Item(4, RLine).Value = "Cash"
                                    .Item(6, RLine).Value = 0
                                Else
                                    If DT.Rows(i).Item("PayE").ToString = "Credit" Then
                                        .Item(4, RLine).Value = "Credit Card"
                                        .Item(6, RLine).Value = 1
                                    Else
                                        If DT.Rows(i).Item("PayE").ToString = "Debit" Then
                                            .Item(4, RLine).Value = "Credit"
                                            .Item(6, RLine).Value = 2
                                        End If
                                    End If
                                End If
                                If DT.Rows(i).Item("CodeInv").ToString = 8 Then
                                    .Item(5, RLine).Value = "08"
                                Else
                                    If DT.Rows(i).Item("CodeInv").ToString = 9 Then
                                        .Item(5, RLine).Value = "09"
                                    Else
                                        If DT.Rows(i).Item("CodeInv").ToString = 10 Then
                                            .Item(5, RLine).Value = "10"
                                        End If
                                    End If
                                End If
                            End If
                            ' Cash Paid, Credit Card Paid and UnPaid lines are added only for
                            ' Debit blocks. They split the block total by how it was actually
                            ' settled, so their payment columns show the settlement method, not
                            ' the block's PayE.
                            If Math.Round(GDR.Item("SSolD"), Users_Digits) <> 0 And DT.Rows(i).Item("PayE").ToString = "Debit" Then
                                ' Val1 receives the rounded SolD sum. It is written as the Cash
                                ' Paid amount with the Cash label and payment code 0, whatever the
                                ' block's PayE.
                                Val1 = Math.Round(GDR.Item("SSolD"), Users_Digits)
                                .RowCount = .RowCount + 1
                                RLine = .RowCount - 1
                                .Item(0, RLine).Value = DT.Rows(i).Item("SCodeInv").ToString
                                .Item(2, RLine).Value = Val1
                                .Item(3, RLine).Value = 0
                                .Item(1, RLine).Value = "Cash Paid"
                                .Item(4, RLine).Value = "Cash"
                                .Item(6, RLine).Value = 0
                                If DT.Rows(i).Item("CodeInv").ToString = 8 Then
                                    .Item(5, RLine).Value = "08"
                                Else
                                    If DT.Rows(i).Item("CodeInv").ToString = 9 Then
                                        .Item(5, RLine).Value = "09"
                                    Else
                                        If DT.Rows(i).Item("CodeInv").ToString = 10 Then
                                            .Item(5, RLine).Value = "10"
                                        End If
                                    End If
                                End If
                            End If
                            ' The Credit alias is SolPay minus SolD. It is shown only for Debit
                            ' blocks and only when it does not round to 0.
                            If Math.Round(GDR.Item("Credit"), Users_Digits) <> 0 And DT.Rows(i).Item("PayE").ToString = "Debit" Then
                                ' Val2 is the card part of a Debit block. Example: SolPay 70 and
                                ' SolD 40 give 30, written with the Credit Card label and code 1.
                                Val2 = Math.Round(GDR.Item("Credit"), Users_Digits)
                                .RowCount = .RowCount + 1
                                RLine = .RowCount - 1
                                .Item(0, RLine).Value = DT.Rows(i).Item("SCodeInv").ToString
                                .Item(2, RLine).Value = Val2
                                .Item(3, RLine).Value = 0
                                .Item(1, RLine).Value = "Credit Card Paid"
                                .Item(4, RLine).Value = "Credit Card"
                                .Item(6, RLine).Value = 1
                                If DT.Rows(i).Item("CodeInv").ToString = 8 Then
                                    .Item(5, RLine).Value = "08"
                                Else
                                    If DT.Rows(i).Item("CodeInv").ToString = 9 Then
                                        .Item(5, RLine).Value = "09"
                                    Else
                                        If DT.Rows(i).Item("CodeInv").ToString = 10 Then
                                            .Item(5, RLine).Value = "10"
                                        End If
                                    End If
                                End If
                            End If
                            ' The Debit alias is SolNet minus SolPay, the amount still owed. It
                            ' appears as UnPaid with the Credit label and code 2.
                            If Math.Round(GDR.Item("Debit"), Users_Digits) <> 0 And DT.Rows(i).Item("PayE").ToString = "Debit" Then
                                ' Example: SolNet 100 and SolPay 70 give an UnPaid line of 30.
                                ' When SolPay equals SolNet, the line is left out.
                                Val3 = Math.Round(GDR.Item("Debit"), Users_Digits)
                                .RowCount = .RowCount + 1
                                RLine = .RowCount - 1
                                .Item(0, RLine).Value = DT.Rows(i).Item("SCodeInv").ToString
                                .Item(2, RLine).Value = Val3
                                .Item(3, RLine).Value = 0
                                .Item(1, RLine).Value = "UnPaid"
                                .Item(4, RLine).Value = "Credit"
                                .Item(6, RLine).Value = 2
                                If DT.Rows(i).Item("CodeInv").ToString = 8 Then
                                    .Item(5, RLine).Value = "08"
                                Else
                                    If DT.Rows(i).Item("CodeInv").ToString = 9 Then
                                        .Item(5, RLine).Value = "09"
                                    Else
                                        If DT.Rows(i).Item("CodeInv").ToString = 10 Then
                                            .Item(5, RLine).Value = "10"
                                        End If
                                    End If
                                End If
                            End If
                            ' Closing here lets the next block reuse GSQLCmd. A reader left open
                            ' would make that later ExecuteReader fail.
                            GDR.Close()
                        Else
                            ' The Access branch repeats the SQL Server steps with AccessCmd and
                            ' AccessDR. A change to one branch's summary lines must be copied to
                            ' the other two.
                            If DatabaseType = DatabaseTypes.Access Then
                                ' Rs3 contains no engine-specific syntax and no brackets of its
                                ' own, so the same text is sent to all three engines.
                                AccessCmd.CommandText = Rs3
                                AccessDR = AccessCmd.ExecuteReader
                                AccessDR.Read()
                                ' As in the other branches, a NULL sum from a block with no
                                ' Stock_F rows cannot be rounded and sends control to Ref_Err.
                                If Math.Round(AccessDR.Item("SSolH"), Users_Digits) <> 0 Then
                                    .RowCount = .RowCount + 1
                                    RLine = .RowCount - 1
                                    .Item(0, RLine).Value = DT.Rows(i).Item("SCodeInv").ToString
                                    .Item(2, RLine).Value = -Math.Round(AccessDR.Item("SSolH"), Users_Digits)
                                    .Item(3, RLine).Value = 0
                                    .Item(1, RLine).Value = "Discount"
                                    If DT.Rows(i).Item("PayE").ToString = "Cash" Then
                                        .Item(4, RLine).Value = "Cash"
                                        .Item(6, RLine).Value = 0
                                    Else
                                        If DT.Rows(i).Item("PayE").ToString = "Credit" Then
                                            .Item(4, RLine).Value = "Credit Card"
                                            .Item(6, RLine).Value = 1
                                        Else
                                            If DT.Rows(i).Item("PayE").ToString = "Debit" Then
                                                .Item(4, RLine).Value = "Credit"
                                                .Item(6, RLine).Value = 2
                                            End If
                                        End If
                                    End If
                                    If DT.Rows(i).Item("CodeInv").ToString = 8 Then
                                        .Item(5, RLine).Value = "08"
                                    Else
                                        If DT.Rows(i).Item("CodeInv").ToString = 9 Then
                                            .Item(5, RLine).Value = "09"
                                        Else
                                            If DT.Rows(i).Item("CodeInv").ToString = 10 Then
                                                .Item(5, RLine).Value = "10"
                                            End If
                                        End If
                                    End If
                                End If
                                ' The VAT line for Access is built the same way: it is skipped
                                ' when the rounded sum is 0 and otherwise appended with VAT 0 in
                                ' column 3.
                                If Math.Round(AccessDR.Item("SMVAT"), Users_Digits) <> 0 Then
                                    .RowCount = .RowCount + 1
                                    RLine = .RowCount - 1
                                    .Item(0, RLine).Value = DT.Rows(i).Item("SCodeInv").ToString
                                    .Item(2, RLine).Value = Math.Round(AccessDR.Item("SMVAT"), Users_Digits)
                                    .Item(3, RLine).Value = 0
                                    .Item(1, RLine).Value = "VAT"
                                    If DT.Rows(i).Item("PayE").ToString = "Cash" Then
                                        .Item(4, RLine).Value = "Cash"
                                        .Item(6, RLine).Value = 0
                                    Else
                                        If DT.Rows(i).Item("PayE").ToString = "Credit" Then
                                            .Item(4, RLine).Value = "Credit Card"
                                            .Item(6, RLine).Value = 1
                                        Else
                                            If DT.Rows(i).Item("PayE").ToString = "Debit" Then
                                                .Item(4, RLine).Value = "Credit"
                                                .Item(6, RLine).Value = 2
                                            End If
                                        End If
                                    End If
                                    If DT.Rows(i).Item("CodeInv").ToString = 8 Then
                                        .Item(5, RLine).Value = "08"
                                    Else
                                        If DT.Rows(i).Item("CodeInv").ToString = 9 Then
                                            .Item(5, RLine).Value = "09"
                                        Else
                                            If DT.Rows(i).Item("CodeInv").ToString = 10 Then
                                                .Item(5, RLine).Value = "10"
                                            End If
                                        End If
                                    End If
                                End If
                                ' The Extra line keeps the block's PayE label and code, unlike the
                                ' three settlement lines below, which use fixed labels.
                                If Math.Round(AccessDR.Item("SSolOther"), Users_Digits) <> 0 Then
                                    .RowCount = .RowCount + 1
                                    RLine = .RowCount - 1
                                    .Item(0, RLine).Value = DT.Rows(i).Item("SCodeInv").ToString
                                    .Item(2, RLine).Value = Math.Round(AccessDR.Item("SSolOther"), Users_Digits)
                                    .Item(3, RLine).Value = 0
                                    .Item(1, RLine).Value = "Extra"
                                    If DT.Rows(i).Item("PayE").ToString = "Cash" Then
                                        .Item(4, RLine).Value = "Cash"
                                        .Item(6, RLine).Value = 0
                                    Else
                                        If DT.Rows(i).Item("PayE").ToString = "Credit" Then
                                            .Item(4, RLine).Value = "Credit Card"
                                            .Item(6, RLine).Value = 1
                                        Else
                                            If DT.Rows(i).Item("PayE").ToString = "Debit" Then
                                                .Item(4, RLine).Value = "Credit"
                                                .Item(6, RLine).Value = 2
                                            End If
                                        End If
                                    End If
                                    If DT.Rows(i).Item("CodeInv").ToString = 8 Then
                                        .Item(5, RLine).Value = "08"
                                    Else
                                        If DT.Rows(i).Item("CodeInv").ToString = 9 Then
                                            .Item(5, RLine).Value = "09"
                                        Else
                                            If DT.Rows(i).Item("CodeInv").ToString = 10 Then
                                                .Item(5, RLine).Value = "10"
                                            End If
                                        End If
                                    End If
                                End If
                                ' The PayE test limits the settlement split to Debit blocks. Cash
                                ' and Credit blocks end after their Discount, VAT and Extra lines.
                                If Math.Round(AccessDR.Item("SSolD"), Users_Digits) <> 0 And DT.Rows(i).Item("PayE").ToString = "Debit" Then
                                    Val1 = Math.Round(AccessDR.Item("SSolD"), Users_Digits)
                                    .RowCount = .RowCount + 1
                                    RLine = .RowCount - 1
                                    .Item(0, RLine).Value = DT.Rows(i).Item("SCodeInv").ToString
                                    .Item(2, RLine).Value = Val1
                                    .Item(3, RLine).Value = 0
                                    .Item(1, RLine).Value = "Cash Paid"
                                    .Item(4, RLine).Value = "Cash"
                                    .Item(6, RLine).Value = 0
                                    If DT.Rows(i).Item("CodeInv").ToString = 8 Then
                                        .Item(5, RLine).Value = "08"
                                    Else
                                        If DT.Rows(i).Item("CodeInv").ToString = 9 Then
                                            .Item(5, RLine).Value = "09"
                                        Else
                                            If DT.Rows(i).Item("CodeInv").ToString = 10 Then
                                                .Item(5, RLine).Value = "10"
                                            End If
                                        End If
                                    End If
                                End If
                                ' Val2 is filled from the Access reader in the same way as for SQL
                                ' Server, and it is rounded before both the zero test and the
                                ' write.
                                If Math.Round(AccessDR.Item("Credit"), Users_Digits) <> 0 And DT.Rows(i).Item("PayE").ToString = "Debit" Then
                                    Val2 = Math.Round(AccessDR.Item("Credit"), Users_Digits)
                                    .RowCount = .RowCount + 1
                                    RLine = .RowCount - 1
                                    .Item(0, RLine).Value = DT.Rows(i).Item("SCodeInv").ToString
                                    .Item(2, RLine).Value = Val2
                                    .Item(3, RLine).Value = 0
                                    .Item(1, RLine).Value = "Credit Card Paid"
                                    .Item(4, RLine).Value = "Credit Card"
                                    .Item(6, RLine).Value = 1
                                    If DT.Rows(i).Item("CodeInv").ToString = 8 Then
                                        .Item(5, RLine).Value = "08"
                                    Else
                                        If DT.Rows(i).Item("CodeInv").ToString = 9 Then
                                            .Item(5, RLine).Value = "09"
                                        Else
                                            If DT.Rows(i).Item("CodeInv").ToString = 10 Then
                                                .Item(5, RLine).Value = "10"
                                            End If
                                        End If
                                    End If
                                End If
                                ' The UnPaid line is the last one added for the block, so a Debit
                                ' block always ends with the amount still owed when it is not 0.
                                If Math.Round(AccessDR.Item("Debit"), Users_Digits) <> 0 And DT.Rows(i).Item("PayE").ToString = "Debit" Then
                                    Val3 = Math.Round(AccessDR.Item("Debit"), Users_Digits)
                                    .RowCount = .RowCount + 1
                                    RLine = .RowCount - 1
                                    .Item(0, RLine).Value = DT.Rows(i).Item("SCodeInv").ToString
                                    .Item(2, RLine).Value = Val3
                                    .Item(3, RLine).Value = 0
                                    .Item(1, RLine).Value = "UnPaid"
                                    .Item(4, RLine).Value = "Credit"
                                    .Item(6, RLine).Value = 2
                                    If DT.Rows(i).Item("CodeInv").ToString = 8 Then
                                        .Item(5, RLine).Value = "08"
                                    Else
                                        If DT.Rows(i).Item("CodeInv").ToString = 9 Then
                                            .Item(5, RLine).Value = "09"
                                        Else
                                            If DT.Rows(i).Item("CodeInv").ToString = 10 Then
                                                .Item(5, RLine).Value = "10"
                                            End If
                                        End If
                                    End If
                                End If
                                ' AccessDR is closed before the next DT row, so the next block's
                                ' ExecuteReader on AccessCmd can run.
                                AccessDR.Close()
                            Else
                                ' The MySQL branch needs no Replace_MySql call for Rs3. Its only
                                ' bracketed text comes from SWhere, which Reading_Record already
                                ' converted.
                                If DatabaseType = DatabaseTypes.MySql Then
                                    MySQLCmd.CommandText = Rs3
                                    MyDR = MySQLCmd.ExecuteReader
                                    MyDR.Read()
                                    ' MyDR is read in the same order as the other readers.
                                    ' Discount is written negated and the other amounts keep their
                                    ' sign.
                                    If Math.Round(MyDR.Item("SSolH"), Users_Digits) <> 0 Then
                                        .RowCount = .RowCount + 1
                                        RLine = .RowCount - 1
                                        .Item(0, RLine).Value = DT.Rows(i).Item("SCodeInv").ToString
                                        .Item(2, RLine).Value = -Math.Round(MyDR.Item("SSolH"), Users_Digits)
                                        .Item(3, RLine).Value = 0
                                        .Item(1, RLine).Value = "Discount"
                                        If DT.Rows(i).Item("PayE").ToString = "Cash" Then
                                            .Item(4, RLine).Value = "Cash"
                                            .Item(6, RLine).Value = 0
                                        Else
                                            If DT.Rows(i).Item("PayE").ToString = "Credit" Then
                                                .Item(4, RLine).Value = "Credit Card"
                                                .Item(6, RLine).Value = 1
                                            Else
                                                If DT.Rows(i).Item("PayE").ToString = "Debit" Then
                                                    .Item(4, RLine).Value = "Credit"
                                                    .Item(6, RLine).Value = 2
                                                End If
                                            End If
                                        End If
                                        If DT.Rows(i).Item("CodeInv").ToString = 8 Then
                                            .Item(5, RLine).Value = "08"
                                        Else
                                            If DT.Rows(i).Item("CodeInv").ToString = 9 Then
                                                .Item(5, RLine).Value = "09"
                                            Else
                                                If DT.Rows(i).Item("CodeInv").ToString = 10 Then
                                                    .Item(5, RLine).Value = "10"
                                                End If
                                            End If
                                        End If
                                    End If
                                    ' VAT for MySQL follows the same rules as the other engines,
                                    ' so the grid comes out the same whichever engine is in use.
                                    If Math.Round(MyDR.Item("SMVAT"), Users_Digits) <> 0 Then
                                        .RowCount = .RowCount + 1
                                        RLine = .RowCount - 1
                                        .Item(0, RLine).Value = DT.Rows(i).Item("SCodeInv").ToString
                                        .Item(2, RLine).Value = Math.Round(MyDR.Item("SMVAT"), Users_Digits)
                                        .Item(3, RLine).Value = 0
                                        .Item(1, RLine).Value = "VAT"
                                        If DT.Rows(i).Item("PayE").ToString = "Cash" Then
                                            .Item(4, RLine).Value = "Cash"
                                            .Item(6, RLine).Value = 0
                                        Else
                                            If DT.Rows(i).Item("PayE").ToString = "Credit" Then
                                                .Item(4, RLine).Value = "Credit Card"
                                                .Item(6, RLine).Value = 1
                                            Else
                                                If DT.Rows(i).Item("PayE").ToString = "Debit" Then
                                                    .Item(4, RLine).Value = "Credit"
                                                    .Item(6, RLine).Value = 2
                                                End If
                                            End If
                                        End If
                                        If DT.Rows(i).Item("CodeInv").ToString = 8 Then
                                            .Item(5, RLine).Value = "08"
                                        Else
                                            If DT.Rows(i).Item("CodeInv").ToString = 9 Then
                                                .Item(5, RLine).Value = "09"
                                            Else
                                                If DT.Rows(i).Item("CodeInv").ToString = 10 Then
                                                    .Item(5, RLine).Value = "10"
                                                End If
                                            End If
                                        End If
                                    End If
                                    ' Extra from MySQL keeps the block's payment label and code,
                                    ' the same as in the SQL Server and Access branches.
                                    If Math.Round(MyDR.Item("SSolOther"), Users_Digits) <> 0 Then
                                        .RowCount = .RowCount + 1
                                        RLine = .RowCount - 1
                                        .Item(0, RLine).Value = DT.Rows(i).Item("SCodeInv").ToString
                                        .Item(2, RLine).Value = Math.Round(MyDR.Item("SSolOther"), Users_Digits)
                                        .Item(3, RLine).Value = 0
                                        .Item(1, RLine).Value = "Extra"
                                        If DT.Rows(i).Item("PayE").ToString = "Cash" Then
                                            .Item(4, RLine).Value = "Cash"
                                            .Item(6, RLine).Value = 0
                                        Else
                                            If DT.Rows(i).Item("PayE").ToString = "Credit" Then
                                                .Item(4, RLine).Value = "Credit Card"
                                                .Item(6, RLine).Value = 1
                                            Else
                                                If DT.Rows(i).Item("PayE").ToString = "Debit" Then
                                                    .Item(4, RLine).Value = "Credit"
                                                    .Item(6, RLine).Value = 2
                                                End If
                                            End If
                                        End If
                                        If DT.Rows(i).Item("CodeInv").ToString = 8 Then
                                            .Item(5, RLine).Value = "08"
                                        Else
                                            If DT.Rows(i).Item("CodeInv").ToString = 9 Then
                                                .Item(5, RLine).Value = "09"
                                            Else
                                                If DT.Rows(i).Item("CodeInv").ToString = 10 Then
                                                    .Item(5, RLine).Value = "10"
                                                End If
                                            End If
                                        End If
                                    End If
                                    ' Cash Paid for MySQL appears only for Debit blocks whose
                                    ' rounded SolD sum is not 0.
                                    If Math.Round(MyDR.Item("SSolD"), Users_Digits) <> 0 And DT.Rows(i).Item("PayE").ToString = "Debit" Then
                                        Val1 = Math.Round(MyDR.Item("SSolD"), Users_Digits)
                                        .RowCount = .RowCount + 1
                                        RLine = .RowCount - 1
                                        .Item(0, RLine).Value = DT.Rows(i).Item("SCodeInv").ToString
                                        .Item(2, RLine).Value = Val1
                                        .Item(3, RLine).Value = 0
                                        .Item(1, RLine).Value = "Cash Paid"
                                        .Item(4, RLine).Value = "Cash"
                                        .Item(6, RLine).Value = 0
                                        If DT.Rows(i).Item("CodeInv").ToString = 8 Then
                                            .Item(5, RLine).Value = "08"
                                        Else
                                            If DT.Rows(i).Item("CodeInv").ToString = 9 Then
                                                .Item(5, RLine).Value = "09"
                                            Else
                                                If DT.Rows(i).Item("CodeInv").ToString = 10 Then
                                                    .Item(5, RLine).Value = "10"
                                                End If
                                            End If
                                        End If
                                    End If
                                    ' Credit Card Paid follows the same rule: it needs a Debit
                                    ' block and a Credit sum that does not round to 0.
                                    If Math.Round(MyDR.Item("Credit"), Users_Digits) <> 0 And DT.Rows(i).Item("PayE").ToString = "Debit" Then
                                        Val2 = Math.Round(MyDR.Item("Credit"), Users_Digits)
                                        .RowCount = .RowCount + 1
                                        RLine = .RowCount - 1
                                        .Item(0, RLine).Value = DT.Rows(i).Item("SCodeInv").ToString
                                        .Item(2, RLine).Value = Val2
                                        .Item(3, RLine).Value = 0
                                        .Item(1, RLine).Value = "Credit Card Paid"
                                        .Item(4, RLine).Value = "Credit Card"
                                        .Item(6, RLine).Value = 1
                                        If DT.Rows(i).Item("CodeInv").ToString = 8 Then
                                            .Item(5, RLine).Value = "08"
                                        Else
                                            If DT.Rows(i).Item("CodeInv").ToString = 9 Then
                                                .Item(5, RLine).Value = "09"
                                            Else
                                                If DT.Rows(i).Item("CodeInv").ToString = 10 Then
                                                    .Item(5, RLine).Value = "10"
                                                End If
                                            End If
                                        End If
                                    End If
                                    ' UnPaid is taken from the Debit alias and written with the
                                    ' Credit label and payment code 2.
                                    If Math.Round(MyDR.Item("Debit"), Users_Digits) <> 0 And DT.Rows(i).Item("PayE").ToString = "Debit" Then
                                        Val3 = Math.Round(MyDR.Item("Debit"), Users_Digits)
                                        .RowCount = .RowCount + 1
                                        RLine = .RowCount - 1
                                        .Item(0, RLine).Value = DT.Rows(i).Item("SCodeInv").ToString
                                        .Item(2, RLine).Value = Val3
                                        .Item(3, RLine).Value = 0
                                        .Item(1, RLine).Value = "UnPaid"
                                        .Item(4, RLine).Value = "Credit"
                                        .Item(6, RLine).Value = 2
                                        If DT.Rows(i).Item("CodeInv").ToString = 8 Then
                                            .Item(5, RLine).Value = "08"
                                        Else
                                            If DT.Rows(i).Item("CodeInv").ToString = 9 Then
                                                .Item(5, RLine).Value = "09"
                                            Else
                                                If DT.Rows(i).Item("CodeInv").ToString = 10 Then
                                                    .Item(5, RLine).Value = "10"
                                                End If
                                            End If
                                        End If
                                    End If
                                    ' MyDR is closed here for each closing block. A block that
                                    ' does not close opens no reader, so nothing is left open
                                    ' between rows.
                                    MyDR.Close()
                                End If
                            End If
                        End If
                    End If
                    '
                    '======= Next ===========
                    '
                Next

                ' DT is emptied so that the next call to Ref starts with no rows.
                DT.Clear()
            End If

            ' This clears every table in DS, including ACC_S.
            DS.Clear()
            ' Is_SP goes back to True only after the grid is complete. Ref_Err sets it as well, so
            ' Ref never exits with Is_SP False.
            Is_SP = True

        End With

        ' These run after either branch, and also when nothing was found.
        S_Enabled()

        ' SumNumbers runs last, after S_Enabled, on the grid as it stands: filled, or empty when
        ' nothing matched.
        SumNumbers()
        ' Exit Sub keeps the normal path from falling into the error handler below.
        Exit Sub
' The handler is reached from any failing step in either branch, possibly with a reader still open
' and the grid half filled.
Ref_Err:
        ' Each shared reader is closed only if it exists and is still open. The commands on these
        ' connections are reused by later calls, which cannot run while a reader stays open.
        If GDR IsNot Nothing AndAlso Not GDR.IsClosed Then GDR.Close()
        If AccessDR IsNot Nothing AndAlso Not AccessDR.IsClosed Then AccessDR.Close()
        If MyDR IsNot Nothing AndAlso Not MyDR.IsClosed Then MyDR.Close()
        ' Err.Description is shown before the cleanup, so the message reports the error that sent
        ' control here.
        MsgBox(Err.Description)
        ' DT is cleared here as well as DG and DS, so the next Ref starts with an empty DT and
        ' DT.Load does not add to rows left behind by the failed call.
        DG.Rows.Clear() : DT.Clear() : DS.Clear() : Is_SP = True
        ' The error path ends with the same two calls as the normal path, so both see an empty
        ' grid after a failure.
        S_Enabled()
        SumNumbers()
    End Sub

End Class
