' Posts or reverses the stock effects of one invoice, identified by t_NumInv, by reading its lines
' from Stock_G and passing each one to a helper chosen by the invoice's CodeInv. Reversal reads
' the header from row 0 of DS's Stock_F and calls the matching Remove_ helper for each line. It
' then deletes the invoice's Stock_G lines and its linked Stock_D rows. Posting reads the header
' from row X of tDS's Stock_F instead, calls the matching Add_ helper for each line, and writes
' per-line and accumulated SolRet values back. Both directions share DS, R and SumRate and use the
' same CodeInv groups, so the two Select blocks should be kept in step.
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing

Partial Public Class FrmImpA2
    Inherits System.Windows.Forms.Form

#Region " Defined "

#End Region

#Region "Function"

    ''' <summary>
    ''' Oky True reverses the invoice and False posts it. X is the row of tDS's Stock_F that holds
    ''' the header and is read only when posting. Reversal expects DS to already hold the invoice
    ''' header in its Stock_F table.
    ''' </summary>
    Private Sub Add_Remove_Stock_F(ByVal Oky As Boolean, ByVal X As Integer)
        ' When posting (Oky False), any failing statement is skipped and the loop goes on, so a bad
        ' row or missing column leaves no error and no rollback. When reversing (Oky True), an
        ' error is raised to the caller before the lines are deleted.
        On Error Resume Next
        Dim I As Integer
        If Oky Then
            On Error GoTo 0

            ' Ordering by Num keeps the lines in entry order, which the CodeInv 7 case depends on
            ' because it treats each row and the one after it as a pair.
            Read_To_DataSet("SELECT * FROM [Stock_G] Where [Number] = " & t_NumInv & " Order By [Num]", "Stock_G", DS)

            For I = 0 To DS.Tables("Stock_G").Rows.Count - 1
                ' Val turns an empty or non-numeric CodeInv into 0, so such a header falls into
                ' the first group. A code in no listed group gets no helper call, though in
                ' reversal its lines are still deleted below.
                Select Case Val(DS.Tables("Stock_F").Rows(0)("CodeInv").ToString)
                    Case 0, 1, 2, 5, 8, 9, 10
                        ' An empty TypeE routes the line to the balance helper. Any other value
                        ' routes it to the gather helper, which also receives the line's Gather
                        ' column.
                        If DS.Tables("Stock_G").Rows(I)("TypeE").ToString = "" Then
                            Remove_Items_Balance(DS.Tables("Stock_F").Rows(0)("NoInv").ToString, DS.Tables("Stock_F").Rows(0)("Money").ToString, DS.Tables("Stock_F").Rows(0)("SolM").ToString, DS.Tables("Stock_F").Rows(0)("Total").ToString, DS.Tables("Stock_F").Rows(0)("SolOther").ToString, DS.Tables("Stock_F").Rows(0)("SolH").ToString, DS.Tables("Stock_F").Rows(0)("Send").ToString, DS.Tables("Stock_G").Rows(I)("Code").ToString, DS.Tables("Stock_G").Rows(I)("Stock").ToString, DS.Tables("Stock_G").Rows(I)("Mensure").ToString, DS.Tables("Stock_G").Rows(I)("Color").ToString, DS.Tables("Stock_G").Rows(I)("Type").ToString, DS.Tables("Stock_G").Rows(I)("Qty").ToString, DS.Tables("Stock_G").Rows(I)("Total").ToString, DS.Tables("Stock_G").Rows(I)("SolRet").ToString, DS.Tables("Stock_F").Rows(0)("Number").ToString)
                        Else
                            Remove_Items_Gather(DS.Tables("Stock_F").Rows(0)("NoInv").ToString, DS.Tables("Stock_F").Rows(0)("Money").ToString, DS.Tables("Stock_F").Rows(0)("SolM").ToString, DS.Tables("Stock_F").Rows(0)("Send").ToString, DS.Tables("Stock_G").Rows(I)("Code").ToString, DS.Tables("Stock_G").Rows(I)("Stock").ToString, DS.Tables("Stock_G").Rows(I)("Mensure").ToString, DS.Tables("Stock_G").Rows(I)("Color").ToString, DS.Tables("Stock_G").Rows(I)("Type").ToString, DS.Tables("Stock_G").Rows(I)("Qty").ToString, DS.Tables("Stock_G").Rows(I)("Total").ToString, DS.Tables("Stock_G").Rows(I)("Gather").ToString, DS.Tables("Stock_F").Rows(0)("Number").ToString)
                        End If
                    ' CodeInv 6 has its own pair of helpers, which take the line's VAT and the
                    ' header's SolNet instead of NoInv and the header Total.
                    Case 6
                        If DS.Tables("Stock_G").Rows(I)("TypeE").ToString = "" Then
                            Remove_Balance_Items(DS.Tables("Stock_G").Rows(I)("VAT").ToString, DS.Tables("Stock_F").Rows(0)("SolNet").ToString, DS.Tables("Stock_F").Rows(0)("SolOther").ToString, DS.Tables("Stock_F").Rows(0)("Send").ToString, DS.Tables("Stock_G").Rows(I)("Code").ToString, DS.Tables("Stock_G").Rows(I)("Stock").ToString, DS.Tables("Stock_G").Rows(I)("Mensure").ToString, DS.Tables("Stock_G").Rows(I)("Color").ToString, DS.Tables("Stock_G").Rows(I)("Type").ToString, DS.Tables("Stock_G").Rows(I)("Qty").ToString, DS.Tables("Stock_G").Rows(I)("Total").ToString, DS.Tables("Stock_F").Rows(0)("Money").ToString, DS.Tables("Stock_F").Rows(0)("SolM").ToString, DS.Tables("Stock_F").Rows(0)("Number").ToString)
                        Else
                            Remove_Gather_Items(DS.Tables("Stock_F").Rows(0)("Send").ToString, DS.Tables("Stock_G").Rows(I)("Code").ToString, DS.Tables("Stock_G").Rows(I)("Stock").ToString, DS.Tables("Stock_G").Rows(I)("Mensure").ToString, DS.Tables("Stock_G").Rows(I)("Color").ToString, DS.Tables("Stock_G").Rows(I)("Type").ToString, DS.Tables("Stock_G").Rows(I)("Qty").ToString, DS.Tables("Stock_G").Rows(I)("Total").ToString, DS.Tables("Stock_G").Rows(I)("Gather").ToString, DS.Tables("Stock_F").Rows(0)("Money").ToString, DS.Tables("Stock_F").Rows(0)("SolM").ToString, DS.Tables("Stock_F").Rows(0)("Number").ToString)
                        End If
                    Case 7
                        Remove_Moving_Items(DS.Tables("Stock_F").Rows(0)("Send").ToString, DS.Tables("Stock_G").Rows(I)("Code").ToString, DS.Tables("Stock_G").Rows(I)("Stock").ToString, DS.Tables("Stock_G").Rows(I + 1)("Stock").ToString, DS.Tables("Stock_G").Rows(I)("Mensure").ToString, DS.Tables("Stock_G").Rows(I)("Color").ToString, DS.Tables("Stock_G").Rows(I)("Type").ToString, DS.Tables("Stock_G").Rows(I)("Qty").ToString)
                        I = I + 1
                End Select
            Next
            DS.Tables("Stock_G").Clear()
            ' The lines are deleted only after every Remove_ call has read them, so their
            ' quantities are still available to the helpers.
            Data_Delete("Stock_G", " Where [Number] = " & t_NumInv)
            ' Only Stock_D rows with a non-empty CodeB are removed. When t_NumInv is 0, the NumInv
            ' <> 0 test makes this delete match no rows.
            Data_Delete("Stock_D", " Where [CodeB] <> '' And [NumInv] <> 0 And [NumInv] = " & t_NumInv)
        Else
            Read_To_DataSet("SELECT * FROM [Stock_G] Where [Number] = " & t_NumInv & " Order By [Num]", "Stock_G", DS)
            For I = 0 To DS.Tables("Stock_G").Rows.Count - 1
                ' Posting reads the header from row X of tDS rather than from DS, so the caller
                ' chooses which loaded invoice is posted.
                Select Case Val(tDS.Tables("Stock_F").Rows(X)("CodeInv").ToString)
                    Case 0, 1, 2, 5, 8, 9, 10
                        ' FoFo is set to X just before each Add_To_Data call for line I.
                        FoFo = X
                        Add_To_Data(t_NumInv, "Stock_D", I)
                        If DS.Tables("Stock_G").Rows(I)("TypeE").ToString = "" Then
                            ' A header Total of zero sets R to 0 instead of dividing by it.
                            If Val(tDS.Tables("Stock_F").Rows(X)("Total").ToString) <> 0 Then
                                ' R spreads the header's SolOther less SolH over the lines in
                                ' proportion to each line's Total, rounded to Users_Digits. For a
                                ' line Total of 200 on a header Total of 1000 with SolOther 50 and
                                ' SolH 10, R = 200 × 40 / 1000 = 8.
                                R = Math.Round(Val(DS.Tables("Stock_G").Rows(I)("Total").ToString) * (Val(tDS.Tables("Stock_F").Rows(X)("SolOther").ToString) - Val(tDS.Tables("Stock_F").Rows(X)("SolH").ToString)) / Val(tDS.Tables("Stock_F").Rows(X)("Total").ToString), Users_Digits)
                            Else
                                R = 0.0
                            End If

                            Add_Items_Balance(tDS.Tables("Stock_F").Rows(X)("NoInv").ToString, tDS.Tables("Stock_F").Rows(X)("Money").ToString, Val(tDS.Tables("Stock_F").Rows(X)("SolM").ToString), R, tDS.Tables("Stock_F").Rows(X)("Send").ToString, DS.Tables("Stock_G").Rows(I)("Code").ToString, DS.Tables("Stock_G").Rows(I)("Stock").ToString, DS.Tables("Stock_G").Rows(I)("Mensure").ToString, DS.Tables("Stock_G").Rows(I)("Color").ToString, DS.Tables("Stock_G").Rows(I)("Type").ToString, Val(DS.Tables("Stock_G").Rows(I)("Qty").ToString), Val(DS.Tables("Stock_G").Rows(I)("UPrice").ToString), Val(DS.Tables("Stock_G").Rows(I)("Total").ToString), SolRet, t_NumInv, tDS.Tables("Stock_F").Rows(X)("Date").ToString)

                            ' Writes the SolRet value present after Add_Items_Balance returns to
                            ' this line's Stock_G row, matched by Number and Num.
                            Data_UpDate("Stock_G", "SolRet = " & Math.Round(SolRet, Users_Digits), " Where [TypeE] = '' And [Number] = " & t_NumInv & " And [Num] = " & Val(DS.Tables("Stock_G").Rows(I)("Num").ToString))
                            ' SumRate is not reset in this method, so the total written to the
                            ' header is whatever SumRate held on entry plus the SolRet of each
                            ' item line.
                            SumRate = Math.Round(SumRate + SolRet, Users_Digits)
                        Else
                            Add_Items_Gather(t_NumInv, tDS.Tables("Stock_F").Rows(X)("NoInv").ToString, tDS.Tables("Stock_F").Rows(X)("Money").ToString, Val(tDS.Tables("Stock_F").Rows(X)("SolM").ToString), tDS.Tables("Stock_F").Rows(X)("Send").ToString, CInt(DS.Tables("Stock_G").Rows(I)("NumCode").ToString), DS.Tables("Stock_G").Rows(I)("Stock").ToString, DS.Tables("Stock_G").Rows(I)("Mensure").ToString, DS.Tables("Stock_G").Rows(I)("Color").ToString, DS.Tables("Stock_G").Rows(I)("Type").ToString, Val(DS.Tables("Stock_G").Rows(I)("Qty").ToString), DS.Tables("Stock_G").Rows(I)("Gather").ToString, Val(DS.Tables("Stock_G").Rows(I)("UPrice").ToString), False, tDS.Tables("Stock_F").Rows(X)("Date").ToString, DS.Tables("Stock_G").Rows(I)("Serial").ToString)
                        End If
                        ' The header's SolRet is rewritten after every line, gather lines
                        ' included, so after the loop it holds the final running SumRate.
                        Data_UpDate("Stock_F", "SolRet = " & Math.Round(SumRate, Users_Digits), " Where [Number] = " & t_NumInv)
                    Case 6
                        If DS.Tables("Stock_G").Rows(I)("TypeE").ToString = "" Then
                            If Val(tDS.Tables("Stock_F").Rows(X)("SolNet").ToString) <> 0 Then
                                ' For CodeInv 6 the share is SolOther over SolNet. A line Total of
                                ' 300 with SolOther 30 and SolNet 1500 gives R = 300 × 30 / 1500 =
                                ' 6.
                                R = Math.Round(Val(DS.Tables("Stock_G").Rows(I)("Total").ToString) * Val(tDS.Tables("Stock_F").Rows(X)("SolOther").ToString) / Val(tDS.Tables("Stock_F").Rows(X)("SolNet").ToString), Users_Digits)
                            Else
                                R = 0.0
                            End If

                            Add_Balance_Items(Val(DS.Tables("Stock_G").Rows(I)("VAT").ToString), R, tDS.Tables("Stock_F").Rows(X)("Send").ToString, DS.Tables("Stock_G").Rows(I)("Code").ToString, DS.Tables("Stock_G").Rows(I)("Stock").ToString, DS.Tables("Stock_G").Rows(I)("Mensure").ToString, DS.Tables("Stock_G").Rows(I)("Color").ToString, DS.Tables("Stock_G").Rows(I)("Type").ToString, Val(DS.Tables("Stock_G").Rows(I)("Qty").ToString), Val(DS.Tables("Stock_G").Rows(I)("UPrice").ToString), Val(DS.Tables("Stock_G").Rows(I)("Total").ToString), tDS.Tables("Stock_F").Rows(X)("Money").ToString, tDS.Tables("Stock_F").Rows(X)("SolM").ToString, t_NumInv, tDS.Tables("Stock_F").Rows(X)("Date").ToString)

                        Else
                            Add_Gather_Items(t_NumInv, tDS.Tables("Stock_F").Rows(X)("Send").ToString, CInt(DS.Tables("Stock_G").Rows(I)("NumCode").ToString), DS.Tables("Stock_G").Rows(I)("Stock").ToString, DS.Tables("Stock_G").Rows(I)("Mensure").ToString, DS.Tables("Stock_G").Rows(I)("Color").ToString, DS.Tables("Stock_G").Rows(I)("Type").ToString, Val(DS.Tables("Stock_G").Rows(I)("Qty").ToString), DS.Tables("Stock_G").Rows(I)("Gather").ToString, Val(DS.Tables("Stock_G").Rows(I)("UPrice").ToString), False, tDS.Tables("Stock_F").Rows(X)("Money").ToString, tDS.Tables("Stock_F").Rows(X)("SolM").ToString, tDS.Tables("Stock_F").Rows(X)("Date").ToString)
                        End If

                    Case 7
                        ' Uses the same two-row pairing as reversal, so posting and reversing a
                        ' movement read the same pair of Stock values.
                        Add_Moving_Items(tDS.Tables("Stock_F").Rows(X)("Send").ToString, DS.Tables("Stock_G").Rows(I)("Code").ToString, DS.Tables("Stock_G").Rows(I)("Stock").ToString, DS.Tables("Stock_G").Rows(I + 1)("Stock").ToString, DS.Tables("Stock_G").Rows(I)("Mensure").ToString, DS.Tables("Stock_G").Rows(I)("Color").ToString, DS.Tables("Stock_G").Rows(I)("Type").ToString, Val(DS.Tables("Stock_G").Rows(I)("Qty").ToString))
                        I = I + 1
                End Select
            Next
            ' Unlike reversal, posting keeps the Stock_G rows in the database and only empties the
            ' in-memory table.
            DS.Tables("Stock_G").Clear()
        End If

    End Sub

#End Region

End Class
