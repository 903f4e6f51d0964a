' Saves the item currently shown on the form into Stock_A, and carries code and unit renames into
' the related tables. S_Save validates the required fields, then calls Is_Older and proceeds only
' while Ok, Oky1 and Oky2 are all True. It writes the item row, rebuilds its Stock_C component
' rows from the DG2 grid and, when the item was already saved under another code, name, group or
' unit, rewrites Stock_A, Stock_B, Stock_C, Stock_D and Stock_G. Afterwards the L* fields are
' reset to the saved values, so the next save compares against them. The button handlers pass the
' current item to FrmBMA1 through shared fields, or hand DG2 to ExpExcelA for export.
Partial Public Class FrmBNA1
    Inherits System.Windows.Forms.Form

    Private Sub S_Save()
        ' A failing statement sends control to SaveError, which reports it and resumes at
        ' SaveEnd, so Close_Net at the end is still reached after a failed query.
        On Error GoTo SaveError

        ' DefType holds the value written to the GNum column: -1 when GNum is checked, otherwise
        ' 0.
        Dim DefType As Integer = 0
        ' GType stays empty, so Style is saved as an empty string unless the Style box is checked.
        Dim GType As String = ""

        ' Open_Net is matched by the Close_Net after SaveEnd, which every path reaches, including
        ' validation failures and errors.
        Open_Net()

        '-----------------------------------------------
        'Read the Code of Materials
        If SCode.Text.Trim = "" Then SCode.Text = Read_SCode(SGroup.Text, "", "", "", True, "Stock_A")
        '-----------------------------------------------

        '-----------------------------------------------
        'Check Empty Fields
        If NameA.Text.Trim = "" Then
            MsgBox("أدخل إسم المادة أولاً", vbExclamation, STitle)
            NameA.Focus()
            Ok = False

        ElseIf SGroup.Text.Trim = "" Then
            MsgBox("أدخل إسم المجموعة أولاً", vbExclamation, STitle)
            SGroup.Focus()
            Ok = False

        ElseIf SMoney.Text = "" Then
            MsgBox("أدخل العملة المعتمدة أولاً", vbExclamation, STitle)
            SMoney.Focus()
            Ok = False

        ElseIf NumG = 0 And Val(Gift.Text) <> 0 Then
            MsgBox("أدخل رمز المادة الهدية", vbExclamation, STitle)
            CodeG.Focus()
            Ok = False

        ElseIf Type1.Text = Type2.Text Then
            MsgBox("لا تستطيع الحفظ لأن الوحدة الأولى والثانية متطابقتين", vbExclamation, STitle)
            Type1.Focus()
            Ok = False

        ElseIf Serial1.Text <> "" And Serial2.Text <> "" And Serial1.Text = Serial2.Text Then
            MsgBox("لا تستطيع الحفظ لأن الباركود الأول والثاني متساويان", vbExclamation, STitle)
            Serial1.Focus()
            Ok = False
        '-----------------------------------------------

        Else
            ' The flags tested next are read right after this call. Ok, Oky1 and Oky2 choose
            ' between saving and the three duplicate messages in the Else branch.
            Is_Older()

            If Ok And Oky1 And Oky2 Then

                ' Lchange compares code, name, measure, group and both units with the values kept
                ' from the last load or save. Any difference turns on the renames further down.
                Dim Lchange As Boolean = False
                '--------------------------
                'Check if Make Changes
                If LCode = SCode.Text And LNameA = NameA.Text And LMensure = Mensure.Text And LGroup = SGroup.Text And LType1 = Type1.Text And LType2 = Type2.Text Then
                    Lchange = False
                Else
                    Lchange = True
                End If
                '--------------------------

                '---Read Stock Rased
                Rased1.Text = Math.Round(LRased1 - Val(FNum1.Text) * LPurF12 - Val(FNum2.Text) * LPurF22 + Val(FNum1.Text) * Val(PurF12.Text) + Val(FNum2.Text) * Val(PurF22.Text), Users_Digits)

                ' A new item has no record yet. Add_Rec_Empty supplies a number, which then serves
                ' as the key for the UPDATE, the Stock_C rows and the renames.
                If NumRec = 0 Then NumRec = Add_Rec_Empty(1, "Stock_A")

                '--------------------------------------
                'Style of Search
                If Style.Checked = True Then
                    GType = "X"
                End If

                'Gift Stock
                If GNum.Checked = True Then
                    DefType = -1
                Else
                    DefType = 0
                End If
                '--------------------------------------

                'Start Update Code
                Dim Lid As String = ""
                ' Place comes from the UserName of the first Stock_W row whose Name equals the
                ' group. When there are several matches, the others are ignored.
                Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & SqlText(SGroup.Text) & "'", "Stock_W", DS)
                ' If no Stock_W row matches the group, Place is saved with whatever Lid holds.
                If DS.Tables("Stock_W").Rows.Count > 0 Then Lid = DS.Tables("Stock_W").Rows(0).Item("UserName").ToString
                ' Clears the table so later reads into DS start from an empty Stock_W.
                DS.Tables("Stock_W").Clear()

                ' Text fields pass through SqlText and are quoted; numeric fields pass through
                ' Val, so "12abc" is stored as 12 and non-numeric text as 0. SP is always saved as
                ' False, and LastDate is today's date in the S_Date format.
                Data_UpDate("Stock_A", "[GNum] = " & DefType _
                   & ", [Code] = '" & SqlText(SCode.Text) _
                   & "', [NameA] = '" & SqlText(NameA.Text) _
                   & "', [NameE] = '" & SqlText(NameE.Text) _
                   & "', [Quality] = '" & SqlText(Quality.Text) _
                   & "', [SGroup] = '" & SqlText(SGroup.Text) _
                   & "', [Source] = '" & SqlText(Source.Text) _
                   & "', [Mensure] = '" & SqlText(Mensure.Text) _
                   & "', [Color] = '" & SqlText(SColor.Text) _
                   & "', [Style] = '" & SqlText(GType) _
                   & "', [Place] = '" & SqlText(Lid) _
                   & "', [Origin] = '" & SqlText(Origin) _
                   & "', [Maker] = '" & SqlText(Maker.Text) _
                   & "', [NoPec] = '" & SqlText(NoPec.Text) _
                   & "', [NoPecE] = '" & SqlText(To_English(NoPec.Text)) _
                   & "', [NoTK] = '" & SqlText(NoTK.Text) _
                   & "', [NoTKE] = '" & SqlText(To_English(NoTK.Text)) _
                   & "', [Money] = '" & SqlText(SMoney.Text) _
                   & "', [RMoney] = '" & SqlText(LRMoney.Text) _
                   & "', [NumLow] = " & Val(NumLow.Text) _
                   & ", [NumHigh] = " & Val(NumHigh.Text) _
                   & ", [NH] = " & Val(NH.Text) _
                   & ", [VAT] = " & Val(VAT.Text) _
                   & ", [Note] = '" & SqlText(Note.Text) _
                   & "', [FileName] = '" & SqlText(FileName) _
                   & "', [Type1] = '" & SqlText(Type1.Text) _
                   & "', [Serial1] = '" & SqlText(Serial1.Text) _
                   & "', [Type2] = '" & SqlText(Type2.Text) _
                   & "', [Serial2] = '" & SqlText(Serial2.Text) _
                   & "', [DefType] = " & Change_To_String(DefType1.Checked) _
                   & ", [NumType] = " & Val(NumType.Text) _
                   & ", [Gift] = " & Val(Gift.Text) _
                   & ", [NumG] = " & NumG _
                   & ", [CodeG] = '" & SqlText(CodeG.Text) _
                   & "', [TypeG1] = '" & SqlText(TypeG1.Text) _
                   & "', [NumT] = " & Val(NumT.Text) _
                   & ", [TypeG2] = '" & SqlText(TypeG2.Text) _
                   & "', [Gather] = " & Change_To_String(Gather.Checked) _
                   & ", [Sale01] = " & Val(Sale01.Text) _
                   & ", [Sale02] = " & Val(Sale02.Text) _
                   & ", [Sale03] = " & Val(Sale03.Text) _
                   & ", [Sale04] = " & Val(Sale04.Text) _
                   & ", [Sale05] = " & Val(Sale05.Text) _
                   & ", [Sale06] = " & Val(Sale06.Text) _
                   & ", [Sale11] = " & Val(Sale11.Text) _
                   & ", [Sale12] = " & Val(Sale12.Text) _
                   & ", [Sale13] = " & Val(Sale13.Text) _
                   & ", [Sale14] = " & Val(Sale14.Text) _
                   & ", [Sale15] = " & Val(Sale15.Text) _
                   & ", [Sale16] = " & Val(Sale16.Text) _
                   & ", [Pur01] = " & Val(Pur01.Text) _
                   & ", [Pur02] = " & Val(Pur02.Text) _
                   & ", [Pur03] = " & Val(Pur03.Text) _
                   & ", [Pur04] = " & Val(Pur04.Text) _
                   & ", [Pur05] = " & Val(Pur05.Text) _
                   & ", [Pur06] = " & Val(Pur06.Text) _
                   & ", [Pur11] = " & Val(Pur11.Text) _
                   & ", [Pur12] = " & Val(Pur12.Text) _
                   & ", [Pur13] = " & Val(Pur13.Text) _
                   & ", [Pur14] = " & Val(Pur14.Text) _
                   & ", [Pur15] = " & Val(Pur15.Text) _
                   & ", [Pur16] = " & Val(Pur16.Text) _
                   & ", [PurF11] = " & Val(PurF11.Text) _
                   & ", [PurF12] = " & Val(PurF12.Text) _
                   & ", [PurF21] = " & Val(PurF21.Text) _
                   & ", [PurF22] = " & Val(PurF22.Text) _
                   & ", [LSale1] = " & Val(LSale1.Text) _
                   & ", [OSale1] = " & Val(OSale1.Text) _
                   & ", [WSale1] = " & Val(WSale1.Text) _
                   & ", [ASale1] = " & Val(ASale1.Text) _
                   & ", [LSale2] = " & Val(LSale2.Text) _
                   & ", [OSale2] = " & Val(OSale2.Text) _
                   & ", [WSale2] = " & Val(WSale2.Text) _
                   & ", [ASale2] = " & Val(ASale2.Text) _
                   & ", [Rased1] = " & Val(Rased1.Text) _
                   & ", [SP] = " & Change_To_String(False) _
                   & ", [UserName] = '" & SqlText(Users_UserName) _
                   & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)

                ' Component rows with NumCode 0 are kept. All other rows for this item are deleted
                ' and then rebuilt from DG2 below.
                Data_Delete("Stock_C", " Where [Number] = " & NumRec & " And [NumCode] <> 0")

                With DG2
                    For i As Integer = 0 To .RowCount - 1
                        ' Grid rows with no code or a zero quantity (column 5) are skipped.
                        ' Columns hold code 0, name 1, measure 2, color 3, TPrice 4, quantity 5,
                        ' unit 6, unit price 7 and total 8.
                        If .Item(0, i).Value <> "" And Val(.Item(5, i).Value) <> 0 Then
                            ' The component's own record Number is looked up by code. A code with
                            ' no Stock_A row is skipped without a message.
                            Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & SqlText(.Item(0, i).Value) & "'", "Stock_A", DS)
                            If DS.Tables("Stock_A").Rows.Count > 0 Then
                                Data_Insert("Stock_C", "[Number], [NumCode], [Code], [Name], [Mensure], [Color], [Type], [Qty], [TPrice], [UPrice], [Total]", _
                                    NumRec & ", " & DS.Tables("Stock_A").Rows(0).Item("Number").ToString & ", '" & SqlText(.Item(0, i).Value) & "', '" & SqlText(.Item(1, i).Value) & "', '" & SqlText(.Item(2, i).Value) & "', '" & SqlText(.Item(3, i).Value) & "', '" & SqlText(.Item(6, i).Value) & "', " & Val(.Item(5, i).Value) & ", '" & SqlText(.Item(4, i).Value) & "', " & Val(.Item(7, i).Value) & ", " & Val(.Item(8, i).Value))
                            End If
                            ' DS.Clear empties every table in DS, so the next grid row's lookup
                            ' never sees the previous row's result.
                            DS.Clear()
                        End If
                    Next
                End With

                ' Renames run only for an item saved before (LCode not empty) that changed. A
                ' first save has nothing to carry over.
                If LCode <> "" And Lchange = True Then
                    ' Gift references are moved to the new code first, because the two TypeG1
                    ' updates after it filter on the new code.
                    Data_UpDate("Stock_A", "[CodeG] = '" & SqlText(SCode.Text) & "'", " Where [CodeG] = '" & SqlText(LCode) & "'")
                    Data_UpDate("Stock_A", "[TypeG1] = '" & SqlText(Type1.Text) & "'", " Where [CodeG] = '" & SqlText(SCode.Text) & "' And [TypeG1] = '" & SqlText(LType1) & "'")
                    Data_UpDate("Stock_A", "[TypeG1] = '" & SqlText(Type2.Text) & "'", " Where [CodeG] = '" & SqlText(SCode.Text) & "' And [TypeG1] = '" & SqlText(LType2) & "'")

                    ' Stock_B rows follow the code change only. Their names and units are not
                    ' touched here.
                    Data_UpDate("Stock_B", "[Code] = '" & SqlText(SCode.Text) & "'", " Where [Code] = '" & SqlText(LCode) & "'")

                    ' Rows that list this item as a component (NumCode = NumRec) get its current
                    ' code, name, measure and color.
                    Data_UpDate("Stock_C", "[Code] = '" & SqlText(SCode.Text) _
                        & "', [Name] = '" & SqlText(NameA.Text) _
                        & "', [Mensure] = '" & SqlText(Mensure.Text) _
                        & "', [Color] = '" & SqlText(SColor.Text) & "'", " Where [Code] <> '' And [NumCode] = " & NumRec)

                    Data_UpDate("Stock_C", "[Type] = '" & SqlText(Type1.Text) & "'", " Where [NumCode] = " & NumRec & " And [Type] = '" & SqlText(LType1) & "'")
                    Data_UpDate("Stock_C", "[Type] = '" & SqlText(Type2.Text) & "'", " Where [NumCode] = " & NumRec & " And [Type] = '" & SqlText(LType2) & "'")

                    ' As with Stock_A, the code is moved first, because the two unit updates after
                    ' it select rows by the new CodeB.
                    Data_UpDate("Stock_D", "[CodeB] = '" & SqlText(SCode.Text) & "'", " Where [CodeB] = '" & SqlText(LCode) & "'")
                    Data_UpDate("Stock_D", "[Type] = '" & SqlText(Type1.Text) & "'", " Where [CodeB] = '" & SqlText(SCode.Text) & "' And [Type] = '" & SqlText(LType1) & "'")
                    Data_UpDate("Stock_D", "[Type] = '" & SqlText(Type2.Text) & "'", " Where [CodeB] = '" & SqlText(SCode.Text) & "' And [Type] = '" & SqlText(LType2) & "'")

                    ' When the group is "*", the Stock_G code, name, group and measure are left
                    ' alone, but the unit renames below still run.
                    If SGroup.Text <> "*" Then
                        Data_UpDate("Stock_G", "[Code] = '" & SqlText(SCode.Text) _
                                   & "', [Name] = '" & SqlText(NameA.Text) _
                                   & "', [SGroup] = '" & SqlText(SGroup.Text) _
                                   & "', [Mensure] = '" & SqlText(Mensure.Text) & "'", " Where [Code] <> '' And [NumCode] = " & NumRec)
                    End If
                    Data_UpDate("Stock_G", "[Type] = '" & SqlText(Type1.Text) & "'", " Where [NumCode] = " & NumRec & " And [Type] = '" & SqlText(LType1) & "'")
                    Data_UpDate("Stock_G", "[Type] = '" & SqlText(Type2.Text) & "'", " Where [NumCode] = " & NumRec & " And [Type] = '" & SqlText(LType2) & "'")
                End If

                ' Marks slot 3 of Is_Save as saved.
                Is_Save(3) = True

                SCode.Focus()

                ' These become the baseline that the next save's Lchange test and rename filters
                ' compare against.
                LMensure = Mensure.Text
                LCode = SCode.Text
                LNameA = NameA.Text
                LGroup = SGroup.Text
                LType1 = Type1.Text
                LType2 = Type2.Text

                ' Keeping the saved stock value and purchase prices lets the next save apply the
                ' Rased1 formula to only the new price change.
                LRased1 = Rased1.Text
                LPurF12 = PurF12.Text
                LPurF22 = PurF22.Text

                ' Majed runs only after a successful save.
                Majed()

            Else
                ' The Ok check comes first, so a duplicate code is reported even when a barcode is
                ' also a duplicate. Here a fresh code from Read_SCode replaces the duplicate and
                ' the user must save again.
                If Ok = False Then
                    MsgBox("رمز المادة المدخل موجود مسبقاً ، سيتم تغييره أوتوماتيكياً ، قم بالحفظ من جديد", vbExclamation, STitle)
                    SCode.Text = Read_SCode(SGroup.Text, "", "", "", True, "Stock_A")
                    SCode.Focus()
                    Ok = False
                ElseIf Oky1 = False Then
                    MsgBox("الباركود الأول المدخل موجود مسبقاً", vbExclamation, STitle)
                    Serial1.Focus()
                    Ok = False
                ElseIf Oky2 = False Then
                    MsgBox("الباركود الثاني المدخل موجود مسبقاً", vbExclamation, STitle)
                    Serial2.Focus()
                    Ok = False
                End If

            End If
        End If
