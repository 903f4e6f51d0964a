Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports MySql.Data.MySqlClient
Imports METHODES
Imports ADODB
Imports MySqlX.XDevAPI.Common
Imports COMMANDS
Partial Public Class FrmQNA2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes the voucher header into ACC_D, then one ACC_E row for each grid line that has an
    ''' account code in column 2, creating missing accounts on the way and posting balances when
    ''' Send is True. Any runtime error jumps to Save_Err, which flags the failure and resumes at
    ''' the next statement, so later lines are still processed and the user is warned once at the
    ''' end. S_Save opens the connection and settles Send before calling this.
    ''' </summary>
    Private Sub SS_Save(Is_Ref As Boolean)
      On Error GoTo Save_Err
      Me.Cursor = Cursors.WaitCursor
      ' k numbers this voucher's ACC_E lines from 1 and grows only when a line is actually
      ' inserted, so skipped grid rows leave no gap in Num.
      k = 1
      Dim SD As String
      Dim Reset, Save_Failed, Line_Failed As Boolean
      Dim STrans As String = ""
      Dim SMoneys As String = ""
      SD = ""
      Dim SolMTotal As Double = 0
      Reset = False
      ' Called with the current NumRec before the header is rewritten, so for a new voucher it
      ' still receives 0 here.
      RemoveMasterVouchersBalance(NumRec)
      Dim Numb As Byte
      ' A new voucher gets its next display number through i into NumB and an empty ACC_D record
      ' whose Number becomes NumRec, so the update below and every ACC_E row can key on it.
      If NumRec = 0 Then
         Read_NumB_ACC_D("سند نقدي", i, "")
         Me.NumB.Text = i
         NumRec = Add_Rec_Empty(12, "ACC_D")
      End If
      ' The text stored in SSend follows Send, and its English form from To_English goes into
      ' SSendE.
      If Send Then
         STrans = "مرحل"
      Else
         STrans = "غير مرحل"
      End If
      Dim l, DG_Row, m As Integer
      ' Text fields pass through SqlText to escape quotes, and numeric fields through Val, so an
      ' empty or non-numeric box is stored as 0.
      Data_UpDate("ACC_D", "[NoInv] = 'سند نقدي', [NoInvE] = 'Cash Voucher', [NumB] = " & Val(Me.NumB.Text) & ", " &
                  "[Code] = 1, [Date] = '" &
                  Format(SDate.Value, S_Date) & "', [NumRec] = '" & SqlText(SNumRec.Text) & "', [Maden] = " & Val(Maden.Text) & ", " &
                  "[Daen] = " & Val(Daen.Text) & ", [Betwen] = " & Val(Betwen.Text) & ", [Money] = '" & SqlText(SMoney.Text) & "', [RMoney] = '" & SqlText(RMoney.Text) & "', " &
                  "[SolM] = " & Val(SolM.Text) & ", [CodeD] = '" & SqlText(CodeD.Text) & "', [NameD] = '" & SqlText(NameD.Text) & "', " &
                  "[NumCodeD] = " & NumCodeD & ", [Note] = '" & SqlText(Note.Text) & "', " &
                  "[SP] = " & Change_To_String(SP.Checked) & ", [Audit] = " & Change_To_String(Audit.Checked) & ", " &
                  "[Send] = " & Change_To_String(Send) & ", [SSend] = '" & STrans & "', [SSendE] = '" & To_English(STrans) & "', " &
                  "[UserName] = '" & SqlText(Users_UserName) & "', " &
                  "[LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)

      ' Rows with an empty account code in column 2 are skipped entirely and do not advance k.
      For DG_Row = 0 To DG.RowCount - 1
         If DG.Item(2, DG_Row).Value <> "" Then
            ' A line with no currency in column 5, or with the voucher currency, uses the header
            ' rate and currency and gets RMoney written back into column 9. Any other line uses
            ' its own rate from column 6 and currency from column 5. For example, a line in
            ' another currency with 3.75 in column 6 posts with SolMTotal 3.75.
            If DG.Item(5, DG_Row).Value = "" Or DG.Item(5, DG_Row).Value = SMoney.Text Then
               SolMTotal = SolM.Text
               SMoneys = SMoney.Text
               STrans = RMoney.Text
               DG.Item(9, DG_Row).Value = STrans
            Else
               SolMTotal = DG.Item(6, DG_Row).Value
               SMoneys = DG.Item(5, DG_Row).Value
               STrans = DG.Item(9, DG_Row).Value
            End If
            ' STrans is replaced by the RMoney stored in ACC_Y for the chosen currency. If that
            ' currency has no ACC_Y row, Rows(0) raises an error that is handled by Save_Err.
            Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SqlText(SMoneys) & "'", "ACC_Y", DS)
            STrans = DS.Tables("ACC_Y").Rows(0)("RMoney").ToString : Numb = 0
            ' An empty column 8 forces column 11 to 0, which then goes to the insert and to
            ' Ins_To_Pay.
            If Trim(DG.Item(8, DG_Row).Value) = "" Then DG.Item(11, DG_Row).Value = 0
            Line_Failed = False
            ' The line date is column 14 when it is filled, otherwise the header date. Both are
            ' formatted with S_Date.
            If DG.Item(14, DG_Row).Value = "" Then
               SD = Format(SDate.Value, S_Date)
            Else : SD = Format(CDate(DG.Item(14, DG_Row).Value), S_Date)
            End If
            Dim Date_Failed As Boolean = Line_Failed
            ' Column 12 holds a code looked up in ACC_B. j becomes that record's Number, or 0 when
            ' the column is empty.
            If DG.Item(12, DG_Row).Value <> "" Then '>>>>>>>>>>>>>>> Balance_Begin <<<<<<<<<<<<<<<<<
               Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(DG.Item(12, DG_Row).Value) & "'", "ACC_B", DS)
               ' For an unknown code, parent rows are scanned in descending code order and the
               ' code's prefixes are tried from length 1 upward. For code 1201 with parents 12 and
               ' 1, parent 12 is checked first, its 2-character prefix matches, and the new
               ' account is created under 12 with Mos one above the parent's. If no parent
               ' matches, j stays 0.
               If DS.Tables("ACC_B").Rows.Count = 0 Then
                  DS.Clear() : Reset = False : j = 0
                  Read_To_DataSet("SELECT * FROM [ACC_B] Where [SNoName] = 'رئيسي' Order By [Code] DESC", "ACC_B", DS)
                  For l = 0 To DS.Tables("ACC_B").Rows.Count - 1
                     For m = 1 To Len(DG.Item(12, DG_Row).Value)
                        If Mid(DG.Item(12, DG_Row).Value, 1, m) = DS.Tables("ACC_B").Rows(l)("Code").ToString Then
                           ' Returns the Number of a new empty record, which the following update
                           ' fills.
                           j = Add_Rec_Empty(19, "ACC_B")
                           Data_UpDate("ACC_B", "[Code] = '" & SqlText(DG.Item(12, DG_Row).Value) & "', " &
                                       "[Name] = '" & SqlText(DG.Item(13, DG_Row).Value) & "', " &
                                       "[CodeR] = '" & DS.Tables("ACC_B").Rows(l)("Code").ToString & "', " &
                                       "[NameR] = '" & DS.Tables("ACC_B").Rows(l)("Name").ToString & "', " &
                                       "[Money] = '" & SMoneys & "', [RMoney] = '" & STrans & "', " &
                                       "[Mos] = " & CDbl(DS.Tables("ACC_B").Rows(l)("Mos").ToString) + 1,
                                           " Where [Number] = " & j)
                           Reset = True : Exit For
                        End If
                     Next : If Reset Then Exit For
                  Next
               Else
                  j = CInt(DS.Tables("ACC_B").Rows(0)("Number").ToString) : Reset = True
               End If
               ' Clearing DS keeps rows from this lookup out of the next Read_To_DataSet.
               DS.Clear()
            Else : j = 0
            End If
            ' Same lookup and parent search as for ACC_B, keyed on column 2. New accounts also
            ' copy NameKh, NameKhE and Kind from the parent. After this block, Reset reflects only
            ' the ACC_A result.
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(DG.Item(2, DG_Row).Value) & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count = 0 Then
               DS.Clear() : Reset = False : i = 0
               Read_To_DataSet("SELECT * FROM [ACC_A] Where [SNoName] = 'رئيسي' Order By [Code] DESC", "ACC_A", DS)
               For l = 0 To DS.Tables("ACC_A").Rows.Count - 1
                  For m = 1 To Len(DG.Item(2, DG_Row).Value)
                     If Mid(DG.Item(2, DG_Row).Value, 1, m) = DS.Tables("ACC_A").Rows(l)("Code").ToString Then
                        i = Add_Rec_Empty(10, "ACC_A")
                        Data_UpDate("ACC_A", "[Code] = '" & SqlText(DG.Item(2, DG_Row).Value) & "', " &
                                    "[Name] = '" & SqlText(DG.Item(3, DG_Row).Value) & "', " &
                                    "[CodeR] = '" & DS.Tables("ACC_A").Rows(l)("Code").ToString & "', " &
                         "[NameR] = '" & DS.Tables("ACC_A").Rows(l)("Name").ToString & "', " &
                                    "[NameKh] = '" & DS.Tables("ACC_A").Rows(l)("NameKh").ToString & "', " &
                                    "[NameKhE] = '" & DS.Tables("ACC_A").Rows(l)("NameKhE").ToString & "', " &
                                    "[Money] = '" & SMoneys & "', [RMoney] = '" & STrans & "', " &
                                    "[Kind] = '" & DS.Tables("ACC_A").Rows(l)("Kind").ToString & "', " &
                                    "[Mos] = " & CDbl(DS.Tables("ACC_A").Rows(l)("Mos").ToString) + 1,
                                        " Where [Number] = " & i)
                        Reset = True : Exit For
                     End If
                  Next : If Reset Then Exit For
               Next
            Else : i = CInt(DS.Tables("ACC_A").Rows(0)("Number").ToString) : Reset = True
            End If
            DS.Clear()
            ' A line is written only when its account was found or created. A code matching no
            ' parent is skipped silently.
            If Reset And Not Date_Failed Then
               Line_Failed = False
               ' Number ties the row to the header and Num orders it. Column 0 goes to Daen and
               ' column 1 to Maden. NumCode and CCode carry the ACC_A and ACC_B record numbers i
               ' and j.
               Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], " &
                           "[Code], [Name], [Daen], [Maden], [Note], [Abeer], " &
                           "[SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], " &
                           "[NCustomer], [CCode], [Customer], [Date]",
                           NumRec & ", " & k & ", '" & SqlText(SMoneys) & "', '" &
                           SqlText(STrans) & "', " & SolMTotal & ", " &
                           i & ", '" & SqlText(DG.Item(2, DG_Row).Value) & "', '" & SqlText(DG.Item(3, DG_Row).Value) & "', " &
                           Val(DG.Item(0, DG_Row).Value) & ", " & Val(DG.Item(1, DG_Row).Value) & ", '" & SqlText(DG.Item(4, DG_Row).Value) & "', " & Change_To_String(False) & ", '" & SqlText(DG.Item(7, DG_Row).Value) & "', " &
                           Val(DG.Item(10, DG_Row).Value) & ", '" & SqlText(DG.Item(8, DG_Row).Value) & "', " &
                           Val(DG.Item(11, DG_Row).Value) & ", " & Numb & ", " & j & ", '" &
                           SqlText(DG.Item(12, DG_Row).Value) & "', '" & SqlText(DG.Item(13, DG_Row).Value) & "', '" & SD & "'")
               ' Posting needs Send and no error so far on this line. Save_Err sets Line_Failed,
               ' including for a failed insert.
               If Send And Not Line_Failed Then
                  ' The secondary account is posted only when one was resolved. Column 1, when
                  ' nonzero, is passed with True; otherwise column 0 is passed with False.
                  If j <> 0 Then '>>>>>>>>>>>>>>> Balance_Begin <<<<<<<<<<<<<<<<<
                     If Val(DG.Item(1, DG_Row).Value) <> 0 Then
                        Make_HR_A(Val(DG.Item(1, DG_Row).Value), SolMTotal, SMoneys, True, DG.Item(12, DG_Row).Value, NumRec, SDate.Value)
                     Else
                        Make_HR_A(Val(DG.Item(0, DG_Row).Value), SolMTotal, SMoneys, False, DG.Item(12, DG_Row).Value, NumRec, SDate.Value)
                     End If
                  End If
                  ' The line account and the cash account CodeD get opposite flags, and Ins_To_Pay
                  ' gets the cash account's flag. A negative result from the first Make_HR only
                  ' shows a warning and does not stop the posting.
                  If Val(DG.Item(1, DG_Row).Value) <> 0 Then
                     If Make_HR(Val(DG.Item(1, DG_Row).Value), SolMTotal, SMoneys, True, DG.Item(2, DG_Row).Value, NumRec, SDate.Value) < 0 Then
                        MsgBox("تجاوز الحساب " & DG.Item(2, DG_Row).Value & " - " & DG.Item(3, DG_Row).Value & " اعتماده المخصص", vbExclamation, STitle)
                     End If
                     Make_HR(Val(DG.Item(1, DG_Row).Value), SolMTotal, SMoneys, False, CodeD.Text, NumRec, SDate.Value)
                     Ins_To_Pay(Val(DG.Item(1, DG_Row).Value), Numb, CInt(Val(DG.Item(11, DG_Row).Value)), False, SolMTotal, NumRec, SD, DG.Item(2, DG_Row).Value, DG.Item(3, DG_Row).Value, i)

                  Else
                     If Make_HR(Val(DG.Item(0, DG_Row).Value), SolMTotal, SMoneys, False, DG.Item(2, DG_Row).Value, NumRec, SDate.Value) < 0 Then
                        MsgBox("تجاوز الحساب " & DG.Item(2, DG_Row).Value & " - " & DG.Item(3, DG_Row).Value & " اعتماده المخصص", vbExclamation, STitle)
                     End If
                     Make_HR(Val(DG.Item(0, DG_Row).Value), SolMTotal, SMoneys, True, CodeD.Text, NumRec, SDate.Value)
                     Ins_To_Pay(Val(DG.Item(0, DG_Row).Value), Numb, CInt(Val(DG.Item(11, DG_Row).Value)), True, SolMTotal, NumRec, SD, DG.Item(2, DG_Row).Value, DG.Item(3, DG_Row).Value, i)

                  End If
               End If
               k = k + 1
            End If
         End If
      Next
      ' Save_Failed is set only by Save_Err. Setting Ok to False stops S_Save from marking
      ' Is_Save(11).
      If Save_Failed Then
         Ok = False
         MsgBox("لم يتم حفظ السند بالكامل ، قم بالحفظ من جديد", vbExclamation, STitle)
      End If
      If Is_Ref Then Ref()
      Me.Cursor = Cursors.Default : Me.Text = "سند نقدي يومي / " & Users_UserName
      Exit Sub
' Sets both flags and resumes after the failing statement, so the rest of the voucher is still
' saved.
Save_Err:
      Save_Failed = True : Line_Failed = True
      Resume Next
   End Sub
   ''' <summary>
   ''' Opens the connection and recalculates totals counting only coded rows. It then checks the
   ''' cash account and the voucher number, settles Send, and calls SS_Save then Majed. Close_Net
   ''' runs on every exit path, including the error handler. Ok reports the outcome to callers.
   ''' </summary>
   Private Sub S_Save(Is_Ref As Boolean)
      On Error GoTo S_Save_Err
      Open_Net() : SumNumbers(True)
      If NumCodeD = 0 Then
         MsgBox("لا تستطيع الحفظ والترحيل دون إدخال الحساب النقدي", vbExclamation, STitle)
         CodeD.Focus() : Ok = False
      Else
         ' A blank voucher number passes the check. Otherwise Ok is left to Is_Older.
         If Trim(SNumRec.Text) = "" Then Ok = True Else Is_Older()
         If Ok = True Then
            ' Send is forced True when Users_Check(12) is set or the voucher is already sent.
            ' Otherwise the user is asked only with Users_Check(37); without it, i = vbNo and the
            ' voucher is saved unsent. Cancel closes the connection and returns with Ok False.
            If Not Users_Check(12) And Not Send Then
               If Users_Check(37) Then
                  i = MsgBox("هل تريد ترحيل السند ؟", vbYesNoCancel + vbQuestion, STitle)
               Else : i = vbNo
               End If
               If i = vbCancel Then
                  Ok = False : Close_Net() : Exit Sub
               ElseIf i = vbYes Then
                  Send = True
               Else : Send = False
               End If
            Else : Send = True
            End If
            If Ok Then
               ' Ok is tested again because SS_Save clears it when any line failed.
               SS_Save(Is_Ref) : Majed()
               If Ok Then Is_Save(11) = True
               SNumRec.Focus()
            End If
         Else
            MsgBox("رقم السند المدخل موجود مسبقاً ، سيتم تغييره أوتوماتيكياً ، قم بالحفظ من جديد", vbExclamation, STitle)
            ' The taken number is replaced in NumB, and Ok stays False so the user must save
            ' again.
            Read_NumB_ACC_D("سند نقدي", i, SNumRec.Text)
            NumB.Text = i : SNumRec.Focus() : Ok = False
         End If
      End If
      Close_Net()
      Exit Sub
