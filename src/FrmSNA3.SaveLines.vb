' Saves the document shown on the form by undoing the stock effect of its stored lines, deleting
' them and writing every grid row back as a new Stock_G line, then updating the Stock_F header.
' Stored lines are reversed through Remove_Balance_Items or Remove_Gather_Items, and each new line
' is booked through Add_Balance_Items and, for gathered items, Add_Gather_Items. NumRec names the
' document and is created when it is 0, while NumP numbers the lines across the grids. Items whose
' code is not found are added to Stock_A, Stock_V and Stock_W as they are met. SqlStr quotes text
' values for the SQL built here.
Partial Public Class FrmSNA3
    Inherits System.Windows.Forms.Form

    Private Sub SS_Save()
        ' Errors do not stop the save: a statement that fails is skipped and the next one runs. The
        ' first error is kept and raised again at the end, for S_Save to show it and keep Ok False.
        On Error GoTo Save_Err
        Dim sErr As String = ""
        Cursor = Cursors.WaitCursor
        ' Stx is reused: first for a new Stock_V or Stock_W code, then for the first line date,
        ' and at the end for the status text.
        Dim ii As Integer, Stx As String, Total As Double, x As Integer
        Dim STx1 As String
        'Save Order
        If NumRec > 0 Then
            ' When editing an existing document, its stored header and lines are read so their old
            ' stock effect can be undone before the lines are rewritten.
            Read_To_DataSet("SELECT * FROM [Stock_F] Where [Number] = " & NumRec & "", "Stock_F", DS)
            Read_To_DataSet("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " Order By [Num]", "Stock_G", DS)
            ' Reversal is skipped when the stored NoInv is that special text. This matches the
            ' same test that skips booking when lines are saved below, so such documents have
            ' nothing to undo.
            If DS.Tables("Stock_F").Rows(0).Item("NoInv").ToString <> "نموذج صنع" Then
                For ii = 0 To DS.Tables("Stock_G").Rows.Count - 1
                    ' Lines with an empty TypeE were booked through Add_Balance_Items and are
                    ' undone with the header's SolNet, SolOther, Send, Money and SolM values. Any
                    ' other line, such as an 'X' line of a gathered item, goes through
                    ' Remove_Gather_Items with its Gather value.
                    If DS.Tables("Stock_G").Rows(ii).Item("TypeE").ToString = "" Then
                        Call Remove_Balance_Items(DS.Tables("Stock_G").Rows(ii).Item("VAT").ToString, DS.Tables("Stock_F").Rows(0).Item("SolNet").ToString, DS.Tables("Stock_F").Rows(0).Item("SolOther").ToString, DS.Tables("Stock_F").Rows(0).Item("Send").ToString, DS.Tables("Stock_G").Rows(ii).Item("Code").ToString, DS.Tables("Stock_G").Rows(ii).Item("Stock").ToString, DS.Tables("Stock_G").Rows(ii).Item("Mensure").ToString, DS.Tables("Stock_G").Rows(ii).Item("Color").ToString, DS.Tables("Stock_G").Rows(ii).Item("Type").ToString, DS.Tables("Stock_G").Rows(ii).Item("Qty").ToString, DS.Tables("Stock_G").Rows(ii).Item("Total").ToString, DS.Tables("Stock_F").Rows(0).Item("Money").ToString, DS.Tables("Stock_F").Rows(0).Item("SolM").ToString, DS.Tables("Stock_F").Rows(0).Item("Number").ToString)
                    Else
                        Call Remove_Gather_Items(DS.Tables("Stock_F").Rows(0).Item("Send").ToString, DS.Tables("Stock_G").Rows(ii).Item("Code").ToString, DS.Tables("Stock_G").Rows(ii).Item("Stock").ToString, DS.Tables("Stock_G").Rows(ii).Item("Mensure").ToString, DS.Tables("Stock_G").Rows(ii).Item("Color").ToString, DS.Tables("Stock_G").Rows(ii).Item("Type").ToString, DS.Tables("Stock_G").Rows(ii).Item("Qty").ToString, DS.Tables("Stock_G").Rows(ii).Item("Total").ToString, DS.Tables("Stock_G").Rows(ii).Item("Gather").ToString, DS.Tables("Stock_F").Rows(0).Item("Money").ToString, DS.Tables("Stock_F").Rows(0).Item("SolM").ToString, DS.Tables("Stock_F").Rows(0).Item("Number").ToString)
                    End If
                Next
            End If
            ' DS is emptied so that later reads start from empty tables. Then every Stock_G line
            ' of the document is deleted, together with the Stock_D rows tied to it through NumInv
            ' that have a non-empty CodeB, and the grids are written back in full.
            DS.Clear()
            Data_Delete("Stock_G", " Where [Number] = " & NumRec)
            Data_Delete("Stock_D", " Where [CodeB] <> '' And [NumInv] <> 0 And [NumInv] = " & NumRec)
        End If
        If NumRec = 0 Then
            ' A new document gets NumB from Read_NumB_Stock_F for the current NoInv text, and an
            ' empty Stock_F record whose number becomes NumRec; the header fields of that record
            ' are filled at the end.
            Call Read_NumB_Stock_F(NoInv.Text, NumB, "") : NumRec = Add_Rec_Empty(13, "Stock_F")
        End If
        ' NumP becomes each line's Num and keeps counting from DG1 into DG2, so Ref's Order By
        ' [Num] gives the lines back in grid order.
        NumP = 1
        '******Save DG1
        If NoInv.Text <> "تصحيح" Then
            With DG1
                For x = 0 To .RowCount - 1
                    ' An empty or unset code cell, as in the blank rows Ref adds, skips the row.
                    If .Item(2, x).Value <> "" Then
                        Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & SqlStr(.Item(2, x).Value) & "'", "Stock_A", DS)
                        ' An unknown code creates the item as the rows are read. The Stock cell is
                        ' added to Stock_V and the group cell to Stock_W when their names are
                        ' missing, then a Stock_A record is filled from the row and read back, so
                        ' Rows(0) exists for the steps below.
                        If DS.Tables("Stock_A").Rows.Count = 0 Then
                            DS.Tables("Stock_A").Clear()
                            Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & SqlStr(.Item(0, x).Value) & "'", "Stock_V", DS)
                            If DS.Tables("Stock_V").Rows.Count = 0 Then
                                Stx = Read_SCode_Stock("Stock_V")
                                T_NumRec = Add_Rec_Empty(17, "Stock_V")
                                Data_UpDate("Stock_V", "[Code] = '" & Stx & "', [Name] = '" & SqlStr(.Item(0, x).Value) & "'", " Where [Number] = " & T_NumRec)
                            End If
                            DS.Tables("Stock_V").Clear()
                            Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & SqlStr(.Item(1, x).Value) & "'", "Stock_W", DS)
                            If DS.Tables("Stock_W").Rows.Count = 0 Then
                                Stx = Read_SCode_Stock("Stock_W")
                                T_NumRec = Add_Rec_Empty(17, "Stock_W")
                                Data_UpDate("Stock_W", "[Code] = '" & Stx & "', [Name] = '" & SqlStr(.Item(1, x).Value) & "'", " Where [Number] = " & T_NumRec)
                            Else
                                Stx = DS.Tables("Stock_W").Rows(0).Item("Code").ToString
                                T_NumRec = DS.Tables("Stock_W").Rows(0).Item("Number").ToString
                            End If
                            DS.Tables("Stock_W").Clear()
                            ' Add_Rec_Empty returns the new record's number, which the update then
                            ' targets; the item takes the user's Money and RMoney.
                            tNumInv = Add_Rec_Empty(1, "Stock_A")
                            Data_UpDate("Stock_A", "[Code] = '" & SqlStr(.Item(2, x).Value) & "', " & _
                                 "[NameA] = '" & SqlStr(.Item(3, x).Value) & "', " & _
                                  "[SGroup] = '" & SqlStr(.Item(1, x).Value) & "', " & _
                                  "[Mensure] = '" & SqlStr(.Item(6, x).Value) & "', " & _
                                  "[Color] = '" & SqlStr(.Item(7, x).Value) & "', " & _
                                  "[Money] = '" & Users_Money & "', " & _
                                  "[RMoney] = '" & Users_RmzMoney & "', " & _
                                  "[Type1] = '" & SqlStr(.Item(9, x).Value) & "', " & _
                                  "[Serial1] = '" & SqlStr(.Item(4, x).Value) & "'", " Where [Number] = " & tNumInv)
                            Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & SqlStr(.Item(2, x).Value) & "'", "Stock_A", DS)
                        End If
                        ' An empty or unreadable date cell takes the document date.
                        Stx = Format(SDate.Value, S_Date)
                        If .Item(13, x).Value <> "" Then
                            Stx = Format(CDate(.Item(13, x).Value), S_Date)
                        End If
                        STx1 = Format(SDate.Value, S_Date)
                        If .Item(14, x).Value <> "" Then
                            STx1 = Format(CDate(.Item(14, x).Value), S_Date)
                        End If
                        ' A group cell of "*" keeps the name typed in the row; any other row shows
                        ' the stored NameA, and that name is also what gets saved.
                        If .Item(1, x).Value <> "*" Then .Item(3, x).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                        ' For a gathered item, the components are booked before the row itself.
                        ' Total, as it stands after Add_Gather_Items, is then divided by the
                        ' quantity to get a unit price. Example: Total 120 for quantity 4 with
                        ' Users_Digits 2 gives 30, and the 'X' line stores 4 × 30 = 120. A
                        ' quantity of 0 gives 0.
                        If CBool(DS.Tables("Stock_A").Rows(0).Item("Gather").ToString) And NoInv.Text <> "نموذج صنع" Then
                            Call Add_Gather_Items(NumRec, Send, DS.Tables("Stock_A").Rows(0).Item("Number").ToString, .Item(0, x).Value, "", "", "", Val(.Item(8, x).Value), False, Total, True, Users_Money, Users_SolM, SDate.Value)
                            If Val(.Item(8, x).Value) <> 0 Then Total = Math.Round(Total / Val(.Item(8, x).Value), Users_Digits) Else Total = 0
                            ' The extra line has TypeE 'X' and Gather True, so Ref never shows it
                            ' and a later save reverses it through Remove_Gather_Items; it takes
                            ' NumP ahead of the row's own line.
                            Data_Insert("Stock_G", "[Number], [Num], [Stock], SGroup , [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", NumRec & ", " & NumP & ", '" & SqlStr(.Item(0, x).Value) & "', '" & SqlStr(.Item(1, x).Value) & "', " & DS.Tables("Stock_A").Rows(0).Item("Number").ToString & ", '" & SqlStr(.Item(2, x).Value) & "', '" & SqlStr(.Item(3, x).Value) & "', '" & SqlStr(.Item(5, x).Value) & "', '" & SqlStr(.Item(4, x).Value) & "', '" & SqlStr(.Item(12, x).Value) & "', '" & SqlStr(.Item(6, x).Value) & "', '" & SqlStr(.Item(7, x).Value) & "', '" & Stx & "', '" & STx1 & "', '" & SqlStr(.Item(9, x).Value) & "', 'X', 0, 0, " & Val(.Item(8, x).Value) & ", " & Total & ", " & Math.Round(Val(.Item(8, x).Value) * Total, Users_Digits) & ", 0, 0, " & Change_To_String(True))
                            ' The second call passes True with the row's measure, color and type
                            ' cells, after the 'X' line has been stored.
                            Call Add_Gather_Items(NumRec, Send, DS.Tables("Stock_A").Rows(0).Item("Number").ToString, .Item(0, x).Value, .Item(6, x).Value, .Item(7, x).Value, .Item(9, x).Value, Val(.Item(8, x).Value), True, Total, True, Users_Money, Users_SolM, SDate.Value)
                            NumP += 1
                        End If
                        If NoInv.Text <> "نموذج صنع" Then
                            ' Booking is skipped for that special NoInv text, matching the test
                            ' before the reversal above. The first argument is the VAT group, and
                            ' the second is 0 here, where DG2 passes its share of SolOther.
                            Add_Balance_Items(0, 0, Send, .Item(2, x).Value, .Item(0, x).Value, .Item(6, x).Value, .Item(7, x).Value, .Item(9, x).Value, Val(.Item(8, x).Value), Val(.Item(10, x).Value), Val(.Item(11, x).Value), Users_Money, Users_SolM, NumRec, SDate.Value)
                        End If
                        ' The row's own line keeps an empty TypeE and VAT 0, so Ref shows it again
                        ' in DG1; Gather is copied from the item.
                        Data_Insert("Stock_G", "[Number], [Num], [Stock], SGroup , [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", NumRec & ", " & NumP & ", '" & SqlStr(.Item(0, x).Value) & "', '" & SqlStr(.Item(1, x).Value) & "', " & DS.Tables("Stock_A").Rows(0).Item("Number").ToString & ", '" & SqlStr(.Item(2, x).Value) & "', '" & SqlStr(.Item(3, x).Value) & "', '" & SqlStr(.Item(5, x).Value) & "', '" & SqlStr(.Item(4, x).Value) & "', '" & SqlStr(.Item(12, x).Value) & "', '" & SqlStr(.Item(6, x).Value) & "', '" & SqlStr(.Item(7, x).Value) & "', '" & Stx & "', '" & STx1 & "', '" & SqlStr(.Item(9, x).Value) & "', '', 0, 0, " & Val(.Item(8, x).Value) & ", " & Val(.Item(10, x).Value) & ", " & Val(.Item(11, x).Value) & ", 0, 0, " & Change_To_String(DS.Tables("Stock_A").Rows(0).Item("Gather").ToString))
                        DS.Tables("Stock_A").Clear()
                        NumP += 1
                        ' PassGo is read right after the line is booked. When it is True, a
                        ' warning naming the row's code and name is shown and the save carries on
                        ' with the next row.
                        If PassGo And NoInv.Text <> "نموذج صنع" Then MsgBox("كمية المادة " & .Item(2, x).Value & " - " & .Item(3, x).Value & " سالبة", MsgBoxStyle.Exclamation, STitle)
                    End If
                Next
            End With
            '****Save DG2
            With DG2
                For x = 0 To .RowCount - 1
                    If .Item(2, x).Value <> "" Then
                        Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & SqlStr(.Item(2, x).Value) & "'", "Stock_A", DS)
                        If DS.Tables("Stock_A").Rows.Count = 0 Then
                            DS.Tables("Stock_A").Clear()
                            Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & SqlStr(.Item(0, x).Value) & "'", "Stock_V", DS)
                            If DS.Tables("Stock_V").Rows.Count = 0 Then
                                Stx = Read_SCode_Stock("Stock_V")
                                T_NumRec = Add_Rec_Empty(17, "Stock_V")
                                Data_UpDate("Stock_V", "[Code] = '" & Stx & "', [Name] = '" & SqlStr(.Item(0, x).Value) & "'", " Where [Number] = " & T_NumRec)
                            End If
                            DS.Tables("Stock_V").Clear()
                            Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & SqlStr(.Item(1, x).Value) & "'", "Stock_W", DS)
                            If DS.Tables("Stock_W").Rows.Count = 0 Then
                                Stx = Read_SCode_Stock("Stock_W")
                                T_NumRec = Add_Rec_Empty(17, "Stock_W")
                                Data_UpDate("Stock_W", "[Code] = '" & Stx & "', [Name] = '" & SqlStr(.Item(1, x).Value) & "'", " Where [Number] = " & T_NumRec)
                            Else
                                Stx = DS.Tables("Stock_W").Rows(0).Item("Code").ToString
                                T_NumRec = DS.Tables("Stock_W").Rows(0).Item("Number").ToString
                            End If
                            DS.Tables("Stock_W").Clear()
                            tNumInv = Add_Rec_Empty(1, "Stock_A")
                            Data_UpDate("Stock_A", "[Code] = '" & SqlStr(.Item(2, x).Value) & "', " & _
                                 "[NameA] = '" & SqlStr(.Item(3, x).Value) & "', " & _
                                  "[SGroup] = '" & SqlStr(.Item(1, x).Value) & "', " & _
                                  "[Mensure] = '" & SqlStr(.Item(6, x).Value) & "', " & _
                                  "[Color] = '" & SqlStr(.Item(7, x).Value) & "', " & _
                                  "[Money] = '" & Users_Money & "', " & _
                                  "[RMoney] = '" & Users_RmzMoney & "', " & _
                                  "[Type1] = '" & SqlStr(.Item(9, x).Value) & "', " & _
                                  "[Serial1] = '" & SqlStr(.Item(4, x).Value) & "'", " Where [Number] = " & tNumInv)
                            Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & SqlStr(.Item(2, x).Value) & "'", "Stock_A", DS)
                        End If
                        ' Same date fallback as in DG1: the document date unless the cell holds a
                        ' date.
                        Stx = Format(SDate.Value, S_Date)
                        If .Item(13, x).Value <> "" Then
                            Stx = Format(CDate(.Item(13, x).Value), S_Date)
                        End If
                        STx1 = Format(SDate.Value, S_Date)
                        If .Item(14, x).Value <> "" Then
                            STx1 = Format(CDate(.Item(14, x).Value), S_Date)
                        End If
                        ' Each DG2 line carries a share of SolOther in proportion to its total.
                        ' Example: a line total of 200 out of a Total2 of 1000, with SolOther 50,
                        ' gives 10. When Total2 is 0 the share is 0, which avoids a division by
                        ' zero.
                        If Val(Total2.Text) <> 0 Then
                            Total = Math.Round(Val(.Item(11, x).Value) * Val(SolOther.Text) / Val(Total2.Text), Users_Digits)
                        Else
                            Total = 0
                        End If
                        If .Item(1, x).Value <> "*" Then .Item(3, x).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                        If NoInv.Text <> "نموذج صنع" Then
                            Add_Balance_Items(1, Total, Send, .Item(2, x).Value, .Item(0, x).Value, .Item(6, x).Value, .Item(7, x).Value, .Item(9, x).Value, Val(.Item(8, x).Value), Val(.Item(10, x).Value), Val(.Item(11, x).Value), Users_Money, Users_SolM, NumRec, SDate.Value)
                        End If
                        ' Stored with VAT 1, so Ref returns the line to DG2.
                        Data_Insert("Stock_G", "[Number], [Num], [Stock], SGroup , [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", NumRec & ", " & NumP & ", '" & SqlStr(.Item(0, x).Value) & "', '" & SqlStr(.Item(1, x).Value) & "', " & DS.Tables("Stock_A").Rows(0).Item("Number").ToString & ", '" & SqlStr(.Item(2, x).Value) & "', '" & SqlStr(.Item(3, x).Value) & "', '" & SqlStr(.Item(5, x).Value) & "', '" & SqlStr(.Item(4, x).Value) & "', '" & SqlStr(.Item(12, x).Value) & "', '" & SqlStr(.Item(6, x).Value) & "', '" & SqlStr(.Item(7, x).Value) & "', '" & Stx & "', '" & STx1 & "', '" & SqlStr(.Item(9, x).Value) & "', '', 0, 1, " & Val(.Item(8, x).Value) & ", " & Val(.Item(10, x).Value) & ", " & Val(.Item(11, x).Value) & ", 0, 0, " & Change_To_String(DS.Tables("Stock_A").Rows(0).Item("Gather").ToString))
                        DS.Tables("Stock_A").Clear()
                        NumP += 1
                        If PassGo And NoInv.Text <> "نموذج صنع" Then MsgBox("كمية المادة " & .Item(2, x).Value & " - " & .Item(3, x).Value & " سالبة", MsgBoxStyle.Exclamation, STitle)
                    End If
                Next
            End With
        Else
            With DG3
                For x = 0 To .RowCount - 1
                    If .Item(2, x).Value <> "" Then
                        Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & SqlStr(.Item(2, x).Value) & "'", "Stock_A", DS)
                        If DS.Tables("Stock_A").Rows.Count = 0 Then
                            DS.Tables("Stock_A").Clear()
                            Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & SqlStr(.Item(0, x).Value) & "'", "Stock_V", DS)
                            If DS.Tables("Stock_V").Rows.Count = 0 Then
                                Stx = Read_SCode_Stock("Stock_V")
                                T_NumRec = Add_Rec_Empty(17, "Stock_V")
                                Data_UpDate("Stock_V", "[Code] = '" & Stx & "', [Name] = '" & SqlStr(.Item(0, x).Value) & "'", " Where [Number] = " & T_NumRec)
                            End If
                            DS.Tables("Stock_V").Clear()
                            Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & SqlStr(.Item(1, x).Value) & "'", "Stock_W", DS)
                            If DS.Tables("Stock_W").Rows.Count = 0 Then
                                Stx = Read_SCode_Stock("Stock_W")
                                T_NumRec = Add_Rec_Empty(17, "Stock_W")
                                Data_UpDate("Stock_W", "[Code] = '" & Stx & "', [Name] = '" & SqlStr(.Item(1, x).Value) & "'", " Where [Number] = " & T_NumRec)
                            Else
                                Stx = DS.Tables("Stock_W").Rows(0).Item("Code").ToString
                                T_NumRec = DS.Tables("Stock_W").Rows(0).Item("Number").ToString
                            End If
                            DS.Tables("Stock_W").Clear()
                            tNumInv = Add_Rec_Empty(1, "Stock_A")
                            Data_UpDate("Stock_A", "[Code] = '" & SqlStr(.Item(2, x).Value) & "', " & _
                                 "[NameA] = '" & SqlStr(.Item(3, x).Value) & "', " & _
                                  "[SGroup] = '" & SqlStr(.Item(1, x).Value) & "', " & _
                                  "[Mensure] = '" & SqlStr(.Item(6, x).Value) & "', " & _
                                  "[Color] = '" & SqlStr(.Item(7, x).Value) & "', " & _
                                  "[Money] = '" & Users_Money & "', " & _
                                  "[RMoney] = '" & Users_RmzMoney & "', " & _
                                  "[Type1] = '" & SqlStr(.Item(9, x).Value) & "', " & _
                                  "[Serial1] = '" & SqlStr(.Item(4, x).Value) & "'", " Where [Number] = " & tNumInv)
                            Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & SqlStr(.Item(2, x).Value) & "'", "Stock_A", DS)
                        End If
                        Stx = Format(SDate.Value, S_Date)
                        If .Item(13, x).Value <> "" Then
                            Stx = Format(CDate(.Item(13, x).Value), S_Date)
                        End If
                        STx1 = Format(SDate.Value, S_Date)
                        If .Item(14, x).Value <> "" Then
                            STx1 = Format(CDate(.Item(14, x).Value), S_Date)
                        End If
                        If .Item(1, x).Value <> "*" Then .Item(3, x).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                        ' DG3 is booked without the NoInv check, because this branch runs only
                        ' when NoInv holds the correction text.
                        Add_Balance_Items(2, 0, Send, .Item(2, x).Value, .Item(0, x).Value, .Item(6, x).Value, .Item(7, x).Value, .Item(9, x).Value, Val(.Item(8, x).Value), Val(.Item(10, x).Value), Val(.Item(11, x).Value), Users_Money, Users_SolM, NumRec, SDate.Value)
                        ' VAT 2 returns the line to DG3, and TVAT takes the item's NumType, where
                        ' the other grids store 0.
                        Data_Insert("Stock_G", "[Number], [Num], [Stock], SGroup , [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", NumRec & ", " & NumP & ", '" & SqlStr(.Item(0, x).Value) & "', '" & SqlStr(.Item(1, x).Value) & "', " & DS.Tables("Stock_A").Rows(0).Item("Number").ToString & ", '" & SqlStr(.Item(2, x).Value) & "', '" & SqlStr(.Item(3, x).Value) & "', '" & SqlStr(.Item(5, x).Value) & "', '" & SqlStr(.Item(4, x).Value) & "', '" & SqlStr(.Item(12, x).Value) & "', '" & SqlStr(.Item(6, x).Value) & "', '" & SqlStr(.Item(7, x).Value) & "', '" & Stx & "', '" & STx1 & "', '" & SqlStr(.Item(9, x).Value) & "', '', 0, 2, " & Val(.Item(8, x).Value) & ", " & Val(.Item(10, x).Value) & ", " & Val(.Item(11, x).Value) & ", " & DS.Tables("Stock_A").Rows(0).Item("NumType").ToString & ", 0, " & Change_To_String(DS.Tables("Stock_A").Rows(0).Item("Gather").ToString))
                        DS.Tables("Stock_A").Clear()
                        NumP += 1
                        If PassGo And NoInv.Text <> "نموذج صنع" Then MsgBox("كمية المادة " & .Item(2, x).Value & " - " & .Item(3, x).Value & " سالبة", MsgBoxStyle.Exclamation, STitle)
                    End If
                Next
            End With
        End If

        ' One of two status texts is chosen by Send; it is stored in SSend, and its To_English
        ' form in SSendE.
        If Send = True Then
            Stx = "مرحل"
        Else
            Stx = "غير مرحل"
        End If
        ' In correction mode DG1 is not saved, so the header's Total is taken from DG3's total
        ' instead.
        If NoInv.Text = "تصحيح" Then
            Total1.Text = Total3.Text
        End If
        ' The header is written last, after every line. CodeInv is fixed at 6 here, and LastDate
        ' is today's date in S_Date format.
        Data_UpDate("Stock_F", "[NumB] = " & NumB & ", [CodeInv] = 6, [Date] = '" & Format(SDate.Value, S_Date) & "', [NumInv] = '" & SqlStr(NumInv.Text) & "', [NoInv] = '" & SqlStr(NoInv.Text) & "', [NoInvE] = '" & SqlStr(To_English(NoInv.Text)) & "', [Total] = " & Val(Total1.Text) & ", [SolNet] = " & Val(Total2.Text) & ", [SolOther] = " & Val(SolOther.Text) & ", [TSale] = '" & SqlStr(TSale.Text) & "', [TSaleE] = '" & SqlStr(To_English(TSale.Text)) & "', [Note] = '" & SqlStr(Note.Text) & "', [Audit] = " & Change_To_String(Audit.Checked) & ", [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(Send) & ", [SSend] = '" & Stx & "', [SSendE] = '" & To_English(Stx) & "', [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)
        ' The lines were booked in the user's currency: the reversal on a later save or delete reads it here.
        Data_Command("UPDATE [Stock_F] SET [Money] = @P0, [SolM] = @P1 Where [Number] = @P2", Users_Money, Users_SolM, NumRec).ExecuteNonQuery()
        Call Majed()
        Cursor = Cursors.Default
        Text = "تجميع وتفكيك المواد / " & Users_UserName & " - " & NumB
        ' The handler is turned off first so that the raise below reaches the caller instead of
        ' jumping back to Save_Err.
        On Error GoTo 0
        ' The error is raised only after the cursor is reset and the title updated, so the form is
        ' back to normal when the caller sees the first error.
        If sErr <> "" Then Err.Raise(vbObjectError + 1, , sErr)
        Exit Sub
Save_Err:
        If sErr = "" Then sErr = Err.Description
        ' Resume Next returns to the statement after the one that failed.
        Resume Next
    End Sub

    ''' <summary>
    ''' Doubles single quotes so a value fits inside a SQL string literal; for example, it's becomes
    ''' it''s. Convert.ToString turns Nothing or DBNull into an empty string, so empty grid cells
    ''' are saved as ''.
    ''' </summary>
    Private Function SqlStr(ByVal Value As Object) As String
        Return Convert.ToString(Value).Replace("'", "''")
    End Function

End Class