SaveEnd:
        ' Turning on Resume Next here keeps a failing Close_Net from jumping back into SaveError.
        On Error Resume Next
        Close_Net()
        Exit Sub
SaveError:
        ' The error message is shown, Ok is set to False, and Resume SaveEnd clears the error so
        ' the connection is still closed.
        MsgBox(Err.Description, vbCritical, STitle)
        Ok = False
        Resume SaveEnd
    End Sub

    Private Sub CmdBar1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles CmdBar1.Click
        ' Errors from opening the dialog are ignored, so a failure shows nothing to the user.
        On Error Resume Next
        Dim Frm As New FrmBMA1()

        ' The item code, name and record number reach FrmBMA1 only through these shared fields, so
        ' they must be set before ShowDialog.
        tCode = SCode.Text
        tName = NameA.Text
        T_NumRec = NumRec

        Frm.Tag = 0
        Frm.ShowDialog(Me)
    End Sub

    Private Sub CmdBar2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
           Handles CmdBar2.Click
        On Error Resume Next
        Dim Frm As New FrmBMA1()

        tCode = SCode.Text
        tName = NameA.Text
        T_NumRec = NumRec

        ' This handler differs from CmdBar1_Click only in the Tag value, 1 instead of 0.
        Frm.Tag = 1
        Frm.ShowDialog(Me)
    End Sub

    Private Sub CmdXls1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles CmdXls1.Click
        ' DG must be set before ShowDialog, because the dialog is given the grid only through this
        ' property.
        ExpExcelA.DG = DG2
        ExpExcelA.ShowDialog(Me)
    End Sub

    Private Function SqlText(ByVal Value As Object) As String
        ' Doubles every single quote so the value can sit inside a quoted SQL string, for example
        ' O'Neil becomes O''Neil. Convert.ToString turns Nothing into an empty string.
        Return Convert.ToString(Value).Replace("'", "''")
    End Function
End Class
