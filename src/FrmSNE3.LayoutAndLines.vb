' Sizes the three item grids of the form and fills them with stock lines. Auto_Size first loads
' the field, caption and width lists through Get_Fields, then stretches the form to the main
' window and moves or grows each control by the same change in width and height. Ref(Index) clears
' one grid, titles its columns from Caption2_List, lets DG_Size set widths from Width_List and
' hide columns, then copies in the Stock_G rows of record NumRec whose VAT value matches that
' grid: DG1 shows 0, DG2 shows 1 and DG3 shows 2. The lists filled by Get_Fields are shared state,
' so Get_Fields has to run before Ref or DG_Size can use them. Every method runs under On Error
' Resume Next, so a failing statement is skipped and the next one still runs.
Partial Public Class FrmSNE3
    Inherits System.Windows.Forms.Form

    Private Sub Auto_Size()
        On Error Resume Next
        ' Reloads the lists that Ref and DG_Size read, so they are current before any grid is
        ' shaped.
        Call Get_Fields()
        Me.Top = 20 : Me.Left = 20
        Dim Wid As Integer, Hi As Integer, A As Integer, B As Integer
        ' Keeps the size from before the resize, so the change can be worked out below.
        Wid = Me.Width : Hi = Me.Height
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        ' Turns Hi and Wid into changes in size. For example, a form 800 wide under a ToolStrip
        ' 1240 wide becomes 1200 wide, so Wid = 400. Every control below moves or grows by this
        ' amount. A repeat call with the main window unchanged gives deltas of 0 and moves
        ' nothing.
        Hi = Me.Height - Hi : Wid = Me.Width - Wid
        ' GroupBox2 only widens. GroupBox3 also drops by the full height change, so it stays at
        ' the bottom edge.
        GroupBox2.Width = GroupBox2.Width + Wid : GroupBox3.Width = GroupBox3.Width + Wid
        GroupBox3.Top = GroupBox3.Top + Hi
        ' The header label and fields slide right by Wid, keeping their distance from the right
        ' edge.
        Label6.Left = Label6.Left + Wid
        SDate.Left = SDate.Left + Wid : Label1.Left = Label1.Left + Wid : TSale.Left = TSale.Left + Wid : SP.Left = SP.Left + Wid : Audit.Left = Audit.Left + Wid

        TabControl1.Width = TabControl1.Width + Wid : TabControl1.Height = TabControl1.Height + Hi
        ' On tabs 1 and 2 the grid takes the whole size change, while its buttons only move down
        ' and keep their left positions.
        DG1.Width = DG1.Width + Wid : DG1.Height = DG1.Height + Hi : CmdRef1.Top = CmdRef1.Top + Hi : CmdFields1.Top = CmdFields1.Top + Hi
        CmdXls1.Top = CmdXls1.Top + Hi : CmdXls1_1.Top = CmdXls1_1.Top + Hi
        CmdQty1.Top = CmdQty1.Top + Hi : CmdFind1.Top = CmdFind1.Top + Hi : CmdDel1.Top = CmdDel1.Top + Hi
        CmdPast1.Top = CmdPast1.Top + Hi : CmdCut1.Top = CmdCut1.Top + Hi : CmdCopy1.Top = CmdCopy1.Top + Hi : CmdInsert1.Top = CmdInsert1.Top + Hi
        ' The totals row moves down and right, keeping its place at the lower right corner of the
        ' grid.
        Total1.Top = Total1.Top + Hi : SumNum1.Top = SumNum1.Top + Hi : SumLines1.Top = SumLines1.Top + Hi
        Total1.Left = Total1.Left + Wid : SumNum1.Left = SumNum1.Left + Wid : SumLines1.Left = SumLines1.Left + Wid

        DG2.Width = DG2.Width + Wid : DG2.Height = DG2.Height + Hi : CmdRef2.Top = CmdRef2.Top + Hi : CmdFields2.Top = CmdFields2.Top + Hi
        CmdXls2.Top = CmdXls2.Top + Hi : CmdXls2_1.Top = CmdXls2_1.Top + Hi
        CmdQty2.Top = CmdQty2.Top + Hi : CmdFind2.Top = CmdFind2.Top + Hi : CmdDel2.Top = CmdDel2.Top + Hi
        CmdPast2.Top = CmdPast2.Top + Hi : CmdCut2.Top = CmdCut2.Top + Hi : CmdCopy2.Top = CmdCopy2.Top + Hi : CmdInsert2.Top = CmdInsert2.Top + Hi
        Total2.Top = Total2.Top + Hi : SumNum2.Top = SumNum2.Top + Hi : SumLines2.Top = SumLines2.Top + Hi
        Total2.Left = Total2.Left + Wid : SumNum2.Left = SumNum2.Left + Wid : SumLines2.Left = SumLines2.Left + Wid

        ' On tab 3 the buttons also move right by Wid (below), unlike tabs 1 and 2.
        DG3.Width = DG3.Width + Wid : DG3.Height = DG3.Height + Hi : CmdFields3.Top = CmdFields3.Top + Hi
        CmdXls3.Top = CmdXls3.Top + Hi : CmdXls3_1.Top = CmdXls3_1.Top + Hi
        CmdQty3.Top = CmdQty3.Top + Hi : CmdFind3.Top = CmdFind3.Top + Hi : CmdDel3.Top = CmdDel3.Top + Hi
        CmdPast3.Top = CmdPast3.Top + Hi : CmdCut3.Top = CmdCut3.Top + Hi : CmdCopy3.Top = CmdCopy3.Top + Hi : CmdInsert3.Top = CmdInsert3.Top + Hi

        CmdXls3.Left = CmdXls3.Left + Wid : CmdXls3_1.Left = CmdXls3_1.Left + Wid
        CmdQty3.Left = CmdQty3.Left + Wid : CmdFind3.Left = CmdFind3.Left + Wid : CmdDel3.Left = CmdDel3.Left + Wid
        CmdPast3.Left = CmdPast3.Left + Wid : CmdCut3.Left = CmdCut3.Left + Wid : CmdCopy3.Left = CmdCopy3.Left + Wid
        CmdInsert3.Left = CmdInsert3.Left + Wid : CmdFields3.Left = CmdFields3.Left + Wid

        ' Total3 and SumNum3 move down only, and the Note box widens with the form.
        Total3.Top = Total3.Top + Hi : SumNum3.Top = SumNum3.Top + Hi : Note.Width = Note.Width + Wid
        ' Form buttons move down. Print, Save, Master and New also move right, while Exit and Make
        ' keep their left positions.
        CmdPrint.Top = CmdPrint.Top + Hi : CmdNew.Top = CmdNew.Top + Hi : CmdSave.Top = CmdSave.Top + Hi
        CmdMaster.Top = CmdMaster.Top + Hi : CmdExit.Top = CmdExit.Top + Hi : CmdMake.Top = CmdMake.Top + Hi
        CmdPrint.Left = CmdPrint.Left + Wid : CmdSave.Left = CmdSave.Left + Wid : CmdMaster.Left = CmdMaster.Left + Wid
        CmdNew.Left = CmdNew.Left + Wid
    End Sub
    ''' <summary>
    ''' Index 1 to 3 picks DG1 to DG3, and any other value does nothing. Columns are only ever
    ''' hidden here, never shown again.
    ''' </summary>
    Private Sub DG_Size(ByVal Index As Integer)
        On Error Resume Next
        If Index = 1 Then
            With DG1
                ' Column widths come from Width_List, so Get_Fields must already have filled it.
                CCel_Size(DG1, Width_List)
                ' Ref puts Serial, Mensure, Color, Date1 and Date2 in these columns, so those
                ' values stay in the grid but are not shown.
                .Columns(5).Visible = False : .Columns(6).Visible = False : .Columns(7).Visible = False
                .Columns(13).Visible = False : .Columns(14).Visible = False
                ' BarCode (column 4) is hidden when Users_Check(8) is False, and Note (column 12)
                ' when Users_Check(16) is False.
                If Users_Check(8) = False Then .Columns(4).Visible = False
                If Users_Check(16) = False Then .Columns(12).Visible = False
            End With
        ElseIf Index = 2 Then
            With DG2
                CCel_Size(DG2, Width_List)
                .Columns(5).Visible = False
                .Columns(6).Visible = False
                .Columns(7).Visible = False
                .Columns(13).Visible = False : .Columns(14).Visible = False
                If Users_Check(8) = False Then .Columns(4).Visible = False
                If Users_Check(16) = False Then .Columns(12).Visible = False
            End With
        ElseIf Index = 3 Then
            With DG3
                CCel_Size(DG3, Width_List)
                .Columns(5).Visible = False : .Columns(6).Visible = False : .Columns(7).Visible = False
                .Columns(13).Visible = False : .Columns(14).Visible = False
                If Users_Check(8) = False Then .Columns(4).Visible = False
                If Users_Check(16) = False Then .Columns(12).Visible = False
            End With
        End If
    End Sub

    Private Sub Get_Fields()
        On Error Resume Next
        Dim S As String
        ' All four lists are cleared first, so a repeat call starts from empty lists.
        Field_List.Items.Clear() : Width_List.Items.Clear() : Caption1_List.Items.Clear() : Caption2_List.Items.Clear()
        S = ""
        ' Fills the four lists in the argument order shown. Ref and DG_Size later read them by
        ' position, index 0 to 14.
        Read_Records(S, Field_List, Caption1_List, Caption2_List, Width_List, 119)
    End Sub
    ''' <summary>
    ''' Rebuilds one grid from the database. SNum starts at -1 so that its first increment gives row
    ''' 0, which keeps the grid row and the DataSet row on the same index.
    ''' </summary>
    Private Sub Ref(ByVal Index As Integer)
        On Error Resume Next
        Dim SNum As Integer = -1
        Dim K1 As Integer, K2 As Integer, K3 As Integer, K4 As Integer, K5 As Integer, K6 As Integer, K7 As Integer, K8 As Integer, K9 As Integer

        If Index = 1 Then
            With DG1
                ' Header captions come from Caption2_List by position, one for each of the 15
                ' columns.
                For K1 = 0 To 14
                    .Columns(K1).HeaderText = Caption2_List.Items(K1)
                Next K1
                ' Removes the top row once for each row counted at the start, emptying the grid
                ' before it is refilled.
                For K1 = 0 To .RowCount - 1
                    .Rows.RemoveAt(0)
                Next K1
                ' Widths and hidden columns are applied after the rows are cleared and before new
                ' rows are added.
                DG_Size(1)
                ' Grid 1 shows only lines with VAT = 0 and an empty TypeE, in Num order.
                Read_To_DataSet("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " And [VAT] = 0 And [TypeE] = '' Order By [Num]", "Stock_G", DS)
                ' The grid grows by one row per record, and each cell is copied as text.
                For K2 = 1 To DS.Tables("Stock_G").Rows.Count
                    .RowCount = .RowCount + 1
                    ' Row headers are numbered from 1. With 3 records, SNum takes 0, 1 and 2 and
                    ' the headers read "1", "2" and "3".
                    SNum = SNum + 1 : .Rows(SNum).HeaderCell.Value = (SNum + 1).ToString
                    .Item(0, SNum).Value = DS.Tables("Stock_G").Rows(SNum).Item("Stock").ToString
                    .Item(1, SNum).Value = DS.Tables("Stock_G").Rows(SNum).Item("SGroup").ToString
                    .Item(2, SNum).Value = DS.Tables("Stock_G").Rows(SNum).Item("Code").ToString
                    .Item(3, SNum).Value = DS.Tables("Stock_G").Rows(SNum).Item("Name").ToString
                    .Item(4, SNum).Value = DS.Tables("Stock_G").Rows(SNum).Item("BarCode").ToString
                    .Item(5, SNum).Value = DS.Tables("Stock_G").Rows(SNum).Item("Serial").ToString
                    .Item(6, SNum).Value = DS.Tables("Stock_G").Rows(SNum).Item("Mensure").ToString
                    .Item(7, SNum).Value = DS.Tables("Stock_G").Rows(SNum).Item("Color").ToString
                    .Item(8, SNum).Value = DS.Tables("Stock_G").Rows(SNum).Item("Qty").ToString
                    .Item(9, SNum).Value = DS.Tables("Stock_G").Rows(SNum).Item("Type").ToString
                    .Item(10, SNum).Value = DS.Tables("Stock_G").Rows(SNum).Item("UPrice").ToString
                    .Item(11, SNum).Value = DS.Tables("Stock_G").Rows(SNum).Item("Total").ToString
                    .Item(12, SNum).Value = DS.Tables("Stock_G").Rows(SNum).Item("Note").ToString
                    ' Dates are parsed with CDate and shown as dd/MM/yyyy. If a value does not
                    ' parse, the assignment is skipped and the cell stays empty.
                    .Item(13, SNum).Value = Format(CDate(DS.Tables("Stock_G").Rows(SNum).Item("Date1").ToString), "dd/MM/yyyy")
                    .Item(14, SNum).Value = Format(CDate(DS.Tables("Stock_G").Rows(SNum).Item("Date2").ToString), "dd/MM/yyyy")
                Next K2
                ' Adds 50 blank rows for new entries, so 3 records give 53 rows.
                .RowCount = .RowCount + 50
                ' DS's Stock_G table is shared by all three branches and is emptied once its rows
                ' are copied to the grid.
                DS.Tables("Stock_G").Clear()
            End With
        ElseIf Index = 2 Then
            With DG2
                For K1 = 0 To 14
                    .Columns(K1).HeaderText = Caption2_List.Items(K1)
                Next K1
                For K1 = 0 To .RowCount - 1
                    .Rows.RemoveAt(0)
                Next K1
                DG_Size(2)
                ' Same steps as grid 1, but grid 2 takes the lines with VAT = 1.
                Read_To_DataSet("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " And [VAT] = 1 And [TypeE] = '' Order By [Num]", "Stock_G", DS)
                For K2 = 1 To DS.Tables("Stock_G").Rows.Count
                    .RowCount = .RowCount + 1
                    ' SNum restarts at -1 for each call, so grid 2 is also numbered from 1.
                    SNum = SNum + 1 : .Rows(SNum).HeaderCell.Value = (SNum + 1).ToString
                    .Item(0, SNum).Value = DS.Tables("Stock_G").Rows(SNum).Item("Stock").ToString
                    .Item(1, SNum).Value = DS.Tables("Stock_G").Rows(SNum).Item("SGroup").ToString
                    .Item(2, SNum).Value = DS.Tables("Stock_G").Rows(SNum).Item("Code").ToString
                    .Item(3, SNum).Value = DS.Tables("Stock_G").Rows(SNum).Item("Name").ToString
                    .Item(4, SNum).Value = DS.Tables("Stock_G").Rows(SNum).Item("BarCode").ToString
                    .Item(5, SNum).Value = DS.Tables("Stock_G").Rows(SNum).Item("Serial").ToString
                    .Item(6, SNum).Value = DS.Tables("Stock_G").Rows(SNum).Item("Mensure").ToString
                    .Item(7, SNum).Value = DS.Tables("Stock_G").Rows(SNum).Item("Color").ToString
                    .Item(8, SNum).Value = DS.Tables("Stock_G").Rows(SNum).Item("Qty").ToString
                    .Item(9, SNum).Value = DS.Tables("Stock_G").Rows(SNum).Item("Type").ToString
                    .Item(10, SNum).Value = DS.Tables("Stock_G").Rows(SNum).Item("UPrice").ToString
                    .Item(11, SNum).Value = DS.Tables("Stock_G").Rows(SNum).Item("Total").ToString
                    .Item(12, SNum).Value = DS.Tables("Stock_G").Rows(SNum).Item("Note").ToString
                    .Item(13, SNum).Value = Format(CDate(DS.Tables("Stock_G").Rows(SNum).Item("Date1").ToString), "dd/MM/yyyy")
                    .Item(14, SNum).Value = Format(CDate(DS.Tables("Stock_G").Rows(SNum).Item("Date2").ToString), "dd/MM/yyyy")
                Next K2
                ' Leaves 50 empty rows after the data, as in grid 1.
                .RowCount = .RowCount + 50
                DS.Tables("Stock_G").Clear()
            End With
        ElseIf Index = 3 Then
            With DG3
                For K1 = 0 To 14
                    .Columns(K1).HeaderText = Caption2_List.Items(K1)
                Next K1
                For K1 = 0 To .RowCount - 1
                    .Rows.RemoveAt(0)
                Next K1
                DG_Size(3)
                ' Grid 3 takes the lines with VAT = 2 and otherwise repeats the same steps.
                Read_To_DataSet("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " And [VAT] = 2 And [TypeE] = '' Order By [Num]", "Stock_G", DS)
                For K2 = 1 To DS.Tables("Stock_G").Rows.Count
                    .RowCount = .RowCount + 1
                    SNum = SNum + 1 : .Rows(SNum).HeaderCell.Value = (SNum + 1).ToString
                    .Item(0, SNum).Value = DS.Tables("Stock_G").Rows(SNum).Item("Stock").ToString
                    .Item(1, SNum).Value = DS.Tables("Stock_G").Rows(SNum).Item("SGroup").ToString
                    .Item(2, SNum).Value = DS.Tables("Stock_G").Rows(SNum).Item("Code").ToString
                    .Item(3, SNum).Value = DS.Tables("Stock_G").Rows(SNum).Item("Name").ToString
                    .Item(4, SNum).Value = DS.Tables("Stock_G").Rows(SNum).Item("BarCode").ToString
                    .Item(5, SNum).Value = DS.Tables("Stock_G").Rows(SNum).Item("Serial").ToString
                    .Item(6, SNum).Value = DS.Tables("Stock_G").Rows(SNum).Item("Mensure").ToString
                    .Item(7, SNum).Value = DS.Tables("Stock_G").Rows(SNum).Item("Color").ToString
                    .Item(8, SNum).Value = DS.Tables("Stock_G").Rows(SNum).Item("Qty").ToString
                    .Item(9, SNum).Value = DS.Tables("Stock_G").Rows(SNum).Item("Type").ToString
                    .Item(10, SNum).Value = DS.Tables("Stock_G").Rows(SNum).Item("UPrice").ToString
                    .Item(11, SNum).Value = DS.Tables("Stock_G").Rows(SNum).Item("Total").ToString
                    .Item(12, SNum).Value = DS.Tables("Stock_G").Rows(SNum).Item("Note").ToString
                    .Item(13, SNum).Value = Format(CDate(DS.Tables("Stock_G").Rows(SNum).Item("Date1").ToString), "dd/MM/yyyy")
                    ' Date2 is formatted the same way as Date1, in a column that DG_Size always
                    ' hides.
                    .Item(14, SNum).Value = Format(CDate(DS.Tables("Stock_G").Rows(SNum).Item("Date2").ToString), "dd/MM/yyyy")
                Next K2
                .RowCount = .RowCount + 50
                ' Empties the shared table again, as the other two branches do.
                DS.Tables("Stock_G").Clear()
            End With
        End If
    End Sub
End Class
