' Builds a summary-invoice journal and loads its header card on this form. Fill_Card resets the
' card, applies user defaults when MR is True, then loads the Stock_L row whose Number equals
' NumRec or, if there is none, calls Read_NumB_Stock_L for a new record. Ins_To_Flex2 writes seven
' paired journal rows into DG2 from Total.Text, MVAT, SolH.Text (discount) and SolD.Text
' (payment). NoInv.Text chooses which of columns 0 and 1 each amount goes in and which row gets
' the invoice party. Is_Older sets the form-level Ok by checking whether the NoInv/NumInv pair
' already belongs to another Stock_L record.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient

Partial Public Class FrmSNE6
    Inherits System.Windows.Forms.Form

    '-----------------------------------------------------------------
    'إضافة البيانات الى التسلسلات
    Private Sub Ins_To_Flex2(ByVal CH As Boolean)
        ' With On Error Resume Next, any failing statement is skipped and the rest still runs. For
        ' example, a write to a row index that DG2 does not have is skipped, and the rows after it
        ' are still filled.
        On Error Resume Next

        Dim Lin As Integer
        Dim DG2 As DataGridView

        '--------------------------------------------------------------------------------------------
        If NoInv.Text = "Quote" Or NoInv.Text = "Purchase Order" Then
            ' Quote and Purchase Order produce no journal lines. The For bound is fixed when the
            ' loop starts, so row 0 is removed once for each row counted at entry. Then 50 blank
            ' rows are added, and the routine exits before any row is filled.
            DG2 = Me.DG2
            For Lin = 0 To DG2.RowCount - 1
                DG2.Rows.RemoveAt(0)
            Next
            With DG2
                .RowCount = .RowCount + 50
            End With
            Exit Sub
        End If
        '--------------------------------------------------------------------------------------------
        With Me.DG2

            ' Row 0 puts the invoice amount in column 0 and row 1 puts the counter amount in
            ' column 1. Users_EmpChk(95) decides where MVAT goes: when True, Total.Text is used as
            ' is on one side and reduced by MVAT on the other; when False, Total.Text is used on
            ' one side and raised by MVAT on the other.
            Select Case NoInv.Text
                Case "Sales", "Cash Sales", "Returned Purchases"
                    '----------------------------------------------------------------------------------------------------------------------------
                    If Users_EmpChk(95) = True Then
                        ' Example with Sales, Total 100, MVAT 15 and Users_Digits 2. When the flag
                        ' is True, row 0 gets 100 and row 1 gets Round(100-15,2)=85. When it is
                        ' False, row 0 gets 115 and row 1 gets 100. The VAT row adds 15 to column
                        ' 1, so both columns total the same.
                        .Item(0, 0).Value = Total.Text
                    Else
                        .Item(0, 0).Value = Math.Round(Val(Total.Text) + MVAT, Users_Digits)
                    End If
                    .Item(2, 0).Value = SCode.Text
                    .Item(3, 0).Value = SName.Text
                    '----------------------------------------------------------------------------------------------------------------------------
                Case "Purchases"
                    '----------------------------------------------------------------------------------------------------------------------------
                    If Users_EmpChk(95) = True Then
                        .Item(0, 0).Value = Math.Round(Val(Total.Text) - MVAT, Users_Digits)
                    Else
                        .Item(0, 0).Value = Total.Text
                    End If
                    '----------------------------------------------------------------------------------------------------------------------------
                    If .Item(2, 0).Value = "" Or CH = True Then
                        ' Reached only when the cell is blank or CH is True. With CH False, an
                        ' account code and name already in columns 2 and 3 survive a refresh; with
                        ' CH True, they are forced back to the user defaults.
                        .Item(2, 0).Value = Users_Code5
                        .Item(3, 0).Value = Users_Name5
                    End If
                    '----------------------------------------------------------------------------------------------------------------------------
                Case "Returned Sales", "Returned Cash Sales"
                    '----------------------------------------------------------------------------------------------------------------------------
                    If Users_EmpChk(95) = True Then
                        .Item(0, 0).Value = Math.Round(Val(Total.Text) - MVAT, Users_Digits)
                    Else
                        .Item(0, 0).Value = Total.Text
                    End If

                    If .Item(2, 0).Value = "" Or CH = True Then
                        .Item(2, 0).Value = Users_Code8
                        .Item(3, 0).Value = Users_Name8
                    End If
                    '----------------------------------------------------------------------------------------------------------------------------
            End Select
            ' Column 1 is blanked so that this row holds its amount only in column 0. Column 4
            ' gets the description, column 8 the RMoney text, and column 9 zero.
            .Item(4, 0).Value = NoInv.Text & " Invoice"
            .Item(1, 0).Value = ""
            .Item(5, 0).Value = ""
            .Item(8, 0).Value = RMoney.Text
            .Item(9, 0).Value = 0
            '--------------------------------------------------------------------------------------------
            Select Case NoInv.Text
                ' This Select mirrors the first one. For each invoice kind, the party
                ' (SCode/SName) is on whichever of rows 0 and 1 the first Select left without a
                ' default, and the other row gets the default account.
                Case "Purchases", "Returned Sales", "Returned Cash Sales"
                    '----------------------------------------------------------------------------------------------------------------------------
                    If Users_EmpChk(95) = True Then
                        .Item(1, 1).Value = Math.Round(Val(Total.Text), Users_Digits)
                    Else
                        .Item(1, 1).Value = Math.Round(Val(Total.Text) + MVAT, Users_Digits)
                    End If
                    .Item(2, 1).Value = SCode.Text
                    .Item(3, 1).Value = SName.Text
                    '----------------------------------------------------------------------------------------------------------------------------
                Case "Sales", "Cash Sales"
                    '----------------------------------------------------------------------------------------------------------------------------
                    If Users_EmpChk(95) = True Then
                        .Item(1, 1).Value = Math.Round(Val(Total.Text) - MVAT, Users_Digits)
                    Else
                        .Item(1, 1).Value = Math.Round(Val(Total.Text), Users_Digits)
                    End If

                    If .Item(2, 1).Value = "" Or CH = True Then
                        .Item(2, 1).Value = Users_Code7
                        .Item(3, 1).Value = Users_Name7
                    End If
                    '----------------------------------------------------------------------------------------------------------------------------
                Case "Returned Purchases"
                    '----------------------------------------------------------------------------------------------------------------------------
                    If Users_EmpChk(95) = True Then
                        .Item(1, 1).Value = Math.Round(Val(Total.Text) - MVAT, Users_Digits)
                    Else
                        ' Example with Returned Purchases, Total 100, MVAT 15 and the flag False.
                        ' Row 0 gets 115 in column 0, row 1 gets 100 in column 1, and the VAT row
                        ' adds 15 to column 1.
                        .Item(1, 1).Value = Total.Text
                    End If

                    If .Item(2, 1).Value = "" Or CH = True Then
                        .Item(2, 1).Value = Users_Code6
                        .Item(3, 1).Value = Users_Name6
                    End If
                    '----------------------------------------------------------------------------------------------------------------------------
            End Select
            ' The description and currency are set after the Select, so they apply to every
            ' invoice kind, including kinds the Select does not list.
            .Item(4, 1).Value = NoInv.Text & " Invoice"
            .Item(0, 1).Value = ""
            .Item(5, 1).Value = ""
            .Item(8, 1).Value = RMoney.Text
            .Item(9, 1).Value = 0
            '--------------------------------------------------------------------------------------------
            '==========================================================================================================================
            .Item(0, 2).Value = SolH.Text
            ' Rows 2 and 3 carry the discount SolH.Text as a pair: row 2 in column 0 and row 3 in
            ' column 1. Purchases and returned sales put the party on row 2; sales and returned
            ' purchases put it on row 3. The opposite row takes Users_Code4 or Users_Code14.
            Select Case NoInv.Text
                Case "Purchases", "Returned Sales", "Returned Cash Sales"
                    '----------------------------------------------------------------------------------------------------------------------------
                    .Item(2, 2).Value = SCode.Text
                    .Item(3, 2).Value = SName.Text
                    '----------------------------------------------------------------------------------------------------------------------------
                Case "Sales", "Cash Sales", "Returned Purchases"
                    '----------------------------------------------------------------------------------------------------------------------------

                    If .Item(2, 2).Value = "" Or CH = True Then
                        .Item(2, 2).Value = Users_Code4
                        .Item(3, 2).Value = Users_Name4
                    End If
                    '----------------------------------------------------------------------------------------------------------------------------
            End Select
            .Item(1, 2).Value = ""
            .Item(5, 2).Value = ""
            .Item(8, 2).Value = RMoney.Text
            .Item(9, 2).Value = 0
            .Item(4, 2).Value = "Discount For " & NoInv.Text & " Invoice"
            '--------------------------------------------------------------------------------------------
            '==========================================================================================================================
            .Item(1, 3).Value = SolH.Text
            Select Case NoInv.Text
                Case "Sales", "Cash Sales", "Returned Purchases"
                    '----------------------------------------------------------------------------------------------------------------------------
                    .Item(2, 3).Value = SCode.Text
                    .Item(3, 3).Value = SName.Text
                    '----------------------------------------------------------------------------------------------------------------------------
                Case "Purchases", "Returned Sales", "Returned Cash Sales"
                    '----------------------------------------------------------------------------------------------------------------------------

                    If .Item(2, 3).Value = "" Or CH = True Then
                        .Item(2, 3).Value = Users_Code14
                        .Item(3, 3).Value = Users_Name14
                    End If
                    '----------------------------------------------------------------------------------------------------------------------------
            End Select
            .Item(0, 3).Value = ""
            .Item(5, 3).Value = ""
            .Item(8, 3).Value = RMoney.Text
            .Item(9, 3).Value = 0
            .Item(4, 3).Value = "Discount For " & NoInv.Text & " Invoice"
            '=========================================================================================================================
            .Item(0, 4).Value = SolD.Text
            .Item(5, 4).Value = ""
            .Item(9, 4).Value = 0
            Select Case NoInv.Text
                Case "Purchases", "Returned Sales", "Returned Cash Sales"
                    '----------------------------------------------------------------------------------------------------------------------------
                    .Item(2, 4).Value = SCode.Text
                    .Item(3, 4).Value = SName.Text
                    .Item(5, 4).Value = NumInv.Text
                    .Item(9, 4).Value = NumRec
                    '----------------------------------------------------------------------------------------------------------------------------
                Case "Sales", "Cash Sales", "Returned Purchases"
                    '----------------------------------------------------------------------------------------------------------------------------

                    If .Item(2, 4).Value = "" Or CH = True Then
                        .Item(2, 4).Value = Users_Code1
                        .Item(3, 4).Value = Users_Name1
                    End If
                    '----------------------------------------------------------------------------------------------------------------------------
            End Select
            .Item(1, 4).Value = ""
            .Item(8, 4).Value = RMoney.Text
            .Item(4, 4).Value = "Payment For " & NoInv.Text & " Invoice"
            .Item(1, 5).Value = SolD.Text
            .Item(5, 5).Value = ""
            .Item(9, 5).Value = 0
            '=========================================================================================================================
            Select Case NoInv.Text
                Case "Sales", "Cash Sales", "Returned Purchases"
                    '----------------------------------------------------------------------------------------------------------------------------
                    .Item(2, 5).Value = SCode.Text
                    .Item(3, 5).Value = SName.Text
                    .Item(5, 5).Value = NumInv.Text
                    .Item(9, 5).Value = NumRec
                    '----------------------------------------------------------------------------------------------------------------------------
                Case "Purchases", "Returned Sales", "Returned Cash Sales"
                    '----------------------------------------------------------------------------------------------------------------------------

                    If .Item(2, 5).Value = "" Or CH = True Then
                        .Item(2, 5).Value = Users_Code1
                        .Item(3, 5).Value = Users_Name1
                    End If
                    '----------------------------------------------------------------------------------------------------------------------------
            End Select

            .Item(0, 5).Value = ""
            .Item(8, 5).Value = RMoney.Text
            .Item(4, 5).Value = "Payment For " & NoInv.Text & " Invoice"
            '----------------------------------------------------------------------------------------------------------------------------
            If .Item(2, 6).Value = "" Or CH = True Then
                ' The default account for row 6 is applied for every invoice kind, even when the
                ' VAT amount is left blank below.
                .Item(2, 6).Value = Users_Code12
                .Item(3, 6).Value = Users_Name12
            End If
            '----------------------------------------------------------------------------------------------------------------------------
            If DG1.Columns(3).Visible = True Then
                ' The VAT amount appears only while DG1 column 3 is visible. It goes in column 0
                ' for purchases and returned sales, and in column 1 for sales and returned
                ' purchases. "Revealed Maintenance" is named only here, so for that kind the
                ' earlier Selects set no amounts or parties on rows 0 to 5.
                Select Case NoInv.Text
                    Case "Purchases", "Returned Sales", "Returned Cash Sales"
                        '----------------------------------------------------------------------------------------------------------------------------
                        .Item(0, 6).Value = MVAT
                        .Item(1, 6).Value = ""
                        '----------------------------------------------------------------------------------------------------------------------------
                    Case "Sales", "Cash Sales", "Returned Purchases", "Revealed Maintenance"
                        '----------------------------------------------------------------------------------------------------------------------------
                        .Item(0, 6).Value = ""
                        .Item(1, 6).Value = MVAT
                        '----------------------------------------------------------------------------------------------------------------------------
                End Select
            Else
                .Item(0, 6).Value = ""
                .Item(1, 6).Value = ""
            End If
            '----------------------------------------------------------------------------------------------------------------------------
            .Item(5, 6).Value = ""
            .Item(8, 6).Value = RMoney.Text
            .Item(9, 6).Value = 0
            .Item(4, 6).Value = "VAT For " & NoInv.Text & " Invoice"

        End With
        '-------------------------------------------------------------------------------------------------------------------------
    End Sub
    '--------------------------------------------------------------------
    Private Sub Fill_Card(ByVal MR As Boolean)
        ' Each field reset below stays in place if the matching Stock_L value later fails to
        ' convert. Because errors are skipped, a failed CDate leaves SDate at Now.Date and a
        ' failed Boolean conversion leaves SP or Audit unchecked.
        On Error Resume Next

        SP.Checked = False
        Note.Text = ""
        Discount.Text = 0
        ' dano is 0 while the card is reset and loaded, and becomes True only after Majed has run.
        dano = 0
        SDate.Value = Now.Date
        Audit.Checked = False
        Send = 0
        NumB = 0
        NumInv.Text = ""
        SolD.Text = 0
        MVAT = 0
        SolH.Text = 0
        NumQ = 0
        SolNet.Text = 0
        SalesMan.Text = Users_UserName

        ' With MR True, the invoice kind comes from tNoInv and the customer, currency and SolM
        ' fields return to the user defaults. With MR False, those fields keep their current
        ' values unless a Stock_L row overwrites them.
        If MR = True Then
            SolM.Text = Users_SolM1
            NoInv.Text = tNoInv
            NCustomer = 0
            CCode.Text = ""
            Customer.Text = ""
            SMoney.Text = Users_Money1
            RMoney.Text = Users_RmzMoney1
            '-------------------------------------------------------------------------
            If NoInv.Text = "Cash Sales" Or NoInv.Text = "Returned Cash Sales" Then
                SCode.Text = Users_Code1
                SName.Text = Users_Name1
            Else
                NumCode = 0
                SCode.Text = ""
                SName.Text = ""
            End If
            '-------------------------------------------------------------------------
        End If
        ' NumRec is joined directly into the query text. When a row is found, every card field is
        ' overwritten, including NoInv from NoInvE, so tNoInv only survives for records with no
        ' Stock_L row.
        Call Read_To_DataSet("SELECT * FROM [Stock_L] Where [Number] = " & NumRec, "Stock_L", DS)
        If DS.Tables("Stock_L").Rows.Count > 0 Then
            NumB = DS.Tables("Stock_L").Rows(0).Item("NumB").ToString
            NumQ = DS.Tables("Stock_L").Rows(0).Item("NumRec").ToString
            ' MSolM, SolM.Text and LSolM.Text all take the same SolM column, and RMoney.Text and
            ' LRMoney.Text both take RMoney.
            MSolM = DS.Tables("Stock_L").Rows(0).Item("SolM").ToString
            NumInv.Text = DS.Tables("Stock_L").Rows(0).Item("NumInv").ToString
            NoInv.Text = DS.Tables("Stock_L").Rows(0).Item("NoInvE").ToString
            SDate.Value = CDate(DS.Tables("Stock_L").Rows(0).Item("Date").ToString)
            NumCode = DS.Tables("Stock_L").Rows(0).Item("NumCode").ToString
            SName.Text = DS.Tables("Stock_L").Rows(0).Item("Name").ToString
            SCode.Text = DS.Tables("Stock_L").Rows(0).Item("Code").ToString
            NCustomer = DS.Tables("Stock_L").Rows(0).Item("NCustomer").ToString
            Customer.Text = DS.Tables("Stock_L").Rows(0).Item("Customer").ToString
            CCode.Text = DS.Tables("Stock_L").Rows(0).Item("CCode").ToString
            SMoney.Text = DS.Tables("Stock_L").Rows(0).Item("Money").ToString
            RMoney.Text = DS.Tables("Stock_L").Rows(0).Item("RMoney").ToString
            SolM.Text = DS.Tables("Stock_L").Rows(0).Item("SolM").ToString
            LRMoney.Text = DS.Tables("Stock_L").Rows(0).Item("RMoney").ToString
            LSolM.Text = DS.Tables("Stock_L").Rows(0).Item("SolM").ToString
            Discount.Text = DS.Tables("Stock_L").Rows(0).Item("Discount").ToString
            SolH.Text = DS.Tables("Stock_L").Rows(0).Item("SolH").ToString
            SolD.Text = DS.Tables("Stock_L").Rows(0).Item("SolD").ToString
            SalesMan.Text = DS.Tables("Stock_L").Rows(0).Item("SalesMan").ToString
            Note.Text = DS.Tables("Stock_L").Rows(0).Item("Note").ToString
            SP.Checked = DS.Tables("Stock_L").Rows(0).Item("SP").ToString
            Audit.Checked = DS.Tables("Stock_L").Rows(0).Item("Audit").ToString
            Send = DS.Tables("Stock_L").Rows(0).Item("Send").ToString
            ' The caption shows the stored UserName and NumB for an existing record. The else
            ' branch instead shows the current user, "New" and NumB.
            Me.Text = "Summary Invoice" & " / " & DS.Tables("Stock_L").Rows(0).Item("UserName").ToString & " - " & DS.Tables("Stock_L").Rows(0).Item("NumB").ToString
        Else
            ' NoInv.Text, NumB and NumInv.Text are handed to Read_NumB_Stock_L. The caption that
            ' follows shows NumB as it stands after that call.
            Call Read_NumB_Stock_L(NoInv.Text, NumB, NumInv.Text)
            Me.Text = "Summary Invoice" & " / " & Users_UserName & " - " & "New" & " - " & NumB
        End If
        ' All needed values have been copied into controls and fields before DS is cleared.
        DS.Clear()
        Call Majed()
        dano = True
        ' When MR is True, Ref and SumNumbers run for both 1 and 2. When MR is False, they run
        ' only if Users_Check(24) is False, so the loaded values are left as they are otherwise.
        If MR = True Then
            Call Ref(1)
            Call Ref(2)
            Call SumNumbers(1, False)
            Call SumNumbers(2, False)
        Else
            If Users_Check(24) = False Then
                Call Ref(1)
                Call Ref(2)
                Call SumNumbers(1, False)
                Call SumNumbers(2, False)
            End If
        End If

    End Sub
    '----------------------------------------------------------------------------------
    Private Sub Is_Older()
        ' Sets Ok to True when the pair NoInv/NumInv is unused in Stock_L or belongs to record
        ' NumRec, and False when another record holds it. Ok is not reset first, so if
        ' DatabaseType is not 0, 1 or 2, Ok keeps its earlier value; if the query or the first
        ' read fails, Ok is set to False.
        On Error Resume Next

        ' The same lookup is issued for each backend. Access uses positional ? placeholders, so
        ' there the two AddWithValue calls must stay in NoInvE, NumInv order, whatever names they
        ' are given.
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "Select [Number] from [Stock_L] Where [NoInvE] = @NoInvE And [NumInv] = @NumInv"
            GSQLCmd.Parameters.Clear()
            GSQLCmd.Parameters.AddWithValue("@NoInvE", NoInv.Text)
            GSQLCmd.Parameters.AddWithValue("@NumInv", NumInv.Text)
            GDR = GSQLCmd.ExecuteReader
            ' Read moves to the first matching row only. If several records share the pair, only
            ' the first one's Number is compared with NumRec.
            GDR.Read()
            If Err.Number <> 0 Then
                Ok = False
            ElseIf GDR.HasRows = False Then
                Ok = True
            Else
                If GDR("Number") = NumRec Then
                    Ok = True
                ElseIf GDR("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            ' With errors skipped, the reader is closed and the parameters are cleared even after
            ' a failure. This leaves the shared command free for the next call, since an open
            ' reader would keep its connection busy.
            GDR.Close()
            GSQLCmd.Parameters.Clear()

        ElseIf DatabaseType = DatabaseTypes.Access Then

            AccessCmd.CommandText = "Select [Number] from [Stock_L] Where [NoInvE] = ? And [NumInv] = ?"
            AccessCmd.Parameters.Clear()
            AccessCmd.Parameters.AddWithValue("@NoInvE", NoInv.Text)
            AccessCmd.Parameters.AddWithValue("@NumInv", NumInv.Text)
            AccessDR = AccessCmd.ExecuteReader
            ' This branch follows the same decision as the SQL Server branch, using the OleDb
            ' command and reader.
            AccessDR.Read()
            If Err.Number <> 0 Then
                Ok = False
            ElseIf AccessDR.HasRows = False Then
                Ok = True
            Else
                If AccessDR("Number") = NumRec Then
                    Ok = True
                ElseIf AccessDR("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            AccessDR.Close()
            AccessCmd.Parameters.Clear()

        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "Select Number from Stock_L Where NoInvE = @NoInvE And NumInv = @NumInv"
            MySQLCmd.Parameters.Clear()
            MySQLCmd.Parameters.AddWithValue("@NoInvE", NoInv.Text)
            MySQLCmd.Parameters.AddWithValue("@NumInv", NumInv.Text)
            MyDR = MySQLCmd.ExecuteReader
            ' This is the MySQL counterpart. Its SQL omits the square brackets, but the comparison
            ' with NumRec is the same.
            MyDR.Read()
            If Err.Number <> 0 Then
                Ok = False
            ElseIf MyDR.HasRows = False Then
                Ok = True
            Else
                If MyDR("Number") = NumRec Then
                    Ok = True
                ElseIf MyDR("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            MyDR.Close()
            MySQLCmd.Parameters.Clear()

        End If
    End Sub

End Class
