''' <summary>
''' Builds an editable list of stock lines from TempDG, lets the user enter a new quantity for each
''' line, and saves every line whose quantity changed as one outgoing stock document. On load,
''' Auto_Size fits the form to the main window and Ref fills the grid. Key and click handlers send
''' edits through pEditGrid, Activation_Item and PSetCellValue, which share LastRow, LastCol and
''' bDoNotEdit. S_Save writes a Stock_F header and one Stock_G line per changed row. Its result is
''' left in Ok for the Save and Exit buttons.
''' </summary>
Public Class FrmBNE2
    ''' <summary>
    ''' Set by S_Save and CmdExit_Click. True means the caller may go on to close the form.
    ''' </summary>
    Dim Ok As Boolean
    ''' <summary>
    ''' Form-level fields: the key handlers store the CCell result in i, while the loops in Ref and
    ''' S_Save declare their own i and j.
    ''' </summary>
    Dim i, j As Integer
    Dim DS As New DataSet
    ''' <summary>
    ''' The cell the floating text box was opened over, recorded by Activation_Item. PSetCellValue
    ''' writes back here even after the current cell has moved, for example after DG_CellClick.
    ''' </summary>
    Dim LastCol, LastRow As Integer
    ''' <summary>
    ''' True while the text box is open over a cell. It is cleared by PSetCellValue or by Escape.
    ''' </summary>
    Dim bDoNotEdit As Boolean = False
    ''' <summary>
    ''' Records the old grid width and form height, resizes, then moves controls by the difference.
    ''' If the form grows from 500 to 700 high, h1 is 200, so the grid grows by 200 and every button
    ''' moves down 200. CmdExit only moves vertically.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Me.Top = 20 : Me.Left = 20
        Dim w1 As Integer = DG.Width
        Dim h1 As Integer = Me.Height
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        DG.Width = Me.Width - 40
        w1 = DG.Width - w1 : h1 = Me.Height - h1
        DG.Height = DG.Height + h1
        CmdPrint.Top = CmdPrint.Top + h1 : CmdXLS.Top = CmdXLS.Top + h1 : CmdSave.Top = CmdSave.Top + h1 : CmdExit.Top = CmdExit.Top + h1
        CmdPrint.Left = CmdPrint.Left + w1 : CmdXLS.Left = CmdXLS.Left + w1 : CmdSave.Left = CmdSave.Left + w1

    End Sub
    ''' <summary>
    ''' The output and save buttons need both at least one grid row and a permission check. The two
    ''' menu items depend only on their permission checks.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next

        If DG.RowCount > 0 Then
            CmdSave.Enabled = Users_CheckL(72)
            CmdXLS.Enabled = Users_CheckL(75)
            CmdPrint.Enabled = Users_CheckL(75)
        Else
            CmdSave.Enabled = False
            CmdXLS.Enabled = False
            CmdPrint.Enabled = False
        End If
        Edit_E.Enabled = Users_CheckL(12)
        Move_E.Enabled = Users_CheckL(161)
    End Sub
    ''' <summary>
    ''' Rebuilds the grid from TempDG. One TempDG row can give two grid rows: one when column 18 is
    ''' nonzero (quantity from 12, type from 13) and one when column 35 is nonzero (quantity from
    ''' 35, type from 36). A row with 3 in column 18 and 0 in column 35 gives one grid row.
    ''' </summary>
    Private Sub Ref()
        On Error Resume Next
        Dim t_Rec As Integer = -1
        With DG
            ' Column 0 stays hidden and carries TempDG column 0, later saved as NumCode. Hidden
            ' column 15 receives the quantity difference written by PSetCellValue.
            .ColumnCount = 16
            .Columns(1).HeaderText = "Warehouse" : .Columns(2).HeaderText = "Category"
            .Columns(3).HeaderText = "Product Code" : .Columns(4).HeaderText = "Product Name" : .Columns(5).HeaderText = "Size"
            .Columns(6).HeaderText = "Color" : .Columns(7).HeaderText = "Qty Now" : .Columns(8).HeaderText = "New Qty"
            .Columns(9).HeaderText = "Type" : .Columns(10).HeaderText = "Unit Price" : .Columns(11).HeaderText = "Total Amount"
            .Columns(12).HeaderText = "Currency" : .Columns(13).HeaderText = "Curr Code" : .Columns(14).HeaderText = "Curr Rate"
            .Columns(15).HeaderText = "Qty"
            Me.Cursor = Cursors.WaitCursor
            ' The loop bound is read once, so removing index 0 that many times empties the grid.
            For i As Integer = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next

            ' t_Rec starts at -1, so the first row added gets index 0 and each later branch writes
            ' to the row it has just added.
            For j As Integer = 0 To TempDG.RowCount - 1

                If Not Val(TempDG(18, j).Value) = 0 Then
                    .RowCount = .RowCount + 1
                    t_Rec = t_Rec + 1 : .Item(0, t_Rec).Value = TempDG(0, j).Value

                    ' The warehouse comes from TempDG only when that column is visible; otherwise
                    ' Users_Stock is used.
                    If TempDG(1, j).Visible = True Then
                        .Item(1, t_Rec).Value = TempDG(1, j).Value
                    Else
                        .Item(1, t_Rec).Value = Users_Stock
                    End If

                    .Item(6, t_Rec).Value = "" : .Item(2, t_Rec).Value = TempDG(2, j).Value : .Item(3, t_Rec).Value = TempDG(3, j).Value
                    .Item(4, t_Rec).Value = TempDG(4, j).Value : .Item(5, t_Rec).Value = TempDG(7, j).Value : .Item(7, t_Rec).Value = TempDG(12, j).Value
                    ' The unit price comes from Get_UPrice using the product code and the type
                    ' just copied into column 9.
                    .Item(9, t_Rec).Value = TempDG(13, j).Value : .Item(10, t_Rec).Value = Get_UPrice(.Item(3, t_Rec).Value, "", .Item(9, t_Rec).Value, Users_PurPrice, Users_SolM1, Users_Money1, True)
                    ' Row headers are numbered from 1.
                    .Item(12, t_Rec).Value = Users_Money1 : .Item(13, t_Rec).Value = Users_RmzMoney1 : .Item(14, t_Rec).Value = Users_SolM1 : .Rows(t_Rec).HeaderCell.Value = (t_Rec + 1).ToString
                End If
                ' Same as the branch above except for the quantity and type columns read.
                If Not Val(TempDG(35, j).Value) = 0 Then
                    .RowCount = .RowCount + 1 : t_Rec = t_Rec + 1 : .Item(0, t_Rec).Value = TempDG(0, j).Value

                    If TempDG(1, j).Visible = True Then
                        .Item(1, t_Rec).Value = TempDG(1, j).Value
                    Else
                        .Item(1, t_Rec).Value = Users_Stock
                    End If

                    .Item(6, t_Rec).Value = "" : .Item(2, t_Rec).Value = TempDG(2, j).Value : .Item(3, t_Rec).Value = TempDG(3, j).Value
                    .Item(4, t_Rec).Value = TempDG(4, j).Value : .Item(5, t_Rec).Value = TempDG(7, j).Value : .Item(7, t_Rec).Value = TempDG(35, j).Value
                    .Item(9, t_Rec).Value = TempDG(36, j).Value : .Item(10, t_Rec).Value = Get_UPrice(.Item(3, t_Rec).Value, "", .Item(9, t_Rec).Value, Users_PurPrice, Users_SolM1, Users_Money1, True)
                    .Item(12, t_Rec).Value = Users_Money1 : .Item(13, t_Rec).Value = Users_RmzMoney1 : .Item(14, t_Rec).Value = Users_SolM1 : .Rows(t_Rec).HeaderCell.Value = (t_Rec + 1).ToString
                End If
                ' Keeps the form responsive while a long TempDG is copied.
                Application.DoEvents()
            Next
            ' Column 8 (New Qty) is left empty here. It is the only column pEditGrid lets the user
            ' fill.
            DG.Columns(0).Visible = False : DG.Columns(1).Width = 100 : DG.Columns(2).Width = 120 : DG.Columns(3).Width = 90
            .Columns(5).Visible = False : .Columns(6).Visible = False : DG.Columns(7).Width = 70 : DG.Columns(8).Width = 70
            DG.Columns(9).Width = 55 : DG.Columns(10).Width = 70 : .Columns(11).Visible = False : DG.Columns(12).Width = 100
            DG.Columns(13).Width = 55 : DG.Columns(14).Width = 55

            DG.Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill : .Columns(15).Visible = False
            ' DS is emptied so S_Save starts with no leftover Stock_A table contents.
            DS.Clear()
        End With
        S_Enabled() : Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Commits the text box value only while the box is shown. If Qty Now is 10 and 7 is typed,
    ''' column 15 becomes 3, and S_Save saves 3 as the line quantity. Typing 10 gives 0, which
    ''' S_Save skips. bDoNotEdit is cleared either way.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible = True Then
                .Item(Col, Row).Value = Val(Text1.Text)
                .Item(15, Row).Value = Math.Round(Val(.Item(7, Row).Value) - Val(Text1.Text), Users_Digits)
                Text1.Visible = False
            End If
            Me.bDoNotEdit = False
        End With
    End Sub
    ''' <summary>
    ''' Places Text1 over the current cell. The display rectangle is relative to the grid, so the
    ''' grid's own position is added. The box copies the cell's size and colors, then takes focus.
    ''' </summary>
    Private Sub Activation_Item()
        On Error Resume Next
        Dim r1 As Rectangle
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex : LastCol = DG.CurrentCell.ColumnIndex : With DG.CurrentCell
            r1 = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
        End With
        Text1.Size = DG.CurrentCell.Size
        Text1.Left = r1.Left + DG.Left : Text1.Top = r1.Top + DG.Top : Text1.BackColor = DG.CurrentCell.Style.BackColor
        Text1.ForeColor = DG.CurrentCell.Style.ForeColor : Text1.Visible = True : Text1.Focus()
    End Sub
    ' True only while DG_KeyDown passes F2, whose key code 113 is also the character q.
    Private bF2Edit As Boolean = False
    ''' <summary>
    ''' Only column 8 can be edited. Enter (13) and Escape (27) never open the box. F2 opens it with
    ''' the existing value. Any other character opens an empty box and re-sends that character with
    ''' SendKeys so it lands in Text1. A typed q reaches the else branch because bF2Edit is False
    ''' during KeyPress.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Col <> 8 Then Exit Sub

        If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
            If Asc(KeyCode) = 113 And bF2Edit Then

                Call Activation_Item() : Text1.Text = DG.Item(Col, Row).Value : SendKeys.Send("{End}")
            Else
                Call Activation_Item() : Text1.Text = "" : SendKeys.Send(SendKeys_Text(KeyCode)) : SendKeys.Send("{End}")
            End If
        End If
    End Sub
    ''' <summary>
    ''' After confirmation, gets the next document numbers, creates an empty Stock_F record whose
    ''' number goes into T_NumRec, inserts the lines, then fills in the header. Under On Error
    ''' Resume Next a failing step does not stop the rest. Err is checked once at the end.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next
        Dim t_NumInv As String = "" : Dim NumInv As Integer : Dim tSol As Double = 0
        If MsgBox(LMessage(25), vbQuestion + vbYesNo, STitle) = vbYes Then
            Cursor = Cursors.WaitCursor : Open_Net() : Read_NumB_Stock_F("إخراج", NumInv, t_NumInv) : T_NumRec = Add_Rec_Empty(13, "Stock_F")
            Ok = True : NumP = 1 : SDate.Value = Now.Date
            With DG
                For i As Integer = 0 To .RowCount - 1

                    If Not Val(.Item(15, i).Value) = 0 Then
                        ' Loads the product's Stock_A row to read Gather. The table is cleared
                        ' after each line, so Rows(0) always belongs to the current product.
                        Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(.Item(3, i).Value & "", "'", "''") & "'", "Stock_A", DS)

                        ' The quantity saved is the difference in column 15, not the typed value.
                        ' Total is that difference times the column 10 price, rounded to
                        ' Users_Digits. Both dates are today from SDate.
                        Data_Insert("Stock_G", "[Number], [Num], [Stock], SGroup , [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", T_NumRec & ", " & NumP & ", '" & Replace(.Item(1, i).Value & "", "'", "''") & "', '" & Replace(.Item(2, i).Value & "", "'", "''") & "', " & Val(.Item(0, i).Value) & ", '" & Replace(.Item(3, i).Value & "", "'", "''") & "', '" & Replace(.Item(4, i).Value & "", "'", "''") & "'," & " '', '', '', '" & Replace(.Item(5, i).Value & "", "'", "''") & "', '" & Replace(.Item(6, i).Value & "", "'", "''") & "', '" & Format(SDate.Value, S_Date) & "', '" & Format(SDate.Value, S_Date) & "', '" & Replace(.Item(9, i).Value & "", "'", "''") & "', '', 0, 0, " & Val(.Item(15, i).Value) & ", " & Val(.Item(10, i).Value) & ", " & Math.Round(Val(.Item(15, i).Value) * Val(.Item(10, i).Value), Users_Digits) & ", 0, 0, " & Change_To_String(DS.Tables("Stock_A").Rows(0)("Gather").ToString))

                        ' NumP numbers the saved lines from 1. tSol adds up unrounded products and
                        ' is rounded once after the loop. For example, 3 × 2.5 plus 1 × 4 gives
                        ' 11.5.
                        tSol = tSol + (Val(.Item(15, i).Value) * Val(.Item(10, i).Value)) : DS.Tables("Stock_A").Clear() : NumP = NumP + 1
                    End If
                Next
            End With : tSol = Math.Round(tSol, Users_Digits)
            ' Fills in the empty header created above with the document numbers, the total and the
            ' user's currency and price settings.
            Data_UpDate("Stock_F", "[NumB] = " & NumInv & ", [NumInv] = '" & t_NumInv & "', [CodeInv] = 2, [NoInv] = 'إخراج', [NoInvE] = 'Products Out'" & ", [Total] = " & tSol & ", [SolNet] = " & tSol & ", [Money] = '" & Users_Money1 & "', [RMoney] = '" & Users_RmzMoney1 & "', [SolM] = " & Users_SolM1 & ", [TSale] = '" & Users_PurPrice & "', [TSaleE] = '" & To_English(Users_PurPrice) & "'", " Where [Number] = " & T_NumRec)
            Close_Net()
            Me.Cursor = Cursors.Default
            If Err.Number <> 0 Then Ok = False : MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
        Else
            ' A declined confirmation leaves Ok False, so neither caller continues.
            Ok = False
        End If
    End Sub
    Private Sub CmdXls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXLS.Click
        ' The export dialog receives this grid itself.
        ExpExcelE.DG = DG : ExpExcelE.ShowDialog(Me)
    End Sub

    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        ' Header and Footer are set before Print_DataGridView runs.
        Header = "* Inventory Adjustment *" : Footer = "" : ClassPrinterA.Print_DataGridView(DG)
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        ' S_Save sets Ok, so the voucher form opens and this screen closes only after a confirmed
        ' save that went through.
        S_Save() : If Ok = True Then
            ' tNoInv and New_Edit(9) are set before the dialog opens. This form closes once the
            ' dialog returns.
            Dim FrmSNE1_Dg As New FrmSNE1 : tNoInv = "Products Out"
            New_Edit(9) = CmdSave.Enabled : Call FrmSNE1_Dg.ShowDialog(Me) : Me.Close()
        End If
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' Asks only when saving is possible and Users_Check(3) passes; otherwise the form closes
        ' at once.
        If CmdSave.Enabled And Users_Check(3) = True Then

            ' This local i hides the form field. A result of 6 is vbYes, which triggers a save.
            Dim i As Integer = MsgBox(LMessage(17), vbQuestion + vbAbortRetryIgnore + vbOKCancel, STitle)

            If i = vbCancel Then Exit Sub
            Ok = True : Me.Cursor = Cursors.WaitCursor
            If i = 6 Then S_Save()
            Me.Cursor = Cursors.Default
            ' If S_Save is declined or fails it sets Ok to False, which keeps the form open. Choosing No
            ' leaves Ok True and closes without saving.
            If Ok = True Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub

    Private Sub FrmBNE2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F10 and F12 focus a button and send Enter, so they go through the same Click handlers as
        ' the mouse.
        If e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.Focus() : SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.Focus() : SendKeys.Send("{Enter}")
        End If
    End Sub

    Private Sub FrmBNE2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Auto_Size runs before Ref, so the grid already has its final size when it is filled.
        Call Auto_Size() : Call Ref()
    End Sub
    ''' <summary>
    ''' Enter commits and moves on. Escape closes the box without writing. Up and Down commit, then
    ''' pass the arrow key to the grid.
    ''' </summary>
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow) : DG.Focus() : i = CCell(DG, DG.CurrentCell.ColumnIndex)

                ' CCell returning -1 means no further cell in this row, so the cell moves to the
                ' next row at the column CCell(DG, -1) gives.
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False : Text1.Visible = False : DG.Focus()
            Case Keys.Up
                PSetCellValue(LastCol, LastRow) : DG.Focus() : SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(LastCol, LastRow) : DG.Focus() : SendKeys.Send("{Down}")
        End Select
    End Sub
    ''' <summary>
    ''' F2 is passed to pEditGrid with bF2Edit set only for that call. F8 deletes the current row,
    ''' so it is left out of S_Save. Enter is suppressed and moves the same way as in Text1_KeyDown.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next

        If DG.RowCount > 0 Then

            If e.KeyCode = Keys.F2 Then
                bF2Edit = True
                pEditGrid(Chr(e.KeyCode), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
                bF2Edit = False
            ElseIf e.KeyCode = Keys.F8 Then
                DG.Rows.RemoveAt(DG.CurrentRow.Index)
            ElseIf e.KeyCode = Keys.Enter Then
                e.SuppressKeyPress = True : i = CCell(DG, DG.CurrentCell.ColumnIndex)

                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
                Application.DoEvents()
            End If
        End If
    End Sub

    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        ' Clicking the grid while the box is open commits the typed value to the cell it was
        ' opened over.
        If bDoNotEdit = True Then PSetCellValue(LastCol, LastRow)
    End Sub

    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        If DG.CurrentCell Is Nothing Then Exit Sub
        ' Each typed character can start an edit of column 8.
        pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        With DG
            ' Runs on every formatting event and resets the grid-wide row colors.
            .DefaultCellStyle.BackColor = Color.LightGreen : .AlternatingRowsDefaultCellStyle.BackColor = Color.White
        End With
    End Sub
    Private Sub DG_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseDown
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        ' The popup menu is offered only for rows with a product code. Code, group and column 0 go
        ' into shared variables for the menu item forms.
        If DG.Item(3, DG.CurrentRow.Index).Value = "" Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            tCode = DG.Item(3, DG.CurrentRow.Index).Value : tGroup = DG.Item(2, DG.CurrentRow.Index).Value
            T_NumRec = DG.Item(0, DG.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub Text1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress
        ' Blocks the apostrophe in the edit box.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
    Private Sub Edit_E_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Edit_E.Click
        On Error Resume Next
        Dim FrmBAE1_Dg As New FrmBNE1
        ' Shared values are set before the form opens. Users_Check(10) decides whether it opens
        ' modeless or modal.
        Is_Save(3) = False : GSearch(1) = "" : New_Edit(3) = Users_CheckL(12)
        If Users_Check(10) = True Then
            FrmBAE1_Dg.Show(Me)
        Else
            FrmBAE1_Dg.ShowDialog(Me)
        End If
    End Sub
    Private Sub Move_E_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Move_E.Click
        ' tMensure and tColor are cleared before opening FrmBAE44. It opens modeless or modal on
        ' the same check as Edit_E.
        Dim FrmBAE44_Dg As New FrmBAE44 : tMensure = "" : tColor = ""
        If Users_Check(10) = True Then
            FrmBAE44_Dg.Show(Me)
        Else
            FrmBAE44_Dg.ShowDialog(Me)
        End If
    End Sub

End Class
