Partial Public Class FrmQNA1
    Inherits System.Windows.Forms.Form

    '-------
    '------
    '------
    Private Sub Auto_Size()
        ' Auto_Size runs Get_Fields first so the field, caption and width lists are ready. It then
        ' pins the form at 20,20, sizes it from FrmMain and moves every control by how much the
        ' grid and the form grew. Under On Error Resume Next a failing line is skipped and the
        ' lines after it still run.
        On Error Resume Next
        Dim HSize As Integer
        Dim WSize As Integer
        '-------------------------------------
        Get_Fields()
        '-------------------------------------
        Me.Top = 20
        Me.Left = 20
        '-------------------------------------
        WSize = DG.Width
        ' Both old sizes must be read before the form and grid are resized, or the growth would
        ' come out as zero. HSize starts as the form's old height, but WSize starts as the grid's
        ' old width, not the form's.
        HSize = Me.Height
        ' Width follows FrmMain.ToolStrip1 while height follows FrmMain itself, each less 40.
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        '-------------------------------------
        DG.Width = Me.Width - 40
        ' For example, a grid 600 wide that becomes 900 gives WSize 300. Controls below move 300
        ' and the middle ones move 150.
        WSize = DG.Width - WSize
        ' For example, a form that goes from 500 to 700 high gives HSize 200. The grid then grows
        ' 200 taller, and the buttons, totals and GroupBox3 below it move down 200.
        HSize = Me.Height - HSize
        '------------------------------------- Group 1
        GroupBox1.Width = Me.Width - 40
        '-------------------------------------
        Label1.Left = Label1.Left + WSize
        ' These four controls shift by the full WSize, so they keep their distance from the grid's
        ' far edge. DG.Left itself is never changed.
        NumB.Left = NumB.Left + WSize
        Label5.Left = Label5.Left + WSize
        SMoney.Left = SMoney.Left + WSize

        ' Half the growth keeps these controls centred between the two edges.
        Label2.Left = Label2.Left + WSize / 2
        ' WSize / 2 is floating-point division, and the sum is rounded back to Integer on
        ' assignment, with halves going to the even number. A growth of 301 adds 150.5, so a
        ' control at 100 lands on 250.
        SNumRec.Left = SNumRec.Left + WSize / 2
        Label4.Left = Label4.Left + WSize / 2
        RMoney.Left = RMoney.Left + WSize / 2
        SolM.Left = SolM.Left + WSize / 2
        '------------------------------------- DataGrid
        DG.Height = DG.Height + HSize
        '-------------------------------------
        CmdXls.Top = CmdXls.Top + HSize
        ' The grid's buttons move by HSize here and by WSize below, so they stay at the grid's
        ' lower far corner. CmdFields is moved both ways as well.
        CmdXls1.Top = CmdXls1.Top + HSize
        CmdFields.Top = CmdFields.Top + HSize
        '--------
        CmdFind.Top = CmdFind.Top + HSize
        CmdDel.Top = CmdDel.Top + HSize
        CmdPast.Top = CmdPast.Top + HSize
        CmdCut.Top = CmdCut.Top + HSize
        CmdCopy.Top = CmdCopy.Top + HSize
        CmdInsert.Top = CmdInsert.Top + HSize
        '-------------------------------------
        CmdXls.Left = CmdXls.Left + WSize
        CmdXls1.Left = CmdXls1.Left + WSize
        '----------
        CmdFind.Left = CmdFind.Left + WSize
        CmdDel.Left = CmdDel.Left + WSize
        CmdPast.Left = CmdPast.Left + WSize
        CmdCut.Left = CmdCut.Left + WSize
        CmdCopy.Left = CmdCopy.Left + WSize
        CmdInsert.Left = CmdInsert.Left + WSize
        CmdFields.Left = CmdFields.Left + WSize
        '------------------------------
        Maden.Top = Maden.Top + HSize
        ' Maden, Daen and Betwen move down only and keep their horizontal place.
        Daen.Top = Daen.Top + HSize
        Betwen.Top = Betwen.Top + HSize
        '-------------------------------------- group 3
        GroupBox3.Top = GroupBox3.Top + HSize
        ' GroupBox3 is moved down and re-widened from the form width, as GroupBox1 is, rather than
        ' being shifted across.
        GroupBox3.Width = Me.Width - 40
        '---------------------------------------
        Label24.Left = Label24.Left + WSize
        ' Note is stretched by the width growth instead of moved, so it fills the widened group
        ' while Label24 moves to its far side.
        Note.Width = Note.Width + WSize
        '-------------------------------------
        CmdPrint.Top = CmdPrint.Top + HSize
        ' CmdExit is moved down with the others, but it is not among the buttons shifted by WSize
        ' below.
        CmdNew.Top = CmdNew.Top + HSize
        CmdSave.Top = CmdSave.Top + HSize
        CmdMaster.Top = CmdMaster.Top + HSize
        CmdRef.Top = CmdRef.Top + HSize
        CmdExit.Top = CmdExit.Top + HSize
        '--------------------
        CmdPrint.Left = CmdPrint.Left + WSize
        CmdNew.Left = CmdNew.Left + WSize
        CmdSave.Left = CmdSave.Left + WSize
        CmdMaster.Left = CmdMaster.Left + WSize
        CmdRef.Left = CmdRef.Left + WSize
        '------------------------------------- 
    End Sub
    Private Sub DG_Size()
        ' DG_Size first sizes the columns from Width_List, then hides columns whose Users_Check
        ' flag is false. Nothing here makes a column visible again. If the grid has fewer than 15
        ' columns, the failing lines are skipped under On Error Resume Next.
        On Error Resume Next
        Dim G As DataGridView
        ' G is only a local alias for DG. Setting it to Nothing at the end drops the alias, not
        ' the grid.
        G = DG
        ' Width_List is the list Get_Fields clears and hands to Read_Records, so Get_Fields needs
        ' to have run before this.
        CCel_Size(DG, Width_List)
        '-----------------------------
        If Not Users_Check(13) Then G.Columns(5).Visible = False
        If Not Users_Check(13) Then G.Columns(6).Visible = False
        If Not Users_Check(14) Then G.Columns(8).Visible = False
        If Not Users_Check(30) Then G.Columns(12).Visible = False
        If Not Users_Check(30) Then G.Columns(13).Visible = False
        If Not Users_Check(31) Then G.Columns(14).Visible = False
        G.Columns(7).Visible = False
        '--------------------------------------------------
        G = Nothing
    End Sub
    Private Sub Get_Fields()
        ' The four lists are emptied first so each call starts from empty lists. They are passed
        ' in the order field, caption1, caption2, width. Ref later reads Caption2_List entries 0
        ' to 14, and DG_Size passes Width_List on to CCel_Size.
        On Error Resume Next
        '-------------------------------------
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        '-------------------------------------
        Read_Records("", Field_List, Caption1_List, Caption2_List, Width_List, 6)
        '-------------------------------------
    End Sub
    ''' <summary>
    ''' Reloads voucher NumRec into the grid from ACC_D (the header) and ACC_E (the lines, ordered
    ''' by Num).
    ''' </summary>
    Private Sub Ref()
        ' Errors are ignored while the headers are set and the old rows are removed. From the On
        ' Error GoTo below, a failure jumps to Ref_Err instead. The order is: captions, empty the
        ' grid, DG_Size, read header and lines, write rows, then add 50 blank rows.
        On Error Resume Next
        ' W is the grid row being filled and K is the ACC_E row. Both start at -1 so the first
        ' increment lands on index 0.
        Dim W As Integer = -1
        Dim K As Integer = -1
        Dim I As Integer
        Dim J As Integer
        '------------------------------------- 
        Dim G As DataGridView
        '-------------------------------------
        G = DG
        '-------------------------------------
        For I = 0 To 14
            ' Caption2_List must hold at least 15 entries, one for each column index from 0 to 14.
            G.Columns(I).HeaderText = Caption2_List.Items(I)
        Next
        '-------------------------------------
        For J = 0 To G.RowCount - 1
            ' The loop bound is taken once at the start, so removing index 0 that many times
            ' empties the grid even though RowCount shrinks on every pass.
            G.Rows.RemoveAt(0)
        Next
        '-------------------------------------
        DG_Size()
        '-------------------------------------
        On Error GoTo Ref_Err
        ' NumRec is joined into the SQL text as a number. With NumRec 0 or less, the header
        ' branches below are skipped but ACC_E is still read, so only lines stored under that
        ' number appear.
        Read_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & NumRec, "ACC_D", DS)
        Read_To_DataSet("SELECT * FROM [ACC_E] Where [Number] = " & NumRec & " Order By [Num]", "ACC_E", DS)
        '-------------------------------------
        If NumRec > 0 Then
            ' The voucher's header account becomes a grid line of its own. It goes before the
            ' detail lines when it carries a debit and after them when it carries a credit. A
            ' header with both appears twice.
            If DS.Tables("ACC_D").Rows(0).Item("CodeD").ToString <> "" And Val(DS.Tables("ACC_D").Rows(0).Item("Maden").ToString) > 0 Then
                '-------------------------------------
                G.RowCount = G.RowCount + 1
                '----------------------
                W = W + 1
                '-------------------------------------
                G.Rows(W).HeaderCell.Value = (W + 1).ToString
                '-------------------------------------
                G(0, W).Value = DS.Tables("ACC_D").Rows(0).Item("Maden").ToString
                ' A header row fills only columns 0 to 4 and 9. Its currency, rate, document,
                ' customer and date cells stay empty.
                G(1, W).Value = DS.Tables("ACC_D").Rows(0).Item("Daen").ToString
                G(2, W).Value = DS.Tables("ACC_D").Rows(0).Item("CodeD").ToString
                G(3, W).Value = DS.Tables("ACC_D").Rows(0).Item("NameD").ToString
                G(4, W).Value = DS.Tables("ACC_D").Rows(0).Item("Note").ToString
                '"التحميل بالنسبة للمنشأة"
                G(9, W).Value = DS.Tables("ACC_D").Rows(0).Item("RMoney").ToString
                '------------------------------------- Other Lines
            End If
        End If
        '-------------------------------------
        For J = 1 To DS.Tables("ACC_E").Rows.Count
            '-------------------------------------
            G.RowCount = G.RowCount + 1
            '----------------------
            W = W + 1
            ' K counts ACC_E rows separately because W has already moved on when a header debit
            ' row was added. With a header debit and three lines, W runs 1, 2, 3 while K runs 0,
            ' 1, 2.
            K = K + 1
            '-------------------------------------
            G.Rows(W).HeaderCell.Value = (W + 1).ToString
            '-------------------------------------
            G(0, W).Value = DS.Tables("ACC_E").Rows(K).Item("Maden").ToString
            G(1, W).Value = DS.Tables("ACC_E").Rows(K).Item("Daen").ToString
            G(2, W).Value = DS.Tables("ACC_E").Rows(K).Item("Code").ToString
            G(3, W).Value = DS.Tables("ACC_E").Rows(K).Item("Name").ToString
            '----------------------
            G(4, W).Value = DS.Tables("ACC_E").Rows(K).Item("Note").ToString
            ' Currency and rate are shown only when they differ from the voucher currency. A blank
            ' column 5 is treated as the voucher currency when the "=" amount is worked out.
            If DS.Tables("ACC_E").Rows(K).Item("Money").ToString <> SMoney.Text Then
                '-------------------
                G(5, W).Value = DS.Tables("ACC_E").Rows(K).Item("Money").ToString
                G(6, W).Value = DS.Tables("ACC_E").Rows(K).Item("SolM").ToString
            Else
                ' Both cells are cleared so a reused row never keeps a currency from earlier
                ' contents.
                G(5, W).Value = ""
                G(6, W).Value = ""
            End If

            ' Column 7 is always hidden by DG_Size and only marks lines whose NumDoc is non-zero.
            If Val(DS.Tables("ACC_E").Rows(K).Item("NumDoc").ToString) <> 0 Then
                G(7, W).Value = "فواتير مواد"
            Else
                G(7, W).Value = ""
            End If
            '-----------------------------------
            G(8, W).Value = DS.Tables("ACC_E").Rows(K).Item("SNumDoc").ToString
            ' Column 9 takes the line's stored RMoney whether or not its currency matches the
            ' voucher's.
            G(9, W).Value = DS.Tables("ACC_E").Rows(K).Item("RMoney").ToString
            '----------------------
            G(10, W).Value = DS.Tables("ACC_E").Rows(K).Item("NumInv").ToString
            G(11, W).Value = DS.Tables("ACC_E").Rows(K).Item("NumDoc").ToString
            G(12, W).Value = DS.Tables("ACC_E").Rows(K).Item("CCode").ToString
            ' Columns 10 to 13 are copied as stored. Column 14 below is filled only when the
            ' line's date differs from SDate, so lines dated on the voucher date show an empty
            ' date cell.
            G(13, W).Value = DS.Tables("ACC_E").Rows(K).Item("Customer").ToString
            '-----------------------------------

            If Not CDate(DS.Tables("ACC_E").Rows(K).Item("Date").ToString) = SDate.Value Then
                '-----------------------------------------------------
                G(14, W).Value = Format(CDate(DS.Tables("ACC_E").Rows(K).Item("Date").ToString), "yyyy/MM/dd")
            End If

        Next
        '-------------------------------------
        If NumRec > 0 Then
            ' This test reads Daen, where the first one read Maden, so a credit header lands after
            ' all the lines. Each copy carries both header amounts.
            If DS.Tables("ACC_D").Rows(0).Item("CodeD").ToString <> "" And Val(DS.Tables("ACC_D").Rows(0).Item("Daen").ToString) > 0 Then
                '-------------------------------------
                G.RowCount = G.RowCount + 1
                '----------------------
                W = W + 1
                '-------------------------------------
                G.Rows(W).HeaderCell.Value = (W + 1).ToString
                '-------------------------------------
                G(0, W).Value = DS.Tables("ACC_D").Rows(0).Item("Maden").ToString
                G(1, W).Value = DS.Tables("ACC_D").Rows(0).Item("Daen").ToString
                G(2, W).Value = DS.Tables("ACC_D").Rows(0).Item("CodeD").ToString
                G(3, W).Value = DS.Tables("ACC_D").Rows(0).Item("NameD").ToString
                G(4, W).Value = DS.Tables("ACC_D").Rows(0).Item("Note").ToString
                '"التحميل بالنسبة للمنشأة"
                G(9, W).Value = DS.Tables("ACC_D").Rows(0).Item("RMoney").ToString
                '------------------------------------- Other Lines
            End If
        End If
        '-------------------------------
        G.RowCount = G.RowCount + 50
        '------------------------------------- 
        DS.Clear()
        '-------------------------------------
        G = Nothing
        ' Exit Sub keeps the normal path from falling into Ref_Err.
        Exit Sub
