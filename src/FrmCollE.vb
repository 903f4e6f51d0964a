Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient

''' <summary>
''' DS holds the period's invoice headers in table Stock_F plus the target invoice's lookups, and
''' DS1 holds the invoices matched to one target with their Stock_G, ACC_D and ACC_E rows;
''' Collecting and CmdOk_Click share both sets and all the running totals below.
''' </summary>
Public Class FrmCollE
    Dim DS As New DataSet
    Dim DS1 As New DataSet
    ''' <summary>
    ''' FrmCollE_Load reads FoFo again, so the value in force is the one present when the form
    ''' loads; every Stock_F query here filters on this CodeInv.
    ''' </summary>
    Dim CodeInv As Byte = FoFo

    ''' <summary>
    ''' One adapter per database kind, each replaced by a new one for every query; only the one
    ''' matching DatabaseType is used.
    ''' </summary>
    Dim Adapt As New SqlDataAdapter
    Dim AAdapt As New OleDbDataAdapter
    Dim MAdapt As New MySqlDataAdapter

    ''' <summary>
    ''' Running ACC_D totals for the target record: seeded from its own ACC_D row in CmdOk_Click,
    ''' then raised in Collecting by each absorbed record's Daen and Maden.
    ''' </summary>
    Dim D_Maden As Double
    Dim D_Daen As Double

    ''' <summary>
    ''' Running Stock_F header totals for the target invoice, seeded from its own row in
    ''' CmdOk_Click, summed in Collecting and written back only when at least one invoice was
    ''' absorbed.
    ''' </summary>
    Dim F_Total As Double
    Dim F_SolNet As Double
    Dim F_SolH As Double
    Dim F_SolOther As Double
    Dim F_SolD As Double
    Dim F_SolPay As Double
    Dim F_SolRet As Double
    Dim F_MVAT As Double
    ''' <summary>
    ''' Seeded from the target's PayTime or reset to 1, then raised by 1 for each absorbed invoice;
    ''' for example, reset to 1 with two matches it ends at 3.
    ''' </summary>
    Dim F_PayTime As Double
    Dim F_Payment As Double
    ' The run's first error: it ends the run and is shown at the end.
    Dim Coll_Err As String = ""

    ''' <summary>
    ''' Absorbs into DS.Stock_F row i every other invoice of the same CodeInv that agrees on Money,
    ''' SolM, Code, TPay, SalesMan, PayE, Date, SP and Send; it returns True once a match is being
    ''' processed, so False means nothing was merged and the caller moves to the next row.
    ''' </summary>
    Private Function Collecting(ByVal i As Integer) As Boolean
        ' A failing statement stops the merge before the invoice being absorbed is deleted, and
        ' Coll_Err keeps its error.
        On Error GoTo Collecting_Err
        Collecting = False
        ' Shared filter for the match query; text values have single quotes doubled so a value
        ' such as O'Neil stays inside its literal, and [Number] <> excludes the target itself.
        Dim str As String = " Where [CodeInv] = " & CodeInv & _
                            " And [Number] <> " & DS.Tables("Stock_F").Rows(i)("Number").ToString & _
                            " And [Money] = '" & DS.Tables("Stock_F").Rows(i)("Money").ToString.Replace("'", "''") & _
                            "' And [SolM] = " & DS.Tables("Stock_F").Rows(i)("SolM").ToString & _
                            " And [Code] = '" & DS.Tables("Stock_F").Rows(i)("Code").ToString.Replace("'", "''") & _
                            "' And [TPay] = '" & DS.Tables("Stock_F").Rows(i)("TPay").ToString.Replace("'", "''") & _
                            "' And [SalesMan] = '" & DS.Tables("Stock_F").Rows(i)("SalesMan").ToString.Replace("'", "''") & _
                            "' And [PayE] ='" & DS.Tables("Stock_F").Rows(i)("PayE").ToString.Replace("'", "''") & "'"
        ' The same query in three dialects: SQL Server gets the date and the True/False of SP and
        ' Send in quotes, Access gets the date between # signs and bare True/False, and MySQL
        ' receives the filter through Replace_MySql.
        If DatabaseType = DatabaseTypes.SQLServer Then
            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_F]" & str & _
                                                 " And [Date] = '" & Format(CDate(DS.Tables("Stock_F").Rows(i)("Date").ToString), R_Date) & _
                                                 "' And [SP] = '" & CBool(DS.Tables("Stock_F").Rows(i)("SP").ToString) & _
                                                 "' And [Send] = '" & CBool(DS.Tables("Stock_F").Rows(i)("Send").ToString) & _
                                                 "' Order By [Date], [NumB]", GSQLConnection)
            Adapt.Fill(DS1, "Stock_F")
        Else
            If DatabaseType = DatabaseTypes.Access Then
                AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_F]" & str & _
                                                 " And [Date] = #" & Format(CDate(DS.Tables("Stock_F").Rows(i)("Date").ToString), R_Date) & _
                                                 "# And [SP] = " & CBool(DS.Tables("Stock_F").Rows(i)("SP").ToString) & _
                                                 " And [Send] = " & CBool(DS.Tables("Stock_F").Rows(i)("Send").ToString) & _
                                                 " Order By [Date], [NumB]", AccessConnection)
                AAdapt.Fill(DS1, "Stock_F")
            Else
                If DatabaseType = DatabaseTypes.MySql Then
                    MAdapt = New MySqlDataAdapter("SELECT * FROM Stock_F" & Replace_MySql(str) & _
                                                 " And Date = '" & Format(CDate(DS.Tables("Stock_F").Rows(i)("Date").ToString), R_Date) & _
                                                 "' And SP = " & CBool(DS.Tables("Stock_F").Rows(i)("SP").ToString) & _
                                                 " And Send = " & CBool(DS.Tables("Stock_F").Rows(i)("Send").ToString) & _
                                                 " Order By Date, NumB", MySQLConnection)
                    MAdapt.Fill(DS1, "Stock_F")
                End If
            End If
        End If
        
        ' Each pass absorbs one matched invoice, taken in Date then NumB order; with no matches
        ' the loop body never runs and the function returns False.
        For i1 As Integer = 0 To DS1.Tables("Stock_F").Rows.Count - 1
            Collecting = True
            ' Loads the matched invoice's lines by its Number and its ACC_D and ACC_E rows by its
            ' NumRec; Fill appends, so these tables must be empty on entry, which the Clear calls
            ' below keep true.
            If DatabaseType = DatabaseTypes.SQLServer Then
                 ' Stock_G
                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_G]" & _
                                                    " Where [Number] = " & DS1.Tables("Stock_F").Rows(i1)("Number").ToString & _
                                                    " Order By [Num]", GSQLConnection)
                Adapt.Fill(DS1, "Stock_G")
                ' ACC_D
                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_D]" & _
                                                    " Where [Number] = " & DS1.Tables("Stock_F").Rows(i1)("NumRec").ToString, GSQLConnection)
                Adapt.Fill(DS1, "ACC_D")
                ' ACC_E
                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_E]" & _
                                                    " Where [Number] = " & DS1.Tables("Stock_F").Rows(i1)("NumRec").ToString & _
                                                    " Order By [Num]", GSQLConnection)
                Adapt.Fill(DS1, "ACC_E")
            Else
                If DatabaseType = DatabaseTypes.Access Then
                    ' Stock_G
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_G]" & _
                                                        " Where [Number] = " & DS1.Tables("Stock_F").Rows(i1)("Number").ToString & _
                                                        " Order By [Num]", AccessConnection)
                    AAdapt.Fill(DS1, "Stock_G")
                    ' ACC_D
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_D]" & _
                                                        " Where [Number] = " & DS1.Tables("Stock_F").Rows(i1)("NumRec").ToString, AccessConnection)
                    AAdapt.Fill(DS1, "ACC_D")
                    ' ACC_E
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_E]" & _
                                                        " Where [Number] = " & DS1.Tables("Stock_F").Rows(i1)("NumRec").ToString & _
                                                        " Order By [Num]", AccessConnection)
                    AAdapt.Fill(DS1, "ACC_E")
                Else
                    If DatabaseType = DatabaseTypes.MySql Then
                        ' Stock_G
                        MAdapt = New MySqlDataAdapter("SELECT * FROM Stock_G" & _
                                                            " Where Number = " & DS1.Tables("Stock_F").Rows(i1)("Number").ToString & _
                                                            " Order By Num", MySQLConnection)
                        MAdapt.Fill(DS1, "Stock_G")
                        ' ACC_D
                        MAdapt = New MySqlDataAdapter("SELECT * FROM ACC_D" & _
                                                            " Where Number = " & DS1.Tables("Stock_F").Rows(i1)("NumRec").ToString, MySQLConnection)
                        MAdapt.Fill(DS1, "ACC_D")
                        ' ACC_E
                        MAdapt = New MySqlDataAdapter("SELECT * FROM ACC_E" & _
                                                            " Where Number = " & DS1.Tables("Stock_F").Rows(i1)("NumRec").ToString & _
                                                            " Order By Num", MySQLConnection)
                        MAdapt.Fill(DS1, "ACC_E")
                    End If
                End If
            End If

            ' For each line of the matched invoice, looks for a line on the target invoice with
            ' the same Stock, Code, Type, TypeE, UPrice and Gather, to either add into it or move
            ' it over.
            For i2 As Integer = 0 To DS1.Tables("Stock_G").Rows.Count - 1
                ' Check Similarly
                str = " Where [Number] = " & DS.Tables("Stock_F").Rows(i)("Number").ToString & _
                      " And [Stock] = '" & DS1.Tables("Stock_G").Rows(i2)("Stock").ToString.Replace("'", "''") & _
                      "' And [Code] = '" & DS1.Tables("Stock_G").Rows(i2)("Code").ToString.Replace("'", "''") & _
                      "' And [Type] = '" & DS1.Tables("Stock_G").Rows(i2)("Type").ToString.Replace("'", "''") & _
                      "' And [TypeE] = '" & DS1.Tables("Stock_G").Rows(i2)("TypeE").ToString.Replace("'", "''") & _
                      "' And [UPrice] = " & DS1.Tables("Stock_G").Rows(i2)("UPrice").ToString
                If DatabaseType = DatabaseTypes.SQLServer Then
                    ' Gather is appended per dialect like SP and Send above; str is kept because
                    ' the update below reuses it as its WHERE clause.
                    str &= " And Gather = '" & CBool(DS1.Tables("Stock_G").Rows(i2)("Gather").ToString) & "'"
                    Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_G]" & str, GSQLConnection)
                    Adapt.Fill(DS, "Stock_G")
                Else
                    If DatabaseType = DatabaseTypes.Access Then
                        str &= " And Gather = " & CBool(DS1.Tables("Stock_G").Rows(i2)("Gather").ToString)
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_G]" & str, AccessConnection)
                        AAdapt.Fill(DS, "Stock_G")
                    Else
                        If DatabaseType = DatabaseTypes.MySql Then
                            str = Replace_MySql(str) & " And Gather = " & CBool(DS1.Tables("Stock_G").Rows(i2)("Gather").ToString)
                            MAdapt = New MySqlDataAdapter("SELECT * FROM Stock_G" & str, MySQLConnection)
                            MAdapt.Fill(DS, "Stock_G")
                        End If
                    End If
                End If
                ' When a twin line exists, its Qty, Total, TVAT and SolRet are summed into the
                ' first twin, rounded to Users_Digits, and that twin alone is updated by adding
                ' its Num to the filter; for example, Qty 2 moved onto Qty 5 leaves 7.
                If DS.Tables("Stock_G").Rows.Count > 0 Then
                    CardG_Qty = Math.Round(Val(DS1.Tables("Stock_G").Rows(i2)("Qty").ToString) + Val(DS.Tables("Stock_G").Rows(0)("Qty").ToString), Users_Digits)
                    CardG_Total = Math.Round(Val(DS1.Tables("Stock_G").Rows(i2)("Total").ToString) + Val(DS.Tables("Stock_G").Rows(0)("Total").ToString), Users_Digits)
                    CardG_Maden = Math.Round(Val(DS1.Tables("Stock_G").Rows(i2)("TVAT").ToString) + Val(DS.Tables("Stock_G").Rows(0)("TVAT").ToString), Users_Digits)
                    CardG_Daen = Math.Round(Val(DS1.Tables("Stock_G").Rows(i2)("SolRet").ToString) + Val(DS.Tables("Stock_G").Rows(0)("SolRet").ToString), Users_Digits)
                    ' CardG_Maden carries the TVAT sum and CardG_Daen the SolRet sum here; they
                    ' are reused for ACC_E below.
                    Data_UpDate("Stock_G", "[Qty] = " & CardG_Qty & _
                                            ", [Total] = " & CardG_Total & _
                                            ", [TVAT] = " & CardG_Maden & _
                                            ", [SolRet] = " & CardG_Daen, str & " And [Num] = " & DS.Tables("Stock_G").Rows(0)("Num").ToString)
                Else
                    ' With no twin, the line is re-keyed to the target invoice and given the next
                    ' free Num; NumP starts at the target's line count plus 1, so with 3 lines on
                    ' the target the first two moved lines become 4 and 5.
                    Data_UpDate("Stock_G", "[Number] = " & DS.Tables("Stock_F").Rows(i)("Number").ToString & _
                                            ", [Num] = " & NumP, " Where [Number] = " & DS1.Tables("Stock_G").Rows(i2)("Number").ToString & _
                                                                 " And [Num] = " & DS1.Tables("Stock_G").Rows(i2)("Num").ToString)
                    ' The Stock_D rows tied to the moved line, matched by the old invoice number,
                    ' CodeB and Type, are re-pointed to the target invoice so the later delete of
                    ' the old number leaves them alone.
                    Data_UpDate("Stock_D", "[NumInv] = " & DS.Tables("Stock_F").Rows(i)("Number").ToString, " Where [NumInv] = " & DS1.Tables("Stock_G").Rows(i2)("Number").ToString & _
                                                                                        " And CodeB = '" & DS1.Tables("Stock_G").Rows(i2)("Code").ToString.Replace("'", "''") & _
                                                                                        "' And [Type] = '" & DS1.Tables("Stock_G").Rows(i2)("Type").ToString.Replace("'", "''") & "'")
                    NumP += 1
                End If
                ' Fill appends, so the twin lookup table is emptied after each line; otherwise
                ' Rows(0) would still be an earlier line's twin.
                DS.Tables("Stock_G").Clear()
            Next
            ' Empties the matched invoice's lines before the next matched invoice is loaded into
            ' the same table.
            DS1.Tables("Stock_G").Clear()

            ' Check ACC_E
            For i2 As Integer = 0 To DS1.Tables("ACC_E").Rows.Count - 1
                ' Check Similarly
                str = " Where [Number] = " & DS.Tables("Stock_F").Rows(i)("NumRec").ToString & _
                    " And [Code] = '" & DS1.Tables("ACC_E").Rows(i2)("Code").ToString.Replace("'", "''") & _
                    "' And [Num] = " & DS1.Tables("ACC_E").Rows(i2)("Num").ToString
                ' Looks on the target record's ACC_E for a line with the same Code and Num; when
                ' found, Maden and Daen are summed into it, otherwise the line is re-keyed to the
                ' target's NumRec, keeping its Num.
                If DatabaseType = DatabaseTypes.SQLServer Then
                    Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_E]" & str, GSQLConnection)
                    Adapt.Fill(DS, "ACC_E")
                Else
                    If DatabaseType = DatabaseTypes.Access Then
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_E]" & str, AccessConnection)
                        AAdapt.Fill(DS, "ACC_E")
                    Else
                        If DatabaseType = DatabaseTypes.MySql Then
                            str = Replace_MySql(str)
                            MAdapt = New MySqlDataAdapter("SELECT * FROM ACC_E" & str, MySQLConnection)
                            MAdapt.Fill(DS, "ACC_E")
                        End If
                    End If
                End If
                If DS.Tables("ACC_E").Rows.Count > 0 Then
                    CardG_Maden = Math.Round(Val(DS1.Tables("ACC_E").Rows(i2)("Maden").ToString) + Val(DS.Tables("ACC_E").Rows(0)("Maden").ToString), Users_Digits)
                    CardG_Daen = Math.Round(Val(DS1.Tables("ACC_E").Rows(i2)("Daen").ToString) + Val(DS.Tables("ACC_E").Rows(0)("Daen").ToString), Users_Digits)
                    ' str already selects the single twin by Number, Code and Num, so it serves as
                    ' the update's WHERE clause.
                    Data_UpDate("ACC_E", "[Maden] = " & CardG_Maden & _
                                        ", [Daen] = " & CardG_Daen, str)
                Else
                    Data_UpDate("ACC_E", "[Number] = " & DS.Tables("Stock_F").Rows(i)("NumRec").ToString, " Where [Number] = " & DS1.Tables("ACC_E").Rows(i2)("Number").ToString & _
                                                                 " And [Num] = " & DS1.Tables("ACC_E").Rows(i2)("Num").ToString)
                End If
                ' Cleared per line for the same Fill-append reason as Stock_G above.
                DS.Tables("ACC_E").Clear()
            Next
            DS1.Tables("ACC_E").Clear()

            ' Calculate Daen and Maden
            D_Daen = Math.Round(D_Daen + Val(DS1.Tables("ACC_D").Rows(0)("Daen").ToString), Users_Digits)
            ' Rows(0) needs the matched record to have an ACC_D row; with none, the index error
            ' jumps to Collecting_Err and the run ends.
            D_Maden = Math.Round(D_Maden + Val(DS1.Tables("ACC_D").Rows(0)("Maden").ToString), Users_Digits)
            DS1.Tables("ACC_D").Clear()

            ' Calculate Sol ...
            F_PayTime += 1
            ' Each header column is summed separately and rounded to Users_Digits after every
            ' addition.
            F_SolH = Math.Round(F_SolH + Val(DS1.Tables("Stock_F").Rows(i1)("SolH").ToString), Users_Digits)
            F_SolD = Math.Round(F_SolD + Val(DS1.Tables("Stock_F").Rows(i1)("SolD").ToString), Users_Digits)
            F_MVAT = Math.Round(F_MVAT + Val(DS1.Tables("Stock_F").Rows(i1)("MVAT").ToString), Users_Digits)
            F_Total = Math.Round(F_Total + Val(DS1.Tables("Stock_F").Rows(i1)("Total").ToString), Users_Digits)
            F_SolNet = Math.Round(F_SolNet + Val(DS1.Tables("Stock_F").Rows(i1)("SolNet").ToString), Users_Digits)
            F_SolPay = Math.Round(F_SolPay + Val(DS1.Tables("Stock_F").Rows(i1)("SolPay").ToString), Users_Digits)
            F_SolRet = Math.Round(F_SolRet + Val(DS1.Tables("Stock_F").Rows(i1)("SolRet").ToString), Users_Digits)
            F_Payment = Math.Round(F_Payment + Val(DS1.Tables("Stock_F").Rows(i1)("Payment").ToString), Users_Digits)
            F_SolOther = Math.Round(F_SolOther + Val(DS1.Tables("Stock_F").Rows(i1)("SolOther").ToString), Users_Digits)

            ' Removes what is left of the matched invoice, child tables before its Stock_F header;
            ' lines already moved carry the target's keys and are not hit by these filters.
            Data_Delete("ACC_D", " Where [Number] = " & DS1.Tables("Stock_F").Rows(i1)("NumRec").ToString)
            Data_Delete("ACC_E", " Where [Number] = " & DS1.Tables("Stock_F").Rows(i1)("NumRec").ToString)
            ' Stock_D rows with NumInv 0 and empty CodeA are tied to the record by holding its
            ' NumRec in UPrice.
            Data_Delete("Stock_D", " Where [NumInv] = 0 And [CodeA] = '' And [UPrice] = " & DS1.Tables("Stock_F").Rows(i1)("NumRec").ToString)
            Data_Delete("Stock_D", " Where [NumInv] = " & DS1.Tables("Stock_F").Rows(i1)("Number").ToString)
            Data_Delete("Stock_G", " Where [Number] = " & DS1.Tables("Stock_F").Rows(i1)("Number").ToString)
            Data_Delete("Stock_F", " Where [Number] = " & DS1.Tables("Stock_F").Rows(i1)("Number").ToString)
            ' DoEvents lets the form repaint the bar during a long merge.
            Bar1.Value += 1
            Application.DoEvents()
        Next
        ' Empties every DS1 table so the next call starts with no rows from this one.
        DS1.Clear()
        ' Keeps the normal path from falling into the handler.
        Exit Function
Collecting_Err:
        ' On error the return value stays as last set, so it can already be True.
        Coll_Err = Err.Description
        DS1.Clear()
    End Function

    ''' <summary>
    ''' Confirms, loads every invoice of CodeInv between F_Date and T_Date, and walks them in Date
    ''' then NumB order, merging each with its matches until the list is done or Coll_Err is set.
    ''' </summary>
    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        On Error GoTo CmdOk_Err
        If MsgBox(LMessage(34), vbQuestion + vbYesNo, STitle) = vbNo Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Open_Net()
        ' Both buttons stay disabled during the run, so the form cannot be closed or restarted
        ' mid-merge.
        CmdOk.Enabled = False
        CmdCancel.Enabled = False
        If DatabaseType = DatabaseTypes.SQLServer Then
            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_F]" & _
                                                " Where [Date] >= '" & Format(F_Date, R_Date) & _
                                                "' And [Date] <= '" & Format(T_Date, R_Date) & _
                                                "' And [CodeInv] = " & CodeInv & _
                                                " Order By [Date], [NumB]", GSQLConnection)
            Adapt.Fill(DS, "Stock_F")
        Else
            If DatabaseType = DatabaseTypes.Access Then
                AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_F]" & _
                                                " Where [Date] >= #" & Format(F_Date, R_Date) & _
                                                "# And [Date] <= #" & Format(T_Date, R_Date) & _
                                                "# And [CodeInv] = " & CodeInv & _
                                                " Order By [Date], [NumB]", AccessConnection)
                AAdapt.Fill(DS, "Stock_F")
            Else
                If DatabaseType = DatabaseTypes.MySql Then
                    MAdapt = New MySqlDataAdapter("SELECT * FROM Stock_F" & _
                                                " Where Date >= '" & Format(F_Date, R_Date) & _
                                                "' And Date <= '" & Format(T_Date, R_Date) & _
                                                "' And CodeInv = " & CodeInv & _
                                                " Order By Date, NumB", MySQLConnection)
                    MAdapt.Fill(DS, "Stock_F")
                End If
            End If
        End If
        ' Collect
        Dim RC As Integer = DS.Tables("Stock_F").Rows.Count
        ' The bar counts rows of the current list and is reset each time the list is reloaded.
        Bar1.Maximum = RC
        Dim i As Integer = 0
        ' The loop stops as soon as any error is recorded, by Collecting or by this sub's handler.
        While i <= RC - 1 And Coll_Err = ""
            'ACC_D
            If DatabaseType = DatabaseTypes.SQLServer Then
                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_D]" & _
                                                     " Where [Number] = " & DS.Tables("Stock_F").Rows(i)("NumRec").ToString, GSQLConnection)
                Adapt.Fill(DS, "ACC_D")
                ' Stock_G
                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_G]" & _
                                                     " Where [Number] = " & DS.Tables("Stock_F").Rows(i)("Number").ToString, GSQLConnection)
                Adapt.Fill(DS, "Stock_G")
            Else
                If DatabaseType = DatabaseTypes.Access Then
                    'ACC_D
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_D]" & _
                                                     " Where [Number] = " & DS.Tables("Stock_F").Rows(i)("NumRec").ToString, AccessConnection)
                    AAdapt.Fill(DS, "ACC_D")
                    ' Stock_G
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_G]" & _
                                                     " Where [Number] = " & DS.Tables("Stock_F").Rows(i)("Number").ToString, AccessConnection)
                    AAdapt.Fill(DS, "Stock_G")
                Else
                    If DatabaseType = DatabaseTypes.MySql Then
                        'ACC_D
                        MAdapt = New MySqlDataAdapter("SELECT * FROM ACC_D" & _
                                                    " Where Number = " & DS.Tables("Stock_F").Rows(i)("NumRec").ToString, MySQLConnection)
                        MAdapt.Fill(DS, "ACC_D")
                        ' Stock_G
                        MAdapt = New MySqlDataAdapter("SELECT * FROM Stock_G" & _
                                                     " Where Number = " & DS.Tables("Stock_F").Rows(i)("Number").ToString, MySQLConnection)
                        MAdapt.Fill(DS, "Stock_G")
                    End If
                End If
            End If
            ' Lines moved from absorbed invoices are numbered after the target's existing lines.
            NumP = DS.Tables("Stock_G").Rows.Count + 1
            ' Rows(0) needs the target record to have an ACC_D row; otherwise the error goes to
            ' CmdOk_Err, which records it and ends the loop.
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
            ' Both dates are compared as R_Date text: if the target was last dated on the FPay day
            ' its PayTime is kept, else it restarts at 1 and is written back at once with FPay.
            If Format(CDate(DS.Tables("Stock_F").Rows(i)("LastDate").ToString), R_Date) = Format(FPay.Value, R_Date) Then
                F_PayTime = Val(DS.Tables("Stock_F").Rows(i)("PayTime").ToString)
            Else
                F_PayTime = 1
                Data_UpDate("Stock_F", "[PayTime] = " & F_PayTime & _
                                                           ", [FPay] = '" & Format(FPay.Value, S_Date) & "'", " Where [Number] = " & DS.Tables("Stock_F").Rows(i)("Number").ToString)
            End If
            ' Emptied so the next target's Fill does not append to this one's rows.
            DS.Tables("Stock_G").Clear()
            DS.Tables("ACC_D").Clear()
            ' After a merge the totals are written to the target, and the list is reloaded from
            ' the start because Collecting deleted headers and the row indices in DS no longer
            ' match; when nothing merged, the next row is taken.
            If Collecting(i) Then
                ' ACC_D
                Data_UpDate("ACC_D", "[Maden] = " & D_Maden & _
                                              ", [Daen] = " & D_Daen, " Where [Number] = " & DS.Tables("Stock_F").Rows(i)("NumRec").ToString)
                ' Stock_F
                Data_UpDate("Stock_F", "[Total] = " & F_Total & _
                                      ", [SolNet] = " & F_SolNet & _
                                      ", [SolH] = " & F_SolH & _
                                      ", [SolOther] = " & F_SolOther & _
                                      ", [SolD] = " & F_SolD & _
                                      ", [SolPay] = " & F_SolPay & _
                                      ", [SolRet] = " & F_SolRet & _
                                      ", [MVAT] = " & F_MVAT & _
                                      ", [Payment] = " & F_Payment & _
                                      ", [PayTime] = " & F_PayTime & _
                                      ", [FPay] = '" & Format(FPay.Value, S_Date) & "', Discount = 0", _
                                      " Where [Number] = " & DS.Tables("Stock_F").Rows(i)("Number").ToString)
                ' DS.Clear empties the rows of every table but keeps the tables, so the reload
                ' refills Stock_F from nothing.
                DS.Clear()
                If DatabaseType = DatabaseTypes.SQLServer Then
                    Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_F]" & _
                                    " Where [Date] >= '" & Format(F_Date, R_Date) & _
                                    "' And [Date] <= '" & Format(T_Date, R_Date) & _
                                    "' And [CodeInv] = " & CodeInv & _
                                    " Order By [Date], [NumB]", GSQLConnection)
                    Adapt.Fill(DS, "Stock_F")
                Else
                    If DatabaseType = DatabaseTypes.Access Then
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_F]" & _
                                        " Where [Date] >= #" & Format(F_Date, R_Date) & _
                                        "# And [Date] <= #" & Format(T_Date, R_Date) & _
                                        "# And [CodeInv] = " & CodeInv & _
                                        " Order By [Date], [NumB]", AccessConnection)
                        AAdapt.Fill(DS, "Stock_F")
                    Else
                        If DatabaseType = DatabaseTypes.MySql Then
                            MAdapt = New MySqlDataAdapter("SELECT * FROM Stock_F" & _
                                        " Where Date >= '" & Format(F_Date, R_Date) & _
                                        "' And Date <= '" & Format(T_Date, R_Date) & _
                                        "' And CodeInv = " & CodeInv & _
                                        " Order By Date, NumB", MySQLConnection)
                            MAdapt.Fill(DS, "Stock_F")
                        End If
                    End If
                End If
                ' Collect
                RC = DS.Tables("Stock_F").Rows.Count
                Bar1.Maximum = RC
                Bar1.Value = 0
                ' Rescanning from row 0 finds targets already merged again, but their matches were
                ' deleted in Collecting, so on those rows Collecting returns False and the scan
                ' moves on.
                i = 0
            Else
                Bar1.Value += 1
                i = i + 1
                Application.DoEvents()
            End If
        End While
        ' Cleanup runs on both normal and error paths, because the handler resumes at the next
        ' statement.
        DS.Clear()
        Close_Net()
        Me.Cursor = Cursors.Default
        ' PassGo is set to True even when an error was recorded.
        PassGo = True
        CmdOk.Enabled = True
        CmdCancel.Enabled = True
        ' Only the first error of the run is shown, after the connection is closed.
        If Coll_Err <> "" Then MsgBox(Coll_Err, MsgBoxStyle.Critical, STitle)
        Me.Close()
        Exit Sub
CmdOk_Err:
        ' Keeps an error from Collecting over this one, and Resume Next continues with the next
        ' statement, so the loop test ends the run and the cleanup still runs.
        If Coll_Err = "" Then Coll_Err = Err.Description
        Resume Next
    End Sub

    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Resets the bar and PassGo for a new run and takes CodeInv from FoFo.
    ''' </summary>
    Private Sub FrmCollE_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Bar1.Value = 0
        PassGo = False
        CodeInv = FoFo
    End Sub
End Class
