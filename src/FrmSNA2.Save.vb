' Saves the invoice and then resets the form's commands. S_Save recomputes both grids' totals and
' refuses to continue without an account or with unequal debit and credit. When permissions allow,
' it asks whether to post, then calls SS_Save, Majed, and optionally Ref for both grids. Sum_Qty
' recalculates one edited DG1 line and then the totals.
Partial Public Class FrmSNA2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Any error inside this routine, except one from the save step, is ignored and execution
    ''' continues, so each early exit must close the connection itself.
    ''' </summary>
    Private Sub S_Save(ByVal IsRef As Boolean)
        On Error Resume Next
        Call Open_Net()
        ' Totals are recomputed first so Betwen reflects the grids; the True flag makes the DG2
        ' pass count only rows that have a code.
        Call SumNumbers(1, False)
        Call SumNumbers(2, True)
        If NumCode = 0 Then
            MsgBox("لا تستطيع التخزين والترحيل دون إدخال الحساب", MsgBoxStyle.Exclamation, STitle)
            Ok = False
            SCode.Focus()
            Call Close_Net()
            Exit Sub
        End If
        If Val(Betwen.Text) <> 0 Then
            MsgBox("لا تستطيع التخزين والترحيل دون مساواة المجاميع", MsgBoxStyle.Exclamation, STitle)
            Ok = False
            DG2.Focus()
            Call Close_Net()
            Exit Sub
        End If
        ' An empty invoice number proceeds directly. Otherwise, Ok as left after Is_Older chooses
        ' between saving and the duplicate-number branch.
        If Trim(NumInv.Text) = "" Then
            Ok = True
        Else
            Call Is_Older()
        End If
        If Ok = True Then
            ' With permission 12 missing and Send unset, permission 37 shows Yes/No/Cancel;
            ' without 37 the answer counts as No. Permission 12 forces Send.
            If Users_Check(12) = False And Send = False Then
                If Users_Check(37) Then
                    i = MsgBox("هل تريد ترحيل الفاتورة ؟", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
                Else
                    i = MsgBoxResult.No
                End If
                If i = MsgBoxResult.Cancel Then
                    Ok = False
                    Call Close_Net()
                    Exit Sub
                ElseIf i = MsgBoxResult.Yes Then
                    Send = True
                Else
                    Send = False
                End If
            ElseIf Users_Check(12) = True Then
                Send = True
            End If
            If Ok = True Then
                ' Clearing Err here means a nonzero Err.Number afterwards was raised inside
                ' SS_Save, not by an earlier skipped statement.
                Err.Clear()
                Call SS_Save()
                If Err.Number <> 0 Then
                    MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
                    Ok = False
                    Call Close_Net()
                    Exit Sub
                End If
                Call Majed()
                MSolM = Val(SolM.Text)
                Is_Save(18) = True
                NumInv.Focus()
                If IsRef Then
                    Call Ref(1)
                    Call Ref(2)
                End If
            End If
        Else
            MsgBox("رقم الفاتورة المدخل موجود مسبقاً ، سيتم تغييره أوتوماتيكياً ، قم بالحفظ من جديد", MsgBoxStyle.Exclamation, STitle)
            Call Read_NumB_Stock_F(CStr(CodeInv), NumB, NumInv.Text)
            NumInv.Focus()
            Ok = False
        End If
        Call Close_Net()
    End Sub

    ''' <summary>
    ''' Without Can_Sell_Price_Less_BuyPrice and with Users_ACC_T_Num3 = N above zero, editing lasts
    ''' N days counting the invoice day. For example, N = 3 on day 1 allows saving through day 3.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next
        If Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = False And New_Edit(18) = True And Val(Users_ACC_T_Num3) > 0 Then
            Dim d As Date = SDate.Value
            d = DateAdd("D", Val(Users_ACC_T_Num3) - 1, d)
            If Now.Date > d Then
                New_Edit(18) = False
            End If
        End If
        CmdSave.Enabled = New_Edit(18)
        Audit.Enabled = Users_CheckL(110)
        CmdNew.Enabled = Users_CheckL(103)
        CmdPrint.Enabled = Users_CheckL(105)
        CmdMaster.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        EditAC.Enabled = Users_CheckL(2)
        Edit_E.Enabled = Users_CheckL(12)
        Move_E.Enabled = Users_CheckL(161)
        MoveAC.Enabled = Users_CheckL(153)
        EditCustomer.Enabled = Users_CheckL(2)
        EditCustomer.Enabled = Users_CheckL(12)
        ' These run after the permission lines, so a zero record number disables the command
        ' regardless of permission.
        If NumRec = 0 Then
            CmdPrint.Enabled = False
        End If
        If NumQ = 0 Then
            CmdMaster.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Rows without a code are ignored. Editing the total with a nonzero quantity derives the
    ''' price: total 9 with quantity 4 gives 2.25. Otherwise the total is quantity times price, less
    ''' the column 10 discount when visible: 4 × 2.5 = 10, less 10%, gives 9.
    ''' </summary>
    Private Sub Sum_Qty(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG1
            If .Item(2, Row).Value <> "" Then
                If Col = 13 And Val(.Item(8, Row).Value) <> 0 Then
                    .Item(12, Row).Value = Math.Round(Val(.Item(13, Row).Value) / Val(.Item(8, Row).Value), Users_Digits)
                Else
                    .Item(13, Row).Value = Math.Round(Val(.Item(8, Row).Value) * Val(.Item(12, Row).Value), Users_Digits)
                    If .Item(10, Row).Visible = True Then
                        .Item(13, Row).Value = Math.Round(Val(.Item(13, Row).Value) - Val(.Item(13, Row).Value) * Val(.Item(10, Row).Value) / 100, Users_Digits)
                    End If
                End If
                If Users_Check(19) Then Call Add_Free_Item(NumRec, DG1, SCode.Text)
                Call SumNumbers(1, False)
                Call SumNumbers(2, False)
            End If
        End With
    End Sub

End Class
