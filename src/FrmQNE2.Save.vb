' Saves a cash voucher and sets the form's buttons afterwards. S_Save runs the checks: the cash
' box account must be set, the voucher number must not clash, and the user may be asked whether to
' confirm (post) the voucher. Only then does it call SS_Save, and then Majed. SS_Save writes the
' ACC_D header, then one ACC_E line per grid row. Where a grid row names an account or sub-account
' code that is not on file, it first creates that code under the nearest parent. It shares
' form-level state with the other methods through NumRec, Send, Ok, i, j and k, and the connection
' is opened before and closed after the whole sequence.
Partial Public Class FrmQNE2
    Inherits System.Windows.Forms.Form

#Region "Save"
    Private Sub SS_Save(ByVal Is_Ref As Boolean)
        ' A failing statement is skipped and the save goes on, but Save_Err marks the save (and the
        ' line being written) as failed. If ACC_Y has no row for the currency, Money keeps the
        ' value set from the header or the grid, and the save is told as failed.
        On Error GoTo Save_Err
        Me.Cursor = Cursors.WaitCursor
        ' k numbers the ACC_E lines of this voucher. It goes up only after a line is inserted, so
        ' skipped rows leave no gaps in Num.
        k = 1
        Dim ACount As Integer
        Dim DT, SSended As String
        Dim Is_Finded, Save_Failed, Line_Failed As Boolean
        Dim Money As String = ""
        Dim MoneyName As String = ""
        DT = ""
        Dim Tax As Double = 0
        Is_Finded = False
        ' Runs with the current NumRec before any new record is taken, so an existing voucher's
        ' balances are removed before its header and lines are rewritten.
        RemoveMasterVouchersBalance(NumRec)
        If NumRec = 0 Then
            ' A new voucher gets its displayed number through i and an empty ACC_D record. The
            ' record number returned by Add_Rec_Empty is the key that the header update below
            ' targets with Where [Number].
            Read_NumB_ACC_D("سند نقدي", i, "")
            NumB.Text = i
            NumRec = Add_Rec_Empty(12, "ACC_D")
        End If
        If Send = False Then
            SSended = "غير مرحل"
        Else
            SSended = "مرحل"
        End If
        ' The header is written as one UPDATE. Val turns a non-numeric box into 0, and SqlText
        ' doubles quotes inside the quoted text values. The posted status is stored both as a flag
        ' and as text in two languages.
        Data_UpDate("ACC_D", "[NoInv] = 'سند نقدي', " & _
                    "[NoInvE] = 'Cash Voucher', " & _
                    "[NumB] = " & Val(NumB.Text) & ", " & _
                    "[Code] = " & 1 & ", " & _
                    "[Date] = '" & Format(SDate.Value, S_Date) & "', " & _
                    "[NumRec] = '" & SqlText(SNumRec.Text) & "', " & _
                    "[Maden] = " & Val(Maden.Text) & ", " & _
                    "[Daen] = " & Val(Daen.Text) & ", " & _
                    "[Betwen] = " & Val(Betwen.Text) & ", " & _
                    "[Money] = '" & SqlText(SMoney.Text) & "', " & _
                    "[RMoney] = '" & SqlText(RMoney.Text) & "', " & _
                    "[SolM] = " & Val(SolM.Text) & ", " & _
                    "[CodeD] = '" & SqlText(CodeD.Text) & "', " & _
                    "[NameD] = '" & SqlText(NameD.Text) & "', " & _
                    "[NumCodeD] = " & NumCodeD & ", " & _
                    "[Note] = '" & SqlText(Note.Text) & "', " & _
                    "[SP] = " & Change_To_String(SP.Checked) & ", " & _
                    "[Audit] = " & Change_To_String(Audit.Checked) & ", " & _
                    "[Send] = " & Change_To_String(Send) & ", " & _
                    "[SSend] = '" & SSended & "', " & _
                    "[SSendE] = '" & To_English(SSended) & "', " & _
                    "[UserName] = '" & SqlText(Users_UserName) & "', " & _
                    "[LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)

        With DG
            For ACount = 0 To .RowCount - 1
                ' Rows with a blank account code in column 2 are skipped; a Nothing cell also
                ' compares equal to "", so the empty new-row line is skipped too.
                If .Item(2, ACount).Value <> "" Then
                    ' A row with no currency, or with the header's currency, takes the header rate
                    ' and the header RMoney, and column 9 is overwritten to match. Otherwise the
                    ' row's own currency (column 5), rate (column 6) and column 9 are used.
                    If .Item(5, ACount).Value = "" Or .Item(5, ACount).Value = SMoney.Text Then
                        Tax = SolM.Text
                        MoneyName = SMoney.Text
                        Money = RMoney.Text
                        .Item(9, ACount).Value = Money
                    Else
                        Tax = .Item(6, ACount).Value
                        MoneyName = .Item(5, ACount).Value
                        Money = .Item(9, ACount).Value
                    End If
                    Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SqlText(MoneyName) & "'", "ACC_Y", DS)
                    Money = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                    Dim Where_Store As Byte = 0
                    ' When column 8 is blank, the number in column 11 is forced to 0 so it is not
                    ' saved against an empty reference.
                    If Trim(.Item(8, ACount).Value) = "" Then .Item(11, ACount).Value = 0
                    Line_Failed = False
                    If .Item(14, ACount).Value = "" Then
                        DT = Format(SDate.Value, S_Date)
                    Else
                        DT = Format(CDate(.Item(14, ACount).Value), S_Date)
                    End If
                    ' If CDate above throws, Save_Err sets Line_Failed and resumes here, so
                    ' Date_Failed records a bad row date and the row is not inserted.
                    Dim Date_Failed As Boolean = Line_Failed
                    ' Column 12 holds an optional sub-account code. j becomes its ACC_B record
                    ' number, or stays 0 when the cell is blank or no parent could be found; j = 0
                    ' later skips Make_HR_A.
                    If .Item(12, ACount).Value <> "" Then
                        Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(.Item(12, ACount).Value) & "'", "ACC_B", DS)
                        If DS.Tables("ACC_B").Rows.Count = 0 Then
                            DS.Clear()
                            Is_Finded = False
                            j = 0
                            ' Parent rows are searched in descending code order, and each one is
                            ' tested against every prefix of the new code. For new code "1205"
                            ' with parents "12" and "1", "12" is reached first and its prefix
                            ' matches, so the closest parent wins.
                            Read_To_DataSet("SELECT * FROM [ACC_B] Where [SNoName] = 'رئيسي' Order By [Code] DESC", "ACC_B", DS)
                            For R As Integer = 0 To DS.Tables("ACC_B").Rows.Count - 1
                                For y As Integer = 1 To Len(.Item(12, ACount).Value)
                                    If Mid(.Item(12, ACount).Value, 1, y) = DS.Tables("ACC_B").Rows(R).Item("Code").ToString Then
                                        ' The new ACC_B record inherits the parent's code and name
                                        ' as CodeR/NameR, and its Mos is one more than the
                                        ' parent's. It takes the line's currency.
                                        j = Add_Rec_Empty(19, "ACC_B")
                                        Data_UpDate("ACC_B", "[Code] = '" & SqlText(.Item(12, ACount).Value) & "', " & _
                                                        "[Name] = '" & SqlText(.Item(13, ACount).Value) & "', " & _
                                                        "[CodeR] = '" & SqlText(DS.Tables("ACC_B").Rows(R).Item("Code").ToString) & "', " & _
                                                        "[NameR] = '" & SqlText(DS.Tables("ACC_B").Rows(R).Item("Name").ToString) & "', " & _
                                                        "[Money] = '" & SqlText(MoneyName) & "', [RMoney] = '" & SqlText(Money) & "', " & _
                                                        "[Mos] = " & CDbl(DS.Tables("ACC_B").Rows(R).Item("Mos").ToString) + 1, " Where [Number] = " & j)
                                        Is_Finded = True
                                        Exit For
                                    End If
                                Next
                                If Is_Finded Then Exit For
                            Next
                        Else
                            j = DS.Tables("ACC_B").Rows(0).Item("Number").ToString
                            Is_Finded = True
                        End If
                        ' Empties the loaded tables so rows from this lookup are not read by the
                        ' ACC_A lookup that follows.
                        DS.Clear()
                    Else
                        j = 0
                    End If


                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(.Item(2, ACount).Value) & "'", "ACC_A", DS)
                    If DS.Tables("ACC_A").Rows.Count = 0 Then
                        DS.Clear()
                        ' Is_Finded is reset here, so whether the line is inserted depends only on
                        ' the account lookup, not on the sub-account result above.
                        Is_Finded = False
                        i = 0
                        ' Same prefix search as for ACC_B, applied to the account code in column
                        ' 2. In addition, the parent's NameKh, NameKhE and Kind are copied into
                        ' the new account.
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [SNoName] = 'رئيسي' Order By [Code] DESC", "ACC_A", DS)
                        For R As Integer = 0 To DS.Tables("ACC_A").Rows.Count - 1
                            For y As Integer = 1 To Len(.Item(2, ACount).Value)
                                If Mid(.Item(2, ACount).Value, 1, y) = DS.Tables("ACC_A").Rows(R).Item("Code").ToString Then

                                    i = Add_Rec_Empty(10, "ACC_A")
                                    Data_UpDate("ACC_A", "[Code] = '" & SqlText(.Item(2, ACount).Value) & "', " & _
                                                "[Name] = '" & SqlText(.Item(3, ACount).Value) & "', " & _
                                                "[CodeR] = '" & SqlText(DS.Tables("ACC_A").Rows(R).Item("Code").ToString) & "', " & _
                                                "[NameR] = '" & SqlText(DS.Tables("ACC_A").Rows(R).Item("Name").ToString) & "', " & _
                                                "[NameKh] = '" & SqlText(DS.Tables("ACC_A").Rows(R).Item("NameKh").ToString) & "', " & _
                                                "[NameKhE] = '" & SqlText(DS.Tables("ACC_A").Rows(R).Item("NameKhE").ToString) & "', " & _
                                                "[Money] = '" & SqlText(MoneyName) & "', " & _
                                                "[RMoney] = '" & SqlText(Money) & "', " & _
                                                "[Kind] = '" & SqlText(DS.Tables("ACC_A").Rows(R).Item("Kind").ToString) & "', " & _
                                                "[Mos] = " & CDbl(DS.Tables("ACC_A").Rows(R).Item("Mos").ToString) + 1, " Where [Number] = " & i)
                                    Is_Finded = True
                                    Exit For
                                End If
                            Next
                            If Is_Finded Then Exit For
                        Next
                    Else
                        ' For an existing account, i is its ACC_A record number; it is stored as
                        ' NumCode on the line and passed to Ins_To_Pay.
                        i = DS.Tables("ACC_A").Rows(0).Item("Number").ToString
                        Is_Finded = True
                    End If
                    DS.Clear()
                    ' A row whose account has no matching parent is left out, and k does not
                    ' advance for it.
                    If Is_Finded And Not Date_Failed Then
                        ' Cleared before the insert, so a failing Data_Insert (caught by Save_Err)
                        ' stops this line from being posted below.
                        Line_Failed = False
                        ' Column 0 is stored as Daen and column 1 as Maden, each through Val. The
                        ' sub-account record number j is stored as NCustomer, next to its code and
                        ' name.
                        Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Daen], [Maden], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", _
                                     NumRec & ", " & k & ", '" & SqlText(MoneyName) & "', '" & SqlText(Money) & "', " & Tax & ", " & i & ", '" & SqlText(.Item(2, ACount).Value) & "', '" & SqlText(.Item(3, ACount).Value) & "', " & _
                                     Val(.Item(0, ACount).Value) & ", " & Val(.Item(1, ACount).Value) & ", '" & SqlText(.Item(4, ACount).Value) & "', " & _
                                     Change_To_String(False) & ", '" & SqlText(.Item(7, ACount).Value) & "', " & Val(.Item(10, ACount).Value) & ", '" & _
                                     SqlText(.Item(8, ACount).Value) & "', " & Val(.Item(11, ACount).Value) & ", " & Where_Store & ", " & j & ", '" & _
                                     SqlText(.Item(12, ACount).Value) & "', '" & SqlText(.Item(13, ACount).Value) & "', '" & DT & "'")
                        ' Posting happens only for confirmed vouchers and only for lines that were
                        ' inserted.
                        If Send And Not Line_Failed Then

                            ' The sub-account is posted with the flag True when column 1 has an
                            ' amount, and with False for the column 0 amount.
                            If j <> 0 Then
                                If Val(.Item(1, ACount).Value) <> 0 Then
                                    Make_HR_A(Val(.Item(1, ACount).Value), Tax, MoneyName, True, .Item(12, ACount).Value, NumRec, SDate.Value)
                                Else
                                    Make_HR_A(Val(.Item(0, ACount).Value), Tax, MoneyName, False, .Item(12, ACount).Value, NumRec, SDate.Value)
                                End If
                            End If
                            ' A non-zero column 1 is posted to the account with flag True and
                            ' mirrored to the cash box account CodeD with False; otherwise column
                            ' 0 is posted with the flags swapped. Only the account's Make_HR
                            ' result is checked, and a negative value triggers the limit message.
                            If Val(.Item(1, ACount).Value) <> 0 Then
                                If Make_HR(Val(.Item(1, ACount).Value), Tax, MoneyName, True, .Item(2, ACount).Value, NumRec, SDate.Value) < 0 Then
                                    MsgBox("The account " & .Item(2, ACount).Value & " - " & .Item(3, ACount).Value & " exceeded credit limit", MsgBoxStyle.Exclamation, STitle)
                                End If
                                Make_HR(Val(.Item(1, ACount).Value), Tax, MoneyName, False, Me.CodeD.Text, NumRec, SDate.Value)
                                Ins_To_Pay(Val(.Item(1, ACount).Value), Where_Store, CInt(Val(.Item(11, ACount).Value)), False, Tax, NumRec, DT, .Item(2, ACount).Value, .Item(3, ACount).Value, i)
                            Else
                                If Make_HR(Val(.Item(0, ACount).Value), Tax, MoneyName, False, .Item(2, ACount).Value, NumRec, SDate.Value) < 0 Then
                                    MsgBox("The account " & .Item(2, ACount).Value & " - " & .Item(3, ACount).Value & " exceeded credit limit", MsgBoxStyle.Exclamation, STitle)
                                End If
                                Make_HR(Val(.Item(0, ACount).Value), Tax, MoneyName, True, Me.CodeD.Text, NumRec, SDate.Value)
                                Ins_To_Pay(Val(.Item(0, ACount).Value), Where_Store, CInt(Val(.Item(11, ACount).Value)), True, Tax, NumRec, DT, .Item(2, ACount).Value, .Item(3, ACount).Value, i)
                            End If
                        End If
                        k = k + 1
                    End If
                End If
            Next
        End With

        ' Ok is left as S_Save set it unless some statement failed during the save.
        If Save_Failed Then
            Ok = False
            MsgBox("The voucher was not saved completely, save again !", MsgBoxStyle.Exclamation, STitle)
        End If
        If Is_Ref Then Ref()
        Me.Cursor = Cursors.Default
        Me.Text = "Cash Voucher / " & Users_UserName
        Exit Sub
