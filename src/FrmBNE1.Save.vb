' Saves the product shown on this form into the Stock_A table and carries a changed code, name,
' unit, group or type over into the other stock tables that refer to the product. S_Save validates
' the form fields and takes the network flag with Open_Net. It then checks for duplicates, writes
' the main row and rebuilds the product's Stock_C component rows from the DG2 grid. It releases
' the flag with Close_Net on both the normal and the error path. The L-prefixed fields hold the
' values from the last save and drive both the rename cascade and the Rased1 recalculation, so
' they are refreshed only after a successful write; the button handlers pass the current product
' to other forms, and SqlText escapes every text value placed in the SQL strings.
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
Imports Microsoft.VisualBasic.Compatibility
Partial Public Class FrmBNE1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each path that refuses to save sets Ok to False, so the caller can tell a failed save from a
    ''' good one; the writing path needs Ok to be True already and leaves it unchanged.
    ''' </summary>
    Private Sub S_Save()
        ' On Error GoTo sends any failing statement to S_Save_Err, which stops the save. For
        ' example, a group with no Stock_W row makes Rows(0) fail, so the record is not saved
        ' with a blank Place.
        On Error GoTo S_Save_Err

        ' True when code, name, unit, group, first type or second type differs from its last saved
        ' value; it gates the rename cascade into the other tables.
        Dim DA_S As Boolean
        ' Stored as GNum: -1 when GNum is checked, otherwise 0.
        Dim NumS As Integer = 0
        Dim Stype As String = ""

        Dim SStr As String

        Dim i As Integer

        ' A blank code is filled with one generated by Read_SCode for the current group, so an
        ' empty code never stops the save.
        If SCode.Text.Trim = "" Then SCode.Text = Read_SCode(SGroup.Text, "", "", "", True, "Stock_A")

        ' The checks run in this order and stop at the first failure, focusing the control to
        ' correct; none of these exits touches the database.
        If NameA.Text.Trim = "" Then
            MsgBox("Type the product name !", MsgBoxStyle.Exclamation, STitle)
            NameA.Focus()
            Ok = False
            Exit Sub
        ElseIf SGroup.Text.Trim = "" Then
            MsgBox("Type the group name !", MsgBoxStyle.Exclamation, STitle)
            SGroup.Focus()
            Ok = False
            Exit Sub
        ElseIf SMoney.Text = "" Then
            MsgBox("Type the currency name !", MsgBoxStyle.Exclamation, STitle)
            SMoney.Focus()
            Ok = False
            Exit Sub
        ElseIf NumG = 0 And Val(Gift.Text) <> 0 Then
            MsgBox("Type the gift product code !", MsgBoxStyle.Exclamation, STitle)
            CodeG.Focus()
            Ok = False
            Exit Sub
        ElseIf Type1.Text = Type2.Text Then
            MsgBox("You cannot save because first and second types are equal !", MsgBoxStyle.Exclamation, STitle)
            Type1.Focus()
            Ok = False
            Exit Sub
        ElseIf Serial1.Text <> "" And Serial2.Text <> "" Then
            If Serial1.Text = Serial2.Text Then
                MsgBox("You cannot save because first and second barcodes are equal !", MsgBoxStyle.Exclamation, STitle)
                Serial1.Focus()
                Ok = False
                Exit Sub
            End If
        End If
        ' The checks above leave without Close_Net, so the network flag is taken only here.
        Call Open_Net()
        ' The Else branch below reads a False Ok, Oky1 or Oky2 after this call as a duplicate
        ' code, first barcode or second barcode.
        Call Is_Older()
        If Ok = True And Oky1 = True And Oky2 = True Then
            ' The L fields hold the values of the last save; any difference means references in
            ' other tables must follow.
            If LCode <> SCode.Text Or LNameA <> NameA.Text Or LMensure <> Mensure.Text Or
            LGroup <> SGroup.Text Or LType1 <> Type1.Text Or LType2 <> Type2.Text Then
                DA_S = True
            Else
                DA_S = False
            End If
            ' Swaps the old price share of the two quantities for the new one. Example: LRased1
            ' 100, FNum1 2, LPurF12 5, PurF12 7, FNum2 0 gives 100 - 10 + 14 = 104, rounded to
            ' Users_Digits places.
            Rased1.Text = Math.Round(LRased1 - Val(FNum1.Text) * LPurF12 -
                                              Val(FNum2.Text) * LPurF22 +
                                              Val(FNum1.Text) * Val(PurF12.Text) +
                                              Val(FNum2.Text) * Val(PurF22.Text), Users_Digits)
            ' A new product first gets an empty Stock_A row, whose returned Number becomes NumRec,
            ' so the single UPDATE below serves new and existing records alike.
            If NumRec = 0 Then NumRec = Add_Rec_Empty(1, "Stock_A")
            If Style.Checked = True Then Stype = "X"
            If GNum.Checked = True Then NumS = -1 Else NumS = 0
            Dim STab As String = ""
            ' Place is taken from the UserName column of the group's Stock_W row.
            Call Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & SqlText(SGroup.Text) & "'", "Stock_W", DS)
            STab = DS.Tables("Stock_W").Rows(0).Item("UserName").ToString
            ' Empties the shared DS table once the value has been copied out.
            DS.Tables("Stock_W").Clear()
            ' Every text field passes through SqlText and every numeric field through Val, so
            ' blank or non-numeric entries are stored as 0. NoPec and NoTK hold the To_Arabic form
            ' of NoPecE and NoTKE, SP is always written False, and LastDate is today's date in the
            ' S_Date format.
            Call Data_UpDate("Stock_A", "[GNum] = " & NumS & ", " &
                                            "[Code] = '" & SqlText(SCode.Text) & "', " &
                                            "[NameA] = '" & SqlText(NameA.Text) & "', " &
                                            "[NameE] = '" & SqlText(NameE.Text) & "', " &
                                            "[Quality] = '" & SqlText(Quality.Text) & "', " &
                                            "[SGroup] = '" & SqlText(SGroup.Text) & "', " &
                                            "[Source] = '" & SqlText(Source.Text) & "', " &
                                            "[Mensure] = '" & SqlText(Mensure.Text) & "', " &
                                            "[Color] = '" & SqlText(SColor.Text) & "', " &
                                            "[Style] = '" & Stype & "', " &
                                            "[Place] = '" & SqlText(STab) & "', " &
                                            "[Origin] = '" & SqlText(Origin) & "', " &
                                            "[Maker] = '" & SqlText(Maker.Text) & "', " &
                                            "[NoPecE] = '" & SqlText(NoPecE.Text) & "', " &
                                            "[NoPec] = '" & SqlText(To_Arabic(NoPecE.Text)) & "', " &
                                            "[NoTKE] = '" & SqlText(NoTKE.Text) & "', " &
                                            "[NoTK] = '" & SqlText(To_Arabic(NoTKE.Text)) & "', " &
                                            "[Money] = '" & SqlText(SMoney.Text) & "', " &
                                            "[RMoney] = '" & SqlText(LRMoney.Text) & "', " &
                                            "[NumLow] = " & Val(NumLow.Text) & ", " &
                                            "[NumHigh] = " & Val(NumHigh.Text) & ", " &
                                            "[NH] = " & Val(NH.Text) & ", " &
                                            "[VAT] = " & Val(VAT.Text) & ", " &
                                            "[Note] = '" & SqlText(Note.Text) & "', " &
                                            "[FileName] = '" & SqlText(FileName) & "', " &
                                            "[Type1] = '" & SqlText(Type1.Text) & "', " &
                                            "[Serial1] = '" & SqlText(Serial1.Text) & "', " &
                                            "[Type2] = '" & SqlText(Type2.Text) & "', " &
                                            "[Serial2] = '" & SqlText(Serial2.Text) & "', " &
                                            "[DefType] = " & Change_To_String(DefType1.Checked) & ", " &
                                            "[NumType] = " & Val(NumType.Text) & ", " &
                                            "[Gift] = " & Val(Gift.Text) & ", " &
                                            "[NumG] = " & NumG & ", " &
                                            "[CodeG] = '" & SqlText(CodeG.Text) & "', " &
                                            "[TypeG1] = '" & SqlText(TypeG1.Text) & "', " &
                                            "[NumT] = " & Val(NumT.Text) & ", " &
                                            "[TypeG2] = '" & SqlText(TypeG2.Text) & "', " &
                                            "[Gather] = " & Change_To_String(Gather.Checked) & ", " &
                                            "[Sale01] = " & Val(Sale01.Text) & ", " &
                                            "[Sale02] = " & Val(Sale02.Text) & ", " &
                                            "[Sale03] = " & Val(Sale03.Text) & ", " &
                                            "[Sale04] = " & Val(Sale04.Text) & ", " &
                                            "[Sale05] = " & Val(Sale05.Text) & ", " &
                                            "[Sale06] = " & Val(Sale06.Text) & ", " &
                                            "[Sale11] = " & Val(Sale11.Text) & ", " &
                                            "[Sale12] = " & Val(Sale12.Text) & ", " &
                                            "[Sale13] = " & Val(Sale13.Text) & ", " &
                                            "[Sale14] = " & Val(Sale14.Text) & ", " &
                                            "[Sale15] = " & Val(Sale15.Text) & ", " &
                                            "[Sale16] = " & Val(Sale16.Text) & ", " &
                                            "[Pur01] = " & Val(Pur01.Text) & ", " &
                                            "[Pur02] = " & Val(Pur02.Text) & ", " &
                                            "[Pur03] = " & Val(Pur03.Text) & ", " &
                                            "[Pur04] = " & Val(Pur04.Text) & ", " &
                                            "[Pur05] = " & Val(Pur05.Text) & ", " &
                                            "[Pur06] = " & Val(Pur06.Text) & ", " &
                                            "[Pur11] = " & Val(Pur11.Text) & ", " &
                                            "[Pur12] = " & Val(Pur12.Text) & ", " &
                                            "[Pur13] = " & Val(Pur13.Text) & ", " &
                                            "[Pur14] = " & Val(Pur14.Text) & ", " &
                                            "[Pur15] = " & Val(Pur15.Text) & ", " &
                                            "[Pur16] = " & Val(Pur16.Text) & ", " &
                                            "[PurF11] = " & Val(PurF11.Text) & ", " &
                                            "[PurF12] = " & Val(PurF12.Text) & ", " &
                                            "[PurF21] = " & Val(PurF21.Text) & ", " &
                                            "[PurF22] = " & Val(PurF22.Text) & ", " &
                                            "[LSale1] = " & Val(LSale1.Text) & ", " &
                                            "[OSale1] = " & Val(OSale1.Text) & ", " &
                                            "[WSale1] = " & Val(WSale1.Text) & ", " &
                                            "[ASale1] = " & Val(ASale1.Text) & ", " &
                                            "[LSale2] = " & Val(LSale2.Text) & ", " &
                                            "[OSale2] = " & Val(OSale2.Text) & ", " &
                                            "[WSale2] = " & Val(WSale2.Text) & ", " &
                                            "[ASale2] = " & Val(ASale2.Text) & ", " &
                                            "[Rased1] = " & Val(Rased1.Text) & ", " &
                                            "[SP] = " & Change_To_String(False) & ", " &
                                            "[UserName] = '" & SqlText(Users_UserName) & "', " &
                                            "[LastDate] = '" & Format(Now.Date, S_Date) & "'",
                                            " Where [Number] = " & NumRec)

            ' Component rows owned by this product are deleted and rebuilt from DG2; rows for this
            ' Number with NumCode 0 are kept.
            Call Data_Delete("Stock_C", " Where [Number] = " & NumRec & " And [NumCode] <> 0")

            With DG2
                For i = 0 To .RowCount - 1
                    ' A grid row is saved only with a code in column 0 and a nonzero quantity in
                    ' column 5. Columns: 0 code, 1 name, 2 unit, 3 color, 4 TPrice text, 5
                    ' quantity, 6 type, 7 unit price, 8 total.
                    If .Item(0, i).Value <> "" And Val(.Item(5, i).Value) <> 0 Then
                        Call Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & SqlText(.Item(0, i).Value) & "'", "Stock_A", DS)
                        ' A code with no Stock_A row is skipped without a message; otherwise that
                        ' row's Number is stored as NumCode, linking the component to its own
                        ' product.
                        If DS.Tables("Stock_A").Rows.Count > 0 Then
                            Call Data_Insert("Stock_C", "[Number], [NumCode], [Code], [Name], [Mensure], [Color], [Type], [Qty], [TPrice], [UPrice], [Total]",
                            NumRec & ", " &
                            DS.Tables("Stock_A").Rows(0).Item("Number").ToString & ", '" &
                            SqlText(.Item(0, i).Value) & "', '" &
                            SqlText(.Item(1, i).Value) & "', '" &
                            SqlText(.Item(2, i).Value) & "', '" &
                            SqlText(.Item(3, i).Value) & "', '" &
                            SqlText(.Item(6, i).Value) & "', " &
                            Val(.Item(5, i).Value) & ", '" &
                            SqlText(To_Arabic(.Item(4, i).Value)) & "', " &
                            Val(.Item(7, i).Value) & ", " &
                            Val(.Item(8, i).Value))
                        End If
                        ' Clears every table in DS so the next lookup starts empty.
                        DS.Clear()
                    End If
                Next
            End With

            ' Runs only for a product saved before (LCode set) whose key fields changed.
            If LCode <> "" And DA_S = True Then

                ' Products whose gift code was the old code get the new one first. The two type
                ' updates that follow match on the new code, so they depend on this order.
                Call Data_UpDate("Stock_A", "[CodeG] = '" & SqlText(SCode.Text) & "'", " Where [CodeG] = '" & SqlText(LCode) & "'")
                Call Data_UpDate("Stock_A", "[TypeG1] = '" & SqlText(Type1.Text) & "'", " Where [CodeG] = '" & SqlText(SCode.Text) & "' And [TypeG1] = '" & SqlText(LType1) & "'")
                Call Data_UpDate("Stock_A", "[TypeG1] = '" & SqlText(Type2.Text) & "'", " Where [CodeG] = '" & SqlText(SCode.Text) & "' And [TypeG1] = '" & SqlText(LType2) & "'")

                ' Stock_B rows follow the code change.
                Call Data_UpDate("Stock_B", "[Code] = '" & SqlText(SCode.Text) & "'", " Where [Code] = '" & SqlText(LCode) & "'")

                ' Stock_C rows that use this product as a component (NumCode = NumRec) take its
                ' new code, name, unit and color.
                Call Data_UpDate("Stock_C", "[Code] = '" & SqlText(SCode.Text) & "', " &
                                 "[Name] = '" & SqlText(NameA.Text) & "', " &
                                 "[Mensure] = '" & SqlText(Mensure.Text) & "', " &
                                 "[Color] = '" & SqlText(SColor.Text) & "'",
                                 " Where [Code] <> '' And [NumCode] = " & NumRec)

                ' Type names are moved by matching the old first and second types.
                Call Data_UpDate("Stock_C", "[Type] = '" & SqlText(Type1.Text) & "'", " Where [NumCode] = " & NumRec & " And [Type] = '" & SqlText(LType1) & "'")
                Call Data_UpDate("Stock_C", "[Type] = '" & SqlText(Type2.Text) & "'", " Where [NumCode] = " & NumRec & " And [Type] = '" & SqlText(LType2) & "'")

                ' Same order as the gift update: CodeB is renamed before the type updates that
                ' filter on the new code.
                Call Data_UpDate("Stock_D", "[CodeB] = '" & SqlText(SCode.Text) & "'", " Where [CodeB] = '" & SqlText(LCode) & "'")
                Call Data_UpDate("Stock_D", "[Type] = '" & SqlText(Type1.Text) & "'", " Where [CodeB] = '" & SqlText(SCode.Text) & "' And [Type] = '" & SqlText(LType1) & "'")
                Call Data_UpDate("Stock_D", "[Type] = '" & SqlText(Type2.Text) & "'", " Where [CodeB] = '" & SqlText(SCode.Text) & "' And [Type] = '" & SqlText(LType2) & "'")

                ' Stock_G code, name, group and unit stay as they are when the group is "*"; the
                ' type updates below run either way.
                If SGroup.Text <> "*" Then

                    Call Data_UpDate("Stock_G", "[Code] = '" & SqlText(SCode.Text) & "', " &
                                     "[Name] = '" & SqlText(NameA.Text) & "', " &
                                     "[SGroup] = '" & SqlText(SGroup.Text) & "', " &
                                     "[Mensure] = '" & SqlText(Mensure.Text) & "'",
                                     " Where [Code] <> '' And [NumCode] = " & NumRec)

                End If

                Call Data_UpDate("Stock_G", "[Type] = '" & SqlText(Type1.Text) & "'", " Where [NumCode] = " & NumRec & " And [Type] = '" & SqlText(LType1) & "'")
                Call Data_UpDate("Stock_G", "[Type] = '" & SqlText(Type2.Text) & "'", " Where [NumCode] = " & NumRec & " And [Type] = '" & SqlText(LType2) & "'")

            End If

            ' After a successful write the L fields take the saved values, so the next save
            ' compares against them and recomputes Rased1 from the new base and prices.
            Is_Save(3) = True
            SCode.Focus()
            LMensure = Mensure.Text
            LCode = SCode.Text
            LNameA = NameA.Text
            LGroup = SGroup.Text
            LType1 = Type1.Text
            LType2 = Type2.Text
            LRased1 = Rased1.Text
            LPurF12 = PurF12.Text
            LPurF22 = PurF22.Text
            Call Majed()
        Else
            If Ok = False Then
                ' The clashing code is replaced by a freshly generated one and the user must save
                ' again; nothing has been written at this point.
                MsgBox("Product code entry already exists, will be changed automatically, save again !", MsgBoxStyle.Exclamation, STitle)
                SCode.Text = Read_SCode(SGroup.Text, "", "", "", True, "Stock_A")
                SCode.Focus()
                Ok = False
            ElseIf Oky1 = False Then
                MsgBox("The first barcode entry already exists", MsgBoxStyle.Exclamation, STitle)
                Serial1.Focus()
                Ok = False
            ElseIf Oky2 = False Then
                MsgBox("The second barcode entry already exists", MsgBoxStyle.Exclamation, STitle)
                Serial2.Focus()
                Ok = False
            End If
        End If
