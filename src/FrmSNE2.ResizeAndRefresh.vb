' Lays out and fills the two grids of FrmSNE2. Auto_Size stretches the form to the main window and
' moves or widens each control by the size change. DG_Size sets grid column widths and visibility,
' and Ref reloads a grid from the database. Get_Fields, called first by Auto_Size, fills
' Width_List and the caption lists that DG_Size and Ref later read, so it has to run before
' either. Ref(1) fills DG1 from Stock_G rows for NumRec, and Ref(2) fills DG2 from ACC_E rows for
' NumQ, both through the shared DS dataset. Every method runs under On Error Resume Next, so a
' failing statement is skipped and the rest continue.
Imports ADODB
Partial Public Class FrmSNE2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Controls move by the difference between the new and old form size, so a second call with
    ''' FrmMain unchanged gives zero deltas and moves nothing.
    ''' </summary>
    Private Sub Auto_Size()

        On Error Resume Next

        Call Get_Fields()

        Me.Top = 20
        Me.Left = 20

        ' Both W1 and H1 are Integer. They first hold the old size and, below, the change in size.
        Dim W1, H1 As Integer
        W1 = Me.Width
        H1 = Me.Height

        ' Together with Left = 20, this leaves a 20-pixel margin on each side; a ToolStrip 1240
        ' wide gives a form width of 1200.
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40

        H1 = Me.Height - H1
        W1 = Me.Width - W1

        GroupBox2.Width = GroupBox2.Width + W1

        GroupBox3.Width = GroupBox3.Width + W1
        GroupBox4.Width = GroupBox4.Width + W1
        GroupBox3.Top = GroupBox3.Top + H1

        ' Middle-column controls move by half the width gain. W1 / 2 is a Double that is rounded
        ' back to Integer on assignment, so with W1 = 301 a width of 200 becomes 350.5, which
        ' banker's rounding turns into 350.
        SName.Width = SName.Width + (W1 / 2)
        Label9.Left = Label9.Left + (W1 / 2)
        CCode.Left = CCode.Left + (W1 / 2)
        Customer.Left = Customer.Left + (W1 / 2)
        Customer.Width = Customer.Width + (W1 / 2)

        Label40.Left = Label40.Left + (W1 / 2)
        SMoney.Left = SMoney.Left + (W1 / 2)

        Label39.Left = Label39.Left + (W1 / 2)
        RMoney.Left = RMoney.Left + (W1 / 2)

        SolM.Left = SolM.Left + (W1 / 2)

        Label1.Left = Label1.Left + (W1 / 2)
        TSale.Left = TSale.Left + (W1 / 2)

        ' Right-hand controls move by the full width gain, so they keep their distance from the
        ' right edge.
        Label10.Left = Label10.Left + W1
        Discount.Left = Discount.Left + W1
        Label13.Left = Label13.Left + W1
        Label12.Left = Label12.Left + W1
        TPay.Left = TPay.Left + W1

        Audit.Left = Audit.Left + W1


        TabControl1.Width = TabControl1.Width + W1
        TabControl1.Height = TabControl1.Height + H1

        FlowLayoutPanel1.Left = FlowLayoutPanel1.Left + W1

        DG1.Width = DG1.Width + W1
        DG1.Height = DG1.Height + H1

        ' Buttons under the grids move down by the same H1 that DG1 and DG2 grow by, which keeps
        ' them below the grids.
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

        Note.Width = Note.Width + W1
        SalesMan.Width = SalesMan.Width + W1
        Label15.Left = Label15.Left + W1
        PDebit.Left = PDebit.Left + W1

        CmdPrint.Top = CmdPrint.Top + H1
        CmdNew.Top = CmdNew.Top + H1
        CmdSave.Top = CmdSave.Top + H1
        CmdMaster.Top = CmdMaster.Top + H1
        CmdBillPrint.Top = CmdBillPrint.Top + H1

        CmdExit.Top = CmdExit.Top + H1

        CmdPrint.Left = CmdPrint.Left + W1
        CmdSave.Left = CmdSave.Left + W1
        CmdMaster.Left = CmdMaster.Left + W1
        CmdNew.Left = CmdNew.Left + W1

    End Sub
    ''' <summary>
    ''' Index 1 styles DG1 and Index 2 styles DG2; any other value does nothing. Ref calls this
    ''' after clearing a grid's rows and before filling them.
    ''' </summary>
    Private Sub DG_Size(ByVal Index As Integer)

        On Error Resume Next

        If Index = 1 Then

            ' Widths come from Width_List, so Get_Fields must have filled it first.
            Call CCel_Size(DG1, Width_List)

            ' Columns are hidden according to user permissions. This method only hides columns and
            ' never shows them, so a column hidden earlier stays hidden.
            If Not Users_Check(8) Then DG1.Columns(4).Visible = False
            If Not Users_Check(20) Then DG1.Columns(10).Visible = False
            If Not Users_Check(17) Then DG1.Columns(11).Visible = False

            ' Column 14, filled from TVAT by Ref, is hidden either when permission 17 is missing
            ' or when its configured width is 0.
            If Not Users_Check(17) Or Width_List.Items(14) = 0 Then DG1.Columns(14).Visible = False
            If Not Users_Check(16) Then DG1.Columns(15).Visible = False


            If Not Users_CheckL(Enum_CheckL.Balance_Stock) Then DG1.Columns(18).Visible = False

            If Not Users_Check(27) Then DG1.Columns(19).Visible = False


            ' The Serial, Mensure, Color, Date1 and Date2 columns are always hidden, even though
            ' Ref still fills them.
            DG1.Columns(5).Visible = False
            DG1.Columns(6).Visible = False
            DG1.Columns(7).Visible = False
            DG1.Columns(16).Visible = False
            DG1.Columns(17).Visible = False

        ElseIf Index = 2 Then

            With DG2
                DG2.Columns(0).Width = 100
                DG2.Columns(1).Width = 100

                DG2.Columns(2).Width = 90
                DG2.Columns(3).Width = 180

                DG2.Columns(6).Width = 100
                DG2.Columns(7).Width = 55
                DG2.Columns(7).Width = 60

                DG2.Columns(5).Visible = False
                DG2.Columns(8).Visible = False
                DG2.Columns(9).Visible = False
                ' Column 4, filled from Note, takes whatever width the fixed columns leave.
                DG2.Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill


            End With

        End If

    End Sub
    ''' <summary>
    ''' Width_List feeds DG_Size and Caption2_List feeds the DG1 headers in Ref. The lists are
    ''' cleared so that each call starts them empty.
    ''' </summary>
    Private Sub Get_Fields()


        On Error Resume Next

        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        Call Read_Records("", Field_List, Caption1_List, Caption2_List, Width_List, 105)

    End Sub
    ''' <summary>
    ''' I1 starts at -1 and is raised before each row, so it serves as both the new grid row index
    ''' and the matching DataTable row index. Only one branch runs per call, so the counter never
    ''' carries over between grids.
    ''' </summary>
    Private Sub Ref(ByVal Index As Integer)

        On Error Resume Next

        Dim I, K, Y As Integer
        Dim I1 As Integer = -1

        If Index = 1 Then

            With DG1

                For I = 0 To 17

                    ' Only headers 0 to 17 come from Caption2_List; columns 18 and up keep their
                    ' existing headers.
                    DG1.Columns(I).HeaderText = Caption2_List.Items(I)

                Next

                ' RowCount is read once when the loop starts, and each pass removes the current
                ' first row. If a removal raises an error, On Error Resume Next skips it.
                For I = 0 To .RowCount - 1

                    DG1.Rows.RemoveAt(0)

                Next

                Call DG_Size(1)

                Call Read_To_DataSet("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " And [TypeE] = '' Order By [Num]", "Stock_G", DS)


                ' K only counts the passes; I1 supplies the row index.
                For K = 1 To DS.Tables("Stock_G").Rows.Count

                    DG1.RowCount = DG1.RowCount + 1
                    I1 = I1 + 1



                    ' Row headers are 1-based, so grid row 0 shows "1".
                    DG1.Rows(I1).HeaderCell.Value = (I1 + 1).ToString

                    DG1.Item(0, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("Stock").ToString
                    DG1.Item(1, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("SGroup").ToString
                    DG1.Item(2, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("Code").ToString
                    DG1.Item(3, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("Name").ToString

                    DG1.Item(4, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("BarCode").ToString
                    DG1.Item(5, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("Serial").ToString
                    DG1.Item(6, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("Mensure").ToString
                    DG1.Item(7, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("Color").ToString
                    DG1.Item(8, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("Qty").ToString
                    DG1.Item(9, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("Type").ToString
                    DG1.Item(10, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("Discount").ToString
                    DG1.Item(11, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("VAT").ToString
                    DG1.Item(12, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("UPrice").ToString
                    DG1.Item(13, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("Total").ToString
                    DG1.Item(14, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("TVAT").ToString
                    DG1.Item(15, I1).Value = DS.Tables("Stock_G").Rows(I1).Item("Note").ToString
                    ' CDate throws on an empty or invalid date, and that cell is then left unset.
                    DG1.Item(16, I1).Value = Format(CDate(DS.Tables("Stock_G").Rows(I1).Item("Date1").ToString), "dd/MM/yyyy")
                    DG1.Item(17, I1).Value = Format(CDate(DS.Tables("Stock_G").Rows(I1).Item("Date2").ToString), "dd/MM/yyyy")

                    ' The balance is looked up only for users with Balance_Stock, which matches
                    ' DG_Size hiding column 18 for everyone else. It is read from the Code, Stock
                    ' and Type cells.
                    If Users_CheckL(Enum_CheckL.Balance_Stock) Then DG1.Item(18, I1).Value = Read_Balance(DG1.Item(2, I1).Value, DG1.Item(0, I1).Value, DG1.Item(9, I1).Value)

                    ' Read_NameE receives the row's Code and the cells of columns 19 and 20.
                    Call Read_NameE(DG1.Item(2, I1).Value, DG1.Item(19, I1).Value, DG1.Item(20, I1).Value)

                Next

                ' Fifty blank rows are appended below the loaded rows.
                .RowCount = .RowCount + 50

                ' Empties the shared DS table once its rows have been copied into the grid.
                DS.Tables("Stock_G").Clear()

            End With

        ElseIf Index = 2 Then
            With DG2

                For Y = 0 To .RowCount - 1

                    DG2.Rows.RemoveAt(0)

                Next

                Call DG_Size(2)

                Call Read_To_DataSet("SELECT * FROM [ACC_E] Where [Number] = " & NumQ & " Order By [Num]", "ACC_E", DS)


                For Y = 1 To DS.Tables("ACC_E").Rows.Count

                    DG2.RowCount = DG2.RowCount + 1
                    I1 = I1 + 1


                    DG2.Item(0, I1).Value = DS.Tables("ACC_E").Rows(I1).Item("Maden").ToString
                    DG2.Item(1, I1).Value = DS.Tables("ACC_E").Rows(I1).Item("Daen").ToString

                    DG2.Item(2, I1).Value = DS.Tables("ACC_E").Rows(I1).Item("Code").ToString
                    DG2.Item(3, I1).Value = DS.Tables("ACC_E").Rows(I1).Item("Name").ToString

                    DG2.Item(4, I1).Value = DS.Tables("ACC_E").Rows(I1).Item("Note").ToString
                    DG2.Item(5, I1).Value = DS.Tables("ACC_E").Rows(I1).Item("SNumDoc").ToString

                    ' Money and SolM are shown only when the row's Money text differs from
                    ' SMoney.Text. For example, with SMoney.Text "A", a row whose Money is "A"
                    ' leaves columns 6 and 7 blank, while a row with "B" shows B and its SolM.
                    If DS.Tables("ACC_E").Rows(I1).Item("Money").ToString <> SMoney.Text Then
                        DG2.Item(6, I1).Value = DS.Tables("ACC_E").Rows(I1).Item("Money").ToString
                        DG2.Item(7, I1).Value = DS.Tables("ACC_E").Rows(I1).Item("SolM").ToString
                    Else
                        DG2.Item(6, I1).Value = ""
                        DG2.Item(7, I1).Value = ""
                    End If

                    ' Columns 8 and 9 are filled even though DG_Size(2) hides them.
                    DG2.Item(8, I1).Value = DS.Tables("ACC_E").Rows(I1).Item("RMoney").ToString
                    DG2.Item(9, I1).Value = DS.Tables("ACC_E").Rows(I1).Item("NumDoc").ToString

                    ' Column 10 gets NumInv, although DG_Size(2) sets no width or visibility for
                    ' it.
                    DG2.Item(10, I1).Value = DS.Tables("ACC_E").Rows(I1).Item("NumInv").ToString

                Next

                .RowCount = .RowCount + 50

                DS.Tables("ACC_E").Clear()

            End With
        End If

    End Sub
End Class
