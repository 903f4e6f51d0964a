' Resizes the form to fill the main window and moves or stretches its controls by the size change,
' loads the field lists, sets grid columns, and refills the two grids from the database.
' Get_Fields fills Field_List, Width_List and both caption lists. DG_Size uses Width_List for DG1,
' and Ref(1) uses Caption2_List for the DG1 headers, so Get_Fields must run first. Auto_Size calls
' it before anything else. Ref reads each query into the shared DS, copies the rows into a grid,
' then clears that table. With On Error Resume Next in every method, a failing statement is
' skipped and the next one runs.
Partial Public Class FrmBNE3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saves the old width and height, sets the new size, and keeps the difference in W and H.
    ''' Controls along the bottom move down by H, controls on the right move across by W, and the
    ''' grids, tab control and text boxes grow by the same amounts. For example, if the form goes
    ''' from 800 to 1200 wide, W is 400, so DG1 gets 400 wider and CmdSave moves 400 to the right.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next

        Call Get_Fields()
        Dim W As Integer
        Dim H As Integer

        Me.Top = 20
        Me.Left = 20
        W = Me.Width
        H = Me.Height
        ' With Left at 20, these sizes sit 40 short of ToolStrip1's width and FrmMain's height.
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        ' From here on, H and W hold the change in size, not the old size.
        H = Me.Height - H
        W = Me.Width - W
        GroupBox2.Width = GroupBox2.Width + W
        Label1.Left = Label1.Left + W
        TSale.Left = TSale.Left + W
        SName.Width = SName.Width + W
        TabControl1.Width = TabControl1.Width + W
        TabControl1.Height = TabControl1.Height + H
        DG1.Width = DG1.Width + W
        DG1.Height = DG1.Height + H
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
        Total.Top = Total.Top + H
        SumNum.Top = SumNum.Top + H
        Total.Left = Total.Left + W
        SumNum.Left = SumNum.Left + W
        DG2.Width = DG2.Width + W
        DG2.Height = DG2.Height + H
        Betwen.Top = Betwen.Top + H
        Maden.Top = Maden.Top + H
        Daen.Top = Daen.Top + H
        Betwen.Left = Betwen.Left + W
        Maden.Left = Maden.Left + W
        Daen.Left = Daen.Left + W
        Label38.Top = Label38.Top + H
        Note.Top = Note.Top + H
        Note.Width = Note.Width + W
        CmdPrint.Top = CmdPrint.Top + H
        CmdSave.Top = CmdSave.Top + H
        CmdMaster.Top = CmdMaster.Top + H
        CmdExit.Top = CmdExit.Top + H
        CmdPrint.Left = CmdPrint.Left + W
        CmdSave.Left = CmdSave.Left + W
        CmdMaster.Left = CmdMaster.Left + W
    End Sub

    ''' <summary>
    ''' Index 1 sets DG1's column widths from Width_List and hides some columns. Index 2 sets fixed
    ''' pixel widths on DG2. Any other value does nothing.
    ''' </summary>
    Private Sub DG_Size(ByVal Index As Integer)
        On Error Resume Next
        If Index = 1 Then
            With DG1
                CCel_Size(DG1, Width_List)
                ' Columns 4 and 12 stay visible only when Users_Check allows them. Columns 5, 6,
                ' 7, 13 and 14 are always hidden.
                If Users_Check(8) = False Then
                    .Columns(4).Visible = False
                End If
                If Users_Check(16) = False Then
                    .Columns(12).Visible = False
                End If
                .Columns(5).Visible = False
                .Columns(6).Visible = False
                .Columns(7).Visible = False
                .Columns(13).Visible = False
                .Columns(14).Visible = False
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
                ' Column 4 stretches to fill whatever width the fixed columns leave over.
                .Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
        End If
    End Sub

    ''' <summary>
    ''' Clearing first means the four lists hold only what this Read_Records call adds, so calling
    ''' it again does not duplicate the entries.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        Dim W_Str As String
        W_Str = ""
        Call Read_Records(W_Str, Field_List, Caption1_List, Caption2_List, Width_List, 104)
    End Sub

    ''' <summary>
    ''' Index 1 reloads DG1 from the Stock_G rows for NumRec whose TypeE is empty. Index 2 reloads
    ''' DG2 from the ACC_E rows for NumQ. Both are ordered by Num.
    ''' </summary>
    Private Sub Ref(ByVal Index As Integer)
        On Error Resume Next
        Dim I As Integer
        Dim J As Integer
        Dim H As Integer
        Dim K As Integer
        Dim L As Integer
        Dim M As Integer
        Dim N As Integer
        Dim Num As Integer
        Num = -1
        If Index = 1 Then
            With DG1
                H = 0
                For J = H To 14
                    ' Needs at least 15 items in Caption2_List, one per column 0 to 14.
                    .Columns(J).HeaderText = Caption2_List.Items(J)
                Next J
                L = 0
                ' The row count is taken before any row is removed, so removing row 0 that many
                ' times empties the grid.
                H = .RowCount - 1
                For I = L To H
                    .Rows.RemoveAt(0)
                Next
                Call Read_To_DataSet("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " And [TypeE] = ''" & " Order By [Num]", "Stock_G", DS)
                Call DG_Size(1)
                K = 1
                N = DS.Tables("Stock_G").Rows.Count
                ' A VB For loop reads its upper bound only once, so setting N inside the loop does
                ' not change how many times it runs. With 3 rows, Num goes from 1 to 3 and N
                ' becomes 0, 1 and 2, the grid row and table row for that pass.
                For Num = K To N
                    .RowCount = .RowCount + 1
                    N = Num - 1
                    .Item(0, N).Value = DS.Tables("Stock_G").Rows(N).Item("Stock").ToString
                    .Item(1, N).Value = DS.Tables("Stock_G").Rows(N).Item("SGroup").ToString
                    .Item(2, N).Value = DS.Tables("Stock_G").Rows(N).Item("Code").ToString
                    .Item(3, N).Value = DS.Tables("Stock_G").Rows(N).Item("Name").ToString
                    .Item(4, N).Value = DS.Tables("Stock_G").Rows(N).Item("BarCode").ToString
                    .Item(5, N).Value = DS.Tables("Stock_G").Rows(N).Item("Serial").ToString
                    .Item(6, N).Value = DS.Tables("Stock_G").Rows(N).Item("Mensure").ToString
                    .Item(7, N).Value = DS.Tables("Stock_G").Rows(N).Item("Color").ToString
                    .Item(8, N).Value = DS.Tables("Stock_G").Rows(N).Item("Qty").ToString
                    .Item(9, N).Value = DS.Tables("Stock_G").Rows(N).Item("Type").ToString
                    .Item(10, N).Value = DS.Tables("Stock_G").Rows(N).Item("UPrice").ToString
                    .Item(11, N).Value = DS.Tables("Stock_G").Rows(N).Item("Total").ToString
                    .Item(12, N).Value = DS.Tables("Stock_G").Rows(N).Item("Note").ToString
                    ' The stored text is converted to Date and shown as day/month/year. If the
                    ' conversion fails, the cell is skipped.
                    .Item(13, N).Value = Format(CType(DS.Tables("Stock_G").Rows(N).Item("Date1").ToString, Date), "dd/MM/yyyy")
                    .Item(14, N).Value = Format(CType(DS.Tables("Stock_G").Rows(N).Item("Date2").ToString, Date), "dd/MM/yyyy")
                Next
                ' Adds 50 empty rows below the loaded data.
                .RowCount = .RowCount + 50
                ' Empties the shared table after copying, so the grid alone holds these rows.
                DS.Tables("Stock_G").Clear()
            End With

        ElseIf Index = 2 Then
            With DG2
                M = 0
                L = .RowCount - 1
                For I = M To L
                    .Rows.RemoveAt(0)
                Next
                Call Read_To_DataSet("SELECT * FROM [ACC_E] Where [Number] = " & NumQ & " Order By [Num]", "ACC_E", DS)
                M = 1
                N = DS.Tables("ACC_E").Rows.Count
                For Num = M To N
                    .RowCount = .RowCount + 1
                    N = Num - 1
                    ' The row header shows a 1-based line number.
                    .Rows.Item(N).HeaderCell.Value = (N + 1).ToString
                    .Item(0, N).Value = DS.Tables("ACC_E").Rows(N).Item("Maden").ToString
                    .Item(1, N).Value = DS.Tables("ACC_E").Rows(N).Item("Daen").ToString
                    .Item(2, N).Value = DS.Tables("ACC_E").Rows(N).Item("Code").ToString
                    .Item(3, N).Value = DS.Tables("ACC_E").Rows(N).Item("Name").ToString
                    .Item(4, N).Value = DS.Tables("ACC_E").Rows(N).Item("Note").ToString
                    .Item(5, N).Value = DS.Tables("ACC_E").Rows(N).Item("SNumDoc").ToString

                    ' This is a string comparison with SMoney.Text. When the two are identical,
                    ' the Money and SolM cells are left blank. Otherwise both are shown.
                    If DS.Tables("ACC_E").Rows(N).Item("Money").ToString <> SMoney.Text Then
                        .Item(6, N).Value = DS.Tables("ACC_E").Rows(N).Item("Money").ToString
                        .Item(7, N).Value = DS.Tables("ACC_E").Rows(N).Item("SolM").ToString
                    Else
                        .Item(6, N).Value = ""
                        .Item(7, N).Value = ""
                    End If

                    .Item(8, N).Value = DS.Tables("ACC_E").Rows(N).Item("RMoney").ToString
                    .Item(9, N).Value = DS.Tables("ACC_E").Rows(N).Item("NumDoc").ToString
                Next
                .RowCount = .RowCount + 50
                DS.Tables("ACC_E").Clear()
            End With
        End If
    End Sub
End Class
