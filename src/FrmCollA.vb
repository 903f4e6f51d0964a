' Merges sales invoices of one invoice kind (CodeInv) dated within F_Date to T_Date. Invoices that
' agree on Money, SolM, Code, TPay, SalesMan, PayE, Date, SP and Send are folded into the first of
' their group in Date, NumB order. CmdOk_Click loads the candidate list into DS, seeds the
' class-level totals from one invoice and calls Collecting. Collecting loads the matching invoices
' into DS1, moves or sums their Stock_G lines, ACC_E entries and Stock_D rows into the target,
' adds up their totals and deletes them. After a merge, CmdOk_Click writes the totals back,
' reloads the list and starts again from the first invoice; each database type gets its own query
' text.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
Public Class FrmCollA
    '*************************************************
    Dim DS As New DataSet, DS1 As New DataSet
    ''' <summary>
    ''' Set again from FoFo in the Load handler, so each opening of the form filters on the current
    ''' value.
    ''' </summary>
    Dim CodeInv As Byte = FoFo
    '*************************************************
    Dim Adapt As New SqlDataAdapter
    Dim AAdapt As New OleDbDataAdapter
    Dim MAdapt As New MySqlDataAdapter
    '*************************************************
    Dim D_Maden, D_Daen As Double
    Dim F_Total, F_SolNet, F_SolH, F_SolOther, F_SolD As Double, F_SolPay, F_SolRet, F_MVAT, F_PayTime, F_Payment As Double
    ' The run's first error: it ends the run and is shown at the end.
    Dim Coll_Err As String = ""
    '*************************************************
    Private Function SqlText(ByVal Value As String) As String
        If DatabaseType = DatabaseTypes.MySql Then Return MySqlHelper.EscapeString(Value)
        Return Value.Replace("'", "''")
    End Function
    '*************************************************
    '*************************************************
    Private Function Collecting(ByVal i As Integer) As Boolean
        ' A failing statement stops the merge before the invoice being absorbed is deleted, and
        ' Coll_Err keeps its error. True can be returned when an earlier invoice was absorbed.
        On Error GoTo Collecting_Err
        ' Stays False when no other invoice matches, which tells the caller to move on to the next
        ' invoice.
        Collecting = False
        Dim Sql As String
        ' Matching filter for row i; the Number <> test keeps the target invoice from matching
        ' itself. Date, SP and Send are appended per database because their literal syntax
        ' differs.
        Sql = " Where [CodeInv] = " & CodeInv & " And [Number] <> " & DS.Tables("Stock_F").Rows(i)("Number").ToString _
            & " And [Money] = '" & SqlText(DS.Tables("Stock_F").Rows(i)("Money").ToString) _
            & "' And [SolM] = " & DS.Tables("Stock_F").Rows(i)("SolM").ToString _
            & " And [Code] = '" & SqlText(DS.Tables("Stock_F").Rows(i)("Code").ToString) _
            & "' And [TPay] = '" & SqlText(DS.Tables("Stock_F").Rows(i)("TPay").ToString) _
            & "' And [SalesMan] = '" & SqlText(DS.Tables("Stock_F").Rows(i)("SalesMan").ToString) _
            & "' And [PayE] ='" & SqlText(DS.Tables("Stock_F").Rows(i)("PayE").ToString) & "'"
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' SQL Server compares the bit columns with quoted 'True' or 'False' text and dates in
            ' quotes, while Access wraps dates in # and takes bare True or False.
            Adapt = New SqlDataAdapter("SELECT * FROM [Stock_F]" & Sql & " And [Date] = '" & Format(CDate(DS.Tables("Stock_F").Rows(i)("Date").ToString), R_Date) _
                & "' And [SP] = '" & CBool(DS.Tables("Stock_F").Rows(i)("SP").ToString) & "' And [Send] = '" & CBool(DS.Tables("Stock_F").Rows(i)("Send").ToString) & "' Order By [Date], [NumB]", GSQLConnection)
            Adapt.Fill(DS1, "Stock_F")
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_F]" & Sql & " And [Date] = #" & Format(CDate(DS.Tables("Stock_F").Rows(i)("Date").ToString), R_Date) _
                & "# And [SP] = " & CBool(DS.Tables("Stock_F").Rows(i)("SP").ToString) & " And [Send] = " & CBool(DS.Tables("Stock_F").Rows(i)("Send").ToString) & " Order By [Date], [NumB]", AccessConnection)
            AAdapt.Fill(DS1, "Stock_F")
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            ' The shared filter is written with bracketed names and passed through Replace_MySql,
            ' while the rest of this query already uses bare names.
            MAdapt = New MySqlDataAdapter("SELECT * FROM Stock_F" & Replace_MySql(Sql) & " And Date = '" & Format(CDate(DS.Tables("Stock_F").Rows(i)("Date").ToString), R_Date) _
    & "' And SP = " & CBool(DS.Tables("Stock_F").Rows(i)("SP").ToString) & " And Send = " & CBool(DS.Tables("Stock_F").Rows(i)("Send").ToString) & " Order By Date, NumB", MySQLConnection)
            MAdapt.Fill(DS1, "Stock_F")
        End If
        '-------------------------------
        Dim k As Integer, j As Integer, l As Integer
        ' Each row here is one invoice to absorb into row i of DS; a row's details are all moved
        ' or merged before the row is deleted.
        For l = 0 To DS1.Tables("Stock_F").Rows.Count - 1
            Collecting = True
            '*************************************************
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' Loads the absorbed invoice's item lines by Number and its accounting header
                ' (ACC_D) and entries (ACC_E) by NumRec.
                Adapt = New SqlDataAdapter("SELECT * FROM [Stock_G] Where [Number] = " & DS1.Tables("Stock_F").Rows(l)("Number").ToString & " Order By [Num]", GSQLConnection)
                Adapt.Fill(DS1, "Stock_G")
                Adapt = New SqlDataAdapter("SELECT * FROM [ACC_D] Where [Number] = " & DS1.Tables("Stock_F").Rows(l)("NumRec").ToString, GSQLConnection)
                Adapt.Fill(DS1, "ACC_D")
                Adapt = New SqlDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & DS1.Tables("Stock_F").Rows(l)("NumRec").ToString & " Order By [Num]", GSQLConnection)
                Adapt.Fill(DS1, "ACC_E")
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_G] Where [Number] = " & DS1.Tables("Stock_F").Rows(l)("Number").ToString & " Order By [Num]", AccessConnection)
                AAdapt.Fill(DS1, "Stock_G")
                AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_D] Where [Number] = " & DS1.Tables("Stock_F").Rows(l)("NumRec").ToString, AccessConnection)
                AAdapt.Fill(DS1, "ACC_D")
                AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & DS1.Tables("Stock_F").Rows(l)("NumRec").ToString & " Order By [Num]", AccessConnection)
                AAdapt.Fill(DS1, "ACC_E")
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MAdapt = New MySqlDataAdapter("SELECT * FROM Stock_G Where Number = " & DS1.Tables("Stock_F").Rows(l)("Number").ToString & " Order By Num", MySQLConnection)
                MAdapt.Fill(DS1, "Stock_G")
                MAdapt = New MySqlDataAdapter("SELECT * FROM ACC_D Where Number = " & DS1.Tables("Stock_F").Rows(l)("NumRec").ToString, MySQLConnection)
                MAdapt.Fill(DS1, "ACC_D")
                MAdapt = New MySqlDataAdapter("SELECT * FROM ACC_E Where Number = " & DS1.Tables("Stock_F").Rows(l)("NumRec").ToString & " Order By Num", MySQLConnection)
                MAdapt.Fill(DS1, "ACC_E")
            End If
            '*************************************************
            '*************************************************
            For k = 0 To DS1.Tables("Stock_G").Rows.Count - 1
                ' Looks for an item line on the target invoice with the same Stock, Code, Type,
                ' TypeE, UPrice and Gather; only such a line can absorb this one by summing.
                Sql = " Where [Number] = " & DS.Tables("Stock_F").Rows(i)("Number").ToString & " And [Stock] = '" & SqlText(DS1.Tables("Stock_G").Rows(k)("Stock").ToString) _
                       & "' And [Code] = '" & SqlText(DS1.Tables("Stock_G").Rows(k)("Code").ToString) _
                       & "' And [Type] = '" & SqlText(DS1.Tables("Stock_G").Rows(k)("Type").ToString) _
                       & "' And [TypeE] = '" & SqlText(DS1.Tables("Stock_G").Rows(k)("TypeE").ToString) _
                       & "' And [UPrice] = " & DS1.Tables("Stock_G").Rows(k)("UPrice").ToString
                If DatabaseType = DatabaseTypes.SQLServer Then
                    Sql = Sql & " And Gather = '" & CBool(DS1.Tables("Stock_G").Rows(k)("Gather").ToString) & "'"
                    Adapt = New SqlDataAdapter("SELECT * FROM [Stock_G]" & Sql, GSQLConnection)
                    Adapt.Fill(DS, "Stock_G")
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    Sql = Sql & " And Gather = " & CBool(DS1.Tables("Stock_G").Rows(k)("Gather").ToString)
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_G]" & Sql, AccessConnection)
                    AAdapt.Fill(DS, "Stock_G")
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    ' For MySQL the converted filter is kept in Sql, so the update below reuses it
                    ' with the same syntax.
                    Sql = Replace_MySql(Sql) & " And Gather = " & CBool(DS1.Tables("Stock_G").Rows(k)("Gather").ToString)
                    MAdapt = New MySqlDataAdapter("SELECT * FROM Stock_G" & Sql, MySQLConnection)
                    MAdapt.Fill(DS, "Stock_G")
                End If
                '*************************************************
                '*************************************************
                If DS.Tables("Stock_G").Rows.Count > 0 Then
                    CardG_Qty = Math.Round(Val(DS1.Tables("Stock_G").Rows(k)("Qty").ToString) + Val(DS.Tables("Stock_G").Rows(0)("Qty").ToString), Users_Digits)
                    CardG_Total = Math.Round(Val(DS1.Tables("Stock_G").Rows(k)("Total").ToString) + Val(DS.Tables("Stock_G").Rows(0)("Total").ToString), Users_Digits)
                    CardG_Maden = Math.Round(Val(DS1.Tables("Stock_G").Rows(k)("TVAT").ToString) + Val(DS.Tables("Stock_G").Rows(0)("TVAT").ToString), Users_Digits)
                    CardG_Daen = Math.Round(Val(DS1.Tables("Stock_G").Rows(k)("SolRet").ToString) + Val(DS.Tables("Stock_G").Rows(0)("SolRet").ToString), Users_Digits)
                    Data_UpDate("Stock_G", "[Qty] = " & CardG_Qty & ", [Total] = " & CardG_Total & ", [TVAT] = " & CardG_Maden & ", [SolRet] = " & CardG_Daen, Sql & " And [Num] = " & DS.Tables("Stock_G").Rows(0)("Num").ToString)
                Else
                    ' With no matching line, the line is moved to the target invoice and numbered
                    ' after its existing lines. If the target had 4 lines, NumP starts at 5, so
                    ' moved lines become 5, 6 and so on.
                    Data_UpDate("Stock_G", "[Number] = " & DS.Tables("Stock_F").Rows(i)("Number").ToString & ", [Num] = " & NumP, " Where [Number] = " & DS1.Tables("Stock_G").Rows(k)("Number").ToString & " And [Num] = " & DS1.Tables("Stock_G").Rows(k)("Num").ToString)
                    ' Stock_D rows of the moved line follow it to the target invoice. Without
                    ' this, the Stock_D delete by NumInv below would remove them.
                    Data_UpDate("Stock_D", "[NumInv] = " & DS.Tables("Stock_F").Rows(i)("Number").ToString, " Where [NumInv] = " & DS1.Tables("Stock_G").Rows(k)("Number").ToString & " And CodeB = '" & SqlText(DS1.Tables("Stock_G").Rows(k)("Code").ToString) & "' And [Type] = '" & SqlText(DS1.Tables("Stock_G").Rows(k)("Type").ToString) & "'")
                    NumP += 1
                End If
                '*************************************************
                '*************************************************
                DS.Tables("Stock_G").Clear()
                '*************************************************
            Next k
            ' Cleared so the next absorbed invoice's lines are not appended to this one's.
            DS1.Tables("Stock_G").Clear()
            '*************************************************
            '*************************************************
            For j = 0 To DS1.Tables("ACC_E").Rows.Count - 1
                ' Matches an entry of the target's accounting record by Code and Num; a found
                ' entry absorbs the amounts, otherwise the entry itself is moved.
                Sql = " Where [Number] = " & DS.Tables("Stock_F").Rows(i)("NumRec").ToString & " And [Code] = '" & SqlText(DS1.Tables("ACC_E").Rows(j)("Code").ToString) & "' And [Num] = " & DS1.Tables("ACC_E").Rows(j)("Num").ToString
                If DatabaseType = DatabaseTypes.SQLServer Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [ACC_E]" & Sql, GSQLConnection)
                    Adapt.Fill(DS, "ACC_E")
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_E]" & Sql, AccessConnection)
                    AAdapt.Fill(DS, "ACC_E")
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    Sql = Replace_MySql(Sql)
                    MAdapt = New MySqlDataAdapter("SELECT * FROM ACC_E" & Sql, MySQLConnection)
                    MAdapt.Fill(DS, "ACC_E")
                End If
                If DS.Tables("ACC_E").Rows.Count > 0 Then
                    CardG_Maden = Math.Round(Val(DS1.Tables("ACC_E").Rows(j)("Maden").ToString) + Val(DS.Tables("ACC_E").Rows(0)("Maden").ToString), Users_Digits)
                    CardG_Daen = Math.Round(Val(DS1.Tables("ACC_E").Rows(j)("Daen").ToString) + Val(DS.Tables("ACC_E").Rows(0)("Daen").ToString), Users_Digits)
                    ' Sums the debit and credit sides into the matched entry, using the same
                    ' filter, so that row is the one updated.
                    Data_UpDate("ACC_E", "[Maden] = " & CardG_Maden & ", [Daen] = " & CardG_Daen, Sql)
                Else
                    ' Re-pointing the entry to the target's NumRec keeps it out of the ACC_E
                    ' delete below, which removes only entries still under the absorbed NumRec.
                    Data_UpDate("ACC_E", "[Number] = " & DS.Tables("Stock_F").Rows(i)("NumRec").ToString, " Where [Number] = " & DS1.Tables("ACC_E").Rows(j)("Number").ToString & " And [Num] = " & DS1.Tables("ACC_E").Rows(j)("Num").ToString)
                End If
                DS.Tables("ACC_E").Clear()
            Next j
            DS1.Tables("ACC_E").Clear()
            '*************************************************
            D_Daen = Math.Round(D_Daen + Val(DS1.Tables("ACC_D").Rows(0)("Daen").ToString), Users_Digits)
            D_Maden = Math.Round(D_Maden + Val(DS1.Tables("ACC_D").Rows(0)("Maden").ToString), Users_Digits)
            DS1.Tables("ACC_D").Clear()
            ' Each absorbed invoice counts as one more payment on the target.
            F_PayTime += 1
            F_SolH = Math.Round(F_SolH + Val(DS1.Tables("Stock_F").Rows(l)("SolH").ToString), Users_Digits)
            F_SolD = Math.Round(F_SolD + Val(DS1.Tables("Stock_F").Rows(l)("SolD").ToString), Users_Digits)
            F_MVAT = Math.Round(F_MVAT + Val(DS1.Tables("Stock_F").Rows(l)("MVAT").ToString), Users_Digits)
            F_Total = Math.Round(F_Total + Val(DS1.Tables("Stock_F").Rows(l)("Total").ToString), Users_Digits)
            F_SolNet = Math.Round(F_SolNet + Val(DS1.Tables("Stock_F").Rows(l)("SolNet").ToString), Users_Digits)
            F_SolPay = Math.Round(F_SolPay + Val(DS1.Tables("Stock_F").Rows(l)("SolPay").ToString), Users_Digits)
            F_SolRet = Math.Round(F_SolRet + Val(DS1.Tables("Stock_F").Rows(l)("SolRet").ToString), Users_Digits)
            F_Payment = Math.Round(F_Payment + Val(DS1.Tables("Stock_F").Rows(l)("Payment").ToString), Users_Digits)
            F_SolOther = Math.Round(F_SolOther + Val(DS1.Tables("Stock_F").Rows(l)("SolOther").ToString), Users_Digits)
            ' Deletes run only after all moves, so they remove just what was merged by summing or
            ' never moved. The Stock_F row goes last, once its details are gone.
            Data_Delete("ACC_D", " Where [Number] = " & DS1.Tables("Stock_F").Rows(l)("NumRec").ToString)
            Data_Delete("ACC_E", " Where [Number] = " & DS1.Tables("Stock_F").Rows(l)("NumRec").ToString)
            ' Removes Stock_D rows with NumInv 0 and an empty CodeA whose UPrice column equals the
            ' absorbed invoice's NumRec.
            Data_Delete("Stock_D", " Where [NumInv] = 0 And [CodeA] = '' And [UPrice] = " & DS1.Tables("Stock_F").Rows(l)("NumRec").ToString)
            Data_Delete("Stock_D", " Where [NumInv] = " & DS1.Tables("Stock_F").Rows(l)("Number").ToString)
            Data_Delete("Stock_G", " Where [Number] = " & DS1.Tables("Stock_F").Rows(l)("Number").ToString)
            Data_Delete("Stock_F", " Where [Number] = " & DS1.Tables("Stock_F").Rows(l)("Number").ToString)
            ' The bar counts invoices handled; CmdOk_Click resets it when it reloads the list.
            Bar1.Value = Bar1.Value + 1
            System.Windows.Forms.Application.DoEvents()
        Next l
        ' Empties every DS1 table so the next call starts with no rows from this one.
        DS1.Clear()
        Exit Function