S_Save_End:
        ' Errors while closing are ignored so Close_Net cannot send control back to the handler.
        ' This label is reached after success, after the duplicate messages and after any error.
        On Error Resume Next
        Call Close_Net()
        Exit Sub
S_Save_Err:
        ' Shows the error text and marks the save failed. It resumes at S_Save_End, which clears
        ' the error and still runs Close_Net.
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
        Ok = False
        Resume S_Save_End
    End Sub

    ''' <summary>
    ''' Hands the product code, name and record number to FrmBME1 through variables outside this
    ''' method, then opens it modally with this form as owner. Tag 0 here and 1 in CmdBar2 is the
    ''' only difference between the two buttons; any error is ignored.
    ''' </summary>
    Private Sub CmdBar1_Click(sender As Object, e As EventArgs) Handles CmdBar1.Click
        On Error Resume Next
        Dim FrmBc As New FrmBME1
        tCode = SCode.Text
        tName = NameA.Text
        T_NumRec = NumRec
        FrmBc.Tag = 0
        FrmBc.ShowDialog(Me)
    End Sub

    Private Sub CmdBar2_Click(sender As Object, e As EventArgs) Handles CmdBar2.Click
        On Error Resume Next
        Dim FrmBc As New FrmBME1
        tCode = SCode.Text
        tName = NameA.Text
        T_NumRec = NumRec
        FrmBc.Tag = 1
        FrmBc.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' ExpExcelE receives the DG2 grid before it is shown modally with this form as owner.
    ''' </summary>
    Private Sub CmdXls1_Click(sender As Object, e As EventArgs) Handles CmdXls1.Click
        ExpExcelE.DG = DG2
        ExpExcelE.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Doubles single quotes so text fits inside the single-quoted SQL literals built above: it's
    ''' becomes it''s. Convert.ToString turns Nothing into an empty string, so empty grid cells are
    ''' saved as ''.
    ''' </summary>
    Private Function SqlText(ByVal Value As Object) As String
        Return Convert.ToString(Value).Replace("'", "''")
    End Function

End Class
