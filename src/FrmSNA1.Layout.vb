' Fits the invoice form to the main window and sets up its two grids. Auto_Size reloads the field
' lists through Get_Fields, records the form's size, resizes the form from the main form and
' shifts each control by the width and height gained, so the shifts depend on the size before the
' call. DG_Size applies column widths and visibility to DG1 or DG2. For DG1 it reads Width_List,
' which Get_Fields fills.
Partial Public Class FrmSNA1
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "
#End Region
    ''' <summary>
    ''' Because On Error Resume Next is set, a control move that fails is skipped and the remaining
    ''' moves still run.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Dim W1, H1 As Integer
        Get_Fields()
        Top = 20
        Left = 20

        W1 = Width
        H1 = Height

        ' The target size is 40 pixels under the main form's toolstrip width and window height,
        ' which matches the 20-pixel offset set just above.
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40

        ' W1 and H1 now hold the size gained instead of the old size. For example, a form 800 by
        ' 500 with a toolstrip 1240 wide and a main form 700 high becomes 1200 by 660, giving W1 =
        ' 400 and H1 = 160.
        H1 = Height - H1
        W1 = Width - W1
        GroupBox2.Width = GroupBox2.Width + W1
        GroupBox3.Width = GroupBox3.Width + W1
        GroupBox4.Width = GroupBox4.Width + W1

        GroupBox3.Top = GroupBox3.Top + H1
        Label11.Left = Label11.Left + W1
        SCode.Left = SCode.Left + W1
        ' Middle-column controls get half the width gain. W1 / 2 is floating division, so a gain
        ' of 101 adds 50.5 and the sum is rounded on assignment, halves to even: a Left of 10
        ' becomes 60.
        SName.Left = SName.Left + W1 / 2
        SName.Width = SName.Width + W1 / 2
        Label9.Left = Label9.Left + W1 / 2
        CCode.Left = CCode.Left + W1 / 2
        Customer.Width = Customer.Width + W1 / 2
        Label6.Left = Label6.Left + W1
        SDate.Left = SDate.Left + W1
        Label4.Left = Label4.Left + W1
        NoInv.Left = NoInv.Left + W1
        Label7.Left = Label7.Left + W1
        TPay.Left = TPay.Left + W1
        Label40.Left = Label40.Left + W1 / 2
        SMoney.Left = SMoney.Left + W1 / 2
        Label39.Left = Label39.Left + W1 / 2
        RMoney.Left = RMoney.Left + W1 / 2
        SolM.Left = SolM.Left + W1 / 2
        Label1.Left = Label1.Left + W1 / 2
        TSale.Left = TSale.Left + W1 / 2
        TabControl1.Width = TabControl1.Width + W1
        TabControl1.Height = TabControl1.Height + H1
        FlowLayoutPanel1.Left = FlowLayoutPanel1.Left + W1
        DG1.Width = DG1.Width + W1
        DG1.Height = DG1.Height + H1
        CmdRef.Top = CmdRef.Top + H1
        CmdFields.Top = CmdFields.Top + H1
        CmdXls.Top = CmdXls.Top + H1
        CmdXls1.Top = CmdXls1.Top + H1
        CmdQty.Top = CmdQty.Top + H1
        CmdFind.Top = CmdFind.Top + H1
        CmdCMoney.Top = CmdCMoney.Top + H1
        CmdDel.Top = CmdDel.Top + H1
        CmdPast.Top = CmdPast.Top + H1
        CmdCut.Top = CmdCut.Top + H1
        CmdCopy.Top = CmdCopy.Top + H1
        CmdInsert.Top = CmdInsert.Top + H1
        CmdCDiscount.Top = CmdCDiscount.Top + H1

        Total.Top = Total.Top + H1
        SumNum.Top = SumNum.Top + H1
        SumLines.Top = SumLines.Top + H1

        Total.Left = Total.Left + W1
        SumNum.Left = SumNum.Left + W1
        SumLines.Left = SumLines.Left + W1

        DG2.Width = DG2.Width + W1
        DG2.Height = DG2.Height + H1
        Betwen.Top = Betwen.Top + H1
        Maden.Top = Maden.Top + H1
        Daen.Top = Daen.Top + H1
        Betwen.Left = Betwen.Left + W1
        Maden.Left = Maden.Left + W1
        Daen.Left = Daen.Left + W1

        Label20.Left = Label20.Left + W1
        SolH.Left = SolH.Left + W1
        Label19.Left = Label19.Left + W1
        SolOther.Left = SolOther.Left + W1
        Label24.Left = Label24.Left + W1
        SolD.Left = SolD.Left + W1
        Label21.Left = Label21.Left + W1
        SolPay.Left = SolPay.Left + W1
        Label18.Left = Label18.Left + W1
        ' SalesMan moves by the widths of Label16 and Pay plus 20 instead of by W1. Its width
        ' grows by W1 less that shift and one more pixel, so its right edge moves by W1 - 1 in
        ' all.
        SalesMan.Left = SalesMan.Left + Label16.Width + Pay.Width + 20
        SalesMan.Width = SalesMan.Width + W1 - (Label16.Width + Pay.Width) - 21
        Label17.Left = Label17.Left + W1
        Note.Width = Note.Width + W1
        CmdPrint.Top = CmdPrint.Top + H1
        CmdNew.Top = CmdNew.Top + H1
        CmdSave.Top = CmdSave.Top + H1
        CmdMaster.Top = CmdMaster.Top + H1
        CmdExp.Top = CmdExp.Top + H1
        CmdBillPrint.Top = CmdBillPrint.Top + H1
        CmdImage.Top = CmdImage.Top + H1
        CmdExit.Top = CmdExit.Top + H1
        CmdPrint.Left = CmdPrint.Left + W1
        CmdSave.Left = CmdSave.Left + W1
        CmdMaster.Left = CmdMaster.Left + W1
        CmdNew.Left = CmdNew.Left + W1
        CmdExp.Left = CmdExp.Left + W1
    End Sub

    ''' <summary>
    ''' Index 1 formats DG1 and index 2 formats DG2; any other value changes nothing.
    ''' </summary>
    Private Sub DG_Size(ByVal Index As Integer)
        On Error Resume Next
        If Index = 1 Then
            With DG1
                ' The widths come from Width_List, so Get_Fields must have run first. The hides
                ' below follow per-user permission checks.
                CCel_Size(DG1, Width_List)
                If Users_Check(8) = False Then .Columns(4).Visible = False
                If Users_Check(20) = False Then .Columns(10).Visible = False
                If Users_Check(17) = False Then .Columns(11).Visible = False
                ' Column 14 is also hidden when its width entry is zero.
                If Users_Check(17) = False Or Width_List.Items(14) = 0 Then .Columns(14).Visible = False
                If Users_Check(16) = False Then .Columns(15).Visible = False
                If Users_CheckL(Enum_CheckL.Balance_Stock) = False Then .Columns(18).Visible = False
                If Users_Check(27) = False Then .Columns(19).Visible = False
                ' These five columns are hidden whatever the permissions are.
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
                ' Column 4 takes whatever width is left after the fixed columns.
                .Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
        End If
    End Sub
    ''' <summary>
    ''' The four lists are cleared first so entries from an earlier call do not remain next to the
    ''' new ones. Read_Records then receives all four lists together, and DG_Size later reads
    ''' Width_List by index.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        Dim MyTable As String
        MyTable = ""
        Read_Records(MyTable, Field_List, Caption1_List, Caption2_List, Width_List, 5)
    End Sub

End Class
