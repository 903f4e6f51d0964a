' Saves a stock card from the grid DG into a header row in Stock_F and line rows in Stock_G, and
' keeps its line amounts, VAT and net totals current. S_Save is the entry point: it opens the
' connection, recomputes totals, requires an account and checks the card number, then calls
' SS_Save, which rewrites every line and then the header. Sum_Qty reworks one row after an edit
' and then calls SumNumbers, whose dano flag keeps it from running again while it is already
' running. Majed sets which commands are available. NumRec, NumB, OK and MVAT are form fields
' shared across these methods.
Partial Public Class FrmSNA5
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lines are saved by delete-and-reinsert: the card's Stock_G rows and its linked Stock_D rows
    ''' with a nonempty CodeB are removed, then each grid row with a code is inserted again. Any
    ''' runtime error jumps to SaveError, which sets OK to False for the caller.
    ''' </summary>
    Private Sub SS_Save()
        On Error GoTo SaveError

        Me.Cursor = Cursors.WaitCursor
        Dim SBC As String
        Dim SED As String

        SBC = ""
        SED = ""

        ' NumP becomes each line's [Num]. It grows only for rows that are saved, so blank grid
        ' rows leave no gaps: rows 1, 3 and 4 are stored as 1, 2 and 3.
        NumP = 1

        Data_Delete("Stock_G", " Where [Number] = " & NumRec)
        Data_Delete("Stock_D", " Where [CodeB] <> '' And [NumInv] <> 0 And [NumInv] = " & NumRec)

        Dim i As Integer
        If NumRec = 0 Then
            ' A new card gets NumB from Read_NumB_Stock_F with code "4", the same CodeInv later
            ' written to the header. The empty Stock_F row's number becomes NumRec, and both the
            ' lines and the header update use it.
            Read_NumB_Stock_F("4", NumB, "")
            NumRec = Add_Rec_Empty(13, "Stock_F")
        End If
        With DG
            For i = 0 To .RowCount - 1
                If .Item(2, i).Value <> "" Then
                    ' When no item has this code, the name in column 0 and the group in column 1
                    ' are added to Stock_V and Stock_W if missing, and a new Stock_A item is then
                    ' built from the row.
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & SqlText(.Item(2, i).Value) & "'", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count = 0 Then
                        DS.Tables("Stock_A").Clear()
                        Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & SqlText(.Item(0, i).Value) & "'", "Stock_V", DS)

                        If DS.Tables("Stock_V").Rows.Count = 0 Then
                            ' SBC briefly holds the new name code here. It is overwritten with the
                            ' first date string before the line insert.
                            SBC = Read_SCode_Stock("Stock_V")

                            T_NumRec = Add_Rec_Empty(17, "Stock_V")

                            Data_UpDate("Stock_V", "[Code] = '" & SqlText(SBC) & "', [Name] = '" & SqlText(.Item(0, i).Value) & "'", " Where [Number] = " & T_NumRec)

                        End If
                        DS.Tables("Stock_V").Clear()

                        Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & SqlText(.Item(1, i).Value) & "'", "Stock_W", DS)

                        If DS.Tables("Stock_W").Rows.Count = 0 Then
                            SBC = Read_SCode_Stock("Stock_W")

                            T_NumRec = Add_Rec_Empty(17, "Stock_W")

                            Data_UpDate("Stock_W", "[Code] = '" & SqlText(SBC) & "', [Name] = '" & SqlText(.Item(1, i).Value) & "'", " Where [Number] = " & T_NumRec)
                        Else
                            SBC = (DS.Tables("Stock_W").Rows(0)("Code").ToString)
                            T_NumRec = CInt((DS.Tables("Stock_W").Rows(0)("Number").ToString))
                        End If

                        DS.Tables("Stock_W").Clear()
                        ' The new item takes its code, names, unit, color, type and serial from
                        ' the row, and Money and RMoney from the header fields.
                        tNumInv = Add_Rec_Empty(1, "Stock_A")

                        Data_UpDate("Stock_A",
                                    "[Code] = '" & SqlText(.Item(2, i).Value) & "', " &
                                    "[NameA] = '" & SqlText(.Item(3, i).Value) & "', " &
                                    "[SGroup] = '" & SqlText(.Item(1, i).Value) & "', " &
                                    "[Mensure] = '" & SqlText(.Item(6, i).Value) & "', " &
                                    "[Color] = '" & SqlText(.Item(7, i).Value) & "', " &
                                    "[Money] = '" & SqlText(SMoney.Text) & "', " &
                                    "[RMoney] = '" & SqlText(RMoney.Text) & "', " &
                                    "[Type1] = '" & SqlText(.Item(9, i).Value) & "', " &
                                    "[Serial1] = '" & SqlText(.Item(4, i).Value) & "'",
                                    " Where [Number] = " & tNumInv)

                        ' The item is read again so that Rows(0) holds its Number, NameA and
                        ' Gather for the insert below.
                        Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & SqlText(.Item(2, i).Value) & "'", "Stock_A", DS)

                    End If

                    ' Columns 16 and 17 hold the two line dates. A blank cell falls back to the
                    ' card date SDate, and both dates are stored as S_Date formatted strings.
                    If .Item(16, i).Value = "" Then

                        SBC = Format(SDate.Value, S_Date)

                    Else

                        SBC = Format(CDate(.Item(16, i).Value), S_Date)

                    End If

                    If .Item(17, i).Value = "" Then

                        SED = Format(SDate.Value, S_Date)

                    Else

                        SED = Format(CDate(.Item(17, i).Value), S_Date)

                    End If
                    ' A row whose group cell is "*" keeps the name typed in the grid. Any other
                    ' row is overwritten with the item's stored NameA, and that name is what gets
                    ' saved.
                    If .Item(1, i).Value <> "*" Then
                        .Item(3, i).Value = DS.Tables("Stock_A").Rows(0)("NameA").ToString
                    End If
                    ' Column map: Discount 10, VAT 11, Qty 8, UPrice 12, Total 13, TVAT 14, Serial
                    ' 5, BarCode 4, Note 15. TypeE is empty and SolRet is 0. Numbers pass through
                    ' Val, so text that is not numeric is stored as 0.
                    Data_Insert("Stock_G",
                                "[Number], [Num], [Stock], SGroup , [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]",
                                "" & NumRec & ", " &
                                "" & NumP & ", '" &
                                "" & SqlText(.Item(0, i).Value) & "', '" &
                                "" & SqlText(.Item(1, i).Value) & "', " &
                                "" & DS.Tables("Stock_A").Rows(0)("Number").ToString & ", '" &
                                "" & SqlText(.Item(2, i).Value) & "', '" &
                                "" & SqlText(.Item(3, i).Value) & "', '" &
                                "" & SqlText(.Item(5, i).Value) & "', '" &
                                "" & SqlText(.Item(4, i).Value) & "', '" &
                               "" & SqlText(.Item(15, i).Value) & "', '" &
                                "" & SqlText(.Item(6, i).Value) & "', '" &
                                "" & SqlText(.Item(7, i).Value) & "', '" &
                                "" & SBC & "', '" &
                                "" & SED & "', '" &
                                "" & SqlText(.Item(9, i).Value) & "', '" &
                                "', " &
                                "" & Val(.Item(10, i).Value) & ", " &
                                "" & Val(.Item(11, i).Value) & ", " &
                                "" & Val(.Item(8, i).Value) & ", " &
                                "" & Val(.Item(12, i).Value) & ", " &
                                "" & Val(.Item(13, i).Value) & ", " &
                                "" & Val(.Item(14, i).Value) & ", 0, " &
                                "" & Change_To_String(DS.Tables("Stock_A").Rows(0)("Gather").ToString))

                    ' The table is emptied so the next row's lookup does not find this row's item
                    ' in Rows(0).
                    DS.Tables("Stock_A").Clear()

                    NumP += 1

                End If

            Next

        End With

        ' The header is written after all the lines. It takes the totals SumNumbers left in the
        ' text boxes, the MVAT field, To_English forms of three texts, the current user and
        ' today's date.
        Data_UpDate("Stock_F",
                     "[NumB] = " & NumB & ", " &
                     "[CodeInv] = 4, " &
                     "[Date] = '" & Format(SDate.Value, S_Date) & "', " &
                     "[NumInv] = '" & SqlText(NumInv.Text) & "', " &
                     "[NoInv] = '" & SqlText(NoInv.Text) & "', " &
                     "[NoInvE] = '" & SqlText(To_English(NoInv.Text)) & "', " &
                     "[Total] = " & Val(Total.Text) & ", " &
                     "[SolNet] = " & Val(SolNet.Text) & ", " &
                     "[SolH] = " & Val(SolH.Text) & ", " &
                     "[MVAT] = " & MVAT & ", " &
                     "[Discount] = " & Val(Discount.Text) & ", " &
                     "[Money] = '" & SqlText(SMoney.Text) & "', " &
                     "[RMoney] = '" & SqlText(RMoney.Text) & "', " &
                     "[SolM] = " & Val(SolM.Text) & ", " &
                     "[NumCode] = " & NumCode & ", " &
                     "[Code] = '" & SqlText(SCode.Text) & "', " &
                     "[Name] = '" & SqlText(SName.Text) & "', " &
                     "[NCustomer] = " & NCustomer & ", " &
                     "[CCode] = '" & SqlText(CCode.Text) & "', " &
                     "[Customer] = '" & SqlText(Customer.Text) & "', " &
                     "[TSale] = '" & SqlText(TSale.Text) & "', " &
                     "[TSaleE] = '" & SqlText(To_English(TSale.Text)) & "', " &
                     "[TPay] = '" & SqlText(TPay.Text) & "', " &
                     "[TPayE] = '" & SqlText(To_English(TPay.Text)) & "', " &
                     "[PayTime] = " & Val(PayTime.Text) & ", " &
                     "[Note] = '" & SqlText(Note.Text) & "', " &
                     "[SalesMan] = '" & SqlText(SalesMan.Text) & "', " &
                     "[Audit] = " & Change_To_String(Audit.Checked) & ", " &
                     "[SP] = " & Change_To_String(SP.Checked) & ", " &
                     "[UserName] = '" & SqlText(Users_UserName) & "', " &
                     "[LastDate] = '" & Format(Now.Date, S_Date) & "'",
                     " Where [Number] = " & NumRec)

        ' Majed runs again now that NumRec is set, so print and invoice can become available.
        Majed()

        Me.Cursor = Cursors.Default

        Me.Text = "بطاقة طلب شراء أو عرض سعر / " & Users_UserName & " - " & NumB

        Exit Sub
' Restoring the cursor and clearing OK lets S_Save record the failure in Is_Save(17).
SaveError:
        Me.Cursor = Cursors.Default
        OK = False
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)

    End Sub
    ''' <summary>
    ''' Because of On Error Resume Next, a failure in one step does not stop the steps after it. The
    ''' method requires an account (NumCode not 0). A blank card number always proceeds; otherwise
    ''' Is_Older decides OK. On refusal, a new number is read, OK stays False, and Ref runs only
    ''' when IsRef is True.
    ''' </summary>
    Private Sub S_Save(ByVal IsRef As Boolean)
        On Error Resume Next
        Open_Net()
        ' Totals are recomputed first because SS_Save writes them to the header straight from the
        ' text boxes.
        SumNumbers()
        If NumCode = 0 Then
            MsgBox("لا تستطيع التخزين والترحيل دون إدخال الحساب", MsgBoxStyle.Exclamation, STitle)
            OK = False
            SCode.Focus()
            ' The connection is closed before this early exit, so each Open_Net still has its
            ' Close_Net.
            Close_Net()

            Exit Sub

        End If
        If Trim(NumInv.Text) = "" Then
            OK = True

        Else

            Is_Older()

        End If

        If Ok Then

            SS_Save()

            Majed()

            ' MSolM keeps the saved SolM value. Is_Save(17) records OK, which SaveError may have
            ' set to False.
            MSolM = Val(SolM.Text)

            Is_Save(17) = OK

            NumInv.Focus()

        Else

            MsgBox("رقم البطاقة المدخل موجود مسبقاً ، سيتم تغييره أوتوماتيكياً ، قم بالحفظ من جديد", MsgBoxStyle.Exclamation, STitle)


            Read_NumB_Stock_F("4", NumB, NumInv.Text)

            NumInv.Focus()

            Ok = False

            If IsRef Then

                Ref()

            End If

        End If
        Close_Net()
    End Sub
    ''' <summary>
    ''' For users without the Can_Sell_Price_Less_BuyPrice right, Users_ACC_T_Num3 limits how many
    ''' days the card stays editable. With a limit of 3, D1 is the card date plus 2 days. Saving
    ''' stays enabled through D1 and is turned off from the next day on.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next

        If Not Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) And New_Edit(17) And Val(Users_ACC_T_Num3) > 0 Then

            Dim D1 As Date

            D1 = SDate.Value

            D1 = DateAdd("D", Val(Users_ACC_T_Num3) - 1, D1)

            If Now.Date > D1 Then

                New_Edit(17) = False

            End If
        End If

        ' Save and invoice follow New_Edit(17). The other commands follow numbered user rights.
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

        ' These checks come after the permission settings so they override them: an unsaved card
        ' (NumRec 0) cannot be printed or invoiced.
        If NumRec = 0 Then

            CmdPrint.Enabled = False

        End If

        If NumRec = 0 Then

            CmdInv.Enabled = False

        End If

    End Sub
    ''' <summary>
    ''' Only rows with a code are recalculated. If the total in column 13 was edited and the
    ''' quantity is not zero, the unit price is worked back from it. Quantity 10, discount 20 and
    ''' total 400 give a net quantity of 8 and a price of 50. Otherwise the total is quantity times
    ''' price less discount: 10 × 50 = 500, less 20% = 400.
    ''' </summary>
    Private Sub Sum_Qty(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG

            If .Item(2, Row).Value <> "" Then

                If Col = 13 And Val(.Item(8, Row).Value) <> 0 Then
                    Dim NetQty As Double = Val(.Item(8, Row).Value)
                    ' A 100% discount is skipped because it would make NetQty zero and the
                    ' division would fail.
                    If .Item(10, Row).Visible And Val(.Item(10, Row).Value) <> 100 Then NetQty = NetQty * (1 - Val(.Item(10, Row).Value) / 100)
                    .Item(12, Row).Value = Math.Round(Val(.Item(13, Row).Value) / NetQty, Users_Digits)
                Else
                    .Item(13, Row).Value = Math.Round(Val(.Item(8, Row).Value) * Val(.Item(12, Row).Value), Users_Digits)

                    If .Item(10, Row).Visible Then
                        .Item(13, Row).Value = Math.Round(Val(.Item(13, Row).Value) - Val(.Item(13, Row).Value) * Val(.Item(10, Row).Value) / 100, Users_Digits)
                    End If

                End If

                ' A free item is added only when setting 19 is on, the quantity column was edited
                ' to a positive value, and NoInv holds the literal compared here.
                If Users_Check(19) And Val(.Item(8, Row).Value) > 0 And Col = 8 And NoInv.Text = "عرض سعر" Then
                    Add_Free_Item(NumRec, DG, SCode.Text)
                End If

                SumNumbers()
            End If
        End With

    End Sub
    ''' <summary>
    ''' Each row's VAT in column 14 depends on Audit. When checked, VAT is added on top: 100 at 15%
    ''' gives 15. When unchecked, VAT is taken out of an inclusive total: 115 at 15% gives 115 − 100
    ''' = 15. The method then sums total, quantity, VAT and the count of coded lines. With an empty
    ''' grid, the fields are zeroed and SolH is left unchanged.
    ''' </summary>
    Private Sub SumNumbers()
        On Error Resume Next
        ' dano is False while a run is in progress, so a nested call returns at once.
        If Not dano Then Exit Sub
        Dim sumDisc As Double = 0
        dano = False
        Total.Text = 0
        SumLines.Text = 0
        SumNum.Text = 0
        SolNet.Text = 0
        MVAT = 0
        With DG
            If .RowCount > 0 Then
                Dim i As Integer
                For i = 0 To .RowCount - 1

                    If Audit.Checked Then
                        .Item(14, i).Value = Math.Round(Val(.Item(13, i).Value) * Val(.Item(11, i).Value) / 100, Users_Digits)
                    Else
                        .Item(14, i).Value = Math.Round(Val(.Item(13, i).Value) - Val(.Item(13, i).Value) / (1 + Val(.Item(11, i).Value) / 100), Users_Digits)

                    End If

                    MVAT = MVAT + Val(.Item(14, i).Value)

                    Total.Text = Val(Total.Text) + Val(.Item(13, i).Value)

                    SumNum.Text = Val(SumNum.Text) + Val(.Item(8, i).Value)

                    ' The percentage discount skips rows whose column 20 is -1.
                    If Val(Discount.Text) <> 0 And Not Val(.Item(20, i).Value) = -1 Then

                        sumDisc = sumDisc + Val(.Item(13, i).Value) * Val(Discount.Text) / 100

                    End If

                    If .Item(2, i).Value <> "" Then
                        SumLines.Text = Val(SumLines.Text) + 1
                    End If

                    .Rows(i).HeaderCell.Value = (i + 1).ToString

                Next i

                Total.Text = Math.Round(Val(Total.Text), Users_Digits)
                SumNum.Text = Math.Round(Val(SumNum.Text), Users_Digits)

                ' SolH is recalculated only for a percentage discount. Otherwise it keeps whatever
                ' amount was typed.
                If Val(Discount.Text) <> 0 Then
                    SolH.Text = Math.Round(sumDisc, Users_Digits)
                End If

                ' VAT is scaled down by the share of the total left after discount. Total 1000,
                ' SolH 100 and MVAT 150 give 900 × 150 / 1000 = 135.
                If Val(SolH.Text) <> 0 And Val(Total.Text) <> 0 Then

                    MVAT = Math.Round((Val(Total.Text) - Val(SolH.Text)) * MVAT / Val(Total.Text), Users_Digits)

                Else
                    MVAT = Math.Round(MVAT, Users_Digits)

                End If

                ' When setting 17 is off, no VAT is counted.
                If Not Users_Check(17) Then MVAT = 0

                ' Without Audit, VAT is already inside Total, so only the discount is subtracted.
                If Not Audit.Checked Then
                    SolNet.Text = Math.Round(Val(Total.Text) - Val(SolH.Text), Users_Digits)

                Else
                    SolNet.Text = Math.Round(Val(Total.Text) + MVAT - Val(SolH.Text), Users_Digits)

                End If

            End If
        End With

        dano = True
    End Sub
    ''' <summary>
    ''' Doubling single quotes lets a value sit inside a '...' SQL literal. Value &amp; "" turns
    ''' Nothing into an empty string.
    ''' </summary>
    Private Function SqlText(ByVal Value As Object) As String
        Return Replace(Value & "", "'", "''")
    End Function
    ''' <summary>
    ''' The new row goes below the current one, and the cursor moves to the same column in it. An
    ''' empty grid gets its first row at index 0.
    ''' </summary>
    Private Sub CmdInsert_Click(sender As System.Object, e As System.EventArgs) Handles CmdInsert.Click
        On Error Resume Next
        With DG
            If .RowCount = 0 Then
                .Rows.Insert(0)
                .CurrentCell = .Rows(0).Cells(0)

            Else

                .Rows.Insert(.CurrentRow.Index + 1)
                .CurrentCell = .Rows(.CurrentRow.Index + 1).Cells(.CurrentCell.ColumnIndex)

            End If
        End With
    End Sub
    Private Sub CmdCopy_Click(sender As System.Object, e As System.EventArgs) Handles CmdCopy.Click
        Cmd_Copy(DG, SDate)
    End Sub
    Private Sub CmdCut_Click(sender As System.Object, e As System.EventArgs) Handles CmdCut.Click
        ' Totals are recomputed only when Cmd_Cut returns True.
        If Cmd_Cut(DG, SDate) Then SumNumbers()
    End Sub
End Class
