' Builds journal lines for point-of-sale invoices and copies voucher headers (ACC_D) and their
' detail lines (ACC_E) from the source dataset tDS into the target tables read through DS.
' Add_Remove_ACC_D finds or creates the target header and remaps each detail line's document
' number to the target's stock invoice number. It then hands each line to Add_Remove_ACC_E, which
' posts its amounts through Make_HR, Make_HR_A and Ins_To_Pay. When a matching header already
' exists, Add_Remove_ACC_E first reverses its old lines with negated amounts and deletes them.
' NumQ2 and t_NumInv are form-level state shared between these steps.
Imports Microsoft.VisualBasic.Compatibility
Imports MySql.Data.MySqlClient
Imports System.Data.OleDb

Partial Public Class FrmImpE2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes nine balanced rows into DG2, with column 0 and column 1 as the two opposite sides;
    ''' each row fills one side and blanks the other. Rows 0 and 1 hold the invoice, 2 and 3 the
    ''' discount SolH, 4 the VAT, 5 and 6 cash, and 7 and 8 bank. DG2 must already have at least
    ''' nine rows; On Error Resume Next silently skips any assignment that fails.
    ''' </summary>
    Private Sub Ins_To_Flex2(ByVal Total As Double, ByVal MVAT As Double, ByVal SolOther As Double, _
                                  ByVal SolH As Double, ByVal PCash As Double, ByVal PCredit As Double, _
                                  ByVal SCode As String, ByVal SName As String, ByVal RMoney As String, _
                                  ByVal NumInv As String, ByVal Payment As Double, ByVal Audit As Boolean)
        On Error Resume Next
        ' Payment is folded into SolOther here, so every later use of SolOther already includes
        ' it.
        SolOther = Math.Round(SolOther + Payment, Users_Digits)
        With DG2
            ' Without Audit, with Total 100, MVAT 15, SolOther 5 and Payment 0, row 0 gets 105 and
            ' row 1 gets 90. Row 4 adds 15, so column 1 totals 105.
            If Audit = False Then
                .Item(0, 0).Value = Math.Round(Total + SolOther, Users_Digits) : .Item(1, 0).Value = "" : .Item(2, 0).Value = SCode : .Item(3, 0).Value = SName : .Item(5, 0).Value = "" : .Item(8, 0).Value = RMoney : .Item(9, 0).Value = 0 : .Item(4, 0).Value = "POS Invoice"
            Else
                .Item(0, 0).Value = Math.Round(Total + MVAT + SolOther, Users_Digits) : .Item(1, 0).Value = "" : .Item(2, 0).Value = SCode : .Item(3, 0).Value = SName : .Item(5, 0).Value = "" : .Item(8, 0).Value = RMoney : .Item(9, 0).Value = 0 : .Item(4, 0).Value = "POS Invoice"
            End If

            If Audit = False Then
                .Item(0, 1).Value = "" : .Item(1, 1).Value = Math.Round(Total + SolOther - MVAT, Users_Digits) : .Item(2, 1).Value = Users_Code7 : .Item(3, 1).Value = Users_Name7 : .Item(4, 1).Value = "POS Invoice" : .Item(5, 1).Value = "" : .Item(8, 1).Value = RMoney : .Item(9, 1).Value = 0
            Else
                .Item(0, 1).Value = "" : .Item(1, 1).Value = Math.Round(Total + SolOther, Users_Digits) : .Item(2, 1).Value = Users_Code7 : .Item(3, 1).Value = Users_Name7 : .Item(4, 1).Value = "POS Invoice" : .Item(5, 1).Value = "" : .Item(8, 1).Value = RMoney : .Item(9, 1).Value = 0
            End If

            ' The discount pair balances SolH between the Users_Code4 account and the customer
            ' SCode.
            .Item(1, 2).Value = "" : .Item(0, 2).Value = SolH : .Item(2, 2).Value = Users_Code4 : .Item(3, 2).Value = Users_Name4 : .Item(4, 2).Value = "Discount For POS Invoice" : .Item(5, 2).Value = "" : .Item(8, 2).Value = RMoney : .Item(9, 2).Value = 0
            .Item(0, 3).Value = "" : .Item(1, 3).Value = SolH : .Item(2, 3).Value = SCode : .Item(3, 3).Value = SName : .Item(4, 3).Value = "Discount For POS Invoice" : .Item(5, 3).Value = "" : .Item(8, 3).Value = RMoney : .Item(9, 3).Value = 0

            ' VAT stands alone in column 1; it is balanced by the VAT share already included in
            ' row 0.
            .Item(0, 4).Value = "" : .Item(1, 4).Value = MVAT : .Item(2, 4).Value = Users_Code12 : .Item(3, 4).Value = Users_Name12 : .Item(5, 4).Value = "" : .Item(8, 4).Value = RMoney : .Item(9, 4).Value = 0 : .Item(4, 4).Value = "VAT For POS Invoice"

            .Item(0, 5).Value = PCash : .Item(1, 5).Value = "" : .Item(2, 5).Value = Users_Code1 : .Item(3, 5).Value = Users_Name1 : .Item(4, 5).Value = "Cash Payment For POS Invoice" : .Item(5, 5).Value = "" : .Item(8, 5).Value = RMoney : .Item(9, 5).Value = 0
            ' Only the customer-side cash and bank rows carry NumInv in column 5 and the value 1
            ' in column 9. The other rows carry an empty string and 0 there.
            .Item(0, 6).Value = "" : .Item(1, 6).Value = PCash : .Item(2, 6).Value = SCode : .Item(3, 6).Value = SName : .Item(4, 6).Value = "Cash Payment For POS Invoice" : .Item(5, 6).Value = NumInv : .Item(8, 6).Value = RMoney : .Item(9, 6).Value = 1

            .Item(0, 7).Value = PCredit : .Item(1, 7).Value = "" : .Item(2, 7).Value = Users_Text05 : .Item(3, 7).Value = Users_Text06 : .Item(4, 7).Value = "Bank Payment For POS Invoice" : .Item(5, 7).Value = "" : .Item(8, 7).Value = RMoney : .Item(9, 7).Value = 0
            .Item(0, 8).Value = "" : .Item(1, 8).Value = PCredit : .Item(2, 8).Value = SCode : .Item(3, 8).Value = SName : .Item(4, 8).Value = "Bank Payment For POS Invoice" : .Item(5, 8).Value = NumInv : .Item(8, 8).Value = RMoney : .Item(9, 8).Value = 1
        End With
    End Sub

    ''' <summary>
    ''' Returns a path in the Temp folder under the application directory whose nine-digit random
    ''' name matches no existing file. The file itself is not created.
    ''' </summary>
    Private Function Dest_FileName() As String
        Dim Fname As String = "", R As Random
        R = New Random()
        ' Random.Next excludes its upper bound, so names range from 100000000 to 999999998.
        Fname = Convert.ToString(R.Next(100000000, 999999999))
        ' Redraws until the name is free. The inner check and the loop condition test the same
        ' path, so a free first name exits after one pass.
        Do
            If System.IO.File.Exists(Application.StartupPath & "\Temp\" & Fname) Then
                Fname = Convert.ToString(R.Next(100000000, 999999999))
            End If
        Loop While System.IO.File.Exists(Application.StartupPath & "\Temp\" & Fname)
        Return Application.StartupPath & "\Temp\" & Fname
    End Function

    ''' <summary>
    ''' Copies source header row X of tDS ACC_D and its ACC_E lines into the target under the number
    ''' NumQ2. When Check2 or Chk2 is set, an existing target header with the same NumRec and NoInv
    ''' is reused instead of adding a new one.
    ''' </summary>
    Private Sub Add_Remove_ACC_D(ByVal X As Integer, ByVal Chk2 As Boolean)
        On Error Resume Next
        Dim XY As Integer

        If Check2.Checked = True Or Chk2 = True Then
            ' Apostrophes are doubled so the values stay inside the SQL string literals.
            Read_To_DataSet("SELECT * FROM [ACC_D] Where [NumRec] = '" & tDS.Tables("ACC_D").Rows(X).Item("NumRec").ToString.Replace("'", "''") & "' And NoInv = '" & tDS.Tables("ACC_D").Rows(X).Item("NoInv").ToString.Replace("'", "''") & "'", "ACC_D", DS)
            If DS.Tables("ACC_D").Rows.Count = 0 Then
                NumQ2 = Add_Rec_Empty(12, "ACC_D")
            Else
                NumQ2 = DS.Tables("ACC_D").Rows(0).Item("Number").ToString
                ' Undoes and deletes the existing voucher's lines before new ones are added. This
                ' must run before the Clear below, because Add_Remove_ACC_E reads DS ACC_D row 0.
                Add_Remove_ACC_E(True, 0, 0, NumQ2)
            End If
            DS.Tables("ACC_D").Clear()
        Else
            NumQ2 = Add_Rec_Empty(12, "ACC_D")
        End If

        t_NumInv = 0
        Add_To_Data(NumQ2, "ACC_D", X)

        ' Detail lines are selected by the source header's own Number, not by NumQ2, and kept in
        ' Num order.
        tRead_To_DataSet("Select * From ACC_E Where [Number] = " & tDS.Tables("ACC_D").Rows(X).Item("Number").ToString & " Order By [Num]", "ACC_E", tDS)
        For XY = 0 To tDS.Tables("ACC_E").Rows.Count - 1
            t_NumInv = tDS.Tables("ACC_E").Rows(XY).Item("NumDoc").ToString
            ' A nonzero NumDoc refers to a source stock invoice. It is replaced by the Number of
            ' the target Stock_F row (Type 0) or Stock_L row (any other Type) with the same NumInv
            ' as SNumDoc, or by 0 when none is found.
            If t_NumInv <> 0 Then
                If tDS.Tables("ACC_E").Rows(XY).Item("Type").ToString = 0 Then
                    Read_To_DataSet("SELECT * FROM [Stock_F] Where [NumInv] = '" & tDS.Tables("ACC_E").Rows(XY).Item("SNumDoc").ToString.Replace("'", "''") & "'", "Stock_F", DS)
                    If DS.Tables("Stock_F").Rows.Count > 0 Then t_NumInv = DS.Tables("Stock_F").Rows(0).Item("Number").ToString Else t_NumInv = 0
                    DS.Tables("Stock_F").Clear()
                Else
                    Read_To_DataSet("SELECT * FROM [Stock_L] Where [NumInv] = '" & tDS.Tables("ACC_E").Rows(XY).Item("SNumDoc").ToString.Replace("'", "''") & "'", "Stock_L", DS)
                    If DS.Tables("Stock_L").Rows.Count > 0 Then t_NumInv = DS.Tables("Stock_L").Rows(0).Item("Number").ToString Else t_NumInv = 0
                    DS.Tables("Stock_L").Clear()
                End If
                ' The remapped value is written into the source row. It is saved back through the
                ' adapter only for Access or SQLite source databases; for other types, only the
                ' in-memory row changes.
                tDS.Tables("ACC_E").Rows(XY).Item("NumDoc") = t_NumInv
                If tDatabaseType = DatabaseTypes.Access Then AAdapt.Update(tDS, "ACC_E")
                If tDatabaseType = DatabaseTypes.SQLite Then LAdapt.Update(tDS, "ACC_E")
            End If

            ' Each line is added under NumQ2 before being posted, so the amounts are posted
            ' against the target voucher number.
            Add_To_Data(NumQ2, "ACC_E", XY)
            Add_Remove_ACC_E(False, X, XY, NumQ2)
        Next
        ' Cleared so the next header's read does not append to this header's lines.
        tDS.Tables("ACC_E").Clear()
    End Sub

    ''' <summary>
    ''' With Oky True, reverses the postings of every ACC_E line of target voucher NumQQ and deletes
    ''' them. With Oky False, posts source line YY of header XX under NumQQ.
    ''' </summary>
    Private Sub Add_Remove_ACC_E(ByVal Oky As Boolean, ByVal XX As Integer, ByVal YY As Integer, ByVal NumQQ As Integer)
        On Error Resume Next

        If Oky = True Then
            ' Balances are touched only when the header's Send flag converts to True; otherwise
            ' lines are deleted without reversal.
            If DS.Tables("ACC_D").Rows(0).Item("Send").ToString = True Then
                Read_To_DataSet("SELECT * FROM [ACC_E] Where [Number] = " & NumQQ & " Order By [Num]", "ACC_E", DS)
                For I As Integer = 0 To DS.Tables("ACC_E").Rows.Count - 1
                    ' A line counts by its Maden amount when that is nonzero, and by Daen
                    ' otherwise. Each amount is negated so the earlier posting is cancelled.
                    If Val(DS.Tables("ACC_E").Rows(I).Item("Maden").ToString) <> 0 Then
                        Make_HR(-Val(DS.Tables("ACC_E").Rows(I).Item("Maden").ToString), Val(DS.Tables("ACC_E").Rows(I).Item("SolM").ToString), DS.Tables("ACC_E").Rows(I).Item("Money").ToString, True, DS.Tables("ACC_E").Rows(I).Item("Code").ToString, CInt(DS.Tables("ACC_E").Rows(I).Item("Number").ToString), DS.Tables("ACC_E").Rows(I).Item("Date").ToString)
                        Make_HR_A(-Val(DS.Tables("ACC_E").Rows(I).Item("Maden").ToString), Val(DS.Tables("ACC_E").Rows(I).Item("SolM").ToString), DS.Tables("ACC_E").Rows(I).Item("Money").ToString, True, DS.Tables("ACC_E").Rows(I).Item("CCode").ToString, CInt(DS.Tables("ACC_E").Rows(I).Item("Number").ToString), DS.Tables("ACC_E").Rows(I).Item("Date").ToString)
                        ' The header's CodeD account receives the same amount with the opposite
                        ' side flag, True versus False, to that of the line's own Code.
                        If DS.Tables("ACC_D").Rows(0).Item("CodeD").ToString <> "" Then Make_HR(-Val(DS.Tables("ACC_E").Rows(I).Item("Maden").ToString), Val(DS.Tables("ACC_E").Rows(I).Item("SolM").ToString), DS.Tables("ACC_E").Rows(I).Item("Money").ToString, False, DS.Tables("ACC_D").Rows(0).Item("CodeD").ToString, CInt(DS.Tables("ACC_E").Rows(I).Item("Number").ToString), DS.Tables("ACC_E").Rows(I).Item("Date").ToString)
                        Ins_To_Pay(-Val(DS.Tables("ACC_E").Rows(I).Item("Maden").ToString), Val(DS.Tables("ACC_E").Rows(I).Item("Type").ToString), Val(DS.Tables("ACC_E").Rows(I).Item("NumDoc").ToString), False, Val(DS.Tables("ACC_E").Rows(I).Item("SolM").ToString), Val(DS.Tables("ACC_E").Rows(I).Item("Number").ToString), DS.Tables("ACC_E").Rows(I).Item("Date").ToString, DS.Tables("ACC_E").Rows(I).Item("Code").ToString, DS.Tables("ACC_E").Rows(I).Item("Name").ToString, Val(DS.Tables("ACC_E").Rows(I).Item("NumCode").ToString))
                    Else
                        Make_HR(-Val(DS.Tables("ACC_E").Rows(I).Item("Daen").ToString), Val(DS.Tables("ACC_E").Rows(I).Item("SolM").ToString), DS.Tables("ACC_E").Rows(I).Item("Money").ToString, False, DS.Tables("ACC_E").Rows(I).Item("Code").ToString, CInt(DS.Tables("ACC_E").Rows(I).Item("Number").ToString), DS.Tables("ACC_E").Rows(I).Item("Date").ToString)
                        Make_HR_A(-Val(DS.Tables("ACC_E").Rows(I).Item("Daen").ToString), Val(DS.Tables("ACC_E").Rows(I).Item("SolM").ToString), DS.Tables("ACC_E").Rows(I).Item("Money").ToString, False, DS.Tables("ACC_E").Rows(I).Item("CCode").ToString, CInt(DS.Tables("ACC_E").Rows(I).Item("Number").ToString), DS.Tables("ACC_E").Rows(I).Item("Date").ToString)
                        If DS.Tables("ACC_D").Rows(0).Item("CodeD").ToString <> "" Then Make_HR(-Val(DS.Tables("ACC_E").Rows(I).Item("Daen").ToString), Val(DS.Tables("ACC_E").Rows(I).Item("SolM").ToString), DS.Tables("ACC_E").Rows(I).Item("Money").ToString, True, DS.Tables("ACC_D").Rows(0).Item("CodeD").ToString, CInt(DS.Tables("ACC_E").Rows(I).Item("Number").ToString), DS.Tables("ACC_E").Rows(I).Item("Date").ToString)
                        Ins_To_Pay(-Val(DS.Tables("ACC_E").Rows(I).Item("Daen").ToString), Val(DS.Tables("ACC_E").Rows(I).Item("Type").ToString), Val(DS.Tables("ACC_E").Rows(I).Item("NumDoc").ToString), True, Val(DS.Tables("ACC_E").Rows(I).Item("SolM").ToString), Val(DS.Tables("ACC_E").Rows(I).Item("Number").ToString), DS.Tables("ACC_E").Rows(I).Item("Date").ToString, DS.Tables("ACC_E").Rows(I).Item("Code").ToString, DS.Tables("ACC_E").Rows(I).Item("Name").ToString, Val(DS.Tables("ACC_E").Rows(I).Item("NumCode").ToString))
                    End If
                Next
                DS.Tables("ACC_E").Clear()
            End If

            ' Every ACC_E line of the voucher is removed, along with Stock_D rows that have NumInv
            ' 0, an empty CodeA and UPrice equal to NumQQ.
            Data_Delete("ACC_E", " Where [Number] = " & NumQQ)
            Data_Delete("Stock_D", " Where [NumInv] = 0 And [CodeA] = '' And [UPrice] = " & NumQQ)
        Else
            ' Posting mirrors the reversal above with positive amounts and NumQQ as the voucher
            ' number. Here Ins_To_Pay runs only when NumDoc is nonzero.
            If tDS.Tables("ACC_D").Rows(XX).Item("Send").ToString = True Then
                If Val(tDS.Tables("ACC_E").Rows(YY).Item("Maden").ToString) <> 0 Then
                    Make_HR(Val(tDS.Tables("ACC_E").Rows(YY).Item("Maden").ToString), Val(tDS.Tables("ACC_E").Rows(YY).Item("SolM").ToString), tDS.Tables("ACC_E").Rows(YY).Item("Money").ToString, True, tDS.Tables("ACC_E").Rows(YY).Item("Code").ToString, NumQQ, tDS.Tables("ACC_E").Rows(YY).Item("Date").ToString)
                    Make_HR_A(Val(tDS.Tables("ACC_E").Rows(YY).Item("Maden").ToString), Val(tDS.Tables("ACC_E").Rows(YY).Item("SolM").ToString), tDS.Tables("ACC_E").Rows(YY).Item("Money").ToString, True, tDS.Tables("ACC_E").Rows(YY).Item("CCode").ToString, NumQQ, tDS.Tables("ACC_E").Rows(YY).Item("Date").ToString)
                    If tDS.Tables("ACC_D").Rows(XX).Item("CodeD").ToString <> "" Then Make_HR(Val(tDS.Tables("ACC_E").Rows(YY).Item("Maden").ToString), Val(tDS.Tables("ACC_E").Rows(YY).Item("SolM").ToString), tDS.Tables("ACC_E").Rows(YY).Item("Money").ToString, False, tDS.Tables("ACC_D").Rows(XX).Item("CodeD").ToString, NumQQ, tDS.Tables("ACC_E").Rows(YY).Item("Date").ToString)
                    If Val(tDS.Tables("ACC_E").Rows(YY).Item("NumDoc").ToString) <> 0 Then Ins_To_Pay(Val(tDS.Tables("ACC_E").Rows(YY).Item("Maden").ToString), Val(tDS.Tables("ACC_E").Rows(YY).Item("Type").ToString), Val(tDS.Tables("ACC_E").Rows(YY).Item("NumDoc").ToString), False, Val(tDS.Tables("ACC_E").Rows(YY).Item("SolM").ToString), NumQQ, tDS.Tables("ACC_E").Rows(YY).Item("Date").ToString, tDS.Tables("ACC_E").Rows(YY).Item("Code").ToString, tDS.Tables("ACC_E").Rows(YY).Item("Name").ToString, Val(tDS.Tables("ACC_E").Rows(YY).Item("NumCode").ToString))
                ElseIf Val(tDS.Tables("ACC_E").Rows(YY).Item("Daen").ToString) <> 0 Then
                    Make_HR(Val(tDS.Tables("ACC_E").Rows(YY).Item("Daen").ToString), Val(tDS.Tables("ACC_E").Rows(YY).Item("SolM").ToString), tDS.Tables("ACC_E").Rows(YY).Item("Money").ToString, False, tDS.Tables("ACC_E").Rows(YY).Item("Code").ToString, NumQQ, tDS.Tables("ACC_E").Rows(YY).Item("Date").ToString)
                    Make_HR_A(Val(tDS.Tables("ACC_E").Rows(YY).Item("Daen").ToString), Val(tDS.Tables("ACC_E").Rows(YY).Item("SolM").ToString), tDS.Tables("ACC_E").Rows(YY).Item("Money").ToString, False, tDS.Tables("ACC_E").Rows(YY).Item("CCode").ToString, NumQQ, tDS.Tables("ACC_E").Rows(YY).Item("Date").ToString)
                    If tDS.Tables("ACC_D").Rows(XX).Item("CodeD").ToString <> "" Then Make_HR(Val(tDS.Tables("ACC_E").Rows(YY).Item("Daen").ToString), Val(tDS.Tables("ACC_E").Rows(YY).Item("SolM").ToString), tDS.Tables("ACC_E").Rows(YY).Item("Money").ToString, True, tDS.Tables("ACC_D").Rows(XX).Item("CodeD").ToString, NumQQ, tDS.Tables("ACC_E").Rows(YY).Item("Date").ToString)
                    If Val(tDS.Tables("ACC_E").Rows(YY).Item("NumDoc").ToString) <> 0 Then Ins_To_Pay(Val(tDS.Tables("ACC_E").Rows(YY).Item("Daen").ToString), Val(tDS.Tables("ACC_E").Rows(YY).Item("Type").ToString), Val(tDS.Tables("ACC_E").Rows(YY).Item("NumDoc").ToString), True, Val(tDS.Tables("ACC_E").Rows(YY).Item("SolM").ToString), NumQQ, tDS.Tables("ACC_E").Rows(YY).Item("Date").ToString, tDS.Tables("ACC_E").Rows(YY).Item("Code").ToString, tDS.Tables("ACC_E").Rows(YY).Item("Name").ToString, Val(tDS.Tables("ACC_E").Rows(YY).Item("NumCode").ToString))
                End If
            End If
        End If

    End Sub

End Class
