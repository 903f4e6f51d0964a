' Builds a nine-row point-of-sale journal in the DG2 grid. It also copies journal vouchers (ACC_D
' headers with their ACC_E lines) from the tDS data set into the DS side, and an existing matching
' voucher there is undone and replaced. Add_Remove_ACC_D drives the copy: it picks or allocates a
' voucher number, copies the header, remaps each line's document reference to a Stock_F or Stock_L
' number, copies the line, and hands it to Add_Remove_ACC_E. Add_Remove_ACC_E posts or reverses
' amounts only when the header's Send field is True. The shared fields NumQ2, t_NumInv, Maden and
' Daen carry values between these steps.
Imports System.Data.OleDb
Imports System.Data.SQLite

Partial Public Class FrmImpA2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills DG2 rows 0 to 8 as pairs of entries, putting each amount once in column 0 and once in
    ''' column 1 so the two columns balance. For example, with Audit False, Total 115, MVAT 15,
    ''' SolOther 0, Payment 0: row 0 gets 115 in column 0, and rows 1 and 4 get 100 and 15 in column
    ''' 1. With Audit True and Total 100, the same 115/100/15 results.
    ''' </summary>
    Private Sub Ins_To_Flex2(ByVal Total As Double, ByVal MVAT As Double, ByVal SolOther As Double, ByVal SolH As Double, ByVal PCash As Double, ByVal PCredit As Double, _
                             ByVal SCode As String, ByVal SName As String, ByVal RMoney As String, ByVal NumInv As String, ByVal Payment As Double, ByVal Audit As Boolean)
        ' Any cell that cannot be written, such as when the grid has fewer than nine rows, is
        ' skipped and the remaining cells are still filled, so the caller never sees an error.
        On Error Resume Next
        ' Payment is merged into SolOther here, so every later use of SolOther, including Maden,
        ' already contains it.
        SolOther = Math.Round(SolOther + Payment, Users_Digits)
        With DG2
            ' Without Audit, Total is taken as already containing the VAT; with Audit, MVAT is
            ' added on top of it.
            If Audit = False Then
                .Item(0, 0).Value = Math.Round(Total + SolOther, Users_Digits)
            Else
                .Item(0, 0).Value = Math.Round(Total + MVAT + SolOther, Users_Digits)
            End If
            .Item(1, 0).Value = ""
            .Item(2, 0).Value = SCode
            .Item(3, 0).Value = SName
            .Item(5, 0).Value = ""
            .Item(8, 0).Value = RMoney
            .Item(9, 0).Value = 0
            .Item(4, 0).Value = "فاتورة نقاط بيع"

            ' Both branches leave this row exactly MVAT below row 0's amount, which row 4's VAT
            ' entry makes up.
            If Audit = False Then
                .Item(1, 1).Value = Math.Round(Total + SolOther - MVAT, Users_Digits)
            Else
                .Item(1, 1).Value = Math.Round(Total + SolOther, Users_Digits)
            End If
            .Item(2, 1).Value = Users_Code7
            .Item(3, 1).Value = Users_Name7
            .Item(0, 1).Value = ""
            .Item(4, 1).Value = "فاتورة نقاط بيع"
            .Item(5, 1).Value = ""
            .Item(8, 1).Value = RMoney
            .Item(9, 1).Value = 0

            ' Discount pair: SolH goes to column 0 for the Users_Code4 account and to column 1 for
            ' the customer, so it nets to zero across the two columns.
            .Item(1, 2).Value = ""
            .Item(0, 2).Value = SolH
            .Item(2, 2).Value = Users_Code4
            .Item(3, 2).Value = Users_Name4
            .Item(4, 2).Value = "حسم عن فاتورة نقاط بيع"
            .Item(5, 2).Value = ""
            .Item(8, 2).Value = RMoney
            .Item(9, 2).Value = 0

            .Item(0, 3).Value = ""
            .Item(1, 3).Value = SolH
            .Item(2, 3).Value = SCode
            .Item(3, 3).Value = SName
            .Item(4, 3).Value = "حسم عن فاتورة نقاط بيع"
            .Item(5, 3).Value = ""
            .Item(8, 3).Value = RMoney
            .Item(9, 3).Value = 0

            ' The VAT row is what keeps the columns equal in both modes; dropping it would leave
            ' column 0 ahead by MVAT.
            .Item(0, 4).Value = ""
            .Item(1, 4).Value = MVAT
            .Item(2, 4).Value = Users_Code12
            .Item(3, 4).Value = Users_Name12
            .Item(5, 4).Value = ""
            .Item(8, 4).Value = RMoney
            .Item(9, 4).Value = 0
            .Item(4, 4).Value = "ضريبة القيمة المضافة عن فاتورة نقاط بيع"

            ' Cash pair between the Users_Code1 account and the customer. Only the customer-side
            ' rows 6 and 8 carry NumInv in column 5 and 1 in column 9.
            .Item(0, 5).Value = PCash
            .Item(1, 5).Value = ""
            .Item(2, 5).Value = Users_Code1
            .Item(3, 5).Value = Users_Name1
            .Item(4, 5).Value = "دفعة نقدية عن فاتورة نقاط بيع"
            .Item(5, 5).Value = ""
            .Item(8, 5).Value = RMoney
            .Item(9, 5).Value = 0

            .Item(0, 6).Value = ""
            .Item(1, 6).Value = PCash
            .Item(2, 6).Value = SCode
            .Item(3, 6).Value = SName
            .Item(4, 6).Value = "دفعة نقدية عن فاتورة نقاط بيع"
            .Item(5, 6).Value = NumInv
            .Item(8, 6).Value = RMoney
            .Item(9, 6).Value = 1

            ' Bank pair, using Users_Text05 and Users_Text06 as the account code and name.
            .Item(0, 7).Value = PCredit
            .Item(1, 7).Value = ""
            .Item(2, 7).Value = Users_Text05
            .Item(3, 7).Value = Users_Text06
            .Item(4, 7).Value = "دفعة بنك عن فاتورة نقاط بيع"
            .Item(5, 7).Value = ""
            .Item(8, 7).Value = RMoney
            .Item(9, 7).Value = 0

            .Item(0, 8).Value = ""
            .Item(1, 8).Value = PCredit
            .Item(2, 8).Value = SCode
            .Item(3, 8).Value = SName
            .Item(4, 8).Value = "دفعة بنك عن فاتورة نقاط بيع"
            .Item(5, 8).Value = NumInv
            .Item(8, 8).Value = RMoney
            .Item(9, 8).Value = 1
        End With
        ' Maden covers Total, SolOther, SolH and (with Audit) MVAT, but not PCash or PCredit. For
        ' example, without Audit, Total 115, SolOther 0 and SolH 5 give 120. Daen is set to the
        ' same value.
        If Audit = False Then
            Maden = Math.Round(Total + SolOther + SolH, Users_Digits)
        Else
            Maden = Math.Round(Total + MVAT + SolOther + SolH, Users_Digits)
        End If
        Daen = Maden
    End Sub

    ''' <summary>
    ''' Returns a full path in the Temp folder under the startup directory whose nine-digit name is
    ''' not yet taken; no file is created here.
    ''' </summary>
    Private Function Dest_FileName() As String
        Dim R As New Random
        Dest_FileName = ""
        ' The upper bound of Random.Next is exclusive, so names run from 100000000 to 999999998
        ' and always have nine digits.
        Dest_FileName = Convert.ToString(R.Next(100000000, 999999999))
        ' A new name is drawn each time a file with the current name already exists.
        Do While IO.File.Exists(Application.StartupPath & "\Temp\" & Dest_FileName)
            Dest_FileName = Convert.ToString(R.Next(100000000, 999999999))
        Loop
        Return Application.StartupPath & "\Temp\" & Dest_FileName
    End Function

    ''' <summary>
    ''' Copies tDS ACC_D row X into the target as voucher NumQ2, then copies and posts each of its
    ''' ACC_E lines.
    ''' </summary>
    Private Sub Add_Remove_ACC_D(ByVal X As Integer, ByVal Chk2 As Boolean)
        On Error Resume Next
        Dim Y As Integer
        ' Matching on NumRec plus NoInv is done only when Check2 is ticked or Chk2 is passed;
        ' otherwise a fresh voucher number is always allocated.
        If Check2.Checked = True Or Chk2 = True Then
            ' Single quotes are doubled so the values can sit inside the SQL string literals.
            Read_To_DataSet("SELECT * FROM [ACC_D] Where [NumRec] = '" & Replace(tDS.Tables("ACC_D").Rows(X).Item("NumRec").ToString, "'", "''") & _
                            "' And NoInv = '" & Replace(tDS.Tables("ACC_D").Rows(X).Item("NoInv").ToString, "'", "''") & "'", "ACC_D", DS)
            If DS.Tables("ACC_D").Rows.Count = 0 Then
                NumQ2 = Add_Rec_Empty(12, "ACC_D")
            Else
                NumQ2 = DS.Tables("ACC_D").Rows(0).Item("Number").ToString
                ' Reusing the matched Number and first undoing and deleting its old lines makes a
                ' repeat copy replace the voucher rather than duplicate its lines.
                Add_Remove_ACC_E(True, 0, 0, NumQ2)
            End If
            ' Add_Remove_ACC_E reads DS ACC_D row 0 for Send and CodeD, so this clear must come
            ' after that call.
            DS.Tables("ACC_D").Clear()
        Else
            NumQ2 = Add_Rec_Empty(12, "ACC_D")
        End If

        t_NumInv = 0
        Add_To_Data(NumQ2, "ACC_D", X)
        ' Lines are read by the source header's Number and ordered by Num, so they are copied in
        ' their original order.
        tRead_To_DataSet("Select * From ACC_E Where [Number] = " & tDS.Tables("ACC_D").Rows(X).Item("Number").ToString & " Order By [Num]", "ACC_E", tDS)
        For Y = 0 To tDS.Tables("ACC_E").Rows.Count - 1
            t_NumInv = tDS.Tables("ACC_E").Rows(Y).Item("NumDoc").ToString
            ' A NumDoc of zero means no linked document, and the line is copied unchanged.
            If t_NumInv <> 0 Then
                ' Type 0 looks up SNumDoc in Stock_F, and any other type looks it up in Stock_L.
                ' When nothing matches, NumDoc becomes 0.
                If tDS.Tables("ACC_E").Rows(Y).Item("Type").ToString = 0 Then
                    Read_To_DataSet("SELECT * FROM [Stock_F] Where [NumInv] = '" & Replace(tDS.Tables("ACC_E").Rows(Y).Item("SNumDoc").ToString, "'", "''") & "'", "Stock_F", DS)
                    If DS.Tables("Stock_F").Rows.Count > 0 Then t_NumInv = DS.Tables("Stock_F").Rows(0).Item("Number").ToString Else t_NumInv = 0
                    DS.Tables("Stock_F").Clear()
                Else
                    Read_To_DataSet("SELECT * FROM [Stock_L] Where [NumInv] = '" & Replace(tDS.Tables("ACC_E").Rows(Y).Item("SNumDoc").ToString, "'", "''") & "'", "Stock_L", DS)
                    If DS.Tables("Stock_L").Rows.Count > 0 Then t_NumInv = DS.Tables("Stock_L").Rows(0).Item("Number").ToString Else t_NumInv = 0
                    DS.Tables("Stock_L").Clear()
                End If
                ' The remapped number is stored in tDS row Y and saved through the adapter for the
                ' current database type before Add_To_Data receives that row. Types other than
                ' Access and SQLite skip the save.
                tDS.Tables("ACC_E").Rows(Y).Item("NumDoc") = t_NumInv
                If tDatabaseType = DatabaseTypes.Access Then
                    AAdapt.Update(tDS, "ACC_E")
                ElseIf tDatabaseType = DatabaseTypes.SQLite Then
                    LAdapt.Update(tDS, "ACC_E")
                End If
            End If
            Add_To_Data(NumQ2, "ACC_E", Y)
            ' Posts the just-copied line using header row X and line row Y of tDS, tagged with the
            ' target number NumQ2.
            Add_Remove_ACC_E(False, X, Y, NumQ2)
        Next
        ' Emptied so the next call's tRead_To_DataSet starts from no lines.
        tDS.Tables("ACC_E").Clear()
    End Sub

    ''' <summary>
    ''' When Oky is True, it reverses and deletes target voucher NumQQ from DS, and XX and YY are
    ''' ignored; YY is reused as a loop counter. When Oky is False, it posts only tDS ACC_E row YY
    ''' under ACC_D header row XX.
    ''' </summary>
    Private Sub Add_Remove_ACC_E(ByVal Oky As Boolean, ByVal XX As Integer, ByVal YY As Integer, ByVal NumQQ As Integer)
        On Error Resume Next
        If Oky = True Then
            ' Only a posted voucher (Send True) has its effects reversed; the deletion below
            ' happens in either case.
            If DS.Tables("ACC_D").Rows(0).Item("Send").ToString = True Then
                Read_To_DataSet("SELECT * FROM [ACC_E] Where [Number] = " & NumQQ & " Order By [Num]", "ACC_E", DS)
                For YY = 0 To DS.Tables("ACC_E").Rows.Count - 1
                    ' A line with a nonzero Maden is reversed on that side; otherwise Daen is
                    ' used. Amounts are negated, Code gets the flag True for Maden, and CodeD gets
                    ' the opposite flag. For example, Maden 50 gives Make_HR(-50, …, True, Code)
                    ' and Make_HR(-50, …, False, CodeD).
                    If Val(DS.Tables("ACC_E").Rows(YY).Item("Maden").ToString) <> 0 Then
                        Make_HR(-Val(DS.Tables("ACC_E").Rows(YY).Item("Maden").ToString), Val(DS.Tables("ACC_E").Rows(YY).Item("SolM").ToString), DS.Tables("ACC_E").Rows(YY).Item("Money").ToString, True, DS.Tables("ACC_E").Rows(YY).Item("Code").ToString, DS.Tables("ACC_E").Rows(YY).Item("Number").ToString, DS.Tables("ACC_E").Rows(YY).Item("Date").ToString)
                        Make_HR_A(-Val(DS.Tables("ACC_E").Rows(YY).Item("Maden").ToString), Val(DS.Tables("ACC_E").Rows(YY).Item("SolM").ToString), DS.Tables("ACC_E").Rows(YY).Item("Money").ToString, True, DS.Tables("ACC_E").Rows(YY).Item("CCode").ToString, DS.Tables("ACC_E").Rows(YY).Item("Number").ToString, DS.Tables("ACC_E").Rows(YY).Item("Date").ToString)
                        If DS.Tables("ACC_D").Rows(0).Item("CodeD").ToString <> "" Then
                            Make_HR(-Val(DS.Tables("ACC_E").Rows(YY).Item("Maden").ToString), Val(DS.Tables("ACC_E").Rows(YY).Item("SolM").ToString), DS.Tables("ACC_E").Rows(YY).Item("Money").ToString, False, DS.Tables("ACC_D").Rows(0).Item("CodeD").ToString, DS.Tables("ACC_E").Rows(YY).Item("Number").ToString, DS.Tables("ACC_E").Rows(YY).Item("Date").ToString)
                        End If
                        ' In reversal, Ins_To_Pay is called for every line, even when NumDoc is 0,
                        ' whereas the posting path calls it only for a nonzero NumDoc.
                        Ins_To_Pay(-Val(DS.Tables("ACC_E").Rows(YY).Item("Maden").ToString), Val(DS.Tables("ACC_E").Rows(YY).Item("Type").ToString), Val(DS.Tables("ACC_E").Rows(YY).Item("NumDoc").ToString), _
                        False, Val(DS.Tables("ACC_E").Rows(YY).Item("SolM").ToString), Val(DS.Tables("ACC_E").Rows(YY).Item("Number").ToString), _
                        DS.Tables("ACC_E").Rows(YY).Item("Date").ToString, DS.Tables("ACC_E").Rows(YY).Item("Code").ToString, DS.Tables("ACC_E").Rows(YY).Item("Name").ToString, Val(DS.Tables("ACC_E").Rows(YY).Item("NumCode").ToString))
                    Else
                        Make_HR(-Val(DS.Tables("ACC_E").Rows(YY).Item("Daen").ToString), Val(DS.Tables("ACC_E").Rows(YY).Item("SolM").ToString), DS.Tables("ACC_E").Rows(YY).Item("Money").ToString, False, DS.Tables("ACC_E").Rows(YY).Item("Code").ToString, DS.Tables("ACC_E").Rows(YY).Item("Number").ToString, DS.Tables("ACC_E").Rows(YY).Item("Date").ToString)
                        Make_HR_A(-Val(DS.Tables("ACC_E").Rows(YY).Item("Daen").ToString), Val(DS.Tables("ACC_E").Rows(YY).Item("SolM").ToString), DS.Tables("ACC_E").Rows(YY).Item("Money").ToString, False, DS.Tables("ACC_E").Rows(YY).Item("CCode").ToString, DS.Tables("ACC_E").Rows(YY).Item("Number").ToString, DS.Tables("ACC_E").Rows(YY).Item("Date").ToString)
                        If DS.Tables("ACC_D").Rows(0).Item("CodeD").ToString <> "" Then
                            Make_HR(-Val(DS.Tables("ACC_E").Rows(YY).Item("Daen").ToString), Val(DS.Tables("ACC_E").Rows(YY).Item("SolM").ToString), DS.Tables("ACC_E").Rows(YY).Item("Money").ToString, True, DS.Tables("ACC_D").Rows(0).Item("CodeD").ToString, DS.Tables("ACC_E").Rows(YY).Item("Number").ToString, DS.Tables("ACC_E").Rows(YY).Item("Date").ToString)
                        End If
                        Ins_To_Pay(-Val(DS.Tables("ACC_E").Rows(YY).Item("Daen").ToString), Val(DS.Tables("ACC_E").Rows(YY).Item("Type").ToString), Val(DS.Tables("ACC_E").Rows(YY).Item("NumDoc").ToString), _
                        True, Val(DS.Tables("ACC_E").Rows(YY).Item("SolM").ToString), Val(DS.Tables("ACC_E").Rows(YY).Item("Number").ToString), _
                        DS.Tables("ACC_E").Rows(YY).Item("Date").ToString, DS.Tables("ACC_E").Rows(YY).Item("Code").ToString, DS.Tables("ACC_E").Rows(YY).Item("Name").ToString, Val(DS.Tables("ACC_E").Rows(YY).Item("NumCode").ToString))
                    End If
                Next
                DS.Tables("ACC_E").Clear()
            End If
            ' The ACC_E lines are removed by voucher number. Stock_D rows are removed where NumInv
            ' is 0, CodeA is empty, and UPrice equals the voucher number.
            Data_Delete("ACC_E", " Where [Number] = " & NumQQ)
            Data_Delete("Stock_D", " Where [NumInv] = 0 And [CodeA] = '' And [UPrice] = " & NumQQ)
        Else
            ' Send and CodeD come from header row XX of tDS, so XX must be the header that owns
            ' line YY.
            If tDS.Tables("ACC_D").Rows(XX).Item("Send").ToString = True Then
                ' The same side choice as in reversal but with positive amounts; a line whose
                ' Maden and Daen are both zero posts nothing.
                If Val(tDS.Tables("ACC_E").Rows(YY).Item("Maden").ToString) <> 0 Then
                    ' Postings carry NumQQ, the target voucher number, rather than the line's own
                    ' source Number.
                    Make_HR(Val(tDS.Tables("ACC_E").Rows(YY).Item("Maden").ToString), Val(tDS.Tables("ACC_E").Rows(YY).Item("SolM").ToString), tDS.Tables("ACC_E").Rows(YY).Item("Money").ToString, True, tDS.Tables("ACC_E").Rows(YY).Item("Code").ToString, NumQQ, tDS.Tables("ACC_E").Rows(YY).Item("Date").ToString)
                    Make_HR_A(Val(tDS.Tables("ACC_E").Rows(YY).Item("Maden").ToString), Val(tDS.Tables("ACC_E").Rows(YY).Item("SolM").ToString), tDS.Tables("ACC_E").Rows(YY).Item("Money").ToString, True, tDS.Tables("ACC_E").Rows(YY).Item("CCode").ToString, NumQQ, tDS.Tables("ACC_E").Rows(YY).Item("Date").ToString)
                    If tDS.Tables("ACC_D").Rows(XX).Item("CodeD").ToString <> "" Then
                        Make_HR(Val(tDS.Tables("ACC_E").Rows(YY).Item("Maden").ToString), Val(tDS.Tables("ACC_E").Rows(YY).Item("SolM").ToString), tDS.Tables("ACC_E").Rows(YY).Item("Money").ToString, False, tDS.Tables("ACC_D").Rows(XX).Item("CodeD").ToString, NumQQ, tDS.Tables("ACC_E").Rows(YY).Item("Date").ToString)
                    End If
                    ' NumDoc here is the value remapped in Add_Remove_ACC_D, so a line whose
                    ' Stock_F or Stock_L document was not found (NumDoc 0) skips Ins_To_Pay.
                    If Val(tDS.Tables("ACC_E").Rows(YY).Item("NumDoc").ToString) <> 0 Then
                        Ins_To_Pay(Val(tDS.Tables("ACC_E").Rows(YY).Item("Maden").ToString), Val(tDS.Tables("ACC_E").Rows(YY).Item("Type").ToString), Val(tDS.Tables("ACC_E").Rows(YY).Item("NumDoc").ToString), _
                                   False, Val(tDS.Tables("ACC_E").Rows(YY).Item("SolM").ToString), NumQQ, _
                                   tDS.Tables("ACC_E").Rows(YY).Item("Date").ToString, tDS.Tables("ACC_E").Rows(YY).Item("Code").ToString, tDS.Tables("ACC_E").Rows(YY).Item("Name").ToString, Val(tDS.Tables("ACC_E").Rows(YY).Item("NumCode").ToString))
                    End If
                Else
                    If Val(tDS.Tables("ACC_E").Rows(YY).Item("Daen").ToString) <> 0 Then
                        Make_HR(Val(tDS.Tables("ACC_E").Rows(YY).Item("Daen").ToString), Val(tDS.Tables("ACC_E").Rows(YY).Item("SolM").ToString), tDS.Tables("ACC_E").Rows(YY).Item("Money").ToString, False, tDS.Tables("ACC_E").Rows(YY).Item("Code").ToString, NumQQ, tDS.Tables("ACC_E").Rows(YY).Item("Date").ToString)
                        Make_HR_A(Val(tDS.Tables("ACC_E").Rows(YY).Item("Daen").ToString), Val(tDS.Tables("ACC_E").Rows(YY).Item("SolM").ToString), tDS.Tables("ACC_E").Rows(YY).Item("Money").ToString, False, tDS.Tables("ACC_E").Rows(YY).Item("CCode").ToString, NumQQ, tDS.Tables("ACC_E").Rows(YY).Item("Date").ToString)
                        If tDS.Tables("ACC_D").Rows(XX).Item("CodeD").ToString <> "" Then
                            Make_HR(Val(tDS.Tables("ACC_E").Rows(YY).Item("Daen").ToString), Val(tDS.Tables("ACC_E").Rows(YY).Item("SolM").ToString), tDS.Tables("ACC_E").Rows(YY).Item("Money").ToString, True, tDS.Tables("ACC_D").Rows(XX).Item("CodeD").ToString, NumQQ, tDS.Tables("ACC_E").Rows(YY).Item("Date").ToString)
                        End If
                        ' Mirrors the Maden branch: Ins_To_Pay runs only for a line that still
                        ' points at a document after remapping.
                        If Val(tDS.Tables("ACC_E").Rows(YY).Item("NumDoc").ToString) <> 0 Then
                            Ins_To_Pay(Val(tDS.Tables("ACC_E").Rows(YY).Item("Daen").ToString), Val(tDS.Tables("ACC_E").Rows(YY).Item("Type").ToString), Val(tDS.Tables("ACC_E").Rows(YY).Item("NumDoc").ToString), _
                                       True, Val(tDS.Tables("ACC_E").Rows(YY).Item("SolM").ToString), NumQQ, _
                                       tDS.Tables("ACC_E").Rows(YY).Item("Date").ToString, tDS.Tables("ACC_E").Rows(YY).Item("Code").ToString, tDS.Tables("ACC_E").Rows(YY).Item("Name").ToString, Val(tDS.Tables("ACC_E").Rows(YY).Item("NumCode").ToString))
                        End If
                    End If
                End If
            End If
        End If
    End Sub

End Class
