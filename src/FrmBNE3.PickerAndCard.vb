' Builds and checks the entry card for an opening-stock document, whose lines go in DG1 and whose
' two-row entry goes in DG2. Fill_Card loads or resets the header by NumRec and then refreshes
' both grids. Activation_FrmBL1 fills DG1 rows from a picker dialog, and pEditGrid opens the
' in-place combo or text editor for a cell on a keystroke. Ins_To_Flex2 rewrites DG2 from the
' header totals, and Is_Older sets the shared Ok flag to say whether NumInv is free for this
' record. These routines pass state through form-level fields such as DS, i, NumRec, NumB and Ok.
Imports Microsoft.VisualBasic.Compatibility
Partial Public Class FrmBNE3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills DG1 from the FrmBLE1 dialog, starting at the current row. It sets tCode, tName and
    ''' tGroup before the dialog opens. Result 6 loads every Stock_A item flagged SSelect = 'X', and
    ''' result 1 loads each row selected in the dialog grid. The Row argument is overwritten by the
    ''' current row index. Each item fills one row, and a blank row is inserted below only while
    ''' more items remain. For example, if the current row is 4 and three items are picked, rows 4,
    ''' 5 and 6 are filled and two rows are inserted.
    ''' </summary>
    Private Sub Activation_FrmBL1(ByVal ttCode As String, ByVal ttName As String, ByVal ttGroup As String, ByVal Row As Integer)
        On Error Resume Next
        ' Leaves without opening the dialog when Users_CheckL(11) is False.
        If Users_CheckL(11) = False Then Exit Sub
        Dim FrmBLE As New FrmBLE1
        tCode = ttCode
        tName = ttName
        tGroup = ttGroup
        i = FrmBLE.ShowDialog(Me)
        If i = 6 Then
            Row = DG1.CurrentRow.Index
            ' The query reloads into the shared DS, so DS.Clear afterwards empties the table
            ' before the next load.
            Read_To_DataSet("SELECT * FROM [Stock_A] Where [SSelect] = 'X' Order By [Code]", "Stock_A", DS)
            For Idx As Integer = 1 To DS.Tables("Stock_A").Rows.Count
                If DG1.Item(0, Row).Value = "" Then DG1.Item(0, Row).Value = Users_Stock
                DG1.Item(1, Row).Value = DS.Tables("Stock_A").Rows(Idx - 1)("SGroup").ToString
                DG1.Item(2, Row).Value = DS.Tables("Stock_A").Rows(Idx - 1)("Code").ToString
                DG1.Item(3, Row).Value = DS.Tables("Stock_A").Rows(Idx - 1)("NameA").ToString
                ' DefType chooses which pair goes into DG1: Type1 and Serial1 when true, otherwise
                ' Type2 and Serial2. Column 9 must be set before column 10, because Get_UPrice
                ' reads it.
                If CBool(DS.Tables("Stock_A").Rows(Idx - 1)("DefType").ToString) Then
                    DG1.Item(9, Row).Value = DS.Tables("Stock_A").Rows(Idx - 1)("Type1").ToString
                    DG1.Item(4, Row).Value = DS.Tables("Stock_A").Rows(Idx - 1)("Serial1").ToString
                Else
                    DG1.Item(9, Row).Value = DS.Tables("Stock_A").Rows(Idx - 1)("Type2").ToString
                    DG1.Item(4, Row).Value = DS.Tables("Stock_A").Rows(Idx - 1)("Serial2").ToString
                End If
                DG1.Item(6, Row).Value = DS.Tables("Stock_A").Rows(Idx - 1)("Mensure").ToString
                DG1.Item(7, Row).Value = DS.Tables("Stock_A").Rows(Idx - 1)("Color").ToString
                ' The unit price depends on the item code and type and on the header's SCode,
                ' TSale, SolM and SMoney, so changing those header fields does not reprice rows
                ' already filled.
                DG1.Item(10, Row).Value = Get_UPrice(CStr(DG1.Item(2, Row).Value), SCode.Text, _
                                              CStr(DG1.Item(9, Row).Value), TSale.Text, Val(SolM.Text), SMoney.Text, True)

                Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)
                ' Comparing Idx with the row count stops a spare empty row being inserted after
                ' the last item.
                If Idx < DS.Tables("Stock_A").Rows.Count Then
                    Row = Row + 1
                    DG1.Rows.Insert(Row)
                    DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                End If
                ' Lets the grid repaint while a long selection is being copied.
                Application.DoEvents()
            Next
            DS.Clear()
        ElseIf i = 1 Then
            ' The form-level i is reused here as a count of the dialog rows processed. Its value
            ' decides whether another row is inserted.
            i = 0
            Row = DG1.CurrentRow.Index
            For Each DRow As DataGridViewRow In FrmBLE.DG.SelectedRows
                ' Column 0 of the dialog grid holds the Stock_A Number, which is joined into the
                ' query as a literal.
                Read_To_DataSet("SELECT * FROM [Stock_A] Where [Number] = " & FrmBLE.DG.Item(0, DRow.Index).Value, "Stock_A", DS)
                i += 1
                ' When no Stock_A row matches, nothing is filled and no row is inserted, but i has
                ' still advanced.
                If DS.Tables("Stock_A").Rows.Count > 0 Then
                    If DG1.Item(0, Row).Value = "" Then DG1.Item(0, Row).Value = Users_Stock
                    DG1.Item(1, Row).Value = DS.Tables("Stock_A").Rows(0)("SGroup").ToString
                    DG1.Item(2, Row).Value = DS.Tables("Stock_A").Rows(0)("Code").ToString
                    DG1.Item(3, Row).Value = DS.Tables("Stock_A").Rows(0)("NameA").ToString
                    If CBool(DS.Tables("Stock_A").Rows(0)("DefType").ToString) Then
                        DG1.Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type1").ToString
                        DG1.Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial1").ToString
                    Else
                        DG1.Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type2").ToString
                        DG1.Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial2").ToString
                    End If
                    DG1.Item(6, Row).Value = DS.Tables("Stock_A").Rows(0)("Mensure").ToString
                    DG1.Item(7, Row).Value = DS.Tables("Stock_A").Rows(0)("Color").ToString
                    DG1.Item(10, Row).Value = Get_UPrice(CStr(DG1.Item(2, Row).Value), SCode.Text, _
                                                  CStr(DG1.Item(9, Row).Value), TSale.Text, Val(SolM.Text), SMoney.Text, True)

                    Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)
                    If i < FrmBLE.DG.SelectedRows.Count Then
                        Row = Row + 1
                        DG1.Rows.Insert(Row)
                        DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                    End If
                    Application.DoEvents()
                End If
                ' Clearing DS on every pass keeps the next Number lookup from mixing with this one
                ' in the same table.
                DS.Clear()
            Next
        End If
        FrmBLE.Dispose()
    End Sub

    ''' <summary>
    ''' Starts editing a cell after a key press in DG1 (Index 1) or DG2 (Index 2). Codes 13 and 27
    ''' open nothing. Code 113 opens the editor preloaded with the cell's value. Any other key opens
    ''' it empty and replays the key through SendKeys, so the typed character lands in the editor.
    ''' An Activation_Item second argument of 1 goes before filling the combo, and 2 goes before
    ''' filling the text box.
    ''' </summary>
    Private Sub pEditGrid(ByVal Index As Integer, ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Index = 1 Then
            If (Asc(KeyCode) <> 13) And (Asc(KeyCode) <> 27) Then
                If Asc(KeyCode) = 113 Then
                    If Col = 0 Then
                        ' Column 0 lists stocks, column 1 groups, and column 9 the types of the
                        ' item code in column 2.
                        Read_Stock(ACombo1)
                        Activation_Item(1, 1)
                        ACombo1.Text = CStr(DG1.Item(Col, Row).Value)
                    ElseIf Col = 1 Then
                        Read_Group(ACombo1)
                        Activation_Item(1, 1)
                        ACombo1.Text = CStr(DG1.Item(Col, Row).Value)
                    ElseIf Col = 9 Then
                        ' The type list depends on column 2, so a row without an item code gives
                        ' an empty list.
                        Read_Type(ACombo1, CStr(DG1.Item(2, Row).Value))
                        Activation_Item(1, 1)
                        ACombo1.Text = CStr(DG1.Item(Col, Row).Value)
                    Else
                        Activation_Item(1, 2)
                        Text1.Text = CStr(DG1.Item(Col, Row).Value)
                    End If
                Else
                    If Col = 0 Then
                        Read_Stock(ACombo1)
                        Activation_Item(1, 1)
                        ACombo1.Text = ""
                        SendKeys.Send(SendKeys_Text(KeyCode))
                    ElseIf Col = 1 Then
                        Read_Group(ACombo1)
                        Activation_Item(1, 1)
                        ACombo1.Text = ""
                        SendKeys.Send(SendKeys_Text(KeyCode))
                    ElseIf (Col = 4) And (Asc(KeyCode) = 22) Then
                        Activation_Item(1, 2)
                        Text1.Text = ""
                        SendKeys.Send(SendKeys_Text(KeyCode))
                        SendKeys.Send("{End}")
                    ElseIf (Col = 4) And (Asc(KeyCode) <> 22) Then
                        Activation_Item(1, 2)
                        Text1.Text = CStr(KeyCode)
                        Text1.SelectionStart = Text1.Text.Length
                    ElseIf Col = 9 Then
                        Read_Type(ACombo1, CStr(DG1.Item(2, Row).Value))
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
            If (Asc(KeyCode) <> 13) And (Asc(KeyCode) <> 27) Then
                If Asc(KeyCode) = 113 Then
                    If Col = 6 Then
                        ' In DG2 only column 6 uses the combo, loaded by Read_SMoney. Every other
                        ' DG2 column uses Text2.
                        Read_SMoney(ACombo2)
                        Activation_Item(2, 1)
                        ACombo2.Text = CStr(DG2.Item(Col, Row).Value)
                    Else
                        Activation_Item(2, 2)
                        Text2.Text = CStr(DG2.Item(Col, Row).Value)
                    End If
                    SendKeys.Send("{End}")
                Else
                    If Col = 6 Then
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
    ''' Rewrites DG2 as two mirrored rows: Total goes in column 0 of row 0, against SCode and SName,
    ''' and in column 1 of row 1. Both rows carry the NumInv description and RMoney. Row 1's account
    ''' is set to Users_Code13 and Users_Name13 only when its code cell is empty or CH is True, so a
    ''' chosen account is kept otherwise.
    ''' </summary>
    Private Sub Ins_To_Flex2(ByVal CH As Boolean)
        On Error Resume Next
        With DG2
            .Item(0, 0).Value = Total.Text
            .Item(1, 0).Value = ""
            .Item(2, 0).Value = SCode.Text
            .Item(3, 0).Value = SName.Text
            .Item(4, 0).Value = "First Period Inventory No " & NumInv.Text
            .Item(5, 0).Value = ""
            .Item(8, 0).Value = RMoney.Text
            .Item(9, 0).Value = 0
            .Item(0, 1).Value = ""
            .Item(1, 1).Value = Total.Text
            If .Item(2, 1).Value = "" Or CH = True Then
                .Item(2, 1).Value = Users_Code13
                .Item(3, 1).Value = Users_Name13
            End If
            .Item(4, 1).Value = "First Period Inventory No " & NumInv.Text
            .Item(5, 1).Value = ""
            .Item(8, 1).Value = RMoney.Text
            .Item(9, 1).Value = 0
        End With
    End Sub

    ''' <summary>
    ''' Resets the header to the user defaults, then loads the Stock_F record whose Number is NumRec
    ''' and overwrites them. When no record matches, Read_NumB_Stock_F fills NumB and NumInv for a
    ''' new document. Only after the header is set does it run Majed, refresh both grids with Ref
    ''' and total them with SumNumbers.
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
        TSale.Text = Users_PurPriceE
        Note.Text = ""
        Send = False
        ' NumRec is joined into the query as a number, so it must hold a numeric value.
        Read_To_DataSet("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, "Stock_F", DS)

        If DS.Tables("Stock_F").Rows.Count > 0 Then
            NumB = DS.Tables("Stock_F").Rows(0)("NumB").ToString
            NumQ = DS.Tables("Stock_F").Rows(0)("NumRec").ToString
            MSolM = DS.Tables("Stock_F").Rows(0)("SolM").ToString
            NumInv.Text = DS.Tables("Stock_F").Rows(0)("NumInv").ToString
            SDate.Value = DS.Tables("Stock_F").Rows(0)("Date").ToString
            SMoney.Text = DS.Tables("Stock_F").Rows(0)("Money").ToString
            RMoney.Text = DS.Tables("Stock_F").Rows(0)("RMoney").ToString
            SolM.Text = DS.Tables("Stock_F").Rows(0)("SolM").ToString
            ' LRMoney and LSolM keep the loaded values beside the editable RMoney and SolM, and
            ' MSolM keeps a further copy of SolM.
            LRMoney.Text = DS.Tables("Stock_F").Rows(0)("RMoney").ToString
            LSolM.Text = DS.Tables("Stock_F").Rows(0)("SolM").ToString
            NumCode = DS.Tables("Stock_F").Rows(0)("NumCode").ToString
            SName.Text = DS.Tables("Stock_F").Rows(0)("Name").ToString
            SCode.Text = DS.Tables("Stock_F").Rows(0)("Code").ToString
            TSale.Text = DS.Tables("Stock_F").Rows(0)("TSaleE").ToString
            Note.Text = DS.Tables("Stock_F").Rows(0)("Note").ToString
            ' Send is kept as text and converted with CBool, so it must read as a Boolean.
            Send = CBool(DS.Tables("Stock_F").Rows(0)("Send").ToString)
            Me.Text = "First Period Inventory / " & DS.Tables("Stock_F").Rows(0)("UserName").ToString & " - " & DS.Tables("Stock_F").Rows(0)("NumB").ToString
        Else
            ' The NoInv literal passed here is the same one Is_Older searches on, which ties new
            ' numbers to this document kind.
            Read_NumB_Stock_F("أول المدة", NumB, NumInv.Text)
            Me.Text = "First Period Inventory / " & Users_UserName & " - New - " & NumB
        End If
        ' DS is cleared before the refresh calls, so they start from an empty shared DataSet.
        DS.Clear()

        Majed()
        Ref(1)
        Ref(2)
        SumNumbers(1, False)
        SumNumbers(2, False)

    End Sub

    ''' <summary>
    ''' Sets the form-level Ok flag for NumInv among Stock_F records carrying this document kind's
    ''' NoInv tag. Ok is True when no record has that NumInv or the first match is the record being
    ''' edited (NumRec), and False when the first match is another record. The three branches run
    ''' the same query on SQL Server, Access or MySQL through shared command and reader objects.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "Select [Number] from [Stock_F] Where [NoInv] = 'أول المدة' And [NumInv] = @NumInv"
            ' The shared command is cleared before and after each run, so parameters never carry
            ' over to the next query that uses it.
            GSQLCmd.Parameters.Clear()
            GSQLCmd.Parameters.AddWithValue("@NumInv", NumInv.Text)
            GDR = GSQLCmd.ExecuteReader
            GSQLCmd.Parameters.Clear()
            ' Only the first matching row is read. With two matches, the result depends on which
            ' one comes back first.
            GDR.Read()
            If Not GDR.HasRows Then
                Ok = True
            Else
                If GDR("Number") = NumRec Then
                    Ok = True
                ElseIf GDR("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            ' Closing the reader frees the shared connection for the next command.
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "Select [Number] from [Stock_F] Where [NoInv] = 'أول المدة' And [NumInv] = @NumInv"
            AccessCmd.Parameters.Clear()
            AccessCmd.Parameters.AddWithValue("@NumInv", NumInv.Text)
            AccessDR = AccessCmd.ExecuteReader
            AccessCmd.Parameters.Clear()
            AccessDR.Read()
            If Not AccessDR.HasRows Then
                Ok = True
            Else
                If AccessDR("Number") = NumRec Then
                    Ok = True
                ElseIf AccessDR("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "Select Number from Stock_F Where NoInv = 'أول المدة' And NumInv = @NumInv"
            MySQLCmd.Parameters.Clear()
            MySQLCmd.Parameters.AddWithValue("@NumInv", NumInv.Text)
            MyDR = MySQLCmd.ExecuteReader
            MySQLCmd.Parameters.Clear()
            MyDR.Read()
            If Not MyDR.HasRows Then
                Ok = True
            Else
                If MyDR("Number") = NumRec Then
                    Ok = True
                ElseIf MyDR("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            MyDR.Close()
        End If
    End Sub

End Class
