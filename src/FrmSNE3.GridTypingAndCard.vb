' Turns keystrokes in three grids into cell editors, fills the record card, and checks that an
' invoice number is not already used by another record. pEditGrid takes a grid index (1 to 3 for
' DG1 to DG3), a column, a row and a key. It picks a combo or text box, prepares it through
' Read_Stock, Read_Group or Read_Type, shows it through Activation_Item, then seeds it with the
' cell value or replays the key. Fill_Card resets the header, loads the Stock_F row whose Number
' is NumRec or else asks Read_NumB_Stock_F for a new number, then refreshes the grids. Is_Older
' reports through Ok whether the current NoInvE/NumInv pair belongs to this record.
Partial Public Class FrmSNE3
    Inherits System.Windows.Forms.Form

    ' True only while a grid's KeyDown passes F2, whose key code 113 is also the character q.
    Private bF2Edit As Boolean = False
    ''' <summary>
    ''' Index chooses the grid and its editors: 1 uses ACombo1/Text1, 2 uses ACombo2/Text2, 3 uses
    ''' ACombo3/Text3. Index values outside 1 to 3 do nothing. On Error Resume Next means a failing
    ''' step is skipped and the following steps still run.
    ''' </summary>
    Private Sub pEditGrid(Index As Integer, KeyCode As Char, Col As Integer, Row As Integer)
        On Error Resume Next
        If Index = 1 Then
            ' Enter (13) and Escape (27) open no editor, so the grid keeps handling them.
            If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
                ' F2 (code 113 with bF2Edit set) opens the editor filled with the cell's current
                ' value. Any other key, a typed q too, opens it empty and replays that key into it.
                If Asc(KeyCode) = 113 And bF2Edit Then
                    ' Columns 0 and 1 edit through a combo filled with stock or group entries.
                    ' Column 9's combo list comes from Read_Type, given the value in column 2 of
                    ' the same row.
                    If Col = 0 Then
                        Call Read_Stock(ACombo1) : Call Activation_Item(1, 1) : ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 1 Then
                        Call Read_Group(ACombo1) : Call Activation_Item(1, 1) : ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 9 Then
                        Call Read_Type(ACombo1, DG1.Item(2, Row).Value) : Call Activation_Item(1, 1) : ACombo1.Text = DG1.Item(Col, Row).Value
                    Else
                        ' Every other column edits through the plain text box, seeded with the
                        ' cell's current value.
                        Call Activation_Item(1, 2) : Text1.Text = DG1.Item(Col, Row).Value
                    End If
                Else
                    If Col = 0 Then
                        Call Read_Stock(ACombo1) : Call Activation_Item(1, 1) : ACombo1.Text = ""
                        ' SendKeys_Text converts the key before it is sent. It is queued after
                        ' Activation_Item, so it reaches whichever control then has focus.
                        SendKeys.Send(SendKeys_Text(KeyCode))
                    ElseIf Col = 1 Then
                        Call Read_Group(ACombo1) : Call Activation_Item(1, 1) : ACombo1.Text = ""
                        SendKeys.Send(SendKeys_Text(KeyCode))
                    ElseIf Col = 4 And Asc(KeyCode) = 22 Then
                        Call Activation_Item(1, 2) : Text1.Text = "" : SendKeys.Send(KeyCode) : SendKeys.Send("{End}")
                    ElseIf Col = 4 And Asc(KeyCode) <> 22 Then
                        ' In column 4, any other key is written directly into the box, with no
                        ' SendKeys. Typing 7 leaves Text1 = "7" with the caret at position 1.
                        Call Activation_Item(1, 2) : Text1.Text = KeyCode : Text1.SelectionStart = (Text1.Text.Length)
                    ElseIf Col = 9 Then
                        Call Read_Type(ACombo1, DG1.Item(2, Row).Value) : Call Activation_Item(1, 1) : ACombo1.Text = ""
                        SendKeys.Send(SendKeys_Text(KeyCode))
                    Else
                        ' The default text editor is cleared, the converted key is replayed, and
                        ' End moves the caret after it.
                        Call Activation_Item(1, 2) : Text1.Text = "" : SendKeys.Send(SendKeys_Text(KeyCode)) : SendKeys.Send("{End}")
                    End If
                End If
            End If
        ElseIf Index = 2 Then
            ' Grid 2 follows the same column mapping as grid 1, using DG2, ACombo2 and Text2.
            If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
                If Asc(KeyCode) = 113 And bF2Edit Then
                    If Col = 0 Then
                        Call Read_Stock(ACombo2) : Call Activation_Item(2, 1) : ACombo2.Text = DG2.Item(Col, Row).Value
                    ElseIf Col = 1 Then
                        Call Read_Group(ACombo2) : Call Activation_Item(2, 1) : ACombo2.Text = DG2.Item(Col, Row).Value
                    ElseIf Col = 9 Then
                        Call Read_Type(ACombo2, DG2.Item(2, Row).Value) : Call Activation_Item(2, 1) : ACombo2.Text = DG2.Item(Col, Row).Value
                    Else
                        Call Activation_Item(2, 2) : Text2.Text = DG2.Item(Col, Row).Value
                    End If
                Else
                    If Col = 0 Then
                        Call Read_Stock(ACombo2) : Call Activation_Item(2, 1) : ACombo2.Text = ""
                        SendKeys.Send(SendKeys_Text(KeyCode))
                    ElseIf Col = 1 Then
                        Call Read_Group(ACombo2) : Call Activation_Item(2, 1) : ACombo2.Text = ""
                        SendKeys.Send(SendKeys_Text(KeyCode))
                    ElseIf Col = 4 And Asc(KeyCode) = 22 Then
                        Call Activation_Item(2, 2) : Text2.Text = "" : SendKeys.Send(KeyCode) : SendKeys.Send("{End}")
                    ElseIf Col = 4 And Asc(KeyCode) <> 22 Then
                        Call Activation_Item(2, 2) : Text2.Text = KeyCode : Text2.SelectionStart = (Text2.Text.Length)
                    ElseIf Col = 9 Then
                        Call Read_Type(ACombo2, DG2.Item(2, Row).Value) : Call Activation_Item(2, 1) : ACombo2.Text = ""
                        SendKeys.Send(SendKeys_Text(KeyCode))
                    Else
                        Call Activation_Item(2, 2) : Text2.Text = "" : SendKeys.Send(SendKeys_Text(KeyCode)) : SendKeys.Send("{End}")
                    End If
                End If
            End If
        ElseIf Index = 3 Then
            ' Grid 3 never edits column 9, and it has no type-combo branch. Every column except 0
            ' and 1 goes to Text3.
            If Col = 9 Then Exit Sub
            If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
                If Asc(KeyCode) = 113 And bF2Edit Then
                    If Col = 0 Then
                        Call Read_Stock(ACombo3) : Call Activation_Item(3, 1) : ACombo3.Text = DG3.Item(Col, Row).Value
                    ElseIf Col = 1 Then
                        Call Read_Group(ACombo3) : Call Activation_Item(3, 1) : ACombo3.Text = DG3.Item(Col, Row).Value
                    Else
                        Call Activation_Item(3, 2) : Text3.Text = DG3.Item(Col, Row).Value
                    End If
                Else
                    If Col = 0 Then
                        Call Read_Stock(ACombo3) : Call Activation_Item(3, 1) : ACombo3.Text = ""
                        SendKeys.Send(SendKeys_Text(KeyCode))
                    ElseIf Col = 1 Then
                        Call Read_Group(ACombo3) : Call Activation_Item(3, 1) : ACombo3.Text = ""
                        SendKeys.Send(SendKeys_Text(KeyCode))
                    ElseIf Col = 4 And Asc(KeyCode) = 22 Then
                        Call Activation_Item(3, 2) : Text3.Text = "" : SendKeys.Send(KeyCode) : SendKeys.Send("{End}")
                    ElseIf Col = 4 And Asc(KeyCode) <> 22 Then
                        Call Activation_Item(3, 2) : Text3.Text = KeyCode : Text3.SelectionStart = (Text3.Text.Length)
                    Else
                        Call Activation_Item(3, 2) : Text3.Text = "" : SendKeys.Send(SendKeys_Text(KeyCode)) : SendKeys.Send("{End}")
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' MR True presets NoInv and TSale from tNoInv and Users_PurPriceE. If a stored row is found,
    ''' these are overwritten. If none is found, that NoInv value is used to draw the new number.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        On Error Resume Next
        ' dano stays False while the controls are filled, and is set True only after Majed has
        ' run.
        dano = False : NumB = 0 : NumInv.Text = "" : SDate.Value = Now().Date : Send = False
        SolOther.Text = 0 : SP.Checked = False : Note.Text = "" : Audit.Checked = False
        If MR = True Then
            NoInv.Text = tNoInv : TSale.Text = Users_PurPriceE
        End If

        ' NumRec is concatenated into the query text. Only the first returned row is used.
        Call Read_To_DataSet("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, "Stock_F", DS)
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            ' The string values here rely on VB's implicit conversion into NumB, SDate, Checked
            ' and Send. A conversion that fails is skipped and leaves the reset value.
            NumB = DS.Tables("Stock_F").Rows(0)("NumB").ToString
            NumInv.Text = DS.Tables("Stock_F").Rows(0)("NumInv").ToString
            NoInv.Text = DS.Tables("Stock_F").Rows(0)("NoInvE").ToString
            SDate.Value = DS.Tables("Stock_F").Rows(0)("Date").ToString
            TSale.Text = DS.Tables("Stock_F").Rows(0)("TSaleE").ToString
            SolOther.Text = DS.Tables("Stock_F").Rows(0)("SolOther").ToString
            Note.Text = DS.Tables("Stock_F").Rows(0)("Note").ToString
            SP.Checked = DS.Tables("Stock_F").Rows(0)("SP").ToString
            Audit.Checked = DS.Tables("Stock_F").Rows(0)("Audit").ToString
            Send = DS.Tables("Stock_F").Rows(0)("Send").ToString
            Text = "Collection & Dismantling / " & DS.Tables("Stock_F").Rows(0)("UserName").ToString & " - " & DS.Tables("Stock_F").Rows(0)("NumB").ToString
        Else
            ' No stored row means a new card. Read_NumB_Stock_F is given NoInv.Text and fills NumB
            ' and NumInv.Text, and the caption marks the card as New.
            Call Read_NumB_Stock_F(NoInv.Text, NumB, NumInv.Text)
            Text = "Collection & Dismantling / " & Users_UserName & " - New - " & NumB
        End If

        ' Clearing DS after reading keeps the Stock_F rows from lingering in the shared dataset.
        DS.Clear()
        Call Majed()
        dano = True
        ' With MR True, all three grids are refreshed and totalled. Otherwise this happens only
        ' when Users_Check(24) is False.
        If MR = True Then
            Call Ref(1) : Call Ref(2) : Call Ref(3)
            Call SumNumbers(1) : Call SumNumbers(2) : Call SumNumbers(3)
        Else
            If Users_Check(24) = False Then
                Call Ref(1) : Call Ref(2) : Call Ref(3)
                Call SumNumbers(1) : Call SumNumbers(2) : Call SumNumbers(3)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Ok becomes True when no Stock_F row has the same NoInvE and NumInv, or when the first such
    ''' row is the current NumRec. Ok becomes False when that row belongs to another record. Rows
    ''' after the first are never examined.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        ' Clearing Err makes the final check see only errors raised inside this call.
        Err.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.Parameters.Clear()
            GSQLCmd.CommandText = "Select [Number] from [Stock_F] Where [NoInvE] = @NoInvE And [NumInv] = @NumInv"
            GSQLCmd.Parameters.AddWithValue("@NoInvE", NoInv.Text)
            GSQLCmd.Parameters.AddWithValue("@NumInv", NumInv.Text)
            GDR = GSQLCmd.ExecuteReader
            ' Read moves to the first match, and HasRows then tells whether any match exists.
            GDR.Read()
            ' If the query fails, Ok is set to False at the end. With a DatabaseType other than
            ' 0, 1 or 2, Ok keeps its previous value.
            If Not GDR.HasRows Then
                Ok = True
            Else
                ' With NumRec = 12, a matching row whose Number is 12 gives Ok True, and a
                ' matching row whose Number is 15 gives Ok False.
                If GDR("Number") = (NumRec) Then
                    Ok = True
                ElseIf GDR("Number") <> (NumRec) Then
                    Ok = False
                End If
            End If
            ' The reader is closed and the parameters cleared so the shared command can run the
            ' next query.
            GDR.Close()
            GSQLCmd.Parameters.Clear()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.Parameters.Clear()
            AccessCmd.CommandText = "Select [Number] from [Stock_F] Where [NoInvE] = @NoInvE And [NumInv] = @NumInv"
            AccessCmd.Parameters.AddWithValue("@NoInvE", NoInv.Text)
            AccessCmd.Parameters.AddWithValue("@NumInv", NumInv.Text)
            ' The Access branch repeats the same query and comparison through AccessCmd and
            ' AccessDR.
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If Not AccessDR.HasRows Then
                Ok = True
            Else
                If AccessDR("Number") = (NumRec) Then
                    Ok = True
                ElseIf AccessDR("Number") <> (NumRec) Then
                    Ok = False
                End If
            End If
            AccessDR.Close()
            AccessCmd.Parameters.Clear()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.Parameters.Clear()
            ' The MySQL text has the same query without bracketed names.
            MySQLCmd.CommandText = "Select Number from Stock_F Where NoInvE = @NoInvE And NumInv = @NumInv"
            MySQLCmd.Parameters.AddWithValue("@NoInvE", NoInv.Text)
            MySQLCmd.Parameters.AddWithValue("@NumInv", NumInv.Text)
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            If Not MyDR.HasRows Then
                Ok = True
            Else
                If MyDR("Number") = (NumRec) Then
                    Ok = True
                ElseIf MyDR("Number") <> (NumRec) Then
                    Ok = False
                End If
            End If
            MyDR.Close()
            MySQLCmd.Parameters.Clear()
        End If
        If Err.Number <> 0 Then Ok = False
    End Sub

End Class
