' Works the three item grids DG1, DG2 and DG3 on this card form: it keeps each row's quantity,
' unit cost and total consistent, sums each grid into its total, quantity and line-count boxes,
' and handles the per-grid insert, copy, cut, paste, delete and find buttons. Every edit that
' changes a grid's figures ends by calling SumNumbers for that grid. SumNumbers uses the shared
' dano flag so that it does not re-enter itself. S_Save recomputes all three sums before saving.
' It checks the card number through the shared Ok flag, decides Send, and then calls SS_Save and
' Majed to reset the buttons.
Partial Public Class FrmSNE3
    Inherits System.Windows.Forms.Form

    '//Save invoice in data
    Private Sub S_Save(ByVal IsRef As Boolean)
        ' Errors are swallowed throughout, so the save result is judged only by the Ok flag and
        ' the Err.Number check after SS_Save. Open_Net is paired with Close_Net on every exit path
        ' below.
        On Error Resume Next
        Open_Net()
        ' Totals are rebuilt from the grids before saving, so the stored sums match the rows even
        ' if an edit event did not refresh them.
        SumNumbers(1)
        SumNumbers(2)
        SumNumbers(3)

        'Check Invoice is Avaliable
        If Trim(NumInv.Text) = "" Then
            ' A blank card number needs no clash check. Otherwise Is_Older decides Ok, and the
            ' Else branch further down treats a False result as a number that already exists.
            Ok = True
        Else
            Is_Older()
        End If

        If Ok Then
            ' Asking is skipped when Users_Check(12) is true, when Send is already set, or when
            ' NoInv reads "Produce Sample". In those cases the card is saved with Send forced to
            ' True.
            If Not Users_Check(12) And Not Send And Not NoInv.Text = "Produce Sample" Then 'Not Save and Send invoice
                If Users_Check(37) Then
                    i = MsgBox("Do you want to confirm card ?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, STitle)
                Else
                    ' Without Users_Check(37) no prompt is shown, and the result counts as No, so
                    ' the card is saved unsent.
                    i = MsgBoxResult.No
                End If
                If i = MsgBoxResult.Cancel Then
                    ' Cancel aborts the whole save and leaves Ok False for any caller that reads
                    ' it afterwards.
                    Ok = False
                    Close_Net()
                    Exit Sub
                ElseIf i = MsgBoxResult.Yes Then
                    Send = True
                Else
                    Send = False
                End If
            Else 'Send invoice
                Send = True
            End If

            If Ok Then
                ' Clearing first stops an error swallowed earlier in this method from being taken
                ' as a failure of SS_Save.
                Err.Clear()
                SS_Save()
                If Err.Number <> 0 Then
                    Ok = False
                    MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
                    Close_Net()
                    Exit Sub
                End If
                ' Majed runs only after a successful save, so the button states reflect the saved
                ' card.
                Majed()
                Is_Save(15) = True 'For Save button

                NumInv.Focus()
                ' IsRef lets the caller choose whether all three grids are refreshed through Ref
                ' after saving.
                If IsRef Then
                    Ref(1)
                    Ref(2)
                    Ref(3)
                End If
            End If
        Else
            MsgBox("Card number entry already exists, will be changed automatically, save again !", MsgBoxStyle.Exclamation, STitle)
            ' The card number is re-read into NumInv, and the user must press save again; nothing
            ' is written on this path.
            Read_NumB_Stock_F(NoInv.Text, NumB, NumInv.Text)
            NumInv.Focus()
            Ok = False
        End If

        Close_Net()
    End Sub

    '//Add user button control
    Private Sub Majed()
        On Error Resume Next

        ' The Can_Sell_Price_Less_BuyPrice check and a positive Users_ACC_T_Num3 limit how long a
        ' card stays editable. For example, if SDate is day 10 and the limit is 3, the cut-off is
        ' day 12, so from day 13 on New_Edit(15) is cleared and the save button below is disabled.
        If Not Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) And New_Edit(15) And Val(Users_ACC_T_Num3) > 0 Then
            Dim SD As Date = SDate.Value
            SD = DateAdd("D", Val(Users_ACC_T_Num3) - 1, SD)

            If Now.Date > SD Then
                New_Edit(15) = False
            End If
        End If

        CmdMaster.Enabled = True
        ' The save button follows New_Edit(15), so the date cut-off above takes effect here.
        CmdSave.Enabled = New_Edit(15)
        Audit.Enabled = Users_CheckL(90)
        CmdNew.Enabled = Users_CheckL(83)
        CmdMake.Enabled = Users_CheckL(83)
        CmdPrint.Enabled = Users_CheckL(85)
        SP.Visible = Users_CheckL(86)
        Edit_E.Enabled = Users_CheckL(12)

        Move_E.Enabled = Users_CheckL(161)

        ' With NumRec at 0, printing is always disabled.
        If NumRec = 0 Then CmdPrint.Enabled = False

        ' CmdMaster stays enabled with NumRec at 0 only when NoInv holds that exact label.
        If Not NoInv.Text = "تصحيح" And NumRec = 0 Then
            CmdMaster.Enabled = False
        End If
    End Sub

    '//QTY * UCost = Total Order
    Private Sub Sum_Qty(ByVal Index As Integer, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        ' Columns 8, 10 and 11 hold quantity, unit cost and line total, and each branch applies
        ' the same rule to its own grid. Rows with an empty column 2 are ignored.
        If Index = 1 Then 'New Order
            With DG1
                If .Item(2, Row).Value <> "" Then
                    ' Editing the total with a nonzero quantity back-solves the unit cost. For
                    ' example, total 10 and quantity 4 with Users_Digits of 2 gives 2.5. Any other
                    ' edit, or a zero quantity, recomputes the total as quantity times unit cost.
                    If Col = 11 And Val(.Item(8, Row).Value) <> 0 Then
                        .Item(10, Row).Value = Math.Round(Val(.Item(11, Row).Value) / Val(.Item(8, Row).Value), Users_Digits)
                    Else
                        .Item(11, Row).Value = Math.Round(Val(.Item(8, Row).Value) * Val(.Item(10, Row).Value), Users_Digits)
                    End If

                    '//Sum Numbers 
                    SumNumbers(1)
                End If
            End With
        ElseIf Index = 2 Then
            With DG2
                If .Item(2, Row).Value <> "" Then
                    If Col = 11 And Val(.Item(8, Row).Value) <> 0 Then
                        .Item(10, Row).Value = Math.Round(Val(.Item(11, Row).Value) / Val(.Item(8, Row).Value), Users_Digits)
                    Else
                        .Item(11, Row).Value = Math.Round(Val(.Item(8, Row).Value) * Val(.Item(10, Row).Value), Users_Digits)
                    End If

                    '//Sum Numbers 
                    SumNumbers(2)
                End If
            End With
        ElseIf Index = 3 Then
            With DG3
                If .Item(2, Row).Value <> "" Then
                    If Col = 11 And Val(.Item(8, Row).Value) <> 0 Then
                        .Item(10, Row).Value = Math.Round(Val(.Item(11, Row).Value) / Val(.Item(8, Row).Value), Users_Digits)
                    Else
                        .Item(11, Row).Value = Math.Round(Val(.Item(8, Row).Value) * Val(.Item(10, Row).Value), Users_Digits)
                    End If

                    '//Sum Numbers 
                    SumNumbers(3)
                End If
            End With
        End If
    End Sub

    '//Sum Numbers 
    Private Sub SumNumbers(ByVal Index As Integer)
        On Error Resume Next

        ' dano works as a re-entry guard. While it is False, any nested call, such as one raised
        ' by the cell and text changes made here, returns at once. It is set back to True at the
        ' end, even after a swallowed error.
        If Not dano Then Exit Sub
        dano = False

        Dim X, Y, Z As Integer
        If Index = 1 Then
            ' The boxes are reset and then accumulated through Val of their own text, so a
            ' non-numeric cell adds 0.
            Total1.Text = 0
            SumNum1.Text = 0
            SumLines1.Text = 0

            With DG1
                If .RowCount > 0 Then
                    For Y = 0 To .RowCount - 1
                        Total1.Text = Val(Total1.Text) + Val(.Item(11, Y).Value)
                        SumNum1.Text = Val(SumNum1.Text) + Val(.Item(8, Y).Value)

                        ' Only rows with a non-empty column 2 are counted as lines, while the
                        ' quantity and total sums take every row.
                        If .Item(2, Y).Value <> "" Then SumLines1.Text = Val(SumLines1.Text) + 1

                        ' Row headers are renumbered from 1 on every pass, so the numbering stays
                        ' correct after inserts and deletes.
                        .Rows(Y).HeaderCell.Value = (Y + 1).ToString
                    Next

                    ' Rounding is applied once to the finished sum, not to each row.
                    Total1.Text = Math.Round(Val(Total1.Text), Users_Digits)
                    SumNum1.Text = Math.Round(Val(SumNum1.Text), Users_Digits)
                End If
            End With
        ElseIf Index = 2 Then
            Total2.Text = 0
            SumNum2.Text = 0
            SumLines2.Text = 0

            With DG2
                If .RowCount > 0 Then
                    For X = 0 To .RowCount - 1
                        Total2.Text = Val(Total2.Text) + Val(.Item(11, X).Value)
                        SumNum2.Text = Val(SumNum2.Text) + Val(.Item(8, X).Value)

                        If .Item(2, X).Value <> "" Then SumLines2.Text = Val(SumLines2.Text) + 1

                        .Rows(X).HeaderCell.Value = (X + 1).ToString
                    Next

                    Total2.Text = Math.Round(Val(Total2.Text), Users_Digits)
                    SumNum2.Text = Math.Round(Val(SumNum2.Text), Users_Digits)
                End If
            End With
        ElseIf Index = 3 Then
            ' Grid 3 keeps only a total and a quantity sum here, with no line count.
            Total3.Text = 0
            SumNum3.Text = 0

            With DG3
                If .RowCount > 0 Then
                    For Z = 0 To .RowCount - 1
                        Total3.Text = Val(Total3.Text) + Val(.Item(11, Z).Value)
                        SumNum3.Text = Val(SumNum3.Text) + Val(.Item(8, Z).Value)

                        .Rows(Z).HeaderCell.Value = (Z + 1).ToString
                    Next

                    Total3.Text = Math.Round(Val(Total3.Text), Users_Digits)
                    SumNum3.Text = Math.Round(Val(SumNum3.Text), Users_Digits)
                End If
            End With
        End If
        dano = True
    End Sub

    '//Insert Cell
    Private Sub CmdInsert1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                Handles CmdInsert1.Click
        On Error Resume Next

        With DG1
            ' An empty grid gets its first row at index 0. Otherwise a row is inserted just after
            ' the current row, and the focus moves to it in the same column.
            If .RowCount = 0 Then
                .Rows.Insert(0)
                .CurrentCell = .Rows(0).Cells(0)
            Else
                .Rows.Insert(.CurrentRow.Index + 1)
                .CurrentCell = .Rows(.CurrentRow.Index + 1).Cells(.CurrentCell.ColumnIndex)
            End If
        End With
    End Sub

    Private Sub CmdInsert2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                Handles CmdInsert2.Click
        On Error Resume Next

        With DG2
            If .RowCount = 0 Then
                .Rows.Insert(0)
                .CurrentCell = .Rows(0).Cells(0)
            Else
                .Rows.Insert(.CurrentRow.Index + 1)
                .CurrentCell = .Rows(.CurrentRow.Index + 1).Cells(.CurrentCell.ColumnIndex)
            End If
        End With
    End Sub

    Private Sub CmdInsert3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                Handles CmdInsert3.Click
        On Error Resume Next

        With DG3
            If .RowCount = 0 Then
                .Rows.Insert(0)
                .CurrentCell = .Rows(0).Cells(0)
            Else
                .Rows.Insert(.CurrentRow.Index + 1)
                .CurrentCell = .Rows(.CurrentRow.Index + 1).Cells(.CurrentCell.ColumnIndex)
            End If
        End With
    End Sub

    '///////////////////////////////////////////////////
    '//DataGrid1
    Private Sub CmdCopy1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                               Handles CmdCopy1.Click
        ' Copy, cut and paste are handled by shared helpers. Totals are recomputed only when the
        ' cut or paste helper returns True.
        Cmd_Copy_SN3(DG1, SDate)
    End Sub

    '//Cut Field
    Private Sub CmdCut1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                              Handles CmdCut1.Click
        If Cmd_Cut_SN3(DG1, SDate) Then SumNumbers(1)
    End Sub

    '//Past Field
    Private Sub CmdPast1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                               Handles CmdPast1.Click
        If Cmd_Past_SN3(DG1, True) Then SumNumbers(1)
    End Sub

    '//Del Row
    Private Sub CmdDel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                              Handles CmdDel1.Click
        If DG1.RowCount = 0 Then Exit Sub
        ' Deletion removes the current row only after the user confirms with Yes.
        If MsgBox(LMessage(6), MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, STitle) _
        = MsgBoxResult.Yes Then

            DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
            ' The sums are rebuilt so that the totals and row numbers drop the removed row.
            SumNumbers(1)
            DG1.Focus()
        End If
    End Sub

    '//Search on Datagrid1
    Private Sub CmdFind1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                               Handles CmdFind1.Click
        If DG1.RowCount = 0 Then Exit Sub
        ' SFind keeps the last search text and offers it as the default. An empty answer,
        ' including Cancel, ends the search.
        SFind = InputBox(LMessage(21), STitle, SFind)

        If SFind = "" Then Exit Sub
        Dim j, X As Integer
        ' The search starts in the column after the current cell, so pressing find again moves
        ' past the match just found.
        j = DG1.CurrentCell.ColumnIndex + 1

        Dim H As Integer = DG1.CurrentRow.Index
        For X = H To DG1.RowCount - 1
            For j = j To DG1.ColumnCount - 1
                If Not DG1.Columns(j).Visible Then Continue For
                ' InStr returns the match position, and any nonzero position converts to True.
                ' Only the visible formatted text is compared, and hidden columns are skipped.
                Ok = InStr(DG1.Rows(X).Cells(j).FormattedValue, SFind)
                If Ok Then
                    DG1.CurrentCell = DG1.Rows(X).Cells(j)
                    DG1.Rows(X).Cells(j).Selected = True
                    DG1.Focus()
                    Exit Sub
                End If
            Next j
            j = 0
            ' DoEvents after each row keeps the form responsive while a long grid is scanned.
            Application.DoEvents()
        Next X
    End Sub

    '////////////////////////////////////////////
    '//DataGrid2
    Private Sub CmdCopy2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                               Handles CmdCopy2.Click
        Cmd_Copy_SN3(DG2, SDate)
    End Sub

    '//Cut Field
    Private Sub CmdCut2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                              Handles CmdCut2.Click
        If Cmd_Cut_SN3(DG2, SDate) Then SumNumbers(2)
    End Sub

    '//Past Field
    Private Sub CmdPast2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                               Handles CmdPast2.Click
        If Cmd_Past_SN3(DG2, True) Then SumNumbers(2)
    End Sub

    '//Del Row
    Private Sub CmdDel2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                              Handles CmdDel2.Click
        If DG2.RowCount = 0 Then Exit Sub

        If MsgBox(LMessage(6), MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, STitle) _
        = MsgBoxResult.Yes Then

            DG2.Rows.RemoveAt(DG2.CurrentRow.Index)
            SumNumbers(2)
            DG2.Focus()
        End If
    End Sub

    '//Search on Datagrid2
    Private Sub CmdFind2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                               Handles CmdFind2.Click
        If DG2.RowCount = 0 Then Exit Sub
        SFind = InputBox(LMessage(21), STitle, SFind)

        If SFind = "" Then Exit Sub
        Dim j, X As Integer
        ' This is the same forward search as on DG1: it starts after the current cell, moves row
        ' by row through the visible columns, and stops at the first match.
        j = DG2.CurrentCell.ColumnIndex + 1

        Dim H As Integer = DG2.CurrentRow.Index
        For X = H To DG2.RowCount - 1
            For j = j To DG2.ColumnCount - 1
                If Not DG2.Columns(j).Visible Then Continue For
                Ok = InStr(DG2.Rows(X).Cells(j).FormattedValue, SFind)
                If Ok Then
                    DG2.CurrentCell = DG2.Rows(X).Cells(j)
                    DG2.Rows(X).Cells(j).Selected = True
                    DG2.Focus()
                    Exit Sub
                End If
            Next j
            j = 0
            Application.DoEvents()
        Next X
    End Sub

    '//////////////////////////////////////////////
    '//DataGrid3

    Private Sub CmdCopy3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                               Handles CmdCopy3.Click
        Cmd_Copy_SN3(DG3, SDate)
    End Sub

    '//Cut Field
    Private Sub CmdCut3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                              Handles CmdCut3.Click
        If Cmd_Cut_SN3(DG3, SDate) Then SumNumbers(3)
    End Sub

    '//Past Field
    Private Sub CmdPast3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                               Handles CmdPast3.Click
        If Cmd_Past_SN3(DG3, True) Then SumNumbers(3)
    End Sub

    '//Del Row
    Private Sub CmdDel3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                              Handles CmdDel3.Click
        If DG3.RowCount = 0 Then Exit Sub

        If MsgBox(LMessage(6), MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, STitle) _
        = MsgBoxResult.Yes Then

            DG3.Rows.RemoveAt(DG3.CurrentRow.Index)
            SumNumbers(3)
            DG3.Focus()
        End If
    End Sub

    '//Search on Datagrid3
    Private Sub CmdFind3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                               Handles CmdFind3.Click
        If DG3.RowCount = 0 Then Exit Sub
        SFind = InputBox(LMessage(21), STitle, SFind)

        If SFind = "" Then Exit Sub
        Dim j, X As Integer
        ' This is the same forward search as on DG1, applied to DG3.
        j = DG3.CurrentCell.ColumnIndex + 1

        Dim H As Integer = DG3.CurrentRow.Index
        For X = H To DG3.RowCount - 1
            For j = j To DG3.ColumnCount - 1
                If Not DG3.Columns(j).Visible Then Continue For
                Ok = InStr(DG3.Rows(X).Cells(j).FormattedValue, SFind)
                If Ok Then
                    DG3.CurrentCell = DG3.Rows(X).Cells(j)
                    DG3.Rows(X).Cells(j).Selected = True
                    DG3.Focus()
                    Exit Sub
                End If
            Next j
            j = 0
            Application.DoEvents()
        Next X
    End Sub

    '//QTY * QtyPU
    Private Sub CmdQty1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                             Handles CmdQty1.Click
        On Error Resume Next

        If DG1.RowCount > 0 Then
            ' The multiplier is read through Val, so a zero, blank or non-numeric answer ends the
            ' routine without changing anything.
            j = Val(InputBox(LMessage(23), STitle, "1"))
            If j = 0 Then Exit Sub

            Dim Y, X As Integer

            With DG1
                For Y = 0 To .RowCount - 1
                    ' Rows with zero quantity are left untouched. For example, quantity 2 and unit
                    ' cost 5 with a multiplier of 3 become quantity 6 and total 30.
                    If Val(.Item(8, Y).Value) = 0 Then Continue For

                    .Item(8, Y).Value = Val(.Item(8, Y).Value) * j
                    If Val(.Item(10, Y).Value) <> 0 Then
                        .Item(11, Y).Value = Math.Round(Val(.Item(8, Y).Value) * _
                                             Val(.Item(10, Y).Value), Users_Digits)
                    Else
                        ' When the unit cost is zero, the existing total is kept, and the unit
                        ' cost is back-solved from it against the new quantity.
                        If Val(.Item(8, Y).Value) <> 0 Then
                            .Item(10, Y).Value = Math.Round(Val(.Item(11, Y).Value) / _
                                                 Val(.Item(8, Y).Value), Users_Digits)
                        End If
                    End If
                Next Y
            End With

            ' The same scaling is applied to DG2, so this one button updates both grids 1 and 2,
            ' but not grid 3.
            With DG2
                For X = 0 To .RowCount - 1
                    If Val(.Item(8, X).Value) = 0 Then Continue For

                    .Item(8, X).Value = Val(.Item(8, X).Value) * j
                    If Val(.Item(10, X).Value) <> 0 Then
                        .Item(11, X).Value = Math.Round(Val(.Item(8, X).Value) * _
                                             Val(.Item(10, X).Value), Users_Digits)
                    Else
                        If Val(.Item(8, X).Value) <> 0 Then
                            .Item(10, X).Value = Math.Round(Val(.Item(11, X).Value) / _
                                                 Val(.Item(8, X).Value), Users_Digits)
                        End If
                    End If
                Next X
            End With

            ' Both scaled grids are re-summed so that their totals match the new row values.
            SumNumbers(1)
            SumNumbers(2)
        End If
    End Sub
End Class
