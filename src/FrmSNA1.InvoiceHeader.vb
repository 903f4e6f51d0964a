' Fill_Card resets the invoice header controls, loads the saved Stock_F header for NumRec into
' them, then reloads both grids through Ref and totals them through SumNumbers. With MR True it
' first applies the user's defaults: money, SolM, invoice type from tNoInv, a cash or on-account
' party, and TSale when Saso is set. A saved header then overwrites those defaults. NumQ comes
' from that header and must be in place before Ref(2), which finds the ACC_E lines by it. Is_Older
' is separate: it uses the shared command and reader that match DatabaseType to test NumInv
' against existing Stock_F rows.
Partial Public Class FrmSNA1
    Inherits System.Windows.Forms.Form

    Private Sub Fill_Card(ByVal MR As Boolean)

        ' Because errors are resumed, a header field whose saved value fails to convert keeps the
        ' default set below, so these defaults must stay ahead of the load.
        On Error Resume Next

        SolOther.Text = 0
        SolD.Text = 0
        PayTime.Text = 0
        Pay.Text = ""
        SP.Checked = False
        Note.Text = ""
        Discount.Text = 0
        PayE = "Cash"
        ' dano stays False while the fields are being filled and becomes True only at the end of
        ' the load, after Majed has run.
        dano = False
        SDate.Value = Now.Date
        ' A new invoice starts with Audit checked exactly when Users_EmpChk(95) is False.
        Audit.Checked = Not Users_EmpChk(95)
        Send = False
        NumB = 0
        NumInv.Text = "" : NumOrder.Text = ""
        SolH.Text = 0 : SolPay.Text = 0

        SalesMan.Text = Users_UserName

        ' This reset means a record with no saved header makes Ref(2) query ACC_E for Number 0.
        NumQ = 0

        If MR Then
            SolM.Text = Users_SolM1
            NoInv.Text = tNoInv

            NCustomer = 0
            CCode.Text = "" : Customer.Text = ""

            SMoney.Text = Users_Money1
            RMoney.Text = Users_RmzMoney1

            ' Only the two cash texts preset the party to Users_Code1 and Users_Name1 with the
            ' cash TPay text; every other type clears the party and NumCode, and TPay gets the
            ' on-account text.
            If NoInv.Text = "مبيعات نقدية" Or NoInv.Text = "مر.مبيعات نقدية" Then
                SCode.Text = Users_Code1
                SName.Text = Users_Name1
                TPay.Text = "نقدي"
            Else
                NumCode = 0
                SCode.Text = ""
                SName.Text = ""
                TPay.Text = "على الحساب"
            End If

            If Saso = True Then
                ' The four sales and sales-return texts take TSale from Users_SalePrice, and any
                ' other type takes Users_PurPrice; this choice is made only when Saso is True.
                If NoInv.Text = "مبيعات" Or NoInv.Text = "مر.مبيعات" Or _
                NoInv.Text = "مبيعات نقدية" Or NoInv.Text = "مر.مبيعات نقدية" Then
                    TSale.Text = Users_SalePrice
                Else
                    TSale.Text = Users_PurPrice
                End If
            End If
        End If

        ' NumRec is concatenated into the SQL, so it must be set before this method is called.
        Read_To_DataSet("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, "Stock_F", DS)

        If DS.Tables("Stock_F").Rows.Count > 0 Then
            ' Text columns are assigned to typed fields such as NumB, NumQ, NumCode, NCustomer,
            ' SP, Audit and Send by implicit conversion; a blank value fails to convert, and the
            ' field keeps the default set above.
            NumB = DS.Tables("Stock_F").Rows(0).Item("NumB").ToString
            PayE = DS.Tables("Stock_F").Rows(0).Item("PayE").ToString
            ' NumQ is taken from the header's NumRec column and is the key Ref(2) uses to select
            ' ACC_E lines.
            NumQ = DS.Tables("Stock_F").Rows(0).Item("NumRec").ToString
            MSolM = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString
            NumInv.Text = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
            NumOrder.Text = DS.Tables("Stock_F").Rows(0).Item("NumOrder").ToString
            NoInv.Text = DS.Tables("Stock_F").Rows(0).Item("NoInv").ToString
            SDate.Value = DS.Tables("Stock_F").Rows(0).Item("Date").ToString
            NumCode = DS.Tables("Stock_F").Rows(0).Item("NumCode").ToString
            SName.Text = DS.Tables("Stock_F").Rows(0).Item("Name").ToString
            SCode.Text = DS.Tables("Stock_F").Rows(0).Item("Code").ToString

            NCustomer = DS.Tables("Stock_F").Rows(0).Item("NCustomer").ToString
            Customer.Text = DS.Tables("Stock_F").Rows(0).Item("Customer").ToString
            CCode.Text = DS.Tables("Stock_F").Rows(0).Item("CCode").ToString

            TPay.Text = DS.Tables("Stock_F").Rows(0).Item("TPay").ToString

            TSale.Text = DS.Tables("Stock_F").Rows(0).Item("TSale").ToString
            SMoney.Text = DS.Tables("Stock_F").Rows(0).Item("Money").ToString
            RMoney.Text = DS.Tables("Stock_F").Rows(0).Item("RMoney").ToString
            SolM.Text = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString

            ' LRMoney and LSolM keep the saved RMoney and SolM beside the editable boxes, and
            ' MSolM also holds the saved SolM.
            LRMoney.Text = DS.Tables("Stock_F").Rows(0).Item("RMoney").ToString
            LSolM.Text = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString

            Discount.Text = DS.Tables("Stock_F").Rows(0).Item("Discount").ToString
            PayTime.Text = DS.Tables("Stock_F").Rows(0).Item("PayTime").ToString
            SolH.Text = DS.Tables("Stock_F").Rows(0).Item("SolH").ToString
            SolOther.Text = DS.Tables("Stock_F").Rows(0).Item("SolOther").ToString
            SolD.Text = DS.Tables("Stock_F").Rows(0).Item("SolD").ToString
            SolPay.Text = DS.Tables("Stock_F").Rows(0).Item("SolPay").ToString
            SalesMan.Text = DS.Tables("Stock_F").Rows(0).Item("SalesMan").ToString
            Note.Text = DS.Tables("Stock_F").Rows(0).Item("Note").ToString
            Pay.Text = DS.Tables("Stock_F").Rows(0).Item("Pay").ToString
            SP.Checked = DS.Tables("Stock_F").Rows(0).Item("SP").ToString
            Audit.Checked = DS.Tables("Stock_F").Rows(0).Item("Audit").ToString
            Send = DS.Tables("Stock_F").Rows(0).Item("Send").ToString
            Me.Text = "فاتورة المواد اليومية / " & DS.Tables("Stock_F").Rows(0).Item("UserName").ToString & " - " & DS.Tables("Stock_F").Rows(0).Item("NumB").ToString
        Else
            ' With no saved header, Read_NumB_Stock_F is given CodeInv, NumB and NumInv.Text, and
            ' the title marks the record as new with NumB.
            Read_NumB_Stock_F(CodeInv, NumB, NumInv.Text)
            Me.Text = "فاتورة المواد اليومية / " & Users_UserName & " - جديد - " & NumB
        End If
        ' This empties every table in DS, not only Stock_F.
        DS.Clear()

        Majed()

        dano = True

        ' MR True always reloads and totals both grids; MR False skips this when Users_Check(24)
        ' is True, which leaves the grids as they were.
        If MR = True Then
            Ref(1)
            Ref(2)
            SumNumbers(1, False)
            SumNumbers(2, False)
        Else
            If Not Users_Check(24) Then
                Ref(1)
                Ref(2)
                SumNumbers(1, False)
                SumNumbers(2, False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets Ok to True when NumInv is free within its CodeInv group, or when it belongs to the
    ''' record being edited (NumRec). Otherwise Ok is False. Every row the reader returns is
    ''' compared, and a failed query leaves Ok False.
    ''' </summary>
    Private Sub Is_Older()

        On Error Resume Next

        ' Each backend branch runs the same check with its own shared command and reader; a
        ' DatabaseType outside these three leaves Ok unchanged.
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.Parameters.Clear()
            ' NumInv.Text is bound as a parameter, while the numeric CodeInv is concatenated into
            ' the SQL text.
            GSQLCmd.Parameters.AddWithValue("@NumInv", NumInv.Text)
            ' CodeInv 0 is checked against rows whose CodeInv is 0 or 8 and above; any other
            ' value, such as 3, is checked only against rows with that same CodeInv.
            If CodeInv = 0 Then
                GSQLCmd.CommandText = "Select [Number] from [Stock_F] Where ([CodeInv] = 0 Or [CodeInv] >= 8) And [NumInv] = @NumInv"
            Else
                GSQLCmd.CommandText = "Select [Number] from [Stock_F] Where [CodeInv] = " & CodeInv & " And [NumInv] = @NumInv"
            End If
            Ok = False
            ' Err is cleared so that the test below reflects ExecuteReader alone and not an error
            ' resumed earlier.
            Err.Clear()
            GDR = GSQLCmd.ExecuteReader
            If Err.Number = 0 Then
                ' With no matching rows the loop never runs and Ok stays True. Example: NumRec 15
                ' with rows numbered 15 gives True, while rows 15 and 22 give False.
                Ok = True
                Do While Err.Number = 0 AndAlso GDR.Read()
                    If GDR.Item("Number") <> NumRec Then Ok = False
                Loop
                If Err.Number <> 0 Then Ok = False
            End If
            GDR.Close()
            ' Clearing the parameters leaves the shared command empty for its next user.
            GSQLCmd.Parameters.Clear()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.Parameters.Clear()
            ' OleDb binds parameters by position, so the name is not used and the value fills the
            ' single ? placeholder.
            AccessCmd.Parameters.AddWithValue("@NumInv", NumInv.Text)
            If CodeInv = 0 Then
                AccessCmd.CommandText = "Select [Number] from [Stock_F] Where ([CodeInv] = 0 Or [CodeInv] >= 8) And [NumInv] = ?"
            Else
                AccessCmd.CommandText = "Select [Number] from [Stock_F] Where [CodeInv] = " & CodeInv & " And [NumInv] = ?"
            End If
            Ok = False
            Err.Clear()
            AccessDR = AccessCmd.ExecuteReader
            If Err.Number = 0 Then
                Ok = True
                Do While Err.Number = 0 AndAlso AccessDR.Read()
                    If AccessDR.Item("Number") <> NumRec Then Ok = False
                Loop
                If Err.Number <> 0 Then Ok = False
            End If
            AccessDR.Close()
            AccessCmd.Parameters.Clear()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.Parameters.Clear()
            MySQLCmd.Parameters.AddWithValue("@NumInv", NumInv.Text)
            If CodeInv = 0 Then
                MySQLCmd.CommandText = "Select Number from Stock_F Where (CodeInv = 0 Or CodeInv >= 8) And NumInv = @NumInv"
            Else
                MySQLCmd.CommandText = "Select Number from Stock_F Where CodeInv = " & CodeInv & " And NumInv = @NumInv"
            End If
            Ok = False
            Err.Clear()
            MyDR = MySQLCmd.ExecuteReader
            If Err.Number = 0 Then
                Ok = True
                Do While Err.Number = 0 AndAlso MyDR.Read()
                    If MyDR.Item("Number") <> NumRec Then Ok = False
                Loop
                If Err.Number <> 0 Then Ok = False
            End If
            MyDR.Close()
            MySQLCmd.Parameters.Clear()
        End If
    End Sub
End Class