Ref_Err:
        ' DS is cleared on the error path too, so this call's tables are not left in DS for the
        ' next query.
        DS.Clear()
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
    End Sub
    ''' <summary>
    ''' Checks a value typed into column Col of row Row against the books and fills in the related
    ''' cells.
    ''' </summary>
    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        ' Columns 2 and 3 search ACC_A by Code or Name with LIKE '%text%'. Columns 12 and 13 do
        ' the same with ACC_B, column 8 searches Stock_F, and column 5 needs an exact ACC_Y match.
        ' For the LIKE searches, exactly one hit fills the row. No hit or several hits open the
        ' matching picker with the typed text. Errors are ignored throughout.
        On Error Resume Next
        '-------------------------------------
        Dim G As DataGridView
        G = DG
        '----------------------------------
        If Col = 2 And TextValue <> "" Then
            '-------------------------------------
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & TextValue.Replace("'", "''") & "%'", "ACC_A", DS)
            '-------------------------------------
            If DS.Tables("ACC_A").Rows.Count = 1 Then
                '-------------------------------------
                If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString Then
                    ' The NoName text is converted to Boolean for the test. When it is true, a
                    ' warning is shown and no cell is written, so the row keeps its old code and
                    ' name.
                    MsgBox("الحساب الذي أدخلته مرفوض ، لأنه حساب رئيسي", MsgBoxStyle.Exclamation, STitle)
                Else
                    ' The stored Code and Name replace what was typed. Typing 120 when 1203 is the
                    ' only account containing it writes 1203 and its name.
                    G(2, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                    G(3, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                    '----------------------------------------------------------------
                    If DS.Tables("ACC_A").Rows(0).Item("Money").ToString <> SMoney.Text Then
                        '----------------------------------------------------------------
                        Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & DS.Tables("ACC_A").Rows(0).Item("Money").ToString.Replace("'", "''") & "'", "ACC_Y", DS)
                        '----------------------------------------------------------------
                        If DS.Tables("ACC_Y").Rows.Count > 0 Then
                            '-----------------------------------------------------------------
                            G(5, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                            ' If ACC_Y has no row for the account's currency, columns 5, 6 and 9
                            ' keep whatever they held before.
                            G(6, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                            G(9, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                        End If
                    Else
                        ' A voucher-currency account clears the currency and rate cells but leaves
                        ' column 9 unchanged.
                        G(5, Row).Value = ""
                        G(6, Row).Value = ""
                    End If

                    ' Totals are recalculated only after a successful fill, not after a refusal.
                    SumNumbers(False)
                    '----------------------------------------------------------------
                End If
            Else
                ' DS is cleared before the picker opens, because Activation_FrmAL1 reads into the
                ' same DS.
                DS.Clear()
                ' Zero matches and several matches both come here. The text is passed as the code
                ' filter, with an empty name.
                Activation_FrmAL1(TextValue, "", Row)
            End If

            DS.Clear()
        ElseIf Col = 3 And TextValue <> "" Then
            '-------------------------------------
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" & TextValue.Replace("'", "''") & "%'", "ACC_A", DS)
            '-------------------------------------
            If DS.Tables("ACC_A").Rows.Count = 1 Then
                '-------------------------------------
                If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString Then
                    ' This follows the same rule as column 2, but the lookup above matched on Name
                    ' instead of Code.
                    MsgBox("الحساب الذي أدخلته مرفوض ، لأنه حساب رئيسي", MsgBoxStyle.Exclamation, STitle)
                Else
                    G(2, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                    G(3, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                    '----------------------------------------------------------------
                    If DS.Tables("ACC_A").Rows(0).Item("Money").ToString <> SMoney.Text Then
                        '----------------------------------------------------------------
                        Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & DS.Tables("ACC_A").Rows(0).Item("Money").ToString.Replace("'", "''") & "'", "ACC_Y", DS)
                        '----------------------------------------------------------------
                        If DS.Tables("ACC_Y").Rows.Count > 0 Then
                            '-----------------------------------------------------------------
                            G(5, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                            G(6, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                            G(9, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                        End If
                    Else
                        G(5, Row).Value = ""
                        G(6, Row).Value = ""
                    End If

                    SumNumbers(False)
                    '----------------------------------------------------------------
                End If
            Else
                DS.Clear()
                ' Here the typed text is passed as the name filter, with an empty code.
                Activation_FrmAL1("", TextValue, Row)
            End If

            DS.Clear()
            '-------------------------------------------------------------------------------
        ElseIf Col = 5 And TextValue <> "" Then
            ' The currency column needs an exact match, unlike the code and name lookups.
            Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & TextValue.Replace("'", "''") & "'", "ACC_Y", DS)
            '----------------------------------------------------------------------
            If DS.Tables("ACC_Y").Rows.Count > 0 Then
                '-----------------------------------------------------------------
                G(5, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                ' When no currency matches, nothing is written and SumNumbers is not called, so
                ' the cell keeps its old value.
                G(6, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                G(9, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                '-----------------------------------------------------------------
                SumNumbers(False)
            End If
            '----------------------------------------------------------------
            DS.Clear()
        ElseIf Col = 8 And TextValue <> "" Then
            '----------------------------------------------------------------
            Read_To_DataSet("SELECT * FROM [Stock_F] Where [NumInv] like '%" & TextValue.Replace("'", "''") & "%'", "Stock_F", DS)
            '----------------------------------------------------------------
            If DS.Tables("Stock_F").Rows.Count = 1 Then
                '-----------------------------------------------------------------
                G(8, Row).Value = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
                ' Column 11 gets the Stock_F Number of the one matching invoice. Column 8 is
                ' rewritten with its full NumInv.
                G(11, Row).Value = DS.Tables("Stock_F").Rows(0).Item("Number").ToString
            Else
                DS.Clear()
                ' Zero or several invoice matches open the invoice picker. Its Row argument is
                ' replaced there by the grid's current row.
                Activation_FrmSL1(TextValue, Row)
            End If
            '----------------------------------------------------------------
            DS.Clear()
        ElseIf Col = 12 And TextValue <> "" Then
            '-------------------------------------
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] like '%" & TextValue.Replace("'", "''") & "%'", "ACC_B", DS)
            '-------------------------------------
            If DS.Tables("ACC_B").Rows.Count = 1 Then
                '-------------------------------------
                If DS.Tables("ACC_B").Rows(0).Item("NoName").ToString Then
                    ' The same NoName refusal applies to customers. On refusal, columns 12 and 13
                    ' are left as they were.
                    MsgBox("الزبون الذي أدخلته مرفوض ، لأنه زبون رئيسي", MsgBoxStyle.Exclamation, STitle)
                Else
                    G(12, Row).Value = DS.Tables("ACC_B").Rows(0).Item("Code").ToString
                    G(13, Row).Value = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
                End If
            Else
                DS.Clear()
                ' The typed text becomes the customer code filter. The column 13 branch below
                ' passes it as the name filter instead.
                Activation_FrmAL5(TextValue, "", Row)
            End If

            DS.Clear()
            '-------------------------------------

        ElseIf Col = 13 And TextValue <> "" Then
            '-------------------------------------
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] like '%" & TextValue.Replace("'", "''") & "%'", "ACC_B", DS)
            '-------------------------------------
            If DS.Tables("ACC_B").Rows.Count = 1 Then
                '-------------------------------------
                If DS.Tables("ACC_B").Rows(0).Item("NoName").ToString Then
                    MsgBox("الزبون الذي أدخلته مرفوض ، لأنه زبون رئيسي", MsgBoxStyle.Exclamation, STitle)
                Else
                    G(12, Row).Value = DS.Tables("ACC_B").Rows(0).Item("Code").ToString
                    G(13, Row).Value = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
                End If
            Else
                DS.Clear()
                Activation_FrmAL5("", TextValue, Row)
            End If

            DS.Clear()
            '-------------------------------------
        Else
            ' Any other column, or blank text in any column, is written as typed without a check.
            G(Col, Row).Value = TextValue
        End If
        '----------------------------------------------------------------
        G = Nothing
    End Sub
    ''' <summary>
    ''' Commits whichever floating editor is visible into cell (Col, Row) and then hides it.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        ' Only one editor is committed per call, tested in the order Text1, TDate, ACombo1.
        ' Whatever happens, bDoNotEdit is reset at the end, which undoes the flag Activation_Item
        ' set.
        On Error Resume Next
        '-------------------------------------
        Dim G As DataGridView
        G = DG
        '-------------------------------------
        If Text1.Visible Then
            '-----------------------------------------------
            If Col < 2 Then
                '-------------------------
                G(0, Row).Value = 0
                ' Both amounts are zeroed even when only one is being edited, so a line holds at
                ' most one amount. Typing into column 1 clears column 0.
                G(1, Row).Value = 0
                '--------------------------------------------
                If Text1.Text = "=" Then
                    ' Both amount cells are zeroed before this call, so the difference is summed
                    ' without this line's old amount. That way "=" yields exactly the amount that
                    ' balances the voucher.
                    SumNumbers(False)
                    '-------------------------------------
                    If G(5, Row).Value = "" Or G(2, Row).Value = "" Or G(5, Row).Value = SMoney.Text Then
                        ' Here "=" takes the voucher difference directly. With Betwen 150.456 and
                        ' Users_Digits 2, the cell gets 150.46.
                        Text1.Text = Math.Round(Val(Betwen.Text), Users_Digits)
                    Else
                        ' A foreign-currency line converts the voucher difference using the
                        ' voucher rate SolM and the line rate in column 6. Setting 33 picks
                        ' division over multiplication. With Betwen 100, SolM 1 and a line rate of
                        ' 4, division gives 25 and multiplication gives 400, each rounded to
                        ' Users_Digits places.
                        If Users_Check(33) Then
                            Text1.Text = Math.Round(Val(Betwen.Text) * Val(SolM.Text) / Val(G(6, Row).Value), Users_Digits)
                        Else
                            Text1.Text = Math.Round(Val(Betwen.Text) * Val(SolM.Text) * Val(G(6, Row).Value), Users_Digits)
                        End If
                    End If
                End If

                '-------------------------
                G(Col, Row).Value = Val(Text1.Text)
                '-------------------------
                SumNumbers(False)
                '-------------------------

            ElseIf Col = 6 Then
                ' A rate is kept only on a line that has a currency. A zero or non-numeric entry
                ' leaves the old rate in place.
                If G(5, Row).Value <> "" And Val(Text1.Text) <> 0 Then
                    ' Val returns 0 for text that is not numeric, so such an entry fails this test
                    ' as well.
                    G(Col, Row).Value = Val(Text1.Text)
                    SumNumbers(False)
                End If
            Else
                ' Every other text column goes through Check_Wafa, which may rewrite the cell or
                ' open a picker.
                Check_Wafa(Text1.Text, Col, Row)
            End If
            '--------------------
            Text1.Visible = False
        ElseIf TDate.Visible Then
            ' Dates are stored as yyyy/MM/dd text, the form Ref writes into column 14.
            G(Col, Row).Value = Format(CDate(TDate.Value), "yyyy/MM/dd")
            ' The picker is hidden only after its value is stored.
            TDate.Visible = False
        ElseIf ACombo1.Visible Then
            '--------------------
            Check_Wafa(ACombo1.Text, Col, Row)
            ' The combo is used for column 5, so its text reaches Check_Wafa's exact currency
            ' lookup.
            ACombo1.Visible = False
        End If
        '------------------------------------- 
        bDoNotEdit = False
        '-------------------------------------
        G = Nothing
    End Sub
    Private Sub Activation_Item(ByVal A As Byte)
        ' Activation_Item sets bDoNotEdit and records the cell being edited in LastRow and
        ' LastCol. A value of 1 places the combo, 2 the text box and 3 the date picker over that
        ' cell. Any other value only sets the flag and the last position. PSetCellValue later
        ' clears the flag.
        On Error Resume Next
        '-------------------------------------
        bDoNotEdit = True
        '-------------------------------------
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex
        '-------------------------------------
        If A = 1 Then
            '-------------------------------------
            Dim Cel As DataGridViewCell
            ' GetCellDisplayRectangle with cutOverflow True gives the visible part of the cell, in
            ' grid coordinates.
            Dim R As Rectangle
            '------------------------------------- 
            Cel = DG.CurrentCell
            '-------------------------------------
            R = DG.GetCellDisplayRectangle(Cel.ColumnIndex, Cel.RowIndex, True)
            '-------------------------------------
            If LastCol = 5 Then
                ' Only columns 5 and 7 set a limit. Any other column keeps the MaxLength the combo
                ' last had.
                ACombo1.MaxLength = 25
            ElseIf LastCol = 7 Then
                ACombo1.MaxLength = 15
            End If
            '-------------------------------------
            ACombo1.Size = DG.CurrentCell.Size
            ' The editor's left edge mirrors the cell across the grid. With DG.Left 10, DG.Width
            ' 800 and a cell at R.Left 100 that is 120 wide, Left is 800 - 120 - 100 + 10 = 590.
            ACombo1.Left = DG.Width - R.Width - R.Left + DG.Left
            ' R is relative to the grid, so adding DG.Top gives a position in the grid's
            ' container, where the editor sits.
            ACombo1.Top = R.Top + DG.Top
            ACombo1.BackColor = DG.CurrentCell.Style.BackColor
            ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
            '-------------------------------------
            ACombo1.Visible = True
            ' Focus moves to the editor so that keys pEditGrid sends afterwards reach it.
            ACombo1.Focus()
        ElseIf A = 2 Then
            '-------------------------------------
            Dim Cel As DataGridViewCell
            Dim R As Rectangle
            '-------------------------------------
            Cel = DG.CurrentCell
            '-------------------------------------
            R = DG.GetCellDisplayRectangle(Cel.ColumnIndex, Cel.RowIndex, True)
            '-------------------------------------
            If LastCol = 4 Then
                ' Column 4 allows 255 characters, code 9, name 50, column 8 15, column 12 20 and
                ' column 13 255. The default of 12 covers the amount and rate columns.
                Text1.MaxLength = 255
            ElseIf LastCol = 2 Then
                Text1.MaxLength = 9
            ElseIf LastCol = 3 Then
                Text1.MaxLength = 50
            ElseIf LastCol = 8 Then
                Text1.MaxLength = 15
            ElseIf LastCol = 12 Then
                Text1.MaxLength = 20
            ElseIf LastCol = 13 Then
                Text1.MaxLength = 255
            Else
                Text1.MaxLength = 12
            End If
            '-------------------------------------
            Text1.Size = DG.CurrentCell.Size
            ' Placement uses the same mirrored formula as the combo box.
            Text1.Left = DG.Width - R.Width - R.Left + DG.Left
            Text1.Top = R.Top + DG.Top
            Text1.BackColor = DG.CurrentCell.Style.BackColor
            Text1.ForeColor = DG.CurrentCell.Style.ForeColor
            '-------------------------------------
            Text1.Visible = True
            Text1.Focus()
        ElseIf A = 3 Then
            '-------------------------------------
            Dim Cel As DataGridViewCell
            Dim R As Rectangle
            '-------------------------------------
            Cel = DG.CurrentCell
            '-------------------------------------
            R = DG.GetCellDisplayRectangle(Cel.ColumnIndex, Cel.RowIndex, True)
            '-------------------------------------
            TDate.Size = DG.CurrentCell.Size
            ' The date picker gets no length limit. Its value is set by the caller after it
            ' appears.
            TDate.Left = DG.Width - R.Width - R.Left + DG.Left
            TDate.Top = R.Top + DG.Top
            TDate.BackColor = DG.CurrentCell.Style.BackColor
            TDate.ForeColor = DG.CurrentCell.Style.ForeColor
            '-------------------------------------
            TDate.Visible = True
            TDate.Focus()
        End If
    End Sub
End Class
