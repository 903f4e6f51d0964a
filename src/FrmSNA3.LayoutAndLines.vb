' Fits the form to the main window and fills three line grids, each showing one group of the
' document's stock lines. Auto_Size first loads the shared field lists through Get_Fields, then
' stretches grids and moves buttons and totals by the size change. Ref fills a grid with the
' Stock_G lines of document NumRec whose VAT value is the grid's index less one, and calls DG_Size
' to set widths and hide columns. Caption2_List and Width_List are read by Ref and DG_Size, so
' Get_Fields must have run before either is used.
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Imports System.Data.SqlClient
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Math
Partial Public Class FrmSNA3
    Inherits System.Windows.Forms.Form

    Private Sub Auto_Size()
        ' With Resume Next, a control that fails to move is skipped and the rest of the layout
        ' still runs.
        On Error Resume Next
        Dim W_Change As Integer
        Dim H_Change As Integer
        Get_Fields()
        Me.Top = 20
        Me.Left = 20

        ' The old size is kept so the difference can be applied to the child controls. Example: a
        ' form 800 wide beside a toolstrip 1240 wide becomes 1200 wide, so W_Change is 400 and
        ' every stretched grid and box widens by 400.
        H_Change = Me.Height
        W_Change = Me.Width
        Me.Width = (FrmMain.ToolStrip1.Width) - 40
        Me.Height = (FrmMain.Height) - 40
        H_Change = Me.Height - H_Change
        W_Change = Me.Width - W_Change

        ' Boxes and grids grow by the change, while the buttons and totals under them move down by
        ' H_Change, keeping the same gap to the lower edge of the grid they belong to.
        GroupBox2.Width = GroupBox2.Width + W_Change
        GroupBox3.Width = GroupBox3.Width + W_Change
        GroupBox3.Top = GroupBox3.Top + H_Change

        ' The invoice number fields move right by the width change so they keep their distance
        ' from the right edge.
        Label3.Left = Label3.Left + W_Change
        NumInv.Left = NumInv.Left + W_Change
        Label4.Left = Label4.Left + W_Change
        NoInv.Left = NoInv.Left + W_Change

        TabControl1.Width = TabControl1.Width + W_Change
        TabControl1.Height = TabControl1.Height + H_Change

        DG1.Width = DG1.Width + W_Change
        DG1.Height = DG1.Height + H_Change
        CmdRef1.Top = CmdRef1.Top + H_Change
        CmdFields1.Top = CmdFields1.Top + H_Change
        CmdXls1.Top = CmdXls1.Top + H_Change
        CmdXls1_1.Top = CmdXls1_1.Top + H_Change
        CmdQty1.Top = CmdQty1.Top + H_Change
        CmdFind1.Top = CmdFind1.Top + H_Change
        CmdDel1.Top = CmdDel1.Top + H_Change
        CmdPast1.Top = CmdPast1.Top + H_Change
        CmdCut1.Top = CmdCut1.Top + H_Change
        CmdCopy1.Top = CmdCopy1.Top + H_Change
        CmdInsert1.Top = CmdInsert1.Top + H_Change
        ' DG1's totals move both down and right, while its buttons only move down and keep their
        ' left position.
        Total1.Top = Total1.Top + H_Change
        SumNum1.Top = SumNum1.Top + H_Change
        SumLines1.Top = SumLines1.Top + H_Change
        Total1.Left = Total1.Left + W_Change
        SumNum1.Left = SumNum1.Left + W_Change
        SumLines1.Left = SumLines1.Left + W_Change

        DG2.Width = DG2.Width + W_Change
        DG2.Height = DG2.Height + H_Change
        CmdRef2.Top = CmdRef2.Top + H_Change
        CmdFields2.Top = CmdFields2.Top + H_Change
        CmdXls2.Top = CmdXls2.Top + H_Change
        CmdXls2_1.Top = CmdXls2_1.Top + H_Change
        CmdQty2.Top = CmdQty2.Top + H_Change
        CmdFind2.Top = CmdFind2.Top + H_Change
        CmdDel2.Top = CmdDel2.Top + H_Change
        CmdPast2.Top = CmdPast2.Top + H_Change
        CmdCut2.Top = CmdCut2.Top + H_Change
        CmdCopy2.Top = CmdCopy2.Top + H_Change
        CmdInsert2.Top = CmdInsert2.Top + H_Change
        Total2.Top = Total2.Top + H_Change
        SumNum2.Top = SumNum2.Top + H_Change
        SumLines2.Top = SumLines2.Top + H_Change
        Total2.Left = Total2.Left + W_Change
        SumNum2.Left = SumNum2.Left + W_Change
        SumLines2.Left = SumLines2.Left + W_Change

        DG3.Width = DG3.Width + W_Change
        DG3.Height = DG3.Height + H_Change
        CmdFields3.Top = CmdFields3.Top + H_Change
        CmdXls3.Top = CmdXls3.Top + H_Change
        CmdXls3_1.Top = CmdXls3_1.Top + H_Change
        CmdQty3.Top = CmdQty3.Top + H_Change
        CmdFind3.Top = CmdFind3.Top + H_Change
        CmdDel3.Top = CmdDel3.Top + H_Change
        CmdPast3.Top = CmdPast3.Top + H_Change
        CmdCut3.Top = CmdCut3.Top + H_Change
        CmdCopy3.Top = CmdCopy3.Top + H_Change
        CmdInsert3.Top = CmdInsert3.Top + H_Change

        ' Unlike the buttons of DG1 and DG2, DG3's buttons also move right with the width change.
        CmdXls3.Left = CmdXls3.Left + W_Change
        CmdXls3_1.Left = CmdXls3_1.Left + W_Change
        CmdQty3.Left = CmdQty3.Left + W_Change
        CmdFind3.Left = CmdFind3.Left + W_Change
        CmdDel3.Left = CmdDel3.Left + W_Change
        CmdPast3.Left = CmdPast3.Left + W_Change
        CmdCut3.Left = CmdCut3.Left + W_Change
        CmdCopy3.Left = CmdCopy3.Left + W_Change
        CmdInsert3.Left = CmdInsert3.Left + W_Change
        CmdFields3.Left = CmdFields3.Left + W_Change

        ' Total3 and SumNum3 only move down; their left position is kept.
        Total3.Top = Total3.Top + H_Change
        SumNum3.Top = SumNum3.Top + H_Change

        Label19.Left = Label19.Left + W_Change
        SolOther.Left = SolOther.Left + W_Change

        Label17.Left = Label17.Left + W_Change

        Note.Width = Note.Width + W_Change
        ' CmdExit and CmdMake only move down, while CmdPrint, CmdSave, CmdMaster and CmdNew also
        ' shift right below.
        CmdPrint.Top = CmdPrint.Top + H_Change
        CmdNew.Top = CmdNew.Top + H_Change
        CmdSave.Top = CmdSave.Top + H_Change
        CmdMaster.Top = CmdMaster.Top + H_Change
        CmdExit.Top = CmdExit.Top + H_Change
        CmdMake.Top = CmdMake.Top + H_Change

        CmdPrint.Left = CmdPrint.Left + W_Change
        CmdSave.Left = CmdSave.Left + W_Change
        CmdMaster.Left = CmdMaster.Left + W_Change
        CmdNew.Left = CmdNew.Left + W_Change
    End Sub
    '============================================================================================
    Private Sub DG_Size(ByVal Index As Integer)
        ' Index picks the grid; any value other than 1, 2 or 3 does nothing. Columns 5, 6, 7, 13
        ' and 14 (Serial, Mensure, Color, Date1 and Date2 in Ref's mapping) are always hidden.
        ' BarCode in column 4 shows only when Users_Check(8) is True, and Note in column 12 only
        ' when Users_Check(16) is True.
        On Error Resume Next
        If Index = 1 Then
            With DG1
                ' Widths come from Width_List, so Get_Fields must have filled it first.
                Call CCel_Size(DG1, Width_List)
                DG1.Columns(5).Visible = False
                DG1.Columns(6).Visible = False
                DG1.Columns(7).Visible = False
                DG1.Columns(13).Visible = False
                DG1.Columns(14).Visible = False
                If Users_Check(8) = False Then DG1.Columns(4).Visible = False
                If Users_Check(16) = False Then DG1.Columns(12).Visible = False
            End With
        ElseIf Index = 2 Then
            With DG2
                Call CCel_Size(DG2, Width_List)
                DG2.Columns(5).Visible = False
                DG2.Columns(6).Visible = False
                DG2.Columns(7).Visible = False
                DG2.Columns(13).Visible = False
                DG2.Columns(14).Visible = False
                If Users_Check(8) = False Then DG2.Columns(4).Visible = False
                If Users_Check(16) = False Then DG2.Columns(12).Visible = False
            End With
        ElseIf Index = 3 Then
            With DG3
                Call CCel_Size(DG3, Width_List)
                DG3.Columns(5).Visible = False
                DG3.Columns(6).Visible = False
                DG3.Columns(7).Visible = False
                DG3.Columns(13).Visible = False
                DG3.Columns(14).Visible = False
                If Users_Check(8) = False Then DG3.Columns(4).Visible = False
                If Users_Check(16) = False Then DG3.Columns(12).Visible = False
            End With
        End If
    End Sub
    Private Sub Get_Fields()
        ' The four lists are emptied first so that each call starts from empty lists before
        ' Read_Records fills them; Table_Name is passed as an empty string.
        On Error Resume Next
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        Dim Table_Name As String = ""
        Call Read_Records(Table_Name, Field_List, Caption1_List, Caption2_List, Width_List, 19)
    End Sub
    '===================================================================================================
    Private Sub Ref(ByVal Index As Integer)
        ' Grids 1, 2 and 3 read Stock_G lines with VAT 0, 1 and 2, the same values SS_Save writes
        ' for DG1, DG2 and DG3. Lines with a non-empty TypeE, such as the 'X' lines SS_Save adds
        ' for gathered items, appear in no grid. t starts at -1 and is raised before each use, so
        ' the first record lands in row 0.
        On Error Resume Next
        Dim i As Integer
        Dim t As Integer = -1
        If Index = 1 Then
            With DG1
                For i = 0 To 14
                    ' Headers come from Caption2_List by position, so that list needs at least 15
                    ' items; with Resume Next a missing item leaves that header as it was.
                    .Columns(i).HeaderText = Caption2_List.Items(i)
                Next
                ' Row 0 is removed again and again because each removal shifts the remaining rows
                ' up; the loop count is fixed from RowCount when the loop starts.
                For r = 0 To DG1.RowCount - 1
                    .Rows.RemoveAt(0)
                Next
                DG_Size(1)
                ' Records come back in Num order, which is the order SS_Save numbered the lines in
                ' when it wrote them.
                Call Read_To_DataSet("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " And [VAT] = 0 And [TypeE] = '' Order By [Num]", "Stock_G", DS)
                ' Example: three records fill rows 0 to 2, with row headers 1 to 3, and the 50
                ' blank rows added after the loop make 53 rows in all.
                For r = 1 To DS.Tables("Stock_G").Rows.Count
                    .RowCount = .RowCount + 1
                    t = t + 1
                    .Rows(t).HeaderCell.Value = (t + 1).ToString
                    .Item(0, t).Value = DS.Tables("Stock_G").Rows(t).Item("Stock").ToString
                    .Item(1, t).Value = DS.Tables("Stock_G").Rows(t).Item("SGroup").ToString
                    .Item(2, t).Value = DS.Tables("Stock_G").Rows(t).Item("Code").ToString
                    .Item(3, t).Value = DS.Tables("Stock_G").Rows(t).Item("Name").ToString
                    .Item(4, t).Value = DS.Tables("Stock_G").Rows(t).Item("BarCode").ToString
                    .Item(5, t).Value = DS.Tables("Stock_G").Rows(t).Item("Serial").ToString
                    .Item(6, t).Value = DS.Tables("Stock_G").Rows(t).Item("Mensure").ToString
                    .Item(7, t).Value = DS.Tables("Stock_G").Rows(t).Item("Color").ToString
                    .Item(8, t).Value = DS.Tables("Stock_G").Rows(t).Item("Qty").ToString
                    .Item(9, t).Value = DS.Tables("Stock_G").Rows(t).Item("Type").ToString
                    .Item(10, t).Value = DS.Tables("Stock_G").Rows(t).Item("UPrice").ToString
                    .Item(11, t).Value = DS.Tables("Stock_G").Rows(t).Item("Total").ToString
                    .Item(12, t).Value = DS.Tables("Stock_G").Rows(t).Item("Note").ToString
                    ' Dates are read as text and shown as yyyy/MM/dd. A value CDate cannot parse
                    ' raises an error, and Resume Next then leaves that cell unset.
                    .Item(13, t).Value = Format(CDate(DS.Tables("Stock_G").Rows(t).Item("Date1").ToString), "yyyy/MM/dd")
                    .Item(14, t).Value = Format(CDate(DS.Tables("Stock_G").Rows(t).Item("Date2").ToString), "yyyy/MM/dd")
                Next
                ' The fifty empty rows are there for typing new lines; SS_Save skips any row whose
                ' code cell is empty.
                .RowCount = .RowCount + 50
                ' The Stock_G table in DS is emptied so that the next read into the same table
                ' name does not add to old rows.
                DS.Tables("Stock_G").Clear()
            End With
        ElseIf Index = 2 Then
            With DG2
                For i = 0 To 14
                    .Columns(i).HeaderText = Caption2_List.Items(i)
                Next
                For r = 0 To DG2.RowCount - 1
                    .Rows.RemoveAt(0)
                Next
                DG_Size(2)
                ' Same steps as DG1, but for the VAT = 1 lines that SS_Save writes from DG2.
                Call Read_To_DataSet("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " And [VAT] = 1 And [TypeE] = '' Order By [Num]", "Stock_G", DS)
                For r = 1 To DS.Tables("Stock_G").Rows.Count
                    .RowCount = .RowCount + 1
                    t = t + 1
                    .Rows(t).HeaderCell.Value = (t + 1).ToString
                    .Item(0, t).Value = DS.Tables("Stock_G").Rows(t).Item("Stock").ToString
                    .Item(1, t).Value = DS.Tables("Stock_G").Rows(t).Item("SGroup").ToString
                    .Item(2, t).Value = DS.Tables("Stock_G").Rows(t).Item("Code").ToString
                    .Item(3, t).Value = DS.Tables("Stock_G").Rows(t).Item("Name").ToString
                    .Item(4, t).Value = DS.Tables("Stock_G").Rows(t).Item("BarCode").ToString
                    .Item(5, t).Value = DS.Tables("Stock_G").Rows(t).Item("Serial").ToString
                    .Item(6, t).Value = DS.Tables("Stock_G").Rows(t).Item("Mensure").ToString
                    .Item(7, t).Value = DS.Tables("Stock_G").Rows(t).Item("Color").ToString
                    .Item(8, t).Value = DS.Tables("Stock_G").Rows(t).Item("Qty").ToString
                    .Item(9, t).Value = DS.Tables("Stock_G").Rows(t).Item("Type").ToString
                    .Item(10, t).Value = DS.Tables("Stock_G").Rows(t).Item("UPrice").ToString
                    .Item(11, t).Value = DS.Tables("Stock_G").Rows(t).Item("Total").ToString
                    .Item(12, t).Value = DS.Tables("Stock_G").Rows(t).Item("Note").ToString
                    .Item(13, t).Value = Format(CDate(DS.Tables("Stock_G").Rows(t).Item("Date1").ToString), "yyyy/MM/dd")
                    .Item(14, t).Value = Format(CDate(DS.Tables("Stock_G").Rows(t).Item("Date2").ToString), "yyyy/MM/dd")
                Next
                .RowCount = .RowCount + 50
                DS.Tables("Stock_G").Clear()
            End With
        ElseIf Index = 3 Then
            With DG3
                For i = 0 To 14
                    .Columns(i).HeaderText = Caption2_List.Items(i)
                Next
                For r = 0 To DG3.RowCount - 1
                    .Rows.RemoveAt(0)
                Next
                DG_Size(3)
                ' VAT = 2 selects the lines that SS_Save writes from DG3.
                Call Read_To_DataSet("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " And [VAT] = 2 And [TypeE] = '' Order By [Num]", "Stock_G", DS)
                For r = 1 To DS.Tables("Stock_G").Rows.Count
                    .RowCount = .RowCount + 1
                    t = t + 1
                    .Rows(t).HeaderCell.Value = (t + 1).ToString
                    .Item(0, t).Value = DS.Tables("Stock_G").Rows(t).Item("Stock").ToString
                    .Item(1, t).Value = DS.Tables("Stock_G").Rows(t).Item("SGroup").ToString
                    .Item(2, t).Value = DS.Tables("Stock_G").Rows(t).Item("Code").ToString
                    .Item(3, t).Value = DS.Tables("Stock_G").Rows(t).Item("Name").ToString
                    .Item(4, t).Value = DS.Tables("Stock_G").Rows(t).Item("BarCode").ToString
                    .Item(5, t).Value = DS.Tables("Stock_G").Rows(t).Item("Serial").ToString
                    .Item(6, t).Value = DS.Tables("Stock_G").Rows(t).Item("Mensure").ToString
                    .Item(7, t).Value = DS.Tables("Stock_G").Rows(t).Item("Color").ToString
                    .Item(8, t).Value = DS.Tables("Stock_G").Rows(t).Item("Qty").ToString
                    .Item(9, t).Value = DS.Tables("Stock_G").Rows(t).Item("Type").ToString
                    .Item(10, t).Value = DS.Tables("Stock_G").Rows(t).Item("UPrice").ToString
                    .Item(11, t).Value = DS.Tables("Stock_G").Rows(t).Item("Total").ToString
                    .Item(12, t).Value = DS.Tables("Stock_G").Rows(t).Item("Note").ToString
                    .Item(13, t).Value = Format(CDate(DS.Tables("Stock_G").Rows(t).Item("Date1").ToString), "yyyy/MM/dd")
                    .Item(14, t).Value = Format(CDate(DS.Tables("Stock_G").Rows(t).Item("Date2").ToString), "yyyy/MM/dd")
                Next
                .RowCount = .RowCount + 50
                DS.Tables("Stock_G").Clear()
            End With
        End If
    End Sub
    '=========================================================================================================
End Class
