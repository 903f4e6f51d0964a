' Fills the DG2 item grid from a product picker dialog. It also opens a combo or text editor over
' a grid cell when a key is pressed, and loads one Stock_A row into the product card's controls.
' Activation_FrmBL1 reads the chosen products from Stock_A and writes each one into consecutive
' DG2 rows, inserting rows as needed, then calls SumNumbers. pEditGrid relies on the caller
' setting bF2Edit so that F2 can be told apart from a typed q. Fill_Card clears the card, can
' reset the item defaults, then fills it from the row whose Number is NumRec and finishes with
' Majed and Ref. All three methods that query Stock_A share the dataset DS and clear it after use.
Partial Public Class FrmBNE1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs only when Users_CheckL(11) is True. The Row argument is ignored because both branches
    ''' restart from DG2's current row. Under On Error Resume Next a failing statement, such as
    ''' reading CurrentRow when there is none, is skipped and the rest still runs.
    ''' </summary>
    Private Sub Activation_FrmBL1(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(11) = False Then Exit Sub

        Dim tRow As DataGridViewRow
        Dim J As Integer
        Dim Filled As Boolean
        Dim FrmBL1 As New FrmBLE1
        ' tCode and tName are set before the picker opens, and tGroup is always blanked here.
        tCode = ttCode
        tName = ttName
        tGroup = ""
        I = FrmBL1.ShowDialog(Me)
        If I = 6 Then
            Row = DG2.CurrentRow.Index
            ' Loads every Stock_A row whose SSelect is 'X', ordered by Code. Rows whose Gather is
            ' True are skipped below and take no grid row.
            Read_To_DataSet("SELECT * FROM [Stock_A] Where [SSelect] = 'X' Order By [Code]", "Stock_A", DS)
            For J = 1 To DS.Tables("Stock_A").Rows.Count
                ' Gather's text is compared with a Boolean, so the text 'False' passes and 'True'
                ' is skipped.
                If DS.Tables("Stock_A").Rows(J - 1).Item("Gather").ToString = False Then
                    ' A new row is inserted below only before a later item is filled, so the last
                    ' item does not leave a trailing insert.
                    If Filled Then
                        Row += 1
                        DG2.Rows.Insert(Row)
                        ' The current cell moves to the new row in the same column, so this
                        ' pass and later edits follow the inserted row.
                        DG2.CurrentCell = DG2.Rows(Row).Cells(DG2.CurrentCell.ColumnIndex)
                    End If
                    Filled = True
                    DG2.Item(0, Row).Value = DS.Tables("Stock_A").Rows(J - 1).Item("Code").ToString
                    DG2.Item(1, Row).Value = DS.Tables("Stock_A").Rows(J - 1).Item("NameA").ToString
                    DG2.Item(2, Row).Value = DS.Tables("Stock_A").Rows(J - 1).Item("Mensure").ToString
                    DG2.Item(3, Row).Value = DS.Tables("Stock_A").Rows(J - 1).Item("Color").ToString
                    ' Column 4 takes NoTKE, and column 6 takes the default unit: Type1 when
                    ' DefType is True, otherwise Type2.
                    DG2.Item(4, Row).Value = DS.Tables("Stock_A").Rows(J - 1).Item("NoTKE").ToString
                    If DS.Tables("Stock_A").Rows(J - 1).Item("DefType").ToString = True Then
                        DG2.Item(6, Row).Value = DS.Tables("Stock_A").Rows(J - 1).Item("Type1").ToString
                    Else
                        DG2.Item(6, Row).Value = DS.Tables("Stock_A").Rows(J - 1).Item("Type2").ToString
                    End If
                    ' The unit price comes from Get_UPrice, using the item code, the chosen unit
                    ' in column 6, column 4 and the form's LSolM and SMoney texts.
                    DG2.Item(7, Row).Value = Get_UPrice(DG2.Item(0, Row).Value, "", DG2.Item(6, Row).Value, DG2.Item(4, Row).Value, LSolM.Text, SMoney.Text, True)
                    ' Column 8 is column 5 times column 7, rounded to Users_Digits places. For
                    ' example, 3 × 2.456 with 2 digits gives 7.37. Val turns an empty column 5 in
                    ' a freshly inserted row into 0, so that row's total is 0.
                    DG2.Item(8, Row).Value = Math.Round(Val(DG2.Item(5, Row).Value) * Val(DG2.Item(7, Row).Value), Users_Digits)
                End If
                ' Lets the form repaint and process messages between items, so a long list does
                ' not freeze the window.
                Application.DoEvents()
            Next

            ' DS is emptied once after the loop, so the flagged rows are not left in it for the
            ' next read.
            DS.Clear()
            SumNumbers()
        ElseIf I = 1 Then
            I = 0
            Row = DG2.CurrentRow.Index
            For Each tRow In FrmBL1.DG.SelectedRows
                ' Each selected picker row supplies the Number in its column 0, and that single
                ' Stock_A row is read.
                Read_To_DataSet("SELECT * FROM [Stock_A] Where [Number] = " & FrmBL1.DG(0, tRow.Index).Value, "Stock_A", DS)
                I += 1
                If DS.Tables("Stock_A").Rows.Count > 0 Then
                    If DS.Tables("Stock_A").Rows(0).Item("Gather").ToString = False Then
                        DG2.Item(0, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                        DG2.Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                        DG2.Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                        DG2.Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
                        DG2.Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NoTKE").ToString
                        If DS.Tables("Stock_A").Rows(0).Item("DefType").ToString = True Then
                            DG2.Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                        Else
                            DG2.Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                        End If
                        DG2.Item(7, Row).Value = Get_UPrice(DG2.Item(0, Row).Value, "", DG2.Item(6, Row).Value, DG2.Item(4, Row).Value, LSolM.Text, SMoney.Text, True)
                        DG2.Item(8, Row).Value = Math.Round(Val(DG2.Item(5, Row).Value) * Val(DG2.Item(7, Row).Value), Users_Digits)
                        ' A row is inserted below only while more selected rows remain. For
                        ' example, with 3 selected items all filled, inserts happen after the
                        ' first and second items but not after the third.
                        If I < FrmBL1.DG.SelectedRows.Count Then
                            Row += 1
                            DG2.Rows.Insert(Row)
                            DG2.CurrentCell = DG2.Rows(Row).Cells(DG2.CurrentCell.ColumnIndex)
                        End If
                    End If
                    Application.DoEvents()
                End If
                ' Clearing DS for each item empties its tables, so Rows(0) on the next pass cannot
                ' be this item's row.
                DS.Clear()
            Next
            SumNumbers()
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
        ' after its DG selection has been read.
        FrmBL1.Dispose()
    End Sub

    ' True only while DG2_KeyDown passes F2, whose key code 113 is also the character q.
    Private bF2Edit As Boolean = False
    ''' <summary>
    ''' Enter (13) and Escape (27) open no editor. Col picks the editor: column 4 uses ACombo2
    ''' filled by Read_TSale, column 6 uses ACombo2 filled by Read_Type for the item code in column
    ''' 0, and every other column uses Text2.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next

        If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
            ' F2 (code 113 with bF2Edit set) opens the editor with the cell's current value and
            ' puts the caret at the end. Any other key, a typed q too, opens it empty and replays
            ' that key into it.
            If Asc(KeyCode) = 113 And bF2Edit Then
                If Col = 4 Then
                    Read_TSale(ACombo2)
                    Activation_Item(1)
                    ACombo2.Text = DG2.Item(Col, Row).Value
                ElseIf Col = 6 Then
                    Read_Type(ACombo2, DG2.Item(0, Row).Value)
                    Activation_Item(1)
                    ACombo2.Text = DG2.Item(Col, Row).Value
                Else
                    Activation_Item(2)
                    Text2.Text = DG2.Item(Col, Row).Value
                End If
                ' SendKeys queues {End} to the focused control, so the caret lands at the end of
                ' the copied value.
                SendKeys.Send("{End}")

            Else
                If Col = 4 Then
                    Read_TSale(ACombo2)
                    Activation_Item(1)
                    ' ACombo2 is blanked before the key is sent, so the key's text is not added to
                    ' the value left from an earlier cell.
                    ACombo2.Text = ""
                    SendKeys.Send(SendKeys_Text(KeyCode))

                ElseIf Col = 6 Then
                    Read_Type(ACombo2, DG2.Item(0, Row).Value)
                    Activation_Item(1)
                    ACombo2.Text = ""
                    SendKeys.Send(SendKeys_Text(KeyCode))

                Else
                    Activation_Item(2)
                    Text2.Text = ""

                    ' For the text box, {End} is queued after the key so the caret stays after the
                    ' typed character.
                    SendKeys.Send(SendKeys_Text(KeyCode))
                    SendKeys.Send("{End}")
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Expects DS1 to already hold a Stock_A table with at least one row. There is no On Error
    ''' here, so an empty table raises an error to the caller. Both units are listed, and the
    ''' default is picked by DefType: Type1 when it is True.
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
    ''' Lists the units currently shown in the Type1 and Type2 boxes, not those read from the
    ''' database.
    ''' </summary>
    Private Sub Read_TypeG2()
        TypeG2.Items.Clear()
        TypeG2.Items.Add(Type1.Text)
        TypeG2.Items.Add(Type2.Text)
    End Sub
    ''' <summary>
    ''' When MR is True, the item's descriptive fields are also reset to new-item defaults: unit
    ''' Piece, color A, money Users_Money and group tGroup. The serial, price, purchase, stock and
    ''' gift fields and the L copies are cleared on every call. Then the Stock_A row numbered
    ''' NumRec, if there is one, overwrites them.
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
            NoPecE.Text = "Stock"
            NoTKE.Text = "Last Cost Price"
            DefType1.Checked = True
            DefType1.Checked = True
            SMoney.Text = Users_Money
            NumLow.Text = 0
            Origin = ""
            NumHigh.Text = 0
            NH.Text = 0
            NumType.Text = 1
            Type1.Text = "Piece"
            Type2.Text = ""
            SColor.Text = "A"
        End If

        Serial1.Text = ""
        Serial2.Text = ""
        GNum.Checked = False
        Note.Text = ""
        Gift.Text = 0
        Style.Checked = False
        CodeG.Text = ""
        TypeG1.Text = ""
        NameG.Text = ""
        NumT.Text = 0
        TypeG2.Text = ""
        Gather.Checked = False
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
        LSale1.Text = 0
        OSale1.Text = 0
        WSale1.Text = 0
        ASale1.Text = 0
        LSale2.Text = 0
        OSale2.Text = 0
        WSale2.Text = 0
        ASale2.Text = 0
        FNum1.Text = 0
        PurF11.Text = 0
        PurF12.Text = 0
        FNum2.Text = 0
        PurF21.Text = 0
        PurF22.Text = 0

        NumG = 0
        LPurF12 = 0
        Label79.Text = "Type (1)"
        Label80.Text = "Type (2)"

        NumIn1.Text = 0
        NumIn2.Text = 0
        NumOut1.Text = 0
        NumOut2.Text = 0
        NumNow1.Text = 0
        NumNow2.Text = 0
        Rased1.Text = 0
        Rased2.Text = 0
        LMensure = ""
        SolRet.Text = "Product Profit"

        LCode = ""
        LNameA = ""
        LGroup = ""
        LType1 = ""
        LType2 = ""
        LRased1 = 0
        LPurF22 = 0

        ' The picture is cleared first, so a missing row or a failed load does not leave the
        ' previous item's image showing.
        Picx1.ImageLocation = ""
        Picx1.Refresh()

        ' NumRec is joined into the query as a number. When it matches no row, the card is treated
        ' as new.
        Read_To_DataSet("SELECT * FROM [Stock_A] Where [Number] = " & NumRec, "Stock_A", DS)
        If DS.Tables("Stock_A").Rows.Count > 0 Then

            ' The L fields keep copies of the loaded code, name, group, units, Rased1, PurF12,
            ' PurF22 and measure, separate from the editable controls.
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
            NoPecE.Text = DS.Tables("Stock_A").Rows(0).Item("NoPecE").ToString
            NoTKE.Text = DS.Tables("Stock_A").Rows(0).Item("NoTKE").ToString
            SMoney.Text = DS.Tables("Stock_A").Rows(0).Item("Money").ToString
            LRMoney.Text = DS.Tables("Stock_A").Rows(0).Item("RMoney").ToString
            NumLow.Text = DS.Tables("Stock_A").Rows(0).Item("NumLow").ToString
            NumHigh.Text = DS.Tables("Stock_A").Rows(0).Item("NumHigh").ToString
            NH.Text = DS.Tables("Stock_A").Rows(0).Item("NH").ToString
            VAT.Text = DS.Tables("Stock_A").Rows(0).Item("VAT").ToString
            Note.Text = DS.Tables("Stock_A").Rows(0).Item("Note").ToString
            Type1.Text = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
            Serial1.Text = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
            Type2.Text = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
            Serial2.Text = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
            NumType.Text = DS.Tables("Stock_A").Rows(0).Item("NumType").ToString
            ' The stored text 'True' or 'False' is converted to a Boolean when it is assigned to
            ' Checked; Gather below works the same way.
            DefType1.Checked = DS.Tables("Stock_A").Rows(0).Item("DefType").ToString
            Gift.Text = DS.Tables("Stock_A").Rows(0).Item("Gift").ToString
            NumG = DS.Tables("Stock_A").Rows(0).Item("NumG").ToString
            CodeG.Text = DS.Tables("Stock_A").Rows(0).Item("CodeG").ToString
            TypeG1.Text = DS.Tables("Stock_A").Rows(0).Item("TypeG1").ToString
            TypeG2.Text = DS.Tables("Stock_A").Rows(0).Item("TypeG2").ToString
            NumT.Text = DS.Tables("Stock_A").Rows(0).Item("NumT").ToString
            Gather.Checked = DS.Tables("Stock_A").Rows(0).Item("Gather").ToString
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
            LSale1.Text = DS.Tables("Stock_A").Rows(0).Item("LSale1").ToString
            ASale1.Text = DS.Tables("Stock_A").Rows(0).Item("ASale1").ToString
            WSale1.Text = DS.Tables("Stock_A").Rows(0).Item("WSale1").ToString
            OSale1.Text = DS.Tables("Stock_A").Rows(0).Item("OSale1").ToString
            LSale2.Text = DS.Tables("Stock_A").Rows(0).Item("LSale2").ToString
            ASale2.Text = DS.Tables("Stock_A").Rows(0).Item("ASale2").ToString
            WSale2.Text = DS.Tables("Stock_A").Rows(0).Item("WSale2").ToString
            OSale2.Text = DS.Tables("Stock_A").Rows(0).Item("OSale2").ToString
            PurF11.Text = DS.Tables("Stock_A").Rows(0).Item("PurF11").ToString
            PurF12.Text = DS.Tables("Stock_A").Rows(0).Item("PurF12").ToString
            PurF21.Text = DS.Tables("Stock_A").Rows(0).Item("PurF21").ToString
            PurF22.Text = DS.Tables("Stock_A").Rows(0).Item("PurF22").ToString
            Rased1.Text = DS.Tables("Stock_A").Rows(0).Item("Rased1").ToString
            Rased2.Text = DS.Tables("Stock_A").Rows(0).Item("Rased2").ToString
            FileName = DS.Tables("Stock_A").Rows(0).Item("FileName").ToString
            ' Style is checked whenever the stored Style text is not empty, whatever it contains.
            If DS.Tables("Stock_A").Rows(0).Item("Style").ToString = "" Then
                Style.Checked = False
            Else
                Style.Checked = True
            End If
            ' GNum is checked only when the stored value equals -1. Any other value unchecks it.
            If DS.Tables("Stock_A").Rows(0).Item("GNum").ToString = -1 Then
                GNum.Checked = True
            Else
                GNum.Checked = False
            End If
            SolRet.Text = "Product Profit : " & DS.Tables("Stock_A").Rows(0).Item("SolRet").ToString
            ' The title shows the last user and LastDate formatted with R_Date. Under On Error, a
            ' LastDate that CDate cannot read skips this statement and leaves the title unchanged.
            Text = "Product Card /  " & DS.Tables("Stock_A").Rows(0).Item("UserName").ToString & " - " & Format(CDate(DS.Tables("Stock_A").Rows(0).Item("LastDate").ToString), R_Date)
            ' The image path is Users_Text04 followed by FileName. A load that fails is skipped,
            ' and Picx1 stays blank.
            Picx1.Load(Users_Text04 & FileName)
        Else
            Me.Text = "Product Card /  " & Users_UserName & " - New"
            ' For a new card, SCode comes from Read_SCode using the group, measure and NoPecE now
            ' shown. These are the MR defaults, or, when MR is False, whatever the card already
            ' held.
            SCode.Text = Read_SCode(SGroup.Text, Mensure.Text, "", NoPecE.Text, True, "Stock_A")
        End If

        ' Origin is read as a color only when it has 13 characters with ';' at positions 3 and 8.
        ' The three-digit parts at 0, 5 and 10 become red, green and blue, so '255; 128; 064'
        ' gives (255,128,64). A 13-character value without those separators leaves LColor
        ' unchanged, and any other length gives white. When MR is False and no row is found,
        ' Origin keeps its earlier value.
        If Origin.Length = 13 Then
            If Origin.Substring(3, 1) = ";" And Origin.Substring(8, 1) = ";" Then
                LColor.BackColor = Color.FromArgb(Origin.Substring(0, 3), Origin.Substring(5, 3), Origin.Substring(10, 3))
            End If
        Else
            LColor.BackColor = Color.White
        End If
        ' DS is emptied before Majed and Ref(1) and Ref(2) run.
        DS.Clear()
        Majed()
        Ref(1)
        Ref(2)
    End Sub

End Class
