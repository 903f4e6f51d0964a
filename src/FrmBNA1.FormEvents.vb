' Runs the stock item card form's user interactions: attaching a photo, keyboard shortcuts,
' looking up a linked item by code or name, per-unit prices, inline editing of the DG2 grid, and
' the record position list. Load fills the lookup lists, takes the record number from T_NumRec,
' fills the card, then builds the Id_Number list and shows the position. Text2 and ACombo2 act as
' floating cell editors for DG2; bDoNotEdit, LastCol and LastRow carry the open edit between key,
' click and commit handlers. The CardG_ fields hold one copied DG2 row between the F5/F6 and F7
' keys, and DS1 is reused and cleared by each item lookup.
Imports System.IO
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports MySql.Data.MySqlClient

Partial Public Class FrmBNA1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only the file name is kept, and the picture is always loaded from the Users_Text04 folder. A
    ''' file picked from another folder is therefore copied there under the same name.
    ''' </summary>
    Private Sub Cmd_Photo_Click(sender As System.Object, e As System.EventArgs) Handles Cmd_Photo.Click
        ' Errors from the dialog setup or the load are skipped, so the handler always runs to its
        ' end unless the copy check below exits early.
        On Error Resume Next
        FrmMain.OpenFileDialog1.Filter = "JPEG Files|*.jpg|Bitmap Files|*.bmp|GIF Files|*.GIF|PNG Files|*.PNG"
        FrmMain.OpenFileDialog1.FileName = ""
        FrmMain.OpenFileDialog1.DefaultExt = "JPEG"
        FrmMain.OpenFileDialog1.Title = "Add a photo from file ..."
        FrmMain.OpenFileDialog1.ValidateNames = False
        FrmMain.OpenFileDialog1.InitialDirectory = Users_Text04
        ' The dialog result is not read; a cancel shows up as FileName still being the empty
        ' string it was reset to above.
        FrmMain.OpenFileDialog1.ShowDialog()
        If FrmMain.OpenFileDialog1.FileName <> "" Then
            ' Clearing Err here means the check after the copy reports only a copy failure, not an
            ' earlier skipped error.
            Err.Clear()
            ' Both paths are resolved and compared case-insensitively, so a file already in
            ' Users_Text04 under the same name is not copied onto itself. Otherwise it is copied
            ' in with overwrite on: picking C:\Pics\a.jpg writes Users_Text04 & "a.jpg". The
            ' folder is joined by plain concatenation, so it must end with a path separator for
            ' the two paths to match.
            If Not String.Equals(System.IO.Path.GetFullPath(FrmMain.OpenFileDialog1.FileName), System.IO.Path.GetFullPath(Users_Text04 & FrmMain.OpenFileDialog1.SafeFileName), StringComparison.OrdinalIgnoreCase) Then System.IO.File.Copy(FrmMain.OpenFileDialog1.FileName, Users_Text04 & FrmMain.OpenFileDialog1.SafeFileName, True)
            If Err.Number <> 0 Then MsgBox(Err.Description) : Exit Sub
            ' Only the bare name is stored; every later use rebuilds the path from Users_Text04.
            FileName = FrmMain.OpenFileDialog1.SafeFileName
            Cmd_Del.Enabled = True
            Picx1.Load(Users_Text04 & FileName)
        End If
    End Sub

    ''' <summary>
    ''' Only the stored name and the displayed picture are cleared; the copied file stays in
    ''' Users_Text04.
    ''' </summary>
    Private Sub Cmd_Del_Click(sender As System.Object, e As System.EventArgs) Handles Cmd_Del.Click
        FileName = ""
        Cmd_Del.Enabled = False
        Picx1.ImageLocation = ""
        Picx1.Refresh()
    End Sub

    Private Sub Picx1_DoubleClick(sender As System.Object, e As System.EventArgs) Handles Picx1.DoubleClick
        On Error Resume Next
        If FileName <> "" Then
            ' Process.Start on a file path opens it in the viewer the shell associates with its
            ' extension; a missing file raises an error that On Error Resume Next skips.
            System.Diagnostics.Process.Start(Users_Text04 & FileName)
        End If
    End Sub

    Private Sub FrmBNA1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F9 and F10 act only while their buttons are enabled, and F12 always. Focusing the button
        ' and sending Enter presses it, so its Click handler runs just as for a mouse click.
        If e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then
            CmdNew.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub

    Private Sub FrmBNA1_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' The lookup lists are filled before Fill_Card so the card's values have lists to select
        ' from.
        Call Read_Mensure(Source)
        Call Read_Mensure(Mensure)
        Call Read_Group(SGroup)
        Call Read_Text(Note, "Stock_A", "Note")
        Call Read_Money(SMoney, LRMoney, LSolM)
        Call Read_SType(Type1)
        Call Read_SType(Type2)

        ' NumRec must be set before FillDataSetAndView, which searches for this record number in
        ' the list it builds.
        NumRec = T_NumRec

        Call Fill_Card(True)
        Call FillDataSetAndView()
        ' ShowPosition comes last because it reads the selection that FillDataSetAndView sets.
        Call ShowPosition()
    End Sub

    Private Sub SMoney_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        ' The three money lists are kept index-aligned, so choosing entry 2 in SMoney selects
        ' entry 2 in LRMoney and LSolM. This only holds if Read_Money fills all three in the same
        ' order.
        LRMoney.SelectedIndex = SMoney.SelectedIndex
        LSolM.SelectedIndex = SMoney.SelectedIndex
    End Sub

    ''' <summary>
    ''' Both typing and picking a value refresh Read_TypeG2 and copy the unit name into the label
    ''' and the three group captions.
    ''' </summary>
    Private Sub Type1_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles Type1.TextChanged, Type1.SelectedIndexChanged
        Call Read_TypeG2()
        Label79.Text = Type1.Text
        GroupBox5.Text = " " & Type1.Text & " "
        GroupBox7.Text = " " & Type1.Text & " "
        GroupBox2.Text = " " & Type1.Text & " "
    End Sub

    Private Sub Type2_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles Type2.TextChanged, Type2.SelectedIndexChanged
        Call Read_TypeG2()
        Label80.Text = Type2.Text
        GroupBox6.Text = " " & Type2.Text & " "
        GroupBox8.Text = " " & Type2.Text & " "
        GroupBox9.Text = " " & Type2.Text & " "
    End Sub

    ''' <summary>
    ''' Finds the item whose code matches exactly and whose Gather flag is false.
    ''' </summary>
    Private Sub CodeG_TextChanged(sender As Object, e As System.EventArgs) Handles CodeG.TextChanged
        On Error Resume Next
        If CodeG.Text <> "" Then
            ' SQL Server is given the flag as the string 'False' and the other engines as the bare
            ' literal False. Single quotes in the code are doubled so they cannot end the SQL
            ' string.
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & CodeG.Text.Replace("'", "''") & "' And [Gather] = 'False'" _
              , "Stock_A", DS1)
            Else
                Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & CodeG.Text.Replace("'", "''") & "' And [Gather] = False" _
             , "Stock_A", DS1)
            End If

            ' Only the first matching row is used. Val turns a missing or non-numeric Number into
            ' 0.
            If DS1.Tables("Stock_A").Rows.Count > 0 Then
                NumG = Val(DS1.Tables("Stock_A").Rows(0).Item("Number").ToString())
                NameG.Text = DS1.Tables("Stock_A").Rows(0).Item("NameA").ToString()
                Call Read_TypeG1()
            Else
                NameG.Text = ""
                NumG = 0
                TypeG1.Text = ""
            End If
            ' The table is emptied so the next lookup into DS1 starts with no leftover rows.
            DS1.Tables("Stock_A").Clear()
        Else
            ' An empty code resets the linked name, number and type together.
            NameG.Text = ""
            NumG = 0
            TypeG1.Text = ""
        End If
    End Sub

    Private Sub NameG_TextChanged(sender As Object, e As System.EventArgs) Handles NameG.TextChanged
        On Error Resume Next
        ' A lookup by name runs only while CodeG is empty.
        If NameG.Text <> "" And CodeG.Text = "" Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [Stock_A] Where [NameA] = '" & NameG.Text.Replace("'", "''") & "' And [Gather] = 'False'" _
              , "Stock_A", DS1)
            Else
                Read_To_DataSet("SELECT * FROM [Stock_A] Where [NameA] = '" & NameG.Text.Replace("'", "''") & "' And [Gather] = False" _
             , "Stock_A", DS1)
            End If

            If DS1.Tables("Stock_A").Rows.Count > 0 Then
                NumG = Val(DS1.Tables("Stock_A").Rows(0).Item("Number").ToString())
                ' Setting CodeG raises CodeG_TextChanged, which reads the row again by code and
                ' fills NameG and TypeG1. The NameG change that follows ends here, because CodeG
                ' is no longer empty.
                CodeG.Text = DS1.Tables("Stock_A").Rows(0).Item("Code").ToString()
            Else
                ' On no match only NumG is reset; the typed name stays.
                NumG = 0
            End If
            DS1.Tables("Stock_A").Clear()

        End If
    End Sub

    Private Sub Pur06_TextChanged(sender As Object, e As System.EventArgs) Handles PurF11.TextChanged, NumType.TextChanged, PurF12.TextChanged, Sale06.TextChanged, Sale05.TextChanged, Sale04.TextChanged, Sale03.TextChanged, Sale01.TextChanged, Sale02.TextChanged, Pur06.TextChanged, Pur01.TextChanged
        On Error Resume Next
        ' A zero or non-numeric pack size becomes 1, so none of the divisions below divides by 0.
        ' Assigning NumType raises this handler again, which recomputes with 1 before the outer
        ' call repeats the same work.
        If Val(NumType.Text) = 0 Then
            NumType.Text = 1
        End If

        ' Each per-unit price is the pack price divided by the pack size and rounded to
        ' Users_Digits places. For example, Pur01 = 120 and NumType = 12 with 2 digits gives Pur11
        ' = 10.
        Pur11.Text = Math.Round(Val(Pur01.Text) / Val(NumType.Text), Users_Digits)
        Pur16.Text = Math.Round(Val(Pur06.Text) / Val(NumType.Text), Users_Digits)
        PurF21.Text = Math.Round(Val(PurF11.Text) / Val(NumType.Text), Users_Digits)
        PurF22.Text = Math.Round(Val(PurF12.Text) / Val(NumType.Text), Users_Digits)

        Sale11.Text = Math.Round(Val(Sale01.Text) / Val(NumType.Text), Users_Digits)
        Sale12.Text = Math.Round(Val(Sale02.Text) / Val(NumType.Text), Users_Digits)
        Sale13.Text = Math.Round(Val(Sale03.Text) / Val(NumType.Text), Users_Digits)
        Sale14.Text = Math.Round(Val(Sale04.Text) / Val(NumType.Text), Users_Digits)
        Sale15.Text = Math.Round(Val(Sale05.Text) / Val(NumType.Text), Users_Digits)
        Sale16.Text = Math.Round(Val(Sale06.Text) / Val(NumType.Text), Users_Digits)
    End Sub

    Private Sub CHK_CheckedChanged(sender As Object, e As EventArgs) Handles CHK.CheckedChanged
        ' Checked sets US to "U", unchecked sets it to the empty string, and the caption changes
        ' to match. Ref(1) then reloads with the new filter.
        If CHK.Checked = True Then
            CHK.Text = "مرحلة وغير مرحلة"
            US = "U"
        Else
            CHK.Text = "مرحلة فقط"
            US = ""
        End If
        Call Ref(1)
    End Sub

    Private Sub SCode_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles PurF11.KeyDown, PurF12.KeyDown, Quality.KeyDown, NameE.KeyDown, NameA.KeyDown, SCode.KeyDown, NoTK.KeyDown, NoPec.KeyDown, Mensure.KeyDown, SGroup.KeyDown, VAT.KeyDown, NH.KeyDown, NumHigh.KeyDown, NumLow.KeyDown, SMoney.KeyDown, DefType2.KeyDown, DefType1.KeyDown, PurF22.KeyDown, PurF21.KeyDown, NumNow1.KeyDown, SColor.KeyDown, Maker.KeyDown, Source.KeyDown
        ' In every field listed, Enter is turned into Tab so data entry moves to the next control.
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        End If
    End Sub

    Private Sub Type1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Serial1.KeyDown, Type1.KeyDown, Serial2.KeyDown, NumType.KeyDown, Type2.KeyDown, Gift.KeyDown, NumT.KeyDown, TypeG2.KeyDown, TypeG1.KeyDown, Sale06.KeyDown, Sale05.KeyDown, Sale04.KeyDown, Sale03.KeyDown, Sale01.KeyDown, Sale02.KeyDown, Sale16.KeyDown, Sale15.KeyDown, Sale14.KeyDown, Sale13.KeyDown, Sale11.KeyDown, Sale12.KeyDown, NumIn2.KeyDown, NumOut2.KeyDown, NumIn1.KeyDown, NumOut1.KeyDown
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        End If
    End Sub

    Private Sub Pur01_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles FNum1.KeyDown, Gather.KeyDown, ASale1.KeyDown, WSale1.KeyDown, OSale1.KeyDown, LSale1.KeyDown, Pur06.KeyDown, Pur05.KeyDown, Pur04.KeyDown, Pur03.KeyDown, Pur01.KeyDown, Pur02.KeyDown, WSale2.KeyDown, OSale2.KeyDown, LSale2.KeyDown, Pur16.KeyDown, Pur15.KeyDown, Pur14.KeyDown, Pur13.KeyDown, Pur11.KeyDown, Pur12.KeyDown, FNum2.KeyDown, NumNow2.KeyDown, Rased2.KeyDown, Rased1.KeyDown
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        End If
    End Sub

    Private Sub CodeG_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles NameG.KeyDown, CodeG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim FrmBL1 As FrmBLA1 = New FrmBLA1
            tCode = CodeG.Text
            tName = NameG.Text
            i = FrmBL1.ShowDialog(Me)
            ' OK or Yes takes column 1 of the lookup grid's current row as the code. Setting CodeG
            ' then runs the lookup in CodeG_TextChanged.
            If i = DialogResult.OK Or i = DialogResult.Yes Then
                CodeG.Text = FrmBL1.DG.Item(1, FrmBL1.DG.CurrentRow.Index).Value
            End If
            ' The modal form is disposed by hand because ShowDialog does not dispose it on close.
            FrmBL1.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Writes the open inline editor into DG2 at Col and Row and hides it: Text2 as typed, ACombo2
    ''' only when its text is one of its items. The totals are then summed again.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Text2.Visible Then
            DG2.Item(Col, Row).Value = Text2.Text
            Text2.Visible = False
        ElseIf ACombo2.Visible Then
            If ACombo2.Items.Contains(ACombo2.Text) Then DG2.Item(Col, Row).Value = ACombo2.Text
            ACombo2.Visible = False
        End If
        ' Clearing the flag stops DG2_CellClick from committing the same edit a second time.
        bDoNotEdit = False
        SumNumbers()
    End Sub

    Private Sub Text2_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' The edit is written to LastCol and LastRow, the cell where the editor opened,
                ' which need not be the grid's current cell.
                Call PSetCellValue(LastCol, LastRow)
                DG2.Focus()
                If LastCol < DG2.ColumnCount - 1 Then
                    i = DG2.CurrentCell.ColumnIndex
                    ' Steps right from the current column and selects the first visible column it
                    ' finds.
                    While i < DG2.ColumnCount - 1
                        i = i + 1
                        If DG2.Columns.Item(i).Visible = True Then
                            DG2.CurrentCell = DG2.Rows.Item(DG2.CurrentRow.Index).Cells(i)
                            Exit While
                        End If
                    End While
                    ' When i reaches the last index, whether or not that column was selected, the
                    ' cell becomes column 0 of the next row. With 9 columns, starting at 6 with
                    ' column 7 hidden, i goes 7 then 8, so the move ends on the next row.
                    If i = DG2.ColumnCount - 1 Then
                        DG2.CurrentCell = DG2.Rows.Item(DG2.CurrentRow.Index + 1).Cells(0)
                    End If
                Else
                    ' On the last column the move goes down only if another row exists.
                    If DG2.CurrentRow.Index + 1 <> DG2.RowCount Then
                        DG2.CurrentCell = DG2.Rows.Item(DG2.CurrentRow.Index + 1).Cells(0)
                    End If
                End If
            Case Keys.Escape
                ' Escape hides the editor without writing its text, so the cell keeps its old
                ' value.
                bDoNotEdit = False
                Text2.Visible = False
                DG2.Focus()
            Case Keys.Up
                ' Up and Down commit first, then send the arrow key to the focused grid so the row
                ' changes there.
                Call PSetCellValue(LastCol, LastRow)
                DG2.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                Call PSetCellValue(LastCol, LastRow)
                DG2.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub

    Private Sub ACombo2_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles ACombo2.KeyDown
        On Error Resume Next
        ' Up and Down are not handled here, so they still reach the combo box itself.
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(LastCol, LastRow)
                DG2.Focus()
                If LastCol < DG2.ColumnCount - 1 Then
                    i = DG2.CurrentCell.ColumnIndex
                    While i < DG2.ColumnCount - 1
                        i = i + 1
                        If DG2.Columns.Item(i).Visible = True Then
                            DG2.CurrentCell = DG2.Rows.Item(DG2.CurrentRow.Index).Cells(i)
                            Exit While
                        End If
                    End While
                    If i = DG2.ColumnCount - 1 Then
                        DG2.CurrentCell = DG2.Rows.Item(DG2.CurrentRow.Index + 1).Cells(0)
                    End If
                Else
                    If DG2.CurrentRow.Index + 1 <> DG2.RowCount Then
                        DG2.CurrentCell = DG2.Rows.Item(DG2.CurrentRow.Index + 1).Cells(0)
                    End If
                End If
            Case Keys.Escape
                bDoNotEdit = False
                ACombo2.Visible = False
                DG2.Focus()
        End Select
    End Sub

    Private Sub DG2_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles DG2.KeyDown
        On Error Resume Next

        ' None of the grid shortcuts act on an empty grid.
        If DG2.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                ' bF2Edit is true only during this call, so pEditGrid can tell an F2 request from
                ' a typed character.
                bF2Edit = True
                pEditGrid(Chr(e.KeyCode), DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
                bF2Edit = False
            ElseIf e.KeyCode = Keys.F3 And DG2.CurrentCell.RowIndex > 0 Then
                DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index).Value = DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index - 1).Value
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 0 Then
                Call Activation_FrmBL1(DG2.Item(0, DG2.CurrentRow.Index).Value, "", 0)
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 1 Then
                Call Activation_FrmBL1("", DG2.Item(1, DG2.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 4 Then
                ' Column 4 fills ACombo2 with sale kinds and column 6 with the types of the row's
                ' item code (column 0). The editor is then shown preloaded with the cell's current
                ' text.
                Call Read_TSale(ACombo2)
                Call Activation_Item(1)
                ACombo2.Text = DG2.Item(4, DG2.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 6 Then
                Call Read_Type(ACombo2, DG2.Item(0, DG2.CurrentRow.Index).Value)
                Call Activation_Item(1)
                ACombo2.Text = DG2.Item(6, DG2.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F5 Then
                ' F5 copies all nine cells of the row into the CardG_ fields. Quantity, unit price
                ' and total pass through Val, so blank or non-numeric text becomes 0.
                CardG_Code = DG2.Item(0, DG2.CurrentRow.Index).Value
                CardG_Name = DG2.Item(1, DG2.CurrentRow.Index).Value
                CardG_Mensure = DG2.Item(2, DG2.CurrentRow.Index).Value
                CardG_Color = DG2.Item(3, DG2.CurrentRow.Index).Value
                CardG_Note = DG2.Item(4, DG2.CurrentRow.Index).Value
                CardG_Qty = Val(DG2.Item(5, DG2.CurrentRow.Index).Value)
                CardG_Type = DG2.Item(6, DG2.CurrentRow.Index).Value
                CardG_UPrice = Val(DG2.Item(7, DG2.CurrentRow.Index).Value)
                CardG_Total = Val(DG2.Item(8, DG2.CurrentRow.Index).Value)
            ElseIf e.KeyCode = Keys.F6 Then
                CardG_Code = DG2.Item(0, DG2.CurrentRow.Index).Value
                CardG_Name = DG2.Item(1, DG2.CurrentRow.Index).Value
                CardG_Mensure = DG2.Item(2, DG2.CurrentRow.Index).Value
                CardG_Color = DG2.Item(3, DG2.CurrentRow.Index).Value
                CardG_Note = DG2.Item(4, DG2.CurrentRow.Index).Value
                CardG_Qty = Val(DG2.Item(5, DG2.CurrentRow.Index).Value)
                CardG_Type = DG2.Item(6, DG2.CurrentRow.Index).Value
                CardG_UPrice = Val(DG2.Item(7, DG2.CurrentRow.Index).Value)
                CardG_Total = Val(DG2.Item(8, DG2.CurrentRow.Index).Value)
                ' F6 is a cut: the row is copied as with F5, then its cells are blanked, but the
                ' row itself stays.
                DG2.Item(0, DG2.CurrentRow.Index).Value = ""
                DG2.Item(1, DG2.CurrentRow.Index).Value = ""
                DG2.Item(2, DG2.CurrentRow.Index).Value = ""
                DG2.Item(3, DG2.CurrentRow.Index).Value = ""
                DG2.Item(4, DG2.CurrentRow.Index).Value = ""
                DG2.Item(5, DG2.CurrentRow.Index).Value = ""
                DG2.Item(6, DG2.CurrentRow.Index).Value = ""
                DG2.Item(7, DG2.CurrentRow.Index).Value = ""
                DG2.Item(8, DG2.CurrentRow.Index).Value = ""
                Call SumNumbers()
            ElseIf e.KeyCode = Keys.F7 Then
                ' F7 pastes the last copied or cut row over the current row's nine cells.
                DG2.Item(0, DG2.CurrentRow.Index).Value = CardG_Code
                DG2.Item(1, DG2.CurrentRow.Index).Value = CardG_Name
                DG2.Item(2, DG2.CurrentRow.Index).Value = CardG_Mensure
                DG2.Item(3, DG2.CurrentRow.Index).Value = CardG_Color
                DG2.Item(4, DG2.CurrentRow.Index).Value = CardG_Note
                DG2.Item(5, DG2.CurrentRow.Index).Value = CardG_Qty
                DG2.Item(6, DG2.CurrentRow.Index).Value = CardG_Type
                DG2.Item(7, DG2.CurrentRow.Index).Value = CardG_UPrice
                DG2.Item(8, DG2.CurrentRow.Index).Value = CardG_Total
                Call SumNumbers()
            ElseIf e.KeyCode = Keys.F8 Then
                ' F8 removes the current row, and the totals are summed again.
                DG2.Rows.RemoveAt(DG2.CurrentRow.Index)
                Call SumNumbers()
            ElseIf (e.KeyCode = Keys.Enter) Then
                ' Suppressing the key stops the grid's own Enter move down a row, so only the
                ' column-wise move below happens.
                e.SuppressKeyPress = True
                If DG2.CurrentCell.ColumnIndex < DG2.ColumnCount - 1 Then
                    i = DG2.CurrentCell.ColumnIndex
                    While i < DG2.ColumnCount - 1
                        i = i + 1
                        If DG2.Columns.Item(i).Visible = True Then
                            DG2.CurrentCell = DG2.Rows.Item(DG2.CurrentRow.Index).Cells(i)
                            Exit While
                        End If
                    End While
                    If i = DG2.ColumnCount - 1 Then
                        DG2.CurrentCell = DG2.Rows.Item(DG2.CurrentRow.Index + 1).Cells(0)
                    End If
                Else
                    If DG2.CurrentRow.Index + 1 <> DG2.RowCount Then
                        DG2.CurrentCell = DG2.Rows.Item(DG2.CurrentRow.Index + 1).Cells(0)
                    End If
                End If
                ' Lets pending window messages, such as the cell change, be processed before the
                ' handler returns.
                Application.DoEvents()
            End If
        End If
    End Sub

    Private Sub DG2_CellDoubleClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellDoubleClick
        ' A double-click opens the same lookups and combo editors as F4 on columns 0, 1, 4 and 6.
        If DG2.CurrentCell.ColumnIndex = 0 Then
            Call Activation_FrmBL1(DG2.Item(0, DG2.CurrentRow.Index).Value, "", 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 1 Then
            Call Activation_FrmBL1("", DG2.Item(1, DG2.CurrentRow.Index).Value, 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 4 Then
            Call Read_TSale(ACombo2)
            Call Activation_Item(1)
            ACombo2.Text = DG2.Item(4, DG2.CurrentRow.Index).Value
        ElseIf DG2.CurrentCell.ColumnIndex = 6 Then
            Call Read_Type(ACombo2, DG2.Item(0, DG2.CurrentRow.Index).Value)
            Call Activation_Item(1)
            ACombo2.Text = DG2.Item(6, DG2.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub DG2_CellClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellClick
        ' Clicking another cell while an editor is open commits it to the cell it was opened on.
        If bDoNotEdit = True Then
            Call PSetCellValue(LastCol, LastRow)
        End If
    End Sub

    Private Sub DG2_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles DG2.KeyPress
        ' Every typed character is passed to pEditGrid with the current cell's position.
        If DG2.CurrentCell IsNot Nothing Then Call pEditGrid(e.KeyChar, DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
    End Sub

    Private Sub DG2_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG2.CellFormatting
        ' These styles apply to the whole grid, so rows alternate violet and white.
        DG2.DefaultCellStyle.BackColor = Color.Violet
        DG2.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub DG1_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting
        DG1.DefaultCellStyle.BackColor = Color.Yellow
        DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub SCode_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles Serial1.KeyPress, Type1.KeyPress, Serial2.KeyPress, Note.KeyPress, Quality.KeyPress, NameE.KeyPress, NameA.KeyPress, SCode.KeyPress, Mensure.KeyPress, Type2.KeyPress, NameG.KeyPress, CodeG.KeyPress, Text2.KeyPress, ACombo2.KeyPress, Maker.KeyPress
        ' An apostrophe is blocked in these fields. CodeG and NameG text is built into SQL
        ' strings.
        If e.KeyChar = "'" Then
            e.Handled = True
        End If
    End Sub

    Private Sub NumLow_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles NumHigh.KeyPress, NumLow.KeyPress
        ' Allows backspace (8), the minus sign (45) and digits 48 to 57. A minus is accepted at
        ' any position.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub NH_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles PurF11.KeyPress, NumType.KeyPress, PurF12.KeyPress, VAT.KeyPress, NH.KeyPress, Gift.KeyPress, NumT.KeyPress, Sale06.KeyPress, Sale05.KeyPress, Sale04.KeyPress, Sale03.KeyPress, Sale01.KeyPress, Sale02.KeyPress, ASale1.KeyPress, WSale1.KeyPress, OSale1.KeyPress, LSale1.KeyPress, Pur06.KeyPress, Pur05.KeyPress, Pur04.KeyPress, Pur03.KeyPress, Pur01.KeyPress, Pur02.KeyPress, ASale2.KeyPress, WSale2.KeyPress, OSale2.KeyPress, LSale2.KeyPress, Pur16.KeyPress, Pur15.KeyPress, Pur14.KeyPress, Pur13.KeyPress, Pur11.KeyPress, Pur12.KeyPress, Sale16.KeyPress, Sale15.KeyPress, Sale14.KeyPress, Sale13.KeyPress, Sale11.KeyPress, Sale12.KeyPress, PurF22.KeyPress, PurF21.KeyPress
        ' Same as the integer filter, plus the period (46) for decimals. Val always reads a period
        ' as the decimal point.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub LColor_Click(sender As Object, e As System.EventArgs) Handles LColor.Click
        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            ' Stores the color as zero-padded components, for example 255, 128, 0 gives "255; 128;
            ' 000".
            Origin = Format(ColorDialog1.Color.R, "000") & "; " & Format(ColorDialog1.Color.G, "000") _
                & "; " & Format(ColorDialog1.Color.B, "000")
            LColor.BackColor = Color.FromArgb(ColorDialog1.Color.R, ColorDialog1.Color.G, Format(ColorDialog1.Color.B, ""))
        End If
    End Sub

    Private Sub FillDataSetAndView()
        On Error Resume Next
        Dim SelIndex As Integer = 0
        ' A NumRec of 0 hides the navigation panel and skips the query.
        If NumRec <> 0 Then
            ' Sorting is off so list positions follow the query order, which ShowPosition reports.
            Id_Number.Sorted = False

            If GSearch(1) = "" Then
                ' The default query lists every positive record number ordered by code. A search
                ' can leave another query in GSearch(1).
                GSearch(1) = "SELECT Number FROM Stock_A Where Number > 0 Order By Code"
            End If
            Read_To_DataSet(GSearch(1), "Stock_A", DS)

            For Idx As Integer = 0 To DS.Tables("Stock_A").Rows.Count - 1
                Id_Number.Items.Add(DS.Tables("Stock_A").Rows(Idx).Item("Number").ToString())

                ' When no row matches NumRec, SelIndex stays 0 and the first entry is selected.
                If NumRec = DS.Tables("Stock_A").Rows(Idx).Item("Number").ToString() Then
                    SelIndex = Idx
                End If
            Next Idx
            ' The dataset is emptied once its numbers have been copied into the list.
            DS.Clear()
            Id_Number.SelectedIndex = SelIndex
        Else
            FlowLayoutPanel1.Visible = False
        End If
    End Sub

    Private Sub ShowPosition()
        ' The index is zero-based, so index 4 of 20 entries shows "5  Of  20". With nothing
        ' selected (-1), it shows "0  Of  n".
        SFindText.Text = Id_Number.SelectedIndex + 1 & "  Of  " & Id_Number.Items.Count
    End Sub

End Class
