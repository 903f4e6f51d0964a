' Resets and then fills the header controls of a products invoice, and checks whether its invoice
' number is already used. Fill_Card first clears the controls to defaults, optionally applying the
' user's defaults for a fresh card, then reads the Stock_F row whose Number equals NumRec; with no
' row it takes a new NumB. It clears the shared DS afterwards and refreshes totals through Ref and
' SumNumbers. Is_Older uses CodeInv, NumInv.Text and NumRec to set the shared Ok flag, querying
' whichever of SQL Server, Access or MySQL DatabaseType selects.
Partial Public Class FrmSNE1
    Inherits System.Windows.Forms.Form

#Region "Fill_Card"

    Private Sub Fill_Card(ByVal MR As Boolean)
        ' Errors are skipped, so a failed read or conversion leaves that control with the default
        ' set above it.
        On Error Resume Next
        SolOther.Text = 0 : SolD.Text = 0 : PayTime.Text = 0 : Pay.Text = ""
        SP.Checked = False : Note.Text = "" : Discount.Text = 0 : PayE = "Cash"

        ' dano stays False for the whole fill and becomes True only after Majed has run.
        dano = False : SDate.Value = Now.Date : Audit.Checked = Not Users_EmpChk(95)
        Send = False : NumB = 0 : NumInv.Text = "" : NumOrder.Text = "" : SolH.Text = 0
        SolPay.Text = 0 : SalesMan.Text = Users_UserName : NumQ = 0

        ' MR True applies the user's defaults for invoice type, currency and payment, which a
        ' loaded row then overwrites.
        If MR = True Then
            SolM.Text = Users_SolM1 : NoInv.Text = tNoInv
            NCustomer = 0 : CCode.Text = "" : Customer.Text = ""
            SMoney.Text = Users_Money1 : RMoney.Text = Users_RmzMoney1
            ' Only the two cash types prefill the account with the user's code and name and pay
            ' Cash; every other type clears the account and pays Credit.
            If NoInv.Text = "Cash Sales" Or NoInv.Text = "Returned Cash Sales" Then
                SCode.Text = Users_Code1 : SName.Text = Users_Name1
                TPay.Text = "Cash"
            Else
                NumCode = 0 : SCode.Text = "" : SName.Text = "" : TPay.Text = "Credit"
            End If
            ' The four sales types take the sale price setting and all remaining types take the
            ' purchase price.
            If Saso = True Then
                If NoInv.Text = "Sales" Or NoInv.Text = "Returned Sales" Or _
                    NoInv.Text = "Cash Sales" Or NoInv.Text = "Returned Cash Sales" Then
                    TSale.Text = Users_SalePriceE
                Else
                    TSale.Text = Users_PurPriceE
                End If
            End If
        End If
        ' A row here means an existing record is being edited, so every field below replaces the
        ' defaults.
        Call Read_To_DataSet("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, "Stock_F", DS)
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            NumB = DS.Tables("Stock_F").Rows(0).Item("NumB").ToString
            PayE = DS.Tables("Stock_F").Rows(0).Item("PayE").ToString
            NumQ = DS.Tables("Stock_F").Rows(0).Item("NumRec").ToString
            MSolM = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString
            NumInv.Text = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
            NumOrder.Text = DS.Tables("Stock_F").Rows(0).Item("NumOrder").ToString
            NoInv.Text = DS.Tables("Stock_F").Rows(0).Item("NoInvE").ToString
            SDate.Value = DS.Tables("Stock_F").Rows(0).Item("Date").ToString
            NumCode = DS.Tables("Stock_F").Rows(0).Item("NumCode").ToString
            SName.Text = DS.Tables("Stock_F").Rows(0).Item("Name").ToString
            SCode.Text = DS.Tables("Stock_F").Rows(0).Item("Code").ToString
            NCustomer = DS.Tables("Stock_F").Rows(0).Item("NCustomer").ToString
            Customer.Text = DS.Tables("Stock_F").Rows(0).Item("Customer").ToString
            CCode.Text = DS.Tables("Stock_F").Rows(0).Item("CCode").ToString
            TPay.Text = DS.Tables("Stock_F").Rows(0).Item("TPayE").ToString
            TSale.Text = DS.Tables("Stock_F").Rows(0).Item("TSaleE").ToString
            SMoney.Text = DS.Tables("Stock_F").Rows(0).Item("Money").ToString
            RMoney.Text = DS.Tables("Stock_F").Rows(0).Item("RMoney").ToString
            SolM.Text = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString
            ' LRMoney and LSolM keep the loaded RMoney and SolM values apart from the editable
            ' SMoney/SolM controls, as MSolM does above.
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
            Pay.Text = DS.Tables("Stock_F").Rows(0).Item("PayE").ToString
            SP.Checked = DS.Tables("Stock_F").Rows(0).Item("SP").ToString
            Audit.Checked = DS.Tables("Stock_F").Rows(0).Item("Audit").ToString
            Send = DS.Tables("Stock_F").Rows(0).Item("Send").ToString
            Me.Text = "Products Invoice / " & DS.Tables("Stock_F").Rows(0).Item("UserName").ToString & _
                      " - " & DS.Tables("Stock_F").Rows(0).Item("NumB").ToString
        Else
            ' No stored row exists, so the title is built from the NumB value left after this call
            ' and marked New.
            Call Read_NumB_Stock_F(CodeInv, NumB, NumInv.Text)
            Me.Text = "Products Invoice / " & Users_UserName & " - New - " & NumB
        End If
        ' DS is emptied so the next query into the shared dataset does not see this Stock_F row.
        DS.Clear() : Call Majed() : dano = True
        If MR = True Then
            Call Ref(1) : Call Ref(2) : Call SumNumbers(1, False) : Call SumNumbers(2, False)
        Else
            ' When reopening with MR False, the refresh is skipped whenever Users_Check(24) is
            ' True.
            If Users_Check(24) = False Then
                Call Ref(1) : Call Ref(2) : Call SumNumbers(1, False) : Call SumNumbers(2, False)
            End If
        End If
    End Sub
#End Region

#Region "Is_Older"

    Private Sub Is_Older()
        On Error Resume Next
        ' When DatabaseType matches none of the three branches, Ok keeps its previous value unless
        ' an error is pending.
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.Parameters.Clear()
            ' CodeInv 0 checks the combined group of codes 0 and 8 or above; any other code is
            ' checked only against its own code.
            If CodeInv = 0 Then
                GSQLCmd.CommandText = "Select [Number] from [Stock_F] Where ([CodeInv] = 0 Or [CodeInv] >= 8) And [NumInv] = @NumInv"
            Else
                GSQLCmd.CommandText = "Select [Number] from [Stock_F] Where [CodeInv] = " & CodeInv & " And [NumInv] = @NumInv"
            End If
            ' The number travels as a parameter while CodeInv is joined into the text as a number.
            GSQLCmd.Parameters.AddWithValue("@NumInv", NumInv.Text)
            ' Every matching row is compared, so a clash behind this record's own row is found.
            GDR = GSQLCmd.ExecuteReader : Ok = True
            ' Testing Err.Number ends the loop at once if ExecuteReader failed, so Read is never
            ' called on a missing reader.
            Do While Err.Number = 0 AndAlso GDR.Read()
                ' Example: NumRec 7 and matching rows 7 and 9 give Ok False because of row 9; only
                ' row 7 leaves Ok True.
                If GDR("Number") <> NumRec Then Ok = False
            Loop
            GDR.Close()
            GSQLCmd.Parameters.Clear()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.Parameters.Clear()
            If CodeInv = 0 Then
                AccessCmd.CommandText = "Select [Number] from [Stock_F] Where ([CodeInv] = 0 Or [CodeInv] >= 8) And [NumInv] = ?"
            Else
                AccessCmd.CommandText = "Select [Number] from [Stock_F] Where [CodeInv] = " & CodeInv & " And [NumInv] = ?"
            End If
            ' OleDb binds by position to the ?, so the parameter name here does not matter.
            AccessCmd.Parameters.AddWithValue("@NumInv", NumInv.Text)
            AccessDR = AccessCmd.ExecuteReader : Ok = True
            Do While Err.Number = 0 AndAlso AccessDR.Read()
                If AccessDR("Number") <> NumRec Then Ok = False
            Loop
            AccessDR.Close()
            AccessCmd.Parameters.Clear()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.Parameters.Clear()
            If CodeInv = 0 Then
                MySQLCmd.CommandText = "Select Number from Stock_F Where (CodeInv = 0 Or CodeInv >= 8) And NumInv = @NumInv"
            Else
                MySQLCmd.CommandText = "Select Number from Stock_F Where CodeInv = " & CodeInv & " And NumInv = @NumInv"
            End If
            MySQLCmd.Parameters.AddWithValue("@NumInv", NumInv.Text)
            MyDR = MySQLCmd.ExecuteReader : Ok = True
            Do While Err.Number = 0 AndAlso MyDR.Read()
                If MyDR("Number") <> NumRec Then Ok = False
            Loop
            MyDR.Close()
            MySQLCmd.Parameters.Clear()
        End If
        ' Any error raised while querying forces Ok False, so a check that could not finish never
        ' reports the number as free.
        If Err.Number <> 0 Then Ok = False

    End Sub
#End Region

End Class
