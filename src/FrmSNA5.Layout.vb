' Sizes the form to the main window, lays out its controls and sets which grid columns show.
' Auto_Size first reloads the field, caption and width lists through Get_Fields, then grows or
' moves each control by the change in form size. DG_Size applies the loaded widths to DG and hides
' columns by permission.
Imports ADODB

Partial Public Class FrmSNA5
    Inherits System.Windows.Forms.Form

    Private Sub Auto_Size()
        On Error Resume Next
        Call Get_Fields()
        Dim WT1 As Integer, HT1 As Integer
        Me.Top = 20 : Me.Left = 20
        WT1 = Me.Width : HT1 = Me.Height
        Me.Width = My.Forms.FrmMain.ToolStrip1.Width - 40 : Me.Height = My.Forms.FrmMain.Height - 40
        ' WT1 and HT1 become the growth in width and height. Example: a form 900 wide and a
        ' ToolStrip1 1340 wide give a new width of 1300, so WT1 = 400.
        HT1 = Me.Height - HT1 : WT1 = Me.Width - WT1
        ' Right-hand controls shift by the full WT1 and middle-band controls by half of it (CInt
        ' rounds), while controls below the grid move down by HT1. With the example above they
        ' move 400 and 200. A smaller main window gives negative values and moves them back.
        GroupBox2.Width = GroupBox2.Width + WT1
        GroupBox3.Width = GroupBox3.Width + WT1
        GroupBox4.Width = GroupBox4.Width + WT1
        GroupBox3.Top = GroupBox3.Top + HT1
        Label11.Left = Label11.Left + WT1
        SCode.Left = SCode.Left + WT1
        SName.Left = CInt(SName.Left + WT1 / 2) : SName.Width = CInt(SName.Width + WT1 / 2)
        Label9.Left = CInt(Label9.Left + WT1 / 2)
        CCode.Left = CInt(CCode.Left + WT1 / 2)
        Customer.Width = CInt(Customer.Width + WT1 / 2)

        Label6.Left = Label6.Left + WT1
        SDate.Left = SDate.Left + WT1
        Label4.Left = Label4.Left + WT1
        NoInv.Left = NoInv.Left + WT1
        Label7.Left = Label7.Left + WT1
        TPay.Left = TPay.Left + WT1

        Label40.Left = CInt(Label40.Left + WT1 / 2)
        SMoney.Left = CInt(SMoney.Left + WT1 / 2)

        Label39.Left = CInt(Label39.Left + WT1 / 2)
        RMoney.Left = CInt(RMoney.Left + WT1 / 2)

        SolM.Left = CInt(SolM.Left + WT1 / 2)
        Label1.Left = CInt(Label1.Left + WT1 / 2)
        TSale.Left = CInt(TSale.Left + WT1 / 2)


        ' Only the grid grows in both directions, taking all of the extra height.
        DG.Width = DG.Width + WT1 : DG.Height = DG.Height + HT1
        CmdRef.Top = CmdRef.Top + HT1
        CmdFields.Top = CmdFields.Top + HT1
        CmdXls.Top = CmdXls.Top + HT1
        CmdXls1.Top = CmdXls1.Top + HT1
        CmdQty.Top = CmdQty.Top + HT1
        CmdFind.Top = CmdFind.Top + HT1
        CmdCMoney.Top = CmdCMoney.Top + HT1
        CmdDel.Top = CmdDel.Top + HT1
        CmdPast.Top = CmdPast.Top + HT1
        CmdCut.Top = CmdCut.Top + HT1
        CmdCopy.Top = CmdCopy.Top + HT1
        CmdInsert.Top = CmdInsert.Top + HT1
        CmdCDiscount.Top = CmdCDiscount.Top + HT1

        CmdRef.Left = CmdRef.Left + WT1
        CmdFields.Left = CmdFields.Left + WT1
        CmdXls.Left = CmdXls.Left + WT1
        CmdXls1.Left = CmdXls1.Left + WT1
        CmdQty.Left = CmdQty.Left + WT1
        CmdFind.Left = CmdFind.Left + WT1
        CmdCMoney.Left = CmdCMoney.Left + WT1
        CmdDel.Left = CmdDel.Left + WT1
        CmdPast.Left = CmdPast.Left + WT1
        CmdCut.Left = CmdCut.Left + WT1
        CmdCopy.Left = CmdCopy.Left + WT1
        CmdInsert.Left = CmdInsert.Left + WT1
        CmdCDiscount.Left = CmdCDiscount.Left + WT1


        Total.Top = Total.Top + HT1 : SumNum.Top = SumNum.Top + HT1
        SumLines.Top = SumLines.Top + HT1

        Label20.Left = Label20.Left + WT1
        SolH.Left = SolH.Left + WT1
        Label17.Left = Label17.Left + WT1
        Note.Width = Note.Width + WT1

        CmdPrint.Top = CmdPrint.Top + HT1
        CmdNew.Top = CmdNew.Top + HT1
        CmdSave.Top = CmdSave.Top + HT1
        CmdInv.Top = CmdInv.Top + HT1
        CmdExit.Top = CmdExit.Top + HT1

        CmdPrint.Left = CmdPrint.Left + WT1
        CmdSave.Left = CmdSave.Left + WT1
        CmdInv.Left = CmdInv.Left + WT1
        CmdNew.Left = CmdNew.Left + WT1

    End Sub
    Private Sub DG_Size()
        On Error Resume Next

        With DG
            ' CCel_Size uses the Width_List that Get_Fields loads, so the widths reflect the last
            ' Get_Fields call.
            Call CCel_Size(DG, Width_List)
            ' Columns 5, 6, 7, 16 and 17 are always hidden, yet 16 and 17 still hold the line
            ' dates that CmdInv_Click reads.
            .Columns(5).Visible = False
            If Not Users_Check(8) Then .Columns(4).Visible = False 'nhe hang
            .Columns(6).Visible = False
            .Columns(7).Visible = False
            If Not Users_Check(20) Then .Columns(10).Visible = False 'don gia
            If Not Users_Check(17) Then .Columns(11).Visible = False 'thanh tien
            ' Column 14 is hidden either without permission 17 or when its configured width is 0.
            If Not Users_Check(17) Or Width_List.Items(14) = 0 Then .Columns(14).Visible = False 'vat
            If Not Users_Check(16) Then .Columns(15).Visible = False  'note
            .Columns(16).Visible = False : .Columns(17).Visible = False

        End With
    End Sub
    Private Sub Get_Fields()
        On Error Resume Next
        Dim ss1 As String
        Field_List.Items.Clear() : Width_List.Items.Clear()
        Caption1_List.Items.Clear() : Caption2_List.Items.Clear()
        ss1 = ""
        ' The four lists are cleared first, so each call to Read_Records starts from empty lists.
        Call Read_Records(ss1, Field_List, Caption1_List, Caption2_List, Width_List, 23)
    End Sub
End Class
