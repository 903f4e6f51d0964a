' Opens the matching overlay editor when a key reaches one of three grids, loads a Stock_F header
' record into the form, and checks whether the NoInv and NumInv pair belongs to another record.
' pEditGrid is reached both from each grid's KeyPress and from its F2 key, with bF2Edit telling
' the two apart. It chooses a combo or a text box through Activation_Item. Fill_Card resets the
' header controls, fills them from the Stock_F row numbered NumRec or from Read_NumB_Stock_F, and
' then calls Majed, Ref and SumNumbers. Is_Older reports its result only through the shared Ok
' flag.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient

Partial Public Class FrmSNA3
    Inherits System.Windows.Forms.Form

    ' True only while a grid's KeyDown passes F2, whose key code 113 is also the character q.
    Private bF2Edit As Boolean = False
    ''' <summary>
    ''' Index picks the grid and its editors: 1 uses DG1, ACombo1 and Text1, and 2 and 3 use the
    ''' matching sets. Columns 0 and 1 get a combo filled by Read_Stock or Read_Group, and column 9
    ''' a Read_Type combo, on grids 1 and 2 only. Other columns get a text box. Example: typing 7 in
    ''' column 5 of grid 2 calls Activation_Item(2, 2), clears Text2 and replays 7 and then {End}.
    ''' </summary>
    Private Sub pEditGrid(Index As Integer, KeyCode As Char, Col As Integer, Row As Integer)
        On Error Resume Next

        If Index = 1 Then
            If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
                ' F2 (character code 113 with bF2Edit set) opens the editor holding the cell's
                ' current value; any other key, a typed q too, opens it empty and then replays the
                ' key into it.
                If Asc(KeyCode) = 113 And bF2Edit Then
                    If Col = 0 Then
                        Read_Stock(ACombo1)
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 1 Then
                        Read_Group(ACombo1)
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 9 Then
                        Read_Type(ACombo1, DG1.Item(2, Row).Value)
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1.Item(Col, Row).Value
                    Else
                        Activation_Item(1, 2)
                        Text1.Text = DG1.Item(Col, Row).Value
                    End If
                Else
                    If Col = 0 Then
                        Read_Stock(ACombo1)
                        Activation_Item(1, 1)
                        ACombo1.Text = ""
                        ' The editor is emptied first, so the replayed key arrives into an empty
                        ' box.
                        SendKeys.Send(SendKeys_Text(KeyCode))
                    ElseIf Col = 1 Then
                        Read_Group(ACombo1)
                        Activation_Item(1, 1)
                        ACombo1.Text = ""
                        SendKeys.Send(SendKeys_Text(KeyCode))
                    ElseIf Col = 4 And Asc(KeyCode) = 22 Then
                        Activation_Item(1, 2)
                        Text1.Text = ""
                        SendKeys.Send(KeyCode)
                        SendKeys.Send("{End}")
                    ElseIf Col = 4 And Asc(KeyCode) <> 22 Then
                        Activation_Item(1, 2)
                        Text1.Text = KeyCode
                        Text1.SelectionStart = Text1.Text.Length
                    ElseIf Col = 9 Then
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
            ' Follows grid 1's rules with DG2, ACombo2 and Text2.
            If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
                If Asc(KeyCode) = 113 And bF2Edit Then
                    If Col = 0 Then
                        Read_Stock(ACombo2)
                        Activation_Item(2, 1)
                        ACombo2.Text = DG2.Item(Col, Row).Value
                    ElseIf Col = 1 Then
                        Read_Group(ACombo2)
                        Activation_Item(2, 1)
                        ACombo2.Text = DG2.Item(Col, Row).Value
                    ElseIf Col = 9 Then
                        Read_Type(ACombo2, DG2.Item(2, Row).Value)
                        Activation_Item(2, 1)
                        ACombo2.Text = DG2.Item(Col, Row).Value
                    Else
                        Activation_Item(2, 2)
                        Text2.Text = DG2.Item(Col, Row).Value
                    End If
                Else
                    If Col = 0 Then
                        Read_Stock(ACombo2)
                        Activation_Item(2, 1)
                        ACombo2.Text = ""
                        SendKeys.Send(SendKeys_Text(KeyCode))
                    ElseIf Col = 1 Then
                        Read_Group(ACombo2)
                        Activation_Item(2, 1)
                        ACombo2.Text = ""
                        SendKeys.Send(SendKeys_Text(KeyCode))
                    ElseIf Col = 4 And Asc(KeyCode) = 22 Then
                        Activation_Item(2, 2)
                        Text2.Text = ""
                        SendKeys.Send(KeyCode)
                        SendKeys.Send("{End}")
                    ElseIf Col = 4 And Asc(KeyCode) <> 22 Then
                        Activation_Item(2, 2)
                        Text2.Text = KeyCode
                        Text2.SelectionStart = Text2.Text.Length
                    ElseIf Col = 9 Then
                        Read_Type(ACombo2, DG2.Item(2, Row).Value)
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
        ElseIf Index = 3 Then
            ' Column 9 returns before any key check, so on grid 3 neither F2 nor typing opens an
            ' editor there.
            If Col = 9 Then Exit Sub
            If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
                If Asc(KeyCode) = 113 And bF2Edit Then
                    If Col = 0 Then
                        Read_Stock(ACombo3)
                        Activation_Item(3, 1)
                        ACombo3.Text = DG3.Item(Col, Row).Value
                    ElseIf Col = 1 Then
                        Read_Group(ACombo3)
                        Activation_Item(3, 1)
                        ACombo3.Text = DG3.Item(Col, Row).Value
                    Else
                        Activation_Item(3, 2)
                        Text3.Text = DG3.Item(Col, Row).Value
                    End If
                Else
                    If Col = 0 Then
                        Read_Stock(ACombo3)
                        Activation_Item(3, 1)
                        ACombo3.Text = ""
                        SendKeys.Send(SendKeys_Text(KeyCode))
                    ElseIf Col = 1 Then
                        Read_Group(ACombo3)
                        Activation_Item(3, 1)
                        ACombo3.Text = ""
                        SendKeys.Send(SendKeys_Text(KeyCode))
                    ElseIf Col = 4 And Asc(KeyCode) = 22 Then
                        Activation_Item(3, 2)
                        Text3.Text = ""
                        SendKeys.Send(KeyCode)
                        SendKeys.Send("{End}")
                    ElseIf Col = 4 And Asc(KeyCode) <> 22 Then
                        Activation_Item(3, 2)
                        Text3.Text = KeyCode
                        Text3.SelectionStart = Text3.Text.Length
                    Else
                        Activation_Item(3, 2)
                        Text3.Text = ""
                        SendKeys.Send(SendKeys_Text(KeyCode))
                        SendKeys.Send("{End}")
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' A Stock_F row whose Number equals NumRec overrides the reset values. With MR True all three
    ''' grids are always refreshed, and with MR False only when Users_Check(24) is False.
    ''' </summary>
    Private Sub Fill_Card(MR As Boolean)
        On Error Resume Next

        ' dano stays False while the controls are filled, and turns True only after Majed returns.
        dano = False

        ' Defaults come first, so a missing Stock_F row leaves a blank header dated today with
        ' SolOther 0.
        NumB = 0
        NumInv.Text = ""
        SDate.Value = Now.Date
        Send = False
        SolOther.Text = 0
        SP.Checked = False
        Note.Text = ""
        Audit.Checked = False

        If MR = True Then
            ' These hold only until a matching Stock_F row replaces them.
            NoInv.Text = tNoInv
            TSale.Text = Users_PurPrice
        End If

        ' Only the first returned row is read. Each field comes back as a string, and Visual
        ' Basic's implicit conversion turns it into the Date, Boolean or number the target needs.
        ' A value that fails to convert is skipped, and that control keeps its default.
        Read_To_DataSet("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, "Stock_F", DS)
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            NumB = DS.Tables("Stock_F").Rows(0).Item("NumB").ToString()
            NumInv.Text = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString()
            NoInv.Text = DS.Tables("Stock_F").Rows(0).Item("NoInv").ToString()
            SDate.Value = DS.Tables("Stock_F").Rows(0).Item("Date").ToString()
            TSale.Text = DS.Tables("Stock_F").Rows(0).Item("TSale").ToString()
            SolOther.Text = DS.Tables("Stock_F").Rows(0).Item("SolOther").ToString()
            Note.Text = DS.Tables("Stock_F").Rows(0).Item("Note").ToString()
            SP.Checked = DS.Tables("Stock_F").Rows(0).Item("SP").ToString()
            Audit.Checked = DS.Tables("Stock_F").Rows(0).Item("Audit").ToString()
            Send = DS.Tables("Stock_F").Rows(0).Item("Send").ToString()
            Me.Text = "تجميع وتفكيك المواد / " & DS.Tables("Stock_F").Rows(0).Item("UserName").ToString() & " - " & DS.Tables("Stock_F").Rows(0).Item("NumB").ToString()
        Else
            ' With no saved row, Read_NumB_Stock_F receives NoInv.Text, NumB and NumInv.Text, and
            ' the title shows the current user and NumB.
            Read_NumB_Stock_F(NoInv.Text, NumB, NumInv.Text)
            Me.Text = "تجميع وتفكيك المواد / " & Users_UserName & " - جديد - " & NumB
        End If
        DS.Clear()

        Majed()

        dano = True

        If MR = True Then
            Ref(1)
            Ref(2)
            Ref(3)

            SumNumbers(1)
            SumNumbers(2)
            SumNumbers(3)
        Else
            ' Example: with MR False and Users_Check(24) True, this call refreshes none of the
            ' three grids and runs no SumNumbers.
            If Users_Check(24) = False Then
                Ref(1)
                Ref(2)
                Ref(3)

                SumNumbers(1)
                SumNumbers(2)
                SumNumbers(3)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Ok becomes True when no Stock_F row has this NoInv and NumInv, or when the first match is
    ''' NumRec's own record. It becomes False for another record or on any error. Example: a match
    ''' numbered 12 gives True if NumRec is 12 and False if it is 15. If DatabaseType fits no
    ''' branch, Ok keeps its earlier value.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        ' Clearing first means the final check sees only errors raised in this call.
        Err.Clear()

        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "Select [Number] from [Stock_F] Where [NoInv] = @NoInv And [NumInv] = @NumInv"
            GSQLCmd.Parameters.Clear()
            GSQLCmd.Parameters.AddWithValue("@NoInv", NoInv.Text)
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
            AccessCmd.CommandText = "Select [Number] from [Stock_F] Where [NoInv] = ? And [NumInv] = ?"
            AccessCmd.Parameters.Clear()
            ' OleDb binds ? by position, so NoInv must be added before NumInv, whatever the names.
            AccessCmd.Parameters.AddWithValue("?", NoInv.Text)
            AccessCmd.Parameters.AddWithValue("?", NumInv.Text)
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
            MySQLCmd.CommandText = "Select Number from Stock_F Where NoInv = @NoInv And NumInv = @NumInv"
            MySQLCmd.Parameters.Clear()
            MySQLCmd.Parameters.AddWithValue("@NoInv", NoInv.Text)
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
        ' A failed query could otherwise leave Ok as an earlier line set it, so any error forces
        ' False.
        If Err.Number <> 0 Then Ok = False
    End Sub
End Class
