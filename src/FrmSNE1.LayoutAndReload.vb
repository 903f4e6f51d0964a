' Resizes and rearranges the sales form so that it fits the main window, configures its two grids
' and reloads their rows from the database. Auto_Size first calls Get_Fields, which fills the
' field, caption and width lists. DG_Size and Ref(1) later read those lists. The form is pinned
' near the main window's top-left corner, and every control is then shifted or stretched by how
' much the form grew. Ref(1) clears DG1 and refills it from Stock_G rows for NumRec, and Ref(2)
' does the same for DG2 from ACC_E rows for NumQ. Each refill calls DG_Size before adding rows and
' appends 50 blank rows afterwards. Every method runs under On Error Resume Next, so a failing
' line is skipped and the method carries on.
Partial Public Class FrmSNE1
    Inherits System.Windows.Forms.Form

    Private Sub Auto_Size()
        On Error Resume Next
        Dim W, H, L1, H1 As Integer
        Get_Fields()

        Me.Top = 20
        Me.Left = 20
        W = Me.Width
        H = Me.Height
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        H = Me.Height - H
        W = Me.Width - W
        GroupBox2.Width = GroupBox2.Width + W
        GroupBox3.Width = GroupBox3.Width + W
        GroupBox4.Width = GroupBox4.Width + W

        GroupBox3.Top = GroupBox3.Top + H

        SName.Width = SName.Width + W / 2

        Label9.Left = Label9.Left + W / 2
        CCode.Left = CCode.Left + W / 2

        Customer.Left = Customer.Left + W / 2
        Customer.Width = Customer.Width + W / 2

        Label40.Left = Label40.Left + W / 2
        SMoney.Left = SMoney.Left + W / 2
        Label39.Left = Label39.Left + W / 2
        RMoney.Left = RMoney.Left + W / 2
        SolM.Left = SolM.Left + W / 2

        Label1.Left = Label1.Left + W / 2
        TSale.Left = TSale.Left + W / 2

        Label10.Left = Label10.Left + W
        Discount.Left = Discount.Left + W
        Label13.Left = Label13.Left + W
        Label12.Left = Label12.Left + W
        PayTime.Left = PayTime.Left + W
        Label14.Left = Label14.Left + W
        SP.Left = SP.Left + W
        Audit.Left = Audit.Left + W

        TabControl1.Width = TabControl1.Width + W
        TabControl1.Height = TabControl1.Height + H


        FlowLayoutPanel1.Left = FlowLayoutPanel1.Left + W

        DG1.Width = DG1.Width + W
        DG1.Height = DG1.Height + H

        CmdRef.Top = CmdRef.Top + H
        CmdFields.Top = CmdFields.Top + H
        CmdXls.Top = CmdXls.Top + H
        CmdXls1.Top = CmdXls1.Top + H
        CmdQty.Top = CmdQty.Top + H
        CmdFind.Top = CmdFind.Top + H
        CmdCMoney.Top = CmdCMoney.Top + H
        CmdDel.Top = CmdDel.Top + H
        CmdPast.Top = CmdPast.Top + H
        CmdCut.Top = CmdCut.Top + H
        CmdCopy.Top = CmdCopy.Top + H
        CmdInsert.Top = CmdInsert.Top + H
        CmdCDiscount.Top = CmdCDiscount.Top + H

        Total.Top = Total.Top + H
        SumNum.Top = SumNum.Top + H
        SumLines.Top = SumLines.Top + H
        Total.Left = Total.Left + W
        SumNum.Left = SumNum.Left + W
        SumLines.Left = SumLines.Left + W

        DG2.Width = DG2.Width + W
        DG2.Height = DG2.Height + H
        Betwen.Top = Betwen.Top + H
        Maden.Top = Maden.Top + H
        Daen.Top = Daen.Top + H

        Betwen.Left = Betwen.Left + W
        Maden.Left = Maden.Left + W
        Daen.Left = Daen.Left + W

        Note.Width = Note.Width + W
        SalesMan.Width = SalesMan.Width + W - (Label16.Width + Pay.Width) - 40
        Label16.Left = Label16.Left + W
        Pay.Left = Pay.Left + W
        Label15.Left = Label15.Left + W
        Balance.Left = Balance.Left + W

        CmdPrint.Top = CmdPrint.Top + H
        CmdNew.Top = CmdNew.Top + H
        CmdSave.Top = CmdSave.Top + H
        CmdMaster.Top = CmdMaster.Top + H
        CmdExp.Top = CmdExp.Top + H


        CmdBillPrint.Top = CmdBillPrint.Top + H
        CmdImage.Top = CmdImage.Top + H
        CmdExit.Top = CmdExit.Top + H

        CmdPrint.Left = CmdPrint.Left + W
        CmdSave.Left = CmdSave.Left + W
        CmdMaster.Left = CmdMaster.Left + W
        CmdNew.Left = CmdNew.Left + W
        CmdExp.Left = CmdExp.Left + W
    End Sub
    Private Sub DG_Size(ByVal Index As Integer)
        On Error Resume Next
        If Index = 1 Then
            With DG1
                Call CCel_Size(DG1, Width_List)
                If Users_Check(8) = False Then .Columns(4).Visible = False
                If Users_Check(20) = False Then .Columns(10).Visible = False
                If Users_Check(17) = False Then .Columns(11).Visible = False
                If Users_Check(17) = False Or Width_List.Items(14) = 0 Then .Columns(14).Visible = False
                If Users_Check(16) = False Then .Columns(15).Visible = False
                ' This uses the same Users_CheckL(Enum_CheckL.Balance_Stock) test that decides whether Ref fills the
                ' balance in column 18.
                If Users_CheckL(Enum_CheckL.Balance_Stock) = False Then .Columns(18).Visible = False
                If Users_Check(27) = False Then .Columns(19).Visible = False
                .Columns(5).Visible = False
                .Columns(6).Visible = False
                .Columns(7).Visible = False
                .Columns(16).Visible = False
                .Columns(17).Visible = False
            End With
        ElseIf Index = 2 Then
            With DG2
                .Columns(0).Width = 100
                .Columns(1).Width = 100
                .Columns(2).Width = 90
                .Columns(3).Width = 180
                .Columns(6).Width = 100

                .Columns(7).Width = 55
                .Columns(7).Width = 60
                .Columns(5).Visible = False
                .Columns(8).Visible = False
                .Columns(9).Visible = False
                .Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With

        End If
    End Sub
    Private Sub Get_Fields()
        On Error Resume Next
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        Dim QrySrt As String = ""
        Call Read_Records(QrySrt, Field_List, Caption1_List, Caption2_List, Width_List, 105)
    End Sub
    Private Sub Ref(ByVal Index As Integer)
        On Error Resume Next
        Dim X As Integer = -1
        Dim I, J, W, H, T As Integer

        If Index = 1 Then
            With DG1
                For I = 0 To 17
                    .Columns(I).HeaderText = Caption2_List.Items(I)
                Next I
                Dim p3 As Integer
                p3 = .RowCount - 1
                For I = 0 To p3
                    .Rows.RemoveAt(0)
                Next I
                Call DG_Size(1)

                Call Read_To_DataSet("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " And [TypeE] = '' Order By [Num]", "Stock_G", DS)
                Dim p4 As Integer
                p4 = DS.Tables("Stock_G").Rows.Count
                For J = 1 To p4
                    .RowCount = .RowCount + 1
                    X = X + 1
                    .Rows.Item(X).HeaderCell.Value = (X + 1).ToString
                    .Item(0, X).Value = DS.Tables("Stock_G").Rows(X).Item("Stock").ToString
                    .Item(1, X).Value = DS.Tables("Stock_G").Rows(X).Item("SGroup").ToString
                    .Item(2, X).Value = DS.Tables("Stock_G").Rows(X).Item("Code").ToString
                    .Item(3, X).Value = DS.Tables("Stock_G").Rows(X).Item("Name").ToString
                    .Item(4, X).Value = DS.Tables("Stock_G").Rows(X).Item("BarCode").ToString
                    .Item(5, X).Value = DS.Tables("Stock_G").Rows(X).Item("Serial").ToString
                    .Item(6, X).Value = DS.Tables("Stock_G").Rows(X).Item("Mensure").ToString
                    .Item(7, X).Value = DS.Tables("Stock_G").Rows(X).Item("Color").ToString
                    .Item(8, X).Value = DS.Tables("Stock_G").Rows(X).Item("Qty").ToString
                    .Item(9, X).Value = DS.Tables("Stock_G").Rows(X).Item("Type").ToString

                    .Item(10, X).Value = DS.Tables("Stock_G").Rows(X).Item("Discount").ToString
                    .Item(11, X).Value = DS.Tables("Stock_G").Rows(X).Item("VAT").ToString
                    .Item(12, X).Value = DS.Tables("Stock_G").Rows(X).Item("UPrice").ToString
                    .Item(13, X).Value = DS.Tables("Stock_G").Rows(X).Item("Total").ToString
                    .Item(14, X).Value = DS.Tables("Stock_G").Rows(X).Item("TVAT").ToString

                    .Item(15, X).Value = DS.Tables("Stock_G").Rows(X).Item("Note").ToString
                    .Item(16, X).Value = Format(CDate(DS.Tables("Stock_G").Rows(X).Item("Date1").ToString), "dd/MM/yyyy")
                    .Item(17, X).Value = Format(CDate(DS.Tables("Stock_G").Rows(X).Item("Date2").ToString), "dd/MM/yyyy")
                    If Users_CheckL(Enum_CheckL.Balance_Stock) = True Then
                        .Item(18, X).Value = Read_Balance(.Item(2, X).Value, .Item(0, X).Value, .Item(9, X).Value)
                    End If
                    Call Read_NameE(.Item(2, X).Value, .Item(19, X).Value, .Item(20, X).Value)
                Next J
                .RowCount = .RowCount + 50
                DS.Tables("Stock_G").Clear()
            End With
        ElseIf Index = 2 Then
            With DG2
                Dim p3 As Integer
                p3 = .RowCount - 1
                For I = 0 To p3
                    .Rows.RemoveAt(0)
                Next I
                Call DG_Size(2)

                Call Read_To_DataSet("SELECT * FROM [ACC_E] Where [Number] = " & NumQ & " Order By [Num]", "ACC_E", DS)
                Dim p4 As Integer
                p4 = DS.Tables("ACC_E").Rows.Count
                For J = 1 To p4
                    .RowCount = .RowCount + 1
                    X = X + 1
                    .Item(0, X).Value = DS.Tables("ACC_E").Rows(X).Item("Maden").ToString
                    .Item(1, X).Value = DS.Tables("ACC_E").Rows(X).Item("Daen").ToString
                    .Item(2, X).Value = DS.Tables("ACC_E").Rows(X).Item("Code").ToString
                    .Item(3, X).Value = DS.Tables("ACC_E").Rows(X).Item("Name").ToString
                    .Item(4, X).Value = DS.Tables("ACC_E").Rows(X).Item("Note").ToString
                    .Item(5, X).Value = DS.Tables("ACC_E").Rows(X).Item("SNumDoc").ToString
                    If DS.Tables("ACC_E").Rows(X).Item("Money").ToString <> SMoney.Text Then
                        .Item(6, X).Value = DS.Tables("ACC_E").Rows(X).Item("Money").ToString
                        .Item(7, X).Value = DS.Tables("ACC_E").Rows(X).Item("SolM").ToString
                    Else
                        .Item(6, X).Value = ""
                        .Item(7, X).Value = ""
                    End If
                    .Item(8, X).Value = DS.Tables("ACC_E").Rows(X).Item("RMoney").ToString

                    .Item(9, X).Value = DS.Tables("ACC_E").Rows(X).Item("NumDoc").ToString
                    .Item(10, X).Value = DS.Tables("ACC_E").Rows(X).Item("NumInv").ToString
                Next J
                .RowCount = .RowCount + 50
                DS.Tables("ACC_E").Clear()
            End With
        End If
    End Sub
End Class