Save_Err:
        Save_Failed = True : Line_Failed = True
        Resume Next
    End Sub

    ''' <summary>
    ''' Convert.ToString turns Nothing into an empty string, and each single quote is doubled so the
    ''' value can sit inside a quoted SQL literal.
    ''' </summary>
    Private Function SqlText(ByVal Value As Object) As String
        Return Replace(Convert.ToString(Value), "'", "''")
    End Function

    ''' <summary>
    ''' Every path calls Close_Net before leaving, including the early exit on Cancel. Ok tells the
    ''' caller whether the save went ahead.
    ''' </summary>
    Private Sub S_Save(ByVal Is_Ref As Boolean)
        On Error Resume Next
        Open_Net()
        ' Totals are recalculated before the checks, so the header amounts written by SS_Save come
        ' from the current grid.
        SumNumbers(True)
        ' NumCodeD = 0 means no cash box account is selected, and nothing is saved.
        If NumCodeD = 0 Then
            MsgBox("You may not save, without the cash box account", MsgBoxStyle.Exclamation, STitle)
            CodeD.Focus()
            Ok = False
        Else
            ' A blank voucher number passes; otherwise Is_Older decides Ok.
            If Trim(SNumRec.Text) = "" Then
                Ok = True
            Else
                Is_Older()
            End If
            If Ok Then
                ' Only users without right 12 who have not yet confirmed are asked. Without right
                ' 37 the answer is fixed at 7, which is MsgBoxResult.No, so the voucher is saved
                ' unconfirmed.
                If Not (Users_Check(12)) And Send = False Then
                    If Users_Check(37) Then
                        i = MsgBox("Do you want to confirm voucher ?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
                    Else
                        i = 7
                    End If
                    If i = MsgBoxResult.Cancel Then
                        Ok = False
                        Close_Net()
                        Exit Sub
                    ElseIf i = MsgBoxResult.Yes Then
                        Send = True
                    Else
                        Send = False
                    End If
                Else
                    ' Users with right 12, or a voucher that is already confirmed, always save as
                    ' confirmed.
                    Send = True
                End If
                If Ok Then
                    SS_Save(Is_Ref)
                    Majed()
                    ' Majed runs after the save so the buttons reflect the now-stored NumRec. The
                    ' saved flag is set only when SS_Save kept Ok True.
                    If Ok Then Is_Save(11) = True
                    SNumRec.Focus()
                End If
            Else
                MsgBox("Voucher number entry already exists, will be changed automatically, save again !", MsgBoxStyle.Exclamation, STitle)
                ' The clashing number is passed in and a fresh number is read into NumB, so the
                ' next save attempt can succeed.
                Read_NumB_ACC_D("سند نقدي", i, SNumRec.Text)
                NumB.Text = i
                SNumRec.Focus()
                Ok = False
            End If
        End If
        Close_Net()
    End Sub
#End Region

#Region "..."
    Private Sub Majed()
        On Error Resume Next
        ' Users without the master right lose editing once the voucher is older than
        ' Users_ACC_T_Num3 days. The deadline is SDate plus Num3 - 1, so with Num3 = 3 a voucher
        ' dated day 10 can still be saved through day 12, and on day 13 New_Edit(11) turns off.
        If Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = False And New_Edit(11) And Val(Users_ACC_T_Num3) > 0 Then
            Dim the_date As Date
            the_date = SDate.Value
            the_date = DateAdd("D", Val(Users_ACC_T_Num3) - 1, the_date)
            If Now.Date > the_date Then
                New_Edit(11) = False
            End If
        End If
        CmdNew.Enabled = Users_CheckL(23)
        CmdPrint.Enabled = Users_CheckL(25)
        CmdMaster.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        ' The Save button follows New_Edit(11), so the age check above can disable it.
        CmdSave.Enabled = New_Edit(11)

        EditAC.Enabled = Users_CheckL(2)
        MoveAC.Enabled = Users_CheckL(153)
        Balance.Visible = Users_CheckL(6)

        ' With no stored record yet there is nothing to print or open as master, whatever the
        ' user's rights.
        If NumRec = 0 Then
            CmdPrint.Enabled = False
            CmdMaster.Enabled = False
        End If
    End Sub
#End Region
End Class
