' Ins_To_Flex2 fills the seven fixed journal lines in rows 0 to 6 of DG2 for the current invoice,
' choosing amounts, accounts and notes by the type text in NoInv. Rows 0 and 1 carry the invoice
' value, rows 2 and 3 both carry SolH, and rows 4 and 5 both carry SolD, each pair with one amount
' in column 0 and one in column 1; row 6 carries MVAT. For each listed type, one row of each pair
' names the party from SCode and SName, and the other takes a default account from the Users_Code
' and Users_Name fields.
Imports System.Management
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.Sql
Partial Public Class FrmSNA1
    Inherits System.Windows.Forms.Form

    Private Sub Ins_To_Flex2(ByVal CH As Boolean)
        ' A failed cell write is skipped silently. The method needs DG2 to have at least seven
        ' rows, which the 50 blank rows Ref(2) appends provide. Columns 0 to 5, 8 and 9 are the
        ' cells Ref(2) fills from Maden, Daen, Code, Name, Note, SNumDoc, RMoney and NumDoc;
        ' columns 6, 7 and 10 are not touched.
        On Error Resume Next
        With DG2
            '-------------------------------------------------------------------------------------
            Select Case NoInv.Text
                Case "مبيعات", "مبيعات نقدية", "إخراج"
                    ' Audit decides which row carries MVAT. With Total 100, SolOther 5 and MVAT 15
                    ' and Audit unchecked, row 0 holds 105, row 1 holds 90 and row 6 holds 15 in
                    ' column 1, so both columns total 105. With Audit checked, the rows hold 120,
                    ' 105 and 15, so both columns total 120.
                    If Audit.Checked = False Then
                        ' Val reads the leading number of the text, or 0 if there is none.
                        ' Math.Round keeps Users_Digits places and rounds halves to even, so 2.125
                        ' at 2 digits becomes 2.12.
                        .Item(0, 0).Value = Math.Round(Val(Total.Text) + Val(SolOther.Text), Users_Digits)
                    Else
                        .Item(0, 0).Value = Math.Round(Val(Total.Text) + MVAT + Val(SolOther.Text), Users_Digits)
                    End If
                    .Item(2, 0).Value = SCode.Text
                    .Item(3, 0).Value = SName.Text
                    If NoInv.Text = "مبيعات" Or NoInv.Text = "مبيعات نقدية" Then
                        .Item(4, 0).Value = "فاتورة " & NoInv.Text
                    Else
                        .Item(4, 0).Value = "مذكرة إخراج"
                    End If
                Case "مر.مشتريات"
                    ' With Users_EmpChk(99) True the amount includes SolOther; with it False,
                    ' SolOther is left out. In that case the branch without MVAT copies Total.Text
                    ' as it stands, neither passed through Val nor rounded. The same split recurs
                    ' in the purchases, purchases-return and إدخال cases of rows 0 and 1.
                    If Users_EmpChk(99) = True Then
                        ' For a purchases return, Pay.SelectedIndex 2 adds MVAT to this row, while
                        ' index 1 takes MVAT off row 1 instead. Example with Total 100, SolOther
                        ' 5, MVAT 15 and index 2: row 0 holds 120, against 105 in row 1 plus 15 in
                        ' row 6.
                        If Pay.SelectedIndex = 2 Then
                            .Item(0, 0).Value = Math.Round(Val(Total.Text) + MVAT + Val(SolOther.Text), Users_Digits)
                        Else
                            .Item(0, 0).Value = Math.Round(Val(Total.Text) + Val(SolOther.Text), Users_Digits)
                        End If
                    Else
                        If Pay.SelectedIndex = 2 Then
                            .Item(0, 0).Value = Math.Round(Val(Total.Text) + MVAT, Users_Digits)
                        Else
                            .Item(0, 0).Value = Total.Text
                        End If
                    End If
                    .Item(2, 0).Value = SCode.Text
                    .Item(3, 0).Value = SName.Text
                    .Item(4, 0).Value = "فاتورة مرتجع مشتريات"
                Case "مر.إخراج"
                    If Audit.Checked = False Then
                        .Item(0, 0).Value = Math.Round(Val(Total.Text) + Val(SolOther.Text) - MVAT, Users_Digits)
                    Else
                        .Item(0, 0).Value = Math.Round(Val(Total.Text) + Val(SolOther.Text), Users_Digits)
                    End If
                    ' The default account is written only when the code cell is empty or CH is
                    ' True. On a refresh with CH False, an account the user has changed in this
                    ' row is kept; the same rule holds for every default account below.
                    If .Item(2, 0).Value = "" Or CH = True Then
                        .Item(2, 0).Value = Users_Code10
                        .Item(3, 0).Value = Users_Name10
                    End If
                    .Item(4, 0).Value = "مذكرة مرتجع إخراج"
                Case "مشتريات"
                    If Users_EmpChk(99) = True Then
                        ' For purchases with Users_EmpChk(99) True, index 1 nets MVAT out of row
                        ' 0, and row 6 adds it back in column 0. Example with Total 100, SolOther
                        ' 5 and MVAT 15: 90 plus 15 in column 0 against 105 in row 1.
                        If Pay.SelectedIndex = 1 Then
                            .Item(0, 0).Value = Math.Round(Val(Total.Text) + Val(SolOther.Text) - MVAT, Users_Digits)
                        Else
                            .Item(0, 0).Value = Math.Round(Val(Total.Text) + Val(SolOther.Text), Users_Digits)
                        End If
                    Else
                        If Pay.SelectedIndex = 1 Then
                            .Item(0, 0).Value = Math.Round(Val(Total.Text) - MVAT, Users_Digits)
                        Else
                            .Item(0, 0).Value = Total.Text
                        End If
                    End If
                    If .Item(2, 0).Value = "" Or CH = True Then
                        .Item(2, 0).Value = Users_Code5
                        .Item(3, 0).Value = Users_Name5
                    End If
                    .Item(4, 0).Value = "فاتورة مشتريات"
                Case "مر.مبيعات", "مر.مبيعات نقدية"
                    If Audit.Checked = False Then
                        .Item(0, 0).Value = Math.Round(Val(Total.Text) + Val(SolOther.Text) - MVAT, Users_Digits)
                    Else
                        .Item(0, 0).Value = Math.Round(Val(Total.Text) + Val(SolOther.Text), Users_Digits)
                    End If
                    If .Item(2, 0).Value = "" Or CH = True Then
                        .Item(2, 0).Value = Users_Code8
                        .Item(3, 0).Value = Users_Name8
                    End If
                    If NoInv.Text = "مر.مبيعات" Then
                        .Item(4, 0).Value = "فاتورة مرتجع مبيعات"
                    Else
                        .Item(4, 0).Value = "فاتورة مرتجع مبيعات نقدية"
                    End If
                Case "إدخال"
                    If Users_EmpChk(99) = True Then
                        .Item(0, 0).Value = Math.Round(Val(Total.Text) + Val(SolOther.Text), Users_Digits)
                    Else
                        .Item(0, 0).Value = Total.Text
                    End If
                    If .Item(2, 0).Value = "" Or CH = True Then
                        .Item(2, 0).Value = Users_Code9
                        .Item(3, 0).Value = Users_Name9
                    End If
                    .Item(4, 0).Value = "مذكرة إدخال"
                Case "إخراج أمانات"
                    ' The أمانات texts get an empty amount, so their lines carry only an account
                    ' and a note.
                    .Item(0, 0).Value = ""
                    .Item(2, 0).Value = SCode.Text
                    .Item(3, 0).Value = SName.Text
                    .Item(4, 0).Value = "مذكرة إخراج أمانات"
                Case "إدخال أمانات"
                    .Item(0, 0).Value = ""
                    If .Item(2, 0).Value = "" Or CH = True Then
                        .Item(2, 0).Value = Users_Code5
                        .Item(3, 0).Value = Users_Name5
                    End If
                    .Item(4, 0).Value = "مذكرة إدخال أمانات"
            End Select
            ' These cells are set for every NoInv, whether or not a case matched: row 0 never has
            ' a column 1 amount or a column 5 number, column 8 repeats RMoney.Text and column 9 is
            ' zeroed.
            .Item(1, 0).Value = ""
            .Item(5, 0).Value = ""
            .Item(8, 0).Value = RMoney.Text
            .Item(9, 0).Value = 0
            '-------------------------------------------------------------------------------------
            Select Case NoInv.Text                          'سطر التحصيل في حالة المورد
                ' Row 1 takes its amount in column 1 and the opposite account to row 0: where row
                ' 0 named the party, row 1 takes the default, and the other way round.
                Case "مشتريات"
                    If Users_EmpChk(99) = True Then
                        If Pay.SelectedIndex = 2 Then
                            .Item(1, 1).Value = Math.Round(Val(Total.Text) + MVAT + Val(SolOther.Text), Users_Digits)
                        Else
                            .Item(1, 1).Value = Math.Round(Val(Total.Text) + Val(SolOther.Text), Users_Digits)
                        End If
                    Else
                        If Pay.SelectedIndex = 2 Then
                            .Item(1, 1).Value = Math.Round(Val(Total.Text) + MVAT, Users_Digits)
                        Else
                            .Item(1, 1).Value = Total.Text
                        End If
                    End If
                    .Item(2, 1).Value = SCode.Text
                    .Item(3, 1).Value = SName.Text
                    .Item(4, 1).Value = "فاتورة مشتريات"
                Case "إدخال"
                    If Users_EmpChk(99) = True Then
                        .Item(1, 1).Value = Math.Round(Val(Total.Text) + Val(SolOther.Text), Users_Digits)
                    Else
                        .Item(1, 1).Value = Total.Text
                    End If
                    .Item(2, 1).Value = SCode.Text
                    .Item(3, 1).Value = SName.Text
                    .Item(4, 1).Value = "مذكرة إدخال"
                Case "مر.مبيعات", "مر.مبيعات نقدية"
                    ' Sales returns reverse the sales rule. With Audit unchecked, row 0 loses MVAT
                    ' and row 1 stays at Total + SolOther; with Audit checked, row 1 gains MVAT.
                    ' Row 6 then puts MVAT in column 0, so Total 100, SolOther 5, MVAT 15 and
                    ' Audit unchecked give 90 + 15 in column 0 against 105 in column 1.
                    If Audit.Checked = False Then
                        .Item(1, 1).Value = Math.Round(Val(Total.Text) + Val(SolOther.Text), Users_Digits)
                    Else
                        .Item(1, 1).Value = Math.Round(Val(Total.Text) + MVAT + Val(SolOther.Text), Users_Digits)
                    End If
                    .Item(2, 1).Value = SCode.Text
                    .Item(3, 1).Value = SName.Text
                    If NoInv.Text = "مر.مبيعات" Then
                        .Item(4, 1).Value = "فاتورة مرتجع مبيعات"
                    Else
                        .Item(4, 1).Value = "فاتورة مرتجع مبيعات نقدية"
                    End If
                Case "مبيعات", "مبيعات نقدية"
                    If Audit.Checked = False Then
                        .Item(1, 1).Value = Math.Round(Val(Total.Text) + Val(SolOther.Text) - MVAT, Users_Digits)
                    Else
                        .Item(1, 1).Value = Math.Round(Val(Total.Text) + Val(SolOther.Text), Users_Digits)
                    End If
                    ' Users_Code7 is this row's default both for the sales texts and for إخراج
                    ' أمانات.
                    If .Item(2, 1).Value = "" Or CH = True Then
                        .Item(2, 1).Value = Users_Code7
                        .Item(3, 1).Value = Users_Name7
                    End If
                    .Item(4, 1).Value = "فاتورة " & NoInv.Text
                Case "مر.مشتريات"
                    If Users_EmpChk(99) = True Then
                        ' As in row 0, index 1 lowers this row by MVAT only when Users_EmpChk(99)
                        ' is True or when the Total-only branch applies.
                        If Pay.SelectedIndex = 1 Then
                            .Item(1, 1).Value = Math.Round(Val(Total.Text) + Val(SolOther.Text) - MVAT, Users_Digits)
                        Else
                            .Item(1, 1).Value = Math.Round(Val(Total.Text) + Val(SolOther.Text), Users_Digits)
                        End If
                    Else
                        If Pay.SelectedIndex = 1 Then
                            .Item(1, 1).Value = Math.Round(Val(Total.Text) - MVAT, Users_Digits)
                        Else
                            .Item(1, 1).Value = Total.Text
                        End If
                    End If
                    If .Item(2, 1).Value = "" Or CH = True Then
                        .Item(2, 1).Value = Users_Code6
                        .Item(3, 1).Value = Users_Name6
                    End If
                    .Item(4, 1).Value = "فاتورة مرتجع مشتريات"
                Case "مر.إخراج"
                    ' مر.إخراج follows the sales-return rule: MVAT is added here only when Audit
                    ' is checked, and row 0 loses it only when Audit is unchecked.
                    If Audit.Checked = False Then
                        .Item(1, 1).Value = Math.Round(Val(Total.Text) + Val(SolOther.Text), Users_Digits)
                    Else
                        .Item(1, 1).Value = Math.Round(Val(Total.Text) + MVAT + Val(SolOther.Text), Users_Digits)
                    End If
                    .Item(2, 1).Value = SCode.Text
                    .Item(3, 1).Value = SName.Text
                    .Item(4, 1).Value = "مذكرة مرتجع إخراج"
                Case "إخراج"
                    ' As for sales, with Audit unchecked the VAT in Total is netted out here.
                    If Audit.Checked = False Then
                        .Item(1, 1).Value = Math.Round(Val(Total.Text) + Val(SolOther.Text) - MVAT, Users_Digits)
                    Else
                        .Item(1, 1).Value = Math.Round(Val(Total.Text) + Val(SolOther.Text), Users_Digits)
                    End If
                    If .Item(2, 1).Value = "" Or CH = True Then
                        .Item(2, 1).Value = Users_Code10
                        .Item(3, 1).Value = Users_Name10
                    End If
                    .Item(4, 1).Value = "مذكرة إخراج"
                Case "إدخال أمانات"
                    .Item(1, 1).Value = ""
                    .Item(2, 1).Value = SCode.Text
                    .Item(3, 1).Value = SName.Text
                    .Item(4, 1).Value = "مذكرة إدخال أمانات"
                Case "إخراج أمانات"
                    .Item(1, 1).Value = ""
                    If .Item(2, 1).Value = "" Or CH = True Then
                        .Item(2, 1).Value = Users_Code7
                        .Item(3, 1).Value = Users_Name7
                    End If
                    .Item(4, 1).Value = "مذكرة إخراج أمانات"
            End Select
            ' As for row 0, the cells after the Select are written for every type; column 0 stays
            ' empty because row 1's amount sits in column 1.
            .Item(0, 1).Value = ""
            .Item(5, 1).Value = ""
            .Item(8, 1).Value = RMoney.Text
            .Item(9, 1).Value = 0
            '-------------------------------------------------------------------------------------
            .Item(0, 2).Value = SolH.Text                           'سطر الحسم في حالة المورد
            ' Row 2 always carries SolH in column 0, which is blanked only for the أمانات texts.
            ' The purchase side puts the party here and the sales side the Users_Code4 default;
            ' row 3 mirrors this with the party and Users_Code14.
            Select Case NoInv.Text
                Case "مشتريات", "مر.مبيعات", "مر.مبيعات نقدية", "إدخال", "مر.إخراج"
                    .Item(2, 2).Value = SCode.Text
                    .Item(3, 2).Value = SName.Text
                    If NoInv.Text = "مشتريات" Then
                        .Item(4, 2).Value = "حسم عن فاتورة " & NoInv.Text
                    ElseIf NoInv.Text = "مر.مبيعات" Then
                        .Item(4, 2).Value = "حسم عن فاتورة مرتجع مبيعات"
                    ElseIf NoInv.Text = "مر.مبيعات نقدية" Then
                        .Item(4, 2).Value = "حسم عن فاتورة مرتجع مبيعات نقدية"
                    ElseIf NoInv.Text = "إدخال" Then
                        .Item(4, 2).Value = "حسم عن مذكرة إدخال"
                    ElseIf NoInv.Text = "مر.إخراج" Then
                        .Item(4, 2).Value = "حسم عن مذكرة مرتجع إخراج"
                    End If
                Case "مبيعات", "مبيعات نقدية", "مر.مشتريات", "إخراج"
                    If .Item(2, 2).Value = "" Or CH = True Then
                        .Item(2, 2).Value = Users_Code4
                        .Item(3, 2).Value = Users_Name4
                    End If
                    If NoInv.Text = "مبيعات" Or NoInv.Text = "مبيعات نقدية" Then
                        .Item(4, 2).Value = "حسم عن فاتورة " & NoInv.Text
                    ElseIf NoInv.Text = "مر.مشتريات" Then
                        .Item(4, 2).Value = "حسم عن فاتورة مرتجع مشتريات"
                    ElseIf NoInv.Text = "إخراج" Then
                        .Item(4, 2).Value = "حسم عن مذكرة إخراج"
                    End If
                Case "إدخال أمانات"
                    ' This overrides the SolH written before the Select, so the أمانات texts leave
                    ' row 2 without an amount.
                    .Item(0, 2).Value = ""
                    .Item(2, 2).Value = SCode.Text
                    .Item(3, 2).Value = SName.Text
                    .Item(4, 2).Value = "حسم عن مذكرة إدخال أمانات"
                Case "إخراج أمانات"
                    .Item(0, 2).Value = ""
                    If .Item(2, 2).Value = "" Or CH = True Then
                        .Item(2, 2).Value = Users_Code4
                        .Item(3, 2).Value = Users_Name4
                    End If
                    .Item(4, 2).Value = "حسم عن مذكرة إخراج أمانات"
            End Select
            .Item(1, 2).Value = ""
            .Item(5, 2).Value = ""
            .Item(8, 2).Value = RMoney.Text
            .Item(9, 2).Value = 0
            '-------------------------------------------------------------------------------------
            .Item(1, 3).Value = SolH.Text                           'سطر الحسم في حالة العميل
            ' Row 3 is row 2 with the sides swapped: SolH goes in column 1, the sales side names
            ' the party, and the purchase side takes Users_Code14.
            Select Case NoInv.Text
                Case "مبيعات", "مبيعات نقدية", "مر.مشتريات", "إخراج"
                    .Item(2, 3).Value = SCode.Text
                    .Item(3, 3).Value = SName.Text
                    If NoInv.Text = "مبيعات" Or NoInv.Text = "مبيعات نقدية" Then
                        .Item(4, 3).Value = "حسم عن فاتورة " & NoInv.Text
                    ElseIf NoInv.Text = "مر.مشتريات" Then
                        .Item(4, 3).Value = "حسم عن فاتورة مرتجع مشتريات"
                    ElseIf NoInv.Text = "إخراج" Then
                        .Item(4, 3).Value = "حسم عن مذكرة إخراج"
                    End If
                Case "مشتريات", "مر.مبيعات", "مر.مبيعات نقدية", "إدخال", "مر.إخراج"
                    If .Item(2, 3).Value = "" Or CH = True Then
                        .Item(2, 3).Value = Users_Code14
                        .Item(3, 3).Value = Users_Name14
                    End If
                    If NoInv.Text = "مشتريات" Then
                        .Item(4, 3).Value = "حسم عن فاتورة " & NoInv.Text
                    ElseIf NoInv.Text = "مر.مبيعات" Then
                        .Item(4, 3).Value = "حسم عن فاتورة مرتجع مبيعات"
                    ElseIf NoInv.Text = "مر.مبيعات نقدية" Then
                        .Item(4, 3).Value = "حسم عن فاتورة مرتجع مبيعات نقدية"
                    ElseIf NoInv.Text = "إدخال" Then
                        .Item(4, 3).Value = "حسم عن مذكرة إدخال"
                    ElseIf NoInv.Text = "مر.إخراج" Then
                        .Item(4, 3).Value = "حسم عن مذكرة مرتجع إخراج"
                    End If
                Case "إخراج أمانات"
                    .Item(1, 3).Value = ""
                    .Item(2, 3).Value = SCode.Text
                    .Item(3, 3).Value = SName.Text
                    .Item(4, 3).Value = "حسم عن مذكرة إخراج أمانات"
                Case "إدخال أمانات"
                    .Item(1, 3).Value = ""
                    If .Item(2, 3).Value = "" Or CH = True Then
                        .Item(2, 3).Value = Users_Code14
                        .Item(3, 3).Value = Users_Name14
                    End If
                    .Item(4, 3).Value = "حسم عن مذكرة إدخال أمانات"
            End Select
            .Item(0, 3).Value = ""
            .Item(5, 3).Value = ""
            .Item(8, 3).Value = RMoney.Text
            .Item(9, 3).Value = 0
            '-------------------------------------------------------------------------------------
            .Item(0, 4).Value = SolD.Text
            .Item(5, 4).Value = ""
            .Item(9, 4).Value = 0
            Select Case NoInv.Text
                Case "مشتريات", "مر.مبيعات", "مر.مبيعات نقدية", "إدخال", "مر.إخراج"
                    .Item(2, 4).Value = SCode.Text
                    .Item(3, 4).Value = SName.Text
                    ' On the purchase side this row names the party and is tied to the invoice:
                    ' column 5 (SNumDoc in Ref(2)) gets NumInv.Text and column 9 (NumDoc) gets
                    ' NumRec.
                    .Item(5, 4).Value = NumInv.Text
                    .Item(9, 4).Value = NumRec
                    If NoInv.Text = "مشتريات" Then
                        .Item(4, 4).Value = "دفعة نقدية عن فاتورة مشتريات"
                    ElseIf NoInv.Text = "مر.مبيعات" Then
                        .Item(4, 4).Value = "دفعة نقدية عن فاتورة مرتجع مبيعات"
                    ElseIf NoInv.Text = "مر.مبيعات نقدية" Then
                        .Item(4, 4).Value = "دفعة نقدية عن فاتورة مرتجع مبيعات نقدية"
                    ElseIf NoInv.Text = "إدخال" Then
                        .Item(4, 4).Value = "دفعة نقدية عن مذكرة إدخال"
                    ElseIf NoInv.Text = "مر.إخراج" Then
                        .Item(4, 4).Value = "دفعة نقدية عن مذكرة مرتجع إخراج"
                    End If
                Case "مبيعات", "مبيعات نقدية", "مر.مشتريات", "إخراج"
                    If .Item(2, 4).Value = "" Or CH = True Then
                        ' A TPay text that starts with digits, such as 1201, becomes the account
                        ' code with a blank name. The word Fill_Card puts in TPay reads as 0
                        ' through Val, so the account falls back to Users_Code1 and Users_Name1.
                        If Val(TPay.Text) <> 0 Then
                            .Item(2, 4).Value = Val(TPay.Text)
                            .Item(3, 4).Value = ""
                        Else
                            .Item(2, 4).Value = Users_Code1
                            .Item(3, 4).Value = Users_Name1
                        End If
                    End If
                    If NoInv.Text = "مبيعات" Then
                        .Item(4, 4).Value = "دفعة نقدية عن فاتورة مبيعات"
                    ElseIf NoInv.Text = "مبيعات نقدية" Then
                        .Item(4, 4).Value = "دفعة نقدية عن فاتورة مبيعات نقدية"
                    ElseIf NoInv.Text = "مر.مشتريات" Then
                        .Item(4, 4).Value = "دفعة نقدية عن فاتورة مرتجع مشتريات"
                    ElseIf NoInv.Text = "إخراج" Then
                        .Item(4, 4).Value = "دفعة نقدية عن مذكرة إخراج"
                    End If
                Case "إدخال أمانات"
                    .Item(0, 4).Value = ""
                    .Item(2, 4).Value = SCode.Text
                    .Item(3, 4).Value = SName.Text
                    .Item(5, 4).Value = NumInv.Text
                    .Item(9, 4).Value = NumRec
                    .Item(4, 4).Value = "دفعة نقدية عن مذكرة إدخال أمانات"
                Case "إخراج أمانات"
                    .Item(0, 4).Value = ""
                    If .Item(2, 4).Value = "" Or CH = True Then
                        ' As for the sales side, a numeric TPay text overrides the Users_Code1
                        ' default for إخراج أمانات.
                        If Val(TPay.Text) <> 0 Then
                            .Item(2, 4).Value = Val(TPay.Text)
                            .Item(3, 4).Value = ""
                        Else
                            .Item(2, 4).Value = Users_Code1
                            .Item(3, 4).Value = Users_Name1
                        End If
                    End If
                    .Item(4, 4).Value = "دفعة نقدية عن مذكرة إخراج أمانات"
            End Select
            .Item(1, 4).Value = ""
            .Item(8, 4).Value = RMoney.Text
            '-------------------------------------------------------------------------------------
            .Item(1, 5).Value = SolD.Text
            .Item(5, 5).Value = ""
            .Item(9, 5).Value = 0
            Select Case NoInv.Text          'سطر التحصيل في حالة العميل
                Case "مبيعات", "مبيعات نقدية", "مر.مشتريات", "إخراج"
                    .Item(2, 5).Value = SCode.Text
                    .Item(3, 5).Value = SName.Text
                    .Item(5, 5).Value = NumInv.Text
                    .Item(9, 5).Value = NumRec
                    If NoInv.Text = "مبيعات" Then
                        .Item(4, 5).Value = "دفعة نقدية عن فاتورة مبيعات"
                    ElseIf NoInv.Text = "مبيعات نقدية" Then
                        .Item(4, 5).Value = "دفعة نقدية عن فاتورة مبيعات نقدية"
                    ElseIf NoInv.Text = "مر.مشتريات" Then
                        .Item(4, 5).Value = "دفعة نقدية عن فاتورة مرتجع مشتريات"
                    ElseIf NoInv.Text = "إخراج" Then
                        .Item(4, 5).Value = "دفعة نقدية عن مذكرة إخراج"
                    End If
                Case "مشتريات", "مر.مبيعات", "مر.مبيعات نقدية", "إدخال", "مر.إخراج"
                    If .Item(2, 5).Value = "" Or CH = True Then
                        If Val(TPay.Text) <> 0 Then
                            .Item(2, 5).Value = Val(TPay.Text)
                            .Item(3, 5).Value = ""
                        Else
                            .Item(2, 5).Value = Users_Code1
                            .Item(3, 5).Value = Users_Name1
                        End If
                    End If
                    If NoInv.Text = "مشتريات" Then
                        .Item(4, 5).Value = "دفعة نقدية عن فاتورة مشتريات"
                    ElseIf NoInv.Text = "مر.مبيعات" Then
                        .Item(4, 5).Value = "دفعة نقدية عن فاتورة مرتجع مبيعات"
                    ElseIf NoInv.Text = "مر.مبيعات نقدية" Then
                        .Item(4, 5).Value = "دفعة نقدية عن فاتورة مرتجع مبيعات نقدية"
                    ElseIf NoInv.Text = "إدخال" Then
                        .Item(4, 5).Value = "دفعة نقدية عن مذكرة إدخال"
                    ElseIf NoInv.Text = "مر.إخراج" Then
                        .Item(4, 5).Value = "دفعة نقدية عن مذكرة مرتجع إخراج"
                    End If
                Case "إخراج أمانات"
                    .Item(1, 5).Value = ""
                    .Item(2, 5).Value = SCode.Text
                    .Item(3, 5).Value = SName.Text
                    .Item(5, 5).Value = NumInv.Text
                    .Item(9, 5).Value = NumRec
                    .Item(4, 5).Value = "دفعة نقدية عن مذكرة إخراج أمانات"
                Case "إدخال أمانات"
                    .Item(1, 5).Value = ""
                    If .Item(2, 5).Value = "" Or CH = True Then
                        If Val(TPay.Text) <> 0 Then
                            .Item(2, 5).Value = Val(TPay.Text)
                            .Item(3, 5).Value = ""
                        Else
                            .Item(2, 5).Value = Users_Code1
                            .Item(3, 5).Value = Users_Name1
                        End If
                    End If
                    .Item(4, 5).Value = "دفعة نقدية عن مذكرة إدخال أمانات"
            End Select
            .Item(0, 5).Value = ""
            .Item(8, 5).Value = RMoney.Text
            '-------------------------------------------------------------------------------------
            If .Item(2, 6).Value = "" Or CH = True Then         'سطر الضريبة 
                .Item(2, 6).Value = Users_Code12
                .Item(3, 6).Value = Users_Name12
            End If
            ' MVAT sits in column 0 for the purchase side and in column 1 for the sales side,
            ' opposite the party's amount in row 1 or row 0. The أمانات texts get no amount, only
            ' a note naming the type.
            Select Case NoInv.Text
                Case "مشتريات", "مر.مبيعات", "مر.مبيعات نقدية", "إدخال", "مر.إخراج"
                    .Item(0, 6).Value = MVAT
                    .Item(1, 6).Value = ""
                    If NoInv.Text = "مشتريات" Then
                        .Item(4, 6).Value = "ضريبة القيمة المضافة عن فاتورة " & NoInv.Text
                    ElseIf NoInv.Text = "مر.مبيعات" Then
                        .Item(4, 6).Value = "ضريبة القيمة المضافة عن فاتورة مرتجع مبيعات"
                    ElseIf NoInv.Text = "مر.مبيعات نقدية" Then
                        .Item(4, 6).Value = "ضريبة القيمة المضافة عن فاتورة مرتجع مبيعات نقدية"
                    ElseIf NoInv.Text = "إدخال" Then
                        .Item(4, 6).Value = "ضريبة القيمة المضافة عن مذكرة إدخال"
                    ElseIf NoInv.Text = "مر.إخراج" Then
                        .Item(4, 6).Value = "ضريبة القيمة المضافة عن مذكرة مرتجع إخراج"
                    End If
                Case "مبيعات", "مبيعات نقدية", "مر.مشتريات", "إخراج"
                    .Item(0, 6).Value = ""
                    .Item(1, 6).Value = MVAT
                    If NoInv.Text = "مبيعات" Or NoInv.Text = "مبيعات نقدية" Then
                        .Item(4, 6).Value = "ضريبة القيمة المضافة عن فاتورة " & NoInv.Text
                    ElseIf NoInv.Text = "مر.مشتريات" Then
                        .Item(4, 6).Value = "ضريبة القيمة المضافة عن فاتورة مرتجع مشتريات"
                    ElseIf NoInv.Text = "إخراج" Then
                        .Item(4, 6).Value = "ضريبة القيمة المضافة عن مذكرة إخراج"
                    End If
                Case "إدخال أمانات", "إخراج أمانات"
                    .Item(0, 6).Value = ""
                    .Item(1, 6).Value = ""
                    .Item(4, 6).Value = "ضريبة القيمة المضافة عن مذكرة " & NoInv.Text
            End Select
            .Item(5, 6).Value = ""
            ' On row 6, as on every other row, column 8 repeats RMoney.Text and column 9 is zeroed
            ' whatever the type.
            .Item(8, 6).Value = RMoney.Text
            .Item(9, 6).Value = 0
        End With
    End Sub

End Class
