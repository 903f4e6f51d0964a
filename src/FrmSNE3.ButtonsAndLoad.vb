' Runs the button handlers and load step for a form with three grids (DG1, DG2, DG3) that share a
' column layout, where column 11 is kept as column 8 times column 10. Handlers scale quantities,
' import rows from the FrmExcelE dialog, hand a grid to ExpExcelE for export, relabel columns,
' drop empty rows, print, start a new or collection document, and save or exit. Grid 3 can be
' rebuilt from a stock query when NoInv reads "Correction Items". Every grid change ends with
' SumNumbers for that grid. T_NumRec carries the record number into Load and into child forms, and
' it also holds message-box answers, so callers set it just before opening a form.
Partial Public Class FrmSNE3
    Inherits System.Windows.Forms.Form

    Private Sub CmdQty2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdQty2.Click
        Dim X As Integer, Y As Integer
        On Error Resume Next
        If DG2.RowCount = 0 Then Exit Sub
        ' The factor typed by the user goes into the shared field j; Val turns blank or
        ' non-numeric input into 0, and the next line treats 0 as cancel.
        j = Val(InputBox(LMessage(23), STitle, "1"))
        If j = 0 Then Exit Sub
        ' Although only DG2 is checked for rows, both DG1 and DG2 are scaled by the same factor,
        ' and both totals are refreshed at the end.
        With DG1
            For X = 0 To .RowCount - 1
                ' Rows with no quantity in column 8 are skipped, so blank filler rows are left
                ' alone.
                If Val(.Item(8, X).Value) = 0 Then Continue For
                .Item(8, X).Value = Val(.Item(8, X).Value) * j
                ' When column 10 has a value, column 11 is recomputed from it; otherwise column 10
                ' is derived back from the existing column 11. Example: quantity 3 times factor 2
                ' gives 6; with column 10 at 2.5, column 11 becomes 15; with column 10 at 0 and
                ' column 11 at 12, column 10 becomes 2.
                If Val(.Item(10, X).Value) <> 0 Then
                    .Item(11, X).Value = Math.Round(Val(.Item(8, X).Value) * Val(.Item(10, X).Value), Users_Digits)
                ElseIf Val(.Item(8, X).Value) <> 0 Then
                    .Item(10, X).Value = Math.Round(Val(.Item(11, X).Value) / Val(.Item(8, X).Value), Users_Digits)
                End If
            Next X
        End With
        With DG2
            For Y = 0 To .RowCount - 1
                If Val(.Item(8, Y).Value) = 0 Then Continue For
                .Item(8, Y).Value = Val(.Item(8, Y).Value) * j
                If Val(.Item(10, Y).Value) <> 0 Then
                    .Item(11, Y).Value = Math.Round(Val(.Item(8, Y).Value) * Val(.Item(10, Y).Value), Users_Digits)
                ElseIf Val(.Item(8, Y).Value) <> 0 Then
                    .Item(10, Y).Value = Math.Round(Val(.Item(11, Y).Value) / Val(.Item(8, Y).Value), Users_Digits)
                End If
            Next Y
        End With
        SumNumbers(1)
        SumNumbers(2)
    End Sub

    Private Sub CmdQty3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdQty3.Click
        Dim X As Integer
        On Error Resume Next
        If DG3.RowCount = 0 Then Exit Sub
        ' Same scaling as the DG1/DG2 handler, applied to DG3 alone; j is the shared multiplier
        ' and 0 or blank input aborts.
        j = Val(InputBox(LMessage(23), STitle, "1"))
        If j = 0 Then Exit Sub
        With DG3
            For X = 0 To .RowCount - 1
                If Val(.Item(8, X).Value) = 0 Then Continue For
                .Item(8, X).Value = Val(.Item(8, X).Value) * j
                If Val(.Item(10, X).Value) <> 0 Then
                    .Item(11, X).Value = Math.Round(Val(.Item(8, X).Value) * Val(.Item(10, X).Value), Users_Digits)
                ElseIf Val(.Item(8, X).Value) <> 0 Then
                    .Item(10, X).Value = Math.Round(Val(.Item(11, X).Value) / Val(.Item(8, X).Value), Users_Digits)
                End If
            Next X
        End With
        SumNumbers(3)
    End Sub

    Private Sub CmdXls1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls1.Click
        Dim X As Integer, Y As Integer
        On Error Resume Next
        With New FrmExcelE
            If .ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
                Cursor = Cursors.WaitCursor
                ' i is the insert position: new rows go just after the current row so imported
                ' rows keep their order beneath it; an empty grid starts at index 0.
                If DG1.RowCount = 0 Then i = 0 Else i = DG1.CurrentRow.Index
                For X = 0 To .DG.RowCount - 1
                    ' On an empty grid the first row goes in at 0 without moving i; from then on
                    ' the grid has rows, so each later row goes in at i + 1.
                    If DG1.RowCount = 0 Then DG1.Rows.Insert(0) : Else : i += 1 : DG1.Rows.Insert(i)
                    ' j walks the imported row's columns while Y walks this grid's columns, so
                    ' imported columns fill only visible columns, in order. Example: with columns
                    ' 0, 2 and 3 visible, imported columns 0, 1 and 2 land in them.
                    j = 0
                    For Y = 0 To DG1.ColumnCount - 1
                        If DG1.Columns(Y).Visible = True Then
                            DG1.Item(Y, i).Value = .DG.Item(j, X).Value.ToString
                            j += 1
                        End If
                    Next Y
                    ' DoEvents lets the form repaint during long imports; under On Error Resume
                    ' Next, a failed cell copy is skipped without notice.
                    Application.DoEvents()
                Next X
                SumNumbers(1)
                Cursor = Cursors.Default
            End If
        End With
    End Sub

    Private Sub CmdXls2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls2.Click
        Dim X As Integer, Y As Integer
        On Error Resume Next
        With New FrmExcelE
            If .ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
                Cursor = Cursors.WaitCursor
                ' Same import as for DG1: rows go in after DG2's current row, and imported columns
                ' map onto visible columns only.
                If DG2.RowCount = 0 Then i = 0 Else i = DG2.CurrentRow.Index
                For X = 0 To .DG.RowCount - 1
                    If DG2.RowCount = 0 Then DG2.Rows.Insert(0) : Else : i += 1 : DG2.Rows.Insert(i)
                    j = 0
                    For Y = 0 To DG2.ColumnCount - 1
                        If DG2.Columns(Y).Visible = True Then
                            DG2.Item(Y, i).Value = .DG.Item(j, X).Value.ToString
                            j += 1
                        End If
                    Next Y
                    Application.DoEvents()
                Next X
                SumNumbers(2)
                Cursor = Cursors.Default
            End If
        End With
    End Sub

    Private Sub CmdXls3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls3.Click
        Dim X As Integer, Y As Integer
        On Error Resume Next
        With New FrmExcelE
            If .ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
                Cursor = Cursors.WaitCursor
                ' Same import as for DG1, writing into DG3 and refreshing its totals afterwards.
                If DG3.RowCount = 0 Then i = 0 Else i = DG3.CurrentRow.Index
                For X = 0 To .DG.RowCount - 1
                    If DG3.RowCount = 0 Then DG3.Rows.Insert(0) : Else : i += 1 : DG3.Rows.Insert(i)
                    j = 0
                    For Y = 0 To DG3.ColumnCount - 1
                        If DG3.Columns(Y).Visible = True Then
                            DG3.Item(Y, i).Value = .DG.Item(j, X).Value.ToString
                            j += 1
                        End If
                    Next Y
                    Application.DoEvents()
                Next X
                SumNumbers(3)
                Cursor = Cursors.Default
            End If
        End With
    End Sub

    Private Sub CmdXls1_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls1_1.Click
        ' The grid is handed to the export form before it is shown, so the dialog works on
        ' whichever grid's button was pressed.
        ExpExcelE.DG = DG1
        ExpExcelE.ShowDialog(Me)
    End Sub

    Private Sub CmdXls2_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls2_1.Click
        ExpExcelE.DG = DG2
        ExpExcelE.ShowDialog(Me)
    End Sub

    Private Sub CmdXls3_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls3_1.Click
        ExpExcelE.DG = DG3
        ExpExcelE.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Handles the fields button of all three grids, because the three share one column layout and
    ''' header list.
    ''' </summary>
    Private Sub CmdFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFields1.Click, CmdFields2.Click, CmdFields3.Click
        Dim X As Integer
        ' T_NumRec is set to 119 before FrmFixedE opens; the value is passed through the shared
        ' field and not explained here.
        T_NumRec = 119
        FrmFixedE.ShowDialog(Me)
        ' PassGo, read after the dialog closes, decides whether the layout is rebuilt; when it is
        ' False nothing changes.
        If PassGo = False Then Exit Sub
        Get_Fields()
        DG_Size(1)
        DG_Size(2)
        DG_Size(3)
        ' Headers 0 to 14 come from Caption2_List. This handler has no On Error Resume Next, so
        ' each grid needs at least 15 columns and the list at least 15 items.
        For X = 0 To 14
            DG1.Columns(X).HeaderText = Caption2_List.Items(X)
            DG2.Columns(X).HeaderText = Caption2_List.Items(X)
            DG3.Columns(X).HeaderText = Caption2_List.Items(X)
        Next X
    End Sub

    Private Sub CmdRef1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRef1.Click
        Dim X As Integer
        On Error Resume Next
        ' Sorting by column 3 groups the rows, and the loop below expects those with an empty
        ' column 3 to be at the top.
        DG1.Sort(DG1.Columns(3), System.ComponentModel.ListSortDirection.Ascending)
        For X = 0 To DG1.RowCount - 1
            ' Always looks at row 0: each empty leading row is removed in turn, and the loop stops
            ' at the first row whose column 3 has a value; running X to the starting row count
            ' caps the number of removals.
            If DG1.Item(3, 0).Value = "" Or DG1.Item(3, 0).Value Is Nothing Then DG1.Rows.RemoveAt(0) : Else : Exit For
        Next X
        With DG1
            ' Fifty blank rows are added again after the cleanup so the grid has room for entry.
            .RowCount += 50
        End With
        SumNumbers(1)
    End Sub

    Private Sub CmdRef2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRef2.Click
        Dim X As Integer
        On Error Resume Next
        ' Same sort, trim and refill as the DG1 handler, applied to DG2.
        DG2.Sort(DG2.Columns(3), System.ComponentModel.ListSortDirection.Ascending)
        For X = 0 To DG2.RowCount - 1
            If DG2.Item(3, 0).Value = "" Or DG2.Item(3, 0).Value Is Nothing Then DG2.Rows.RemoveAt(0) : Else : Exit For
        Next X
        With DG2
            .RowCount += 50
        End With
        SumNumbers(2)
    End Sub

    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        On Error Resume Next
        ' Loads the saved Stock_F_G rows of the current record number into DS. NumRec is joined
        ' straight into the SQL text.
        Read_To_DataSet("SELECT * FROM Stock_F_G Where [Number] = " & NumRec, "Stock_F_G", DS)
        ' The document type picks the report layout number, and DS is cleared after printing so
        ' the next load starts empty.
        If NoInv.Text = "Correction Items" Then
            ClassReportE.Print_Crystal(DS, 162, True)
            DS.Clear()
        Else
            ClassReportE.Print_Crystal(DS, 161, True)
            DS.Clear()
        End If
    End Sub

    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        ' Ok starts True so the new card is opened when no save is attempted; after S_Save runs,
        ' the handler reads Ok again before going on.
        Ok = True
        ' Users_Check(0) decides whether the user is asked to save unsaved changes; without that
        ' right, pending edits are dropped silently.
        If CmdSave.Enabled = True And Users_Check(0) = True Then
            ' T_NumRec is reused here to hold the Yes/No/Cancel answer; Cancel leaves the form as
            ' it is.
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If T_NumRec = vbCancel Then : Exit Sub : End If
            Cursor = Cursors.WaitCursor
            If T_NumRec = vbYes Then S_Save(False)
        End If
        If Ok = True Then
            New_Edit(15) = True
            NumRec = 0
            ' Record number 0 marks a new record; the argument passed to Fill_Card is the inverse
            ' of Users_Check(24).
            Fill_Card(Not Users_Check(24))
            NumInv.Focus()
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub CmdMake_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMake.Click
        ' Uses the same save-before-leaving prompt as the new-card handler, then sets up a new
        ' "Collection Of Items" document by hand instead of through Fill_Card.
        Ok = True
        If CmdSave.Enabled = True And Users_Check(0) = True Then
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If T_NumRec = vbCancel Then : Exit Sub : End If
            Cursor = Cursors.WaitCursor
            If T_NumRec = vbYes Then S_Save(False)
        End If
        If Ok = True Then
            New_Edit(15) = True
            NumRec = 0
            tNoInv = "Collection Of Items"
            NoInv.Text = tNoInv
            TSale.Text = Users_PurPriceE
            NumInv.Text = ""
            SDate.Value = Now.Date
            Send = False
            SP.Checked = False
            Audit.Checked = False
            ' The next document number is read for this document type before the title is built,
            ' so the title can show NumB.
            Read_NumB_Stock_F(NoInv.Text, NumB, NumInv.Text)
            Me.Text = "Collection & Dismantling / " & Users_UserName & " - New - " & NumB
            Majed()
            NumInv.Focus()
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save(True)
    End Sub

    Private Sub CmdMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMaster.Click
        Dim VData As New DataTable
        Dim Sah As Double, Gam As Double, X As Integer, Y As Integer
        On Error Resume Next
        ' Only a correction document rebuilds DG3 from stock; any other type opens FrmSEE4 for a
        ' saved record instead.
        If NoInv.Text = "Correction Items" Then
            If MsgBox("Are you sure for correction ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = vbNo Then Exit Sub
            Cursor = Cursors.WaitCursor
            With DG3
                For X = 0 To .RowCount - 1
                    ' Removes row 0 once for every row counted at the start, which empties the
                    ' grid before it is rebuilt.
                    .Rows.RemoveAt(0)
                Next X
                ' Err is cleared so the check after the query reports only a failure to load
                ' stock, which would otherwise pass silently under On Error Resume Next.
                Err.Clear()
                If DatabaseType = DatabaseTypes.SQLServer Then
                    ' The same query text is sent to whichever of the three database kinds is
                    ' configured. It returns stock lines with a non-zero NumNow1 or NumNow2, a
                    ' fixed NoPec value and NumType above 1, ordered by group, code and store.
                    GSQLCmd = New SqlClient.SqlCommand("Select Stock_A.Code AS SCode, Stock_B.Stock AS SStock, Stock_A.Type1 AS SType1, Stock_A.Type2 AS SType2, Stock_B.Mensure AS SMensure, Stock_B.Color AS SColor, Stock_B.NumNow1 AS SNumNow1, Stock_B.NumNow2 AS SNumNow2, Stock_A.NumType AS SNumType, Stock_A.NameA AS SNameA, Stock_A.SGroup AS SSGroup, Stock_A.Serial1 AS SSerial1, Stock_A.Serial2 AS SSerial2, Stock_A.Money AS SMoney FROM Stock_A INNER JOIN Stock_B ON Stock_A.Number = Stock_B.Number Where (Stock_B.NumNow1 <> 0 OR Stock_B.NumNow2 <> 0) And Stock_A.NoPec = 'مخزنية' And Stock_A.NumType > 1 Order By Stock_A.SGroup, Stock_A.Code, Stock_B.Stock", GSQLConnection)
                    GDR = GSQLCmd.ExecuteReader
                    VData.Load(GDR)
                    GDR.Close()
                    ' i starts at -1 so the first added row gets index 0; each added row raises i,
                    ' and each removed row lowers it again.
                    i = -1
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    AccessCmd = New OleDb.OleDbCommand("Select Stock_A.Code AS SCode, Stock_B.Stock AS SStock, Stock_A.Type1 AS SType1, Stock_A.Type2 AS SType2, Stock_B.Mensure AS SMensure, Stock_B.Color AS SColor, Stock_B.NumNow1 AS SNumNow1, Stock_B.NumNow2 AS SNumNow2, Stock_A.NumType AS SNumType, Stock_A.NameA AS SNameA, Stock_A.SGroup AS SSGroup, Stock_A.Serial1 AS SSerial1, Stock_A.Serial2 AS SSerial2, Stock_A.Money AS SMoney FROM Stock_A INNER JOIN Stock_B ON Stock_A.Number = Stock_B.Number Where (Stock_B.NumNow1 <> 0 OR Stock_B.NumNow2 <> 0) And Stock_A.NoPec = 'مخزنية' And Stock_A.NumType > 1 Order By Stock_A.SGroup, Stock_A.Code, Stock_B.Stock", AccessConnection)
                    AccessDR = AccessCmd.ExecuteReader
                    VData.Load(AccessDR)
                    AccessDR.Close()
                    i = -1
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select Stock_A.Code AS SCode, Stock_B.Stock AS SStock, Stock_A.Type1 AS SType1, Stock_A.Type2 AS SType2, Stock_B.Mensure AS SMensure, Stock_B.Color AS SColor, Stock_B.NumNow1 AS SNumNow1, Stock_B.NumNow2 AS SNumNow2, Stock_A.NumType AS SNumType, Stock_A.NameA AS SNameA, Stock_A.SGroup AS SSGroup, Stock_A.Serial1 AS SSerial1, Stock_A.Serial2 AS SSerial2, Stock_A.Money AS SMoney FROM Stock_A INNER JOIN Stock_B ON Stock_A.Number = Stock_B.Number Where (Stock_B.NumNow1 <> 0 OR Stock_B.NumNow2 <> 0) And Stock_A.NoPec = 'مخزنية' And Stock_A.NumType > 1 Order By Stock_A.SGroup, Stock_A.Code, Stock_B.Stock", MySQLConnection)
                    MyDR = MySQLCmd.ExecuteReader
                    VData.Load(MyDR)
                    MyDR.Close()
                    i = -1
                End If
                If Err.Number <> 0 Then
                    MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
                    Cursor = Cursors.Default
                    Exit Sub
                End If
                For Y = 0 To VData.Rows.Count - 1
                    ' A negative NumNow2 takes precedence; a line where both counts are negative
                    ' is handled here only.
                    If Val(VData.Rows(Y)("SNumNow2").ToString) < 0 Then
                        .RowCount += 1 : i += 1
                        ' Gam is the NumNow2 shortfall in NumType units, rounded up, and Sah is
                        ' the remainder. Example: NumNow2 -25, NumType 12 gives Sah 1 and Gam 2,
                        ' raised to 3.
                        Sah = Math.Abs(Val(VData.Rows(Y)("SNumNow2").ToString)) Mod Val(VData.Rows(Y)("SNumType").ToString)
                        Gam = Math.Abs(Val(VData.Rows(Y)("SNumNow2").ToString)) \ Val(VData.Rows(Y)("SNumType").ToString)
                        If Sah <> 0 Then Gam += 1
                        .Item(0, i).Value = VData.Rows(Y)("SStock").ToString
                        .Item(1, i).Value = VData.Rows(Y)("SSGroup").ToString
                        .Item(2, i).Value = VData.Rows(Y)("SCode").ToString
                        .Item(3, i).Value = VData.Rows(Y)("SNameA").ToString
                        .Item(4, i).Value = VData.Rows(Y)("SSerial1").ToString
                        .Item(6, i).Value = VData.Rows(Y)("SMensure").ToString
                        .Item(7, i).Value = VData.Rows(Y)("SColor").ToString
                        ' Column 8 gets minus the smaller of NumNow1 and Gam. Example: Gam 3 with
                        ' NumNow1 5 gives -3; with NumNow1 2 it gives -2; with NumNow1 0 it gives
                        ' 0, and the row is removed.
                        If Val(VData.Rows(Y)("SNumNow1").ToString) > Gam Then
                            .Item(8, i).Value = -Math.Round(Gam, Users_Digits)
                        Else
                            .Item(8, i).Value = -Math.Round(Val(VData.Rows(Y)("SNumNow1").ToString), Users_Digits)
                        End If
                        .Item(9, i).Value = VData.Rows(Y)("SType1").ToString
                        ' The unit price comes from Get_UPrice using the item code, the column 9
                        ' value and the TSale selection, and column 11 is then set to quantity
                        ' times price.
                        .Item(10, i).Value = Get_UPrice(.Item(2, i).Value, "", .Item(9, i).Value, TSale.Text, Users_SolM, Users_Money, True)
                        .Item(11, i).Value = Math.Round(Val(.Item(8, i).Value) * Val(.Item(10, i).Value), Users_Digits)
                        ' A zero quantity removes the row just added and steps i back, so the next
                        ' row reuses that index.
                        If Val(.Item(8, i).Value) = 0 Then .Rows.RemoveAt(i) : i -= 1
                    ElseIf Val(VData.Rows(Y)("SNumNow1").ToString) < 0 Then
                        .RowCount += 1 : i += 1
                        ' Here Sah is the NumNow1 shortfall expressed in NumNow2 units. Example:
                        ' NumNow1 -2 with NumType 12 gives Sah 24.
                        Sah = Math.Abs(Val(VData.Rows(Y)("SNumNow1").ToString)) * Val(VData.Rows(Y)("SNumType").ToString)
                        .Item(0, i).Value = VData.Rows(Y)("SStock").ToString
                        .Item(1, i).Value = VData.Rows(Y)("SSGroup").ToString
                        .Item(2, i).Value = VData.Rows(Y)("SCode").ToString
                        .Item(3, i).Value = VData.Rows(Y)("SNameA").ToString
                        .Item(4, i).Value = VData.Rows(Y)("SSerial1").ToString
                        .Item(6, i).Value = VData.Rows(Y)("SMensure").ToString
                        .Item(7, i).Value = VData.Rows(Y)("SColor").ToString
                        ' When NumNow2 covers the whole shortfall, the full |NumNow1| is used;
                        ' otherwise only the whole units NumNow2 holds. Example: NumNow2 30 gives
                        ' 2, 15 gives 1 and 5 gives 0, which removes the row.
                        If Val(VData.Rows(Y)("SNumNow2").ToString) >= Sah Then
                            .Item(8, i).Value = Math.Round(Math.Abs(Val(VData.Rows(Y)("SNumNow1").ToString)), Users_Digits)
                        Else
                            .Item(8, i).Value = Math.Round(Val(VData.Rows(Y)("SNumNow2").ToString) \ Val(VData.Rows(Y)("SNumType").ToString), Users_Digits)
                        End If
                        .Item(9, i).Value = VData.Rows(Y)("SType1").ToString
                        .Item(10, i).Value = Get_UPrice(.Item(2, i).Value, "", .Item(9, i).Value, TSale.Text, Users_SolM, Users_Money, True)
                        .Item(11, i).Value = Math.Round(Val(.Item(8, i).Value) * Val(.Item(10, i).Value), Users_Digits)
                        If Val(.Item(8, i).Value) = 0 Then .Rows.RemoveAt(i) : i -= 1
                    End If
                    Application.DoEvents()
                Next Y
                ' Fifty blank rows follow the rebuilt lines for manual entry.
                .RowCount += 50
                VData.Clear()
            End With
            SumNumbers(3)
            Cursor = Cursors.Default
        Else
            ' FrmSEE4 opens only for a saved record, and it gets the record number through
            ' T_NumRec.
            If NumRec <> 0 Then
                With New FrmSEE4
                    T_NumRec = NumRec
                    .ShowDialog(Me)
                End With
            End If
        End If
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Dim Answer As Integer
        ' Users_Check(3) decides whether unsaved changes prompt before closing; Ok is read after
        ' S_Save(False), so the form stays open unless Ok is still True.
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            Answer = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If Answer = vbCancel Then : Exit Sub : End If
            Ok = True
            Cursor = Cursors.WaitCursor
            If Answer = vbYes Then S_Save(False)
            Cursor = Cursors.Default
            If Ok = True Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub

    Private Sub FrmSNE3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Keys.F10 triggers save, Keys.F9 a new card and Keys.F12 exit. Each works by focusing the
        ' button and sending Enter, so a disabled Save or New button is not triggered.
        If e.KeyCode = 121 And CmdSave.Enabled = True Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = 120 And CmdNew.Enabled = True Then
            CmdNew.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = 123 Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub

    Private Sub FrmSNE3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dano = False
        ' The record to show is taken from T_NumRec, so a caller sets T_NumRec before opening this
        ' form, and Fill_Card then loads that record.
        NumRec = T_NumRec
        ' TSale is filled before Fill_Card runs, since the card and the price lookups read
        ' TSale.Text.
        Read_TSale(TSale)
        SFind = ""
        Auto_Size()
        Fill_Card(True)
    End Sub
End Class
