' Saves a purchase order or quote whose lines are the rows of DG into the Stock tables, and keeps
' the form's totals, VAT and command states in step with them. S_Save is the entry point. It opens
' the connection, recomputes totals through SumNumbers, checks the account and the document
' number, and only then calls SS_Save. SS_Save rewrites the header record and all of its Stock_G
' lines. Sum_Qty recalculates one row after an edit and then calls SumNumbers, which the shared
' dano flag guards against re-entry; Majed refreshes which commands are enabled, and the shared Ok
' flag reports whether the save succeeded.
Partial Public Class FrmSNE5
    Inherits System.Windows.Forms.Form

    Private Sub SS_Save()
        ' Any failure jumps to SaveError, which restores the cursor and sets Ok to False, so
        ' S_Save can see that the save did not go through.
        On Error GoTo SaveError
        Cursor = Cursors.WaitCursor
        Dim N_Date1 As String = "", N_Date2 As String = ""
        ' NumP numbers the saved lines from 1 and only advances for rows that have a code, so
        ' skipped rows leave no gaps.
        NumP = 1
        ' Old detail lines for this record are deleted first so that the loop below can re-insert
        ' the whole grid; without this, saving twice would duplicate every line.
        Data_Delete("Stock_G", " Where [Number] = " & NumRec)
        Data_Delete("Stock_D", " Where [CodeB] <> '' And [NumInv] <> 0 And [NumInv] = " & NumRec)
        ' A new document has NumRec 0, so a fresh number is read and an empty Stock_F header is
        ' created; its Number becomes NumRec, which ties the Stock_G lines inserted below to it.
        If NumRec = 0 Then
            Read_NumB_Stock_F("4", NumB, "")
            NumRec = Add_Rec_Empty(13, "Stock_F")
        End If

        With DG
            For I = 0 To .RowCount - 1
                ' Only rows with a code in column 2 are saved; column 0 holds the stock name,
                ' column 1 the group and column 3 the item name.
                If .Item(2, I).Value <> "" Then
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Sql_Text(.Item(2, I).Value) & "'", "Stock_A", DS)
                    ' When the item code is unknown, the stock name and group are added to Stock_V
                    ' and Stock_W if they are missing, then a new Stock_A item is created from the
                    ' row and read back, so that Rows(0) exists for the insert below.
                    If DS.Tables("Stock_A").Rows.Count = 0 Then
                        DS.Tables("Stock_A").Clear()
                        Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & Sql_Text(.Item(0, I).Value) & "'", "Stock_V", DS)
                        If DS.Tables("Stock_V").Rows.Count = 0 Then
                            N_Date1 = Read_SCode_Stock("Stock_V")
                            T_NumRec = Add_Rec_Empty(17, "Stock_V")
                            Data_UpDate("Stock_V", "[Code] = '" & N_Date1 & "', [Name] = '" & Sql_Text(.Item(0, I).Value) & "'", " Where [Number] = " & T_NumRec)
                        End If
                        DS.Tables("Stock_V").Clear()

                        Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & Sql_Text(.Item(1, I).Value) & "'", "Stock_W", DS)
                        If DS.Tables("Stock_W").Rows.Count = 0 Then
                            N_Date1 = Read_SCode_Stock("Stock_W")
                            T_NumRec = Add_Rec_Empty(17, "Stock_W")
                            Data_UpDate("Stock_W", "[Code] = '" & N_Date1 & "', [Name] = '" & Sql_Text(.Item(1, I).Value) & "'", " Where [Number] = " & T_NumRec)
                        Else
                            N_Date1 = DS.Tables("Stock_W").Rows(0)("Code").ToString
                            T_NumRec = DS.Tables("Stock_W").Rows(0)("Number").ToString
                        End If
                        DS.Tables("Stock_W").Clear()
                        tNumInv = Add_Rec_Empty(1, "Stock_A")
                        Data_UpDate("Stock_A", "[Code] = '" & Sql_Text(.Item(2, I).Value) & "', " & "[NameA] = '" & Sql_Text(.Item(3, I).Value) & "', " & "[SGroup] = '" & Sql_Text(.Item(1, I).Value) & "', " & "[Mensure] = '" & Sql_Text(.Item(6, I).Value) & "', " & "[Color] = '" & Sql_Text(.Item(7, I).Value) & "', " & "[Money] = '" & Sql_Text(SMoney.Text) & "', " & "[RMoney] = '" & Sql_Text(RMoney.Text) & "', " & "[Type1] = '" & Sql_Text(.Item(9, I).Value) & "', " & "[Serial1] = '" & Sql_Text(.Item(4, I).Value) & "'", " Where [Number] = " & tNumInv)
                        Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Sql_Text(.Item(2, I).Value) & "'", "Stock_A", DS)
                    End If
                    ' Columns 16 and 17 hold the two line dates, and an empty cell falls back to
                    ' the document date SDate.
                    If .Item(16, I).Value = "" Then
                        N_Date1 = Format(SDate.Value, S_Date)
                    Else
                        N_Date1 = Format(Cell_Date(.Item(16, I).Value), S_Date)
                    End If
                    If .Item(17, I).Value = "" Then
                        N_Date2 = Format(SDate.Value, S_Date)
                    Else
                        N_Date2 = Format(Cell_Date(.Item(17, I).Value), S_Date)
                    End If
                    ' Unless the group is "*", the row's name is replaced with the item's stored
                    ' NameA, so the saved line uses the catalogue name.
                    If .Item(1, I).Value <> "*" Then
                        .Item(3, I).Value = DS.Tables("Stock_A").Rows(0)("NameA").ToString
                    End If
                    ' Numeric cells go through Val, so a blank or non-numeric cell is saved as 0;
                    ' NumCode and Gather are taken from the matched Stock_A record.
                    Data_Insert("Stock_G", "[Number], [Num], [Stock], SGroup , [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", "" & NumRec & ", " & NumP & ", " & "'" & Sql_Text(.Item(0, I).Value) & "', " & "'" & Sql_Text(.Item(1, I).Value) & "', " & DS.Tables("Stock_A").Rows(0)("Number").ToString & ", " & "'" & Sql_Text(.Item(2, I).Value) & "', " & "'" & Sql_Text(.Item(3, I).Value) & "', " & "'" & Sql_Text(.Item(5, I).Value) & "', " & "'" & Sql_Text(.Item(4, I).Value) & "', " & "'" & Sql_Text(.Item(15, I).Value) & "', " & "'" & Sql_Text(.Item(6, I).Value) & "', " & "'" & Sql_Text(.Item(7, I).Value) & "', " & "'" & N_Date1 & "', " & "'" & N_Date2 & "', " & "'" & Sql_Text(.Item(9, I).Value) & "', " & "'', " & Val(.Item(10, I).Value) & ", " & Val(.Item(11, I).Value) & ", " & Val(.Item(8, I).Value) & ", " & Val(.Item(12, I).Value) & ", " & Val(.Item(13, I).Value) & ", " & Val(.Item(14, I).Value) & ", 0, " & Change_To_String(DS.Tables("Stock_A").Rows(0)("Gather").ToString) & "")
                    ' Clearing the table after each row stops one row's item from staying at
                    ' Rows(0) for the next row's lookup.
                    DS.Tables("Stock_A").Clear()
                    NumP += 1
                End If
            Next
        End With

        ' The header is written last, after all of its lines, and it stores both the typed text
        ' and the To_Arabic form of NoInv, TSale and TPay.
        Data_UpDate("Stock_F", "[NumB] = " & NumB & ", " & "[CodeInv] = 4, " & "[Date] = '" & Format(SDate.Value, S_Date) & "', " & "[NumInv] = '" & Sql_Text(NumInv.Text) & "', " & "[NoInvE] = '" & Sql_Text(NoInv.Text) & "', " & "[NoInv] = '" & Sql_Text(To_Arabic(NoInv.Text)) & "', " & "[Total] = " & Val(Total.Text) & ", " & "[SolNet] = " & Val(SolNet.Text) & ", " & "[SolH] = " & Val(SolH.Text) & ", " & "[MVAT] = " & MVAT & ", " & "[Discount] = " & Val(Discount.Text) & ", " & "[Money] = '" & Sql_Text(SMoney.Text) & "', " & "[RMoney] = '" & Sql_Text(RMoney.Text) & "', " & "[SolM] = " & Val(SolM.Text) & ", " & "[NumCode] = " & NumCode & ", " & "[Code] = '" & Sql_Text(SCode.Text) & "', " & "[Name] = '" & Sql_Text(SName.Text) & "', " & "[NCustomer] = " & NCustomer & ", " & "[CCode] = '" & Sql_Text(CCode.Text) & "', " & "[Customer] = '" & Sql_Text(Customer.Text) & "', " & "[TSaleE] = '" & Sql_Text(TSale.Text) & "', " & "[TSale] = '" & Sql_Text(To_Arabic(TSale.Text)) & "', " & "[TPayE] = '" & Sql_Text(TPay.Text) & "', " & "[TPay] = '" & Sql_Text(To_Arabic(TPay.Text)) & "', " & "[PayTime] = " & Val(PayTime.Text) & ", " & "[Note] = '" & Sql_Text(Note.Text) & "', " & "[SalesMan] = '" & Sql_Text(SalesMan.Text) & "', " & "[Audit] = " & Change_To_String(Audit.Checked) & ", " & "[SP] = " & Change_To_String(SP.Checked) & ", " & "[UserName] = '" & Sql_Text(Users_UserName) & "', " & "[LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)
        Majed()
        Cursor = Cursors.Default
        Text = "Purchase Order Or Quote / " & Users_UserName & " - " & NumB
        Exit Sub
SaveError:
        Cursor = Cursors.Default
        Ok = False
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
    End Sub

    Private Sub S_Save(ByVal IsRef As Boolean)
        On Error Resume Next
        ' Because errors are ignored here, Close_Net at the end still runs after any failure in
        ' between.
        Open_Net()
        ' Totals are recomputed before saving, so the header stores figures that match the grid.
        SumNumbers()
        If NumCode = 0 Then
            MsgBox("You cannot save, without the account entry", MsgBoxStyle.Exclamation, STitle)
            Ok = False
            SCode.Focus()
        Else
            ' A blank document number needs no check; otherwise Is_Older decides Ok.
            If Trim(NumInv.Text) = "" Then Ok = True Else Is_Older()

            If Ok = True Then
                SS_Save()
                Majed()
                MSolM = Val(SolM.Text)
                ' Is_Save(17) records whether this save succeeded, and MSolM keeps the saved SolM
                ' value.
                Is_Save(17) = Ok
                NumInv.Focus()
            Else
                MsgBox("Card number entry already exists, will be changed automatically, save again !", MsgBoxStyle.Exclamation, STitle)
                ' A new number is read from the typed one, and the user has to save again.
                Read_NumB_Stock_F("4", NumB, NumInv.Text)
                NumInv.Focus()
                Ok = False
                If IsRef = True Then Ref()
            End If
        End If
        Close_Net()
    End Sub

    Private Function Sql_Text(ByVal Value As Object) As String
        ' Convert.ToString turns Nothing into an empty string, and each single quote is doubled so
        ' that the value stays inside the quoted SQL literal.
        Return Convert.ToString(Value).Replace("'", "''")
    End Function

    Private Sub Majed()
        ' Users without this right can edit only within Users_ACC_T_Num3 days of the document
        ' date. For example, a value of 3 and a document dated day 10 gives a limit of day 12, so
        ' on day 13 New_Edit(17) becomes False.
        If Not Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) And New_Edit(17) And Val(Users_ACC_T_Num3) > 0 Then
            Dim SDDate As Date
            SDDate = SDate.Value
            SDDate = DateAdd("D", Val(Users_ACC_T_Num3) - 1, SDDate)
            If Now.Date > SDDate Then New_Edit(17) = False
        End If
        On Error Resume Next
        CmdSave.Enabled = New_Edit(17)
        Audit.Enabled = Users_CheckL(118)
        CmdNew.Enabled = Users_CheckL(113)
        CmdPrint.Enabled = Users_CheckL(115)
        SP.Visible = Users_CheckL(116)
        CmdInv.Enabled = New_Edit(17)
        EditAC.Enabled = Users_CheckL(2)
        Edit_E.Enabled = Users_CheckL(12)
        Move_E.Enabled = Users_CheckL(161)
        MoveAC.Enabled = Users_CheckL(153)
        EditCustomer.Enabled = Users_CheckL(2)
        EditCustomer.Enabled = Users_CheckL(12)
        ' Print and the CmdInv action need a saved record, so they stay disabled while NumRec is
        ' 0.
        If NumRec = 0 Then CmdPrint.Enabled = False
        If NumRec = 0 Then CmdInv.Enabled = False
    End Sub

    Private Sub Sum_Qty(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If .Item(2, Row).Value <> "" Then
                ' Editing the total in column 13 works the price backwards. Quantity 10 with a
                ' discount of 20 gives a net quantity of 8, so a total of 40 gives a price of 5. A
                ' discount of 100 is skipped so that the division cannot be by zero.
                If Col = 13 And Val(.Item(8, Row).Value) <> 0 Then
                    Dim NetQty As Double = Val(.Item(8, Row).Value)
                    If .Item(10, Row).Visible = True And Val(.Item(10, Row).Value) <> 100 Then NetQty = NetQty * (1 - Val(.Item(10, Row).Value) / 100)
                    .Item(12, Row).Value = Math.Round(Val(.Item(13, Row).Value) / NetQty, Users_Digits)
                Else
                    ' Otherwise, total = quantity × price less the discount percent when column 10
                    ' is shown. For example, 10 × 5 = 50, and a 20 discount makes it 40.
                    .Item(13, Row).Value = Math.Round(Val(.Item(8, Row).Value) * Val(.Item(12, Row).Value), Users_Digits)
                    If .Item(10, Row).Visible = True Then .Item(13, Row).Value = Math.Round(Val(.Item(13, Row).Value) - Val(.Item(13, Row).Value) * Val(.Item(10, Row).Value) / 100, Users_Digits)
                End If

                ' Changing the quantity in column 8 on a "Quote" adds free items when
                ' Users_Check(19) allows it.
                If Users_Check(19) = True And Val(.Item(8, Row).Value) > 0 And Col = 8 Then
                    If NoInv.Text = "Quote" Then
                        Add_Free_Item(NumRec, DG, SCode.Text)
                    End If
                End If
                SumNumbers()
            End If
        End With
    End Sub

    Private Sub SumNumbers()
        On Error Resume Next
        Dim Discount As Double
        ' dano stops re-entry while totals are being rebuilt, and it is set back to True at the
        ' end.
        If dano = False Then Exit Sub
        dano = False
        Total.Text = 0 : SumLines.Text = 0 : SumNum.Text = 0 : SolNet.Text = 0
        MVAT = 0

        If DG.RowCount > 0 Then
            With DG
                For I = 0 To .RowCount - 1
                    If Audit.Checked = False Then
                        ' Without Audit, VAT is taken as already inside the total: 115 at 15 gives
                        ' 115 − 115/1.15 = 15. With Audit, it is added on top: 100 at 15 gives 15.
                        .Item(14, I).Value = Math.Round(Val(.Item(13, I).Value) - Val(.Item(13, I).Value) / (1 + Val(.Item(11, I).Value) / 100), Users_Digits)
                    Else
                        .Item(14, I).Value = Math.Round(Val(.Item(13, I).Value) * Val(.Item(11, I).Value) / 100, Users_Digits)
                    End If
                    MVAT += Val(.Item(14, I).Value)

                    Total.Text = Val(Total.Text) + Val(.Item(13, I).Value)
                    SumNum.Text = Val(SumNum.Text) + Val(.Item(8, I).Value)
                    ' Rows whose column 20 is -1 are left out of the header discount.
                    If Val(Me.Discount.Text) <> 0 And Val(.Item(20, I).Value) <> -1 Then
                        Discount += Val(.Item(13, I).Value) * Val(Me.Discount.Text) / 100
                    End If
                    If .Item(2, I).Value <> "" Then SumLines.Text = Val(SumLines.Text) + 1
                    .Rows(I).HeaderCell.Value = (I + 1).ToString
                Next
            End With

            Total.Text = Math.Round(Val(Total.Text), Users_Digits)
            SumNum.Text = Math.Round(Val(SumNum.Text), Users_Digits)
            If Val(Me.Discount.Text) <> 0 Then SolH.Text = Math.Round(Discount, Users_Digits)
            ' When there is a discount, VAT is scaled to the discounted total. For example, a
            ' total of 200, a discount of 20 and VAT of 30 give 180 × 30 / 200 = 27.
            If Val(SolH.Text) <> 0 And Val(Total.Text) <> 0 Then MVAT = Math.Round(((Val(Total.Text) - Val(SolH.Text)) * MVAT) / Val(Total.Text), Users_Digits) Else MVAT = Math.Round(MVAT, Users_Digits)
            If Users_Check(17) = False Then MVAT = 0
            ' Net equals total less discount without Audit, because VAT is already included; with
            ' Audit, the VAT is added.
            If Audit.Checked = False Then SolNet.Text = Math.Round(Val(Total.Text) - Val(SolH.Text), Users_Digits) Else SolNet.Text = Math.Round(Val(Total.Text) + MVAT - Val(SolH.Text), Users_Digits)
        End If
        dano = True
    End Sub

    Private Sub CmdInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdInsert.Click
        On Error Resume Next
        If DG.RowCount = 0 Then
            DG.Rows.Insert(0)
            DG.CurrentCell = DG.Rows.Item(0).Cells(0)
        Else
            ' The new row goes after the current one, and the cursor moves to it in the same
            ' column.
            DG.Rows.Insert(DG.CurrentRow.Index + 1)
            DG.CurrentCell = DG.Rows.Item(DG.CurrentRow.Index + 1).Cells(DG.CurrentCell.ColumnIndex)
        End If
    End Sub

    Private Sub CmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCopy.Click
        Cmd_Copy(DG, SDate)
    End Sub

    Private Sub CmdCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCut.Click
        ' Totals are recomputed only when Cmd_Cut reports that rows were removed.
        If Cmd_Cut(DG, SDate) = True Then SumNumbers()
    End Sub
End Class
