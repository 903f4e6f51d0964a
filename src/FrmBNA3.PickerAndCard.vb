' Drives the opening-stock count form. Item rows go into DG1, a two-row account pair goes into
' DG2, and the header fields are loaded from Stock_F. Fill_Card resets the header to the user's
' defaults, loads record NumRec when it exists or hands off for a new NumB, and then refreshes and
' totals both grids. Activation_FrmBL1 copies items chosen in the FrmBLA1 picker into consecutive
' DG1 rows, and pEditGrid routes keystrokes on either grid to a combo or a text editor.
' Ins_To_Flex2 builds the DG2 pair from the header, and Is_Older sets the shared Ok flag; the
' methods also share the DS dataset, which each reader clears after use.
Partial Public Class FrmBNA3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Exits at once when Users_CheckL(11) is False. The picker's ShowDialog result is a
    ''' DialogResult: 6 (Yes) loads every Stock_A item flagged SSelect = 'X', and 1 (OK) loads the
    ''' items whose Number sits in column 0 of the picker's selected rows. Any other result changes
    ''' nothing. The Row argument is replaced by the current DG1 row, so filling always starts at
    ''' the caret.
    ''' </summary>
    Private Sub Activation_FrmBL1(ByVal ttCode As String, ByVal ttName As String, ByVal ttGroup As String, ByVal Row As Integer)
        On Error Resume Next

        If Users_CheckL(11) = False Then
            Exit Sub
        End If

        Dim FrmBLA1 As New FrmBLA1
        ' tCode, tName and tGroup are assigned before ShowDialog so they hold the caller's values
        ' while the picker is open.
        tCode = ttCode
        tName = ttName
        tGroup = ttGroup
        i = FrmBLA1.ShowDialog(Me)

        If i = 6 Then ' تعريف الأصناف
            Row = DG1.CurrentRow.Index

            Read_To_DataSet("SELECT * FROM [Stock_A] Where [SSelect] = 'X' Order By [Code]", "Stock_A", DS)
            ' Each flagged item fills the current row, and after every item but the last a blank
            ' row is inserted below and made current, so existing rows are pushed down, not
            ' overwritten. With 3 items, rows R, R+1 and R+2 are filled and two rows are inserted.
            For j As Integer = 1 To DS.Tables("Stock_A").Rows.Count
                ' Column 0 keeps a stock already chosen on the row and takes Users_Stock only when
                ' it is empty.
                If DG1.Item(0, Row).Value = "" Then DG1.Item(0, Row).Value = Users_Stock
                DG1.Item(1, Row).Value = DS.Tables("Stock_A").Rows(j - 1)("SGroup").ToString
                DG1.Item(2, Row).Value = DS.Tables("Stock_A").Rows(j - 1)("Code").ToString
                DG1.Item(3, Row).Value = DS.Tables("Stock_A").Rows(j - 1)("NameA").ToString
                ' DefType's text is converted to Boolean: true takes Type1 and Serial1, false
                ' takes Type2 and Serial2, so columns 9 and 4 always come from the same unit set.
                If DS.Tables("Stock_A").Rows(j - 1)("DefType").ToString Then
                    DG1.Item(9, Row).Value = DS.Tables("Stock_A").Rows(j - 1)("Type1").ToString
                    DG1.Item(4, Row).Value = DS.Tables("Stock_A").Rows(j - 1)("Serial1").ToString
                Else
                    DG1.Item(9, Row).Value = DS.Tables("Stock_A").Rows(j - 1)("Type2").ToString
                    DG1.Item(4, Row).Value = DS.Tables("Stock_A").Rows(j - 1)("Serial2").ToString
                End If
                DG1.Item(6, Row).Value = DS.Tables("Stock_A").Rows(j - 1)("Mensure").ToString
                DG1.Item(7, Row).Value = DS.Tables("Stock_A").Rows(j - 1)("Color").ToString
                ' اظهار سعر الشراء
                DG1.Item(10, Row).Value = Get_UPrice(DG1.Item(2, Row).Value, SCode.Text, DG1.Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True)
                ' The purchase price just written is computed from the unit in column 9, which is
                ' why the unit is set before it; Sum_Qty then runs with the caret's column index
                ' on the filled row.
                Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)

                If j < DS.Tables("Stock_A").Rows.Count Then
                    Row += 1
                    DG1.Rows.Insert(Row)
                    DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                End If
                ' DoEvents lets the grid repaint between items during a long fill.
                Application.DoEvents()
            Next

            ' Clearing the shared DS leaves its tables empty for the next reader.
            DS.Clear()
        ElseIf i = 1 Then ' تعريف الأصناف
            ' i is reset and reused as a count of picker rows handled, compared with
            ' SelectedRows.Count to decide whether another DG1 row is needed.
            i = 0
            Row = DG1.CurrentRow.Index

            For Each R As DataGridViewRow In FrmBLA1.DG.SelectedRows
                ' Each selected picker row is looked up by the Number in its column 0 and, when
                ' found, written with the same column mapping as the Yes branch.
                Read_To_DataSet("SELECT * FROM [Stock_A] Where [Number] = " & FrmBLA1.DG.Item(0, R.Index).Value, "Stock_A", DS)

                i += 1
                If DS.Tables("Stock_A").Rows.Count > 0 Then
                    If DG1.Item(0, Row).Value = "" Then DG1.Item(0, Row).Value = Users_Stock
                    DG1.Item(1, Row).Value = DS.Tables("Stock_A").Rows(0)("SGroup").ToString
                    DG1.Item(2, Row).Value = DS.Tables("Stock_A").Rows(0)("Code").ToString
                    DG1.Item(3, Row).Value = DS.Tables("Stock_A").Rows(0)("NameA").ToString
                    If DS.Tables("Stock_A").Rows(0)("DefType").ToString Then
                        DG1.Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type1").ToString
                        DG1.Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial1").ToString
                    Else
                        DG1.Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type2").ToString
                        DG1.Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial2").ToString
                    End If
                    DG1.Item(6, Row).Value = DS.Tables("Stock_A").Rows(0)("Mensure").ToString
                    DG1.Item(7, Row).Value = DS.Tables("Stock_A").Rows(0)("Color").ToString
                    ' اظهار سعر الشراء
                    DG1.Item(10, Row).Value = Get_UPrice(DG1.Item(2, Row).Value, SCode.Text, DG1.Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True)
                    Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)

                    ' A blank row is inserted only while picker rows remain. With 2 selected, the
                    ' first pass fills Row and inserts Row+1, and the second pass fills Row+1 and
                    ' inserts nothing.
                    If i < FrmBLA1.DG.SelectedRows.Count Then
                        Row += 1
                        DG1.Rows.Insert(Row)
                        DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                    End If
                    Application.DoEvents()
                End If
                ' DS is cleared after every lookup so that each one reads its own record as
                ' Rows(0).
                DS.Clear()
            Next
        End If
        ' ShowDialog does not dispose the form, so it is disposed here once its selection has been
        ' read.
        FrmBLA1.Dispose()
    End Sub

    ''' <summary>
    ''' Index picks the grid (1 for DG1, 2 for DG2), and Enter and Esc do nothing. Code 113, marked
    ''' F2, opens the column's editor preloaded with the cell value. Any other key opens the editor
    ''' empty and replays that key through SendKeys, so the first keystroke lands in it.
    ''' Activation_Item(n, 1) is always followed by use of the combo and (n, 2) by the text box.
    ''' </summary>
    Private Sub pEditGrid(ByVal Index As Integer, ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next

        If Index = 1 Then
            If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then 'Enter , Esc
                If Asc(KeyCode) = 113 Then 'F2
                    If Col = 0 Then 'المخازن
                        Read_Stock(ACombo1)
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 1 Then ' المجموعات
                        Read_Group(ACombo1)
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 9 Then ' عدد الوحدات
                        ' The unit list is read for the item code in column 2 of the same row, so
                        ' column 9 offers only that item's units.
                        Read_Type(ACombo1, DG1.Item(2, Row).Value)
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1.Item(Col, Row).Value
                    Else
                        Activation_Item(1, 2)
                        Text1.Text = DG1.Item(Col, Row).Value
                    End If
                Else
                    If Col = 0 Then 'المخازن
                        Read_Stock(ACombo1)
                        Activation_Item(1, 1)
                        ACombo1.Text = ""
                        SendKeys.Send(SendKeys_Text(KeyCode))
                    ElseIf Col = 1 Then ' المجموعات
                        Read_Group(ACombo1)
                        Activation_Item(1, 1)
                        ACombo1.Text = ""
                        SendKeys.Send(SendKeys_Text(KeyCode))
                    ElseIf Col = 4 And Asc(KeyCode) = 22 Then ' رقم تسلسلي
                        Activation_Item(1, 2)
                        Text1.Text = ""
                        SendKeys.Send(KeyCode)
                        SendKeys.Send("{End}")
                    ElseIf Col = 4 And Asc(KeyCode) <> 22 Then ' رقم تسلسلي
                        ' Any other key on column 4 is placed straight into Text1 with the caret
                        ' after it, without SendKeys.
                        Activation_Item(1, 2)
                        Text1.Text = KeyCode
                        Text1.SelectionStart = Text1.Text.Length
                    ElseIf Col = 9 Then ' عدد الوحدات
                        Read_Type(ACombo1, DG1.Item(2, Row).Value)
                        Activation_Item(1, 1)
                        ACombo1.Text = ""
                        SendKeys.Send(SendKeys_Text(KeyCode))
                    Else
                        Activation_Item(1, 2)
                        Text1.Text = ""
                        SendKeys.Send(SendKeys_Text(KeyCode))
                        SendKeys.Send("{End}")
                    End If
                End If
            End If
        ElseIf Index = 2 Then
            If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then 'Enter , Esc
                If Asc(KeyCode) = 113 Then 'F2
                    ' On DG2 only column 6 uses a combo, filled by Read_SMoney; every other column
                    ' edits in Text2.
                    If Col = 6 Then 'نوع العملة
                        Read_SMoney(ACombo2)
                        Activation_Item(2, 1)
                        ACombo2.Text = DG2.Item(Col, Row).Value
                    Else
                        Activation_Item(2, 2)
                        Text2.Text = DG2.Item(Col, Row).Value
                    End If
                    ' {End} is sent after either F2 editor so the caret sits after the preloaded
                    ' text.
                    SendKeys.Send("{End}")
                Else
                    If Col = 6 Then 'نوع العملة
                        Read_SMoney(ACombo2)
                        Activation_Item(2, 1)
                        ACombo2.Text = ""
                        SendKeys.Send(SendKeys_Text(KeyCode))
                    Else
                        Activation_Item(2, 2)
                        Text2.Text = ""
                        SendKeys.Send(SendKeys_Text(KeyCode))
                        SendKeys.Send("{End}")
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Row 0 puts Total in column 0 against SCode and SName, and row 1 puts it in column 1 against
    ''' the default account Users_Code13. Both rows get the same note built from NumInv, plus order
    ''' 0. DG2 must already hold two rows.
    ''' </summary>
    Private Sub Ins_To_Flex2(ByVal CH As Boolean)
        On Error Resume Next

        With DG2
            .Item(0, 0).Value = Total.Text  'البيان
            .Item(1, 0).Value = ""  'رقم الصك
            .Item(2, 0).Value = SCode.Text  'رقم الحساب
            .Item(3, 0).Value = SName.Text  'البيان
            .Item(4, 0).Value = "جرد كمية أول المدة رقم " & NumInv.Text  'الملاحظة

            .Item(5, 0).Value = ""  ' الكمية
            .Item(8, 0).Value = RMoney.Text  'نوع العملة
            .Item(9, 0).Value = 0 ' ترتيب الإدخال

            .Item(0, 1).Value = ""  'البيان
            .Item(1, 1).Value = Total.Text  'رقم الصك
            ' The second account is reset only when it is blank or CH is True, so a hand-picked
            ' account survives calls made with CH False.
            If .Item(2, 1).Value = "" Or CH = True Then
                .Item(2, 1).Value = Users_Code13 'رقم الحساب
                .Item(3, 1).Value = Users_Name13   'البيان
            End If
            .Item(4, 1).Value = "جرد كمية أول المدة رقم " & NumInv.Text 'الملاحظة

            .Item(5, 1).Value = ""  ' الكمية
            .Item(8, 1).Value = RMoney.Text  'نوع العملة
            .Item(9, 1).Value = 0 ' ترتيب الإدخال
        End With
    End Sub

    ''' <summary>
    ''' Header fields are set to the user defaults first, so a new card starts from them; the
    ''' Stock_F record numbered NumRec then overwrites them when it exists. After DS is cleared,
    ''' Majed, Ref(1), Ref(2) and both SumNumbers calls finish the card in that order.
    ''' </summary>
    Private Sub Fill_Card()
        On Error Resume Next

        SolM.Text = Users_SolM
        SDate.Value = Now.Date
        NumCode = 0
        SCode.Text = Users_Code2
        SName.Text = Users_Name2
        NumQ = 0
        NumB = 0
        NumInv.Text = ""
        SMoney.Text = Users_Money
        RMoney.Text = Users_RmzMoney
        TSale.Text = Users_PurPrice
        Note.Text = ""
        ' حالة الترحيل
        Send = False

        ' Only Rows(0) of the result is read, with the record matched by its Number.
        Read_To_DataSet("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, "Stock_F", DS)

        If DS.Tables("Stock_F").Rows.Count > 0 Then
            NumB = DS.Tables("Stock_F").Rows(0)("NumB").ToString
            NumQ = DS.Tables("Stock_F").Rows(0)("NumRec").ToString

            ' MSolM keeps the rate stored on the record, apart from SolM.Text, which is loaded
            ' from the same column below.
            MSolM = DS.Tables("Stock_F").Rows(0)("SolM").ToString

            NumInv.Text = DS.Tables("Stock_F").Rows(0)("NumInv").ToString
            SDate.Value = DS.Tables("Stock_F").Rows(0)("Date").ToString

            SMoney.Text = DS.Tables("Stock_F").Rows(0)("Money").ToString
            RMoney.Text = DS.Tables("Stock_F").Rows(0)("RMoney").ToString
            SolM.Text = DS.Tables("Stock_F").Rows(0)("SolM").ToString

            ' LRMoney and LSolM show the same stored currency and rate as RMoney and SolM.
            LRMoney.Text = DS.Tables("Stock_F").Rows(0)("RMoney").ToString
            LSolM.Text = DS.Tables("Stock_F").Rows(0)("SolM").ToString

            NumCode = DS.Tables("Stock_F").Rows(0)("NumCode").ToString 'تكرار الاسم
            SName.Text = DS.Tables("Stock_F").Rows(0)("Name").ToString

            SCode.Text = DS.Tables("Stock_F").Rows(0)("Code").ToString

            ' نوع البيع
            TSale.Text = DS.Tables("Stock_F").Rows(0)("TSale").ToString

            Note.Text = DS.Tables("Stock_F").Rows(0)("Note").ToString

            ' حالة الترحيل
            Send = DS.Tables("Stock_F").Rows(0)("Send").ToString

            Me.Text = "جرد كمية أول المدة / " & DS.Tables("Stock_F").Rows(0)("UserName").ToString & " - " & DS.Tables("Stock_F").Rows(0)("NumB").ToString
        Else
            ' With no record, Read_NumB_Stock_F is handed NumB and NumInv.Text for the kind 'أول
            ' المدة', the same NoInv value Is_Older filters on, and the title then shows NumB
            ' marked as new.
            Read_NumB_Stock_F("أول المدة", NumB, NumInv.Text)

            Me.Text = "جرد كمية أول المدة / " & Users_UserName & " - جديد - " & NumB
        End If

        DS.Clear()

        Majed()

        Ref(1)
        Ref(2)

        SumNumbers(1, False)
        SumNumbers(2, False)
    End Sub

    ''' <summary>
    ''' Sets Ok to True when no opening-stock record uses NumInv or the one found is NumRec itself,
    ''' and to False when another record holds it. For example, with NumRec 15 a found Number of 15
    ''' gives True and 9 gives False. Only the first matching row is read. Each database type has
    ''' its own shared command, whose parameters are cleared before and after the query. If
    ''' DatabaseType matches none of the three, Ok is left unchanged.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next

        If DatabaseType = DatabaseTypes.SQLServer Then
            'عند التعديل
            GSQLCmd.Parameters.Clear()
            GSQLCmd.CommandText = "Select [Number] from [Stock_F] Where [NoInv] = 'أول المدة' And [NumInv] = @NumInv"
            GSQLCmd.Parameters.AddWithValue("@NumInv", NumInv.Text)
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            If GDR.HasRows = False Then
                Ok = True
            Else
                If GDR("Number") = NumRec Then
                    Ok = True
                ElseIf GDR("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            GDR.Close()
            GSQLCmd.Parameters.Clear()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            'عند التعديل
            AccessCmd.Parameters.Clear()
            ' The OLE DB provider binds ? placeholders by position, so the @NumInv name here is
            ' only a label.
            AccessCmd.CommandText = "Select [Number] from [Stock_F] Where [NoInv] = 'أول المدة' And [NumInv] = ?"
            AccessCmd.Parameters.AddWithValue("@NumInv", NumInv.Text)
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If AccessDR.HasRows = False Then
                Ok = True
            Else
                If AccessDR("Number") = NumRec Then
                    Ok = True
                ElseIf AccessDR("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            AccessDR.Close()
            AccessCmd.Parameters.Clear()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            'عند التعديل
            MySQLCmd.Parameters.Clear()
            MySQLCmd.CommandText = "Select Number from Stock_F Where NoInv = 'أول المدة' And NumInv = @NumInv"
            MySQLCmd.Parameters.AddWithValue("@NumInv", NumInv.Text)
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            If MyDR.HasRows = False Then
                Ok = True
            Else
                If MyDR("Number") = NumRec Then
                    Ok = True
                ElseIf MyDR("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            MyDR.Close()
            MySQLCmd.Parameters.Clear()
        End If
    End Sub

End Class
