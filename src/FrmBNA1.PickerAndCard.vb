' Moves stock items from the Stock_A table into this form: into the DG2 grid after the FrmBLA1
' picker closes, into an in-place editor over a grid cell, and onto the item card's controls. Each
' lookup goes through Read_To_DataSet into the shared DS dataset, and DS is cleared afterwards, so
' a caller must not expect DS to still hold rows. Grid rows get the item's code, name, measure,
' color, price kind, unit, a unit price from Get_UPrice and an amount rounded to Users_Digits;
' SumNumbers runs once the whole batch is in. Fill_Card resets the card and then loads the record
' whose Number is NumRec, or builds a new code when none is found.
Imports System.Data.OleDb
Partial Public Class FrmBNA1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens the item picker modally and writes the chosen items into DG2 from the current row
    ''' downward. It needs permission 11 from Users_CheckL. A Yes result (6) takes every Stock_A row
    ''' flagged SSelect = 'X', in Code order; an OK result (1) takes the rows selected in the
    ''' picker's grid. In both cases items whose Gather flag is set are not entered.
    ''' </summary>
    Private Sub Activation_FrmBL1(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        ' Any failing step, such as a missing current row or an unexpected column value, is
        ' skipped and the next line runs.
        On Error Resume Next
        Dim n As Integer
        Dim Filled As Boolean

        If Users_CheckL(11) = False Then
            Exit Sub
        End If

        Dim Frm As New FrmBLA1

        ' tCode, tName and tGroup are form-level fields set before the dialog is shown; Fill_Card
        ' also reads tGroup when it resets the card.
        tCode = ttCode
        tName = ttName
        tGroup = ""

        ' i is a form-level variable compared against DialogResult values: 6 is Yes and 1 is OK;
        ' any other result fills nothing.
        i = Frm.ShowDialog(Me)

        If i = 6 Then
            ' The Row argument is replaced by the grid's current row, so filling always starts
            ' where the cursor is.
            Row = DG2.CurrentRow.Index

            Call Read_To_DataSet("SELECT * FROM [Stock_A] Where [SSelect] = 'X' Order By [Code]", "Stock_A", DS)

            ' n runs from 1, so each row is read at index n - 1.
            For n = 1 To DS.Tables("Stock_A").Rows.Count

                ' Gather comes back as text and is compared as a Boolean; items with it set are
                ' passed over without using a grid row.
                If DS.Tables("Stock_A").Rows(n - 1).Item("Gather").ToString = False Then
                    ' A new row is inserted below only before a later item is filled, so the last
                    ' item fills the current row and no blank row is left.
                    If Filled Then
                        Row = Row + 1
                        DG2.Rows.Insert(Row)

                        DG2.CurrentCell = DG2.Rows(Row).Cells(DG2.CurrentCell.ColumnIndex)
                    End If
                    Filled = True
                    DG2.Item(0, Row).Value = DS.Tables("Stock_A").Rows(n - 1).Item("Code").ToString
                    DG2.Item(1, Row).Value = DS.Tables("Stock_A").Rows(n - 1).Item("NameA").ToString
                    DG2.Item(2, Row).Value = DS.Tables("Stock_A").Rows(n - 1).Item("Mensure").ToString
                    DG2.Item(3, Row).Value = DS.Tables("Stock_A").Rows(n - 1).Item("Color").ToString
                    DG2.Item(4, Row).Value = DS.Tables("Stock_A").Rows(n - 1).Item("NoTK").ToString

                    ' DefType chooses which of the item's two units goes into column 6: Type1 when
                    ' it is true, Type2 otherwise.
                    If DS.Tables("Stock_A").Rows(n - 1).Item("DefType").ToString = True Then
                        DG2.Item(6, Row).Value = DS.Tables("Stock_A").Rows(n - 1).Item("Type1").ToString
                    Else
                        DG2.Item(6, Row).Value = DS.Tables("Stock_A").Rows(n - 1).Item("Type2").ToString
                    End If

                    ' The unit price is looked up from the code in column 0, the unit in column 6,
                    ' the price kind in column 4, LSolM.Text and SMoney.Text.
                    DG2.Item(7, Row).Value = Get_UPrice(DG2.Item(0, Row).Value, "", DG2.Item(6, Row).Value, DG2.Item(4, Row).Value, LSolM.Text, SMoney.Text, True)

                    ' Column 5 is not written here, so the amount is whatever quantity that cell
                    ' already holds times the unit price; a quantity of 3 at 2.5 with Users_Digits
                    ' of 2 gives 7.5.
                    DG2.Item(8, Row).Value = Math.Round(Val(DG2.Item(5, Row).Value) * Val(DG2.Item(7, Row).Value), Users_Digits)
                End If

                ' Lets the window repaint and handle input between rows of a long batch.
                System.Windows.Forms.Application.DoEvents()
            Next
            ' Empties the shared dataset before SumNumbers totals the grid.
            DS.Clear()

            '----------------------------------------------------------
            Call SumNumbers()
        ElseIf i = 1 Then
            Dim W As DataGridViewRow
            ' i is reused from here on as a count of picker rows processed.
            i = 0
            Row = DG2.CurrentRow.Index

            For Each W In Frm.DG.SelectedRows
                ' Each selected picker row gives an item Number in its first column, and Val turns
                ' that text into the number used in the query.
                Call Read_To_DataSet("SELECT * FROM [Stock_A] Where [Number] = " & Val(Frm.DG.Item(0, W.Index).Value), "Stock_A", DS)

                ' The count rises before the lookup is checked, so a number that finds no item
                ' still advances it.
                i = i + 1
                If DS.Tables("Stock_A").Rows.Count > 0 Then

                    If DS.Tables("Stock_A").Rows(0).Item("Gather").ToString = False Then
                        DG2.Item(0, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                        DG2.Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                        DG2.Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                        DG2.Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
                        DG2.Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString

                        If DS.Tables("Stock_A").Rows(0).Item("DefType").ToString = True Then
                            DG2.Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                        Else
                            DG2.Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                        End If

                        DG2.Item(7, Row).Value = Get_UPrice(DG2.Item(0, Row).Value, "", DG2.Item(6, Row).Value, DG2.Item(4, Row).Value, LSolM.Text, SMoney.Text, True)

                        DG2.Item(8, Row).Value = Math.Round(Val(DG2.Item(5, Row).Value) * Val(DG2.Item(7, Row).Value), Users_Digits)

                        ' A row is inserted only while more selected items follow, so the last
                        ' item leaves no blank row; a Gather item leaves Row where it is, and the
                        ' next item fills that same row.
                        If i < Frm.DG.SelectedRows.Count Then
                            Row = Row + 1
                            DG2.Rows.Insert(Row)

                            DG2.CurrentCell = DG2.Rows(Row).Cells(DG2.CurrentCell.ColumnIndex)
                        End If
                    End If

                    System.Windows.Forms.Application.DoEvents()
                End If

                ' DS is emptied after every lookup, so no row from this item is left in it when
                ' the next query runs.
                DS.Clear()
            Next

            '----------------------------------------------------------
            Call SumNumbers()
        End If
        ' Reached for every dialog result, Cancel included, so the picker is always released here.
        Frm.Dispose()
    End Sub
    ' True only while DG2_KeyDown passes F2, whose key code 113 is also the character q.
    Private bF2Edit As Boolean = False
    ''' <summary>
    ''' Opens the in-place editor for DG2 cell (Col, Row) in answer to a key. Columns 4 and 6 use
    ''' the ACombo2 combo, filled by Read_TSale for column 4 or by Read_Type with the item code from
    ''' column 0 for column 6; every other column uses the Text2 box. Activation_Item is called with
    ''' 1 before the combo is used and with 2 before the text box.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next

        ' Enter (13) and Escape (27) never open an editor. F2 (code 113 with bF2Edit set) opens
        ' the editor with the cell's current value; any other character, a typed q too, opens it
        ' empty and types that character in.
        If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
            If Asc(KeyCode) = 113 And bF2Edit Then

                If Col = 4 Then
                    Call Read_TSale(ACombo2)
                    Call Activation_Item(1)
                    ACombo2.Text = DG2.Item(Col, Row).Value
                ElseIf Col = 6 Then
                    Call Read_Type(ACombo2, DG2.Item(0, Row).Value)
                    Call Activation_Item(1)
                    ACombo2.Text = DG2.Item(Col, Row).Value
                Else
                    Call Activation_Item(2)
                    Text2.Text = DG2.Item(Col, Row).Value
                End If
                ' Puts the caret after the existing value so that typing extends it.
                System.Windows.Forms.SendKeys.Send("{End}")
            Else
                If Col = 4 Then
                    Call Read_TSale(ACombo2)
                    Call Activation_Item(1)
                    ACombo2.Text = ""
                    ' The key that started editing is passed on to the emptied combo so it is not
                    ' lost; SendKeys_Text turns the character into the text handed to SendKeys.
                    System.Windows.Forms.SendKeys.Send(SendKeys_Text(KeyCode))
                ElseIf Col = 6 Then
                    Call Read_Type(ACombo2, DG2.Item(0, Row).Value)
                    Call Activation_Item(1)
                    ACombo2.Text = ""
                    System.Windows.Forms.SendKeys.Send(SendKeys_Text(KeyCode))
                Else
                    Call Activation_Item(2)
                    Text2.Text = ""
                    System.Windows.Forms.SendKeys.Send(SendKeys_Text(KeyCode))
                    ' For the text box, End follows the typed character so the caret stays at the
                    ' end.
                    System.Windows.Forms.SendKeys.Send("{End}")
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Lists the item's two units in TypeG1 and selects its default unit. It has no error handler
    ''' and reads row 0 of Stock_A in DS1 directly, so DS1 must already hold the item; an empty
    ''' table raises an error to the caller.
    ''' </summary>
    Private Sub Read_TypeG1()
        TypeG1.Items.Clear()
        TypeG1.Items.Add(DS1.Tables("Stock_A").Rows(0).Item("Type1").ToString)
        TypeG1.Items.Add(DS1.Tables("Stock_A").Rows(0).Item("Type2").ToString)
        
        If DS1.Tables("Stock_A").Rows(0).Item("DefType").ToString = True Then
            TypeG1.Text = DS1.Tables("Stock_A").Rows(0).Item("Type1").ToString
        Else
            TypeG1.Text = DS1.Tables("Stock_A").Rows(0).Item("Type2").ToString
        End If
    End Sub
    ''' <summary>
    ''' Offers the two unit names as they currently stand in the card's Type1 and Type2 boxes, so
    ''' unsaved edits show up here.
    ''' </summary>
    Private Sub Read_TypeG2()
        TypeG2.Items.Clear()
        TypeG2.Items.Add(Type1.Text)
        TypeG2.Items.Add(Type2.Text)
    End Sub
    ''' <summary>
    ''' Puts item NumRec on the card. With MR true, the card-wide fields are first reset to new-item
    ''' defaults: group from tGroup, VAT 0, NumType 1 and the first unit marked as default. In every
    ''' case the serials, prices, limits, balances, group fields and L-prefixed values are blanked
    ''' or zeroed before Stock_A is read, so those fields do not keep the previous item's values
    ''' when no record is found.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        On Error Resume Next
        If MR = True Then
            NameA.Text = ""
            NameE.Text = ""
            Quality.Text = ""
            SGroup.Text = tGroup
            Mensure.Text = ""
            VAT.Text = 0
            NoPec.Text = "مخزنية"
            NoTK.Text = "آخر سعر تكلفة"
            DefType1.Checked = True
            DefType1.Checked = True
            SMoney.Text = Users_Money

            NumLow.Text = 0
            Origin = ""
            NumHigh.Text = 0
            NH.Text = 0

            NumType.Text = 1
            Type1.Text = "قطعة"
            Type2.Text = ""
            SColor.Text = "A"
        End If

        Serial1.Text = ""
        Serial2.Text = ""
        GNum.Checked = False

        ' Note
        Note.Text = ""

        ' ”·⁄… „Â œÌ…..,
        Gift.Text = 0

        ' ≈”ÿ—
        Style.Checked = False

        ' „Ã„Ê⁄…
        CodeG.Text = ""
        ' The group fields are cleared here and refilled below only when the record exists.
        TypeG1.Text = ""
        NameG.Text = ""
        NumT.Text = 0
        TypeG2.Text = ""
        Gather.Checked = False

        'Â«‘Ì —“ Ì«  «·»Ì⁄
        Sale01.Text = 0
        Sale02.Text = 0
        Sale03.Text = 0
        Sale04.Text = 0
        Sale05.Text = 0
        Sale06.Text = 0

        Sale11.Text = 0
        Sale12.Text = 0
        Sale13.Text = 0
        Sale14.Text = 0
        Sale15.Text = 0
        Sale16.Text = 0

        ' Â«‘Ì —“ Ì«  «·‘—«¡
        Pur01.Text = 0
        Pur02.Text = 0
        Pur03.Text = 0
        Pur04.Text = 0
        Pur05.Text = 0
        Pur06.Text = 0

        Pur11.Text = 0
        Pur12.Text = 0
        Pur13.Text = 0
        Pur14.Text = 0
        Pur15.Text = 0
        Pur16.Text = 0

        'ÕœÊœ «·»Ì⁄
        LSale1.Text = 0
        OSale1.Text = 0
        WSale1.Text = 0
        ASale1.Text = 0

        LSale2.Text = 0
        OSale2.Text = 0
        WSale2.Text = 0
        ASale2.Text = 0

        'ÕœÊœ «·‘—«¡
        FNum1.Text = 0
        PurF11.Text = 0
        PurF12.Text = 0

        FNum2.Text = 0
        PurF21.Text = 0
        PurF22.Text = 0

        'Õ”«»« 
        NumG = 0
        LPurF12 = 0 ' «Œ— ”⁄— „‘ —Ì
        '------------
        Label79.Text = "الوحدة (1)"
        Label80.Text = "الوحدة (2)"
        NumIn1.Text = 0
        NumIn2.Text = 0

        NumOut1.Text = 0
        NumOut2.Text = 0

        NumNow1.Text = 0
        NumNow2.Text = 0


        'Rased1
        Rased1.Text = 0
        Rased2.Text = 0

        ' The L-prefixed fields keep copies of values read from the record; for a new item they
        ' stay blank or zero.
        LMensure = ""
        SolRet.Text = "ربح المادة"

        LCode = ""
        LNameA = ""
        LGroup = ""
        LType1 = ""
        LType2 = ""
        LRased1 = 0
        LPurF22 = 0

        ' Clearing the picture first means that an item without a picture, or one whose file fails
        ' to load, shows none instead of the previous item's.
        Picx1.ImageLocation = ""
        Picx1.Refresh()

        '----------------------------------------
        Call Read_To_DataSet("SELECT * FROM [Stock_A] Where [Number] = " & NumRec, "Stock_A", DS)

        ' A found record fills the card; when none is found the card is set up as a new item.
        If DS.Tables("Stock_A").Rows.Count > 0 Then
            LCode = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
            LNameA = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
            LGroup = DS.Tables("Stock_A").Rows(0).Item("SGroup").ToString
            LType1 = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
            LType2 = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString

            LRased1 = DS.Tables("Stock_A").Rows(0).Item("Rased1").ToString
            LPurF12 = DS.Tables("Stock_A").Rows(0).Item("PurF12").ToString
            LPurF22 = DS.Tables("Stock_A").Rows(0).Item("PurF22").ToString

            LMensure = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
            Origin = DS.Tables("Stock_A").Rows(0).Item("Origin").ToString

            Maker.Text = DS.Tables("Stock_A").Rows(0).Item("Maker").ToString

            SCode.Text = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
            NameA.Text = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
            NameE.Text = DS.Tables("Stock_A").Rows(0).Item("NameE").ToString
            Quality.Text = DS.Tables("Stock_A").Rows(0).Item("Quality").ToString
            SGroup.Text = DS.Tables("Stock_A").Rows(0).Item("SGroup").ToString
            Source.Text = DS.Tables("Stock_A").Rows(0).Item("Source").ToString
            Mensure.Text = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
            SColor.Text = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
            NoPec.Text = DS.Tables("Stock_A").Rows(0).Item("NoPec").ToString
            NoTK.Text = DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString
            SMoney.Text = DS.Tables("Stock_A").Rows(0).Item("Money").ToString
            LRMoney.Text = DS.Tables("Stock_A").Rows(0).Item("RMoney").ToString

            NumLow.Text = DS.Tables("Stock_A").Rows(0).Item("NumLow").ToString
            NumHigh.Text = DS.Tables("Stock_A").Rows(0).Item("NumHigh").ToString
            NH.Text = DS.Tables("Stock_A").Rows(0).Item("NH").ToString
            VAT.Text = DS.Tables("Stock_A").Rows(0).Item("VAT").ToString

            ' Note
            Note.Text = DS.Tables("Stock_A").Rows(0).Item("Note").ToString

            ' «·ÊÕœ« 
            Type1.Text = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
            Serial1.Text = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString

            Type2.Text = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
            Serial2.Text = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
            NumType.Text = DS.Tables("Stock_A").Rows(0).Item("NumType").ToString

            DefType1.Checked = DS.Tables("Stock_A").Rows(0).Item("DefType").ToString

            ' ”·⁄… „Â œÌ…..,
            Gift.Text = DS.Tables("Stock_A").Rows(0).Item("Gift").ToString

            ' „Ã„Ê⁄…
            NumG = DS.Tables("Stock_A").Rows(0).Item("NumG").ToString

            CodeG.Text = DS.Tables("Stock_A").Rows(0).Item("CodeG").ToString
            TypeG1.Text = DS.Tables("Stock_A").Rows(0).Item("TypeG1").ToString
            TypeG2.Text = DS.Tables("Stock_A").Rows(0).Item("TypeG2").ToString
            NumT.Text = DS.Tables("Stock_A").Rows(0).Item("NumT").ToString

            Gather.Checked = DS.Tables("Stock_A").Rows(0).Item("Gather").ToString

            'Â«‘Ì —“ Ì«  «·»Ì⁄
            Sale01.Text = DS.Tables("Stock_A").Rows(0).Item("Sale01").ToString
            Sale02.Text = DS.Tables("Stock_A").Rows(0).Item("Sale02").ToString
            Sale03.Text = DS.Tables("Stock_A").Rows(0).Item("Sale03").ToString
            Sale04.Text = DS.Tables("Stock_A").Rows(0).Item("Sale04").ToString
            Sale05.Text = DS.Tables("Stock_A").Rows(0).Item("Sale05").ToString
            Sale06.Text = DS.Tables("Stock_A").Rows(0).Item("Sale06").ToString

            Sale11.Text = DS.Tables("Stock_A").Rows(0).Item("Sale11").ToString
            Sale12.Text = DS.Tables("Stock_A").Rows(0).Item("Sale12").ToString
            Sale13.Text = DS.Tables("Stock_A").Rows(0).Item("Sale13").ToString
            Sale14.Text = DS.Tables("Stock_A").Rows(0).Item("Sale14").ToString
            Sale15.Text = DS.Tables("Stock_A").Rows(0).Item("Sale15").ToString
            Sale16.Text = DS.Tables("Stock_A").Rows(0).Item("Sale16").ToString
            ' Â«‘Ì —“ Ì«  «·‘—«¡
            Pur01.Text = DS.Tables("Stock_A").Rows(0).Item("Pur01").ToString
            Pur02.Text = DS.Tables("Stock_A").Rows(0).Item("Pur02").ToString
            Pur03.Text = DS.Tables("Stock_A").Rows(0).Item("Pur03").ToString
            Pur04.Text = DS.Tables("Stock_A").Rows(0).Item("Pur04").ToString
            Pur05.Text = DS.Tables("Stock_A").Rows(0).Item("Pur05").ToString
            Pur06.Text = DS.Tables("Stock_A").Rows(0).Item("Pur06").ToString

            Pur11.Text = DS.Tables("Stock_A").Rows(0).Item("Pur11").ToString
            Pur12.Text = DS.Tables("Stock_A").Rows(0).Item("Pur12").ToString
            Pur13.Text = DS.Tables("Stock_A").Rows(0).Item("Pur13").ToString
            Pur14.Text = DS.Tables("Stock_A").Rows(0).Item("Pur14").ToString
            Pur15.Text = DS.Tables("Stock_A").Rows(0).Item("Pur15").ToString
            Pur16.Text = DS.Tables("Stock_A").Rows(0).Item("Pur16").ToString

            'ÕœÊœ «·»Ì⁄
            LSale1.Text = DS.Tables("Stock_A").Rows(0).Item("LSale1").ToString
            ASale1.Text = DS.Tables("Stock_A").Rows(0).Item("ASale1").ToString
            WSale1.Text = DS.Tables("Stock_A").Rows(0).Item("WSale1").ToString
            OSale1.Text = DS.Tables("Stock_A").Rows(0).Item("OSale1").ToString

            LSale2.Text = DS.Tables("Stock_A").Rows(0).Item("LSale2").ToString
            ASale2.Text = DS.Tables("Stock_A").Rows(0).Item("ASale2").ToString
            WSale2.Text = DS.Tables("Stock_A").Rows(0).Item("WSale2").ToString
            OSale2.Text = DS.Tables("Stock_A").Rows(0).Item("OSale2").ToString

            'ÕœÊœ «·‘—«¡
            PurF11.Text = DS.Tables("Stock_A").Rows(0).Item("PurF11").ToString
            PurF12.Text = DS.Tables("Stock_A").Rows(0).Item("PurF12").ToString
            PurF21.Text = DS.Tables("Stock_A").Rows(0).Item("PurF21").ToString
            PurF22.Text = DS.Tables("Stock_A").Rows(0).Item("PurF22").ToString

            'Rased1
            Rased1.Text = DS.Tables("Stock_A").Rows(0).Item("Rased1").ToString
            Rased2.Text = DS.Tables("Stock_A").Rows(0).Item("Rased2").ToString

            FileName = DS.Tables("Stock_A").Rows(0).Item("FileName").ToString


            ' Style counts as set whenever its column holds any text at all.
            If DS.Tables("Stock_A").Rows(0).Item("Style").ToString = "" Then
                Style.Checked = False
            Else
                Style.Checked = True
            End If

            ' GNum is checked only when the stored value equals -1.
            If DS.Tables("Stock_A").Rows(0).Item("GNum").ToString = -1 Then
                GNum.Checked = True
            Else
                GNum.Checked = False
            End If

            SolRet.Text = "ربح المادة : " & DS.Tables("Stock_A").Rows(0).Item("SolRet").ToString

            ' The title shows the user who last saved the item and the LastDate, formatted with
            ' R_Date; if CDate cannot convert LastDate, the statement is skipped and the title
            ' keeps its previous text.
            Me.Text = "بطاقة مادة /  " & DS.Tables("Stock_A").Rows(0).Item("UserName").ToString & " - " & Format(CDate(DS.Tables("Stock_A").Rows(0).Item("LastDate").ToString), R_Date)

            ' The picture path is Users_Text04 followed by the stored FileName; a load that fails
            ' is skipped under On Error Resume Next.
            Picx1.Load(Users_Text04 & FileName)
        Else
            Me.Text = "بطاقة مادة /  " & Users_UserName & " - جديد"
            ' A new code is built from the group, measure and NoPec currently on the card.
            SCode.Text = Read_SCode(SGroup.Text, Mensure.Text, "", NoPec.Text, True, "Stock_A")
        End If

        ' Origin holds a color as three three-digit numbers at fixed places, with ';' at positions
        ' 3 and 8 and the characters at 4 and 9 ignored: "255; 128; 064" gives red 255, green 128
        ' and blue 64. Any other length gives white, while a 13-character value without both
        ' separators leaves the color unchanged.
        If Origin.Length = 13 Then
            If Origin.Substring(3, 1) = ";" And Origin.Substring(8, 1) = ";" Then
                Dim un3 As Int32
                Dim un5 As Int32
                Dim un10 As Int32

                un3 = Origin.Substring(0, 3)
                un5 = Origin.Substring(5, 3)
                un10 = Origin.Substring(10, 3)

                ' A number above 255 makes FromArgb fail, and the color then stays as it was.
                LColor.BackColor = Color.FromArgb(un3, un5, un10)
            End If
        Else
            LColor.BackColor = Color.White
        End If
        '----------------------------------------
        DS.Clear()

        ' These three calls run after DS has been cleared, once the card holds the item.
        Majed()
        Ref(1)
        Ref(2)
    End Sub
End Class
