' Drives the totals and toolbar commands of a form that edits one record in two grids: DG1 holds
' item lines, and DG2 holds entries whose columns 0 and 1 are summed into Maden and Daen. Most
' edits to DG1 (cell edits through Sum_Qty, Excel import, cut, paste, delete, quantity and
' currency rescaling) end by calling SumNumbers(1) and then SumNumbers(2). The first pass fills
' Total and SumNum and calls Ins_To_Flex2, so the second pass totals whatever DG2 then holds.
' MSolM keeps the previous rate so CmdCMoney can convert prices from it to the current SolM. Majed
' sets which buttons are enabled from user permissions, the record numbers and a day limit counted
' from SDate.
Partial Public Class FrmBNA3
    Inherits System.Windows.Forms.Form

#Region "Variables"
#End Region

#Region "Controls"
#End Region

#Region "Majed"
    ''' <summary>
    ''' Gates saving: when the user lacks the checked permission, the record is editable and
    ''' Users_ACC_T_Num3 is positive, edits are allowed only through day Users_ACC_T_Num3 counting
    ''' SDate as day one. For example, a limit of 3 with SDate on the 1st gives a cutoff of the 3rd,
    ''' so opening on the 4th clears New_Edit(2) and disables CmdSave.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next
        If Not Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) And New_Edit(2) And Val(Users_ACC_T_Num3) > 0 Then
            Dim T_Time As Date = SDate.Value
            T_Time = DateAdd("D", Val(Users_ACC_T_Num3) - 1, T_Time)
            If Now.Date > T_Time Then New_Edit(2) = False
        End If

        CmdSave.Enabled = New_Edit(2)
        CmdPrint.Enabled = Users_CheckL(55)
        CmdMaster.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)

        EditAC.Enabled = Users_CheckL(2)
        Edit_E.Enabled = Users_CheckL(12)
        Move_E.Enabled = Users_CheckL(161)

        MoveAC.Enabled = Users_CheckL(153)
        ' A zero NumRec or NumQ overrides the permission-based setting above, so printing needs a
        ' record number and the master button needs NumQ.
        If NumRec = 0 Then CmdPrint.Enabled = False
        If NumQ = 0 Then CmdMaster.Enabled = False
    End Sub
#End Region

#Region "Sum Qty"
    ''' <summary>
    ''' Keeps quantity (column 8), price (column 10) and line value (column 11) consistent for one
    ''' row after column Col changes. Editing column 11 back-solves the price, e.g. a value of 50
    ''' over a quantity of 4 gives 12.5. Any other column recomputes the value as quantity times
    ''' price. Rows with an empty column 2 are skipped.
    ''' </summary>
    Private Sub Sum_Qty(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG1
            If .Item(2, Row).Value <> "" Then
                If Col = 11 Then
                    ' A zero quantity leaves the price unchanged rather than dividing by zero.
                    If Val(.Item(8, Row).Value) <> 0 Then .Item(10, Row).Value = Math.Round(Val(.Item(11, Row).Value) / Val(.Item(8, Row).Value), Users_Digits)
                Else
                    .Item(11, Row).Value = Math.Round(Val(.Item(8, Row).Value) * Val(.Item(10, Row).Value), Users_Digits)
                End If
                SumNumbers(1, False)
                SumNumbers(2, False)
            End If
        End With
    End Sub
#End Region

#Region "Sum Numbers"
    ''' <summary>
    ''' Index 1 totals DG1 values and quantities into Total and SumNum, renumbers the row headers
    ''' from 1, and passes Sam to Ins_To_Flex2. Any other Index totals DG2 columns 0 and 1 into
    ''' Maden and Daen at the SolM rate, and Betwen gets their absolute difference. When Sam is
    ''' true, DG2 rows with an empty column 2 are left out.
    ''' </summary>
    Private Sub SumNumbers(ByVal Index As Integer, ByVal Sam As Boolean)
        On Error Resume Next
        Dim k As Integer
        If Index = 1 Then
            ' The text boxes serve as running accumulators, so they are reset first. An empty DG1
            ' leaves them at 0 and skips Ins_To_Flex2.
            Total.Text = 0 : SumNum.Text = 0
            If DG1.RowCount > 0 Then
                For k = 0 To DG1.RowCount - 1
                    Total.Text = Val(Total.Text) + Val(DG1.Item(11, k).Value)
                    SumNum.Text = Val(SumNum.Text) + Val(DG1.Item(8, k).Value)
                    DG1.Rows(k).HeaderCell.Value = (k + 1).ToString
                Next
                Total.Text = Math.Round(Val(Total.Text), Users_Digits)
                SumNum.Text = Math.Round(Val(SumNum.Text), Users_Digits)
                Ins_To_Flex2(Sam)
            End If
        Else
            Dim MoneyL As Double = 0
            ' A zero or blank rate becomes 1, so the final scaling by SolM never divides by zero.
            If Val(SolM.Text) = 0 Then SolM.Text = 1
            Maden.Text = 0 : Daen.Text = 0 : Betwen.Text = 0
            If DG2.RowCount > 0 Then
                Dim KK As Integer
                For KK = 0 To DG2.RowCount - 1
                    If (Sam And DG2.Item(2, KK).Value <> "") Or Not Sam Then
                        ' Rows with no currency, no column 2 entry, or the form's own currency
                        ' SMoney use the form rate SolM and get RMoney written into column 8.
                        ' Other rows use their own rate from column 7.
                        If DG2.Item(6, KK).Value = "" Or DG2.Item(2, KK).Value = "" Or DG2.Item(6, KK).Value = SMoney.Text Then
                            MoneyL = SolM.Text
                            DG2.Item(8, KK).Value = RMoney.Text
                        Else
                            MoneyL = Val(DG2.Item(7, KK).Value)
                        End If
                        ' Users_Check(33) chooses the direction of conversion. When it is set,
                        ' amounts are multiplied by the row rate and the total is divided by SolM.
                        ' Otherwise amounts are divided by the row rate and the total is
                        ' multiplied by SolM. With the flag set, 100 at a row rate of 2 and SolM 4
                        ' gives 100*2/4 = 50.
                        If Users_Check(33) Then
                            Maden.Text = Val(Maden.Text) + Val(DG2.Item(0, KK).Value) * MoneyL
                            Daen.Text = Val(Daen.Text) + Val(DG2.Item(1, KK).Value) * MoneyL
                        ElseIf MoneyL <> 0 Then
                            Maden.Text = Val(Maden.Text) + Val(DG2.Item(0, KK).Value) / MoneyL
                            Daen.Text = Val(Daen.Text) + Val(DG2.Item(1, KK).Value) / MoneyL
                        End If
                    End If
                Next
                If Users_Check(33) Then
                    Maden.Text = Math.Round(Val(Maden.Text) / Val(SolM.Text), Users_Digits)
                    Daen.Text = Math.Round(Val(Daen.Text) / Val(SolM.Text), Users_Digits)
                Else
                    Maden.Text = Math.Round(Val(Maden.Text) * Val(SolM.Text), Users_Digits)
                    Daen.Text = Math.Round(Val(Daen.Text) * Val(SolM.Text), Users_Digits)
                End If
                Betwen.Text = Math.Round(Math.Abs(Val(Maden.Text) - Val(Daen.Text)), Users_Digits)
            End If
        End If
    End Sub
#End Region

#Region "Cmd Insert Click"
    ''' <summary>
    ''' Inserts a blank row below the current one and moves to the same column in it. An empty grid
    ''' gets its first row at index 0.
    ''' </summary>
    Private Sub CmdInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdInsert.Click
        On Error Resume Next
        If DG1.RowCount = 0 Then
            DG1.Rows.Insert(0)
            DG1.CurrentCell = DG1.Rows(0).Cells(0)
        Else
            DG1.Rows.Insert(DG1.CurrentRow.Index + 1)
            DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(DG1.CurrentCell.ColumnIndex)
        End If
    End Sub
#End Region

#Region "Cmd Copy Click"
    Private Sub CmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCopy.Click
        Cmd_Copy_BN3(DG1, SDate)
    End Sub
#End Region

#Region "Cmd Cut Click"
    ''' <summary>
    ''' Totals are recomputed only when Cmd_Cut_BN3 reports success. The paste handler below follows
    ''' the same rule.
    ''' </summary>
    Private Sub CmdCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCut.Click
        If Cmd_Cut_BN3(DG1, SDate) Then
            SumNumbers(1, False)
            SumNumbers(2, False)
        End If
    End Sub
#End Region

#Region "Cmd Past Click"
    Private Sub CmdPast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPast.Click
        If Cmd_Past_BN3(DG1, True) Then
            SumNumbers(1, False)
            SumNumbers(2, False)
        End If
    End Sub
#End Region

#Region "Cmd Del Click"
    ''' <summary>
    ''' An empty grid returns at once. Otherwise the current row is removed only after a Yes to the
    ''' confirmation, and both totals are refreshed.
    ''' </summary>
    Private Sub CmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDel.Click
        If (DG1.RowCount = 0) Then Exit Sub
        If MsgBox(LMessage(6), vbCritical + vbYesNo, STitle) = vbYes Then
            DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
            DG1.Focus()
            SumNumbers(1, False)
            SumNumbers(2, False)
        End If
    End Sub
#End Region

#Region "Cmd Find Click"
    ''' <summary>
    ''' Stores the search text in SFind, which F11 reuses. It then scans visible DG1 cells row by
    ''' row and stops at the first cell whose displayed text contains the search text. The scan
    ''' starts just right of the current cell and runs down to the last row without wrapping to rows
    ''' above.
    ''' </summary>
    Private Sub CmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFind.Click
        Dim StartC, MaxC, StartR, MaxR As Integer
        If (DG1.RowCount = 0) Then Exit Sub
        SFind = InputBox(LMessage(21), STitle, SFind)
        If SFind <> "" Then
            ' Starting one column to the right lets a repeated search move past the cell just
            ' found.
            StartC = DG1.CurrentCell.ColumnIndex + 1
            With DG1
                For StartR = .CurrentRow.Index To .RowCount - 1
                    For StartC = StartC To .ColumnCount - 1
                        If .Columns(StartC).Visible = False Then GoTo Next_
                        Ok = InStr(.Rows(StartR).Cells(StartC).FormattedValue, SFind)
                        If Ok Then .CurrentCell = .Rows(StartR).Cells(StartC) : .Rows(StartR).Cells(StartC).Selected = True : .Focus() : Exit Sub
Next_:
                    Next
                    ' After the starting row, each later row is searched from column 0.
                    StartC = 0
                    Application.DoEvents()
                Next
            End With
        End If
    End Sub
#End Region

#Region "Cmd CMoney Click"
    ''' <summary>
    ''' After confirmation, rescales every DG1 price from the rate saved in MSolM to the current
    ''' SolM and recomputes each line value. With Users_Check(33) set, the price is multiplied by
    ''' MSolM/SolM, otherwise by SolM/MSolM. For example, a price of 10 going from rate 1 to rate 5
    ''' becomes 50 when the flag is clear or 2 when it is set.
    ''' </summary>
    Private Sub CmdCMoney_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCMoney.Click
        On Error Resume Next
        If MsgBox(LMessage(22), vbQuestion + vbYesNo, STitle) = vbYes Then
            Dim k As Integer
            With DG1
                For k = 0 To .RowCount - 1
                    If Users_Check(33) Then
                        .Item(10, k).Value = Math.Round(Val(.Item(10, k).Value) * (MSolM / Val(SolM.Text)), Users_Digits)
                    Else
                        .Item(10, k).Value = Math.Round(Val(.Item(10, k).Value) * (Val(SolM.Text) / MSolM), Users_Digits)
                    End If
                    .Item(11, k).Value = Math.Round(Val(.Item(8, k).Value) * Val(.Item(10, k).Value), Users_Digits)
                Next
            End With
            ' Making the new rate the baseline means a second press without a rate change
            ' multiplies by 1.
            MSolM = Val(SolM.Text)
            SumNumbers(1, False)
            SumNumbers(2, False)
        End If
    End Sub
#End Region

#Region "Cmd Qty Click"
    ''' <summary>
    ''' Multiplies every non-zero quantity by a factor the user enters (default 1). Through Val, a
    ''' blank, non-numeric or zero entry gives 0 and nothing changes. Each scaled row then
    ''' recomputes its value from the price, or back-solves the price when the price is zero. For
    ''' example, quantity 3 with factor 2 at price 5 becomes quantity 6 with value 30.
    ''' </summary>
    Private Sub CmdQty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdQty.Click
        On Error Resume Next
        If (DG1.RowCount > 0) Then
            j = Val(InputBox(LMessage(23), STitle, 1))
            If j <> 0 Then
                Dim k As Integer
                With DG1
                    For k = 0 To .RowCount - 1
                        If Val(.Item(8, k).Value) <> 0 Then
                            .Item(8, k).Value = Val(.Item(8, k).Value) * j
                            If Val(.Item(10, k).Value) <> 0 Then
                                .Item(11, k).Value = Math.Round(Val(.Item(8, k).Value) * Val(.Item(10, k).Value), Users_Digits)
                            ElseIf Val(.Item(8, k).Value) <> 0 Then
                                .Item(10, k).Value = Math.Round(Val(.Item(11, k).Value) / Val(.Item(8, k).Value), Users_Digits)
                            End If
                        End If
                    Next
                End With
                SumNumbers(1, False)
                SumNumbers(2, False)
            End If
        End If
    End Sub
#End Region

#Region "Cmd Xls Click"
    ''' <summary>
    ''' When FrmExcelA returns Yes, copies its grid rows into DG1 in order, starting after the
    ''' current row. Source columns map in order onto DG1's visible columns only, so hidden DG1
    ''' columns are skipped.
    ''' </summary>
    Private Sub CmdXls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls.Click
        On Error Resume Next
        Dim IXls As New FrmExcelA
        If (IXls.ShowDialog(Me) = Windows.Forms.DialogResult.Yes) Then
            Me.Cursor = Cursors.WaitCursor
            If (DG1.RowCount = 0) Then
                i = 0
            Else
                i = DG1.CurrentRow.Index
            End If
            Dim NC As Integer
            For r As Integer = 0 To IXls.DG.RowCount - 1
                ' On an empty grid the first row goes to index 0, where i already points. Each
                ' later row is inserted after the last one because i advances before each insert.
                If DG1.RowCount = 0 Then
                    DG1.Rows.Insert(0)
                Else
                    i += 1
                    DG1.Rows.Insert(i)
                End If
                j = 0
                For NC = 0 To DG1.ColumnCount - 1
                    If DG1.Columns(NC).Visible = True Then
                        DG1.Item(NC, i).Value = IXls.DG.Item(j, r).Value.ToString
                        j += 1
                    End If
                Next
                Application.DoEvents()
            Next
            SumNumbers(1, False)
            SumNumbers(2, False)
            Me.Cursor = Cursors.Default
        End If
    End Sub
