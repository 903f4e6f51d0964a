' Fills the item grid DG and the header fields of a purchase order or quote card.
' Activation_FrmBL1 opens the FrmBLE1 picker and writes each chosen Stock_A item into consecutive
' grid rows, inserting rows as needed. pEditGrid opens either ACombo1 or Text1 over a grid cell
' when a key is pressed. Fill_Card resets the header and loads the Stock_F record numbered NumRec,
' or gets new numbers when none exists, then refreshes totals. Is_Older reports through the shared
' flag Ok whether NumInv is free for this record among CodeInv 4 records, and all four methods
' work through form-level state such as DS, i, NumRec and NumB rather than return values.
Partial Public Class FrmSNE5
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs only when Users_CheckL(11) passes. ttCode, ttName and ttGroup are copied to the fields
    ''' tCode, tName and tGroup before the dialog opens, so those fields hold them while it is
    ''' shown. The Row argument is replaced by the current row before any use.
    ''' </summary>
    Private Sub Activation_FrmBL1(ByVal ttCode As String, ByVal ttName As String, ByVal ttGroup As String, ByVal Row As Integer)
        'On Error Resume Next
        If Users_CheckL(11) = False Then Exit Sub
        Dim dialog As New FrmBLE1
        tCode = ttCode
        tName = ttName
        tGroup = ttGroup
        ' i holds the dialog result. Yes fills from every Stock_A row marked SSelect = 'X', and OK
        ' fills from the rows selected in the dialog's own grid. Any other result changes nothing,
        ' and the dialog is disposed.
        i = dialog.ShowDialog(Me)

        If i = Windows.Forms.DialogResult.Yes Then
            Row = DG.CurrentRow.Index
            Read_To_DataSet("SELECT * FROM [Stock_A] Where [SSelect] = 'X' Order By [Code]", "Stock_A", DS)
            ' Rows are filled from the current row downward, and a row is inserted below only
            ' while records remain, so no blank row is left at the end. For example, 3 marked
            ' items with the cursor on row 5 fill rows 5, 6 and 7 and insert 2 rows.
            For n As Integer = 1 To DS.Tables("Stock_A").Rows.Count
                If DG.Item(0, Row).Value = "" Then DG.Item(0, Row).Value = Users_Stock
                DG.Item(1, Row).Value = DS.Tables("Stock_A").Rows(n - 1)("SGroup").ToString
                DG.Item(2, Row).Value = DS.Tables("Stock_A").Rows(n - 1)("Code").ToString
                DG.Item(3, Row).Value = DS.Tables("Stock_A").Rows(n - 1)("NameA").ToString
                ' DefType picks which type and serial pair goes into columns 9 and 4.
                If Field_Bool(DS.Tables("Stock_A").Rows(n - 1)("DefType").ToString) = True Then
                    DG.Item(9, Row).Value = DS.Tables("Stock_A").Rows(n - 1)("Type1").ToString
                    DG.Item(4, Row).Value = DS.Tables("Stock_A").Rows(n - 1)("Serial1").ToString
                Else
                    DG.Item(9, Row).Value = DS.Tables("Stock_A").Rows(n - 1)("Type2").ToString
                    DG.Item(4, Row).Value = DS.Tables("Stock_A").Rows(n - 1)("Serial2").ToString
                End If
                DG.Item(6, Row).Value = DS.Tables("Stock_A").Rows(n - 1)("Mensure").ToString
                DG.Item(7, Row).Value = DS.Tables("Stock_A").Rows(n - 1)("Color").ToString
                DG.Item(10, Row).Value = DS.Tables("Stock_A").Rows(n - 1)("NH").ToString
                ' A nonzero Users_ACC_T_VAT replaces the item's own VAT on every row.
                If Not Users_ACC_T_VAT = 0 Then
                    DG.Item(11, Row).Value = Users_ACC_T_VAT
                Else
                    DG.Item(11, Row).Value = DS.Tables("Stock_A").Rows(n - 1)("VAT").ToString
                End If
                ' The price depends on the row's code and type and on the header's SCode, TSale,
                ' SolM (read as a number with Val) and SMoney. Those fields should therefore be
                ' set before items are picked.
                DG.Item(12, Row).Value = Get_UPrice(DG.Item(2, Row).Value, SCode.Text, DG.Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True)
                ' Column 18 gets a balance for the row's store, code and type only when employee
                ' right 94 is set. Otherwise it keeps whatever it held.
                If Users_EmpChk(94) = True Then DG.Item(18, Row).Value = Read_Balance(DG.Item(2, Row).Value, DG.Item(0, Row).Value, DG.Item(9, Row).Value)
                DG.Item(19, Row).Value = DS.Tables("Stock_A").Rows(n - 1)("NameE").ToString
                DG.Item(20, Row).Value = DS.Tables("Stock_A").Rows(n - 1)("GNum").ToString
                Sum_Qty(DG.CurrentCell.ColumnIndex, Row)
                If n < DS.Tables("Stock_A").Rows.Count Then
                    Row = Row + 1
                    DG.Rows.Insert(Row)
                    ' The new row becomes current in the same column, so the next Sum_Qty call and
                    ' the next insert both work from it.
                    DG.CurrentCell = DG.Rows(Row).Cells(DG.CurrentCell.ColumnIndex)
                End If
                ' DoEvents lets the form repaint during long fills, but it also handles user input
                ' in the middle of the loop.
                Application.DoEvents()
            Next
            DS.Clear()

        ElseIf i = Windows.Forms.DialogResult.OK Then

            ' i, already tested as the dialog result, is reused here to count the selected rows
            ' processed.
            i = 0
            Row = DG.CurrentRow.Index
            Dim xRow As DataGridViewRow

            For Each xRow In dialog.DG.SelectedRows
                ' The value in column 0 of the dialog grid is concatenated into the SQL as the
                ' Number, so it has to be numeric.
                Read_To_DataSet("SELECT * FROM [Stock_A] Where [Number] = " & dialog.DG.Item(0, xRow.Index).Value, "Stock_A", DS)
                i = i + 1
                ' A Number with no Stock_A match still counts in i but fills nothing and leaves
                ' Row where it is. The next selection then lands on the same row.
                If DS.Tables("Stock_A").Rows.Count > 0 Then
                    If DG.Item(0, Row).Value = "" Then DG.Item(0, Row).Value = Users_Stock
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
                    If Not Users_ACC_T_VAT = 0 Then
                        DG.Item(11, Row).Value = Users_ACC_T_VAT
                    Else
                        DG.Item(11, Row).Value = DS.Tables("Stock_A").Rows(0)("VAT").ToString
                    End If
                    DG.Item(12, Row).Value = Get_UPrice(DG.Item(2, Row).Value, SCode.Text, DG.Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True)
                    If Users_EmpChk(94) = True Then DG.Item(18, Row).Value = Read_Balance(DG.Item(2, Row).Value, DG.Item(0, Row).Value, DG.Item(9, Row).Value)
                    DG.Item(19, Row).Value = DS.Tables("Stock_A").Rows(0)("NameE").ToString
                    DG.Item(20, Row).Value = DS.Tables("Stock_A").Rows(0)("GNum").ToString
                    Sum_Qty(DG.CurrentCell.ColumnIndex, Row)
                    If i < dialog.DG.SelectedRows.Count Then
                        Row = Row + 1
                        DG.Rows.Insert(Row)
                        DG.CurrentCell = DG.Rows(Row).Cells(DG.CurrentCell.ColumnIndex)
                    End If
                    Application.DoEvents()
                End If
                ' DS.Clear empties every table after each lookup, so on the next pass Rows(0) can
                ' only come from that pass's read.
                DS.Clear()


            Next
        End If
        dialog.Dispose()
    End Sub

    ' True only while DG_KeyDown passes F2, whose key code 113 is also the character q.
    Private bF2Edit As Boolean = False
    ''' <summary>
    ''' KeyCode is the character pressed in cell Col, Row of DG. Columns 18 and above never open an
    ''' editor, and codes 13 and 27 do nothing.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        'On Error Resume Next

        If Col >= 18 Then Exit Sub
        If Not Asc(KeyCode) = 13 And Not Asc(KeyCode) = 27 Then
            ' F2 (code 113 with bF2Edit set) opens the editor holding the cell's current value.
            ' Any other key, a typed q too, opens it empty and replays the key into it.
            If Asc(KeyCode) = 113 And bF2Edit Then
                ' Columns 0, 1 and 9 edit through ACombo1 after its list is loaded by Read_Stock,
                ' Read_Group or Read_Type. Column 9's type list is read for the item code in
                ' column 2. Every other column edits through Text1.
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
                If Col = 0 Then
                    Read_Stock(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    ' The combo is emptied and the key is replayed through SendKeys_Text, so the
                    ' typed character becomes the editor's first input.
                    SendKeys.Send(SendKeys_Text(KeyCode))
                ElseIf Col = 1 Then
                    Read_Group(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(SendKeys_Text(KeyCode))
                ElseIf Col = 4 And Asc(KeyCode) = 22 Then
                    Activation_Item(2)
                    Text1.Text = ""
                    SendKeys.Send(KeyCode)
                    SendKeys.Send("{End}")
                ElseIf Col = 4 And Not Asc(KeyCode) = 22 Then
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
                    ' End moves the caret past the replayed character.
                    SendKeys.Send("{End}")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' MR True also resets the header to the user's defaults. With MR False and no stored record,
    ''' header fields not cleared at the top keep their previous values.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        'On Error Resume Next
        SP.Checked = False
        Note.Text = ""
        Discount.Text = 0
        PayTime.Text = 0
        ' dano stays False while fields are being set and becomes True only after Majed has run.
        dano = False
        SDate.Value = Now.Date
        ' Audit starts ticked unless employee right 95 is set.
        Audit.Checked = Not Users_EmpChk(95)
        NumB = 0
        NumInv.Text = ""
        SolH.Text = 0
        SalesMan.Text = Users_UserName
        If MR = True Then
            TPay.Text = "Credit"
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
            ' The default price list follows tNoInv, which was just copied into NoInv: "Quote"
            ' selects Users_SalePriceE and anything else selects Users_PurPriceE.
            If NoInv.Text = "Quote" Then
                TSale.Text = Users_SalePriceE
            Else
                TSale.Text = Users_PurPriceE
            End If
        End If

        ' NumRec is concatenated into the SQL, and a stored record overrides every default set
        ' above.
        Read_To_DataSet("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, "Stock_F", DS)
        If DS.Tables("Stock_F").Rows.Count > 0 Then

            NumB = DS.Tables("Stock_F").Rows(0)("NumB").ToString
            ' MSolM, LRMoney and LSolM keep the stored SolM and RMoney apart from the editable
            ' SolM and RMoney boxes.
            MSolM = DS.Tables("Stock_F").Rows(0)("SolM").ToString
            NumInv.Text = DS.Tables("Stock_F").Rows(0)("NumInv").ToString
            NoInv.Text = DS.Tables("Stock_F").Rows(0)("NoInvE").ToString
            SDate.Value = DS.Tables("Stock_F").Rows(0)("Date").ToString
            NumCode = DS.Tables("Stock_F").Rows(0)("NumCode").ToString
            SName.Text = DS.Tables("Stock_F").Rows(0)("Name").ToString
            SCode.Text = DS.Tables("Stock_F").Rows(0)("Code").ToString
            NCustomer = DS.Tables("Stock_F").Rows(0)("NCustomer").ToString
            Customer.Text = DS.Tables("Stock_F").Rows(0)("Customer").ToString
            CCode.Text = DS.Tables("Stock_F").Rows(0)("CCode").ToString
            TPay.Text = DS.Tables("Stock_F").Rows(0)("TPayE").ToString
            TSale.Text = DS.Tables("Stock_F").Rows(0)("TSaleE").ToString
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
            ' The stored SP and Audit strings are converted to Boolean implicitly, so a value that
            ' does not convert raises an error.
            SP.Checked = DS.Tables("Stock_F").Rows(0)("SP").ToString
            Audit.Checked = DS.Tables("Stock_F").Rows(0)("Audit").ToString
            Me.Text = "Purchase Order Or Quote / " & DS.Tables("Stock_F").Rows(0)("UserName").ToString & " - " & DS.Tables("Stock_F").Rows(0)("NumB").ToString

        Else

            ' Read_NumB_Stock_F is called with code "4", the same CodeInv that Is_Older queries.
            ' The title shows NumB as it stands after the call.
            Read_NumB_Stock_F("4", NumB, NumInv.Text)

            Me.Text = "Purchase Order Or Quote / " & Users_UserName & " - New - " & NumB
        End If
        DS.Clear()
        Majed()
        dano = True
        ' Ref and SumNumbers run when MR is True or when Users_Check(24) is False. For example, MR
        ' False with right 24 set skips both.
        If MR = True Then
            Ref()
            SumNumbers()

        ElseIf Users_Check(24) = False Then
            Ref()
            SumNumbers()
        End If
    End Sub

    ''' <summary>
    ''' Sets Ok True when no CodeInv 4 record uses NumInv or when the first match's Number equals
    ''' NumRec, and False otherwise. For example, if NumInv is stored on record 57, NumRec 57 gives
    ''' True and NumRec 60 gives False. Only the first matching row is read. If DatabaseType is none
    ''' of the three types, Ok is left unchanged.
    ''' </summary>
    Private Sub Is_Older()
        'On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "Select [Number] from [Stock_F] Where [CodeInv] = 4 And [NumInv] = @NumInv"
            ' The command is shared, so its parameters are cleared both before and after use to
            ' keep @NumInv from leaking into other queries.
            GSQLCmd.Parameters.Clear()
            GSQLCmd.Parameters.AddWithValue("@NumInv", NumInv.Text)
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            If Not GDR.HasRows Then
                Ok = True
            Else
                If GDR.Item("Number") = NumRec Then
                    Ok = True
                ElseIf GDR.Item("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            ' The reader is closed before leaving so the shared connection can run the next query.
            GDR.Close()
            GSQLCmd.Parameters.Clear()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            ' The Access branch repeats the SQL Server logic using AccessCmd and AccessDR.
            AccessCmd.CommandText = "Select [Number] from [Stock_F] Where [CodeInv] = 4 And [NumInv] = @NumInv"
            AccessCmd.Parameters.Clear()
            AccessCmd.Parameters.AddWithValue("@NumInv", NumInv.Text)
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If Not AccessDR.HasRows Then
                Ok = True
            Else
                If AccessDR.Item("Number") = NumRec Then
                    Ok = True
                ElseIf AccessDR.Item("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            AccessDR.Close()
            AccessCmd.Parameters.Clear()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            ' The MySQL branch uses the same query without bracketed names and the same Ok rules.
            MySQLCmd.CommandText = "Select Number from Stock_F Where CodeInv = 4 And NumInv = @NumInv"
            MySQLCmd.Parameters.Clear()
            MySQLCmd.Parameters.AddWithValue("@NumInv", NumInv.Text)
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            If Not MyDR.HasRows Then
                Ok = True
            Else
                If MyDR.Item("Number") = NumRec Then
                    Ok = True
                ElseIf MyDR.Item("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            MyDR.Close()
            MySQLCmd.Parameters.Clear()
        End If
    End Sub

End Class
