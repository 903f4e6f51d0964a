' Lays out the invoice form and fills its two grids. Auto_Size reloads the field lists through
' Get_Fields, stretches the form to the main window, and shifts or grows each control by the size
' change. Ref empties a grid, applies DG_Size for column widths and visibility, and copies the
' current record's rows into cells: NumRec selects the DG1 rows and NumQ the DG2 rows. It then
' appends 50 blank rows. Caption2_List and Width_List are indexed by column number, so Get_Fields
' must have run before Ref(1) or DG_Size(1).
#Region "Imports"
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports System.IO.Ports
Imports System.Math
Imports System.Security.Cryptography
#End Region

Partial Public Class FrmSNA2
    Inherits System.Windows.Forms.Form

#Region "Auto_Size"
    ''' <summary>
    ''' Moves controls by the form's change in size, not to fixed coordinates. Calling it again
    ''' while the main window keeps its size gives zero deltas, so nothing moves.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Dim RowX As Integer
        Dim ColX As Integer

        ' Runs first so the field, caption and width lists are current before anything reads them.
        Call Get_Fields() ' Get Fields By Order

        Me.Top = 20 : Me.Left = 20
        ' The old size is captured before the resize and subtracted after it, so ColX and RowX are
        ' deltas. For example, a form 800 wide set to 1200 gives ColX = 400.
        ColX = Me.Width
        RowX = Me.Height
        Me.Width = FrmMain.ToolStrip1.Width - 40 : Me.Height = FrmMain.Height - 40
        RowX = Me.Height - RowX
        ColX = Me.Width - ColX

        GroupBox2.Width = GroupBox2.Width + ColX
        GroupBox3.Width = GroupBox3.Width + ColX
        GroupBox4.Width = GroupBox4.Width + ColX

        GroupBox3.Top = GroupBox3.Top + RowX
        ' Controls on the right edge take the full ColX so they stay aligned to the widened form.
        Label11.Left = Label11.Left + ColX
        SCode.Left = SCode.Left + ColX
        ' Middle controls move by half of ColX, and SName and Customer also widen by half. With
        ' ColX = 400, SName starts 200 further right and its right edge moves 400. CInt rounds
        ' halves to even, so with ColX = 401 a Left of 100 becomes 300 while a Left of 101 becomes
        ' 302.
        SName.Left = CInt(SName.Left + ColX / 2)
        SName.Width = CInt(SName.Width + ColX / 2)
        Label9.Left = CInt(Label9.Left + ColX / 2)
        CCode.Left = CInt(CCode.Left + ColX / 2)
        Customer.Width = CInt(Customer.Width + ColX / 2)
        Label6.Left = Label6.Left + ColX
        SDate.Left = SDate.Left + ColX
        Label4.Left = Label4.Left + ColX
        NoInv.Left = NoInv.Left + ColX
        Label7.Left = Label7.Left + ColX
        PayE.Left = PayE.Left + ColX
        Label40.Left = CInt(Label40.Left + ColX / 2)
        SMoney.Left = CInt(SMoney.Left + ColX / 2)
        Label39.Left = CInt(Label39.Left + ColX / 2)
        RMoney.Left = CInt(RMoney.Left + ColX / 2)
        SolM.Left = CInt(SolM.Left + ColX / 2)
        Label1.Left = CInt(Label1.Left + ColX / 2)
        TSale.Left = CInt(TSale.Left + ColX / 2)

        ' The tab area and both grids take the full change in both directions, so the added space
        ' goes to data rows.
        TabControl1.Width = TabControl1.Width + ColX : TabControl1.Height = TabControl1.Height + RowX
        FlowLayoutPanel1.Left = FlowLayoutPanel1.Left + ColX
        DG1.Width = DG1.Width + ColX : DG1.Height = DG1.Height + RowX

        ' Bottom buttons move down by RowX to stay below the taller grids.
        CmdRef.Top = CmdRef.Top + RowX
        CmdFields.Top = CmdFields.Top + RowX
        CmdXls.Top = CmdXls.Top + RowX
        CmdXls1.Top = CmdXls1.Top + RowX
        CmdQty.Top = CmdQty.Top + RowX

        CmdFind.Top = CmdFind.Top + RowX
        CmdCMoney.Top = CmdCMoney.Top + RowX
        CmdDel.Top = CmdDel.Top + RowX
        CmdPast.Top = CmdPast.Top + RowX
        CmdCut.Top = CmdCut.Top + RowX
        CmdCopy.Top = CmdCopy.Top + RowX
        CmdInsert.Top = CmdInsert.Top + RowX
        CmdCDiscount.Top = CmdCDiscount.Top + RowX

        Total.Top = Total.Top + RowX
        SumNum.Top = SumNum.Top + RowX : SumLines.Top = SumLines.Top + RowX
        Total.Left = Total.Left + ColX
        SumNum.Left = SumNum.Left + ColX : SumLines.Left = SumLines.Left + ColX

        DG2.Width = DG2.Width + ColX : DG2.Height = DG2.Height + RowX
        Betwen.Top = Betwen.Top + RowX : Maden.Top = Maden.Top + RowX : Daen.Top = Daen.Top + RowX
        Betwen.Left = Betwen.Left + ColX : Maden.Left = Maden.Left + ColX : Daen.Left = Daen.Left + ColX
        Label20.Left = Label20.Left + ColX : SolH.Left = SolH.Left + ColX : Label19.Left = Label19.Left + ColX
        SolOther.Left = SolOther.Left + ColX : Label24.Left = Label24.Left + ColX : PCash.Left = PCash.Left + ColX
        Label21.Left = Label21.Left + ColX : PCredit.Left = PCredit.Left + ColX : Label18.Left = Label18.Left + ColX
        SalesMan.Width = SalesMan.Width + ColX
        Label17.Left = Label17.Left + ColX : Note.Width = Note.Width + ColX

        CmdPrint.Top = CmdPrint.Top + RowX
        CmdNew.Top = CmdNew.Top + RowX
        CmdSave.Top = CmdSave.Top + RowX
        CmdMaster.Top = CmdMaster.Top + RowX
        CmdBillPrint.Top = CmdBillPrint.Top + RowX
        CmdExit.Top = CmdExit.Top + RowX
        ' Only these four buttons also shift right; the rest keep their left position.
        CmdPrint.Left = CmdPrint.Left + ColX
        CmdSave.Left = CmdSave.Left + ColX
        CmdMaster.Left = CmdMaster.Left + ColX
        CmdNew.Left = CmdNew.Left + ColX

    End Sub
#End Region

#Region "DG_Size"
    ''' <summary>
    ''' Index 1 formats DG1 and Index 2 formats DG2; any other value does nothing. Each DG1
    ''' permission check hides a column that Ref fills: 4 barcode, 10 discount, 11 VAT, 14 tax
    ''' amount, 15 note, 18 balance and 19 from Read_NameE.
    ''' </summary>
    Private Sub DG_Size(ByVal Index As Integer)
        On Error Resume Next
        If Index = 1 Then
            With DG1
                Call CCel_Size(DG1, Width_List)
                If Not Users_Check(8) Then .Columns(4).Visible = False
                If Not Users_Check(20) Then .Columns(10).Visible = False
                If Not Users_Check(17) Then .Columns(11).Visible = False
                ' Column 14 is hidden either without permission 17 or when its width in Width_List
                ' is zero.
                If Not Users_Check(17) Or Width_List.Items(14) = 0 Then .Columns(14).Visible = False
                If Not Users_Check(16) Then .Columns(15).Visible = False
                If Not Users_CheckL(Enum_CheckL.Balance_Stock) Then .Columns(18).Visible = False
                If Not Users_Check(27) Then .Columns(19).Visible = False
                ' Serial, measure, colour and both dates are always hidden, but Ref still fills
                ' them, so code reading those cells gets values.
                .Columns(5).Visible = False : .Columns(6).Visible = False : .Columns(7).Visible = False : .Columns(16).Visible = False : .Columns(17).Visible = False
            End With
        ElseIf Index = 2 Then
            With DG2
                .Columns(0).Width = 100 : .Columns(1).Width = 100 : .Columns(2).Width = 90
                .Columns(3).Width = 180 : .Columns(6).Width = 100 : .Columns(7).Width = 55 : .Columns(7).Width = 60
                .Columns(5).Visible = False : .Columns(8).Visible = False : .Columns(9).Visible = False
                ' The note column takes whatever width the fixed columns leave.
                .Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
        End If
    End Sub