#End Region

#Region "Cmd Xls1 Click"
    ''' <summary>
    ''' Passes DG1 itself to the export dialog, so the export reads the grid's current contents.
    ''' </summary>
    Private Sub CmdXls1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls1.Click
        ExpExcelA.DG = DG1
        ExpExcelA.ShowDialog(Me)
    End Sub
#End Region

#Region "Cmd Fields Click"
    ''' <summary>
    ''' Opens FrmFixedA with T_NumRec set to 4. When PassGo is set on return, re-reads the field
    ''' setup, resizes DG1 and relabels its first 15 columns from Caption2_List.
    ''' </summary>
    Private Sub CmdFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFields.Click
        T_NumRec = 4
        FrmFixedA.ShowDialog(Me)
        If PassGo Then
            Get_Fields()
            DG_Size(1)
            For k As Integer = 0 To 14
                DG1.Columns(k).HeaderText = Caption2_List.Items(k)
            Next
        End If
    End Sub
#End Region

#Region "Cmd Print Click"
    ''' <summary>
    ''' Loads the Stock_F_G rows whose Number equals NumRec into DS, prints them as report 58, and
    ''' then clears DS.
    ''' </summary>
    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        Read_To_DataSet("SELECT * FROM Stock_F_G Where [Number] = " & NumRec, "Stock_F_G", DS)
        ClassReportA.Print_Crystal(DS, 58, True)
        DS.Clear()
    End Sub
#End Region

#Region "Cmd Save Click"
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save(True)
    End Sub
#End Region

#Region "Cmd Master Click"
    ''' <summary>
    ''' Opens FrmQNA1 after putting NumQ into T_NumRec and setting New_Edit(10) from
    ''' Users_CheckL(22). Users_Check(10) chooses a modeless window over a modal one.
    ''' </summary>
    Private Sub CmdMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        Dim IMaster As New FrmQNA1
        T_NumRec = NumQ
        New_Edit(10) = Users_CheckL(22)
        If Users_Check(10) Then
            IMaster.Show(Me)
        Else
            IMaster.ShowDialog(Me)
        End If
    End Sub
#End Region

#Region "Cmd Exit Click"
    ''' <summary>
    ''' When saving is possible and Users_Check(3) is set, asks whether to save before closing.
    ''' Cancel keeps the form open, Yes saves through S_Save(False), and No closes without saving.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        If (CmdSave.Enabled And Users_Check(3)) Then
            Dim Dlg As Integer = MsgBox(LMessage(17), vbQuestion + vbYesNoCancel, STitle)
            If Dlg = vbCancel Then
                Exit Sub
            Else
                Ok = True
            End If
            Me.Cursor = Cursors.WaitCursor
            If Dlg = vbYes Then Call S_Save(False)
            Me.Cursor = Cursors.Default
            ' Ok is set to True before the optional save and read after it, so the close depends
            ' on Ok's value once S_Save returns.
            If Ok Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub
#End Region

#Region "Form KeyDown"
    ''' <summary>
    ''' F10 and F12 run Save and Exit by focusing the button and sending Enter. F11 repeats the last
    ''' CmdFind search in the same scan order, without DoEvents.
    ''' </summary>
    Private Sub FrmBNA3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F11 And SFind <> "" And DG1.CurrentCell IsNot Nothing Then
            Dim StartC, MaxC, StartR, MaxR As Integer
            StartC = DG1.CurrentCell.ColumnIndex + 1
            With DG1
                For StartR = .CurrentRow.Index To .RowCount - 1
                    For StartC = StartC To .ColumnCount - 1
                        If .Columns(StartC).Visible = False Then GoTo Next_
                        Ok = InStr(.Rows(StartR).Cells(StartC).FormattedValue, SFind)
                        If Ok Then .CurrentCell = .Rows(StartR).Cells(StartC) : .Rows(StartR).Cells(StartC).Selected = True : .Focus() : Exit Sub
Next_:
                    Next
                    StartC = 0
                Next StartR
            End With
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub
#End Region

#Region "Form Load"
    ''' <summary>
    ''' Fills the currency lists, takes the record number from T_NumRec, fills TSale, clears any
    ''' earlier search text and sizes the form, with Fill_Card run last.
    ''' </summary>
    Private Sub FrmBNA3_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Read_Money(SMoney, LRMoney, LSolM)
        NumRec = T_NumRec
        Read_TSale(TSale)
        SFind = ""
        Auto_Size()
        Fill_Card()
    End Sub