Collecting_Err:
        ' The absorbed invoice in progress keeps whatever was already moved or summed, because its
        ' deletes had not run yet.
        Coll_Err = Err.Description
        DS1.Clear()
    End Function
    '*************************************************
    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        On Error GoTo CmdOk_Err
        ' Nothing is read or changed unless the user confirms the question.
        If MsgBox(LMessage(34), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            ' The database connection is opened for the whole run and closed once the loop ends.
            Me.Cursor = Cursors.WaitCursor : Open_Net()
            CmdOk.Enabled = False : CmdCancel.Enabled = False
            Dim j As Integer, i As Integer
            If DatabaseType = DatabaseTypes.SQLServer Then
                Adapt = New SqlDataAdapter("SELECT * FROM [Stock_F] Where [Date] >= '" & Format(F_Date, R_Date) & "' And [Date] <= '" & Format(T_Date, R_Date) & "' And [CodeInv] = " & CodeInv & " Order By [Date], [NumB]", GSQLConnection)
                Adapt.Fill(DS, "Stock_F")
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_F] Where [Date] >= #" & Format(F_Date, R_Date) & "# And [Date] <= #" & Format(T_Date, R_Date) & "# And [CodeInv] = " & CodeInv & " Order By [Date], [NumB]", AccessConnection)
                AAdapt.Fill(DS, "Stock_F")
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MAdapt = New MySqlDataAdapter("SELECT * FROM Stock_F Where Date >= '" & Format(F_Date, R_Date) & "' And Date <= '" & Format(T_Date, R_Date) & "' And CodeInv = " & CodeInv & " Order By Date, NumB", MySQLConnection)
                MAdapt.Fill(DS, "Stock_F")
            End If
            j = DS.Tables("Stock_F").Rows.Count
            Bar1.Maximum = j : i = 0
            ' Runs until every invoice in the list has been checked with no merge, or until an
            ' error has been recorded.
            Do Until i > j - 1 Or Coll_Err <> ""
                If DatabaseType = DatabaseTypes.SQLServer Then
                    ' The target's ACC_D and Stock_G rows are loaded only to seed the totals and
                    ' NumP, then cleared before Collecting reuses those tables for its lookups.
                    Adapt = New SqlDataAdapter("SELECT * FROM [ACC_D] Where [Number] = " & DS.Tables("Stock_F").Rows(i)("NumRec").ToString, GSQLConnection)
                    Adapt.Fill(DS, "ACC_D")
                    Adapt = New SqlDataAdapter("SELECT * FROM [Stock_G] Where [Number] = " & DS.Tables("Stock_F").Rows(i)("Number").ToString, GSQLConnection)
                    Adapt.Fill(DS, "Stock_G")
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_D] Where [Number] = " & DS.Tables("Stock_F").Rows(i)("NumRec").ToString, AccessConnection)
                    AAdapt.Fill(DS, "ACC_D")
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_G] Where [Number] = " & DS.Tables("Stock_F").Rows(i)("Number").ToString, AccessConnection)
                    AAdapt.Fill(DS, "Stock_G")
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MAdapt = New MySqlDataAdapter("SELECT * FROM ACC_D Where Number = " & DS.Tables("Stock_F").Rows(i)("NumRec").ToString, MySQLConnection)
                    MAdapt.Fill(DS, "ACC_D")
                    MAdapt = New MySqlDataAdapter("SELECT * FROM Stock_G Where Number = " & DS.Tables("Stock_F").Rows(i)("Number").ToString, MySQLConnection)
                    MAdapt.Fill(DS, "Stock_G")
                End If
                ' New lines moved onto this invoice are numbered from here.
                NumP = DS.Tables("Stock_G").Rows.Count + 1
                ' Rows(0) assumes the invoice has an ACC_D row; if it has none, the error handler
                ' records the error and the loop stops at its next test.
                D_Daen = Val(DS.Tables("ACC_D").Rows(0)("Daen").ToString)
                D_Maden = Val(DS.Tables("ACC_D").Rows(0)("Maden").ToString)
                F_SolH = Val(DS.Tables("Stock_F").Rows(i)("SolH").ToString)
                F_SolD = Val(DS.Tables("Stock_F").Rows(i)("SolD").ToString)
                F_MVAT = Val(DS.Tables("Stock_F").Rows(i)("MVAT").ToString)
                F_Total = Val(DS.Tables("Stock_F").Rows(i)("Total").ToString)
                F_SolNet = Val(DS.Tables("Stock_F").Rows(i)("SolNet").ToString)
                F_SolPay = Val(DS.Tables("Stock_F").Rows(i)("SolPay").ToString)
                F_SolRet = Val(DS.Tables("Stock_F").Rows(i)("SolRet").ToString)
                F_Payment = Val(DS.Tables("Stock_F").Rows(i)("Payment").ToString)
                F_SolOther = Val(DS.Tables("Stock_F").Rows(i)("SolOther").ToString)
                ' If the invoice was last paid on the chosen FPay date, its stored PayTime is kept
                ' and incremented. Otherwise the count restarts at 1 and FPay is saved at once,
                ' even if nothing is merged.
                If Format(CDate(DS.Tables("Stock_F").Rows(i)("LastDate").ToString), R_Date) = Format(FPay.Value, R_Date) Then
                    F_PayTime = Val(DS.Tables("Stock_F").Rows(i)("PayTime").ToString)
                Else
                    F_PayTime = 1
                    Data_UpDate("Stock_F", "[PayTime] = " & F_PayTime & ", [FPay] = '" & Format(FPay.Value, S_Date) & "'", " Where [Number] = " & DS.Tables("Stock_F").Rows(i)("Number").ToString)
                End If
                ' Without these clears, Collecting would find the target's own rows at Rows(0) and
                ' take them for a matching line.
                DS.Tables("Stock_G").Clear()
                DS.Tables("ACC_D").Clear()
                ' True means at least one invoice was absorbed, so the target's totals are
                ' rewritten and the row indexes in DS are no longer valid.
                If Collecting(i) Then
                    Data_UpDate("ACC_D", "[Maden] = " & D_Maden & ", [Daen] = " & D_Daen, " Where [Number] = " & DS.Tables("Stock_F").Rows(i)("NumRec").ToString)
                    Data_UpDate("Stock_F", "[Total] = " & F_Total & ", [SolNet] = " & F_SolNet & ", [SolH] = " & F_SolH _
                        & ", [SolOther] = " & F_SolOther _
                        & ", [SolD] = " & F_SolD & ", [SolPay] = " & F_SolPay & ", [SolRet] = " & F_SolRet _
                        & ", [MVAT] = " & F_MVAT & ", [Payment] = " & F_Payment & ", [PayTime] = " & F_PayTime & ", [FPay] = '" & Format(FPay.Value, S_Date) _
                        & "', Discount = 0", " Where [Number] = " & DS.Tables("Stock_F").Rows(i)("Number").ToString)
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        ' The list is reloaded because absorbed invoices were deleted, and the
                        ' scan restarts at 0. Example: A, B, C where A and C match; A absorbs C,
                        ' the reload gives A and B, A finds no match now, and the scan goes on to
                        ' B.
                        Adapt = New SqlDataAdapter("SELECT * FROM [Stock_F] Where [Date] >= '" & Format(F_Date, R_Date) & "' And [Date] <= '" & Format(T_Date, R_Date) & "' And [CodeInv] = " & CodeInv & " Order By [Date], [NumB]", GSQLConnection)
                        DS.Clear()
                        Adapt.Fill(DS, "Stock_F")
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_F] Where [Date] >= #" & Format(F_Date, R_Date) & "# And [Date] <= #" & Format(T_Date, R_Date) & "# And [CodeInv] = " & CodeInv & " Order By [Date], [NumB]", AccessConnection)
                        DS.Clear()
                        AAdapt.Fill(DS, "Stock_F")
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MAdapt = New MySqlDataAdapter("SELECT * FROM Stock_F Where Date >= '" & Format(F_Date, R_Date) & "' And Date <= '" & Format(T_Date, R_Date) & "' And CodeInv = " & CodeInv & " Order By Date, NumB", MySQLConnection)
                        DS.Clear()
                        MAdapt.Fill(DS, "Stock_F")
                    End If
                    j = DS.Tables("Stock_F").Rows.Count : Bar1.Maximum = j : Bar1.Value = 0 : i = 0
                Else
                    ' No match for this invoice, so the scan moves to the next one; DoEvents lets
                    ' the progress bar repaint.
                    Bar1.Value = Bar1.Value + 1 : i += 1
                    System.Windows.Forms.Application.DoEvents()
                End If
            Loop
            DS.Clear()
            Close_Net() : Me.Cursor = Cursors.Default
            ' PassGo is set True after every confirmed run, whether or not an error occurred.
            PassGo = True : CmdOk.Enabled = True
            If Coll_Err <> "" Then MsgBox(Coll_Err, MsgBoxStyle.Critical, STitle)
            CmdCancel.Enabled = True : Me.Close()
        End If
        Exit Sub
CmdOk_Err:
        ' Only the first error is kept. Resume Next continues after the failed statement, and the
        ' Do Until test then sees Coll_Err and ends the loop.
        If Coll_Err = "" Then Coll_Err = Err.Description
        Resume Next
    End Sub
    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        ' Closes without touching any data.
        Me.Close()
    End Sub
    Private Sub FrmCollA_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Resets the progress bar and PassGo, which stays False unless a confirmed run completes.
        Bar1.Value = 0 : PassGo = False
        CodeInv = FoFo
    End Sub
End Class
