' Ref reloads one of the form's two grids from the database. Index 1 rebuilds DG1 from the Stock_G
' lines of record NumRec that have an empty TypeE, Index 2 rebuilds DG2 from the ACC_E lines of
' record NumQ, and any other Index does nothing. Each branch empties its grid and calls DG_Size.
' It then loads the rows in Num order into the shared DataSet DS through Read_To_DataSet, copies
' them cell by cell, appends 50 blank rows and empties the table again. NumRec and NumQ must be
' set first; Fill_Card sets NumQ from the saved header before it calls Ref(2).
Partial Public Class FrmSNA1
    Inherits System.Windows.Forms.Form

    Private Sub Ref(ByVal Index As Integer)
        ' A failing statement, such as a missing column or a bad conversion, is skipped, and the
        ' code carries on with the next cell.
        On Error Resume Next
        Dim I, K As Integer
        Dim I1 As Integer = -1
        If Index = 1 Then
            With DG1
                ' Headers 0 to 17 come from Caption2_List, which must hold at least 18 items; the
                ' headers of later columns are not changed here.
                For K = 0 To 17
                    .Columns(K).HeaderText = Caption2_List.Items(K)
                Next
                ' The loop bound is read once, so removing index 0 that many times clears every
                ' row that was present at the start.
                For I = 0 To .RowCount - 1
                    .Rows.RemoveAt(0)
                Next
                DG_Size(1)
                Call Read_To_DataSet("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " And [TypeE] = '' Order By [Num]", "Stock_G", DS)
                For I = 1 To DS.Tables("Stock_G").Rows.Count
                    .RowCount += +1
                    I1 = I1 + 1
                    .Rows(I1).HeaderCell.Value = (I1 + 1).ToString
                    .Item(0, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("Stock").ToString
                    .Item(1, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("SGroup").ToString
                    .Item(2, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("Code").ToString
                    .Item(3, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("Name").ToString
                    .Item(4, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("BarCode").ToString
                    .Item(5, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("Serial").ToString
                    .Item(6, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("Mensure").ToString
                    .Item(7, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("Color").ToString
                    .Item(8, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("Qty").ToString
                    .Item(9, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("Type").ToString
                    .Item(10, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("Discount").ToString
                    .Item(11, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("VAT").ToString
                    .Item(12, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("UPrice").ToString
                    .Item(13, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("Total").ToString
                    .Item(14, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("TVAT").ToString
                    .Item(15, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("Note").ToString
                    ' A blank or unparsable date makes CDate fail; the assignment is then skipped
                    ' and the cell stays empty.
                    .Item(16, I1).Value = Format(CDate(DS.Tables("Stock_G").Rows(I1).Item("Date1").ToString), "yyyy/MM/dd")
                    .Item(17, I1).Value = Format(CDate(DS.Tables("Stock_G").Rows(I1).Item("Date2").ToString), "yyyy/MM/dd")
                    ' The balance column is filled only when Users_CheckL(Enum_CheckL.Balance_Stock) is True; otherwise
                    ' column 18 stays blank.
                    If Users_CheckL(Enum_CheckL.Balance_Stock) = True Then
                        .Item(18, I1).Value = Read_Balance(.Item(2, I1).Value, .Item(0, I1).Value, .Item(9, I1).Value)
                    End If
                    Call Read_NameE(.Item(2, I1).Value, .Item(19, I1).Value, .Item(20, I1).Value)
                Next
                .RowCount += +50
                DS.Tables("Stock_G").Clear()
            End With
        ElseIf Index = 2 Then
            With DG2
                For I = 0 To .RowCount - 1
                    .Rows.RemoveAt(0)
                Next
                DG_Size(2)
                Call Read_To_DataSet("SELECT * FROM [ACC_E] Where [Number] = " & NumQ & " Order By [Num]", "ACC_E", DS)
                For I = 1 To DS.Tables("ACC_E").Rows.Count
                    .RowCount += +1
                    I1 = I1 + 1
                    .Item(0, I1).Value = DS.Tables("ACC_E").Rows(I1).Item("Maden").ToString
                    .Item(1, I1).Value = DS.Tables("ACC_E").Rows(I1).Item("Daen").ToString
                    .Item(2, I1).Value = DS.Tables("ACC_E").Rows(I1).Item("Code").ToString
                    .Item(3, I1).Value = DS.Tables("ACC_E").Rows(I1).Item("Name").ToString
                    .Item(4, I1).Value = DS.Tables("ACC_E").Rows(I1).Item("Note").ToString
                    .Item(5, I1).Value = DS.Tables("ACC_E").Rows(I1).Item("SNumDoc").ToString
                    ' Columns 6 and 7 are filled only for lines whose Money text differs from
                    ' SMoney.Text; a line in the same money as the invoice shows them blank.
                    If DS.Tables("ACC_E").Rows(I1).Item("Money").ToString <> SMoney.Text Then
                        .Item(6, I1).Value = DS.Tables("ACC_E").Rows(I1).Item("Money").ToString
                        .Item(7, I1).Value = DS.Tables("ACC_E").Rows(I1).Item("SolM").ToString
                    Else
                        .Item(6, I1).Value = ""
                        .Item(7, I1).Value = ""
                    End If
                    .Item(8, I1).Value = DS.Tables("ACC_E").Rows(I1).Item("RMoney").ToString
                    .Item(9, I1).Value = DS.Tables("ACC_E").Rows(I1).Item("NumDoc").ToString
                    .Item(10, I1).Value = DS.Tables("ACC_E").Rows(I1).Item("NumInv").ToString
                Next
                ' Ins_To_Flex2 writes into rows 0 to 6 of DG2, and these blank rows ensure those
                ' rows exist even when the record has no ACC_E lines.
                .RowCount += +50
                DS.Tables("ACC_E").Clear()
            End With
        End If
    End Sub

End Class
