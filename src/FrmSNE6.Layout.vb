' Stretches this form to fill the main window and moves its controls to match, sets up the column
' widths and visibility of its two grids, and loads the field lists that drive the first grid.
' Auto_Size calls Get_Fields first, so the field, caption and width lists are filled before
' anything reads them. DG_Size(1) depends on Width_List, so Get_Fields has to run before it. Every
' routine uses On Error Resume Next, so a statement that fails is skipped and the remaining steps
' still run.
Imports RESTAURANT.MdlConnection
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports Microsoft.SqlServer
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common

Imports System
Partial Public Class FrmSNE6
    Inherits System.Windows.Forms.Form

    Private Sub Auto_Size()
        ' A control or FrmMain property that fails here does not stop the rest of the resize.
        On Error Resume Next
        Get_Fields()
        Me.Top = 20
        Me.Left = 20
        ' The old size is captured before resizing so the change can be applied to each control as
        ' an offset.
        Dim xW As Integer = Me.Width
        Dim xH As Integer = Me.Height
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        ' Example: a form 800 wide with a ToolStrip 1240 wide becomes 1200 wide, so xW = 400 and
        ' every control shifted by xW moves 400 pixels right.
        xH = Me.Height - xH
        xW = Me.Width - xW
        ' Controls that stretch get Width or Height increased, while those kept at the right or
        ' bottom edge get Left or Top shifted by the same amount.
        GroupBox2.Width = GroupBox2.Width + xW
        GroupBox3.Width = GroupBox3.Width + xW
        GroupBox3.Top = GroupBox3.Top + xH
        Label40.Left = Label40.Left + xW
        SMoney.Left = SMoney.Left + xW
        Label39.Left = Label39.Left + xW
        RMoney.Left = RMoney.Left + xW
        SolM.Left = SolM.Left + xW
        Label10.Left = Label10.Left + xW
        Discount.Left = Discount.Left + xW
        SName.Width = SName.Width + xW
        Customer.Width = Customer.Width + xW
        SP.Left = SP.Left + xW
        Audit.Left = Audit.Left + xW


        TabControl1.Width = TabControl1.Width + xW
        TabControl1.Height = TabControl1.Height + xH

        DG1.Width = DG1.Width + xW
        DG1.Height = DG1.Height + xH
        CmdRef.Top = CmdRef.Top + xH
        CmdFields.Top = CmdFields.Top + xH
        CmdXls.Top = CmdXls.Top + xH
        CmdXls1.Top = CmdXls1.Top + xH
        CmdQty.Top = CmdQty.Top + xH
        CmdFind.Top = CmdFind.Top + xH

        CmdCMoney.Top = CmdCMoney.Top + xH
        CmdDel.Top = CmdDel.Top + xH
        CmdPast.Top = CmdPast.Top + xH
        CmdCut.Top = CmdCut.Top + xH
        CmdCopy.Top = CmdCopy.Top + xH
        CmdInsert.Top = CmdInsert.Top + xH
        CmdCDiscount.Top = CmdCDiscount.Top + xH

        SolNet.Top = SolNet.Top + xH
        Total.Top = Total.Top + xH
        SumNum.Top = SumNum.Top + xH
        SumLines.Top = SumLines.Top + xH

        SolNet.Left = SolNet.Left + xW
        Total.Left = Total.Left + xW
        SumNum.Left = SumNum.Left + xW
        SumLines.Left = SumLines.Left + xW

        DG2.Width = DG2.Width + xW
        DG2.Height = DG2.Height + xH

        Betwen.Top = Betwen.Top + xH
        Maden.Top = Maden.Top + xH
        Daen.Top = Daen.Top + xH

        Betwen.Left = Betwen.Left + xW
        Maden.Left = Maden.Left + xW
        Daen.Left = Daen.Left + xW

        SalesMan.Width = SalesMan.Width + xW
        Note.Width = Note.Width + xW

        Label15.Left = Label15.Left + xW
        Balance.Left = Balance.Left + xW
        CmdPrint.Top = CmdPrint.Top + xH
        CmdNew.Top = CmdNew.Top + xH
        CmdSave.Top = CmdSave.Top + xH
        CmdMaster.Top = CmdMaster.Top + xH

        CmdExit.Top = CmdExit.Top + xH

        CmdPrint.Left = CmdPrint.Left + xW
        CmdSave.Left = CmdSave.Left + xW
        CmdMaster.Left = CmdMaster.Left + xW
        CmdNew.Left = CmdNew.Left + xW
    End Sub
    ''' <summary>
    ''' Index 1 sizes DG1 from the saved width list, and index 2 applies fixed widths to DG2; any
    ''' other value changes nothing.
    ''' </summary>
    Private Sub DG_Size(ByVal Index As Integer)
        On Error Resume Next
        If Index = 1 Then
            Dim DG As DataGridView = DG1
            CCel_Size(DG1, Width_List)
            ' Column 3 stays visible only when Users_Check(17) is True.
            If Users_Check(17) = False Then DG.Columns(3).Visible = False
            DG = Nothing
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
                ' Column 4 takes up whatever width the fixed columns leave.
                .Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
        End If
    End Sub
    ''' <summary>
    ''' The four lists are cleared first so entries from an earlier call do not remain when
    ''' Read_Records fills them again.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()

        Dim Str As String = ""
        Read_Records(Str, Field_List, Caption1_List, Caption2_List, Width_List, 111)
    End Sub


End Class
