' Validates and saves the form's entry, then sets which buttons are enabled, and recalculates grid
' rows as they are edited. S_Save calls Open_Net and calls Close_Net on every exit path. In
' between it recomputes totals and runs the checks, the optional confirmation and SS_Save. After a
' successful save it calls Majed and optionally Ref. Sum_Qty recomputes one row of DG1 and then
' refreshes the same totals that S_Save validates.
Partial Public Class FrmSNE2
    Inherits System.Windows.Forms.Form

    Private Sub S_Save(ByVal IsRef As Boolean)
        On Error Resume Next
        Call Open_Net()
        ' Totals are recomputed first so NumCode and Betwen reflect the current grid before they
        ' are checked.
        SumNumbers(1, False)
        SumNumbers(2, True)
        If NumCode = 0 Then
            MsgBox("You cannot save, without the account entry", vbExclamation, STitle)
            Ok = False : SCode.Focus()
        ElseIf Val(Betwen.Text) <> 0 Then
            MsgBox("You cannot save, without equality total", vbExclamation, STitle)
            Ok = False : DG2.Focus()
        Else
            ' A blank number skips the duplicate check. Otherwise Ok is read right after Is_Older,
            ' so Is_Older is relied on to set it.
            If Trim(NumInv.Text) = "" Then Ok = True Else Is_Older()
            If Ok = True Then
                If Users_Check(12) = False And Send = False Then
                    If Users_Check(37) = True Then 'With Confirmation
                        ' Style 35 is Yes/No/Cancel with a question icon. Yes returns 6 and sets
                        ' Send, No returns 7, and Cancel returns 2 and aborts without saving.
                        i = MsgBox("Do you want to confirm invoice ?", 35, STitle)
                    Else 'Without Confirmation
                        i = 7
                    End If
                    If i = 2 Then Ok = False : Close_Net() : Exit Sub
                    If i = 6 Then Send = True Else Send = False
                Else
                    Send = True
                End If
                If Ok = True Then
                    ' Err is cleared first so that, under On Error Resume Next, Err.Number
                    ' reflects only SS_Save.
                    Err.Clear() : SS_Save()
                    If Err.Number <> 0 Then Ok = False : MsgBox(Err.Description, vbCritical, STitle) : Close_Net() : Exit Sub
                    Call Majed() : MSolM = Val(SolM.Text)
                    Is_Save(18) = True : NumInv.Focus()
                    If IsRef = True Then
                        Call Ref(1) : Call Ref(2)
                    End If
                End If
            Else
                MsgBox("Invoice number entry already exists, will be changed automatically, save again !", 48, STitle)

                Read_NumB_Stock_F(CStr(CodeInv), NumB, NumInv.Text)
                NumInv.Focus() : Ok = False
            End If
        End If

        Call Close_Net()
    End Sub

    Private Sub Majed()
        On Error Resume Next
        Dim Da As Date
        If Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = False And _
            New_Edit(18) = True And Val(Users_ACC_T_Num3) > 0 Then
            Da = SDate.Value
            ' For example, with a limit of 3 and SDate on the 1st, Da becomes the 3rd, so saving
            ' is disabled from the 4th onward.
            Da = DateAdd("D", Val(Users_ACC_T_Num3) - 1, Da)
            If Now.Date > Da Then New_Edit(18) = False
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
        If NumRec = 0 Then CmdPrint.Enabled = False
        If NumQ = 0 Then CmdMaster.Enabled = False
    End Sub

    Private Sub Sum_Qty(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG1
            If .Item(2, Row).Value <> "" Then
                If Col = 13 And Val(.Item(8, Row).Value) <> 0 Then
                    ' When column 13 is edited, the price is derived from it: 50 / quantity 4
                    ' gives 12.5.
                    .Item(12, Row).Value = Math.Round(Val(.Item(13, Row).Value) / Val(.Item(8, Row).Value), Users_Digits)
                Else
                    ' Otherwise the total is quantity times price, for example 4 * 12.5 = 50. If
                    ' column 10 is visible, it is reduced by that percentage, so 10 gives 45.
                    .Item(13, Row).Value = Math.Round(Val(.Item(8, Row).Value) * Val(.Item(12, Row).Value), Users_Digits)
                    If .Item(10, Row).Visible = True Then
                        .Item(13, Row).Value = Math.Round(Val(.Item(13, Row).Value) - Val(.Item(13, Row).Value) * Val(.Item(10, Row).Value) / 100, Users_Digits)
                    End If
                End If
                If Users_Check(19) = True Then Call Add_Free_Item(NumRec, DG1, SCode.Text)
                SumNumbers(1, False)
                SumNumbers(2, False)
            End If
        End With
    End Sub

End Class
