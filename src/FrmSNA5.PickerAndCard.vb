' Opens the item picker and copies its choices into DG, turns key presses on DG into cell editing,
' fills the header controls for record NumRec, and checks whether NumInv is already used by
' another record. Check_Wafa reaches Activation_FrmBL1 when a search gives no usable match; it
' writes the chosen items from the current row down and inserts a row for each extra item.
' pEditGrid opens ACombo1 or Text1 through Activation_Item, and the value comes back through
' PSetCellValue. Fill_Card needs NumRec set: it loads Stock_F, then calls Majed, and then Ref and
' SumNumbers as its MR flag and Users_Check(24) decide.
Imports RESTAURANT.MdlConnection

Partial Public Class FrmSNA5
    Inherits System.Windows.Forms.Form


    Private Sub Activation_FrmBL1(ByVal ttCode As String, ByVal ttName As String, ByVal ttGroup As String, ByVal Row As Integer)
        On Error Resume Next
        ' Without Users_CheckL(11) the picker never opens, and the row keeps what Check_Wafa left
        ' in it.
        If Users_CheckL(11) = False Then
            Exit Sub
        End If
        Dim FrmBLA1 As New FrmBLA1
        tCode = ttCode
        tName = ttName
        tGroup = ttGroup
        i = FrmBLA1.ShowDialog(Me)
        ' ShowDialog returns a DialogResult, where 6 is Yes and 1 is OK. In both branches the Row
        ' argument is replaced by DG's current row.
        If i = 6 Then
            Row = DG.CurrentRow.Index
            ' On Yes, items flagged SSelect = 'X' in Stock_A are added in Code order. The first
            ' fills the current row and each further one gets a row inserted just below. Three
            ' flagged items starting at row 5 therefore fill rows 5 to 7 and push the later rows
            ' down by two.
            Read_To_DataSet("SELECT * FROM [Stock_A] Where [SSelect] = 'X' Order By [Code]", "Stock_A", DS)
            For j As Integer = 1 To DS.Tables("Stock_A").Rows.Count
                If DG.Item(0, Row).Value = "" Then
                    DG.Item(0, Row).Value = Users_Stock
                End If
                DG.Item(1, Row).Value = DS.Tables("Stock_A").Rows(j - 1)("SGroup").ToString
                DG.Item(2, Row).Value = DS.Tables("Stock_A").Rows(j - 1)("Code").ToString
                DG.Item(3, Row).Value = DS.Tables("Stock_A").Rows(j - 1)("NameA").ToString
                If Field_Bool(DS.Tables("Stock_A").Rows(j - 1)("DefType").ToString) = True Then
                    DG.Item(9, Row).Value = DS.Tables("Stock_A").Rows(j - 1)("Type1").ToString
                    DG.Item(4, Row).Value = DS.Tables("Stock_A").Rows(j - 1)("Serial1").ToString
                Else
                    DG.Item(9, Row).Value = DS.Tables("Stock_A").Rows(j - 1)("Type2").ToString
                    DG.Item(4, Row).Value = DS.Tables("Stock_A").Rows(j - 1)("Serial2").ToString
                End If
                DG.Item(6, Row).Value = DS.Tables("Stock_A").Rows(j - 1)("Mensure").ToString
                DG.Item(7, Row).Value = DS.Tables("Stock_A").Rows(j - 1)("Color").ToString
                DG.Item(10, Row).Value = DS.Tables("Stock_A").Rows(j - 1)("NH").ToString
                ' Used as a condition, Users_ACC_T_VAT is true when nonzero, which is the same
                ' rule Check_Wafa tests explicitly.
                If Users_ACC_T_VAT Then
                    DG.Item(11, Row).Value = Users_ACC_T_VAT
                Else
                    DG.Item(11, Row).Value = DS.Tables("Stock_A").Rows(j - 1)("VAT").ToString
                End If
                DG.Item(12, Row).Value = Get_UPrice(DG.Item(2, Row).Value, SCode.Text, DG.Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True)
                If Users_EmpChk(94) Then
                    DG.Item(18, Row).Value = Read_Balance(DG.Item(2, Row).Value, DG.Item(0, Row).Value, DG.Item(9, Row).Value)
                End If
                DG.Item(19, Row).Value = DS.Tables("Stock_A").Rows(j - 1)("NameE").ToString
                DG.Item(20, Row).Value = DS.Tables("Stock_A").Rows(j - 1)("GNum").ToString
                ' Sum_Qty gets the current cell's column; after an insert the current cell moves
                ' to the new row but stays in the same column.
                Sum_Qty(DG.CurrentCell.ColumnIndex, Row)
                If j < DS.Tables("Stock_A").Rows.Count Then
                    Row = Row + 1
                    DG.Rows.Insert(Row)
                    DG.CurrentCell = DG.Item(DG.CurrentCell.ColumnIndex, Row)
                End If
                ' DoEvents lets DG repaint between items while the loop runs.
                System.Windows.Forms.Application.DoEvents()
            Next
            DS.Clear()
        ElseIf i = 1 Then
            i = 0
            Row = DG.CurrentRow.Index
            For Each DG1RW As DataGridViewRow In FrmBLA1.DG.SelectedRows
                Read_To_DataSet("SELECT * FROM [Stock_A] Where [Number] = " & FrmBLA1.DG.Item(0, DG1RW.Index).Value, "Stock_A", DS)
                i = i + 1
                If DS.Tables("Stock_A").Rows.Count > 0 Then
                    If DG.Item(0, Row).Value = "" Then
                        DG.Item(0, Row).Value = Users_Stock
                    End If
                    DG.Item(1, Row).Value = DS.Tables("Stock_A").Rows(0)("SGroup").ToString
                    DG.Item(2, Row).Value = DS.Tables("Stock_A").Rows(0)("Code").ToString
                    DG.Item(3, Row).Value = DS.Tables("Stock_A").Rows(0)("NameA").ToString
                    If Field_Bool(DS.Tables("Stock_A").Rows(0)("DefType").ToString) = True Then
                        DG.Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type1").ToString
                        DG.Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial1").ToString
                    Else
                        DG.Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type2").ToString
                        DG.Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial2").ToString
                    End If
                    DG.Item(6, Row).Value = DS.Tables("Stock_A").Rows(0)("Mensure").ToString
                    DG.Item(7, Row).Value = DS.Tables("Stock_A").Rows(0)("Color").ToString
                    DG.Item(10, Row).Value = DS.Tables("Stock_A").Rows(0)("NH").ToString
                    If Users_ACC_T_VAT Then
                        DG.Item(11, Row).Value = Users_ACC_T_VAT
                    Else
                        DG.Item(11, Row).Value = DS.Tables("Stock_A").Rows(0)("VAT").ToString
                    End If
                    DG.Item(12, Row).Value = Get_UPrice(DG.Item(2, Row).Value, SCode.Text, DG.Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True)
                    If Users_EmpChk(94) Then
                        DG.Item(18, Row).Value = Read_Balance(DG.Item(2, Row).Value, DG.Item(0, Row).Value, DG.Item(9, Row).Value)
                    End If
                    DG.Item(19, Row).Value = DS.Tables("Stock_A").Rows(0)("NameE").ToString
                    DG.Item(20, Row).Value = DS.Tables("Stock_A").Rows(0)("GNum").ToString
                    Sum_Qty(DG.CurrentCell.ColumnIndex, Row)
                    If i < FrmBLA1.DG.SelectedRows.Count Then
                        Row = Row + 1
                        DG.Rows.Insert(Row)
                        DG.CurrentCell = DG.Item(DG.CurrentCell.ColumnIndex, Row)
                    End If
                    System.Windows.Forms.Application.DoEvents()
                End If
                DS.Clear()
            Next
        End If
        ' The picker is disposed only after the OK branch has finished reading FrmBLA1.DG.
        FrmBLA1.Dispose()
    End Sub

    ' True only while DG_KeyDown passes F2, whose key code 113 is also the character q.
    Private bF2Edit As Boolean = False
    ''' <summary>
    ''' Starts editing cell (Col, Row) from a key press. Columns 18 and above are never edited here,
    ''' and Enter (13) and Escape (27) open nothing.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Col >= 18 Then
            Exit Sub
        End If
        If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
            ' F2 (code 113 with bF2Edit set) opens the editor with the cell's current value. Any
            ' other key, a typed q too, opens it empty and replays the key into it.
            If Asc(KeyCode) = 113 And bF2Edit Then
                If Col = 0 Then
                    Read_Stock(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                ElseIf Col = 1 Then
                    Read_Group(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                ElseIf Col = 9 Then
                    Read_Type(ACombo1, DG.Item(2, Row).Value)
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                Else
                    Activation_Item(2)
                    Text1.Text = DG.Item(Col, Row).Value
                End If
            Else
                ' Combo columns reload their lists first: stocks for column 0, groups for column 1
                ' and, for column 9, the units of the row's code. The typed key is then replayed
                ' through SendKeys into the focused editor.
                If Col = 0 Then
                    Read_Stock(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(SendKeys_Text(KeyCode))
                ElseIf Col = 1 Then
                    Read_Group(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(SendKeys_Text(KeyCode))
                ElseIf Col = 4 And Asc(KeyCode) = 22 Then '////CTRL + V
                    Activation_Item(2)
                    Text1.Text = ""
                    SendKeys.Send(KeyCode)
                    SendKeys.Send("{End}")
                ElseIf Col = 4 And Asc(KeyCode) <> 22 Then '////CTRL + V
                    ' Any other key on the serial column is written straight into Text1 with the
                    ' caret after it, without going through SendKeys.
                    Activation_Item(2)
                    Text1.Text = KeyCode
                    Text1.SelectionStart = Text1.Text.Length
                ElseIf Col = 9 Then
                    Read_Type(ACombo1, DG.Item(2, Row).Value)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(SendKeys_Text(KeyCode))
                Else
                    Activation_Item(2)
                    Text1.Text = ""
                    SendKeys.Send(SendKeys_Text(KeyCode))
                    SendKeys.Send("{End}")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resets the header controls to defaults, then overwrites them from the Stock_F record
    ''' numbered NumRec if one exists. MR = True also resets SCode, SName, CCode, Customer, TPay,
    ''' SolM, SMoney, RMoney and TSale, and always reloads the lines. MR = False keeps those
    ''' controls unless Stock_F overwrites them, and reloads the lines only when Users_Check(24) is
    ''' false.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        On Error Resume Next
        SP.Checked = False
        Note.Text = ""
        Discount.Text = 0
        PayTime.Text = 0
        ' dano stays false from here until after Majed has run.
        dano = False
        SDate.Value = Now.Date
        Audit.Checked = Not Users_EmpChk(95)
        NumB = 0
        NumInv.Text = ""
        SolH.Text = 0
        SalesMan.Text = Users_UserName
        If MR Then
            TPay.Text = "على الحساب"
            SolM.Text = Users_SolM1
            NoInv.Text = tNoInv
            NumCode = 0
            SCode.Text = ""
            SName.Text = ""
            NCustomer = 0
            CCode.Text = ""
            Customer.Text = ""
            SMoney.Text = Users_Money1
            RMoney.Text = Users_RmzMoney1
            ' TSale defaults to Users_SalePrice when NoInv holds the same fixed label that
            ' PSetCellValue checks, and to Users_PurPrice for any other text.
            If NoInv.Text = "عرض سعر" Then
                TSale.Text = Users_SalePrice
            Else
                TSale.Text = Users_PurPrice
            End If
        End If
        Read_To_DataSet("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, "Stock_F", DS)
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            NumB = DS.Tables("Stock_F").Rows(0)("NumB").ToString
            MSolM = DS.Tables("Stock_F").Rows(0)("SolM").ToString
            NumInv.Text = DS.Tables("Stock_F").Rows(0)("NumInv").ToString
            NoInv.Text = DS.Tables("Stock_F").Rows(0)("NoInv").ToString
            SDate.Value = DS.Tables("Stock_F").Rows(0)("Date").ToString
            NumCode = DS.Tables("Stock_F").Rows(0)("NumCode").ToString
            SName.Text = DS.Tables("Stock_F").Rows(0)("Name").ToString
            SCode.Text = DS.Tables("Stock_F").Rows(0)("Code").ToString
            NCustomer = DS.Tables("Stock_F").Rows(0)("NCustomer").ToString
            Customer.Text = DS.Tables("Stock_F").Rows(0)("Customer").ToString
            CCode.Text = DS.Tables("Stock_F").Rows(0)("CCode").ToString
            TPay.Text = DS.Tables("Stock_F").Rows(0)("TPay").ToString
            TSale.Text = DS.Tables("Stock_F").Rows(0)("TSale").ToString
            SMoney.Text = DS.Tables("Stock_F").Rows(0)("Money").ToString
            RMoney.Text = DS.Tables("Stock_F").Rows(0)("RMoney").ToString
            SolM.Text = DS.Tables("Stock_F").Rows(0)("SolM").ToString
            LRMoney.Text = DS.Tables("Stock_F").Rows(0)("RMoney").ToString
            LSolM.Text = DS.Tables("Stock_F").Rows(0)("SolM").ToString
            Discount.Text = DS.Tables("Stock_F").Rows(0)("Discount").ToString
            PayTime.Text = DS.Tables("Stock_F").Rows(0)("PayTime").ToString
            SolH.Text = DS.Tables("Stock_F").Rows(0)("SolH").ToString
            SalesMan.Text = DS.Tables("Stock_F").Rows(0)("SalesMan").ToString
            Note.Text = DS.Tables("Stock_F").Rows(0)("Note").ToString
            SP.Checked = CBool(DS.Tables("Stock_F").Rows(0)("SP").ToString)
            Audit.Checked = CBool(DS.Tables("Stock_F").Rows(0)("Audit").ToString)
            Me.Text = "بطاقة طلب شراء أو عرض سعر / " & DS.Tables("Stock_F").Rows(0)("UserName").ToString & " - " & DS.Tables("Stock_F").Rows(0)("NumB").ToString
        Else
            ' With no stored record, Read_NumB_Stock_F is called with code 4, the same CodeInv
            ' value that Is_Older searches, and the title marks the card as new with NumB.
            Read_NumB_Stock_F("4", NumB, NumInv.Text)
            Me.Text = "بطاقة طلب شراء أو عرض سعر / " & Users_UserName & " - " & "جديد" & " - " & NumB
        End If
        DS.Clear()
        Majed()
        dano = True
        If MR Then
            Ref()
            SumNumbers()
        Else
            ' When MR is False and Users_Check(24) holds, DG and the totals are left as they were.
            If Users_Check(24) = False Then
                Ref()
                SumNumbers()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets Ok to show whether NumInv may be used by record NumRec. Ok is True when no CodeInv 4
    ''' record has that NumInv or when the first one found is NumRec itself, and False when it
    ''' belongs to another record. For example, NumInv 15 stored under Number 7 while NumRec is 9
    ''' gives False. Each branch runs the same query on the provider chosen by DatabaseType, and any
    ''' other DatabaseType leaves Ok unchanged.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "Select [Number] from [Stock_F] Where [CodeInv] = 4 And [NumInv] = @NumInv"
            GSQLCmd.Parameters.Clear()
            GSQLCmd.Parameters.AddWithValue("@NumInv", NumInv.Text)
            GDR = GSQLCmd.ExecuteReader
            ' Only the first returned row is compared with NumRec.
            GDR.Read()
            If Not GDR.HasRows Then
                Ok = True
            ElseIf GDR("Number") = NumRec Then
                Ok = True
            ElseIf GDR("Number") <> NumRec Then
                Ok = False
            End If
            GDR.Close()
            GSQLCmd.Parameters.Clear()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            ' OleDb binds ? placeholders by position, so the @NumInv name added below plays no
            ' part in matching.
            AccessCmd.CommandText = "Select [Number] from [Stock_F] Where [CodeInv] = 4 And [NumInv] = ?"
            AccessCmd.Parameters.Clear()
            AccessCmd.Parameters.AddWithValue("@NumInv", NumInv.Text)
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If Not AccessDR.HasRows Then
                Ok = True
            ElseIf AccessDR("Number") = NumRec Then
                Ok = True
            ElseIf AccessDR("Number") <> NumRec Then
                Ok = False
            End If
            AccessDR.Close()
            AccessCmd.Parameters.Clear()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "Select Number from Stock_F Where CodeInv = 4 And NumInv = @NumInv"
            MySQLCmd.Parameters.Clear()
            MySQLCmd.Parameters.AddWithValue("@NumInv", NumInv.Text)
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            If Not MyDR.HasRows Then
                Ok = True
            ElseIf MyDR("Number") = NumRec Then
                Ok = True
            ElseIf MyDR("Number") <> NumRec Then
                Ok = False
            End If
            MyDR.Close()
            MySQLCmd.Parameters.Clear()
        End If
    End Sub
End Class
