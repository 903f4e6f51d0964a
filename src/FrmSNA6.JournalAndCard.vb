' Builds a seven-row journal grid for a summary invoice, loads an invoice header into the form,
' and checks whether an invoice type and number pair is already taken. Fill_Card resets the text
' boxes and the MVAT field. It then fills them from the Stock_L row whose Number equals NumRec.
' Ins_To_Flex2 reads those same boxes (NoInv, Total, SolH, Discount, SCode, RMoney) and MVAT to
' lay out DG2. Is_Older checks the NoInv/NumInv pair against Stock_L through the shared command
' that DatabaseType selects, and reports through Ok. All three methods run under On Error Resume
' Next, so a failing statement is skipped and the next line runs.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient

Partial Public Class FrmSNA6
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lays out DG2 as seven rows of paired entries for the invoice type in NoInv: rows 0–1 carry
    ''' the total, rows 2–3 SolH, rows 4–5 Discount and row 6 MVAT; in each row one of columns 0 and
    ''' 1 gets the amount and the other is blanked. Columns 2 and 3 take an account code and name,
    ''' column 4 a description, column 8 RMoney. CH makes the default accounts overwrite codes
    ''' already in the grid.
    ''' </summary>
    Private Sub Ins_To_Flex2(ByVal CH As Boolean)
        ' Every write below assumes DG2 already has at least seven rows; a write to a missing cell
        ' is skipped without notice.
        On Error Resume Next
        ' Price quotes and purchase requests post no journal, so the grid is emptied instead and
        ' left with 50 blank rows.
        If (NoInv.Text = "عرض سعر" Or NoInv.Text = "طلب شراء") Then
            With DG2
                For I As Integer = 0 To .RowCount - 1
                    ' Removing index 0 once per original row empties the grid from the top.
                    .Rows.RemoveAt(0)
                Next
                .RowCount += 50
            End With
            Exit Sub
        End If
        With DG2
            Select Case NoInv.Text
                Case "مبيعات", "مبيعات نقدية", "مر.مشتريات"
                    ' Users_EmpChk(95) picks which side absorbs MVAT. Take a sales invoice with
                    ' Total 115 and MVAT 15. When the flag is set, row 0 gets 115 and row 1 gets
                    ' 115 − 15 = 100. When it is not set, row 0 gets 130 and row 1 gets 115.
                    ' Either way row 0 equals row 1 plus the VAT row, when that row is filled.
                    If Users_EmpChk(95) Then
                        .Item(0, 0).Value = Total.Text
                    Else
                        .Item(0, 0).Value = Math.Round(Val(Total.Text) + MVAT, Users_Digits)
                    End If
                    .Item(2, 0).Value = SCode.Text
                    .Item(3, 0).Value = SName.Text


                Case "مشتريات"
                    If Users_EmpChk(95) Then
                        .Item(0, 0).Value = Math.Round(Val(Total.Text) - MVAT, Users_Digits)
                    Else
                        .Item(0, 0).Value = Total.Text
                    End If
                    ' The default account is written only into an empty code cell unless CH is
                    ' True, so a code already entered survives a plain refresh.
                    If .Item(2, 0).Value = "" Or CH Then
                        .Item(2, 0).Value = Users_Code5
                        .Item(3, 0).Value = Users_Name5
                    End If

                Case "مر.مبيعات", "مر.مبيعات نقدية"
                    If Users_EmpChk(95) Then
                        .Item(0, 0).Value = Math.Round(Val(Total.Text) - MVAT, Users_Digits)
                    Else
                        .Item(0, 0).Value = Total.Text
                    End If
                    If .Item(2, 0).Value = "" Or CH Then
                        .Item(2, 0).Value = Users_Code8
                        .Item(3, 0).Value = Users_Name8
                    End If

            End Select
            ' Column 1 here and column 0 in row 1 are blanked, so each of the two rows carries a
            ' single side.
            .Item(4, 0).Value = "فاتورة " & NoInv.Text
            .Item(1, 0).Value = ""
            .Item(5, 0).Value = ""
            .Item(8, 0).Value = RMoney.Text
            .Item(9, 0).Value = 0

            ' The second row mirrors the first. Purchases and sales returns place the party
            ' account (SCode) here, while the other types post to a default account. For purchases
            ' with Total 115, MVAT 15 and the flag set, row 0 holds 100, row 1 holds 115 and row 6
            ' column 0 holds 15.
            Select Case NoInv.Text
                Case "مشتريات", "مر.مبيعات", "مر.مبيعات نقدية"
                    If Users_EmpChk(95) Then
                        .Item(1, 1).Value = Math.Round(Val(Total.Text), Users_Digits)
                    Else
                        .Item(1, 1).Value = Math.Round(Val(Total.Text) + MVAT, Users_Digits)
                    End If
                    .Item(2, 1).Value = SCode.Text
                    .Item(3, 1).Value = SName.Text

                Case "مبيعات", "مبيعات نقدية"
                    If Users_EmpChk(95) Then
                        .Item(1, 1).Value = Math.Round(Val(Total.Text) - MVAT, Users_Digits)
                    Else
                        .Item(1, 1).Value = Math.Round(Val(Total.Text), Users_Digits)
                    End If
                    If .Item(2, 1).Value = "" Or CH Then
                        .Item(2, 1).Value = Users_Code7
                        .Item(3, 1).Value = Users_Name7
                    End If
                Case "مر.مشتريات"
                    If Users_EmpChk(95) Then
                        .Item(1, 1).Value = Math.Round(Val(Total.Text) - MVAT, Users_Digits)
                    Else
                        .Item(1, 1).Value = Total.Text
                    End If

                    If .Item(2, 1).Value = "" Or CH Then
                        .Item(2, 1).Value = Users_Code6
                        .Item(3, 1).Value = Users_Name6
                    End If
            End Select
            .Item(4, 1).Value = "فاتورة " & NoInv.Text
            .Item(0, 1).Value = ""
            .Item(5, 1).Value = ""
            .Item(8, 1).Value = RMoney.Text
            .Item(9, 1).Value = 0

            ' Rows 2 and 3 post SolH against each other under the description "discount on
            ' invoice". The party account lands in row 2 for purchases and sales returns. It lands
            ' in row 3 for sales, cash sales and purchase returns. Users_Code4 or Users_Code14
            ' takes the other side.
            .Item(0, 2).Value = SolH.Text
            Select Case NoInv.Text
                Case "مشتريات", "مر.مبيعات", "مر.مبيعات نقدية"
                    .Item(2, 2).Value = SCode.Text
                    .Item(3, 2).Value = SName.Text
                Case "مبيعات", "مبيعات نقدية", "مر.مشتريات"
                    If .Item(2, 2).Value = "" Or CH Then
                        .Item(2, 2).Value = Users_Code4
                        .Item(3, 2).Value = Users_Name4
                    End If

            End Select
            .Item(1, 2).Value = ""
            .Item(5, 2).Value = ""
            .Item(8, 2).Value = RMoney.Text
            .Item(9, 2).Value = 0
            .Item(4, 2).Value = "حسم عن فاتورة " & NoInv.Text

            .Item(1, 3).Value = SolH.Text
            Select Case NoInv.Text
                Case "مبيعات", "مبيعات نقدية", "مر.مشتريات"
                    .Item(2, 3).Value = SCode.Text
                    .Item(3, 3).Value = SName.Text
                Case "مشتريات", "مر.مبيعات", "مر.مبيعات نقدية"
                    If .Item(2, 3).Value = "" Or CH Then
                        .Item(2, 3).Value = Users_Code14
                        .Item(3, 3).Value = Users_Name14
                    End If

            End Select
            .Item(0, 3).Value = ""
            .Item(5, 3).Value = ""
            .Item(8, 3).Value = RMoney.Text
            .Item(9, 3).Value = 0
            .Item(4, 3).Value = "حسم عن فاتورة " & NoInv.Text

            ' Rows 4 and 5 post Discount.Text under the description "cash payment for invoice".
            ' The row that receives the party account also records NumInv in column 5 and NumRec
            ' in column 9. The opposite row defaults to Users_Code1.
            .Item(0, 4).Value = Discount.Text
            .Item(5, 4).Value = ""
            .Item(9, 4).Value = 0
            Select Case NoInv.Text
                Case "مشتريات", "مر.مبيعات", "مر.مبيعات نقدية"
                    .Item(2, 4).Value = SCode.Text
                    .Item(3, 4).Value = SName.Text
                    .Item(5, 4).Value = NumInv.Text
                    .Item(9, 4).Value = NumRec
                Case "مبيعات", "مبيعات نقدية", "مر.مشتريات"
                    If .Item(2, 4).Value = "" Or CH Then
                        .Item(2, 4).Value = Users_Code1
                        .Item(3, 4).Value = Users_Name1
                    End If

            End Select
            .Item(1, 4).Value = ""
            .Item(8, 4).Value = RMoney.Text
            .Item(4, 4).Value = "دفعة نقدية عن فاتورة " & NoInv.Text


            .Item(1, 5).Value = Discount.Text
            .Item(5, 5).Value = ""
            .Item(9, 5).Value = 0
            Select Case NoInv.Text
                Case "مبيعات", "مبيعات نقدية", "مر.مشتريات"
                    .Item(2, 5).Value = SCode.Text
                    .Item(3, 5).Value = SName.Text
                    .Item(5, 5).Value = NumInv.Text
                    .Item(9, 5).Value = NumRec

                ' The entry type "إدخال" appears only in this list, so for it row 5 gets the
                ' Users_Code1 default while row 4 keeps whatever account it held.
                Case "مشتريات", "مر.مبيعات", "مر.مبيعات نقدية", "إدخال"
                    If .Item(2, 5).Value = "" Or CH Then
                        .Item(2, 5).Value = Users_Code1
                        .Item(3, 5).Value = Users_Name1
                    End If

            End Select
            .Item(0, 5).Value = ""
            .Item(8, 5).Value = RMoney.Text
            .Item(4, 5).Value = "دفعة نقدية عن فاتورة " & NoInv.Text

            ' Row 6 defaults its account to Users_Code12 under the same empty-or-CH rule, whatever
            ' the invoice type.
            If .Item(2, 6).Value = "" Or CH Then
                .Item(2, 6).Value = Users_Code12
                .Item(3, 6).Value = Users_Name12
            End If
            ' MVAT is posted only while DG1 column 3 is visible. It goes in column 0 for purchases
            ' and sales returns, and in column 1 for the other three types, opposite the side
            ' holding the party account.
            If DG1.Columns(3).Visible Then
                Select Case NoInv.Text
                    Case "مشتريات", "مر.مبيعات", "مر.مبيعات نقدية"
                        .Item(0, 6).Value = MVAT
                        .Item(1, 6).Value = ""

                    Case "مبيعات", "مبيعات نقدية", "مر.مشتريات"
                        .Item(0, 6).Value = ""
                        .Item(1, 6).Value = MVAT

                End Select
            Else
                ' Both amount cells are blanked, so no VAT amount is posted.
                .Item(0, 6).Value = ""
                .Item(1, 6).Value = ""
            End If
            .Item(5, 6).Value = ""
            .Item(8, 6).Value = RMoney.Text
            .Item(9, 6).Value = 0
            .Item(4, 6).Value = "ضريبة القيمة المضافة عن فاتورة " & NoInv.Text


        End With
    End Sub

    ''' <summary>
    ''' Resets the form, then loads the Stock_L header whose Number equals NumRec. With MR True it
    ''' first restores the new-invoice defaults (type from tNoInv, currency, customer and party), so
    ''' a missing record leaves a fresh card of that type.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        On Error Resume Next
        SP.Checked = False
        Note.Text = ""
        ' Each field is reset first so values from a previously shown invoice cannot carry over;
        ' MVAT, which Ins_To_Flex2 reads, is cleared here too.
        Discount.Text = 0
        ' dano stays False for the whole load and becomes True only after Majed has run.
        dano = False
        SDate.Value = Now.Date
        Audit.Checked = False
        Send = 0
        NumB = 0
        NumInv.Text = ""
        SolD.Text = 0
        MVAT = 0
        SolH.Text = 0
        NumQ = 0
        SolNet.Text = 0
        SalesMan.Text = Users_UserName
        If MR Then
            SolM.Text = Users_SolM1
            NoInv.Text = tNoInv
            NCustomer = 0
            CCode.Text = ""
            Customer.Text = ""
            SMoney.Text = Users_Money1
            RMoney.Text = Users_RmzMoney1
            ' NoInv was just set from tNoInv, so this test sees the new type. Cash sales and cash
            ' sales returns default the party to Users_Code1; other types start with no party and
            ' NumCode 0.
            If NoInv.Text = "مبيعات نقدية" Or NoInv.Text = "مر.مبيعات نقدية" Then
                SCode.Text = Users_Code1
                SName.Text = Users_Name1
            Else
                NumCode = 0
                SCode.Text = ""
                SName.Text = ""
            End If
        End If
        ' When no row has this Number, the defaults above stay in place.
        Read_To_DataSet("SELECT * FROM [Stock_L] Where [Number] = " & NumRec, "Stock_L", DS)
        If DS.Tables("Stock_L").Rows.Count > 0 Then
            ' Values arrive as strings and rely on implicit conversion into numeric fields, the
            ' date picker and the check boxes. A failing conversion skips that one assignment,
            ' leaving the reset value.
            NumB = DS.Tables("Stock_L").Rows(0).Item("NumB").ToString
            NumQ = DS.Tables("Stock_L").Rows(0).Item("NumRec").ToString
            MSolM = DS.Tables("Stock_L").Rows(0).Item("SolM").ToString
            NumInv.Text = DS.Tables("Stock_L").Rows(0).Item("NumInv").ToString
            NoInv.Text = DS.Tables("Stock_L").Rows(0).Item("NoInv").ToString
            SDate.Value = DS.Tables("Stock_L").Rows(0).Item("Date").ToString
            NumCode = DS.Tables("Stock_L").Rows(0).Item("NumCode").ToString
            SName.Text = DS.Tables("Stock_L").Rows(0).Item("Name").ToString
            SCode.Text = DS.Tables("Stock_L").Rows(0).Item("Code").ToString
            NCustomer = DS.Tables("Stock_L").Rows(0).Item("NCustomer").ToString
            Customer.Text = DS.Tables("Stock_L").Rows(0).Item("Customer").ToString
            CCode.Text = DS.Tables("Stock_L").Rows(0).Item("CCode").ToString
            SMoney.Text = DS.Tables("Stock_L").Rows(0).Item("Money").ToString
            RMoney.Text = DS.Tables("Stock_L").Rows(0).Item("RMoney").ToString
            SolM.Text = DS.Tables("Stock_L").Rows(0).Item("SolM").ToString
            ' LRMoney and LSolM keep copies of the stored currency and SolM, as MSolM does, apart
            ' from the editable RMoney and SolM boxes.
            LRMoney.Text = DS.Tables("Stock_L").Rows(0).Item("RMoney").ToString
            LSolM.Text = DS.Tables("Stock_L").Rows(0).Item("SolM").ToString
            Discount.Text = DS.Tables("Stock_L").Rows(0).Item("Discount").ToString & ""
            SolH.Text = DS.Tables("Stock_L").Rows(0).Item("SolH").ToString & ""
            SolD.Text = DS.Tables("Stock_L").Rows(0).Item("SolD").ToString & ""
            SalesMan.Text = DS.Tables("Stock_L").Rows(0).Item("SalesMan").ToString
            Note.Text = DS.Tables("Stock_L").Rows(0).Item("Note").ToString
            SP.Checked = DS.Tables("Stock_L").Rows(0).Item("SP").ToString
            Audit.Checked = DS.Tables("Stock_L").Rows(0).Item("Audit").ToString
            Send = DS.Tables("Stock_L").Rows(0).Item("Send").ToString
            ' The caption shows the saving user's name and NumB.
            Me.Text = "فاتورة موجزة / " & DS.Tables("Stock_L").Rows(0).Item("UserName").ToString & " - " & DS.Tables("Stock_L").Rows(0).Item("NumB").ToString
        Else
            ' For a card not yet stored, Read_NumB_Stock_L is handed the type, NumB and
            ' NumInv.Text; the caption then shows the current user, the word for "new" and
            ' whatever NumB holds after the call.
            Read_NumB_Stock_L(NoInv.Text, NumB, NumInv.Text)
            Me.Text = "فاتورة موجزة / " & Users_UserName & " - جديد - " & NumB
        End If
        ' DS is cleared so the next read into the shared data set starts empty.
        DS.Clear()

        Majed()
        dano = True


        ' Ref and SumNumbers run with arguments 1 and 2 whenever MR is True. On a reload (MR
        ' False) they are skipped when Users_Check(24) is set.
        If MR Then
            Ref(1)
            Ref(2)
            SumNumbers(1, False)
            SumNumbers(2, False)
        Else
            If Not Users_Check(24) Then
                Ref(1)
                Ref(2)
                SumNumbers(1, False)
                SumNumbers(2, False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets Ok to True when no Stock_L header has this NoInv and NumInv, or when the match is this
    ''' record itself (NumRec). Ok is False when another record already uses the pair or the
    ''' query fails. When DatabaseType is not 0-2, Ok keeps its previous value.
    ''' </summary>
    Private Sub Is_Older()
        ' Only the first matching row is read, so with several headers sharing the pair, the
        ' result depends on which row comes back first. The error test follows ExecuteReader and
        ' Read, so a failed query sets Ok False.
        On Error Resume Next

        ' Each branch uses the shared command and reader for its provider. It ends by closing the
        ' reader and clearing the parameters, leaving the command ready for reuse.
        If DatabaseType = DatabaseTypes.SQLServer Then
            With GSQLCmd
                .CommandText = "Select [Number] from [Stock_L] Where [NoInv] = @NoInv And [NumInv] = @NumInv"
                .Parameters.Clear()
                .Parameters.AddWithValue("@NoInv", NoInv.Text)
                .Parameters.AddWithValue("@NumInv", NumInv.Text)
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                If Err.Number <> 0 Then
                    Ok = False
                ElseIf Not GDR.HasRows Then
                    Ok = True
                Else
                    ' A match whose Number equals NumRec counts as free, which lets a stored
                    ' invoice be saved again under its own number.
                    If GDR.Item("Number") = NumRec Then
                        Ok = True
                    ElseIf GDR.Item("Number") <> NumRec Then
                        Ok = False
                    End If
                End If
                GDR.Close()
                .Parameters.Clear()
            End With
        ElseIf DatabaseType = DatabaseTypes.Access Then
            With AccessCmd
                ' OLE DB binds ? markers by position, so the parameters must be added in NoInv,
                ' NumInv order; their names are ignored.
                .CommandText = "Select [Number] from [Stock_L] Where [NoInv] = ? And [NumInv] = ?"
                .Parameters.Clear()
                .Parameters.AddWithValue("@NoInv", NoInv.Text)
                .Parameters.AddWithValue("@NumInv", NumInv.Text)
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If Err.Number <> 0 Then
                    Ok = False
                ElseIf Not AccessDR.HasRows Then
                    Ok = True
                Else
                    If AccessDR.Item("Number") = NumRec Then
                        Ok = True
                    ElseIf AccessDR.Item("Number") <> NumRec Then
                        Ok = False
                    End If
                End If
                AccessDR.Close()
                .Parameters.Clear()
            End With
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            With MySQLCmd
                ' MySQL receives the same query without square brackets, which are not MySQL
                ' identifier syntax.
                .CommandText = "Select Number from Stock_L Where NoInv = @NoInv And NumInv = @NumInv"
                .Parameters.Clear()
                .Parameters.AddWithValue("@NoInv", NoInv.Text)
                .Parameters.AddWithValue("@NumInv", NumInv.Text)
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If Err.Number <> 0 Then
                    Ok = False
                ElseIf Not MyDR.HasRows Then
                    Ok = True
                Else
                    If MyDR.Item("Number") = NumRec Then
                        Ok = True
                    ElseIf MyDR.Item("Number") <> NumRec Then
                        Ok = False
                    End If
                End If
                MyDR.Close()
                .Parameters.Clear()
            End With
        End If
    End Sub
End Class
