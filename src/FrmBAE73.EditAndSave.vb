' Lets the user enter and edit invoice lines in the grid DG and save them as one ACC_S header
' record with its Stock_J lines. Keys, clicks and double-clicks on DG open one of two overlay
' editors through pEditGrid and Activation_Item: ACombo1 for the service and payment columns 0 and
' 4, and Text1 for the others. Activation_Item records the target cell in LastCol and LastRow and
' sets bDoNotEdit. Enter, the arrow keys or a click elsewhere send the value back through
' PSetCellValue, which fills the code columns 5 and 6 and calls SumNumbers to recompute every
' total; Escape hides the editor without writing. CmdSave_Click then writes the grid rows and
' those totals to the database.
Partial Public Class FrmBAE73
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes the open overlay editor's value back to the cell recorded by Activation_Item, then
    ''' hides the editor. Callers pass LastCol and LastRow rather than the current cell, because
    ''' selection may already have moved to another cell by the time this runs.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        Dim ia As Integer
        With DG
            If Text1.Visible = True Then
                ' Amount and rate are stored as numbers via Val, so non-numeric input becomes 0.
                ' Every column triggers a recount, as the note can name a VAT or UnPaid line.
                If Col = 2 Or Col = 3 Then
                    .Item(Col, Row).Value = Val(Text1.Text)
                Else
                    .Item(Col, Row).Value = Text1.Text
                End If
                SumNumbers()
                Text1.Visible = False
            Else
                ' The combo value is written only when it exactly matches one of its items. Typed
                ' text that matches none is dropped, but the combo is still hidden.
                If ACombo1.Visible = True Then
                    For ia = 0 To ACombo1.Items.Count - 1
                        If ACombo1.Text = ACombo1.Items(ia) Then
                            .Item(Col, Row).Value = ACombo1.Text
                            ' A service name sets its code in column 5 (Eat in 08, Takeaway 09,
                            ' Delivery 10) and a payment name sets column 6 (Cash 0, Credit Card
                            ' 1, Credit 2). SumNumbers groups rows by these codes, not by the
                            ' names.
                            If .Item(Col, Row).Value = "Eat in" Then
                                .Item(5, Row).Value = "08"
                            ElseIf .Item(Col, Row).Value = "Takeaway" Then
                                .Item(5, Row).Value = "09"
                            ElseIf .Item(Col, Row).Value = "Delivery" Then
                                .Item(5, Row).Value = "10"
                            ElseIf .Item(Col, Row).Value = "Cash" Then
                                .Item(6, Row).Value = 0
                            ElseIf .Item(Col, Row).Value = "Credit Card" Then
                                .Item(6, Row).Value = 1
                            ElseIf .Item(Col, Row).Value = "Credit" Then
                                .Item(6, Row).Value = 2
                            End If
                            SumNumbers()
                        End If
                    Next ia
                    ACombo1.Visible = False
                End If
            End If
            ' Cleared whichever editor was open, so DG_CellClick stops committing once nothing is
            ' pending.
            bDoNotEdit = False
        End With
    End Sub
    ''' <summary>
    ''' Shows the editor chosen by A (1 the combo, 2 the text box) over the current cell with that
    ''' cell's size and colors, and gives it focus. Setting bDoNotEdit and recording LastRow and
    ''' LastCol here is what lets PSetCellValue and DG_CellClick know an edit is pending and where
    ''' it goes. The cell rectangle is relative to DG, so DG's Left and Top are added to place the
    ''' editor in the coordinates of DG's container.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex
        If A = 1 Then
            Dim currentCell As DataGridViewCell = DG.CurrentCell
            Dim rect As Rectangle = DG.GetCellDisplayRectangle(currentCell.ColumnIndex, currentCell.RowIndex, True)
            ACombo1.MaxLength = 20
            ACombo1.Size = DG.CurrentCell.Size
            ACombo1.Left = rect.Left + DG.Left
            ACombo1.Top = rect.Top + DG.Top
            ACombo1.BackColor = DG.CurrentCell.Style.BackColor
            ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
            ACombo1.Visible = True
            ACombo1.Focus()
        ElseIf A = 2 Then
            Dim currentCell As DataGridViewCell = DG.CurrentCell
            Dim rect As Rectangle = DG.GetCellDisplayRectangle(currentCell.ColumnIndex, currentCell.RowIndex, True)
            ' Column 1 holds the free-text note, so it gets 255 characters; the other text columns
            ' get 12.
            If LastCol = 1 Then
                Text1.MaxLength = 255
            Else
                Text1.MaxLength = 12
            End If
            Text1.Size = DG.CurrentCell.Size
            Text1.Left = rect.Left + DG.Left
            Text1.Top = rect.Top + DG.Top
            Text1.BackColor = DG.CurrentCell.Style.BackColor
            Text1.ForeColor = DG.CurrentCell.Style.ForeColor
            Text1.Visible = True
            Text1.Focus()
        End If
    End Sub
    ' SendKeys reads + ^ % ~ ( ) { } as commands, so these characters are sent in braces. Unlike
    ' SendKeys_Text, brackets go bare, which Mono's SendKeys takes and refuses in braces.
    Private Function SendKeysText(ByVal C As Char) As String
        If "+^%~(){}".IndexOf(C) >= 0 Then Return "{" & C & "}"
        Return CStr(C)
    End Function
    ''' <summary>
    ''' Opens the right editor for a key typed on the grid, and does nothing unless Users_Check(22)
    ''' is True. Chr(0), sent by F2, opens the editor holding the cell's current value. Any other
    ''' character opens it empty and replays that key through SendKeys, so it becomes the first
    ''' character typed. Enter and Escape are ignored here.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Users_Check(22) = False Then Exit Sub
        If Asc(KeyCode) = 13 Or Asc(KeyCode) = 27 Then
            Exit Sub
        ElseIf Asc(KeyCode) = 0 Then
            If Col = 0 Then
                ACombo1.Items.Clear()
                ACombo1.Items.Add("Eat in")
                ACombo1.Items.Add("Takeaway")
                ACombo1.Items.Add("Delivery")
                Call Activation_Item(1)
                ACombo1.Text = DG.Item(Col, Row).Value
            ElseIf Col = 4 Then
                ACombo1.Items.Clear()
                ACombo1.Items.Add("Cash")
                ACombo1.Items.Add("Credit Card")
                ACombo1.Items.Add("Credit")
                Call Activation_Item(1)
                ACombo1.Text = DG.Item(Col, Row).Value
            Else
                Call Activation_Item(2)
                Text1.Text = DG.Item(Col, Row).Value
                ' Moves the caret past the loaded value so typing appends to it.
                SendKeys.Send("{End}")
            End If
        Else
            If Col = 0 Then
                ACombo1.Items.Clear()
                ACombo1.Items.Add("Eat in")
                ACombo1.Items.Add("Takeaway")
                ACombo1.Items.Add("Delivery")
                Call Activation_Item(1)
                ' Cleared before the key is replayed, so the typed character replaces the old
                ' value instead of joining it.
                ACombo1.Text = ""
                SendKeys.Send(SendKeysText(KeyCode))
            ElseIf Col = 4 Then
                ACombo1.Items.Clear()
                ACombo1.Items.Add("Cash")
                ACombo1.Items.Add("Credit Card")
                ACombo1.Items.Add("Credit")
                Call Activation_Item(1)
                ACombo1.Text = ""
                SendKeys.Send(SendKeysText(KeyCode))
            Else
                Call Activation_Item(2)
                Text1.Text = ""
                SendKeys.Send(SendKeysText(KeyCode))
                SendKeys.Send("{End}")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Save and the P02, P06, P09 and P10 buttons need at least one grid row. P06, P09 and P10 also
    ''' need an invoice number in NumInv, which stays empty until one is picked or a save assigns
    ''' one.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P02.Enabled = True
            P06.Enabled = True
            P09.Enabled = True
            P10.Enabled = True
            CmdSave.Enabled = True
        Else
            P02.Enabled = False
            P06.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            CmdSave.Enabled = False
        End If
        If NumInv.Text = "" Then
            P06.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Recomputes every total from the grid in one pass. Column 5 codes split amounts into Eatin,
    ''' Takeaway and Delivery. Column 6 codes split them into Money (0), SolM (1) and RMoney (2,
    ''' counted only on rows whose note is UnPaid), and Total is the sum of those three. NoInv adds
    ''' amount times rate over 100 for each row, plus the full amount of VAT rows. NoVAT adds the
    ''' amounts of zero-rate rows, except Discount, VAT and Extra rows.
    ''' </summary>
    Private Sub SumNumbers()
        On Error Resume Next
        Dim i As Integer
        Eatin = 0
        Takeaway = 0
        Delivery = 0
        NoInv.Text = 0
        NoVAT = 0
        Money.Text = 0
        SolM.Text = 0
        RMoney.Text = 0
        Total.Text = 0
        If DG.RowCount > 0 Then
            For i = 0 To DG.RowCount - 1
                If DG.Item(5, i).Value = "08" Then
                    Eatin = Eatin + Val(DG.Item(2, i).Value)
                ElseIf DG.Item(5, i).Value = "09" Then
                    Takeaway = Takeaway + Val(DG.Item(2, i).Value)
                ElseIf DG.Item(5, i).Value = "10" Then
                    Delivery = Delivery + Val(DG.Item(2, i).Value)
                End If
                If Val(DG.Item(6, i).Value) = 0 Then
                    Money.Text = Val(Money.Text) + Val(DG.Item(2, i).Value)
                ElseIf Val(DG.Item(6, i).Value) = 1 Then
                    SolM.Text = Val(SolM.Text) + Val(DG.Item(2, i).Value)
                ElseIf Val(DG.Item(6, i).Value) = 2 And DG.Item(1, i).Value = "UnPaid" Then
                    RMoney.Text = Val(RMoney.Text) + Val(DG.Item(2, i).Value)
                End If
                ' For example, amount 200 at rate 5 adds 10 here. A VAT row of 15 at rate 0 adds 0
                ' here and 15 on the next line, and nothing to NoVAT.
                NoInv.Text = Val(NoInv.Text) + Val(DG.Item(2, i).Value) * Val(DG.Item(3, i).Value) / 100
                If DG.Item(1, i).Value = "VAT" Then NoInv.Text = Val(NoInv.Text) + Val(DG.Item(2, i).Value)
                If Val(DG.Item(3, i).Value) = 0 And DG.Item(1, i).Value <> "Discount" And DG.Item(1, i).Value <> "VAT" And DG.Item(1, i).Value <> "Extra" Then
                    NoVAT = NoVAT + Val(DG.Item(2, i).Value)
                End If
            Next i
            ' Each total is rounded once after the loop, not per row. With no rows, every total
            ' keeps the zero set above.
            NoVAT = Math.Round(NoVAT, Users_Digits)
            Eatin = Math.Round(Eatin, Users_Digits)
            Takeaway = Math.Round(Takeaway, Users_Digits)
            Delivery = Math.Round(Delivery, Users_Digits)
            SolM.Text = Math.Round(Val(SolM.Text), Users_Digits)
            Money.Text = Math.Round(Val(Money.Text), Users_Digits)
            RMoney.Text = Math.Round(Val(RMoney.Text), Users_Digits)
            Total.Text = Math.Round(Val(Money.Text) + Val(SolM.Text) + Val(RMoney.Text), Users_Digits)
            NoInv.Text = Math.Round(Val(NoInv.Text), Users_Digits)
        End If
        ' These labels are refreshed even when the grid is empty, so they then show 0.
        SEatin.Text = "Eat in : " & Eatin
        STakeaway.Text = "Takeaway : " & Takeaway
        SDelivery.Text = "Delivery : " & Delivery
    End Sub

    ''' <summary>
    ''' F5 calls Ref. Insert, allowed only when Users_Check(22) is True, adds a row below the
    ''' current one and moves to it in the same column. The new row copies the service and payment
    ''' names and codes (columns 0, 4, 5 and 6), so it joins the same groups in SumNumbers; its
    ''' amount, rate and note start empty.
    ''' </summary>
    Private Sub FrmBAE73_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F5 Then
            Ref()
        ElseIf e.KeyCode = Keys.Insert And Users_Check(22) = True Then
            If DG.RowCount > 0 Then
                DG.Rows.Insert(DG.CurrentRow.Index + 1)
                DG.Item(0, DG.CurrentRow.Index + 1).Value = DG.Item(0, DG.CurrentRow.Index).Value
                DG.Item(4, DG.CurrentRow.Index + 1).Value = DG.Item(4, DG.CurrentRow.Index).Value
                DG.Item(5, DG.CurrentRow.Index + 1).Value = DG.Item(5, DG.CurrentRow.Index).Value
                DG.Item(6, DG.CurrentRow.Index + 1).Value = DG.Item(6, DG.CurrentRow.Index).Value
                DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(DG.CurrentCell.ColumnIndex)
            End If
        End If
    End Sub

    Private Sub FrmBAE73_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Is_SP = False
        ' Is_SP is False while NumInv is filled and is set back after. The added empty entry lets
        ' the user choose no invoice, which makes the next save create a new ACC_S record.
        Read_Text(NumInv, "ACC_S", "NumInv")
        NumInv.Items.Add("")
        Is_SP = True
        SDate.Value = Now.Date
    End Sub

    Private Sub FrmBAE73_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    ''' <summary>
    ''' Enter commits the edit and moves to the column CCell returns, going to the next row when
    ''' CCell returns -1. Up and Down commit, return focus to DG and replay the arrow there, so the
    ''' grid moves its own selection. Escape drops the edit.
    ''' </summary>
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                ' i is not declared in this method, so this is shared state that CmdSave_Click
                ' also writes.
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                Text1.Visible = False
                DG.Focus()
            Case Keys.Up
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub

    ''' <summary>
    ''' Same Enter and Escape handling as Text1_KeyDown. Arrow keys are not handled here and stay
    ''' with the combo.
    ''' </summary>
    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                ACombo1.Visible = False
                DG.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' F8 deletes the current row and recounts, and F4 opens the combo for column 0 or 4; both
    ''' require Users_Check(22). F2 opens the editor holding the cell's value. Enter is suppressed
    ''' so the grid does not make its default move down, and the move to the next cell from CCell is
    ''' made here instead.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If DG.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                Call pEditGrid(Chr(0), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F8 And Users_Check(22) = True Then
                DG.Rows.RemoveAt(DG.CurrentRow.Index)
                SumNumbers()
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 0 And Users_Check(22) = True Then
                ACombo1.Items.Clear()
                ACombo1.Items.Add("Eat in")
                ACombo1.Items.Add("Takeaway")
                ACombo1.Items.Add("Delivery")
                Call Activation_Item(1)
                ACombo1.Text = DG.Item(0, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 4 And Users_Check(22) = True Then
                ACombo1.Items.Clear()
                ACombo1.Items.Add("Cash")
                ACombo1.Items.Add("Credit Card")
                ACombo1.Items.Add("Credit")
                Call Activation_Item(1)
                ACombo1.Text = DG.Item(4, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.Enter Then
                e.SuppressKeyPress = True
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
                Application.DoEvents()
            End If
        End If
    End Sub

    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.CurrentCell.ColumnIndex = 0 And Users_Check(22) = True Then
            ACombo1.Items.Clear()
            ACombo1.Items.Add("Eat in")
            ACombo1.Items.Add("Takeaway")
            ACombo1.Items.Add("Delivery")
            Call Activation_Item(1)
            ACombo1.Text = DG.Item(0, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 4 And Users_Check(22) = True Then
            ACombo1.Items.Clear()
            ACombo1.Items.Add("Cash")
            ACombo1.Items.Add("Credit Card")
            ACombo1.Items.Add("Credit")
            Call Activation_Item(1)
            ACombo1.Text = DG.Item(4, DG.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        On Error Resume Next
        ' A click while an editor is open commits it to the cell it was opened on, not to the
        ' clicked cell.
        If bDoNotEdit = True Then PSetCellValue(LastCol, LastRow)
    End Sub

    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        On Error Resume Next
        ' Every typed character goes through pEditGrid, which applies the Users_Check(22) gate.
        Call pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' After confirmation, looks up the ACC_S record whose NumInv matches the selected number and
    ''' deletes its Stock_J lines, so the grid rows replace them. When none matches or NumInv is
    ''' empty, it creates a new record and names the invoice Z followed by i. Each grid row is then
    ''' inserted into Stock_J, and the header is updated with the SumNumbers totals. Any error jumps
    ''' to SaveError.
    ''' </summary>
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        On Error GoTo SaveError
        If MsgBox(LMessage(31), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            If NumInv.Text <> "" Then
                Read_To_DataSet("SELECT * FROM [ACC_S] Where [NumInv] = '" & Replace(NumInv.Text, "'", "''") & "'", "ACC_S", DS)
                If DS.Tables("ACC_S").Rows.Count > 0 Then
                    ' i takes the stored NumB so the header update below writes the same value
                    ' back.
                    i = DS.Tables("ACC_S").Rows(0)("NumB").ToString
                    T_NumRec = DS.Tables("ACC_S").Rows(0)("Number").ToString
                    Data_Delete("Stock_J", " Where [NumInv] = " & T_NumRec)
                Else
                    T_NumRec = 0
                    i = 0
                End If
                DS.Clear()
            Else
                T_NumRec = 0
                i = 0
            End If
            ' T_NumRec of 0 means no existing record was found. i is then passed to
            ' Read_NumB_ACC_S and used both in the new invoice name and as NumB.
            If T_NumRec = 0 Then
                Read_NumB_ACC_S(i)
                T_NumRec = Add_Rec_Empty(5, "ACC_S")
                Is_SP = False
                NumInv.Items.Add("Z" & i)
                NumInv.Text = "Z" & i
                Is_SP = True
            End If
            With DG
                Dim ai As Integer
                ' NumDoc numbers the lines from 1 in grid order.
                For ai = 0 To .RowCount - 1
                    ' Only codes are stored: column 6 as NumCode, the rate as Code, column 5 as
                    ' CCode, the amount as Payment and the note as Note. The service and payment
                    ' names in columns 0 and 4 are not written.
                    Data_Insert("Stock_J", "[NumInv], [NumDoc], [NumCode], [Code], [CCode], [Date], [Payment], [Note]", _
                    T_NumRec & ", " & ai + 1 & ", " & Val(.Item(6, ai).Value) & ", '" & Val(.Item(3, ai).Value) & "', '" & Replace(Convert.ToString(.Item(5, ai).Value), "'", "''") & "', '" & Format(SDate.Value, S_Date) & "', " & Val(.Item(2, ai).Value) & ", '" & Replace(Convert.ToString(.Item(1, ai).Value), "'", "''") & "'")
                Next ai
            End With
            ' Code1, Name1, Code2 and Name2 carry the Eat in, Takeaway and Delivery totals and
            ' NoVAT. SP is set from Change_To_String(False), and UserName and LastDate record who
            ' saved and on which day.
            Data_UpDate("ACC_S", "[NumB] = " & i & ", [Date] = '" & _
                        Format(SDate.Value, S_Date) & "', [NumInv] = '" & Replace(NumInv.Text, "'", "''") & "', [NoInv] = '" & Val(NoInv.Text) & "', [Total] = " & Val(Total.Text) & ", [Money] = '" & _
                        Val(Money.Text) & "', [RMoney] = '" & Val(RMoney.Text) & _
                        "', [SolM] = " & Val(SolM.Text) & ", [Code1] = '" & Eatin & "', [Name1] = '" & Takeaway & "', [Code2] = '" & Delivery & "', [Name2] = '" & NoVAT & "', [SP] = " & Change_To_String(False) & ", " & _
                            "[UserName] = '" & Replace(Users_UserName, "'", "''") & "', " & _
                            "[LastDate] = '" & Format(Now.Date, S_Date) & "'", _
                        " Where [Number] = " & T_NumRec)
            Me.Cursor = Cursors.Default
            Close_Net()
            ' Runs after a new invoice number is set, so P06, P09 and P10 become available.
            Call S_Enabled()
        End If
        Exit Sub
SaveError:
        Me.Cursor = Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
        ' Close_Net may fail too when the connection is lost, so it runs after the handler.
        Resume SaveFailed
SaveFailed:
        On Error Resume Next
        Close_Net()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
End Class