#End Region

#Region "SCode Text Changed"
    ''' <summary>
    ''' Looks up the typed code in ACC_A among rows whose NoName is false, and sets NumCode and
    ''' SName from the first match. No match, or empty text, clears both. For SQL Server the NoName
    ''' test compares with the string 'False', and elsewhere with the boolean literal.
    ''' </summary>
    Private Sub SCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If SCode.Text <> "" Then
            Dim DS As New DataSet
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' Doubling apostrophes keeps the typed code inside one quoted SQL literal.
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SCode.Text.Replace("'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SCode.Text.Replace("'", "''") & "' And [NoName] = False", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = CInt(DS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                SName.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                SName.Text = "" : NumCode = 0
            End If
            DS.Clear()
        Else
            SName.Text = "" : NumCode = 0
        End If
    End Sub
#End Region

#Region "SName Text Changed"
    ''' <summary>
    ''' The name lookup runs only while SCode is empty. A match writes SCode, which fires
    ''' SCode_TextChanged and resets SName from the matched row. No match zeroes NumCode but keeps
    ''' the typed name.
    ''' </summary>
    Private Sub SName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SName.TextChanged
        On Error Resume Next
        If SName.Text <> "" And SCode.Text = "" Then
            Dim DS As New DataSet
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & SName.Text.Replace("'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & SName.Text.Replace("'", "''") & "' And [NoName] = False", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = CInt(DS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                SCode.Text = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
            Else
                NumCode = 0
            End If
            DS.Clear()
        End If
    End Sub
#End Region

#Region "Money Selected Index Changed"
    ''' <summary>
    ''' Saves the old rate in MSolM before switching, so CmdCMoney can convert prices from it.
    ''' LRMoney and LSolM follow SMoney by index to supply the matching RMoney text and SolM rate.
    ''' </summary>
    Private Sub Money_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        MSolM = Val(SolM.Text)
        LRMoney.SelectedIndex = SMoney.SelectedIndex
        LSolM.SelectedIndex = SMoney.SelectedIndex
        RMoney.Text = LRMoney.Text
        ' Setting SolM fires SolM_TextChanged, which recomputes the DG2 totals.
        SolM.Text = LSolM.Text
    End Sub
#End Region

#Region "SolM Text Changed"
    Private Sub SolM_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SolM.TextChanged
        SumNumbers(2, False)
    End Sub
#End Region

#Region "NumInv KeyDown"
    ''' <summary>
    ''' In these header fields, Enter acts as Tab to move on to the next control.
    ''' </summary>
    Private Sub NumInv_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NumInv.KeyDown, TSale.KeyDown, SDate.KeyDown, SMoney.KeyDown, RMoney.KeyDown, SolM.KeyDown
        If e.KeyCode = Keys.Return Then SendKeys.Send("{TAB}")
    End Sub
#End Region

#Region "SCode KeyDown"
    ''' <summary>
    ''' With permission 1, F4 opens FrmALA1 seeded through tCode and tName. On DialogResult OK (1)
    ''' or Yes (6), column 1 of its current row is copied into SCode, which triggers the code
    ''' lookup.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Return Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim ACEDIT As New FrmALA1
            tCode = SCode.Text : tName = SName.Text
            i = ACEDIT.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = ACEDIT.DG.Item(1, ACEDIT.DG.CurrentRow.Index).Value
            ACEDIT.Dispose()
        End If
    End Sub
#End Region

#Region "SName KeyDown"
    ''' <summary>
    ''' Enter with a matched account moves on and fills empty columns 0 and 1 of DG1's first row
    ''' with Users_Stock and Users_Group. With permission 1, F4, or Enter with no match, opens the
    ''' FrmALA1 picker instead.
    ''' </summary>
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SName.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Return And NumCode <> 0 Then
            SendKeys.Send("{TAB}")
            If DG1.Item(0, 0).Value = "" Then DG1.Item(0, 0).Value = Users_Stock
            If DG1.Item(1, 0).Value = "" Then DG1.Item(1, 0).Value = Users_Group
        ElseIf (e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Return And NumCode = 0) And Users_CheckL(1) Then
            Dim ACEDIT As New FrmALA1
            tCode = SCode.Text : tName = SName.Text
            i = ACEDIT.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = ACEDIT.DG.Item(1, ACEDIT.DG.CurrentRow.Index).Value
            ACEDIT.Dispose()
        End If
    End Sub
#End Region

End Class
