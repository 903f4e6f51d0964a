' Turns the point-of-sale form's state into journal lines, loads a saved invoice into the form or
' prepares a new one, and checks that an invoice number is not already used. Fill_Card resets the
' controls, then either copies a Stock_F row chosen by NumRec or asks for fresh numbers, and ends
' by recalculating and refreshing the grids. Ins_To_Flex2 then writes fixed DG2 rows from the
' resulting totals, accounts and currency. Is_Older reports through the shared Ok flag using
' whichever database connection DatabaseType selects.
Imports MySql.Data.MySqlClient
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine


Partial Public Class FrmSNE2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes nine fixed rows as paired entries: 0/1 invoice, 2/3 discount, 4 VAT, 5/6 cash, 7/8
    ''' bank. Column 0 and column 1 hold the opposing amounts, and the VAT row balances the invoice
    ''' pair. With Total=100, SolOther=5 and MVAT=15: unchecked Audit gives 105 against 90+15, and
    ''' checked Audit gives 120 against 105+15. When CH is True, the default account codes replace
    ''' whatever is in column 2. Otherwise, only empty account cells are filled, so accounts already
    ''' chosen in the grid stay.
    ''' </summary>
    Private Sub Ins_To_Flex2(ByVal CH As Boolean)
        ' A failing cell assignment is skipped and the next row is still written.
        On Error Resume Next
        With DG2
            'إضافة الفاتورة
            If Audit.Checked = False Then _
                .Item(0, 0).Value = Math.Round(Val(Total.Text) + Val(SolOther.Text), Users_Digits) _
            Else _
                .Item(0, 0).Value = Math.Round(Val(Total.Text) + MVAT + Val(SolOther.Text), Users_Digits)
            .Item(2, 0).Value = SCode.Text
            .Item(3, 0).Value = SName.Text
            .Item(4, 0).Value = "POS Invoice"
            .Item(1, 0).Value = ""
            .Item(5, 0).Value = ""
            .Item(8, 0).Value = RMoney.Text
            .Item(9, 0).Value = 0
            If Audit.Checked = False Then _
                .Item(1, 1).Value = Math.Round(Val(Total.Text) + Val(SolOther.Text) - MVAT, Users_Digits) _
            Else .Item(1, 1).Value = Math.Round(Val(Total.Text) + Val(SolOther.Text), Users_Digits)
            If .Item(2, 1).Value = "" Or CH = True Then
                .Item(2, 1).Value = Users_Code7 : .Item(3, 1).Value = Users_Name7
            End If
            .Item(4, 1).Value = "POS Invoice"
            .Item(0, 1).Value = ""
            .Item(5, 1).Value = ""
            .Item(8, 1).Value = RMoney.Text
            .Item(9, 1).Value = 0

            'الخصم لصالح العملاء

            .Item(0, 2).Value = SolH.Text
            If .Item(2, 2).Value = "" Or CH = True Then
                .Item(2, 2).Value = Users_Code4 : .Item(3, 2).Value = Users_Name4
            End If
            .Item(4, 2).Value = "Discount For POS Invoice"
            .Item(1, 2).Value = ""
            .Item(5, 2).Value = ""
            .Item(8, 2).Value = RMoney.Text
            .Item(9, 2).Value = 0
            .Item(1, 3).Value = SolH.Text
            .Item(2, 3).Value = SCode.Text
            .Item(3, 3).Value = SName.Text
            .Item(4, 3).Value = "Discount For POS Invoice"
            .Item(0, 3).Value = ""
            .Item(5, 3).Value = ""
            .Item(8, 3).Value = RMoney.Text
            .Item(9, 3).Value = 0
            'الضريبة
            .Item(0, 4).Value = ""
            .Item(1, 4).Value = MVAT
            If .Item(2, 4).Value = "" Or CH = True Then
                .Item(2, 4).Value = Users_Code12 : .Item(3, 4).Value = Users_Name12
            End If
            .Item(4, 4).Value = "VAT For POS Invoice"
            .Item(5, 4).Value = ""
            .Item(8, 4).Value = RMoney.Text
            .Item(9, 4).Value = 0
            'الدفع النقدي
            .Item(0, 5).Value = PCash.Text
            .Item(1, 5).Value = ""
            If .Item(2, 5).Value = "" Or CH = True Then
                .Item(2, 5).Value = Users_Code1 : .Item(3, 5).Value = Users_Name1
            End If
            .Item(4, 5).Value = "Cash Payment For POS Invoice"
            .Item(5, 5).Value = ""
            .Item(8, 5).Value = RMoney.Text
            .Item(9, 5).Value = 0
            .Item(0, 6).Value = ""
            .Item(1, 6).Value = PCash.Text
            .Item(2, 6).Value = SCode.Text
            .Item(3, 6).Value = SName.Text
            .Item(4, 6).Value = "Cash Payment For POS Invoice"
            .Item(5, 6).Value = NumInv.Text
            .Item(8, 6).Value = RMoney.Text
            ' Only the two customer-side payment rows carry the invoice number and NumRec in
            ' columns 5 and 9; every other row gets blank and 0.
            .Item(9, 6).Value = NumRec
            'الدفع البنكي
            .Item(0, 7).Value = PCredit.Text
            .Item(1, 7).Value = ""
            If .Item(2, 7).Value = "" Or CH = True Then
                .Item(2, 7).Value = Users_Text05 : .Item(3, 7).Value = Users_Text06
            End If
            .Item(4, 7).Value = "Bank Payment For POS Invoice"
            .Item(5, 7).Value = ""
            .Item(8, 7).Value = RMoney.Text
            .Item(9, 7).Value = 0
            .Item(0, 8).Value = ""
            .Item(1, 8).Value = PCredit.Text
            .Item(2, 8).Value = SCode.Text
            .Item(3, 8).Value = SName.Text
            .Item(4, 8).Value = "Bank Payment For POS Invoice"
            .Item(5, 8).Value = NumInv.Text
            .Item(8, 8).Value = RMoney.Text
            .Item(9, 8).Value = NumRec
        End With
    End Sub
    ''' <summary>
    ''' Resets the form before loading, so fields missing from the record keep these defaults.
    ''' MR=True also clears the salesman, customer and currency back to the user's defaults.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        On Error Resume Next
        ' dano is cleared here and set back to True only after the record load and Majed have run.
        PCash.Text = 0 : PCredit.Text = 0 : PDebit.Text = 0 : dano = False
        SDate.Value = Now.Date
        NoInv.Text = tNoInv : TSale.SelectedIndex = NoInv.SelectedIndex : Payment = 0 : CodeInv = NoInv.SelectedIndex + 8
        Audit.Checked = Not Users_EmpChk(95)
        Send = False
        NumB = 0 : NumInv.Text = "" : Note.Text = "" : Discount.Text = 0
        SolH.Text = 0 : SolOther.Text = 0 : MVAT = 0
        NumQ = 0
        PayTime.Text = 0 : PayE.SelectedIndex = 0 : TPay.Text = tTPay
        ' Before 06:00 the sale is dated the previous day, so a sale at 03:00 belongs to
        ' yesterday. A loaded record overwrites this with its stored date.
        If Not Now.Hour > 5 Then SDate.Value = DateAdd("D", -1, Now.Date)
        If MR = True Then
            'Change the num of sales man
            NumCode = 0 : SCode.Text = ""
            SName.Text = "" : NCustomer = 0
            CCode.Text = "" : Customer.Text = ""
            SolM.Text = Users_SolM1

            SalesMan.Text = Users_UserName
            SMoney.Text = Users_Money1
            RMoney.Text = Users_RmzMoney1
        End If

        Read_To_DataSet("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, "Stock_F", DS)

        If DS.Tables("Stock_F").Rows.Count > 0 Then
            'Stock_F
            With DS.Tables("Stock_F")
                NumB = CInt(.Rows(0).Item("NumB").ToString)
                NumQ = CInt(.Rows(0).Item("NumRec").ToString)
                MSolM = CDbl(.Rows(0).Item("SolM").ToString)
                CodeInv = CByte(.Rows(0).Item("CodeInv").ToString)
                Payment = CDbl(.Rows(0).Item("Payment").ToString)
                NumInv.Text = .Rows(0).Item("NumInv").ToString
                PayTime.Text = .Rows(0).Item("PayTime").ToString
                SDate.Value = CDate(.Rows(0).Item("Date").ToString)
                NoInv.SelectedIndex = CDbl(.Rows(0).Item("CodeInv").ToString) - 8
                ' Only "Cash", "Credit" and "Debit" are mapped. Any other stored value leaves PayE
                ' at index 0 from the reset above.
                If .Rows(0).Item("PayE").ToString = "Cash" Then
                    PayE.SelectedIndex = 0
                ElseIf .Rows(0).Item("PayE").ToString = "Credit" Then
                    PayE.SelectedIndex = 1
                ElseIf .Rows(0).Item("PayE").ToString = "Debit" Then
                    PayE.SelectedIndex = 2
                End If
                SolPay = CDbl(.Rows(0).Item("SolPay").ToString)
                SCode.Text = .Rows(0).Item("Code").ToString
                SName.Text = .Rows(0).Item("Name").ToString
                NumCode = CInt(.Rows(0).Item("NumCode").ToString)
                CCode.Text = .Rows(0).Item("CCode").ToString
                Customer.Text = .Rows(0).Item("Customer").ToString
                NCustomer = CInt(.Rows(0).Item("NCustomer").ToString)
                TPay.Text = .Rows(0).Item("TPayE").ToString
                TSale.Text = .Rows(0).Item("TSaleE").ToString
                SMoney.Text = .Rows(0).Item("Money").ToString
                RMoney.Text = .Rows(0).Item("RMoney").ToString
                SolM.Text = .Rows(0).Item("SolM").ToString
                LRMoney.Text = .Rows(0).Item("RMoney").ToString
                LSolM.Text = .Rows(0).Item("SolM").ToString
                Discount.Text = .Rows(0).Item("Discount").ToString
                SolH.Text = .Rows(0).Item("SolH").ToString
                SolOther.Text = .Rows(0).Item("SolOther").ToString
                PCash.Text = .Rows(0).Item("SolD").ToString
                ' The bank part is whatever was paid beyond the cash part. For example, SolPay 150
                ' with SolD 100 gives 50.
                PCredit.Text = Math.Round(SolPay - Val(PCash.Text), Users_Digits)
                SalesMan.Text = .Rows(0).Item("SalesMan").ToString
                Note.Text = .Rows(0).Item("Note").ToString
                Audit.Checked = .Rows(0).Item("Audit").ToString
                Send = .Rows(0).Item("Send").ToString
                ' The stored Payment is folded into SolOther for display. Payment is zeroed again
                ' after Majed, so it is not added twice.
                SolOther.Text = Math.Round(Val(SolOther.Text) + Payment, Users_Digits)
                Me.Text = "Point of Sale" & " / " & .Rows(0).Item("UserName").ToString & " - " & .Rows(0).Item("NumB").ToString
            End With
        Else
            ' No saved row exists, so a new invoice number and pay time are fetched, and the title
            ' marks the invoice as new.
            Read_NumB_Stock_F(CodeInv, NumB, NumInv.Text)
            Read_PayTime_Stock_F("نقاط البيع", SDate.Value, TPay.Text, PayTime.Text)

            Me.Text = "Point of Sale" & " / " & Users_UserName & " - New - " & NumB
        End If
        ' Empties the shared DataSet so the next Read_To_DataSet starts without this row.
        DS.Clear()
        Majed()

        dano = True
        Payment = 0
        ' PDebit is the unpaid remainder of the net total after SolPay.
        PDebit.Text = Math.Round(Val(SolNet.Text) - SolPay, Users_Digits)
        ' The grids are refreshed and re-summed either on a full reset or when user option 24 is
        ' off.
        If MR = True Then
            Ref(1) : Ref(2) : SumNumbers(1, False) : SumNumbers(2, False)
        ElseIf Not Users_Check(24) Then
            Ref(1) : Ref(2) : SumNumbers(1, False) : SumNumbers(2, False)
        End If
    End Sub

    ''' <summary>
    ''' Sets Ok to True when NumInv is free among invoice rows (CodeInv 0 or at least 8) or belongs
    ''' to the record being edited. If NumInv 105 is stored on record 42, Ok is True for NumRec 42
    ''' and False for 43. User option 6 skips the check entirely.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        If Users_Check(6) = True Then Ok = True : Exit Sub
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "Select [Number] from [Stock_F] Where ([CodeInv] = 0 Or [CodeInv] >= 8) And [NumInv] = @NumInv"
            GSQLCmd.Parameters.Clear()
            GSQLCmd.Parameters.AddWithValue("@NumInv", NumInv.Text)
            ' Ok is cleared before querying, so if the query or read fails under Resume Next, the
            ' later assignment is skipped and Ok stays False.
            Ok = False
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            ' Only the first matching row is compared, so duplicates beyond it are not examined.
            Ok = (GDR.HasRows = False) OrElse (GDR.Item("Number") = NumRec)
            GDR.Close()
            GSQLCmd.Parameters.Clear()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            ' OleDb binds parameters by position, so the "?" takes the single value whatever name
            ' it is added under.
            AccessCmd.CommandText = "Select [Number] from [Stock_F] Where ([CodeInv] = 0 Or [CodeInv] >= 8) And [NumInv] = ?"
            AccessCmd.Parameters.Clear()
            AccessCmd.Parameters.AddWithValue("@NumInv", NumInv.Text)
            Ok = False
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            Ok = (AccessDR.HasRows = False) OrElse (AccessDR.Item("Number") = NumRec)
            AccessDR.Close()
            AccessCmd.Parameters.Clear()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "Select Number from Stock_F Where (CodeInv = 0 Or CodeInv >= 8) And NumInv = @NumInv"
            MySQLCmd.Parameters.Clear()
            MySQLCmd.Parameters.AddWithValue("@NumInv", NumInv.Text)
            Ok = False
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            Ok = (MyDR.HasRows = False) OrElse (MyDR.Item("Number") = NumRec)
            MyDR.Close()
            ' Parameters are cleared so the shared command starts clean for its next caller.
            MySQLCmd.Parameters.Clear()
        End If
    End Sub
End Class
