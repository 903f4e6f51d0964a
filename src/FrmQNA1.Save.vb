' Saves the form's header record and its detail lines to the database, then recomputes which
' commands are available. S_Save is the entry point: it opens the connection, checks that the
' totals balance and that the number is usable, and settles the Send flag from permissions or a
' prompt. It then calls SS_Save, which writes the ACC_D header and inserts one ACC_E line per
' usable row of DG. For a row whose ACC_A or ACC_B code is missing, SS_Save first creates that
' code under a matching parent, and when Send is set it also calls the posting helpers. Fields
' such as NumRec, Send, Ok, i, j and k carry state between these steps, and Majed runs once
' SS_Save returns.
Partial Public Class FrmQNA1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Prepares a value for a quoted SQL literal: Nothing or DBNull becomes an empty string, and
    ''' each single quote is doubled, so it's becomes it''s. Callers add the surrounding quotes
    ''' themselves.
    ''' </summary>
    Private Function SqlStr(ByVal Value As Object) As String
        If Value Is Nothing OrElse IsDBNull(Value) Then Return ""
        Return Replace(CStr(Value), "'", "''")
    End Function

#Region "  Save  "
    Private Sub SS_Save(ByVal Is_Ref As Boolean)
        ' Any runtime error jumps to the handler at the end, which restores the cursor and
        ' re-raises the same error so that S_Save can read it from Err.
        On Error GoTo SS_Save_Error
        Me.Cursor = Cursors.WaitCursor
        ' k numbers the saved lines from 1 and advances only when a row is actually inserted, so
        ' skipped rows leave no gaps.
        k = 1
        Dim SSend, Var2, SDat As String, Var1 As Double
        SSend = ""
        Var2 = ""
        SDat = ""
        Var1 = 0
        Dim Ok As Boolean = False

        ' Runs before anything is written, with the current NumRec, which is still 0 for a voucher
        ' that has never been saved.
        RemoveMasterVouchersBalance(NumRec)
        ' A zero NumRec means a new voucher. A serial is read into i and gStr1 and shown in NumB,
        ' and also in SNumRec when Users_Check(4) holds. An empty ACC_D record is then created,
        ' and its number becomes NumRec for every later write.
        If NumRec = 0 Then
            Read_NumB_ACC_D("سند قيد", i, gStr1)
            If Users_Check(4) Then SNumRec.Text = gStr1
            NumB.Text = i
            NumRec = Add_Rec_Empty(12, "ACC_D")
        End If

        ' At this point SSend holds the text form of the posting state; once the header is
        ' written, the row loop reuses it for currency values.
        If Send Then
            SSend = "مرحل"
        Else
            SSend = "غير مرحل"
        End If

        ' Rewrites every header field of the ACC_D record in one update. Numeric boxes go through
        ' Val, so blank ones store 0, and LastDate gets today's date rather than the voucher date.
        Data_UpDate("ACC_D", "[NoInv] = '" & SqlStr(NoInv) & "', [NoInvE] = '" & SqlStr(To_English(NoInv)) _
            & "', [NumB] = " & NumB.Text _
            & ", [Code] = " & 0 _
            & ", [Date] = '" & Format(SDate.Value, S_Date) _
            & "', [NumRec] = '" & SqlStr(SNumRec.Text) & "', [Maden] = " & Val(Maden.Text) _
            & ", [Daen] = " & Val(Daen.Text) & ", [Betwen] = " & Val(Betwen.Text) _
            & ", [Money] = '" & SqlStr(SMoney.Text) _
            & "', [RMoney] = '" & SqlStr(RMoney.Text) _
            & "', [SolM] = " & Val(SolM.Text) _
            & ", [Note] = '" & SqlStr(Note.Text) _
            & "', [SP] = " & Change_To_String(SP.Checked) _
            & ", [Audit] = " & Change_To_String(Audit.Checked) _
            & ", [Send] = " & Change_To_String(Send) _
            & ", [SSend] = '" & SSend & "', [SSendE] = '" & _
            To_English(SSend) & "', [UserName] = '" & SqlStr(Users_UserName) _
            & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)

        Dim SType As Byte

        With DG
            For R = 0 To .RowCount - 1
                ' Each row whose column 2 holds an account code becomes one line; rows with an
                ' empty code are ignored.
                If .Item(2, R).Value <> "" Then
                    ' A blank currency, or one equal to the header's SMoney, takes the header's
                    ' rate, currency and RMoney and copies RMoney into column 9. Any other
                    ' currency uses the row's own columns 6, 5 and 9.
                    If .Item(5, R).Value = "" Or .Item(5, R).Value = SMoney.Text Then
                        Var1 = SolM.Text
                        Var2 = SMoney.Text
                        SSend = RMoney.Text
                        .Item(9, R).Value = SSend
                    Else
                        Var1 = .Item(6, R).Value
                        Var2 = .Item(5, R).Value
                        SSend = .Item(9, R).Value
                    End If
                    Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SqlStr(Var2) & "'", "ACC_Y", DS)
                    ' SSend is replaced by the RMoney stored in ACC_Y for currency Var2. Rows(0)
                    ' requires a matching row; without one the error handler aborts the save.
                    SSend = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString

                    SType = 0 ' نوع القيد
                    ' A blank column 8 forces column 11 to 0; column 11 is saved as NumDoc and
                    ' passed to Ins_To_Pay.
                    If Trim(.Item(8, R).Value) = "" Then .Item(11, R).Value = 0

                    ' The line date is column 14 when it is filled, otherwise the header date,
                    ' formatted with S_Date.
                    If .Item(14, R).Value = "" Then
                        SDat = Format(SDate.Value, S_Date)
                    Else
                        SDat = Format(CDate(.Item(14, R).Value), S_Date)
                    End If

                    ' Column 12 is an optional ACC_B code. j ends as that ACC_B record number, or
                    ' 0 when the code is blank or no parent fits, and a j of 0 later skips
                    ' Make_HR_A.
                    If .Item(12, R).Value <> "" Then
                        Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlStr(.Item(12, R).Value) & "'", "ACC_B", DS)
                        If DS.Tables("ACC_B").Rows.Count = 0 Then
                            DS.Clear()

                            Ok = False
                            j = 0
                            ' An unknown code is attached to a parent. The 'رئيسي' rows are tried
                            ' in descending code order, and each is compared with every leading
                            ' substring of the new code. For new code 1203, parent 12 matches at
                            ' length 2, so the new record gets CodeR 12 and a Mos one more than
                            ' that parent's Mos.
                            Read_To_DataSet("SELECT * FROM [ACC_B] Where [SNoName] = 'رئيسي' Order By [Code] DESC", "ACC_B", DS)
                            For I1 = 0 To DS.Tables("ACC_B").Rows.Count - 1
                                For I2 = 1 To Len(.Item(12, R).Value)
                                    If Mid(.Item(12, R).Value, 1, I2) = DS.Tables("ACC_B").Rows(I1).Item("Code").ToString Then
                                        j = Add_Rec_Empty(19, "ACC_B")
                                        Data_UpDate("ACC_B", "[Code] = '" & SqlStr(.Item(12, R).Value) _
                                        & "', " & "[Name] = '" & SqlStr(.Item(13, R).Value) _
                                        & "', " & "[CodeR] = '" & SqlStr(DS.Tables("ACC_B").Rows(I1).Item("Code").ToString) _
                                        & "', " & "[NameR] = '" & SqlStr(DS.Tables("ACC_B").Rows(I1).Item("Name").ToString) _
                                        & "', " & "[Money] = '" & SqlStr(Var2) & "'" _
                                        & ", [RMoney] = '" & SqlStr(SSend) _
                                        & "', " & "[Mos] = " & CDbl(DS.Tables("ACC_B").Rows(I1).Item("Mos").ToString) + 1,
                                        " Where [Number] = " & j)
                                        Ok = True
                                        ' The first match ends both loops, so at most one record
                                        ' is created per code.
                                        Exit For
                                    End If
                                Next
                                If Ok Then Exit For
                            Next
                        Else
                            j = DS.Tables("ACC_B").Rows(0).Item("Number").ToString
                            Ok = True
                        End If
                        DS.Clear()
                    Else
                        j = 0
                    End If
                    ' Repeats the same lookup-or-create for the row's ACC_A code in column 2,
                    ' filling i; a new ACC_A record also copies NameKh, NameKhE and Kind from its
                    ' parent.
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlStr(.Item(2, R).Value) & "'", "ACC_A", DS)
                    If DS.Tables("ACC_A").Rows.Count = 0 Then
                        DS.Clear()
                        Ok = False
                        i = 0
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [SNoName] = 'رئيسي' Order By [Code] DESC", "ACC_A", DS)
                        For I1 = 0 To DS.Tables("ACC_A").Rows.Count - 1
                            For I2 = 1 To Len(.Item(2, R).Value)
                                If Mid(.Item(2, R).Value, 1, I2) = DS.Tables("ACC_A").Rows(I1).Item("Code").ToString Then
                                    i = Add_Rec_Empty(10, "ACC_A")
                                    Data_UpDate("ACC_A", "[Code] = '" & SqlStr(.Item(2, R).Value) _
                                    & "', " & "[Name] = '" & SqlStr(.Item(3, R).Value) _
                                    & "', " & "[CodeR] = '" & SqlStr(DS.Tables("ACC_A").Rows(I1).Item("Code").ToString) _
                                    & "', " & "[NameR] = '" & SqlStr(DS.Tables("ACC_A").Rows(I1).Item("Name").ToString) _
                                    & "', " & "[NameKh] = '" & SqlStr(DS.Tables("ACC_A").Rows(I1).Item("NameKh").ToString) _
                                    & "', " & "[NameKhE] = '" & SqlStr(DS.Tables("ACC_A").Rows(I1).Item("NameKhE").ToString) _
                                    & "', " & "[Money] = '" & SqlStr(Var2) _
                                    & "', [RMoney] = '" & SqlStr(SSend) _
                                    & "', " & "[Kind] = '" & SqlStr(DS.Tables("ACC_A").Rows(I1).Item("Kind").ToString) _
                                    & "', " & "[Mos] = " & CDbl(DS.Tables("ACC_A").Rows(I1).Item("Mos").ToString) + 1,
                                    " Where [Number] = " & i)
                                    Ok = True
                                    Exit For
                                End If
                            Next
                            If Ok Then Exit For
                        Next
                    Else
                        i = DS.Tables("ACC_A").Rows(0).Item("Number").ToString
                        Ok = True
                    End If
                    DS.Clear()
                    ' Ok is False only when the ACC_A code was missing and no parent matched. Such
                    ' a row is neither inserted nor counted in k.
                    If Ok Then
                        ' Maden and Daen come from columns 0 and 1. NumCode is i and NCustomer is
                        ' j, which link the line to the records found or created above.
                        Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode]" & _
                            ", [Code], [Name], [Maden], [Daen], " & _
                            "[Note], [Abeer], [SNumInv], [NumInv], [SNumDoc]" & _
                            ", [NumDoc], [Type], [NCustomer]" & _
                            ", [CCode], [Customer], [Date]", NumRec & ", " & k & ", '" & SqlStr(Var2) & "', '" & _
                            SqlStr(SSend) & "', " & Var1 & ", " & _
                          i & ", '" & SqlStr(.Item(2, R).Value) & "', '" & _
                          SqlStr(.Item(3, R).Value) & "', " & _
                          Val(.Item(0, R).Value) & ", " & Val(.Item(1, R).Value) &
                          ", '" & SqlStr(.Item(4, R).Value) & "', " &
                        Change_To_String(False) & ", '" & SqlStr(.Item(7, R).Value) & "', " & Val(.Item(10, R).Value) & ", '" & SqlStr(.Item(8, R).Value) & "', " & Val(.Item(11, R).Value) & ", " & _
                        SType & ", " & j & ", '" & SqlStr(.Item(12, R).Value) & "', '" & SqlStr(.Item(13, R).Value) & "', '" & SDat & "'")
                        ' A row counts as debit when column 0 is non-zero; otherwise its column 1
                        ' amount is posted as credit.
                        If Send Then
                            If j <> 0 Then
                                If Val(.Item(0, R).Value) <> 0 Then
                                    Make_HR_A(Val(.Item(0, R).Value), Var1, Var2, True,
                                              .Item(12, R).Value, NumRec, SDate.Value)
                                Else
                                    Make_HR_A(Val(.Item(1, R).Value), Var1, Var2, False,
                                              .Item(12, R).Value, NumRec, SDate.Value)
                                End If
                            End If
                            If Val(.Item(0, R).Value) <> 0 Then
                                ' A negative result from Make_HR only produces a warning naming
                                ' the account, and the save carries on.
                                If Make_HR(Val(.Item(0, R).Value), Var1, Var2, True, .Item(2, R).Value, NumRec, SDate.Value) < 0 Then
                                    MsgBox("تجاوز الحساب " & .Item(2, R).Value & " - " & _
                                                .Item(3, R).Value & " اعتماده المخصص", MsgBoxStyle.Exclamation, STitle)
                                End If

                                ' Ins_To_Pay receives False for the debit side and True for the
                                ' credit side, the opposite of the flag passed to Make_HR.
                                Ins_To_Pay(Val(.Item(0, R).Value), SType, CInt(Val(.Item(11, R).Value)), False, Var1, NumRec, SDat, _
                                       .Item(2, R).Value, .Item(3, R).Value, i)
                            Else
                                If Make_HR(Val(.Item(1, R).Value), Var1, Var2, False, .Item(2, R).Value, NumRec, SDate.Value) < 0 Then
                                    MsgBox("تجاوز الحساب " & .Item(2, R).Value & " - " & _
                                                .Item(3, R).Value & " اعتماده المخصص", MsgBoxStyle.Exclamation, STitle)
                                End If

                                Ins_To_Pay(Val(.Item(1, R).Value), SType, CInt(Val(.Item(11, R).Value)), True, Var1, NumRec, SDat, _
                                    .Item(2, R).Value, .Item(3, R).Value, i)

                            End If
                        End If
                        k = k + 1
                    End If
                End If
            Next
        End With
        ' Ref runs only when the caller asks for it, after all rows have been saved.
        If Is_Ref Then Ref()
        Me.Cursor = Cursors.Default
        Me.Text = "سند القيد / " & Users_UserName
        Exit Sub
SS_Save_Error:
        Me.Cursor = Cursors.Default
        ' Re-raising leaves Err set for S_Save, which runs under On Error Resume Next.
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Sub

    Private Sub S_Save(ByVal Is_Ref As Boolean)
        ' Errors do not stop this routine; the outcome of SS_Save is read from Err.Number after
        ' the call.
        On Error Resume Next

        Open_Net()
        ' SumNumbers(True) runs first so that Betwen reflects the current rows before the balance
        ' check.
        SumNumbers(True)

        If Val(Betwen.Text) <> 0 Then
            MsgBox("لا تستطيع الحفظ والترحيل دون مساواة المجاميع", MsgBoxStyle.Exclamation, STitle)
            DG.Focus()
            Ok = False
        Else
            ' A blank SNumRec needs no check. Otherwise Is_Older runs, and the Ok it leaves
            ' decides whether saving continues.
            If Trim(SNumRec.Text) = "" Then
                Ok = True
            Else
                Is_Older()
            End If
            If Ok Then
                ' Without Users_Check(12), an unposted voucher is posted only on request: users
                ' allowed by Users_Check(37) are asked, and everyone else gets vbNo. vbOKCancel Or
                ' vbAbortRetryIgnore is 1 Or 2, which is 3, the Yes/No/Cancel set, so vbYes and
                ' vbCancel can both come back.
                If Not Users_Check(12) And Not Send Then
                    If Users_Check(37) Then
                        i = MsgBox("هل تريد ترحيل السند ؟", vbOKCancel Or vbAbortRetryIgnore Or vbQuestion, STitle)
                    Else
                        i = vbNo
                    End If
                    If i = vbCancel Then
                        Ok = False
                        ' Cancel returns early, so the connection is closed here; the Close_Net at
                        ' the end would otherwise be skipped.
                        Close_Net()
                        Exit Sub
                    ElseIf i = vbYes Then
                        Send = True
                    Else
                        Send = False
                    End If
                Else
                    Send = True
                End If
                If Ok Then
                    ' Clearing Err first makes Err.Number reflect only SS_Save.
                    Err.Clear()
                    SS_Save(Is_Ref)
                    If Err.Number <> 0 Then
                        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
                        Ok = False
                        Majed()
                    Else
                        ' Majed runs on both paths, but Is_Save(10) is set only when SS_Save
                        ' raised no error.
                        Majed()
                        Is_Save(10) = True
                    End If
                    SNumRec.Focus()
                End If
            Else
                ' Reached when Is_Older left Ok False for the typed number. A number is read again
                ' through Read_NumB_ACC_D and shown in NumB, and the user has to save again.
                MsgBox("رقم السند المدخل موجود مسبقاً ، سيتم تغييره أوتوماتيكياً ، قم بالحفظ من جديد", MsgBoxStyle.Exclamation, STitle)
                Read_NumB_ACC_D("سند قيد", i, SNumRec.Text)
                NumB.Text = i
                SNumRec.Focus()
                Ok = False
            End If
        End If
        Close_Net()
    End Sub
#End Region

    Private Sub Majed()
        ' The edit window applies only when the user lacks this right, editing is on and
        ' Users_ACC_T_Num3 is positive. The last editable day is SDate plus Num3 minus 1: with
        ' Num3 = 3, a voucher dated day 1 stays editable through day 3 and locks on day 4.
        If Not Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) And New_Edit(10) And Val(Users_ACC_T_Num3) > 0 Then
            Dim D As Date
            D = SDate.Value
            D = DateAdd("D", Val(Users_ACC_T_Num3) - 1, D)
            If Now.Date > D Then New_Edit(10) = False
            ' Ayman keeps the result. When the condition above fails, Ayman keeps its previous
            ' value, which the BCode = 0 branch then copies back into New_Edit(10).
            Ayman = New_Edit(10)
        End If
        CmdNew.Enabled = Users_CheckL(23)
        CmdPrint.Enabled = Users_CheckL(25)

        CmdMaster.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)

        ' A non-zero BCode swaps Save for CmdMaster and turns editing off; either way, CmdMaster's
        ' caption is NoInv.
        If BCode <> 0 Then
            CmdMaster.Visible = True
            CmdSave.Visible = False
            New_Edit(10) = False
            CmdMaster.Text = NoInv
        Else
            CmdMaster.Visible = False
            CmdSave.Visible = True
            New_Edit(10) = Ayman
            CmdMaster.Text = NoInv
        End If

        CmdSave.Enabled = New_Edit(10)

        EditAC.Enabled = Users_CheckL(2)
        MoveAC.Enabled = Users_CheckL(153)
        ' A voucher that has never been saved, with NumRec still 0, cannot be printed, whatever
        ' Users_CheckL(25) allows.
        If NumRec = 0 Then CmdPrint.Enabled = False

    End Sub

End Class
