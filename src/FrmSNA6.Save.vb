' Saves an invoice that has both stock lines and journal lines, then refreshes which buttons the
' user may use. S_Save recomputes the totals, checks the account, the balance and the invoice
' number, and decides whether to post (Send). It then calls SS_Save and reads the result back from
' the shared Ok flag. SS_Save creates the two header rows on the first save, writes the item lines
' and journal lines, and fills both headers so that each points at the other: Stock_L.NumRec holds
' NumQ and ACC_D.NumInv holds NumRec.
Imports System.Math

Partial Public Class FrmSNA6
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Value &amp; "" turns Nothing into an empty string, and each apostrophe is doubled so the
    ''' text can sit inside a single-quoted SQL literal; for example, a'b becomes a''b.
    ''' </summary>
    Private Function SqlStr(ByVal Value As Object) As String
        Return Replace(Value & "", "'", "''")
    End Function

    ''' <summary>
    ''' Writes the invoice: stock lines, journal lines, then both header records. A failing
    ''' statement stops the save, shows the error and sets Ok to False.
    ''' </summary>
    Private Sub SS_Save()
        '///////////////////
        On Error GoTo SaveError
        '//////////////////
        Cursor = Cursors.WaitCursor
        Dim SRMoney As String, MoneyName As String, SNumInv As String, SPay As Double
        SRMoney = ""
        MoneyName = ""
        SNumInv = ""
        SPay = 0
        ' j numbers the rows written to each table starting from 1, and it is reset before the
        ' journal lines.
        j = 1
        '//////////////////////////
        SolD.Text = RemoveAccountsBalance(NumRec, NumQ, ACC_D_NumB, Val(SolD.Text))
        SolD.Text = Val(SolD.Text) + Val(Discount.Text)

        '//////////////////////////
        If NumRec = 0 Then
            Read_NumB_Stock_L(NoInv.Text, NumB, "")
            NumRec = Add_Rec_Empty(14, "Stock_L")
        End If
        ' The journal header is handled the same way, giving the NumQ that the ACC_E rows and the
        ' ACC_D update use.
        If NumQ = 0 Then
            Read_NumB_ACC_D(NoInv.Text, ACC_D_NumB, SNumInv)
            NumQ = Add_Rec_Empty(12, "ACC_D")
        End If
        '//////////////////////////
        With DG1
            For R As Integer = 0 To .RowCount - 1
                ' Rows with an empty item name are skipped without taking a number, so filled rows
                ' 0 and 2 are written as Num 1 and 2. Val turns any non-numeric quantity, price or
                ' total into 0.
                If .Item(0, R).Value <> "" Then
                    Data_Insert("Stock_M", "[Number], [Num], [Name], [Qty], [UPrice], [Total], [Note]", _
                                NumRec & ", " & j & ", '" & SqlStr(.Item(0, R).Value) & "', " & Val(.Item(1, R).Value) & ", " & Val(.Item(2, R).Value) & ", " & Val(.Item(4, R).Value) & ", '" & SqlStr(.Item(3, R).Value) & "'")
                    j = j + 1
                End If
            Next
        End With
        '////////////////
        j = 1
        With DG2
            For R As Integer = 0 To .RowCount - 1
                If .Item(2, R).Value <> "" Then
                    ' DS.Clear at the end of each row empties the tables, so account rows from an
                    ' earlier journal line do not remain here.
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlStr(.Item(2, R).Value) & "'", "ACC_A", DS)
                    If DS.Tables("ACC_A").Rows.Count > 0 Then
                        ' Column 9 becomes this invoice's NumRec when column 5 holds text, and 0
                        ' otherwise; columns 5 and 9 are written as SNumDoc and NumDoc.
                        If Trim(.Item(5, R).Value) = "" Then .Item(9, R).Value = 0
                        If Trim(.Item(5, R).Value) <> "" Then .Item(9, R).Value = NumRec
                        ' A line with no currency, or with the invoice's currency, takes the
                        ' invoice's rate, currency and RMoney, and that RMoney is written back to
                        ' hidden column 8. Any other currency uses the line's own values in
                        ' columns 6 to 8.
                        If .Item(6, R).Value = "" Or .Item(6, R).Value = SMoney.Text Then
                            SPay = SolM.Text
                            MoneyName = SMoney.Text
                            SRMoney = RMoney.Text
                            .Item(8, R).Value = SRMoney
                        Else
                            SPay = .Item(7, R).Value
                            MoneyName = .Item(6, R).Value
                            SRMoney = .Item(8, R).Value
                        End If
                        If SRMoney = "" Then
                            ' If the currency still has no RMoney, it is read from ACC_Y. If no
                            ' row matches, Rows(0) raises an error that jumps to SaveError.
                            Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SqlStr(MoneyName) & "'", "ACC_Y", DS)
                            SRMoney = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                        End If
                        ' Only the line for the invoice's own account carries the customer's
                        ' number, code and name; every other line stores 0 and empty strings in
                        ' those columns.
                        If DS.Tables("ACC_A").Rows(0).Item("Code").ToString = SCode.Text Then
                            Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", _
                            NumQ & ", " & j & ", '" & SqlStr(MoneyName) & "', '" & SqlStr(SRMoney) & "', " & SPay & ", " & DS.Tables("ACC_A").Rows(0).Item("Number").ToString & ", '" & SqlStr(DS.Tables("ACC_A").Rows(0).Item("Code").ToString) & "', '" & SqlStr(DS.Tables("ACC_A").Rows(0).Item("Name").ToString) & "', " & Val(.Item(0, R).Value) & ", " & Val(.Item(1, R).Value) & ", '" & SqlStr(.Item(4, R).Value) & "', " & Change_To_String(False) & ", 'فواتير مواد', " & Val(.Item(10, R).Value) & ", '" & SqlStr(.Item(5, R).Value) & "', " & Val(.Item(9, R).Value) & ", 0, " & NCustomer & ", '" & SqlStr(CCode.Text) & "', '" & SqlStr(Customer.Text) & "', '" & Format(SDate.Value, S_Date) & "'")
                        Else
                            Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", _
                            NumQ & ", " & j & ", '" & SqlStr(MoneyName) & "', '" & SqlStr(SRMoney) & "', " & SPay & ", " & DS.Tables("ACC_A").Rows(0).Item("Number").ToString & ", '" & SqlStr(DS.Tables("ACC_A").Rows(0).Item("Code").ToString) & "', '" & SqlStr(DS.Tables("ACC_A").Rows(0).Item("Name").ToString) & "', " & Val(.Item(0, R).Value) & ", " & Val(.Item(1, R).Value) & ", '" & SqlStr(.Item(4, R).Value) & "', " & Change_To_String(False) & ", 'فواتير مواد', " & Val(.Item(10, R).Value) & ", '" & SqlStr(.Item(5, R).Value) & "', " & Val(.Item(9, R).Value) & ", 0, 0, '', '', '" & Format(SDate.Value, S_Date) & "'")
                        End If


                        ' Posting runs only when Send is True. The amount is Maden when it is
                        ' non-zero and Daen otherwise, and True or False tells which side it is;
                        ' for example, Maden 0 and Daen 150 call Make_HR with 150 and False.
                        If Send = True Then
                            '/////////
                            If DS.Tables("ACC_A").Rows(0).Item("Code").ToString = SCode.Text And NCustomer <> 0 Then
                                If Val(.Item(0, R).Value) <> 0 Then
                                    Make_HR_A(Val(.Item(0, R).Value), SPay, MoneyName, True, CCode.Text, NumQ, SDate.Value)
                                Else
                                    Make_HR_A(Val(.Item(1, R).Value), SPay, MoneyName, False, CCode.Text, NumQ, SDate.Value)
                                End If
                            End If
                            '/////////
                            If Val(.Item(0, R).Value) <> 0 Then
                                ' A negative result only shows a warning with the account's code
                                ' and name, and the save goes on.
                                If Make_HR(Val(.Item(0, R).Value), SPay, MoneyName, True, .Item(2, R).Value, NumQ, SDate.Value) < 0 Then
                                    MsgBox("تجاوز الحساب " & .Item(2, R).Value & " - " & .Item(3, R).Value & " اعتماده المخصص", MsgBoxStyle.Exclamation, STitle)
                                End If
                            Else
                                If Make_HR(Val(.Item(1, R).Value), SPay, MoneyName, False, .Item(2, R).Value, NumQ, SDate.Value) < 0 Then
                                    MsgBox("تجاوز الحساب " & .Item(2, R).Value & " - " & .Item(3, R).Value & " اعتماده المخصص", MsgBoxStyle.Exclamation, STitle)
                                End If
                            End If
                        End If
                    End If
                    j = j + 1
                    DS.Clear()
                End If
            Next
        End With
        '/////////////////
        If Send = True Then
            ' SRMoney is reused here as the posting status text, stored in SSend and, through
            ' To_English, in SSendE.
            SRMoney = "مرحل"
        Else
            SRMoney = "غير مرحل"
        End If

        '/////////////////////////////////
        Data_UpDate("ACC_D", "[NumB] = " & ACC_D_NumB & ", [Date] = '" & Format(SDate.Value, S_Date) & "', [NumRec] = '" & SqlStr(NumInv.Text) & "', [NumInv] = " & NumRec & ", [Code] = 9, [NoInv] = '" & SqlStr(NoInv.Text) & "', [NoInvE] = '" & SqlStr(To_English(NoInv.Text)) & "', [Maden] = " & Val(Maden.Text) & ", [Daen] = " & Val(Daen.Text) & ", [Betwen] = " & Val(Betwen.Text) & ", [Money] = '" & SqlStr(SMoney.Text) & "', [RMoney] = '" & SqlStr(RMoney.Text) & "', [SolM] = " & Val(SolM.Text) & ", [Note] = '" & SqlStr(Note.Text) & "', [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(Send) & ", [SSend] = '" & SRMoney & "', [SSendE] = '" & To_English(SRMoney) & "', [UserName] = '" & SqlStr(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumQ)
        Data_UpDate("Stock_L", "[NumB] = " & NumB & ", [Date] = '" & Format(SDate.Value, S_Date) & "', [NumInv] = '" & SqlStr(NumInv.Text) & "', [NumRec] = " & NumQ & ", [NoInv] = '" & SqlStr(NoInv.Text) & "', [NoInvE] = '" & SqlStr(To_English(NoInv.Text)) & "', [Total] = " & Val(Total.Text) & ", [SolNet] = " & Val(SolNet.Text) & ", [SolH] = " & Val(SolH.Text) & ", [SolD] = " & Val(SolD.Text) & ", [Discount] = " & Val(Discount.Text) & ", [Money] = '" & SqlStr(SMoney.Text) & "', [RMoney] = '" & SqlStr(RMoney.Text) & "', [SolM] = " & Val(SolM.Text) & ", [NumCode] = " & NumCode & ", [Code] = '" & SqlStr(SCode.Text) & "', [Name] = '" & SqlStr(SName.Text) & "', [NCustomer] = " & NCustomer & ", [CCode] = '" & SqlStr(CCode.Text) & "', [Customer] = '" & SqlStr(Customer.Text) & "', [Note] = '" & SqlStr(Note.Text) & "', [SalesMan] = '" & SqlStr(SalesMan.Text) & "', [Audit] = " & Change_To_String(Audit.Checked) & ", [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(Send) & ", [SSend] = '" & SRMoney & "', [SSendE] = '" & To_English(SRMoney) & "', [UserName] = '" & SqlStr(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)
        '////////////////////////////////

        Majed()
        Cursor = Cursors.Default

        Text = "فاتورة موجزة / " & Users_UserName & " - " & NumB
        Exit Sub
' Rows inserted before the failing statement are not removed here; setting Ok to False tells
' S_Save to stop.
SaveError:
        Cursor = Cursors.Default
        Ok = False
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
    End Sub

    Private Sub S_Save(ByVal IsRef As Boolean)
        '///////////////////
        On Error Resume Next
        '//////////////////
        Open_Net()

        ' Both grids are summed before the checks so that Betwen reflects the current lines.
        SumNumbers(1, False)
        SumNumbers(2, True)

        If NumCode = 0 Then
            MsgBox("لا تستطيع التخزين والترحيل دون إدخال الحساب", MsgBoxStyle.Exclamation, STitle)
            Ok = False
            SCode.Focus()
        Else
            If Val(Betwen.Text) <> 0 Then
                MsgBox("لا تستطيع التخزين والترحيل دون مساواة المجاميع", MsgBoxStyle.Exclamation, STitle)
                Ok = False
                DG2.Focus()
            Else
                ' A blank invoice number skips Is_Older. Otherwise Is_Older decides Ok, and a
                ' False result leads to the renumbering branch below.
                If Trim(NumInv.Text) = "" Then
                    Ok = True
                Else
                    Is_Older()
                End If

                If Ok = True Then

                    ' The user is asked only without Users_Check(12) and when the invoice is not
                    ' yet posted; otherwise Send is forced to True. Without Users_Check(37), i =
                    ' 7, which equals MsgBoxResult.No, so Send becomes False.
                    If Users_Check(12) = False And Send = False Then
                        If Users_Check(37) = True Then
                            ' OkCancel (1) Or AbortRetryIgnore (2) gives 3, the YesNoCancel button
                            ' set, so the answer is Yes, No or Cancel.
                            i = MsgBox("هل تريد ترحيل الفاتورة ؟", MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, STitle)
                        Else
                            i = 7
                        End If
                        If i = MsgBoxResult.Cancel Then
                            Ok = False
                            Close_Net()
                            Exit Sub
                        End If
                        If i = MsgBoxResult.Yes Then Send = True Else Send = False
                    Else
                        Send = True
                    End If

                    If Ok = True Then
                        SS_Save()
                        If Ok = False Then
                            Close_Net()
                            Exit Sub
                        End If

                        Majed()

                        MSolM = Val(SolM.Text)
                        Is_Save(13) = True
                        NumInv.Focus()

                        If IsRef Then
                            Ref(1)
                            Ref(2)
                        End If
                    End If
                Else
                    MsgBox("رقم الفاتورة المدخل موجود مسبقاً ، سيتم تغييره أوتوماتيكياً ، قم بالحفظ من جديد", MsgBoxStyle.Exclamation, STitle)
                    ' A new number is read into NumB using the entered text, and setting Ok to
                    ' False makes the user save again.
                    Read_NumB_Stock_L(NoInv.Text, NumB, NumInv.Text)
                    NumInv.Focus()
                    Ok = False
                End If
            End If
        End If
        ' Closes the connection opened at the start; the early exits close it themselves.
        Close_Net()
    End Sub

    Private Sub Majed()
        On Error Resume Next
        ' Without that permission, a saved invoice stays editable for Users_ACC_T_Num3 days
        ' counting from its date. With a value of 3 and a date of the 10th, NewDate is the 12th,
        ' so from the 13th New_Edit(13) turns False.
        If Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = False And New_Edit(13) = True And Val(Users_ACC_T_Num3) > 0 Then
            Dim NewDate As Date = SDate.Value
            NewDate = DateAdd("D", Val(Users_ACC_T_Num3) - 1, NewDate)
            If Now.Date > NewDate Then New_Edit(13) = False
        End If

        CmdSave.Enabled = New_Edit(13)
        Audit.Enabled = Users_CheckL(130)
        CmdNew.Enabled = Users_CheckL(123)
        CmdPrint.Enabled = Users_CheckL(125)
        SP.Visible = Users_CheckL(126)
        CmdMaster.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        EditAC.Enabled = Users_CheckL(2)
        MoveAC.Enabled = Users_CheckL(153)
        EditCustomer.Enabled = Users_CheckL(2)

        EditCustomer.Enabled = Users_CheckL(12)

        ' These checks come after the permission settings, so a missing header disables Print and
        ' Master whatever the permissions say.
        If NumRec = 0 Then
            CmdPrint.Enabled = False
        End If

        If NumQ = 0 Then
            CmdMaster.Enabled = False
        End If
    End Sub

    Private Sub Sum_Qty(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG1
            '//////////////
            If .Item(0, Row).Value <> "" Then
                ' Editing the total in column 4 with a non-zero quantity derives the unit price: a
                ' total of 10 over a quantity of 4 gives 2.5. Any other edit, or a zero quantity,
                ' recomputes the total as quantity times price, so a quantity of 0 gives a total
                ' of 0.
                If Col = 4 And Val(.Item(1, Row).Value) <> 0 Then
                    .Item(2, Row).Value = Round(Val(.Item(4, Row).Value) / Val(.Item(1, Row).Value), Users_Digits)
                Else
                    .Item(4, Row).Value = Round(Val(.Item(1, Row).Value) * Val(.Item(2, Row).Value), Users_Digits)
                End If

                SumNumbers(1, False)
                SumNumbers(2, False)
            End If
        End With
    End Sub

End Class
