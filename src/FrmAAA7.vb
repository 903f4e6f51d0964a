' Builds one customer's account statement as rows in a table of a temporary Jet database, then
' opens FrmANA7 over it. CmdOk_Click blocks re-entry, forces SolM to be nonzero and calls MoveAC;
' shared variables are filled only when MoveAC recorded no error. MoveAC builds the filter S3,
' loads the customer's entries and totals the balance that comes before the range into Rased. It
' then walks the entries and calls Add_To_Ti, which appends rows through TDataRc. Rased, CN and
' LastInv are form fields carried across those calls, so Add_To_Ti only works after MoveAC has
' reset them and opened TDataRc.
Imports System.Data
Imports System.Windows.Forms
Imports ADODB
Public Class FrmAAA7
    ''' <summary>
    ''' Holds tables read by name: the invoice detail lines in Add_To_Ti and the ACC_B lookup in
    ''' SCode_TextChanged. Each table is cleared after use, so the next read does not mix with old
    ''' rows.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Every entry of the customer that passes S3, with no date limit. MoveAC uses it only to total
    ''' the balance that comes before the range, then clears it.
    ''' </summary>
    Dim DT1 As New DataTable
    ''' <summary>
    ''' Entries passing S3 inside the date range, or a whole archive in the archive loop; Add_To_Ti
    ''' reads row X of it.
    ''' </summary>
    Dim DT2 As New DataTable
    ''' <summary>
    ''' S3 is the filter appended to every ACC_D_E query. S4 and S5 hold the column names of a
    ''' detail line's total and unit price. S6 is the detail table name and S7 an extra condition
    ''' for it.
    ''' </summary>
    Dim S3, S4, S5, S6, S7 As String
    ''' <summary>
    ''' Opening balance taken from the customer's ACC_B row; MoveAC starts Rased from it on each
    ''' run.
    ''' </summary>
    Dim FRased As Double
    ''' <summary>
    ''' Running balance in the units of the chosen currency. A positive value is written to the
    ''' Maden side and a negative one, as its absolute value, to the Daen side.
    ''' </summary>
    Dim Rased As Double
    ''' <summary>
    ''' Rate ratio that converts an entry's amounts into the chosen currency. With E_SolM 1500 and
    ''' SolM 1, R1 is 1500 when Users_Check(33) is true, or 1/1500 otherwise.
    ''' </summary>
    Dim R1 As Double
    ''' <summary>
    ''' Recordset over the current temp table; every row Add_To_Ti builds is written through it with
    ''' AddNew and Update.
    ''' </summary>
    Dim TDataRc As New ADODB.Recordset
    ''' <summary>
    ''' The Number of the customer's ACC_B row. It is written into NCustomer and later published as
    ''' T_NumRec.
    ''' </summary>
    Dim NumCode As Integer
    ''' <summary>
    ''' CN numbers the temp rows and is reset by MoveAC. LastInv holds the Number of the previous
    ''' DT2 row, so the lines of one invoice can be told apart from the start of a new one.
    ''' </summary>
    Dim CN, LastInv As Integer
    ''' <summary>
    ''' IsView and IsInvoice are set by MoveAC just before each Add_To_Ti call and copied into the
    ''' row it writes.
    ''' </summary>
    Dim IsView, IsLast, IsInvoice As Boolean
    ''' <summary>
    ''' Set while CmdOk_Click runs MoveAC. MoveAC calls DoEvents, so a second click could otherwise
    ''' start a rebuild in the middle of one.
    ''' </summary>
    Dim IsBuilding As Boolean
    ''' <summary>The first error MoveAC met while building the statement, or "".</summary>
    Dim Move_Err As String = ""
    ''' <summary>
    ''' Sam picks what to append. 0 adds one carried-balance row from Rased. 1 copies DT2 row X and
    ''' adds its Maden minus Daen, converted, to Rased. 2 and 3 read that entry's invoice lines and
    ''' add one Detail row per line. 2 leaves the amounts at zero; 3 posts each line's total into
    ''' Rased. Old makes the detail read go to the archive connection. Every temp field is assigned
    ''' in each branch.
    ''' </summary>
    Private Sub Add_To_Ti(ByVal Sam As Byte, ByVal X As Integer, ByVal Old As Boolean)
        ' Errors are handled here, so they never reach MoveAC's handler or Move_Err. After a
        ' failing statement, the next one simply runs.
        On Error Resume Next
        With TDataRc
            If Sam = 0 Then
                .AddNew()
                ' CN is raised before it is written, so after MoveAC resets it to 0 the first row
                ' gets Number 1.
                CN = CN + 1
                .Fields("Number").Value = CN
                .Fields("NumRec").Value = 0
                .Fields("NumInv").Value = 0
                .Fields("RecInv").Value = ""
                .Fields("NoInv").Value = ""
                .Fields("Code").Value = 20
                ' The carried-balance row is dated at the start of the range.
                .Fields("Date").Value = FDate.Value
                .Fields("Maden").Value = 0
                .Fields("Daen").Value = 0
                .Fields("Rased").Value = 0
                .Fields("SRased").Value = ""
                'Find Statement For This Customer ......
                If Rased > 0 Then
                    .Fields("SRased").Value = "مدين"
                    .Fields("Maden").Value = System.Math.Round(Rased, Users_Digits)
                    .Fields("Rased").Value = System.Math.Round(Rased, Users_Digits)
                End If
                If Rased < 0 Then
                    .Fields("SRased").Value = "دائن"
                    .Fields("Daen").Value = System.Math.Round(System.Math.Abs(Rased), Users_Digits)
                    .Fields("Rased").Value = System.Math.Round(System.Math.Abs(Rased), Users_Digits)
                End If
                ' The carried balance is already in the chosen currency, so the form's currency
                ' and rate are stamped on it.
                .Fields("Money").Value = SMoney.Text
                .Fields("RMoney").Value = RMoney.Text
                .Fields("SolM").Value = Val(SolM.Text)
                .Fields("CCode").Value = SCode.Text
                .Fields("Customer").Value = SName.Text
                .Fields("NCustomer").Value = NumCode
                .Fields("NoteA").Value = "رصيد مدور"
                .Fields("CodeA").Value = ""
                .Fields("NameA").Value = ""
                .Fields("NumCodeA").Value = 0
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
                .Fields("IsView").Value = IsView
                .Fields("IsInvoice").Value = False
                .Update()
                Me.Text = "حركة زبون محدد ..." & CN
            Else
                If Sam = 1 Then
                    .AddNew()
                    CN = CN + 1
                    .Fields("Number").Value = CN
                    .Fields("NumRec").Value = DT2.Rows(X)("NumB").ToString
                    ' A NumInv of 0 falls back to the entry's own Number. VB compares the text
                    ' with 0 as a number. For example, NumInv "0" and Number "17" give 17.
                    If DT2.Rows(X)("NumInv").ToString = 0 Then
                        .Fields("NumInv").Value = DT2.Rows(X)("Number").ToString
                    Else
                        .Fields("NumInv").Value = DT2.Rows(X)("NumInv").ToString
                    End If
                    .Fields("RecInv").Value = DT2.Rows(X)("NumRec").ToString
                    .Fields("NoInv").Value = DT2.Rows(X)("NoInv").ToString
                    .Fields("Code").Value = DT2.Rows(X)("Code").ToString
                    .Fields("Date").Value = DT2.Rows(X)("E_Date").ToString
                    ' Same currency: the amounts are added unchanged. Subtracting the two column
                    ' strings converts them to numbers. E_Maden 100 and E_Daen 30 raise Rased by
                    ' 70.
                    If DT2.Rows(X)("E_Money").ToString = SMoney.Text Then
                        Rased = Rased + DT2.Rows(X)("E_Maden").ToString - DT2.Rows(X)("E_Daen").ToString
                        .Fields("Maden").Value = DT2.Rows(X)("E_Maden").ToString
                        .Fields("Daen").Value = DT2.Rows(X)("E_Daen").ToString
                        .Fields("Money").Value = SMoney.Text
                        .Fields("RMoney").Value = RMoney.Text
                        .Fields("SolM").Value = Val(SolM.Text)
                    Else
                        ' Other currency: the difference is scaled by R1 before it reaches Rased,
                        ' so the balance stays in the chosen currency. E_Maden 100, E_Daen 0 and
                        ' R1 2 add 200.
                        If Users_Check(33) Then
                            R1 = Val(DT2.Rows(X)("E_SolM").ToString) / Val(SolM.Text)
                        Else
                            R1 = Val(SolM.Text) / Val(DT2.Rows(X)("E_SolM").ToString)
                        End If
                        Rased = Rased + (DT2.Rows(X)("E_Maden").ToString - DT2.Rows(X)("E_Daen").ToString) * R1
                        ' When SMoney holds the extra item added in FrmAAA7_Load, the row keeps
                        ' the entry's own amounts, currency and rate. The balance column still
                        ' uses the converted Rased.
                        If SMoney.Text = "مختلفة" Then
                            .Fields("Maden").Value = DT2.Rows(X)("E_Maden").ToString
                            .Fields("Daen").Value = DT2.Rows(X)("E_Daen").ToString
                            .Fields("Money").Value = DT2.Rows(X)("E_Money").ToString
                            .Fields("RMoney").Value = DT2.Rows(X)("E_RMoney").ToString
                            .Fields("SolM").Value = DT2.Rows(X)("E_SolM").ToString
                        Else
                            .Fields("Maden").Value = System.Math.Round(DT2.Rows(X)("E_Maden").ToString * R1, Users_Digits)
                            .Fields("Daen").Value = System.Math.Round(DT2.Rows(X)("E_Daen").ToString * R1, Users_Digits)
                            .Fields("Money").Value = SMoney.Text
                            .Fields("RMoney").Value = RMoney.Text
                            .Fields("SolM").Value = Val(SolM.Text)
                        End If
                    End If
                    ' The balance is cleared, then filled by sign. Each row shows the balance
                    ' after its own entry.
                    .Fields("Rased").Value = 0
                    .Fields("SRased").Value = ""
                    'Find Statement For This Customer ......
                    If Rased > 0 Then
                        .Fields("SRased").Value = "مدين"
                        .Fields("Rased").Value = System.Math.Round(Rased, Users_Digits)
                    End If
                    If Rased < 0 Then
                        .Fields("SRased").Value = "دائن"
                        .Fields("Rased").Value = System.Math.Round(System.Math.Abs(Rased), Users_Digits)
                    End If
                    .Fields("CCode").Value = SCode.Text
                    .Fields("Customer").Value = SName.Text
                    .Fields("NCustomer").Value = NumCode
                    ' Only the first row of an invoice (IsView) shows Note instead of E_Note, and
                    ' only when Note is not empty.
                    If IsView Then
                        If DT2.Rows(X)("Note").ToString = "" Then
                            .Fields("NoteA").Value = DT2.Rows(X)("E_Note").ToString
                        Else
                            .Fields("NoteA").Value = DT2.Rows(X)("Note").ToString
                        End If
                    Else
                        .Fields("NoteA").Value = DT2.Rows(X)("E_Note").ToString
                    End If
                    .Fields("NumCodeA").Value = DT2.Rows(X)("NumCode").ToString
                    .Fields("CodeA").Value = DT2.Rows(X)("E_Code").ToString
                    .Fields("NameA").Value = DT2.Rows(X)("Name").ToString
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
                    ' SSend is copied through; MoveAC may have filtered entries on it when Check21
                    ' is unchecked.
                    .Fields("SSend").Value = DT2.Rows(X)("SSend").ToString
                    .Fields("Date1").Value = ""
                    .Fields("Date2").Value = ""
                    .Fields("TDate").Value = ""
                    .Fields("IsView").Value = IsView
                    .Fields("IsInvoice").Value = IsInvoice
                    ' SType, SNumDoc and NumDoc come from the entry only on Sam 1 rows; the other
                    ' modes write fixed empty or zero values.
                    .Fields("SType").Value = DT2.Rows(X)("Type").ToString
                    .Fields("SNumDoc").Value = DT2.Rows(X)("SNumDoc").ToString
                    .Fields("NumDoc").Value = DT2.Rows(X)("NumDoc").ToString
                    .Fields("SNumInv").Value = ""
                    .Update()
                    Me.Text = "حركة زبون محدد ..." & CN
                Else
                    If Sam = 2 Or Sam = 3 Then
                        ' Codes up to 8, and code 10, read their lines from Stock_G, limited to
                        ' rows with an empty TypeE. Code 9 reads from Stock_M with no extra
                        ' condition.
                        If DT2.Rows(X)("Code").ToString <= 8 Or DT2.Rows(X)("Code").ToString = 10 Then
                            S6 = "Stock_G"
                            S7 = " And TypeE = ''"
                        Else
                            If DT2.Rows(X)("Code").ToString = 9 Then
                                S6 = "Stock_M"
                                S7 = ""
                            End If
                        End If
                        ' The invoice number uses the same rule as Sam 1: the entry's own Number
                        ' when NumInv is 0.
                        Dim NInv As String = DT2.Rows(X)("NumInv").ToString
                        If DT2.Rows(X)("NumInv").ToString = 0 Then NInv = DT2.Rows(X)("Number").ToString
                        ' The archive loop passes Old = True, so the lines come from the archive
                        ' now open rather than the current database.
                        If Old = True Then
                            Read_To_Old_DataSet("SELECT * FROM " & S6 & " Where [Number] = " & NInv & S7 & " Order By [Num]", S6, DS)
                        Else
                            Read_To_DataSet("SELECT * FROM " & S6 & " Where [Number] = " & NInv & S7 & " Order By [Num]", S6, DS)
                        End If
                        ' Column names used below for each line's amount (Total) and unit price
                        ' (UPrice).
                        S4 = "Total" : S5 = "UPrice"
                        Dim K As Integer
                        ' Lines are ordered by Num. An invoice with no lines adds nothing, and
                        ' Rased is unchanged.
                        For K = 0 To DS.Tables(S6).Rows.Count - 1
                            .AddNew()
                            CN = CN + 1
                            .Fields("Number").Value = CN
                            .Fields("NumRec").Value = DT2.Rows(X)("NumB").ToString
                            If IsLast Then
                                .Fields("NumInv").Value = 0
                            Else
                                If DT2.Rows(X)("NumInv").ToString = 0 Then
                                    .Fields("NumInv").Value = DT2.Rows(X)("Number").ToString
                                Else
                                    .Fields("NumInv").Value = DT2.Rows(X)("NumInv").ToString
                                End If
                            End If
                            .Fields("RecInv").Value = DT2.Rows(X)("NumRec").ToString
                            .Fields("NoInv").Value = DT2.Rows(X)("NoInv").ToString
                            .Fields("Code").Value = DT2.Rows(X)("Code").ToString
                            .Fields("Date").Value = DT2.Rows(X)("E_Date").ToString
                            If DT2.Rows(X)("E_Money").ToString = SMoney.Text Then
                                ' In mode 2 MoveAC has just written the entry's own row with Sam
                                ' 1, which already moved Rased. The lines therefore show only
                                ' UPrice and Total and leave Maden and Daen at zero.
                                If Sam = 2 Then
                                    .Fields("Maden").Value = 0
                                    .Fields("Daen").Value = 0
                                Else
                                    ' In mode 3 the lines replace the entry's row, so each line's
                                    ' Total goes into the balance. A positive E_Maden on the entry
                                    ' puts the lines on the Maden side; otherwise they go to Daen.
                                    ' Lines of 40 and 60 after a balance of 100 give 140 and then
                                    ' 200.
                                    If Sam = 3 Then
                                        If DT2.Rows(X)("E_Maden").ToString > 0 Then
                                            .Fields("Daen").Value = 0
                                            Rased = Rased + Val(DS.Tables(S6).Rows(K)(S4).ToString)
                                            .Fields("Maden").Value = Val(DS.Tables(S6).Rows(K)(S4).ToString)
                                        Else
                                            .Fields("Maden").Value = 0
                                            Rased = Rased - Val(DS.Tables(S6).Rows(K)(S4).ToString)
                                            .Fields("Daen").Value = Val(DS.Tables(S6).Rows(K)(S4).ToString)
                                        End If
                                    End If
                                End If
                                .Fields("Money").Value = SMoney.Text
                                .Fields("RMoney").Value = RMoney.Text
                                .Fields("SolM").Value = Val(SolM.Text)
                                .Fields("UPrice").Value = Val(DS.Tables(S6).Rows(K)(S5).ToString)
                                .Fields("Total").Value = Val(DS.Tables(S6).Rows(K)(S4).ToString)
                            Else
                                ' R1 is worked out again for each line from the same entry, so it
                                ' has the same value on every pass of this loop.
                                If Users_Check(33) Then
                                    R1 = Val(DT2.Rows(X)("E_SolM").ToString) / Val(SolM.Text)
                                Else
                                    R1 = Val(SolM.Text) / Val(DT2.Rows(X)("E_SolM").ToString)
                                End If
                                If Sam = 2 Then
                                    .Fields("Maden").Value = 0
                                    .Fields("Daen").Value = 0
                                Else
                                    If Sam = 3 Then
                                        If DT2.Rows(X)("E_Maden").ToString > 0 Then
                                            Rased = Rased + (Val(DS.Tables(S6).Rows(K)(S4).ToString) * R1)
                                            ' With the extra item selected, the line shows its
                                            ' unconverted Total, while Rased still gets the
                                            ' converted amount.
                                            If SMoney.Text = "مختلفة" Then
                                                .Fields("Daen").Value = 0
                                                .Fields("Maden").Value = Val(DS.Tables(S6).Rows(K)(S4).ToString)
                                            Else
                                                .Fields("Daen").Value = 0
                                                .Fields("Maden").Value = System.Math.Round(Val(DS.Tables(S6).Rows(K)(S4).ToString) * R1, Users_Digits)
                                            End If
                                        Else
                                            Rased = Rased - (Val(DS.Tables(S6).Rows(K)(S4).ToString) * R1)
                                            If SMoney.Text = "مختلفة" Then
                                                .Fields("Maden").Value = 0
                                                .Fields("Daen").Value = Val(DS.Tables(S6).Rows(K)(S4).ToString)
                                            Else
                                                .Fields("Maden").Value = 0
                                                .Fields("Daen").Value = System.Math.Round(Val(DS.Tables(S6).Rows(K)(S4).ToString) * R1, Users_Digits)
                                            End If
                                        End If
                                    End If
                                End If
                                ' Shows the line in the entry's own currency when the extra item
                                ' is selected; otherwise in the chosen currency, with UPrice and
                                ' Total converted and rounded.
                                If SMoney.Text = "مختلفة" Then
                                    .Fields("Money").Value = DT2.Rows(X)("E_Money").ToString
                                    .Fields("RMoney").Value = DT2.Rows(X)("E_RMoney").ToString
                                    .Fields("SolM").Value = DT2.Rows(X)("E_SolM").ToString
                                    .Fields("UPrice").Value = Val(DS.Tables(S6).Rows(K)(S5).ToString)
                                    .Fields("Total").Value = Val(DS.Tables(S6).Rows(K)(S4).ToString)
                                Else
                                    .Fields("Money").Value = SMoney.Text
                                    .Fields("RMoney").Value = RMoney.Text
                                    .Fields("SolM").Value = Val(SolM.Text)
                                    .Fields("UPrice").Value = System.Math.Round(Val(DS.Tables(S6).Rows(K)(S5).ToString) * R1, Users_Digits)
                                    .Fields("Total").Value = System.Math.Round(Val(DS.Tables(S6).Rows(K)(S4).ToString) * R1, Users_Digits)
                                End If
                            End If
                            .Fields("Rased").Value = 0
                            .Fields("SRased").Value = ""
                            'Find Statement For This Customer ......                        
                            If Sam = 3 Then
                                If Rased > 0 Then
                                    .Fields("SRased").Value = "مدين"
                                    .Fields("Rased").Value = System.Math.Round(Rased, Users_Digits)
                                End If
                                If Rased < 0 Then
                                    .Fields("SRased").Value = "دائن"
                                    .Fields("Rased").Value = System.Math.Round(System.Math.Abs(Rased), Users_Digits)
                                End If
                            End If
                            .Fields("CCode").Value = SCode.Text
                            .Fields("Customer").Value = SName.Text
                            .Fields("NCustomer").Value = NumCode
                            .Fields("NoteA").Value = DT2.Rows(X)("E_Note").ToString
                            .Fields("NumCodeA").Value = DT2.Rows(X)("NumCode").ToString
                            .Fields("CodeA").Value = DT2.Rows(X)("E_Code").ToString
                            .Fields("NameA").Value = DT2.Rows(X)("Name").ToString
                            ' Marks these as invoice line rows, unlike the entry rows written with
                            ' Detail False.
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
                            ' Reads back the Code just stored for this row. Stock_G lines fill the
                            ' item, stock, group and date fields; Stock_M lines fill only Qty.
                            If .Fields("Code").Value <= 8 Or .Fields("Code").Value = 10 Then
                                .Fields("Stock").Value = DS.Tables(S6).Rows(K)("Stock").ToString
                                .Fields("SGroup").Value = DS.Tables(S6).Rows(K)("SGroup").ToString
                                .Fields("NumCodeI").Value = DS.Tables(S6).Rows(K)("NumCode").ToString
                                .Fields("CodeI").Value = DS.Tables(S6).Rows(K)("Code").ToString
                                .Fields("Type").Value = DS.Tables(S6).Rows(K)("Type").ToString
                                .Fields("Serial").Value = DS.Tables(S6).Rows(K)("Serial").ToString
                                .Fields("Mensure").Value = DS.Tables(S6).Rows(K)("Mensure").ToString
                                .Fields("Color").Value = DS.Tables(S6).Rows(K)("Color").ToString
                                .Fields("Qty").Value = DS.Tables(S6).Rows(K)("Qty").ToString
                                .Fields("Discount").Value = DS.Tables(S6).Rows(K)("Discount").ToString
                                .Fields("VAT").Value = DS.Tables(S6).Rows(K)("VAT").ToString
                                ' If CDate cannot read the text, the assignment is skipped under
                                ' Resume Next and the field keeps the empty value set earlier.
                                .Fields("Date1").Value = CDate(DS.Tables(S6).Rows(K)("Date1").ToString)
                                .Fields("Date2").Value = CDate(DS.Tables(S6).Rows(K)("Date2").ToString)
                            ElseIf .Fields("Code").Value = 9 Then
                                .Fields("Qty").Value = DS.Tables(S6).Rows(K)("Qty").ToString
                            End If
                            .Fields("NameI").Value = DS.Tables(S6).Rows(K)("Name").ToString
                            .Fields("Note").Value = DS.Tables(S6).Rows(K)("Note").ToString
                            .Update()
                            Me.Text = "حركة زبون محدد ..." & CN
                        Next
                        ' Cleared so the next invoice's lines, loaded into the same DS table, do
                        ' not follow this one's.
                        DS.Tables(S6).Clear()
                    End If
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Steps run in this order: reset state, open the temp database and create TTi, build S3, open
    ''' TDataRc, load DT2 and DT1, and total the earlier balance. Then write the carried row and the
    ''' entry rows, and last handle the optional archives. The carried-balance row needs Rased to be
    ''' complete, and TDataRc must be open before any Add_To_Ti call.
    ''' </summary>
    Private Sub MoveAC()
        ' A failing statement is skipped as before, but the first error is kept in Move_Err and
        ' shown at the end, and CmdOk_Click then opens no report.
        On Error GoTo MoveAC_Err
        Move_Err = ""
        Me.Cursor = Cursors.WaitCursor
        ' S3 starts empty on each run, so filters from an earlier run are not kept.
        IsView = False : S3 = ""
        CN = 0
        ' FRased was loaded by SCode_TextChanged for the current customer.
        Rased = FRased
        ' State 1 is the ADO open state; the connection is closed first so Open does not fail on a
        ' connection that is already open.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & System.Windows.Forms.Application.StartupPath & "\Temp\Temp.mdb")
        ' A new table name is taken and created for each run, before TDataRc is opened over it.
        TTi = Get_TableName()
        Create_Tables(TTi, 2)
        LastInv = 0
        ' 1- حساب الرصيد المدور للفترة الفاصلة بين التاريخيين المحددين
        If Users_Check(36) = False Then
            ' S3 begins with SSP(2) only when Users_Check(36) is false. Each later piece starts
            ' with " And", because S3 is appended right after the CCode condition.
            S3 = SSP(2)
        End If
        If Check20.Checked = False Then
            ' With Check20 unchecked, entries whose E_Maden plus E_Daen is zero are left out.
            S3 = S3 & " And (E_Maden + E_Daen) <> 0"
        End If
        If Check21.Checked = False Then
            S3 = S3 & " And SSend = 'مرحل'"
        End If
        Dim IVar As Integer
        ' Each unchecked item of List1 or List2 adds one NoInv exclusion, and both lists apply.
        ' List2 starts with unchecked items for any type the user is not allowed to see.
        For IVar = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(IVar) = False Then
                S3 = S3 & " And NoInv <> '" & List1.Items(IVar) & "'"
            End If
        Next
        For IVar = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(IVar) = False Then
                S3 = S3 & " And NoInv <> '" & List2.Items(IVar) & "'"
            End If
        Next
        ' Codes 5, 6 and 9 are left out when the matching Users_CheckL flag is false. The two
        ' groups differ only in quoting, since MySQL does not accept bracketed names.
        If Users_CheckL(61) = False And DatabaseType = DatabaseTypes.MySql Then
            S3 = S3 & " And Code <> 5"
        End If
        If Users_CheckL(51) = False And DatabaseType = DatabaseTypes.MySql Then
            S3 = S3 & " And Code <> 6"
        End If
        If Users_CheckL(121) = False And DatabaseType = DatabaseTypes.MySql Then
            S3 = S3 & " And Code <> 9"
        End If
        If Users_CheckL(61) = False And DatabaseType <> DatabaseTypes.MySql Then
            S3 = S3 & " And [Code] <> 5"
        End If
        If Users_CheckL(51) = False And DatabaseType <> DatabaseTypes.MySql Then
            S3 = S3 & " And [Code] <> 6"
        End If
        If Users_CheckL(121) = False And DatabaseType <> DatabaseTypes.MySql Then
            S3 = S3 & " And [Code] <> 9"
        End If
        ' Opened before any query, because every Add_To_Ti call below writes through it.
        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' The date range includes both ends, and the customer code is bound as a parameter.
            ' Ordering by date, NumB, Number and Num keeps the lines of one Number together, which
            ' the LastInv grouping below depends on.
            GSQLCmd = New SqlClient.SqlCommand("Select * From ACC_D_E " & "WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "' And [CCode] = @CCode" & S3 & " Order By [E_Date], [NumB], [Number], [Num]", GSQLConnection)
            GSQLCmd.Parameters.AddWithValue("@CCode", SCode.Text)
            GDR = GSQLCmd.ExecuteReader()
            DT2.Load(GDR)
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            ' Access takes the dates between # marks and binds the code to the positional ? by
            ' order; the parameter name is not used.
            AccessCmd = New OleDb.OleDbCommand("Select * From ACC_D_E " & "WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "# And [CCode] = ?" & S3 & " Order By [E_Date], [NumB], [Number], [Num]", AccessConnection)
            AccessCmd.Parameters.AddWithValue("@CCode", SCode.Text)
            AccessDR = AccessCmd.ExecuteReader()
            DT2.Load(AccessDR)
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select * From ACC_D_E " & "WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "' And CCode = @CCode" & S3 & " Order By E_Date, NumB, Number, Num", MySQLConnection)
            MySQLCmd.Parameters.AddWithValue("@CCode", SCode.Text)
            MyDR = MySQLCmd.ExecuteReader()
            DT2.Load(MyDR)
            MyDR.Close()
        End If
        ' Same filter and ordering, but with no date limit, so DT1 lines up row by row with DT2 up
        ' to the start of the range.
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New SqlClient.SqlCommand("Select * From ACC_D_E " & "WHERE [CCode] = @CCode" & S3 & " Order By [E_Date], [NumB], [Number], [Num]", GSQLConnection)
            GSQLCmd.Parameters.AddWithValue("@CCode", SCode.Text)
            GDR = GSQLCmd.ExecuteReader()
            DT1.Load(GDR)
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDb.OleDbCommand("Select * From ACC_D_E " & "WHERE [CCode] = ?" & S3 & " Order By [E_Date], [NumB], [Number], [Num]", AccessConnection)
            AccessCmd.Parameters.AddWithValue("@CCode", SCode.Text)
            AccessDR = AccessCmd.ExecuteReader()
            DT1.Load(AccessDR)
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select * From ACC_D_E " & "WHERE CCode = @CCode" & S3 & " Order By E_Date, NumB, Number, Num", MySQLConnection)
            MySQLCmd.Parameters.AddWithValue("@CCode", SCode.Text)
            MyDR = MySQLCmd.ExecuteReader()
            DT1.Load(MyDR)
            MyDR.Close()
        End If
        ' When the range has entries, every DT1 row is added until the first one whose Number
        ' equals the first DT2 row's Number. Those are the rows that come before it. With DT1
        ' Numbers 3, 5, 8, 9 and DT2 starting at 8, only 3 and 5 are totalled.
        If DT2.Rows.Count > 0 Then
            Dim M As Integer
            For M = 0 To DT1.Rows.Count - 1
                If DT1.Rows(M)("Number").ToString <> DT2.Rows(0)("Number").ToString Then
                    If DT1.Rows(M)("E_Money").ToString = SMoney.Text Then
                        Rased = Rased + DT1.Rows(M)("E_Maden").ToString - DT1.Rows(M)("E_Daen").ToString
                    Else
                        If Users_Check(33) Then
                            R1 = Val(DT1.Rows(M)("E_SolM").ToString) / Val(SolM.Text)
                        Else
                            R1 = Val(SolM.Text) / Val(DT1.Rows(M)("E_SolM").ToString)
                        End If
                        Rased = Rased + ((DT1.Rows(M)("E_Maden").ToString - DT1.Rows(M)("E_Daen").ToString) * R1)
                    End If
                Else
                    Exit For
                End If
                ' Keeps the form responsive during long loops; IsBuilding stops a second build
                ' from starting.
                Application.DoEvents()
            Next
        ElseIf DT1.Rows.Count > 0 Then
            Dim M As Integer
            For M = 0 To DT1.Rows.Count - 1
                If CDate(DT1.Rows(M)("E_Date").ToString) <= TDate.Value Then
                    If DT1.Rows(M)("E_Money").ToString = SMoney.Text Then
                        Rased = Rased + DT1.Rows(M)("E_Maden").ToString - DT1.Rows(M)("E_Daen").ToString
                    Else
                        If Users_Check(33) Then
                            R1 = Val(DT1.Rows(M)("E_SolM").ToString) / Val(SolM.Text)
                        Else
                            R1 = Val(SolM.Text) / Val(DT1.Rows(M)("E_SolM").ToString)
                        End If

                        Rased = Rased + ((DT1.Rows(M)("E_Maden").ToString - DT1.Rows(M)("E_Daen").ToString) * R1)
                    End If
                Else
                    Exit For
                End If
                Application.DoEvents()
            Next
        End If
        ' DataTable.Load adds to the rows already present, so clearing stops the next run from
        ' counting these twice.
        DT1.Clear()
        ' A zero balance adds no carried row, so the statement starts directly with the entries.
        If Rased <> 0 Then Add_To_Ti(0, 0, False)
        Dim M1 As Integer
        ' Codes up to 3 and from 11 up always get a single row. Codes 4 to 10 get a single row
        ' when Check02 is off. With Check02 and Check03 on, they get the entry row plus line rows.
        ' With Check02 on and Check03 off, mode 3 line rows replace the entry row.
        For M1 = 0 To DT2.Rows.Count - 1
            IsView = False
            If DT2.Rows(M1)("Code").ToString <= 3 Then
                IsInvoice = False
                Add_To_Ti(1, M1, False)
            ElseIf DT2.Rows(M1)("Code").ToString >= 11 Then
                IsInvoice = False
                Add_To_Ti(1, M1, False)
            Else
                If Check02.Checked = False Then
                    IsInvoice = False : Add_To_Ti(1, M1, False)
                Else
                    If Check03.Checked = True Then
                        ' The first DT2 row of each Number is marked IsView; later rows with the
                        ' same Number are not. IsInvoice follows IsView, except that Num above 2
                        ' clears it.
                        If LastInv = DT2.Rows(M1)("Number").ToString Then
                            IsView = False : IsInvoice = False
                        Else
                            IsView = True : IsInvoice = True
                        End If
                        If DT2.Rows(M1)("Num").ToString > 2 Then
                            IsInvoice = False
                        End If
                        Add_To_Ti(1, M1, False)
                        ' Lines are added once per invoice, only on its first row and only when
                        ' that row's Num is at most 2.
                        If LastInv <> DT2.Rows(M1)("Number").ToString And DT2.Rows(M1)("Num").ToString <= 2 Then
                            Add_To_Ti(2, M1, False)
                        End If
                        ' Updated after the calls, so the next comparison sees the previous row's
                        ' Number.
                        LastInv = DT2.Rows(M1)("Number").ToString
                    Else
                        If Check03.Checked = False Then
                            If LastInv = DT2.Rows(M1)("Number").ToString Then
                                IsView = False : IsInvoice = False
                            Else
                                IsView = True : IsInvoice = False
                            End If
                            ' Here the first row of an invoice becomes its priced lines (mode 3);
                            ' the invoice's other rows are written as plain entries.
                            If LastInv <> DT2.Rows(M1)("Number").ToString And DT2.Rows(M1)("Num").ToString <= 2 Then
                                Add_To_Ti(3, M1, False)
                            Else
                                Add_To_Ti(1, M1, False)
                            End If
                            LastInv = DT2.Rows(M1)("Number").ToString
                        End If
                    End If
                End If
            End If
            Application.DoEvents()
        Next
        ' TDataRc is closed before the archive part reopens it over TTi1.
        DT2.Clear() : TDataRc.Close()
        ' Each archived database is read in full with no date filter, and its balance starts at 0.
        ' All archives go into the single table TTi1, created here before any archive opens,
        ' because the report shows and drops it even when none does.
        If Check19.Checked = True Then
            ' OldDB starts from Users_DataBase. Each archive's Constants.SDataBase names the next
            ' one, and the loop ends at an empty name. F counts the archives that were read.
            Dim I, F As Integer : F = 0 : Dim OldDB As String = Users_DataBase
            TTi1 = Get_TableName()
            Create_Tables(TTi1, 2)
            Do While OldDB <> ""
                ' CN, Rased and LastInv start again for each archive, so balances do not carry
                ' across archives; the numbers are redone after the loop.
                CN = 0
                Rased = 0 : LastInv = 0
                OldGeneralConnection(OldDB, False)
                ' When an archive cannot be opened, OldDB is emptied to end the loop and F takes
                ' back the count.
                If PassGo Then
                    Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi1 & "]")
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        ' Uses the same S3 as the current database but no date filter.
                        OldGSQLCmd = New SqlClient.SqlCommand("Select * From ACC_D_E " & "WHERE [CCode] = @CCode" & S3 & " Order By [E_Date], [NumB], [Number], [Num]", OldGSQLConnection)
                        OldGSQLCmd.Parameters.AddWithValue("@CCode", SCode.Text)
                        OldGDR = OldGSQLCmd.ExecuteReader()
                        DT2.Load(OldGDR)
                        OldGDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        OldAccessCmd = New OleDb.OleDbCommand("Select * From ACC_D_E " & "WHERE [CCode] = ?" & S3 & " Order By [E_Date], [NumB], [Number], [Num]", OldAccessConnection)
                        OldAccessCmd.Parameters.AddWithValue("@CCode", SCode.Text)
                        OldAccessDR = OldAccessCmd.ExecuteReader()
                        DT2.Load(OldAccessDR)
                        OldAccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        OldMySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select * From ACC_D_E " & "WHERE CCode = @CCode" & S3 & " Order By E_Date, NumB, Number, Num", OldMySQLConnection)
                        OldMySQLCmd.Parameters.AddWithValue("@CCode", SCode.Text)
                        OldMyDR = OldMySQLCmd.ExecuteReader()
                        DT2.Load(OldMyDR)
                        OldMyDR.Close()
                    End If
                    ' Same row rules as the main loop, with Old = True so invoice lines are read
                    ' from this archive.
                    For I = 0 To DT2.Rows.Count - 1
                        IsView = False
                        If DT2.Rows(I)("Code").ToString <= 3 Then
                            IsInvoice = False : Add_To_Ti(1, I, True)
                        ElseIf DT2.Rows(I)("Code").ToString >= 11 Then
                            IsInvoice = False
                            Add_To_Ti(1, I, True)
                        Else
                            If Check02.Checked = False Then
                                IsInvoice = False : Add_To_Ti(1, I, True)
                            Else
                                If Check03.Checked = True Then
                                    If LastInv = DT2.Rows(I)("Number").ToString Then
                                        IsView = False : IsInvoice = False
                                    Else
                                        IsView = True : IsInvoice = True
                                    End If
                                    If DT2.Rows(I)("Num").ToString > 2 Then
                                        IsInvoice = False
                                    End If
                                    Add_To_Ti(1, I, True)
                                    If LastInv <> DT2.Rows(I)("Number").ToString And DT2.Rows(I)("Num").ToString <= 2 Then
                                        Add_To_Ti(2, I, True)
                                    End If
                                    LastInv = DT2.Rows(I)("Number").ToString
                                Else
                                    If Check03.Checked = False Then
                                        If LastInv = DT2.Rows(I)("Number").ToString Then
                                            IsView = False : IsInvoice = False
                                        Else
                                            IsView = True : IsInvoice = False
                                        End If
                                        If LastInv <> DT2.Rows(I)("Number").ToString And DT2.Rows(I)("Num").ToString <= 2 Then
                                            Add_To_Ti(3, I, True)
                                        Else
                                            Add_To_Ti(1, I, True)
                                        End If
                                        LastInv = DT2.Rows(I)("Number").ToString
                                    End If
                                End If
                            End If
                        End If
                        Application.DoEvents()
                    Next
                    DT2.Clear() : TDataRc.Close()
                    F = F + 1
                    ' The command is reused for the Constants query, so its CCode parameter is
                    ' cleared first.
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        OldGSQLCmd.Parameters.Clear()
                        OldGSQLCmd.CommandText = "SELECT * FROM [Constants]"
                        OldGDR = OldGSQLCmd.ExecuteReader
                        OldGDR.Read() : OldDB = OldGDR("SDataBase")
                        OldGDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        OldAccessCmd.Parameters.Clear()
                        OldAccessCmd.CommandText = "SELECT * FROM [Constants]"
                        OldAccessDR = OldAccessCmd.ExecuteReader
                        OldAccessDR.Read() : OldDB = OldAccessDR("SDataBase")
                        OldAccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        OldMySQLCmd.Parameters.Clear()
                        OldMySQLCmd.CommandText = "SELECT * FROM Constants"
                        OldMyDR = OldMySQLCmd.ExecuteReader
                        OldMyDR.Read() : OldDB = OldMyDR("SDataBase")
                        OldMyDR.Close()
                    End If
                Else
                    OldDB = "" : F = F - 1
                End If
                ' All three archive connections are closed on every pass, whatever the database
                ' type.
                OldGSQLConnection.Close() : OldAccessConnection.Close() : OldMySQLConnection.Close()
            Loop
            ' Each archive numbered its rows from 1, so the whole table is renumbered in Date then
            ' Number order. Two archives with rows 1 to 3 each end up as 1 to 6 by date.
            If F > 0 Then
                CN = 1
                Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi1 & "] Order By [Date], [Number]")
                Do While Not TDataRc.EOF
                    TDataRc.Fields("Number").Value = CN
                    TDataRc.Update()
                    TDataRc.MoveNext()
                    Application.DoEvents()
                    CN = CN + 1
                Loop : TDataRc.Close()
            End If
        End If
        dbTemp.Close()
        Me.Cursor = Cursors.Default
        ' Only the first error is shown, once, after the cursor is restored.
        If Move_Err <> "" Then MsgBox(Move_Err, MsgBoxStyle.Critical, STitle)
        Exit Sub
MoveAC_Err:
        ' Keeps the first error's text and goes on with the next statement, so one bad query does
        ' not stop the build.
        If Move_Err = "" Then Move_Err = Err.Description
        Resume Next
    End Sub
    ''' <summary>
    ''' Fills both lists with NoInv values that MoveAC matches against. A type the user is allowed
    ''' to see goes checked into both lists. A type without permission goes only into List2 and
    ''' unchecked, so MoveAC always leaves it out.
    ''' </summary>
    Private Sub Add_List1()
        On Error Resume Next
        Me.List1.Items.Clear() : Me.List2.Items.Clear()
        If Users_CheckL(21) Then
            Me.List1.Items.Add("سند قيد", True) : Me.List1.Items.Add("سند نقدي", True)
            Me.List2.Items.Add("سند قيد", True) : Me.List2.Items.Add("سند نقدي", True)
        Else
            Me.List2.Items.Add("سند قيد", False) : Me.List2.Items.Add("سند نقدي", False)
        End If
        If Users_CheckL(31) Then
            Me.List1.Items.Add("إيصال قبض", True) : Me.List1.Items.Add("إيصال دفع", True)
            Me.List2.Items.Add("إيصال قبض", True) : Me.List2.Items.Add("إيصال دفع", True)
        Else
            Me.List2.Items.Add("إيصال قبض", False) : Me.List2.Items.Add("إيصال دفع", False)
        End If
        If Users_CheckL(61) Then
            Me.List1.Items.Add("مبيعات", True) : Me.List1.Items.Add("مر.مبيعات", True)
            Me.List1.Items.Add("مبيعات نقدية", True) : Me.List1.Items.Add("مر.مبيعات نقدية", True)
            Me.List2.Items.Add("مبيعات", True) : Me.List2.Items.Add("مر.مبيعات", True)
            Me.List2.Items.Add("مبيعات نقدية", True) : Me.List2.Items.Add("مر.مبيعات نقدية", True)
        Else
            ' When Users_CheckL(121) is true, the sales items are left out here. The block at the
            ' end of this method adds them checked when both 61 and 51 are false.
            If Users_CheckL(121) = False Then
                Me.List2.Items.Add("مبيعات", False) : Me.List2.Items.Add("مر.مبيعات", False)
                Me.List2.Items.Add("مبيعات نقدية", False) : Me.List2.Items.Add("مر.مبيعات نقدية", False)
            End If
        End If
        If Users_CheckL(51) Then
            Me.List1.Items.Add("مشتريات", True) : Me.List1.Items.Add("مر.مشتريات", True)
            Me.List2.Items.Add("مشتريات", True) : Me.List2.Items.Add("مر.مشتريات", True)
        Else
            If Users_CheckL(121) = False Then
                Me.List2.Items.Add("مشتريات", False) : Me.List2.Items.Add("مر.مشتريات", False)
            End If
        End If
        ' Adds the sales and purchase items checked when only Users_CheckL(121) allows them; these
        ' lists then get no unchecked copies.
        If Users_CheckL(121) And Users_CheckL(61) = False And Users_CheckL(51) = False Then
            Me.List1.Items.Add("مبيعات", True) : Me.List1.Items.Add("مر.مبيعات", True)
            Me.List1.Items.Add("مبيعات نقدية", True) : Me.List1.Items.Add("مر.مبيعات نقدية", True)
            Me.List2.Items.Add("مبيعات", True) : Me.List2.Items.Add("مر.مبيعات", True)
            Me.List2.Items.Add("مبيعات نقدية", True) : Me.List2.Items.Add("مر.مبيعات نقدية", True)

            Me.List1.Items.Add("مشتريات", True) : Me.List1.Items.Add("مر.مشتريات", True)
            Me.List2.Items.Add("مشتريات", True) : Me.List2.Items.Add("مر.مشتريات", True)
        End If
        If Users_CheckL(71) Then
            Me.List1.Items.Add("إخراج", True) : Me.List1.Items.Add("مر.إخراج", True)
            Me.List1.Items.Add("إدخال", True) : Me.List1.Items.Add("إخراج أمانات", True)
            Me.List1.Items.Add("إدخال أمانات", True)
            Me.List2.Items.Add("إخراج", True) : Me.List2.Items.Add("مر.إخراج", True)
            Me.List2.Items.Add("إدخال", True) : Me.List2.Items.Add("إخراج أمانات", True)
            Me.List2.Items.Add("إدخال أمانات", True)
        Else
            Me.List2.Items.Add("إخراج", False) : Me.List2.Items.Add("مر.إخراج", False)
            Me.List2.Items.Add("إدخال", False) : Me.List2.Items.Add("إخراج أمانات", False)
            Me.List2.Items.Add("إدخال أمانات", False)
        End If
        If Users_CheckL(101) Then
            Me.List1.Items.Add("نقاط البيع", True) : Me.List2.Items.Add("نقاط البيع", True)
        Else
            Me.List2.Items.Add("نقاط البيع", False)
        End If
        If Users_EmpChk(31) Then
            Me.List1.Items.Add("ترحيل أجور", True) : Me.List2.Items.Add("ترحيل أجور", True)
        Else
            Me.List2.Items.Add("ترحيل أجور", False)
        End If
        If Users_CheckL(41) Then
            Me.List1.Items.Add("تسديد رواتب", True) : Me.List2.Items.Add("تسديد رواتب", True)
        Else
            Me.List2.Items.Add("تسديد رواتب", False)
        End If
        If Users_EmpChk(51) Then
            Me.List1.Items.Add("سلفة", True) : Me.List2.Items.Add("سلفة", True)
        Else
            Me.List2.Items.Add("سلفة", False)
        End If
        Me.List1.SelectedIndex = 0 : Me.List2.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Hidden lists kept parallel to SMoney: item i holds the RMoney text and SolM rate for SMoney
    ''' item i.
    ''' </summary>
    Dim LRMoney As New ListBox
    Dim LSolM As New ListBox
    ''' <summary>
    ''' Loads the default dates and the type lists and fills the currency lists. Selecting the extra
    ''' item by default makes the statement keep each entry's own currency. Setting SCode runs the
    ''' customer lookup.
    ''' </summary>
    Private Sub FrmAAA7_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Get_Dates(FDate.Value, TDate.Value, "ACC_E")
        Add_List1()
        Read_Money(Me.SMoney, LRMoney, LSolM) : Me.SMoney.Items.Add("مختلفة")
        ' Entries matching the extra SMoney item keep the three lists the same length; its rate is
        ' 1.
        LRMoney.Items.Add("") : LSolM.Items.Add("1")
        Me.SMoney.Text = "مختلفة" : Me.SName.Text = "" : NumCode = 0
        Me.SCode.Text = tCode
    End Sub
    ''' <summary>
    ''' Guards against re-entry and makes SolM nonzero before MoveAC uses it as a divisor. After a
    ''' build with no error, it publishes the code, name, currency, dates and check boxes into
    ''' shared variables and the Checks array, then shows FrmANA7.
    ''' </summary>
    Private Sub CmdOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdOk.Click
        Dim F As FrmANA7 = New FrmANA7
        If IsBuilding Then Exit Sub
        IsBuilding = True
        If Val(SolM.Text) = 0 Then SolM.Text = 1
        MoveAC() : Me.Text = "حركة زبون محدد ..."
        IsBuilding = False
        ' After a failed build the report is not opened.
        If Move_Err <> "" Then Exit Sub
        tCode = SCode.Text : tName = SName.Text : tCodeR = SMoney.Text : T_NumRec = NumCode
        F_Date = FDate.Value : T_Date = TDate.Value
        Checks(1) = Check01.Checked : Checks(2) = Check02.Checked
        Checks(3) = Check03.Checked : Checks(4) = Check04.Checked
        Checks(5) = Check05.Checked : Checks(12) = Check12.Checked : Checks(19) = Check19.Checked : Checks(20) = Check20.Checked : Checks(21) = Check21.Checked
        ' When Users_Check(10) is true the report opens modeless with this form as owner.
        ' Otherwise it opens modal and is disposed once it closes.
        If Users_Check(10) = True Then
            F.Show(Me)
        Else
            F.ShowDialog(Me)
            F.Dispose()
        End If
    End Sub
    Private Sub CmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Runs on every edit of the code. It looks up the ACC_B row with this Code and a false NoName.
    ''' A match loads FRased, the name, NumCode and tMoney and enables CmdOk. No match clears them
    ''' and disables CmdOk, so MoveAC cannot run without a customer.
    ''' </summary>
    Private Sub SCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If SCode.Text <> "" Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' SQL Server compares NoName with the text 'False'; the other databases use the
                ' literal False. Quotes in the code are doubled.
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SCode.Text.Replace("'", "''") & "' And [NoName] = 'False'" & SSP(0), "ACC_B", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SCode.Text.Replace("'", "''") & "' And [NoName] = False" & SSP(0), "ACC_B", DS)
            End If
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                ' Zeroed first, so if the conversion below fails under Resume Next, the earlier
                ' customer's balance is not kept.
                FRased = 0
                FRased = DS.Tables("ACC_B").Rows(0)("FRased").ToString
                SName.Text = DS.Tables("ACC_B").Rows(0)("Name").ToString
                NumCode = Val(DS.Tables("ACC_B").Rows(0)("Number").ToString)
                tMoney = DS.Tables("ACC_B").Rows(0)("Money").ToString
                CmdOk.Enabled = True
            Else
                SName.Text = "" : NumCode = 0 : Me.CmdOk.Enabled = False : FRased = 0
            End If
            ' Cleared so the next lookup's rows do not follow this customer's.
            DS.Tables("ACC_B").Clear()
        Else
            SName.Text = "" : NumCode = 0 : Me.CmdOk.Enabled = False : FRased = 0
        End If
    End Sub
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        ' F4 opens FrmALA5 only when Users_CheckL(1) allows it. The current code and name are
        ' passed through tCode and tName.
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim F As FrmALA5 = New FrmALA5
            tCode = SCode.Text : tName = SName.Text
            Dim K As Integer = F.ShowDialog(Me)
            ' Results 1 and 6 are DialogResult OK and Yes. Column 1 of the chosen grid row goes
            ' into SCode, which runs the lookup again.
            If K = 1 Or K = 6 Then
                SCode.Text = F.DG.Item(1, F.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub
    ''' <summary>
    ''' Uses the same index in the hidden lists to fill SolM and RMoney for the chosen currency.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        LRMoney.SelectedIndex = SMoney.SelectedIndex
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text : RMoney.Text = LRMoney.Text
    End Sub
    Private Sub SolM_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SolM.Leave
        ' This keeps SolM nonzero, because R1 divides by it; a zero or non-numeric entry becomes
        ' 1 when the box is left, and again in CmdOk_Click (Enter runs it from the box).
        If Val(SolM.Text) = 0 Then SolM.Text = 1
    End Sub
    ''' <summary>
    ''' Check03 copies Check02 each time Check02 changes; it can still be set on its own afterwards.
    ''' </summary>
    Private Sub Check02_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Check02.CheckedChanged
        Check03.Checked = Check02.Checked
    End Sub
    Private Sub List1_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' A Shift left-click hands List1 to Change_CheckedListBox and puts the returned list
            ' back in its place.
            If (Control.ModifierKeys And Keys.Shift) <> 0 Then
                List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub
End Class
