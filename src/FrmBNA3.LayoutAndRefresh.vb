' Resizes this form to fill the main window and fills two grids: DG1 with Stock_G rows for NumRec
' and DG2 with ACC_E entries for NumQ. Auto_Size calls Get_Fields first, which loads the field,
' caption and width lists. Ref(1) later reads Caption2_List for headers and DG_Size(1) reads
' Width_List, so the lists must be loaded before either runs. Both grids load through the shared
' DS, and each table is emptied after copying. Every procedure uses On Error Resume Next, so a
' failing statement is skipped and the next one still runs.
Partial Public Class FrmBNA3
    Inherits System.Windows.Forms.Form

    Private Sub Auto_Size()
        On Error Resume Next

        Dim Wid1, Hit1 As Integer
        Get_Fields()
        Me.Top = 20
        Me.Left = 20

        ' The old size is saved before the new size is set, so Wid1 and Hit1 end up as the change
        ' in size. For example, a width going from 800 to 1160 gives Wid1 = 360.
        Wid1 = Me.Width
        Hit1 = Me.Height
        ' With Top and Left at 20, subtracting 40 leaves a 20-pixel margin on each side within the
        ' main form's sizes.
        Me.Width = My.Forms.FrmMain.ToolStrip1.Width - 40
        Me.Height = My.Forms.FrmMain.Height - 40
        Hit1 = Me.Height - Hit1
        Wid1 = Me.Width - Wid1
        ' Stretchable controls grow by the change in size. Controls on the right shift right by
        ' Wid1, and bottom controls shift down by Hit1, so the layout keeps its gaps.
        GroupBox2.Width += Wid1
        Label6.Left += Wid1
        SDate.Left += Wid1
        Label11.Left += Wid1
        SCode.Left += Wid1
        Label5.Left += Wid1
        SName.Width += Wid1
        TabControl1.Width += Wid1
        TabControl1.Height += Hit1
        DG1.Width += Wid1
        DG1.Height += Hit1
        CmdFields.Top += Hit1
        CmdXls.Top += Hit1
        CmdXls1.Top += Hit1
        CmdQty.Top += Hit1
        CmdFind.Top += Hit1
        CmdCMoney.Top += Hit1
        CmdDel.Top += Hit1
        CmdPast.Top += Hit1
        CmdCut.Top += Hit1
        CmdCopy.Top += Hit1
        CmdInsert.Top += Hit1
        Total.Top += Hit1
        SumNum.Top += Hit1
        Total.Left += Wid1
        SumNum.Left += Wid1
        DG2.Width += Wid1
        DG2.Height += Hit1
        Betwen.Top += Hit1
        Maden.Top += Hit1
        Daen.Top += Hit1
        Betwen.Left += Wid1
        Maden.Left += Wid1
        Daen.Left += Wid1
        Label38.Top += Hit1
        Note.Top += Hit1
        Note.Width += Wid1
        CmdPrint.Top += Hit1
        CmdSave.Top += Hit1
        CmdMaster.Top += Hit1
        CmdExit.Top += Hit1
        CmdPrint.Left += Wid1
        CmdSave.Left += Wid1
        CmdMaster.Left += Wid1
    End Sub
    Private Sub DG_Size(Index As Integer)
        On Error Resume Next

        ' Column sizes come from Width_List through CCel_Size. The BarCode (4) and Note (12)
        ' columns show only when Users_Check allows them. Serial, Mensure, Color and both dates
        ' are always hidden. Any index other than 1 or 2 does nothing.
        If Index = 1 Then
            With DG1
                CCel_Size(DG1, Width_List)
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
                ' The Note column takes whatever width the fixed columns leave.
                .Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
        End If
    End Sub
    Private Sub Get_Fields()
        On Error Resume Next

        ' The lists are cleared first, so they hold only what this Read_Records call puts in them.
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        Dim Kind1 As String = ""
        Read_Records(Kind1, Field_List, Caption1_List, Caption2_List, Width_List, 4)
    End Sub
    Private Sub Ref(Index As Integer)
        On Error Resume Next

        Dim i, k As Integer
        ' R starts at -1 and is raised before each use, so it is the zero-based index of both the
        ' grid row and the DataTable row. The i loop only counts records.
        Dim R As Integer = -1

        If Index = 1 Then
            With DG1
                'Captions
                For k = 0 To 14
                    ' Headers come from Caption2_List items 0 to 14. If the list is short, the
                    ' failing lookups are skipped and those headers stay as they were.
                    .Columns(k).HeaderText = Caption2_List.Items(k)
                Next
                'Clear All DataGrid
                For k = 0 To .RowCount - 1
                    ' RowCount is read once when the loop starts, so removing row 0 that many
                    ' times empties the grid.
                    .Rows.RemoveAt(0)
                Next
                ' Only rows whose TypeE is empty are read, in Num order.
                Read_To_DataSet("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " And [TypeE] = '' Order By [Num]", "Stock_G", DS)
                DG_Size(1)
                For i = 1 To DS.Tables("Stock_G").Rows.Count
                    .RowCount += 1
                    R += 1
                    ' The row header shows a 1-based number. Three records give grid rows 0 to 2
                    ' with headers "1" to "3".
                    .Rows(R).HeaderCell.Value = (R + 1).ToString
                    .Item(0, R).Value = DS.Tables("Stock_G").Rows(R)("Stock").ToString
                    .Item(1, R).Value = DS.Tables("Stock_G").Rows(R)("SGroup").ToString
                    .Item(2, R).Value = DS.Tables("Stock_G").Rows(R)("Code").ToString
                    .Item(3, R).Value = DS.Tables("Stock_G").Rows(R)("Name").ToString
                    .Item(4, R).Value = DS.Tables("Stock_G").Rows(R)("BarCode").ToString
                    .Item(5, R).Value = DS.Tables("Stock_G").Rows(R)("Serial").ToString
                    .Item(6, R).Value = DS.Tables("Stock_G").Rows(R)("Mensure").ToString
                    .Item(7, R).Value = DS.Tables("Stock_G").Rows(R)("Color").ToString
                    .Item(8, R).Value = DS.Tables("Stock_G").Rows(R)("Qty").ToString
                    .Item(9, R).Value = DS.Tables("Stock_G").Rows(R)("Type").ToString
                    .Item(10, R).Value = DS.Tables("Stock_G").Rows(R)("UPrice").ToString
                    .Item(11, R).Value = DS.Tables("Stock_G").Rows(R)("Total").ToString
                    .Item(12, R).Value = DS.Tables("Stock_G").Rows(R)("Note").ToString
                    ' The date text goes through CDate before formatting. If the value is not a
                    ' date, the error is skipped and the cell keeps its old value.
                    .Item(13, R).Value = Format(CDate(DS.Tables("Stock_G").Rows(R)("Date1").ToString), "yyyy/MM/dd")
                    .Item(14, R).Value = Format(CDate(DS.Tables("Stock_G").Rows(R)("Date2").ToString), "yyyy/MM/dd")
                Next
                ' Fifty blank rows follow the loaded data for new entries.
                .RowCount += 50
                DS.Tables("Stock_G").Clear()
            End With

        ElseIf Index = 2 Then
            With DG2
                'Clear All DataGrid
                For k = 0 To .RowCount - 1
                    .Rows.RemoveAt(0)
                Next
                Read_To_DataSet("SELECT * FROM [ACC_E] Where [Number] = " & NumQ & " Order By [Num]", "ACC_E", DS)
                DG_Size(2)
                Me.Enabled = False
                For i = 1 To DS.Tables("ACC_E").Rows.Count
                    .RowCount += 1
                    R += 1
                    .Item(0, R).Value = DS.Tables("ACC_E").Rows(R)("Maden").ToString
                    .Item(1, R).Value = DS.Tables("ACC_E").Rows(R)("Daen").ToString
                    .Item(2, R).Value = DS.Tables("ACC_E").Rows(R)("Code").ToString
                    .Item(3, R).Value = DS.Tables("ACC_E").Rows(R)("Name").ToString
                    .Item(4, R).Value = DS.Tables("ACC_E").Rows(R)("Note").ToString
                    .Item(5, R).Value = DS.Tables("ACC_E").Rows(R)("SNumDoc").ToString
                    ' When an entry's Money text equals SMoney.Text, the Money and SolM cells are
                    ' left blank. Only entries whose Money differs show these two values.
                    If DS.Tables("ACC_E").Rows(R)("Money").ToString <> SMoney.Text Then
                        .Item(6, R).Value = DS.Tables("ACC_E").Rows(R)("Money").ToString
                        .Item(7, R).Value = DS.Tables("ACC_E").Rows(R)("SolM").ToString
                    Else
                        .Item(6, R).Value = ""
                        .Item(7, R).Value = ""
                    End If
                    ' RMoney and NumDoc fill columns 8 and 9, which DG_Size(2) hides, as it does
                    ' SNumDoc in column 5.
                    .Item(8, R).Value = DS.Tables("ACC_E").Rows(R)("RMoney").ToString
                    .Item(9, R).Value = DS.Tables("ACC_E").Rows(R)("NumDoc").ToString
                    ' Each record lets pending window messages run, so the UI can repaint while the
                    ' entries load; the form stays disabled until loading ends.
                    System.Windows.Forms.Application.DoEvents()
                Next
                Me.Enabled = True
                .RowCount += 50
                DS.Tables("ACC_E").Clear()
            End With
        End If
    End Sub
End Class
