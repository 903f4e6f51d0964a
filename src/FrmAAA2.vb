''' <summary>
''' Builds a movement listing for one account in a temporary Access table and then opens FrmANA2.
''' The SCode and CCode lookups fill the form, and CmdOk_Click runs MoveAC. MoveAC builds query
''' filters from the checkboxes and lists, loads the in-range entries into DT2 and all entries into
''' DT1, and folds the earlier DT1 entries into an opening balance. It then passes each DT2 row to
''' Add_To_Ti with a mode number. Add_To_Ti appends rows through the shared TDataRc recordset and
''' carries the running balance in Rased and the row counter CN across calls, so the calls must
''' follow DT2's date order.
''' </summary>
Public Class FrmAAA2
    ''' <summary>
    ''' Date column of the account row found by SCode_TextChanged; when Check16 is ticked, MoveAC
    ''' copies it into FDate before it builds any query.
    ''' </summary>
    Dim DDT As Date
    ''' <summary>
    ''' DS is a scratch DataSet: each lookup reads into a named table of it and clears that table
    ''' afterwards, so Rows(0) always belongs to the latest query. Rased is the running balance
    ''' carried from one written row to the next within a run, and R1 is the currency ratio of the
    ''' entry being converted.
    ''' </summary>
    Dim DS As New DataSet, Rased As Double, R1 As Double
    ''' <summary>
    ''' DT2 holds the entries inside the date range and DT1 every matching entry of the account;
    ''' TDataRc is the recordset on the temporary table that Add_To_Ti appends to.
    ''' </summary>
    Dim DT1 As New DataTable, DT2 As New DataTable, TDataRc As New ADODB.Recordset
    ''' <summary>
    ''' NumCode is the Number of the looked-up account, CN the number of the last row written to the
    ''' temporary table, and LastInv the Number of the previous DT2 row, used to spot the first row
    ''' of each document.
    ''' </summary>
    Dim NumCode As Integer, CN As Integer, LastInv As Integer
    ''' <summary>
    ''' S1 to S3 hold SQL fragments that MoveAC builds; S4 to S7 are set inside Add_To_Ti for the
    ''' item-line query (the total and unit-price column names, the table name and an extra
    ''' condition).
    ''' </summary>
    Dim S1 As String, S2 As String, S3 As String, S4 As String, S5 As String, S6 As String, S7 As String
    ''' <summary>
    ''' Flags copied into the IsView and IsInvoice columns of written rows; MoveAC resets IsView and
    ''' IsInvoice before each DT2 row so that one entry's flags do not leak into the next.
    ''' </summary>
    Dim IsView As Boolean, IsLast As Boolean, IsInvoice As Boolean
    ''' <summary>
    ''' Invisible lists kept index-aligned with SMoney, holding each currency's RMoney text and SolM
    ''' rate at the same position as its name.
    ''' </summary>
    Dim LRMoney As New ListBox, LSolM As New ListBox

    ''' <summary>
    ''' Appends rows to the temporary table for one source entry. Sam picks the layout, X is the DT2
    ''' row index (unused for Sam 0), and Old selects Read_To_Old_DataSet over Read_To_DataSet for
    ''' the stock lookups. Every appended row gets Number = CN + 1. Sam 0 writes the opening row, 1
    ''' and 5 a row with the entry's own sides, 2 and 3 the document's item lines, and 4 a row with
    ''' the sides swapped.
    ''' </summary>
    Private Sub Add_To_Ti(ByVal Sam As Byte, ByVal X As Integer, ByVal Old As Boolean)
        ' With On Error Resume Next a failing assignment or conversion is skipped, and the
        ' remaining fields and the Update still run, so a row can be saved with some fields left
        ' unassigned.
        On Error Resume Next

        Dim I As Integer

        With TDataRc
            Select Case Sam
                ' Opening row built from Rased alone: Code 20, dated FDate, zero document numbers.
                ' Rased = 250 puts 250 in Maden and Rased with the positive-side label; Rased =
                ' -75 puts 75 in Daen and Rased with the negative-side label.
                Case 0
                    .AddNew()
                    CN = CN + 1
                    .Fields("Number").Value = CN
                    .Fields("NumRec").Value = 0
                    .Fields("NumInv").Value = 0
                    .Fields("RecInv").Value = ""
                    .Fields("NoInv").Value = ""
                    .Fields("Code").Value = 20
                    .Fields("Date").Value = FDate.Value
                    .Fields("Maden").Value = 0
                    .Fields("Daen").Value = 0
                    .Fields("Rased").Value = 0
                    .Fields("SRased").Value = ""
                    If Rased > 0 Then
                        .Fields("SRased").Value = "مدين"
                        .Fields("Maden").Value = Math.Round(Rased, Users_Digits)
                        .Fields("Rased").Value = Math.Round(Rased, Users_Digits)
                    End If
                    If Rased < 0 Then
                        .Fields("SRased").Value = "دائن"
                        .Fields("Daen").Value = Math.Round(Math.Abs(Rased), Users_Digits)
                        .Fields("Rased").Value = Math.Round(Math.Abs(Rased), Users_Digits)
                    End If
                    ' The opening amount is already expressed in the selected currency, so Money,
                    ' RMoney and SolM come from the form rather than from any source entry.
                    .Fields("Money").Value = SMoney.Text
                    .Fields("RMoney").Value = RMoney.Text
                    .Fields("SolM").Value = Val(SolM.Text)

                    .Fields("CodeA").Value = SCode.Text
                    .Fields("NameA").Value = SName.Text
                    .Fields("NumCodeA").Value = NumCode
                    .Fields("NoteA").Value = "رصيد مدور"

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
                    .Fields("Discount").Value = 0
                    .Fields("VAT").Value = 0
                    .Fields("Qty").Value = 0
                    .Fields("UPrice").Value = 0
                    .Fields("Total").Value = 0
                    .Fields("SSend").Value = ""
                    .Fields("Date1").Value = ""
                    .Fields("Date2").Value = ""
                    .Fields("TDate").Value = ""
                    .Fields("SType").Value = 0
                    .Fields("SNumInv").Value = ""
                    .Fields("SNumDoc").Value = ""
                    .Fields("NumDoc").Value = 0
                    ' IsView is False here because MoveAC resets it before computing the balance;
                    ' IsInvoice is always False for the opening row.
                    .Fields("IsView").Value = IsView
                    .Fields("IsInvoice").Value = False
                    .Update()
                    Me.Text = "حركة حساب محدد ..." & CN
                ' Row mirroring one source entry. Only the note differs between Sam 1 and Sam 5;
                ' the amount handling, balance update and remaining fields are shared.
                Case 1, 5
                    .AddNew()
                    CN = CN + 1
                    .Fields("Number").Value = CN
                    ' NumRec takes the entry's NumB, while the entry's own NumRec goes into RecInv
                    ' below.
                    .Fields("NumRec").Value = DT2.Rows(X)("NumB").ToString
                    ' NumInv falls back to the entry's own Number when the entry has none, e.g.
                    ' source NumInv 0 with Number 412 stores 412, and source NumInv 37 stores 37.
                    If CDbl(DT2.Rows(X)("NumInv").ToString) = 0 Then
                        .Fields("NumInv").Value = DT2.Rows(X)("Number").ToString
                    Else
                        .Fields("NumInv").Value = DT2.Rows(X)("NumInv").ToString
                    End If
                    .Fields("RecInv").Value = DT2.Rows(X)("NumRec").ToString
                    .Fields("NoInv").Value = DT2.Rows(X)("NoInv").ToString
                    .Fields("Code").Value = DT2.Rows(X)("Code").ToString
                    .Fields("Date").Value = DT2.Rows(X)("E_Date").ToString
                    ' Same currency as the selection: amounts are copied as they are and Rased
                    ' moves by E_Maden - E_Daen, e.g. Rased 50 with E_Maden 100 and E_Daen 0
                    ' becomes 150.
                    If DT2.Rows(X)("E_Money").ToString = SMoney.Text Then
                        Rased = Rased + CDbl(DT2.Rows(X)("E_Maden").ToString) - CDbl(DT2.Rows(X)("E_Daen").ToString)
                        .Fields("Maden").Value = DT2.Rows(X)("E_Maden").ToString
                        .Fields("Daen").Value = DT2.Rows(X)("E_Daen").ToString
                        .Fields("Money").Value = SMoney.Text
                        .Fields("RMoney").Value = RMoney.Text
                        .Fields("SolM").Value = Val(SolM.Text)
                    Else
                        ' R1 converts the entry's amounts into the selected currency: with
                        ' Users_Check(33) it is E_SolM / SolM, otherwise SolM / E_SolM. E.g.
                        ' E_SolM 3.75 and SolM 1 give 3.75, or about 0.2667 in the second form.
                        ' CmdOk_Click sets SolM to 1 when it is zero before MoveAC runs.
                        If Users_Check(33) Then
                            R1 = Val(DT2.Rows(X)("E_SolM").ToString) / Val(SolM.Text)
                        Else
                            R1 = Val(SolM.Text) / Val(DT2.Rows(X)("E_SolM").ToString)
                        End If
                        ' Rased is always converted with R1, even when the stored row keeps the
                        ' entry's own currency, so the balance column stays in the selected
                        ' currency's terms.
                        Rased = Rased + (CDbl(DT2.Rows(X)("E_Maden").ToString) - CDbl(DT2.Rows(X)("E_Daen").ToString)) * R1
                        ' With the 'مختلفة' item selected, the row keeps the entry's own amounts
                        ' and currency columns. Otherwise the amounts are multiplied by R1 and
                        ' rounded to Users_Digits places, e.g. E_Maden 200 with R1 3.75 stores
                        ' 750.
                        If SMoney.Text = "مختلفة" Then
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
                    ' The balance is written as a magnitude with a side label; a zero balance
                    ' leaves Rased at 0 and the label empty.
                    .Fields("Rased").Value = 0
                    .Fields("SRased").Value = ""
                    If Rased > 0 Then
                        .Fields("SRased").Value = "مدين"
                        .Fields("Rased").Value = Math.Round(Rased, Users_Digits)
                    End If
                    If Rased < 0 Then
                        .Fields("SRased").Value = "دائن"
                        .Fields("Rased").Value = Math.Round(Math.Abs(Rased), Users_Digits)
                    End If
                    .Fields("CodeA").Value = SCode.Text
                    .Fields("NameA").Value = SName.Text
                    .Fields("NumCodeA").Value = NumCode
                    ' Note text: Sam 1 uses E_Note, but prefers a non-empty Note when IsView marks
                    ' the first row of a document; Sam 5 joins Name and E_Note with " / ".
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
                    Else
                        If Sam = 5 Then
                            .Fields("NoteA").Value = DT2.Rows(X)("Name").ToString & " / " & DT2.Rows(X)("E_Note").ToString
                        End If
                    End If
                    ' For Code 9 entries, the linked Stock_L document decides IsInvoice. The three
                    ' labels that Add_List1 adds under Users_CheckL(121) give False, and any other
                    ' NoInv gives True. This overrides the value MoveAC set; when no Stock_L row
                    ' is found, MoveAC's value stands.
                    If .Fields("Code").Value = 9 Then
                        If Old = True Then
                            Read_To_Old_DataSet("SELECT * FROM [Stock_L] Where [Number] = " & .Fields("NumInv").Value, "Stock_L", DS)
                        Else
                            Read_To_DataSet("SELECT * FROM [Stock_L] Where [Number] = " & .Fields("NumInv").Value, "Stock_L", DS)
                        End If
                        If DS.Tables("Stock_L").Rows.Count > 0 Then
                            If DS.Tables("Stock_L").Rows(0)("NoInv").ToString = "فاتورة شراء" Or DS.Tables("Stock_L").Rows(0)("NoInv").ToString = "مرتجع شراء" Or DS.Tables("Stock_L").Rows(0)("NoInv").ToString = "فاتورة مصروف" Then
                                IsInvoice = False
                            Else
                                IsInvoice = True
                            End If
                        End If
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
                    .Fields("Discount").Value = 0
                    .Fields("VAT").Value = 0
                    .Fields("Qty").Value = 0
                    .Fields("UPrice").Value = 0
                    .Fields("Total").Value = 0
                    .Fields("SSend").Value = DT2.Rows(X)("SSend").ToString
                    .Fields("Date1").Value = ""
                    .Fields("Date2").Value = ""
                    .Fields("TDate").Value = ""
                    .Fields("IsView").Value = IsView
                    .Fields("IsInvoice").Value = IsInvoice
                    ' SType takes the entry's Type column, whereas the opening row, the item lines
                    ' and Sam 4 rows write 0.
                    .Fields("SType").Value = DT2.Rows(X)("Type").ToString
                    .Fields("SNumDoc").Value = DT2.Rows(X)("SNumDoc").ToString
                    .Fields("NumDoc").Value = DT2.Rows(X)("NumDoc").ToString
                    .Fields("SNumInv").Value = ""
                    .Update()
                    Me.Text = "حركة حساب محدد ..." & CN
                ' Item lines of the entry's document. Sam 2 lines carry no amounts and leave Rased
                ' alone, because MoveAC also writes a Sam 1 row for the same entry. Sam 3 stands
                ' in place of that row, so its lines carry the amounts and move Rased line by
                ' line.
                Case 2, 3
                    ' Codes up to 8 and Code 10 read Stock_G lines whose TypeE is empty, and Code
                    ' 9 reads Stock_M lines. MoveAC calls this case only for Codes from 4 to 10,
                    ' so for whole-number codes one branch sets S6. The comparison converts the
                    ' Code text to a number.
                    If DT2.Rows(X)("Code").ToString <= 8 Or DT2.Rows(X)("Code").ToString = 10 Then
                        S6 = "Stock_G"
                        S7 = " And TypeE = ''"
                    Else
                        If DT2.Rows(X)("Code").ToString = 9 Then
                            S6 = "Stock_M"
                            S7 = ""
                        End If
                    End If
                    ' Lines are loaded in Num order for the document in the entry's own NumInv
                    ' column, not the Number fallback that the stored NumInv may use.
                    If Old = True Then
                        Read_To_Old_DataSet("SELECT * FROM " & S6 & " Where [Number] = " & DT2.Rows(X)("NumInv").ToString & S7 & " Order By [Num]", S6, DS)
                    Else
                        Read_To_DataSet("SELECT * FROM " & S6 & " Where [Number] = " & DT2.Rows(X)("NumInv").ToString & S7 & " Order By [Num]", S6, DS)
                    End If
                    ' Column names read from each line below: S4 for the line total and S5 for the
                    ' unit price.
                    S4 = "Total"
                    S5 = "UPrice"
                    ' No item lines were found. With Check03 unchecked, which is the only way
                    ' MoveAC reaches Sam 3, a summary row like the Sam 1 row is written instead,
                    ' so the entry's amount still reaches Rased. MoveAC calls Sam 2 only with
                    ' Check03 ticked, so Sam 2 never writes this row.
                    If DS.Tables(S6).Rows.Count = 0 And Check03.Checked = False Then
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
                        .Fields("NoInv").Value = DT2.Rows(X)("NoInv").ToString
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
                            Rased = Rased + (CDbl(DT2.Rows(X)("E_Maden").ToString) - CDbl(DT2.Rows(X)("E_Daen").ToString)) * R1
                            If SMoney.Text = "مختلفة" Then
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
                        .Fields("Rased").Value = 0
                        .Fields("SRased").Value = ""
                        If Rased > 0 Then
                            .Fields("SRased").Value = "مدين"
                            .Fields("Rased").Value = Math.Round(Rased, Users_Digits)
                        End If
                        If Rased < 0 Then
                            .Fields("SRased").Value = "دائن"
                            .Fields("Rased").Value = Math.Round(Math.Abs(Rased), Users_Digits)
                        End If
                        .Fields("CodeA").Value = SCode.Text
                        .Fields("NameA").Value = SName.Text
                        .Fields("NumCodeA").Value = NumCode
                        ' This fallback row takes its note from the entry's Note column rather
                        ' than E_Note.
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
                        .Fields("Discount").Value = 0
                        .Fields("VAT").Value = 0
                        .Fields("Qty").Value = 0
                        .Fields("UPrice").Value = 0
                        .Fields("Total").Value = 0
                        .Fields("SSend").Value = DT2.Rows(X)("SSend").ToString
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
                        Me.Text = "حركة حساب محدد ..." & CN
                    End If
                    ' One row per item line. All lines share the entry's NumRec, RecInv, NoInv,
                    ' Code, date and customer, and are marked Detail True.
                    For I = 0 To DS.Tables(S6).Rows.Count - 1
                        .AddNew()
                        CN = CN + 1
                        .Fields("Number").Value = CN
                        .Fields("NumRec").Value = DT2.Rows(X)("NumB").ToString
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
                        .Fields("NoInv").Value = DT2.Rows(X)("NoInv").ToString
                        .Fields("Code").Value = DT2.Rows(X)("Code").ToString
                        .Fields("Date").Value = DT2.Rows(X)("E_Date").ToString
                        ' Same currency: Sam 2 lines carry zero Maden and Daen. Sam 3 lines put
                        ' each line Total on the entry's side, Maden when E_Maden is above zero
                        ' and Daen otherwise. E.g. line totals 40 and 60 on an entry with E_Maden
                        ' 100 raise Rased by 40 and then by 60.
                        If DT2.Rows(X)("E_Money").ToString = SMoney.Text Then
                            If Sam = 2 Then
                                .Fields("Maden").Value = 0
                                .Fields("Daen").Value = 0
                            ElseIf Sam = 3 Then
                                If CDbl(DT2.Rows(X)("E_Maden").ToString) > 0 Then
                                    .Fields("Daen").Value = 0
                                    Rased = Rased + Val(DS.Tables(S6).Rows(I)(S4).ToString)
                                    .Fields("Maden").Value = Val(DS.Tables(S6).Rows(I)(S4).ToString)
                                Else
                                    .Fields("Maden").Value = 0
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
                            ' Other currency: R1 is worked out as for Sam 1, and Sam 3 moves Rased
                            ' by Total × R1 in either display mode. The stored Maden or Daen,
                            ' UPrice and Total stay raw under 'مختلفة' and are otherwise scaled by
                            ' R1 and rounded, e.g. Total 100 with R1 3.75 stores 375.
                            If Users_Check(33) Then
                                R1 = Val(DT2.Rows(X)("E_SolM").ToString) / Val(SolM.Text)
                            Else
                                R1 = Val(SolM.Text) / Val(DT2.Rows(X)("E_SolM").ToString)
                            End If
                            If Sam = 2 Then
                                .Fields("Maden").Value = 0
                                .Fields("Daen").Value = 0
                            ElseIf Sam = 3 Then
                                If CDbl(DT2.Rows(X)("E_Maden").ToString) > 0 Then
                                    Rased = Rased + Val(DS.Tables(S6).Rows(I)(S4).ToString) * R1
                                    If SMoney.Text = "مختلفة" Then
                                        .Fields("Daen").Value = 0
                                        .Fields("Maden").Value = Val(DS.Tables(S6).Rows(I)(S4).ToString)
                                    Else
                                        .Fields("Daen").Value = 0
                                        .Fields("Maden").Value = Math.Round(Val(DS.Tables(S6).Rows(I)(S4).ToString) * R1, Users_Digits)
                                    End If
                                Else
                                    Rased = Rased - Val(DS.Tables(S6).Rows(I)(S4).ToString) * R1
                                    If SMoney.Text = "مختلفة" Then
                                        .Fields("Maden").Value = 0
                                        .Fields("Daen").Value = Val(DS.Tables(S6).Rows(I)(S4).ToString)
                                    Else
                                        .Fields("Maden").Value = 0
                                        .Fields("Daen").Value = Math.Round(Val(DS.Tables(S6).Rows(I)(S4).ToString) * R1, Users_Digits)
                                    End If
                                End If
                            End If
                            If SMoney.Text = "مختلفة" Then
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
                        ' Only Sam 3 lines show a balance. Sam 2 lines leave Rased at 0 with an
                        ' empty label, since their entry's balance already sits on its Sam 1 row.
                        .Fields("Rased").Value = 0
                        .Fields("SRased").Value = ""
                        If Sam = 3 Then
                            If Rased > 0 Then
                                .Fields("SRased").Value = "مدين"
                                .Fields("Rased").Value = Math.Round(Rased, Users_Digits)
                            End If
                            If Rased < 0 Then
                                .Fields("SRased").Value = "دائن"
                                .Fields("Rased").Value = Math.Round(Math.Abs(Rased), Users_Digits)
                            End If
                        End If
                        .Fields("CodeA").Value = SCode.Text
                        .Fields("NameA").Value = SName.Text
                        .Fields("NumCodeA").Value = NumCode
                        .Fields("NoteA").Value = DT2.Rows(X)("E_Note").ToString
                        .Fields("NCustomer").Value = DT2.Rows(X)("NCustomer").ToString
                        .Fields("CCode").Value = DT2.Rows(X)("CCode").ToString
                        .Fields("Customer").Value = DT2.Rows(X)("Customer").ToString
                        .Fields("Detail").Value = True
                        .Fields("Stock").Value = ""
                        .Fields("SGroup").Value = ""
                        .Fields("NumCodeI").Value = 0
                        .Fields("CodeI").Value = ""
                        .Fields("Type").Value = ""
                        .Fields("Serial").Value = ""
                        .Fields("Mensure").Value = ""
                        .Fields("Color").Value = ""
                        .Fields("Discount").Value = 0
                        .Fields("VAT").Value = 0
                        .Fields("Qty").Value = 0
                        .Fields("SSend").Value = DT2.Rows(X)("SSend").ToString
                        .Fields("Date1").Value = ""
                        .Fields("Date2").Value = ""
                        .Fields("TDate").Value = ""
                        .Fields("SType").Value = 0
                        .Fields("SNumInv").Value = ""
                        .Fields("SNumDoc").Value = ""
                        .Fields("NumDoc").Value = 0
                        .Fields("IsView").Value = IsView
                        .Fields("IsInvoice").Value = False
                        ' Item fields come from the line: Stock_G lines (Codes up to 8 and Code
                        ' 10) fill Stock through Date2, and Stock_M lines (Code 9) fill only Qty.
                        ' Both kinds fill NameI and Note.
                        If .Fields("Code").Value <= 8 Or .Fields("Code").Value = 10 Then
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
                            ' CDate on an empty or non-date text raises an error, and On Error
                            ' Resume Next then leaves that date field unassigned while the row is
                            ' still saved.
                            .Fields("Date1").Value = CDate(DS.Tables(S6).Rows(I)("Date1").ToString)
                            .Fields("Date2").Value = CDate(DS.Tables(S6).Rows(I)("Date2").ToString)
                        ElseIf .Fields("Code").Value = 9 Then
                            .Fields("Qty").Value = DS.Tables(S6).Rows(I)("Qty").ToString
                        End If
                        .Fields("NameI").Value = DS.Tables(S6).Rows(I)("Name").ToString
                        .Fields("Note").Value = DS.Tables(S6).Rows(I)("Note").ToString
                        .Update()
                        Me.Text = "حركة حساب محدد ..." & CN
                    Next
                    ' The item table in DS is emptied so that the next document's query does not
                    ' find these lines.
                    DS.Tables(S6).Clear()
                ' Entry where the account is on the CodeD side: Maden and Daen are swapped when
                ' stored, and Rased moves by E_Daen - E_Maden. E.g. E_Maden 100, E_Daen 0 and
                ' Rased 150 store Maden 0, Daen 100 and Rased 50. Currency conversion follows the
                ' same rules as Sam 1.
                Case 4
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
                    .Fields("NoInv").Value = DT2.Rows(X)("NoInv").ToString
                    .Fields("Code").Value = DT2.Rows(X)("Code").ToString
                    .Fields("Date").Value = DT2.Rows(X)("E_Date").ToString
                    If DT2.Rows(X)("E_Money").ToString = SMoney.Text Then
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
                        Rased = Rased + (CDbl(DT2.Rows(X)("E_Daen").ToString) - CDbl(DT2.Rows(X)("E_Maden").ToString)) * R1
                        If SMoney.Text = "مختلفة" Then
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
                    .Fields("Rased").Value = 0
                    .Fields("SRased").Value = ""
                    If Rased > 0 Then
                        .Fields("SRased").Value = "مدين"
                        .Fields("Rased").Value = Math.Round(Rased, Users_Digits)
                    End If
                    If Rased < 0 Then
                        .Fields("SRased").Value = "دائن"
                        .Fields("Rased").Value = Math.Round(Math.Abs(Rased), Users_Digits)
                    End If
                    .Fields("CodeA").Value = SCode.Text
                    .Fields("NameA").Value = SName.Text
                    .Fields("NumCodeA").Value = NumCode
                    ' The note always joins the entry's Name and E_Note, the same form that Sam 5
                    ' uses.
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
                    .Fields("Discount").Value = 0
                    .Fields("VAT").Value = 0
                    .Fields("Qty").Value = 0
                    .Fields("UPrice").Value = 0
                    .Fields("Total").Value = 0
                    .Fields("SSend").Value = DT2.Rows(X)("SSend").ToString
                    .Fields("Date1").Value = ""
                    .Fields("Date2").Value = ""
                    .Fields("TDate").Value = ""
                    .Fields("SType").Value = 0
                    .Fields("SNumInv").Value = ""
                    .Fields("SNumDoc").Value = ""
                    .Fields("NumDoc").Value = 0
                    .Fields("IsView").Value = IsView
                    .Fields("IsInvoice").Value = False
                    .Update()
                    Me.Text = "حركة حساب محدد ..." & CN
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds the temporary table for one run. It opens Temp.mdb, creates table TTi, builds the
    ''' filter fragments, loads DT2 and DT1, computes the opening balance and passes each DT2 row to
    ''' Add_To_Ti. With Check19 ticked it repeats the pass for each older database in the chain,
    ''' writing into table TTi1.
    ''' </summary>
    Private Sub MoveAC()
        On Error Resume Next

        Dim I As Integer, J As Integer, K As Integer, L As Integer, M As Integer

        ' IsView must start False because the Sam 0 row copies it.
        IsView = False
        Me.Cursor = Cursors.WaitCursor

        ' State 1 is an open ADODB connection; closing it first lets a repeated run reopen
        ' Temp.mdb.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")

        TTi = Get_TableName()
        Create_Tables(TTi, 2)

        ' Per-run state is reset here; CN, Rased and LastInv would otherwise continue from the
        ' previous press of CmdOk.
        S1 = ""
        S2 = ""
        S3 = ""
        CN = 0
        Rased = 0
        LastInv = 0
        ' S3 collects conditions shared by the in-range query, the opening-balance query and the
        ' older-database queries; it starts with SSP(2) unless Users_Check(36) is True.
        If Users_Check(36) = False Then S3 = SSP(2)
        ' Check16 moves the start date to the account's DDT and adds the Abeer condition to the
        ' CodeD side and the E_Abeer condition to the E_Code side. SQL Server receives the value
        ' as the text 'False', and the other databases as the literal False.
        If Check16.Checked Then
            FDate.Value = DDT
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
        ' With Check20 unchecked, entries whose E_Maden + E_Daen is zero are dropped; with Check21
        ' unchecked, only entries whose SSend equals that label are kept.
        If Check20.Checked = False Then S3 = S3 & " And (E_Maden + E_Daen) <> 0"
        If Check21.Checked = False Then S3 = S3 & " And SSend = 'مرحل'"
        ' Each unchecked item in either list adds an exclusion on its NoInv text. Items that
        ' Add_List1 adds unchecked to List2 are therefore excluded unless the user ticks them.
        For I = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(I) = False Then
                S3 = S3 & " And NoInv <> '" & List1.Items(I) & "'"
            End If
        Next
        For J = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(J) = False Then
                S3 = S3 & " And NoInv <> '" & List2.Items(J) & "'"
            End If
        Next
        ' The @CCode placeholder is added to S3 here, and the matching parameter is bound to each
        ' command only when CCode has text, which keeps placeholder and parameter in step.
        If CCode.Text <> "" Then
            S3 = S3 & " And CCode = @CCode"
        End If
        ' When Users_CheckL(61), (51) or (121) is False, entries of Code 5, 6 or 9 are dropped;
        ' MySQL gets the column name without brackets.
        If Users_CheckL(61) = False And DatabaseType = DatabaseTypes.MySql Then S3 = S3 & " And Code <> 5"
        If Users_CheckL(51) = False And DatabaseType = DatabaseTypes.MySql Then S3 = S3 & " And Code <> 6"
        If Users_CheckL(121) = False And DatabaseType = DatabaseTypes.MySql Then S3 = S3 & " And Code <> 9"
        If Users_CheckL(61) = False And DatabaseType <> DatabaseTypes.MySql Then S3 = S3 & " And [Code] <> 5"
        If Users_CheckL(51) = False And DatabaseType <> DatabaseTypes.MySql Then S3 = S3 & " And [Code] <> 6"
        If Users_CheckL(121) = False And DatabaseType <> DatabaseTypes.MySql Then S3 = S3 & " And [Code] <> 9"
        ' TDataRc is opened on the new temporary table before the queries run, so Add_To_Ti can
        ' append to it.
        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")
        ' DT2 gets the entries of the account, as CodeD or as E_Code, dated FDate to TDate. They
        ' are ordered by E_Date, NumB, Number, Num, so the rows of one document sharing a date and
        ' NumB sit together, which the LastInv checks rely on. Dates use the R_Date format, with #
        ' delimiters for Access and quotes for the other databases.
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New System.Data.SqlClient.SqlCommand("Select * From ACC_D_E WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "' And (([CodeD] = @SCode1" & S1 & ") OR (E_Code = @SCode2" & S2 & "))" & S3 & " Order By [E_Date], [NumB], [Number], [Num]", GSQLConnection)
            GSQLCmd.Parameters.AddWithValue("@SCode1", SCode.Text)
            GSQLCmd.Parameters.AddWithValue("@SCode2", SCode.Text)
            If CCode.Text <> "" Then GSQLCmd.Parameters.AddWithValue("@CCode", CCode.Text)
            GDR = GSQLCmd.ExecuteReader
            DT2.Load(GDR)
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New System.Data.OleDb.OleDbCommand("Select * From ACC_D_E WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "# And (([CodeD] = @SCode1" & S1 & ") OR (E_Code = @SCode2" & S2 & "))" & S3 & " Order By [E_Date], [NumB], [Number], [Num]", AccessConnection)
            ' OleDb binds parameters by position, so the AddWithValue calls follow the order of
            ' the placeholders in the text: CodeD side, then E_Code side, then CCode inside S3.
            AccessCmd.Parameters.AddWithValue("@SCode1", SCode.Text)
            AccessCmd.Parameters.AddWithValue("@SCode2", SCode.Text)
            If CCode.Text <> "" Then AccessCmd.Parameters.AddWithValue("@CCode", CCode.Text)
            AccessDR = AccessCmd.ExecuteReader
            DT2.Load(AccessDR)
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select * From ACC_D_E WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "' And ((CodeD = @SCode1" & S1 & ") OR (E_Code = @SCode2" & S2 & "))" & S3 & " Order By E_Date, NumB, Number, Num", MySQLConnection)
            MySQLCmd.Parameters.AddWithValue("@SCode1", SCode.Text)
            MySQLCmd.Parameters.AddWithValue("@SCode2", SCode.Text)
            If CCode.Text <> "" Then MySQLCmd.Parameters.AddWithValue("@CCode", CCode.Text)
            MyDR = MySQLCmd.ExecuteReader
            DT2.Load(MyDR)
            MyDR.Close()
        End If
        ' DT1 gets the same account and S3 filters with no date range and without S1/S2; it is
        ' used only to compute the opening balance.
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New System.Data.SqlClient.SqlCommand("Select * From ACC_D_E WHERE ([CodeD] = @SCode1 OR E_Code = @SCode2)" & S3 & " Order By [E_Date], [NumB], [Number], [Num]", GSQLConnection)
            GSQLCmd.Parameters.AddWithValue("@SCode1", SCode.Text)
            GSQLCmd.Parameters.AddWithValue("@SCode2", SCode.Text)
            If CCode.Text <> "" Then GSQLCmd.Parameters.AddWithValue("@CCode", CCode.Text)
            GDR = GSQLCmd.ExecuteReader
            DT1.Load(GDR)
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New System.Data.OleDb.OleDbCommand("Select * From ACC_D_E WHERE ([CodeD] = @SCode1 OR E_Code = @SCode2)" & S3 & " Order By [E_Date], [NumB], [Number], [Num]", AccessConnection)
            AccessCmd.Parameters.AddWithValue("@SCode1", SCode.Text)
            AccessCmd.Parameters.AddWithValue("@SCode2", SCode.Text)
            If CCode.Text <> "" Then AccessCmd.Parameters.AddWithValue("@CCode", CCode.Text)
            AccessDR = AccessCmd.ExecuteReader
            DT1.Load(AccessDR)
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select * From ACC_D_E WHERE (CodeD = @SCode1 OR E_Code = @SCode2)" & S3 & " Order By E_Date, NumB, Number, Num", MySQLConnection)
            MySQLCmd.Parameters.AddWithValue("@SCode1", SCode.Text)
            MySQLCmd.Parameters.AddWithValue("@SCode2", SCode.Text)
            If CCode.Text <> "" Then MySQLCmd.Parameters.AddWithValue("@CCode", CCode.Text)
            MyDR = MySQLCmd.ExecuteReader
            DT1.Load(MyDR)
            MyDR.Close()
        End If

        ' When the range has entries, DT1 rows dated before DT2's first E_Date are summed,
        ' stopping at the first later row because DT1 is ordered by date. The E_Code side adds
        ' E_Maden - E_Daen and the CodeD side adds E_Daen - E_Maden, converted by R1 when
        ' currencies differ; rows with the account on both sides add nothing. E.g. an E_Code row
        ' 300/0 and a CodeD row 120/0 give 180.
        If DT2.Rows.Count > 0 Then
            For J = 0 To DT1.Rows.Count - 1
                If CDate(DT1.Rows(J)("E_Date").ToString) < CDate(DT2.Rows(0)("E_Date").ToString) Then
                    If DT1.Rows(J)("E_Code").ToString = SCode.Text And DT1.Rows(J)("CodeD").ToString <> SCode.Text Then
                        If DT1.Rows(J)("E_Money").ToString = SMoney.Text Then
                            Rased = Rased + CDbl(DT1.Rows(J)("E_Maden").ToString) - CDbl(DT1.Rows(J)("E_Daen").ToString)
                        Else
                            If Users_Check(33) Then
                                R1 = Val(DT1.Rows(J)("E_SolM").ToString) / Val(SolM.Text)
                            Else
                                R1 = Val(SolM.Text) / Val(DT1.Rows(J)("E_SolM").ToString)
                            End If
                            Rased = Rased + (CDbl(DT1.Rows(J)("E_Maden").ToString) - CDbl(DT1.Rows(J)("E_Daen").ToString)) * R1
                        End If
                    ElseIf DT1.Rows(J)("E_Code").ToString <> SCode.Text And DT1.Rows(J)("CodeD").ToString = SCode.Text Then
                        If DT1.Rows(J)("E_Money").ToString = SMoney.Text Then
                            Rased = Rased + CDbl(DT1.Rows(J)("E_Daen").ToString) - CDbl(DT1.Rows(J)("E_Maden").ToString)
                        Else
                            If Users_Check(33) Then
                                R1 = Val(DT1.Rows(J)("E_SolM").ToString) / Val(SolM.Text)
                            Else
                                R1 = Val(SolM.Text) / Val(DT1.Rows(J)("E_SolM").ToString)
                            End If
                            Rased = Rased + (CDbl(DT1.Rows(J)("E_Daen").ToString) - CDbl(DT1.Rows(J)("E_Maden").ToString)) * R1
                        End If
                    End If
                Else
                    Exit For
                End If
                ' DoEvents keeps the window painting during long loops, and it also lets other
                ' queued events run before the loop resumes.
                Application.DoEvents()
            Next
        ElseIf DT1.Rows.Count > 0 Then
            For K = 0 To DT1.Rows.Count - 1
                If CDate(DT1.Rows(K)("E_Date").ToString) <= TDate.Value Then
                    If DT1.Rows(K)("E_Code").ToString = SCode.Text And DT1.Rows(K)("CodeD").ToString <> SCode.Text Then
                        If DT1.Rows(K)("E_Money").ToString = SMoney.Text Then
                            Rased = Rased + CDbl(DT1.Rows(K)("E_Maden").ToString) - CDbl(DT1.Rows(K)("E_Daen").ToString)
                        Else
                            If Users_Check(33) Then
                                R1 = Val(DT1.Rows(K)("E_SolM").ToString) / Val(SolM.Text)
                            Else
                                R1 = Val(SolM.Text) / Val(DT1.Rows(K)("E_SolM").ToString)
                            End If
                            Rased = Rased + (CDbl(DT1.Rows(K)("E_Maden").ToString) - CDbl(DT1.Rows(K)("E_Daen").ToString)) * R1
                        End If
                    ElseIf DT1.Rows(K)("E_Code").ToString <> SCode.Text And DT1.Rows(K)("CodeD").ToString = SCode.Text Then
                        If DT1.Rows(K)("E_Money").ToString = SMoney.Text Then
                            Rased = Rased + CDbl(DT1.Rows(K)("E_Daen").ToString) - CDbl(DT1.Rows(K)("E_Maden").ToString)
                        Else
                            If Users_Check(33) Then
                                R1 = Val(DT1.Rows(K)("E_SolM").ToString) / Val(SolM.Text)
                            Else
                                R1 = Val(SolM.Text) / Val(DT1.Rows(K)("E_SolM").ToString)
                            End If
                            Rased = Rased + (CDbl(DT1.Rows(K)("E_Daen").ToString) - CDbl(DT1.Rows(K)("E_Maden").ToString)) * R1
                        End If
                    End If
                Else
                    Exit For
                End If
                Application.DoEvents()
            Next
        End If
        ' DT1 is emptied so that the next run's Load starts from an empty table.
        DT1.Clear()
        ' The opening row is written only for a nonzero balance.
        If Rased <> 0 Then Add_To_Ti(0, 0, False)
        For L = 0 To DT2.Rows.Count - 1
            IsView = False
            IsInvoice = False
            ' Account on the E_Code side only: Codes up to 3 and from 11 upward are written as
            ' single Sam 1 rows, and so are Codes 4 to 10 when Check02 is unchecked.
            If DT2.Rows(L)("E_Code").ToString = SCode.Text And DT2.Rows(L)("CodeD").ToString <> SCode.Text Then
                If DT2.Rows(L)("Code").ToString <= 3 Then
                    IsInvoice = False
                    Add_To_Ti(1, L, False)
                ElseIf DT2.Rows(L)("Code").ToString >= 11 Then
                    IsInvoice = False
                    Add_To_Ti(1, L, False)
                Else
                    If Check02.Checked = False Then
                        IsInvoice = False
                        Add_To_Ti(1, L, False)
                    Else
                        ' Check03 ticked: every entry gets a Sam 1 row. The first row of each new
                        ' Number with Num up to 2 is followed by its Sam 2 item lines and is
                        ' flagged IsView and IsInvoice, with IsInvoice dropped when Num is above
                        ' 2. E.g. rows Number 17 Num 1 and Num 2 give a Sam 1 row with its lines,
                        ' then a plain Sam 1 row.
                        If Check03.Checked Then
                            If LastInv = DT2.Rows(L)("Number").ToString Then
                                IsView = False
                                IsInvoice = False
                            Else
                                IsView = True
                                IsInvoice = True
                            End If
                            If DT2.Rows(L)("Num").ToString > 2 Then IsInvoice = False
                            Add_To_Ti(1, L, False)
                            If LastInv <> DT2.Rows(L)("Number").ToString And DT2.Rows(L)("Num").ToString <= 2 Then
                                Add_To_Ti(2, L, False)
                            End If
                            ' LastInv is updated only after the calls, so the comparisons above
                            ' see the previous row's Number.
                            LastInv = DT2.Rows(L)("Number").ToString
                        ElseIf Check03.Checked = False Then
                            If LastInv = DT2.Rows(L)("Number").ToString Then
                                IsView = False
                                IsInvoice = False
                            Else
                                IsView = True
                                IsInvoice = False
                            End If
                            If LastInv <> DT2.Rows(L)("Number").ToString And DT2.Rows(L)("Num").ToString <= 2 Then
                                Add_To_Ti(3, L, False)
                            Else
                                Add_To_Ti(1, L, False)
                            End If
                            LastInv = DT2.Rows(L)("Number").ToString
                        End If
                    End If
                End If
            ElseIf DT2.Rows(L)("E_Code").ToString <> SCode.Text And DT2.Rows(L)("CodeD").ToString = SCode.Text Then
                Add_To_Ti(4, L, False)
            ElseIf DT2.Rows(L)("E_Code").ToString = SCode.Text And DT2.Rows(L)("CodeD").ToString = SCode.Text Then
                Add_To_Ti(4, L, False)
                Add_To_Ti(5, L, False)
            End If
            Application.DoEvents()
        Next
        ' DT2 is emptied for reuse by the older-database loop and the next run, and closing
        ' TDataRc ends the appends to TTi.
        DT2.Clear()
        TDataRc.Close()

        ' Check19 walks a chain of older databases starting at Users_DataBase. Each database gets
        ' the same filters without a date range or opening balance, with CN, Rased and LastInv
        ' restarted at zero and Old = True for the stock lookups. All of them append to one table
        ' TTi1, created on the first database that connects.
        If Check19.Checked Then
            Dim I_Old As Integer = 0 : Dim S_DataBase As String = Users_DataBase
            Do While S_DataBase <> ""
                CN = 0
                Rased = 0
                LastInv = 0
                ' PassGo is checked after OldGeneralConnection; when it is False, the chain stops
                ' and I_Old drops by one.
                OldGeneralConnection(S_DataBase, False)
                If PassGo Then
                    If I_Old = 0 Then
                        TTi1 = Get_TableName()
                        Create_Tables(TTi1, 2)
                    End If
                    Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi1 & "]")
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        OldGSQLCmd = New System.Data.SqlClient.SqlCommand("Select * From ACC_D_E WHERE (([CodeD] = @SCode1" & S1 & ") OR (E_Code = @SCode2" & S2 & "))" & S3 & " Order By [E_Date], [NumB], [Number], [Num]", OldGSQLConnection)
                        OldGSQLCmd.Parameters.AddWithValue("@SCode1", SCode.Text)
                        OldGSQLCmd.Parameters.AddWithValue("@SCode2", SCode.Text)
                        If CCode.Text <> "" Then OldGSQLCmd.Parameters.AddWithValue("@CCode", CCode.Text)
                        OldGDR = OldGSQLCmd.ExecuteReader
                        DT2.Load(OldGDR)
                        OldGDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        OldAccessCmd = New System.Data.OleDb.OleDbCommand("Select * From ACC_D_E WHERE (([CodeD] = @SCode1" & S1 & ") OR (E_Code = @SCode2" & S2 & "))" & S3 & " Order By [E_Date], [NumB], [Number], [Num]", OldAccessConnection)
                        OldAccessCmd.Parameters.AddWithValue("@SCode1", SCode.Text)
                        OldAccessCmd.Parameters.AddWithValue("@SCode2", SCode.Text)
                        If CCode.Text <> "" Then OldAccessCmd.Parameters.AddWithValue("@CCode", CCode.Text)
                        OldAccessDR = OldAccessCmd.ExecuteReader
                        DT2.Load(OldAccessDR)
                        OldAccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        OldMySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select * From ACC_D_E WHERE ((CodeD = @SCode1" & S1 & ") OR (E_Code = @SCode2" & S2 & "))" & S3 & " Order By E_Date, NumB, Number, Num", OldMySQLConnection)
                        OldMySQLCmd.Parameters.AddWithValue("@SCode1", SCode.Text)
                        OldMySQLCmd.Parameters.AddWithValue("@SCode2", SCode.Text)
                        If CCode.Text <> "" Then OldMySQLCmd.Parameters.AddWithValue("@CCode", CCode.Text)
                        OldMyDR = OldMySQLCmd.ExecuteReader
                        DT2.Load(OldMyDR)
                        OldMyDR.Close()
                    End If
                    ' Same rule for choosing the mode as the main loop, with Old = True so that
                    ' stock lines come from the older database.
                    For M = 0 To DT2.Rows.Count - 1
                        IsView = False
                        IsInvoice = False
                        If DT2.Rows(M)("E_Code").ToString = SCode.Text And DT2.Rows(M)("CodeD").ToString <> SCode.Text Then
                            If DT2.Rows(M)("Code").ToString <= 3 Then
                                IsInvoice = False
                                Add_To_Ti(1, M, True)
                            ElseIf DT2.Rows(M)("Code").ToString >= 11 Then
                                IsInvoice = False
                                Add_To_Ti(1, M, True)
                            Else
                                If Check02.Checked = False Then
                                    IsInvoice = False
                                    Add_To_Ti(1, M, True)
                                Else
                                    If Check03.Checked Then
                                        If LastInv = DT2.Rows(M)("Number").ToString Then
                                            IsView = False
                                            IsInvoice = False
                                        Else
                                            IsView = True
                                            IsInvoice = True
                                        End If
                                        If DT2.Rows(M)("Num").ToString > 2 Then IsInvoice = False
                                        Add_To_Ti(1, M, True)
                                        If LastInv <> DT2.Rows(M)("Number").ToString And DT2.Rows(M)("Num").ToString <= 2 Then
                                            Add_To_Ti(2, M, True)
                                        End If
                                        LastInv = DT2.Rows(M)("Number").ToString
                                    ElseIf Check03.Checked = False Then
                                        If LastInv = DT2.Rows(M)("Number").ToString Then
                                            IsView = False
                                            IsInvoice = False
                                        Else
                                            IsView = True
                                            IsInvoice = False
                                        End If
                                        If LastInv <> DT2.Rows(M)("Number").ToString And DT2.Rows(M)("Num").ToString <= 2 Then
                                            Add_To_Ti(3, M, True)
                                        Else
                                            Add_To_Ti(1, M, True)
                                        End If
                                        LastInv = DT2.Rows(M)("Number").ToString
                                    End If
                                End If
                            End If
                        ElseIf DT2.Rows(M)("E_Code").ToString <> SCode.Text And DT2.Rows(M)("CodeD").ToString = SCode.Text Then
                            Add_To_Ti(4, M, True)
                        ElseIf DT2.Rows(M)("E_Code").ToString = SCode.Text And DT2.Rows(M)("CodeD").ToString = SCode.Text Then
                            Add_To_Ti(4, M, True)
                            Add_To_Ti(5, M, True)
                        End If
                        Application.DoEvents()
                    Next
                    DT2.Clear()
                    TDataRc.Close()
                    I_Old = I_Old + 1
                    ' The next database name is read from SDataBase in this database's Constants
                    ' table through the same command; an empty name ends the loop.
                    S_DataBase = ""
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        OldGSQLCmd.Parameters.Clear()
                        OldGSQLCmd.CommandText = "SELECT * FROM [Constants]"
                        OldGDR = OldGSQLCmd.ExecuteReader
                        OldGDR.Read()
                        S_DataBase = OldGDR.Item("SDataBase")
                        OldGDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        OldAccessCmd.Parameters.Clear()
                        OldAccessCmd.CommandText = "SELECT * FROM [Constants]"
                        OldAccessDR = OldAccessCmd.ExecuteReader
                        OldAccessDR.Read()
                        S_DataBase = OldAccessDR.Item("SDataBase")
                        OldAccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        OldMySQLCmd.Parameters.Clear()
                        OldMySQLCmd.CommandText = "SELECT * FROM Constants"
                        OldMyDR = OldMySQLCmd.ExecuteReader
                        OldMyDR.Read()
                        S_DataBase = OldMyDR.Item("SDataBase")
                        OldMyDR.Close()
                    End If
                Else
                    S_DataBase = ""
                    I_Old = I_Old - 1
                End If
                ' All three older-database connections are closed on every pass, whichever
                ' database type is in use.
                OldGSQLConnection.Close()
                OldAccessConnection.Close()
                OldMySQLConnection.Close()
            Loop
            ' Because CN restarts at zero for each database, Number values in TTi1 repeat. When at
            ' least one database was read, they are rewritten as 1, 2, 3 and so on in Date, Number
            ' order; e.g. two databases that each wrote 1 to 3 end as 1 to 6.
            If I_Old > 0 Then
                CN = 1
                Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi1 & "] Order By [Date], [Number]")
                Do While TDataRc.EOF = False
                    TDataRc.Fields("Number").Value = CN
                    TDataRc.Update()
                    TDataRc.MoveNext()
                    Application.DoEvents()
                    CN = CN + 1
                Loop
                TDataRc.Close()
            End If
        End If

        dbTemp.Close()

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Fills both checked lists of entry types that MoveAC turns into NoInv exclusions. List1 gets
    ''' only the types whose Users_CheckL or Users_EmpChk flag is True, all ticked. List2 gets those
    ''' same types ticked, plus unticked items for most of the others, so those others start out
    ''' excluded.
    ''' </summary>
    Private Sub Add_List1()
        On Error Resume Next

        List1.Items.Clear()
        List2.Items.Clear()
        If Users_CheckL(21) Then
            List1.Items.Add("سند قيد", True)
            List1.Items.Add("سند نقدي", True)
            List2.Items.Add("سند قيد", True)
            List2.Items.Add("سند نقدي", True)
        Else
            List2.Items.Add("سند قيد", False)
            List2.Items.Add("سند نقدي", False)
        End If
        If Users_CheckL(31) Then
            List1.Items.Add("إيصال قبض", True)
            List1.Items.Add("إيصال دفع", True)
            List2.Items.Add("إيصال قبض", True)
            List2.Items.Add("إيصال دفع", True)
        Else
            List2.Items.Add("إيصال قبض", False)
            List2.Items.Add("إيصال دفع", False)
        End If
        ' Sales items are ticked when Users_CheckL(61) is True; otherwise they are added unticked
        ' to List2 only when Users_CheckL(121) is also False.
        If Users_CheckL(61) Then
            List1.Items.Add("مبيعات", True)
            List1.Items.Add("مر.مبيعات", True)
            List1.Items.Add("مبيعات نقدية", True)
            List1.Items.Add("مر.مبيعات نقدية", True)
            List2.Items.Add("مبيعات", True)
            List2.Items.Add("مر.مبيعات", True)
            List2.Items.Add("مبيعات نقدية", True)
            List2.Items.Add("مر.مبيعات نقدية", True)
        Else
            If Users_CheckL(121) = False Then
                List2.Items.Add("مبيعات", False)
                List2.Items.Add("مر.مبيعات", False)
                List2.Items.Add("مبيعات نقدية", False)
                List2.Items.Add("مر.مبيعات نقدية", False)
            End If
        End If
        If Users_CheckL(51) Then
            List1.Items.Add("مشتريات", True)
            List1.Items.Add("مر.مشتريات", True)
            List2.Items.Add("مشتريات", True)
            List2.Items.Add("مر.مشتريات", True)
        Else
            If Users_CheckL(121) = False Then
                List2.Items.Add("مشتريات", False)
                List2.Items.Add("مر.مشتريات", False)
            End If
        End If
        ' With Users_CheckL(121) True but neither 61 nor 51, the sales and purchase items are
        ' added ticked to both lists. With 121 True, 61 False and 51 True, no sales items appear
        ' in either list.
        If Users_CheckL(121) And Users_CheckL(61) = False And Users_CheckL(51) = False Then
            List1.Items.Add("مبيعات", True)
            List1.Items.Add("مر.مبيعات", True)
            List1.Items.Add("مبيعات نقدية", True)
            List1.Items.Add("مر.مبيعات نقدية", True)
            List2.Items.Add("مبيعات", True)
            List2.Items.Add("مر.مبيعات", True)
            List2.Items.Add("مبيعات نقدية", True)
            List2.Items.Add("مر.مبيعات نقدية", True)
            List1.Items.Add("مشتريات", True)
            List1.Items.Add("مر.مشتريات", True)
            List2.Items.Add("مشتريات", True)
            List2.Items.Add("مر.مشتريات", True)
        End If
        If Users_CheckL(71) Then
            List1.Items.Add("إخراج", True)
            List1.Items.Add("مر.إخراج", True)
            List1.Items.Add("إدخال", True)
            List1.Items.Add("إخراج أمانات", True)
            List1.Items.Add("إدخال أمانات", True)
            List2.Items.Add("إخراج", True)
            List2.Items.Add("مر.إخراج", True)
            List2.Items.Add("إدخال", True)
            List2.Items.Add("إخراج أمانات", True)
            List2.Items.Add("إدخال أمانات", True)
        Else
            List2.Items.Add("إخراج", False)
            List2.Items.Add("مر.إخراج", False)
            List2.Items.Add("إدخال", False)
            List2.Items.Add("إخراج أمانات", False)
            List2.Items.Add("إدخال أمانات", False)
        End If
        If Users_CheckL(101) Then
            List1.Items.Add("نقاط البيع", True)
            List2.Items.Add("نقاط البيع", True)
        Else
            List2.Items.Add("نقاط البيع", False)
        End If
        ' The opening-period item follows Users_CheckL(51), as the purchase items do.
        If Users_CheckL(51) Then
            List1.Items.Add("أول المدة", True)
            List2.Items.Add("أول المدة", True)
        Else
            List2.Items.Add("أول المدة", False)
        End If
        ' These three labels are the NoInv values that Add_To_Ti matches in Stock_L when deciding
        ' IsInvoice.
        If Users_CheckL(121) Then
            List1.Items.Add("فاتورة شراء", True)
            List1.Items.Add("مرتجع شراء", True)
            List1.Items.Add("فاتورة مصروف", True)
            List2.Items.Add("فاتورة شراء", True)
            List2.Items.Add("مرتجع شراء", True)
            List2.Items.Add("فاتورة مصروف", True)
        Else
            List2.Items.Add("فاتورة شراء", False)
            List2.Items.Add("مرتجع شراء", False)
            List2.Items.Add("فاتورة مصروف", False)
        End If
        If Users_EmpChk(31) Then
            List1.Items.Add("ترحيل أجور", True)
            List2.Items.Add("ترحيل أجور", True)
        Else
            List2.Items.Add("ترحيل أجور", False)
        End If
        If Users_CheckL(41) Then
            List1.Items.Add("تسديد رواتب", True)
            List2.Items.Add("تسديد رواتب", True)
        Else
            List2.Items.Add("تسديد رواتب", False)
        End If
        If Users_EmpChk(51) Then
            List1.Items.Add("سلفة", True)
            List2.Items.Add("سلفة", True)
        Else
            List2.Items.Add("سلفة", False)
        End If
        ' When List1 has received no items, SelectedIndex = 0 raises an error, and On Error Resume
        ' Next moves on to List2.
        List1.SelectedIndex = 0
        List2.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Sets the date range, fills the type lists and the currency choices, selects the 'مختلفة'
    ''' item and loads the account held in tCode.
    ''' </summary>
    Private Sub FrmAAA2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Get_Dates(FDate.Value, TDate.Value, "ACC_E")

        Add_List1()

        ' Read_Money is passed SMoney and the two hidden lists. One extra item is then added to
        ' each list, so that 'مختلفة' has RMoney "" and SolM 1 at the same index.
        Read_Money(SMoney, LRMoney, LSolM)
        SMoney.Items.Add("مختلفة")
        LRMoney.Items.Add("")
        LSolM.Items.Add("1")
        SMoney.Text = "مختلفة"

        SName.Text = ""
        NumCode = 0
        ' Assigning SCode runs SCode_TextChanged whenever the text actually changes, which looks
        ' up the account and enables or disables CmdOk.
        SCode.Text = tCode
    End Sub
    ''' <summary>
    ''' Builds the temporary table and then hands the selection to FrmANA2 through shared variables.
    ''' MoveAC runs first so the table is complete before the form opens, and F_Date is read after
    ''' MoveAC may have replaced FDate with DDT.
    ''' </summary>
    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        Dim ShowR As New FrmANA2

        If Val(SolM.Text) = 0 Then SolM.Text = 1
        MoveAC()

        Me.Text = "حركة حساب محدد ..."

        tCode = SCode.Text
        tName = SName.Text

        tCodeR = SMoney.Text
        T_NumRec = NumCode
        F_Date = FDate.Value
        T_Date = TDate.Value

        ' Checks is indexed by checkbox number, so only the listed indexes are set here.
        Checks(1) = Check01.Checked
        Checks(2) = Check02.Checked
        Checks(3) = Check03.Checked
        Checks(4) = Check04.Checked
        Checks(5) = Check05.Checked
        Checks(12) = Check12.Checked
        Checks(16) = Check16.Checked
        Checks(19) = Check19.Checked
        Checks(20) = Check20.Checked
        Checks(21) = Check21.Checked

        ' Users_Check(10) chooses a modeless window over a modal one.
        If Users_Check(10) Then ShowR.Show(Me) Else ShowR.ShowDialog(Me)
    End Sub

    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Looks up the typed code in ACC_A among rows whose NoName is False, doubling quotes before
    ''' the code goes into the SQL text. A match fills SName, NumCode, tMoney and DDT and enables
    ''' CmdOk; no match or empty text clears them and disables CmdOk.
    ''' </summary>
    Private Sub SCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SCode.TextChanged
        On Error Resume Next

        If SCode.Text <> "" Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = 'False'" & SSP(0), "ACC_A", DS)
            ElseIf DatabaseType = DatabaseTypes.Access Or DatabaseType = DatabaseTypes.MySql Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = False" & SSP(0), "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                SName.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
                NumCode = Val(DS.Tables("ACC_A").Rows(0)("Number").ToString)
                tMoney = DS.Tables("ACC_A").Rows(0)("Money").ToString
                DDT = DS.Tables("ACC_A").Rows(0)("Date").ToString
                CmdOk.Enabled = True
            Else
                SName.Text = ""
                NumCode = 0
                CmdOk.Enabled = False
            End If
            ' Emptying the table means the next lookup's Rows(0) cannot be this account's row.
            DS.Tables("ACC_A").Clear()
        Else
            SName.Text = ""
            NumCode = 0
            CmdOk.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Same lookup against ACC_B for the optional customer code; only the displayed name is set,
    ''' while MoveAC filters on the CCode text directly.
    ''' </summary>
    Private Sub CCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CCode.TextChanged
        On Error Resume Next

        If CCode.Text <> "" Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode.Text, "'", "''") & "' And [NoName] = 'False'" & SSP(0), "ACC_B", DS)
            ElseIf DatabaseType = DatabaseTypes.Access Or DatabaseType = DatabaseTypes.MySql Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode.Text, "'", "''") & "' And [NoName] = False" & SSP(0), "ACC_B", DS)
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
    ''' F4, when Users_CheckL(1) is True, opens FrmALA1 with the current code and name in tCode and
    ''' tName. A result of 1 (OK) or 6 (Yes) copies column 1 of the chosen grid row into SCode,
    ''' which triggers the account lookup.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next

        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim ShR As New FrmALA1
            Dim I As Integer

            tCode = SCode.Text
            tName = SName.Text

            I = ShR.ShowDialog(Me)
            If I = 1 Or I = 6 Then
                SCode.Text = ShR.DG(1, ShR.DG.CurrentRow.Index).Value
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same picker flow as SCode_KeyDown, using FrmALA5 and filling CCode, which triggers the
    ''' customer lookup.
    ''' </summary>
    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next

        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim ShR As New FrmALA5
            Dim I As Integer

            tCode = CCode.Text
            tName = Customer.Text

            I = ShR.ShowDialog(Me)
            If I = 1 Or I = 6 Then
                CCode.Text = ShR.DG(1, ShR.DG.CurrentRow.Index).Value
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' The hidden lists are index-aligned with SMoney, so the same index gives the chosen
    ''' currency's SolM and RMoney.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        LRMoney.SelectedIndex = SMoney.SelectedIndex
        LSolM.SelectedIndex = SMoney.SelectedIndex

        SolM.Text = LSolM.Text
        RMoney.Text = LRMoney.Text
    End Sub

    ''' <summary>
    ''' Wired to the Leave event, so it runs once each time focus leaves the box rather than on
    ''' every keystroke.
    ''' </summary>
    Private Sub SolM_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SolM.Leave
        ' SolM is a divisor in the Users_Check(33) ratio, so a zero or non-numeric rate is
        ' replaced by 1 when the box is left, and again in CmdOk_Click (Enter runs it from the box).
        If Val(SolM.Text) = 0 Then SolM.Text = 1
    End Sub

    ''' <summary>
    ''' Check03 follows Check02 whenever Check02 changes, so unticking Check02 also unticks Check03;
    ''' MoveAC looks at Check03 only while Check02 is ticked.
    ''' </summary>
    Private Sub Check02_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check02.CheckedChanged
        Check03.Checked = Check02.Checked
    End Sub

    ''' <summary>
    ''' FDate is hidden while Check16 is ticked because MoveAC then replaces it with DDT.
    ''' </summary>
    Private Sub Check16_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check16.CheckedChanged
        FDate.Visible = Not Check16.Checked
    End Sub

    ''' <summary>
    ''' Shift with the left button passes List1 to Change_CheckedListBox and stores the returned
    ''' list back in List1; MyBase.OnMouseDown raises the form's own MouseDown first.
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
