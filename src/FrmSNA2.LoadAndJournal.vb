' Loads a point-of-sale invoice into the form, builds its balancing journal rows in DG2, and
' checks whether its invoice number is already taken by another record. Fill_Card resets the form
' fields and shared variables, then either copies one Stock_F row selected by NumRec into them or
' fetches a fresh number for a new invoice. Ins_To_Flex2 reads Total, SolOther, MVAT, SolH, PCash
' and PCredit, so it gives meaningful rows only after those fields hold the current invoice.
' Is_Older reports through the shared Ok flag for SQL Server, Access or MySQL. Each routine uses
' On Error Resume Next, so a failing statement is skipped and the following ones still run.
Imports ADODB
Imports System.Data.SQLite
Imports MySql.Data.MySqlClient
Partial Public Class FrmSNA2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills nine fixed DG2 rows as pairs whose amounts sit in column 0 on one row and column 1 on
    ''' the other, so both columns sum alike. Rows 0/1 hold the invoice total, 2/3 SolH, 4 the VAT,
    ''' 5/6 the cash part and 7/8 the bank part. CH forces the default accounts from the Users_
    ''' settings back into rows 1, 2, 4, 5 and 7.
    ''' </summary>
    Private Sub Ins_To_Flex2(ByVal CH As Boolean)
        On Error Resume Next
        With DG2
            ' Row 0 and row 1 always differ by MVAT, which row 4 balances. With Total 100,
            ' SolOther 5 and MVAT 15: unchecked gives 105 against 90 + 15; checked gives 120
            ' against 105 + 15.
            If Audit.Checked = 0 Then
                .Item(0, 0).Value = Math.Round(Val(Total.Text) + Val(SolOther.Text), Users_Digits)
            Else
                .Item(0, 0).Value = Math.Round(Val(Total.Text) + MVAT + Val(SolOther.Text), Users_Digits)
            End If
            .Item(2, 0).Value = SCode.Text
            .Item(3, 0).Value = SName.Text
            .Item(4, 0).Value = "فاتورة نقاط بيع"
            .Item(1, 0).Value = ""
            .Item(5, 0).Value = ""
            .Item(8, 0).Value = RMoney.Text
            .Item(9, 0).Value = 0
            If Audit.Checked = 0 Then
                .Item(1, 1).Value = Math.Round(Val(Total.Text) + Val(SolOther.Text) - MVAT, Users_Digits)
            Else
                .Item(1, 1).Value = Math.Round(Val(Total.Text) + Val(SolOther.Text), Users_Digits)
            End If
            ' An account already entered in this row is kept unless CH is set, so refilling the
            ' amounts does not overwrite the user's account choice.
            If .Item(2, 1).Value = "" Or CH Then
                .Item(2, 1).Value = Users_Code7
                .Item(3, 1).Value = Users_Name7
            End If
            .Item(4, 1).Value = "فاتورة نقاط بيع"
            .Item(0, 1).Value = ""
            .Item(5, 1).Value = ""
            .Item(8, 1).Value = RMoney.Text
            .Item(9, 1).Value = 0

            .Item(0, 2).Value = SolH.Text
            If .Item(2, 2).Value = "" Or CH Then
                .Item(2, 2).Value = Users_Code4
                .Item(3, 2).Value = Users_Name4
            End If
            .Item(4, 2).Value = "حسم عن فاتورة نقاط بيع"
            .Item(1, 2).Value = ""
            .Item(5, 2).Value = ""
            .Item(8, 2).Value = RMoney.Text
            .Item(9, 2).Value = 0

            .Item(1, 3).Value = SolH.Text
            .Item(2, 3).Value = SCode.Text
            .Item(3, 3).Value = SName.Text
            .Item(4, 3).Value = "حسم عن فاتورة نقاط بيع"
            .Item(0, 3).Value = ""
            .Item(5, 3).Value = ""
            .Item(8, 3).Value = RMoney.Text
            .Item(9, 3).Value = 0

            .Item(0, 4).Value = ""
            .Item(1, 4).Value = MVAT
            If .Item(2, 4).Value = "" Or CH Then
                .Item(2, 4).Value = Users_Code12
                .Item(3, 4).Value = Users_Name12
            End If
            .Item(4, 4).Value = "ضريبة القيمة المضافة عن فاتورة نقاط بيع"
            .Item(5, 4).Value = ""
            .Item(8, 4).Value = RMoney.Text
            .Item(9, 4).Value = 0

            .Item(0, 5).Value = PCash.Text
            .Item(1, 5).Value = ""
            If .Item(2, 5).Value = "" Or CH Then
                .Item(2, 5).Value = Users_Code1
                .Item(3, 5).Value = Users_Name1
            End If
            .Item(4, 5).Value = "دفعة نقدية عن فاتورة نقاط بيع"
            .Item(5, 5).Value = ""
            .Item(8, 5).Value = RMoney.Text
            .Item(9, 5).Value = 0

            .Item(0, 6).Value = ""
            .Item(1, 6).Value = PCash.Text
            .Item(2, 6).Value = SCode.Text
            .Item(3, 6).Value = SName.Text
            .Item(4, 6).Value = "دفعة نقدية عن فاتورة نقاط بيع"
            ' Only the two rows posted against the invoice's own account carry the invoice number
            ' and the record number; every other row gets an empty column 5 and 0 in column 9.
            .Item(5, 6).Value = NumInv.Text
            .Item(8, 6).Value = RMoney.Text
            .Item(9, 6).Value = NumRec

            .Item(0, 7).Value = PCredit.Text
            .Item(1, 7).Value = ""
            If .Item(2, 7).Value = "" Or CH Then
                .Item(2, 7).Value = Users_Text05
                .Item(3, 7).Value = Users_Text06
            End If
            .Item(4, 7).Value = "دفعة بنك عن فاتورة نقاط بيع"
            .Item(5, 7).Value = ""
            .Item(8, 7).Value = RMoney.Text
            .Item(9, 7).Value = 0

            .Item(0, 8).Value = ""
            .Item(1, 8).Value = PCredit.Text
            .Item(2, 8).Value = SCode.Text
            .Item(3, 8).Value = SName.Text
            .Item(4, 8).Value = "دفعة بنك عن فاتورة نقاط بيع"
            .Item(5, 8).Value = NumInv.Text
            .Item(8, 8).Value = RMoney.Text
            .Item(9, 8).Value = NumRec

        End With
    End Sub
    ''' <summary>
    ''' Resets every invoice field, then loads the Stock_F row whose Number equals NumRec, or
    ''' prepares a new number when no row matches. MR also clears the supplier and customer and
    ''' restores the user's default currency and salesman.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        On Error Resume Next
        PCash.Text = 0
        PCredit.Text = 0
        PDebit.Text = 0
        ' dano stays False for the whole load and becomes True only after Majed has run.
        dano = False
        SDate.Value = Now.Date
        NoInv.Text = tNoInv
        ' CodeInv is the NoInv index plus 8, so index 0 maps to code 8. The load below reverses
        ' this with CodeInv - 8.
        TSale.SelectedIndex = NoInv.SelectedIndex : CodeInv = NoInv.SelectedIndex + 8
        Payment = 0
        Audit.Checked = Not Users_EmpChk(95)
        Send = False
        NumB = 0
        NumInv.Text = ""
        Note.Text = ""
        Discount.Text = 0
        SolH.Text = 0
        SolOther.Text = 0
        MVAT = 0
        NumQ = 0
        PayTime.Text = 0
        PayE.SelectedIndex = 0
        TPay.Text = tTPay
        ' Before 6 AM, the invoice is dated the previous day, for example 03:00 dates it
        ' yesterday.
        If Now.Hour <= 5 Then SDate.Value = DateAdd("D", -1, Now.Date)


        If MR = True Then
            NumCode = 0
            SCode.Text = ""
            SName.Text = ""
            NCustomer = 0
            CCode.Text = ""
            Customer.Text = ""
            SolM.Text = Users_SolM1
            SalesMan.Text = Users_UserName
            SMoney.Text = Users_Money1
            RMoney.Text = Users_RmzMoney1
        End If
        Read_To_DataSet("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, "Stock_F", DS)
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            NumB = DS.Tables("Stock_F").Rows(0).Item("NumB").ToString
            NumQ = DS.Tables("Stock_F").Rows(0).Item("NumRec").ToString
            MSolM = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString
            CodeInv = DS.Tables("Stock_F").Rows(0).Item("CodeInv").ToString
            Payment = DS.Tables("Stock_F").Rows(0).Item("Payment").ToString
            NumInv.Text = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
            PayTime.Text = DS.Tables("Stock_F").Rows(0).Item("PayTime").ToString
            SDate.Value = DS.Tables("Stock_F").Rows(0).Item("Date").ToString
            NoInv.SelectedIndex = DS.Tables("Stock_F").Rows(0).Item("CodeInv").ToString - 8
            ' A PayE value other than these three leaves the index at 0, as set in the reset
            ' above.
            If DS.Tables("Stock_F").Rows(0).Item("PayE").ToString = "Cash" Then
                PayE.SelectedIndex = 0
            ElseIf DS.Tables("Stock_F").Rows(0).Item("PayE").ToString = "Credit" Then
                PayE.SelectedIndex = 1
            ElseIf DS.Tables("Stock_F").Rows(0).Item("PayE").ToString = "Debit" Then
                PayE.SelectedIndex = 2
            End If
            SolPay = DS.Tables("Stock_F").Rows(0).Item("SolPay").ToString
            SCode.Text = DS.Tables("Stock_F").Rows(0).Item("Code").ToString
            SName.Text = DS.Tables("Stock_F").Rows(0).Item("Name").ToString
            NumCode = DS.Tables("Stock_F").Rows(0).Item("NumCode").ToString
            CCode.Text = DS.Tables("Stock_F").Rows(0).Item("CCode").ToString
            Customer.Text = DS.Tables("Stock_F").Rows(0).Item("Customer").ToString
            NCustomer = DS.Tables("Stock_F").Rows(0).Item("NCustomer").ToString
            TPay.Text = DS.Tables("Stock_F").Rows(0).Item("TPay").ToString
            TSale.Text = DS.Tables("Stock_F").Rows(0).Item("TSale").ToString
            SMoney.Text = DS.Tables("Stock_F").Rows(0).Item("Money").ToString
            RMoney.Text = DS.Tables("Stock_F").Rows(0).Item("RMoney").ToString
            SolM.Text = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString
            LRMoney.Text = DS.Tables("Stock_F").Rows(0).Item("RMoney").ToString
            LSolM.Text = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString
            Discount.Text = DS.Tables("Stock_F").Rows(0).Item("Discount").ToString
            SolH.Text = DS.Tables("Stock_F").Rows(0).Item("SolH").ToString
            SolOther.Text = DS.Tables("Stock_F").Rows(0).Item("SolOther").ToString
            PCash.Text = DS.Tables("Stock_F").Rows(0).Item("SolD").ToString
            ' The bank part is whatever SolPay exceeds the stored cash amount, for example SolPay
            ' 250 and SolD 100 give PCredit 150.
            PCredit.Text = Math.Round(SolPay - Val(PCash.Text), Users_Digits)
            SalesMan.Text = DS.Tables("Stock_F").Rows(0).Item("SalesMan").ToString
            Note.Text = DS.Tables("Stock_F").Rows(0).Item("Note").ToString
            Audit.Checked = DS.Tables("Stock_F").Rows(0).Item("Audit").ToString
            Send = DS.Tables("Stock_F").Rows(0).Item("Send").ToString
            ' The loaded Payment is folded into SolOther and then zeroed after Majed, so stored
            ' SolOther 3 with Payment 2 shows 5.
            SolOther.Text = Math.Round(Val(SolOther.Text) + Payment, Users_Digits)
            Me.Text = "فاتورة نقاط البيع / " & DS.Tables("Stock_F").Rows(0).Item("UserName").ToString _
            & " - " & DS.Tables("Stock_F").Rows(0).Item("NumB").ToString
        Else
            ' No matching row means a new invoice, which gets its number and pay time from these
            ' helpers, and the title marks it as new.
            Read_NumB_Stock_F(CodeInv, NumB, NumInv.Text)
            Read_PayTime_Stock_F("نقاط البيع", SDate.Value, TPay.Text, PayTime.Text)
            Me.Text = "فاتورة نقاط البيع / " & Users_UserName & " - " & "جديد" & " - " & NumB
        End If
        ' Empties the shared DataSet so the next Read_To_DataSet does not find this invoice's
        ' rows.
        DS.Clear()

        Majed()
        dano = True
        Payment = 0
        ' PDebit is the unpaid remainder of the net total after SolPay.
        PDebit.Text = Math.Round(Val(SolNet.Text) - SolPay, Users_Digits)
        ' A reset with MR always refreshes both grids and their sums; otherwise this happens only
        ' when Users_Check(24) is False.
        If MR = True Then
            Ref(1)
            Ref(2)
            SumNumbers(1, False)
            SumNumbers(2, False)
        Else
            If Users_Check(24) = False Then
                Ref(1)
                Ref(2)
                SumNumbers(1, False)
                SumNumbers(2, False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets Ok to True when NumInv is free to use. That holds when no record with CodeInv 0 or 8
    ''' and above has this NumInv, or when the first such record is the one being edited (Number =
    ''' NumRec).
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        ' With Users_Check(6) set, duplicate invoice numbers are accepted without querying.
        If Users_Check(6) = True Then
            Ok = True
            Exit Sub
        End If
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "Select [Number] from [Stock_F] Where ([CodeInv] = 0 Or [CodeInv] >= 8) And [NumInv] = @NumInv"
            GSQLCmd.Parameters.Clear()
            GSQLCmd.Parameters.AddWithValue("@NumInv", NumInv.Text)
            ' Ok is preset to False, so if the query or the read fails and its statements are
            ' skipped, the result reads as a duplicate.
            Ok = False
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            ' Only the first returned row is compared. For example, NumInv already stored under
            ' Number 40 gives True while editing record 40, and False for NumRec 55.
            Ok = (GDR.HasRows = False) OrElse (GDR("Number") = NumRec)
            GDR.Close()
            GSQLCmd.Parameters.Clear()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "Select [Number] from [Stock_F] Where ([CodeInv] = 0 Or [CodeInv] >= 8) And [NumInv] = @NumInv"
            AccessCmd.Parameters.Clear()
            AccessCmd.Parameters.AddWithValue("@NumInv", NumInv.Text)
            Ok = False
            AccessDR = AccessCmd.ExecuteReader()
            AccessDR.Read()
            Ok = (AccessDR.HasRows = False) OrElse (AccessDR("Number") = NumRec)
            AccessDR.Close()
            AccessCmd.Parameters.Clear()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            With MySQLCmd
                .CommandText = "Select Number from Stock_F Where (CodeInv = 0 Or CodeInv >= 8) And NumInv = @NumInv"
                .Parameters.Clear()
                .Parameters.AddWithValue("@NumInv", NumInv.Text)
                Ok = False
                MyDR = .ExecuteReader
                MyDR.Read()
            End With
            Ok = (MyDR.HasRows = False) OrElse (MyDR("Number") = NumRec)
            MyDR.Close()
            MySQLCmd.Parameters.Clear()
        End If
    End Sub

End Class