#End Region

#Region "Get_Fields"
    ''' <summary>
    ''' The four lists are emptied before Read_Records refills them, so repeated calls do not append
    ''' to old entries.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Dim SQL As String
        Field_List.Items.Clear() : Width_List.Items.Clear() : Caption1_List.Items.Clear() : Caption2_List.Items.Clear()
        SQL = ""
        Call Read_Records(SQL, Field_List, Caption1_List, Caption2_List, Width_List, 5)
    End Sub
#End Region

#Region "Ref"
    ''' <summary>
    ''' Index 1 reloads DG1 from Stock_G and Index 2 reloads DG2 from ACC_E. The record number is
    ''' concatenated into the SQL text.
    ''' </summary>
    Private Sub Ref(ByVal Index As Integer)
        On Error Resume Next
        Dim I As Integer
        Dim J As Integer
        Dim Y As Integer
        Dim X As Integer = -1
        If Index = 1 Then
            With DG1
                ' If Caption2_List has fewer than 18 entries, the failing assignments are skipped
                ' by On Error Resume Next and those headers keep their old text.
                For J = 0 To 17
                    .Columns(J).HeaderText = Caption2_List.Items(J)
                Next
                ' The loop bound is evaluated once, so removing row 0 RowCount times empties the
                ' grid. The fill below relies on this, because it writes table row X into grid row
                ' X.
                For Y = 0 To .RowCount - 1 : .Rows.RemoveAt(0) : Next
                Call DG_Size(1)

                Call Read_To_DataSet("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " And [TypeE] = '' Order By [Num]", "Stock_G", DS)
                ' Each pass adds one grid row, and X, starting at -1, indexes both that row and
                ' the table row. Three table rows give X = 0, 1, 2 and row headers 1, 2, 3.
                For I = 1 To DS.Tables("Stock_G").Rows.Count
                    .RowCount = .RowCount + 1
                    X = X + 1
                    .Rows(X).HeaderCell.Value = (X + 1).ToString
                    .Item(0, X).Value = DS.Tables("Stock_G").Rows(X)("Stock").ToString
                    .Item(1, X).Value = DS.Tables("Stock_G").Rows(X)("SGroup").ToString
                    .Item(2, X).Value = DS.Tables("Stock_G").Rows(X)("Code").ToString
                    .Item(3, X).Value = DS.Tables("Stock_G").Rows(X)("Name").ToString
                    .Item(4, X).Value = DS.Tables("Stock_G").Rows(X)("BarCode").ToString
                    .Item(5, X).Value = DS.Tables("Stock_G").Rows(X)("Serial").ToString
                    .Item(6, X).Value = DS.Tables("Stock_G").Rows(X)("Mensure").ToString
                    .Item(7, X).Value = DS.Tables("Stock_G").Rows(X)("Color").ToString
                    .Item(8, X).Value = DS.Tables("Stock_G").Rows(X)("Qty").ToString
                    .Item(9, X).Value = DS.Tables("Stock_G").Rows(X)("Type").ToString
                    .Item(10, X).Value = DS.Tables("Stock_G").Rows(X)("Discount").ToString
                    .Item(11, X).Value = DS.Tables("Stock_G").Rows(X)("VAT").ToString
                    .Item(12, X).Value = DS.Tables("Stock_G").Rows(X)("UPrice").ToString
                    .Item(13, X).Value = DS.Tables("Stock_G").Rows(X)("Total").ToString
                    .Item(14, X).Value = DS.Tables("Stock_G").Rows(X)("TVAT").ToString
                    .Item(15, X).Value = DS.Tables("Stock_G").Rows(X)("Note").ToString

                    ' A date CDate cannot parse raises an error that Resume Next skips, leaving
                    ' the cell empty.
                    .Item(16, X).Value = Format(CDate(DS.Tables("Stock_G").Rows(X)("Date1").ToString), "yyyy/MM/dd")
                    .Item(17, X).Value = Format(CDate(DS.Tables("Stock_G").Rows(X)("Date2").ToString), "yyyy/MM/dd")

                    ' The balance is computed only with the permission that DG_Size also checks
                    ' before showing column 18. SumNumbers treats -1 in column 20 as excluded from
                    ' the header discount.
                    If Users_CheckL(Enum_CheckL.Balance_Stock) Then .Item(18, X).Value = Read_Balance(.Item(2, X).Value, .Item(0, X).Value, .Item(9, X).Value)
                    Call Read_NameE(.Item(2, X).Value, .Item(19, X).Value, .Item(20, X).Value)

                Next
                ' Fifty empty rows are added for entry. The table is emptied after copying, so a
                ' later read into it does not find these rows still present.
                .RowCount = .RowCount + 50
                DS.Tables("Stock_G").Clear()
            End With
        Else
            If Index = 2 Then
                With DG2
                    For Y = 0 To .RowCount - 1 : .Rows.RemoveAt(0) : Next
                    Call DG_Size(2)
                    Call Read_To_DataSet("SELECT * FROM [ACC_E] Where [Number] = " & NumQ & " Order By [Num]", "ACC_E", DS)
                    For I = 1 To DS.Tables("ACC_E").Rows.Count
                        .RowCount = .RowCount + 1
                        X = X + 1
                        .Item(0, X).Value = DS.Tables("ACC_E").Rows(X)("Maden").ToString
                        .Item(1, X).Value = DS.Tables("ACC_E").Rows(X)("Daen").ToString
                        .Item(2, X).Value = DS.Tables("ACC_E").Rows(X)("Code").ToString
                        .Item(3, X).Value = DS.Tables("ACC_E").Rows(X)("Name").ToString
                        .Item(4, X).Value = DS.Tables("ACC_E").Rows(X)("Note").ToString
                        .Item(5, X).Value = DS.Tables("ACC_E").Rows(X)("SNumDoc").ToString
                        ' Money and SolM appear only when the row's Money differs from SMoney.
                        ' Blank cells make SumNumbers(2) use the form's SolM for that row.
                        If DS.Tables("ACC_E").Rows(X)("Money").ToString <> SMoney.Text Then
                            .Item(6, X).Value = DS.Tables("ACC_E").Rows(X)("Money").ToString
                            .Item(7, X).Value = DS.Tables("ACC_E").Rows(X)("SolM").ToString
                        Else
                            .Item(6, X).Value = ""
                            .Item(7, X).Value = ""
                        End If
                        .Item(8, X).Value = DS.Tables("ACC_E").Rows(X)("RMoney").ToString
                        .Item(9, X).Value = DS.Tables("ACC_E").Rows(X)("NumDoc").ToString
                        .Item(10, X).Value = DS.Tables("ACC_E").Rows(X)("NumInv").ToString
                    Next
                    .RowCount = .RowCount + 50
                    DS.Tables("ACC_E").Clear()
                End With
            End If
        End If
    End Sub
#End Region

End Class
