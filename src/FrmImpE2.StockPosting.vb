' Posts or reverses the stock effects of one imported document, the one numbered t_NumInv, by
' walking its Stock_G lines in Num order. The header's CodeInv picks a per-kind balance, gather or
' transfer routine for each line. Reversal reads the header from DS's Stock_F row 0, calls the
' Remove_ routines, then deletes the document's Stock_G lines and linked Stock_D rows. Re-posting
' reads the header from tDS's Stock_F row X, calls the Add_ routines, spreads a header amount
' across lines as R, and writes per-line and total SolRet back. Both paths expect transfer lines
' to sit as adjacent pairs.
Partial Public Class FrmImpE2
    Inherits Form

    ''' <summary>
    ''' Oky True reverses and deletes the document's lines; Oky False re-posts them using header row
    ''' X of tDS, and X is ignored when reversing. Either way, DS's Stock_G table is left empty on
    ''' return.
    ''' </summary>
    Private Sub Add_Remove_Stock_F(ByVal Oky As Boolean, ByVal X As Integer)
        ' When re-applying (Oky False), a failing statement is skipped and execution continues.
        ' When reversing (Oky True), an error is raised to the caller before the lines are deleted.
        On Error Resume Next
        Dim I As Integer
        If Oky Then
            On Error GoTo 0
            ' Reversal takes every header value from DS's Stock_F row 0, so that table must
            ' already hold this document's header. Ordering by Num keeps each transfer pair next
            ' to each other.
            Read_To_DataSet("SELECT * FROM [Stock_G] Where [Number] = " & t_NumInv & " Order By [Num]", "Stock_G", DS)
            For I = 0 To DS.Tables("Stock_G").Rows.Count - 1
                ' CodeInv comes from the header, so every line takes the same branch. Val turns
                ' non-numeric text into 0, and codes not listed below (such as 3, 4 or above 10)
                ' leave the line untouched.
                Select Case Val(DS.Tables("Stock_F").Rows(0).Item("CodeInv").ToString)
                    Case 0, 1, 2, 5, 8, 9, 10
                        ' An empty TypeE marks a line handled by the balance routine; any other
                        ' value sends the line to the gather routine, which also receives the
                        ' line's Gather field.
                        If DS.Tables("Stock_G").Rows(I).Item("TypeE").ToString = "" Then 'رياضيات مخزنية
                            Remove_Items_Balance(DS.Tables("Stock_F").Rows(0).Item("NoInv").ToString, DS.Tables("Stock_F").Rows(0).Item("Money").ToString, DS.Tables("Stock_F").Rows(0).Item("SolM").ToString, DS.Tables("Stock_F").Rows(0).Item("Total").ToString, DS.Tables("Stock_F").Rows(0).Item("SolOther").ToString, DS.Tables("Stock_F").Rows(0).Item("SolH").ToString, DS.Tables("Stock_F").Rows(0).Item("Send").ToString, DS.Tables("Stock_G").Rows(I).Item("Code").ToString, DS.Tables("Stock_G").Rows(I).Item("Stock").ToString, DS.Tables("Stock_G").Rows(I).Item("Mensure").ToString, DS.Tables("Stock_G").Rows(I).Item("Color").ToString, DS.Tables("Stock_G").Rows(I).Item("Type").ToString, DS.Tables("Stock_G").Rows(I).Item("Qty").ToString, DS.Tables("Stock_G").Rows(I).Item("Total").ToString, DS.Tables("Stock_G").Rows(I).Item("SolRet").ToString, DS.Tables("Stock_F").Rows(0).Item("Number").ToString)
                        Else
                            Remove_Items_Gather(DS.Tables("Stock_F").Rows(0).Item("NoInv").ToString, DS.Tables("Stock_F").Rows(0).Item("Money").ToString, DS.Tables("Stock_F").Rows(0).Item("SolM").ToString, DS.Tables("Stock_F").Rows(0).Item("Send").ToString, DS.Tables("Stock_G").Rows(I).Item("Code").ToString, DS.Tables("Stock_G").Rows(I).Item("Stock").ToString, DS.Tables("Stock_G").Rows(I).Item("Mensure").ToString, DS.Tables("Stock_G").Rows(I).Item("Color").ToString, DS.Tables("Stock_G").Rows(I).Item("Type").ToString, DS.Tables("Stock_G").Rows(I).Item("Qty").ToString, DS.Tables("Stock_G").Rows(I).Item("Total").ToString, DS.Tables("Stock_G").Rows(I).Item("Gather").ToString, DS.Tables("Stock_F").Rows(0).Item("Number").ToString)
                        End If
                    Case 6 'تسوية مرتجع
                        If DS.Tables("Stock_G").Rows(I).Item("TypeE").ToString = "" Then 'رياضيات
                            Remove_Balance_Items(DS.Tables("Stock_G").Rows(I).Item("VAT").ToString, DS.Tables("Stock_F").Rows(0).Item("SolNet").ToString, DS.Tables("Stock_F").Rows(0).Item("SolOther").ToString, DS.Tables("Stock_F").Rows(0).Item("Send").ToString, DS.Tables("Stock_G").Rows(I).Item("Code").ToString, DS.Tables("Stock_G").Rows(I).Item("Stock").ToString, DS.Tables("Stock_G").Rows(I).Item("Mensure").ToString, DS.Tables("Stock_G").Rows(I).Item("Color").ToString, DS.Tables("Stock_G").Rows(I).Item("Type").ToString, DS.Tables("Stock_G").Rows(I).Item("Qty").ToString, DS.Tables("Stock_G").Rows(I).Item("Total").ToString, DS.Tables("Stock_F").Rows(0).Item("Money").ToString, DS.Tables("Stock_F").Rows(0).Item("SolM").ToString, DS.Tables("Stock_F").Rows(0).Item("Number").ToString)
                        Else
                            Remove_Gather_Items(DS.Tables("Stock_F").Rows(0).Item("Send").ToString, DS.Tables("Stock_G").Rows(I).Item("Code").ToString, DS.Tables("Stock_G").Rows(I).Item("Stock").ToString, DS.Tables("Stock_G").Rows(I).Item("Mensure").ToString, DS.Tables("Stock_G").Rows(I).Item("Color").ToString, DS.Tables("Stock_G").Rows(I).Item("Type").ToString, DS.Tables("Stock_G").Rows(I).Item("Qty").ToString, DS.Tables("Stock_G").Rows(I).Item("Total").ToString, DS.Tables("Stock_G").Rows(I).Item("Gather").ToString, DS.Tables("Stock_F").Rows(0).Item("Money").ToString, DS.Tables("Stock_F").Rows(0).Item("SolM").ToString, DS.Tables("Stock_F").Rows(0).Item("Number").ToString)
                        End If
                    Case 7 'مناقلة
                        ' Transfer lines come in consecutive pairs: this row supplies code, unit,
                        ' colour, type and quantity, and the following row supplies only its Stock
                        ' value.
                        Remove_Moving_Items(DS.Tables("Stock_F").Rows(0).Item("Send").ToString, DS.Tables("Stock_G").Rows(I).Item("Code").ToString, DS.Tables("Stock_G").Rows(I).Item("Stock").ToString, DS.Tables("Stock_G").Rows(I + 1).Item("Stock").ToString, DS.Tables("Stock_G").Rows(I).Item("Mensure").ToString, DS.Tables("Stock_G").Rows(I).Item("Color").ToString, DS.Tables("Stock_G").Rows(I).Item("Type").ToString, DS.Tables("Stock_G").Rows(I).Item("Qty").ToString)
                        ' Combined with the For loop's own step, this moves past both rows of the
                        ' pair; rows 0 and 1 are handled at I = 0 and the next pass starts at I =
                        ' 2.
                        I += 1
                End Select
            Next I
            DS.Tables("Stock_G").Clear()
            ' The lines are deleted only after every line has been reversed. Stock_D rows are
            ' limited to those with a non-empty CodeB and a non-zero NumInv, so when t_NumInv is 0
            ' no Stock_D row matches.
            Data_Delete("Stock_G", " Where [Number] = " & t_NumInv)
            Data_Delete("Stock_D", " Where [CodeB] <> '' And [NumInv] <> 0 And [NumInv] = " & t_NumInv)
        Else
            Read_To_DataSet("SELECT * FROM [Stock_G] Where [Number] = " & t_NumInv & " Order By [Num]", "Stock_G", DS)
            For I = 0 To DS.Tables("Stock_G").Rows.Count - 1
                ' Re-posting reads the header from tDS row X, not from DS, while the lines still
                ' come from DS.
                Select Case Val(tDS.Tables("Stock_F").Rows(X).Item("CodeInv").ToString)
                    Case 0, 1, 2, 5, 8, 9, 10 'تسوية مخزنية
                        FoFo = X
                        Add_To_Data(t_NumInv, "Stock_D", I)
                        If DS.Tables("Stock_G").Rows(I).Item("TypeE").ToString = "" Then 'رياضيات
                            If Val(tDS.Tables("Stock_F").Rows(X).Item("Total").ToString) <> 0 Then
                                ' The line's share of (SolOther minus SolH), in proportion to its
                                ' Total against the header Total. For example, line Total 200,
                                ' header Total 1000, SolOther 60 and SolH 10 give 200 × 50 / 1000
                                ' = 10. A zero header Total takes the else branch to avoid
                                ' dividing by zero.
                                R = Math.Round(Val(DS.Tables("Stock_G").Rows(I).Item("Total").ToString) * (Val(tDS.Tables("Stock_F").Rows(X).Item("SolOther").ToString) - Val(tDS.Tables("Stock_F").Rows(X).Item("SolH").ToString)) / Val(tDS.Tables("Stock_F").Rows(X).Item("Total").ToString), Users_Digits)
                            Else
                                R = 0
                            End If
                            Add_Items_Balance(tDS.Tables("Stock_F").Rows(X).Item("NoInv").ToString, tDS.Tables("Stock_F").Rows(X).Item("Money").ToString, Val(tDS.Tables("Stock_F").Rows(X).Item("SolM").ToString), R, tDS.Tables("Stock_F").Rows(X).Item("Send").ToString, DS.Tables("Stock_G").Rows(I).Item("Code").ToString, DS.Tables("Stock_G").Rows(I).Item("Stock").ToString, DS.Tables("Stock_G").Rows(I).Item("Mensure").ToString, DS.Tables("Stock_G").Rows(I).Item("Color").ToString, DS.Tables("Stock_G").Rows(I).Item("Type").ToString, Val(DS.Tables("Stock_G").Rows(I).Item("Qty").ToString), Val(DS.Tables("Stock_G").Rows(I).Item("UPrice").ToString), Val(DS.Tables("Stock_G").Rows(I).Item("Total").ToString), SolRet, t_NumInv, tDS.Tables("Stock_F").Rows(X).Item("Date").ToString)
                            ' The value SolRet holds after Add_Items_Balance returns is stored on
                            ' this line only; the TypeE = '' filter keeps gather lines with the
                            ' same Num out of the update.
                            Data_UpDate("Stock_G", "SolRet = " & Math.Round(SolRet, Users_Digits), " Where [TypeE] = '' And [Number] = " & t_NumInv & " And [Num] = " & Val(DS.Tables("Stock_G").Rows(I).Item("Num").ToString))
                            ' SumRate is not reset in this method, so the running total starts
                            ' from whatever value it held on entry.
                            SumRate = Math.Round(SumRate + SolRet, Users_Digits)
                        Else
                            Add_Items_Gather(t_NumInv, tDS.Tables("Stock_F").Rows(X).Item("NoInv").ToString, tDS.Tables("Stock_F").Rows(X).Item("Money").ToString, Val(tDS.Tables("Stock_F").Rows(X).Item("SolM").ToString), tDS.Tables("Stock_F").Rows(X).Item("Send").ToString, DS.Tables("Stock_G").Rows(I).Item("NumCode").ToString, DS.Tables("Stock_G").Rows(I).Item("Stock").ToString, DS.Tables("Stock_G").Rows(I).Item("Mensure").ToString, DS.Tables("Stock_G").Rows(I).Item("Color").ToString, DS.Tables("Stock_G").Rows(I).Item("Type").ToString, Val(DS.Tables("Stock_G").Rows(I).Item("Qty").ToString), DS.Tables("Stock_G").Rows(I).Item("Gather").ToString, Val(DS.Tables("Stock_G").Rows(I).Item("UPrice").ToString), False, tDS.Tables("Stock_F").Rows(X).Item("Date").ToString, DS.Tables("Stock_G").Rows(I).Item("Serial").ToString)
                        End If
                        ' This runs after every line of these kinds, gather lines included, so the
                        ' header's SolRet ends up as the sum reached after the last line.
                        Data_UpDate("Stock_F", "SolRet = " & Math.Round(SumRate, Users_Digits), " Where [Number] = " & t_NumInv)
                    Case 6 'تسوية مرتجع
                        If DS.Tables("Stock_G").Rows(I).Item("TypeE").ToString = "" Then 'رياضيات
                            If Val(tDS.Tables("Stock_F").Rows(X).Item("SolNet").ToString) <> 0 Then
                                ' The line's share of SolOther, in proportion to its Total against
                                ' the header SolNet. For example, line Total 300, SolOther 30 and
                                ' SolNet 900 give 300 × 30 / 900 = 10. A zero SolNet gives R = 0
                                ' instead.
                                R = Math.Round(Val(DS.Tables("Stock_G").Rows(I).Item("Total").ToString) * Val(tDS.Tables("Stock_F").Rows(X).Item("SolOther").ToString) / Val(tDS.Tables("Stock_F").Rows(X).Item("SolNet").ToString), Users_Digits)
                            Else
                                R = 0
                            End If
                            Add_Balance_Items(Val(DS.Tables("Stock_G").Rows(I).Item("VAT").ToString), R, tDS.Tables("Stock_F").Rows(X).Item("Send").ToString, DS.Tables("Stock_G").Rows(I).Item("Code").ToString, DS.Tables("Stock_G").Rows(I).Item("Stock").ToString, DS.Tables("Stock_G").Rows(I).Item("Mensure").ToString, DS.Tables("Stock_G").Rows(I).Item("Color").ToString, DS.Tables("Stock_G").Rows(I).Item("Type").ToString, Val(DS.Tables("Stock_G").Rows(I).Item("Qty").ToString), Val(DS.Tables("Stock_G").Rows(I).Item("UPrice").ToString), Val(DS.Tables("Stock_G").Rows(I).Item("Total").ToString), tDS.Tables("Stock_F").Rows(X).Item("Money").ToString, tDS.Tables("Stock_F").Rows(X).Item("SolM").ToString, t_NumInv, tDS.Tables("Stock_F").Rows(X).Item("Date").ToString)
                        Else
                            Add_Gather_Items(t_NumInv, tDS.Tables("Stock_F").Rows(X).Item("Send").ToString, DS.Tables("Stock_G").Rows(I).Item("NumCode").ToString, DS.Tables("Stock_G").Rows(I).Item("Stock").ToString, DS.Tables("Stock_G").Rows(I).Item("Mensure").ToString, DS.Tables("Stock_G").Rows(I).Item("Color").ToString, DS.Tables("Stock_G").Rows(I).Item("Type").ToString, Val(DS.Tables("Stock_G").Rows(I).Item("Qty").ToString), DS.Tables("Stock_G").Rows(I).Item("Gather").ToString, Val(DS.Tables("Stock_G").Rows(I).Item("UPrice").ToString), False, tDS.Tables("Stock_F").Rows(X).Item("Money").ToString, tDS.Tables("Stock_F").Rows(X).Item("SolM").ToString, tDS.Tables("Stock_F").Rows(X).Item("Date").ToString)
                        End If
                    Case 7 'مناقلة
                        Add_Moving_Items(tDS.Tables("Stock_F").Rows(X).Item("Send").ToString, DS.Tables("Stock_G").Rows(I).Item("Code").ToString, DS.Tables("Stock_G").Rows(I).Item("Stock").ToString, DS.Tables("Stock_G").Rows(I + 1).Item("Stock").ToString, DS.Tables("Stock_G").Rows(I).Item("Mensure").ToString, DS.Tables("Stock_G").Rows(I).Item("Color").ToString, DS.Tables("Stock_G").Rows(I).Item("Type").ToString, Val(DS.Tables("Stock_G").Rows(I).Item("Qty").ToString))
                        I += 1
                End Select
            Next I
            ' Clearing here means that after re-posting, DS's Stock_G table holds no lines from
            ' this document.
            DS.Tables("Stock_G").Clear()
        End If
    End Sub
End Class
