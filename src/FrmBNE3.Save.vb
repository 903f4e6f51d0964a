' Saves the opening-inventory entry shown in this form as two linked header records. One is a
' Stock_F record with its item lines in Stock_G; the other is an ACC_D record with its account
' lines in ACC_E. S_Save is the entry point: it totals and validates the entry, decides whether
' the entry is posted (Send), and then calls SS_Save to write it. SS_Save reuses the record
' numbers NumRec and NumQ, or creates them on first save, and signals failure only by clearing Ok.
' Majed recomputes which buttons the user may use, and grid and field text is escaped with
' SqlLiteral before it is concatenated into SQL.
Partial Public Class FrmBNE3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes item lines from DG1 and account lines from DG2, then fills both header records, which
    ''' store each other's number (ACC_D.NumInv = NumRec, Stock_F.NumRec = NumQ). It never sets Ok
    ''' to True itself, so S_Save must set Ok before calling it.
    ''' </summary>
    Private Sub SS_Save()
        ' A failing statement stops the save and reports the error, and Ok is cleared so the
        ' caller does not mark the entry saved.
        On Error GoTo SaveFailed
        Cursor = Cursors.WaitCursor
        Dim SS1 As String = ""
        Dim MReason As String = ""
        Dim s1 As String = ""
        Dim s2 As String = ""
        Dim F1 As Double
        Dim I, I2 As Integer
        Dim I22 As Integer = 0
        Dim NumBB As Integer, NumberRow As Integer
        ' Runs before any header is created, so on a first save it receives zeros for NumRec and
        ' NumQ.
        RemoveItemsAndAccountsBalance(NumRec, NumQ, I22, 0)
        ' A first save creates an empty Stock_F record, gives it the next NumB for the Arabic
        ' opening label, and tags it with CodeInv 5.
        If NumRec = 0 Then
            Read_NumB_Stock_F("أول المدة", NumB, "")
            NumRec = Add_Rec_Empty(13, "Stock_F")
            Data_UpDate("Stock_F", "[NumB] = " & NumB & ", [CodeInv] = 5" & _
                        ", [NoInv] = 'أول المدة', [NoInvE] = 'Opening Inventory'", _
                    " Where [Number] = " & NumRec)
        End If
        ' The account header is created the same way, with its own sequence NumBB and Code 10.
        If NumQ = 0 Then
            Read_NumB_ACC_D("أول المدة", NumBB, s2)
            NumQ = Add_Rec_Empty(12, "ACC_D")
            Data_UpDate("ACC_D", "[NumB] = " & NumBB & ", [Code] = 10" & _
                        ", [NoInv] = 'أول المدة', [NoInvE] = 'Opening Inventory'", _
                    " Where [Number] = " & NumQ)
        End If
        ' Num in Stock_G counts only the rows that are written. If grid rows 0 and 2 have codes
        ' and row 1 is blank, they get Num 1 and 2.
        NumberRow = 1
        With DG1
            For I = 0 To .RowCount - 1
                ' Rows with an empty item code (column 2) are skipped entirely.
                If .Item(2, I).Value <> "" Then
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & SqlLiteral(.Item(2, I).Value) & "'", _
                    "Stock_A", DS)
                    ' An unknown code adds a new Stock_A item. First the store named in column 0
                    ' (Stock_V) and the group named in column 1 (Stock_W) are created if no record
                    ' has those names.
                    If DS.Tables("Stock_A").Rows.Count = 0 Then
                        DS.Tables("Stock_A").Clear()
                        Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & SqlLiteral(.Item(0, I).Value) & "'", _
                            "Stock_V", DS)
                        If DS.Tables("Stock_V").Rows.Count = 0 Then
                            s1 = Read_SCode_Stock("Stock_V")
                            T_NumRec = Add_Rec_Empty(17, "Stock_V")
                            Data_UpDate("Stock_V", "[Code] = '" & SqlLiteral(s1) & "', [Name] = '" & SqlLiteral(.Item(0, I).Value) & "'", _
                                    " Where [Number] = " & T_NumRec)
                        End If
                        ' Each lookup table is cleared after use, so the Rows.Count test for the
                        ' next row sees only that row's query.
                        DS.Tables("Stock_V").Clear()
                        Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & SqlLiteral(.Item(1, I).Value) & "'", _
                        "Stock_W", DS)
                        If DS.Tables("Stock_W").Rows.Count = 0 Then
                            s1 = Read_SCode_Stock("Stock_W")
                            T_NumRec = Add_Rec_Empty(17, "Stock_W")
                            Data_UpDate("Stock_W", "[Code] = '" & SqlLiteral(s1) & "', [Name] = '" & SqlLiteral(.Item(1, I).Value) & "'", _
                                    " Where [Number] = " & T_NumRec)
                        Else
                            ' T_NumRec is reassigned here from the existing group, but the Stock_A
                            ' update below does not read it.
                            s1 = DS.Tables("Stock_W").Rows(0)("Code").ToString()
                            T_NumRec = DS.Tables("Stock_W").Rows(0)("Number").ToString()
                        End If
                        DS.Tables("Stock_W").Clear()
                        ' The new item takes its code, name, group, unit, colour and type from the
                        ' row and its currency from the header. Column 4 goes into Serial1.
                        tNumInv = Add_Rec_Empty(1, "Stock_A")
                        Data_UpDate("Stock_A", "[Code] = '" & SqlLiteral(.Item(2, I).Value) & "', " & _
                                    "[NameA] = '" & SqlLiteral(.Item(3, I).Value) & "', " & _
                                    "[SGroup] = '" & SqlLiteral(.Item(1, I).Value) & "', " & _
                                    "[Mensure] = '" & SqlLiteral(.Item(6, I).Value) & "', " & _
                                    "[Color] = '" & SqlLiteral(.Item(7, I).Value) & "', " & _
                                    "[Money] = '" & SqlLiteral(SMoney.Text) & "', " & _
                                    "[RMoney] = '" & SqlLiteral(RMoney.Text) & "', " & _
                                    "[Type1] = '" & SqlLiteral(.Item(9, I).Value) & "', " & _
                                    "[Serial1] = '" & SqlLiteral(.Item(4, I).Value) & "'", _
                                " Where [Number] = " & tNumInv)
                        ' The new item is read back so that Rows(0) below refers to it, just as it
                        ' does for an existing item.
                        Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & SqlLiteral(.Item(2, I).Value) & "'", _
                        "Stock_A", DS)
                    End If
                    ' Empty date cells (columns 13 and 14) fall back to the entry date. Any other
                    ' text must parse with CDate, or the save jumps to SaveFailed.
                    If .Item(13, I).Value = "" Then
                        s1 = Format(SDate.Value, S_Date)
                    Else
                        s1 = Format(CDate(.Item(13, I).Value), S_Date)
                    End If
                    If .Item(14, I).Value = "" Then
                        s2 = Format(SDate.Value, S_Date)
                    Else
                        s2 = Format(CDate(.Item(14, I).Value), S_Date)
                    End If
                    ' The grid name is replaced by the stored NameA, so Stock_G records the
                    ' catalogue name, not the typed one.
                    .Item(3, I).Value = DS.Tables("Stock_A").Rows(0)("NameA").ToString()
                    ' Passes quantity (column 8), unit price (column 10) and total (column 11)
                    ' together with Send and NumRec.
                    Add_Items_Balance("أول المدة", SMoney.Text, SolM.Text, 0, Send, _
                                            .Item(2, I).Value, .Item(0, I).Value, _
                                            .Item(6, I).Value, .Item(7, I).Value, _
                                            .Item(9, I).Value, Val(.Item(8, I).Value), Val(.Item(10, I).Value), Val(.Item(11, I).Value), _
                                            0, NumRec, SDate.Value)
                    ' NumCode links the line to the Stock_A record number. Discount, VAT, TVAT and
                    ' SolRet are written as 0, and Gather as False.
                    Data_Insert("Stock_G", "[Number], [Num], [Stock], SGroup , [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", _
                    NumRec & ", " & NumberRow & ", '" & SqlLiteral(.Item(0, I).Value) & "', '" & SqlLiteral(.Item(1, I).Value) & "', " & _
                                DS.Tables("Stock_A").Rows(0)("Number").ToString() & ", '" & SqlLiteral(.Item(2, I).Value) & "', '" & _
                                SqlLiteral(.Item(3, I).Value) & "', '" & SqlLiteral(.Item(5, I).Value) & "', '" & _
                                SqlLiteral(.Item(4, I).Value) & "', '" & _
                                SqlLiteral(.Item(12, I).Value) & "', '" & SqlLiteral(.Item(6, I).Value) & "', '" & SqlLiteral(.Item(7, I).Value) & "', '" & _
                                s1 & "', '" & s2 & "', '" & SqlLiteral(.Item(9, I).Value) & "', '', " & _
                                    "0, 0, " & Val(.Item(8, I).Value) & ", " & _
                                               Val(.Item(10, I).Value) & ", " & Val(.Item(11, I).Value) & ", 0, 0, " & Change_To_String(False))
                    DS.Tables("Stock_A").Clear()
                    NumberRow = NumberRow + 1

                End If
            Next
        End With
        ' NumP is advanced for every row that has a code, even when the account is not found.
        ' Codes found, missing, found therefore give ACC_E Num 1 and 3.
        NumP = 1
        With DG2 'account
            For I2 = 0 To .RowCount - 1
                If .Item(2, I2).Value <> "" Then
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlLiteral(.Item(2, I2).Value) & "'", _
                    "ACC_A", DS)
                    ' A code with no ACC_A record writes nothing for that row.
                    If DS.Tables("ACC_A").Rows.Count > 0 Then
                        ' With no document reference in column 5, the document number in column 9
                        ' is forced to 0.
                        If Trim(.Item(5, I2).Value) = "" Then
                            .Item(9, I2).Value = 0
                        End If
                        ' A blank currency or the header currency uses the header rate and
                        ' currency, and writes the header RMoney back into column 8. Any other
                        ' currency uses the row's own rate (column 7) and RMoney (column 8).
                        If .Item(6, I2).Value = "" Or .Item(6, I2).Value = SMoney.Text Then
                            F1 = SolM.Text
                            s1 = SMoney.Text
                            s2 = RMoney.Text
                            .Item(8, I2).Value = s2
                        Else
                            F1 = .Item(7, I2).Value
                            s1 = .Item(6, I2).Value
                            s2 = .Item(8, I2).Value
                        End If
                        ' If ACC_Y has no row for the currency, Rows(0) fails and the save stops.
                        If s2 = "" Then
                            Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SqlLiteral(s1) & "'", _
                "ACC_Y", DS)
                            s2 = DS.Tables("ACC_Y").Rows(0)("RMoney").ToString()
                        End If
                        ' Debit comes from column 0, credit from column 1, and the note from
                        ' column 4. Every line carries the header entry date.
                        Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", _
                        NumQ & ", " & NumP & ", '" & SqlLiteral(s1) & "', '" & SqlLiteral(s2) & "', " & F1 & ", " & _
                                    DS.Tables("ACC_A").Rows(0)("Number").ToString() & ", '" & SqlLiteral(DS.Tables("ACC_A").Rows(0)("Code")) & "', '" & _
                                    SqlLiteral(DS.Tables("ACC_A").Rows(0)("Name")) & "', " & _
                                    Val(.Item(0, I2).Value) & ", " & Val(.Item(1, I2).Value) & ", '" & _
                                    SqlLiteral(.Item(4, I2).Value) & "', " & Change_To_String(False) & ", '', 0, '" & _
                                    SqlLiteral(.Item(5, I2).Value) & "', " & Val(.Item(9, I2).Value) & ", 0, 0, '', '', '" & _
                                    Format(SDate.Value, S_Date) & "'")
                        ' Only posted entries call Make_HR. A non-zero debit is passed with True;
                        ' otherwise the credit is passed with False.
                        If Send Then
                            If Val(.Item(0, I2).Value) <> 0 Then
                                Make_HR(Val(.Item(0, I2).Value), F1, s1, True, .Item(2, I2).Value, NumQ, SDate.Value)
                            Else
                                Make_HR(Val(.Item(1, I2).Value), F1, s1, False, .Item(2, I2).Value, NumQ, SDate.Value)
                            End If
                        End If
                    End If
                    NumP = NumP + 1
                    ' Clears every table in the dataset, not only ACC_A, before the next row.
                    DS.Clear()
                End If
            Next
        End With
        ' Picks one of two Arabic status labels from Send. Both headers store it, with its
        ' To_English form.
        If Send Then
            s1 = "مرحل"
        Else
            s1 = "غير مرحل"
        End If
        ' Stores the typed document number (NumInv.Text) in NumRec and the stock record number in
        ' NumInv, along with the form totals and currency.
        Data_UpDate("ACC_D", "[Date] = '" & Format(SDate.Value, S_Date) & "', " & _
                    "[NumRec] = '" & SqlLiteral(NumInv.Text) & "', " & _
                    "[NumInv] = " & NumRec & ", " & _
                    "[Maden] = " & Val(Maden.Text) & ", " & _
                    "[Daen] = " & Val(Daen.Text) & ", " & _
                    "[Betwen] = " & Val(Betwen.Text) & ", " & _
                    "[Money] = '" & SqlLiteral(SMoney.Text) & "', " & _
                    "[RMoney] = '" & SqlLiteral(RMoney.Text) & "', " & _
                    "[SolM] = " & Val(SolM.Text) & ", " & _
                    "[Note] = '" & SqlLiteral(Note.Text) & "', " & _
                    "[Send] = " & Change_To_String(Send) & ", " & _
                    "[SSend] = '" & s1 & "', " & _
                    "[SSendE] = '" & To_English(s1) & "', " & _
                    "[UserName] = '" & SqlLiteral(Users_UserName) & "', " & _
                    "[LastDate] = '" & Format(Now.Date, S_Date) & "'", _
                " Where [Number] = " & NumQ)
        ' Total is written to both Total and SolNet. TSale is stored as typed in TSaleE and
        ' through To_Arabic in TSale.
        Data_UpDate("Stock_F", "[Date] = '" & Format(SDate.Value, S_Date) & "', " & _
                    "[NumInv] = '" & SqlLiteral(NumInv.Text) & "', " & _
                    "[NumRec] = " & NumQ & ", " & _
                    "[Total] = " & Val(Total.Text) & ", " & _
                    "[SolNet] = " & Val(Total.Text) & ", " & _
                    "[Money] = '" & SqlLiteral(SMoney.Text) & "', " & _
                    "[RMoney] = '" & SqlLiteral(RMoney.Text) & "', " & _
                    "[SolM] = " & Val(SolM.Text) & ", " & _
                    "[NumCode] = " & NumCode & ", " & _
                    "[Code] = '" & SqlLiteral(SCode.Text) & "', " & _
                    "[Name] = '" & SqlLiteral(SName.Text) & "', " & _
                    "[TSaleE] = '" & SqlLiteral(TSale.Text) & "', " & _
                    "[TSale] = '" & SqlLiteral(To_Arabic(TSale.Text)) & "', " & _
                    "[Note] = '" & SqlLiteral(Note.Text) & "', " & _
                    "[Send] = " & Change_To_String(Send) & ", " & _
                    "[SSend] = '" & s1 & "', " & _
                    "[SSendE] = '" & To_English(s1) & "', " & _
                    "[UserName] = '" & SqlLiteral(Users_UserName) & "', " & _
                    "[LastDate] = '" & Format(Now.Date, S_Date) & "'", _
                " Where [Number] = " & NumRec)
        ' Re-evaluated after the save because CmdPrint and CmdMaster depend on NumRec and NumQ
        ' being non-zero.
        Majed()
        Cursor = Cursors.Default
        Me.Text = "First Period Inventory / " & Users_UserName & " - " & NumB
        Exit Sub
' Rows written before the failing statement stay in the database; only the dataset is cleared
' here.
SaveFailed:
        Cursor = Cursors.Default
        Ok = False
        DS.Clear()
        MsgBox("The entry was not saved: " & Err.Description, vbExclamation, STitle)
    End Sub
    ''' <summary>
    ''' Ok carries the result back to the caller. IsRef additionally reloads both lists through
    ''' Ref(1) and Ref(2) after a successful save.
    ''' </summary>
    Private Sub S_Save(ByVal IsRef As Boolean)
        ' Errors here skip the failing statement; errors inside SS_Save are caught by its own
        ' handler.
        On Error Resume Next
        Open_Net()
        SumNumbers(1, False)
        SumNumbers(2, True)
        ' Saving needs a header account (NumCode) and debit and credit totals that balance (Betwen
        ' equal to 0) after both grids are re-totalled.
        If NumCode = 0 Then
            MsgBox("You cannot save, without the account entry", vbExclamation, STitle)
            Ok = False
            SCode.Focus()
        Else
            If Val(Betwen.Text) <> 0 Then
                MsgBox("You cannot save, without equality total", vbExclamation, STitle)
                Ok = False
                DG2.Focus()
            Else
                ' A blank document number needs no check; otherwise Is_Older is responsible for
                ' setting Ok.
                If Trim(NumInv.Text) = "" Then
                    Ok = True
                Else
                    Is_Older()
                End If
                If Ok Then
                    ' The user is asked to confirm only if Users_Check(12) is false, the entry is
                    ' not already posted and Users_Check(37) allows the question. In every other
                    ' case the entry is posted.
                    If Users_Check(12) = False And Not Send Then
                        If Users_Check(37) Then
                            I = MsgBox("Do you want to confirm inventory ?", vbYesNoCancel + vbQuestion, STitle)
                        Else
                            I = vbNo
                        End If
                        ' Cancel leaves without saving but still closes the connection opened
                        ' above.
                        If I = vbCancel Then
                            Ok = False
                            Close_Net()
                            Exit Sub
                        ElseIf I = vbYes Then
                            Send = True
                        Else
                            Send = False
                        End If
                    Else
                        Send = True
                    End If
                    If Ok Then
                        SS_Save()
                    End If
                    ' Ok is still True only if SS_Save did not reach its error handler.
                    If Ok Then
                        Majed()
                        MSolM = Val(SolM.Text)
                        Is_Save(2) = True
                        NumInv.Focus()
                        If IsRef Then
                            Ref(1)
                            Ref(2)
                        End If
                    End If
                Else
                    ' Reached when Ok is False after the document number check. The number is
                    ' regenerated and the user must save again.
                    MsgBox("Inventory number entry already exists, will be changed automatically, save again !", vbExclamation, STitle)
                    Read_NumB_Stock_F("أول المدة", NumB, NumInv.Text)
                    NumInv.Focus()
                    Ok = False
                End If
            End If
        End If
        ' Runs on every path except Cancel, which closes the connection itself.
        Close_Net()
    End Sub
    ''' <summary>
    ''' Locks editing once the allowed number of days has passed, then enables each button from a
    ''' user permission.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next
        ' The day limit applies only to users without that permission, only while the entry is
        ' still editable, and only when the limit is positive.
        If Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = False And New_Edit(2) And Val(Users_ACC_T_Num3) > 0 Then
            Dim SH2 As Date = SDate.Value
            ' The last editable day is the entry date plus limit − 1. With a date of the 10th and
            ' a limit of 3, editing is allowed through the 12th and locked on the 13th.
            SH2 = DateAdd("D", Val(Users_ACC_T_Num3) - 1, SH2)
            ' New_Edit(2) is never set back to True here, so the lock lasts until other code
            ' resets it.
            If Now.Date > SH2 Then New_Edit(2) = False
        End If
        CmdSave.Enabled = New_Edit(2)
        CmdPrint.Enabled = Users_CheckL(55)
        CmdMaster.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        EditAC.Enabled = Users_CheckL(2)
        Edit_E.Enabled = Users_CheckL(12)
        Move_E.Enabled = Users_CheckL(161)
        MoveAC.Enabled = Users_CheckL(153)
        ' Printing needs a stock record, and CmdMaster needs an account record, even when the
        ' permission allows them.
        If NumRec = 0 Then CmdPrint.Enabled = False
        If NumQ = 0 Then CmdMaster.Enabled = False
    End Sub
    ''' <summary>
    ''' Doubles single quotes so the value stays inside a quoted SQL literal: it's becomes it''s.
    ''' Nothing and DBNull become an empty string through Convert.ToString.
    ''' </summary>
    Private Function SqlLiteral(ByVal Value As Object) As String
        Return Convert.ToString(Value).Replace("'", "''")
    End Function
End Class
