Imports ADODB

''' <summary>
''' The form builds an account statement into a table in the temporary Access database. The user
''' picks an account in SCode, a currency in SMoney, a date range, and filters set by the checkboxes
''' and the two checked lists. MoveAC queries ACC_D_E and passes each entry to Add_To_Ti, which
''' writes rows through TDataRc. CmdOk_Click then copies the chosen settings into shared globals and
''' opens FrmANE2.
''' </summary>
Public Class FrmAAE2

    ''' <summary>
    ''' Date read from the account's ACC_A row in SCode_TextChanged. When Check16 is set, MoveAC
    ''' uses it as the start date in place of the picked FDate.
    ''' </summary>
    Private DDT As Date
    ''' <summary>
    ''' Scratch DataSet shared by the ACC_A, ACC_B, Stock_L, Stock_G and Stock_M lookups. Each user
    ''' clears its table after reading, so Rows(0) on the next lookup comes from that lookup's own
    ''' fill.
    ''' </summary>
    Private DS As New DataSet
    ''' <summary>
    ''' Rased is the running total carried across every Add_To_Ti call in one statement, and its
    ''' sign picks the Debit or Credit label. R1 holds the latest currency ratio used to convert an
    ''' entry into the selected currency.
    ''' </summary>
    Private Rased As Double, R1 As Double
    ''' <summary>
    ''' DT2 holds the entries inside the date range, which become statement rows. DT1 holds all of
    ''' the account's entries and is only used to sum the amount that comes before the first DT2
    ''' row.
    ''' </summary>
    Private DT1 As New DataTable, DT2 As New DataTable
    ''' <summary>
    ''' Recordset over the temporary statement table. MoveAC must open it before any Add_To_Ti call,
    ''' because every call does AddNew/Update on it.
    ''' </summary>
    Private TDataRc As New ADODB.Recordset
    ''' <summary>
    ''' NumCode is the ACC_A Number of the selected account and is written into NumCodeA. CN counts
    ''' the rows written so far and becomes each row's Number, so it must be reset before each new
    ''' table.
    ''' </summary>
    Private NumCode As Integer, CN As Integer
    ''' <summary>
    ''' Number of the last invoice handled in MoveAC's loops. It is used to tell the first line of
    ''' an invoice from its later lines, which carry the same Number.
    ''' </summary>
    Private LastInv As Integer
    ''' <summary>
    ''' S1, S2 and S3 are WHERE fragments built in MoveAC. S4/S5 name the total and unit-price
    ''' columns of the detail table, and S6/S7 name that table and its extra condition.
    ''' </summary>
    Private S1 As String, S2 As String, S3 As String, S4 As String, S5 As String, S6 As String, S7 As String
    ''' <summary>
    ''' Flags set by MoveAC just before each Add_To_Ti call and copied into the IsView and IsInvoice
    ''' columns of the rows written. IsView marks the first row of each invoice.
    ''' </summary>
    Private IsView As Boolean, IsLast As Boolean, IsInvoice As Boolean
    ''' <summary>
    ''' Hidden lists filled in parallel with SMoney by Read_Money. They share SMoney's indexes, so
    ''' selecting a currency can look up its RMoney text and SolM ratio at the same position.
    ''' </summary>
    Private LRMoney As New ListBox, LSolM As New ListBox

    ''' <summary>
    ''' Escapes text for a quoted SQL literal by doubling single quotes, so "O'Neil" becomes
    ''' O''Neil. On MySQL, backslashes are doubled as well, so "a\b" becomes a\\b and is not read as
    ''' an escape sequence.
    ''' </summary>
    Private Function SqlText(ByVal Value As String) As String
        If DatabaseType = DatabaseTypes.MySql Then Value = Value.Replace("\", "\\")
        Return Value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Appends statement rows to TDataRc for entry DT2.Rows(X) and updates Rased. Sam 0 writes the
    ''' opening row. Sam 1 and 5 write one summary row. Sam 2 and 3 write an invoice's stock lines
    ''' as detail rows. Sam 4 writes one row with debit and credit swapped. Old selects the
    ''' old-database readers for the stock lookups.
    ''' </summary>
    Private Sub Add_To_Ti(ByVal Sam As Byte, ByVal X As Integer, ByVal Old As Boolean)
        ' With Resume Next, a failing conversion, lookup or field assignment only skips that one
        ' statement. The row is still saved by the next Update with whatever fields were already
        ' set.
        On Error Resume Next
        Dim I As Integer
        With TDataRc
            ' Opening row, with Code 20 and NoteA "Open Balance", dated FDate. It carries the
            ' Rased accumulated by MoveAC before the first row in range, and no DT2 row is read,
            ' so X is ignored.
            If Sam = 0 Then
                .AddNew()
                CN = CN + 1
                .Fields("Number").Value = CN
                .Fields("NumRec").Value = 0
                .Fields("NumInv").Value = 0
                .Fields("RecInv").Value = ""
                .Fields("NoInv").Value = ""
                .Fields("Code").Value = 20
                .Fields("Date").Value = FDate.Value

                .Fields("Maden").Value = CDbl(0)
                .Fields("Daen").Value = CDbl(0)
                .Fields("Rased").Value = CDbl(0)
                .Fields("SRased").Value = ""
                ' The sign of Rased decides the column. For example, Rased = -150.456 with
                ' Users_Digits = 2 gives SRased "Credit", Daen 150.46 and Rased 150.46, while
                ' Maden stays 0. A zero total leaves both columns 0 and SRased empty.
                If Rased > 0 Then
                    .Fields("SRased").Value = "Debit"
                    .Fields("Maden").Value = Math.Round(Rased, Users_Digits)
                    .Fields("Rased").Value = Math.Round(Rased, Users_Digits)
                End If
                If Rased < 0 Then
                    .Fields("SRased").Value = "Credit"
                    .Fields("Daen").Value = Math.Round(System.Math.Abs(Rased), Users_Digits)
                    .Fields("Rased").Value = Math.Round(System.Math.Abs(Rased), Users_Digits)
                End If
                ' The opening amount is already expressed in the selected currency, so the form's
                ' SMoney, RMoney and SolM values are written as they are.
                .Fields("Money").Value = SMoney.Text
                .Fields("RMoney").Value = RMoney.Text
                .Fields("SolM").Value = Val(SolM.Text)
                .Fields("CodeA").Value = SCode.Text
                .Fields("NameA").Value = SName.Text
                .Fields("NumCodeA").Value = NumCode
                .Fields("NoteA").Value = "Open Balance"
                .Fields("CCode").Value = ""
                .Fields("Customer").Value = ""
                .Fields("NCustomer").Value = 0

                .Fields("Detail").Value = False
                .Fields("Stock").Value = ""
                .Fields("SGroup").Value = ""
                .Fields("NumCodeI").Value = 0
                .Fields("CodeI").Value = ""
                .Fields("NameI").Value = ""
                .Fields("Type").Value = ""
                .Fields("Serial").Value = ""
                .Fields("Note").Value = ""
                .Fields("Mensure").Value = ""
                .Fields("Color").Value = ""
                .Fields("Discount").Value = CDbl(0)
                .Fields("VAT").Value = CDbl(0)
                .Fields("Qty").Value = CDbl(0)
                .Fields("UPrice").Value = CDbl(0)
                .Fields("Total").Value = CDbl(0)

                .Fields("SSend").Value = ""
                .Fields("Date1").Value = ""
                .Fields("Date2").Value = ""
                .Fields("TDate").Value = ""

                .Fields("SType").Value = CDbl(0)
                .Fields("SNumInv").Value = ""
                .Fields("SNumDoc").Value = ""
                .Fields("NumDoc").Value = CDbl(0)

                .Fields("IsView").Value = IsView
                .Fields("IsInvoice").Value = False
                .Update()
                Me.Text = "Account Statement ..." & CN
            ElseIf (Sam = 1) Or (Sam = 5) Then
                .AddNew()
                CN = CN + 1
                .Fields("Number").Value = CN
                .Fields("NumRec").Value = DT2.Rows(X)("NumB").ToString
                ' An entry whose NumInv is 0 is identified by its own Number, so NumInv is never
                ' written as 0 here. For example, NumInv 0 with Number 57 stores 57.
                If CDbl(DT2.Rows(X)("NumInv").ToString) = 0 Then
                    .Fields("NumInv").Value = DT2.Rows(X)("Number").ToString
                Else
                    .Fields("NumInv").Value = DT2.Rows(X)("NumInv").ToString
                End If
                .Fields("RecInv").Value = DT2.Rows(X)("NumRec").ToString
                .Fields("NoInv").Value = DT2.Rows(X)("NoInvE").ToString
                .Fields("Code").Value = DT2.Rows(X)("Code").ToString
                .Fields("Date").Value = DT2.Rows(X)("E_Date").ToString

                ' The entry is already in the selected currency, so its amounts go into the row
                ' and into Rased unchanged.
                If DT2.Rows(X)("E_Money").ToString = SMoney.Text Then
                    Rased = Rased + CDbl(DT2.Rows(X)("E_Maden").ToString) - CDbl(DT2.Rows(X)("E_Daen").ToString)

                    .Fields("Maden").Value = DT2.Rows(X)("E_Maden").ToString
                    .Fields("Daen").Value = DT2.Rows(X)("E_Daen").ToString
                    .Fields("Money").Value = SMoney.Text
                    .Fields("RMoney").Value = RMoney.Text
                    .Fields("SolM").Value = Val(SolM.Text)
                Else
                    ' R1 converts between the entry's ratio and the form's ratio, and
                    ' Users_Check(33) chooses the direction. For example, with SolM 1, E_SolM 4
                    ' and E_Maden 50, the check being true gives R1 = 4 and adds 200 to Rased. The
                    ' check being false gives R1 = 0.25 and adds 12.5.
                    If Users_Check(33) Then
                        R1 = Val(DT2.Rows(X)("E_SolM").ToString) / Val(SolM.Text)
                    Else
                        R1 = Val(SolM.Text) / Val(DT2.Rows(X)("E_SolM").ToString)
                    End If
                    Rased = Rased + ((CDbl(DT2.Rows(X)("E_Maden").ToString) - CDbl(DT2.Rows(X)("E_Daen").ToString)) * R1)
                    ' "Different" is the extra entry added to SMoney in the Load handler. With it,
                    ' the row keeps the entry's own amounts and currency, but Rased still
                    ' accumulates the converted value. Otherwise the row shows the amounts
                    ' converted with R1 and rounded to Users_Digits.
                    If SMoney.Text = "Different" Then
                        .Fields("Maden").Value = DT2.Rows(X)("E_Maden").ToString
                        .Fields("Daen").Value = DT2.Rows(X)("E_Daen").ToString
                        .Fields("Money").Value = DT2.Rows(X)("E_Money").ToString
                        .Fields("RMoney").Value = DT2.Rows(X)("E_RMoney").ToString
                        .Fields("SolM").Value = DT2.Rows(X)("E_SolM").ToString
                    Else
                        .Fields("Maden").Value = Math.Round(CDbl(DT2.Rows(X)("E_Maden").ToString) * R1, Users_Digits)
                        .Fields("Daen").Value = Math.Round(CDbl(DT2.Rows(X)("E_Daen").ToString) * R1, Users_Digits)
                        .Fields("Money").Value = SMoney.Text
                        .Fields("RMoney").Value = RMoney.Text
                        .Fields("SolM").Value = Val(SolM.Text)
                    End If
                End If

                ' Each row stores the running total after its own entry, as an absolute value plus
                ' a Debit/Credit label. A zero total is stored as 0 with an empty label.
                .Fields("Rased").Value = CDbl(0)
                .Fields("SRased").Value = ""
                If Rased > 0 Then
                    .Fields("SRased").Value = "Debit"
                    .Fields("Rased").Value = Math.Round(Rased, Users_Digits)
                End If
                If Rased < 0 Then
                    .Fields("SRased").Value = "Credit"
                    .Fields("Rased").Value = Math.Round(System.Math.Abs(Rased), Users_Digits)
                End If
                .Fields("CodeA").Value = SCode.Text
                .Fields("NameA").Value = SName.Text
                .Fields("NumCodeA").Value = NumCode

                ' In mode 1, the first row of an invoice (IsView) shows the entry's Note when it
                ' has one and E_Note otherwise. Other rows always show E_Note. Mode 5 prefixes
                ' E_Note with the entry's Name.
                If Sam = 1 Then
                    If IsView Then
                        If DT2.Rows(X)("Note").ToString = "" Then
                            .Fields("NoteA").Value = DT2.Rows(X)("E_Note").ToString
                        Else
                            .Fields("NoteA").Value = DT2.Rows(X)("Note").ToString
                        End If
                    Else
                        .Fields("NoteA").Value = DT2.Rows(X)("E_Note").ToString
                    End If
                ElseIf Sam = 5 Then
                    .Fields("NoteA").Value = DT2.Rows(X)("Name").ToString & " / " & DT2.Rows(X)("E_Note").ToString
                End If

                ' For Code 9 entries, the linked Stock_L record decides IsInvoice. Three listed
                ' NoInv values set it False and any other value sets it True. If no Stock_L row is
                ' found, the flag keeps the value MoveAC set.
                If .Fields("Code").Value = 9 Then
                    If Old Then
                        Read_To_Old_DataSet("SELECT * FROM [Stock_L] Where [Number] = " & .Fields("NumInv").Value, "Stock_L", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [Stock_L] Where [Number] = " & .Fields("NumInv").Value, "Stock_L", DS)
                    End If
                    If DS.Tables("Stock_L").Rows.Count > 0 Then
                        If DS.Tables("Stock_L").Rows(0)("NoInv").ToString = "فاتورة شراء" Or DS.Tables("Stock_L").Rows(0)("NoInv").ToString = "مرتجع شراء" _
                        Or DS.Tables("Stock_L").Rows(0)("NoInv").ToString = "فاتورة مصروف" Then
                            IsInvoice = False
                        Else
                            IsInvoice = True
                        End If
                    End If
                    ' Clearing the table means the next Code 9 lookup cannot find this record in
                    ' Rows(0) if its own read returns nothing.
                    DS.Tables("Stock_L").Clear()
                End If

                .Fields("NCustomer").Value = DT2.Rows(X)("NCustomer").ToString
                .Fields("CCode").Value = DT2.Rows(X)("CCode").ToString
                .Fields("Customer").Value = DT2.Rows(X)("Customer").ToString
                .Fields("Detail").Value = False
                .Fields("Stock").Value = ""
                .Fields("SGroup").Value = ""
                .Fields("NumCodeI").Value = 0
                .Fields("CodeI").Value = ""
                .Fields("NameI").Value = ""
                .Fields("Type").Value = ""
                .Fields("Serial").Value = ""
                .Fields("Note").Value = ""
                .Fields("Mensure").Value = ""
                .Fields("Color").Value = ""
                .Fields("Discount").Value = CDbl(0)
                .Fields("VAT").Value = CDbl(0)
                .Fields("Qty").Value = CDbl(0)
                .Fields("UPrice").Value = CDbl(0)
                .Fields("Total").Value = CDbl(0)
                .Fields("SSend").Value = DT2.Rows(X)("SSendE").ToString
                .Fields("Date1").Value = ""
                .Fields("Date2").Value = ""
                .Fields("TDate").Value = ""

                .Fields("IsView").Value = IsView
                .Fields("IsInvoice").Value = IsInvoice

                ' SType, SNumDoc and NumDoc are copied only in modes 1 and 5 and in the mode 2/3
                ' fallback row. Detail rows and mode 4 rows get 0 or "".
                .Fields("SType").Value = DT2.Rows(X)("Type").ToString
                .Fields("SNumDoc").Value = DT2.Rows(X)("SNumDoc").ToString
                .Fields("NumDoc").Value = DT2.Rows(X)("NumDoc").ToString
                .Fields("SNumInv").Value = ""

                .Update()
                Me.Text = "Account Statement ..." & CN
            ElseIf (Sam = 2) Or (Sam = 3) Then
                ' The Code text is compared numerically, so "7" matches the first branch and "9"
                ' the second.
                If DT2.Rows(X)("Code").ToString <= 8 Or DT2.Rows(X)("Code").ToString = 10 Then
                    S6 = "Stock_G"
                    S7 = " And TypeE = ''"
                ElseIf DT2.Rows(X)("Code").ToString = 9 Then
                    S6 = "Stock_M"
                    S7 = ""
                End If
                ' Old is True only in the loop over older databases in MoveAC, where the stock
                ' lines live in the older database.
                If Old Then
                    Read_To_Old_DataSet("SELECT * FROM " & S6 & " Where [Number] = " & DT2.Rows(X)("NumInv").ToString & S7 & " Order By [Num]", S6, DS)
                Else
                    Read_To_DataSet("SELECT * FROM " & S6 & " Where [Number] = " & DT2.Rows(X)("NumInv").ToString & S7 & " Order By [Num]", S6, DS)
                End If
                ' Column names read from each stock line: S4 for the line total and S5 for the
                ' unit price.
                S4 = "Total" : S5 = "UPrice"
                ' When the invoice has no stock lines and Check03 is off, a plain summary row like
                ' mode 1 is written so the entry still appears and its amount still reaches Rased.
                ' With Check03 on, MoveAC has already written that row in mode 1.
                If (DS.Tables(S6).Rows.Count = 0) And Not Check03.Checked Then
                    .AddNew()
                    CN = CN + 1
                    .Fields("Number").Value = CN
                    .Fields("NumRec").Value = DT2.Rows(X)("NumB").ToString
                    If CDbl(DT2.Rows(X)("NumInv").ToString) = 0 Then
                        .Fields("NumInv").Value = DT2.Rows(X)("Number").ToString
                    Else
                        .Fields("NumInv").Value = DT2.Rows(X)("NumInv").ToString
                    End If
                    .Fields("RecInv").Value = DT2.Rows(X)("NumRec").ToString
                    .Fields("NoInv").Value = DT2.Rows(X)("NoInvE").ToString
                    .Fields("Code").Value = DT2.Rows(X)("Code").ToString
                    .Fields("Date").Value = DT2.Rows(X)("E_Date").ToString

                    If DT2.Rows(X)("E_Money").ToString = SMoney.Text Then
                        Rased = Rased + CDbl(DT2.Rows(X)("E_Maden").ToString) - CDbl(DT2.Rows(X)("E_Daen").ToString)
                        .Fields("Maden").Value = DT2.Rows(X)("E_Maden").ToString
                        .Fields("Daen").Value = DT2.Rows(X)("E_Daen").ToString
                        .Fields("Money").Value = SMoney.Text
                        .Fields("RMoney").Value = RMoney.Text
                        .Fields("SolM").Value = Val(SolM.Text)
                    Else
                        If Users_Check(33) Then
                            R1 = Val(DT2.Rows(X)("E_SolM").ToString) / Val(SolM.Text)
                        Else
                            R1 = Val(SolM.Text) / Val(DT2.Rows(X)("E_SolM").ToString)
                        End If
                        Rased = Rased + ((CDbl(DT2.Rows(X)("E_Maden").ToString) - CDbl(DT2.Rows(X)("E_Daen").ToString)) * R1)
                        If SMoney.Text = "Different" Then
                            .Fields("Maden").Value = DT2.Rows(X)("E_Maden").ToString
                            .Fields("Daen").Value = DT2.Rows(X)("E_Daen").ToString
                            .Fields("Money").Value = DT2.Rows(X)("E_Money").ToString
                            .Fields("RMoney").Value = DT2.Rows(X)("E_RMoney").ToString
                            .Fields("SolM").Value = DT2.Rows(X)("E_SolM").ToString
                        Else
                            .Fields("Maden").Value = Math.Round(CDbl(DT2.Rows(X)("E_Maden").ToString) * R1, Users_Digits)
                            .Fields("Daen").Value = Math.Round(CDbl(DT2.Rows(X)("E_Daen").ToString) * R1, Users_Digits)
                            .Fields("Money").Value = SMoney.Text
                            .Fields("RMoney").Value = RMoney.Text
                            .Fields("SolM").Value = Val(SolM.Text)
                        End If
                    End If

                    .Fields("Rased").Value = CDbl(0)
                    .Fields("SRased").Value = ""
                    If Rased > 0 Then
                        .Fields("SRased").Value = "Debit"
                        .Fields("Rased").Value = Math.Round(Rased, Users_Digits)
                    End If
                    If Rased < 0 Then
                        .Fields("SRased").Value = "Credit"
                        .Fields("Rased").Value = Math.Round(System.Math.Abs(Rased), Users_Digits)
                    End If
                    .Fields("CodeA").Value = SCode.Text
                    .Fields("NameA").Value = SName.Text
                    .Fields("NumCodeA").Value = NumCode

                    .Fields("NoteA").Value = DT2.Rows(X)("Note").ToString

                    .Fields("NCustomer").Value = DT2.Rows(X)("NCustomer").ToString
                    .Fields("CCode").Value = DT2.Rows(X)("CCode").ToString
                    .Fields("Customer").Value = DT2.Rows(X)("Customer").ToString
                    .Fields("Detail").Value = False
                    .Fields("Stock").Value = ""
                    .Fields("SGroup").Value = ""
                    .Fields("NumCodeI").Value = 0
                    .Fields("CodeI").Value = ""
                    .Fields("NameI").Value = ""
                    .Fields("Type").Value = ""
                    .Fields("Serial").Value = ""
                    .Fields("Note").Value = ""
                    .Fields("Mensure").Value = ""
                    .Fields("Color").Value = ""
                    .Fields("Discount").Value = CDbl(0)
                    .Fields("VAT").Value = CDbl(0)
                    .Fields("Qty").Value = CDbl(0)
                    .Fields("UPrice").Value = CDbl(0)
                    .Fields("Total").Value = CDbl(0)

                    .Fields("SSend").Value = DT2.Rows(X)("SSendE").ToString
                    .Fields("Date1").Value = ""
                    .Fields("Date2").Value = ""
                    .Fields("TDate").Value = ""

                    .Fields("IsView").Value = IsView
                    .Fields("IsInvoice").Value = IsInvoice

                    .Fields("SType").Value = DT2.Rows(X)("Type").ToString
                    .Fields("SNumDoc").Value = DT2.Rows(X)("SNumDoc").ToString
                    .Fields("NumDoc").Value = DT2.Rows(X)("NumDoc").ToString
                    .Fields("SNumInv").Value = ""
                    .Update()
                    Me.Text = "Account Statement ..." & CN
                End If

                ' One detail row per stock line. Each row carries the line's item name, note, unit
                ' price and total, and is flagged Detail = True.
                For I = 0 To DS.Tables(S6).Rows.Count - 1
                    .AddNew()
                    CN = CN + 1
                    .Fields("Number").Value = CN
                    .Fields("NumRec").Value = DT2.Rows(X)("NumB").ToString
                    ' When IsLast is set, detail rows store NumInv 0 instead of the invoice
                    ' number.
                    If IsLast Then
                        .Fields("NumInv").Value = 0
                    Else
                        If CDbl(DT2.Rows(X)("NumInv").ToString) = 0 Then
                            .Fields("NumInv").Value = DT2.Rows(X)("Number").ToString
                        Else
                            .Fields("NumInv").Value = DT2.Rows(X)("NumInv").ToString
                        End If
                    End If
                    .Fields("RecInv").Value = DT2.Rows(X)("NumRec").ToString
                    .Fields("NoInv").Value = DT2.Rows(X)("NoInvE").ToString
                    .Fields("Code").Value = DT2.Rows(X)("Code").ToString
                    .Fields("Date").Value = DT2.Rows(X)("E_Date").ToString

                    ' Same-currency line. In mode 2 the amounts stay 0, because the summary row
                    ' written before these lines already counted the entry. In mode 3 the line
                    ' total itself is the amount.
                    If DT2.Rows(X)("E_Money").ToString = SMoney.Text Then
                        If Sam = 2 Then
                            .Fields("Maden").Value = CDbl(0)
                            .Fields("Daen").Value = CDbl(0)
                        ElseIf Sam = 3 Then
                            ' In mode 3 the entry's side sets the column. A positive E_Maden puts
                            ' each line total into Maden and adds it to Rased. Otherwise it goes
                            ' into Daen and is subtracted. For example, lines of 30 and 70 on a
                            ' debit entry add 100 in two steps.
                            If CDbl(DT2.Rows(X)("E_Maden").ToString) > 0 Then
                                .Fields("Daen").Value = CDbl(0)
                                Rased = Rased + Val(DS.Tables(S6).Rows(I)(S4).ToString)
                                .Fields("Maden").Value = Val(DS.Tables(S6).Rows(I)(S4).ToString)
                            Else
                                .Fields("Maden").Value = CDbl(0)
                                Rased = Rased - Val(DS.Tables(S6).Rows(I)(S4).ToString)
                                .Fields("Daen").Value = Val(DS.Tables(S6).Rows(I)(S4).ToString)
                            End If
                        End If
                        .Fields("Money").Value = SMoney.Text
                        .Fields("RMoney").Value = RMoney.Text
                        .Fields("SolM").Value = Val(SolM.Text)
                        .Fields("UPrice").Value = Val(DS.Tables(S6).Rows(I)(S5).ToString)
                        .Fields("Total").Value = Val(DS.Tables(S6).Rows(I)(S4).ToString)
                    Else
                        ' Foreign-currency line. R1 is computed as for summary rows, and in mode 3
                        ' Rased always moves by the converted line total.
                        If Users_Check(33) Then
                            R1 = Val(DT2.Rows(X)("E_SolM").ToString) / Val(SolM.Text)
                        Else
                            R1 = Val(SolM.Text) / Val(DT2.Rows(X)("E_SolM").ToString)
                        End If
                        If Sam = 2 Then
                            .Fields("Maden").Value = CDbl(0)
                            .Fields("Daen").Value = CDbl(0)
                        ElseIf Sam = 3 Then
                            If CDbl(DT2.Rows(X)("E_Maden").ToString) > 0 Then
                                Rased = Rased + (Val(DS.Tables(S6).Rows(I)(S4).ToString) * R1)
                                ' With "Different", the detail row keeps the line total in the
                                ' entry's own currency. Otherwise the total is converted with R1
                                ' and rounded.
                                If SMoney.Text = "Different" Then
                                    .Fields("Daen").Value = CDbl(0)
                                    .Fields("Maden").Value = Val(DS.Tables(S6).Rows(I)(S4).ToString)
                                Else
                                    .Fields("Daen").Value = CDbl(0)
                                    .Fields("Maden").Value = Math.Round(Val(DS.Tables(S6).Rows(I)(S4).ToString) * R1, Users_Digits)
                                End If
                            Else
                                Rased = Rased - (Val(DS.Tables(S6).Rows(I)(S4).ToString) * R1)
                                If SMoney.Text = "Different" Then
                                    .Fields("Maden").Value = CDbl(0)
                                    .Fields("Daen").Value = Val(DS.Tables(S6).Rows(I)(S4).ToString)
                                Else
                                    .Fields("Maden").Value = CDbl(0)
                                    .Fields("Daen").Value = Math.Round(Val(DS.Tables(S6).Rows(I)(S4).ToString) * R1, Users_Digits)
                                End If
                            End If
                        End If
                        ' Unit price and total follow the same currency rule as the amounts. They
                        ' are either the entry's own figures with its currency, or converted into
                        ' the form's currency with SMoney, RMoney and SolM.
                        If SMoney.Text = "Different" Then
                            .Fields("Money").Value = DT2.Rows(X)("E_Money").ToString
                            .Fields("RMoney").Value = DT2.Rows(X)("E_RMoney").ToString
                            .Fields("SolM").Value = DT2.Rows(X)("E_SolM").ToString
                            .Fields("UPrice").Value = Val(DS.Tables(S6).Rows(I)(S5).ToString)
                            .Fields("Total").Value = Val(DS.Tables(S6).Rows(I)(S4).ToString)
                        Else
                            .Fields("Money").Value = SMoney.Text
                            .Fields("RMoney").Value = RMoney.Text
                            .Fields("SolM").Value = Val(SolM.Text)
                            .Fields("UPrice").Value = Math.Round(Val(DS.Tables(S6).Rows(I)(S5).ToString) * R1, Users_Digits)
                            .Fields("Total").Value = Math.Round(Val(DS.Tables(S6).Rows(I)(S4).ToString) * R1, Users_Digits)
                        End If
                    End If

                    ' Only mode 3 lines change the running total, so only they show it. Mode 2
                    ' detail rows leave Rased 0 and SRased empty.
                    .Fields("Rased").Value = CDbl(0)
                    .Fields("SRased").Value = ""

                    If Sam = 3 Then
                        If Rased > 0 Then
                            .Fields("SRased").Value = "Debit"
                            .Fields("Rased").Value = Math.Round(Rased, Users_Digits)
                        End If
                        If Rased < 0 Then
                            .Fields("SRased").Value = "Credit"
                            .Fields("Rased").Value = Math.Round(System.Math.Abs(Rased), Users_Digits)
                        End If
                    End If

                    .Fields("CodeA").Value = SCode.Text
                    .Fields("NameA").Value = SName.Text
                    .Fields("NumCodeA").Value = NumCode

                    .Fields("NoteA").Value = DT2.Rows(X)("E_Note").ToString

                    .Fields("NCustomer").Value = DT2.Rows(X)("NCustomer").ToString
                    .Fields("CCode").Value = DT2.Rows(X)("CCode").ToString
                    .Fields("Customer").Value = DT2.Rows(X)("Customer").ToString
                    ' Detail flags the row as a stock line rather than an entry summary. IsInvoice
                    ' is forced False on these rows.
                    .Fields("Detail").Value = True
                    .Fields("Stock").Value = ""
                    .Fields("SGroup").Value = ""
                    .Fields("NumCodeI").Value = 0
                    .Fields("CodeI").Value = ""
                    .Fields("Type").Value = ""
                    .Fields("Serial").Value = ""
                    .Fields("Mensure").Value = ""
                    .Fields("Color").Value = ""
                    .Fields("Discount").Value = CDbl(0)
                    .Fields("VAT").Value = CDbl(0)
                    .Fields("Qty").Value = CDbl(0)
                    .Fields("SSend").Value = DT2.Rows(X)("SSendE").ToString
                    .Fields("Date1").Value = ""
                    .Fields("Date2").Value = ""
                    .Fields("TDate").Value = ""

                    .Fields("SType").Value = CDbl(0)
                    .Fields("SNumInv").Value = ""
                    .Fields("SNumDoc").Value = ""
                    .Fields("NumDoc").Value = CDbl(0)

                    .Fields("IsView").Value = IsView
                    .Fields("IsInvoice").Value = False

                    ' Code 10 and codes up to 8 come from Stock_G, whose lines carry stock, group,
                    ' item code, type, serial, measure, colour, quantity, discount, VAT and two
                    ' dates. Code 9 lines from Stock_M contribute only Qty. Name and Note are
                    ' copied for both.
                    If (.Fields("Code").Value <= 8) Or (.Fields("Code").Value = 10) Then
                        .Fields("Stock").Value = DS.Tables(S6).Rows(I)("Stock").ToString
                        .Fields("SGroup").Value = DS.Tables(S6).Rows(I)("SGroup").ToString

                        .Fields("NumCodeI").Value = DS.Tables(S6).Rows(I)("NumCode").ToString
                        .Fields("CodeI").Value = DS.Tables(S6).Rows(I)("Code").ToString
                        .Fields("Type").Value = DS.Tables(S6).Rows(I)("Type").ToString
                        .Fields("Serial").Value = DS.Tables(S6).Rows(I)("Serial").ToString
                        .Fields("Mensure").Value = DS.Tables(S6).Rows(I)("Mensure").ToString
                        .Fields("Color").Value = DS.Tables(S6).Rows(I)("Color").ToString
                        .Fields("Qty").Value = DS.Tables(S6).Rows(I)("Qty").ToString
                        .Fields("Discount").Value = DS.Tables(S6).Rows(I)("Discount").ToString
                        .Fields("VAT").Value = DS.Tables(S6).Rows(I)("VAT").ToString
                        ' Date1 and Date2 are parsed with CDate. A line whose date text does not
                        ' parse leaves the field as it was set above, because of Resume Next.
                        .Fields("Date1").Value = CDate(DS.Tables(S6).Rows(I)("Date1").ToString)
                        .Fields("Date2").Value = CDate(DS.Tables(S6).Rows(I)("Date2").ToString)
                    ElseIf .Fields("Code").Value = 9 Then
                        .Fields("Qty").Value = DS.Tables(S6).Rows(I)("Qty").ToString
                    End If
                    .Fields("NameI").Value = DS.Tables(S6).Rows(I)("Name").ToString
                    .Fields("Note").Value = DS.Tables(S6).Rows(I)("Note").ToString
                    .Update()
                    Me.Text = "Account Statement ..." & CN
                Next
                ' The stock table is cleared so the next invoice's Rows.Count counts only its own
                ' lines.
                DS.Tables(S6).Clear()
            ElseIf Sam = 4 Then
                .AddNew()
                CN = CN + 1
                .Fields("Number").Value = CN
                .Fields("NumRec").Value = DT2.Rows(X)("NumB").ToString
                If CDbl(DT2.Rows(X)("NumInv").ToString) = 0 Then
                    .Fields("NumInv").Value = DT2.Rows(X)("Number").ToString
                Else
                    .Fields("NumInv").Value = DT2.Rows(X)("NumInv").ToString
                End If
                .Fields("RecInv").Value = DT2.Rows(X)("NumRec").ToString
                .Fields("NoInv").Value = DT2.Rows(X)("NoInvE").ToString
                .Fields("Code").Value = DT2.Rows(X)("Code").ToString
                .Fields("Date").Value = DT2.Rows(X)("E_Date").ToString

                If DT2.Rows(X)("E_Money").ToString = SMoney.Text Then
                    ' This is the mirror image of the mode 1 arithmetic, so the same entry raises
                    ' the total on one side and lowers it on the other.
                    Rased = Rased + CDbl(DT2.Rows(X)("E_Daen").ToString) - CDbl(DT2.Rows(X)("E_Maden").ToString)
                    .Fields("Maden").Value = DT2.Rows(X)("E_Daen").ToString
                    .Fields("Daen").Value = DT2.Rows(X)("E_Maden").ToString
                    .Fields("Money").Value = SMoney.Text
                    .Fields("RMoney").Value = RMoney.Text
                    .Fields("SolM").Value = Val(SolM.Text)
                Else
                    If Users_Check(33) Then
                        R1 = Val(DT2.Rows(X)("E_SolM").ToString) / Val(SolM.Text)
                    Else
                        R1 = Val(SolM.Text) / Val(DT2.Rows(X)("E_SolM").ToString)
                    End If
                    Rased = Rased + ((CDbl(DT2.Rows(X)("E_Daen").ToString) - CDbl(DT2.Rows(X)("E_Maden").ToString)) * R1)
                    If SMoney.Text = "Different" Then
                        .Fields("Maden").Value = DT2.Rows(X)("E_Daen").ToString
                        .Fields("Daen").Value = DT2.Rows(X)("E_Maden").ToString
                        .Fields("Money").Value = DT2.Rows(X)("E_Money").ToString
                        .Fields("RMoney").Value = DT2.Rows(X)("E_RMoney").ToString
                        .Fields("SolM").Value = DT2.Rows(X)("E_SolM").ToString
                    Else
                        .Fields("Maden").Value = Math.Round(CDbl(DT2.Rows(X)("E_Daen").ToString) * R1, Users_Digits)
                        .Fields("Daen").Value = Math.Round(CDbl(DT2.Rows(X)("E_Maden").ToString) * R1, Users_Digits)
                        .Fields("Money").Value = SMoney.Text
                        .Fields("RMoney").Value = RMoney.Text
                        .Fields("SolM").Value = Val(SolM.Text)
                    End If
                End If

                .Fields("Rased").Value = CDbl(0)
                .Fields("SRased").Value = ""
                If Rased > 0 Then
                    .Fields("SRased").Value = "Debit"
                    .Fields("Rased").Value = Math.Round(Rased, Users_Digits)
                End If
                If Rased < 0 Then
                    .Fields("SRased").Value = "Credit"
                    .Fields("Rased").Value = Math.Round(System.Math.Abs(Rased), Users_Digits)
                End If
                .Fields("CodeA").Value = SCode.Text
                .Fields("NameA").Value = SName.Text
                .Fields("NumCodeA").Value = NumCode

                ' The note is prefixed with the entry's Name, in the same way as mode 5.
                .Fields("NoteA").Value = DT2.Rows(X)("Name").ToString & " / " & DT2.Rows(X)("E_Note").ToString

                .Fields("NCustomer").Value = DT2.Rows(X)("NCustomer").ToString
                .Fields("CCode").Value = DT2.Rows(X)("CCode").ToString
                .Fields("Customer").Value = DT2.Rows(X)("Customer").ToString

                .Fields("Detail").Value = False
                .Fields("Stock").Value = ""
                .Fields("SGroup").Value = ""
                .Fields("NumCodeI").Value = 0
                .Fields("CodeI").Value = ""
                .Fields("NameI").Value = ""
                .Fields("Type").Value = ""
                .Fields("Serial").Value = ""
                .Fields("Note").Value = ""
                .Fields("Mensure").Value = ""
                .Fields("Color").Value = ""
                .Fields("Discount").Value = CDbl(0)
                .Fields("VAT").Value = CDbl(0)
                .Fields("Qty").Value = CDbl(0)
                .Fields("UPrice").Value = CDbl(0)
                .Fields("Total").Value = CDbl(0)

                .Fields("SSend").Value = DT2.Rows(X)("SSendE").ToString
                .Fields("Date1").Value = ""
                .Fields("Date2").Value = ""
                .Fields("TDate").Value = ""

                .Fields("SType").Value = CDbl(0)
                .Fields("SNumInv").Value = ""
                .Fields("SNumDoc").Value = ""
                .Fields("NumDoc").Value = CDbl(0)

                .Fields("IsView").Value = IsView
                .Fields("IsInvoice").Value = False

                .Update()
                Me.Text = "Account Statement ..." & CN
            End If
        End With
    End Sub

    ''' <summary>
    ''' Fills a fresh temporary table with the statement for SCode. It builds the shared filters S1,
    ''' S2 and S3 and loads the in-range entries into DT2. It sums earlier entries from DT1 into an
    ''' opening total, then passes each DT2 row to Add_To_Ti in the mode chosen by the account's
    ''' side and the invoice options. With Check19 it repeats the process for a chain of older
    ''' databases into a second table.
    ''' </summary>
    Private Sub MoveAC()
        On Error Resume Next
        IsView = False
        Me.Cursor = Cursors.WaitCursor

        ' The temporary database is reopened each run, so TDataRc always targets the table created
        ' just below.
        If dbTemp.State = ADODB.ObjectStateEnum.adStateOpen Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        TTi = Get_TableName()
        Create_Tables(TTi, 2)
        S1 = "" : S2 = "" : S3 = ""
        ' All shared state is reset, so a second run starts numbering at 1 with a zero total and
        ' no remembered invoice.
        CN = 0 : Rased = 0 : LastInv = 0

        ' S3 starts with the SSP(2) fragment only when Users_Check(36) is off. Every later
        ' condition is appended with a leading " And".
        If Not Users_Check(36) Then S3 = SSP(2)

        ' Check16 replaces the start date with the account's own Date (DDT) and excludes rows
        ' whose Abeer or E_Abeer flag is set. S1 applies to the CodeD side and S2 to the E_Code
        ' side.
        If Check16.Checked Then
            FDate.Value = DDT
            ' SQL Server compares the flag with the quoted text 'False', while Access and MySQL
            ' use the bare literal False.
            If DatabaseType = DatabaseTypes.SQLServer Then
                S1 = " And Abeer = 'False'"
            Else
                S1 = " And Abeer = False"
            End If
            If DatabaseType = DatabaseTypes.SQLServer Then
                S2 = " And E_Abeer = 'False'"
            Else
                S2 = " And E_Abeer = False"
            End If
        End If

        ' Unless Check20 is on, entries whose E_Maden + E_Daen is 0 are dropped.
        If Not Check20.Checked Then
            S3 = S3 & " And (E_Maden + E_Daen) <> 0"
        End If
        ' Unless Check21 is on, only entries whose SSend equals the literal value given here are
        ' kept.
        If Not Check21.Checked Then
            S3 = S3 & " And SSend = 'مرحل'"
        End If

        ' Every unchecked item in either list excludes entries whose NoInvE equals that item's
        ' text. The lists are built in Add_List1, so types the user has no rights to are added
        ' unchecked and are excluded.
        For I As Integer = 0 To List1.Items.Count - 1
            If Not List1.GetItemChecked(I) Then
                S3 = S3 & " And NoInvE <> '" & List1.Items.Item(I) & "'"
            End If
        Next
        For I As Integer = 0 To List2.Items.Count - 1
            If Not List2.GetItemChecked(I) Then
                S3 = S3 & " And NoInvE <> '" & List2.Items.Item(I) & "'"
            End If
        Next

        ' An optional CCode restricts the statement to entries with that CCode value.
        If CCode.Text <> "" Then
            S3 = S3 & " And CCode = '" & SqlText(CCode.Text) & "'"
        End If

        ' Without the matching Users_CheckL right, Code 5, 6 or 9 entries are excluded. MySQL gets
        ' the unbracketed column name and the other databases get [Code].
        If (Not Users_CheckL(61)) And DatabaseType = DatabaseTypes.MySql Then S3 = S3 & " And Code <> 5"
        If (Not Users_CheckL(51)) And DatabaseType = DatabaseTypes.MySql Then S3 = S3 & " And Code <> 6"
        If (Not Users_CheckL(121)) And DatabaseType = DatabaseTypes.MySql Then S3 = S3 & " And Code <> 9"

        If (Not Users_CheckL(61)) And DatabaseType <> DatabaseTypes.MySql Then S3 = S3 & " And [Code] <> 5"
        If (Not Users_CheckL(51)) And DatabaseType <> DatabaseTypes.MySql Then S3 = S3 & " And [Code] <> 6"
        If (Not Users_CheckL(121)) And DatabaseType <> DatabaseTypes.MySql Then S3 = S3 & " And [Code] <> 9"

        ' TDataRc is opened before any Add_To_Ti call, since every mode writes through it.
        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' DT2 holds entries from FDate to TDate where the account is the CodeD side with S1 or
            ' the E_Code side with S2, plus S3. The order by E_Date, NumB, Number, Num keeps each
            ' invoice's lines together, which the LastInv checks rely on.
            GSQLCmd = New SqlClient.SqlCommand("Select * From ACC_D_E WHERE E_Date >= '" & Format(CDate(FDate.Value), R_Date) & "' And E_Date <= '" & Format(CDate(TDate.Value), R_Date) _
            & "' And (([CodeD] = '" & SqlText(SCode.Text) & "'" & S1 & ") OR (E_Code = '" & SqlText(SCode.Text) & "'" & S2 & "))" & S3 & " Order By [E_Date], [NumB], [Number], [Num]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT2.Load(GDR)
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            ' The Access query uses # delimiters for the dates, while SQL Server and MySQL use
            ' quoted text in the R_Date format.
            AccessCmd = New OleDb.OleDbCommand("Select * From ACC_D_E WHERE E_Date >= #" & Format(CDate(FDate.Value), R_Date) & "# And E_Date <= #" & Format(CDate(TDate.Value), R_Date) _
            & "# And (([CodeD] = '" & SqlText(SCode.Text) & "'" & S1 & ") OR (E_Code = '" & SqlText(SCode.Text) & "'" & S2 & "))" & S3 & " Order By [E_Date], [NumB], [Number], [Num]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT2.Load(AccessDR)
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select * From ACC_D_E WHERE E_Date >= '" & Format(CDate(FDate.Value), R_Date) & "' And E_Date <= '" & Format(CDate(TDate.Value), R_Date) _
            & "' And ((CodeD = '" & SqlText(SCode.Text) & "'" & S1 & ") OR (E_Code = '" & SqlText(SCode.Text) & "'" & S2 & "))" & S3 & " Order By E_Date, NumB, Number, Num", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT2.Load(MyDR)
            MyDR.Close()
        End If

        ' DT1 loads every entry of the account with S3 but without the date range or the S1/S2
        ' flags. It feeds only the opening total.
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New SqlClient.SqlCommand("Select * From ACC_D_E WHERE ([CodeD] = '" & SqlText(SCode.Text) & "' OR E_Code = '" & SqlText(SCode.Text) & "')" & S3 & " Order By [E_Date], [NumB], [Number], [Num]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT1.Load(GDR)
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDb.OleDbCommand("Select * From ACC_D_E WHERE ([CodeD] = '" & SqlText(SCode.Text) & "' OR E_Code = '" & SqlText(SCode.Text) & "')" & S3 & " Order By [E_Date], [NumB], [Number], [Num]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT1.Load(AccessDR)
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select * From ACC_D_E WHERE (CodeD = '" & SqlText(SCode.Text) & "' OR E_Code = '" & SqlText(SCode.Text) & "')" & S3 & " Order By E_Date, NumB, Number, Num", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT1.Load(MyDR)
            MyDR.Close()
        End If

        ' When there are rows in range, the opening total sums DT1 entries dated strictly before
        ' the first DT2 row. DT1 is sorted by E_Date, so the loop stops at the first later entry.
        If DT2.Rows.Count > 0 Then
            For I As Integer = 0 To DT1.Rows.Count - 1
                If CDate(DT1.Rows(I)("E_Date").ToString) < CDate(DT2.Rows(0)("E_Date").ToString) Then
                    ' The sign follows the account's side. As E_Code the entry adds Maden minus
                    ' Daen, and as CodeD it adds Daen minus Maden. An entry with the account on
                    ' both sides matches neither branch and adds nothing. Foreign-currency entries
                    ' are scaled by R1 as in Add_To_Ti.
                    If DT1.Rows(I)("E_Code").ToString = SCode.Text And Not DT1.Rows(I)("CodeD").ToString = SCode.Text Then
                        If DT1.Rows(I)("E_Money").ToString = SMoney.Text Then
                            Rased = Rased + CDbl(DT1.Rows(I)("E_Maden").ToString) - CDbl(DT1.Rows(I)("E_Daen").ToString)
                        Else
                            If Users_Check(33) Then
                                R1 = Val(DT1.Rows(I)("E_SolM").ToString) / Val(SolM.Text)
                            Else
                                R1 = Val(SolM.Text) / Val(DT1.Rows(I)("E_SolM").ToString)
                            End If
                            Rased = Rased + ((CDbl(DT1.Rows(I)("E_Maden").ToString) - CDbl(DT1.Rows(I)("E_Daen").ToString)) * R1)
                        End If
                    ElseIf Not DT1.Rows(I)("E_Code").ToString = SCode.Text And DT1.Rows(I)("CodeD").ToString = SCode.Text Then
                        If DT1.Rows(I)("E_Money").ToString = SMoney.Text Then
                            Rased = Rased + CDbl(DT1.Rows(I)("E_Daen").ToString) - CDbl(DT1.Rows(I)("E_Maden").ToString)
                        Else
                            If Users_Check(33) Then
                                R1 = Val(DT1.Rows(I)("E_SolM").ToString) / Val(SolM.Text)
                            Else
                                R1 = Val(SolM.Text) / Val(DT1.Rows(I)("E_SolM").ToString)
                            End If
                            Rased = Rased + ((CDbl(DT1.Rows(I)("E_Daen").ToString) - CDbl(DT1.Rows(I)("E_Maden").ToString)) * R1)
                        End If
                    End If
                Else
                    Exit For
                End If
                Application.DoEvents()
            Next
        ElseIf DT1.Rows.Count > 0 Then
            For I As Integer = 0 To DT1.Rows.Count - 1
                If CDate(DT1.Rows(I)("E_Date").ToString) <= TDate.Value Then
                    If DT1.Rows(I)("E_Code").ToString = SCode.Text And Not DT1.Rows(I)("CodeD").ToString = SCode.Text Then
                        If DT1.Rows(I)("E_Money").ToString = SMoney.Text Then
                            Rased = Rased + CDbl(DT1.Rows(I)("E_Maden").ToString) - CDbl(DT1.Rows(I)("E_Daen").ToString)
                        Else
                            If Users_Check(33) Then
                                R1 = Val(DT1.Rows(I)("E_SolM").ToString) / Val(SolM.Text)
                            Else
                                R1 = Val(SolM.Text) / Val(DT1.Rows(I)("E_SolM").ToString)
                            End If
                            Rased = Rased + ((CDbl(DT1.Rows(I)("E_Maden").ToString) - CDbl(DT1.Rows(I)("E_Daen").ToString)) * R1)
                        End If
                    ElseIf Not DT1.Rows(I)("E_Code").ToString = SCode.Text And DT1.Rows(I)("CodeD").ToString = SCode.Text Then
                        If DT1.Rows(I)("E_Money").ToString = SMoney.Text Then
                            Rased = Rased + CDbl(DT1.Rows(I)("E_Daen").ToString) - CDbl(DT1.Rows(I)("E_Maden").ToString)
                        Else
                            If Users_Check(33) Then
                                R1 = Val(DT1.Rows(I)("E_SolM").ToString) / Val(SolM.Text)
                            Else
                                R1 = Val(SolM.Text) / Val(DT1.Rows(I)("E_SolM").ToString)
                            End If
                            Rased = Rased + ((CDbl(DT1.Rows(I)("E_Daen").ToString) - CDbl(DT1.Rows(I)("E_Maden").ToString)) * R1)
                        End If
                    End If
                Else
                    Exit For
                End If
                Application.DoEvents()
            Next
        End If
        ' DT1 is cleared so that a later run's Load does not add to these rows.
        DT1.Clear()

        ' The opening row is written only when the earlier entries leave a nonzero total.
        If Rased <> 0 Then Add_To_Ti(0, 0, False)
        ' IsView and IsInvoice are reset for every entry, so flags from the previous invoice are
        ' never carried into a non-invoice row.
        For I As Integer = 0 To DT2.Rows.Count - 1
            IsView = False : IsInvoice = False
            ' The account's side chooses the mode. E_Code alone goes through the invoice logic
            ' below, CodeD alone uses mode 4, and both sides write mode 4 and then mode 5, whose
            ' totals cancel.
            If DT2.Rows(I)("E_Code").ToString = SCode.Text And Not DT2.Rows(I)("CodeD").ToString = SCode.Text Then
                ' Codes up to 3, and with Check02 on, codes 11 and up, always produce one summary
                ' row. When Check02 is off, every code does.
                If CDbl(DT2.Rows(I)("Code").ToString) <= 3 Then
                    IsInvoice = False
                    Add_To_Ti(1, I, False)
                Else
                    If Not Check02.Checked Then
                        IsInvoice = False
                        Add_To_Ti(1, I, False)
                    ElseIf CDbl(DT2.Rows(I)("Code").ToString) >= 11 Then
                        IsInvoice = False
                        Add_To_Ti(1, I, False)
                    Else
                        ' With Check03 on, each invoice's summary rows are written in mode 1 and
                        ' its stock lines follow in mode 2 with zero amounts. For example, rows of
                        ' invoice 12 with Num 1, 2 and 3 are handled as follows. The first gets
                        ' IsView and IsInvoice plus its detail lines. The second gets neither
                        ' flag. The third has IsInvoice cleared because its Num exceeds 2.
                        If Check03.Checked Then
                            If LastInv = CDbl(DT2.Rows(I)("Number").ToString) Then
                                IsView = False : IsInvoice = False
                            Else
                                IsView = True : IsInvoice = True
                            End If
                            If CDbl(DT2.Rows(I)("Num").ToString) > 2 Then IsInvoice = False
                            Add_To_Ti(1, I, False)
                            ' Detail lines are added once per invoice, on its first row, and only
                            ' when that row's Num is at most 2. Later rows of the same Number only
                            ' add summary rows.
                            If LastInv <> CDbl(DT2.Rows(I)("Number").ToString) And CDbl(DT2.Rows(I)("Num").ToString) <= 2 Then Add_To_Ti(2, I, False)
                            ' LastInv is updated after the call, so the comparisons above always
                            ' refer to the previous entry's invoice.
                            LastInv = DT2.Rows(I)("Number").ToString
                        ElseIf Not Check03.Checked Then
                            If LastInv = CDbl(DT2.Rows(I)("Number").ToString) Then
                                IsView = False
                                IsInvoice = False
                            Else
                                IsView = True
                                IsInvoice = False
                            End If
                            If LastInv <> CDbl(DT2.Rows(I)("Number").ToString) And CDbl(DT2.Rows(I)("Num").ToString) <= 2 Then
                                Add_To_Ti(3, I, False)
                            Else
                                Add_To_Ti(1, I, False)
                            End If
                            LastInv = DT2.Rows(I)("Number").ToString
                        End If
                    End If
                End If

            ElseIf Not DT2.Rows(I)("E_Code").ToString = SCode.Text And DT2.Rows(I)("CodeD").ToString = SCode.Text Then
                ' The account appears only as CodeD, so the entry is written with debit and credit
                ' swapped.
                Add_To_Ti(4, I, False)
            ElseIf DT2.Rows(I)("E_Code").ToString = SCode.Text And DT2.Rows(I)("CodeD").ToString = SCode.Text Then
                ' The account is on both sides. Mode 4 and mode 5 each write a row, and their
                ' effects on Rased cancel, so the total is unchanged after the pair.
                Add_To_Ti(4, I, False) : Add_To_Ti(5, I, False)
            End If
            Application.DoEvents()
        Next
        ' DT2 is cleared and TDataRc closed before the optional older-database pass reuses both.
        DT2.Clear()
        TDataRc.Close()

        ' Check19 walks a chain of older databases. It starts from Users_DataBase, and each
        ' database's Constants.SDataBase names the next one, until that name is empty. All their
        ' entries, with no date range, go into one second temporary table.
        If Check19.Checked Then
            Dim DBName As String, CT As Integer = 0
            DBName = Users_DataBase
            While DBName <> ""
                ' Numbering, running total and invoice tracking restart for each older database.
                ' Rased therefore accumulates only within one database's entries.
                CN = 0 : Rased = 0 : LastInv = 0

                ' PassGo is read right after OldGeneralConnection, and a False value ends the
                ' chain.
                OldGeneralConnection(DBName, False)
                If PassGo Then
                    ' The second table is created once, on the first database that connects, so
                    ' later databases append to it.
                    If CT = 0 Then
                        TTi1 = Get_TableName()
                        Create_Tables(TTi1, 2)
                    End If
                    Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi1 & "]")
                    ' The same filters as the current database are used (S1, S2, S3) but without
                    ' the date range, so every matching entry in the older database is included.
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        OldGSQLCmd = New SqlClient.SqlCommand("Select * From ACC_D_E WHERE (([CodeD] = '" & SqlText(SCode.Text) & "'" & S1 & ") OR (E_Code = '" & SqlText(SCode.Text) _
                        & "'" & S2 & "))" & S3 & " Order By [E_Date], [NumB], [Number], [Num]", OldGSQLConnection)
                        OldGDR = OldGSQLCmd.ExecuteReader
                        DT2.Load(OldGDR)
                        OldGDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        OldAccessCmd = New OleDb.OleDbCommand("Select * From ACC_D_E WHERE (([CodeD] = '" & SqlText(SCode.Text) & "'" & S1 & ") OR (E_Code = '" & SqlText(SCode.Text) _
                        & "'" & S2 & "))" & S3 & " Order By [E_Date], [NumB], [Number], [Num]", OldAccessConnection)
                        OldAccessDR = OldAccessCmd.ExecuteReader
                        DT2.Load(OldAccessDR)
                        OldAccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        OldMySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select * From ACC_D_E WHERE ((CodeD = '" & SqlText(SCode.Text) & "'" & S1 & ") OR (E_Code = '" & SqlText(SCode.Text) _
                        & "'" & S2 & "))" & S3 & " Order By E_Date, NumB, Number, Num", OldMySQLConnection)
                        OldMyDR = OldMySQLCmd.ExecuteReader
                        DT2.Load(OldMyDR)
                        OldMyDR.Close()
                    End If

                    ' The mode choice mirrors the current-database loop. Codes 11 and up are
                    ' tested before Check02 here, which gives the same outcome, and Old = True
                    ' makes the stock lookups use the older database.
                    For I As Integer = 0 To DT2.Rows.Count - 1
                        IsView = False : IsInvoice = False
                        If DT2.Rows(I)("E_Code").ToString = SCode.Text And Not DT2.Rows(I)("CodeD").ToString = SCode.Text Then
                            If CDbl(DT2.Rows(I)("Code").ToString) <= 3 Then
                                IsInvoice = False
                                Add_To_Ti(1, I, True)
                            Else
                                If CDbl(DT2.Rows(I)("Code").ToString) >= 11 Then
                                    IsInvoice = False
                                    Add_To_Ti(1, I, True)
                                Else
                                    If Not Check02.Checked Then
                                        IsInvoice = False
                                        Add_To_Ti(1, I, True)
                                    Else
                                        If Check03.Checked Then
                                            If LastInv = CDbl(DT2.Rows(I)("Number").ToString) Then
                                                IsView = False : IsInvoice = False
                                            Else
                                                IsView = True : IsInvoice = True
                                            End If
                                            If CDbl(DT2.Rows(I)("Num").ToString) > 2 Then IsInvoice = False
                                            Add_To_Ti(1, I, True)
                                            If LastInv <> CDbl(DT2.Rows(I)("Number").ToString) And CDbl(DT2.Rows(I)("Num").ToString) <= 2 Then Add_To_Ti(2, I, True)
                                            LastInv = DT2.Rows(I)("Number").ToString
                                        ElseIf Not Check03.Checked Then
                                            If LastInv = CDbl(DT2.Rows(I)("Number").ToString) Then
                                                IsView = False : IsInvoice = False
                                            Else
                                                IsView = True : IsInvoice = False
                                            End If
                                            If LastInv <> CDbl(DT2.Rows(I)("Number").ToString) And CDbl(DT2.Rows(I)("Num").ToString) <= 2 Then
                                                Add_To_Ti(3, I, True)
                                            Else
                                                Add_To_Ti(1, I, True)
                                            End If
                                            LastInv = DT2.Rows(I)("Number").ToString
                                        End If
                                    End If
                                End If
                            End If
                        ElseIf Not DT2.Rows(I)("E_Code").ToString = SCode.Text And DT2.Rows(I)("CodeD").ToString = SCode.Text Then
                            Add_To_Ti(4, I, True)
                        ElseIf DT2.Rows(I)("E_Code").ToString = SCode.Text And DT2.Rows(I)("CodeD").ToString = SCode.Text Then
                            Add_To_Ti(4, I, True) : Add_To_Ti(5, I, True)
                        End If
                        Application.DoEvents()
                    Next
                    DT2.Clear()
                    TDataRc.Close()
                    ' The next database name comes from the Constants table of the one just read.
                    ' An empty value ends the While loop.
                    CT = CT + 1 : DBName = ""
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        OldGSQLCmd.CommandText = "SELECT * FROM [Constants]"
                        OldGDR = OldGSQLCmd.ExecuteReader
                        OldGDR.Read() : DBName = OldGDR("SDataBase")
                        OldGDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        OldAccessCmd.CommandText = "SELECT * FROM [Constants]"
                        OldAccessDR = OldAccessCmd.ExecuteReader
                        OldAccessDR.Read() : DBName = OldAccessDR("SDataBase")
                        OldAccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        OldMySQLCmd.CommandText = "SELECT * FROM Constants"
                        OldMyDR = OldMySQLCmd.ExecuteReader
                        OldMyDR.Read() : DBName = OldMyDR("SDataBase")
                        OldMyDR.Close()
                    End If
                Else
                    ' When a connection fails, the chain stops and CT drops by one. For example,
                    ' one success followed by a failure leaves CT = 0, so the renumbering below is
                    ' skipped.
                    DBName = "" : CT = CT - 1
                End If
                ' All three old connections are closed each pass whatever the database type. A
                ' close that fails is skipped under Resume Next.
                OldGSQLConnection.Close()
                OldAccessConnection.Close()
                OldMySQLConnection.Close()
            End While
            ' The rows gathered from several databases are renumbered 1, 2, 3 and so on in Date,
            ' Number order, so Number reflects the combined date order rather than per-database
            ' counts.
            If CT > 0 Then
                CN = 1
                Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi1 & "] Order By [Date], [Number]")
                While Not TDataRc.EOF
                    TDataRc.Fields("Number").Value = CN
                    TDataRc.Update()
                    TDataRc.MoveNext()
                    Application.DoEvents()
                    CN = CN + 1
                End While
                TDataRc.Close()
            End If
        End If

        dbTemp.Close()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Builds the two checked lists of entry types that MoveAC filters on by item text. List1
    ''' receives only the types the user's rights allow, all checked. List2 receives those types
    ''' checked and the others unchecked, so unchecking an item in either list excludes that type
    ''' from the query.
    ''' </summary>
    Private Sub Add_List1()
        On Error Resume Next
        List1.Items.Clear()
        List2.Items.Clear()

        ' Each right number gates a group of types. A granted group goes checked into both lists,
        ' and a refused group goes unchecked into List2 only.
        If Users_CheckL(21) Then
            List1.Items.Add("Journal Voucher", True)
            List1.Items.Add("Cash Voucher", True)

            List2.Items.Add("Journal Voucher", True)
            List2.Items.Add("Cash Voucher", True)
        Else
            List2.Items.Add("Journal Voucher", False)
            List2.Items.Add("Cash Voucher", False)
        End If
        If Users_CheckL(31) Then
            List1.Items.Add("Receipt Voucher", True)
            List1.Items.Add("Payment Voucher", True)

            List2.Items.Add("Receipt Voucher", True)
            List2.Items.Add("Payment Voucher", True)
        Else
            List2.Items.Add("Receipt Voucher", False)
            List2.Items.Add("Payment Voucher", False)
        End If
        If Users_CheckL(61) Then
            List1.Items.Add("Sales", True)
            List1.Items.Add("Returned Sales", True)
            List1.Items.Add("Cash Sales", True)
            List1.Items.Add("Returned Cash Sales", True)

            List2.Items.Add("Sales", True)
            List2.Items.Add("Returned Sales", True)
            List2.Items.Add("Cash Sales", True)
            List2.Items.Add("Returned Cash Sales", True)
        Else
            ' When Users_CheckL(121) is granted, refused sales and purchase groups are not added
            ' to List2 at all. The block below adds them checked to both lists when both 61 and 51
            ' are refused.
            If Not Users_CheckL(121) Then
                List2.Items.Add("Sales", False)
                List2.Items.Add("Returned Sales", False)
                List2.Items.Add("Cash Sales", False)
                List2.Items.Add("Returned Cash Sales", False)
            End If
        End If
        If Users_CheckL(51) Then
            List1.Items.Add("Purchases", True)
            List1.Items.Add("Returned Purchases", True)

            List2.Items.Add("Purchases", True)
            List2.Items.Add("Returned Purchases", True)
        Else
            If Not Users_CheckL(121) Then
                List2.Items.Add("Purchases", False)
                List2.Items.Add("Returned Purchases", False)
            End If
        End If
        If Users_CheckL(121) And Not Users_CheckL(61) And Not Users_CheckL(51) Then
            List1.Items.Add("Sales", True)
            List1.Items.Add("Returned Sales", True)
            List1.Items.Add("Cash Sales", True)
            List1.Items.Add("Returned Cash Sales", True)
            List2.Items.Add("Sales", True)
            List2.Items.Add("Returned Sales", True)
            List2.Items.Add("Cash Sales", True)
            List2.Items.Add("Returned Cash Sales", True)

            List1.Items.Add("Purchases", True)
            List1.Items.Add("Returned Purchases", True)
            List2.Items.Add("Purchases", True)
            List2.Items.Add("Returned Purchases", True)
        End If
        If Users_CheckL(121) Then
            List1.Items.Add("Purchase Invoice", True)
            List1.Items.Add("Purchase Return", True)
            List1.Items.Add("Expenses Invoice", True)

            List2.Items.Add("Purchase Invoice", True)
            List2.Items.Add("Purchase Return", True)
            List2.Items.Add("Expenses Invoice", True)
        Else
            List2.Items.Add("Purchase Invoice", False)
            List2.Items.Add("Purchase Return", False)
            List2.Items.Add("Expenses Invoice", False)
        End If
        If Users_CheckL(71) Then
            List1.Items.Add("Products Out", True)
            List1.Items.Add("Returned Out", True)
            List1.Items.Add("Products In", True)
            List1.Items.Add("Secretariats Out", True)
            List1.Items.Add("Secretariats In", True)

            List2.Items.Add("Products Out", True)
            List2.Items.Add("Returned Out", True)
            List2.Items.Add("Products In", True)
            List2.Items.Add("Secretariats Out", True)
            List2.Items.Add("Secretariats In", True)
        Else
            List2.Items.Add("Products Out", False)
            List2.Items.Add("Returned Out", False)
            List2.Items.Add("Products In", False)
            List2.Items.Add("Secretariats Out", False)
            List2.Items.Add("Secretariats In", False)
        End If
        If Users_CheckL(101) Then
            List1.Items.Add("POS Cash", True)
            List2.Items.Add("POS Cash", True)
        Else
            List2.Items.Add("POS Cash", False)
        End If
        If Users_CheckL(51) Then
            List1.Items.Add("Opening Inventory", True)
            List2.Items.Add("Opening Inventory", True)
        Else
            List2.Items.Add("Opening Inventory", False)
        End If
        If Users_EmpChk(31) Then
            List1.Items.Add("Credit Wages", True)
            List2.Items.Add("Credit Wages", True)
        Else
            List2.Items.Add("Credit Wages", False)
        End If
        If Users_CheckL(41) Then
            List1.Items.Add("Pay Wages", True)
            List2.Items.Add("Pay Wages", True)
        Else
            List2.Items.Add("Pay Wages", False)
        End If

        If Users_EmpChk(51) Then
            List1.Items.Add("Advances", True)
            List2.Items.Add("Advances", True)
        Else
            List2.Items.Add("Advances", False)
        End If
        ' SelectedIndex 0 assumes each list received at least one item. On an empty list the
        ' assignment fails and is skipped under Resume Next.
        List1.SelectedIndex = 0
        List2.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Sets the default dates and type lists and fills the currency lists. Assigning SCode from the
    ''' shared tCode then triggers SCode_TextChanged, which looks up the account and enables or
    ''' disables CmdOk.
    ''' </summary>
    Private Sub FrmAAE2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Get_Dates(FDate.Value, TDate.Value, "ACC_E")
        Add_List1()
        Read_Money(SMoney, LRMoney, LSolM)
        ' "Different" is appended to SMoney together with RMoney "" and SolM "1" in the hidden
        ' lists, so the three lists keep matching indexes. It is also made the default currency.
        SMoney.Items.Add("Different")
        LRMoney.Items.Add("") : LSolM.Items.Add("1")
        SMoney.Text = "Different"
        SName.Text = ""
        NumCode = 0
        SCode.Text = tCode
    End Sub

    ''' <summary>
    ''' Builds the statement, then hands the account, currency, dates and checkbox states to FrmANE2
    ''' through shared globals before showing it.
    ''' </summary>
    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        Dim frm As New FrmANE2
        ' SolM is forced to 1 when it is zero or not a number, so the divisions by Val(SolM.Text)
        ' in MoveAC and Add_To_Ti never divide by zero.
        If Val(SolM.Text) = 0 Then SolM.Text = 1
        MoveAC()
        Me.Text = "Account Statement ..."
        ' These globals are filled after MoveAC returns and before FrmANE2 is shown, so the form
        ' sees the settings used for the table just built.
        tCode = SCode.Text : tName = SName.Text
        tCodeR = SMoney.Text : T_NumRec = NumCode
        F_Date = FDate.Value : T_Date = TDate.Value

        Checks(1) = Check01.Checked : Checks(2) = Check02.Checked
        Checks(3) = Check03.Checked : Checks(4) = Check04.Checked : Checks(5) = Check05.Checked
        Checks(12) = Check12.Checked : Checks(16) = Check16.Checked
        Checks(19) = Check19.Checked : Checks(20) = Check20.Checked : Checks(21) = Check21.Checked
        ' Users_Check(10) chooses between a modeless window, which leaves this form usable, and a
        ' modal one.
        If Users_Check(10) Then
            frm.Show(Me)
        Else
            frm.ShowDialog(Me)
        End If
    End Sub

    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Looks up the typed code in ACC_A among records whose NoName is false, with the SSP(0)
    ''' fragment appended. A match fills the name, NumCode, tMoney and DDT and enables CmdOk. A miss
    ''' or empty code clears them and disables CmdOk, so MoveAC only runs for a known account.
    ''' </summary>
    Private Sub SCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If SCode.Text <> "" Then
            ' SQL Server compares NoName with the quoted text 'False'. Access and MySQL use the
            ' bare literal False.
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(SCode.Text) & "' And [NoName] = 'False'" & SSP(0), "ACC_A", DS)
            ElseIf DatabaseType = DatabaseTypes.Access Or DatabaseType = DatabaseTypes.MySql Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(SCode.Text) & "' And [NoName] = False" & SSP(0), "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                SName.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
                NumCode = Val(DS.Tables("ACC_A").Rows(0)("Number").ToString)
                tMoney = DS.Tables("ACC_A").Rows(0)("Money").ToString
                ' DDT is later used by MoveAC as the start date when Check16 is set.
                DDT = CDate(DS.Tables("ACC_A").Rows(0)("Date").ToString)
                CmdOk.Enabled = True
            Else
                SName.Text = "" : NumCode = 0 : CmdOk.Enabled = False
            End If
            ' Clearing the table makes the next lookup's Rows.Count reflect only its own fill.
            DS.Tables("ACC_A").Clear()
        Else
            SName.Text = "" : NumCode = 0 : CmdOk.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Shows the name of the ACC_B record matching CCode, or clears it. Unlike SCode, the result
    ''' does not enable or disable anything, and MoveAC filters on CCode.Text whatever is found.
    ''' </summary>
    Private Sub CCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CCode.TextChanged
        On Error Resume Next
        If CCode.Text <> "" Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(CCode.Text) & "' And [NoName] = 'False'" & SSP(0), "ACC_B", DS)
            ElseIf DatabaseType = DatabaseTypes.Access Or DatabaseType = DatabaseTypes.MySql Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(CCode.Text) & "' And [NoName] = False" & SSP(0), "ACC_B", DS)
            End If
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                Customer.Text = DS.Tables("ACC_B").Rows(0)("Name").ToString
            Else
                Customer.Text = ""
            End If
            DS.Tables("ACC_B").Clear()
        Else
            Customer.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' F4 opens the FrmALE1 picker when Users_CheckL(1) is granted. tCode and tName are preset for
    ''' the picker to use, and a result of 1 or 6 takes column 1 of the picker's current grid row as
    ''' the new code.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim frmF4 As New FrmALE1
            tCode = SCode.Text : tName = SName.Text
            Dim I As Integer = frmF4.ShowDialog(Me)
            ' Setting SCode.Text triggers SCode_TextChanged, so the picked code is looked up and
            ' validated at once.
            If I = 1 Or I = 6 Then SCode.Text = frmF4.DG(1, frmF4.DG.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim frmF4 As New FrmALE5
            tCode = CCode.Text : tName = Customer.Text
            Dim I As Integer = frmF4.ShowDialog(Me)
            If I = 1 Or I = 6 Then CCode.Text = frmF4.DG(1, frmF4.DG.CurrentRow.Index).Value
        End If
    End Sub

    ''' <summary>
    ''' Selecting a currency copies the RMoney text and SolM ratio stored at the same index in the
    ''' hidden lists. This relies on the lists being filled in parallel in the Load handler.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        LRMoney.SelectedIndex = SMoney.SelectedIndex : LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text : RMoney.Text = LRMoney.Text
    End Sub

    ''' <summary>
    ''' This handler runs on Leave, not on every keystroke. A zero or non-numeric ratio is reset to
    ''' 1 when focus leaves the box.
    ''' </summary>
    Private Sub SolM_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SolM.Leave
        If Val(SolM.Text) = 0 Then SolM.Text = 1
    End Sub

    ''' <summary>
    ''' Check03 follows Check02 whenever Check02 changes, and MoveAC reads Check03 only when Check02
    ''' is on.
    ''' </summary>
    Private Sub Check02_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Check02.CheckedChanged
        Check03.Checked = Check02.Checked
    End Sub

    ''' <summary>
    ''' FDate is hidden while Check16 is on, because MoveAC then replaces it with the account's own
    ''' date.
    ''' </summary>
    Private Sub Check16_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Check16.CheckedChanged
        FDate.Visible = Not Check16.Checked
    End Sub

    ''' <summary>
    ''' A shift+left-click on List1 replaces List1 with the list returned by Change_CheckedListBox.
    ''' </summary>
    Private Sub List1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If (Control.ModifierKeys And Keys.Shift) <> 0 Then
                List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub

End Class