S_Save_Err:
      Me.Cursor = Cursors.Default : Ok = False
      MsgBox(Err.Description, vbExclamation, STitle)
      Close_Net()
   End Sub
   ''' <summary>
   ''' Refreshes button states from user rights after a save. With a positive day limit and without
   ''' that right, editing closes once today passes SDate plus limit minus 1 days. For example, a
   ''' date on the 10th with a limit of 3 gives the 12th, so from the 13th CmdSave is disabled.
   ''' </summary>
   Private Sub Majed()
      On Error Resume Next : Dim DT1 As Date
      If Not Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) And New_Edit(11) And Val(Users_ACC_T_Num3) > 0 Then
         DT1 = SDate.Value
         DT1 = DateAdd("D", Val(Users_ACC_T_Num3) - 1, DT1)
         If Now.Date > DT1 Then New_Edit(11) = False
      End If
        CmdNew.Enabled = Users_CheckL(23) : CmdPrint.Enabled = Users_CheckL(25)
        CmdMaster.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) : CmdSave.Enabled = New_Edit(11)
        EditAC.Enabled = Users_CheckL(2) : MoveAC.Enabled = Users_CheckL(153)
        Balance.Visible = Users_CheckL(6)
      ' Both assignments depend on the condition, so print and master stay off until a record
      ' exists.
      If NumRec = 0 Then CmdPrint.Enabled = False : CmdMaster.Enabled = False
   End Sub
   ''' <summary>
   ''' Turns any value to text and doubles each single quote, for example ab'c becomes ab''c, so the
   ''' value fits inside the quoted literals built above.
   ''' </summary>
   Private Function SqlText(ByVal S As Object) As String
      Return Replace("" & S, "'", "''")
   End Function
End Class
