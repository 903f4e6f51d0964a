Imports System.Data.SqlClient
Imports System.Management
Imports MySql.Data.MySqlClient
Imports System.Data.SQLite 'لاستيراد جهة البيانات SqlLite للنظام
Imports Microsoft.VisualBasic.Compatibility
Imports MySqlBackup

Partial Public Class FrmSNE1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the seven fixed journal rows of DG2 for the invoice type named in NoInv. Rows 0 and 1
    ''' carry the invoice total, rows 2 and 3 the discount SolH, rows 4 and 5 the payment SolD, and
    ''' row 6 the VAT MVAT. Column 0 is the debit amount, 1 the credit, 2 and 3 the account code and
    ''' name, and 4 the description. When CH is True, default accounts overwrite any account already
    ''' in a row; when False, they only fill empty cells.
    ''' </summary>
    Private Sub Ins_To_Flex2(ByVal CH As Boolean)
        ' A failing statement is skipped and the next one runs, so the grid needs at least seven
        ' rows and ten columns for every cell below to be written.
        On Error Resume Next
        ' FlexKh is DG2 under a shorter name. Its indexer takes the column first and the row
        ' second, so FlexKh(0, 3) is the debit cell of row 3. When NoInv names none of the listed
        ' kinds, each Select leaves its cells as they were, and only the writes outside the
        ' Selects run.
        Dim FlexKh As DataGridView = DG2
        '****************************************************
        Select Case NoInv.Text
            ' Products Out has the same amounts as Sales and also puts the party in SCode on the
            ' debit side. It differs from Sales only in its description here and in the default
            ' account that row 1 credits.
            Case "Sales", "Cash Sales", "Products Out"
                ' With Audit unchecked, Total already holds the VAT, and the sales credit nets it
                ' out. Example: Total 100, SolOther 5, MVAT 15 gives debit 105, credit 90 and VAT
                ' credit 15. With Audit checked, VAT is added on top: debit 120, credit 105, VAT
                ' 15. Either way row 0 equals row 1 plus row 6.
                If (Audit.Checked = False) Then
                    ' Val turns blank or non-numeric text into 0, so an empty Total or SolOther
                    ' counts as zero. Math.Round with a digit count rounds midpoints to even, so
                    ' 0.125 at two digits becomes 0.12.
                    FlexKh(0, 0).Value = Math.Round(Val(Total.Text) + Val(SolOther.Text), Users_Digits)
                Else
                    FlexKh(0, 0).Value = Math.Round(Val(Total.Text) + MVAT + Val(SolOther.Text), Users_Digits)
                End If
                ' The party account from SCode is written on every call, whatever CH is. Only rows
                ' that take a default from the Users_Code settings test CH and can keep a user's
                ' choice.
                FlexKh.Item(2, 0).Value = SCode.Text
                FlexKh.Item(3, 0).Value = SName.Text
                If NoInv.Text = "Sales" Or NoInv.Text = "Cash Sales" Then
                    FlexKh.Item(4, 0).Value = NoInv.Text & " Invoice"
                Else
                    FlexKh.Item(4, 0).Value = "Products Out"
                End If
            ' Returned Purchases debits the party in row 0, credits Users_Code6 by default in row
            ' 1, and credits VAT in row 6. With Users_EmpChk(99) True, Total 100, SolOther 5 and
            ' MVAT 15, pay index 2 gives debit 120 and credit 105. Index 1 gives debit 105 and
            ' credit 90. The VAT credit is 15 in both.
            Case "Returned Purchases"
                ' Users_EmpChk(99) decides whether SolOther is part of the amount for
                ' purchase-side types; when False, SolOther is left out entirely.
                If Users_EmpChk(99) = True Then
                    ' Pay index 2 adds MVAT on top of Total; index 1 treats Total as including
                    ' MVAT and nets it out on the other line, mirroring Purchases.
                    If Pay.SelectedIndex = 2 Then
                        FlexKh(0, 0).Value = Math.Round(Val(Total.Text) + MVAT + Val(SolOther.Text), Users_Digits)
                    Else
                        FlexKh(0, 0).Value = Math.Round(Val(Total.Text) + Val(SolOther.Text), Users_Digits)
                    End If
                Else
                    ' With Users_EmpChk(99) False, Total 100 and MVAT 15: pay index 2 gives debit
                    ' 115 and, in row 1, credit 100. Pay index 1 gives debit 100 and credit 85.
                    ' VAT credits 15 either way.
                    If Pay.SelectedIndex = 2 Then
                        FlexKh(0, 0).Value = Math.Round(Val(Total.Text) + MVAT, Users_Digits)
                    Else
                        ' This cell takes Total's text as typed, without Val or rounding, so a
                        ' blank Total leaves the debit blank instead of 0.
                        FlexKh(0, 0).Value = Total.Text
                    End If
                End If
                FlexKh.Item(2, 0).Value = SCode.Text
                FlexKh.Item(3, 0).Value = SName.Text
                FlexKh.Item(4, 0).Value = "Returned Purchases Invoice"
            ' Returned Out debits the default Users_Code10 account, credits the party in row 1 and
            ' debits VAT in row 6. With Total 100, SolOther 5 and MVAT 15, it gives debit 90 and
            ' credit 105 with Audit unchecked, and debit 105 and credit 120 with Audit checked.
            Case "Returned Out"
                If (Audit.Checked = False) Then
                    FlexKh(0, 0).Value = Math.Round(Val(Total.Text) + Val(SolOther.Text) - MVAT, Users_Digits)
                Else
                    FlexKh(0, 0).Value = Math.Round(Val(Total.Text) + Val(SolOther.Text), Users_Digits)
                End If
                ' An account the user already chose is kept unless CH forces the default. An unset
                ' cell compares equal to "" here, so new rows get the default.
                If FlexKh.Item(2, 0).Value = "" Or CH = True Then
                    FlexKh.Item(2, 0).Value = Users_Code10
                    FlexKh.Item(3, 0).Value = Users_Name10
                End If
                FlexKh.Item(4, 0).Value = "Returned Out"
            ' Purchases debits the default Users_Code5 account and credits the party in row 1. Pay
            ' index 1 takes MVAT off the debit, and index 2 adds it to the credit.
            Case "Purchases"
                If Users_EmpChk(99) = True Then
                    ' Example with Users_EmpChk(99) True, Total 100, SolOther 5, MVAT 15. Pay
                    ' index 1 gives debit 90, VAT debit 15, credit 105. Pay index 2 gives debit
                    ' 105, VAT debit 15, credit 120.
                    If Pay.SelectedIndex = 1 Then
                        FlexKh(0, 0).Value = Math.Round(Val(Total.Text) + Val(SolOther.Text) - MVAT, Users_Digits)
                    Else
                        FlexKh(0, 0).Value = Math.Round(Val(Total.Text) + Val(SolOther.Text), Users_Digits)
                    End If
                Else
                    ' Here SolOther is left out. With Total 100 and MVAT 15, pay index 1 gives
                    ' debit 85 against a row 1 credit of 100, and index 2 gives debit 100 against
                    ' credit 115. The VAT debit is 15 in both.
                    If Pay.SelectedIndex = 1 Then
                        FlexKh(0, 0).Value = Math.Round(Val(Total.Text) - MVAT, Users_Digits)
                    Else
                        FlexKh(0, 0).Value = Total.Text
                    End If
                End If
                If FlexKh.Item(2, 0).Value = "" Or CH = True Then
                    FlexKh.Item(2, 0).Value = Users_Code5
                    FlexKh.Item(3, 0).Value = Users_Name5
                End If
                FlexKh.Item(4, 0).Value = "Purchases Invoice"
            ' Returned Sales and Returned Cash Sales debit the Users_Code8 account and credit the
            ' party in row 1. With Audit checked, Total 100, SolOther 5 and MVAT 15 give debit
            ' 105, credit 120 and VAT debit 15.
            Case "Returned Sales", "Returned Cash Sales"
                If (Audit.Checked = False) Then
                    ' Mirror of Sales: the return account is debited net of VAT, the customer
                    ' credited in full, and the VAT goes to the debit side in row 6.
                    FlexKh(0, 0).Value = Math.Round(Val(Total.Text) + Val(SolOther.Text) - MVAT, Users_Digits)
                Else
                    FlexKh(0, 0).Value = Math.Round(Val(Total.Text) + Val(SolOther.Text), Users_Digits)
                End If
                If FlexKh.Item(2, 0).Value = "" Or CH = True Then
                    FlexKh.Item(2, 0).Value = Users_Code8
                    FlexKh.Item(3, 0).Value = Users_Name8
                End If
                FlexKh.Item(4, 0).Value = NoInv.Text & " Invoice"
            ' Products In debits Users_Code9 and credits the party in row 1 with the same figure
            ' on both rows. Audit, Pay and MVAT play no part in these two amounts, and
            ' Users_EmpChk(99) alone decides whether SolOther is added.
            Case "Products In"
                If Users_EmpChk(99) = True Then
                    FlexKh(0, 0).Value = Math.Round(Val(Total.Text) + Val(SolOther.Text), Users_Digits)
                Else
                    FlexKh(0, 0).Value = Total.Text
                End If
                If FlexKh.Item(2, 0).Value = "" Or CH = True Then
                    FlexKh.Item(2, 0).Value = Users_Code9
                    FlexKh.Item(3, 0).Value = Users_Name9
                End If
                FlexKh.Item(4, 0).Value = "Products In"
            ' Secretariats Out puts the party on row 0 and Users_Code7 on row 1. Secretariats In
            ' reverses this, with Users_Code5 on row 0 and the party on row 1.
            Case "Secretariats Out"
                ' Secretariats rows carry accounts and descriptions but no amount on either side.
                FlexKh(0, 0).Value = ""
                FlexKh.Item(2, 0).Value = SCode.Text
                FlexKh.Item(3, 0).Value = SName.Text
                FlexKh.Item(4, 0).Value = "Secretariats Out"
            Case "Secretariats In"
                FlexKh(0, 0).Value = ""
                If FlexKh.Item(2, 0).Value = "" Or CH = True Then
                    FlexKh.Item(2, 0).Value = Users_Code5
                    FlexKh.Item(3, 0).Value = Users_Name5
                End If
                FlexKh.Item(4, 0).Value = "Secretariats In"
        End Select

        ' Row 0 never has a credit amount or an invoice number; every row carries RMoney in column
        ' 8 and 0 in column 9 unless it is the party's payment line.
        FlexKh(1, 0).Value = ""
        FlexKh(5, 0).Value = ""
        FlexKh(8, 0).Value = RMoney.Text
        FlexKh(9, 0).Value = 0
        '*******
        Select Case NoInv.Text
            ' Row 1 is the opposite side of row 0: the party account on one row and the type's
            ' default account on the other.
            Case "Purchases"
                ' Row 1 credits the party for Purchases and mirrors the Pay index choice of row 0
                ' from the other side: index 2 adds MVAT to this credit, while index 1 took it off
                ' the debit.
                If Users_EmpChk(99) = True Then
                    If Pay.SelectedIndex = 2 Then
                        FlexKh(1, 1).Value = Math.Round(Val(Total.Text) + MVAT + Val(SolOther.Text), Users_Digits)
                    Else
                        FlexKh(1, 1).Value = Math.Round(Val(Total.Text) + Val(SolOther.Text), Users_Digits)
                    End If
                Else
                    If Pay.SelectedIndex = 2 Then
                        FlexKh(1, 1).Value = Math.Round(Val(Total.Text) + MVAT, Users_Digits)
                    Else
                        FlexKh(1, 1).Value = Total.Text
                    End If
                End If
                FlexKh.Item(2, 1).Value = SCode.Text
                FlexKh.Item(3, 1).Value = SName.Text
                FlexKh.Item(4, 1).Value = "Purchases Invoice"
            Case "Products In"
                If Users_EmpChk(99) = True Then
                    FlexKh(1, 1).Value = Math.Round(Val(Total.Text) + Val(SolOther.Text), Users_Digits)
                Else
                    FlexKh(1, 1).Value = Total.Text
                End If
                FlexKh.Item(2, 1).Value = SCode.Text
                FlexKh.Item(3, 1).Value = SName.Text
                FlexKh.Item(4, 1).Value = "Products In"
            ' For the returned sales kinds, row 1 credits the party. With Audit unchecked, Total
            ' 100, SolOther 5 and MVAT 15 give credit 105 against a debit of 90 and a VAT debit of
            ' 15.
            Case "Returned Sales", "Returned Cash Sales"
                If (Audit.Checked = False) Then
                    FlexKh(1, 1).Value = Math.Round(Val(Total.Text) + Val(SolOther.Text), Users_Digits)
                Else
                    FlexKh(1, 1).Value = Math.Round(Val(Total.Text) + MVAT + Val(SolOther.Text), Users_Digits)
                End If
                FlexKh.Item(2, 1).Value = SCode.Text
                FlexKh.Item(3, 1).Value = SName.Text
                FlexKh.Item(4, 1).Value = NoInv.Text & " Invoice"
            ' Sales and Cash Sales credit Users_Code7 by default. Before rounding, the amount
            ' always equals row 0's debit less MVAT, which row 6 then credits. For example, with
            ' Audit checked, 120 minus 15 gives 105.
            Case "Sales", "Cash Sales"
                If (Audit.Checked = False) Then
                    FlexKh(1, 1).Value = Math.Round(Val(Total.Text) + Val(SolOther.Text) - MVAT, Users_Digits)
                Else
                    FlexKh(1, 1).Value = Math.Round(Val(Total.Text) + Val(SolOther.Text), Users_Digits)
                End If
                If FlexKh.Item(2, 1).Value = "" Or CH = True Then
                    FlexKh.Item(2, 1).Value = Users_Code7
                    FlexKh.Item(3, 1).Value = Users_Name7
                End If
                FlexKh.Item(4, 1).Value = NoInv.Text & " Invoice"
            ' Row 1 for Returned Purchases credits Users_Code6 unless the user set an account and
            ' CH is False. The amounts follow row 0's Pay index from the opposite side.
            Case "Returned Purchases"
                If Users_EmpChk(99) = True Then
                    If Pay.SelectedIndex = 1 Then
                        FlexKh(1, 1).Value = Math.Round(Val(Total.Text) + Val(SolOther.Text) - MVAT, Users_Digits)
                    Else
                        FlexKh(1, 1).Value = Math.Round(Val(Total.Text) + Val(SolOther.Text), Users_Digits)
                    End If
                Else
                    If Pay.SelectedIndex = 1 Then
                        FlexKh(1, 1).Value = Math.Round(Val(Total.Text) - MVAT, Users_Digits)
                    Else
                        FlexKh(1, 1).Value = Total.Text
                    End If
                End If
                If FlexKh.Item(2, 1).Value = "" Or CH = True Then
                    FlexKh.Item(2, 1).Value = Users_Code6
                    FlexKh.Item(3, 1).Value = Users_Name6
                End If
                FlexKh.Item(4, 1).Value = "Returned Purchases Invoice"
            Case "Returned Out"
                If (Audit.Checked = False) Then
                    FlexKh(1, 1).Value = Math.Round(Val(Total.Text) + Val(SolOther.Text), Users_Digits)
                Else
                    FlexKh(1, 1).Value = Math.Round(Val(Total.Text) + MVAT + Val(SolOther.Text), Users_Digits)
                End If
                FlexKh.Item(2, 1).Value = SCode.Text
                FlexKh.Item(3, 1).Value = SName.Text
                FlexKh.Item(4, 1).Value = "Returned Out"
            ' Products Out credits Users_Code10, the same default account that Returned Out debits
            ' on row 0, so these two kinds meet on one account from opposite sides.
            Case "Products Out"
                If (Audit.Checked = False) Then
                    FlexKh(1, 1).Value = Math.Round(Val(Total.Text) + Val(SolOther.Text) - MVAT, Users_Digits)
                Else
                    FlexKh(1, 1).Value = Math.Round(Val(Total.Text) + Val(SolOther.Text), Users_Digits)
                End If
                If FlexKh.Item(2, 1).Value = "" Or CH = True Then
                    FlexKh.Item(2, 1).Value = Users_Code10
                    FlexKh.Item(3, 1).Value = Users_Name10
                End If

                FlexKh.Item(4, 1).Value = "Products Out"
            Case "Secretariats In"
                FlexKh(1, 1).Value = ""
                FlexKh.Item(2, 1).Value = SCode.Text
                FlexKh.Item(3, 1).Value = SName.Text
                FlexKh.Item(4, 1).Value = "Secretariats In"
            Case "Secretariats Out"
                FlexKh(1, 1).Value = ""
                If FlexKh.Item(2, 1).Value = "" Or CH = True Then
                    FlexKh.Item(2, 1).Value = Users_Code7
                    FlexKh.Item(3, 1).Value = Users_Name7
                End If
                FlexKh.Item(4, 1).Value = "Secretariats Out"
        End Select
        ' Row 1 carries only a credit, so its debit cell and invoice link are blanked on every
        ' call.
        FlexKh(0, 1).Value = ""
        FlexKh(5, 1).Value = ""
        FlexKh(8, 1).Value = RMoney.Text
        FlexKh(9, 1).Value = 0
        '*******
        FlexKh(0, 2).Value = SolH.Text
        ' Rows 2 and 3 post the discount SolH, copied as text without Val or rounding. The
        ' purchase-side kinds debit the party in row 2 and credit the default Users_Code14 in row
        ' 3. The sales-side kinds debit Users_Code4 and credit the party.
        Select Case NoInv.Text
            Case "Purchases", "Returned Sales", "Returned Cash Sales", "Products In", "Returned Out"
                FlexKh.Item(2, 2).Value = SCode.Text
                FlexKh.Item(3, 2).Value = SName.Text
                ' The description ends in " Invoice" only for the kinds whose row 0 text also
                ' does. For example, "Returned Sales" gives "Discount For Returned Sales Invoice",
                ' while "Products In" gives "Discount For Products In".
                If NoInv.Text = "Purchases" Or NoInv.Text = "Returned Sales" Or NoInv.Text = "Returned Cash Sales" Then
                    FlexKh.Item(4, 2).Value = "Discount For " & NoInv.Text & " Invoice"
                ElseIf NoInv.Text = "Products In" Or NoInv.Text = "Returned Out" Then
                    FlexKh.Item(4, 2).Value = "Discount For " & NoInv.Text
                End If
            Case "Sales", "Cash Sales", "Returned Purchases", "Products Out"
                If FlexKh.Item(2, 2).Value = "" Or CH = True Then
                    FlexKh.Item(2, 2).Value = Users_Code4
                    FlexKh.Item(3, 2).Value = Users_Name4
                End If
                If NoInv.Text = "Sales" Or NoInv.Text = "Cash Sales" Or NoInv.Text = "Returned Purchases" Then
                    FlexKh.Item(4, 2).Value = "Discount For " & NoInv.Text & " Invoice"
                ElseIf NoInv.Text = "Products Out" Then
                    FlexKh.Item(4, 2).Value = "Discount For " & NoInv.Text
                End If
            ' Secretariats In follows the purchase-side layout, with the party in row 2 and
            ' Users_Code14 in row 3. Secretariats Out follows the sales-side layout, with
            ' Users_Code4 in row 2 and the party in row 3. Both leave their discount amounts
            ' blank.
            Case "Secretariats In"
                ' Secretariats blank the discount amount but still set the accounts.
                FlexKh(0, 2).Value = ""
                FlexKh.Item(2, 2).Value = SCode.Text
                FlexKh.Item(3, 2).Value = SName.Text
                FlexKh.Item(4, 2).Value = "Discount For " & NoInv.Text
            Case "Secretariats Out"
                FlexKh(0, 2).Value = ""
                If FlexKh.Item(2, 2).Value = "" Or CH = True Then
                    FlexKh.Item(2, 2).Value = Users_Code4
                    FlexKh.Item(3, 2).Value = Users_Name4
                End If
                FlexKh.Item(4, 2).Value = "Discount For " & NoInv.Text
        End Select
        ' Row 2 is debit only, so its credit cell is cleared. Row 3 below reverses this, with the
        ' credit set and the debit cleared.
        FlexKh(1, 2).Value = ""
        FlexKh(5, 2).Value = ""
        FlexKh(8, 2).Value = RMoney.Text
        FlexKh(9, 2).Value = 0
        '****************
        FlexKh(1, 3).Value = SolH.Text
        ' Party and default accounts swap sides relative to row 2, so the same SolH figure is
        ' debited to one account and credited to the other.
        Select Case NoInv.Text
            Case "Sales", "Cash Sales", "Returned Purchases", "Products Out"
                FlexKh.Item(2, 3).Value = SCode.Text
                FlexKh.Item(3, 3).Value = SName.Text
                If NoInv.Text = "Sales" Or NoInv.Text = "Cash Sales" Or NoInv.Text = "Returned Purchases" Then
                    FlexKh.Item(4, 3).Value = "Discount For " & NoInv.Text & " Invoice"
                ElseIf NoInv.Text = "Products Out" Then
                    FlexKh.Item(4, 3).Value = "Discount For " & NoInv.Text
                End If
            Case "Purchases", "Returned Sales", "Returned Cash Sales", "Products In", "Returned Out"
                If FlexKh.Item(2, 3).Value = "" Or CH = True Then
                    FlexKh.Item(2, 3).Value = Users_Code14
                    FlexKh.Item(3, 3).Value = Users_Name14
                End If
                If NoInv.Text = "Purchases" Or NoInv.Text = "Returned Sales" Or NoInv.Text = "Returned Cash Sales" Then
                    FlexKh.Item(4, 3).Value = "Discount For " & NoInv.Text & " Invoice"
                ElseIf NoInv.Text = "Products In" Or NoInv.Text = "Returned Out" Then
                    FlexKh.Item(4, 3).Value = "Discount For " & NoInv.Text
                End If
            Case "Secretariats Out"
                FlexKh(1, 3).Value = ""
                FlexKh.Item(2, 3).Value = SCode.Text
                FlexKh.Item(3, 3).Value = SName.Text
                FlexKh.Item(4, 3).Value = "Discount For " & NoInv.Text
            Case "Secretariats In"
                FlexKh(1, 3).Value = ""
                If FlexKh.Item(2, 3).Value = "" Or CH = True Then
                    FlexKh.Item(2, 3).Value = Users_Code14
                    FlexKh.Item(3, 3).Value = Users_Name14
                End If
                FlexKh.Item(4, 3).Value = "Discount For " & NoInv.Text
        End Select
        FlexKh(0, 3).Value = ""
        FlexKh(5, 3).Value = ""
        FlexKh(8, 3).Value = RMoney.Text
        FlexKh(9, 3).Value = 0
        '*******************
        FlexKh(0, 4).Value = SolD.Text
        ' Columns 5 and 9 start cleared so that the cash side of the payment carries no invoice
        ' link. The party case below overwrites both.
        FlexKh(5, 4).Value = ""
        FlexKh(9, 4).Value = 0
        Select Case NoInv.Text
            ' Rows 4 and 5 post the payment SolD. The purchase-side kinds debit the party in row 4
            ' and credit cash in row 5, and the sales-side kinds reverse this. For every listed
            ' kind, the party's line is the one linked by NumInv and NumRec.
            Case "Purchases", "Returned Sales", "Returned Cash Sales", "Products In", "Returned Out"
                FlexKh.Item(2, 4).Value = SCode.Text
                FlexKh.Item(3, 4).Value = SName.Text
                ' The party's payment line is tied to this invoice through NumInv and NumRec; the
                ' cash side is not.
                FlexKh(5, 4).Value = NumInv.Text
                ' NumRec holds the Stock_F Number that Fill_Card loads and Is_Older compares
                ' against, so this cell ties the payment line to the saved invoice header.
                FlexKh(9, 4).Value = NumRec
                If NoInv.Text = "Purchases" Or NoInv.Text = "Returned Sales" Or NoInv.Text = "Returned Cash Sales" Then
                    FlexKh.Item(4, 4).Value = "Payment For " & NoInv.Text & " Invoice"
                ElseIf NoInv.Text = "Products In" Or NoInv.Text = "Returned Out" Then
                    FlexKh.Item(4, 4).Value = "Payment For " & NoInv.Text
                End If
            Case "Sales", "Cash Sales", "Returned Purchases", "Products Out"
                If FlexKh.Item(2, 4).Value = "" Or CH = True Then
                    ' A nonzero TPay is used as the account code, with the name left blank. Val
                    ' drops leading zeros, so "0123" is stored as 123. Empty or zero TPay falls
                    ' back to Users_Code1.
                    If Val(TPay.Text) <> 0 Then
                        ' For a new invoice, Fill_Card sets TPay to "Cash" or "Credit", and Val of
                        ' either is 0. Those invoices therefore take Users_Code1 here, and only a
                        ' TPay that starts with digits becomes the account code.
                        FlexKh.Item(2, 4).Value = Val(TPay.Text)
                        FlexKh.Item(3, 4).Value = ""
                    Else
                        FlexKh.Item(2, 4).Value = Users_Code1
                        FlexKh.Item(3, 4).Value = Users_Name1
                    End If
                End If
                If NoInv.Text = "Sales" Or NoInv.Text = "Cash Sales" Or NoInv.Text = "Returned Purchases" Then
                    FlexKh.Item(4, 4).Value = "Payment For " & NoInv.Text & " Invoice"
                ElseIf NoInv.Text = "Products Out" Then
                    FlexKh.Item(4, 4).Value = "Payment For " & NoInv.Text
                End If
            ' Secretariats In takes the purchase-side layout: the party is debited and linked in
            ' row 4, and cash is credited in row 5. Secretariats Out takes the sales-side layout.
            Case "Secretariats In"
                FlexKh(0, 4).Value = ""
                FlexKh.Item(2, 4).Value = SCode.Text
                FlexKh.Item(3, 4).Value = SName.Text
                FlexKh(5, 4).Value = NumInv.Text
                FlexKh(9, 4).Value = NumRec
                FlexKh.Item(4, 4).Value = "Payment For " & NoInv.Text
            Case "Secretariats Out"
                FlexKh(0, 4).Value = ""
                If FlexKh.Item(2, 4).Value = "" Or CH = True Then
                    If Val(TPay.Text) <> 0 Then
                        FlexKh.Item(2, 4).Value = Val(TPay.Text)
                        FlexKh.Item(3, 4).Value = ""
                    Else
                        FlexKh.Item(2, 4).Value = Users_Code1
                        FlexKh.Item(3, 4).Value = Users_Name1
                    End If
                End If
                FlexKh.Item(4, 4).Value = "Payment For " & NoInv.Text
        End Select
        ' Row 4 is debit only. Its RMoney column is written after the Select, so every kind gets
        ' it.
        FlexKh(1, 4).Value = ""
        FlexKh(8, 4).Value = RMoney.Text
        '*******************
        FlexKh(1, 5).Value = SolD.Text
        FlexKh(5, 5).Value = ""
        FlexKh(9, 5).Value = 0
        Select Case NoInv.Text
            ' On the sales side, the party's credit line carries the invoice link. It is the
            ' counterpart of row 4 for the purchase-side kinds.
            Case "Sales", "Cash Sales", "Returned Purchases", "Products Out"
                FlexKh.Item(2, 5).Value = SCode.Text
                FlexKh.Item(3, 5).Value = SName.Text
                FlexKh(5, 5).Value = NumInv.Text
                FlexKh(9, 5).Value = NumRec
                If NoInv.Text = "Sales" Or NoInv.Text = "Cash Sales" Or NoInv.Text = "Returned Purchases" Then
                    FlexKh.Item(4, 5).Value = "Payment For " & NoInv.Text & " Invoice"
                ElseIf NoInv.Text = "Products Out" Then
                    FlexKh.Item(4, 5).Value = "Payment For " & NoInv.Text
                End If
            ' The cash credit for purchase-side kinds follows the same TPay-or-Users_Code1 rule
            ' that row 4 uses on the sales side.
            Case "Purchases", "Returned Sales", "Returned Cash Sales", "Products In", "Returned Out"
                If FlexKh.Item(2, 5).Value = "" Or CH = True Then
                    If Val(TPay.Text) <> 0 Then
                        FlexKh.Item(2, 5).Value = Val(TPay.Text)
                        FlexKh.Item(3, 5).Value = ""
                    Else
                        FlexKh.Item(2, 5).Value = Users_Code1
                        FlexKh.Item(3, 5).Value = Users_Name1
                    End If
                End If
                If NoInv.Text = "Purchases" Or NoInv.Text = "Returned Sales" Or NoInv.Text = "Returned Cash Sales" Then
                    FlexKh.Item(4, 5).Value = "Payment For " & NoInv.Text & " Invoice"
                ElseIf NoInv.Text = "Products In" Or NoInv.Text = "Returned Out" Then
                    FlexKh.Item(4, 5).Value = "Payment For " & NoInv.Text
                End If
            Case "Secretariats Out"
                FlexKh(1, 5).Value = ""
                FlexKh.Item(2, 5).Value = SCode.Text
                FlexKh.Item(3, 5).Value = SName.Text
                FlexKh(5, 5).Value = NumInv.Text
                FlexKh(9, 5).Value = NumRec
                FlexKh.Item(4, 5).Value = "Payment For " & NoInv.Text
            Case "Secretariats In"
                FlexKh(1, 5).Value = ""
                If FlexKh.Item(2, 5).Value = "" Or CH = True Then
                    If Val(TPay.Text) <> 0 Then
                        FlexKh.Item(2, 5).Value = Val(TPay.Text)
                        FlexKh.Item(3, 5).Value = ""
                    Else
                        FlexKh.Item(2, 5).Value = Users_Code1
                        FlexKh.Item(3, 5).Value = Users_Name1
                    End If
                End If
                FlexKh.Item(4, 5).Value = "Payment For " & NoInv.Text
        End Select
        ' Row 5 is credit only, so its debit cell is cleared here for every kind.
        FlexKh(0, 5).Value = ""
        FlexKh(8, 5).Value = RMoney.Text
        ' The VAT account is filled for every type, including those the Select below does not
        ' list.
        If FlexKh.Item(2, 6).Value = "" Or CH = True Then
            ' The VAT account Users_Code12 is shared by every kind, and CH True replaces any
            ' account the user set in this row.
            FlexKh.Item(2, 6).Value = Users_Code12
            FlexKh.Item(3, 6).Value = Users_Name12
        End If
        Select Case NoInv.Text
            Case "Purchases", "Returned Sales", "Returned Cash Sales", "Products In", "Returned Out"
                ' VAT is debited for purchases, returned sales, stock in and returned out,
                ' matching the net amounts in rows 0 and 1.
                FlexKh(0, 6).Value = MVAT
                ' The VAT just debited balances rows 0 and 1. For Purchases with Users_EmpChk(99)
                ' False, pay index 1, Total 100 and MVAT 15, a debit of 85 plus VAT of 15 equals
                ' the credit of 100.
                FlexKh(1, 6).Value = ""
                If NoInv.Text = "Purchases" Or NoInv.Text = "Returned Sales" Or NoInv.Text = "Returned Cash Sales" Then
                    FlexKh.Item(4, 6).Value = "VAT For " & NoInv.Text & " Invoice"
                ElseIf NoInv.Text = "Products In" Or NoInv.Text = "Returned Out" Then
                    FlexKh.Item(4, 6).Value = "VAT For " & NoInv.Text
                End If
            ' VAT is credited for sales, returned purchases and stock out.
            Case "Sales", "Cash Sales", "Returned Purchases", "Products Out"
                FlexKh(0, 6).Value = ""
                ' MVAT goes into the cell as it is, without the Math.Round that rows 0 and 1
                ' apply, so it keeps whatever precision MVAT has.
                FlexKh(1, 6).Value = MVAT
                If NoInv.Text = "Sales" Or NoInv.Text = "Cash Sales" Or NoInv.Text = "Returned Purchases" Then
                    FlexKh.Item(4, 6).Value = "VAT For " & NoInv.Text & " Invoice"
                ElseIf NoInv.Text = "Products Out" Then
                    FlexKh.Item(4, 6).Value = "VAT For " & NoInv.Text
                End If
            ' Secretariats post no VAT, but the row still gets its account and description.
            Case "Secretariats In", "Secretariats Out"
                ' Secretariats clear both VAT amounts, matching the blank amounts they leave in
                ' rows 0 to 5.
                FlexKh(0, 6).Value = ""
                FlexKh(1, 6).Value = ""
                FlexKh.Item(4, 6).Value = "VAT For " & NoInv.Text
        End Select
        ' Row 6 is never the linked party line, so columns 5 and 9 are reset here on every call.
        FlexKh(5, 6).Value = ""
        FlexKh(8, 6).Value = RMoney.Text
        FlexKh(9, 6).Value = 0
    End Sub
End Class
