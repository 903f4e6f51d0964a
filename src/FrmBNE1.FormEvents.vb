' Event handlers for a stock item card form: attaching a photo, keyboard shortcuts, the load
' sequence, finding a linked item by code or name, per-unit price fields, inline editing of the
' DG2 grid, and key filters on input boxes. The photo is copied into the Users_Text04 folder and
' only its bare name is kept in FileName, so every later use rebuilds the path from that folder.
' The CodeG and NameG handlers trigger each other through their Text properties and share NumG and
' DS1. DG2 editing goes through the Text2 and ACombo2 overlays: LastCol, LastRow and bDoNotEdit
' record which cell the open editor belongs to, and PSetCellValue writes it back. F5, F6 and F7
' copy, cut and paste a whole row through the CardG_ fields.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Partial Public Class FrmBNE1
    Inherits System.Windows.Forms.Form


    Private Sub Cmd_Photo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_Photo.Click
        ' With Resume Next, a failure at any step is skipped silently. Only the copy is checked,
        ' through Err.Clear and Err.Number.
        On Error Resume Next
        ' Add a photo
        With FrmMain.OpenFileDialog1
            .Filter = "JPEG Files|*.jpg|Bitmap Files|*.bmp|GIF Files|*.GIF|PNG Files|*.PNG"
            .FileName = ""
            .DefaultExt = "JPEG"
            .Title = "Add a photo from file ..."
            .ValidateNames = False
            .InitialDirectory = Users_Text04
            .ShowDialog()
        End With

        ' FileName is reset to "" before ShowDialog, so a cancelled dialog leaves it empty and
        ' nothing on the form changes.
        If FrmMain.OpenFileDialog1.FileName <> "" Then
            ' A photo picked from another folder is copied into Users_Text04 under the same name.
            Err.Clear()
            ' Users_Text04 is joined to the name with no separator added, so it must end in one.
            ' Full paths are compared without case because copying a file onto itself would fail.
            ' For example, a.jpg picked from elsewhere is written to Users_Text04 & "a.jpg",
            ' replacing any file of that name. A.JPG picked from Users_Text04 itself is not
            ' copied.
            If Not String.Equals(System.IO.Path.GetFullPath(FrmMain.OpenFileDialog1.FileName), System.IO.Path.GetFullPath(Users_Text04 & FrmMain.OpenFileDialog1.SafeFileName), StringComparison.OrdinalIgnoreCase) Then System.IO.File.Copy(FrmMain.OpenFileDialog1.FileName, Users_Text04 & FrmMain.OpenFileDialog1.SafeFileName, True)
            ' Err was cleared just before, so only a path or copy error lands here. FileName and
            ' the picture then keep their previous values.
            If Err.Number <> 0 Then MsgBox(Err.Description) : Exit Sub
            FileName = FrmMain.OpenFileDialog1.SafeFileName
            Cmd_Del.Enabled = True
            ' Only the file name is kept. The picture is loaded from Users_Text04, where the
            ' chosen file now sits under that name.
            Picx1.Load(Users_Text04 & FileName)
        End If
    End Sub

    Private Sub Cmd_Del_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_Del.Click
        ' Only the form's link to the photo is dropped. The copied file in Users_Text04 is left on
        ' disk.
        FileName = ""
        Cmd_Del.Enabled = False
        Picx1.ImageLocation = ""
        Picx1.Refresh()
    End Sub

    Private Sub Picx1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Picx1.DoubleClick
        On Error Resume Next
        ' Opens the stored photo with the program the shell associates with its type. A missing
        ' file is ignored because of Resume Next.
        If FileName <> "" Then System.Diagnostics.Process.Start(Users_Text04 & FileName)
    End Sub

    Private Sub FrmBNE1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F9 and F10 act only while their button is enabled; F12 always acts. Focusing the button
        ' and sending Enter runs it the same way a user pressing it would.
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

    Private Sub FrmBNE1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The lookup lists are filled first. NumRec must be set before FillDataSetAndView, which
        ' selects that record in Id_Number. ShowPosition must run after it, because it reads that
        ' selection.
        Read_Mensure(Source)
        Read_Mensure(Mensure)
        Read_Group(SGroup)
        Read_Text(Note, "Stock_A", "Note")

        Read_Money(SMoney, LRMoney, LSolM)
        Read_SType(Type1) : Read_SType(Type2)
        NumRec = T_NumRec
        Fill_Card(True)
        Call FillDataSetAndView()
        Call ShowPosition()
    End Sub

    Private Sub SMoney_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        ' LRMoney and LSolM are moved to the same index as SMoney, so the three lists must hold
        ' matching entries in the same order.
        LRMoney.SelectedIndex = SMoney.SelectedIndex
        LSolM.SelectedIndex = SMoney.SelectedIndex
    End Sub

    Private Sub Type1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Type1.TextChanged, Type1.SelectedIndexChanged
        ' Runs on typed text as well as on list selection, so the captions follow each keystroke.
        Read_TypeG2()
        Label79.Text = Type1.Text
        GroupBox5.Text = " " & Type1.Text & " "
        GroupBox7.Text = " " & Type1.Text & " "
        GroupBox2.Text = " " & Type1.Text & " "
    End Sub

    Private Sub Type2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Type2.TextChanged, Type2.SelectedIndexChanged
        Read_TypeG2()
        Label80.Text = Type2.Text
        GroupBox6.Text = " " & Type2.Text & " "
        GroupBox8.Text = " " & Type2.Text & " "
        GroupBox9.Text = " " & Type2.Text & " "
    End Sub

    Private Sub CodeG_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodeG.TextChanged
        On Error Resume Next
        Dim SQL As String
        If CodeG.Text <> "" Then
            ' SQL Server receives the flag as the literal 'False'; the other providers receive a
            ' bare False. Quotes are doubled so that a code such as A'1 is sent as 'A''1' and
            ' stays inside the literal.
            If DatabaseType = DatabaseTypes.SQLServer Then
                SQL = "SELECT * FROM [Stock_A] Where [Code] = '" & CodeG.Text.Replace("'", "''") & "' And [Gather] = 'False'"
            Else
                SQL = "SELECT * FROM [Stock_A] Where [Code] = '" & CodeG.Text.Replace("'", "''") & "' And [Gather] = False"
            End If
            Read_To_DataSet(SQL, "Stock_A", DS1)
            If DS1.Tables("Stock_A").Rows.Count > 0 Then
                ' Only the first matching row is used. Val turns a non-numeric or empty Number
                ' into 0.
                NumG = Val(DS1.Tables("Stock_A").Rows(0).Item("Number").ToString)
                NameG.Text = DS1.Tables("Stock_A").Rows(0).Item("NameA").ToString
                Call Read_TypeG1()
            Else
                ' With no match, the name, NumG and TypeG1 are cleared, so no earlier item stays
                ' linked.
                NameG.Text = "" : NumG = 0 : TypeG1.Text = ""
            End If
            ' The table is emptied after each lookup, so DS1 holds no rows between lookups.
            DS1.Tables("Stock_A").Clear()
        Else
            NameG.Text = "" : NumG = 0 : TypeG1.Text = ""
        End If
    End Sub

    Private Sub NameG_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NameG.TextChanged
        On Error Resume Next
        Dim SQL As String
        ' Searches by name only while CodeG is empty. When a match is found, setting CodeG.Text
        ' runs CodeG_TextChanged, which writes the name back. This handler then sees a non-empty
        ' CodeG and stops, so the two handlers do not loop.
        If NameG.Text <> "" And CodeG.Text = "" Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                SQL = "SELECT * FROM [Stock_A] Where [NameA] = '" & NameG.Text.Replace("'", "''") & "' And [Gather] = 'False'"
            Else
                SQL = "SELECT * FROM [Stock_A] Where [NameA] = '" & NameG.Text.Replace("'", "''") & "' And [Gather] = False"
            End If
            Read_To_DataSet(SQL, "Stock_A", DS1)
            If DS1.Tables("Stock_A").Rows.Count > 0 Then
                NumG = Val(DS1.Tables("Stock_A").Rows(0).Item("Number").ToString)
                CodeG.Text = DS1.Tables("Stock_A").Rows(0).Item("Code").ToString
            Else
                ' With no match, the typed name and the empty code stay as they are, and only NumG
                ' is reset.
                NumG = 0
            End If
            DS1.Tables("Stock_A").Clear()
        End If
    End Sub

    Private Sub Pur06_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PurF11.TextChanged, NumType.TextChanged, PurF12.TextChanged, Sale06.TextChanged, Sale05.TextChanged, Sale04.TextChanged, Sale03.TextChanged, Sale01.TextChanged, Sale02.TextChanged, Pur06.TextChanged, Pur01.TextChanged
        On Error Resume Next
        ' A zero or non-numeric NumType becomes 1 before any division. That assignment fires this
        ' handler again, which finishes with the divisor 1 before the outer call goes on.
        If Val(NumType.Text) = 0 Then NumType.Text = 1
        ' Each per-unit box is its source box divided by NumType and rounded to Users_Digits
        ' places. For example, Sale01 = 25 with NumType = 4 and 2 digits gives Sale11 = 6.25.
        ' Math.Round rounds halves to even, so 1 / 8 = 0.125 becomes 0.12.
        Pur11.Text = Math.Round(Val(Pur01.Text) / Val(NumType.Text), Users_Digits) : Pur16.Text = Math.Round(Val(Pur06.Text) / Val(NumType.Text), Users_Digits)
        PurF21.Text = Math.Round(Val(PurF11.Text) / Val(NumType.Text), Users_Digits) : PurF22.Text = Math.Round(Val(PurF12.Text) / Val(NumType.Text), Users_Digits)
        Sale11.Text = Math.Round(Val(Sale01.Text) / Val(NumType.Text), Users_Digits) : Sale12.Text = Math.Round(Val(Sale02.Text) / Val(NumType.Text), Users_Digits)
        Sale13.Text = Math.Round(Val(Sale03.Text) / Val(NumType.Text), Users_Digits) : Sale14.Text = Math.Round(Val(Sale04.Text) / Val(NumType.Text), Users_Digits)
        Sale15.Text = Math.Round(Val(Sale05.Text) / Val(NumType.Text), Users_Digits) : Sale16.Text = Math.Round(Val(Sale06.Text) / Val(NumType.Text), Users_Digits)
    End Sub

    Private Sub CHK_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK.CheckedChanged
        If CHK.Checked = True Then
            ' "&&" shows as a single ampersand in the caption. US carries the mode, and Ref(1)
            ' runs again with the new value.
            CHK.Text = "Draft && Confirm" : US = "U"
        Else
            CHK.Text = "Confirm Only" : US = ""
        End If
        Ref(1)
    End Sub

    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles PurF11.KeyDown, PurF12.KeyDown, Quality.KeyDown, NameE.KeyDown, NameA.KeyDown, SCode.KeyDown, NoTKE.KeyDown, NoPecE.KeyDown, Mensure.KeyDown, SGroup.KeyDown, VAT.KeyDown, NH.KeyDown, NumHigh.KeyDown, NumLow.KeyDown, SMoney.KeyDown, DefType2.KeyDown, DefType1.KeyDown, PurF22.KeyDown, PurF21.KeyDown, NumNow1.KeyDown, SColor.KeyDown, Maker.KeyDown, Source.KeyDown
        ' In each of these three handlers, Enter sends Tab so that focus moves to the next control
        ' in tab order.
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub

    Private Sub Type1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Serial1.KeyDown, Type1.KeyDown, Serial2.KeyDown, NumType.KeyDown, Type2.KeyDown, Gift.KeyDown, NumT.KeyDown, TypeG2.KeyDown, TypeG1.KeyDown, Sale06.KeyDown, Sale05.KeyDown, Sale04.KeyDown, Sale03.KeyDown, Sale01.KeyDown, Sale02.KeyDown, Sale16.KeyDown, Sale15.KeyDown, Sale14.KeyDown, Sale13.KeyDown, Sale11.KeyDown, Sale12.KeyDown, NumIn2.KeyDown, NumOut2.KeyDown, NumIn1.KeyDown, NumOut1.KeyDown
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub

    Private Sub Pur01_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles FNum1.KeyDown, Gather.KeyDown, ASale1.KeyDown, WSale1.KeyDown, OSale1.KeyDown, LSale1.KeyDown, Pur06.KeyDown, Pur05.KeyDown, Pur04.KeyDown, Pur03.KeyDown, Pur01.KeyDown, Pur02.KeyDown, WSale2.KeyDown, OSale2.KeyDown, LSale2.KeyDown, Pur16.KeyDown, Pur15.KeyDown, Pur14.KeyDown, Pur13.KeyDown, Pur11.KeyDown, Pur12.KeyDown, FNum2.KeyDown, NumNow2.KeyDown, Rased2.KeyDown, Rased1.KeyDown
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub

    Private Sub CodeG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NameG.KeyDown, CodeG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim FrmBL1 As New FrmBLE1
            tCode = CodeG.Text : tName = NameG.Text
            i = FrmBL1.ShowDialog(Me)
            ' A result of OK (1) or Yes (6) takes the code from column 1 of the picker's current
            ' row. Writing it to CodeG.Text starts the CodeG lookup.
            If i = 1 Or i = 6 Then CodeG.Text = FrmBL1.DG(1, FrmBL1.DG.CurrentRow.Index).Value
            FrmBL1.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Writes the open inline editor into DG2 at Col and Row and hides it: Text2 as typed, ACombo2
    ''' only when its text is one of its items. The totals are then summed again.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        ' ACombo2 text that is not one of its items leaves the cell unchanged, but the combo is
        ' still hidden.
        On Error Resume Next
        If Text2.Visible Then
            DG2.Item(Col, Row).Value = Text2.Text
            Text2.Visible = False
        ElseIf ACombo2.Visible Then
            If ACombo2.Items.Contains(ACombo2.Text) Then DG2.Item(Col, Row).Value = ACombo2.Text
            ACombo2.Visible = False
        End If
        ' bDoNotEdit returns to False once no editor is open. DG2_CellClick checks it to decide
        ' whether an edit is still pending.
        bDoNotEdit = False
        SumNumbers()
    End Sub

    Private Sub Text2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter commits the text to the cell recorded in LastCol and LastRow, not the
                ' current cell. The selection then steps right to the next visible column. From
                ' the last column, it goes to column 0 of the next row unless this is the last
                ' row.
                Call PSetCellValue(LastCol, LastRow)
                DG2.Focus()
                If LastCol < DG2.ColumnCount - 1 Then
                    For i = DG2.CurrentCell.ColumnIndex To DG2.ColumnCount - 1
                        If DG2.Columns.Item(i + 1).Visible = True Then
                            DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i + 1) : Exit For
                        End If
                    Next
                    If i = DG2.ColumnCount - 1 Then DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(0)
                Else
                    If DG2.CurrentRow.Index + 1 <> DG2.RowCount Then DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(0)
                End If
            Case Keys.Escape
                ' Escape hides the editor without writing, so the cell keeps its old value.
                bDoNotEdit = False : Text2.Visible = False : DG2.Focus()
            Case Keys.Up
                ' Up and Down commit first, then pass the arrow key to the grid so that the row
                ' selection moves.
                Call PSetCellValue(LastCol, LastRow)
                DG2.Focus() : SendKeys.Send("{Up}")
            Case Keys.Down
                Call PSetCellValue(LastCol, LastRow)
                DG2.Focus() : SendKeys.Send("{Down}")
        End Select
    End Sub

    Private Sub ACombo2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Same commit-and-advance path as Text2. Up and Down are not intercepted, so the
                ' combo box keeps them for stepping through its items.
                Call PSetCellValue(LastCol, LastRow)
                DG2.Focus()
                If LastCol < DG2.ColumnCount - 1 Then
                    For i = DG2.CurrentCell.ColumnIndex To DG2.ColumnCount - 1
                        If DG2.Columns.Item(i + 1).Visible = True Then
                            DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i + 1) : Exit For
                        End If
                    Next
                    If i = DG2.ColumnCount - 1 Then DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(0)
                Else
                    If DG2.CurrentRow.Index + 1 <> DG2.RowCount Then DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(0)
                End If
            Case Keys.Escape
                bDoNotEdit = False : ACombo2.Visible = False : DG2.Focus()
        End Select
    End Sub

    Private Sub DG2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG2.KeyDown
        On Error Resume Next
        ' No key does anything on an empty grid, because every branch reads the current row.
        If DG2.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                bF2Edit = True
                ' bF2Edit is True only for the length of this call, which lets pEditGrid tell an
                ' F2 request from a typed character.
                Call pEditGrid(Chr(e.KeyCode), DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
                bF2Edit = False
            ElseIf e.KeyCode = Keys.F3 And DG2.CurrentCell.RowIndex > 0 Then
                ' F3 copies the value from the cell directly above. For example, row 3, column 5
                ' takes row 2, column 5. The first row is skipped because it has no row above it.
                DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index).Value = DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index - 1).Value
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 0 Then
                ' F4 on column 0 or 1 opens the item picker seeded with that row's code or name.
                ' On column 4 or 6, it fills ACombo2 first. Column 6 uses the row's code in column
                ' 0 to choose the list.
                Call Activation_FrmBL1(DG2.Item(0, DG2.CurrentRow.Index).Value, "", 0)
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 1 Then
                Call Activation_FrmBL1("", DG2.Item(1, DG2.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 4 Then
                Read_TSale(ACombo2) : Call Activation_Item(1)
                ACombo2.Text = DG2.Item(4, DG2.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 6 Then
                Read_Type(ACombo2, DG2.Item(0, DG2.CurrentRow.Index).Value) : Call Activation_Item(1)
                ACombo2.Text = DG2.Item(6, DG2.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F5 Then
                ' F5 copies the nine cells of the row into the CardG_ fields. Qty, UPrice and
                ' Total go through Val, so text in them becomes numbers.
                CardG_Code = DG2.Item(0, DG2.CurrentRow.Index).Value : CardG_Name = DG2.Item(1, DG2.CurrentRow.Index).Value : CardG_Mensure = DG2.Item(2, DG2.CurrentRow.Index).Value
                CardG_Color = DG2.Item(3, DG2.CurrentRow.Index).Value : CardG_Note = DG2.Item(4, DG2.CurrentRow.Index).Value : CardG_Qty = Val(DG2.Item(5, DG2.CurrentRow.Index).Value)
                CardG_Type = DG2.Item(6, DG2.CurrentRow.Index).Value : CardG_UPrice = Val(DG2.Item(7, DG2.CurrentRow.Index).Value) : CardG_Total = Val(DG2.Item(8, DG2.CurrentRow.Index).Value)
            ElseIf e.KeyCode = Keys.F6 Then
                CardG_Code = DG2.Item(0, DG2.CurrentRow.Index).Value : CardG_Name = DG2.Item(1, DG2.CurrentRow.Index).Value : CardG_Mensure = DG2.Item(2, DG2.CurrentRow.Index).Value
                CardG_Color = DG2.Item(3, DG2.CurrentRow.Index).Value : CardG_Note = DG2.Item(4, DG2.CurrentRow.Index).Value : CardG_Qty = Val(DG2.Item(5, DG2.CurrentRow.Index).Value)
                CardG_Type = DG2.Item(6, DG2.CurrentRow.Index).Value : CardG_UPrice = Val(DG2.Item(7, DG2.CurrentRow.Index).Value) : CardG_Total = Val(DG2.Item(8, DG2.CurrentRow.Index).Value)
                ' F6 is a cut: the row is copied as with F5, its cells are blanked, and the totals
                ' are summed again.
                DG2.Item(0, DG2.CurrentRow.Index).Value = "" : DG2.Item(1, DG2.CurrentRow.Index).Value = "" : DG2.Item(2, DG2.CurrentRow.Index).Value = ""
                DG2.Item(3, DG2.CurrentRow.Index).Value = "" : DG2.Item(4, DG2.CurrentRow.Index).Value = "" : DG2.Item(5, DG2.CurrentRow.Index).Value = ""
                DG2.Item(6, DG2.CurrentRow.Index).Value = "" : DG2.Item(7, DG2.CurrentRow.Index).Value = "" : DG2.Item(8, DG2.CurrentRow.Index).Value = "" : Call SumNumbers()
            ElseIf e.KeyCode = Keys.F7 Then
                ' F7 pastes the last copied or cut row over the current row. The same values can
                ' be pasted any number of times.
                DG2.Item(0, DG2.CurrentRow.Index).Value = CardG_Code : DG2.Item(1, DG2.CurrentRow.Index).Value = CardG_Name : DG2.Item(2, DG2.CurrentRow.Index).Value = CardG_Mensure
                DG2.Item(3, DG2.CurrentRow.Index).Value = CardG_Color : DG2.Item(4, DG2.CurrentRow.Index).Value = CardG_Note : DG2.Item(5, DG2.CurrentRow.Index).Value = CardG_Qty
                DG2.Item(6, DG2.CurrentRow.Index).Value = CardG_Type : DG2.Item(7, DG2.CurrentRow.Index).Value = CardG_UPrice
                DG2.Item(8, DG2.CurrentRow.Index).Value = CardG_Total : Call SumNumbers()
            ElseIf e.KeyCode = Keys.F8 Then
                DG2.Rows.RemoveAt(DG2.CurrentRow.Index) : Call SumNumbers()
            ElseIf e.KeyCode = Keys.Enter Then
                ' The grid's own Enter handling is suppressed, so Enter moves across to the next
                ' visible column instead of down.
                e.SuppressKeyPress = True
                If DG2.CurrentCell.ColumnIndex < DG2.ColumnCount - 1 Then
                    For i = DG2.CurrentCell.ColumnIndex To DG2.ColumnCount - 1
                        If DG2.Columns.Item(i + 1).Visible = True Then
                            DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i + 1) : Exit For
                        End If
                    Next
                    If i = DG2.ColumnCount - 1 Then DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(0)
                Else
                    If DG2.CurrentRow.Index + 1 <> DG2.RowCount Then DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(0)
                End If
                System.Windows.Forms.Application.DoEvents()
            End If
        End If
    End Sub

    Private Sub DG2_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellDoubleClick
        ' Double-clicking a cell opens the same pickers as F4 on columns 0, 1, 4 and 6. It uses
        ' the current cell, not the clicked cell's event arguments.
        If DG2.CurrentCell.ColumnIndex = 0 Then
            Call Activation_FrmBL1(DG2.Item(0, DG2.CurrentRow.Index).Value, "", 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 1 Then
            Call Activation_FrmBL1("", DG2.Item(1, DG2.CurrentRow.Index).Value, 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 4 Then
            Call Read_TSale(ACombo2) : Call Activation_Item(1)
            ACombo2.Text = DG2.Item(4, DG2.CurrentRow.Index).Value
        ElseIf DG2.CurrentCell.ColumnIndex = 6 Then
            Call Read_Type(ACombo2, DG2.Item(0, DG2.CurrentRow.Index).Value) : Call Activation_Item(1)
            ACombo2.Text = DG2.Item(6, DG2.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub DG2_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellClick
        ' A click commits a pending editor to the cell it was opened on, before any other editing
        ' starts.
        If bDoNotEdit Then Call PSetCellValue(LastCol, LastRow)
    End Sub

    Private Sub DG2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG2.KeyPress
        ' Every typed character is passed to pEditGrid with the current cell, which is where
        ' inline editing begins.
        If DG2.CurrentCell IsNot Nothing Then Call pEditGrid(e.KeyChar, DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
    End Sub

    Private Sub DG2_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG2.CellFormatting
        ' Runs for each cell that is formatted, but only ever sets the same grid-wide colours.
        DG2.DefaultCellStyle.BackColor = Color.Violet : DG2.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub DG1_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting
        DG1.DefaultCellStyle.BackColor = Color.Yellow : DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub SCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Serial1.KeyPress, Type1.KeyPress, Serial2.KeyPress, Note.KeyPress, Quality.KeyPress, NameE.KeyPress, NameA.KeyPress, SCode.KeyPress, Mensure.KeyPress, Type2.KeyPress, NameG.KeyPress, CodeG.KeyPress, Text2.KeyPress, ACombo2.KeyPress, Maker.KeyPress
        ' Typed single quotes are dropped in these boxes, whose text can reach SQL literals such
        ' as the CodeG and NameG lookups.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub

    Private Sub NumLow_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NumHigh.KeyPress, NumLow.KeyPress
        ' Allows Backspace (8), the minus sign (45) and the digits 0–9 (48–57). Every other key is
        ' swallowed.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub NH_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles PurF11.KeyPress, NumType.KeyPress, PurF12.KeyPress, VAT.KeyPress, NH.KeyPress, Gift.KeyPress, NumT.KeyPress, Sale06.KeyPress, Sale05.KeyPress, Sale04.KeyPress, Sale03.KeyPress, Sale01.KeyPress, Sale02.KeyPress, ASale1.KeyPress, WSale1.KeyPress, OSale1.KeyPress, LSale1.KeyPress, Pur06.KeyPress, Pur05.KeyPress, Pur04.KeyPress, Pur03.KeyPress, Pur01.KeyPress, Pur02.KeyPress, _
    ASale2.KeyPress, WSale2.KeyPress, OSale2.KeyPress, LSale2.KeyPress, Pur16.KeyPress, Pur15.KeyPress, Pur14.KeyPress, Pur13.KeyPress, Pur11.KeyPress, Pur12.KeyPress, Sale16.KeyPress, Sale15.KeyPress, Sale14.KeyPress, Sale13.KeyPress, Sale11.KeyPress, Sale12.KeyPress, PurF22.KeyPress, PurF21.KeyPress

        ' The same filter as NumLow_KeyPress, plus the period (46) so that decimals can be typed.
        ' A comma is rejected.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub
 
    Private Sub LColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LColor.Click
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Origin stores the colour as three zero-padded parts. For example, R=5, G=128, B=255
            ' becomes "005; 128; 255".
            Origin = Format(ColorDialog1.Color.R, "000") & "; " & Format(ColorDialog1.Color.G, "000") & "; " & Format(ColorDialog1.Color.B, "000")

            LColor.BackColor = Color.FromArgb(ColorDialog1.Color.R, ColorDialog1.Color.G, CInt(Format(ColorDialog1.Color.B, "")))
        End If
    End Sub

    Private Sub FillDataSetAndView()
        On Error Resume Next
        Dim NumGD As Integer
        NumGD = 0
        If NumRec <> 0 Then
            ' Sorting is switched off so that the list keeps the query order (by Code). A list
            ' index then matches the row index used for NumGD.
            Id_Number.Sorted = False
            ' When no search is stored, the default query is written into GSearch(1), so later
            ' reads of it see the same query.
            If GSearch(1) = "" Then GSearch(1) = "SELECT Number FROM Stock_A Where Number > 0 Order By Code"
            Read_To_DataSet(GSearch(1), "Stock_A", DS)
            For i As Integer = 0 To DS.Tables("Stock_A").Rows.Count - 1
                Id_Number.Items.Add(DS.Tables("Stock_A").Rows(i).Item("Number").ToString)
                ' NumGD stays 0 when NumRec is not found, so the first entry is selected. For
                ' example, Numbers 7, 3, 9 with NumRec 3 give NumGD = 1.
                If NumRec = DS.Tables("Stock_A").Rows(i).Item("Number").ToString Then NumGD = i
            Next
            ' The numbers now live in Id_Number, so the whole DataSet is emptied.
            DS.Clear()

            Id_Number.SelectedIndex = NumGD
        Else
            ' With no record number there is nothing to step through, so the navigation panel is
            ' hidden.
            FlowLayoutPanel1.Visible = False
        End If
    End Sub

    Private Sub ShowPosition()
        ' The position is shown 1-based. The example above reads "2  Of  3". With nothing
        ' selected, SelectedIndex is -1 and the number shown is 0.
        SFindText.Text = CInt(Id_Number.SelectedIndex) + 1 & "  Of  " & Id_Number.Items.Count
    End Sub

End Class
