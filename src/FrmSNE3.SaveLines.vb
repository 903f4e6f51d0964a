Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient

Partial Public Class FrmSNE3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rewrites a whole stock document from the form. When the document already exists, the stock
    ''' effects of its stored lines are undone and those lines are deleted. Otherwise a new Stock_F
    ''' header is created. Each grid row then becomes a Stock_G line, and a master item record is
    ''' created first for any code that is not yet known. Last, the Stock_F header row named by
    ''' NumRec is updated. The routine reads and changes the form-level NumRec, NumB, NumP, T_NumRec
    ''' and tNumInv, and reuses the shared DS data set for every query.
    ''' </summary>
    Private Sub SS_Save()
        ' Errors do not stop the save: a statement that fails is skipped and the next one runs. The
        ' first error is kept and raised again at the end, for S_Save to show it and keep Ok False.
        On Error GoTo Save_Err
        Dim sErr As String = ""
        ' The cursor goes back to default near the end, before the stored error is raised. Since
        ' every failure resumes at the next statement, that reset is reached even when statements
        ' fail.
        Me.Cursor = Cursors.WaitCursor

        Dim I As Integer

        ' A positive NumRec names a document already in Stock_F. Its old lines must be undone and
        ' removed before the grids are written again, or their quantities would be counted twice.
        If NumRec > 0 Then
            ' Stock_G lines come back ordered by [Num], the same sequence NumP gave them when
            ' saved. Rows(0) of Stock_F below assumes the header row for NumRec exists.
            Call Read_To_DataSet("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, "Stock_F", DS)
            Call Read_To_DataSet("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " Order By [Num]", "Stock_G", DS)

            ' [NoInv] holds the To_Arabic form of the type text, as set by the header update at
            ' the end. When it equals this literal, no reversal runs at all. Saves of type
            ' "Produce Sample" also skip balance and gather booking below.
            If DS.Tables("Stock_F").Rows(0).Item("NoInv").ToString <> "نموذج صنع" Then
                For I = 0 To DS.Tables("Stock_G").Rows.Count - 1
                    ' An empty TypeE marks a regular line written at the end of a row's handling.
                    ' 'X' marks the extra gather line written for gather items, and that line is
                    ' undone through Remove_Gather_Items instead.
                    If DS.Tables("Stock_G").Rows(I).Item("TypeE").ToString = "" Then
                        ' The stored [VAT] column holds the mode that was passed as the first
                        ' argument of Add_Balance_Items: 0 for DG1, 1 for DG2 and 2 for DG3. The
                        ' reversal therefore receives the same mode, together with the header's
                        ' [SolNet] and [SolOther] from which the DG2 share was derived.
                        Call Remove_Balance_Items(DS.Tables("Stock_G").Rows(I).Item("VAT").ToString, DS.Tables("Stock_F").Rows(0).Item("SolNet").ToString, DS.Tables("Stock_F").Rows(0).Item("SolOther").ToString, DS.Tables("Stock_F").Rows(0).Item("Send").ToString, DS.Tables("Stock_G").Rows(I).Item("Code").ToString, DS.Tables("Stock_G").Rows(I).Item("Stock").ToString, DS.Tables("Stock_G").Rows(I).Item("Mensure").ToString, DS.Tables("Stock_G").Rows(I).Item("Color").ToString, DS.Tables("Stock_G").Rows(I).Item("Type").ToString, DS.Tables("Stock_G").Rows(I).Item("Qty").ToString, DS.Tables("Stock_G").Rows(I).Item("Total").ToString, DS.Tables("Stock_F").Rows(0).Item("Money").ToString, DS.Tables("Stock_F").Rows(0).Item("SolM").ToString, DS.Tables("Stock_F").Rows(0).Item("Number").ToString)
                    Else
                        ' For 'X' lines the stored [Gather] value is passed on. At save time it is
                        ' always Change_To_String(True).
                        Call Remove_Gather_Items(DS.Tables("Stock_F").Rows(0).Item("Send").ToString, DS.Tables("Stock_G").Rows(I).Item("Code").ToString, DS.Tables("Stock_G").Rows(I).Item("Stock").ToString, DS.Tables("Stock_G").Rows(I).Item("Mensure").ToString, DS.Tables("Stock_G").Rows(I).Item("Color").ToString, DS.Tables("Stock_G").Rows(I).Item("Type").ToString, DS.Tables("Stock_G").Rows(I).Item("Qty").ToString, DS.Tables("Stock_G").Rows(I).Item("Total").ToString, DS.Tables("Stock_G").Rows(I).Item("Gather").ToString, DS.Tables("Stock_F").Rows(0).Item("Money").ToString, DS.Tables("Stock_F").Rows(0).Item("SolM").ToString, DS.Tables("Stock_F").Rows(0).Item("Number").ToString)
                    End If
                Next
            End If

            ' DS.Clear empties the rows of every table but keeps the tables. The Rows.Count tests
            ' below therefore see only the result of the query just run.
            Call DS.Clear()
            ' The delete comes after the reversal loop because that loop reads these very lines.
            ' Swapping the two steps would leave the old stock movements in place.
            Call Data_Delete("Stock_G", " Where [Number] = " & NumRec)

            ' Only Stock_D rows tied to this document number with a non-empty [CodeB] are removed.
            ' Rows with an empty [CodeB] stay.
            Call Data_Delete("Stock_D", " Where [CodeB] <> '' And [NumInv] <> 0 And [NumInv] = " & NumRec)
        End If

        ' A new document first gets its NumB from Read_NumB_Stock_F. Then it gets an empty Stock_F
        ' row, whose number becomes NumRec. Every line written below references that number, and
        ' so does the header update at the end.
        If NumRec = 0 Then Call Read_NumB_Stock_F(NoInv.Text, NumB, "") : NumRec = Add_Rec_Empty(13, "Stock_F")

        ' vDate1 is reused for several things: a new code from Read_SCode_Stock, a line date, and
        ' finally the [SSend] label.
        Dim vDate1 As String, vDate2 As String
        ' vCost is declared once for the whole save and is not reset per row. It is read right
        ' after the first Add_Gather_Items call, which receives it as an argument.
        Dim vShare As Double, vCost As Double

        NumP = 1

        ' "Correction Items" documents save only DG3, with mode 2. Every other type saves DG1 with
        ' mode 0 and then DG2 with mode 1.
        If NoInv.Text <> "Correction Items" Then
            With DG1
                ' The grid columns map to line fields as follows: 0 Stock, 1 SGroup, 2 Code, 3
                ' Name, 4 BarCode, 5 Serial, 6 Mensure, 7 Color, 8 Qty, 9 Type, 10 UPrice, 11
                ' Total, 12 Note, 13 and 14 Date1 and Date2.
                For I = 0 To .RowCount - 1
                    ' Rows with an empty code are skipped, such as the grid's blank new row. A
                    ' Nothing cell also compares equal to "" in VB.
                    If .Item(2, I).Value <> "" Then

                        ' An unknown item code leads to creating the stock name in Stock_V and the
                        ' group name in Stock_W when they are missing, and then a new Stock_A
                        ' record built from the row's cells.
                        Call Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(.Item(2, I).Value, "'", "''") & "'", "Stock_A", DS)
                        If DS.Tables("Stock_A").Rows.Count = 0 Then
                            Call DS.Tables("Stock_A").Clear()
                            Call Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & SqlStr(.Item(0, I).Value) & "'", "Stock_V", DS)
                            If DS.Tables("Stock_V").Rows.Count = 0 Then
                                vDate1 = Read_SCode_Stock("Stock_V")
                                T_NumRec = Add_Rec_Empty(17, "Stock_V")
                                ' The new Stock_V record is filled with the code from
                                ' Read_SCode_Stock and the name typed in column 0.
                                Call Data_UpDate("Stock_V", "[Code] = '" & vDate1 & "', [Name] = '" & SqlStr(.Item(0, I).Value) & "'", " Where [Number] = " & T_NumRec)
                            End If
                            Call DS.Tables("Stock_V").Clear()
                            Call Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & SqlStr(.Item(1, I).Value) & "'", "Stock_W", DS)
                            If DS.Tables("Stock_W").Rows.Count = 0 Then
                                vDate1 = Read_SCode_Stock("Stock_W")
                                T_NumRec = Add_Rec_Empty(17, "Stock_W")
                                Call Data_UpDate("Stock_W", "[Code] = '" & vDate1 & "', [Name] = '" & SqlStr(.Item(1, I).Value) & "'", " Where [Number] = " & T_NumRec)
                            Else
                                vDate1 = DS.Tables("Stock_W").Rows(0).Item("Code").ToString
                                T_NumRec = DS.Tables("Stock_W").Rows(0).Item("Number").ToString
                            End If
                            Call DS.Tables("Stock_W").Clear()
                            ' Add_Rec_Empty returns the number of a new blank Stock_A row. The
                            ' update below then fills that row from the grid and the user's
                            ' currency values.
                            tNumInv = Add_Rec_Empty(1, "Stock_A")
                            Call Data_UpDate("Stock_A", "[Code] = '" & SqlStr(.Item(2, I).Value) & "', " & "[NameA] = '" & SqlStr(.Item(3, I).Value) & "', " & "[SGroup] = '" & SqlStr(.Item(1, I).Value) & "', " & "[Mensure] = '" & SqlStr(.Item(6, I).Value) & "', " & "[Color] = '" & SqlStr(.Item(7, I).Value) & "', " & "[Money] = '" & Users_Money & "', " & "[RMoney] = '" & Users_RmzMoney & "', " & "[Type1] = '" & SqlStr(.Item(9, I).Value) & "', " & "[Serial1] = '" & SqlStr(.Item(4, I).Value) & "'", " Where [Number] = " & tNumInv)

                            ' The item is read again by code, so Rows(0) in the steps below is the
                            ' item just created. When several items share a code, Rows(0) is
                            ' simply the first one returned.
                            Call Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & SqlStr(.Item(2, I).Value) & "'", "Stock_A", DS)
                        End If

                        ' Each date cell falls back to the document date SDate when it is empty.
                        ' Both paths are formatted with S_Date.
                        vDate1 = Format(SDate.Value, S_Date) : If .Item(13, I).Value <> "" Then vDate1 = Format(Cell_Date(.Item(13, I).Value), S_Date)
                        vDate2 = Format(SDate.Value, S_Date) : If .Item(14, I).Value <> "" Then vDate2 = Format(Cell_Date(.Item(14, I).Value), S_Date)
                        ' Unless the group cell is "*", the grid's name cell is overwritten with
                        ' the master [NameA]. The stored line then carries the master name, and
                        ' "*" rows keep the name that was typed.
                        If .Item(1, I).Value <> "*" Then .Item(3, I).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString

                        ' [Gather] is compared to True after VB converts the string. Gather items,
                        ' outside "Produce Sample" saves, get an extra 'X' line between two
                        ' Add_Gather_Items calls. The first call passes empty Mensure, Color and
                        ' Type with False. The second passes the row's values with True.
                        If DS.Tables("Stock_A").Rows(0).Item("Gather").ToString = True And NoInv.Text <> "Produce Sample" Then
                            Call Add_Gather_Items(NumRec, Send, DS.Tables("Stock_A").Rows(0).Item("Number").ToString, .Item(0, I).Value, "", "", "", Val(.Item(8, I).Value), False, vCost, True, Users_Money, Users_SolM, SDate.Value)

                            If Val(.Item(8, I).Value) <> 0 Then
                                ' vCost is turned into a unit cost. For example, 150 for a
                                ' quantity of 4 with Users_Digits 2 gives 37.5, and the 'X' line's
                                ' Total is then round(4 × 37.5) = 150. A zero quantity gives a
                                ' unit cost of 0 and avoids a division by zero.
                                vCost = Math.Round(vCost / Val(.Item(8, I).Value), Users_Digits)
                            Else
                                vCost = 0
                            End If
                            ' The 'X' line stores the unit cost as [UPrice], qty × cost as
                            ' [Total], 0 as [VAT] and True as [Gather]. It is the line the
                            ' reversal sends to Remove_Gather_Items.
                            Call Data_Insert("Stock_G", "[Number], [Num], [Stock], SGroup , [NumCode], " & "[Code], [Name], [Serial], [BarCode], " & "[Note], [Mensure], [Color], [Date1], [Date2], " & "[Type], [TypeE], " & "[Discount], [VAT], [Qty], [UPrice], [Total], " & "[TVAT], [SolRet], [Gather]", _
                                             NumRec & ", " & NumP & ", '" & _
                                             SqlStr(.Item(0, I).Value) & "', '" & _
                                             SqlStr(.Item(1, I).Value) & "', " & DS.Tables("Stock_A").Rows(0).Item("Number").ToString & ", '" & _
                                             SqlStr(.Item(2, I).Value) & "', '" & _
                                             SqlStr(.Item(3, I).Value) & "', '" & _
                                             SqlStr(.Item(5, I).Value) & "', '" & _
                                             SqlStr(.Item(4, I).Value) & "', '" & _
                                             SqlStr(.Item(12, I).Value) & "', '" & _
                                             SqlStr(.Item(6, I).Value) & "', '" & _
                                             SqlStr(.Item(7, I).Value) & "', '" & vDate1 & "', '" & vDate2 & "', '" & _
                                             SqlStr(.Item(9, I).Value) & "', 'X', " & _
                                             0 & ", " & _
                                             0 & ", " & _
                                             Val(.Item(8, I).Value) & ", " & _
                                             vCost & ", " & _
                                             Math.Round(Val(.Item(8, I).Value) * vCost, Users_Digits) & ", " & 0 & ", " & 0 & ", " & Change_To_String(True))
                            Call Add_Gather_Items(NumRec, Send, DS.Tables("Stock_A").Rows(0).Item("Number").ToString, .Item(0, I).Value, .Item(6, I).Value, .Item(7, I).Value, .Item(9, I).Value, Val(.Item(8, I).Value), True, vCost, True, Users_Money, Users_SolM, SDate.Value)
                            ' This increment is what gives the regular line below a [Num]
                            ' different from the 'X' line's.
                            NumP += 1
                        End If

                        ' Mode 0 with a zero share books DG1 rows. "Produce Sample" saves book
                        ' nothing here, although their line is still written.
                        If NoInv.Text <> "Produce Sample" Then Call Add_Balance_Items(0, 0, Send, .Item(2, I).Value, .Item(0, I).Value, .Item(6, I).Value, .Item(7, I).Value, .Item(9, I).Value, Val(.Item(8, I).Value), Val(.Item(10, I).Value), Val(.Item(11, I).Value), Users_Money, Users_SolM, NumRec, SDate.Value)

                        ' The regular DG1 line stores TypeE '' and VAT 0, so the reversal sends it
                        ' to Remove_Balance_Items with mode 0. [UPrice] and [Total] come from
                        ' columns 10 and 11 as typed.
                        Call Data_Insert("Stock_G", "[Number], [Num], [Stock], SGroup , [NumCode], " & "[Code], [Name], [Serial], [BarCode], " & "[Note], [Mensure], [Color], [Date1], [Date2], " & "[Type], [TypeE], " & "[Discount], [VAT], [Qty], [UPrice], [Total], " & "[TVAT], [SolRet], [Gather]", _
                                         NumRec & ", " & NumP & ", '" & _
                                         SqlStr(.Item(0, I).Value) & "', '" & _
                                         SqlStr(.Item(1, I).Value) & "', " & DS.Tables("Stock_A").Rows(0).Item("Number").ToString & ", '" & _
                                         SqlStr(.Item(2, I).Value) & "', '" & _
                                         SqlStr(.Item(3, I).Value) & "', '" & _
                                         SqlStr(.Item(5, I).Value) & "', '" & _
                                         SqlStr(.Item(4, I).Value) & "', '" & _
                                         SqlStr(.Item(12, I).Value) & "', '" & _
                                         SqlStr(.Item(6, I).Value) & "', '" & _
                                         SqlStr(.Item(7, I).Value) & "', '" & vDate1 & "', '" & vDate2 & "', '" & _
                                         SqlStr(.Item(9, I).Value) & "', '', " & _
                                         0 & ", " & _
                                         0 & ", " & _
                                         Val(.Item(8, I).Value) & ", " & _
                                         Val(.Item(10, I).Value) & ", " & _
                                         Val(.Item(11, I).Value) & ", " & 0 & ", " & 0 & ", " & Change_To_String(DS.Tables("Stock_A").Rows(0).Item("Gather").ToString))
                        ' The item table is emptied so the next row's Rows.Count test sees only
                        ' that row's lookup.
                        Call DS.Tables("Stock_A").Clear()

                        NumP += 1

                        ' PassGo is read right after the row's balance booking. When it is set, a
                        ' warning names the row's code and name, and the save carries on with the
                        ' next row.
                        If PassGo And NoInv.Text <> "Produce Sample" Then MsgBox("The product qty " & .Item(2, I).Value & " - " & .Item(3, I).Value & " is negative", MsgBoxStyle.Exclamation, STitle)
                    End If
                Next
            End With
            ' DG2 rows are handled like DG1 rows but without gather expansion. They are booked
            ' with mode 1, and each one carries its share of SolOther.
            With DG2
                For I = 0 To .RowCount - 1
                    If .Item(2, I).Value <> "" Then

                        Call Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(.Item(2, I).Value, "'", "''") & "'", "Stock_A", DS)
                        If DS.Tables("Stock_A").Rows.Count = 0 Then
                            Call DS.Tables("Stock_A").Clear()
                            Call Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & SqlStr(.Item(0, I).Value) & "'", "Stock_V", DS)
                            If DS.Tables("Stock_V").Rows.Count = 0 Then
                                vDate1 = Read_SCode_Stock("Stock_V")
                                T_NumRec = Add_Rec_Empty(17, "Stock_V")
                                Call Data_UpDate("Stock_V", "[Code] = '" & vDate1 & "', [Name] = '" & SqlStr(.Item(0, I).Value) & "'", " Where [Number] = " & T_NumRec)
                            End If
                            Call DS.Tables("Stock_V").Clear()
                            Call Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & SqlStr(.Item(1, I).Value) & "'", "Stock_W", DS)
                            If DS.Tables("Stock_W").Rows.Count = 0 Then
                                vDate1 = Read_SCode_Stock("Stock_W")
                                T_NumRec = Add_Rec_Empty(17, "Stock_W")
                                Call Data_UpDate("Stock_W", "[Code] = '" & vDate1 & "', [Name] = '" & SqlStr(.Item(1, I).Value) & "'", " Where [Number] = " & T_NumRec)
                            Else
                                vDate1 = DS.Tables("Stock_W").Rows(0).Item("Code").ToString
                                T_NumRec = DS.Tables("Stock_W").Rows(0).Item("Number").ToString
                            End If
                            Call DS.Tables("Stock_W").Clear()
                            tNumInv = Add_Rec_Empty(1, "Stock_A")
                            Call Data_UpDate("Stock_A", "[Code] = '" & SqlStr(.Item(2, I).Value) & "', " & "[NameA] = '" & SqlStr(.Item(3, I).Value) & "', " & "[SGroup] = '" & SqlStr(.Item(1, I).Value) & "', " & "[Mensure] = '" & SqlStr(.Item(6, I).Value) & "', " & "[Color] = '" & SqlStr(.Item(7, I).Value) & "', " & "[Money] = '" & Users_Money & "', " & "[RMoney] = '" & Users_RmzMoney & "', " & "[Type1] = '" & SqlStr(.Item(9, I).Value) & "', " & "[Serial1] = '" & SqlStr(.Item(4, I).Value) & "'", " Where [Number] = " & tNumInv)

                            Call Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & SqlStr(.Item(2, I).Value) & "'", "Stock_A", DS)
                        End If

                        vDate1 = Format(SDate.Value, S_Date) : If .Item(13, I).Value <> "" Then vDate1 = Format(Cell_Date(.Item(13, I).Value), S_Date)
                        vDate2 = Format(SDate.Value, S_Date) : If .Item(14, I).Value <> "" Then vDate2 = Format(Cell_Date(.Item(14, I).Value), S_Date)

                        ' The row's share is its total times SolOther over Total2. For example, a
                        ' total of 200, SolOther 50 and Total2 1000 give 10. A zero Total2 gives
                        ' 0. The header stores Total2 as [SolNet] and SolOther as [SolOther], the
                        ' values the reversal later receives.
                        If Val(Total2.Text) <> 0 Then
                            vShare = Math.Round(Val(.Item(11, I).Value) * Val(SolOther.Text) / Val(Total2.Text), Users_Digits)
                        Else
                            vShare = 0
                        End If

                        If .Item(1, I).Value <> "*" Then .Item(3, I).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString

                        ' Mode 1 with vShare books DG2 rows, except on "Produce Sample" saves.
                        If NoInv.Text <> "Produce Sample" Then Call Add_Balance_Items(1, vShare, Send, .Item(2, I).Value, .Item(0, I).Value, .Item(6, I).Value, .Item(7, I).Value, .Item(9, I).Value, Val(.Item(8, I).Value), Val(.Item(10, I).Value), Val(.Item(11, I).Value), Users_Money, Users_SolM, NumRec, SDate.Value)

                        ' [VAT] 1 records mode 1 so the reversal passes the same mode to
                        ' Remove_Balance_Items.
                        Call Data_Insert("Stock_G", "[Number], [Num], [Stock], SGroup , [NumCode], " & "[Code], [Name], [Serial], [BarCode], " & "[Note], [Mensure], [Color], [Date1], [Date2], " & "[Type], [TypeE], " & "[Discount], [VAT], [Qty], [UPrice], [Total], " & "[TVAT], [SolRet], [Gather]", _
                                         NumRec & ", " & NumP & ", '" & _
                                         SqlStr(.Item(0, I).Value) & "', '" & _
                                         SqlStr(.Item(1, I).Value) & "', " & DS.Tables("Stock_A").Rows(0).Item("Number").ToString & ", '" & _
                                         SqlStr(.Item(2, I).Value) & "', '" & _
                                         SqlStr(.Item(3, I).Value) & "', '" & _
                                         SqlStr(.Item(5, I).Value) & "', '" & _
                                         SqlStr(.Item(4, I).Value) & "', '" & _
                                         SqlStr(.Item(12, I).Value) & "', '" & _
                                         SqlStr(.Item(6, I).Value) & "', '" & _
                                         SqlStr(.Item(7, I).Value) & "', '" & vDate1 & "', '" & vDate2 & "', '" & _
                                         SqlStr(.Item(9, I).Value) & "', '', " & _
                                         0 & ", " & _
                                         1 & ", " & _
                                         Val(.Item(8, I).Value) & ", " & _
                                         Val(.Item(10, I).Value) & ", " & _
                                         Val(.Item(11, I).Value) & ", " & 0 & ", " & 0 & ", " & Change_To_String(DS.Tables("Stock_A").Rows(0).Item("Gather").ToString))
                        Call DS.Tables("Stock_A").Clear()

                        NumP += 1

                        If PassGo And NoInv.Text <> "Produce Sample" Then MsgBox("The product qty " & .Item(2, I).Value & " - " & .Item(3, I).Value & " is negative", MsgBoxStyle.Exclamation, STitle)
                    End If
                Next
            End With
        Else
            ' DG3 is saved only for "Correction Items". Its rows are always booked with mode 2,
            ' since the "Produce Sample" tests never hold on this path.
            With DG3
                For I = 0 To .RowCount - 1
                    If .Item(2, I).Value <> "" Then

                        Call Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(.Item(2, I).Value, "'", "''") & "'", "Stock_A", DS)
                        If DS.Tables("Stock_A").Rows.Count = 0 Then
                            Call DS.Tables("Stock_A").Clear()
                            Call Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & SqlStr(.Item(0, I).Value) & "'", "Stock_V", DS)
                            If DS.Tables("Stock_V").Rows.Count = 0 Then
                                vDate1 = Read_SCode_Stock("Stock_V")
                                T_NumRec = Add_Rec_Empty(17, "Stock_V")
                                Call Data_UpDate("Stock_V", "[Code] = '" & vDate1 & "', [Name] = '" & SqlStr(.Item(0, I).Value) & "'", " Where [Number] = " & T_NumRec)
                            End If
                            Call DS.Tables("Stock_V").Clear()
                            Call Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & SqlStr(.Item(1, I).Value) & "'", "Stock_W", DS)
                            If DS.Tables("Stock_W").Rows.Count = 0 Then
                                vDate1 = Read_SCode_Stock("Stock_W")
                                T_NumRec = Add_Rec_Empty(17, "Stock_W")
                                Call Data_UpDate("Stock_W", "[Code] = '" & vDate1 & "', [Name] = '" & SqlStr(.Item(1, I).Value) & "'", " Where [Number] = " & T_NumRec)
                            Else
                                vDate1 = DS.Tables("Stock_W").Rows(0).Item("Code").ToString
                                T_NumRec = DS.Tables("Stock_W").Rows(0).Item("Number").ToString
                            End If
                            Call DS.Tables("Stock_W").Clear()
                            tNumInv = Add_Rec_Empty(1, "Stock_A")
                            Call Data_UpDate("Stock_A", "[Code] = '" & SqlStr(.Item(2, I).Value) & "', " & "[NameA] = '" & SqlStr(.Item(3, I).Value) & "', " & "[SGroup] = '" & SqlStr(.Item(1, I).Value) & "', " & "[Mensure] = '" & SqlStr(.Item(6, I).Value) & "', " & "[Color] = '" & SqlStr(.Item(7, I).Value) & "', " & "[Money] = '" & Users_Money & "', " & "[RMoney] = '" & Users_RmzMoney & "', " & "[Type1] = '" & SqlStr(.Item(9, I).Value) & "', " & "[Serial1] = '" & SqlStr(.Item(4, I).Value) & "'", " Where [Number] = " & tNumInv)

                            Call Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & SqlStr(.Item(2, I).Value) & "'", "Stock_A", DS)
                        End If

                        vDate1 = Format(SDate.Value, S_Date) : If .Item(13, I).Value <> "" Then vDate1 = Format(Cell_Date(.Item(13, I).Value), S_Date)
                        vDate2 = Format(SDate.Value, S_Date) : If .Item(14, I).Value <> "" Then vDate2 = Format(Cell_Date(.Item(14, I).Value), S_Date)

                        If .Item(1, I).Value <> "*" Then .Item(3, I).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString

                        ' Mode 2 with a zero share books each correction row.
                        Call Add_Balance_Items(2, 0, Send, .Item(2, I).Value, .Item(0, I).Value, .Item(6, I).Value, .Item(7, I).Value, .Item(9, I).Value, Val(.Item(8, I).Value), Val(.Item(10, I).Value), Val(.Item(11, I).Value), Users_Money, Users_SolM, NumRec, SDate.Value)

                        ' Correction lines store [VAT] 2, and their [TVAT] takes the item's
                        ' [NumType] instead of 0.
                        Call Data_Insert("Stock_G", "[Number], [Num], [Stock], SGroup , [NumCode], " & "[Code], [Name], [Serial], [BarCode], " & "[Note], [Mensure], [Color], [Date1], [Date2], " & "[Type], [TypeE], " & "[Discount], [VAT], [Qty], [UPrice], [Total], " & "[TVAT], [SolRet], [Gather]", _
                                         NumRec & ", " & NumP & ", '" & _
                                         SqlStr(.Item(0, I).Value) & "', '" & _
                                         SqlStr(.Item(1, I).Value) & "', " & DS.Tables("Stock_A").Rows(0).Item("Number").ToString & ", '" & _
                                         SqlStr(.Item(2, I).Value) & "', '" & _
                                         SqlStr(.Item(3, I).Value) & "', '" & _
                                         SqlStr(.Item(5, I).Value) & "', '" & _
                                         SqlStr(.Item(4, I).Value) & "', '" & _
                                         SqlStr(.Item(12, I).Value) & "', '" & _
                                         SqlStr(.Item(6, I).Value) & "', '" & _
                                         SqlStr(.Item(7, I).Value) & "', '" & vDate1 & "', '" & vDate2 & "', '" & _
                                         SqlStr(.Item(9, I).Value) & "', '', " & _
                                         0 & ", " & _
                                         2 & ", " & _
                                         Val(.Item(8, I).Value) & ", " & _
                                         Val(.Item(10, I).Value) & ", " & _
                                         Val(.Item(11, I).Value) & ", " & DS.Tables("Stock_A").Rows(0).Item("NumType").ToString & ", 0, " & Change_To_String(DS.Tables("Stock_A").Rows(0).Item("Gather").ToString))
                        Call DS.Tables("Stock_A").Clear()

                        NumP += 1

                        ' The NoInv test here always holds, since this branch runs only for
                        ' "Correction Items".
                        If PassGo And NoInv.Text <> "Produce Sample" Then MsgBox("The product qty " & .Item(2, I).Value & " - " & .Item(3, I).Value & " is negative", MsgBoxStyle.Exclamation, STitle)
                    End If
                Next
            End With
        End If

        ' [SSend] gets one of these two literals depending on Send. [SSendE] below stores the
        ' To_English form of the same label.
        If Send = True Then vDate1 = "مرحل" Else vDate1 = "غير مرحل"

        ' For corrections, the header's [Total] is taken from Total3 instead of Total1.
        If NoInv.Text = "Correction Items" Then Total1.Text = Total3.Text

        ' The header keeps the raw type text in [NoInvE] and its To_Arabic form in [NoInv]; the
        ' latter is the value the reversal test compares. [CodeInv] is always 6, and [LastDate] is
        ' today's date in S_Date format.
        Call Data_UpDate("Stock_F", "[NumB] = " & NumB & ", " & _
                                                       "[CodeInv] = 6, " & _
                                                       "[Date] = '" & Format(SDate.Value, S_Date) & "', " & _
                                                       "[NumInv] = '" & SqlStr(NumInv.Text) & "', " & _
                                                       "[NoInvE] = '" & NoInv.Text & "', " & _
                                                       "[NoInv] = '" & To_Arabic(NoInv.Text) & "', " & _
                                                       "[Total] = " & Val(Total1.Text) & ", " & _
                                                       "[SolNet] = " & Val(Total2.Text) & ", " & _
                                                       "[SolOther] = " & Val(SolOther.Text) & ", " & _
                                                       "[TSaleE] = '" & SqlStr(TSale.Text) & "', " & _
                                                       "[TSale] = '" & SqlStr(To_Arabic(TSale.Text)) & "', " & _
                                                       "[Note] = '" & Replace(Note.Text, "'", "''") & "', " & _
                                                       "[Audit] = " & Change_To_String(Audit.Checked) & ", " & _
                                                       "[SP] = " & Change_To_String(SP.Checked) & ", " & _
                                                       "[Send] = " & Change_To_String(Send) & ", " & _
                                                       "[SSend] = '" & vDate1 & "', " & _
                                                       "[SSendE] = '" & To_English(vDate1) & "', " & _
                                                       "[UserName] = '" & Users_UserName & "', " & _
                                                       "[LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)

        ' The lines were booked in the user's currency: the reversal on a later save or delete reads it here.
        Data_Command("UPDATE [Stock_F] SET [Money] = @P0, [SolM] = @P1 Where [Number] = @P2", Users_Money, Users_SolM, NumRec).ExecuteNonQuery()
        Call Majed()

        Me.Cursor = Cursors.Default
        ' The caption shows the user name and the document's NumB, which a new document got from
        ' Read_NumB_Stock_F.
        Me.Text = "Collection & Dismantling / " & Users_UserName & " - " & NumB
        ' Error handling is switched off before raising. Otherwise Err.Raise would jump to
        ' Save_Err, and Resume Next would swallow the error.
        On Error GoTo 0
        ' Err.Raise is used only when a statement failed, and it passes the first stored
        ' description to the caller.
        If sErr <> "" Then Err.Raise(vbObjectError + 1, , sErr)
        Exit Sub
Save_Err:
        ' Only the first failure is kept. Later ones are ignored, and each resumes at the
        ' statement after the one that failed.
        If sErr = "" Then sErr = Err.Description
        Resume Next
    End Sub

    ''' <summary>
    ''' Doubles single quotes so the value can sit inside a single-quoted SQL literal. Nothing and
    ''' DBNull become an empty string.
    ''' </summary>
    Private Function SqlStr(ByVal Value As Object) As String
        ' For example, O'Neil becomes O''Neil, which the SQL literal reads back as O'Neil.
        Return Convert.ToString(Value).Replace("'", "''")
    End Function

End Class
