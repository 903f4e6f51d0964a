' Resizes the invoice form to fill the main window, then moves or stretches its controls by the
' size gained and sets up the columns of the two grids. Auto_Size calls Get_Fields first to reload
' the field, caption and width lists, and DG_Size(1) needs Width_List from those lists. The gain
' in width is added to the left edge of controls on the right side and to the width of controls
' that stretch. The gain in height is added to the top of controls along the bottom and to the
' height of the grids.
Partial Class FrmSNA6
    Inherits System.Windows.Forms.Form

    Private Sub Auto_Size()
        'انجام تنظیمات اولیه و تعین مختصات فرم
        On Error Resume Next
        Get_Fields()
        Me.Top = 20
        Me.Left = 20
        ' W and H first hold the old size and then become the gain. For example, a form 800 wide
        ' under a tool strip 1240 wide becomes 1200 wide, so W = 400 and each right-side control
        ' moves 400 pixels.
        Dim W, H As Integer
        W = Me.Width
        H = Me.Height
        Me.Width = frmMain.ToolStrip1.Width - 40
        Me.Height = frmMain.Height - 40
        H = Me.Height - H
        W = Me.Width - W
        'گروه اطلاعات مشترک
        GroupBox2.Width = GroupBox2.Width + W
        GroupBox3.Width = GroupBox3.Width + W
        GroupBox3.Top = GroupBox3.Top + H
        Label11.Left = Label11.Left + W
        SCode.Left = SCode.Left + W
        Label5.Left = Label5.Left + W
        SName.Width = SName.Width + W
        Label9.Left = Label9.Left + W
        CCode.Left = CCode.Left + W
        Label8.Left = Label8.Left + W
        Customer.Width = Customer.Width + W
        TabControl1.Width = TabControl1.Width + W
        TabControl1.Height = TabControl1.Height + H
        DG1.Width = DG1.Width + W
        DG1.Height = DG1.Height + H
        'دکمه های کناری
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
        SolNet.Top = SolNet.Top + H
        Total.Top = Total.Top + H
        SumNum.Top = SumNum.Top + H
        SumLines.Top = SumLines.Top + H
        SolNet.Left = SolNet.Left + W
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
        Label20.Left = Label20.Left + W
        SolH.Left = SolH.Left + W
        Label24.Left = Label24.Left + W
        SolD.Left = SolD.Left + W
        Label18.Left = Label18.Left + W
        SalesMan.Width = SalesMan.Width + W
        Label17.Left = Label17.Left + W
        Note.Width = Note.Width + W
        CmdPrint.Top = CmdPrint.Top + H
        CmdNew.Top = CmdNew.Top + H
        CmdSave.Top = CmdSave.Top + H
        CmdMaster.Top = CmdMaster.Top + H
        CmdExit.Top = CmdExit.Top + H
        CmdPrint.Left = CmdPrint.Left + W
        CmdSave.Left = CmdSave.Left + W
        CmdMaster.Left = CmdMaster.Left + W
        CmdNew.Left = CmdNew.Left + W
    End Sub
    Private Sub DG_Size(ByVal Index As Integer)
        On Error Resume Next
        ' Index 1 takes its widths from Width_List, so Get_Fields must have run first. Any index
        ' other than 1 or 2 does nothing.
        If Index = 1 Then
            With DG1
                CCel_Size(DG1, Width_List)
                If Users_Check(17) = False Then .Columns(3).Visible = False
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
                ' Columns 5, 8 and 9 are only hidden, so the save code can still read their
                ' values, and column 4 takes whatever width is left.
                .Columns(5).Visible = False
                .Columns(8).Visible = False
                .Columns(9).Visible = False
                .Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
        End If
    End Sub
    Private Sub Get_Fields()
        On Error Resume Next
        ' Clearing first stops repeated calls from adding a second copy of each entry.
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        Dim Special_Word As String = ""
        Read_Records(Special_Word, Field_List, Caption1_List, Caption2_List, Width_List, 11)
    End Sub
End Class
