' Fits the form to the main window and lays out its sales grid. Auto_Size first reloads the field,
' width and caption lists through Get_Fields. It then places the form 20 pixels in, sizes it from
' FrmMain and applies the width and height growth to the controls: group boxes and the grid grow,
' buttons and totals move down and right, and the first group's controls share half the width
' growth. DG_Size reads Width_List, so Get_Fields must fill it first. Every routine runs under On
' Error Resume Next, so a failing step is skipped and the rest still run.
Partial Public Class FrmSNE5
    Inherits System.Windows.Forms.Form

    Private Sub Auto_Size()
        ' A failing assignment is skipped instead of stopping the layout partway through.
        On Error Resume Next

        ' The lists are reloaded before resizing so that Width_List is current when DG_Size later
        ' sizes the columns.
        Call Get_Fields()

        Dim Width_Change As Integer
        Dim Height_Change As Integer

        Me.Top = 20
        Me.Left = 20

        ' The old size is kept so that the difference after resizing can be added to each control.
        Width_Change = Me.Width
        Height_Change = Me.Height

        ' With Top and Left set to 20, subtracting 40 leaves a 20-pixel margin on each side.
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40

        ' The differences are negative when the main window is smaller, which moves controls up
        ' and left. For example, a width change from 800 to 1000 gives Width_Change 200.
        Height_Change = Me.Height - Height_Change
        Width_Change = Me.Width - Width_Change

        GroupBox2.Width = GroupBox2.Width + Width_Change
        GroupBox3.Width = GroupBox3.Width + Width_Change
        GroupBox4.Width = GroupBox4.Width + Width_Change

        GroupBox3.Top = GroupBox3.Top + Height_Change

        ' GroupBox1
        SName.Width = SName.Width + Width_Change / 2
        Label9.Left = Label9.Left + Width_Change / 2
        CCode.Left = CCode.Left + Width_Change / 2
        Customer.Left = Customer.Left + Width_Change / 2
        Customer.Width = Customer.Width + Width_Change / 2
        Label40.Left = Label40.Left + Width_Change / 2
        SMoney.Left = SMoney.Left + Width_Change / 2
        Label39.Left = Label39.Left + Width_Change / 2
        RMoney.Left = RMoney.Left + Width_Change / 2
        SolM.Left = SolM.Left + Width_Change / 2
        Label1.Left = Label1.Left + Width_Change / 2
        TSale.Left = TSale.Left + Width_Change / 2

        'GroupBox2
        Label10.Left = Label10.Left + Width_Change
        Discount.Left = Discount.Left + Width_Change
        Label13.Left = Label13.Left + Width_Change
        Label12.Left = Label12.Left + Width_Change
        PayTime.Left = PayTime.Left + Width_Change
        Label14.Left = Label14.Left + Width_Change
        SP.Left = SP.Left + Width_Change
        Audit.Left = Audit.Left + Width_Change
        ' GroupBox3
        DG.Width = DG.Width + Width_Change
        DG.Height = DG.Height + Height_Change

        ' The buttons below the grid follow its bottom and right edges.
        CmdRef.Top = CmdRef.Top + Height_Change
        CmdFields.Top = CmdFields.Top + Height_Change
        CmdXls.Top = CmdXls.Top + Height_Change
        CmdXls1.Top = CmdXls1.Top + Height_Change
        CmdQty.Top = CmdQty.Top + Height_Change
        CmdFind.Top = CmdFind.Top + Height_Change
        CmdCMoney.Top = CmdCMoney.Top + Height_Change
        CmdDel.Top = CmdDel.Top + Height_Change
        CmdPast.Top = CmdPast.Top + Height_Change
        CmdCut.Top = CmdCut.Top + Height_Change
        CmdCopy.Top = CmdCopy.Top + Height_Change
        CmdInsert.Top = CmdInsert.Top + Height_Change
        CmdCDiscount.Top = CmdCDiscount.Top + Height_Change

        CmdRef.Left = CmdRef.Left + Width_Change
        CmdFields.Left = CmdFields.Left + Width_Change
        CmdXls.Left = CmdXls.Left + Width_Change
        CmdXls1.Left = CmdXls1.Left + Width_Change
        CmdQty.Left = CmdQty.Left + Width_Change
        CmdFind.Left = CmdFind.Left + Width_Change
        CmdCMoney.Left = CmdCMoney.Left + Width_Change
        CmdDel.Left = CmdDel.Left + Width_Change
        CmdPast.Left = CmdPast.Left + Width_Change
        CmdCut.Left = CmdCut.Left + Width_Change
        CmdCopy.Left = CmdCopy.Left + Width_Change
        CmdInsert.Left = CmdInsert.Left + Width_Change
        CmdCDiscount.Left = CmdCDiscount.Left + Width_Change

        Total.Top = Total.Top + Height_Change
        SumNum.Top = SumNum.Top + Height_Change

        SumLines.Top = SumLines.Top + Height_Change

        Label18.Left = Label18.Left + Width_Change

        SalesMan.Left = SalesMan.Left + Width_Change

        Note.Width = Note.Width + Width_Change

        CmdPrint.Top = CmdPrint.Top + Height_Change
        CmdNew.Top = CmdNew.Top + Height_Change
        CmdSave.Top = CmdSave.Top + Height_Change
        CmdInv.Top = CmdInv.Top + Height_Change

        CmdExit.Top = CmdExit.Top + Height_Change

        CmdPrint.Left = CmdPrint.Left + Width_Change
        CmdSave.Left = CmdSave.Left + Width_Change
        CmdInv.Left = CmdInv.Left + Width_Change
        CmdNew.Left = CmdNew.Left + Width_Change
    End Sub
    Private Sub DG_Size()
        On Error Resume Next
        With DG
            ' The widths come from Width_List, so the column indexes below follow that list's
            ' order.
            Call CCel_Size(DG, Width_List)
            .Columns(5).Visible = False
            If USERS_CHECK(8) = False Then .Columns(4).Visible = False
            .Columns(6).Visible = False
            .Columns(7).Visible = False
            If USERS_CHECK(20) = False Then .Columns(10).Visible = False
            If USERS_CHECK(17) = False Then .Columns(11).Visible = False
            ' Column 14 is hidden when check 17 fails or its configured width is zero. Or
            ' evaluates both sides.
            If (USERS_CHECK(17) = False Or Width_List.Items(14) = 0) Then .Columns(14).Visible = False
            If USERS_CHECK(16) = False Then .Columns(15).Visible = False
            .Columns(16).Visible = False
            .Columns(17).Visible = False
        End With
    End Sub
    Private Sub Get_Fields()
        On Error Resume Next
        ' The lists are cleared so that entries from an earlier load do not remain after the read.
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        Dim SQLL As String = ""
        Call Read_Records(SQLL, Field_List, Caption1_List, Caption2_List, Width_List, 123)
    End Sub
End Class
